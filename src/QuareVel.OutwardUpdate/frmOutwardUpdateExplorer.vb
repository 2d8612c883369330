Imports CalnoRix.Utilities

''' <summary>
''' The Outward update (OUTUPD) explorer: the amendments and cancellations created between two
''' dates, by update kind and status. An update that is not sent yet opens in frmOutwardUpdate.
''' The main window sets DisplayCRNumber, DisplayUserID, DisplayMailboxID and TaskName, then calls
''' Bind_Controls.
''' </summary>
Partial Public Class frmOutwardUpdateExplorer

    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrMailboxID As String
    Private mstrTaskName As String
    Private mstrCurrentNode As String
    Private mbsOutwardUpdates As BindingSource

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

    Public WriteOnly Property TaskName() As String
        Set(ByVal value As String)
            mstrTaskName = value
        End Set
    End Property

    ''' <summary>
    ''' One folder a kind of update ("AME" amendment, "CNL" cancellation) and status; the range is
    ''' the last three days up to today.
    ''' </summary>
    Public Sub Bind_Controls()
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusMailboxID.Text = mstrMailboxID
        Dim tnRoot As TreeNode = tviewOutward.Nodes.Add("OUTUPD")
        For Each strUpdate As String In New String() {"AME", "CNL"}
            For Each strStatus As String In New String() {"Partly Completed", "Completed", "Sent"}
                tnRoot.Nodes.Add(strUpdate & " - " & strStatus)
            Next
        Next
        tviewOutward.ExpandAll()
        ToolStripProgressBar1.Visible = False
        dtpDateTo.Value = Date.Now
        dtpDateFrom.Value = Date.Now.AddDays(-3)
    End Sub

    Private Sub frmOutwardUpdateExplorer_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        tviewOutwardUpdate_Select("AME - Partly Completed")
    End Sub

    Private Sub tviewOutward_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tviewOutward.AfterSelect
        tviewOutwardUpdate_Select(e.Node.Text)
    End Sub

    ''' <summary>Lists the updates of the folder, e.g. "AME - Partly Completed".</summary>
    Public Sub tviewOutwardUpdate_Select(ByVal tvSelectedText As String)
        Dim astrNode() As String = tvSelectedText.Split(New String() {" - "}, StringSplitOptions.None)
        If astrNode.Length <> 2 Then Exit Sub
        Dim strStatus As String
        Select Case astrNode(1)
            Case "Partly Completed" : strStatus = "I"
            Case "Completed" : strStatus = "C"
            Case Else : strStatus = "S"
        End Select
        If dtpDateFrom.Value Is Nothing OrElse dtpDateTo.Value Is Nothing OrElse CDate(dtpDateTo.Value) < CDate(dtpDateFrom.Value) Then
            MessageBox.Show("Please select 'Date From' earlier or equal 'Date To'.", "Outward Update", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        mstrCurrentNode = tvSelectedText

        Cursor = Cursors.WaitCursor
        ToolStripProgressBar1.Visible = True
        mbsOutwardUpdates = New BindingSource(New QuareVel.UC.OutwardUpdates(mstrCRNumber, mstrUserID, "OUTUPD", astrNode(0), strStatus, CDate(dtpDateFrom.Value), CDate(dtpDateTo.Value), ToolStripProgressBar1), Nothing)
        dgvOutwardList.Columns.Clear()
        For Each astrColumn As String() In New String()() { _
                New String() {"Job_Number", "Job Number", "HeaderJobNumber"}, _
                New String() {"Message_Type", "Message Type", "HeaderMessageType"}, _
                New String() {"Declaration_Type", "Declaration Type", "HeaderDeclarationType"}, _
                New String() {"Update_Indicator", "Update Indicator", "UpdateUpdateIndicator"}, _
                New String() {"Permit_Number", "Permit Number", "UpdateUpdatePermitNumber"}, _
                New String() {"Exporter", "Exporter", "HeaderExporterName"}, _
                New String() {"Message_Status", "Message Status", "TradeNetMessageStatus"}, _
                New String() {"Message_Reference", "Message Reference", "HeaderMessageReference"}}
            Dim colColumn As New DataGridViewTextBoxColumn
            colColumn.Name = astrColumn(0)
            colColumn.HeaderText = astrColumn(1)
            colColumn.DataPropertyName = astrColumn(2)
            colColumn.ReadOnly = True
            dgvOutwardList.Columns.Add(colColumn)
        Next
        dgvOutwardList.DataSource = mbsOutwardUpdates
        bnOutwardList.BindingSource = mbsOutwardUpdates
        ToolStripProgressBar1.Visible = False
        Cursor = Cursors.Default
    End Sub

    ''' <summary>Opens the chosen update in frmOutwardUpdate, a cancellation in frmCancellation; a sent one stays as it is.</summary>
    Private Sub dgvOutwardList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvOutwardList.DoubleClick, mnuOpen.Click
        Try
            If mbsOutwardUpdates Is Nothing OrElse mbsOutwardUpdates.Current Is Nothing Then Exit Sub
            Dim objUpdate As QuareVel.UC.OutwardUpdate = CType(mbsOutwardUpdates.Current, QuareVel.UC.OutwardUpdate)
            If objUpdate.TradeNetMessageStatus = "S" Then Exit Sub
            ' A cancellation (CNL) opens in the cancellation screen, which updates it as a cancellation.
            If objUpdate.OutwardUpdate.UpdateIndicatorCode = "CNL" Then
                Using frmCancel As New QuareVel.Cancel.frmCancellation(objUpdate)
                    frmCancel.UpdateType = "Cancellation"
                    frmCancel.RecordType = "Edit"
                    frmCancel.CRNumber = tsStatusCRNumber.Text
                    frmCancel.UserID = tsStatusUserID.Text
                    frmCancel.MailboxID = tsStatusMailboxID.Text
                    frmCancel.MessageType = "OUTUPD"
                    frmCancel.Bind_Controls()
                    frmCancel.ShowDialog()
                End Using
                tviewOutwardUpdate_Select(mstrCurrentNode)
                Exit Sub
            End If

            Using frmUpdate As New frmOutwardUpdate(objUpdate)
                frmUpdate.RecordType = "Edit"
                frmUpdate.CRNumber = tsStatusCRNumber.Text
                frmUpdate.UserID = tsStatusUserID.Text
                frmUpdate.MailboxID = tsStatusMailboxID.Text
                frmUpdate.Bind_Controls()

                Dim objReports As New CalnoRix.Reports.Reports
                objReports.Write_Audit_Trail(mstrCRNumber, mstrUserID, "OUTUPD", "Edit OUTUPD Declaration : " & objUpdate.HeaderJobNumber)

                frmUpdate.ShowDialog()
            End Using
            tviewOutwardUpdate_Select(mstrCurrentNode)
        Catch ex As Exception
            Cursor = Cursors.Default
            MessageBox.Show("TradEConnect Error at dgvOutwardList_DoubleClick: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub BindingNavigatorDeleteItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click, DeleteToolStripMenuItem.Click
        Try
            If dgvOutwardList.SelectedRows.Count = 0 Then
                MessageBox.Show("Please select Job Number(s) to delete.", "Delete Outward Update", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If MessageBox.Show("Are you sure you want to delete Selected Job Number(s)?", "Delete Outward Update", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
            For Each rowSelected As DataGridViewRow In dgvOutwardList.SelectedRows
                Dim strJobNumber As String = CStr(rowSelected.Cells("Job_Number").Value)
                Dim objUpdate As New QuareVel.UC.OutwardUpdate(strJobNumber, mstrCRNumber, mstrUserID, "OUTUPD")
                objUpdate.LoadRecord(strJobNumber, mstrCRNumber, mstrUserID, "OUTUPD")
                objUpdate.Delete()
                Dim objReports As New CalnoRix.Reports.Reports
                objReports.Write_Audit_Trail(mstrCRNumber, mstrUserID, "OUTUPD", "Deleted OUTUPD References : OUTUPD-" & strJobNumber)
            Next
            tviewOutwardUpdate_Select(mstrCurrentNode)
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at BindingNavigatorDeleteItem_Click : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub mnuClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Close()
    End Sub

End Class
