''' <summary>
''' Lets the user edit a list of target entries (name, address, port and display flag) that are held
''' in parallel clsEnv.Fields arrays and shown one per row of dgvList. Load copies the arrays into
''' the grid and clears frmMain.TargetPC_OK. The insert, delete and check/uncheck buttons edit rows
''' in place. Save rebuilds the arrays from the rows, serializes clsEnv, sets TargetPC_OK to True
''' and closes the form. Loops that read or bulk-edit rows stop at Rows.Count - 2, skipping the
''' grid's last row. Handler failures go through SystemError, which logs via WriteTraceLog and shows
''' a message box.
''' </summary>
Public Class frmTargetPC

    Private Sub frmTargetPC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim cname As String
        Dim mname As String
        cname = New System.Diagnostics.StackTrace(False).GetFrame(0).GetMethod().ReflectedType.FullName '戻り値_名前空間 + クラス名
        mname = New System.Diagnostics.StackTrace(False).GetFrame(0).GetMethod().Name '戻り値_メソッド名

        Try
            ' Cleared on every load, so frmMain sees True only after a save in this session
            ' succeeds; closing the form any other way leaves it False.
            frmMain.TargetPC_OK = False

            '画面の初期化処理を行う
            dgvList.Rows.Clear()
            ' The row count comes from Shot_Disp, so Shot_Name, Shot_Addr and Shot_Port must be at
            ' least as long, or indexing throws and the load ends in SystemError. The "" prefix
            ' turns each value into text, e.g. port 80 becomes "80" and a display flag of True
            ' becomes "True".
            For ir As Integer = 0 To clsEnv.Fields.Shot_Disp.Length - 1
                ' Rows.Add fires dgvList_RowsAdded, which writes the port and display defaults
                ' that the following lines then overwrite.
                dgvList.Rows.Add()
                dgvList.Rows(ir).Cells(0).Value = "" & clsEnv.Fields.Shot_Name(ir)
                dgvList.Rows(ir).Cells(1).Value = "" & clsEnv.Fields.Shot_Addr(ir)
                dgvList.Rows(ir).Cells(2).Value = "" & clsEnv.Fields.Shot_Port(ir)
                dgvList.Rows(ir).Cells(3).Value = "" & clsEnv.Fields.Shot_Disp(ir)
            Next
            ' One entry per grid column: index 0 (name) gets an empty list, index 1 (address)
            ' digits and dots, index 2 (port) digits only. Any later index stays Nothing.
            Dim allowedCharsList(dgvList.Columns.Count - 1) As String
            allowedCharsList(0) = ""
            allowedCharsList(1) = "1234567890."
            allowedCharsList(2) = "1234567890"

            dgvList.ColumnChars = allowedCharsList

            dgvList.Focus()

        Catch ex As Exception
            SystemError(cname & "." & mname, ex)
        End Try

    End Sub

    ''' <summary>
    ''' FormClosedイベントハンドラ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmTargetPC_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        Dim cname As String
        Dim mname As String
        cname = New System.Diagnostics.StackTrace(False).GetFrame(0).GetMethod().ReflectedType.FullName
        mname = New System.Diagnostics.StackTrace(False).GetFrame(0).GetMethod().Name

        Try
            ' Closing leaves TargetPC_OK untouched, so it keeps whatever value load or save last
            ' gave it.
            dgvList.Focus()

        Catch ex As Exception
            SystemError(cname & "." & mname, ex)
        End Try

    End Sub

    Private Sub btnIns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnIns.Click

        Dim cname As String
        Dim mname As String
        cname = New System.Diagnostics.StackTrace(False).GetFrame(0).GetMethod().ReflectedType.FullName '戻り値_名前空間 + クラス名
        mname = New System.Diagnostics.StackTrace(False).GetFrame(0).GetMethod().Name '戻り値_メソッド名

        Try
            If dgvList.SelectedRows.Count > 0 Then
                ' Starts at the last row index and lowers it to the smallest selected index, e.g.
                ' rows 2 and 5 selected gives 2.
                Dim minidx As Integer = dgvList.Rows.Count - 1
                For ir As Integer = 0 To dgvList.SelectedRows.Count - 1
                    If minidx > dgvList.SelectedRows(ir).Index Then
                        minidx = dgvList.SelectedRows(ir).Index
                    End If
                Next
                ' Inserts as many blank rows as are selected, all at minidx, so they land above
                ' the topmost selected row. Each insert fires RowsAdded, so every new row gets the
                ' default port and display values.
                For ir As Integer = 0 To dgvList.SelectedRows.Count - 1
                    dgvList.Rows.Insert(minidx)
                Next
            Else
                ' With no selected row, a single blank row goes in above the row holding the
                ' current cell.
                If dgvList.CurrentRow.Index >= 0 And dgvList.CurrentRow.Index <= dgvList.Rows.Count - 1 Then
                    dgvList.Rows.Insert(dgvList.CurrentRow.Index)
                End If
            End If

        Catch ex As Exception
            SystemError(cname & "." & mname, ex)
        End Try

    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click

        Dim cname As String
        Dim mname As String
        cname = New System.Diagnostics.StackTrace(False).GetFrame(0).GetMethod().ReflectedType.FullName '戻り値_名前空間 + クラス名
        mname = New System.Diagnostics.StackTrace(False).GetFrame(0).GetMethod().Name '戻り値_メソッド名

        Try
            If dgvList.SelectedRows.Count > 0 Then
                ' Walks the selection from its end back to its start. The upper bound Count - 1 is
                ' exclusive, so the grid's last row is never removed.
                For ir As Integer = dgvList.SelectedRows.Count - 1 To 0 Step -1
                    If (dgvList.SelectedRows(ir).Index >= 0 And dgvList.SelectedRows(ir).Index < dgvList.Rows.Count - 1) Then
                        dgvList.Rows.RemoveAt(dgvList.SelectedRows(ir).Index)
                    End If
                Next
            Else
                If (dgvList.CurrentRow.Index >= 0 And dgvList.CurrentRow.Index < dgvList.Rows.Count - 1) Then
                    dgvList.Rows.RemoveAt(dgvList.CurrentRow.Index)
                End If
            End If

        Catch ex As Exception
            SystemError(cname & "." & mname, ex)
        End Try

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        Dim cname As String
        Dim mname As String
        cname = New System.Diagnostics.StackTrace(False).GetFrame(0).GetMethod().ReflectedType.FullName '戻り値_名前空間 + クラス名
        mname = New System.Diagnostics.StackTrace(False).GetFrame(0).GetMethod().Name '戻り値_メソッド名

        Try

            ' Each array starts with upper bound -1, meaning zero elements, and grows by one for
            ' each kept row. A grid with no qualifying rows therefore saves empty arrays.
            ' Shot_Fcus grows alongside the others but is never assigned, so each entry stays 0.
            Dim Shot_Name(-1) As String
            Dim Shot_Addr(-1) As String
            Dim Shot_Port(-1) As Integer
            Dim Shot_Disp(-1) As Boolean
            Dim Shot_Fcus(-1) As Long

            Dim icnt As Integer = 0
            'データグリッドビューの行をフィールド変数にセットする
            For ir As Integer = 0 To dgvList.Rows.Count - 2
                ' Nothing cells are written back into the grid as "" (and "False" for the display
                ' column), so the comparisons and conversions below always receive text.
                If dgvList.Rows(ir).Cells(0).Value Is Nothing Then
                    dgvList.Rows(ir).Cells(0).Value = ""
                End If
                If dgvList.Rows(ir).Cells(1).Value Is Nothing Then
                    dgvList.Rows(ir).Cells(1).Value = ""
                End If
                If dgvList.Rows(ir).Cells(2).Value Is Nothing Then
                    dgvList.Rows(ir).Cells(2).Value = ""
                End If
                If dgvList.Rows(ir).Cells(3).Value Is Nothing Then
                    dgvList.Rows(ir).Cells(3).Value = "" & False
                End If
                ' Rows with an empty address or port are dropped, and the remaining rows are
                ' packed down by icnt. The name may be blank.
                If dgvList.Rows(ir).Cells(1).Value <> "" AndAlso dgvList.Rows(ir).Cells(2).Value <> "" Then
                    ReDim Preserve Shot_Name(UBound(Shot_Name) + 1)
                    ReDim Preserve Shot_Addr(UBound(Shot_Addr) + 1)
                    ReDim Preserve Shot_Port(UBound(Shot_Port) + 1)
                    ReDim Preserve Shot_Disp(UBound(Shot_Disp) + 1)
                    ReDim Preserve Shot_Fcus(UBound(Shot_Fcus) + 1)
                    Shot_Name(icnt) = CStr(dgvList.Rows(ir).Cells(0).Value)
                    Shot_Addr(icnt) = CStr(dgvList.Rows(ir).Cells(1).Value)
                    ' Val reads the leading number of the text, e.g. "8080" gives 8080. CBool
                    ' converts the "True"/"False" text held in the display cell.
                    Shot_Port(icnt) = CInt(Val(dgvList.Rows(ir).Cells(2).Value))
                    Shot_Disp(icnt) = CBool(dgvList.Rows(ir).Cells(3).Value)
                    icnt = icnt + 1
                End If
            Next
            ' The arrays are replaced wholesale before serialize persists them.
            clsEnv.Fields.Shot_Name = Shot_Name
            clsEnv.Fields.Shot_Addr = Shot_Addr
            clsEnv.Fields.Shot_Port = Shot_Port
            clsEnv.Fields.Shot_Disp = Shot_Disp
            clsEnv.Fields.Shot_Fcus = Shot_Fcus
            '環境変数のシリアライズ
            clsEnv.serialize()

            '画面の初期化処理を行う
            dgvList.Rows.Clear()
            ' Refills the grid from the arrays just saved, the same way load does, so dropped rows
            ' disappear.
            For ir As Integer = 0 To clsEnv.Fields.Shot_Disp.Length - 1
                dgvList.Rows.Add()
                dgvList.Rows(ir).Cells(0).Value = "" & clsEnv.Fields.Shot_Name(ir)
                dgvList.Rows(ir).Cells(1).Value = "" & clsEnv.Fields.Shot_Addr(ir)
                dgvList.Rows(ir).Cells(2).Value = "" & clsEnv.Fields.Shot_Port(ir)
                dgvList.Rows(ir).Cells(3).Value = "" & clsEnv.Fields.Shot_Disp(ir)
            Next

            ' Reached only if serialize and the refill did not throw; otherwise the flag stays
            ' False and the form stays open.
            frmMain.TargetPC_OK = True
            '終了する
            Me.Close()

        Catch ex As Exception
            SystemError(cname & "." & mname, ex)
        End Try

    End Sub

    Private Sub btnCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheck.Click
        Try
            ' Sets the display text to "True" on every row except the last. Any error here is
            ' silently ignored.
            For ir As Integer = 0 To dgvList.Rows.Count - 2
                dgvList.Rows(ir).Cells(3).Value = "" & True
            Next

        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnUnCheck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnCheck.Click
        Try
            ' Same walk as the check button, writing "False" instead.
            For ir As Integer = 0 To dgvList.Rows.Count - 2
                dgvList.Rows(ir).Cells(3).Value = "" & False
            Next

        Catch ex As Exception
        End Try
    End Sub

    Private Sub dgvList_RowsAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsAddedEventArgs) Handles dgvList.RowsAdded
        Try
            ' Defaults for a new row: port "12341" and display "True". Only the row at e.RowIndex
            ' is set, so in a batch add only the first added row gets the defaults.
            dgvList.Rows(e.RowIndex).Cells(2).Value = "" & 12341
            dgvList.Rows(e.RowIndex).Cells(3).Value = "" & True

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' システムエラー処理を行う
    ''' </summary>
    ''' <param name="funcnm"></param>
    ''' <param name="ex"></param>
    ''' <remarks></remarks>
    Private Sub SystemError(ByVal funcnm As String, ByVal ex As Exception)
        ' Delegates with dsp True, so the error is both logged and shown.
        Call SystemError(funcnm, ex, True)
    End Sub

    ''' <summary>
    ''' システムエラー処理を行う
    ''' </summary>
    ''' <param name="funcnm"></param>
    ''' <param name="ex"></param>
    ''' <remarks></remarks>
    Private Sub SystemError(ByVal funcnm As String, ByVal ex As Exception, ByVal dsp As Boolean)

        ' Any exception from logging or the message box is swallowed, so error reporting never
        ' throws back into the calling handler.
        Try
            'ログファイル出力
            WriteTraceLog(funcnm, ex)

            ' With dsp False the error is only written to the log.
            If dsp Then
                'メッセージ表示
                MessageBox.Show("<System Error>" & vbCrLf & funcnm & "  " & vbCrLf & vbCrLf & ex.Message, _
                    clsMain.ProgTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If

        Catch exx As Exception
        End Try

    End Sub

End Class
