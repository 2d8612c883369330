Partial Class frmOutwardUpdateExplorer
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.tviewOutward = New System.Windows.Forms.TreeView()
        Me.pnlDates = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.dtpDateFrom = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dtpDateTo = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker()
        Me.dgvOutwardList = New System.Windows.Forms.DataGridView()
        Me.bnOutwardList = New System.Windows.Forms.BindingNavigator(True)
        Me.statStripOutward = New System.Windows.Forms.StatusStrip()
        Me.tsStatusCRNumber = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusUserID = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusMailboxID = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dgvOutwardList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tree and list
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Size = New System.Drawing.Size(1000, 578)
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.SplitterDistance = 180
        Me.SplitContainer1.Panel1.Controls.Add(Me.tviewOutward)
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgvOutwardList)
        Me.SplitContainer1.Panel2.Controls.Add(Me.bnOutwardList)
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlDates)
        Me.tviewOutward.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tviewOutward.HideSelection = False
        Me.tviewOutward.Name = "tviewOutward"
        Me.pnlDates.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlDates.Height = 32
        Me.pnlDates.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.dtpDateFrom, Me.Label2, Me.dtpDateTo})
        Me.Label1.Text = "Date From :"
        Me.Label1.SetBounds(5, 8, 70, 16)
        Me.dtpDateFrom.Name = "dtpDateFrom"
        Me.dtpDateFrom.SetBounds(78, 5, 200, 20)
        Me.Label2.Text = "Date To :"
        Me.Label2.SetBounds(290, 8, 60, 16)
        Me.dtpDateTo.Name = "dtpDateTo"
        Me.dtpDateTo.SetBounds(352, 5, 200, 20)
        Me.dgvOutwardList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvOutwardList.Name = "dgvOutwardList"
        Me.dgvOutwardList.AllowUserToAddRows = False
        Me.dgvOutwardList.AutoGenerateColumns = False
        Me.dgvOutwardList.ReadOnly = True
        Me.dgvOutwardList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvOutwardList.ContextMenuStrip = Me.ContextMenuStrip1
        '
        'navigator: its delete button deletes the selected records from the database
        '
        Me.bnOutwardList.Name = "bnOutwardList"
        Me.BindingNavigatorDeleteItem = Me.bnOutwardList.DeleteItem
        Me.bnOutwardList.DeleteItem = Nothing
        Me.BindingNavigatorDeleteItem.Enabled = True
        Me.bnOutwardList.AddNewItem.Visible = False
        '
        'status strip
        '
        Me.statStripOutward.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsStatusCRNumber, Me.tsStatusUserID, Me.tsStatusMailboxID, Me.ToolStripProgressBar1})
        Me.tsStatusCRNumber.Name = "tsStatusCRNumber"
        Me.tsStatusUserID.Name = "tsStatusUserID"
        Me.tsStatusMailboxID.Name = "tsStatusMailboxID"
        '
        'context menu
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuOpen, Me.DeleteToolStripMenuItem, New System.Windows.Forms.ToolStripSeparator(), Me.mnuClose})
        Me.mnuOpen.Text = "&Edit"
        Me.DeleteToolStripMenuItem.Text = "De&lete"
        Me.mnuClose.Text = "&Close"
        '
        'frmOutwardUpdateExplorer
        '
        Me.ClientSize = New System.Drawing.Size(1000, 600)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.statStripOutward)
        Me.Name = "frmOutwardUpdateExplorer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "OUTUPD - Explorer"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dgvOutwardList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents tviewOutward As System.Windows.Forms.TreeView
    Friend WithEvents pnlDates As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dtpDateFrom As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents dtpDateTo As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents dgvOutwardList As System.Windows.Forms.DataGridView
    Friend WithEvents bnOutwardList As System.Windows.Forms.BindingNavigator
    Friend WithEvents BindingNavigatorDeleteItem As System.Windows.Forms.ToolStripItem
    Friend WithEvents statStripOutward As System.Windows.Forms.StatusStrip
    Friend WithEvents tsStatusCRNumber As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusUserID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusMailboxID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
End Class
