''' <summary>
''' Starts the application by running frmMain inside a guarded Main and sends unexpected exceptions
''' to a handler that logs them and shows a message box.
''' </summary>
Public Class clsMain

#Region "フィールド宣言"

    '■■定数定義■■

    'プログラム名
    Public Shared ProgTitle As String = "NonLookScreen"
    ''' <summary>
    ''' Base directory of the application domain, captured once when the class initializes.
    ''' </summary>
    Public Shared AppPath As String = AppDomain.CurrentDomain.BaseDirectory


#End Region

#Region "メイン処理"
    '**************************************************
    'プロシージャ名：Main
    'パラメータ　: -
    '戻り値　: -
    '説明　: メイン処理
    '**************************************************
    Public Shared Sub Main()
        ' Frame 0 is Main itself, so classNm is this class's full name and funcNm is Main;
        ' together they prefix the trace messages.
        Dim st As New System.Diagnostics.StackTrace(False)
        Dim classNm As String = st.GetFrame(0).GetMethod().ReflectedType.FullName()
        Dim funcNm As String = st.GetFrame(0).GetMethod().Name

        Try

            'trace log
            WriteTraceLog(classNm & "." & funcNm & "-----START-----", Nothing)

            ' Application.Run blocks until the form closes, so the END trace follows a normal exit
            ' of the UI.
            Application.Run(frmMain)

            'trace log
            WriteTraceLog(classNm & "." & funcNm & "-----E N D-----", Nothing)

        Catch ex As Exception
            SystemError(classNm & "." & funcNm, ex)
        End Try

    End Sub
#End Region

#Region "SystemError"
    '**************************************************
    'システムエラー処理
    '**************************************************
    Friend Shared Sub SystemError(ByVal funcnm As String, ByVal ex As Exception)
        SystemError(funcnm, ex, True)
    End Sub
    ''' <summary>
    ''' The inner Catch stops a failure in logging or in the message box from escaping the error
    ''' handler.
    ''' </summary>
    Private Shared Sub SystemError(ByVal funcnm As String, ByVal ex As Exception, ByVal dsp As Boolean)
        Try
            'error log
            WriteTraceLog(funcnm, ex)

            'error message
            If dsp Then
                MessageBox.Show("<System Error>" & ControlChars.CrLf & funcnm & "  " & ControlChars.CrLf & ControlChars.CrLf & ex.Message, ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex3 As Exception
            'no process
        End Try
    End Sub
#End Region

End Class
