<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPartyTrader
    Inherits CalnoRix.Windows.Control.Base.frmEditBase

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblPartyShortCode As System.Windows.Forms.Label
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents txtInhouseShortCode As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtNextTab1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtNextTab2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtNextTab3 As System.Windows.Forms.TextBox
    Friend WithEvents tabPartyTrader As System.Windows.Forms.TabControl
    Friend WithEvents tpgCompanyInfo As System.Windows.Forms.TabPage
    Friend WithEvents tpgContactPerson As System.Windows.Forms.TabPage
    Friend WithEvents tpgSupplierManufacturerInfo As System.Windows.Forms.TabPage
    Friend WithEvents tpgRemarks As System.Windows.Forms.TabPage
    Friend WithEvents PnlCompanyInfo1 As pnlCompanyInfo
    Friend WithEvents PnlContactPerson1 As pnlContactPerson
    Friend WithEvents PnlSupplierManufacturer1 As pnlSupplierManufacturer
    Friend WithEvents PnlRemarks1 As pnlRemarks
    Friend WithEvents lblGuide As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents tpFieldLength As System.Windows.Forms.ToolTip

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.txtInhouseShortCode = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblPartyShortCode = New System.Windows.Forms.Label
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.tabPartyTrader = New System.Windows.Forms.TabControl
        Me.tpgCompanyInfo = New System.Windows.Forms.TabPage
        Me.PnlCompanyInfo1 = New pnlCompanyInfo
        Me.txtNextTab1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.tpgContactPerson = New System.Windows.Forms.TabPage
        Me.PnlContactPerson1 = New pnlContactPerson
        Me.txtNextTab2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.tpgSupplierManufacturerInfo = New System.Windows.Forms.TabPage
        Me.PnlSupplierManufacturer1 = New pnlSupplierManufacturer
        Me.txtNextTab3 = New System.Windows.Forms.TextBox
        Me.tpgRemarks = New System.Windows.Forms.TabPage
        Me.PnlRemarks1 = New pnlRemarks
        Me.lblGuide = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tpFieldLength = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.erpMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabPartyTrader.SuspendLayout()
        Me.tpgCompanyInfo.SuspendLayout()
        Me.tpgContactPerson.SuspendLayout()
        Me.tpgSupplierManufacturerInfo.SuspendLayout()
        Me.tpgRemarks.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(521, 476)
        Me.btnOK.TabIndex = 60
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(609, 476)
        Me.btnCancel.TabIndex = 61
        '
        'btnRules
        '
        Me.btnRules.Location = New System.Drawing.Point(8, 476)
        Me.btnRules.TabIndex = 62
        '
        'txtInhouseShortCode
        '
        Me.txtInhouseShortCode.BackColor = System.Drawing.SystemColors.Window
        Me.txtInhouseShortCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtInhouseShortCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtInhouseShortCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtInhouseShortCode.Location = New System.Drawing.Point(192, 8)
        Me.txtInhouseShortCode.Mandatory = False
        Me.txtInhouseShortCode.MaxLength = 20
        Me.txtInhouseShortCode.Name = "txtInhouseShortCode"
        Me.txtInhouseShortCode.Size = New System.Drawing.Size(171, 20)
        Me.txtInhouseShortCode.TabIndex = 0
        '
        'lblPartyShortCode
        '
        Me.lblPartyShortCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblPartyShortCode.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblPartyShortCode.Location = New System.Drawing.Point(32, 8)
        Me.lblPartyShortCode.Name = "lblPartyShortCode"
        Me.lblPartyShortCode.Size = New System.Drawing.Size(160, 20)
        Me.lblPartyShortCode.TabIndex = 63
        Me.lblPartyShortCode.Text = "Party In-house/Short Code :"
        Me.lblPartyShortCode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.PaneCaption1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(697, 508)
        Me.PaneCaption1.TabIndex = 24
        '
        'tabPartyTrader
        '
        Me.tabPartyTrader.Controls.Add(Me.tpgCompanyInfo)
        Me.tabPartyTrader.Controls.Add(Me.tpgContactPerson)
        Me.tabPartyTrader.Controls.Add(Me.tpgSupplierManufacturerInfo)
        Me.tabPartyTrader.Controls.Add(Me.tpgRemarks)
        Me.tabPartyTrader.Location = New System.Drawing.Point(8, 40)
        Me.tabPartyTrader.Name = "tabPartyTrader"
        Me.tabPartyTrader.SelectedIndex = 0
        Me.tabPartyTrader.Size = New System.Drawing.Size(688, 431)
        Me.tabPartyTrader.TabIndex = 1
        '
        'tpgCompanyInfo
        '
        Me.tpgCompanyInfo.BackColor = System.Drawing.Color.White
        Me.tpgCompanyInfo.Controls.Add(Me.PnlCompanyInfo1)
        Me.tpgCompanyInfo.Controls.Add(Me.txtNextTab1)
        Me.tpgCompanyInfo.Location = New System.Drawing.Point(4, 22)
        Me.tpgCompanyInfo.Name = "tpgCompanyInfo"
        Me.tpgCompanyInfo.Size = New System.Drawing.Size(680, 405)
        Me.tpgCompanyInfo.TabIndex = 0
        Me.tpgCompanyInfo.Text = "Company Info"
        Me.tpgCompanyInfo.UseVisualStyleBackColor = True
        '
        'PnlCompanyInfo1
        '
        Me.PnlCompanyInfo1.CodePartyTrader = Nothing
        Me.PnlCompanyInfo1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PnlCompanyInfo1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.PnlCompanyInfo1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.PnlCompanyInfo1.Location = New System.Drawing.Point(4, 4)
        Me.PnlCompanyInfo1.Name = "PnlCompanyInfo1"
        Me.PnlCompanyInfo1.Size = New System.Drawing.Size(673, 399)
        Me.PnlCompanyInfo1.TabIndex = 26
        '
        'txtNextTab1
        '
        Me.txtNextTab1.BackColor = System.Drawing.SystemColors.Window
        Me.txtNextTab1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtNextTab1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtNextTab1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtNextTab1.Location = New System.Drawing.Point(633, 270)
        Me.txtNextTab1.Mandatory = False
        Me.txtNextTab1.Name = "txtNextTab1"
        Me.txtNextTab1.ReadOnly = True
        Me.txtNextTab1.Size = New System.Drawing.Size(16, 13)
        Me.txtNextTab1.TabIndex = 27
        Me.txtNextTab1.Text = "->"
        Me.txtNextTab1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tpgContactPerson
        '
        Me.tpgContactPerson.BackColor = System.Drawing.Color.White
        Me.tpgContactPerson.Controls.Add(Me.PnlContactPerson1)
        Me.tpgContactPerson.Controls.Add(Me.txtNextTab2)
        Me.tpgContactPerson.Location = New System.Drawing.Point(4, 22)
        Me.tpgContactPerson.Name = "tpgContactPerson"
        Me.tpgContactPerson.Size = New System.Drawing.Size(680, 405)
        Me.tpgContactPerson.TabIndex = 1
        Me.tpgContactPerson.Text = "Contact Person"
        Me.tpgContactPerson.UseVisualStyleBackColor = True
        '
        'PnlContactPerson1
        '
        Me.PnlContactPerson1.CodePartyTrader = Nothing
        Me.PnlContactPerson1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PnlContactPerson1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.PnlContactPerson1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.PnlContactPerson1.Location = New System.Drawing.Point(4, 4)
        Me.PnlContactPerson1.Name = "PnlContactPerson1"
        Me.PnlContactPerson1.Size = New System.Drawing.Size(646, 256)
        Me.PnlContactPerson1.TabIndex = 46
        '
        'txtNextTab2
        '
        Me.txtNextTab2.BackColor = System.Drawing.SystemColors.Window
        Me.txtNextTab2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtNextTab2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtNextTab2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtNextTab2.Location = New System.Drawing.Point(633, 270)
        Me.txtNextTab2.Mandatory = False
        Me.txtNextTab2.Name = "txtNextTab2"
        Me.txtNextTab2.ReadOnly = True
        Me.txtNextTab2.Size = New System.Drawing.Size(16, 13)
        Me.txtNextTab2.TabIndex = 47
        Me.txtNextTab2.Text = "->"
        Me.txtNextTab2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tpgSupplierManufacturerInfo
        '
        Me.tpgSupplierManufacturerInfo.BackColor = System.Drawing.Color.White
        Me.tpgSupplierManufacturerInfo.Controls.Add(Me.PnlSupplierManufacturer1)
        Me.tpgSupplierManufacturerInfo.Controls.Add(Me.txtNextTab3)
        Me.tpgSupplierManufacturerInfo.Location = New System.Drawing.Point(4, 22)
        Me.tpgSupplierManufacturerInfo.Name = "tpgSupplierManufacturerInfo"
        Me.tpgSupplierManufacturerInfo.Size = New System.Drawing.Size(680, 405)
        Me.tpgSupplierManufacturerInfo.TabIndex = 2
        Me.tpgSupplierManufacturerInfo.Text = "Supplier/Manufacturer Info"
        Me.tpgSupplierManufacturerInfo.UseVisualStyleBackColor = True
        '
        'PnlSupplierManufacturer1
        '
        Me.PnlSupplierManufacturer1.CodePartyTrader = Nothing
        Me.PnlSupplierManufacturer1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PnlSupplierManufacturer1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.PnlSupplierManufacturer1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.PnlSupplierManufacturer1.Location = New System.Drawing.Point(4, 4)
        Me.PnlSupplierManufacturer1.Name = "PnlSupplierManufacturer1"
        Me.PnlSupplierManufacturer1.Size = New System.Drawing.Size(646, 256)
        Me.PnlSupplierManufacturer1.TabIndex = 51
        '
        'txtNextTab3
        '
        Me.txtNextTab3.BackColor = System.Drawing.Color.White
        Me.txtNextTab3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtNextTab3.Location = New System.Drawing.Point(633, 270)
        Me.txtNextTab3.Name = "txtNextTab3"
        Me.txtNextTab3.ReadOnly = True
        Me.txtNextTab3.Size = New System.Drawing.Size(16, 13)
        Me.txtNextTab3.TabIndex = 52
        Me.txtNextTab3.Text = "->"
        Me.txtNextTab3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tpgRemarks
        '
        Me.tpgRemarks.BackColor = System.Drawing.Color.White
        Me.tpgRemarks.Controls.Add(Me.PnlRemarks1)
        Me.tpgRemarks.Location = New System.Drawing.Point(4, 22)
        Me.tpgRemarks.Name = "tpgRemarks"
        Me.tpgRemarks.Size = New System.Drawing.Size(680, 405)
        Me.tpgRemarks.TabIndex = 3
        Me.tpgRemarks.Text = "Remarks"
        Me.tpgRemarks.UseVisualStyleBackColor = True
        '
        'PnlRemarks1
        '
        Me.PnlRemarks1.CodePartyTrader = Nothing
        Me.PnlRemarks1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PnlRemarks1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.PnlRemarks1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.PnlRemarks1.Location = New System.Drawing.Point(4, 4)
        Me.PnlRemarks1.Name = "PnlRemarks1"
        Me.PnlRemarks1.Size = New System.Drawing.Size(646, 268)
        Me.PnlRemarks1.TabIndex = 53
        '
        'lblGuide
        '
        Me.lblGuide.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblGuide.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblGuide.ForeColor = System.Drawing.Color.Sienna
        Me.lblGuide.Location = New System.Drawing.Point(436, 8)
        Me.lblGuide.Name = "lblGuide"
        Me.lblGuide.Size = New System.Drawing.Size(225, 20)
        Me.lblGuide.TabIndex = 65
        Me.lblGuide.Text = "Field Length Guide for Name/Address?"
        Me.lblGuide.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolTip1
        '
        Me.ToolTip1.SetToolTip(Me.lblGuide, "Please click for more details.")
        Me.ToolTip1.AutomaticDelay = 0
        Me.ToolTip1.AutoPopDelay = 0
        Me.ToolTip1.InitialDelay = 0
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ReshowDelay = 0
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.StripAmpersands = True
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTip1.ToolTipTitle = "Field Length Guide:"
        '
        'tpFieldLength
        '
        Me.tpFieldLength.AutomaticDelay = 0
        Me.tpFieldLength.AutoPopDelay = 0
        Me.tpFieldLength.InitialDelay = 0
        Me.tpFieldLength.IsBalloon = True
        Me.tpFieldLength.ReshowDelay = 0
        Me.tpFieldLength.ShowAlways = True
        Me.tpFieldLength.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.tpFieldLength.ToolTipTitle = "Field Length Max:"
        '
        'frmPartyTrader
        '
        Me.AcceptButton = Nothing
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Nothing
        Me.CausesValidation = False
        Me.ClientSize = New System.Drawing.Size(697, 508)
        Me.Controls.Add(Me.lblGuide)
        Me.Controls.Add(Me.tabPartyTrader)
        Me.Controls.Add(Me.lblPartyShortCode)
        Me.Controls.Add(Me.txtInhouseShortCode)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Name = "frmPartyTrader"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Party/Trader Profile"
        Me.Controls.SetChildIndex(Me.PaneCaption1, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.btnRules, 0)
        Me.Controls.SetChildIndex(Me.txtInhouseShortCode, 0)
        Me.Controls.SetChildIndex(Me.lblPartyShortCode, 0)
        Me.Controls.SetChildIndex(Me.tabPartyTrader, 0)
        Me.Controls.SetChildIndex(Me.lblGuide, 0)
        CType(Me.erpMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabPartyTrader.ResumeLayout(False)
        Me.tpgCompanyInfo.ResumeLayout(False)
        Me.tpgCompanyInfo.PerformLayout()
        Me.tpgContactPerson.ResumeLayout(False)
        Me.tpgContactPerson.PerformLayout()
        Me.tpgSupplierManufacturerInfo.ResumeLayout(False)
        Me.tpgSupplierManufacturerInfo.PerformLayout()
        Me.tpgRemarks.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
