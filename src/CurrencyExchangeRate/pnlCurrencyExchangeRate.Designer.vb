<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlCurrencyExchangeRate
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
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.txtDescription = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtCountryCode = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblCode = New System.Windows.Forms.Label
        Me.txtRemarks1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblQuantity = New System.Windows.Forms.Label
        Me.txtExchangeRate = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtCurrencyCode = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblDateFormat = New System.Windows.Forms.Label
        Me.dtpIssueDate = New CalnoRix.Windows.Control.Base.CalnoRixDateTimePicker
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtRemarks2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtRemarks3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtRemarks4 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtUnitRate = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtRemarks5 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.dtpStartDate = New CalnoRix.Windows.Control.Base.CalnoRixDateTimePicker
        Me.dtpEndDate = New CalnoRix.Windows.Control.Base.CalnoRixDateTimePicker
        Me.SuspendLayout()
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Current Exchange Rate"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(670, 18)
        Me.PaneCaption1.TabIndex = 9
        '
        'txtDescription
        '
        Me.txtDescription.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDescription.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtDescription.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtDescription.Location = New System.Drawing.Point(452, 30)
        Me.txtDescription.Mandatory = False
        Me.txtDescription.MaxLength = 255
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(204, 20)
        Me.txtDescription.TabIndex = 3
        '
        'txtCountryCode
        '
        Me.txtCountryCode.BackColor = System.Drawing.SystemColors.Window
        Me.txtCountryCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCountryCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCountryCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCountryCode.Location = New System.Drawing.Point(133, 55)
        Me.txtCountryCode.Mandatory = False
        Me.txtCountryCode.MaxLength = 35
        Me.txtCountryCode.Name = "txtCountryCode"
        Me.txtCountryCode.Size = New System.Drawing.Size(107, 20)
        Me.txtCountryCode.TabIndex = 1
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblDescription.Location = New System.Drawing.Point(340, 33)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(76, 14)
        Me.lblDescription.TabIndex = 2
        Me.lblDescription.Text = "Description :"
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblDescription.Visible = False
        '
        'lblCode
        '
        Me.lblCode.AutoSize = True
        Me.lblCode.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblCode.Location = New System.Drawing.Point(13, 61)
        Me.lblCode.Name = "lblCode"
        Me.lblCode.Size = New System.Drawing.Size(89, 14)
        Me.lblCode.TabIndex = 2
        Me.lblCode.Text = "Country Code :"
        Me.lblCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtRemarks1
        '
        Me.txtRemarks1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRemarks1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtRemarks1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtRemarks1.Location = New System.Drawing.Point(133, 121)
        Me.txtRemarks1.Mandatory = False
        Me.txtRemarks1.MaxLength = 70
        Me.txtRemarks1.Name = "txtRemarks1"
        Me.txtRemarks1.Size = New System.Drawing.Size(523, 20)
        Me.txtRemarks1.TabIndex = 5
        '
        'lblQuantity
        '
        Me.lblQuantity.AutoSize = True
        Me.lblQuantity.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblQuantity.Location = New System.Drawing.Point(13, 89)
        Me.lblQuantity.Name = "lblQuantity"
        Me.lblQuantity.Size = New System.Drawing.Size(92, 14)
        Me.lblQuantity.TabIndex = 5
        Me.lblQuantity.Text = "Exchange Rate :"
        Me.lblQuantity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtExchangeRate
        '
        Me.txtExchangeRate.DecimalPosition = CType(6, Short)
        Me.txtExchangeRate.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtExchangeRate.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtExchangeRate.Location = New System.Drawing.Point(133, 83)
        Me.txtExchangeRate.Mandatory = False
        Me.txtExchangeRate.MaxLength = 16
        Me.txtExchangeRate.Name = "txtExchangeRate"
        Me.txtExchangeRate.Size = New System.Drawing.Size(107, 20)
        Me.txtExchangeRate.TabIndex = 2
        '
        'txtCurrencyCode
        '
        Me.txtCurrencyCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCurrencyCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCurrencyCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCurrencyCode.Location = New System.Drawing.Point(133, 30)
        Me.txtCurrencyCode.Mandatory = False
        Me.txtCurrencyCode.MaxLength = 3
        Me.txtCurrencyCode.Name = "txtCurrencyCode"
        Me.txtCurrencyCode.Size = New System.Drawing.Size(107, 20)
        Me.txtCurrencyCode.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(13, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 14)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Currency Code :"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDateFormat
        '
        Me.lblDateFormat.AutoSize = True
        Me.lblDateFormat.BackColor = System.Drawing.Color.Transparent
        Me.lblDateFormat.Location = New System.Drawing.Point(234, 267)
        Me.lblDateFormat.Name = "lblDateFormat"
        Me.lblDateFormat.Size = New System.Drawing.Size(77, 14)
        Me.lblDateFormat.TabIndex = 11
        Me.lblDateFormat.Text = "(YYYYMMDD)"
        '
        'dtpIssueDate
        '
        Me.dtpIssueDate.CustomFormat = "yyyyMMdd"
        Me.dtpIssueDate.EnterFocusColor = System.Drawing.Color.Empty
        Me.dtpIssueDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpIssueDate.LeaveFocusColor = System.Drawing.Color.Empty
        Me.dtpIssueDate.Location = New System.Drawing.Point(133, 262)
        Me.dtpIssueDate.Mandatory = False
        Me.dtpIssueDate.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpIssueDate.Name = "dtpIssueDate"
        Me.dtpIssueDate.ShowWeekNumbers = False
        Me.dtpIssueDate.Size = New System.Drawing.Size(100, 20)
        Me.dtpIssueDate.TabIndex = 10
        Me.dtpIssueDate.Value = New Date(2019, 7, 3, 0, 0, 0, 0)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(13, 124)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 14)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Remarks :"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtRemarks2
        '
        Me.txtRemarks2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRemarks2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtRemarks2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtRemarks2.Location = New System.Drawing.Point(133, 147)
        Me.txtRemarks2.Mandatory = False
        Me.txtRemarks2.MaxLength = 70
        Me.txtRemarks2.Name = "txtRemarks2"
        Me.txtRemarks2.Size = New System.Drawing.Size(523, 20)
        Me.txtRemarks2.TabIndex = 6
        '
        'txtRemarks3
        '
        Me.txtRemarks3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRemarks3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtRemarks3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtRemarks3.Location = New System.Drawing.Point(133, 173)
        Me.txtRemarks3.Mandatory = False
        Me.txtRemarks3.MaxLength = 70
        Me.txtRemarks3.Name = "txtRemarks3"
        Me.txtRemarks3.Size = New System.Drawing.Size(523, 20)
        Me.txtRemarks3.TabIndex = 7
        '
        'txtRemarks4
        '
        Me.txtRemarks4.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRemarks4.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtRemarks4.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtRemarks4.Location = New System.Drawing.Point(133, 199)
        Me.txtRemarks4.Mandatory = False
        Me.txtRemarks4.MaxLength = 70
        Me.txtRemarks4.Name = "txtRemarks4"
        Me.txtRemarks4.Size = New System.Drawing.Size(523, 20)
        Me.txtRemarks4.TabIndex = 8
        '
        'txtUnitRate
        '
        Me.txtUnitRate.DecimalPosition = CType(0, Short)
        Me.txtUnitRate.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtUnitRate.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtUnitRate.Location = New System.Drawing.Point(452, 83)
        Me.txtUnitRate.Mandatory = False
        Me.txtUnitRate.MaxLength = 16
        Me.txtUnitRate.Name = "txtUnitRate"
        Me.txtUnitRate.Size = New System.Drawing.Size(107, 20)
        Me.txtUnitRate.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label3.Location = New System.Drawing.Point(340, 89)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(61, 14)
        Me.Label3.TabIndex = 18
        Me.Label3.Text = "Unit Rate :"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(13, 268)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(71, 14)
        Me.Label4.TabIndex = 19
        Me.Label4.Text = "Issue Date :"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label5.Location = New System.Drawing.Point(13, 294)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(66, 14)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Start Date :"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(340, 288)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 14)
        Me.Label6.TabIndex = 21
        Me.Label6.Text = "End Date :"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtRemarks5
        '
        Me.txtRemarks5.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRemarks5.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtRemarks5.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtRemarks5.Location = New System.Drawing.Point(133, 225)
        Me.txtRemarks5.Mandatory = False
        Me.txtRemarks5.MaxLength = 70
        Me.txtRemarks5.Name = "txtRemarks5"
        Me.txtRemarks5.Size = New System.Drawing.Size(523, 20)
        Me.txtRemarks5.TabIndex = 9
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Location = New System.Drawing.Point(234, 291)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(77, 14)
        Me.Label7.TabIndex = 22
        Me.Label7.Text = "(YYYYMMDD)"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Location = New System.Drawing.Point(553, 291)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(77, 14)
        Me.Label8.TabIndex = 23
        Me.Label8.Text = "(YYYYMMDD)"
        '
        'dtpStartDate
        '
        Me.dtpStartDate.CustomFormat = "yyyyMMdd"
        Me.dtpStartDate.EnterFocusColor = System.Drawing.Color.Empty
        Me.dtpStartDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpStartDate.LeaveFocusColor = System.Drawing.Color.Empty
        Me.dtpStartDate.Location = New System.Drawing.Point(133, 288)
        Me.dtpStartDate.Mandatory = False
        Me.dtpStartDate.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpStartDate.Name = "dtpStartDate"
        Me.dtpStartDate.ShowWeekNumbers = False
        Me.dtpStartDate.Size = New System.Drawing.Size(100, 20)
        Me.dtpStartDate.TabIndex = 11
        Me.dtpStartDate.Value = New Date(2019, 7, 3, 0, 0, 0, 0)
        '
        'dtpEndDate
        '
        Me.dtpEndDate.CustomFormat = "yyyyMMdd"
        Me.dtpEndDate.EnterFocusColor = System.Drawing.Color.Empty
        Me.dtpEndDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpEndDate.LeaveFocusColor = System.Drawing.Color.Empty
        Me.dtpEndDate.Location = New System.Drawing.Point(452, 288)
        Me.dtpEndDate.Mandatory = False
        Me.dtpEndDate.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpEndDate.Name = "dtpEndDate"
        Me.dtpEndDate.ShowWeekNumbers = False
        Me.dtpEndDate.Size = New System.Drawing.Size(100, 20)
        Me.dtpEndDate.TabIndex = 12
        Me.dtpEndDate.Value = New Date(2019, 7, 3, 0, 0, 0, 0)
        '
        'pnlCurrencyExchangeRate
        '
        Me.Controls.Add(Me.dtpEndDate)
        Me.Controls.Add(Me.dtpStartDate)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.txtRemarks5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.txtUnitRate)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtRemarks4)
        Me.Controls.Add(Me.txtRemarks3)
        Me.Controls.Add(Me.txtRemarks2)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.dtpIssueDate)
        Me.Controls.Add(Me.lblDateFormat)
        Me.Controls.Add(Me.txtCurrencyCode)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtExchangeRate)
        Me.Controls.Add(Me.lblQuantity)
        Me.Controls.Add(Me.txtRemarks1)
        Me.Controls.Add(Me.txtDescription)
        Me.Controls.Add(Me.txtCountryCode)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.lblCode)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "pnlCurrencyExchangeRate"
        Me.Size = New System.Drawing.Size(670, 329)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents txtDescription As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtCountryCode As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents txtRemarks1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblQuantity As System.Windows.Forms.Label
    Friend WithEvents txtExchangeRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtCurrencyCode As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblDateFormat As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtRemarks2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtRemarks3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtRemarks4 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtUnitRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtRemarks5 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents dtpIssueDate As CalnoRix.Windows.Control.Base.CalnoRixDateTimePicker
    Friend WithEvents dtpStartDate As CalnoRix.Windows.Control.Base.CalnoRixDateTimePicker
    Friend WithEvents dtpEndDate As CalnoRix.Windows.Control.Base.CalnoRixDateTimePicker

End Class
