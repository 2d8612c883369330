Option Explicit On
Option Strict Off

Imports QuareVel.UC
Imports CalnoRix.Reports
Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.Others
Imports CreateXML

Partial Public Class frmInNonPaymentUpdateExplorer
    Inherits System.Windows.Forms.Form

#Region "Class level variables"
    ''' <summary>
    ''' Each status node keeps its own collection. Only the one most recently selected is bound to
    ''' mbsInNonPaymentUpdates.
    ''' </summary>
    Private mobjAMEPartlyCompletedInNonPaymentUpdates As InNonPaymentUpdates
    Private mobjAMECompletedInNonPaymentUpdates As InNonPaymentUpdates
    Private mobjAMESentInNonPaymentUpdates As InNonPaymentUpdates
    Private mobjCNLPartlyCompletedInNonPaymentUpdates As InNonPaymentUpdates
    Private mobjCNLCompletedInNonPaymentUpdates As InNonPaymentUpdates
    Private mobjCNLSentInNonPaymentUpdates As InNonPaymentUpdates
    Private mobjAMEAllInNonPaymentUpdates As InNonPaymentUpdates

    Private mobjCurrentInNonPaymentUpdate As UC.InNonPaymentUpdate

    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrCurrentNode As String

    Private mboltvInNonPaymentUpdate As Boolean
#End Region

    Friend WithEvents tviewInNonPaymentUpdate As System.Windows.Forms.TreeView
    Friend WithEvents tsStatusCRNumber As System.Windows.Forms.ToolStripStatusLabel

