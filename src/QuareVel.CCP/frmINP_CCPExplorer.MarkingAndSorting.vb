Option Explicit On
Option Infer Off

Imports System.Security.Permissions
Imports Microsoft.VisualBasic.ApplicationServices
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports TradEConnectDC.PermitDC
Imports TradEConnectDC.SecurityDC
Imports QuareVel.UC

Partial Public Class frmINP_CCPExplorer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs on the Mark as Printed menu item and clears the unprinted flag on each selected permit.
    ''' A row whose cell value is Nothing throws, which ends the loop, so rows before it stay
    ''' updated and rows after it are skipped.
    ''' </summary>
    Private Sub MarkAsPrintToolStripMenuItem_Click(ByVal sender As System.Object, _
                                                   ByVal e As System.EventArgs) _
                                                   Handles MarkAsPrintToolStripMenuItem.Click

        Dim intCount As Integer = 0
        Dim objMessage As TradeNetMessage

        Try
            For intCount = 0 To dgvCCPList.SelectedRows.Count - 1
                ' Cells(0) and Cells(2) index by column position in the collection, not
                ' DisplayIndex, so a user reordering columns does not change which values are read
                ' here.
                objMessage = New TradeNetMessage(dgvCCPList.SelectedRows.Item(intCount).Cells(0).Value.ToString(), _
                                                 mstrCRNumber, _
                                                 mstrUserID, _
                                                 True)
                objMessage.MessageType = dgvCCPList.SelectedRows.Item(intCount).Cells(2).Value.ToString()
                objMessage.LoadRecord()

                objMessage.PermitPrintIndicator = False
                objMessage.Update()
                ' The font is picked from the indicator after Update, so the row shows
                ' the value as it stands after the update. Bold means the indicator is still True.
                If objMessage.PermitPrintIndicator = True Then
                    dgvCCPList.SelectedRows.Item(intCount).DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Else
                    dgvCCPList.SelectedRows.Item(intCount).DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                End If
            Next
        Catch ex As Exception
            ' Administrators also get the CalnoRix log; every error is written to the error
            ' database whatever the role.
            If My.User.IsInRole(BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            objMessage = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the Mark as Unprinted menu item and sets the unprinted flag on each selected permit,
    ''' row by row as above.
    ''' </summary>
    Private Sub MarkAsUnPrintToolStripMenuItem_Click(ByVal sender As System.Object, _
                                                     ByVal e As System.EventArgs) _
                                                     Handles MarkAsUnPrintToolStripMenuItem.Click

        Dim intCount As Integer = 0
        Dim objMessage As TradeNetMessage
        Try
            For intCount = 0 To dgvCCPList.SelectedRows.Count - 1
                objMessage = New TradeNetMessage(dgvCCPList.SelectedRows.Item(intCount).Cells(0).Value.ToString(), _
                                                 mstrCRNumber, _
                                                 mstrUserID, _
                                                 True)
                objMessage.MessageType = dgvCCPList.SelectedRows.Item(intCount).Cells(2).Value.ToString()
                objMessage.LoadRecord()

                objMessage.PermitPrintIndicator = True
                objMessage.Update()
                If objMessage.PermitPrintIndicator = True Then
                    dgvCCPList.SelectedRows.Item(intCount).DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                Else
                    dgvCCPList.SelectedRows.Item(intCount).DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                End If
            Next
        Catch ex As Exception
            If My.User.IsInRole(BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            objMessage = Nothing
        End Try
    End Sub

    Public Sub FlushMemory()
        Try
            ' Finalizers run before trimming, so objects they release are gone before the working
            ' set shrinks.
            GC.Collect()
            GC.WaitForPendingFinalizers()
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                Dim p As System.Diagnostics.Process = System.Diagnostics.Process.GetCurrentProcess()
                ' Passing -1 for both sizes asks Windows to remove as many pages as possible from
                ' the working set.
                SetProcessWorkingSetSize(p.Handle, -1, -1)

                ' This also trims every other running process named TradeConnect. An error here,
                ' such as being denied a handle, is swallowed and stops the remaining trims.
                Dim others() As System.Diagnostics.Process = System.Diagnostics.Process.GetProcessesByName("TradeConnect")
                For Each p In others
                    SetProcessWorkingSetSize(p.Handle, -1, -1)
                    p.Dispose()
                Next p
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private mintMenuColumnIndex As Integer = -1

    Private Sub dgvCCPList_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvCCPList.ColumnHeaderMouseClick
        ' The list is reloaded on every header click, before the menu is handled. The checks run
        ' in order, so a value containing both PMT and UPT takes the first branch.
        ' mstrItemMenuSelect must be set before any header click.
        If mstrItemMenuSelect.Contains("PMT") Then
            MarkasUnPrintDocuments()
        ElseIf mstrItemMenuSelect.Contains("UPT") Then
            MarkasUnPrintUpdateDocuments()
        ElseIf mstrItemMenuSelect.Contains("Received CCPs") Then
            MarkasALLPrintDocuments()
        End If

        If e.Button = Windows.Forms.MouseButtons.Right Then
            mintMenuColumnIndex = e.ColumnIndex
            ' For a header click RowIndex is -1, which gives the header cell's rectangle. e.X and
            ' e.Y are relative to that cell, so a header at X=120 clicked at e.X=15 opens the menu
            ' at X=135 in grid coordinates.
            Dim mainLoc As Point = Me.dgvCCPList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
            Dim loc As New Point(mainLoc.X + e.X, mainLoc.Y + e.Y)
            Me.CmnuColumns.Show(Me.dgvCCPList, loc)
        Else
            Exit Sub
        End If
    End Sub

    Private Sub tsbSortAsc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSortAsc.Click
        Dim dgvc As DataGridViewColumn
        Dim dirSort As System.ComponentModel.ListSortDirection

        ' With neither item checked nothing is sorted. Otherwise Ascending ends checked and
        ' Descending unchecked.
        If tsbSortAsc.Checked Then
            tsbSortDesc.Checked = False
        ElseIf tsbSortDesc.Checked Then
            tsbSortAsc.Checked = True
            tsbSortDesc.Checked = False
        Else
            Exit Sub
        End If

        ' The column whose header was right-clicked is the one sorted.
        dgvc = dgvCCPList.Columns(mintMenuColumnIndex)

        Dim tempSortedCol As DataGridViewColumn
        If Not dgvc Is Nothing Then
            tempSortedCol = dgvc
        Else
            tempSortedCol = Nothing
        End If

        Dim currentSortedCol As DataGridViewColumn = dgvc
        If Not currentSortedCol Is Nothing Then
            ' dgvc and tempSortedCol are always the same object here, so the list is always sorted
            ' ascending.
            If currentSortedCol Is tempSortedCol AndAlso Me.dgvCCPList.SortOrder = SortOrder.Ascending Then
                dirSort = System.ComponentModel.ListSortDirection.Ascending
            Else
                dirSort = System.ComponentModel.ListSortDirection.Ascending
                currentSortedCol.HeaderCell.SortGlyphDirection = SortOrder.None
            End If
        Else
            dirSort = System.ComponentModel.ListSortDirection.Ascending
        End If

        If tempSortedCol Is Nothing Then
            Exit Sub
        Else
            dgvCCPList.Sort(tempSortedCol, dirSort)
            If dirSort = System.ComponentModel.ListSortDirection.Ascending Then
                tempSortedCol.HeaderCell.SortGlyphDirection = SortOrder.Ascending
            End If
        End If
    End Sub

    Private Sub tsbSortDesc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSortDesc.Click
        Dim dgvc As DataGridViewColumn
        Dim dirSort As System.ComponentModel.ListSortDirection

        ' Mirror of the ascending handler: the list is always sorted descending.
        If tsbSortDesc.Checked Then
            tsbSortAsc.Checked = False
        ElseIf tsbSortAsc.Checked Then
            tsbSortDesc.Checked = True
            tsbSortAsc.Checked = False
        Else
            Exit Sub
        End If

        dgvc = dgvCCPList.Columns(mintMenuColumnIndex)

        Dim tempSortedCol As DataGridViewColumn
        If Not dgvc Is Nothing Then
            tempSortedCol = dgvc
        Else
            tempSortedCol = Nothing
        End If

        Dim currentSortedCol As DataGridViewColumn = dgvc
        If Not currentSortedCol Is Nothing Then
            If currentSortedCol Is tempSortedCol AndAlso Me.dgvCCPList.SortOrder = SortOrder.Descending Then
                dirSort = System.ComponentModel.ListSortDirection.Descending
            Else
                dirSort = System.ComponentModel.ListSortDirection.Descending
                currentSortedCol.HeaderCell.SortGlyphDirection = SortOrder.None
            End If
        Else
            dirSort = System.ComponentModel.ListSortDirection.Descending
        End If

        If tempSortedCol Is Nothing Then
            Exit Sub
        Else
            dgvCCPList.Sort(tempSortedCol, dirSort)
            If dirSort = System.ComponentModel.ListSortDirection.Descending Then
                tempSortedCol.HeaderCell.SortGlyphDirection = SortOrder.Descending
            End If
        End If
    End Sub

    Private Sub tsbSelectColumns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSelectColumns.Click

        ' btnOK reads the column choices from mobjReportSearch, so the panel is given that object
        ' before binding.
        Me.PnlINPDecColumns1.MyReportSearch = Me.mobjReportSearch
        Me.PnlINPDecColumns1.DisplayMessageType = "INP"
        Me.PnlINPDecColumns1.Bind_Controls()

        Me.pnlColumns.Visible = True
        Me.pnlColumns.Show()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            Dim objcolSettings As System.Collections.Specialized.StringCollection
            Dim objColumn As DataGridViewColumn
            Dim intCount As Integer

            objcolSettings = New System.Collections.Specialized.StringCollection()
            intCount = 0

            ' Columns not named in the Select keep their current visibility, but every column is
            ' still written to the settings.
            For Each objColumn In dgvCCPList.Columns
                Select Case objColumn.Name.ToString()
                    Case "Declaration_Type"
                        objColumn.Visible = Me.mobjReportSearch.DeclarationType
                    Case "User_ID"
                        objColumn.Visible = Me.mobjReportSearch.UserID
                    Case "Permit_Number"
                        objColumn.Visible = Me.mobjReportSearch.PermitNumber
                    Case "Update_Indicator"
                        objColumn.Visible = Me.mobjReportSearch.UpdateIndicator
                    Case "Supplier_Manufacturer_Name"
                        objColumn.Visible = Me.mobjReportSearch.SupplierManufacturerName
                    Case "Importer"
                        objColumn.Visible = Me.mobjReportSearch.ImporterName
                    Case "InMAWBOUCROBL_Number"
                        objColumn.Visible = Me.mobjReportSearch.InMAWBOUCROBLNumber
                    Case "InHAWBHUCRHBL_Number"
                        objColumn.Visible = Me.mobjReportSearch.InHAWBHUCRHBLNumber
                    Case "InVesselFlight"
                        objColumn.Visible = Me.mobjReportSearch.InVesselFlightNumber
                    Case "Exporter"
                        objColumn.Visible = Me.mobjReportSearch.ExporterName
                    Case "OutMAWBOUCROBL_Number"
                        objColumn.Visible = Me.mobjReportSearch.OutMAWBOUCROBLNumber
                    Case "OutHAWBHUCRHBL_Number"
                        objColumn.Visible = Me.mobjReportSearch.OutHAWBHUCRHBLNumber
                    Case "OutVesselFlight"
                        objColumn.Visible = Me.mobjReportSearch.OutVesselFlightNumber
                    Case "Total_Outer_Pack_Value"
                        objColumn.Visible = Me.mobjReportSearch.TotalOuterPackValue
                    Case "Message_Reference"
                        objColumn.Visible = Me.mobjReportSearch.MessageReference

                End Select

                ' Each entry is DisplayIndex,Name,Width,Visible,position, for example
                ' "03,Permit_Number,120,True,5". Padding to two digits makes a text sort follow
                ' display order for up to 100 columns.
                objcolSettings.Add(String.Format("{0},{1},{2},{3},{4}", objColumn.DisplayIndex.ToString("D2"), _
                                                 objColumn.Name.ToString(), objColumn.Width, objColumn.Visible, intCount))

                intCount = intCount + 1
            Next

            My.Settings.INPDataGridViewFormColumnName = objcolSettings
            ' An exception before this line leaves the saved layout unchanged and the panel open.
            My.Settings.Save()
            All_Load_List_Choices()
            Me.pnlColumns.Hide()
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.pnlColumns.Visible = False
        Me.pnlColumns.Hide()
        SaveViewColumns()
        All_Load_List_Choices()
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ' Reset restores every user setting of the application to its default, not only the column
        ' layout.
        My.Settings.Reset()
        All_Load_List_Choices()
    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        Me.PnlINPDecColumns1.SelectAllColumns()
    End Sub

    Private Sub btnHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHide.Click
        Me.PnlINPDecColumns1.DeSelectAllColumns()
    End Sub

End Class
