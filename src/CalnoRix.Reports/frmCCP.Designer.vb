<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCCP
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.crvCCP = New CrystalDecisions.Windows.Forms.CrystalReportViewer
        Me.SuspendLayout()
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'crvCCP
        '
        Me.crvCCP.ActiveViewIndex = -1
        Me.crvCCP.AutoScroll = True
        Me.crvCCP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.crvCCP.DisplayBackgroundEdge = False
        Me.crvCCP.DisplayGroupTree = False
        Me.crvCCP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.crvCCP.EnableToolTips = False
        Me.crvCCP.Location = New System.Drawing.Point(0, 0)
        Me.crvCCP.Name = "crvCCP"
        Me.crvCCP.SelectionFormula = ""
        Me.crvCCP.ShowCloseButton = False
        Me.crvCCP.ShowGroupTreeButton = False
        Me.crvCCP.ShowRefreshButton = False
        Me.crvCCP.Size = New System.Drawing.Size(292, 266)
        Me.crvCCP.TabIndex = 1
        Me.crvCCP.ViewTimeSelectionFormula = ""
        '
        'frmCCP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 266)
        Me.Controls.Add(Me.crvCCP)
        Me.Name = "frmCCP"
        Me.Text = "Communication Report Viewer"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents crvCCP As CrystalDecisions.Windows.Forms.CrystalReportViewer

End Class
