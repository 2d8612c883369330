Imports CalnoRix.Utilities
Imports TradEConnectUC
Imports CalnoRix.Reports

Partial Public Class frmInTrayExplorer
    Inherits System.Windows.Forms.Form

#Region "Declaration"

#End Region

#Region "Duplicate"

    ''' <summary>
    ''' Copies the selected declaration under a new job number and opens the copy in its declaration
    ''' form as a new record. It writes both job numbers to the audit trail. After each copy the
    ''' user is asked whether to repeat; a Yes calls this handler again for the same row. Any
    ''' failure is shown and logged by the Catch block.
    ''' </summary>
    Private Sub tsmDuplicate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsmDuplicate.Click
        Try
            ' Only a single row can be copied. With no row selected, SelectedRows(0) below throws
            ' and the Catch block reports it.
            If dgvInTrayList.SelectedRows.Count > 1 Then
                MessageBox.Show("Please select only 1 record.", "InTray Explorer - Duplicate Permit", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            Dim sbolDupYes As Boolean
            Dim sintPosition As Integer = 0
            Dim strVal As String
            Dim strDocNo As String, strJobNo As String, strDocType As String
            Dim strDupJobNo As String

            Dim frmInPaymentDeclaration As InPayment.frmInPaymentDeclaration
            Dim frmInNonPaymentDeclaration As InNonPayment.frmInNonPaymentDeclaration
            Dim frmOutwardDeclaration As Outward.frmOutwardDeclaration
            Dim frmTranshipmentMovementDeclaration As TranshipmentMovement.frmTranshipmentMovementDeclaration
            Dim frmCertificateOfOriginApprovalDeclaration As CertificateOfOrigin.frmCertificateOfOriginDeclaration

            Dim rptReport As Reports

            Dim objCurrentInPayment As UC.InPayment
            Dim objCurrentInNonPayment As UC.InNonPayment
            Dim objCurrentOutward As UC.Outward
            Dim objCurrentTranshipment As UC.TranshipmentMovement
            Dim objCurrentDuplicateInPayment As UC.InPayment
            Dim objCurrentDuplicateInNonPayment As UC.InNonPayment
            Dim objCurrentDuplicateOutward As UC.Outward
            Dim objCurrentDuplicateTranshipment As UC.TranshipmentMovement
            Dim objCurrentCertificateOfOriginApproval As UC.CertificateOfOriginApproval
            Dim objCurrentDuplicateCertificateOfOrigin As UC.CertificateOfOrigin
            Dim objTransport As UC.Transport
            Dim objTransportIN As UC.Transport

            Dim introw As Integer

            strJobNo = dgvInTrayList.SelectedRows(0).Cells("Job_Number").Value.ToString().Trim()
            strDocType = dgvInTrayList.SelectedRows(0).Cells("Message_Type").Value.ToString().Trim()

            ' In the view-all list the row's message type code picks the permit kind. It is mapped
            ' to the same labels the menu selection uses, so one Select Case serves both paths. An
            ' unknown code ends the handler without a message.
            If mbolViewAllClicked Then
                If dgvInTrayList.Columns.Contains("Document_Status") = True Then strDocNo = dgvInTrayList.SelectedRows(0).Cells("Document_Status").Value.ToString().Trim()
                Select Case strDocType
                    Case "IPTPMT"
                        strDocType = "IPTPMT - In Payment Permit"
                    Case "INPPMT"
                        strDocType = "INPPMT - In Non Payment Permit"
                    Case "OUTPMT"
                        strDocType = "OUTPMT - Outward Permit"
                    Case "TNPPMT"
                        strDocType = "TNPPMT - Transhipment/Movement Permit"
                    Case "COODCI"
                        strDocType = "COODCI - Stand-alone Certificate of Origin Permit"
                    Case Else
                        Exit Sub
                End Select
            Else
                ' Outside view-all, the permit kind comes from the menu item chosen.
                strDocType = mstrItemMenuSelect
            End If

            ' Nothing happens unless the binding source exists and has a current item.
            If Me.mbsInPayments Is Nothing = False Then
                If Me.mbsInPayments.Current Is Nothing = False Then
                    Select Case strDocType
                        Case "IPTPMT - In Payment Permit"
                            objCurrentInPayment = New UC.InPayment()
                            objCurrentInPayment.LoadRecord(strJobNo, tsStatusCRNumber.Text, tsStatusUserID.Text, "IPTPMT")
                            Me.mobjCurrentInPayment = objCurrentInPayment

                            ' The source job number is kept for the copy's MessageReference and
                            ' the audit trail, because strJobNo is overwritten with the new number
                            ' below.
                            strDupJobNo = Me.mobjCurrentInPayment.Header.JobNumber

                            If Me.mobjAccount Is Nothing Then
                                Me.mobjAccount = New Account(tsStatusUserID.Text)
                                Me.mobjAccount.LoadRecord()
                            End If

                            ' Remembers the source job number and list position for the repeat
                            ' prompt and for restoring the selection on Yes.
                            If sbolDupYes = False Then
                                strVal = strDupJobNo
                                sintPosition = Me.mbsInPayments.Position
                            End If

                            ' A new job number needs a sequence range for the account's mailbox
                            ' type. Without one the copy is refused before any number is taken.
                            If Me.mobjAccount IsNot Nothing AndAlso Len(Me.mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                                Me.clExc = New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                                Throw Me.clExc
                            End If

                            strJobNo = CreateNewJobNumber()

                            ' The copy points back at its source through MessageReference.
                            ' DateReceived is set to MinDate so the copy carries no received date
                            ' from the source, and every equipment row loses its SizeTypeCode.
                            objCurrentDuplicateInPayment = Me.mobjCurrentInPayment.DuplicateRecord(strJobNo, tsStatusCRNumber.Text, tsStatusUserID.Text)
                            objCurrentDuplicateInPayment.Header.MessageReference = strDupJobNo
                            objCurrentDuplicateInPayment.TradeNetMessage.DateReceived = CalnoRixConstant.MinDate
                            If objCurrentDuplicateInPayment.CargoTransportEquipments.Count <> 0 Then
                                For introw = 0 To objCurrentDuplicateInPayment.CargoTransportEquipments.Count - 1
                                    objCurrentDuplicateInPayment.CargoTransportEquipments(introw).SizeTypeCode = String.Empty
                                Next
                            End If
                            ' The form is opened as a "New" record, with CRNumber, UserID and
                            ' MailboxID taken from the status bar.
                            frmInPaymentDeclaration = New InPayment.frmInPaymentDeclaration(objCurrentDuplicateInPayment)
                            With frmInPaymentDeclaration
                                .RecordType = "New"
                                .CRNumber = tsStatusCRNumber.Text
                                .UserID = tsStatusUserID.Text
                                .MailboxID = tsStatusMailboxID.Text
                                .Bind_Controls()
                                .ShowDialog()
                            End With

                            ' For In Payment the dialog is shown before the audit entries are
                            ' written, so they are recorded once it closes, whatever the user did
                            ' in it.
                            rptReport = New Reports
                            rptReport.Write_Audit_Trail(tsStatusCRNumber.Text, tsStatusUserID.Text, "IPTPMT", "Selected IPTPMT References : " & strDupJobNo)
                            rptReport.Write_Audit_Trail(tsStatusCRNumber.Text, tsStatusUserID.Text, "IPTPMT", "Duplicate IPTPMT Declaration : " & strJobNo)
                            rptReport = Nothing

                            ' Yes restores the remembered row, drops the cached records and
                            ' account, and disposes the form. It then re-enters this handler,
                            ' which reloads the source and takes another job number. Each repeat
                            ' runs one level deeper on the call stack.
                            If MessageBox.Show("Do you want to continue duplicating same Job Number : " & strVal & "?", "InTray Explorer - Duplicate Permit", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                sbolDupYes = True
                                Me.mbsInPayments.Position = sintPosition
                                objCurrentInPayment = Nothing
                                Me.mobjCurrentInPayment = Nothing
                                objCurrentDuplicateInPayment = Nothing
                                Me.mobjAccount = Nothing
                                frmInPaymentDeclaration.Dispose()
                                FlushMemory()
                                Call tsmDuplicate_Click(tsmDuplicate, EventArgs.Empty)
                            Else
                                sbolDupYes = False
                                objCurrentInPayment = Nothing
                                Me.mobjCurrentInPayment = Nothing
                                objCurrentDuplicateInPayment = Nothing
                                Me.mobjAccount = Nothing
                                frmInPaymentDeclaration.Dispose()
                            End If
                        Case "INPPMT - In Non Payment Permit"
                            objCurrentInNonPayment = New UC.InNonPayment()
                            objCurrentInNonPayment.LoadRecord(strJobNo, tsStatusCRNumber.Text, tsStatusUserID.Text, "INPPMT")
                            Me.mobjCurrentInNonPayment = objCurrentInNonPayment

                            strDupJobNo = Me.mobjCurrentInNonPayment.Header.JobNumber

                            If sbolDupYes = False Then
                                strVal = strDupJobNo
                                sintPosition = Me.mbsInPayments.Position
                            End If

                            If Me.mobjAccount Is Nothing Then
                                Me.mobjAccount = New Account(tsStatusUserID.Text)
                                Me.mobjAccount.LoadRecord()
                            End If

                            If Me.mobjAccount IsNot Nothing AndAlso Len(Me.mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                                Me.clExc = New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                                Throw Me.clExc
                            End If

                            strJobNo = CreateNewJobNumber()

                            objCurrentDuplicateInNonPayment = Me.mobjCurrentInNonPayment.DuplicateRecord(strJobNo, tsStatusCRNumber.Text, tsStatusUserID.Text)
                            objCurrentDuplicateInNonPayment.Header.MessageReference = strDupJobNo
                            objCurrentDuplicateInNonPayment.TradeNetMessage.DateReceived = CalnoRixConstant.MinDate
                            If objCurrentDuplicateInNonPayment.CargoTransportEquipments.Count <> 0 Then
                                For introw = 0 To objCurrentDuplicateInNonPayment.CargoTransportEquipments.Count - 1
                                    objCurrentDuplicateInNonPayment.CargoTransportEquipments(introw).SizeTypeCode = String.Empty
                                Next
                            End If
                            frmInNonPaymentDeclaration = New InNonPayment.frmInNonPaymentDeclaration(objCurrentDuplicateInNonPayment)
                            With frmInNonPaymentDeclaration
                                .RecordType = "New"
                                .CRNumber = tsStatusCRNumber.Text
                                .UserID = tsStatusUserID.Text
                                .MailboxID = tsStatusMailboxID.Text
                                .Bind_Controls()
                            End With

                            ' Here the audit entries are written before the dialog opens.
                            rptReport = New Reports
                            rptReport.Write_Audit_Trail(tsStatusCRNumber.Text, tsStatusUserID.Text, "INPPMT", "Selected INPPMT References : " & strDupJobNo)
                            rptReport.Write_Audit_Trail(tsStatusCRNumber.Text, tsStatusUserID.Text, "INPPMT", "Duplicate INPPMT Declaration : " & strJobNo)
                            rptReport = Nothing

                            frmInNonPaymentDeclaration.ShowDialog()

                            If MessageBox.Show("Do you want to continue duplicating same Job Number : " & strVal & "?", "InTray Explorer - Duplicate Permit", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                sbolDupYes = True
                                Me.mbsInPayments.Position = sintPosition
                                objCurrentInNonPayment = Nothing
                                Me.mobjAccount = Nothing
                                Me.mobjCurrentInNonPayment = Nothing
                                objCurrentDuplicateInNonPayment = Nothing
                                frmInNonPaymentDeclaration.Dispose()
                                FlushMemory()
                                Call tsmDuplicate_Click(tsmDuplicate, EventArgs.Empty)
                            Else
                                sbolDupYes = False
                                objCurrentInNonPayment = Nothing
                                Me.mobjCurrentInNonPayment = Nothing
                                objCurrentDuplicateInNonPayment = Nothing
                                Me.mobjAccount = Nothing
                                frmInNonPaymentDeclaration.Dispose()
                            End If
                        Case "OUTPMT - Outward Permit"
                            objCurrentOutward = New UC.Outward()
                            objCurrentOutward.LoadRecord(strJobNo, tsStatusCRNumber.Text, tsStatusUserID.Text, "OUTPMT")
                            Me.mobjCurrentOutward = objCurrentOutward

                            strDupJobNo = Me.mobjCurrentOutward.Header.JobNumber

                            If Me.mobjAccount Is Nothing Then
                                Me.mobjAccount = New Account(tsStatusUserID.Text)
                                Me.mobjAccount.LoadRecord()
                            End If

                            If sbolDupYes = False Then
                                strVal = strDupJobNo
                                sintPosition = Me.mbsInPayments.Position
                            End If

                            If Me.mobjAccount IsNot Nothing AndAlso Len(Me.mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                                Me.clExc = New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                                Throw Me.clExc
                            End If

                            strJobNo = CreateNewJobNumber()

                            objCurrentDuplicateOutward = Me.mobjCurrentOutward.DuplicateRecord(strJobNo, tsStatusCRNumber.Text, tsStatusUserID.Text)

                            ' The outward copy must have an inbound transport. If none exists, one
                            ' is added with the JobNumber, CRNumber and UserID of the first
                            ' transport and numbered 1, and that first transport is renumbered 2.
                            ' Transports must hold at least one entry for this to work.
                            Dim blnInFound As Boolean = False
                            For Each objTransport In objCurrentDuplicateOutward.Transports
                                If objTransport.Direction = "IN" Then
                                    blnInFound = True
                                End If
                            Next
                            If blnInFound = False Then
                                objTransportIN = New UC.Transport
                                objTransportIN.JobNumber = objCurrentDuplicateOutward.Transports(0).JobNumber
                                objTransportIN.CRNumber = objCurrentDuplicateOutward.Transports(0).CRNumber
                                objTransportIN.UserID = objCurrentDuplicateOutward.Transports(0).UserID
                                objTransportIN.CRNumber = objCurrentDuplicateOutward.Transports(0).CRNumber
                                objTransportIN.Direction = "IN"
                                objTransportIN.SequenceNumber = 1
                                objCurrentDuplicateOutward.Transports(0).SequenceNumber = 2
                                objCurrentDuplicateOutward.Transports.Add(objTransportIN)
                                objTransportIN = Nothing
                            End If

                            objCurrentDuplicateOutward.Header.MessageReference = strDupJobNo
                            objCurrentDuplicateOutward.TradeNetMessage.DateReceived = CalnoRixConstant.MinDate
                            If objCurrentDuplicateOutward.CargoTransportEquipments.Count <> 0 Then
                                For introw = 0 To objCurrentDuplicateOutward.CargoTransportEquipments.Count - 1
                                    objCurrentDuplicateOutward.CargoTransportEquipments(introw).SizeTypeCode = String.Empty
                                Next
                            End If
                            frmOutwardDeclaration = New Outward.frmOutwardDeclaration(objCurrentDuplicateOutward)
                            With frmOutwardDeclaration
                                .RecordType = "New"
                                .CRNumber = tsStatusCRNumber.Text
                                .UserID = tsStatusUserID.Text
                                .MailboxID = tsStatusMailboxID.Text
                                .Bind_Controls()
                            End With

                            rptReport = New Reports
                            rptReport.Write_Audit_Trail(tsStatusCRNumber.Text, tsStatusUserID.Text, "OUTPMT", "Selected OUTPMT References : " & strDupJobNo)
                            rptReport.Write_Audit_Trail(tsStatusCRNumber.Text, tsStatusUserID.Text, "OUTPMT", "Duplicate OUTPMT Declaration : " & strJobNo)
                            rptReport = Nothing

                            frmOutwardDeclaration.ShowDialog()

                            If MessageBox.Show("Do you want to continue duplicating same Job Number : " & strVal & "?", "InTray Explorer - Duplicate Permit", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                sbolDupYes = True
                                Me.mbsInPayments.Position = sintPosition
                                objCurrentOutward = Nothing
                                Me.mobjAccount = Nothing
                                Me.mobjCurrentOutward = Nothing
                                objCurrentDuplicateOutward = Nothing
                                frmOutwardDeclaration.Dispose()
                                FlushMemory()
                                Call tsmDuplicate_Click(tsmDuplicate, EventArgs.Empty)
                            Else
                                sbolDupYes = False
                                objCurrentOutward = Nothing
                                Me.mobjAccount = Nothing
                                Me.mobjCurrentOutward = Nothing
                                objCurrentDuplicateOutward = Nothing
                                frmOutwardDeclaration.Dispose()
                            End If
                        Case "TNPPMT - Transhipment/Movement Permit"
                            objCurrentTranshipment = New UC.TranshipmentMovement()
                            objCurrentTranshipment.LoadRecord(strJobNo, tsStatusCRNumber.Text, tsStatusUserID.Text, "TNPPMT")
                            Me.mobjCurrentTranshipment = objCurrentTranshipment

                            strDupJobNo = Me.mobjCurrentTranshipment.Header.JobNumber

                            If sbolDupYes = False Then
                                strVal = strDupJobNo
                                sintPosition = Me.mbsInPayments.Position
                            End If

                            If Me.mobjAccount Is Nothing Then
                                Me.mobjAccount = New Account(tsStatusUserID.Text)
                                Me.mobjAccount.LoadRecord()
                            End If

                            If Me.mobjAccount IsNot Nothing AndAlso Len(Me.mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                                Me.clExc = New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                                Throw Me.clExc
                            End If

                            strJobNo = CreateNewJobNumber()

                            objCurrentDuplicateTranshipment = Me.mobjCurrentTranshipment.DuplicateRecord(strJobNo, tsStatusCRNumber.Text, tsStatusUserID.Text)
                            objCurrentDuplicateTranshipment.Header.MessageReference = strDupJobNo
                            objCurrentDuplicateTranshipment.TradeNetMessage.DateReceived = CalnoRixConstant.MinDate
                            If objCurrentDuplicateTranshipment.CargoTransportEquipments.Count <> 0 Then
                                For introw = 0 To objCurrentDuplicateTranshipment.CargoTransportEquipments.Count - 1
                                    objCurrentDuplicateTranshipment.CargoTransportEquipments(introw).SizeTypeCode = String.Empty
                                Next
                            End If
                            frmTranshipmentMovementDeclaration = New TranshipmentMovement.frmTranshipmentMovementDeclaration(objCurrentDuplicateTranshipment)
                            With frmTranshipmentMovementDeclaration
                                .RecordType = "New"
                                .CRNumber = tsStatusCRNumber.Text
                                .UserID = tsStatusUserID.Text
                                .MailboxID = tsStatusMailboxID.Text
                                .Bind_Controls()
                            End With

                            rptReport = New Reports
                            rptReport.Write_Audit_Trail(tsStatusCRNumber.Text, tsStatusUserID.Text, "TNPPMT", "Selected TNPPMT References : " & strDupJobNo)
                            rptReport.Write_Audit_Trail(tsStatusCRNumber.Text, tsStatusUserID.Text, "TNPPMT", "Duplicate TNPPMT Declaration : " & strJobNo)
                            rptReport = Nothing

                            frmTranshipmentMovementDeclaration.ShowDialog()

                            If MessageBox.Show("Do you want to continue duplicating same Job Number : " & strVal & "?", "InTray Explorer - Duplicate Permit", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                sbolDupYes = True
                                Me.mbsInPayments.Position = sintPosition
                                objCurrentTranshipment = Nothing
                                Me.mobjAccount = Nothing
                                Me.mobjCurrentTranshipment = Nothing
                                objCurrentDuplicateTranshipment = Nothing
                                frmTranshipmentMovementDeclaration.Dispose()
                                FlushMemory()
                                Call tsmDuplicate_Click(tsmDuplicate, EventArgs.Empty)
                            Else
                                sbolDupYes = False
                                Me.mobjAccount = Nothing
                                objCurrentTranshipment = Nothing
                                Me.mobjCurrentTranshipment = Nothing
                                objCurrentDuplicateTranshipment = Nothing
                                frmTranshipmentMovementDeclaration.Dispose()
                            End If
                        Case "COODCI - Stand-alone Certificate of Origin Permit"
                            objCurrentCertificateOfOriginApproval = New UC.CertificateOfOriginApproval
                            objCurrentCertificateOfOriginApproval.LoadRecord(strJobNo, tsStatusCRNumber.Text, tsStatusUserID.Text, "COODCI")
                            Me.mobjCurrentCertificateOfOrigin = objCurrentCertificateOfOriginApproval

                            strDupJobNo = Me.mobjCurrentCertificateOfOrigin.Header.JobNumber

                            If sbolDupYes = False Then
                                strVal = strDupJobNo
                                sintPosition = Me.mbsInPayments.Position
                            End If

                            If Me.mobjAccount Is Nothing Then
                                Me.mobjAccount = New Account(tsStatusUserID.Text)
                                Me.mobjAccount.LoadRecord()
                            End If

                            If Me.mobjAccount IsNot Nothing AndAlso Len(Me.mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                                Me.clExc = New CalnoRixException("No sequence number range assigned to this account. Please check Account Configuration.")
                                Throw Me.clExc
                            End If

                            strJobNo = CreateNewJobNumber()

                            ' Unlike the other kinds, the certificate copy has no equipment rows
                            ' to clear.
                            objCurrentDuplicateCertificateOfOrigin = mobjCurrentCertificateOfOrigin.DuplicateRecord(strJobNo, tsStatusCRNumber.Text, tsStatusUserID.Text)
                            objCurrentDuplicateCertificateOfOrigin.Header.MessageReference = strDupJobNo
                            objCurrentDuplicateCertificateOfOrigin.TradeNetMessage.DateReceived = CalnoRixConstant.MinDate
                            frmCertificateOfOriginApprovalDeclaration = New CertificateOfOrigin.frmCertificateOfOriginDeclaration(objCurrentDuplicateCertificateOfOrigin)
                            With frmCertificateOfOriginApprovalDeclaration
                                .RecordType = "New"
                                .CRNumber = tsStatusCRNumber.Text
                                .UserID = tsStatusUserID.Text
                                .MailboxID = tsStatusMailboxID.Text
                                .Bind_Controls()
                            End With

                            rptReport = New Reports
                            ' The certificate audit entries take CRNumber and UserID from the
                            ' loaded account rather than from the status bar.
                            rptReport.Write_Audit_Trail(Me.mobjAccount.CRNumber, Me.mobjAccount.UserID, "COODCI", "Selected COODCI References : " & strDupJobNo)
                            rptReport.Write_Audit_Trail(Me.mobjAccount.CRNumber, Me.mobjAccount.UserID, "COODCI", "Duplicate COODCI Declaration : " & strJobNo)
                            rptReport = Nothing

                            frmCertificateOfOriginApprovalDeclaration.ShowDialog()

                            If MessageBox.Show("Do you want to continue duplicating same Job Number : " & strVal & "?", "InTray Explorer - Duplicate Permit", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                                sbolDupYes = True
                                Me.mbsInPayments.Position = sintPosition
                                objCurrentCertificateOfOriginApproval = Nothing
                                Me.mobjCurrentCertificateOfOrigin = Nothing
                                objCurrentDuplicateCertificateOfOrigin = Nothing
                                Me.mobjAccount = Nothing
                                frmCertificateOfOriginApprovalDeclaration.Dispose()
                                FlushMemory()
                                Call tsmDuplicate_Click(tsmDuplicate, EventArgs.Empty)
                            Else
                                objCurrentCertificateOfOriginApproval = Nothing
                                Me.mobjCurrentCertificateOfOrigin = Nothing
                                objCurrentDuplicateCertificateOfOrigin = Nothing
                                Me.mobjAccount = Nothing
                                frmCertificateOfOriginApprovalDeclaration.Dispose()
                            End If
                    End Select
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at DuplicateToolStripMenuItem_Click: " & ex.Message & ". Error has been logged", "InTray Explorer - Duplicate Permit", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ' The exception goes to the local log only for administrators; the error database
            ' always receives it.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ' On the Yes path FlushMemory has already run once before the recursive call; this one
            ' runs as each level returns.
            FlushMemory()
        End Try
    End Sub


    ''' <summary>
    ''' Builds the next job number for today from the sequence record for this CRNumber and mailbox
    ''' type, then stores the sequence it used. The format is yyyyMMdd followed by a four-digit
    ''' sequence, twelve characters in all. For example, sequence 42 gives the eight date digits
    ''' followed by "0042". mobjAccount must already be loaded; the callers load it before calling.
    ''' </summary>
    Private Function CreateNewJobNumber() As String
        Dim objCalnoRixException As CalnoRixException
        Dim objSequenceNumber As SequenceNumber
        Dim strJobNo As String = ""
        Dim intSeq As Integer = 0
        Dim strSeq As String = ""
        Dim strStringFormatDateNow As String = ""

        Try
            If Me.mobjAccount IsNot Nothing AndAlso Len(Me.mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                objCalnoRixException = New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                Throw objCalnoRixException
            End If

            objSequenceNumber = New SequenceNumber(tsStatusCRNumber.Text, Me.mobjAccount.MailboxTypeForSequence)
            objSequenceNumber.LoadRecord()

            ' The stored sequence is the last number issued on the stored date. On a new day the
            ' count restarts at PermitStartSequence rather than at stored + 1, and the stored date
            ' moves to today.
            If objSequenceNumber.PermitSequenceDate = Date.Now.Date Then
                intSeq = objSequenceNumber.PermitSequence + 1
            Else
                objSequenceNumber.PermitSequenceDate = Date.Now.Date
                intSeq = objSequenceNumber.PermitStartSequence
            End If

            If intSeq > objSequenceNumber.PermitEndSequence Then
                objCalnoRixException = New CalnoRixException("Sequence number range used up for today.  Please check Account Configuration.")
                Throw objCalnoRixException
            End If

            strStringFormatDateNow = StringFormatDateNow()

            ' Left-pads to four digits: 7 becomes "0007" and 123 becomes "0123". A sequence of
            ' five or more digits matches no case, which leaves strSeq empty and so fails the
            ' length check below.
            Select Case Len(intSeq.ToString)
                Case 1 : strSeq = "000" & intSeq.ToString
                Case 2 : strSeq = "00" & intSeq.ToString
                Case 3 : strSeq = "0" & intSeq.ToString
                Case 4 : strSeq = intSeq.ToString
            End Select
            strJobNo = strStringFormatDateNow & strSeq

            ' The sequence record is written back only once the number passes the twelve-character
            ' check. A rejected number therefore leaves the stored sequence and date unchanged.
            If Len(strJobNo.Trim) <> 12 Then
                objCalnoRixException = New CalnoRixException("Invalid Job Number. Please check User Profile.")
                Throw objCalnoRixException
            Else
                objSequenceNumber.PermitSequence = intSeq
                objSequenceNumber.Update()
            End If

        Catch ex As Exception
            Throw ex
        Finally
            objSequenceNumber = Nothing
            intSeq = 0
            strSeq = Nothing
            strStringFormatDateNow = Nothing
            objCalnoRixException = Nothing
        End Try

        Return strJobNo
    End Function

    ''' <summary>
    ''' Returns today's date as yyyyMMdd, eight characters, with month and day padded to two digits
    ''' (month 3 becomes "03"). The twelve-character job number check depends on this length.
    ''' </summary>
    Private Function StringFormatDateNow() As String
        Dim strVar As String = ""
        Dim stryear As String
        Dim strMonth As String = ""
        Dim strDay As String = ""
        Dim strNewMonth As String = ""
        Dim strNewDay As String = ""

        Try
            strMonth = System.DateTime.Now.Month.ToString
            strDay = System.DateTime.Now.Day.ToString

            If Len(strMonth) = 1 Then
                strNewMonth = "0" & strMonth
            Else
                strNewMonth = strMonth
            End If

            If Len(strDay) = 1 Then
                strNewDay = "0" & strDay
            Else
                strNewDay = strDay
            End If

            stryear = System.DateTime.Now.Year.ToString
            strVar = stryear & strNewMonth & strNewDay
        Catch ex As Exception
            Throw ex
        Finally
            strMonth = Nothing
            strDay = Nothing
        End Try

        Return strVar
    End Function

#End Region

#Region "Loading and Closing"

    ''' <summary>
    ''' Applies the layout saved by FormClosing. Each entry reads
    ''' "DisplayIndex,Width,Visible,ColumnIndex"; for example, "03,120,True,5" puts column 5 at
    ''' position 3, 120 pixels wide and visible.
    ''' </summary>
    Private Sub LoadLastSavedColumns()
        ' A malformed entry ends the loop silently. Columns already processed keep their saved
        ' layout and the rest stay as designed.
        Try
            If My.Settings.DataGridViewFormColumns IsNot Nothing Then
                Dim columnsList As Specialized.StringCollection = My.Settings.DataGridViewFormColumns
                ' A saved list whose size differs from the grid's column count belongs to a
                ' different column set. It is ignored and the designer layout stays.
                If columnsList.Count <> dgvInTrayList.ColumnCount Then
                    Return
                End If

                Dim sArray(columnsList.Count - 1) As String
                columnsList.CopyTo(sArray, 0)
                ' Sorting the text sorts by display index because FormClosing pads that field to
                ' two digits, so "02" sorts before "10". Columns are then placed in ascending
                ' display order.
                Array.Sort(sArray)
                For i As Integer = 0 To sArray.Length - 1 Step 1
                    Dim sLine As String = sArray(i)
                    Dim sValues() As String = sLine.Split(New Char() {","c})
                    Dim iColumnIndex As Integer = Integer.Parse(sValues(3))
                    dgvInTrayList.Columns(iColumnIndex).DisplayIndex = Integer.Parse(sValues(0))
                    dgvInTrayList.Columns(iColumnIndex).Width = Integer.Parse(sValues(1))
                    dgvInTrayList.Columns(iColumnIndex).Visible = Boolean.Parse(sValues(2))
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Saves each column's display order, width and visibility to user settings in the format
    ''' LoadLastSavedColumns reads. iIndex is the column's position in the Columns collection, which
    ''' is what the loader indexes by.
    ''' </summary>
    Private Sub frmCCPExplorer_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim extractedList As New Specialized.StringCollection
            Dim iIndex As Integer = 0
            For Each column As DataGridViewColumn In dgvInTrayList.Columns
                ' "D2" zero-pads the display index so the loader's text sort matches numeric
                ' order.
                extractedList.Add(String.Format("{0},{1},{2},{3}", column.DisplayIndex.ToString("D2"), column.Width, column.Visible, iIndex))
                iIndex += 1
            Next
            My.Settings.DataGridViewFormColumns = extractedList
            My.Settings.Save()
        Catch ex As System.Configuration.ConfigurationException
            ' The exception names the settings file that failed. On Yes that file is deleted and
            ' settings are reloaded, falling back to defaults. On No nothing changes and the
            ' layout is not saved.
            Dim s As String = ex.Filename.ToString
            Dim message As String = "InTray Explorer has detected that your user settings file has become corrupted." & _
                "This " & _
               "may be due to a crash or improper exiting of the program. InTray Explorer must reset your " & _
               "user settings in order to continue." & vbCrLf & vbCrLf & _
               "Click Yes to reset your user settings and continue." & vbCrLf & vbCrLf & _
               "Click No if you wish to attempt manual repair or to rescue information before proceeding."
            If MessageBox.Show(message, "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then
                System.IO.File.Delete(s)
                My.Settings.Reload()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reset returns the user settings, including the saved column layout, to their defaults. It
    ''' does not rearrange the grid currently shown.
    ''' </summary>
    Private Sub RetoreDefaultsToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles RetoreDefaultsToolStripMenuItem.Click
        Try
            My.Settings.Reset()
        Catch ex As System.Configuration.ConfigurationException
            ' Same recovery as on closing: the named file is deleted only if the user agrees, then
            ' settings are reloaded.
            Dim s As String = ex.Filename.ToString
            Dim message As String = "InTray Explorer has detected that your user settings file has become corrupted." & _
                "This " & _
               "may be due to a crash or improper exiting of the program. InTray Explorer must reset your " & _
               "user settings in order to continue." & vbCrLf & vbCrLf & _
               "Click Yes to reset your user settings and continue." & vbCrLf & vbCrLf & _
               "Click No if you wish to attempt manual repair or to rescue information before proceeding."
            If MessageBox.Show(message, "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then
                System.IO.File.Delete(s)
                My.Settings.Reload()
            End If
        End Try
    End Sub

#End Region

End Class
