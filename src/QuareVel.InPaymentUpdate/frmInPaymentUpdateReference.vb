Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base.Others
Imports QuareVel.UC

''' <summary>
''' The In Payment permits (IPTPMT) and amendment update permits (IPTUPT) received in a date
''' range; choosing one copies it into a new IPTUPD amendment under a fresh job number and opens
''' it in frmInPaymentUpdate.
''' </summary>
Partial Public Class frmInPaymentUpdateReference
    Inherits System.Windows.Forms.Form

    Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer

    Private WithEvents mbsInPaymentPermits As BindingSource
    Private mobjCurrentInPaymentPermit As QuareVel.UC.InPaymentPermit
    Private mobjCurrentInPaymentUpdatePermit As QuareVel.UC.InPaymentUpdatePermit
    Private mstrItemMenuSelect As String
    Private mobjAccount As TradEConnectUC.Account
    Private clExc As CalnoRix.Utilities.CalnoRixException
    Private mstrCRNumber, mstrUserID, mstrMailboxID As String
    Private mdteDateFrom As DateTime = CalnoRixConstant.MinDate
    Private mdteDateTo As DateTime = CalnoRixConstant.MinDate
    Private mbolLoaded As Boolean = False
    Private mstrCurrentNode As String = "IPTPMT"
    Private mboltvInPaymentPermit As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public WriteOnly Property DisplayCRNumber() As String
        Set(ByVal Value As String)
            mstrCRNumber = Value
        End Set
    End Property

    Public WriteOnly Property DisplayUserID() As String
        Set(ByVal Value As String)
            mstrUserID = Value
        End Set
    End Property

    Public WriteOnly Property DisplayMailboxID() As String
        Set(ByVal Value As String)
            mstrMailboxID = Value
        End Set
    End Property

    Public Sub Bind_Controls()
        tviewInPaymentPermit.Nodes.Add("IPTPMT", "IPTPMT")
        tviewInPaymentPermit.Nodes.Add("IPTUPT", "IPTUPT")
        ToolStripProgressBar1.Visible = False
        dtpDateTo.Value = Date.Now
        dtpDateFrom.Value = Date.Now.AddDays(-3)
        mdteDateTo = CDate(dtpDateTo.Value)
        mdteDateFrom = CDate(dtpDateFrom.Value)
    End Sub

    Private Sub frmInPaymentUpdateReference_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusMailboxID.Text = mstrMailboxID
        tsStatusDateFormat.Text = Date.Now.ToString
    End Sub

    Private Sub frmInPaymentUpdateReference_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        tviewInPaymentPermit_Select(mstrCurrentNode)
        mbolLoaded = True
    End Sub

    Public Sub tviewInPaymentPermit_Select(ByVal tvSelectedText As String)
        mstrCurrentNode = tvSelectedText
        If mdteDateTo = CalnoRixConstant.MinDate And mdteDateFrom <> CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date To'.", "In Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateFrom = CalnoRixConstant.MinDate And mdteDateTo <> CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date From'.", "In Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateTo < mdteDateFrom Then
            MessageBox.Show("'Date FROM' should be earlier or equal 'Date TO'", "In Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateFrom = CalnoRixConstant.MinDate And mdteDateTo = CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date From' and 'Date To'.", "In Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim tblPermits As New DataTable
        For Each strColumn As String In New String() {"Job_Number", "Message_Type", "Update_Indicator", "Permit_Number", "Declaration_Type", "User_ID", _
                                                      "Supplier_Manufacturer_Name", "Importer", "InMAWBOUCROBL_Number", "InHAWBHUCRHBL_Number", "InVesselFlight", _
                                                      "Exporter", "OutMAWBOUCROBL_Number", "OutHAWBHUCRHBL_Number", "OutVesselFlight", "Message_Reference"}
            tblPermits.Columns.Add(strColumn)
        Next
        ToolStripProgressBar1.Visible = True
        ToolStripProgressBar1.Value = 0
        If tvSelectedText = "IPTUPT" Then
            For Each objPermit As QuareVel.UC.InPaymentUpdatePermit In New QuareVel.UC.InPaymentUpdatePermits(mstrCRNumber, mstrUserID, "IPTUPT", "AME", mdteDateFrom, mdteDateTo, ToolStripProgressBar1)
                With objPermit
                    tblPermits.Rows.Add(.HeaderJobNumber, .HeaderMessageType, UpdateIndicatorName(.HeaderUpdateIndicatorCode), .HeaderPermitNumber, .HeaderDeclarationType, .HeaderUserID, _
                                        .HeaderSupplierManufacturerName, .HeaderImporterName, .HeaderInMAWBOUCROBLNumber, .HeaderInHAWBHUCRHBLNumber, .HeaderInVesselName, _
                                        .HeaderExporterName, .HeaderOutMAWBOUCROBLNumber, .HeaderOutHAWBHUCRHBLNumber, .HeaderOutVesselName, .HeaderMessageReference)
                End With
            Next
        Else
            For Each objPermit As QuareVel.UC.InPaymentPermit In New QuareVel.UC.InPaymentPermits(mstrCRNumber, mstrUserID, "IPTPMT", mdteDateFrom, mdteDateTo, ToolStripProgressBar1)
                With objPermit
                    tblPermits.Rows.Add(.HeaderJobNumber, .HeaderMessageType, "", .HeaderPermitNumber, .HeaderDeclarationType, .HeaderUserID, _
                                        .HeaderSupplierManufacturerName, .HeaderImporterName, .HeaderInMAWBOUCROBLNumber, .HeaderInHAWBHUCRHBLNumber, .HeaderInVesselName, _
                                        .HeaderExporterName, .HeaderOutMAWBOUCROBLNumber, .HeaderOutHAWBHUCRHBLNumber, .HeaderOutVesselName, .HeaderMessageReference)
                End With
            Next
        End If
        ToolStripProgressBar1.Visible = False

        mbsInPaymentPermits = New BindingSource(tblPermits, "")
        All_Load_List_Choices()
        lblTotalMatch.Text = "There were " & tblPermits.Rows.Count & " record(s) found."
        lblSearchResultInfo.Visible = (tblPermits.Rows.Count = 0)
    End Sub

    Private Function UpdateIndicatorName(ByVal strCode As String) As String
        Select Case strCode
            Case "AME" : Return "Amendment"
            Case "CNL" : Return "Cancellation"
            Case Else : Return strCode
        End Select
    End Function

    Private Sub All_Load_List_Choices()
        dgvInPaymentPermitList.DataSource = mbsInPaymentPermits
        bnInPaymentPermitList.BindingSource = mbsInPaymentPermits
        dgvInPaymentPermitList.Refresh()
    End Sub

    Private Sub tviewInPaymentPermit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tviewInPaymentPermit.Click
        mboltvInPaymentPermit = True
        Timer1.Enabled = True
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        If mboltvInPaymentPermit AndAlso tviewInPaymentPermit.SelectedNode IsNot Nothing Then
            mboltvInPaymentPermit = False
            tviewInPaymentPermit_Select(tviewInPaymentPermit.SelectedNode.Text)
        End If
    End Sub

    Private Sub dtpDateFrom_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.Validated
        mdteDateFrom = PickerDate(dtpDateFrom)
    End Sub

    Private Sub dtpDateTo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.Validated
        mdteDateTo = PickerDate(dtpDateTo)
    End Sub

    Private Sub dtpDateFrom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.ValueChanged
        dtpDateTo.MinDate = If(dtpDateFrom.Value Is Nothing, DateTimePicker.MinimumDateTime, CDate(dtpDateFrom.Value))
        mdteDateFrom = PickerDate(dtpDateFrom)
        If mbolLoaded Then tviewInPaymentPermit_Select(mstrCurrentNode)
    End Sub

    Private Sub dtpDateTo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.ValueChanged
        dtpDateFrom.MaxDate = If(dtpDateTo.Value Is Nothing, DateTimePicker.MaximumDateTime, CDate(dtpDateTo.Value))
        mdteDateTo = PickerDate(dtpDateTo)
        If mbolLoaded Then tviewInPaymentPermit_Select(mstrCurrentNode)
    End Sub

    Private Function PickerDate(ByVal dtpPicker As CalnoRixNullableDateTimePicker) As Date
        If dtpPicker.Value Is Nothing Then Return CalnoRixConstant.MinDate
        Return CDate(dtpPicker.Value)
    End Function

    Private Sub dgvInPaymentPermitList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvInPaymentPermitList.DoubleClick, mnuDuplicate.Click

        Dim intCtr As Integer

        Dim mstrJobNumber As String = ""
        Dim mstrJobNumberRef As String = ""
        Dim mstrItemMenuSelect As String = ""
        mstrItemMenuSelect = Me.mstrItemMenuSelect

        Dim objCurrentInPaymentUpdate As QuareVel.UC.InPaymentUpdate

        Dim objCurrentInPaymentDuplicate As QuareVel.UC.InPayment
        Try
            Dim strMessageType As String
            Dim strUpdateIndicator As String
            If (Me.mbsInPaymentPermits.Current IsNot Nothing) Then
                strMessageType = Me.dgvInPaymentPermitList.SelectedRows(0).Cells("Message_Type").Value.ToString()
                strUpdateIndicator = Me.dgvInPaymentPermitList.SelectedRows(0).Cells("Update_Indicator").Value.ToString()

                If (strMessageType = "IPTPMT") Then
                    Me.mstrItemMenuSelect = "IPTPMT"
                ElseIf (strMessageType = "IPTUPT") And (strUpdateIndicator = "Amendment") Then
                    Me.mstrItemMenuSelect = "IPTUPT"
                End If

                Select Case Me.mstrItemMenuSelect
                    Case "IPTPMT"

                        Dim objCurrentInPaymentPermit As New UC.InPaymentPermit
                        objCurrentInPaymentPermit.LoadRecord(Me.dgvInPaymentPermitList.SelectedRows(0).Cells(0).Value, Me.mstrCRNumber, Me.mstrUserID, "IPTPMT")
                        Me.mobjCurrentInPaymentPermit = objCurrentInPaymentPermit
                        mstrJobNumberRef = Me.mobjCurrentInPaymentPermit.InPayment.Header.JobNumber

                        If (Me.mobjAccount Is Nothing) Then
                            Me.mobjAccount = New TradEConnectUC.Account(Me.tsStatusUserID.Text)
                            Me.mobjAccount.LoadRecord()
                        End If
                        If (Me.mobjAccount IsNot Nothing) Then
                            If Len(Me.mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                                clExc = New CalnoRix.Utilities.CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                                Throw clExc
                            End If
                        End If
                        mstrJobNumber = CreateNewJobNumber()

                        objCurrentInPaymentDuplicate = Me.mobjCurrentInPaymentPermit.DuplicateRecord(mstrJobNumber)

                        objCurrentInPaymentUpdate = New QuareVel.UC.InPaymentUpdate(mstrJobNumber, Me.tsStatusCRNumber.Text, Me.tsStatusUserID.Text, "IPTUPD")
                        objCurrentInPaymentUpdate.InPaymentUpdate.UpdatePermitNumber = Me.mobjCurrentInPaymentPermit.Permit.PermitNumber
                        objCurrentInPaymentUpdate.InPaymentUpdate.UpdateRequestNumber = 1
                        objCurrentInPaymentUpdate.InPayment = objCurrentInPaymentDuplicate

                        If objCurrentInPaymentUpdate.InPayment.CargoTransportEquipments.Count <> 0 Then
                            For intCtr = 0 To objCurrentInPaymentUpdate.InPayment.CargoTransportEquipments.Count - 1
                                objCurrentInPaymentUpdate.InPayment.CargoTransportEquipments(intCtr).SizeTypeCode = String.Empty

                            Next
                        End If
                        Dim mobjfrmInPaymentUpdate As New frmInPaymentUpdate(objCurrentInPaymentUpdate)
                        mobjfrmInPaymentUpdate.RecordType = "New"
                        mobjfrmInPaymentUpdate.CRNumber = Me.tsStatusCRNumber.Text
                        mobjfrmInPaymentUpdate.UserID = Me.tsStatusUserID.Text
                        mobjfrmInPaymentUpdate.MailboxID = Me.tsStatusMailboxID.Text
                        mobjfrmInPaymentUpdate.JobNumberRef = mstrJobNumberRef
                        mobjfrmInPaymentUpdate.Bind_Controls()
                        Dim objReport As New CalnoRix.Reports.Reports
                        objReport.Write_Audit_Trail(Me.mobjAccount.CRNumber, Me.mobjAccount.UserID, "IPTUPD", "Selected IPTUPD References : " & mstrJobNumberRef)
                        objReport.Write_Audit_Trail(Me.mobjAccount.CRNumber, Me.mobjAccount.UserID, "IPTUPD", "Created New IPTUPD Declaration : " & mstrJobNumber)
                        objReport = Nothing

                        mobjfrmInPaymentUpdate.ShowDialog()
                        mobjfrmInPaymentUpdate.Dispose()
                        FlushMemory()

                    Case "IPTUPT"

                        Dim objCurrentInPaymentPermit As New UC.InPaymentUpdatePermit
                        objCurrentInPaymentPermit.LoadRecord(Me.dgvInPaymentPermitList.SelectedRows(0).Cells(0).Value, Me.mstrCRNumber, Me.mstrUserID, "IPTUPT")
                        Me.mobjCurrentInPaymentUpdatePermit = objCurrentInPaymentPermit
                        mstrJobNumberRef = Me.mobjCurrentInPaymentUpdatePermit.InPayment.Header.JobNumber

                        If (Me.mobjAccount Is Nothing) Then
                            Me.mobjAccount = New TradEConnectUC.Account(Me.tsStatusUserID.Text)
                            Me.mobjAccount.LoadRecord()
                        End If
                        If (Me.mobjAccount IsNot Nothing) Then
                            If Len(Me.mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                                clExc = New CalnoRix.Utilities.CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                                Throw clExc
                            End If
                        End If
                        mstrJobNumber = CreateNewJobNumber()

                        objCurrentInPaymentDuplicate = Me.mobjCurrentInPaymentUpdatePermit.DuplicateRecord(mstrJobNumber)

                        objCurrentInPaymentUpdate = New QuareVel.UC.InPaymentUpdate(mstrJobNumber, Me.tsStatusCRNumber.Text, Me.tsStatusUserID.Text, "IPTUPD")
                        objCurrentInPaymentUpdate.InPaymentUpdate.UpdatePermitNumber = Me.mobjCurrentInPaymentUpdatePermit.Permit.PermitNumber
                        objCurrentInPaymentUpdate.InPaymentUpdate.UpdateRequestNumber = Me.mobjCurrentInPaymentUpdatePermit.UpdateInPayment.UpdateRequestNumber + 1
                        objCurrentInPaymentUpdate.InPayment = objCurrentInPaymentDuplicate

                        If objCurrentInPaymentUpdate.InPayment.CargoTransportEquipments.Count <> 0 Then
                            For intCtr = 0 To objCurrentInPaymentUpdate.InPayment.CargoTransportEquipments.Count - 1
                                objCurrentInPaymentUpdate.InPayment.CargoTransportEquipments(intCtr).SizeTypeCode = String.Empty

                            Next
                        End If
                        Dim mobjfrmInPaymentUpdate As New frmInPaymentUpdate(objCurrentInPaymentUpdate)
                        mobjfrmInPaymentUpdate.RecordType = "New"
                        mobjfrmInPaymentUpdate.CRNumber = Me.tsStatusCRNumber.Text
                        mobjfrmInPaymentUpdate.UserID = Me.tsStatusUserID.Text
                        mobjfrmInPaymentUpdate.MailboxID = Me.tsStatusMailboxID.Text
                        mobjfrmInPaymentUpdate.JobNumberRef = mstrJobNumberRef
                        mobjfrmInPaymentUpdate.Bind_Controls()

                        Dim objReport As New CalnoRix.Reports.Reports
                        objReport.Write_Audit_Trail(Me.mobjAccount.CRNumber, Me.mobjAccount.UserID, "IPTUPD", "Selected IPTUPD References : " & mstrJobNumberRef)
                        objReport.Write_Audit_Trail(Me.mobjAccount.CRNumber, Me.mobjAccount.UserID, "IPTUPD", "Created New IPTUPD Declaration : " & mstrJobNumber)
                        objReport = Nothing

                        mobjfrmInPaymentUpdate.ShowDialog()
                        mobjfrmInPaymentUpdate.Dispose()
                        FlushMemory()
                End Select

                Me.tviewInPaymentPermit_Select(mstrItemMenuSelect)
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("TradEConnect Error at dgvInPaymentPermitList_DoubleClick: " & ex.Message & ". Error has been logged") 'This is the error message to be displayed to the user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            FlushMemory()
        End Try

    End Sub

    ''' <summary>The next job number of the account's sequence range (SequenceNumber.NextJobNumber).</summary>
    Private Function CreateNewJobNumber() As String
        If Me.mobjAccount IsNot Nothing AndAlso Len(Me.mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
            Throw New CalnoRix.Utilities.CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
        End If
        Return New TradEConnectUC.SequenceNumber(Me.tsStatusCRNumber.Text, Me.mobjAccount.MailboxTypeForSequence).NextJobNumber()
    End Function


    Public Sub FlushMemory()
        Try
            System.GC.Collect()
            System.GC.WaitForPendingFinalizers()

            If (Environment.OSVersion.Platform = PlatformID.Win32NT) Then
                SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess().Handle, -1, -1)
                Dim myProcesses() As Process = Process.GetProcessesByName("TradeConnect")
                Dim myProcess As Process
                For Each myProcess In myProcesses
                    SetProcessWorkingSetSize(myProcess.Handle, -1, -1)
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
