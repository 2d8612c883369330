<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlCompanyProfile
    Inherits CalnoRix.Windows.Control.Base.PaneControlBase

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
        Me.lblCompanyCRNumber = New System.Windows.Forms.Label
        Me.lblCompanyName = New System.Windows.Forms.Label
        Me.lblCompanyAddress = New System.Windows.Forms.Label
        Me.lblCompanyPhoneNumber = New System.Windows.Forms.Label
        Me.lblCompanyFaxNumber = New System.Windows.Forms.Label
        Me.txtCompanyCRNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtCompanyName1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtCompanyName2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtCompanyAddress1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtCompanyAddress2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtCompanyAddress3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.cbxDeclaringAgentIndicator = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.PaneCaption2 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.txtCompanyTelephoneNumber = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtCompanyFaxNumber = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        CType(Me.erpMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCompanyCRNumber
        '
        Me.lblCompanyCRNumber.AutoSize = True
        Me.lblCompanyCRNumber.Location = New System.Drawing.Point(3, 27)
        Me.lblCompanyCRNumber.Name = "lblCompanyCRNumber"
        Me.lblCompanyCRNumber.Size = New System.Drawing.Size(88, 14)
        Me.lblCompanyCRNumber.TabIndex = 0
        Me.lblCompanyCRNumber.Text = "Company UEN :"
        '
        'lblCompanyName
        '
        Me.lblCompanyName.AutoSize = True
        Me.lblCompanyName.Location = New System.Drawing.Point(3, 53)
        Me.lblCompanyName.Name = "lblCompanyName"
        Me.lblCompanyName.Size = New System.Drawing.Size(99, 14)
        Me.lblCompanyName.TabIndex = 3
        Me.lblCompanyName.Text = "Company Name :"
        '
        'lblCompanyAddress
        '
        Me.lblCompanyAddress.AutoSize = True
        Me.lblCompanyAddress.Location = New System.Drawing.Point(3, 105)
        Me.lblCompanyAddress.Name = "lblCompanyAddress"
        Me.lblCompanyAddress.Size = New System.Drawing.Size(116, 14)
        Me.lblCompanyAddress.TabIndex = 6
        Me.lblCompanyAddress.Text = "Company Address :"
        '
        'lblCompanyPhoneNumber
        '
        Me.lblCompanyPhoneNumber.AutoSize = True
        Me.lblCompanyPhoneNumber.Location = New System.Drawing.Point(3, 212)
        Me.lblCompanyPhoneNumber.Name = "lblCompanyPhoneNumber"
        Me.lblCompanyPhoneNumber.Size = New System.Drawing.Size(150, 14)
        Me.lblCompanyPhoneNumber.TabIndex = 10
        Me.lblCompanyPhoneNumber.Text = "Company Phone Number :"
        '
        'lblCompanyFaxNumber
        '
        Me.lblCompanyFaxNumber.AutoSize = True
        Me.lblCompanyFaxNumber.Location = New System.Drawing.Point(296, 212)
        Me.lblCompanyFaxNumber.Name = "lblCompanyFaxNumber"
        Me.lblCompanyFaxNumber.Size = New System.Drawing.Size(133, 14)
        Me.lblCompanyFaxNumber.TabIndex = 12
        Me.lblCompanyFaxNumber.Text = "Company Fax Number :"
        '
        'txtCompanyCRNumber
        '
        Me.txtCompanyCRNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCompanyCRNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyCRNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyCRNumber.Location = New System.Drawing.Point(159, 24)
        Me.txtCompanyCRNumber.Mandatory = False
        Me.txtCompanyCRNumber.MaxLength = 17
        Me.txtCompanyCRNumber.Name = "txtCompanyCRNumber"
        Me.txtCompanyCRNumber.Size = New System.Drawing.Size(125, 20)
        Me.txtCompanyCRNumber.TabIndex = 0
        '
        'txtCompanyName1
        '
        Me.txtCompanyName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCompanyName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyName1.Location = New System.Drawing.Point(159, 50)
        Me.txtCompanyName1.Mandatory = False
        Me.txtCompanyName1.MaxLength = 35
        Me.txtCompanyName1.Name = "txtCompanyName1"
        Me.txtCompanyName1.Size = New System.Drawing.Size(405, 20)
        Me.txtCompanyName1.TabIndex = 2
        '
        'txtCompanyName2
        '
        Me.txtCompanyName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCompanyName2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyName2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyName2.Location = New System.Drawing.Point(159, 76)
        Me.txtCompanyName2.Mandatory = False
        Me.txtCompanyName2.MaxLength = 35
        Me.txtCompanyName2.Name = "txtCompanyName2"
        Me.txtCompanyName2.Size = New System.Drawing.Size(405, 20)
        Me.txtCompanyName2.TabIndex = 3
        '
        'txtCompanyAddress1
        '
        Me.txtCompanyAddress1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCompanyAddress1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyAddress1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyAddress1.Location = New System.Drawing.Point(159, 102)
        Me.txtCompanyAddress1.Mandatory = False
        Me.txtCompanyAddress1.MaxLength = 35
        Me.txtCompanyAddress1.Name = "txtCompanyAddress1"
        Me.txtCompanyAddress1.Size = New System.Drawing.Size(405, 20)
        Me.txtCompanyAddress1.TabIndex = 4
        '
        'txtCompanyAddress2
        '
        Me.txtCompanyAddress2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCompanyAddress2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyAddress2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyAddress2.Location = New System.Drawing.Point(159, 129)
        Me.txtCompanyAddress2.Mandatory = False
        Me.txtCompanyAddress2.MaxLength = 35
        Me.txtCompanyAddress2.Name = "txtCompanyAddress2"
        Me.txtCompanyAddress2.Size = New System.Drawing.Size(405, 20)
        Me.txtCompanyAddress2.TabIndex = 5
        '
        'txtCompanyAddress3
        '
        Me.txtCompanyAddress3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCompanyAddress3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyAddress3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyAddress3.Location = New System.Drawing.Point(159, 155)
        Me.txtCompanyAddress3.Mandatory = False
        Me.txtCompanyAddress3.MaxLength = 35
        Me.txtCompanyAddress3.Name = "txtCompanyAddress3"
        Me.txtCompanyAddress3.Size = New System.Drawing.Size(405, 20)
        Me.txtCompanyAddress3.TabIndex = 6
        '
        'cbxDeclaringAgentIndicator
        '
        Me.cbxDeclaringAgentIndicator.AutoSize = True
        Me.cbxDeclaringAgentIndicator.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxDeclaringAgentIndicator.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxDeclaringAgentIndicator.Location = New System.Drawing.Point(316, 24)
        Me.cbxDeclaringAgentIndicator.Mandatory = False
        Me.cbxDeclaringAgentIndicator.Name = "cbxDeclaringAgentIndicator"
        Me.cbxDeclaringAgentIndicator.Size = New System.Drawing.Size(113, 18)
        Me.cbxDeclaringAgentIndicator.TabIndex = 1
        Me.cbxDeclaringAgentIndicator.Text = "Declaring Agent"
        Me.cbxDeclaringAgentIndicator.UseVisualStyleBackColor = True
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Company Info"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(576, 18)
        Me.PaneCaption1.TabIndex = 17
        '
        'PaneCaption2
        '
        Me.PaneCaption2.Caption = "Company Contact Info"
        Me.PaneCaption2.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption2.Location = New System.Drawing.Point(0, 182)
        Me.PaneCaption2.Name = "PaneCaption2"
        Me.PaneCaption2.Size = New System.Drawing.Size(576, 18)
        Me.PaneCaption2.TabIndex = 18
        '
        'txtCompanyTelephoneNumber
        '
        Me.txtCompanyTelephoneNumber.DecimalPosition = 0
        Me.txtCompanyTelephoneNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyTelephoneNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyTelephoneNumber.Location = New System.Drawing.Point(159, 209)
        Me.txtCompanyTelephoneNumber.Mandatory = False
        Me.txtCompanyTelephoneNumber.MaxLength = 25
        Me.txtCompanyTelephoneNumber.Name = "txtCompanyTelephoneNumber"
        Me.txtCompanyTelephoneNumber.Size = New System.Drawing.Size(125, 20)
        Me.txtCompanyTelephoneNumber.TabIndex = 7
        '
        'txtCompanyFaxNumber
        '
        Me.txtCompanyFaxNumber.DecimalPosition = 0
        Me.txtCompanyFaxNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyFaxNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCompanyFaxNumber.Location = New System.Drawing.Point(435, 209)
        Me.txtCompanyFaxNumber.Mandatory = False
        Me.txtCompanyFaxNumber.MaxLength = 25
        Me.txtCompanyFaxNumber.Name = "txtCompanyFaxNumber"
        Me.txtCompanyFaxNumber.Size = New System.Drawing.Size(129, 20)
        Me.txtCompanyFaxNumber.TabIndex = 8
        '
        'pnlCompanyProfile
        '
        Me.BackColor = System.Drawing.Color.Lavender
        Me.Controls.Add(Me.txtCompanyFaxNumber)
        Me.Controls.Add(Me.txtCompanyTelephoneNumber)
        Me.Controls.Add(Me.PaneCaption2)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.cbxDeclaringAgentIndicator)
        Me.Controls.Add(Me.txtCompanyAddress3)
        Me.Controls.Add(Me.txtCompanyAddress2)
        Me.Controls.Add(Me.txtCompanyAddress1)
        Me.Controls.Add(Me.txtCompanyName2)
        Me.Controls.Add(Me.txtCompanyName1)
        Me.Controls.Add(Me.txtCompanyCRNumber)
        Me.Controls.Add(Me.lblCompanyFaxNumber)
        Me.Controls.Add(Me.lblCompanyPhoneNumber)
        Me.Controls.Add(Me.lblCompanyAddress)
        Me.Controls.Add(Me.lblCompanyName)
        Me.Controls.Add(Me.lblCompanyCRNumber)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Name = "pnlCompanyProfile"
        Me.Size = New System.Drawing.Size(576, 235)
        CType(Me.erpMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCompanyCRNumber As System.Windows.Forms.Label
    Friend WithEvents lblCompanyName As System.Windows.Forms.Label
    Friend WithEvents lblCompanyAddress As System.Windows.Forms.Label
    Friend WithEvents lblCompanyPhoneNumber As System.Windows.Forms.Label
    Friend WithEvents lblCompanyFaxNumber As System.Windows.Forms.Label
    Friend WithEvents txtCompanyCRNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtCompanyName1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtCompanyName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtCompanyAddress1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtCompanyAddress2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtCompanyAddress3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cbxDeclaringAgentIndicator As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption2 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents txtCompanyTelephoneNumber As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtCompanyFaxNumber As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox

End Class