#Region "Controls event handling"

    ''' <summary>
    ''' Reloads the grid for the tree node whose text is given, filtered by mdteDateFrom and
    ''' mdteDateTo. Text that matches no Case leaves the list unchanged but still resets the cursor,
    ''' progress bar and add button.
    ''' </summary>
    Public Sub tviewInNonpaymentUpdate_Select(ByVal tvSelectedText As String)
        mstrCurrentNode = tvSelectedText
        ' CalnoRixConstant.MinDate marks an empty date. Because the one-sided cases are caught
        ' first, the "To < From" test only compares two real dates. When both dates are empty they
        ' are equal, so that test falls through to the last check.
        If mdteDateTo = CalnoRixConstant.MinDate And mdteDateFrom <> CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date To'.", "In Non-Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateFrom = CalnoRixConstant.MinDate And mdteDateTo <> CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date From'.", "In Non-Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateTo < mdteDateFrom Then
            MessageBox.Show("'Date FROM' should be earlier or equal 'Date TO'", "In Non-Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateFrom = CalnoRixConstant.MinDate And mdteDateTo = CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date From' and 'Date To'.", "In Non-Payment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Select Case tvSelectedText
            Case "AME - Partly Completed"
                ' The duplicate menu is enabled for Partly Completed and Completed nodes and
                ' disabled for Sent nodes.
                mnuDuplicate.Enabled = True
                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0

                ' The indicator ("AME"/"CNL") and status code ("I", "C", "S") passed here must
                ' stay paired with the node text in the Case label. The progress bar is passed in
                ' so loading can advance it.
                mobjAMEPartlyCompletedInNonPaymentUpdates = New InNonPaymentUpdates(tsStatusCRNumber.Text, tsStatusUserID.Text, "INPUPD", "AME", "I",
                                                                                    mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                ' Sorting happens before binding, so the grid receives the list already in sorted
                ' order.
                mobjAMEPartlyCompletedInNonPaymentUpdates.DoSort()
                ToolStripProgressBar1.Visible = False
                ' The BindingSource is created on the first load only. Later loads reuse it and
                ' just replace its DataSource.
                If IsNothing(mbsInNonPaymentUpdates) Then
                    mbsInNonPaymentUpdates = New BindingSource
                Else
                    mbsInNonPaymentUpdates.DataSource = Nothing
                End If


                mbsInNonPaymentUpdates.DataSource = mobjAMEPartlyCompletedInNonPaymentUpdates
                lblTotalMatch.Text = "There were " & mobjAMEPartlyCompletedInNonPaymentUpdates.Count & " record(s) found."
                If mbsInNonPaymentUpdates.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
                New_Load_List_Choices()

            Case "AME - Completed"

                mnuDuplicate.Enabled = True
                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0

                mobjAMECompletedInNonPaymentUpdates = New InNonPaymentUpdates(tsStatusCRNumber.Text, tsStatusUserID.Text, "INPUPD", "AME", "C",
                                                                              mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                mobjAMECompletedInNonPaymentUpdates.DoSort()
                ToolStripProgressBar1.Visible = False
                If IsNothing(mbsInNonPaymentUpdates) Then
                    mbsInNonPaymentUpdates = New BindingSource
                Else
                    mbsInNonPaymentUpdates.DataSource = Nothing
                End If


                mbsInNonPaymentUpdates.DataSource = mobjAMECompletedInNonPaymentUpdates
                lblTotalMatch.Text = "There were " & mobjAMECompletedInNonPaymentUpdates.Count & " record(s) found."
                If mbsInNonPaymentUpdates.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
                New_Load_List_Choices()

            Case "AME - Sent"

                mnuDuplicate.Enabled = False
                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0

                mobjAMESentInNonPaymentUpdates = New InNonPaymentUpdates(tsStatusCRNumber.Text, tsStatusUserID.Text, "INPUPD", "AME", "S",
                                                                         mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                mobjAMESentInNonPaymentUpdates.DoSort()
                ToolStripProgressBar1.Visible = False
                If IsNothing(mbsInNonPaymentUpdates) Then
                    mbsInNonPaymentUpdates = New BindingSource
                Else
                    mbsInNonPaymentUpdates.DataSource = Nothing
                End If


                mbsInNonPaymentUpdates.DataSource = mobjAMESentInNonPaymentUpdates
                lblTotalMatch.Text = "There were " & mobjAMESentInNonPaymentUpdates.Count & " record(s) found."
                If mbsInNonPaymentUpdates.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
                New_Load_List_Choices()

            Case "CNL - Partly Completed"

                mnuDuplicate.Enabled = True
                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0

                mobjCNLPartlyCompletedInNonPaymentUpdates = New InNonPaymentUpdates(tsStatusCRNumber.Text, tsStatusUserID.Text, "INPUPD", "CNL", "I",
                                                                                    mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                mobjCNLPartlyCompletedInNonPaymentUpdates.DoSort()
                ToolStripProgressBar1.Visible = False
                If IsNothing(mbsInNonPaymentUpdates) Then
                    mbsInNonPaymentUpdates = New BindingSource
                Else
                    mbsInNonPaymentUpdates.DataSource = Nothing
                End If

                mbsInNonPaymentUpdates.DataSource = mobjCNLPartlyCompletedInNonPaymentUpdates
                lblTotalMatch.Text = "There were " & mobjCNLPartlyCompletedInNonPaymentUpdates.Count & " record(s) found."
                If mbsInNonPaymentUpdates.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
                New_Load_List_Choices()

            Case "CNL - Completed"

                mnuDuplicate.Enabled = True
                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0

                mobjCNLCompletedInNonPaymentUpdates = New InNonPaymentUpdates(tsStatusCRNumber.Text, tsStatusUserID.Text, "INPUPD", "CNL", "C",
                                                                              mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                mobjCNLCompletedInNonPaymentUpdates.DoSort()
                ToolStripProgressBar1.Visible = False
                If IsNothing(mbsInNonPaymentUpdates) Then
                    mbsInNonPaymentUpdates = New BindingSource
                Else
                    mbsInNonPaymentUpdates.DataSource = Nothing
                End If

                mbsInNonPaymentUpdates.DataSource = mobjCNLCompletedInNonPaymentUpdates
                lblTotalMatch.Text = "There were " & mobjCNLCompletedInNonPaymentUpdates.Count & " record(s) found."
                If mbsInNonPaymentUpdates.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
                New_Load_List_Choices()

            Case "CNL - Sent"

                mnuDuplicate.Enabled = False
                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0

                mobjCNLSentInNonPaymentUpdates = New InNonPaymentUpdates(tsStatusCRNumber.Text, tsStatusUserID.Text, "INPUPD", "CNL", "S",
                                                                         mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                mobjCNLSentInNonPaymentUpdates.DoSort()
                ToolStripProgressBar1.Visible = False
                If IsNothing(mbsInNonPaymentUpdates) Then
                    mbsInNonPaymentUpdates = New BindingSource
                Else
                    mbsInNonPaymentUpdates.DataSource = Nothing
                End If

                mbsInNonPaymentUpdates.DataSource = mobjCNLSentInNonPaymentUpdates
                lblTotalMatch.Text = "There were " & mobjCNLSentInNonPaymentUpdates.Count & " record(s) found."
                If mbsInNonPaymentUpdates.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
                New_Load_List_Choices()

            ' The root node loads every update indicator and status in one list. Unlike the other
            ' nodes, it neither shows the progress bar nor sets mnuDuplicate, so the menu keeps
            ' whatever state the previous node left.
            Case "INPUPD"

                mobjAMEAllInNonPaymentUpdates = New InNonPaymentUpdates(tsStatusCRNumber.Text, tsStatusUserID.Text, "INPUPD",
                                                                        mdteDateFrom, mdteDateTo, ToolStripProgressBar1, True)
                mobjAMEAllInNonPaymentUpdates.DoSort()
                If IsNothing(mbsInNonPaymentUpdates) Then
                    mbsInNonPaymentUpdates = New BindingSource
                Else
                    mbsInNonPaymentUpdates.DataSource = Nothing
                End If

                mbsInNonPaymentUpdates.DataSource = mobjAMEAllInNonPaymentUpdates
                ' Here the count comes from the BindingSource, while the other nodes count their
                ' collection. Both give the number of rows bound.
                lblTotalMatch.Text = "There were " & mbsInNonPaymentUpdates.Count & " record(s) found."
                If mbsInNonPaymentUpdates.Count = 0 Then
                    lblSearchResultInfo.Visible = True
                Else
                    lblSearchResultInfo.Visible = False
                End If
                New_Load_List_Choices()

        End Select
        Me.Cursor = Cursors.Default

        ToolStripProgressBar1.Visible = False

        ' Adding rows from the navigator stays disabled after every load. The grid click handler
        ' disables it again.
        bnInNonPaymentUpdateList.AddNewItem.Enabled = False
    End Sub

    Private Sub dgvInNonPaymentUpdateList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvInNonPaymentUpdateList.Click
        bnInNonPaymentUpdateList.AddNewItem.Enabled = False
    End Sub

    Private Sub PrintPreviewToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MnuPrintPreview.Click
        Try
            ' Only the last viewer is tracked. It is disposed before a new one is opened.
            If Not IsNothing(frmRptViewer) Then
                If Not frmRptViewer.IsDisposed Then frmRptViewer.Dispose()
            End If

            If Not mbsInNonPaymentUpdates Is Nothing Then
                If Not mbsInNonPaymentUpdates.Current Is Nothing Then
                    ' With Option Strict Off this is a late-bound conversion. If the current item
                    ' is not a UC.InNonPaymentUpdate, it throws into the Catch below.
                    mobjCurrentInNonPaymentUpdate = mbsInNonPaymentUpdates.Current

                    ' Only cancellations pass the update indicator and the update and replacement
                    ' permit numbers to the report XML. Other updates use the shorter overload.
                    If mobjCurrentInNonPaymentUpdate.UpdateUpdateIndicator = "CNL" Then
                        'Write Xml for Reporting ====================
                        CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(mobjCurrentInNonPaymentUpdate.InNonPayment.Header, mobjCurrentInNonPaymentUpdate.InNonPayment.HeaderRemarks, mobjCurrentInNonPaymentUpdate.InNonPayment.HeaderCustomsProcedureCodes,
                                                                                              New UC.Certificate(), mobjCurrentInNonPaymentUpdate.InNonPayment.Cargo, mobjCurrentInNonPaymentUpdate.InNonPayment.CargoTransportEquipments, mobjCurrentInNonPaymentUpdate.InNonPayment.Transports,
                                                                                              mobjCurrentInNonPaymentUpdate.InNonPayment.Parties, mobjCurrentInNonPaymentUpdate.InNonPayment.Licences, mobjCurrentInNonPaymentUpdate.InNonPayment.SupportingDocRefs,
                                                                                              mobjCurrentInNonPaymentUpdate.InNonPayment.Invoices, mobjCurrentInNonPaymentUpdate.InNonPayment.Items, mobjCurrentInNonPaymentUpdate.InNonPayment.Summary, New UC.Permit(), mobjCurrentInNonPaymentUpdate.UpdateUpdateIndicator,
                                                                                              mobjCurrentInNonPaymentUpdate.InNonPaymentUpdate.UpdatePermitNumber, mobjCurrentInNonPaymentUpdate.InNonPaymentUpdate.ReplacementPermitNumber)
                    Else
                        CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(mobjCurrentInNonPaymentUpdate.InNonPayment.Header, mobjCurrentInNonPaymentUpdate.InNonPayment.HeaderRemarks, mobjCurrentInNonPaymentUpdate.InNonPayment.HeaderCustomsProcedureCodes,
                                                                                              New UC.Certificate(), mobjCurrentInNonPaymentUpdate.InNonPayment.Cargo, mobjCurrentInNonPaymentUpdate.InNonPayment.CargoTransportEquipments, mobjCurrentInNonPaymentUpdate.InNonPayment.Transports,
                                                                                              mobjCurrentInNonPaymentUpdate.InNonPayment.Parties, mobjCurrentInNonPaymentUpdate.InNonPayment.Licences, mobjCurrentInNonPaymentUpdate.InNonPayment.SupportingDocRefs,
                                                                                              mobjCurrentInNonPaymentUpdate.InNonPayment.Invoices, mobjCurrentInNonPaymentUpdate.InNonPayment.Items, mobjCurrentInNonPaymentUpdate.InNonPayment.Summary, New UC.Permit())
                    End If


                    ' The viewer is created only after the XML write returns. If the write throws,
                    ' no viewer opens.
                    frmRptViewer = New frmReportViewer("SUMMARY")
                    frmRptViewer.WindowState = FormWindowState.Maximized
                    frmRptViewer.Show()
                    mobjCurrentInNonPaymentUpdate = Nothing
                Else

                    MessageBox.Show("Please kindly select from the list before previewing.")
                    Exit Sub
                End If
            Else

                MessageBox.Show("Please kindly select from the list before previewing.")
                Exit Sub
            End If
        Catch objException As Exception
            MessageBox.Show("TradeConnect Print Preview Error : " & objException.Message & ". Error has been logged")
            ' The local log is written only for administrators. The error database log is written
            ' for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(objException)
        Finally
            ' This runs on every path, including the Exit Sub branches above.
            FlushMemory()
        End Try
    End Sub

    Private Sub BindingNavigatorDeleteItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click, DeleteToolStripMenuItem.Click
        Dim intDialogResult As Integer = 0
        Dim intI As Integer = 0
        Dim intRowIndex As Integer
        Dim strJobNumber, strMessageType As String

        strJobNumber = ""
        Try
            Dim intSelected As Integer
            ' The number of selected rows sets both the loop bound and the progress bar maximum.
            intSelected = dgvInNonPaymentUpdateList.Rows.GetRowCount(DataGridViewElementStates.Selected)
            If intSelected = 0 Then
                MessageBox.Show("Please select document(s) to delete.", "Delete In Non-Payment Update", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If

            ' MessageBox.Show returns a DialogResult, stored here as an Integer. Only No cancels.
            intDialogResult = MessageBox.Show("Are you sure you want to delete Selected Job Number(s)?",
                                       "Delete In Non-Payment Update",
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If intDialogResult = Windows.Forms.DialogResult.No Then Exit Sub

            ToolStripProgressBar1.Visible = True
            ToolStripProgressBar1.Step = 1
            ToolStripProgressBar1.Value = 0
            ToolStripProgressBar1.Maximum = intSelected

            For intI = 0 To intSelected - 1
                intRowIndex = dgvInNonPaymentUpdateList.Rows.IndexOf(dgvInNonPaymentUpdateList.SelectedRows(intI))
                ' The grid must have columns named "Job_Number" and "Message_Type". The displayed
                ' (formatted) text is used as the key and in the audit message.
                strJobNumber = dgvInNonPaymentUpdateList.Rows(intRowIndex).Cells("Job_Number").FormattedValue.ToString()
                strMessageType = dgvInNonPaymentUpdateList.Rows(intRowIndex).Cells("Message_Type").FormattedValue.ToString()

                dgvInNonPaymentUpdateList.SelectedRows(intI).Selected = True
                ' The update is identified by job number together with mstrCRNumber and
                ' mstrUserID, not by the status bar text used when loading.
                Dim objInNonPaymentUpdate As New UC.InNonPaymentUpdate(strJobNumber, mstrCRNumber, mstrUserID, "INPUPD")
                objInNonPaymentUpdate.Delete()
                objInNonPaymentUpdate = Nothing
                Dim objReports As New CalnoRix.Reports.Reports
                ' The audit entry is written only after Delete returns. If a Delete throws, the
                ' loop stops there: rows already deleted keep their audit entries, and later
                ' selected rows are neither deleted nor audited.
                objReports.Write_Audit_Trail(Me.mstrCRNumber, Me.mstrUserID, "INPUPD", "Deleted INPUPD References : " & strMessageType & "-" & strJobNumber)
                objReports = Nothing
                ToolStripProgressBar1.PerformStep()
            Next

            bnInNonPaymentUpdateList.Refresh()
            dgvInNonPaymentUpdateList.Refresh()

            ' The folder shown is read again, so the deleted rows go: the tree may have no node
            ' selected.
            tviewInNonpaymentUpdate_Select(mstrCurrentNode)
        Catch objException As Exception
            MessageBox.Show("TradEConnect Error at BindingNavigatorDeleteItem : " & objException.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(objException)
            End If
            TradEConnectDC.ErrorDatabase.LogException(objException)
        Finally
            ' The progress bar is hidden even when a deletion fails partway.
            ToolStripProgressBar1.Visible = False
            FlushMemory()
        End Try
    End Sub

    Private Sub tviewInNonPaymentUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tviewInNonPaymentUpdate.Click
        mboltvInNonPaymentUpdate = True
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' This is a one-shot timer: it disables itself on every tick. It reloads the list only when a
    ''' caller has set mboltvInNonPaymentUpdate, and only when a tree node is selected.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If mboltvInNonPaymentUpdate Then
            mboltvInNonPaymentUpdate = False
            If Not tviewInNonPaymentUpdate.SelectedNode Is Nothing Then
                tviewInNonpaymentUpdate_Select(tviewInNonPaymentUpdate.SelectedNode.Text)
            End If
        End If
        Timer1.Enabled = False
    End Sub


    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

