Imports System.IO

Module modLog
    ''' <summary>
    ''' Appends a timestamped line to Log\TraceLog&lt;dd&gt;.log under the application's base
    ''' directory, adding the exception's message and stack trace when one is given. Every failure
    ''' is swallowed.
    ''' </summary>
    Public Sub WriteTraceLog(ByVal msg As String, Optional ByVal ex As Exception = Nothing)
        Try

            Dim dt As DateTime = Now

            'EXEのディレクトリを取得
            Dim foldername As String = System.AppDomain.CurrentDomain.BaseDirectory
            foldername = foldername & "Log"
            System.IO.Directory.CreateDirectory(foldername)

            ' The file name uses only the day of the month, so the files reuse the same 31 names
            ' each month.
            Dim outfilename As String = foldername & "\TraceLog" & dt.ToString("dd") & ".log"

            ' Deletes the next day's file, e.g. TraceLog15.log on the 14th, so a reused name
            ' starts empty rather than appending to last month's lines.
            Dim oldfilename As String = foldername & "\TraceLog" & dt.AddDays(+1).ToString("dd") & ".log"
            File.Delete(oldfilename)

            Dim outstr As String = dt.ToString("yyyy/MM/dd HH:mm:ss") & vbTab & msg
            If ex IsNot Nothing Then
                outstr = outstr & vbCrLf & ex.Message & vbCrLf & ex.StackTrace
            End If

            Dim sw As StreamWriter = Nothing
            Try
                ' The True argument makes the writer append to the file; text is encoded as
                ' Shift-JIS.
                sw = New StreamWriter(outfilename, True, System.Text.Encoding.GetEncoding("Shift-JIS"))
                sw.WriteLine(outstr)
            Catch exx As Exception
            Finally
                If sw IsNot Nothing Then
                    sw.Close()
                End If
            End Try

        Catch ex2 As Exception
        End Try
    End Sub
End Module
