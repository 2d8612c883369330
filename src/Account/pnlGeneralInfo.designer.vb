<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlGeneralInfo
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    'UserControl overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container
        Me.txtEmail = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblEmail = New System.Windows.Forms.Label
        Me.lblFax = New System.Windows.Forms.Label
        Me.lblUserID = New System.Windows.Forms.Label
        Me.txtUserID = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblName = New System.Windows.Forms.Label
        Me.txtName1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblAddress = New System.Windows.Forms.Label
        Me.txtAddress1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtAddress2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblPhone = New System.Windows.Forms.Label
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.PaneCaption2 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.txtTelephoneNumber = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtFaxNumber = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.PaneCaption3 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.lblRegistrationDate = New System.Windows.Forms.Label
        Me.dtpRegistrationDate = New CalnoRix.Windows.Control.Base.CalnoRixDateTimePicker
        Me.lblDateFormat = New System.Windows.Forms.Label
        Me.txtName2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtName3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'txtEmail
        '
        Me.txtEmail.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtEmail.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtEmail.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtEmail.Location = New System.Drawing.Point(79, 201)
        Me.txtEmail.Mandatory = False
        Me.txtEmail.MaxLength = 50
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(176, 20)
        Me.txtEmail.TabIndex = 8
        '
        'lblEmail
        '
        Me.lblEmail.BackColor = System.Drawing.Color.Transparent
        Me.lblEmail.Location = New System.Drawing.Point(15, 201)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(64, 20)
        Me.lblEmail.TabIndex = 27
        Me.lblEmail.Text = "Email :"
        Me.lblEmail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFax
        '
        Me.lblFax.BackColor = System.Drawing.Color.Transparent
        Me.lblFax.Location = New System.Drawing.Point(15, 175)
        Me.lblFax.Name = "lblFax"
        Me.lblFax.Size = New System.Drawing.Size(64, 20)
        Me.lblFax.TabIndex = 25
        Me.lblFax.Text = "Fax :"
        Me.lblFax.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblUserID
        '
        Me.lblUserID.BackColor = System.Drawing.Color.Transparent
        Me.lblUserID.Location = New System.Drawing.Point(15, 21)
        Me.lblUserID.Name = "lblUserID"
        Me.lblUserID.Size = New System.Drawing.Size(58, 20)
        Me.lblUserID.TabIndex = 14
        Me.lblUserID.Text = "User ID :"
        Me.lblUserID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtUserID
        '
        Me.txtUserID.BackColor = System.Drawing.Color.LightYellow
        Me.txtUserID.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtUserID.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtUserID.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtUserID.Location = New System.Drawing.Point(79, 21)
        Me.txtUserID.Mandatory = True
        Me.txtUserID.MaxLength = 20
        Me.txtUserID.Name = "txtUserID"
        Me.txtUserID.Size = New System.Drawing.Size(176, 20)
        Me.txtUserID.TabIndex = 0
        '
        'lblName
        '
        Me.lblName.BackColor = System.Drawing.Color.Transparent
        Me.lblName.Location = New System.Drawing.Point(15, 47)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(58, 20)
        Me.lblName.TabIndex = 16
        Me.lblName.Text = "Name :"
        Me.lblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtName1
        '
        Me.txtName1.BackColor = System.Drawing.Color.LightYellow
        Me.txtName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtName1.Location = New System.Drawing.Point(79, 47)
        Me.txtName1.Mandatory = True
        Me.txtName1.MaxLength = 100
        Me.txtName1.Name = "txtName1"
        Me.txtName1.Size = New System.Drawing.Size(318, 20)
        Me.txtName1.TabIndex = 1
        '
        'lblAddress
        '
        Me.lblAddress.BackColor = System.Drawing.Color.Transparent
        Me.lblAddress.Location = New System.Drawing.Point(15, 73)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(64, 20)
        Me.lblAddress.TabIndex = 20
        Me.lblAddress.Text = "Address :"
        Me.lblAddress.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtAddress1
        '
        Me.txtAddress1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAddress1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtAddress1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtAddress1.Location = New System.Drawing.Point(79, 73)
        Me.txtAddress1.Mandatory = False
        Me.txtAddress1.MaxLength = 70
        Me.txtAddress1.Name = "txtAddress1"
        Me.txtAddress1.Size = New System.Drawing.Size(224, 20)
        Me.txtAddress1.TabIndex = 4
        '
        'txtAddress2
        '
        Me.txtAddress2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAddress2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtAddress2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtAddress2.Location = New System.Drawing.Point(79, 99)
        Me.txtAddress2.Mandatory = False
        Me.txtAddress2.MaxLength = 70
        Me.txtAddress2.Name = "txtAddress2"
        Me.txtAddress2.Size = New System.Drawing.Size(224, 20)
        Me.txtAddress2.TabIndex = 5
        '
        'lblPhone
        '
        Me.lblPhone.BackColor = System.Drawing.Color.Transparent
        Me.lblPhone.Location = New System.Drawing.Point(15, 149)
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.Size = New System.Drawing.Size(64, 20)
        Me.lblPhone.TabIndex = 23
        Me.lblPhone.Text = "Phone :"
        Me.lblPhone.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "User Info"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(516, 18)
        Me.PaneCaption1.TabIndex = 32
        '
        'PaneCaption2
        '
        Me.PaneCaption2.Caption = "Contact Details"
        Me.PaneCaption2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption2.Location = New System.Drawing.Point(3, 125)
        Me.PaneCaption2.Name = "PaneCaption2"
        Me.PaneCaption2.Size = New System.Drawing.Size(510, 18)
        Me.PaneCaption2.TabIndex = 33
        '
        'txtTelephoneNumber
        '
        Me.txtTelephoneNumber.DecimalPosition = 0
        Me.txtTelephoneNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTelephoneNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTelephoneNumber.Location = New System.Drawing.Point(79, 149)
        Me.txtTelephoneNumber.Mandatory = False
        Me.txtTelephoneNumber.MaxLength = 25
        Me.txtTelephoneNumber.Name = "txtTelephoneNumber"
        Me.txtTelephoneNumber.Size = New System.Drawing.Size(176, 20)
        Me.txtTelephoneNumber.TabIndex = 6
        '
        'txtFaxNumber
        '
        Me.txtFaxNumber.DecimalPosition = 0
        Me.txtFaxNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtFaxNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtFaxNumber.Location = New System.Drawing.Point(79, 175)
        Me.txtFaxNumber.Mandatory = False
        Me.txtFaxNumber.MaxLength = 25
        Me.txtFaxNumber.Name = "txtFaxNumber"
        Me.txtFaxNumber.Size = New System.Drawing.Size(176, 20)
        Me.txtFaxNumber.TabIndex = 7
        '
        'PaneCaption3
        '
        Me.PaneCaption3.Caption = "Others"
        Me.PaneCaption3.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption3.Location = New System.Drawing.Point(3, 236)
        Me.PaneCaption3.Name = "PaneCaption3"
        Me.PaneCaption3.Size = New System.Drawing.Size(510, 18)
        Me.PaneCaption3.TabIndex = 34
        '
        'lblRegistrationDate
        '
        Me.lblRegistrationDate.AutoSize = True
        Me.lblRegistrationDate.BackColor = System.Drawing.Color.Transparent
        Me.lblRegistrationDate.Location = New System.Drawing.Point(14, 263)
        Me.lblRegistrationDate.Name = "lblRegistrationDate"
        Me.lblRegistrationDate.Size = New System.Drawing.Size(107, 14)
        Me.lblRegistrationDate.TabIndex = 29
        Me.lblRegistrationDate.Text = "Registration Date :"
        '
        'dtpRegistrationDate
        '
        Me.dtpRegistrationDate.CustomFormat = "yyyyMMdd"
        Me.dtpRegistrationDate.Enabled = False
        Me.dtpRegistrationDate.EnterFocusColor = System.Drawing.Color.Empty
        Me.dtpRegistrationDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpRegistrationDate.LeaveFocusColor = System.Drawing.Color.Empty
        Me.dtpRegistrationDate.Location = New System.Drawing.Point(127, 260)
        Me.dtpRegistrationDate.Mandatory = False
        Me.dtpRegistrationDate.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpRegistrationDate.Name = "dtpRegistrationDate"
        Me.dtpRegistrationDate.ShowWeekNumbers = False
        Me.dtpRegistrationDate.Size = New System.Drawing.Size(78, 20)
        Me.dtpRegistrationDate.TabIndex = 9
        '
        'lblDateFormat
        '
        Me.lblDateFormat.AutoSize = True
        Me.lblDateFormat.BackColor = System.Drawing.Color.Transparent
        Me.lblDateFormat.Location = New System.Drawing.Point(211, 263)
        Me.lblDateFormat.Name = "lblDateFormat"
        Me.lblDateFormat.Size = New System.Drawing.Size(77, 14)
        Me.lblDateFormat.TabIndex = 31
        Me.lblDateFormat.Text = "(YYYYMMDD)"
        '
        'txtName2
        '
        Me.txtName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtName2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtName2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtName2.Location = New System.Drawing.Point(415, 149)
        Me.txtName2.Mandatory = False
        Me.txtName2.MaxLength = 35
        Me.txtName2.Name = "txtName2"
        Me.txtName2.Size = New System.Drawing.Size(92, 20)
        Me.txtName2.TabIndex = 2
        Me.txtName2.TabStop = False
        Me.txtName2.Visible = False
        '
        'txtName3
        '
        Me.txtName3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtName3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtName3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtName3.Location = New System.Drawing.Point(415, 175)
        Me.txtName3.Mandatory = False
        Me.txtName3.MaxLength = 35
        Me.txtName3.Name = "txtName3"
        Me.txtName3.Size = New System.Drawing.Size(92, 20)
        Me.txtName3.TabIndex = 3
        Me.txtName3.TabStop = False
        Me.txtName3.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Sienna
        Me.Label1.Location = New System.Drawing.Point(403, 50)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 14)
        Me.Label1.TabIndex = 35
        Me.Label1.Text = "[ Declarant Name ]"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 0
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.OwnerDraw = True
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.StripAmpersands = True
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTip1.ToolTipTitle = "Name Field Info:"
        '
        'pnlGeneralInfo
        '
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtName3)
        Me.Controls.Add(Me.txtName2)
        Me.Controls.Add(Me.lblDateFormat)
        Me.Controls.Add(Me.dtpRegistrationDate)
        Me.Controls.Add(Me.lblRegistrationDate)
        Me.Controls.Add(Me.PaneCaption3)
        Me.Controls.Add(Me.txtFaxNumber)
        Me.Controls.Add(Me.txtTelephoneNumber)
        Me.Controls.Add(Me.PaneCaption2)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.lblEmail)
        Me.Controls.Add(Me.lblFax)
        Me.Controls.Add(Me.lblUserID)
        Me.Controls.Add(Me.txtUserID)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.txtName1)
        Me.Controls.Add(Me.lblAddress)
        Me.Controls.Add(Me.txtAddress1)
        Me.Controls.Add(Me.txtAddress2)
        Me.Controls.Add(Me.lblPhone)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "pnlGeneralInfo"
        Me.Size = New System.Drawing.Size(516, 327)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtEmail As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents lblFax As System.Windows.Forms.Label
    Friend WithEvents lblUserID As System.Windows.Forms.Label
    Friend WithEvents txtUserID As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents txtName1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents txtAddress1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtAddress2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblPhone As System.Windows.Forms.Label
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption2 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents txtTelephoneNumber As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtFaxNumber As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents PaneCaption3 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblRegistrationDate As System.Windows.Forms.Label
    Friend WithEvents dtpRegistrationDate As CalnoRix.Windows.Control.Base.CalnoRixDateTimePicker
    Friend WithEvents lblDateFormat As System.Windows.Forms.Label
    Friend WithEvents txtName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtName3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
