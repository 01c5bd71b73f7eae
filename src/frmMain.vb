''' <summary>
''' Main window that restores its saved position and size when it opens, saves them when it closes,
''' and opens the target-PC dialog from btnTargetPC. Loading calls clsEnv.initialize before the
''' bounds are read. One FormInfo instance serves both the read and the save. Each handler passes
''' its own class and method name, with any exception, to clsMain.SystemError, so no exception
''' leaves the event.
''' </summary>
Public Class frmMain

    ''' <summary>
    ''' 監視PC設定が保存されたとき True（frmTargetPC が設定する）
    ''' </summary>
    Public TargetPC_OK As Boolean

    'フォームの大きさの保存・読込
    Private FormInfo As New clsFormInfo

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim cname As String
        Dim mname As String
        ' Frame 0 is the running method, so cname is the full name of this class and mname is the
        ' name of this handler.
        cname = New System.Diagnostics.StackTrace(False).GetFrame(0).GetMethod().ReflectedType.FullName '戻り値_名前空間 + クラス名
        mname = New System.Diagnostics.StackTrace(False).GetFrame(0).GetMethod().Name '戻り値_メソッド名

        Try
            Me.Text = clsMain.ProgTitle

            '環境設定を読み込む
            clsEnv.initialize()

            'フォームの大きさを読み込む
            Dim l, t, w, h As Integer
            Dim ws As FormWindowState
            ' The values come back through the ByRef arguments. With nothing saved yet, they are
            ' 0, 0, 1024 and 738.
            FormInfo.ReadFromSize(Me.Name, l, t, w, h, ws)
            Me.SetBounds(l, t, w, h)
            ' Only the maximized state is applied. A window saved minimized or normal opens normal
            ' at the restored bounds.
            If ws = FormWindowState.Maximized Then Me.WindowState = ws

        Catch ex As Exception
            clsMain.SystemError(cname & "." & mname, ex)
        End Try

    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

        Dim cname As String
        Dim mname As String
        cname = New System.Diagnostics.StackTrace(False).GetFrame(0).GetMethod().ReflectedType.FullName
        mname = New System.Diagnostics.StackTrace(False).GetFrame(0).GetMethod().Name

        Try
            'フォームの大きさを保存する
            FormInfo.SaveFromSize(Me.Name, Me.Left, Me.Top, Me.Width, Me.Height, Me.WindowState)

        Catch ex As Exception
            clsMain.SystemError(cname & "." & mname, ex)
        End Try

    End Sub

    Private Sub btnTargetPC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTargetPC.Click

        Dim cname As String
        Dim mname As String
        cname = New System.Diagnostics.StackTrace(False).GetFrame(0).GetMethod().ReflectedType.FullName '戻り値_名前空間 + クラス名
        mname = New System.Diagnostics.StackTrace(False).GetFrame(0).GetMethod().Name '戻り値_メソッド名

        Try
            '監視PC設定画面を表示する
            Using frm As New frmTargetPC
                ' This blocks until the dialog closes. Using disposes the dialog afterwards.
                frm.ShowDialog(Me)
            End Using

        Catch ex As Exception
            clsMain.SystemError(cname & "." & mname, ex)
        End Try

    End Sub

End Class
