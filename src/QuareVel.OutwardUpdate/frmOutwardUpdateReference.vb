Imports CalnoRix.Utilities

''' <summary>
''' The permits an Outward amendment (OUTUPD) can start from: the Outward permits (OUTPMT) and
''' the update permits (OUTUPT) approved between two dates. Amending one copies it under a new job
''' number into frmOutwardUpdate. The main window sets DisplayCRNumber, DisplayUserID and
''' DisplayMailboxID, then calls Bind_Controls.
''' </summary>
Partial Public Class frmOutwardUpdateReference

    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrMailboxID As String
    Private mstrItemMenuSelect As String
    Private mbsOutwardPermits As BindingSource
    Private mobjAccount As TradEConnectUC.Account

    Public Sub New()
        InitializeComponent()
    End Sub

    Public WriteOnly Property DisplayCRNumber() As String
        Set(ByVal value As String)
            mstrCRNumber = value
        End Set
    End Property

    Public WriteOnly Property DisplayUserID() As String
        Set(ByVal value As String)
            mstrUserID = value
        End Set
    End Property

    Public WriteOnly Property DisplayMailboxID() As String
        Set(ByVal value As String)
            mstrMailboxID = value
        End Set
    End Property

    Public Sub Bind_Controls()
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusMailboxID.Text = mstrMailboxID
        tviewOutward.Nodes.Add("OUTPMT")
        tviewOutward.Nodes.Add("OUTUPT")
        BindingNavigatorDeleteItem.Visible = False
        DeleteToolStripMenuItem.Visible = False
        ToolStripProgressBar1.Visible = False
        dtpDateTo.Value = Date.Now
        dtpDateFrom.Value = Date.Now.AddDays(-3)
    End Sub

    Private Sub frmOutwardUpdateReference_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        tviewOutwardPermit_Select("OUTPMT")
    End Sub

    Private Sub tviewOutward_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tviewOutward.AfterSelect
        tviewOutwardPermit_Select(e.Node.Text)
    End Sub

    ''' <summary>Lists the permits ("OUTPMT") or update permits ("OUTUPT") approved between the dates.</summary>
    Public Sub tviewOutwardPermit_Select(ByVal tvSelectedText As String)
        If dtpDateFrom.Value Is Nothing OrElse dtpDateTo.Value Is Nothing OrElse CDate(dtpDateTo.Value) < CDate(dtpDateFrom.Value) Then
            MessageBox.Show("Please select 'Date From' earlier or equal 'Date To'.", "Outward Update", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        mstrItemMenuSelect = tvSelectedText
        Cursor = Cursors.WaitCursor
        ToolStripProgressBar1.Visible = True
        If tvSelectedText = "OUTUPT" Then
            mbsOutwardPermits = New BindingSource(New QuareVel.UC.OutwardUpdatePermits(mstrCRNumber, mstrUserID, "OUTUPT", CDate(dtpDateFrom.Value), CDate(dtpDateTo.Value), ToolStripProgressBar1), Nothing)
        Else
            mbsOutwardPermits = New BindingSource(New QuareVel.UC.OutwardPermits(mstrCRNumber, mstrUserID, "OUTPMT", CDate(dtpDateFrom.Value), CDate(dtpDateTo.Value), ToolStripProgressBar1), Nothing)
        End If
        dgvOutwardList.Columns.Clear()
        For Each astrColumn As String() In New String()() { _
                New String() {"Job_Number", "Job Number", "HeaderJobNumber"}, _
                New String() {"Permit_Number", "Permit Number", "HeaderPermitNumber"}}
            Dim colColumn As New DataGridViewTextBoxColumn
            colColumn.Name = astrColumn(0)
            colColumn.HeaderText = astrColumn(1)
            colColumn.DataPropertyName = astrColumn(2)
            colColumn.ReadOnly = True
            dgvOutwardList.Columns.Add(colColumn)
        Next
        dgvOutwardList.DataSource = mbsOutwardPermits
        bnOutwardList.BindingSource = mbsOutwardPermits
        ToolStripProgressBar1.Visible = False
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Copies the chosen permit under a new job number into a new amendment: the permit number it
    ''' amends and the request number (1 for a permit, one more than the update permit's).
    ''' </summary>
    Private Sub dgvOutwardList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvOutwardList.DoubleClick, mnuOpen.Click
        Try
            If mbsOutwardPermits Is Nothing OrElse mbsOutwardPermits.Current Is Nothing Then Exit Sub
            If mobjAccount Is Nothing Then
                mobjAccount = New TradEConnectUC.Account(tsStatusUserID.Text)
                mobjAccount.LoadRecord()
            End If
            Dim strJobNumber As String = CreateNewJobNumber()
            Dim objUpdate As New QuareVel.UC.OutwardUpdate(strJobNumber, tsStatusCRNumber.Text, tsStatusUserID.Text, "OUTUPD")
            Dim strJobNumberRef As String
            If mstrItemMenuSelect = "OUTUPT" Then
                Dim objPermit As QuareVel.UC.OutwardUpdatePermit = CType(mbsOutwardPermits.Current, QuareVel.UC.OutwardUpdatePermit)
                strJobNumberRef = objPermit.Outward.Header.JobNumber
                objUpdate.OutwardUpdate.UpdatePermitNumber = objPermit.Permit.PermitNumber
                objUpdate.OutwardUpdate.UpdateRequestNumber = objPermit.UpdateOutward.UpdateRequestNumber + 1
                objUpdate.Outward = objPermit.Outward.DuplicateRecord(strJobNumber, tsStatusCRNumber.Text, tsStatusUserID.Text)
                objUpdate.Outward.TradeNetMessage.MessageType = "OUTUPD"
                objUpdate.Outward.Header.MessageType = "OUTUPD"
            Else
                Dim objPermit As QuareVel.UC.OutwardPermit = CType(mbsOutwardPermits.Current, QuareVel.UC.OutwardPermit)
                strJobNumberRef = objPermit.Outward.Header.JobNumber
                objUpdate.OutwardUpdate.UpdatePermitNumber = objPermit.Permit.PermitNumber
                objUpdate.OutwardUpdate.UpdateRequestNumber = 1
                objUpdate.Outward = objPermit.DuplicateRecord(strJobNumber)
            End If
            For Each objEquipment As QuareVel.UC.CargoTransportEquipment In objUpdate.Outward.CargoTransportEquipments
                objEquipment.SizeTypeCode = String.Empty
            Next

            Using frmUpdate As New frmOutwardUpdate(objUpdate)
                frmUpdate.RecordType = "New"
                frmUpdate.CRNumber = tsStatusCRNumber.Text
                frmUpdate.UserID = tsStatusUserID.Text
                frmUpdate.MailboxID = tsStatusMailboxID.Text
                frmUpdate.JobNumberRef = strJobNumberRef
                frmUpdate.Bind_Controls()

                Dim objReports As New CalnoRix.Reports.Reports
                objReports.Write_Audit_Trail(mobjAccount.CRNumber, mobjAccount.UserID, "OUTUPD", "Selected OUTUPD References : " & strJobNumberRef)
                objReports.Write_Audit_Trail(mobjAccount.CRNumber, mobjAccount.UserID, "OUTUPD", "Created New OUTUPD Declaration : " & strJobNumber)

                frmUpdate.ShowDialog()
            End Using
            tviewOutwardPermit_Select(mstrItemMenuSelect)
        Catch ex As Exception
            Cursor = Cursors.Default
            MessageBox.Show("TradEConnect Error at dgvOutwardList_DoubleClick: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>The next job number of the account's sequence range (SequenceNumber.NextJobNumber).</summary>
    Private Function CreateNewJobNumber() As String
        If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
            Throw New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
        End If
        Return New TradEConnectUC.SequenceNumber(tsStatusCRNumber.Text, mobjAccount.MailboxTypeForSequence).NextJobNumber()
    End Function

    Private Sub mnuClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Close()
    End Sub

End Class
