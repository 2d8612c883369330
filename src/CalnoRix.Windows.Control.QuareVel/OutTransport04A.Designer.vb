<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OutTransport04A
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla utilizzando l'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblCountryOfFinalDestination = New System.Windows.Forms.Label
        Me.cmbCountryOfFinalDestinationCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.cmbCountryOfFinalDestinationName = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.btnAdd3 = New System.Windows.Forms.Button
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.SuspendLayout()
        '
        'lblCountryOfFinalDestination
        '
        Me.lblCountryOfFinalDestination.AutoSize = True
        Me.lblCountryOfFinalDestination.BackColor = System.Drawing.Color.Transparent
        Me.lblCountryOfFinalDestination.Location = New System.Drawing.Point(3, 25)
        Me.lblCountryOfFinalDestination.Name = "lblCountryOfFinalDestination"
        Me.lblCountryOfFinalDestination.Size = New System.Drawing.Size(164, 14)
        Me.lblCountryOfFinalDestination.TabIndex = 9
        Me.lblCountryOfFinalDestination.Text = "Country of Final Destination :"
        '
        'cmbCountryOfFinalDestinationCode
        '
        Me.cmbCountryOfFinalDestinationCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.DropShadow
        Me.cmbCountryOfFinalDestinationCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbCountryOfFinalDestinationCode.ColumnNum = 2
        Me.cmbCountryOfFinalDestinationCode.ColumnWidth = "60;120"
        Me.cmbCountryOfFinalDestinationCode.DisplayMember = "Text"
        Me.cmbCountryOfFinalDestinationCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbCountryOfFinalDestinationCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbCountryOfFinalDestinationCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbCountryOfFinalDestinationCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.CheckColumn
        Me.cmbCountryOfFinalDestinationCode.DropDownWidth = 200
        Me.cmbCountryOfFinalDestinationCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbCountryOfFinalDestinationCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbCountryOfFinalDestinationCode.GridLineHorizontal = True
        Me.cmbCountryOfFinalDestinationCode.GridLineVertical = True
        Me.cmbCountryOfFinalDestinationCode.IntegralHeight = False
        Me.cmbCountryOfFinalDestinationCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbCountryOfFinalDestinationCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbCountryOfFinalDestinationCode.Location = New System.Drawing.Point(173, 21)
        Me.cmbCountryOfFinalDestinationCode.ManagingFastMouseMoving = True
        Me.cmbCountryOfFinalDestinationCode.ManagingFastMouseMovingInterval = 30
        Me.cmbCountryOfFinalDestinationCode.Mandatory = False
        Me.cmbCountryOfFinalDestinationCode.MaxLength = 2
        Me.cmbCountryOfFinalDestinationCode.Name = "cmbCountryOfFinalDestinationCode"
        Me.cmbCountryOfFinalDestinationCode.Size = New System.Drawing.Size(80, 21)
        Me.cmbCountryOfFinalDestinationCode.TabIndex = 0
        '
        'cmbCountryOfFinalDestinationName
        '
        Me.cmbCountryOfFinalDestinationName.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.DropShadow
        Me.cmbCountryOfFinalDestinationName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbCountryOfFinalDestinationName.ColumnNum = 2
        Me.cmbCountryOfFinalDestinationName.ColumnWidth = "120;60"
        Me.cmbCountryOfFinalDestinationName.DisplayMember = "Text"
        Me.cmbCountryOfFinalDestinationName.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbCountryOfFinalDestinationName.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbCountryOfFinalDestinationName.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbCountryOfFinalDestinationName.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.CheckColumn
        Me.cmbCountryOfFinalDestinationName.DropDownWidth = 200
        Me.cmbCountryOfFinalDestinationName.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbCountryOfFinalDestinationName.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbCountryOfFinalDestinationName.GridLineHorizontal = True
        Me.cmbCountryOfFinalDestinationName.GridLineVertical = True
        Me.cmbCountryOfFinalDestinationName.IntegralHeight = False
        Me.cmbCountryOfFinalDestinationName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbCountryOfFinalDestinationName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manuale
        Me.cmbCountryOfFinalDestinationName.Location = New System.Drawing.Point(297, 21)
        Me.cmbCountryOfFinalDestinationName.ManagingFastMouseMoving = True
        Me.cmbCountryOfFinalDestinationName.ManagingFastMouseMovingInterval = 30
        Me.cmbCountryOfFinalDestinationName.Mandatory = False
        Me.cmbCountryOfFinalDestinationName.Name = "cmbCountryOfFinalDestinationName"
        Me.cmbCountryOfFinalDestinationName.Size = New System.Drawing.Size(235, 21)
        Me.cmbCountryOfFinalDestinationName.TabIndex = 2
        '
        'btnAdd3
        '
        Me.btnAdd3.Location = New System.Drawing.Point(255, 21)
        Me.btnAdd3.Name = "btnAdd3"
        Me.btnAdd3.Size = New System.Drawing.Size(39, 23)
        Me.btnAdd3.TabIndex = 1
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
        'OutTransport04A
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.btnAdd3)
        Me.Controls.Add(Me.cmbCountryOfFinalDestinationName)
        Me.Controls.Add(Me.cmbCountryOfFinalDestinationCode)
        Me.Controls.Add(Me.lblCountryOfFinalDestination)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "OutTransport04A"
        Me.Size = New System.Drawing.Size(810, 45)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCountryOfFinalDestination As System.Windows.Forms.Label
    Friend WithEvents cmbCountryOfFinalDestinationCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbCountryOfFinalDestinationName As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd3 As System.Windows.Forms.Button
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption

End Class
