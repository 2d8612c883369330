Imports CalnoRix.Utilities

''' <summary>
''' Deletion by date: lists the received messages of the signed-in user by type and date
''' (LoadInTrayPermitData), and deletes the ticked ones with everything they hold, each through the
''' business object of its message type, writing one audit trail entry a message.
''' </summary>
Partial Public Class frmDeletion
    Private mobjReportSearch As New DeleteReportSearch
    Private WithEvents mbsMessages As BindingSource
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrSortDirection As String = "DESC"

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

    Private Sub frmDeletion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
    End Sub

    ''' <summary>Defaults: the display user, every message type, today to today.</summary>
    Public Sub Bind_Controls()
        ToolStripProgressBar1.Visible = False
        optSortDsc.Checked = True
        mstrSortDirection = "DESC"

        mobjReportSearch.UserID = mstrUserID
        mobjReportSearch.MessageType = "ALL"
        mobjReportSearch.PermitApprovalDateFrom = Now.Date
        mobjReportSearch.PermitApprovalDateTo = Now.Date
        PnlDeletionSearch1.MyReportSearch = mobjReportSearch
        PnlDeletionSearch1.Bind_Controls()
    End Sub

    Private Sub optSortAsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSortAsc.Click
        If optSortAsc.Checked Then mstrSortDirection = "ASC"
    End Sub

    Private Sub optSortDsc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optSortDsc.Click
        If optSortDsc.Checked Then mstrSortDirection = "DESC"
    End Sub

    Private Sub btnSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSearch.Click
        If Len(Trim(mobjReportSearch.UserID)) = 0 OrElse Len(Trim(mobjReportSearch.MessageType)) = 0 Then
            MessageBox.Show("Please select User ID and Message Type.", "Deletion by Date", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If
        If mobjReportSearch.PermitApprovalDateFrom = CalnoRixConstant.MinDate OrElse mobjReportSearch.PermitApprovalDateTo = CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select both dates.", "Deletion by Date", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        If mobjReportSearch.PermitApprovalDateTo < mobjReportSearch.PermitApprovalDateFrom Then
            MessageBox.Show("Date FROM should be earlier or equal Date To", "Deletion by Date", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        LoadInTrayPermitData()
        ShowMessages()
    End Sub

    ''' <summary>Binds the grid to the last search; only the Select ticks can be changed.</summary>
    Private Sub ShowMessages()
        dgvDeletionList.DataSource = mbsMessages
        For Each dgvColumn As DataGridViewColumn In dgvDeletionList.Columns
            dgvColumn.ReadOnly = (dgvColumn.Name <> "Select")
        Next
    End Sub

    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        Dim lstTicked As New List(Of DataRow)
        Dim objReports As New Reports

        If mbsMessages Is Nothing Then Return
        dgvDeletionList.EndEdit()
        mbsMessages.EndEdit()
        For Each drvMessage As DataRowView In mbsMessages.List
            If Not IsDBNull(drvMessage("Select")) AndAlso CBool(drvMessage("Select")) Then lstTicked.Add(drvMessage.Row)
        Next
        If lstTicked.Count = 0 Then
            MessageBox.Show("Please tick the message(s) to delete.", "Deletion by Date", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return
        End If
        If MessageBox.Show("Do you want to delete the " & lstTicked.Count & " selected message(s)?", "Deletion by Date", _
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Return

        Try
            Me.Cursor = Cursors.WaitCursor
            For Each drMessage As DataRow In lstTicked
                Dim strJobNumber As String = Convert.ToString(drMessage("Job_Number")).Trim
                Dim strMessageType As String = Convert.ToString(drMessage("Message_Type")).Trim
                DeleteMessage(strJobNumber, Convert.ToString(drMessage("User_ID")).Trim, strMessageType, _
                              If(drMessage.Table.Columns.Contains("Document_Status"), Convert.ToString(drMessage("Document_Status")), ""))
                objReports.Write_Audit_Trail(mstrCRNumber, mstrUserID, "PermitDeletion", "Deleted " & strMessageType & " References : " & strJobNumber)
            Next
        Catch ex As Exception
            MessageBox.Show("Error at DeletePermit: " & ex.Message & ". Error has been logged", "Deletion by Date", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
        LoadInTrayPermitData()
        ShowMessages()
    End Sub

    ''' <summary>
    ''' Loads the message through the business object of its type, as its explorer does, and
    ''' deletes it. A status message is an approval or a rejection by its document status.
    ''' </summary>
    Private Sub DeleteMessage(ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDocumentStatus As String)
        Dim objMessage As Object

        Select Case strMessageType
            Case "IPTPMT" : objMessage = New QuareVel.UC.InPayment
            Case "IPTUPT" : objMessage = New QuareVel.UC.InPaymentUpdate
            Case "INPPMT" : objMessage = New QuareVel.UC.InNonPayment
            Case "INPUPT" : objMessage = New QuareVel.UC.InNonPaymentUpdate
            Case "OUTPMT" : objMessage = New QuareVel.UC.Outward
            Case "OUTUPT" : objMessage = New QuareVel.UC.OutwardUpdate
            Case "TNPPMT" : objMessage = New QuareVel.UC.TranshipmentMovement
            Case "TNPUPT" : objMessage = New QuareVel.UC.TranshipmentMovementUpdate
            Case "COODCI" : objMessage = New QuareVel.UC.CertificateOfOriginApproval
            Case "ERRORM" : objMessage = New QuareVel.UC.ErrorMessage
            Case "FEEMSG" : objMessage = New QuareVel.UC.FeeMessage
            Case "STATUS"
                If strDocumentStatus.Trim = "Rejected" Then
                    objMessage = New QuareVel.UC.RejectionMessage
                Else
                    objMessage = New QuareVel.UC.ApprovalMessage
                End If
            Case Else
                Throw New CalnoRixException("Message type " & strMessageType & " cannot be deleted here.")
        End Select

        objMessage.LoadRecord(strJobNumber, mstrCRNumber, strUserID, strMessageType)
        objMessage.Delete()
    End Sub

End Class
