<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Certificate02
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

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
        Me.lblCertificateType = New System.Windows.Forms.Label
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblAdditionalCopies = New System.Windows.Forms.Label
        Me.lblNumber1 = New System.Windows.Forms.Label
        Me.lblNumber2 = New System.Windows.Forms.Label
        Me.cmbCertificateType1 = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.txtCertificateType1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.cmbCertificateType2 = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.txtCertificateType2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtAdditionalCopies1 = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.txtAdditionalCopies2 = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.txtPercentOfPreferenceContent1 = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.lblPercentageOfPreferenceContent = New System.Windows.Forms.Label
        Me.txtPercentOfPreferenceContent2 = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.SuspendLayout()
        '
        'lblCertificateType
        '
        Me.lblCertificateType.AutoSize = True
        Me.lblCertificateType.BackColor = System.Drawing.Color.Transparent
        Me.lblCertificateType.Location = New System.Drawing.Point(21, 33)
        Me.lblCertificateType.Name = "lblCertificateType"
        Me.lblCertificateType.Size = New System.Drawing.Size(61, 14)
        Me.lblCertificateType.TabIndex = 1
        Me.lblCertificateType.Text = "Cert Type"
        '
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblDescription.Location = New System.Drawing.Point(84, 33)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(70, 14)
        Me.lblDescription.TabIndex = 2
        Me.lblDescription.Text = "Description"
        '
        'lblAdditionalCopies
        '
        Me.lblAdditionalCopies.AutoSize = True
        Me.lblAdditionalCopies.BackColor = System.Drawing.Color.Transparent
        Me.lblAdditionalCopies.Location = New System.Drawing.Point(620, 33)
        Me.lblAdditionalCopies.Name = "lblAdditionalCopies"
        Me.lblAdditionalCopies.Size = New System.Drawing.Size(81, 14)
        Me.lblAdditionalCopies.TabIndex = 3
        Me.lblAdditionalCopies.Text = "Addt'l Copies"
        '
        'lblNumber1
        '
        Me.lblNumber1.AutoSize = True
        Me.lblNumber1.BackColor = System.Drawing.Color.Transparent
        Me.lblNumber1.Location = New System.Drawing.Point(5, 53)
        Me.lblNumber1.Name = "lblNumber1"
        Me.lblNumber1.Size = New System.Drawing.Size(13, 14)
        Me.lblNumber1.TabIndex = 5
        Me.lblNumber1.Text = "1"
        '
        'lblNumber2
        '
        Me.lblNumber2.AutoSize = True
        Me.lblNumber2.BackColor = System.Drawing.Color.Transparent
        Me.lblNumber2.Location = New System.Drawing.Point(5, 77)
        Me.lblNumber2.Name = "lblNumber2"
        Me.lblNumber2.Size = New System.Drawing.Size(13, 14)
        Me.lblNumber2.TabIndex = 6
        Me.lblNumber2.Text = "2"
        '
        'cmbCertificateType1
        '
        Me.cmbCertificateType1.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Attivo
        Me.cmbCertificateType1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbCertificateType1.ColumnNum = 2
        Me.cmbCertificateType1.ColumnWidth = "60;470"
        Me.cmbCertificateType1.DisplayMember = "Text"
        Me.cmbCertificateType1.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbCertificateType1.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbCertificateType1.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbCertificateType1.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Nessuna
        Me.cmbCertificateType1.DropDownWidth = 550
        Me.cmbCertificateType1.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbCertificateType1.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbCertificateType1.GridLineHorizontal = True
        Me.cmbCertificateType1.GridLineVertical = True
        Me.cmbCertificateType1.IntegralHeight = False
        Me.cmbCertificateType1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbCertificateType1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.nessuno
        Me.cmbCertificateType1.Location = New System.Drawing.Point(24, 50)
        Me.cmbCertificateType1.ManagingFastMouseMoving = True
        Me.cmbCertificateType1.ManagingFastMouseMovingInterval = 30
        Me.cmbCertificateType1.Mandatory = False
        Me.cmbCertificateType1.MaxLength = 2
        Me.cmbCertificateType1.Name = "cmbCertificateType1"
        Me.cmbCertificateType1.Size = New System.Drawing.Size(58, 21)
        Me.cmbCertificateType1.TabIndex = 7
        '
        'txtCertificateType1
        '
        Me.txtCertificateType1.BackColor = System.Drawing.SystemColors.Window
        Me.txtCertificateType1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCertificateType1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCertificateType1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCertificateType1.Location = New System.Drawing.Point(84, 50)
        Me.txtCertificateType1.Mandatory = False
        Me.txtCertificateType1.Name = "txtCertificateType1"
        Me.txtCertificateType1.ReadOnly = True
        Me.txtCertificateType1.Size = New System.Drawing.Size(531, 20)
        Me.txtCertificateType1.TabIndex = 8
        Me.txtCertificateType1.TabStop = False
        '
        'cmbCertificateType2
        '
        Me.cmbCertificateType2.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Attivo
        Me.cmbCertificateType2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbCertificateType2.ColumnNum = 2
        Me.cmbCertificateType2.ColumnWidth = "60;470"
        Me.cmbCertificateType2.DisplayMember = "Text"
        Me.cmbCertificateType2.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbCertificateType2.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbCertificateType2.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbCertificateType2.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Nessuna
        Me.cmbCertificateType2.DropDownWidth = 550
        Me.cmbCertificateType2.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbCertificateType2.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbCertificateType2.GridLineHorizontal = True
        Me.cmbCertificateType2.GridLineVertical = True
        Me.cmbCertificateType2.IntegralHeight = False
        Me.cmbCertificateType2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbCertificateType2.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.nessuno
        Me.cmbCertificateType2.Location = New System.Drawing.Point(24, 74)
        Me.cmbCertificateType2.ManagingFastMouseMoving = True
        Me.cmbCertificateType2.ManagingFastMouseMovingInterval = 30
        Me.cmbCertificateType2.Mandatory = False
        Me.cmbCertificateType2.MaxLength = 2
        Me.cmbCertificateType2.Name = "cmbCertificateType2"
        Me.cmbCertificateType2.Size = New System.Drawing.Size(58, 21)
        Me.cmbCertificateType2.TabIndex = 11
        '
        'txtCertificateType2
        '
        Me.txtCertificateType2.BackColor = System.Drawing.SystemColors.Window
        Me.txtCertificateType2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCertificateType2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCertificateType2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCertificateType2.Location = New System.Drawing.Point(84, 74)
        Me.txtCertificateType2.Mandatory = False
        Me.txtCertificateType2.Name = "txtCertificateType2"
        Me.txtCertificateType2.ReadOnly = True
        Me.txtCertificateType2.Size = New System.Drawing.Size(531, 20)
        Me.txtCertificateType2.TabIndex = 12
        Me.txtCertificateType2.TabStop = False
        '
        'txtAdditionalCopies1
        '
        Me.txtAdditionalCopies1.DecimalPosition = 0
        Me.txtAdditionalCopies1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtAdditionalCopies1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtAdditionalCopies1.Location = New System.Drawing.Point(620, 50)
        Me.txtAdditionalCopies1.Mandatory = False
        Me.txtAdditionalCopies1.MaxLength = 2
        Me.txtAdditionalCopies1.Name = "txtAdditionalCopies1"
        Me.txtAdditionalCopies1.Size = New System.Drawing.Size(78, 20)
        Me.txtAdditionalCopies1.TabIndex = 9
        Me.txtAdditionalCopies1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtAdditionalCopies2
        '
        Me.txtAdditionalCopies2.DecimalPosition = 0
        Me.txtAdditionalCopies2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtAdditionalCopies2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtAdditionalCopies2.Location = New System.Drawing.Point(620, 74)
        Me.txtAdditionalCopies2.Mandatory = False
        Me.txtAdditionalCopies2.MaxLength = 2
        Me.txtAdditionalCopies2.Name = "txtAdditionalCopies2"
        Me.txtAdditionalCopies2.Size = New System.Drawing.Size(77, 20)
        Me.txtAdditionalCopies2.TabIndex = 13
        Me.txtAdditionalCopies2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Certificate Details"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 14
        '
        'txtPercentOfPreferenceContent1
        '
        Me.txtPercentOfPreferenceContent1.DecimalPosition = 0
        Me.txtPercentOfPreferenceContent1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtPercentOfPreferenceContent1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtPercentOfPreferenceContent1.Location = New System.Drawing.Point(702, 50)
        Me.txtPercentOfPreferenceContent1.Mandatory = False
        Me.txtPercentOfPreferenceContent1.MaxLength = 3
        Me.txtPercentOfPreferenceContent1.Name = "txtPercentOfPreferenceContent1"
        Me.txtPercentOfPreferenceContent1.Size = New System.Drawing.Size(78, 20)
        Me.txtPercentOfPreferenceContent1.TabIndex = 10
        Me.txtPercentOfPreferenceContent1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPercentOfPreferenceContent1.Visible = False
        '
        'lblPercentageOfPreferenceContent
        '
        Me.lblPercentageOfPreferenceContent.AutoSize = True
        Me.lblPercentageOfPreferenceContent.BackColor = System.Drawing.Color.Transparent
        Me.lblPercentageOfPreferenceContent.Location = New System.Drawing.Point(702, 33)
        Me.lblPercentageOfPreferenceContent.Name = "lblPercentageOfPreferenceContent"
        Me.lblPercentageOfPreferenceContent.Size = New System.Drawing.Size(103, 14)
        Me.lblPercentageOfPreferenceContent.TabIndex = 15
        Me.lblPercentageOfPreferenceContent.Text = "% of Pref Content"
        Me.lblPercentageOfPreferenceContent.Visible = False
        '
        'txtPercentOfPreferenceContent2
        '
        Me.txtPercentOfPreferenceContent2.DecimalPosition = 0
        Me.txtPercentOfPreferenceContent2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtPercentOfPreferenceContent2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtPercentOfPreferenceContent2.Location = New System.Drawing.Point(702, 74)
        Me.txtPercentOfPreferenceContent2.Mandatory = False
        Me.txtPercentOfPreferenceContent2.MaxLength = 3
        Me.txtPercentOfPreferenceContent2.Name = "txtPercentOfPreferenceContent2"
        Me.txtPercentOfPreferenceContent2.Size = New System.Drawing.Size(78, 20)
        Me.txtPercentOfPreferenceContent2.TabIndex = 14
        Me.txtPercentOfPreferenceContent2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPercentOfPreferenceContent2.Visible = False
        '
        'Certificate02
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.txtPercentOfPreferenceContent2)
        Me.Controls.Add(Me.txtPercentOfPreferenceContent1)
        Me.Controls.Add(Me.lblPercentageOfPreferenceContent)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtAdditionalCopies2)
        Me.Controls.Add(Me.txtAdditionalCopies1)
        Me.Controls.Add(Me.txtCertificateType2)
        Me.Controls.Add(Me.cmbCertificateType2)
        Me.Controls.Add(Me.txtCertificateType1)
        Me.Controls.Add(Me.cmbCertificateType1)
        Me.Controls.Add(Me.lblNumber2)
        Me.Controls.Add(Me.lblNumber1)
        Me.Controls.Add(Me.lblAdditionalCopies)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.lblCertificateType)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Certificate02"
        Me.Size = New System.Drawing.Size(810, 97)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCertificateType As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblAdditionalCopies As System.Windows.Forms.Label
    Friend WithEvents lblNumber1 As System.Windows.Forms.Label
    Friend WithEvents lblNumber2 As System.Windows.Forms.Label
    Friend WithEvents cmbCertificateType1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtCertificateType1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbCertificateType2 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtCertificateType2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtAdditionalCopies1 As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtAdditionalCopies2 As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents txtPercentOfPreferenceContent1 As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents lblPercentageOfPreferenceContent As System.Windows.Forms.Label
    Friend WithEvents txtPercentOfPreferenceContent2 As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
End Class
