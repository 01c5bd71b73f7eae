''' <summary>
''' Tests the target-PC dialog's grid, dgvList. Its columns are name, address, port and a display
''' check box, and the grid is filled from clsEnv.Fields. Each test gets a new, shown form over the
''' targets a, b and c, and disposes it afterwards. Column reads a column as strings and SelectRows
''' sets the selection.
''' </summary>
Public Class TargetPCTests
    Implements IDisposable

    Private ReadOnly frm As frmTargetPC

    ''' <summary>
    ''' Opens 監視PC設定 over the targets a, b and c.
    ''' </summary>
    Public Sub New()
        File.Delete(TraceLogPath(Now))
        ' Every Shot_ array has three entries, one per target row.
        clsEnv.Fields = New clsEnv.clsEnvF With {.Shot_Name = {"a", "b", "c"}, .Shot_Addr = {"10.0.0.1", "10.0.0.2", "10.0.0.3"},
            .Shot_Port = {1, 2, 3}, .Shot_Disp = {True, False, True}, .Shot_Fcus = {0, 0, 0}}
        frm = New frmTargetPC
        ' The form is shown so that its load runs and fills the grid.
        frm.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        frm.Dispose()
    End Sub

    Private Function Column(ByVal col As Integer) As String()
        Dim values As New List(Of String)
        For r As Integer = 0 To frm.dgvList.Rows.Count - 1
            ' Concatenating with "" turns a Nothing value into "", so the trailing new row reads
            ' as empty.
            values.Add("" & frm.dgvList.Rows(r).Cells(col).Value)
        Next
        Return values.ToArray()
    End Function

    Private Sub SelectRows(ByVal ParamArray rows() As Integer)
        frm.dgvList.ClearSelection()
        For Each r As Integer In rows
            frm.dgvList.Rows(r).Selected = True
        Next
    End Sub

    <Fact>
    Public Sub List_insertsAboveSelection_deletesButNewRow_andTicksAll()
        Assert.Equal({"a", "b", "c", ""}, Column(0))
        Assert.Equal({"1", "2", "3", ""}, Column(2))
        Assert.Equal({"True", "False", "True", ""}, Column(3))

        SelectRows(1, 2)
        frm.btnIns.PerformClick()
        ' Selecting rows 1 and 2 inserts two blank rows above row 1. Each has port 12341 and is
        ' ticked.
        Assert.Equal({"a", "", "", "b", "c", ""}, Column(0))
        Assert.Equal({"1", "12341", "12341", "2", "3", ""}, Column(2))
        Assert.Equal({"True", "True", "True", "False", "True", ""}, Column(3))

        ' The selection order does not matter: rows 0 and 3 ("a" and "b") are both removed.
        SelectRows(3, 0)
        frm.btnDelete.PerformClick()
        Assert.Equal({"", "", "c", ""}, Column(0))
        frm.dgvList.ClearSelection()
        frm.dgvList.CurrentCell = frm.dgvList.Rows(3).Cells(0)
        ' With only the new row current, Delete removes nothing.
        frm.btnDelete.PerformClick()
        Assert.Equal({"", "", "c", ""}, Column(0))

        ' Check and UnCheck change every row except the new row, which stays empty.
        frm.btnUnCheck.PerformClick()
        Assert.Equal({"False", "False", "False", ""}, Column(3))
        frm.btnCheck.PerformClick()
        Assert.Equal({"True", "True", "True", ""}, Column(3))
    End Sub

    <Fact>
    Public Sub Save_keepsRowsWithAddressAndPort_writesFile_andCloses()
        frm.dgvList.Rows(0).Cells(1).Value = ""
        frm.dgvList.Rows(1).Cells(2).Value = Nothing
        frm.dgvList.Rows(2).Cells(3).Value = False
        frm.btnIns.PerformClick()
        frm.dgvList.Rows.Add("d", "10.0.0.4", "4", "True")

        ' Rows with an empty address or no port are dropped, as is the blank inserted row. An
        ' unticked row is still kept.
        frm.btnSave.PerformClick()

        Assert.True(Global.NonLookScreen.My.MyProject.Forms.frmMain.TargetPC_OK)
        Assert.False(frm.Visible)
        ' Fields is cleared and read back from the file to prove the save wrote it.
        clsEnv.Fields = New clsEnv.clsEnvF
        clsEnv.initialize()
        Assert.Equal({"c", "d"}, clsEnv.Fields.Shot_Name)
        Assert.Equal({"10.0.0.3", "10.0.0.4"}, clsEnv.Fields.Shot_Addr)
        Assert.Equal({3, 4}, clsEnv.Fields.Shot_Port)
        Assert.Equal({False, True}, clsEnv.Fields.Shot_Disp)
    End Sub

    ''' <summary>
    ''' Types keys into a new cell of the column, returning those that the cell kept.
    ''' </summary>
    Private Function Typed(ByVal col As Integer, ByVal keys As String) As String
        ' Row 3 is the new row, so each call types into an empty cell.
        frm.dgvList.CurrentCell = frm.dgvList.Rows(3).Cells(col)
        frm.dgvList.BeginEdit(True)
        ' OnKeyPress is protected, so reflection raises KeyPress on the editing control. This goes
        ' through the handler that clsDataGridView attaches.
        Dim onKeyPress As Reflection.MethodInfo = GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Dim kept As String = ""
        For Each c As Char In keys
            Dim e As New KeyPressEventArgs(c)
            onKeyPress.Invoke(frm.dgvList.EditingControl, {e})
            If Not e.Handled Then kept &= c
        Next
        frm.dgvList.EndEdit()
        Return kept
    End Function

    <Fact>
    Public Sub Typing_keepsOnlyTheColumnsCharacters()
        ' Column 0 has no limit. Column 1 allows digits and dots, and column 2 allows digits only.
        ' Backspace is a control character, so it is always kept.
        Assert.Equal("x1.2a" & vbBack, Typed(0, "x1.2a" & vbBack))
        Assert.Equal("1.2" & vbBack, Typed(1, "x1.2a" & vbBack))
        Assert.Equal("12" & vbBack, Typed(2, "x1.2a" & vbBack))
    End Sub

End Class
