<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Item03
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
        Me.gbxItem02 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtInHAWBHUCRHBLNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblInHAWBHUCRHBLNumber = New System.Windows.Forms.Label
        Me.txtInMAWBOUCROBLNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblInMAWBOUCROBLNumber = New System.Windows.Forms.Label
        Me.gbxItem3 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtOutHAWBHUCRHBLNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lbOutHAWBHUCRHBLNumber = New System.Windows.Forms.Label
        Me.txtOutMAWBOUCROBLNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblOutMAWBOUCROBLNumber = New System.Windows.Forms.Label
        Me.gbxItem02.SuspendLayout()
        Me.gbxItem3.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbxItem02
        '
        Me.gbxItem02.BackColor = System.Drawing.Color.Lavender
        Me.gbxItem02.Controls.Add(Me.Label1)
        Me.gbxItem02.Controls.Add(Me.txtInHAWBHUCRHBLNumber)
        Me.gbxItem02.Controls.Add(Me.lblInHAWBHUCRHBLNumber)
        Me.gbxItem02.Controls.Add(Me.txtInMAWBOUCROBLNumber)
        Me.gbxItem02.Controls.Add(Me.lblInMAWBOUCROBLNumber)
        Me.gbxItem02.Location = New System.Drawing.Point(3, 3)
        Me.gbxItem02.Name = "gbxItem02"
        Me.gbxItem02.Size = New System.Drawing.Size(398, 63)
        Me.gbxItem02.TabIndex = 1
        Me.gbxItem02.TabStop = False
        Me.gbxItem02.Text = "Inward"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.Sienna
        Me.Label1.Location = New System.Drawing.Point(308, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 14)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "( If applicable )"
        '
        'txtInHAWBHUCRHBLNumber
        '
        Me.txtInHAWBHUCRHBLNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtInHAWBHUCRHBLNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtInHAWBHUCRHBLNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtInHAWBHUCRHBLNumber.Location = New System.Drawing.Point(180, 37)
        Me.txtInHAWBHUCRHBLNumber.Mandatory = False
        Me.txtInHAWBHUCRHBLNumber.MaxLength = 35
        Me.txtInHAWBHUCRHBLNumber.Name = "txtInHAWBHUCRHBLNumber"
        Me.txtInHAWBHUCRHBLNumber.Size = New System.Drawing.Size(125, 20)
        Me.txtInHAWBHUCRHBLNumber.TabIndex = 5
        '
        'lblInHAWBHUCRHBLNumber
        '
        Me.lblInHAWBHUCRHBLNumber.AutoSize = True
        Me.lblInHAWBHUCRHBLNumber.Location = New System.Drawing.Point(6, 40)
        Me.lblInHAWBHUCRHBLNumber.Name = "lblInHAWBHUCRHBLNumber"
        Me.lblInHAWBHUCRHBLNumber.Size = New System.Drawing.Size(154, 14)
        Me.lblInHAWBHUCRHBLNumber.TabIndex = 4
        Me.lblInHAWBHUCRHBLNumber.Text = "HUCR/ HBL/ HAWB Number :"
        '
        'txtInMAWBOUCROBLNumber
        '
        Me.txtInMAWBOUCROBLNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtInMAWBOUCROBLNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtInMAWBOUCROBLNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtInMAWBOUCROBLNumber.Location = New System.Drawing.Point(180, 13)
        Me.txtInMAWBOUCROBLNumber.Mandatory = False
        Me.txtInMAWBOUCROBLNumber.MaxLength = 35
        Me.txtInMAWBOUCROBLNumber.Name = "txtInMAWBOUCROBLNumber"
        Me.txtInMAWBOUCROBLNumber.Size = New System.Drawing.Size(125, 20)
        Me.txtInMAWBOUCROBLNumber.TabIndex = 3
        '
        'lblInMAWBOUCROBLNumber
        '
        Me.lblInMAWBOUCROBLNumber.AutoSize = True
        Me.lblInMAWBOUCROBLNumber.Location = New System.Drawing.Point(6, 16)
        Me.lblInMAWBOUCROBLNumber.Name = "lblInMAWBOUCROBLNumber"
        Me.lblInMAWBOUCROBLNumber.Size = New System.Drawing.Size(115, 14)
        Me.lblInMAWBOUCROBLNumber.TabIndex = 2
        Me.lblInMAWBOUCROBLNumber.Text = "OUCR/OBL Number :"
        '
        'gbxItem3
        '
        Me.gbxItem3.BackColor = System.Drawing.Color.Lavender
        Me.gbxItem3.Controls.Add(Me.Label2)
        Me.gbxItem3.Controls.Add(Me.txtOutHAWBHUCRHBLNumber)
        Me.gbxItem3.Controls.Add(Me.lbOutHAWBHUCRHBLNumber)
        Me.gbxItem3.Controls.Add(Me.txtOutMAWBOUCROBLNumber)
        Me.gbxItem3.Controls.Add(Me.lblOutMAWBOUCROBLNumber)
        Me.gbxItem3.Location = New System.Drawing.Point(405, 4)
        Me.gbxItem3.Name = "gbxItem3"
        Me.gbxItem3.Size = New System.Drawing.Size(398, 63)
        Me.gbxItem3.TabIndex = 6
        Me.gbxItem3.TabStop = False
        Me.gbxItem3.Text = "Outward"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.Sienna
        Me.Label2.Location = New System.Drawing.Point(306, 39)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(86, 14)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "( If applicable )"
        '
        'txtOutHAWBHUCRHBLNumber
        '
        Me.txtOutHAWBHUCRHBLNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtOutHAWBHUCRHBLNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOutHAWBHUCRHBLNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOutHAWBHUCRHBLNumber.Location = New System.Drawing.Point(180, 36)
        Me.txtOutHAWBHUCRHBLNumber.Mandatory = False
        Me.txtOutHAWBHUCRHBLNumber.MaxLength = 35
        Me.txtOutHAWBHUCRHBLNumber.Name = "txtOutHAWBHUCRHBLNumber"
        Me.txtOutHAWBHUCRHBLNumber.Size = New System.Drawing.Size(125, 20)
        Me.txtOutHAWBHUCRHBLNumber.TabIndex = 10
        '
        'lbOutHAWBHUCRHBLNumber
        '
        Me.lbOutHAWBHUCRHBLNumber.AutoSize = True
        Me.lbOutHAWBHUCRHBLNumber.Location = New System.Drawing.Point(6, 40)
        Me.lbOutHAWBHUCRHBLNumber.Name = "lbOutHAWBHUCRHBLNumber"
        Me.lbOutHAWBHUCRHBLNumber.Size = New System.Drawing.Size(154, 14)
        Me.lbOutHAWBHUCRHBLNumber.TabIndex = 9
        Me.lbOutHAWBHUCRHBLNumber.Text = "HUCR/ HBL/ HAWB Number :"
        '
        'txtOutMAWBOUCROBLNumber
        '
        Me.txtOutMAWBOUCROBLNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtOutMAWBOUCROBLNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtOutMAWBOUCROBLNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtOutMAWBOUCROBLNumber.Location = New System.Drawing.Point(180, 13)
        Me.txtOutMAWBOUCROBLNumber.Mandatory = False
        Me.txtOutMAWBOUCROBLNumber.MaxLength = 35
        Me.txtOutMAWBOUCROBLNumber.Name = "txtOutMAWBOUCROBLNumber"
        Me.txtOutMAWBOUCROBLNumber.Size = New System.Drawing.Size(125, 20)
        Me.txtOutMAWBOUCROBLNumber.TabIndex = 8
        '
        'lblOutMAWBOUCROBLNumber
        '
        Me.lblOutMAWBOUCROBLNumber.AutoSize = True
        Me.lblOutMAWBOUCROBLNumber.Location = New System.Drawing.Point(6, 16)
        Me.lblOutMAWBOUCROBLNumber.Name = "lblOutMAWBOUCROBLNumber"
        Me.lblOutMAWBOUCROBLNumber.Size = New System.Drawing.Size(115, 14)
        Me.lblOutMAWBOUCROBLNumber.TabIndex = 7
        Me.lblOutMAWBOUCROBLNumber.Text = "OUCR/OBL Number :"
        '
        'Item03
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.gbxItem3)
        Me.Controls.Add(Me.gbxItem02)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Item03"
        Me.Size = New System.Drawing.Size(810, 70)
        Me.gbxItem02.ResumeLayout(False)
        Me.gbxItem02.PerformLayout()
        Me.gbxItem3.ResumeLayout(False)
        Me.gbxItem3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbxItem02 As System.Windows.Forms.GroupBox
    Friend WithEvents gbxItem3 As System.Windows.Forms.GroupBox
    Friend WithEvents lblInMAWBOUCROBLNumber As System.Windows.Forms.Label
    Friend WithEvents txtInMAWBOUCROBLNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtInHAWBHUCRHBLNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblInHAWBHUCRHBLNumber As System.Windows.Forms.Label
    Friend WithEvents txtOutHAWBHUCRHBLNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lbOutHAWBHUCRHBLNumber As System.Windows.Forms.Label
    Friend WithEvents txtOutMAWBOUCROBLNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblOutMAWBOUCROBLNumber As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ItemList01 As ItemList


End Class
