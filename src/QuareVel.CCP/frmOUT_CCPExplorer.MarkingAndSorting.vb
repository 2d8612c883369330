Option Explicit On
Option Strict On
Imports QuareVel.UC.MasterEntry
Partial Public Class frmOUT_CCPExplorer
    Inherits System.Windows.Forms.Form

    '<--- Property Variable Defintions --->

    Private Sub MarkAsPrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarkAsPrintToolStripMenuItem.Click
        Dim CountIndex As Integer = 0
        Dim My_ICCQList As UC.TradeNetMessage

        Try
            For CountIndex = 0 To Me.dgvCCPList.SelectedRows.Count - 1
                ' Job_Number and Message_Type must be non-null in every selected row. A null Value
                ' throws, and the Catch exits, so rows handled before it stay updated and later
                ' rows are skipped.
                My_ICCQList = New UC.TradeNetMessage(Me.dgvCCPList.SelectedRows(CountIndex).Cells("Job_Number").Value.ToString, _
                                                           mstrCRNumber, _
                                                           mstrUserID, _
                                                           Me.dgvCCPList.SelectedRows(CountIndex).Cells("Message_Type").Value.ToString, _
                                                            True)
                My_ICCQList.LoadRecord()
                ' This handler stores the print indicator as False for each selected row.
                My_ICCQList.PermitPrintIndicator = False
                My_ICCQList.Update()

                ' The indicator is read back after Update, so the row font follows the stored
                ' state: bold when True, regular when False.
                If My_ICCQList.PermitPrintIndicator = True Then
                    Me.dgvCCPList.SelectedRows(CountIndex).DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Else
                    Me.dgvCCPList.SelectedRows(CountIndex).DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                End If
            Next

        Catch ex As Exception
            '<EhFooter>
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)

            Exit Sub
            '</EhFooter>
        Finally
            My_ICCQList = Nothing

        End Try
    End Sub
    Private Sub MarkAsUnPrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MarkAsUnPrintToolStripMenuItem.Click
        Dim CountIndex As Integer = 0
        Dim My_ICCQList As UC.TradeNetMessage
        Try
            For CountIndex = 0 To Me.dgvCCPList.SelectedRows.Count - 1
                My_ICCQList = New UC.TradeNetMessage(Me.dgvCCPList.SelectedRows(CountIndex).Cells("Job_Number").Value.ToString, _
                                                          mstrCRNumber, _
                                                          mstrUserID, _
                                                          Me.dgvCCPList.SelectedRows(CountIndex).Cells("Message_Type").Value.ToString, _
                                                            True)
                My_ICCQList.LoadRecord()
                ' This handler stores the print indicator as True for each selected row.
                My_ICCQList.PermitPrintIndicator = True
                My_ICCQList.Update()
                If My_ICCQList.PermitPrintIndicator = True Then
                    Me.dgvCCPList.SelectedRows(CountIndex).DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Else
                    Me.dgvCCPList.SelectedRows(CountIndex).DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                End If

            Next
        Catch ex As Exception
            '<EhFooter>
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)

            Exit Sub
            '</EhFooter>
        Finally
            My_ICCQList = Nothing

        End Try
    End Sub

    Public Sub FlushMemory()
        Dim objProcess As System.Diagnostics.Process
        Dim objProcesses() As System.Diagnostics.Process
        Try
            'Clean managed memory
            GC.Collect()
            ' Finalizers run before the trim, so objects freed by finalization are already gone
            ' when the working set shrinks.
            GC.WaitForPendingFinalizers()

            'Clean unmanaged memory
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                ' With -1, -1, Windows trims the working set. Pages are moved out of RAM, not
                ' released, so they can fault back in.
                SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess().Handle, New IntPtr(-1), New IntPtr(-1))
                ' This also trims every process named "TradeConnect" that this user can open. A
                ' failure such as access denied lands in the empty Catch and stops the remaining
                ' trims.
                objProcesses = System.Diagnostics.Process.GetProcessesByName("TradeConnect")
                For Each objProcess In objProcesses
                    SetProcessWorkingSetSize(objProcess.Handle, New IntPtr(-1), New IntPtr(-1))
                    objProcess.Dispose()
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private mintMenuColumnIndex As Integer = -1

    Private Sub dgvCCPList_ColumnHeaderMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvCCPList.ColumnHeaderMouseClick
        ' mstrItemMenuSelect must not be Nothing here. "PMT" is tested first, so a value that
        ' contains both "PMT" and "UPT" takes the first branch. This runs for every header click,
        ' left or right.
        If mstrItemMenuSelect.Contains("PMT") Then
            Call MarkasUnPrintDocuments()
        ElseIf mstrItemMenuSelect.Contains("UPT") Then
            Call MarkasUnPrintUpdateDocuments()

        ElseIf mstrItemMenuSelect.Contains("Received CCPs") Then
            Call MarkasALLPrintDocuments()

        End If
        If e.Button = Windows.Forms.MouseButtons.Right Then
            mintMenuColumnIndex = e.ColumnIndex
            ' For a header click e.RowIndex is -1, so this gets the header cell's rectangle. e.X
            ' and e.Y are relative to that cell, so adding them gives a point relative to the
            ' grid.
            Dim p As System.Drawing.Point = Me.dgvCCPList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location

            p.X += e.X
            p.Y += e.Y
            Me.CmnuColumns.Show(Me.dgvCCPList, p)
        End If
    End Sub

    Private Sub tsbSortAsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSortAsc.Click
        ' If neither sort item is checked, nothing is sorted.
        If Me.tsbSortAsc.Checked = True Then
            Me.tsbSortDesc.Checked = False
        ElseIf Me.tsbSortDesc.Checked = True Then
            Me.tsbSortAsc.Checked = True
            Me.tsbSortDesc.Checked = False
        Else
            Exit Sub
        End If
        ' The column whose header was right-clicked is the one sorted.
        Dim dataGridViewColumn As DataGridViewColumn = Me.dgvCCPList.Columns(mintMenuColumnIndex)
        Dim newListSortDirection As System.ComponentModel.ListSortDirection
        Dim newSortColumn As DataGridViewColumn = dataGridViewColumn
        Dim oldSortColumn As DataGridViewColumn = dataGridViewColumn
        If (Not (dataGridViewColumn) Is Nothing) Then
            newSortColumn = dataGridViewColumn
            oldSortColumn = dataGridViewColumn
            ' Both variables hold the same column, so the list is always sorted ascending.
            If ((newSortColumn Is oldSortColumn) _
                        AndAlso (Me.dgvCCPList.SortOrder = System.Windows.Forms.SortOrder.Ascending)) Then
                newListSortDirection = System.ComponentModel.ListSortDirection.Ascending
            Else
                newListSortDirection = System.ComponentModel.ListSortDirection.Ascending

                'RESET
                oldSortColumn.HeaderCell.SortGlyphDirection = SortOrder.None

            End If
        Else
            newListSortDirection = System.ComponentModel.ListSortDirection.Ascending

        End If
        If (newSortColumn Is Nothing) Then Exit Sub

        Me.dgvCCPList.Sort(newSortColumn, newListSortDirection)
        ' The header glyph is set only for an ascending sort.
        If (newListSortDirection = System.ComponentModel.ListSortDirection.Ascending) Then
            newSortColumn.HeaderCell.SortGlyphDirection = SortOrder.Ascending
        End If
    End Sub

    Private Sub tsbSortDesc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSortDesc.Click
        If Me.tsbSortDesc.Checked = True Then
            Me.tsbSortAsc.Checked = False
        ElseIf Me.tsbSortAsc.Checked = True Then
            Me.tsbSortDesc.Checked = True
            Me.tsbSortAsc.Checked = False
        Else
            Exit Sub
        End If
        Dim dataGridViewColumn As DataGridViewColumn = Me.dgvCCPList.Columns(mintMenuColumnIndex)
        Dim newListSortDirection As System.ComponentModel.ListSortDirection
        Dim newSortColumn As DataGridViewColumn = dataGridViewColumn
        Dim oldSortColumn As DataGridViewColumn = dataGridViewColumn
        If (Not (dataGridViewColumn) Is Nothing) Then
            newSortColumn = dataGridViewColumn
            oldSortColumn = dataGridViewColumn
            ' Both variables hold the same column, so the list is always sorted descending.
            If ((newSortColumn Is oldSortColumn) _
                        AndAlso (Me.dgvCCPList.SortOrder = System.Windows.Forms.SortOrder.Descending)) Then
                newListSortDirection = System.ComponentModel.ListSortDirection.Descending
            Else
                newListSortDirection = System.ComponentModel.ListSortDirection.Descending

                'RESET
                oldSortColumn.HeaderCell.SortGlyphDirection = SortOrder.None

            End If
        Else
            newListSortDirection = System.ComponentModel.ListSortDirection.Descending

        End If
        If (newSortColumn Is Nothing) Then Exit Sub

        Me.dgvCCPList.Sort(newSortColumn, newListSortDirection)
        ' The header glyph is set only for a descending sort.
        If (newListSortDirection = System.ComponentModel.ListSortDirection.Descending) Then
            newSortColumn.HeaderCell.SortGlyphDirection = SortOrder.Descending
        End If
    End Sub

    Private Sub tsbSelectColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSelectColumns.Click
        ' The panel binds to mobjReportSearch, and btnOK later reads each column's visibility flag
        ' from that field.
        Me.PnlOUTDecColumns1.MyReportSearch = mobjReportSearch
        Me.PnlOUTDecColumns1.DisplayMessageType = "OUT"
        Me.PnlOUTDecColumns1.Bind_Controls()
        Me.pnlColumns.Visible = True
        Me.pnlColumns.Show()
    End Sub
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Dim objGridColumn As DataGridViewColumn
            Dim Columns As New System.Collections.Specialized.StringCollection
            Dim cnt As Integer = 0

            ' Columns not named in the Select still go into the saved list with their current
            ' visibility. cnt is the column's position in the Columns collection, which can differ
            ' from its DisplayIndex.
            For Each objGridColumn In Me.dgvCCPList.Columns
                Select Case objGridColumn.Name.ToString
                    Case "Declaration_Type"
                        objGridColumn.Visible = mobjReportSearch.DeclarationType
                    Case "User_ID"
                        objGridColumn.Visible = mobjReportSearch.UserID
                    Case "Permit_Number"
                        objGridColumn.Visible = mobjReportSearch.PermitNumber
                    Case "Certificate_Type"
                        objGridColumn.Visible = mobjReportSearch.CertificateType
                    Case "Update_Indicator"
                        objGridColumn.Visible = mobjReportSearch.UpdateIndicator
                    Case "Importer"
                        objGridColumn.Visible = mobjReportSearch.ImporterName
                    Case "InMAWBOUCROBL_Number"
                        objGridColumn.Visible = mobjReportSearch.InMAWBOUCROBLNumber
                    Case "InHAWBHUCRHBL_Number"
                        objGridColumn.Visible = mobjReportSearch.InHAWBHUCRHBLNumber
                    Case "InVesselFlight"
                        objGridColumn.Visible = mobjReportSearch.InVesselFlightNumber
                    Case "Exporter"
                        objGridColumn.Visible = mobjReportSearch.ExporterName
                    Case "OutMAWBOUCROBL_Number"
                        objGridColumn.Visible = mobjReportSearch.OutMAWBOUCROBLNumber
                    Case "OutHAWBHUCRHBL_Number"
                        objGridColumn.Visible = mobjReportSearch.OutHAWBHUCRHBLNumber
                    Case "OutVesselFlight"
                        objGridColumn.Visible = mobjReportSearch.OutVesselFlightNumber
                    Case "Total_Outer_Pack_Value"
                        objGridColumn.Visible = mobjReportSearch.TotalOuterPackValue
                    Case "Message_Reference"
                        objGridColumn.Visible = mobjReportSearch.MessageReference

                End Select
                ' Each entry has the form "DisplayIndex,Name,Width,Visible,position". For example,
                ' display index 3, "Importer", width 120, visible, fifth column gives
                ' "03,Importer,120,True,4". D2 pads the index to two digits, so "03" sorts before
                ' "10" as text for indexes 0 to 99.
                Columns.Add(String.Format("{0},{1},{2},{3},{4}", objGridColumn.DisplayIndex.ToString("D2"), _
                                                          objGridColumn.Name.ToString, _
                                                          objGridColumn.Width, objGridColumn.Visible, cnt))

                cnt += 1
            Next objGridColumn
            ' The new collection replaces the whole saved layout. Save writes it to the user
            ' settings file so it is still there on the next start.
            My.Settings.OUTDataGridViewFormColumnName = Columns
            My.Settings.Save()
            Call All_Load_List_Choices()
            Me.pnlColumns.Hide()

        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.pnlColumns.Visible = False
        Me.pnlColumns.Hide()
        ' The panel is hidden before the layout is saved and the list reloaded.
        Call SaveViewColumns()
        Call All_Load_List_Choices()
    End Sub
    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ' Reset restores every setting in My.Settings to its default, not only the column layout.
        My.Settings.Reset()
        Call All_Load_List_Choices()
    End Sub
    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        Call Me.PnlOUTDecColumns1.SelectAllColumns()
    End Sub
    Private Sub btnHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHide.Click
        Call Me.PnlOUTDecColumns1.DeSelectAllColumns()
    End Sub
End Class
