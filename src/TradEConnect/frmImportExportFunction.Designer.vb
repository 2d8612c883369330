<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmImportExportFunction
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmImportExportFunction))
        Me.pnlImport = New System.Windows.Forms.Panel
        Me.GrpOption = New System.Windows.Forms.GroupBox
        Me.rdAppend = New System.Windows.Forms.RadioButton
        Me.rdRestore = New System.Windows.Forms.RadioButton
        Me.cmdImportBrowsefile = New System.Windows.Forms.Button
        Me.cmdImDeSelectAll = New System.Windows.Forms.Button
        Me.cmdImSelectAll = New System.Windows.Forms.Button
        Me.TabControl2 = New System.Windows.Forms.TabControl
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.DGVImportList = New System.Windows.Forms.DataGridView
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.btnImport = New System.Windows.Forms.Button
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.pnlExport = New System.Windows.Forms.Panel
        Me.cmdDeSelectAll = New System.Windows.Forms.Button
        Me.cmdSelectAll = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.DGVExportList = New System.Windows.Forms.DataGridView
        Me.cmdTablesDeSelectAll = New System.Windows.Forms.Button
        Me.cmdTablesSelectAll = New System.Windows.Forms.Button
        Me.cmdExit = New System.Windows.Forms.Button
        Me.btnPartyExportBrowse = New System.Windows.Forms.Button
        Me.btnExport = New System.Windows.Forms.Button
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsCRNumber = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsUserID = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsDateTime = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.PaneCaption2 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.PaneCaption3 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.Label2 = New System.Windows.Forms.Label
        Me.rbImport = New System.Windows.Forms.RadioButton
        Me.rbExport = New System.Windows.Forms.RadioButton
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.pnlImport.SuspendLayout()
        Me.GrpOption.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.DGVImportList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlExport.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.DGVExportList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlImport
        '
        Me.pnlImport.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlImport.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlImport.Controls.Add(Me.GrpOption)
        Me.pnlImport.Controls.Add(Me.cmdImportBrowsefile)
        Me.pnlImport.Controls.Add(Me.cmdImDeSelectAll)
        Me.pnlImport.Controls.Add(Me.cmdImSelectAll)
        Me.pnlImport.Controls.Add(Me.TabControl2)
        Me.pnlImport.Controls.Add(Me.btnImport)
        Me.pnlImport.Location = New System.Drawing.Point(23, 75)
        Me.pnlImport.Name = "pnlImport"
        Me.pnlImport.Size = New System.Drawing.Size(587, 222)
        Me.pnlImport.TabIndex = 2
        '
        'GrpOption
        '
        Me.GrpOption.Controls.Add(Me.rdAppend)
        Me.GrpOption.Controls.Add(Me.rdRestore)
        Me.GrpOption.ForeColor = System.Drawing.Color.Sienna
        Me.GrpOption.Location = New System.Drawing.Point(467, 63)
        Me.GrpOption.Name = "GrpOption"
        Me.GrpOption.Size = New System.Drawing.Size(107, 79)
        Me.GrpOption.TabIndex = 39
        Me.GrpOption.TabStop = False
        Me.GrpOption.Text = "Option"
        '
        'rdAppend
        '
        Me.rdAppend.AutoSize = True
        Me.rdAppend.ForeColor = System.Drawing.Color.Black
        Me.rdAppend.Location = New System.Drawing.Point(28, 48)
        Me.rdAppend.Name = "rdAppend"
        Me.rdAppend.Size = New System.Drawing.Size(62, 17)
        Me.rdAppend.TabIndex = 37
        Me.rdAppend.TabStop = True
        Me.rdAppend.Text = "Append"
        Me.rdAppend.UseVisualStyleBackColor = True
        '
        'rdRestore
        '
        Me.rdRestore.AutoSize = True
        Me.rdRestore.ForeColor = System.Drawing.Color.Black
        Me.rdRestore.Location = New System.Drawing.Point(28, 25)
        Me.rdRestore.Name = "rdRestore"
        Me.rdRestore.Size = New System.Drawing.Size(62, 17)
        Me.rdRestore.TabIndex = 38
        Me.rdRestore.TabStop = True
        Me.rdRestore.Text = "Restore"
        Me.rdRestore.UseVisualStyleBackColor = True
        '
        'cmdImportBrowsefile
        '
        Me.cmdImportBrowsefile.Location = New System.Drawing.Point(467, 25)
        Me.cmdImportBrowsefile.Name = "cmdImportBrowsefile"
        Me.cmdImportBrowsefile.Size = New System.Drawing.Size(110, 26)
        Me.cmdImportBrowsefile.TabIndex = 37
        Me.cmdImportBrowsefile.Text = "Backup file..."
        Me.cmdImportBrowsefile.UseVisualStyleBackColor = True
        '
        'cmdImDeSelectAll
        '
        Me.cmdImDeSelectAll.Image = CType(resources.GetObject("cmdImDeSelectAll.Image"), System.Drawing.Image)
        Me.cmdImDeSelectAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdImDeSelectAll.Location = New System.Drawing.Point(121, 190)
        Me.cmdImDeSelectAll.Name = "cmdImDeSelectAll"
        Me.cmdImDeSelectAll.Size = New System.Drawing.Size(110, 25)
        Me.cmdImDeSelectAll.TabIndex = 36
        Me.cmdImDeSelectAll.Text = "Deselect All"
        Me.cmdImDeSelectAll.UseVisualStyleBackColor = True
        '
        'cmdImSelectAll
        '
        Me.cmdImSelectAll.Image = CType(resources.GetObject("cmdImSelectAll.Image"), System.Drawing.Image)
        Me.cmdImSelectAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdImSelectAll.Location = New System.Drawing.Point(5, 189)
        Me.cmdImSelectAll.Name = "cmdImSelectAll"
        Me.cmdImSelectAll.Size = New System.Drawing.Size(110, 25)
        Me.cmdImSelectAll.TabIndex = 35
        Me.cmdImSelectAll.Text = "Select All"
        Me.cmdImSelectAll.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage3)
        Me.TabControl2.Location = New System.Drawing.Point(5, 3)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(453, 181)
        Me.TabControl2.TabIndex = 26
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.DGVImportList)
        Me.TabPage3.Controls.Add(Me.Button3)
        Me.TabPage3.Controls.Add(Me.Button4)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(445, 155)
        Me.TabPage3.TabIndex = 0
        Me.TabPage3.Text = "Select Tables to Import"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'DGVImportList
        '
        Me.DGVImportList.AllowUserToAddRows = False
        Me.DGVImportList.AllowUserToDeleteRows = False
        Me.DGVImportList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.DGVImportList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVImportList.Dock = System.Windows.Forms.DockStyle.Top
        Me.DGVImportList.Location = New System.Drawing.Point(3, 3)
        Me.DGVImportList.Name = "DGVImportList"
        Me.DGVImportList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGVImportList.Size = New System.Drawing.Size(439, 146)
        Me.DGVImportList.TabIndex = 11
        '
        'Button3
        '
        Me.Button3.Image = CType(resources.GetObject("Button3.Image"), System.Drawing.Image)
        Me.Button3.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button3.Location = New System.Drawing.Point(121, 202)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(110, 25)
        Me.Button3.TabIndex = 17
        Me.Button3.Text = "Deselect All"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Image = CType(resources.GetObject("Button4.Image"), System.Drawing.Image)
        Me.Button4.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Button4.Location = New System.Drawing.Point(5, 203)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(110, 25)
        Me.Button4.TabIndex = 16
        Me.Button4.Text = "Select All"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'btnImport
        '
        Me.btnImport.Location = New System.Drawing.Point(464, 154)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(110, 26)
        Me.btnImport.TabIndex = 2
        Me.btnImport.Text = "Import..."
        Me.btnImport.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.Filter = "ZIP Files|*.Zip|All files|*.*"
        Me.OpenFileDialog1.Multiselect = True
        Me.OpenFileDialog1.RestoreDirectory = True
        Me.OpenFileDialog1.ShowHelp = True
        Me.OpenFileDialog1.Title = "Select File(s) to Import Table(s) ..."
        '
        'pnlExport
        '
        Me.pnlExport.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pnlExport.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlExport.Controls.Add(Me.cmdDeSelectAll)
        Me.pnlExport.Controls.Add(Me.cmdSelectAll)
        Me.pnlExport.Controls.Add(Me.TabControl1)
        Me.pnlExport.Controls.Add(Me.cmdExit)
        Me.pnlExport.Controls.Add(Me.btnPartyExportBrowse)
        Me.pnlExport.Controls.Add(Me.btnExport)
        Me.pnlExport.Location = New System.Drawing.Point(21, 324)
        Me.pnlExport.Name = "pnlExport"
        Me.pnlExport.Size = New System.Drawing.Size(589, 228)
        Me.pnlExport.TabIndex = 9
        '
        'cmdDeSelectAll
        '
        Me.cmdDeSelectAll.Image = CType(resources.GetObject("cmdDeSelectAll.Image"), System.Drawing.Image)
        Me.cmdDeSelectAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdDeSelectAll.Location = New System.Drawing.Point(123, 190)
        Me.cmdDeSelectAll.Name = "cmdDeSelectAll"
        Me.cmdDeSelectAll.Size = New System.Drawing.Size(110, 26)
        Me.cmdDeSelectAll.TabIndex = 27
        Me.cmdDeSelectAll.Text = "Deselect All"
        Me.cmdDeSelectAll.UseVisualStyleBackColor = True
        '
        'cmdSelectAll
        '
        Me.cmdSelectAll.Image = CType(resources.GetObject("cmdSelectAll.Image"), System.Drawing.Image)
        Me.cmdSelectAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdSelectAll.Location = New System.Drawing.Point(7, 192)
        Me.cmdSelectAll.Name = "cmdSelectAll"
        Me.cmdSelectAll.Size = New System.Drawing.Size(110, 26)
        Me.cmdSelectAll.TabIndex = 26
        Me.cmdSelectAll.Text = "Select All"
        Me.cmdSelectAll.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Location = New System.Drawing.Point(7, 7)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(453, 181)
        Me.TabControl1.TabIndex = 25
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.DGVExportList)
        Me.TabPage1.Controls.Add(Me.cmdTablesDeSelectAll)
        Me.TabPage1.Controls.Add(Me.cmdTablesSelectAll)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(445, 155)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Select Tables to Export"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'DGVExportList
        '
        Me.DGVExportList.AllowUserToAddRows = False
        Me.DGVExportList.AllowUserToDeleteRows = False
        Me.DGVExportList.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.DisplayedCells
        Me.DGVExportList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVExportList.Dock = System.Windows.Forms.DockStyle.Top
        Me.DGVExportList.Location = New System.Drawing.Point(3, 3)
        Me.DGVExportList.Name = "DGVExportList"
        Me.DGVExportList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DGVExportList.Size = New System.Drawing.Size(439, 146)
        Me.DGVExportList.TabIndex = 11
        '
        'cmdTablesDeSelectAll
        '
        Me.cmdTablesDeSelectAll.Image = CType(resources.GetObject("cmdTablesDeSelectAll.Image"), System.Drawing.Image)
        Me.cmdTablesDeSelectAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdTablesDeSelectAll.Location = New System.Drawing.Point(121, 202)
        Me.cmdTablesDeSelectAll.Name = "cmdTablesDeSelectAll"
        Me.cmdTablesDeSelectAll.Size = New System.Drawing.Size(110, 25)
        Me.cmdTablesDeSelectAll.TabIndex = 17
        Me.cmdTablesDeSelectAll.Text = "Deselect All"
        Me.cmdTablesDeSelectAll.UseVisualStyleBackColor = True
        '
        'cmdTablesSelectAll
        '
        Me.cmdTablesSelectAll.Image = CType(resources.GetObject("cmdTablesSelectAll.Image"), System.Drawing.Image)
        Me.cmdTablesSelectAll.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdTablesSelectAll.Location = New System.Drawing.Point(5, 203)
        Me.cmdTablesSelectAll.Name = "cmdTablesSelectAll"
        Me.cmdTablesSelectAll.Size = New System.Drawing.Size(110, 25)
        Me.cmdTablesSelectAll.TabIndex = 16
        Me.cmdTablesSelectAll.Text = "Select All"
        Me.cmdTablesSelectAll.UseVisualStyleBackColor = True
        '
        'cmdExit
        '
        Me.cmdExit.Image = CType(resources.GetObject("cmdExit.Image"), System.Drawing.Image)
        Me.cmdExit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdExit.Location = New System.Drawing.Point(466, 192)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(110, 26)
        Me.cmdExit.TabIndex = 34
        Me.cmdExit.Text = "E&xit"
        Me.cmdExit.UseVisualStyleBackColor = True
        '
        'btnPartyExportBrowse
        '
        Me.btnPartyExportBrowse.Location = New System.Drawing.Point(639, 229)
        Me.btnPartyExportBrowse.Name = "btnPartyExportBrowse"
        Me.btnPartyExportBrowse.Size = New System.Drawing.Size(72, 21)
        Me.btnPartyExportBrowse.TabIndex = 7
        Me.btnPartyExportBrowse.Text = "Browse..."
        Me.btnPartyExportBrowse.UseVisualStyleBackColor = True
        Me.btnPartyExportBrowse.Visible = False
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(466, 29)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(110, 26)
        Me.btnExport.TabIndex = 3
        Me.btnExport.Text = "Export..."
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(60, 17)
        Me.ToolStripStatusLabel1.Text = "STATUS     "
        Me.ToolStripStatusLabel1.Visible = False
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
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.tsCRNumber, Me.tsUserID, Me.tsDateTime, Me.ToolStripProgressBar1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 560)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.StatusStrip1.Size = New System.Drawing.Size(627, 22)
        Me.StatusStrip1.TabIndex = 4
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripProgressBar1.Size = New System.Drawing.Size(160, 16)
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.AddExtension = False
        Me.SaveFileDialog1.CheckPathExists = False
        Me.SaveFileDialog1.RestoreDirectory = True
        Me.SaveFileDialog1.Title = "Select Path to Export Data ..."
        '
        'PaneCaption2
        '
        Me.PaneCaption2.Caption = "Import / Export Function"
        Me.PaneCaption2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PaneCaption2.Location = New System.Drawing.Point(0, 6)
        Me.PaneCaption2.Name = "PaneCaption2"
        Me.PaneCaption2.Size = New System.Drawing.Size(663, 17)
        Me.PaneCaption2.TabIndex = 12
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "To Import "
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 52)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(627, 17)
        Me.PaneCaption1.TabIndex = 13
        '
        'PaneCaption3
        '
        Me.PaneCaption3.Caption = "To Export "
        Me.PaneCaption3.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PaneCaption3.Location = New System.Drawing.Point(0, 303)
        Me.PaneCaption3.Name = "PaneCaption3"
        Me.PaneCaption3.Size = New System.Drawing.Size(627, 17)
        Me.PaneCaption3.TabIndex = 14
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(35, 31)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(196, 13)
        Me.Label2.TabIndex = 15
        Me.Label2.Text = "Do you wish to Import or Export ?"
        '
        'rbImport
        '
        Me.rbImport.AutoSize = True
        Me.rbImport.Location = New System.Drawing.Point(266, 29)
        Me.rbImport.Name = "rbImport"
        Me.rbImport.Size = New System.Drawing.Size(54, 17)
        Me.rbImport.TabIndex = 35
        Me.rbImport.TabStop = True
        Me.rbImport.Text = "Import"
        Me.rbImport.UseVisualStyleBackColor = True
        '
        'rbExport
        '
        Me.rbExport.AutoSize = True
        Me.rbExport.Location = New System.Drawing.Point(391, 29)
        Me.rbExport.Name = "rbExport"
        Me.rbExport.Size = New System.Drawing.Size(55, 17)
        Me.rbExport.TabIndex = 36
        Me.rbExport.TabStop = True
        Me.rbExport.Text = "Export"
        Me.rbExport.UseVisualStyleBackColor = True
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
        'frmImportExportFunction
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(627, 582)
        Me.Controls.Add(Me.rbExport)
        Me.Controls.Add(Me.rbImport)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PaneCaption3)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.PaneCaption2)
        Me.Controls.Add(Me.pnlExport)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.pnlImport)
        Me.MaximizeBox = False
        Me.Name = "frmImportExportFunction"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Import / Export Function"
        Me.pnlImport.ResumeLayout(False)
        Me.GrpOption.ResumeLayout(False)
        Me.GrpOption.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        CType(Me.DGVImportList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlExport.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        CType(Me.DGVExportList, System.ComponentModel.ISupportInitialize).EndInit()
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
    Friend WithEvents pnlExport As System.Windows.Forms.Panel
    Friend WithEvents btnExport As System.Windows.Forms.Button
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsCRNumber As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsUserID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsDateTime As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents btnPartyExportBrowse As System.Windows.Forms.Button
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents PaneCaption2 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption3 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rbImport As System.Windows.Forms.RadioButton
    Friend WithEvents rbExport As System.Windows.Forms.RadioButton
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents DGVExportList As System.Windows.Forms.DataGridView
    Friend WithEvents cmdTablesDeSelectAll As System.Windows.Forms.Button
    Friend WithEvents cmdTablesSelectAll As System.Windows.Forms.Button
    Friend WithEvents cmdDeSelectAll As System.Windows.Forms.Button
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents DGVImportList As System.Windows.Forms.DataGridView
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents cmdImDeSelectAll As System.Windows.Forms.Button
    Friend WithEvents cmdImSelectAll As System.Windows.Forms.Button
    Friend WithEvents cmdImportBrowsefile As System.Windows.Forms.Button
    Friend WithEvents rdRestore As System.Windows.Forms.RadioButton
    Friend WithEvents rdAppend As System.Windows.Forms.RadioButton
    Friend WithEvents GrpOption As System.Windows.Forms.GroupBox
End Class
