<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlLoginInfo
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
        Me.components = New System.ComponentModel.Container()
        Me.lblLoginStatus = New System.Windows.Forms.Label()
        Me.txtLoginStatus = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.lblLoginDateTime = New System.Windows.Forms.Label()
        Me.txtLoginDateTime = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.lblLoginHostName = New System.Windows.Forms.Label()
        Me.txtLoginHostName = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.txtLoginHostIP = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.lblLoginHostIP = New System.Windows.Forms.Label()
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblLoginStatus
        '
        Me.lblLoginStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblLoginStatus.Location = New System.Drawing.Point(15, 22)
        Me.lblLoginStatus.Name = "lblLoginStatus"
        Me.lblLoginStatus.Size = New System.Drawing.Size(162, 20)
        Me.lblLoginStatus.TabIndex = 14
        Me.lblLoginStatus.Text = "User Login Status :"
        Me.lblLoginStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtLoginStatus
        '
        Me.txtLoginStatus.BackColor = System.Drawing.Color.LightYellow
        Me.txtLoginStatus.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtLoginStatus.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtLoginStatus.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtLoginStatus.Location = New System.Drawing.Point(183, 21)
        Me.txtLoginStatus.Mandatory = False
        Me.txtLoginStatus.MaxLength = 1
        Me.txtLoginStatus.Name = "txtLoginStatus"
        Me.txtLoginStatus.Size = New System.Drawing.Size(112, 20)
        Me.txtLoginStatus.TabIndex = 0
        Me.txtLoginStatus.TabStop = False
        '
        'lblLoginDateTime
        '
        Me.lblLoginDateTime.BackColor = System.Drawing.Color.Transparent
        Me.lblLoginDateTime.Location = New System.Drawing.Point(15, 47)
        Me.lblLoginDateTime.Name = "lblLoginDateTime"
        Me.lblLoginDateTime.Size = New System.Drawing.Size(162, 20)
        Me.lblLoginDateTime.TabIndex = 16
        Me.lblLoginDateTime.Text = "User Last Login DateTime :"
        Me.lblLoginDateTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtLoginDateTime
        '
        Me.txtLoginDateTime.BackColor = System.Drawing.Color.White
        Me.txtLoginDateTime.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtLoginDateTime.Enabled = False
        Me.txtLoginDateTime.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtLoginDateTime.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtLoginDateTime.Location = New System.Drawing.Point(183, 47)
        Me.txtLoginDateTime.Mandatory = False
        Me.txtLoginDateTime.MaxLength = 100
        Me.txtLoginDateTime.Name = "txtLoginDateTime"
        Me.txtLoginDateTime.ReadOnly = True
        Me.txtLoginDateTime.Size = New System.Drawing.Size(176, 20)
        Me.txtLoginDateTime.TabIndex = 1
        '
        'lblLoginHostName
        '
        Me.lblLoginHostName.BackColor = System.Drawing.Color.Transparent
        Me.lblLoginHostName.Location = New System.Drawing.Point(15, 72)
        Me.lblLoginHostName.Name = "lblLoginHostName"
        Me.lblLoginHostName.Size = New System.Drawing.Size(163, 20)
        Me.lblLoginHostName.TabIndex = 20
        Me.lblLoginHostName.Text = "User Last Logon HostName :"
        Me.lblLoginHostName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtLoginHostName
        '
        Me.txtLoginHostName.BackColor = System.Drawing.Color.White
        Me.txtLoginHostName.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtLoginHostName.Enabled = False
        Me.txtLoginHostName.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtLoginHostName.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtLoginHostName.Location = New System.Drawing.Point(183, 73)
        Me.txtLoginHostName.Mandatory = False
        Me.txtLoginHostName.MaxLength = 70
        Me.txtLoginHostName.Name = "txtLoginHostName"
        Me.txtLoginHostName.ReadOnly = True
        Me.txtLoginHostName.Size = New System.Drawing.Size(176, 20)
        Me.txtLoginHostName.TabIndex = 4
        '
        'txtLoginHostIP
        '
        Me.txtLoginHostIP.BackColor = System.Drawing.Color.White
        Me.txtLoginHostIP.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtLoginHostIP.Enabled = False
        Me.txtLoginHostIP.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtLoginHostIP.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtLoginHostIP.Location = New System.Drawing.Point(183, 99)
        Me.txtLoginHostIP.Mandatory = False
        Me.txtLoginHostIP.MaxLength = 70
        Me.txtLoginHostIP.Name = "txtLoginHostIP"
        Me.txtLoginHostIP.ReadOnly = True
        Me.txtLoginHostIP.Size = New System.Drawing.Size(176, 20)
        Me.txtLoginHostIP.TabIndex = 5
        '
        'lblLoginHostIP
        '
        Me.lblLoginHostIP.BackColor = System.Drawing.Color.Transparent
        Me.lblLoginHostIP.Location = New System.Drawing.Point(15, 96)
        Me.lblLoginHostIP.Name = "lblLoginHostIP"
        Me.lblLoginHostIP.Size = New System.Drawing.Size(162, 20)
        Me.lblLoginHostIP.TabIndex = 23
        Me.lblLoginHostIP.Text = "User Last Logon HostIP :"
        Me.lblLoginHostIP.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "User Login Info"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(516, 18)
        Me.PaneCaption1.TabIndex = 32
        '
        'ToolTip1
        '
        Me.ToolTip1.AutomaticDelay = 0
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.OwnerDraw = True
        Me.ToolTip1.ShowAlways = True
        Me.ToolTip1.StripAmpersands = True
        Me.ToolTip1.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.ToolTip1.ToolTipTitle = "Name Field Info:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Sienna
        Me.Label1.Location = New System.Drawing.Point(310, 27)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(146, 14)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "[ 1 - Active ,  0 - InActive  ]"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlLoginInfo
        '
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.lblLoginStatus)
        Me.Controls.Add(Me.txtLoginStatus)
        Me.Controls.Add(Me.lblLoginDateTime)
        Me.Controls.Add(Me.txtLoginDateTime)
        Me.Controls.Add(Me.lblLoginHostName)
        Me.Controls.Add(Me.txtLoginHostName)
        Me.Controls.Add(Me.txtLoginHostIP)
        Me.Controls.Add(Me.lblLoginHostIP)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "pnlLoginInfo"
        Me.Size = New System.Drawing.Size(516, 127)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblLoginStatus As System.Windows.Forms.Label
    Friend WithEvents txtLoginStatus As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblLoginDateTime As System.Windows.Forms.Label
    Friend WithEvents txtLoginDateTime As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblLoginHostName As System.Windows.Forms.Label
    Friend WithEvents txtLoginHostName As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtLoginHostIP As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblLoginHostIP As System.Windows.Forms.Label
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
