Imports System.Configuration
Imports System.ComponentModel
Imports System.Collections.Specialized

Partial Public Class frmTranshipmentMovementExplorer
    Inherits System.Windows.Forms.Form

    Private mintMenuColumnIndex As Integer = -1

    Public Sub SaveViewColumns()
        Try
            Dim strCol As StringCollection = New StringCollection()
            Dim c As DataGridViewColumn
            Dim iCount As Integer
            iCount = 0
            For Each c In dgvTranshipmentMovementList.Columns
                ' Each entry reads "index,name,width,visible,position"; D2 pads the display index,
                ' so a visible column shown third, 120 wide and fifth in the collection gives
                ' "02,Permit_Number,120,True,4".
                strCol.Add(String.Format("{0},{1},{2},{3},{4}", c.DisplayIndex.ToString("D2"), c.Name.ToString, c.Width, c.Visible, iCount))
                iCount += 1
            Next
            My.Settings.DataGridViewFormColumnName = strCol
            My.Settings.Save()
        Catch e As ConfigurationException
            ' Filename is the settings file that failed to load; on No nothing is saved and the
            ' exception is not rethrown.
            Dim strUserFileName As String
            strUserFileName = e.Filename.ToString
            If MessageBox.Show("TNPDEC/TNPPMT - Explorer has detected that your user settings file has become corrupted." & _
                "This may be due to a crash or improper exiting of the program. TNPDEC/TNPPMT - Explorer must reset your" & _
                " user settings in order to continue." & vbCrLf & vbCrLf & "Click Yes to reset your user settings and continue." & _
                vbCrLf & vbCrLf & "Click No if you wish to attempt manual repair or to rescue information before proceeding.", _
                "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Stop) = Windows.Forms.DialogResult.Yes Then
                ' The file is deleted before Reload so that Reload falls back to default values
                ' instead of rereading the corrupt file.
                System.IO.File.Delete(strUserFileName)
                My.Settings.Reload()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Collects garbage and waits for finalizers first, so memory they release is gone before the
    ''' working sets are trimmed.
    ''' </summary>
    Public Sub FlushMemory()
        Try
            GC.Collect()
            GC.WaitForPendingFinalizers()
            ' The working-set trim is only attempted on NT-based Windows.
            If (Environment.OSVersion.Platform = PlatformID.Win32NT) Then
                ' Passing -1 for both sizes asks Windows to trim the working set as far as it can.
                SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess().Handle, -1, -1)
                Dim TradeConnect() As System.Diagnostics.Process
                TradeConnect = System.Diagnostics.Process.GetProcessesByName("TradeConnect")
                Dim Process As System.Diagnostics.Process
                ' Every running process named TradeConnect is trimmed too; any failure, such as a
                ' handle that cannot be opened, is caught and ignored.
                For Each Process In TradeConnect
                    SetProcessWorkingSetSize(Process.Handle, -1, -1)
                Next Process
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dgvTranshipmentMovementList_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvTranshipmentMovementList.ColumnHeaderMouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            mintMenuColumnIndex = e.ColumnIndex
            Dim pt As Point = New Point()
            ' For a header click RowIndex is -1, so this is the header cell's rectangle; adding
            ' the click offset inside that cell gives the menu position in grid coordinates.
            pt = dgvTranshipmentMovementList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
            pt.X += e.X
            pt.Y += e.Y
            CmnuColumns.Show(dgvTranshipmentMovementList, pt)
        End If
    End Sub

    Private Function GetMenuSortColumn() As DataGridViewColumn
        If mintMenuColumnIndex >= 0 AndAlso mintMenuColumnIndex < dgvTranshipmentMovementList.Columns.Count Then
            Return dgvTranshipmentMovementList.Columns(mintMenuColumnIndex)
        End If
        If dgvTranshipmentMovementList.CurrentCell IsNot Nothing Then
            Return dgvTranshipmentMovementList.Columns(dgvTranshipmentMovementList.CurrentCell.ColumnIndex)
        End If
        Return Nothing
    End Function

    Private Sub tsbSortAsc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSortAsc.Click
        ' If neither sort item is checked, the click does nothing.
        If tsbSortAsc.Checked = True Then
            tsbSortDesc.Checked = False
        ElseIf tsbSortDesc.Checked = True Then
            tsbSortAsc.Checked = True
            tsbSortDesc.Checked = False
        Else
            Exit Sub
        End If

        If dgvTranshipmentMovementList.CurrentCell IsNot Nothing Then dgvTranshipmentMovementList.CurrentCell = dgvTranshipmentMovementList(dgvTranshipmentMovementList.CurrentCell.ColumnIndex, dgvTranshipmentMovementList.CurrentCell.RowIndex)
        Dim column As DataGridViewColumn = GetMenuSortColumn()
        ' newColumn always equals column, and the direction below is always ascending.
        Dim newColumn As DataGridViewColumn = If(column IsNot Nothing, column, Nothing)

        Dim sortDirection As ListSortDirection
        If column IsNot Nothing Then
            ' If the grid is already sorted ascending, it is sorted ascending again.
            If column Is newColumn AndAlso dgvTranshipmentMovementList.SortOrder = SortOrder.Ascending Then
                sortDirection = ListSortDirection.Ascending
            Else
                sortDirection = ListSortDirection.Ascending
                column.HeaderCell.SortGlyphDirection = SortOrder.None
            End If
        Else
            sortDirection = ListSortDirection.Ascending
        End If

        If newColumn Is Nothing Then
            Return
        End If
        dgvTranshipmentMovementList.Sort(newColumn, sortDirection)

        If Not sortDirection = ListSortDirection.Ascending Then
            Return
        End If

        ' The glyph is only set when the sort actually ran ascending.
        newColumn.HeaderCell.SortGlyphDirection = SortOrder.Ascending
    End Sub

    Private Sub tsbSortDesc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSortDesc.Click
        If tsbSortDesc.Checked = True Then
            tsbSortAsc.Checked = False
        ElseIf tsbSortAsc.Checked = True Then
            tsbSortDesc.Checked = True
            tsbSortAsc.Checked = False
        Else
            Exit Sub
        End If

        If dgvTranshipmentMovementList.CurrentCell IsNot Nothing Then dgvTranshipmentMovementList.CurrentCell = dgvTranshipmentMovementList(dgvTranshipmentMovementList.CurrentCell.ColumnIndex, dgvTranshipmentMovementList.CurrentCell.RowIndex)
        Dim column As DataGridViewColumn = GetMenuSortColumn()
        Dim newColumn As DataGridViewColumn = If(column IsNot Nothing, column, Nothing)

        Dim sortDirection As ListSortDirection
        If column IsNot Nothing Then
            ' If the grid is already sorted descending, it is sorted descending again.
            If column Is newColumn AndAlso dgvTranshipmentMovementList.SortOrder = SortOrder.Descending Then
                sortDirection = ListSortDirection.Descending
            Else
                sortDirection = ListSortDirection.Descending
                column.HeaderCell.SortGlyphDirection = SortOrder.None
            End If
        Else
            sortDirection = ListSortDirection.Descending
        End If

        If newColumn Is Nothing Then
            Return
        End If
        dgvTranshipmentMovementList.Sort(newColumn, sortDirection)

        If Not sortDirection = ListSortDirection.Descending Then
            Return
        End If

        ' The glyph is only set when the sort actually ran descending.
        newColumn.HeaderCell.SortGlyphDirection = SortOrder.Descending
    End Sub

    Private Sub tsbSelectColumns_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSelectColumns.Click
        ' The panel edits the column flags in mobjReportSearch, and btnOK_Click reads them back
        ' from this field.
        PnlDecColumns1.MyReportSearch = mobjReportSearch
        PnlDecColumns1.DisplayMessageType = "INPDEC"
        PnlDecColumns1.Bind_Controls()
        pnlColumns.Visible = True
        pnlColumns.Show()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Dim strCol As New StringCollection
            Dim c As DataGridViewColumn
            Dim iCount As Integer

            iCount = 0

            For Each c In dgvTranshipmentMovementList.Columns
                ' Columns not listed here keep their current visibility.
                Select Case c.Name.ToString
                    Case "Declaration_Type"
                        c.Visible = mobjReportSearch.DeclarationType
                    Case "User_ID"
                        c.Visible = mobjReportSearch.UserID
                    Case "Permit_Number"
                        c.Visible = mobjReportSearch.PermitNumber
                    Case "Importer"
                        c.Visible = mobjReportSearch.ImporterName
                    Case "InMAWBOUCROBL_Number"
                        c.Visible = mobjReportSearch.InMAWBOUCROBLNumber
                    Case "InHAWBHUCRHBL_Number"
                        c.Visible = mobjReportSearch.InHAWBHUCRHBLNumber
                    Case "InVesselFlight"
                        c.Visible = mobjReportSearch.InVesselFlightNumber
                    Case "Exporter"
                        c.Visible = mobjReportSearch.ExporterName
                    Case "OutMAWBOUCROBL_Number"
                        c.Visible = mobjReportSearch.OutMAWBOUCROBLNumber
                    Case "OutHAWBHUCRHBL_Number"
                        c.Visible = mobjReportSearch.OutHAWBHUCRHBLNumber
                    Case "OutVesselFlight"
                        c.Visible = mobjReportSearch.OutVesselFlightNumber
                    Case "Total_Outer_Pack_Value"
                        c.Visible = mobjReportSearch.TotalOuterPackValue
                    Case "Message_Reference"
                        c.Visible = mobjReportSearch.MessageReference
                End Select

                ' Uses the same entry format as SaveViewColumns.
                strCol.Add(String.Format("{0},{1},{2},{3},{4}", c.DisplayIndex.ToString("D2"), c.Name.ToString, c.Width, c.Visible, iCount))
                iCount += 1
            Next
            My.Settings.DataGridViewFormColumnName = strCol
            My.Settings.Save()
            Call All_Load_List_Choices()
            pnlColumns.Hide()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancel saves the grid's current layout and ignores the choices made in the panel.
        pnlColumns.Visible = False
        pnlColumns.Hide()
        SaveViewColumns()
        Call All_Load_List_Choices()
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ' Reset restores every setting to its default, not only the column layout.
        My.Settings.Reset()
        Call All_Load_List_Choices()
    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        PnlDecColumns1.SelectAllColumns()
    End Sub

    Private Sub btnHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHide.Click
        PnlDecColumns1.DeSelectAllColumns()
    End Sub

End Class
