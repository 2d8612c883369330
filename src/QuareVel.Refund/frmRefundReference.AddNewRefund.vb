Option Explicit On

Imports CalnoRix.Windows.Control

Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.QuareVel

Imports QuareVel.UC
Imports TradEConnectUC
Imports CalnoRix.Utilities


Imports System.Data.SqlClient

Partial Public Class frmRefundReference
    Inherits System.Windows.Forms.Form

#Region " Private Variable "

    ''' <summary>
    ''' Loaded on first click from the status bar user ID; cleared after the dialog so the next
    ''' click reloads it.
    ''' </summary>
    Private mobjAccount As TradEConnectUC.Account
    Private clExc As CalnoRix.Utilities.CalnoRixException

#End Region

#Region "Windows Form Designer generated code "

    Friend WithEvents tsStatusCRNumber As System.Windows.Forms.ToolStripStatusLabel

#End Region

    Private Sub BindingNavigatorAddNewRefund_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorAddNewRefund.Click
        Try

            'Upon adding record, check first if a sequence number range is assigned to this account.
            If mobjAccount Is Nothing = True Then
                mobjAccount = New TradEConnectUC.Account(tsStatusUserID.Text)
                mobjAccount.LoadRecord()
            End If

            'Check for sequence assigned
            If mobjAccount Is Nothing = False Then
                ' A blank sequence type means no range; throwing here happens before any job
                ' number is created.
                If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                    clExc = New CalnoRix.Utilities.CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
                    Throw clExc
                End If
            End If

            'Create New Job Number
            Dim strJobNumber As String = CreateNewJobNumber()

            Dim objInPaymentUpdate As QuareVel.UC.InPaymentUpdate = New QuareVel.UC.InPaymentUpdate(strJobNumber, Me.tsStatusCRNumber.Text, Me.tsStatusUserID.Text, "IPTUPD", "Refund")
            ' Header and TradeNet message both carry IPTUPD, matching the constructor argument.
            objInPaymentUpdate.InPayment.TradeNetMessage.MessageType = "IPTUPD"
            objInPaymentUpdate.InPayment.Header.MessageType = "IPTUPD"
            ' A new refund has no message reference or permit number yet.
            objInPaymentUpdate.InPayment.Header.MessageReference = ""
            objInPaymentUpdate.InPaymentUpdate.UpdatePermitNumber = ""
            objInPaymentUpdate.InPaymentUpdate.UpdateRequestNumber = 1
            ' Matches the OVR RefundType set on the form.
            objInPaymentUpdate.InPaymentUpdate.Refund.TaskID = "OVR"

            Dim frm As frmRefund = New frmRefund(objInPaymentUpdate)
            frm.UpdateType = "Refund"
            frm.RecordType = "New"
            frm.RefundType = "OVR"
            frm.CRNumber = Me.tsStatusCRNumber.Text
            frm.UserID = Me.tsStatusUserID.Text
            frm.MailboxID = Me.tsStatusMailboxID.Text
            frm.JobNumberRef = ""
            frm.MessageTypeRef = ""
            frm.Bind_Controls()
            Dim objReports As CalnoRix.Reports.Reports = New CalnoRix.Reports.Reports
            ' Written before the dialog opens, so the selection is audited even if the form is
            ' closed without saving.
            objReports.Write_Audit_Trail(Me.tsStatusCRNumber.Text, Me.tsStatusUserID.Text, "IPTUPD", "Selected IPTUPD References - For OVR Refund")
            objReports = Nothing
            frm.ShowDialog()
            frm.Dispose()

            mobjAccount = Nothing
            objInPaymentUpdate = Nothing
            frm = Nothing
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' Database logging runs for every user; the extra log only for administrators.
            MessageBox.Show("TradEConnect Error at BindingNavigatorAddNewRefund_Click : " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            Me.FlushMemory()
        End Try
    End Sub

End Class
