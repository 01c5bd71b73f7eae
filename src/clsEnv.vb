' Keeps the application's settings in one shared object and saves it as XML in an Env folder under
' the application's base directory. initialize calls deserialize, which loads the file into
' Fields, or writes the current defaults out through serialize when the file or folder is missing.
' Read failures other than a missing file are logged and leave Fields as it was, while write
' failures are logged and thrown. A stored VersionDate older than the built-in one is raised to it
' and the file is rewritten.
Option Explicit On 

Imports System.IO
Imports System.Xml.Serialization

Public Class clsEnv
    ''' <summary>
    ''' 利用するフィールドを定義する
    ''' </summary>
    ''' <remarks>
    ''' VersionDate変更時は必ず更新する
    ''' </remarks>
    Public Class clsEnvF
        ''' <summary>
        ''' The arrays start empty rather than Nothing, so a newly written default file and any code
        ''' reading Fields get zero-length arrays.
        ''' </summary>
        Public Shot_Name() As String = New String() {}
        Public Shot_Addr() As String = New String() {}
        Public Shot_Port() As Integer = New Integer() {}
        Public Shot_Disp() As Boolean = New Boolean() {}
        Public Shot_Fcus() As Long = New Long() {}
        Public Look_Timeout As Integer = 10
        Public Look_Timer_Sec As Integer = 10
        Public Look_ConErrWait As Integer = 60
        ''' <summary>
        ''' This is held as text: the Long constant becomes its digits on assignment, and
        ''' deserialize compares it numerically against that constant.
        ''' </summary>
        Public VersionDate As String = VersionDateOrg
    End Class

    Private Const FLD_SETTINGS As String = "Env"
    Private Const FIL_SETTINGS As String = "LookEnv.xml"

    ' 基本設定バージョン （格納日時秒数まで）
    Private Const VersionDateOrg As Long = 20110903000001

    Public Shared Sub initialize()
        deserialize()
    End Sub

    Public Shared Fields As New clsEnvF

    ''' <summary>
    ''' 設定を保存する
    ''' </summary>
    Public Shared Sub serialize()
        Dim cur_path As String = AppDomain.CurrentDomain.BaseDirectory()
        ' The concatenation relies on BaseDirectory ending with a separator, giving a path of the
        ' form base\Env\LookEnv.xml.
        Dim fn_env As String = cur_path + FLD_SETTINGS + "\" + FIL_SETTINGS

        Try
            If Not Directory.Exists(cur_path + FLD_SETTINGS) Then
                Directory.CreateDirectory(cur_path + FLD_SETTINGS)
            End If
            ' False overwrites any existing file rather than appending to it.
            Dim sw As New StreamWriter(fn_env, False, System.Text.Encoding.Default)
            Try
                Dim serializer As New XmlSerializer(GetType(clsEnvF))
                serializer.Serialize(sw, Fields)
            Catch ex As Exception
                Dim errmsg As String = "環境設定ファイル(" + fn_env + ")の書き込みに失敗しました。"
                WriteTraceLog("Serialize Error:" & errmsg, Nothing)
                WriteTraceLog("Serialize Error:" & ex.Message, Nothing)
                ' The outer handler below catches this rethrown exception, so a serialization
                ' failure is logged twice and reaches the caller wrapped twice.
                Throw New Exception(errmsg, ex)
            Finally
                sw.Close()
            End Try
        Catch ex As Exception
            Dim errmsg As String = "環境設定ファイル(" + fn_env + ")の書き込みに失敗しました。"
            WriteTraceLog("Serialize Error:" & errmsg, Nothing)
            WriteTraceLog("Serialize Error:" & ex.Message, Nothing)
            Throw New Exception(errmsg, ex)
        End Try
    End Sub

    ''' <summary>
    ''' 設定を取得する
    ''' </summary>
    ''' <remarks>
    ''' XMLファイルから取得してVBの構造体に格納する
    ''' </remarks>
    Public Shared Sub deserialize()
        Dim cur_path As String = AppDomain.CurrentDomain.BaseDirectory()
        Dim fn_env As String = cur_path + FLD_SETTINGS + "\" + FIL_SETTINGS

        Try
            Dim sr As New StreamReader(fn_env, System.Text.Encoding.Default)
            Try
                Dim serializer As XmlSerializer _
                    = New XmlSerializer(GetType(clsEnvF))
                ' This replaces the whole Fields object, so settings absent from the XML take the
                ' clsEnvF defaults.
                Fields = CType(serializer.Deserialize(sr), clsEnvF)
            Catch ex As Exception
                Dim errmsg As String = "環境設定ファイル(" + fn_env + ")の読み込みに失敗しました。"
                WriteTraceLog("Deserialize Error:" & errmsg, Nothing)
                WriteTraceLog("Deserialize Error:" & ex.Message, Nothing)
                Throw New Exception(errmsg, ex)
            Finally
                sr.Close()
            End Try

            ' This runs after the reader is closed, so serialize can reopen the same file for
            ' writing.
            If Fields.VersionDate < VersionDateOrg Then
                Fields.VersionDate = VersionDateOrg
                serialize()
            End If
        Catch ex As FileNotFoundException
            ' These exceptions come from opening the reader. A parse failure is rewrapped above as
            ' a plain Exception, so it falls to the last handler instead, which does not rethrow.
            serialize()
            Dim errmsg As String = "環境設定ファイル(" + fn_env + ")を作成しました。"
            WriteTraceLog("Deserialize Info:" & errmsg, Nothing)
        Catch ex As DirectoryNotFoundException
            serialize()
            Dim errmsg As String = "環境設定ファイル(" + fn_env + ")を作成しました。"
            WriteTraceLog("Deserialize Info:" & errmsg, Nothing)
        Catch ex As Exception
            Dim errmsg As String = "環境設定ファイル(" + fn_env + ")の読み込みに失敗しました。"
            WriteTraceLog("Deserialize Error:" & errmsg, Nothing)
            WriteTraceLog("Deserialize Error:" & ex.Message, Nothing)
        End Try
    End Sub

    Public Shared ColFolderList As New Collection
End Class
