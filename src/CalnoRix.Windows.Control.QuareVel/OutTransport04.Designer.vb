<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OutTransport04
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Component Designer
    'It can be modified using the Component Designer.  Do not modify it
    'using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblNextPortOfLoading = New System.Windows.Forms.Label
        Me.cmbNextPortOfLoadingName = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.btnAdd1 = New System.Windows.Forms.Button
        Me.lblFinalPortOfLoading = New System.Windows.Forms.Label
        Me.cmbFinalPortOfLoadingCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.cmbFinalPortOfLoadingName = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.btnAdd2 = New System.Windows.Forms.Button
        Me.lblCountryOfFinalDestination = New System.Windows.Forms.Label
        Me.cmbCountryOfFinalDestinationCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.cmbCountryOfFinalDestinationName = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.btnAdd3 = New System.Windows.Forms.Button
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.cmbNextPortOfLoadingCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.SuspendLayout()
        '
        'lblNextPortOfLoading
        '
        Me.lblNextPortOfLoading.AutoSize = True
        Me.lblNextPortOfLoading.BackColor = System.Drawing.Color.Transparent
        Me.lblNextPortOfLoading.Location = New System.Drawing.Point(5, 27)
        Me.lblNextPortOfLoading.Name = "lblNextPortOfLoading"
        Me.lblNextPortOfLoading.Size = New System.Drawing.Size(63, 14)
        Me.lblNextPortOfLoading.TabIndex = 1
        Me.lblNextPortOfLoading.Text = "Next Port :"
        '
        'cmbNextPortOfLoadingName
        '
        Me.cmbNextPortOfLoadingName.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Flat
        Me.cmbNextPortOfLoadingName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbNextPortOfLoadingName.ColumnNum = 2
        Me.cmbNextPortOfLoadingName.ColumnWidth = "120;60"
        Me.cmbNextPortOfLoadingName.DisplayMember = "Text"
        Me.cmbNextPortOfLoadingName.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbNextPortOfLoadingName.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbNextPortOfLoadingName.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbNextPortOfLoadingName.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbNextPortOfLoadingName.DropDownWidth = 200
        Me.cmbNextPortOfLoadingName.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbNextPortOfLoadingName.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbNextPortOfLoadingName.GridLineHorizontal = True
        Me.cmbNextPortOfLoadingName.GridLineVertical = True
        Me.cmbNextPortOfLoadingName.IntegralHeight = False
        Me.cmbNextPortOfLoadingName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbNextPortOfLoadingName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Chiusura
        Me.cmbNextPortOfLoadingName.Location = New System.Drawing.Point(198, 25)
        Me.cmbNextPortOfLoadingName.ManagingFastMouseMoving = True
        Me.cmbNextPortOfLoadingName.ManagingFastMouseMovingInterval = 30
        Me.cmbNextPortOfLoadingName.Mandatory = False
        Me.cmbNextPortOfLoadingName.Name = "cmbNextPortOfLoadingName"
        Me.cmbNextPortOfLoadingName.Size = New System.Drawing.Size(200, 21)
        Me.cmbNextPortOfLoadingName.TabIndex = 2
        '
        'btnAdd1
        '
        Me.btnAdd1.Location = New System.Drawing.Point(156, 25)
        Me.btnAdd1.Name = "btnAdd1"
        Me.btnAdd1.Size = New System.Drawing.Size(39, 23)
        Me.btnAdd1.TabIndex = 1
        Me.btnAdd1.Text = "Add"
        Me.btnAdd1.UseVisualStyleBackColor = True
        '
        'lblFinalPortOfLoading
        '
        Me.lblFinalPortOfLoading.AutoSize = True
        Me.lblFinalPortOfLoading.BackColor = System.Drawing.Color.Transparent
        Me.lblFinalPortOfLoading.Location = New System.Drawing.Point(405, 28)
        Me.lblFinalPortOfLoading.Name = "lblFinalPortOfLoading"
        Me.lblFinalPortOfLoading.Size = New System.Drawing.Size(64, 14)
        Me.lblFinalPortOfLoading.TabIndex = 5
        Me.lblFinalPortOfLoading.Text = "Final Port :"
        '
        'cmbFinalPortOfLoadingCode
        '
        Me.cmbFinalPortOfLoadingCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Flat
        Me.cmbFinalPortOfLoadingCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbFinalPortOfLoadingCode.ColumnNum = 2
        Me.cmbFinalPortOfLoadingCode.ColumnWidth = "60;120"
        Me.cmbFinalPortOfLoadingCode.DisplayMember = "Text"
        Me.cmbFinalPortOfLoadingCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbFinalPortOfLoadingCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbFinalPortOfLoadingCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbFinalPortOfLoadingCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbFinalPortOfLoadingCode.DropDownWidth = 200
        Me.cmbFinalPortOfLoadingCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbFinalPortOfLoadingCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbFinalPortOfLoadingCode.GridLineHorizontal = True
        Me.cmbFinalPortOfLoadingCode.GridLineVertical = True
        Me.cmbFinalPortOfLoadingCode.IntegralHeight = False
        Me.cmbFinalPortOfLoadingCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbFinalPortOfLoadingCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Chiusura
        Me.cmbFinalPortOfLoadingCode.Location = New System.Drawing.Point(477, 25)
        Me.cmbFinalPortOfLoadingCode.ManagingFastMouseMoving = True
        Me.cmbFinalPortOfLoadingCode.ManagingFastMouseMovingInterval = 30
        Me.cmbFinalPortOfLoadingCode.Mandatory = False
        Me.cmbFinalPortOfLoadingCode.MaxLength = 5
        Me.cmbFinalPortOfLoadingCode.Name = "cmbFinalPortOfLoadingCode"
        Me.cmbFinalPortOfLoadingCode.Size = New System.Drawing.Size(80, 21)
        Me.cmbFinalPortOfLoadingCode.TabIndex = 3
        '
        'cmbFinalPortOfLoadingName
        '
        Me.cmbFinalPortOfLoadingName.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Flat
        Me.cmbFinalPortOfLoadingName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbFinalPortOfLoadingName.ColumnNum = 2
        Me.cmbFinalPortOfLoadingName.ColumnWidth = "120;60"
        Me.cmbFinalPortOfLoadingName.DisplayMember = "Text"
        Me.cmbFinalPortOfLoadingName.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbFinalPortOfLoadingName.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbFinalPortOfLoadingName.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbFinalPortOfLoadingName.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbFinalPortOfLoadingName.DropDownWidth = 200
        Me.cmbFinalPortOfLoadingName.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbFinalPortOfLoadingName.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbFinalPortOfLoadingName.GridLineHorizontal = True
        Me.cmbFinalPortOfLoadingName.GridLineVertical = True
        Me.cmbFinalPortOfLoadingName.IntegralHeight = False
        Me.cmbFinalPortOfLoadingName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbFinalPortOfLoadingName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Chiusura
        Me.cmbFinalPortOfLoadingName.Location = New System.Drawing.Point(600, 25)
        Me.cmbFinalPortOfLoadingName.ManagingFastMouseMoving = True
        Me.cmbFinalPortOfLoadingName.ManagingFastMouseMovingInterval = 30
        Me.cmbFinalPortOfLoadingName.Mandatory = False
        Me.cmbFinalPortOfLoadingName.Name = "cmbFinalPortOfLoadingName"
        Me.cmbFinalPortOfLoadingName.Size = New System.Drawing.Size(200, 21)
        Me.cmbFinalPortOfLoadingName.TabIndex = 5
        '
        'btnAdd2
        '
        Me.btnAdd2.Location = New System.Drawing.Point(558, 25)
        Me.btnAdd2.Name = "btnAdd2"
        Me.btnAdd2.Size = New System.Drawing.Size(39, 23)
        Me.btnAdd2.TabIndex = 4
        Me.btnAdd2.Text = "Add"
        Me.btnAdd2.UseVisualStyleBackColor = True
        '
        'lblCountryOfFinalDestination
        '
        Me.lblCountryOfFinalDestination.AutoSize = True
        Me.lblCountryOfFinalDestination.BackColor = System.Drawing.Color.Transparent
        Me.lblCountryOfFinalDestination.Location = New System.Drawing.Point(5, 49)
        Me.lblCountryOfFinalDestination.Name = "lblCountryOfFinalDestination"
        Me.lblCountryOfFinalDestination.Size = New System.Drawing.Size(164, 14)
        Me.lblCountryOfFinalDestination.TabIndex = 9
        Me.lblCountryOfFinalDestination.Text = "Country of Final Destination :"
        '
        'cmbCountryOfFinalDestinationCode
        '
        Me.cmbCountryOfFinalDestinationCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Flat
        Me.cmbCountryOfFinalDestinationCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbCountryOfFinalDestinationCode.ColumnNum = 2
        Me.cmbCountryOfFinalDestinationCode.ColumnWidth = "60;120"
        Me.cmbCountryOfFinalDestinationCode.DisplayMember = "Text"
        Me.cmbCountryOfFinalDestinationCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbCountryOfFinalDestinationCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbCountryOfFinalDestinationCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbCountryOfFinalDestinationCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbCountryOfFinalDestinationCode.DropDownWidth = 200
        Me.cmbCountryOfFinalDestinationCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbCountryOfFinalDestinationCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbCountryOfFinalDestinationCode.GridLineHorizontal = True
        Me.cmbCountryOfFinalDestinationCode.GridLineVertical = True
        Me.cmbCountryOfFinalDestinationCode.IntegralHeight = False
        Me.cmbCountryOfFinalDestinationCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbCountryOfFinalDestinationCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Chiusura
        Me.cmbCountryOfFinalDestinationCode.Location = New System.Drawing.Point(74, 66)
        Me.cmbCountryOfFinalDestinationCode.ManagingFastMouseMoving = True
        Me.cmbCountryOfFinalDestinationCode.ManagingFastMouseMovingInterval = 30
        Me.cmbCountryOfFinalDestinationCode.Mandatory = False
        Me.cmbCountryOfFinalDestinationCode.MaxLength = 2
        Me.cmbCountryOfFinalDestinationCode.Name = "cmbCountryOfFinalDestinationCode"
        Me.cmbCountryOfFinalDestinationCode.Size = New System.Drawing.Size(80, 21)
        Me.cmbCountryOfFinalDestinationCode.TabIndex = 6
        '
        'cmbCountryOfFinalDestinationName
        '
        Me.cmbCountryOfFinalDestinationName.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Flat
        Me.cmbCountryOfFinalDestinationName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbCountryOfFinalDestinationName.ColumnNum = 2
        Me.cmbCountryOfFinalDestinationName.ColumnWidth = "120;60"
        Me.cmbCountryOfFinalDestinationName.DisplayMember = "Text"
        Me.cmbCountryOfFinalDestinationName.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbCountryOfFinalDestinationName.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbCountryOfFinalDestinationName.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbCountryOfFinalDestinationName.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbCountryOfFinalDestinationName.DropDownWidth = 200
        Me.cmbCountryOfFinalDestinationName.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbCountryOfFinalDestinationName.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbCountryOfFinalDestinationName.GridLineHorizontal = True
        Me.cmbCountryOfFinalDestinationName.GridLineVertical = True
        Me.cmbCountryOfFinalDestinationName.IntegralHeight = False
        Me.cmbCountryOfFinalDestinationName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbCountryOfFinalDestinationName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Chiusura
        Me.cmbCountryOfFinalDestinationName.Location = New System.Drawing.Point(198, 66)
        Me.cmbCountryOfFinalDestinationName.ManagingFastMouseMoving = True
        Me.cmbCountryOfFinalDestinationName.ManagingFastMouseMovingInterval = 30
        Me.cmbCountryOfFinalDestinationName.Mandatory = False
        Me.cmbCountryOfFinalDestinationName.Name = "cmbCountryOfFinalDestinationName"
        Me.cmbCountryOfFinalDestinationName.Size = New System.Drawing.Size(200, 21)
        Me.cmbCountryOfFinalDestinationName.TabIndex = 8
        '
        'btnAdd3
        '
        Me.btnAdd3.Location = New System.Drawing.Point(156, 66)
        Me.btnAdd3.Name = "btnAdd3"
        Me.btnAdd3.Size = New System.Drawing.Size(39, 23)
        Me.btnAdd3.TabIndex = 7
        Me.btnAdd3.Text = "Add"
        Me.btnAdd3.UseVisualStyleBackColor = True
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Loading Information"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 13
        '
        'cmbNextPortOfLoadingCode
        '
        Me.cmbNextPortOfLoadingCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Flat
        Me.cmbNextPortOfLoadingCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbNextPortOfLoadingCode.ColumnNum = 2
        Me.cmbNextPortOfLoadingCode.ColumnWidth = "60;120"
        Me.cmbNextPortOfLoadingCode.DisplayMember = "Text"
        Me.cmbNextPortOfLoadingCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbNextPortOfLoadingCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbNextPortOfLoadingCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbNextPortOfLoadingCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Standard
        Me.cmbNextPortOfLoadingCode.DropDownWidth = 200
        Me.cmbNextPortOfLoadingCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbNextPortOfLoadingCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbNextPortOfLoadingCode.GridLineHorizontal = True
        Me.cmbNextPortOfLoadingCode.GridLineVertical = True
        Me.cmbNextPortOfLoadingCode.IntegralHeight = False
        Me.cmbNextPortOfLoadingCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbNextPortOfLoadingCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Chiusura
        Me.cmbNextPortOfLoadingCode.Location = New System.Drawing.Point(74, 24)
        Me.cmbNextPortOfLoadingCode.ManagingFastMouseMoving = True
        Me.cmbNextPortOfLoadingCode.ManagingFastMouseMovingInterval = 30
        Me.cmbNextPortOfLoadingCode.Mandatory = False
        Me.cmbNextPortOfLoadingCode.MaxLength = 5
        Me.cmbNextPortOfLoadingCode.Name = "cmbNextPortOfLoadingCode"
        Me.cmbNextPortOfLoadingCode.Size = New System.Drawing.Size(80, 21)
        Me.cmbNextPortOfLoadingCode.TabIndex = 0
        '
        'OutTransport04
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.cmbNextPortOfLoadingCode)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.btnAdd3)
        Me.Controls.Add(Me.cmbCountryOfFinalDestinationName)
        Me.Controls.Add(Me.cmbCountryOfFinalDestinationCode)
        Me.Controls.Add(Me.lblCountryOfFinalDestination)
        Me.Controls.Add(Me.btnAdd2)
        Me.Controls.Add(Me.cmbFinalPortOfLoadingName)
        Me.Controls.Add(Me.cmbFinalPortOfLoadingCode)
        Me.Controls.Add(Me.lblFinalPortOfLoading)
        Me.Controls.Add(Me.btnAdd1)
        Me.Controls.Add(Me.cmbNextPortOfLoadingName)
        Me.Controls.Add(Me.lblNextPortOfLoading)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "OutTransport04"
        Me.Size = New System.Drawing.Size(810, 90)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblNextPortOfLoading As System.Windows.Forms.Label
    Friend WithEvents cmbNextPortOfLoadingName As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd1 As System.Windows.Forms.Button
    Friend WithEvents lblFinalPortOfLoading As System.Windows.Forms.Label
    Friend WithEvents cmbFinalPortOfLoadingCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbFinalPortOfLoadingName As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd2 As System.Windows.Forms.Button
    Friend WithEvents lblCountryOfFinalDestination As System.Windows.Forms.Label
    Friend WithEvents cmbCountryOfFinalDestinationCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbCountryOfFinalDestinationName As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd3 As System.Windows.Forms.Button
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents cmbNextPortOfLoadingCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox

End Class
