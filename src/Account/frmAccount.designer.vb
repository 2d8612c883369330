<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAccount
    Inherits CalnoRix.Windows.Control.Base.frmEditBase

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents tabcAccount As System.Windows.Forms.TabControl
    Friend WithEvents tabpGenInfo As System.Windows.Forms.TabPage
    Friend WithEvents tabpUserAccount As System.Windows.Forms.TabPage
    Friend WithEvents tabpPermission As System.Windows.Forms.TabPage
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PnlGeneralInfo1 As pnlGeneralInfo
    Friend WithEvents PnlAccount1 As pnlAccount
    Friend WithEvents PnlPermissionList1 As pnlPermissionList
    Friend WithEvents tabpLoginInfo As System.Windows.Forms.TabPage
    Friend WithEvents PnlLoginInfo1 As pnlLoginInfo

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tabcAccount = New System.Windows.Forms.TabControl
        Me.tabpGenInfo = New System.Windows.Forms.TabPage
        Me.PnlGeneralInfo1 = New pnlGeneralInfo
        Me.tabpUserAccount = New System.Windows.Forms.TabPage
        Me.PnlAccount1 = New pnlAccount
        Me.tabpPermission = New System.Windows.Forms.TabPage
        Me.PnlPermissionList1 = New pnlPermissionList
        Me.tabpLoginInfo = New System.Windows.Forms.TabPage
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.PnlLoginInfo1 = New pnlLoginInfo
        CType(Me.erpMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabcAccount.SuspendLayout()
        Me.tabpGenInfo.SuspendLayout()
        Me.tabpUserAccount.SuspendLayout()
        Me.tabpPermission.SuspendLayout()
        Me.tabpLoginInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnOK.Location = New System.Drawing.Point(378, 380)
        Me.btnOK.TabIndex = 28
        Me.btnOK.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnCancel.Location = New System.Drawing.Point(466, 380)
        Me.btnCancel.TabIndex = 29
        Me.btnCancel.UseVisualStyleBackColor = False
        '
        'btnRules
        '
        Me.btnRules.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnRules.Location = New System.Drawing.Point(8, 380)
        Me.btnRules.TabIndex = 30
        '
        'tabcAccount
        '
        Me.tabcAccount.Controls.Add(Me.tabpGenInfo)
        Me.tabcAccount.Controls.Add(Me.tabpUserAccount)
        Me.tabcAccount.Controls.Add(Me.tabpPermission)
        Me.tabcAccount.Controls.Add(Me.tabpLoginInfo)
        Me.tabcAccount.Location = New System.Drawing.Point(8, 8)
        Me.tabcAccount.Name = "tabcAccount"
        Me.tabcAccount.SelectedIndex = 0
        Me.tabcAccount.Size = New System.Drawing.Size(528, 366)
        Me.tabcAccount.TabIndex = 11
        '
        'tabpGenInfo
        '
        Me.tabpGenInfo.BackColor = System.Drawing.Color.White
        Me.tabpGenInfo.Controls.Add(Me.PnlGeneralInfo1)
        Me.tabpGenInfo.Location = New System.Drawing.Point(4, 22)
        Me.tabpGenInfo.Name = "tabpGenInfo"
        Me.tabpGenInfo.Size = New System.Drawing.Size(520, 340)
        Me.tabpGenInfo.TabIndex = 0
        Me.tabpGenInfo.Text = "General Info"
        Me.tabpGenInfo.UseVisualStyleBackColor = True
        '
        'PnlGeneralInfo1
        '
        Me.PnlGeneralInfo1.BackColor = System.Drawing.Color.LightBlue
        Me.PnlGeneralInfo1.CodeAccount = Nothing
        Me.PnlGeneralInfo1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PnlGeneralInfo1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.PnlGeneralInfo1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.PnlGeneralInfo1.Location = New System.Drawing.Point(5, 5)
        Me.PnlGeneralInfo1.Name = "PnlGeneralInfo1"
        Me.PnlGeneralInfo1.Size = New System.Drawing.Size(510, 332)
        Me.PnlGeneralInfo1.TabIndex = 0
        '
        'tabpUserAccount
        '
        Me.tabpUserAccount.BackColor = System.Drawing.Color.White
        Me.tabpUserAccount.Controls.Add(Me.PnlAccount1)
        Me.tabpUserAccount.Location = New System.Drawing.Point(4, 22)
        Me.tabpUserAccount.Name = "tabpUserAccount"
        Me.tabpUserAccount.Size = New System.Drawing.Size(520, 340)
        Me.tabpUserAccount.TabIndex = 1
        Me.tabpUserAccount.Text = "Account"
        Me.tabpUserAccount.UseVisualStyleBackColor = True
        '
        'PnlAccount1
        '
        Me.PnlAccount1.BackColor = System.Drawing.Color.LightBlue
        Me.PnlAccount1.CodeAccount = Nothing
        Me.PnlAccount1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PnlAccount1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.PnlAccount1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.PnlAccount1.Location = New System.Drawing.Point(5, 5)
        Me.PnlAccount1.Name = "PnlAccount1"
        Me.PnlAccount1.Size = New System.Drawing.Size(510, 332)
        Me.PnlAccount1.TabIndex = 0
        '
        'tabpPermission
        '
        Me.tabpPermission.BackColor = System.Drawing.Color.White
        Me.tabpPermission.Controls.Add(Me.PnlPermissionList1)
        Me.tabpPermission.Location = New System.Drawing.Point(4, 22)
        Me.tabpPermission.Name = "tabpPermission"
        Me.tabpPermission.Size = New System.Drawing.Size(520, 340)
        Me.tabpPermission.TabIndex = 2
        Me.tabpPermission.Text = "Permission"
        Me.tabpPermission.UseVisualStyleBackColor = True
        '
        'PnlPermissionList1
        '
        Me.PnlPermissionList1.BackColor = System.Drawing.Color.Lavender
        Me.PnlPermissionList1.BindingSourceAccessRights = Nothing
        Me.PnlPermissionList1.CodeAccount = Nothing
        Me.PnlPermissionList1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PnlPermissionList1.Location = New System.Drawing.Point(5, 3)
        Me.PnlPermissionList1.Name = "PnlPermissionList1"
        Me.PnlPermissionList1.Size = New System.Drawing.Size(510, 334)
        Me.PnlPermissionList1.TabIndex = 1
        '
        'tabpLoginInfo
        '
        Me.tabpLoginInfo.Controls.Add(Me.PnlLoginInfo1)
        Me.tabpLoginInfo.Location = New System.Drawing.Point(4, 22)
        Me.tabpLoginInfo.Name = "tabpLoginInfo"
        Me.tabpLoginInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.tabpLoginInfo.Size = New System.Drawing.Size(520, 340)
        Me.tabpLoginInfo.TabIndex = 3
        Me.tabpLoginInfo.Text = "Login Info"
        Me.tabpLoginInfo.UseVisualStyleBackColor = True
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.PaneCaption1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(546, 409)
        Me.PaneCaption1.TabIndex = 12
        '
        'PnlLoginInfo1
        '
        Me.PnlLoginInfo1.BackColor = System.Drawing.Color.LightBlue
        Me.PnlLoginInfo1.CodeAccount = Nothing
        Me.PnlLoginInfo1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PnlLoginInfo1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.PnlLoginInfo1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.PnlLoginInfo1.Location = New System.Drawing.Point(6, 7)
        Me.PnlLoginInfo1.Name = "PnlLoginInfo1"
        Me.PnlLoginInfo1.Size = New System.Drawing.Size(509, 127)
        Me.PnlLoginInfo1.TabIndex = 0
        '
        'frmAccount
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(546, 409)
        Me.Controls.Add(Me.tabcAccount)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Name = "frmAccount"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Maintenance - iTradeConnect User"
        Me.Controls.SetChildIndex(Me.PaneCaption1, 0)
        Me.Controls.SetChildIndex(Me.tabcAccount, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.btnRules, 0)
        CType(Me.erpMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabcAccount.ResumeLayout(False)
        Me.tabpGenInfo.ResumeLayout(False)
        Me.tabpUserAccount.ResumeLayout(False)
        Me.tabpPermission.ResumeLayout(False)
        Me.tabpLoginInfo.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
