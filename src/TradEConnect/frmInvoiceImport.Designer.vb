<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInvoiceImport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInvoiceImport))
        Me.pnlImport = New System.Windows.Forms.Panel()
        Me.txtFileInfo = New System.Windows.Forms.TextBox()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.cmdExit = New System.Windows.Forms.Button()
        Me.btnImport = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.tsCRNumber = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsUserID = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsDateTime = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.PaneCaption2 = New CalnoRix.Windows.Control.Base.PaneCaption()
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.txtDeclarationType = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.cmbDeclarationType = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.lblDeclarationType = New System.Windows.Forms.Label()
        Me.txtMessageType = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.cmbMessageType = New CalnoRix.Windows.Control.Base.CalnoRixComboBox()
        Me.lblMessageType = New System.Windows.Forms.Label()
        Me.lblDeclarantCRNumber = New System.Windows.Forms.Label()
        Me.txtDeclarantCRNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.pnlImport.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlImport
        '
        Me.pnlImport.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlImport.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlImport.Controls.Add(Me.txtFileInfo)
        Me.pnlImport.Controls.Add(Me.cmdBrowse)
        Me.pnlImport.Location = New System.Drawing.Point(5, 27)
        Me.pnlImport.Name = "pnlImport"
        Me.pnlImport.Size = New System.Drawing.Size(619, 37)
        Me.pnlImport.TabIndex = 0
        '
        'txtFileInfo
        '
        Me.txtFileInfo.Location = New System.Drawing.Point(3, 4)
        Me.txtFileInfo.Multiline = True
        Me.txtFileInfo.Name = "txtFileInfo"
        Me.txtFileInfo.Size = New System.Drawing.Size(539, 25)
        Me.txtFileInfo.TabIndex = 38
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Location = New System.Drawing.Point(548, 4)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(61, 25)
        Me.cmdBrowse.TabIndex = 0
        Me.cmdBrowse.Text = "Browse..."
        Me.cmdBrowse.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdExit.Location = New System.Drawing.Point(101, 330)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(70, 26)
        Me.cmdExit.TabIndex = 34
        Me.cmdExit.Text = "E&xit"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'btnImport
        '
        Me.btnImport.Location = New System.Drawing.Point(12, 330)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(83, 26)
        Me.btnImport.TabIndex = 2
        Me.btnImport.Text = "Create New..."
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "XML Files|*xml|All files|*.*"
        Me.OpenFileDialog1.Multiselect = True
        Me.OpenFileDialog1.RestoreDirectory = True
        Me.OpenFileDialog1.ShowHelp = True
        Me.OpenFileDialog1.Title = "Select File(s) to Import Table(s) ..."
        '
        'tsCRNumber
        '
        Me.tsCRNumber.AutoSize = False
        Me.tsCRNumber.Name = "tsCRNumber"
        Me.tsCRNumber.Size = New System.Drawing.Size(150, 17)
        Me.tsCRNumber.Text = "CR NUMBER      "
        '
        'tsUserID
        '
        Me.tsUserID.AutoSize = False
        Me.tsUserID.Name = "tsUserID"
        Me.tsUserID.Size = New System.Drawing.Size(150, 17)
        Me.tsUserID.Text = "USER ID       "
        '
        'tsDateTime
        '
        Me.tsDateTime.AutoSize = False
        Me.tsDateTime.Name = "tsDateTime"
        Me.tsDateTime.Size = New System.Drawing.Size(150, 17)
        Me.tsDateTime.Text = "DATETIME      "
        '
        'StatusStrip1
        '
        Me.StatusStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsCRNumber, Me.tsUserID, Me.tsDateTime, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 374)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStrip1.Size = New System.Drawing.Size(627, 22)
        Me.StatusStrip1.TabIndex = 4
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'PaneCaption2
        '
        Me.PaneCaption2.Caption = "Header Information"
        Me.PaneCaption2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PaneCaption2.Location = New System.Drawing.Point(5, 81)
        Me.PaneCaption2.Name = "PaneCaption2"
        Me.PaneCaption2.Size = New System.Drawing.Size(627, 17)
        Me.PaneCaption2.TabIndex = 12
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "To Import "
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 4)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(627, 17)
        Me.PaneCaption1.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.DataGridView1)
        Me.TabPage2.Controls.Add(Me.Button1)
        Me.TabPage2.Controls.Add(Me.Button2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(437, 155)
        Me.TabPage2.TabIndex = 0
        Me.TabPage2.Text = "Select Tables to Export"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Top
        Me.DataGridView1.Location = New System.Drawing.Point(3, 3)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(431, 146)
        Me.DataGridView1.TabIndex = 11
        '
        'Button1
        '
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button1.Location = New System.Drawing.Point(121, 202)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(110, 25)
        Me.Button1.TabIndex = 17
        Me.Button1.Text = "Deselect All"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button2.Location = New System.Drawing.Point(5, 203)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(110, 25)
        Me.Button2.TabIndex = 16
        Me.Button2.Text = "Select All"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'txtDeclarationType
        '
        Me.txtDeclarationType.BackColor = System.Drawing.Color.Yellow
        Me.txtDeclarationType.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDeclarationType.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtDeclarationType.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtDeclarationType.Location = New System.Drawing.Point(177, 152)
        Me.txtDeclarationType.Mandatory = True
        Me.txtDeclarationType.Multiline = True
        Me.txtDeclarationType.Name = "txtDeclarationType"
        Me.txtDeclarationType.ReadOnly = True
        Me.txtDeclarationType.Size = New System.Drawing.Size(225, 40)
        Me.txtDeclarationType.TabIndex = 46
        Me.txtDeclarationType.TabStop = False
        '
        'cmbDeclarationType
        '
        Me.cmbDeclarationType.BackColor = System.Drawing.Color.Yellow
        Me.cmbDeclarationType.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Righello
        Me.cmbDeclarationType.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbDeclarationType.ColumnNum = 2
        Me.cmbDeclarationType.ColumnWidth = "40;350"
        Me.cmbDeclarationType.DisplayMember = "Text"
        Me.cmbDeclarationType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbDeclarationType.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbDeclarationType.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbDeclarationType.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbDeclarationType.DropDownWidth = 410
        Me.cmbDeclarationType.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbDeclarationType.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbDeclarationType.GridLineHorizontal = True
        Me.cmbDeclarationType.GridLineVertical = True
        Me.cmbDeclarationType.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbDeclarationType.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
        Me.cmbDeclarationType.Location = New System.Drawing.Point(110, 153)
        Me.cmbDeclarationType.ManagingFastMouseMoving = True
        Me.cmbDeclarationType.ManagingFastMouseMovingInterval = 30
        Me.cmbDeclarationType.Mandatory = True
        Me.cmbDeclarationType.MaxLength = 3
        Me.cmbDeclarationType.Name = "cmbDeclarationType"
        Me.cmbDeclarationType.Size = New System.Drawing.Size(65, 21)
        Me.cmbDeclarationType.TabIndex = 2
        '
        'lblDeclarationType
        '
        Me.lblDeclarationType.AutoSize = True
        Me.lblDeclarationType.BackColor = System.Drawing.Color.Transparent
        Me.lblDeclarationType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDeclarationType.Location = New System.Drawing.Point(9, 156)
        Me.lblDeclarationType.Name = "lblDeclarationType"
        Me.lblDeclarationType.Size = New System.Drawing.Size(70, 13)
        Me.lblDeclarationType.TabIndex = 44
        Me.lblDeclarationType.Text = "Dec Type :"
        '
        'txtMessageType
        '
        Me.txtMessageType.BackColor = System.Drawing.Color.Yellow
        Me.txtMessageType.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtMessageType.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtMessageType.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtMessageType.Location = New System.Drawing.Point(177, 128)
        Me.txtMessageType.Mandatory = True
        Me.txtMessageType.Name = "txtMessageType"
        Me.txtMessageType.ReadOnly = True
        Me.txtMessageType.Size = New System.Drawing.Size(225, 20)
        Me.txtMessageType.TabIndex = 43
        Me.txtMessageType.TabStop = False
        '
        'cmbMessageType
        '
        Me.cmbMessageType.BackColor = System.Drawing.Color.Yellow
        Me.cmbMessageType.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.Righello
        Me.cmbMessageType.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbMessageType.ColumnNum = 2
        Me.cmbMessageType.ColumnWidth = "60;120"
        Me.cmbMessageType.DisplayMember = "Text"
        Me.cmbMessageType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbMessageType.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbMessageType.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbMessageType.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDown
        Me.cmbMessageType.DropDownWidth = 200
        Me.cmbMessageType.Enabled = False
        Me.cmbMessageType.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbMessageType.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbMessageType.GridLineHorizontal = True
        Me.cmbMessageType.GridLineVertical = True
        Me.cmbMessageType.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbMessageType.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
        Me.cmbMessageType.Location = New System.Drawing.Point(110, 129)
        Me.cmbMessageType.ManagingFastMouseMoving = True
        Me.cmbMessageType.ManagingFastMouseMovingInterval = 30
        Me.cmbMessageType.Mandatory = True
        Me.cmbMessageType.MaxLength = 6
        Me.cmbMessageType.Name = "cmbMessageType"
        Me.cmbMessageType.Size = New System.Drawing.Size(65, 21)
        Me.cmbMessageType.TabIndex = 1
        Me.cmbMessageType.TabStop = False
        '
        'lblMessageType
        '
        Me.lblMessageType.AutoSize = True
        Me.lblMessageType.BackColor = System.Drawing.Color.Transparent
        Me.lblMessageType.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessageType.Location = New System.Drawing.Point(9, 131)
        Me.lblMessageType.Name = "lblMessageType"
        Me.lblMessageType.Size = New System.Drawing.Size(97, 13)
        Me.lblMessageType.TabIndex = 41
        Me.lblMessageType.Text = "Message Type :"
        '
        'lblDeclarantCRNumber
        '
        Me.lblDeclarantCRNumber.AutoSize = True
        Me.lblDeclarantCRNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblDeclarantCRNumber.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblDeclarantCRNumber.Location = New System.Drawing.Point(9, 105)
        Me.lblDeclarantCRNumber.Name = "lblDeclarantCRNumber"
        Me.lblDeclarantCRNumber.Size = New System.Drawing.Size(87, 14)
        Me.lblDeclarantCRNumber.TabIndex = 47
        Me.lblDeclarantCRNumber.Text = "Declarant UEN :"
        '
        'txtDeclarantCRNumber
        '
        Me.txtDeclarantCRNumber.BackColor = System.Drawing.Color.Yellow
        Me.txtDeclarantCRNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDeclarantCRNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtDeclarantCRNumber.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.txtDeclarantCRNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtDeclarantCRNumber.Location = New System.Drawing.Point(177, 104)
        Me.txtDeclarantCRNumber.Mandatory = True
        Me.txtDeclarantCRNumber.MaxLength = 17
        Me.txtDeclarantCRNumber.Name = "txtDeclarantCRNumber"
        Me.txtDeclarantCRNumber.ReadOnly = True
        Me.txtDeclarantCRNumber.Size = New System.Drawing.Size(224, 20)
        Me.txtDeclarantCRNumber.TabIndex = 48
        Me.txtDeclarantCRNumber.TabStop = False
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(100, 16)
        '
        'frmInvoiceImport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(627, 396)
        Me.Controls.Add(Me.lblDeclarantCRNumber)
        Me.Controls.Add(Me.cmdExit)
        Me.Controls.Add(Me.txtDeclarantCRNumber)
        Me.Controls.Add(Me.txtDeclarationType)
        Me.Controls.Add(Me.btnImport)
        Me.Controls.Add(Me.cmbDeclarationType)
        Me.Controls.Add(Me.lblDeclarationType)
        Me.Controls.Add(Me.txtMessageType)
        Me.Controls.Add(Me.cmbMessageType)
        Me.Controls.Add(Me.lblMessageType)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.PaneCaption2)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.pnlImport)
        Me.MaximizeBox = False
        Me.Name = "frmInvoiceImport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Invoice Import "
        Me.pnlImport.ResumeLayout(False)
        Me.pnlImport.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlImport As System.Windows.Forms.Panel
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tsCRNumber As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsUserID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsDateTime As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents PaneCaption2 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents txtFileInfo As System.Windows.Forms.TextBox
    Friend WithEvents txtDeclarationType As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbDeclarationType As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblDeclarationType As System.Windows.Forms.Label
    Friend WithEvents txtMessageType As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbMessageType As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblMessageType As System.Windows.Forms.Label
    Friend WithEvents lblDeclarantCRNumber As System.Windows.Forms.Label
    Friend WithEvents txtDeclarantCRNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
End Class
