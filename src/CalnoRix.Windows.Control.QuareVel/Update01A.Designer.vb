<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Update01A
    Inherits Base.PaneCaption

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
        Me.lblPermitNumber = New System.Windows.Forms.Label
        Me.txtPermitNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtRefundIndicator = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.cmbRefundIndicator = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblRefundIndicator = New System.Windows.Forms.Label
        Me.txtRequestNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblRequestNumber = New System.Windows.Forms.Label
        Me.lblReplacementPermitNumber = New System.Windows.Forms.Label
        Me.txtReplacementPermitNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblReference = New System.Windows.Forms.Label
        Me.txtReference = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.SuspendLayout()
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Refund Information"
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
        Me.lblPermitNumber.Location = New System.Drawing.Point(3, 46)
        Me.lblPermitNumber.Name = "lblPermitNumber"
        Me.lblPermitNumber.Size = New System.Drawing.Size(97, 14)
        Me.lblPermitNumber.TabIndex = 2
        Me.lblPermitNumber.Text = "Permit Number :"
        '
        'txtPermitNumber
        '
        Me.txtPermitNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtPermitNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtPermitNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtPermitNumber.Location = New System.Drawing.Point(192, 43)
        Me.txtPermitNumber.Mandatory = False
        Me.txtPermitNumber.MaxLength = 11
        Me.txtPermitNumber.Name = "txtPermitNumber"
        Me.txtPermitNumber.Size = New System.Drawing.Size(196, 20)
        Me.txtPermitNumber.TabIndex = 2
        Me.txtPermitNumber.TabStop = False
        '
        'txtRefundIndicator
        '
        Me.txtRefundIndicator.BackColor = System.Drawing.Color.LightYellow
        Me.txtRefundIndicator.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRefundIndicator.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtRefundIndicator.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtRefundIndicator.Location = New System.Drawing.Point(579, 43)
        Me.txtRefundIndicator.Mandatory = True
        Me.txtRefundIndicator.Name = "txtRefundIndicator"
        Me.txtRefundIndicator.Size = New System.Drawing.Size(215, 20)
        Me.txtRefundIndicator.TabIndex = 5
        Me.txtRefundIndicator.TabStop = False
        '
        'cmbRefundIndicator
        '
        Me.cmbRefundIndicator.BackColor = System.Drawing.Color.LightYellow
        Me.cmbRefundIndicator.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Standard
        Me.cmbRefundIndicator.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbRefundIndicator.ColumnNum = 2
        Me.cmbRefundIndicator.ColumnWidth = "60;200"
        Me.cmbRefundIndicator.DisplayMember = "Text"
        Me.cmbRefundIndicator.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbRefundIndicator.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbRefundIndicator.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbRefundIndicator.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbRefundIndicator.DropDownWidth = 280
        Me.cmbRefundIndicator.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbRefundIndicator.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbRefundIndicator.GridLineHorizontal = True
        Me.cmbRefundIndicator.GridLineVertical = True
        Me.cmbRefundIndicator.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbRefundIndicator.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.ComboBoxItem
        Me.cmbRefundIndicator.Location = New System.Drawing.Point(510, 42)
        Me.cmbRefundIndicator.ManagingFastMouseMoving = True
        Me.cmbRefundIndicator.ManagingFastMouseMovingInterval = 30
        Me.cmbRefundIndicator.Mandatory = True
        Me.cmbRefundIndicator.MaxLength = 3
        Me.cmbRefundIndicator.Name = "cmbRefundIndicator"
        Me.cmbRefundIndicator.Size = New System.Drawing.Size(65, 21)
        Me.cmbRefundIndicator.TabIndex = 4
        Me.cmbRefundIndicator.TabStop = False
        '
        'lblRefundIndicator
        '
        Me.lblRefundIndicator.AutoSize = True
        Me.lblRefundIndicator.BackColor = System.Drawing.Color.Transparent
        Me.lblRefundIndicator.Location = New System.Drawing.Point(405, 46)
        Me.lblRefundIndicator.Name = "lblRefundIndicator"
        Me.lblRefundIndicator.Size = New System.Drawing.Size(103, 14)
        Me.lblRefundIndicator.TabIndex = 6
        Me.lblRefundIndicator.Text = "Refund Indicator :"
        '
        'txtRequestNumber
        '
        Me.txtRequestNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtRequestNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtRequestNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtRequestNumber.Location = New System.Drawing.Point(511, 67)
        Me.txtRequestNumber.Mandatory = False
        Me.txtRequestNumber.Name = "txtRequestNumber"
        Me.txtRequestNumber.ReadOnly = True
        Me.txtRequestNumber.Size = New System.Drawing.Size(196, 20)
        Me.txtRequestNumber.TabIndex = 10
        Me.txtRequestNumber.TabStop = False
        '
        'lblRequestNumber
        '
        Me.lblRequestNumber.AutoSize = True
        Me.lblRequestNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblRequestNumber.Location = New System.Drawing.Point(405, 70)
        Me.lblRequestNumber.Name = "lblRequestNumber"
        Me.lblRequestNumber.Size = New System.Drawing.Size(106, 14)
        Me.lblRequestNumber.TabIndex = 9
        Me.lblRequestNumber.Text = "Request Number :"
        '
        'lblReplacementPermitNumber
        '
        Me.lblReplacementPermitNumber.AutoSize = True
        Me.lblReplacementPermitNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblReplacementPermitNumber.Location = New System.Drawing.Point(3, 70)
        Me.lblReplacementPermitNumber.Name = "lblReplacementPermitNumber"
        Me.lblReplacementPermitNumber.Size = New System.Drawing.Size(172, 14)
        Me.lblReplacementPermitNumber.TabIndex = 4
        Me.lblReplacementPermitNumber.Text = "Replacement Permit Number :"
        '
        'txtReplacementPermitNumber
        '
        Me.txtReplacementPermitNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtReplacementPermitNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtReplacementPermitNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtReplacementPermitNumber.Location = New System.Drawing.Point(192, 67)
        Me.txtReplacementPermitNumber.Mandatory = False
        Me.txtReplacementPermitNumber.MaxLength = 11
        Me.txtReplacementPermitNumber.Name = "txtReplacementPermitNumber"
        Me.txtReplacementPermitNumber.Size = New System.Drawing.Size(196, 20)
        Me.txtReplacementPermitNumber.TabIndex = 3
        '
        'lblReference
        '
        Me.lblReference.AutoSize = True
        Me.lblReference.BackColor = System.Drawing.Color.Transparent
        Me.lblReference.Location = New System.Drawing.Point(3, 23)
        Me.lblReference.Name = "lblReference"
        Me.lblReference.Size = New System.Drawing.Size(70, 14)
        Me.lblReference.TabIndex = 0
        Me.lblReference.Text = "Reference :"
        '
        'txtReference
        '
        Me.txtReference.BackColor = System.Drawing.Color.White
        Me.txtReference.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtReference.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtReference.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtReference.Location = New System.Drawing.Point(192, 20)
        Me.txtReference.Mandatory = False
        Me.txtReference.MaxLength = 12
        Me.txtReference.Name = "txtReference"
        Me.txtReference.Size = New System.Drawing.Size(196, 20)
        Me.txtReference.TabIndex = 1
        Me.txtReference.TabStop = False
        '
        'Update01A
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.txtReference)
        Me.Controls.Add(Me.lblReference)
        Me.Controls.Add(Me.lblReplacementPermitNumber)
        Me.Controls.Add(Me.txtReplacementPermitNumber)
        Me.Controls.Add(Me.lblRequestNumber)
        Me.Controls.Add(Me.txtRequestNumber)
        Me.Controls.Add(Me.txtRefundIndicator)
        Me.Controls.Add(Me.cmbRefundIndicator)
        Me.Controls.Add(Me.lblRefundIndicator)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtPermitNumber)
        Me.Controls.Add(Me.lblPermitNumber)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Update01A"
        Me.Size = New System.Drawing.Size(810, 92)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblPermitNumber As System.Windows.Forms.Label
    Friend WithEvents txtPermitNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtRefundIndicator As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbRefundIndicator As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblRefundIndicator As System.Windows.Forms.Label
    Friend WithEvents txtRequestNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblRequestNumber As System.Windows.Forms.Label
    Friend WithEvents lblReplacementPermitNumber As System.Windows.Forms.Label
    Friend WithEvents txtReplacementPermitNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblReference As System.Windows.Forms.Label
    Friend WithEvents txtReference As CalnoRix.Windows.Control.Base.CalnoRixTextBox

End Class
