<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCancellation
    Inherits System.Windows.Forms.Form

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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCancellation))
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.mnuCancellation = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Separator1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tsCancellation = New System.Windows.Forms.ToolStrip
        Me.tsbtnSave = New System.Windows.Forms.ToolStripButton
        Me.tsbtnCopy = New System.Windows.Forms.ToolStripButton
        Me.tsbtnExit = New System.Windows.Forms.ToolStripButton
        Me.statStripCancellation = New System.Windows.Forms.StatusStrip
        Me.tsStatusCRNumber = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusUserID = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusMailboxID = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusDateFormat = New System.Windows.Forms.ToolStripStatusLabel
        Me.Header011 = New CalnoRix.Windows.Control.QuareVel.Header01
        Me.Update031 = New CalnoRix.Windows.Control.QuareVel.Update03
        Me.Update021 = New CalnoRix.Windows.Control.QuareVel.Update02
        Me.Update011 = New CalnoRix.Windows.Control.QuareVel.Update01
        Me.mnuCancellation.SuspendLayout()
        Me.tsCancellation.SuspendLayout()
        Me.statStripCancellation.SuspendLayout()
        Me.SuspendLayout()
        '
        'PaneCaption1
        '
        Me.PaneCaption1.ActiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PaneCaption1.ActiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PaneCaption1.BackColor = System.Drawing.Color.LightBlue
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PaneCaption1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.InactiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PaneCaption1.InactiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 24)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(809, 571)
        Me.PaneCaption1.TabIndex = 2
        '
        'mnuCancellation
        '
        Me.mnuCancellation.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem})
        Me.mnuCancellation.Location = New System.Drawing.Point(0, 0)
        Me.mnuCancellation.Name = "mnuCancellation"
        Me.mnuCancellation.Size = New System.Drawing.Size(809, 24)
        Me.mnuCancellation.TabIndex = 7
        Me.mnuCancellation.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripMenuItem, Me.Separator1ToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(98, 22)
        Me.SaveToolStripMenuItem.Text = "&Save"
        '
        'Separator1ToolStripMenuItem
        '
        Me.Separator1ToolStripMenuItem.Name = "Separator1ToolStripMenuItem"
        Me.Separator1ToolStripMenuItem.Size = New System.Drawing.Size(98, 22)
        Me.Separator1ToolStripMenuItem.Text = "-"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(98, 22)
        Me.ExitToolStripMenuItem.Text = "&Exit"
        '
        'tsCancellation
        '
        Me.tsCancellation.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbtnSave, Me.tsbtnCopy, Me.tsbtnExit})
        Me.tsCancellation.Location = New System.Drawing.Point(0, 24)
        Me.tsCancellation.Name = "tsCancellation"
        Me.tsCancellation.Size = New System.Drawing.Size(809, 25)
        Me.tsCancellation.TabIndex = 8
        Me.tsCancellation.Text = "ToolStrip1"
        '
        'tsbtnSave
        '
        Me.tsbtnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnSave.Image = CType(resources.GetObject("tsbtnSave.Image"), System.Drawing.Image)
        Me.tsbtnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnSave.Name = "tsbtnSave"
        Me.tsbtnSave.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnSave.Text = "Save"
        '
        'tsbtnCopy
        '
        Me.tsbtnCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnCopy.Image = CType(resources.GetObject("tsbtnCopy.Image"), System.Drawing.Image)
        Me.tsbtnCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnCopy.Name = "tsbtnCopy"
        Me.tsbtnCopy.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnCopy.Text = "Copy"
        '
        'tsbtnExit
        '
        Me.tsbtnExit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnExit.Image = CType(resources.GetObject("tsbtnExit.Image"), System.Drawing.Image)
        Me.tsbtnExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnExit.Name = "tsbtnExit"
        Me.tsbtnExit.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnExit.Text = "Exit"
        '
        'statStripCancellation
        '
        Me.statStripCancellation.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsStatusCRNumber, Me.tsStatusUserID, Me.tsStatusMailboxID, Me.tsStatusDateFormat})
        Me.statStripCancellation.Location = New System.Drawing.Point(0, 573)
        Me.statStripCancellation.Name = "statStripCancellation"
        Me.statStripCancellation.Size = New System.Drawing.Size(809, 22)
        Me.statStripCancellation.TabIndex = 9
        Me.statStripCancellation.Text = "StatusStrip1"
        '
        'tsStatusCRNumber
        '
        Me.tsStatusCRNumber.AutoSize = False
        Me.tsStatusCRNumber.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsStatusCRNumber.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.tsStatusCRNumber.Name = "tsStatusCRNumber"
        Me.tsStatusCRNumber.Size = New System.Drawing.Size(130, 17)
        '
        'tsStatusUserID
        '
        Me.tsStatusUserID.AutoSize = False
        Me.tsStatusUserID.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsStatusUserID.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.tsStatusUserID.Name = "tsStatusUserID"
        Me.tsStatusUserID.Size = New System.Drawing.Size(130, 17)
        '
        'tsStatusMailboxID
        '
        Me.tsStatusMailboxID.AutoSize = False
        Me.tsStatusMailboxID.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsStatusMailboxID.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.tsStatusMailboxID.Name = "tsStatusMailboxID"
        Me.tsStatusMailboxID.Size = New System.Drawing.Size(130, 17)
        '
        'tsStatusDateFormat
        '
        Me.tsStatusDateFormat.AutoSize = False
        Me.tsStatusDateFormat.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.tsStatusDateFormat.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.tsStatusDateFormat.Name = "tsStatusDateFormat"
        Me.tsStatusDateFormat.Size = New System.Drawing.Size(130, 17)
        '
        'Header011
        '
        Me.Header011.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Header011.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Header011.BackColor = System.Drawing.Color.LightBlue
        Me.Header011.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Header011.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Header011.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Header011.Location = New System.Drawing.Point(-1, 52)
        Me.Header011.Name = "Header011"
        Me.Header011.PermitCargo = Nothing
        Me.Header011.PermitHeader = Nothing
        Me.Header011.Size = New System.Drawing.Size(810, 112)
        Me.Header011.TabIndex = 10
        Me.Header011.UpdateType = Nothing
        '
        'Update031
        '
        Me.Update031.ActiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Update031.ActiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Update031.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Update031.InactiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Update031.InactiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Update031.Location = New System.Drawing.Point(1, 366)
        Me.Update031.Name = "Update031"
        Me.Update031.PermitSupportDocRefs = Nothing
        Me.Update031.PermitUpdate = Nothing
        Me.Update031.Size = New System.Drawing.Size(808, 204)
        Me.Update031.TabIndex = 5
        '
        'Update021
        '
        Me.Update021.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Update021.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Update021.BackColor = System.Drawing.Color.LightBlue
        Me.Update021.ConfirmDeclaration = False
        Me.Update021.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Update021.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Update021.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Update021.Location = New System.Drawing.Point(-1, 247)
        Me.Update021.Name = "Update021"
        Me.Update021.Size = New System.Drawing.Size(809, 118)
        Me.Update021.TabIndex = 4
        '
        'Update011
        '
        Me.Update011.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Update011.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Update011.BackColor = System.Drawing.Color.LightBlue
        Me.Update011.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Update011.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Update011.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Update011.Location = New System.Drawing.Point(0, 166)
        Me.Update011.Name = "Update011"
        Me.Update011.PermitUpdate = Nothing
        Me.Update011.Size = New System.Drawing.Size(810, 80)
        Me.Update011.TabIndex = 3
        Me.Update011.UpdateType = Nothing
        '
        'frmCancellation
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(809, 595)
        Me.Controls.Add(Me.Header011)
        Me.Controls.Add(Me.statStripCancellation)
        Me.Controls.Add(Me.tsCancellation)
        Me.Controls.Add(Me.Update031)
        Me.Controls.Add(Me.Update021)
        Me.Controls.Add(Me.Update011)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.mnuCancellation)
        Me.MaximizeBox = False
        Me.Name = "frmCancellation"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cancellation"
        Me.mnuCancellation.ResumeLayout(False)
        Me.mnuCancellation.PerformLayout()
        Me.tsCancellation.ResumeLayout(False)
        Me.tsCancellation.PerformLayout()
        Me.statStripCancellation.ResumeLayout(False)
        Me.statStripCancellation.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents Calculator1 As CalnoRix.Windows.Control.QuareVel.Calculator
    Friend WithEvents Update011 As CalnoRix.Windows.Control.QuareVel.Update01
    Friend WithEvents Update021 As CalnoRix.Windows.Control.QuareVel.Update02
    Friend WithEvents Update031 As CalnoRix.Windows.Control.QuareVel.Update03
    Friend WithEvents mnuCancellation As System.Windows.Forms.MenuStrip
    Friend WithEvents tsCancellation As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents statStripCancellation As System.Windows.Forms.StatusStrip
    Friend WithEvents tsStatusCRNumber As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusUserID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusMailboxID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusDateFormat As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Header011 As CalnoRix.Windows.Control.QuareVel.Header01
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Separator1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
