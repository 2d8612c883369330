<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Cargo02A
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
        Me.lblSupplyIndicator = New System.Windows.Forms.Label
        Me.cbxSupplyIndicator = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.gbxNote = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblNote = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.dtpExhibitionTemporaryImportPeriodStart = New CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblStartDate = New System.Windows.Forms.Label
        Me.tbxStartDateValidator = New System.Windows.Forms.TextBox
        Me.gbxNote.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSupplyIndicator
        '
        Me.lblSupplyIndicator.AutoSize = True
        Me.lblSupplyIndicator.BackColor = System.Drawing.Color.Transparent
        Me.lblSupplyIndicator.Location = New System.Drawing.Point(3, 80)
        Me.lblSupplyIndicator.Name = "lblSupplyIndicator"
        Me.lblSupplyIndicator.Size = New System.Drawing.Size(101, 14)
        Me.lblSupplyIndicator.TabIndex = 0
        Me.lblSupplyIndicator.Text = "Supply Indicator :"
        '
        'cbxSupplyIndicator
        '
        Me.cbxSupplyIndicator.AutoSize = True
        Me.cbxSupplyIndicator.BackColor = System.Drawing.Color.White
        Me.cbxSupplyIndicator.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxSupplyIndicator.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxSupplyIndicator.Location = New System.Drawing.Point(110, 79)
        Me.cbxSupplyIndicator.Mandatory = False
        Me.cbxSupplyIndicator.Name = "cbxSupplyIndicator"
        Me.cbxSupplyIndicator.Size = New System.Drawing.Size(243, 18)
        Me.cbxSupplyIndicator.TabIndex = 1
        Me.cbxSupplyIndicator.Text = "There Is A Supply Or Sale Of The Goods"
        Me.cbxSupplyIndicator.UseVisualStyleBackColor = False
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Cargo Other Information"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 9
        '
        'gbxNote
        '
        Me.gbxNote.BackColor = System.Drawing.Color.White
        Me.gbxNote.Controls.Add(Me.Label2)
        Me.gbxNote.Controls.Add(Me.lblNote)
        Me.gbxNote.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxNote.Location = New System.Drawing.Point(3, 24)
        Me.gbxNote.Name = "gbxNote"
        Me.gbxNote.Size = New System.Drawing.Size(506, 53)
        Me.gbxNote.TabIndex = 0
        Me.gbxNote.TabStop = False
        Me.gbxNote.Text = "Declaration Help :         ( Tick for Supply Indicator )"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(6, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(497, 14)
        Me.Label2.TabIndex = 18
        Me.Label2.Text = "b) all imported goods where there is a supply prior to its release from Customs' c" & _
            "ontrol."
        '
        'lblNote
        '
        Me.lblNote.AutoSize = True
        Me.lblNote.BackColor = System.Drawing.Color.Transparent
        Me.lblNote.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNote.Location = New System.Drawing.Point(6, 16)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(430, 14)
        Me.lblNote.TabIndex = 17
        Me.lblNote.Text = "a) all dutiable goods of Singapore origin released from Licensed Warehouse."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Maroon
        Me.Label1.Location = New System.Drawing.Point(359, 81)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(139, 14)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Specify Item / LSP Value"
        '
        'dtpExhibitionTemporaryImportPeriodStart
        '
        Me.dtpExhibitionTemporaryImportPeriodStart.CustomFormat = "yyyyMMdd"
        Me.dtpExhibitionTemporaryImportPeriodStart.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpExhibitionTemporaryImportPeriodStart.Location = New System.Drawing.Point(531, 49)
        Me.dtpExhibitionTemporaryImportPeriodStart.Mandatory = False
        Me.dtpExhibitionTemporaryImportPeriodStart.MinDate = New Date(1901, 1, 1, 0, 0, 0, 0)
        Me.dtpExhibitionTemporaryImportPeriodStart.Name = "dtpExhibitionTemporaryImportPeriodStart"
        Me.dtpExhibitionTemporaryImportPeriodStart.Size = New System.Drawing.Size(82, 20)
        Me.dtpExhibitionTemporaryImportPeriodStart.TabIndex = 2
        Me.dtpExhibitionTemporaryImportPeriodStart.Value = New Date(2007, 3, 13, 20, 18, 57, 250)
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(627, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 14)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "(YYYYMMDD)"
        '
        'lblStartDate
        '
        Me.lblStartDate.BackColor = System.Drawing.Color.Transparent
        Me.lblStartDate.Location = New System.Drawing.Point(523, 24)
        Me.lblStartDate.Name = "lblStartDate"
        Me.lblStartDate.Size = New System.Drawing.Size(284, 14)
        Me.lblStartDate.TabIndex = 22
        Me.lblStartDate.Text = "Start Date of Blanket/Exhibition/Temporary Import :"
        '
        'tbxStartDateValidator
        '
        Me.tbxStartDateValidator.BackColor = System.Drawing.Color.Yellow
        Me.tbxStartDateValidator.Location = New System.Drawing.Point(526, 44)
        Me.tbxStartDateValidator.Multiline = True
        Me.tbxStartDateValidator.Name = "tbxStartDateValidator"
        Me.tbxStartDateValidator.Size = New System.Drawing.Size(93, 29)
        Me.tbxStartDateValidator.TabIndex = 3
        Me.tbxStartDateValidator.Visible = False
        '
        'Cargo02A
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.dtpExhibitionTemporaryImportPeriodStart)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblStartDate)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.gbxNote)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.cbxSupplyIndicator)
        Me.Controls.Add(Me.lblSupplyIndicator)
        Me.Controls.Add(Me.tbxStartDateValidator)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Cargo02A"
        Me.Size = New System.Drawing.Size(810, 100)
        Me.gbxNote.ResumeLayout(False)
        Me.gbxNote.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSupplyIndicator As System.Windows.Forms.Label
    Friend WithEvents cbxSupplyIndicator As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents gbxNote As System.Windows.Forms.GroupBox
    Friend WithEvents lblNote As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents dtpExhibitionTemporaryImportPeriodStart As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblStartDate As System.Windows.Forms.Label
    Friend WithEvents tbxStartDateValidator As System.Windows.Forms.TextBox
End Class
