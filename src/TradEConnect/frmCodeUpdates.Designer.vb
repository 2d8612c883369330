<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCodeUpdates
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCodeUpdates))
        Me.Label1 = New System.Windows.Forms.Label
        Me.TradeEProgressBar = New System.Windows.Forms.ProgressBar
        Me.txtFileName = New System.Windows.Forms.TextBox
        Me.btnUpdate = New System.Windows.Forms.Button
        Me.lblStatusinfo = New System.Windows.Forms.Label
        Me.lblDownload = New System.Windows.Forms.Label
        Me.btnCancel = New System.Windows.Forms.Button
        Me.PaneCaption4 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.DownloadWorker = New System.ComponentModel.BackgroundWorker
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.sbarBackup = New System.Windows.Forms.StatusStrip
        Me.tsCRNumber = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsUserID = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsDateTime = New System.Windows.Forms.ToolStripStatusLabel
        Me.UpdateWorker = New System.ComponentModel.BackgroundWorker
        Me.OpenFiledlg = New System.Windows.Forms.OpenFileDialog
        Me.rbLive = New System.Windows.Forms.RadioButton
        Me.rbManual = New System.Windows.Forms.RadioButton
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sbarBackup.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(12, 18)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "File to download:"
        Me.Label1.Visible = False
        '
        'TradeEProgressBar
        '
        Me.TradeEProgressBar.Location = New System.Drawing.Point(12, 100)
        Me.TradeEProgressBar.Name = "TradeEProgressBar"
        Me.TradeEProgressBar.Size = New System.Drawing.Size(495, 23)
        Me.TradeEProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.TradeEProgressBar.TabIndex = 3
        '
        'txtFileName
        '
        Me.txtFileName.Location = New System.Drawing.Point(109, 15)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(74, 20)
        Me.txtFileName.TabIndex = 4
        Me.txtFileName.Visible = False
        '
        'btnUpdate
        '
        Me.btnUpdate.Location = New System.Drawing.Point(364, 29)
        Me.btnUpdate.Name = "btnUpdate"
        Me.btnUpdate.Size = New System.Drawing.Size(83, 23)
        Me.btnUpdate.TabIndex = 5
        Me.btnUpdate.Text = "&Update Now"
        Me.btnUpdate.UseVisualStyleBackColor = True
        '
        'lblStatusinfo
        '
        Me.lblStatusinfo.AutoSize = True
        Me.lblStatusinfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblStatusinfo.Location = New System.Drawing.Point(12, 129)
        Me.lblStatusinfo.Name = "lblStatusinfo"
        Me.lblStatusinfo.Size = New System.Drawing.Size(91, 13)
        Me.lblStatusinfo.TabIndex = 6
        Me.lblStatusinfo.Text = "Download Status:"
        '
        'lblDownload
        '
        Me.lblDownload.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblDownload.Location = New System.Drawing.Point(12, 63)
        Me.lblDownload.Name = "lblDownload"
        Me.lblDownload.Size = New System.Drawing.Size(495, 33)
        Me.lblDownload.TabIndex = 7
        Me.lblDownload.Text = "Downloading:"
        '
        'btnCancel
        '
        Me.btnCancel.Enabled = False
        Me.btnCancel.Location = New System.Drawing.Point(453, 30)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(54, 22)
        Me.btnCancel.TabIndex = 9
        Me.btnCancel.Text = "&Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'PaneCaption4
        '
        Me.PaneCaption4.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption4.InactiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PaneCaption4.InactiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PaneCaption4.Location = New System.Drawing.Point(-1, -2)
        Me.PaneCaption4.Name = "PaneCaption4"
        Me.PaneCaption4.Size = New System.Drawing.Size(520, 163)
        Me.PaneCaption4.TabIndex = 16
        '
        'DownloadWorker
        '
        Me.DownloadWorker.WorkerReportsProgress = True
        Me.DownloadWorker.WorkerSupportsCancellation = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.SystemColors.Window
        Me.PictureBox1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(12, 7)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(55, 52)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox1.TabIndex = 17
        Me.PictureBox1.TabStop = False
        '
        'sbarBackup
        '
        Me.sbarBackup.BackColor = System.Drawing.SystemColors.Control
        Me.sbarBackup.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsCRNumber, Me.tsUserID, Me.tsDateTime})
        Me.sbarBackup.Location = New System.Drawing.Point(0, 164)
        Me.sbarBackup.Name = "sbarBackup"
        Me.sbarBackup.Size = New System.Drawing.Size(519, 22)
        Me.sbarBackup.TabIndex = 18
        '
        'tsCRNumber
        '
        Me.tsCRNumber.Margin = New System.Windows.Forms.Padding(0, 0, 30, 0)
        Me.tsCRNumber.Name = "tsCRNumber"
        Me.tsCRNumber.Size = New System.Drawing.Size(61, 22)
        Me.tsCRNumber.Text = "CR Number"
        '
        'tsUserID
        '
        Me.tsUserID.Margin = New System.Windows.Forms.Padding(0, 0, 30, 0)
        Me.tsUserID.Name = "tsUserID"
        Me.tsUserID.Size = New System.Drawing.Size(43, 22)
        Me.tsUserID.Text = "User ID"
        '
        'tsDateTime
        '
        Me.tsDateTime.Margin = New System.Windows.Forms.Padding(0, 0, 100, 0)
        Me.tsDateTime.Name = "tsDateTime"
        Me.tsDateTime.Size = New System.Drawing.Size(52, 22)
        Me.tsDateTime.Text = "DateTime"
        '
        'UpdateWorker
        '
        Me.UpdateWorker.WorkerReportsProgress = True
        Me.UpdateWorker.WorkerSupportsCancellation = True
        '
        'OpenFiledlg
        '
        Me.OpenFiledlg.Filter = "Excel Files|*.xls"
        Me.OpenFiledlg.Multiselect = True
        Me.OpenFiledlg.RestoreDirectory = True
        Me.OpenFiledlg.ShowHelp = True
        Me.OpenFiledlg.Title = "Select File(s) to Import  ..."
        '
        'rbLive
        '
        Me.rbLive.AutoSize = True
        Me.rbLive.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.rbLive.Location = New System.Drawing.Point(313, 32)
        Me.rbLive.Name = "rbLive"
        Me.rbLive.Size = New System.Drawing.Size(45, 17)
        Me.rbLive.TabIndex = 20
        Me.rbLive.TabStop = True
        Me.rbLive.Text = "Live"
        Me.rbLive.UseVisualStyleBackColor = False
        '
        'rbManual
        '
        Me.rbManual.AutoSize = True
        Me.rbManual.BackColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.rbManual.ForeColor = System.Drawing.Color.Black
        Me.rbManual.Location = New System.Drawing.Point(247, 32)
        Me.rbManual.Name = "rbManual"
        Me.rbManual.Size = New System.Drawing.Size(60, 17)
        Me.rbManual.TabIndex = 21
        Me.rbManual.TabStop = True
        Me.rbManual.Text = "Manual"
        Me.rbManual.UseVisualStyleBackColor = False
        '
        'frmCodeUpdates
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(519, 186)
        Me.Controls.Add(Me.rbManual)
        Me.Controls.Add(Me.rbLive)
        Me.Controls.Add(Me.sbarBackup)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.lblDownload)
        Me.Controls.Add(Me.lblStatusinfo)
        Me.Controls.Add(Me.btnUpdate)
        Me.Controls.Add(Me.TradeEProgressBar)
        Me.Controls.Add(Me.PaneCaption4)
        Me.Controls.Add(Me.txtFileName)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "frmCodeUpdates"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Online Code Maintenance Update"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sbarBackup.ResumeLayout(False)
        Me.sbarBackup.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TradeEProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents btnUpdate As System.Windows.Forms.Button
    Friend WithEvents lblStatusinfo As System.Windows.Forms.Label
    Friend WithEvents lblDownload As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents PaneCaption4 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents DownloadWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents sbarBackup As System.Windows.Forms.StatusStrip
    Friend WithEvents tsCRNumber As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsUserID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsDateTime As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents UpdateWorker As System.ComponentModel.BackgroundWorker
    Friend WithEvents OpenFiledlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents rbLive As System.Windows.Forms.RadioButton
    Friend WithEvents rbManual As System.Windows.Forms.RadioButton
End Class
