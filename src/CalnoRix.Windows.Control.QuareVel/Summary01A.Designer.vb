<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Summary01A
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
        Me.lblTotalNumberOfItems = New System.Windows.Forms.Label
        Me.cbxConfirmDeclaration = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.txtTotalNumberOfItems = New CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.cbxMarkCompleteIndicator = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.cbxConfirmDeclaration1 = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        Me.SuspendLayout()
        '
        'lblTotalNumberOfItems
        '
        Me.lblTotalNumberOfItems.AutoSize = True
        Me.lblTotalNumberOfItems.BackColor = System.Drawing.Color.Transparent
        Me.lblTotalNumberOfItems.Location = New System.Drawing.Point(5, 26)
        Me.lblTotalNumberOfItems.Name = "lblTotalNumberOfItems"
        Me.lblTotalNumberOfItems.Size = New System.Drawing.Size(137, 14)
        Me.lblTotalNumberOfItems.TabIndex = 1
        Me.lblTotalNumberOfItems.Text = "Total Number Of Items :"
        '
        'cbxConfirmDeclaration
        '
        Me.cbxConfirmDeclaration.AutoSize = True
        Me.cbxConfirmDeclaration.BackColor = System.Drawing.Color.Transparent
        Me.cbxConfirmDeclaration.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxConfirmDeclaration.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxConfirmDeclaration.Location = New System.Drawing.Point(3, 49)
        Me.cbxConfirmDeclaration.Mandatory = False
        Me.cbxConfirmDeclaration.Name = "cbxConfirmDeclaration"
        Me.cbxConfirmDeclaration.Size = New System.Drawing.Size(411, 18)
        Me.cbxConfirmDeclaration.TabIndex = 11
        Me.cbxConfirmDeclaration.Text = "I/We declare that all the particulars in this Permit are  true and correct."
        Me.cbxConfirmDeclaration.UseVisualStyleBackColor = False
        '
        'txtTotalNumberOfItems
        '
        Me.txtTotalNumberOfItems.BackColor = System.Drawing.SystemColors.Window
        Me.txtTotalNumberOfItems.DecimalPosition = 0
        Me.txtTotalNumberOfItems.Enabled = False
        Me.txtTotalNumberOfItems.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtTotalNumberOfItems.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtTotalNumberOfItems.Location = New System.Drawing.Point(148, 23)
        Me.txtTotalNumberOfItems.Mandatory = False
        Me.txtTotalNumberOfItems.MaxLength = 2
        Me.txtTotalNumberOfItems.Name = "txtTotalNumberOfItems"
        Me.txtTotalNumberOfItems.Size = New System.Drawing.Size(28, 20)
        Me.txtTotalNumberOfItems.TabIndex = 2
        Me.txtTotalNumberOfItems.TabStop = False
        Me.txtTotalNumberOfItems.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Declaration Information"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 12
        '
        'cbxMarkCompleteIndicator
        '
        Me.cbxMarkCompleteIndicator.AutoSize = True
        Me.cbxMarkCompleteIndicator.BackColor = System.Drawing.Color.Transparent
        Me.cbxMarkCompleteIndicator.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxMarkCompleteIndicator.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxMarkCompleteIndicator.Location = New System.Drawing.Point(539, 49)
        Me.cbxMarkCompleteIndicator.Mandatory = False
        Me.cbxMarkCompleteIndicator.Name = "cbxMarkCompleteIndicator"
        Me.cbxMarkCompleteIndicator.Size = New System.Drawing.Size(196, 18)
        Me.cbxMarkCompleteIndicator.TabIndex = 12
        Me.cbxMarkCompleteIndicator.Text = "Mark as complete declaration?"
        Me.cbxMarkCompleteIndicator.UseVisualStyleBackColor = False
        Me.cbxMarkCompleteIndicator.Visible = False
        '
        'cbxConfirmDeclaration1
        '
        Me.cbxConfirmDeclaration1.BackColor = System.Drawing.Color.Transparent
        Me.cbxConfirmDeclaration1.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxConfirmDeclaration1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxConfirmDeclaration1.Location = New System.Drawing.Point(3, 73)
        Me.cbxConfirmDeclaration1.Mandatory = False
        Me.cbxConfirmDeclaration1.Name = "cbxConfirmDeclaration1"
        Me.cbxConfirmDeclaration1.Size = New System.Drawing.Size(637, 37)
        Me.cbxConfirmDeclaration1.TabIndex = 13
        Me.cbxConfirmDeclaration1.Text = "I/We declare that all the product(s) to be exported in this Application has/have " & _
            "been registered with the TTSB of Singapore Customs and qualify(s) for the respect" & _
            "ive Certificates applied for."
        Me.cbxConfirmDeclaration1.UseVisualStyleBackColor = False
        '
        'Summary01A
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.cbxConfirmDeclaration1)
        Me.Controls.Add(Me.cbxMarkCompleteIndicator)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtTotalNumberOfItems)
        Me.Controls.Add(Me.cbxConfirmDeclaration)
        Me.Controls.Add(Me.lblTotalNumberOfItems)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Summary01A"
        Me.Size = New System.Drawing.Size(810, 113)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTotalNumberOfItems As System.Windows.Forms.Label
    Friend WithEvents cbxConfirmDeclaration As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents txtTotalNumberOfItems As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents cbxMarkCompleteIndicator As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents cbxConfirmDeclaration1 As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
End Class
