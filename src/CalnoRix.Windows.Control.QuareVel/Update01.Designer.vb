<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Update01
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
        Me.lblPermitNumber = New System.Windows.Forms.Label
        Me.txtPermitNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtUpdateIndicator = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.cmbUpdateIndicator = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblUpdateIndicator = New System.Windows.Forms.Label
        Me.txtRequestNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblRequestNumber = New System.Windows.Forms.Label
        Me.btnCheckPermit = New System.Windows.Forms.Button
        Me.cmbPermitNumber = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.SuspendLayout()
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Cancel Information"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 0
        '
        'lblPermitNumber
        '
        Me.lblPermitNumber.AutoSize = True
        Me.lblPermitNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblPermitNumber.Location = New System.Drawing.Point(3, 26)
        Me.lblPermitNumber.Name = "lblPermitNumber"
        Me.lblPermitNumber.Size = New System.Drawing.Size(97, 14)
        Me.lblPermitNumber.TabIndex = 1
        Me.lblPermitNumber.Text = "Permit Number :"
        '
        'txtPermitNumber
        '
        Me.txtPermitNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtPermitNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPermitNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtPermitNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtPermitNumber.Location = New System.Drawing.Point(367, 81)
        Me.txtPermitNumber.Mandatory = False
        Me.txtPermitNumber.MaxLength = 11
        Me.txtPermitNumber.Name = "txtPermitNumber"
        Me.txtPermitNumber.Size = New System.Drawing.Size(81, 20)
        Me.txtPermitNumber.TabIndex = 3
        Me.txtPermitNumber.TabStop = False
        '
        'txtUpdateIndicator
        '
        Me.txtUpdateIndicator.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtUpdateIndicator.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtUpdateIndicator.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtUpdateIndicator.Location = New System.Drawing.Point(572, 23)
        Me.txtUpdateIndicator.Mandatory = False
        Me.txtUpdateIndicator.Name = "txtUpdateIndicator"
        Me.txtUpdateIndicator.ReadOnly = True
        Me.txtUpdateIndicator.Size = New System.Drawing.Size(225, 20)
        Me.txtUpdateIndicator.TabIndex = 4
        Me.txtUpdateIndicator.TabStop = False
        '
        'cmbUpdateIndicator
        '
        Me.cmbUpdateIndicator.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fixed3D
        Me.cmbUpdateIndicator.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbUpdateIndicator.ColumnNum = 2
        Me.cmbUpdateIndicator.ColumnWidth = "60;120"
        Me.cmbUpdateIndicator.DisplayMember = "Text"
        Me.cmbUpdateIndicator.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbUpdateIndicator.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbUpdateIndicator.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbUpdateIndicator.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.KeyDown_AutoDropDown
        Me.cmbUpdateIndicator.DropDownWidth = 200
        Me.cmbUpdateIndicator.Enabled = False
        Me.cmbUpdateIndicator.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbUpdateIndicator.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbUpdateIndicator.GridLineHorizontal = True
        Me.cmbUpdateIndicator.GridLineVertical = True
        Me.cmbUpdateIndicator.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbUpdateIndicator.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbUpdateIndicator.Location = New System.Drawing.Point(505, 23)
        Me.cmbUpdateIndicator.ManagingFastMouseMoving = True
        Me.cmbUpdateIndicator.ManagingFastMouseMovingInterval = 30
        Me.cmbUpdateIndicator.Mandatory = False
        Me.cmbUpdateIndicator.MaxLength = 3
        Me.cmbUpdateIndicator.Name = "cmbUpdateIndicator"
        Me.cmbUpdateIndicator.Size = New System.Drawing.Size(65, 21)
        Me.cmbUpdateIndicator.TabIndex = 3
        Me.cmbUpdateIndicator.TabStop = False
        '
        'lblUpdateIndicator
        '
        Me.lblUpdateIndicator.AutoSize = True
        Me.lblUpdateIndicator.BackColor = System.Drawing.Color.Transparent
        Me.lblUpdateIndicator.Location = New System.Drawing.Point(405, 26)
        Me.lblUpdateIndicator.Name = "lblUpdateIndicator"
        Me.lblUpdateIndicator.Size = New System.Drawing.Size(102, 14)
        Me.lblUpdateIndicator.TabIndex = 8
        Me.lblUpdateIndicator.Text = "Update Indicator :"
        '
        'txtRequestNumber
        '
        Me.txtRequestNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRequestNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtRequestNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtRequestNumber.Location = New System.Drawing.Point(138, 47)
        Me.txtRequestNumber.Mandatory = False
        Me.txtRequestNumber.Name = "txtRequestNumber"
        Me.txtRequestNumber.ReadOnly = True
        Me.txtRequestNumber.Size = New System.Drawing.Size(224, 20)
        Me.txtRequestNumber.TabIndex = 2
        Me.txtRequestNumber.TabStop = False
        '
        'lblRequestNumber
        '
        Me.lblRequestNumber.AutoSize = True
        Me.lblRequestNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblRequestNumber.Location = New System.Drawing.Point(3, 49)
        Me.lblRequestNumber.Name = "lblRequestNumber"
        Me.lblRequestNumber.Size = New System.Drawing.Size(106, 14)
        Me.lblRequestNumber.TabIndex = 12
        Me.lblRequestNumber.Text = "Request Number :"
        '
        'btnCheckPermit
        '
        Me.btnCheckPermit.ForeColor = System.Drawing.Color.Sienna
        Me.btnCheckPermit.Location = New System.Drawing.Point(265, 21)
        Me.btnCheckPermit.Name = "btnCheckPermit"
        Me.btnCheckPermit.Size = New System.Drawing.Size(97, 23)
        Me.btnCheckPermit.TabIndex = 1
        Me.btnCheckPermit.Text = "Check Permit"
        Me.btnCheckPermit.UseVisualStyleBackColor = True
        '
        'cmbPermitNumber
        '
        Me.cmbPermitNumber.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fixed3D
        Me.cmbPermitNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbPermitNumber.ColumnNum = 2
        Me.cmbPermitNumber.ColumnWidth = "120;130"
        Me.cmbPermitNumber.DisplayMember = "Text"
        Me.cmbPermitNumber.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbPermitNumber.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbPermitNumber.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbPermitNumber.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.KeyDown_AutoDropDown
        Me.cmbPermitNumber.DropDownWidth = 270
        Me.cmbPermitNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbPermitNumber.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbPermitNumber.GridLineHorizontal = True
        Me.cmbPermitNumber.GridLineVertical = True
        Me.cmbPermitNumber.IntegralHeight = False
        Me.cmbPermitNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbPermitNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbPermitNumber.Location = New System.Drawing.Point(139, 21)
        Me.cmbPermitNumber.ManagingFastMouseMoving = True
        Me.cmbPermitNumber.ManagingFastMouseMovingInterval = 30
        Me.cmbPermitNumber.Mandatory = False
        Me.cmbPermitNumber.MaxLength = 35
        Me.cmbPermitNumber.Name = "cmbPermitNumber"
        Me.cmbPermitNumber.Size = New System.Drawing.Size(120, 21)
        Me.cmbPermitNumber.TabIndex = 0
        '
        'Update01
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.btnCheckPermit)
        Me.Controls.Add(Me.cmbPermitNumber)
        Me.Controls.Add(Me.lblRequestNumber)
        Me.Controls.Add(Me.txtRequestNumber)
        Me.Controls.Add(Me.txtUpdateIndicator)
        Me.Controls.Add(Me.cmbUpdateIndicator)
        Me.Controls.Add(Me.lblUpdateIndicator)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtPermitNumber)
        Me.Controls.Add(Me.lblPermitNumber)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Update01"
        Me.Size = New System.Drawing.Size(810, 74)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblPermitNumber As System.Windows.Forms.Label
    Friend WithEvents txtPermitNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtUpdateIndicator As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbUpdateIndicator As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblUpdateIndicator As System.Windows.Forms.Label
    Friend WithEvents txtRequestNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblRequestNumber As System.Windows.Forms.Label
    Friend WithEvents btnCheckPermit As System.Windows.Forms.Button
    Friend WithEvents cmbPermitNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox

End Class
