Imports CalnoRix.Utilities
Imports QuareVel.UC
Imports System.Data.SqlClient
Imports TradEConnectDC

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "References"

    Private mlngValue As Long

#End Region

#Region "Methods"

    Private Sub LoadOUTDEC()
        Dim objException As CalnoRixException
        Dim strJobNumber As String = ""
        Dim intTempID As Integer = 0
        Dim objNew As QuareVel.Outward.frmOutwardDeclaration = Nothing

        Try

            Cursor = Cursors.WaitCursor

            ' -- Check Account if Mailbox Type For Sequence is blank
            If Not mobjAccount Is Nothing Then
                ' This check only runs when an account is already loaded. On the first call
                ' mobjAccount is Nothing, so the job number is created first and the account is
                ' loaded afterwards.
                If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then

                    ' -- Display Error message
                    objException = New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                    Throw objException

                End If
            End If

            ' -- Create New Job Number
            strJobNumber = CreateNewJobNumber()

            'Get the Mailbox Type assigned for the Declaration
            If mobjAccount Is Nothing Then mobjAccount = New TradEConnectUC.Account(sbarPanUserID.Text)

            ' mobjAccount is kept in the field, so later calls reuse the account loaded above and
            ' do get the sequence check.
            Dim objControl As New QuareVel.UC.Outward(strJobNumber, sbarPanCRNumber.Text, sbarPanUserID.Text)
            objControl.TradeNetMessage.MessageType = "OUTDEC"
            objControl.Header.MessageType = "OUTDEC"
            objNew = New QuareVel.Outward.frmOutwardDeclaration(objControl)
            objNew.RecordType = "New"
            objNew.CRNumber = sbarPanCRNumber.Text
            objNew.UserID = sbarPanUserID.Text
            objNew.MailboxID = sbarPanMailboxID.Text
            objNew.Bind_Controls()

            ' -- Audit Log --
            Dim objReports As New CalnoRix.Reports.Reports
            ' The audit entry is written before the dialog opens. It is recorded with the new job
            ' number even if the user closes the declaration without saving.
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "OUTDEC", "Created New OUTDEC Declaration : " & strJobNumber)
            objReports = Nothing

            objNew.ShowDialog()
            Cursor = Cursors.Default

            objException = Nothing
            objControl = Nothing

        Catch ex As Exception

            ' The wait cursor set at the start is reset on the error path too, because the reset
            ' after ShowDialog is not reached when something throws.
            Cursor = Cursors.Default
            
            ' Only users in the Windows Administrators role get a local event log entry. Every
            ' exception goes to the error database, and none is rethrown to the caller.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.Log(ex)
            End If
            ErrorDatabase.LogException(ex)
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            ' Runs on success and on failure alike, after the dialog has closed.
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here
            ' explicitly.
            If objNew IsNot Nothing Then objNew.Dispose()
            FlushMemory()
        End Try
    End Sub

#End Region

