''' <summary>
''' Points the program's base folder at the test output folder, where the program's files sit
''' beside the exe, and reads what the program wrote there.
''' </summary>
Friend Module TestFolder
    Friend ReadOnly Base As String = UseOutputFolder()

    Private Function UseOutputFolder() As String
        ' Under the test host the base folder is the runner's own one, without the trailing separator
        ' that the program's paths expect.
        Dim dir As String = Path.GetDirectoryName(GetType(TestFolder).Assembly.Location) & Path.DirectorySeparatorChar
        GetType(AppDomain).GetProperty("SetupInformationNoCopy", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(AppDomain.CurrentDomain).ApplicationBase = dir
        Return dir
    End Function

    Friend Function TraceLogPath(ByVal day As Date) As String
        Return Base & "Log\TraceLog" & day.ToString("dd") & ".log"
    End Function

    Friend Function TraceLog() As String
        Return File.ReadAllText(TraceLogPath(Now), Text.Encoding.GetEncoding("Shift-JIS"))
    End Function
End Module

Public Class ProgramTests

    Public Sub New()
        File.Delete(TraceLogPath(Now))
    End Sub

    ''' <summary>
    ''' Runs clsMain.Main, handing each form that is up and idle to onIdle.
    ''' </summary>
    Private Sub RunMain(ByVal onIdle As Action(Of Form))
        Dim handler As EventHandler = Sub(s, e)
                                          If Application.OpenForms.Count > 0 Then onIdle(Application.OpenForms(Application.OpenForms.Count - 1))
                                      End Sub
        AddHandler Application.Idle, handler
        Try
            clsMain.Main()
        Finally
            RemoveHandler Application.Idle, handler
        End Try
    End Sub

    <Fact>
    Public Sub Main_logsStartAndEnd_andCreatesSettings()
        File.Delete(Base & "Env\LookEnv.xml")

        RunMain(Sub(f) f.Close())

        Dim log As String = TraceLog()
        Assert.Contains("NonLookScreen.clsMain.Main-----START-----", log)
        Assert.Contains("NonLookScreen.clsMain.Main-----E N D-----", log)
        Assert.Contains("を作成しました", log)
        Assert.True(File.Exists(Base & "Env\LookEnv.xml"))
    End Sub

    <Fact>
    Public Sub MainWindow_restoresBounds_opensTargetPC_andSavesMovedBounds()
        Call New clsFormInfo().SaveFromSize("frmMain", 100, 50, 640, 480, FormWindowState.Normal)
        Dim seen As New List(Of String)
        Dim restored As Rectangle

        RunMain(Sub(f)
                    ' The dialog's own loop may hand frmMain over again: it closes once the dialog has returned.
                    If seen.Count > 0 AndAlso f.Name = "frmMain" Then Return
                    seen.Add(f.Name)
                    If seen.Count = 1 Then
                        restored = f.Bounds
                        f.Location = New Point(120, 70)
                        CType(f.Controls("btnTargetPC"), Button).PerformClick()
                    End If
                    f.Close()
                End Sub)

        Assert.Equal(New Rectangle(100, 50, 640, 480), restored)
        Assert.Equal({"frmMain", "frmTargetPC"}, seen)
        Dim l, t, w, h As Integer
        Dim ws As FormWindowState
        Call New clsFormInfo().ReadFromSize("frmMain", l, t, w, h, ws)
        Assert.Equal({120, 70, 640, 480}, {l, t, w, h})
    End Sub

End Class
