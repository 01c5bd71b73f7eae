''' <summary>
''' Tests the settings file loaded by clsEnv, the per-form window bounds, and the daily trace log,
''' all in folders under Base. The constructor deletes today's log and replaces clsEnv.Fields with
''' fresh defaults, so no test sees values or log lines left by another.
''' </summary>
Public Class StorageTests

    Private ReadOnly envFile As String = Base & "Env\LookEnv.xml"

    Public Sub New()
        File.Delete(TraceLogPath(Now))
        clsEnv.Fields = New clsEnv.clsEnvF
    End Sub

    <Fact>
    Public Sub Settings_missingFolder_isCreatedWithDefaults_andLogged()
        ' Removing the whole folder checks that initialize recreates the folder as well as the
        ' file.
        If Directory.Exists(Base & "Env") Then Directory.Delete(Base & "Env", True)

        clsEnv.initialize()

        ' 60 is the default written for a field the file did not have.
        Assert.Contains("<Look_ConErrWait>60</Look_ConErrWait>", File.ReadAllText(envFile))
        Assert.Contains("を作成しました", TraceLog())
    End Sub

    <Fact>
    Public Sub Settings_olderVersion_isStampedAndWrittenBackWithMissingDefaults()
        Directory.CreateDirectory(Base & "Env")
        ' The file holds an old VersionDate and only two fields, so initialize must merge it with
        ' the defaults.
        File.WriteAllText(envFile, "<clsEnvF><Shot_Name><string>a</string></Shot_Name><Look_Timeout>5</Look_Timeout><VersionDate>20100101000000</VersionDate></clsEnvF>")

        clsEnv.initialize()

        Assert.Equal({"a"}, clsEnv.Fields.Shot_Name)
        ' The loaded version is replaced by the program's own version. The file is then written
        ' back with the read values and every missing default, for example Look_Timer_Sec 10.
        Assert.Equal("20110903000001", clsEnv.Fields.VersionDate)
        Dim written As String = File.ReadAllText(envFile)
        Assert.Contains("<Look_Timeout>5</Look_Timeout>", written)
        Assert.Contains("<Look_Timer_Sec>10</Look_Timer_Sec>", written)
        Assert.Contains("<VersionDate>20110903000001</VersionDate>", written)
    End Sub

    <Fact>
    Public Sub Settings_unreadableFile_isLogged_andValuesKept()
        Directory.CreateDirectory(Base & "Env")
        File.WriteAllText(envFile, "not xml")
        ' This value is set before loading. After a read that fails, Fields must still hold 7.
        clsEnv.Fields.Look_Timeout = 7

        clsEnv.initialize()

        Assert.Equal(7, clsEnv.Fields.Look_Timeout)
        Assert.Contains("の読み込みに失敗しました", TraceLog())
    End Sub

    <Fact>
    Public Sub FormBounds_savedPerForm_readBack_maximizedKeepsNormalBounds()
        ' Each form has its own file, named after the host process and the form.
        File.Delete(Base & "Env\FormInfo_testhost.net48_frmA.xml")
        Dim l, t, w, h As Integer
        Dim ws As FormWindowState
        Dim info() As String = Nothing
        Call New clsFormInfo().ReadFromSize("frmA", l, t, w, h, ws, info)
        ' The defaults are 0, 0, 1024 and 738, with info holding one empty string. clsFormInfo2
        ' defaults to half that size: 512 by 369.
        Assert.Equal({0, 0, 1024, 738}, {l, t, w, h})
        Assert.Equal({""}, info)
        Call New clsFormInfo2().ReadFromSize("frmA", l, t, w, h, ws)
        Assert.Equal({512, 369}, {w, h})

        Dim saver As New clsFormInfo
        saver.SaveFromSize("frmA", 100, 50, 800, 600, FormWindowState.Normal)
        ' The maximized save records the state but keeps the 100, 50, 800, 600 bounds from the
        ' save before it.
        saver.SaveFromSize("frmA", 0, 0, 1280, 1024, FormWindowState.Maximized)
        ' A save for frmB must not touch frmA's file.
        Call New clsFormInfo().SaveFromSize("frmB", 1, 2, 3, 4, FormWindowState.Normal)

        Call New clsFormInfo().ReadFromSize("frmA", l, t, w, h, ws)
        Assert.Equal({100, 50, 800, 600}, {l, t, w, h})
        Assert.Equal(FormWindowState.Maximized, ws)
    End Sub

    <Fact>
    Public Sub TraceLog_appendsStampedShiftJisLines_andDeletesNextDaysFile()
        Directory.CreateDirectory(Base & "Log")
        ' The log file is named by day of month only. Writing must delete tomorrow's file, so a
        ' month-old log does not grow.
        File.WriteAllText(TraceLogPath(Now.AddDays(1)), "old")

        WriteTraceLog("記録一")
        WriteTraceLog("記録二", New InvalidOperationException("失敗"))

        Assert.False(File.Exists(TraceLogPath(Now.AddDays(1))))
        ' Each entry is "yyyy/MM/dd HH:mm:ss", a tab and the text. An exception adds its message
        ' on the next line.
        Assert.Matches("^\d{4}/\d\d/\d\d \d\d:\d\d:\d\d\t記録一\r?\n\d{4}/\d\d/\d\d \d\d:\d\d:\d\d\t記録二\r\n失敗\r\n", TraceLog())
    End Sub

End Class
