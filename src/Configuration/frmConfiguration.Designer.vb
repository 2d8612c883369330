<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConfiguration
    Inherits CalnoRix.Windows.Control.Base.frmEditBase

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If IsNothing(components) = False Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.Panel3 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.Splitter1 = New System.Windows.Forms.Splitter
        Me.Panel2 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.XPander1 = New XPanderControl.XPander
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.PnlSystemDirectories1 = New pnlSystemDirectories
        Me.PnlOthers1 = New pnlOthers
        Me.PnlCustomsValue1 = New pnlCustomsValue
        Me.PnlCompanyProfile1 = New pnlCompanyProfile
        CType(Me.erpMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.XPander1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.SystemColors.Control
        Me.btnOK.Location = New System.Drawing.Point(554, 328)
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Control
        Me.btnCancel.Location = New System.Drawing.Point(642, 328)
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnRules
        '
        Me.btnRules.BackColor = System.Drawing.SystemColors.Control
        Me.btnRules.Location = New System.Drawing.Point(8, 328)
        Me.btnRules.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Splitter1)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Panel1.InactiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel1.InactiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel1.Location = New System.Drawing.Point(-8, -8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(746, 320)
        Me.Panel1.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel3.Controls.Add(Me.PnlSystemDirectories1)
        Me.Panel3.Controls.Add(Me.PnlOthers1)
        Me.Panel3.Controls.Add(Me.PnlCustomsValue1)
        Me.Panel3.Controls.Add(Me.PnlCompanyProfile1)
        Me.Panel3.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Panel3.InactiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel3.InactiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel3.Location = New System.Drawing.Point(143, 0)
        Me.Panel3.Controls.SetChildIndex(Me.PnlCompanyProfile1, 0)
        Me.Panel3.Controls.SetChildIndex(Me.PnlCustomsValue1, 0)
        Me.Panel3.Controls.SetChildIndex(Me.PnlOthers1, 0)
        Me.Panel3.Controls.SetChildIndex(Me.PnlSystemDirectories1, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(589, 320)
        Me.Panel3.TabIndex = 2
        '
        'Splitter1
        '
        Me.Splitter1.Location = New System.Drawing.Point(140, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(3, 320)
        Me.Splitter1.TabIndex = 1
        Me.Splitter1.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.XPander1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel2.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Panel2.InactiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel2.InactiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(140, 320)
        Me.Panel2.TabIndex = 0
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
        Me.XPander1.Location = New System.Drawing.Point(15, 20)
        Me.XPander1.Name = "XPander1"
        Me.XPander1.Padding = New System.Windows.Forms.Padding(0, 25, 0, 0)
        Me.XPander1.Size = New System.Drawing.Size(90, 295)
        Me.XPander1.TabIndex = 3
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
        Me.PnlSystemDirectories1.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PnlSystemDirectories1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PnlSystemDirectories1.Location = New System.Drawing.Point(146, 10)
        Me.PnlSystemDirectories1.Name = "PnlSystemDirectories1"
        Me.PnlSystemDirectories1.Size = New System.Drawing.Size(576, 291)
        Me.PnlSystemDirectories1.TabIndex = 6
        '
        'PnlOthers1
        '
        Me.PnlOthers1.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PnlOthers1.Location = New System.Drawing.Point(146, 10)
        Me.PnlOthers1.Name = "PnlOthers1"
        Me.PnlOthers1.Size = New System.Drawing.Size(576, 152)
        Me.PnlOthers1.TabIndex = 5
        '
        'PnlCustomsValue1
        '
        Me.PnlCustomsValue1.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PnlCustomsValue1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PnlCustomsValue1.Location = New System.Drawing.Point(146, 10)
        Me.PnlCustomsValue1.Name = "PnlCustomsValue1"
        Me.PnlCustomsValue1.Size = New System.Drawing.Size(576, 152)
        Me.PnlCustomsValue1.TabIndex = 4
        '
        'PnlCompanyProfile1
        '
        Me.PnlCompanyProfile1.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PnlCompanyProfile1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PnlCompanyProfile1.Location = New System.Drawing.Point(146, 10)
        Me.PnlCompanyProfile1.Name = "PnlCompanyProfile1"
        Me.PnlCompanyProfile1.Size = New System.Drawing.Size(576, 200)
        Me.PnlCompanyProfile1.TabIndex = 3
        '
        'frmConfiguration
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.Lavender
        Me.ClientSize = New System.Drawing.Size(730, 366)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmConfiguration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Maintenance - System Configuration"
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.btnRules, 0)
        CType(Me.erpMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.XPander1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PnlCompanyProfile1 As pnlCompanyProfile
    Friend WithEvents PnlCustomsValue1 As pnlCustomsValue
    Friend WithEvents PnlOthers1 As pnlOthers
    Friend WithEvents PnlSystemDirectories1 As pnlSystemDirectories
    Friend WithEvents Panel1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents Panel2 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents Panel3 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents XPander1 As XPanderControl.XPander
End Class
