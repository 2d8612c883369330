Imports System.Data.SqlClient
Imports System.IO
Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base.Others
Imports QuareVel.DC
Imports QuareVel.UC
Imports TradEConnectDC
Imports TradEConnectUC

Partial Public Class frmInTrayExplorer
    Inherits System.Windows.Forms.Form

    Private Sub MarkAsPrintToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MarkAsPrintToolStripMenuItem.Click
        Dim intRowIndex As Integer
        Dim strJobNumber As String
        Dim strMessageType As String
        Dim intSelCount As Integer
        Dim intPrintCount As Integer
        Dim objPermit As TradeNetMessage

        Try
            intSelCount = dgvInTrayList.Rows.GetRowCount(DataGridViewElementStates.Selected)
            If intSelCount = 0 Then
                MessageBox.Show("Please select Job Numbers(s) to Mark us Print.", _
                    "Print Indicator", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' SelectedRows is in selection order, not grid order. IndexOf maps each selected row
            ' back to its position in Rows.
            For intPrintCount = 0 To intSelCount - 1

                intRowIndex = dgvInTrayList.Rows.IndexOf(dgvInTrayList.SelectedRows(intPrintCount))

                strJobNumber = dgvInTrayList.Rows(intRowIndex).Cells("Job_Number").FormattedValue.ToString.Trim
                strMessageType = dgvInTrayList.Rows(intRowIndex).Cells("Message_Type").FormattedValue.ToString.Trim
                objPermit = New TradeNetMessage(strJobNumber, mstrCRNumber, mstrUserID, strMessageType, True)
                objPermit.LoadRecord()
                ' This handler clears the stored indicator, sets the cell to 0 and uses a regular
                ' font. The unprint handler does the reverse and uses a bold font.
                objPermit.PermitPrintIndicator = False
                objPermit.Update()
                objPermit = Nothing

                dgvInTrayList.Rows(intRowIndex).Cells("Permit_Print_Indicator").Value = 0
                ' A row-level font overrides the grid default, so each row's weight follows its
                ' own indicator.
                dgvInTrayList.Rows(intRowIndex).DefaultCellStyle.Font = New Font(dgvInTrayList.DefaultCellStyle.Font.Name.ToString, dgvInTrayList.DefaultCellStyle.Font.Size, FontStyle.Regular, GraphicsUnit.Point, 0)
            Next
        Catch ex As Exception
        Finally
            FlushMemory()
        End Try

    End Sub

    Private Sub MarkAsUnPrintToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MarkAsUnPrintToolStripMenuItem.Click
        Dim intRowIndex As Integer
        Dim strJobNumber As String
        Dim strMessageType As String
        Dim intSelCount As Integer
        Dim intPrintCount As Integer
        Dim objPermit As TradeNetMessage

        Try
            intSelCount = dgvInTrayList.Rows.GetRowCount(DataGridViewElementStates.Selected)
            If intSelCount = 0 Then
                MessageBox.Show("Please select Job Numbers(s) to Mark us UnPrint.", _
                   "Print Indicator", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            For intPrintCount = 0 To intSelCount - 1

                intRowIndex = dgvInTrayList.Rows.IndexOf(dgvInTrayList.SelectedRows(intPrintCount))

                strJobNumber = dgvInTrayList.Rows(intRowIndex).Cells("Job_Number").FormattedValue.ToString.Trim
                strMessageType = dgvInTrayList.Rows(intRowIndex).Cells("Message_Type").FormattedValue.ToString.Trim
                objPermit = New TradeNetMessage(strJobNumber, mstrCRNumber, mstrUserID, strMessageType, True)
                objPermit.LoadRecord()
                objPermit.PermitPrintIndicator = True
                objPermit.Update()
                objPermit = Nothing

                ' The cell gets the string "1" here, while the other handlers write the integer 0.
                dgvInTrayList.Rows(intRowIndex).Cells("Permit_Print_Indicator").Value = "1"
                dgvInTrayList.Rows(intRowIndex).DefaultCellStyle.Font = New Font(dgvInTrayList.DefaultCellStyle.Font.Name.ToString, dgvInTrayList.DefaultCellStyle.Font.Size, FontStyle.Bold, GraphicsUnit.Point, 0)
            Next
        Catch ex As Exception
        Finally
            Call FlushMemory()
        End Try

    End Sub

    ''' <summary>
    ''' This does the same work as MarkAsPrint, but with no message when nothing is selected.
    ''' </summary>
    Private Sub RefreshScreenMarkPrinted()
        Dim intRowIndex As Integer
        Dim strJobNumber As String
        Dim strMessageType As String
        Dim intSelCount As Integer
        Dim intPrintCount As Integer
        Dim objPermit As TradeNetMessage

        Try
            intSelCount = dgvInTrayList.Rows.GetRowCount(DataGridViewElementStates.Selected)
            If intSelCount = 0 Then
                Exit Sub
            End If

            For intPrintCount = 0 To intSelCount - 1

                intRowIndex = dgvInTrayList.Rows.IndexOf(dgvInTrayList.SelectedRows(intPrintCount))

                strJobNumber = dgvInTrayList.Rows(intRowIndex).Cells("Job_Number").FormattedValue.ToString.Trim
                strMessageType = dgvInTrayList.Rows(intRowIndex).Cells("Message_Type").FormattedValue.ToString.Trim
                objPermit = New TradeNetMessage(strJobNumber, mstrCRNumber, mstrUserID, strMessageType, True)
                objPermit.LoadRecord()
                objPermit.PermitPrintIndicator = False
                objPermit.Update()
                objPermit = Nothing

                dgvInTrayList.Rows(intRowIndex).Cells("Permit_Print_Indicator").Value = 0
                dgvInTrayList.Rows(intRowIndex).DefaultCellStyle.Font = New Font(dgvInTrayList.DefaultCellStyle.Font.Name.ToString, dgvInTrayList.DefaultCellStyle.Font.Size, FontStyle.Regular, GraphicsUnit.Point, 0)
            Next
        Catch ex As Exception
        Finally
            Call FlushMemory()
        End Try

    End Sub

    Private Sub GetDeleteRights()
        Dim blnInPaymentRight As Boolean
        Dim blnInNonPaymentRight As Boolean
        Dim blnTranshipementRight As Boolean
        Dim blnOutwardRight As Boolean
        Dim blnCoORight As Boolean
        Dim blnChangeRefundright As Boolean
        Dim objMenuDC As New TradEConnectDC.MenuDC

        Try
            ' Each string is a lookup key for GetRightForDelete. Changing its wording changes
            ' which right is read.
            blnInPaymentRight = objMenuDC.GetRightForDelete(mstrAccountType, "Delete - In Payment Permit/Update Permit")
            blnInNonPaymentRight = objMenuDC.GetRightForDelete(mstrAccountType, "Delete - In Non Payment Permit/Update Permit")
            blnTranshipementRight = objMenuDC.GetRightForDelete(mstrAccountType, "Delete - Transhipment Permit/Update Permit")
            blnOutwardRight = objMenuDC.GetRightForDelete(mstrAccountType, "Delete - Outward Permit/Update Permit")
            blnCoORight = objMenuDC.GetRightForDelete(mstrAccountType, "Delete - Certificate of Origin Permit")
            blnChangeRefundright = objMenuDC.GetRightForDelete(mstrAccountType, "Delete - FEEMSG")

            ' When the account holds none of the six rights, the menu item is disabled and the
            ' navigator delete button is hidden. Otherwise both are available.
            If (Not blnInPaymentRight) And (Not blnInNonPaymentRight) And (Not blnTranshipementRight) And (Not blnOutwardRight) And (Not blnCoORight) And (Not blnChangeRefundright) Then
                tsmDeletePermit.Enabled = False
                BindingNavigatorDeleteItem.Visible = False
            Else
                tsmDeletePermit.Enabled = True
                BindingNavigatorDeleteItem.Visible = True
            End If
        Catch ex As Exception
        Finally
            objMenuDC = Nothing
        End Try
    End Sub

    Private Function Load_FCSearchData() As Boolean
        objPermitDC = New TradeNetMessageDC
        ITD_Table = New DataTable

        ' The CR number and user ID are read from the status bar labels, not from the fields
        ' mstrCRNumber and mstrUserID.
        Me.ITD_Table = Me.objPermitDC.LoadInTraySearchRecords(tsStatusCRNumber.Text, tsStatusUserID.Text, _
                                                                        "", "", _
                                                                        CDate(dtpDateFrom.Value), CDate(dtpDateTo.Value), _
                                                                        Me.mobjReportSearch.JobNumber, Me.mobjReportSearch.PermitNumber, _
                                                                        Me.mobjReportSearch.ImporterName, Me.mobjReportSearch.ExporterName, _
                                                                        Me.mobjReportSearch.SupplierManufacturerName, Me.mobjReportSearch.InVesselName, _
                                                                        Me.mobjReportSearch.OutVesselName, Me.mobjReportSearch.InFlightNumber, _
                                                                        Me.mobjReportSearch.OutFlightNumber, Me.ITD_Table)
        objPermitDC = Nothing

        If Me.mbsInPayments Is Nothing Then
            Me.mbsInPayments = New BindingSource()
        Else
            ' The old table is detached before the new one is bound, so the grid rebinds from
            ' scratch.
            Me.mbsInPayments.DataSource = Nothing
        End If

        Me.mbsInPayments.DataSource = Me.ITD_Table

        ' Both branches show the count. The extra info label is visible only when no records
        ' match.
        If Me.mbsInPayments.Count = 0 Then
            lbltViewSelected.Text = "There were " + CStr(mbsInPayments.Count) + " record(s) found."
            lblSearchResultInfo.Visible = True
        Else
            lbltViewSelected.Text = "There were " + CStr(mbsInPayments.Count) + " record(s) found."
            lblSearchResultInfo.Visible = False
        End If

        All_Load_List_Choices()
        ' The binding source still holds the table, so clearing this field does not empty the
        ' grid.
        ITD_Table = Nothing
    End Function

    Public Sub FlushMemory()
        Dim mp As Process
        Dim allProcess() As Process

        Try
            ' WaitForPendingFinalizers runs after Collect so that objects queued for finalization
            ' are released before the working set is trimmed.
            GC.Collect()
            GC.WaitForPendingFinalizers()
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                ' The -1, -1 pair asks Windows to trim the working set, so pages move out of RAM.
                ' Memory already allocated stays allocated. The call is only made on NT-family
                ' Windows, where this API exists.
                SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess.Handle, -1, -1)

                ' Every running process named "TradeConnect" is trimmed as well, not just this
                ' one. Any error here is ignored.
                allProcess = Process.GetProcessesByName("TradeConnect")
                For Each mp In allProcess
                    SetProcessWorkingSetSize(mp.Handle, -1, -1)
                Next
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the selected received messages from the in-tray after the user confirms, then lists
    ''' the current folder again.
    ''' </summary>
    Private Sub tsmDeletePermit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmDeletePermit.Click, BindingNavigatorDeleteItem.Click
        Dim objMessage As New TradeNetMessage
        Try
            If dgvInTrayList.SelectedRows.Count = 0 Then
                MessageBox.Show("Please select Job Number(s) to delete.", "InTray Explorer - Delete Permit", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
            If MessageBox.Show("Are you sure you want to delete the selected Job Number(s)?", "InTray Explorer - Delete Permit", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If
            For Each drRow As DataGridViewRow In dgvInTrayList.SelectedRows
                objMessage.Delete_By_Message_Type(drRow.Cells("Job_Number").Value.ToString.Trim, mstrCRNumber, mstrUserID, drRow.Cells("Message_Type").Value.ToString.Trim)
            Next
            tviewInTray_Select(mstrItemMenuSelect)
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            objMessage = Nothing
            FlushMemory()
        End Try
    End Sub

End Class
