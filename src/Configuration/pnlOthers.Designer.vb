<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlOthers
    Inherits CalnoRix.Windows.Control.Base.PaneControlBase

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
        Me.btnRecipientMailboxes = New System.Windows.Forms.Button()
        Me.btnSequenceNumbers = New System.Windows.Forms.Button()
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption()
        CType(Me.erpMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnRecipientMailboxes
        '
        Me.btnRecipientMailboxes.Location = New System.Drawing.Point(16, 32)
        Me.btnRecipientMailboxes.Name = "btnRecipientMailboxes"
        Me.btnRecipientMailboxes.Size = New System.Drawing.Size(176, 23)
        Me.btnRecipientMailboxes.TabIndex = 0
        Me.btnRecipientMailboxes.Text = "Recipient Mailboxes..."
        Me.btnRecipientMailboxes.UseVisualStyleBackColor = True
        '
        'btnSequenceNumbers
        '
        Me.btnSequenceNumbers.Location = New System.Drawing.Point(16, 71)
        Me.btnSequenceNumbers.Name = "btnSequenceNumbers"
        Me.btnSequenceNumbers.Size = New System.Drawing.Size(176, 23)
        Me.btnSequenceNumbers.TabIndex = 1
        Me.btnSequenceNumbers.Text = "Sequence Numbers..."
        Me.btnSequenceNumbers.UseVisualStyleBackColor = True
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Recipient and Sequence Number Management"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(576, 18)
        Me.PaneCaption1.TabIndex = 2
        '
        'pnlOthers
        '
        Me.BackColor = System.Drawing.Color.Lavender
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.btnSequenceNumbers)
        Me.Controls.Add(Me.btnRecipientMailboxes)
        Me.Name = "pnlOthers"
        Me.Size = New System.Drawing.Size(576, 113)
        CType(Me.erpMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnRecipientMailboxes As System.Windows.Forms.Button
    Friend WithEvents btnSequenceNumbers As System.Windows.Forms.Button
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
End Class