#Region " Load Methods "


    ' -- Certificate Of Origin --
    Private Sub LoadCOODecExplorer()
        ' Created outside Try so that the Finally block can always dispose it.
        Dim objExplorer As New QuareVel.CertificateOfOrigin.frmCertificateOfOriginExplorer

        Try
            With objExplorer
                .DisplayCRNumber = sbarPanCRNumber.Text
                .DisplayUserID = sbarPanUserID.Text
                .DisplayMailboxID = sbarPanMailboxID.Text
                .TaskName = "Edit"
                .Bind_Controls()


                ' -- Audit Log --
                Dim objReports As New CalnoRix.Reports.Reports
                ' Logged before ShowDialog, so the entry records that the explorer was opened, not
                ' what the user did in it.
                objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "COODEC", "Selected COODEC Explorer")
                objReports = Nothing


                .ShowDialog()
            End With

        Catch ex As Exception

            ' Unlike the new-declaration methods, explorer errors go back to the caller. The
            ' Finally block still disposes the form.
            Throw ex

        Finally

            objExplorer.Dispose()
            FlushMemory()

        End Try
    End Sub

    Private Sub LoadCOODciExplorer()
        Dim objExplorer As New QuareVel.CertificateOfOrigin.frmCertificateOfOriginApprovalExplorer

        Try
            With objExplorer
                .DisplayCRNumber = sbarPanCRNumber.Text
                .DisplayUserID = sbarPanUserID.Text
                .DisplayMailboxID = sbarPanMailboxID.Text
                ' Of the explorers here, only this one also receives the account type from
                ' AppPublicVariables.
                .DisplayAccountType = AppPublicVariables.pstrAccountType
                .TaskName = "Edit"
                .Bind_Controls()


                ' -- Audit Log --
                Dim objReports As New CalnoRix.Reports.Reports
                objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "COODCI", "Selected COODCI Explorer")
                objReports = Nothing


                .ShowDialog()
            End With

        Catch ex As Exception

            Throw ex

        Finally

            objExplorer.Dispose()
            FlushMemory()

        End Try
    End Sub

    Private Sub LoadCOODEC()
        Dim objException As CalnoRixException
        Dim strJobNumber As String = ""
        Dim intTempID As Integer = 0

        Try

            Cursor = Cursors.WaitCursor
            
            ' -- Check Account if Mailbox Type For Sequence is blank
            If Not mobjAccount Is Nothing Then
                If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then

                    ' -- Display Error message
                    objException = New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                    Throw objException

                End If
            End If

            ' -- Create New Job Number
            strJobNumber = CreateNewJobNumber()

            'Get the Mailbox Type assigned for the Declaration
            If mobjAccount Is Nothing Then mobjAccount = New TradEConnectUC.Account(sbarPanUserID.Text)

            Dim objControl As New QuareVel.UC.CertificateOfOrigin(strJobNumber, sbarPanCRNumber.Text, sbarPanUserID.Text)
            ' Both the TradeNet message and the header carry the message type, and each is set
            ' here separately.
            objControl.TradeNetMessage.MessageType = "COODEC"
            objControl.Header.MessageType = "COODEC"
            Dim objNew As New QuareVel.CertificateOfOrigin.frmCertificateOfOriginDeclaration(objControl)
            objNew.RecordType = "New"
            objNew.CRNumber = sbarPanCRNumber.Text
            objNew.UserID = sbarPanUserID.Text
            objNew.MailboxID = sbarPanMailboxID.Text
            objNew.Bind_Controls()


            ' -- Audit Log --
            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "COODEC", "Created New COODEC Declaration : " & strJobNumber)
            objReports = Nothing


            objNew.ShowDialog()

            Cursor = Cursors.Default

            objNew.Dispose()

            objControl = Nothing

        Catch ex As Exception

            Cursor = Cursors.Default

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.Log(ex)
            End If
            ErrorDatabase.LogException(ex)
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            FlushMemory()
        End Try
    End Sub


    ' -- In Payment --
    Private Sub LoadIPTUpdExplorer()
        Dim objExplorer As New QuareVel.InPaymentUpdate.frmInPaymentUpdateExplorer

        Try
            With objExplorer
                .DisplayCRNumber = sbarPanCRNumber.Text
                .DisplayUserID = sbarPanUserID.Text
                .DisplayMailboxID = sbarPanMailboxID.Text
                .TaskName = "Edit"
                .Bind_Controls()


                ' -- Audit Log --
                Dim objReports As New CalnoRix.Reports.Reports
                objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "IPTUPD", "Selected Load IPTUPD Explorer")
                objReports = Nothing


                .ShowDialog()
            End With

        Catch ex As Exception

            Throw ex

        Finally

            objExplorer.Dispose()
            FlushMemory()

        End Try
    End Sub

    Private Sub LoadAmendmentIPTUPD()
        Dim objAmendment As New QuareVel.InPaymentUpdate.frmInPaymentUpdateReference
        Dim strJobNumber As String = "" ' -- temporary selection job no

        Try
            With objAmendment
                .DisplayCRNumber = sbarPanCRNumber.Text
                .DisplayUserID = sbarPanUserID.Text
                .DisplayMailboxID = sbarPanMailboxID.Text
                .Bind_Controls()
            End With


            ' -- Audit Log --
            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "IPTUPD", "Selected IPTUPD References")
            objReports = Nothing


            objAmendment.ShowDialog()
        Catch ex As Exception
            Throw ex
        Finally
            objAmendment.Dispose()
            FlushMemory()
        End Try
    End Sub


    ' -- In Non Payment --
    Private Sub LoadINPUpdExplorer()
        Dim objExplorer As New QuareVel.InNonPaymentUpdate.frmInNonPaymentUpdateExplorer

        Try
            With objExplorer
                .DisplayCRNumber = sbarPanCRNumber.Text
                .DisplayUserID = sbarPanUserID.Text
                .DisplayMailboxID = sbarPanMailboxID.Text
                .TaskName = "Edit"
                .Bind_Controls()


                ' -- Audit Log --
                Dim objReports As New CalnoRix.Reports.Reports
                objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "INPUPD", "Selected Load INPUPD Explorer")
                objReports = Nothing


                .ShowDialog()
            End With

        Catch ex As Exception

            Throw ex

        Finally

            objExplorer.Dispose()
            FlushMemory()

        End Try
    End Sub

    Private Sub LoadAmendmentINPUPD()
        Dim objAmendment As New QuareVel.InNonPaymentUpdate.frmInNonPaymentUpdateReference

        Try
            With objAmendment
                .DisplayCRNumber = sbarPanCRNumber.Text
                .DisplayUserID = sbarPanUserID.Text
                .DisplayMailboxID = sbarPanMailboxID.Text
                .Bind_Controls()
            End With


            ' -- Audit Log --
            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "INPUPD", "Selected INPUPD References")
            objReports = Nothing


            objAmendment.ShowDialog()
        Catch ex As Exception
            Throw ex
        Finally
            objAmendment.Dispose()
            FlushMemory()
        End Try
    End Sub


    ' -- Transhipment Movement --
    Private Sub LoadTNPUpdExplorer()
        Dim objExplorer As New QuareVel.TranshipmentMovementUpdate.frmTranshipmentMovementUpdateExplorer

        Try
            With objExplorer
                .DisplayCRNumber = sbarPanCRNumber.Text
                .DisplayUserID = sbarPanUserID.Text
                .DisplayMailboxID = sbarPanMailboxID.Text
                .TaskName = "Edit"
                .Bind_Controls()


                ' -- Audit Log --
                Dim objReports As New CalnoRix.Reports.Reports
                objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "TNPUPD", "Selected Load TNPUPD Explorer")
                objReports = Nothing


                .ShowDialog()
            End With

        Catch ex As Exception

            Throw ex

        Finally

            objExplorer.Dispose()
            FlushMemory()

        End Try
    End Sub

    Private Sub LoadAmendmentTNPUPD()
        Dim objAmendment As New QuareVel.TranshipmentMovementUpdate.frmTranshipmentMovementUpdateReference

        Try
            With objAmendment
                .DisplayCRNumber = sbarPanCRNumber.Text
                .DisplayUserID = sbarPanUserID.Text
                .DisplayMailboxID = sbarPanMailboxID.Text
                .Bind_Controls()
            End With


            ' -- Audit Log --
            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "TNPUPD", "Selected TNPUPD References")
            objReports = Nothing


            objAmendment.ShowDialog()
        Catch ex As Exception
            Throw ex
        Finally
            objAmendment.Dispose()
            FlushMemory()
        End Try
    End Sub


    ' -- Outward --
    Private Sub LoadOUTUpdExplorer()
        Dim objExplorer As New QuareVel.OutwardUpdate.frmOutwardUpdateExplorer

        Try
            With objExplorer
                .DisplayCRNumber = sbarPanCRNumber.Text
                .DisplayUserID = sbarPanUserID.Text
                .DisplayMailboxID = sbarPanMailboxID.Text
                .TaskName = "Edit"
                .Bind_Controls()


                ' -- Audit Log --
                Dim objReports As New CalnoRix.Reports.Reports
                objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "OUTUPD", "Selected Load OUTUPD Explorer")
                objReports = Nothing


                .ShowDialog()
            End With

        Catch ex As Exception

            Throw ex

        Finally

            objExplorer.Dispose()
            FlushMemory()

        End Try
    End Sub

    Private Sub LoadAmendmentOUTUPD()
        Dim objAmendment As New QuareVel.OutwardUpdate.frmOutwardUpdateReference

        Try
            With objAmendment
                .DisplayCRNumber = sbarPanCRNumber.Text
                .DisplayUserID = sbarPanUserID.Text
                .DisplayMailboxID = sbarPanMailboxID.Text
                .Bind_Controls()
            End With


            ' -- Audit Log --
            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "OUTUPD", "Selected OUTUPD References")
            objReports = Nothing


            objAmendment.ShowDialog()
        Catch ex As Exception
            Throw ex
        Finally
            objAmendment.Dispose()
            FlushMemory()
        End Try
    End Sub


    Private Sub LoadCancellationIPTUPD(ByVal updateType As String)
        Dim objException As CalnoRixException
        Dim strJobNumber As String = ""
        Dim intTempID As Integer = 0

        Try

            Cursor = Cursors.WaitCursor

            ' -- Check Account if Mailbox Type For Sequence is blank
            If Not mobjAccount Is Nothing Then
                If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then

                    ' -- Display Error message
                    objException = New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                    Throw objException

                End If
            End If

            ' -- Create New Job Number
            strJobNumber = CreateNewJobNumber()

            'Get the Mailbox Type assigned for the Declaration
            If mobjAccount Is Nothing Then mobjAccount = New TradEConnectUC.Account(sbarPanUserID.Text)

            ' The IPTUPD control takes the message type and an empty string as extra constructor
            ' arguments, unlike the other update controls.
            Dim objControl As New QuareVel.UC.InPaymentUpdate(strJobNumber, sbarPanCRNumber.Text, sbarPanUserID.Text, "IPTUPD", "")
            objControl.InPayment.TradeNetMessage.MessageType = "IPTUPD"
            ' The update indicator is set to "CNL" before the cancellation form is built, so it is
            ' already in place when Bind_Controls runs.
            objControl.InPaymentUpdate.UpdateIndicatorCode = "CNL"
            objControl.InPayment.Header.MessageType = "IPTUPD"
            Dim objNew As New QuareVel.Cancel.frmCancellation(objControl)
            ' updateType is passed through from the caller unchanged.
            objNew.UpdateType = updateType
            objNew.RecordType = "New"
            objNew.CRNumber = sbarPanCRNumber.Text
            objNew.UserID = sbarPanUserID.Text
            objNew.MailboxID = sbarPanMailboxID.Text
            objNew.MessageType = "IPTUPD"
            objNew.Bind_Controls()


            ' -- Audit Log --
            Dim objReports As New CalnoRix.Reports.Reports
            ' The audit module name here is "LoadIPTUPD", not the bare message type used by the
            ' declaration screens.
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "LoadIPTUPD", "Declare a new Cancellation IPTUPD " & strJobNumber)
            objReports = Nothing


            objNew.ShowDialog()

            Cursor = Cursors.Default


            objNew.Dispose()

            objControl = Nothing
            objException = Nothing

        Catch ex As Exception

            Cursor = Cursors.Default

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.Log(ex)
            End If
            ErrorDatabase.LogException(ex)
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            FlushMemory()
        End Try
    End Sub


    Private Sub LoadCancellationINPUPD(ByVal updateType As String)
        Dim objException As CalnoRixException
        Dim strJobNumber As String = ""
        Dim intTempID As Integer = 0

        Try

            Cursor = Cursors.WaitCursor

            ' -- Check Account if Mailbox Type For Sequence is blank
            If Not mobjAccount Is Nothing Then
                If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then

                    ' -- Display Error message
                    objException = New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                    Throw objException

                End If
            End If

            ' -- Create New Job Number
            strJobNumber = CreateNewJobNumber()

            'Get the Mailbox Type assigned for the Declaration
            If mobjAccount Is Nothing Then mobjAccount = New TradEConnectUC.Account(sbarPanUserID.Text)

            Dim objControl As New QuareVel.UC.InNonPaymentUpdate(strJobNumber, sbarPanCRNumber.Text, sbarPanUserID.Text)
            objControl.InNonPayment.TradeNetMessage.MessageType = "INPUPD"
            ' Set before the shared cancellation form is created, as in the IPTUPD flow.
            objControl.InNonPaymentUpdate.UpdateIndicatorCode = "CNL"
            objControl.InNonPayment.Header.MessageType = "INPUPD"
            Dim objNew As New QuareVel.Cancel.frmCancellation(objControl)
            objNew.UpdateType = updateType
            objNew.RecordType = "New"
            objNew.CRNumber = sbarPanCRNumber.Text
            objNew.UserID = sbarPanUserID.Text
            objNew.MailboxID = sbarPanMailboxID.Text
            objNew.MessageType = "INPUPD"
            objNew.Bind_Controls()


            ' -- Audit Log --
            Dim objReports As New CalnoRix.Reports.Reports
            ' Audited under "LoadINPUPD", following the same naming as the other cancellation
            ' flows.
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "LoadINPUPD", "Declare a new Cancellation INPUPD " & strJobNumber)
            objReports = Nothing


            objNew.ShowDialog()

            Cursor = Cursors.Default


            objNew.Dispose()

            objControl = Nothing
            objException = Nothing

        Catch ex As Exception

            Cursor = Cursors.Default

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.Log(ex)
            End If
            ErrorDatabase.LogException(ex)
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            FlushMemory()
        End Try
    End Sub

    Private Sub LoadCancellationTNPUPD(ByVal updateType As String)
        Dim objException As CalnoRixException
        Dim strJobNumber As String = ""
        Dim intTempID As Integer = 0

        Try

            Cursor = Cursors.WaitCursor

            ' -- Check Account if Mailbox Type For Sequence is blank
            If Not mobjAccount Is Nothing Then
                If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then

                    ' -- Display Error message
                    objException = New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                    Throw objException

                End If
            End If

            ' -- Create New Job Number
            strJobNumber = CreateNewJobNumber()

            'Get the Mailbox Type assigned for the Declaration
            If mobjAccount Is Nothing Then mobjAccount = New TradEConnectUC.Account(sbarPanUserID.Text)

            Dim objControl As New QuareVel.UC.TranshipmentMovementUpdate(strJobNumber, sbarPanCRNumber.Text, sbarPanUserID.Text)
            objControl.TranshipmentMovement.TradeNetMessage.MessageType = "TNPUPD"
            ' Set before the shared cancellation form is created, as in the IPTUPD flow.
            objControl.TranshipmentMovementUpdate.UpdateIndicatorCode = "CNL"
            objControl.TranshipmentMovement.Header.MessageType = "TNPUPD"
            Dim objNew As New QuareVel.Cancel.frmCancellation(objControl)
            objNew.UpdateType = updateType
            objNew.RecordType = "New"
            objNew.CRNumber = sbarPanCRNumber.Text
            objNew.UserID = sbarPanUserID.Text
            objNew.MailboxID = sbarPanMailboxID.Text
            objNew.MessageType = "TNPUPD"
            objNew.Bind_Controls()


            ' -- Audit Log --
            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "LoadTNPUPD", "Declare a new Cancellation TNPUPD " & strJobNumber)
            objReports = Nothing


            objNew.ShowDialog()

            Cursor = Cursors.Default


            objNew.Dispose()

            objControl = Nothing
            objException = Nothing

        Catch ex As Exception

            Cursor = Cursors.Default

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.Log(ex)
            End If
            ErrorDatabase.LogException(ex)
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            FlushMemory()
        End Try
    End Sub

    Private Sub LoadCancellationOUTUPD(ByVal updateType As String)
        Dim objException As CalnoRixException
        Dim strJobNumber As String = ""
        Dim intTempID As Integer = 0

        Try

            Cursor = Cursors.WaitCursor

            ' -- Check Account if Mailbox Type For Sequence is blank
            If Not mobjAccount Is Nothing Then
                If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then

                    ' -- Display Error message
                    objException = New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                    Throw objException

                End If
            End If

            ' -- Create New Job Number
            strJobNumber = CreateNewJobNumber()

            'Get the Mailbox Type assigned for the Declaration
            If mobjAccount Is Nothing Then mobjAccount = New TradEConnectUC.Account(sbarPanUserID.Text)

            Dim objControl As New QuareVel.UC.OutwardUpdate(strJobNumber, sbarPanCRNumber.Text, sbarPanUserID.Text)
            objControl.Outward.TradeNetMessage.MessageType = "OUTUPD"
            ' Set before the shared cancellation form is created, as in the IPTUPD flow.
            objControl.OutwardUpdate.UpdateIndicatorCode = "CNL"
            objControl.Outward.Header.MessageType = "OUTUPD"
            Dim objNew As New QuareVel.Cancel.frmCancellation(objControl)
            objNew.UpdateType = updateType
            objNew.RecordType = "New"
            objNew.CRNumber = sbarPanCRNumber.Text
            objNew.UserID = sbarPanUserID.Text
            objNew.MailboxID = sbarPanMailboxID.Text
            objNew.MessageType = "OUTUPD"
            objNew.Bind_Controls()


            ' -- Audit Log --
            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "LoadOUTUPD", "Declare a new Cancellation OUTUPD " & strJobNumber)
            objReports = Nothing


            objNew.ShowDialog()

            Cursor = Cursors.Default


            objNew.Dispose()

            objControl = Nothing
            objException = Nothing

        Catch ex As Exception

            Cursor = Cursors.Default

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.Log(ex)
            End If
            ErrorDatabase.LogException(ex)
            MessageBox.Show(ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

        Finally
            FlushMemory()
        End Try
    End Sub

    Private Sub LoadRefundIPTUPD()
        ' The refund flow opens a reference form, and its audit entry is filed under the "Refund"
        ' module.
        Dim objAmendment As New QuareVel.Refund.frmRefundReference

        Try
            With objAmendment
                .DisplayCRNumber = sbarPanCRNumber.Text
                .DisplayUserID = sbarPanUserID.Text
                .DisplayMailboxID = sbarPanMailboxID.Text
                .Bind_Controls()
            End With


            ' -- Audit Log --
            Dim objReports As New CalnoRix.Reports.Reports
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "Refund", "Selected IPTUPD References - For Refund")
            objReports = Nothing


            objAmendment.ShowDialog()
        Catch ex As Exception
            Throw ex
        Finally
            objAmendment.Dispose()
            FlushMemory()
        End Try
    End Sub


