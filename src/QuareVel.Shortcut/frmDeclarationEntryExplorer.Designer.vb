Partial Class frmDeclarationEntryExplorer
    Inherits System.Windows.Forms.Form

    Friend WithEvents tviewDeclaration As System.Windows.Forms.TreeView
    Friend WithEvents btnCreate As System.Windows.Forms.Button
    Friend WithEvents statStripDeclaration As System.Windows.Forms.StatusStrip
    Friend WithEvents tsStatusCRNumber As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusUserID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusMailboxID As System.Windows.Forms.ToolStripStatusLabel

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tviewDeclaration = New System.Windows.Forms.TreeView()
        Me.btnCreate = New System.Windows.Forms.Button()
        Me.statStripDeclaration = New System.Windows.Forms.StatusStrip()
        Me.tsStatusCRNumber = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusUserID = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusMailboxID = New System.Windows.Forms.ToolStripStatusLabel()
        Me.statStripDeclaration.SuspendLayout()
        Me.SuspendLayout()
        Me.tviewDeclaration.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) Or System.Windows.Forms.AnchorStyles.Left) Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tviewDeclaration.HideSelection = False
        Me.tviewDeclaration.Location = New System.Drawing.Point(8, 8)
        Me.tviewDeclaration.Name = "tviewDeclaration"
        Me.tviewDeclaration.Size = New System.Drawing.Size(404, 262)
        Me.btnCreate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCreate.Location = New System.Drawing.Point(312, 278)
        Me.btnCreate.Name = "btnCreate"
        Me.btnCreate.Size = New System.Drawing.Size(100, 26)
        Me.btnCreate.Text = "&Create New"
        Me.statStripDeclaration.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsStatusCRNumber, Me.tsStatusUserID, Me.tsStatusMailboxID})
        Me.statStripDeclaration.Name = "statStripDeclaration"
        Me.tsStatusCRNumber.Name = "tsStatusCRNumber"
        Me.tsStatusUserID.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.tsStatusUserID.Name = "tsStatusUserID"
        Me.tsStatusMailboxID.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.tsStatusMailboxID.Name = "tsStatusMailboxID"
        Me.AcceptButton = Me.btnCreate
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(420, 334)
        Me.Controls.Add(Me.tviewDeclaration)
        Me.Controls.Add(Me.btnCreate)
        Me.Controls.Add(Me.statStripDeclaration)
        Me.Name = "frmDeclarationEntryExplorer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Create New Declaration"
        Me.statStripDeclaration.ResumeLayout(False)
        Me.statStripDeclaration.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
