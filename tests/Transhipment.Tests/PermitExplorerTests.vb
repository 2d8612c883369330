Imports QuareVel.TranshipmentMovement

Public Class PermitExplorerTests

    Private Function JobNumbers(ByVal dgvList As DataGridView) As List(Of String)
        Return dgvList.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Job_Number").Value)).ToList()
    End Function

    ''' <summary>
    ''' The TNPPMT explorer the main window opens lists the permits received; its column menu sorts
    ''' the list by the current column both ways, and the column chooser's Select All shows again
    ''' the columns Deselect All hid.
    ''' </summary>
    <Fact>
    Public Sub ListsPermitsSortsByAColumnAndSelectsAllColumns()
        Dim strFirst As String = ReceivePermit()
        Threading.Thread.Sleep(20)
        Dim strSecond As String = ReceivePermit()

        Using frmExplorer As frmTranshipmentMovementPermitExplorer = OpenPermitExplorer()
            Dim dgvList As DataGridView = Find(Of DataGridView)(frmExplorer, "dgvTranshipmentMovementList")
            Assert.Contains(strFirst, JobNumbers(dgvList))
            Assert.Contains(strSecond, JobNumbers(dgvList))

            Dim cmnColumns As ContextMenuStrip = CType(frmExplorer.GetType().GetProperty("CmnuColumns", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frmExplorer), ContextMenuStrip)
            dgvList.CurrentCell = dgvList.Rows(0).Cells("Job_Number")
            cmnColumns.Items("tsbSortAsc").PerformClick()
            Dim lstAscending As List(Of String) = JobNumbers(dgvList)
            Assert.Equal(lstAscending.OrderBy(Function(s) s, StringComparer.Ordinal).ToList(), lstAscending)
            Assert.True(lstAscending.IndexOf(strFirst) < lstAscending.IndexOf(strSecond))

            cmnColumns.Items("tsbSortDesc").PerformClick()
            Dim lstDescending As List(Of String) = JobNumbers(dgvList)
            Assert.Equal(lstAscending.AsEnumerable().Reverse().ToList(), lstDescending)

            cmnColumns.Items("tsbSelectColumns").PerformClick()
            Assert.True(Find(Of Panel)(frmExplorer, "pnlColumns").Visible)
            Find(Of Button)(frmExplorer, "btnHide").PerformClick()
            Find(Of Button)(frmExplorer, "btnOK").PerformClick()
            Assert.False(dgvList.Columns("Importer").Visible)

            cmnColumns.Items("tsbSelectColumns").PerformClick()
            Find(Of Button)(frmExplorer, "cmdSelectAll").PerformClick()
            Find(Of Button)(frmExplorer, "btnOK").PerformClick()
            Assert.True(dgvList.Columns("Importer").Visible)
            Assert.True(dgvList.Columns("Exporter").Visible)
        End Using
    End Sub

End Class
