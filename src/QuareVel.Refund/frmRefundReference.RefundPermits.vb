Imports CalnoRix.Utilities
Imports QuareVel.UC

''' <summary>
''' The In Payment permits (IPTPMT) and amendment update permits (IPTUPT) received in a date
''' range; choosing one starts a new IPTUPD refund of that permit under a fresh job number, with
''' the permit's items offered as the refund's HS code list (RefundHSCodeList.xml).
''' </summary>
Partial Public Class frmRefundReference
    Inherits System.Windows.Forms.Form

    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer

    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrMailboxID As String
    Private mbolLoaded As Boolean = False

    Public Sub Bind_Controls()
        ToolStripProgressBar1.Visible = False
        dtpDateTo.Value = Date.Now
        dtpDateFrom.Value = Date.Now.AddDays(-3)
        mdteDateTo = CDate(dtpDateTo.Value)
        mdteDateFrom = CDate(dtpDateFrom.Value)
    End Sub

    Private Sub frmRefundReference_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusMailboxID.Text = mstrMailboxID
        tsStatusDateFormat.Text = Date.Now.ToString
    End Sub

    Private Sub frmRefundReference_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Load_RefundPermits()
        mbolLoaded = True
    End Sub

    Private Sub dtpDateFrom_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.Validated
        mdteDateFrom = PickerDate(dtpDateFrom)
        If mbolLoaded Then Load_RefundPermits()
    End Sub

    Private Sub dtpDateTo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.Validated
        mdteDateTo = PickerDate(dtpDateTo)
        If mbolLoaded Then Load_RefundPermits()
    End Sub

    Private Function PickerDate(ByVal dtpPicker As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker) As Date
        If dtpPicker.Value Is Nothing Then Return CalnoRixConstant.MinDate
        Return CDate(dtpPicker.Value)
    End Function

    ''' <summary>
    ''' Lists the permits of the date range; a range that is missing an end, or whose From date is
    ''' after its To date, is refused with a message and lists nothing.
    ''' </summary>
    Private Sub Load_RefundPermits()
        If mdteDateTo = CalnoRixConstant.MinDate And mdteDateFrom <> CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date To'.", "Refund", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateFrom = CalnoRixConstant.MinDate And mdteDateTo <> CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date From'.", "Refund", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateTo < mdteDateFrom Then
            MessageBox.Show("'Date FROM' should be earlier or equal 'Date TO'", "Refund", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateFrom = CalnoRixConstant.MinDate And mdteDateTo = CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date From' and 'Date To'.", "Refund", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim tblPermits As New DataTable
        For Each strColumn As String In New String() {"Job_Number", "Message_Type", "Permit_Number", "Declaration_Type", "User_ID", "Supplier_Manufacturer_Name", _
                                                      "Importer", "InMAWBOUCROBL_Number", "InHAWBHUCRHBL_Number", "InVesselFlight", "Total_Outer_Pack_Value", "Message_Reference"}
            tblPermits.Columns.Add(strColumn)
        Next
        ToolStripProgressBar1.Visible = True
        For Each objPermit As InPaymentPermit In New InPaymentPermits(mstrCRNumber, mstrUserID, "IPTPMT", mdteDateFrom, mdteDateTo, ToolStripProgressBar1)
            With objPermit
                tblPermits.Rows.Add(.HeaderJobNumber, .HeaderMessageType, .HeaderPermitNumber, .HeaderDeclarationType, .HeaderUserID, .HeaderSupplierManufacturerName, _
                                    .HeaderImporterName, .HeaderInMAWBOUCROBLNumber, .HeaderInHAWBHUCRHBLNumber, .HeaderInVesselName, .InPayment.Summary.TotalOuterPackValue, .HeaderMessageReference)
            End With
        Next
        For Each objPermit As InPaymentUpdatePermit In New InPaymentUpdatePermits(mstrCRNumber, mstrUserID, "IPTUPT", "AME", mdteDateFrom, mdteDateTo, ToolStripProgressBar1)
            With objPermit
                tblPermits.Rows.Add(.HeaderJobNumber, .HeaderMessageType, .HeaderPermitNumber, .HeaderDeclarationType, .HeaderUserID, .HeaderSupplierManufacturerName, _
                                    .HeaderImporterName, .HeaderInMAWBOUCROBLNumber, .HeaderInHAWBHUCRHBLNumber, .HeaderInVesselName, .InPayment.Summary.TotalOuterPackValue, .HeaderMessageReference)
            End With
        Next
        ToolStripProgressBar1.Visible = False

        mbsInPaymentPermits = New BindingSource(tblPermits, "")
        All_Load_List_Choices()
        lblTotalMatch.Text = "There were " & tblPermits.Rows.Count & " record(s) found."
        lblSearchResultInfo.Visible = (tblPermits.Rows.Count = 0)
    End Sub

    Private Sub All_Load_List_Choices()
        dgvRefundPermitList.DataSource = mbsInPaymentPermits
        bnRefundPermitList.BindingSource = mbsInPaymentPermits
        If mbsInPaymentPermits IsNot Nothing AndAlso mbsInPaymentPermits.Count <> 0 Then LoadLastSavedColumns()
        dgvRefundPermitList.Refresh()
    End Sub

    ''' <summary>
    ''' Starts the refund of the chosen permit: a new IPTUPD job whose update names the permit, with
    ''' the permit's items written out as the HS codes the refund items may take.
    ''' </summary>
    Private Sub dgvRefundPermitList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvRefundPermitList.DoubleClick, EditToolStripMenuItem1.Click
        Try
            If mbsInPaymentPermits Is Nothing OrElse mbsInPaymentPermits.Current Is Nothing Then Exit Sub
            Dim objRow As DataRowView = CType(mbsInPaymentPermits.Current, DataRowView)
            Dim strJobNumberRef As String = CStr(objRow("Job_Number"))
            Dim strMessageType As String = CStr(objRow("Message_Type"))

            If mobjAccount Is Nothing Then
                mobjAccount = New TradEConnectUC.Account(tsStatusUserID.Text)
                mobjAccount.LoadRecord()
            End If
            If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                clExc = New CalnoRix.Utilities.CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                Throw clExc
            End If
            Dim strJobNumber As String = CreateNewJobNumber()

            Dim objInPaymentUpdate As New InPaymentUpdate(strJobNumber, tsStatusCRNumber.Text, tsStatusUserID.Text, "IPTUPD", "Refund")
            objInPaymentUpdate.InPayment.TradeNetMessage.MessageType = "IPTUPD"
            objInPaymentUpdate.InPayment.Header.MessageType = "IPTUPD"
            If strMessageType = "IPTUPT" Then
                Dim objPermit As New InPaymentUpdatePermit
                objPermit.LoadRecord(strJobNumberRef, mstrCRNumber, mstrUserID, "IPTUPT")
                WriteUPTItemListXML(objPermit)
                objInPaymentUpdate.InPaymentUpdate.UpdatePermitNumber = objPermit.Permit.PermitNumber
                objInPaymentUpdate.InPaymentUpdate.UpdateRequestNumber = objPermit.UpdateInPayment.UpdateRequestNumber + 1
            Else
                Dim objPermit As New InPaymentPermit
                objPermit.LoadRecord(strJobNumberRef, mstrCRNumber, mstrUserID, "IPTPMT")
                WritePMTItemListXML(objPermit)
                objInPaymentUpdate.InPaymentUpdate.UpdatePermitNumber = objPermit.Permit.PermitNumber
                objInPaymentUpdate.InPaymentUpdate.UpdateRequestNumber = 1
            End If
            ' The refund type is the kind of permit refunded, as "OVR" marks a refund of no permit.
            objInPaymentUpdate.InPaymentUpdate.Refund.TaskID = strMessageType

            Dim frm As New frmRefund(objInPaymentUpdate)
            frm.UpdateType = "Refund"
            frm.RecordType = "New"
            frm.RefundType = strMessageType
            frm.CRNumber = tsStatusCRNumber.Text
            frm.UserID = tsStatusUserID.Text
            frm.MailboxID = tsStatusMailboxID.Text
            frm.JobNumberRef = strJobNumberRef
            frm.MessageTypeRef = strMessageType
            frm.Bind_Controls()
            With New CalnoRix.Reports.Reports
                .Write_Audit_Trail(tsStatusCRNumber.Text, tsStatusUserID.Text, "IPTUPD", "Selected IPTUPD References - For Refund : " & strJobNumberRef)
                .Write_Audit_Trail(tsStatusCRNumber.Text, tsStatusUserID.Text, "IPTUPD", "Created New IPTUPD Refund : " & strJobNumber)
            End With
            frm.ShowDialog()
            frm.Dispose()
            mobjAccount = Nothing
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("TradEConnect Error at dgvRefundPermitList_DoubleClick : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            FlushMemory()
        End Try
    End Sub

    ''' <summary>The next job number of the account's sequence range (SequenceNumber.NextJobNumber).</summary>
    Private Function CreateNewJobNumber() As String
        Return New TradEConnectUC.SequenceNumber(tsStatusCRNumber.Text, mobjAccount.MailboxTypeForSequence).NextJobNumber()
    End Function

End Class
