<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Certificate03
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
        Me.lblPercentageOfPreferenceContent = New System.Windows.Forms.Label
        Me.lblCurrencyCode = New System.Windows.Forms.Label
        Me.cmbCurrencyCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.txtPercentOfPreferenceContent = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.SuspendLayout()
        '
        'lblPercentageOfPreferenceContent
        '
        Me.lblPercentageOfPreferenceContent.AutoSize = True
        Me.lblPercentageOfPreferenceContent.BackColor = System.Drawing.Color.Transparent
        Me.lblPercentageOfPreferenceContent.Location = New System.Drawing.Point(5, 26)
        Me.lblPercentageOfPreferenceContent.Name = "lblPercentageOfPreferenceContent"
        Me.lblPercentageOfPreferenceContent.Size = New System.Drawing.Size(148, 14)
        Me.lblPercentageOfPreferenceContent.TabIndex = 1
        Me.lblPercentageOfPreferenceContent.Text = "% of Preference Content :"
        '
        'lblCurrencyCode
        '
        Me.lblCurrencyCode.AutoSize = True
        Me.lblCurrencyCode.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrencyCode.Location = New System.Drawing.Point(405, 26)
        Me.lblCurrencyCode.Name = "lblCurrencyCode"
        Me.lblCurrencyCode.Size = New System.Drawing.Size(130, 14)
        Me.lblCurrencyCode.TabIndex = 3
        Me.lblCurrencyCode.Text = "Other Currency Code :"
        '
        'cmbCurrencyCode
        '
        Me.cmbCurrencyCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Dialog
        Me.cmbCurrencyCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbCurrencyCode.ColumnNum = 4
        Me.cmbCurrencyCode.ColumnWidth = "60; 120; 80; 80"
        Me.cmbCurrencyCode.DisplayMember = "Text"
        Me.cmbCurrencyCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbCurrencyCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbCurrencyCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbCurrencyCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbCurrencyCode.DropDownWidth = 360
        Me.cmbCurrencyCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbCurrencyCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbCurrencyCode.GridLineHorizontal = True
        Me.cmbCurrencyCode.GridLineVertical = True
        Me.cmbCurrencyCode.IntegralHeight = False
        Me.cmbCurrencyCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbCurrencyCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DALDatabase
        Me.cmbCurrencyCode.Location = New System.Drawing.Point(541, 22)
        Me.cmbCurrencyCode.ManagingFastMouseMoving = True
        Me.cmbCurrencyCode.ManagingFastMouseMovingInterval = 30
        Me.cmbCurrencyCode.Mandatory = False
        Me.cmbCurrencyCode.MaxLength = 3
        Me.cmbCurrencyCode.Name = "cmbCurrencyCode"
        Me.cmbCurrencyCode.Size = New System.Drawing.Size(63, 21)
        Me.cmbCurrencyCode.TabIndex = 4
        '
        'txtPercentOfPreferenceContent
        '
        Me.txtPercentOfPreferenceContent.DecimalPosition = 0
        Me.txtPercentOfPreferenceContent.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtPercentOfPreferenceContent.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtPercentOfPreferenceContent.Location = New System.Drawing.Point(159, 23)
        Me.txtPercentOfPreferenceContent.Mandatory = False
        Me.txtPercentOfPreferenceContent.MaxLength = 3
        Me.txtPercentOfPreferenceContent.Name = "txtPercentOfPreferenceContent"
        Me.txtPercentOfPreferenceContent.Size = New System.Drawing.Size(48, 20)
        Me.txtPercentOfPreferenceContent.TabIndex = 5
        Me.txtPercentOfPreferenceContent.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Other Certificate Details"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 6
        '
        'Certificate03
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtPercentOfPreferenceContent)
        Me.Controls.Add(Me.cmbCurrencyCode)
        Me.Controls.Add(Me.lblCurrencyCode)
        Me.Controls.Add(Me.lblPercentageOfPreferenceContent)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Certificate03"
        Me.Size = New System.Drawing.Size(810, 46)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPercentageOfPreferenceContent As System.Windows.Forms.Label
    Friend WithEvents lblCurrencyCode As System.Windows.Forms.Label
    Friend WithEvents cmbCurrencyCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtPercentOfPreferenceContent As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption

End Class
