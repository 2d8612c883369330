<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Header02A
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
        Me.lblPreviousPermitNumber = New System.Windows.Forms.Label
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.btnCheckPermit = New System.Windows.Forms.Button
        Me.cmbPreviousPermitNumber = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.SuspendLayout()
        '
        'lblPreviousPermitNumber
        '
        Me.lblPreviousPermitNumber.AutoSize = True
        Me.lblPreviousPermitNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblPreviousPermitNumber.Location = New System.Drawing.Point(5, 26)
        Me.lblPreviousPermitNumber.Name = "lblPreviousPermitNumber"
        Me.lblPreviousPermitNumber.Size = New System.Drawing.Size(149, 14)
        Me.lblPreviousPermitNumber.TabIndex = 1
        Me.lblPreviousPermitNumber.Text = "Previous Permit Number :"
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Other Information"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 11
        '
        'btnCheckPermit
        '
        Me.btnCheckPermit.ForeColor = System.Drawing.Color.Sienna
        Me.btnCheckPermit.Location = New System.Drawing.Point(304, 23)
        Me.btnCheckPermit.Name = "btnCheckPermit"
        Me.btnCheckPermit.Size = New System.Drawing.Size(97, 20)
        Me.btnCheckPermit.TabIndex = 14
        Me.btnCheckPermit.Text = "Check Permit"
        Me.btnCheckPermit.UseVisualStyleBackColor = True
        '
        'cmbPreviousPermitNumber
        '
        Me.cmbPreviousPermitNumber.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Nessuno
        Me.cmbPreviousPermitNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbPreviousPermitNumber.ColumnNum = 3
        Me.cmbPreviousPermitNumber.ColumnWidth = "120;130;100"
        Me.cmbPreviousPermitNumber.DisplayMember = "Text"
        Me.cmbPreviousPermitNumber.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbPreviousPermitNumber.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbPreviousPermitNumber.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbPreviousPermitNumber.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Dropdown
        Me.cmbPreviousPermitNumber.DropDownWidth = 330
        Me.cmbPreviousPermitNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbPreviousPermitNumber.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbPreviousPermitNumber.GridLineHorizontal = True
        Me.cmbPreviousPermitNumber.GridLineVertical = True
        Me.cmbPreviousPermitNumber.IntegralHeight = False
        Me.cmbPreviousPermitNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbPreviousPermitNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbPreviousPermitNumber.Location = New System.Drawing.Point(178, 22)
        Me.cmbPreviousPermitNumber.ManagingFastMouseMoving = True
        Me.cmbPreviousPermitNumber.ManagingFastMouseMovingInterval = 30
        Me.cmbPreviousPermitNumber.Mandatory = False
        Me.cmbPreviousPermitNumber.MaxLength = 35
        Me.cmbPreviousPermitNumber.Name = "cmbPreviousPermitNumber"
        Me.cmbPreviousPermitNumber.Size = New System.Drawing.Size(120, 21)
        Me.cmbPreviousPermitNumber.TabIndex = 15
        '
        'Header02A
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.cmbPreviousPermitNumber)
        Me.Controls.Add(Me.btnCheckPermit)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.lblPreviousPermitNumber)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Header02A"
        Me.Size = New System.Drawing.Size(810, 45)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPreviousPermitNumber As System.Windows.Forms.Label
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents btnCheckPermit As System.Windows.Forms.Button
    Friend WithEvents cmbPreviousPermitNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox

End Class
