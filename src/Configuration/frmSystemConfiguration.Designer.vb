<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSystemConfiguration
    Inherits CalnoRix.Windows.Control.Base.frmEditBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.XPander1 = New XPanderControl.XPander
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.PnlSystemDirectories1 = New Configuration.pnlSystemDirectories
        Me.PnlOthers1 = New Configuration.pnlOthers
        Me.PnlCustomsValue1 = New Configuration.pnlCustomsValue
        Me.PnlCompanyProfile1 = New Configuration.pnlCompanyProfile
        CType(Me.erpMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.XPander1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(562, 337)
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(650, 337)
        '
        'btnRules
        '
        Me.btnRules.Location = New System.Drawing.Point(8, 337)
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.PaneCaption1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(730, 366)
        Me.PaneCaption1.TabIndex = 3
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Top
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.BackColor = System.Drawing.Color.Lavender
        Me.SplitContainer1.Panel1.Controls.Add(Me.XPander1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.BackColor = System.Drawing.Color.Lavender
        Me.SplitContainer1.Panel2.Controls.Add(Me.PnlSystemDirectories1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PnlOthers1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PnlCustomsValue1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PnlCompanyProfile1)
        Me.SplitContainer1.Size = New System.Drawing.Size(730, 317)
        Me.SplitContainer1.SplitterDistance = 116
        Me.SplitContainer1.TabIndex = 4
        '
        'XPander1
        '
        Me.XPander1.BackColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(223, Byte), Integer), CType(CType(247, Byte), Integer))
        Me.XPander1.CaptionColor = System.Drawing.Color.FromArgb(CType(CType(198, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(248, Byte), Integer))
        Me.XPander1.CaptionFont = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Bold)
        Me.XPander1.CaptionText = "Items"
        Me.XPander1.CaptionTextColor = System.Drawing.Color.FromArgb(CType(CType(33, Byte), Integer), CType(CType(93, Byte), Integer), CType(CType(198, Byte), Integer))
        Me.XPander1.CaptionTextHighlightColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(142, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.XPander1.Controls.Add(Me.ListView1)
        Me.XPander1.Location = New System.Drawing.Point(12, 12)
        Me.XPander1.Name = "XPander1"
        Me.XPander1.Padding = New System.Windows.Forms.Padding(0, 25, 0, 0)
        Me.XPander1.Size = New System.Drawing.Size(90, 295)
        Me.XPander1.TabIndex = 4
        '
        'ListView1
        '
        Me.ListView1.Activation = System.Windows.Forms.ItemActivation.OneClick
        Me.ListView1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.ListView1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ListView1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListView1.Location = New System.Drawing.Point(4, 32)
        Me.ListView1.MultiSelect = False
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(80, 259)
        Me.ListView1.TabIndex = 3
        Me.ListView1.UseCompatibleStateImageBehavior = False
        '
        'PnlSystemDirectories1
        '
        Me.PnlSystemDirectories1.BackColor = System.Drawing.Color.Lavender
        Me.PnlSystemDirectories1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PnlSystemDirectories1.Location = New System.Drawing.Point(180, 203)
        Me.PnlSystemDirectories1.Name = "PnlSystemDirectories1"
        Me.PnlSystemDirectories1.Size = New System.Drawing.Size(164, 113)
        Me.PnlSystemDirectories1.TabIndex = 3
        '
        'PnlOthers1
        '
        Me.PnlOthers1.BackColor = System.Drawing.Color.Lavender
        Me.PnlOthers1.Location = New System.Drawing.Point(16, 203)
        Me.PnlOthers1.Name = "PnlOthers1"
        Me.PnlOthers1.Size = New System.Drawing.Size(158, 113)
        Me.PnlOthers1.TabIndex = 2
        '
        'PnlCustomsValue1
        '
        Me.PnlCustomsValue1.BackColor = System.Drawing.Color.Lavender
        Me.PnlCustomsValue1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PnlCustomsValue1.Location = New System.Drawing.Point(180, 12)
        Me.PnlCustomsValue1.Name = "PnlCustomsValue1"
        Me.PnlCustomsValue1.Size = New System.Drawing.Size(164, 185)
        Me.PnlCustomsValue1.TabIndex = 1
        '
        'PnlCompanyProfile1
        '
        Me.PnlCompanyProfile1.BackColor = System.Drawing.Color.Lavender
        Me.PnlCompanyProfile1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PnlCompanyProfile1.Location = New System.Drawing.Point(16, 12)
        Me.PnlCompanyProfile1.Name = "PnlCompanyProfile1"
        Me.PnlCompanyProfile1.Size = New System.Drawing.Size(158, 185)
        Me.PnlCompanyProfile1.TabIndex = 0
        '
        'frmSystemConfiguration
        '
        Me.CancelButton = Nothing
        Me.ClientSize = New System.Drawing.Size(730, 366)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Name = "frmSystemConfiguration"
        Me.Text = "Maintenance - System Configuration"
        Me.Controls.SetChildIndex(Me.PaneCaption1, 0)
        Me.Controls.SetChildIndex(Me.SplitContainer1, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.btnRules, 0)
        CType(Me.erpMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.XPander1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents XPander1 As XPanderControl.XPander
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents PnlSystemDirectories1 As Configuration.pnlSystemDirectories
    Friend WithEvents PnlOthers1 As Configuration.pnlOthers
    Friend WithEvents PnlCustomsValue1 As Configuration.pnlCustomsValue
    Friend WithEvents PnlCompanyProfile1 As Configuration.pnlCompanyProfile
End Class
