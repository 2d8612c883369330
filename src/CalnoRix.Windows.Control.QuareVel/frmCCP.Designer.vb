<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCCP
    Inherits System.Windows.Forms.Form

    'Form esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.crvCCP = New CrystalDecisions.Windows.Forms.CrystalReportViewer
        Me.SuspendLayout()
        '
        'crvCCP
        '
        Me.crvCCP.ActiveViewIndex = -1
        Me.crvCCP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.crvCCP.DisplayBackgroundEdge = False
        Me.crvCCP.DisplayGroupTree = False
        Me.crvCCP.Dock = System.Windows.Forms.DockStyle.Fill
        Me.crvCCP.EnableToolTips = False
        Me.crvCCP.Location = New System.Drawing.Point(0, 0)
        Me.crvCCP.Name = "crvCCP"
        Me.crvCCP.ReportSource = ""
        Me.crvCCP.SelectionFormula = ""
        Me.crvCCP.ShowCloseButton = False
        Me.crvCCP.ShowGroupTreeButton = False
        Me.crvCCP.ShowRefreshButton = False
        Me.crvCCP.Size = New System.Drawing.Size(292, 273)
        Me.crvCCP.TabIndex = 1
        Me.crvCCP.ViewTimeSelectionFormula = ""
        '
        'frmCCP
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 273)
        Me.Controls.Add(Me.crvCCP)
        Me.Name = "frmCCP"
        Me.Text = "frmCCP"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents crvCCP As CrystalDecisions.Windows.Forms.CrystalReportViewer
End Class
