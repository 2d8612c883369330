Imports CalnoRix.Windows.Control.Base

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OutTransport02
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
        Me.lblVesselName = New System.Windows.Forms.Label
        Me.txtVesselName = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblVesselType = New System.Windows.Forms.Label
        Me.cmbVesselType = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.SuspendLayout()
        '
        'lblVesselName
        '
        Me.lblVesselName.AutoSize = True
        Me.lblVesselName.BackColor = System.Drawing.Color.Transparent
        Me.lblVesselName.Location = New System.Drawing.Point(250, 23)
        Me.lblVesselName.Name = "lblVesselName"
        Me.lblVesselName.Size = New System.Drawing.Size(246, 14)
        Me.lblVesselName.TabIndex = 3
        Me.lblVesselName.Text = "Transport Identifier/Vessel/Aircraft Reg No :"
        '
        'txtVesselName
        '
        Me.txtVesselName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtVesselName.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtVesselName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtVesselName.Location = New System.Drawing.Point(506, 20)
        Me.txtVesselName.Mandatory = False
        Me.txtVesselName.MaxLength = 35
        Me.txtVesselName.Name = "txtVesselName"
        Me.txtVesselName.Size = New System.Drawing.Size(296, 20)
        Me.txtVesselName.TabIndex = 1
        '
        'lblVesselType
        '
        Me.lblVesselType.AutoSize = True
        Me.lblVesselType.BackColor = System.Drawing.Color.Transparent
        Me.lblVesselType.Location = New System.Drawing.Point(5, 23)
        Me.lblVesselType.Name = "lblVesselType"
        Me.lblVesselType.Size = New System.Drawing.Size(80, 14)
        Me.lblVesselType.TabIndex = 1
        Me.lblVesselType.Text = "Vessel Type :"
        '
        'cmbVesselType
        '
        Me.cmbVesselType.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Fisso
        Me.cmbVesselType.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbVesselType.ColumnNum = 2
        Me.cmbVesselType.ColumnWidth = "60;120"
        Me.cmbVesselType.DisplayMember = "Text"
        Me.cmbVesselType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbVesselType.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbVesselType.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbVesselType.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Dropdown
        Me.cmbVesselType.DropDownWidth = 200
        Me.cmbVesselType.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbVesselType.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbVesselType.GridLineHorizontal = True
        Me.cmbVesselType.GridLineVertical = True
        Me.cmbVesselType.IntegralHeight = False
        Me.cmbVesselType.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbVesselType.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
        Me.cmbVesselType.Location = New System.Drawing.Point(93, 20)
        Me.cmbVesselType.ManagingFastMouseMoving = True
        Me.cmbVesselType.ManagingFastMouseMovingInterval = 30
        Me.cmbVesselType.Mandatory = False
        Me.cmbVesselType.MaxLength = 2
        Me.cmbVesselType.Name = "cmbVesselType"
        Me.cmbVesselType.Size = New System.Drawing.Size(121, 21)
        Me.cmbVesselType.TabIndex = 0
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Transport Identifier Information"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 0
        '
        'OutTransport02
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.cmbVesselType)
        Me.Controls.Add(Me.lblVesselType)
        Me.Controls.Add(Me.txtVesselName)
        Me.Controls.Add(Me.lblVesselName)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "OutTransport02"
        Me.Size = New System.Drawing.Size(810, 43)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblVesselName As System.Windows.Forms.Label
    Friend WithEvents txtVesselName As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblVesselType As System.Windows.Forms.Label
    Friend WithEvents cmbVesselType As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption

End Class
