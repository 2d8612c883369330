<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmRefund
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
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents Calculator1 As CalnoRix.Windows.Control.QuareVel.Calculator
    Friend WithEvents Header011 As CalnoRix.Windows.Control.QuareVel.Header01
    Friend WithEvents tabRefund As System.Windows.Forms.TabControl
    Friend WithEvents tpgTab1 As System.Windows.Forms.TabPage
    Friend WithEvents tpgTab2 As System.Windows.Forms.TabPage
    Friend WithEvents Update02A1 As CalnoRix.Windows.Control.QuareVel.Update02A
    Friend WithEvents Update041 As CalnoRix.Windows.Control.QuareVel.Update04
    Friend WithEvents tpgTab3 As System.Windows.Forms.TabPage
    Friend WithEvents Update031 As CalnoRix.Windows.Control.QuareVel.Update03
    Friend WithEvents Update061 As CalnoRix.Windows.Control.QuareVel.Update06
    Friend WithEvents tsRefund As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnExit As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuRefund As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Separator1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents statStripRefund As System.Windows.Forms.StatusStrip
    Friend WithEvents tsStatusCRNumber As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusUserID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusMailboxID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusDateFormat As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents iError As System.Windows.Forms.ImageList
    Friend WithEvents ilToolbar As System.Windows.Forms.ImageList
    Friend WithEvents Update01A1 As CalnoRix.Windows.Control.QuareVel.Update01A
    Friend WithEvents RefundToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Update051 As CalnoRix.Windows.Control.QuareVel.Update05

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmRefund))
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.tabRefund = New System.Windows.Forms.TabControl
        Me.tpgTab1 = New System.Windows.Forms.TabPage
        Me.Update01A1 = New CalnoRix.Windows.Control.QuareVel.Update01A
        Me.Update02A1 = New CalnoRix.Windows.Control.QuareVel.Update02A
        Me.Header011 = New CalnoRix.Windows.Control.QuareVel.Header01
        Me.tpgTab2 = New System.Windows.Forms.TabPage
        Me.Update051 = New CalnoRix.Windows.Control.QuareVel.Update05
        Me.Update041 = New CalnoRix.Windows.Control.QuareVel.Update04
        Me.tpgTab3 = New System.Windows.Forms.TabPage
        Me.Update031 = New CalnoRix.Windows.Control.QuareVel.Update03
        Me.Update061 = New CalnoRix.Windows.Control.QuareVel.Update06
        Me.iError = New System.Windows.Forms.ImageList(Me.components)
        Me.tsRefund = New System.Windows.Forms.ToolStrip
        Me.tsbtnSave = New System.Windows.Forms.ToolStripButton
        Me.tsbtnExit = New System.Windows.Forms.ToolStripButton
        Me.mnuRefund = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Separator1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RefundToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.statStripRefund = New System.Windows.Forms.StatusStrip
        Me.tsStatusCRNumber = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusUserID = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusMailboxID = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusDateFormat = New System.Windows.Forms.ToolStripStatusLabel
        Me.ilToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.tabRefund.SuspendLayout()
        Me.tpgTab1.SuspendLayout()
        Me.tpgTab2.SuspendLayout()
        Me.tpgTab3.SuspendLayout()
        Me.tsRefund.SuspendLayout()
        Me.mnuRefund.SuspendLayout()
        Me.statStripRefund.SuspendLayout()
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
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(822, 477)
        Me.PaneCaption1.TabIndex = 2
        '
        'tabRefund
        '
        Me.tabRefund.Controls.Add(Me.tpgTab1)
        Me.tabRefund.Controls.Add(Me.tpgTab2)
        Me.tabRefund.Controls.Add(Me.tpgTab3)
        Me.tabRefund.ImageList = Me.iError
        Me.tabRefund.Location = New System.Drawing.Point(0, 50)
        Me.tabRefund.Name = "tabRefund"
        Me.tabRefund.SelectedIndex = 0
        Me.tabRefund.Size = New System.Drawing.Size(822, 402)
        Me.tabRefund.TabIndex = 7
        '
        'tpgTab1
        '
        Me.tpgTab1.Controls.Add(Me.Update01A1)
        Me.tpgTab1.Controls.Add(Me.Update02A1)
        Me.tpgTab1.Controls.Add(Me.Header011)
        Me.tpgTab1.Location = New System.Drawing.Point(4, 23)
        Me.tpgTab1.Name = "tpgTab1"
        Me.tpgTab1.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgTab1.Size = New System.Drawing.Size(814, 375)
        Me.tpgTab1.TabIndex = 0
        Me.tpgTab1.Text = "General Information   "
        Me.tpgTab1.UseVisualStyleBackColor = True
        '
        'Update01A1
        '
        Me.Update01A1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Update01A1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Update01A1.BackColor = System.Drawing.Color.LightBlue
        Me.Update01A1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Update01A1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Update01A1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Update01A1.Location = New System.Drawing.Point(1, 99)
        Me.Update01A1.Name = "Update01A1"
        Me.Update01A1.PermitUpdate = Nothing
        Me.Update01A1.Size = New System.Drawing.Size(810, 92)
        Me.Update01A1.TabIndex = 8
        Me.Update01A1.UpdateType = ""
        '
        'Update02A1
        '
        Me.Update02A1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Update02A1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Update02A1.BackColor = System.Drawing.Color.LightBlue
        Me.Update02A1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Update02A1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Update02A1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Update02A1.Location = New System.Drawing.Point(1, 196)
        Me.Update02A1.Name = "Update02A1"
        Me.Update02A1.Size = New System.Drawing.Size(810, 173)
        Me.Update02A1.TabIndex = 7
        '
        'Header011
        '
        Me.Header011.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Header011.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Header011.BackColor = System.Drawing.Color.Transparent
        Me.Header011.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Header011.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Header011.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Header011.Location = New System.Drawing.Point(1, 3)
        Me.Header011.Name = "Header011"
        Me.Header011.PermitCargo = Nothing
        Me.Header011.PermitHeader = Nothing
        Me.Header011.Size = New System.Drawing.Size(810, 90)
        Me.Header011.TabIndex = 6
        Me.Header011.UpdateType = Nothing
        '
        'tpgTab2
        '
        Me.tpgTab2.Controls.Add(Me.Update051)
        Me.tpgTab2.Controls.Add(Me.Update041)
        Me.tpgTab2.Location = New System.Drawing.Point(4, 23)
        Me.tpgTab2.Name = "tpgTab2"
        Me.tpgTab2.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgTab2.Size = New System.Drawing.Size(814, 375)
        Me.tpgTab2.TabIndex = 1
        Me.tpgTab2.Text = "Refund Item   "
        Me.tpgTab2.UseVisualStyleBackColor = True
        '
        'Update051
        '
        Me.Update051.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Update051.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Update051.BackColor = System.Drawing.Color.LightBlue
        Me.Update051.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Update051.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Update051.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Update051.Location = New System.Drawing.Point(1, 215)
        Me.Update051.Name = "Update051"
        Me.Update051.PermitBindingSourceItems = Nothing
        Me.Update051.PermitCurrentItem = Nothing
        Me.Update051.Size = New System.Drawing.Size(810, 134)
        Me.Update051.TabIndex = 1
        '
        'Update041
        '
        Me.Update041.ActiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Update041.ActiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Update041.BackColor = System.Drawing.Color.LightBlue
        Me.Update041.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Update041.InactiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Update041.InactiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Update041.Location = New System.Drawing.Point(1, 3)
        Me.Update041.Name = "Update041"
        Me.Update041.PermitBindingSourceItems = Nothing
        Me.Update041.PermitItems = Nothing
        Me.Update041.Size = New System.Drawing.Size(808, 208)
        Me.Update041.TabIndex = 0
        '
        'tpgTab3
        '
        Me.tpgTab3.Controls.Add(Me.Update031)
        Me.tpgTab3.Controls.Add(Me.Update061)
        Me.tpgTab3.Location = New System.Drawing.Point(4, 23)
        Me.tpgTab3.Name = "tpgTab3"
        Me.tpgTab3.Size = New System.Drawing.Size(814, 375)
        Me.tpgTab3.TabIndex = 2
        Me.tpgTab3.Text = "Summary   "
        Me.tpgTab3.UseVisualStyleBackColor = True
        '
        'Update031
        '
        Me.Update031.ActiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Update031.ActiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Update031.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Update031.InactiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Update031.InactiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Update031.Location = New System.Drawing.Point(1, 127)
        Me.Update031.Name = "Update031"
        Me.Update031.PermitSupportDocRefs = Nothing
        Me.Update031.PermitUpdate = Nothing
        Me.Update031.Size = New System.Drawing.Size(810, 241)
        Me.Update031.TabIndex = 1
        '
        'Update061
        '
        Me.Update061.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Update061.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Update061.BackColor = System.Drawing.Color.LightBlue
        Me.Update061.ConfirmDeclaration = False
        Me.Update061.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Update061.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Update061.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Update061.Location = New System.Drawing.Point(1, 3)
        Me.Update061.Name = "Update061"
        Me.Update061.Size = New System.Drawing.Size(810, 118)
        Me.Update061.TabIndex = 0
        '
        'iError
        '
        Me.iError.ImageStream = CType(resources.GetObject("iError.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iError.TransparentColor = System.Drawing.Color.Transparent
        Me.iError.Images.SetKeyName(0, "Error.bmp")
        '
        'tsRefund
        '
        Me.tsRefund.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbtnSave, Me.tsbtnExit})
        Me.tsRefund.Location = New System.Drawing.Point(0, 24)
        Me.tsRefund.Name = "tsRefund"
        Me.tsRefund.Size = New System.Drawing.Size(822, 25)
        Me.tsRefund.TabIndex = 10
        Me.tsRefund.Text = "ToolStrip1"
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
        'tsbtnExit
        '
        Me.tsbtnExit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnExit.Image = CType(resources.GetObject("tsbtnExit.Image"), System.Drawing.Image)
        Me.tsbtnExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnExit.Name = "tsbtnExit"
        Me.tsbtnExit.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnExit.Text = "Exit"
        '
        'mnuRefund
        '
        Me.mnuRefund.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.RefundToolStripMenuItem})
        Me.mnuRefund.Location = New System.Drawing.Point(0, 0)
        Me.mnuRefund.Name = "mnuRefund"
        Me.mnuRefund.Size = New System.Drawing.Size(822, 24)
        Me.mnuRefund.TabIndex = 9
        Me.mnuRefund.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripMenuItem, Me.Separator1ToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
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
        'RefundToolStripMenuItem
        '
        Me.RefundToolStripMenuItem.BackColor = System.Drawing.Color.Goldenrod
        Me.RefundToolStripMenuItem.Name = "RefundToolStripMenuItem"
        Me.RefundToolStripMenuItem.Size = New System.Drawing.Size(102, 20)
        Me.RefundToolStripMenuItem.Text = "&View the Permit"
        Me.RefundToolStripMenuItem.ToolTipText = "Click to View Refund Amount Details ..."
        '
        'statStripRefund
        '
        Me.statStripRefund.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsStatusCRNumber, Me.tsStatusUserID, Me.tsStatusMailboxID, Me.tsStatusDateFormat})
        Me.statStripRefund.Location = New System.Drawing.Point(0, 455)
        Me.statStripRefund.Name = "statStripRefund"
        Me.statStripRefund.Size = New System.Drawing.Size(822, 22)
        Me.statStripRefund.TabIndex = 11
        Me.statStripRefund.Text = "StatusStrip1"
        '
        'tsStatusCRNumber
        '
        Me.tsStatusCRNumber.AutoSize = False
        Me.tsStatusCRNumber.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.tsStatusCRNumber.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.tsStatusCRNumber.Name = "tsStatusCRNumber"
        Me.tsStatusCRNumber.Size = New System.Drawing.Size(130, 17)
        '
        'tsStatusUserID
        '
        Me.tsStatusUserID.AutoSize = False
        Me.tsStatusUserID.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.tsStatusUserID.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.tsStatusUserID.Name = "tsStatusUserID"
        Me.tsStatusUserID.Size = New System.Drawing.Size(130, 17)
        '
        'tsStatusMailboxID
        '
        Me.tsStatusMailboxID.AutoSize = False
        Me.tsStatusMailboxID.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.tsStatusMailboxID.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.tsStatusMailboxID.Name = "tsStatusMailboxID"
        Me.tsStatusMailboxID.Size = New System.Drawing.Size(130, 17)
        '
        'tsStatusDateFormat
        '
        Me.tsStatusDateFormat.AutoSize = False
        Me.tsStatusDateFormat.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.tsStatusDateFormat.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.tsStatusDateFormat.Name = "tsStatusDateFormat"
        Me.tsStatusDateFormat.Size = New System.Drawing.Size(130, 17)
        '
        'ilToolbar
        '
        Me.ilToolbar.ImageStream = CType(resources.GetObject("ilToolbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilToolbar.TransparentColor = System.Drawing.Color.Transparent
        Me.ilToolbar.Images.SetKeyName(0, "save.gif")
        Me.ilToolbar.Images.SetKeyName(1, "exit.gif")
        '
        'frmRefund
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(822, 477)
        Me.Controls.Add(Me.statStripRefund)
        Me.Controls.Add(Me.tsRefund)
        Me.Controls.Add(Me.mnuRefund)
        Me.Controls.Add(Me.tabRefund)
        Me.Controls.Add(Me.PaneCaption1)
        Me.MaximizeBox = False
        Me.Name = "frmRefund"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Refund"
        Me.tabRefund.ResumeLayout(False)
        Me.tpgTab1.ResumeLayout(False)
        Me.tpgTab2.ResumeLayout(False)
        Me.tpgTab3.ResumeLayout(False)
        Me.tsRefund.ResumeLayout(False)
        Me.tsRefund.PerformLayout()
        Me.mnuRefund.ResumeLayout(False)
        Me.mnuRefund.PerformLayout()
        Me.statStripRefund.ResumeLayout(False)
        Me.statStripRefund.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