#Region "DTP Handles"

    ''' <summary>
    ''' Any validated edit of either date selects the first tree node. An empty picker is stored as
    ''' the MinDate marker. Errors are swallowed, so a failed conversion keeps the previous date.
    ''' </summary>
    Private Sub dtpDateFrom_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                        Handles dtpDateFrom.Validated
        Dim date_picker As CalnoRixNullableDateTimePicker = CType(sender, CalnoRixNullableDateTimePicker)
        tviewInNonPaymentUpdate.SelectedNode = tviewInNonPaymentUpdate.Nodes(0)
        Try
            If Not date_picker.Value Is Nothing Then
                mdteDateFrom = CDate(date_picker.Value)
            Else
                mdteDateFrom = CalnoRixConstant.MinDate()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dtpDateTo_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                            Handles dtpDateTo.Validated
        Dim date_picker As CalnoRixNullableDateTimePicker = CType(sender, CalnoRixNullableDateTimePicker)
        tviewInNonPaymentUpdate.SelectedNode = tviewInNonPaymentUpdate.Nodes(0)
        Try
            If Not date_picker.Value Is Nothing Then
                mdteDateTo = CDate(date_picker.Value)
            Else
                mdteDateTo = CalnoRixConstant.MinDate()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only a change to Date From reloads the current node. A change to Date To is picked up on the
    ''' next reload.
    ''' </summary>
    Private Sub dtpDateFrom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                                Handles dtpDateFrom.ValueChanged
        Dim date_picker As CalnoRixNullableDateTimePicker = CType(sender, CalnoRixNullableDateTimePicker)

        Try
            If Not date_picker.Value Is Nothing Then
                ' This stops Date To from being set earlier than Date From in the picker.
                dtpDateTo.MinDate = dtpDateFrom.Value
                mdteDateFrom = CDate(date_picker.Value)
            Else
                dtpDateTo.MinDate = DateTimePicker.MinimumDateTime
                mdteDateFrom = CalnoRixConstant.MinDate()
            End If

            ' Reloading happens only once mbolLoaded is True, so setting values before that does
            ' not query.
            If mbolLoaded Then
                ' Visual Basic runs only the first Case that matches, so "INPUPD" always reaches
                ' the first branch and the later "INPUPD" entries never match. Each other node
                ' reloads itself with the new start date.
                Select Case mstrCurrentNode
                    Case "INPUPD"
                        tviewInNonpaymentUpdate_Select("INPUPD")
                    Case "INPUPD", "AME - Partly Completed"
                        tviewInNonpaymentUpdate_Select("AME - Partly Completed")
                    Case "INPUPD", "AME - Completed"
                        tviewInNonpaymentUpdate_Select("AME - Completed")
                    Case "INPUPD", "AME - Sent"
                        tviewInNonpaymentUpdate_Select("AME - Sent")
                    Case "INPUPD", "CNL - Partly Completed"
                        tviewInNonpaymentUpdate_Select("CNL - Partly Completed")
                    Case "INPUPD", "CNL - Completed"
                        tviewInNonpaymentUpdate_Select("CNL - Completed")
                    Case "INPUPD", "CNL - Sent"
                        tviewInNonpaymentUpdate_Select("CNL - Sent")
                End Select
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ToolStripProgressBar1.Visible = False
            MessageBox.Show("TradEConnect Error at dtpDateFrom_ValueChanged : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

#End Region

#End Region

End Class