#End Region

#Region "Other"

    Private Sub LoadResetSend()
        ' Built before Try so that the Finally block can dispose it.
        Dim objResetSend As New QuavoVex.MHXResetStatus(Me.sbarPanCRNumber.Text, Me.sbarPanUserID.Text, "S")
        Try
            Dim objReports As New CalnoRix.Reports.Reports
            ' The audit entry is written before the dialog is shown, so it is recorded even if
            ' nothing is reset.
            objReports.Write_Audit_Trail(Me.sbarPanCRNumber.Text, Me.sbarPanUserID.Text, "ResetSend", "Selected ResetSend")
            objReports = Nothing
            objResetSend.ShowDialog()
        Catch ex As Exception
            Throw ex
        Finally
            objResetSend.Dispose()
            FlushMemory()
        End Try
    End Sub

    Private Sub LoadCCN()
        ' Unlike the other screens, the export form is given no mailbox ID.
        Dim objCCN As New CCN.frmExport

        Try
            With objCCN
                .DisplayCRNumber = sbarPanCRNumber.Text
                .DisplayUserID = sbarPanUserID.Text
                .Bind_Controls()

                Dim objReports As New CalnoRix.Reports.Reports
                ' The user ID is appended to the description as well as passed as its own
                ' argument.
                objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "CCN", "Selected CCN Explorer :" + sbarPanUserID.Text)
                objReports = Nothing
                .ShowDialog()
            End With

        Catch ex As Exception
            Throw ex

        Finally

            objCCN.Dispose()
            ' Created outside Try, so the Finally block can always dispose it.
            objCCN = Nothing

            FlushMemory()
        End Try

    End Sub

    Private Sub LoadActivationKey()
        Dim objSerial As New frmSerialKey
        Dim objCryptoG As New CalnoRix.Utilities.CalnoRixCryptoG("TripleDES")

        Try
            Dim objReports As New CalnoRix.Reports.Reports
            ' The entry is written before the dialog opens, so it is recorded whether or not a
            ' valid key is entered.
            objReports.Write_Audit_Trail(sbarPanCRNumber.Text, sbarPanUserID.Text, "ActivationKey", "Selected ActivationKey:" + sbarPanUserID.Text)
            objReports = Nothing
            objSerial.ShowDialog()

            ' The entered key is copied onto the account before the Cancel check, so after a
            ' cancel the in-memory account holds whatever the dialog returned. Update is never
            ' called on that path. If no account has been loaded yet, this line throws and the
            ' Catch below logs it.
            mobjAccount.SerialKey = objSerial.SerialKey

            If objSerial.DialogResult = Windows.Forms.DialogResult.Cancel Then
                objSerial.Dispose()
                objSerial = Nothing
                ' Exit Try still runs the Finally block, so FlushMemory runs on every exit path.
                Exit Try
            End If

            Dim strTemp As String = ""

            strTemp = objCryptoG.Decrypt(mobjAccount.SerialKey)

            ' A key is only accepted if its decrypted, trimmed text is at least 18 characters
            ' long. This also guarantees the 7 characters compared below exist.
            If Len(strTemp.Trim) > 17 Then
                ' Mid is 1-based. The first 7 decrypted characters must equal the 7 mailbox ID
                ' characters starting at position 6. For example, a mailbox ID of "ABCDE1234567"
                ' gives "1234567". A mailbox ID shorter than 12 characters yields fewer than 7
                ' characters, so no key can match it.
                If Mid(strTemp.Trim, 1, 7) = Mid(mobjAccount.MailboxID, 6, 7) Then
                    mobjAccount.SerialKey = mobjAccount.SerialKey
                    ' The registration date is read from the same serial key. Update stores the
                    ' key and the date only after the mailbox check has passed.
                    mobjAccount.RegistrationDate = objCryptoG.DecryptDate(mobjAccount.SerialKey)
                    mobjAccount.Update()
                Else
                    MessageBox.Show("Invalid Serial Key", "Check Serial Key", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Try
                End If
            Else
                MessageBox.Show("Invalid Serial Key", "Check Serial Key", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Try
            End If

            objSerial.Dispose()

        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.Log(ex)
            End If
            ' -- Logs the exception to the Online Database
            ErrorDatabase.LogException(ex)

        Finally
            FlushMemory()
        End Try

    End Sub

#End Region

End Class
