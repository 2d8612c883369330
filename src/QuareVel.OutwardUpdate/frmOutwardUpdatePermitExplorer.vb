Imports CalnoRix.Utilities

''' <summary>
''' The Outward update permit (OUTUPT) explorer: the update permits approved between two dates,
''' which can be previewed or deleted. The main window sets DisplayCRNumber, DisplayUserID,
''' DisplayMailboxID and TaskName, then calls Bind_Controls.
''' </summary>
Partial Public Class frmOutwardUpdatePermitExplorer

    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrMailboxID As String
    Private mstrTaskName As String
    Private mbsOutwardUpdatePermits As BindingSource
    Private WithEvents frmRptViewer As CalnoRix.Windows.Control.Base.frmReportViewer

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

    Public Sub Bind_Controls()
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusMailboxID.Text = mstrMailboxID
        tviewOutward.Nodes.Add("OUTUPT").Nodes.Add("Received")
        tviewOutward.ExpandAll()
        ToolStripProgressBar1.Visible = False
        dtpDateTo.Value = Date.Now
        dtpDateFrom.Value = Date.Now.AddDays(-3)
    End Sub

    Private Sub frmOutwardUpdatePermitExplorer_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        tviewOutwardUPT_Select()
    End Sub

    Private Sub tviewOutward_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tviewOutward.AfterSelect
        tviewOutwardUPT_Select()
    End Sub

    ''' <summary>Lists the update permits approved between the two dates.</summary>
    Public Sub tviewOutwardUPT_Select()
        If dtpDateFrom.Value Is Nothing OrElse dtpDateTo.Value Is Nothing OrElse CDate(dtpDateTo.Value) < CDate(dtpDateFrom.Value) Then
            MessageBox.Show("Please select 'Date From' earlier or equal 'Date To'.", "Outward Update Permit", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Cursor = Cursors.WaitCursor
        ToolStripProgressBar1.Visible = True
        mbsOutwardUpdatePermits = New BindingSource(New QuareVel.UC.OutwardUpdatePermits(mstrCRNumber, mstrUserID, "OUTUPT", CDate(dtpDateFrom.Value), CDate(dtpDateTo.Value), ToolStripProgressBar1), Nothing)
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
        dgvOutwardList.DataSource = mbsOutwardUpdatePermits
        bnOutwardList.BindingSource = mbsOutwardUpdatePermits
        ToolStripProgressBar1.Visible = False
        Cursor = Cursors.Default
    End Sub

    ''' <summary>Shows the chosen update permit as the declaration summary report.</summary>
    Private Sub mnuOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOpen.Click, dgvOutwardList.DoubleClick
        Try
            If mbsOutwardUpdatePermits Is Nothing OrElse mbsOutwardUpdatePermits.Current Is Nothing Then
                MessageBox.Show("Please select Job Number from the list before previewing.")
                Exit Sub
            End If
            Dim objOutward As QuareVel.UC.Outward = CType(mbsOutwardUpdatePermits.Current, QuareVel.UC.OutwardUpdatePermit).Outward
            CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(objOutward.Header, objOutward.HeaderRemarks, objOutward.HeaderCustomsProcedureCodes, objOutward.Certificate, objOutward.Cargo, objOutward.CargoTransportEquipments, objOutward.Transports, objOutward.Parties, objOutward.Licences, objOutward.SupportingDocRefs, New QuareVel.UC.Invoices, objOutward.Items, objOutward.Summary, CType(mbsOutwardUpdatePermits.Current, QuareVel.UC.OutwardUpdatePermit).Permit)
            If frmRptViewer IsNot Nothing AndAlso Not frmRptViewer.IsDisposed Then frmRptViewer.Dispose()
            frmRptViewer = New CalnoRix.Windows.Control.Base.frmReportViewer("SUMMARY", False)
            frmRptViewer.WindowState = FormWindowState.Maximized
            frmRptViewer.Show()
        Catch ex As Exception
            MessageBox.Show("TradeConnect Print Preview Error : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub BindingNavigatorDeleteItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click, DeleteToolStripMenuItem.Click
        Try
            If dgvOutwardList.SelectedRows.Count = 0 Then
                MessageBox.Show("Please select Job Number(s) to delete.", "Delete Outward Update Permit", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            If MessageBox.Show("Are you sure you want to delete Selected Job Number(s)?", "Delete Outward Update Permit", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
            For Each rowSelected As DataGridViewRow In dgvOutwardList.SelectedRows
                Dim objPermit As QuareVel.UC.OutwardUpdatePermit = CType(rowSelected.DataBoundItem, QuareVel.UC.OutwardUpdatePermit)
                objPermit.Delete()
                Dim objReports As New CalnoRix.Reports.Reports
                objReports.Write_Audit_Trail(mstrCRNumber, mstrUserID, "OUTUPT", "Deleted OUTUPT References : OUTUPT-" & objPermit.HeaderJobNumber)
            Next
            tviewOutwardUPT_Select()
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
