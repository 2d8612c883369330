<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Document01_Original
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Document01_Original))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.lblLicences = New System.Windows.Forms.Label()
        Me.dgvLicence = New System.Windows.Forms.DataGridView()
        Me.bnLicence = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorAddNewItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorCountItem = New System.Windows.Forms.ToolStripLabel()
        Me.BindingNavigatorDeleteAllLicenceItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorDeleteItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorMoveLastItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox()
        Me.BindingNavigatorSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorMovePreviousItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveFirstItem1 = New System.Windows.Forms.ToolStripButton()
        Me.lblSupportingDocuments = New System.Windows.Forms.Label()
        Me.dgvSupportingDocument = New System.Windows.Forms.DataGridView()
        Me.bnSupportingDocument = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorAddNewItem1 = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorCountItem1 = New System.Windows.Forms.ToolStripLabel()
        Me.BindingNavigatorDeleteAllSupportingDocumentItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorDeleteItem1 = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorMoveLastItem1 = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveNextItem1 = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorPositionItem1 = New System.Windows.Forms.ToolStripTextBox()
        Me.BindingNavigatorSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorMovePreviousItem1 = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveFirstItem = New System.Windows.Forms.ToolStripButton()
        Me.OpenFileDlgSupportingDoc = New System.Windows.Forms.OpenFileDialog()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.dgvLicence, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bnLicence, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.bnLicence.SuspendLayout()
        CType(Me.dgvSupportingDocument, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bnSupportingDocument, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.bnSupportingDocument.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblLicences)
        Me.SplitContainer1.Panel1.Controls.Add(Me.dgvLicence)
        Me.SplitContainer1.Panel1.Controls.Add(Me.bnLicence)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblSupportingDocuments)
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgvSupportingDocument)
        Me.SplitContainer1.Panel2.Controls.Add(Me.bnSupportingDocument)
        Me.SplitContainer1.Size = New System.Drawing.Size(810, 260)
        Me.SplitContainer1.SplitterDistance = 355
        Me.SplitContainer1.TabIndex = 0
        '
        'lblLicences
        '
        Me.lblLicences.AutoSize = True
        Me.lblLicences.BackColor = System.Drawing.Color.LightBlue
        Me.lblLicences.Location = New System.Drawing.Point(3, 6)
        Me.lblLicences.Name = "lblLicences"
        Me.lblLicences.Size = New System.Drawing.Size(57, 14)
        Me.lblLicences.TabIndex = 2
        Me.lblLicences.Text = "Licences"
        '
        'dgvLicence
        '
        Me.dgvLicence.BackgroundColor = System.Drawing.Color.White
        Me.dgvLicence.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvLicence.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvLicence.GridColor = System.Drawing.Color.LightSkyBlue
        Me.dgvLicence.Location = New System.Drawing.Point(0, 25)
        Me.dgvLicence.Name = "dgvLicence"
        Me.dgvLicence.Size = New System.Drawing.Size(355, 235)
        Me.dgvLicence.TabIndex = 1
        '
        'bnLicence
        '
        Me.bnLicence.AddNewItem = Me.BindingNavigatorAddNewItem
        Me.bnLicence.CountItem = Me.BindingNavigatorCountItem
        Me.bnLicence.DeleteItem = Nothing
        Me.bnLicence.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorDeleteAllLicenceItem, Me.BindingNavigatorDeleteItem, Me.BindingNavigatorSeparator2, Me.BindingNavigatorAddNewItem, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorCountItem, Me.BindingNavigatorPositionItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorMoveFirstItem1})
        Me.bnLicence.Location = New System.Drawing.Point(0, 0)
        Me.bnLicence.MoveFirstItem = Nothing
        Me.bnLicence.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.bnLicence.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.bnLicence.MovePreviousItem = Nothing
        Me.bnLicence.Name = "bnLicence"
        Me.bnLicence.PositionItem = Me.BindingNavigatorPositionItem
        Me.bnLicence.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.bnLicence.Size = New System.Drawing.Size(355, 25)
        Me.bnLicence.TabIndex = 0
        Me.bnLicence.Text = "BindingNavigator1"
        '
        'BindingNavigatorAddNewItem
        '
        Me.BindingNavigatorAddNewItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorAddNewItem.Image = CType(resources.GetObject("BindingNavigatorAddNewItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorAddNewItem.Name = "BindingNavigatorAddNewItem"
        Me.BindingNavigatorAddNewItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorAddNewItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorAddNewItem.Text = "Add New Licence"
        '
        'BindingNavigatorCountItem
        '
        Me.BindingNavigatorCountItem.Name = "BindingNavigatorCountItem"
        Me.BindingNavigatorCountItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BindingNavigatorCountItem.Size = New System.Drawing.Size(36, 22)
        Me.BindingNavigatorCountItem.Text = "of {0}"
        Me.BindingNavigatorCountItem.ToolTipText = "Total number of items"
        '
        'BindingNavigatorDeleteAllLicenceItem
        '
        Me.BindingNavigatorDeleteAllLicenceItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorDeleteAllLicenceItem.Image = My.Resources.Resources.delete_all
        Me.BindingNavigatorDeleteAllLicenceItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BindingNavigatorDeleteAllLicenceItem.Name = "BindingNavigatorDeleteAllLicenceItem"
        Me.BindingNavigatorDeleteAllLicenceItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorDeleteAllLicenceItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorDeleteAllLicenceItem.Text = "Delete All Licences"
        '
        'BindingNavigatorDeleteItem
        '
        Me.BindingNavigatorDeleteItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorDeleteItem.Image = CType(resources.GetObject("BindingNavigatorDeleteItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorDeleteItem.Name = "BindingNavigatorDeleteItem"
        Me.BindingNavigatorDeleteItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorDeleteItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorDeleteItem.Text = "Delete"
        '
        'BindingNavigatorSeparator2
        '
        Me.BindingNavigatorSeparator2.Name = "BindingNavigatorSeparator2"
        Me.BindingNavigatorSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorMoveLastItem
        '
        Me.BindingNavigatorMoveLastItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveLastItem.Image = CType(resources.GetObject("BindingNavigatorMoveLastItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveLastItem.Name = "BindingNavigatorMoveLastItem"
        Me.BindingNavigatorMoveLastItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BindingNavigatorMoveLastItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveLastItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveLastItem.Text = "Move last"
        '
        'BindingNavigatorMoveNextItem
        '
        Me.BindingNavigatorMoveNextItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveNextItem.Image = CType(resources.GetObject("BindingNavigatorMoveNextItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveNextItem.Name = "BindingNavigatorMoveNextItem"
        Me.BindingNavigatorMoveNextItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BindingNavigatorMoveNextItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveNextItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveNextItem.Text = "Move next"
        '
        'BindingNavigatorSeparator1
        '
        Me.BindingNavigatorSeparator1.Name = "BindingNavigatorSeparator1"
        Me.BindingNavigatorSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorPositionItem
        '
        Me.BindingNavigatorPositionItem.AccessibleName = "Position"
        Me.BindingNavigatorPositionItem.AutoSize = False
        Me.BindingNavigatorPositionItem.Name = "BindingNavigatorPositionItem"
        Me.BindingNavigatorPositionItem.Size = New System.Drawing.Size(30, 21)
        Me.BindingNavigatorPositionItem.Text = "0"
        Me.BindingNavigatorPositionItem.ToolTipText = "Current position"
        '
        'BindingNavigatorSeparator
        '
        Me.BindingNavigatorSeparator.Name = "BindingNavigatorSeparator"
        Me.BindingNavigatorSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorMovePreviousItem
        '
        Me.BindingNavigatorMovePreviousItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMovePreviousItem.Image = CType(resources.GetObject("BindingNavigatorMovePreviousItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMovePreviousItem.Name = "BindingNavigatorMovePreviousItem"
        Me.BindingNavigatorMovePreviousItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BindingNavigatorMovePreviousItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMovePreviousItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMovePreviousItem.Text = "Move previous"
        '
        'BindingNavigatorMoveFirstItem1
        '
        Me.BindingNavigatorMoveFirstItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveFirstItem1.Image = CType(resources.GetObject("BindingNavigatorMoveFirstItem1.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveFirstItem1.Name = "BindingNavigatorMoveFirstItem1"
        Me.BindingNavigatorMoveFirstItem1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BindingNavigatorMoveFirstItem1.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveFirstItem1.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveFirstItem1.Text = "Move first"
        '
        'lblSupportingDocuments
        '
        Me.lblSupportingDocuments.AutoSize = True
        Me.lblSupportingDocuments.BackColor = System.Drawing.Color.LightBlue
        Me.lblSupportingDocuments.Location = New System.Drawing.Point(3, 6)
        Me.lblSupportingDocuments.Name = "lblSupportingDocuments"
        Me.lblSupportingDocuments.Size = New System.Drawing.Size(134, 14)
        Me.lblSupportingDocuments.TabIndex = 2
        Me.lblSupportingDocuments.Text = "Supporting Documents"
        '
        'dgvSupportingDocument
        '
        Me.dgvSupportingDocument.BackgroundColor = System.Drawing.Color.White
        Me.dgvSupportingDocument.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSupportingDocument.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvSupportingDocument.GridColor = System.Drawing.Color.LightSkyBlue
        Me.dgvSupportingDocument.Location = New System.Drawing.Point(0, 25)
        Me.dgvSupportingDocument.Name = "dgvSupportingDocument"
        Me.dgvSupportingDocument.Size = New System.Drawing.Size(451, 235)
        Me.dgvSupportingDocument.TabIndex = 1
        '
        'bnSupportingDocument
        '
        Me.bnSupportingDocument.AddNewItem = Me.BindingNavigatorAddNewItem1
        Me.bnSupportingDocument.CountItem = Me.BindingNavigatorCountItem1
        Me.bnSupportingDocument.DeleteItem = Nothing
        Me.bnSupportingDocument.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorDeleteAllSupportingDocumentItem, Me.BindingNavigatorDeleteItem1, Me.BindingNavigatorAddNewItem1, Me.BindingNavigatorSeparator5, Me.BindingNavigatorMoveLastItem1, Me.BindingNavigatorMoveNextItem1, Me.BindingNavigatorSeparator4, Me.BindingNavigatorCountItem1, Me.BindingNavigatorPositionItem1, Me.BindingNavigatorSeparator3, Me.BindingNavigatorMovePreviousItem1, Me.BindingNavigatorMoveFirstItem})
        Me.bnSupportingDocument.Location = New System.Drawing.Point(0, 0)
        Me.bnSupportingDocument.MoveFirstItem = Nothing
        Me.bnSupportingDocument.MoveLastItem = Me.BindingNavigatorMoveLastItem1
        Me.bnSupportingDocument.MoveNextItem = Me.BindingNavigatorMoveNextItem1
        Me.bnSupportingDocument.MovePreviousItem = Nothing
        Me.bnSupportingDocument.Name = "bnSupportingDocument"
        Me.bnSupportingDocument.PositionItem = Me.BindingNavigatorPositionItem1
        Me.bnSupportingDocument.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.bnSupportingDocument.Size = New System.Drawing.Size(451, 25)
        Me.bnSupportingDocument.TabIndex = 0
        Me.bnSupportingDocument.Text = "BindingNavigator2"
        '
        'BindingNavigatorAddNewItem1
        '
        Me.BindingNavigatorAddNewItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorAddNewItem1.Image = CType(resources.GetObject("BindingNavigatorAddNewItem1.Image"), System.Drawing.Image)
        Me.BindingNavigatorAddNewItem1.Name = "BindingNavigatorAddNewItem1"
        Me.BindingNavigatorAddNewItem1.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorAddNewItem1.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorAddNewItem1.Text = "Add New Support Documents"
        '
        'BindingNavigatorCountItem1
        '
        Me.BindingNavigatorCountItem1.Name = "BindingNavigatorCountItem1"
        Me.BindingNavigatorCountItem1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BindingNavigatorCountItem1.Size = New System.Drawing.Size(36, 22)
        Me.BindingNavigatorCountItem1.Text = "of {0}"
        Me.BindingNavigatorCountItem1.ToolTipText = "Total number of items"
        '
        'BindingNavigatorDeleteAllSupportingDocumentItem
        '
        Me.BindingNavigatorDeleteAllSupportingDocumentItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorDeleteAllSupportingDocumentItem.Image = My.Resources.Resources.delete_all
        Me.BindingNavigatorDeleteAllSupportingDocumentItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BindingNavigatorDeleteAllSupportingDocumentItem.Name = "BindingNavigatorDeleteAllSupportingDocumentItem"
        Me.BindingNavigatorDeleteAllSupportingDocumentItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorDeleteAllSupportingDocumentItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorDeleteAllSupportingDocumentItem.Text = "Delete All Supporting Documents"
        '
        'BindingNavigatorDeleteItem1
        '
        Me.BindingNavigatorDeleteItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorDeleteItem1.Image = CType(resources.GetObject("BindingNavigatorDeleteItem1.Image"), System.Drawing.Image)
        Me.BindingNavigatorDeleteItem1.Name = "BindingNavigatorDeleteItem1"
        Me.BindingNavigatorDeleteItem1.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorDeleteItem1.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorDeleteItem1.Text = "Delete"
        '
        'BindingNavigatorSeparator5
        '
        Me.BindingNavigatorSeparator5.Name = "BindingNavigatorSeparator5"
        Me.BindingNavigatorSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorMoveLastItem1
        '
        Me.BindingNavigatorMoveLastItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveLastItem1.Image = CType(resources.GetObject("BindingNavigatorMoveLastItem1.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveLastItem1.Name = "BindingNavigatorMoveLastItem1"
        Me.BindingNavigatorMoveLastItem1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BindingNavigatorMoveLastItem1.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveLastItem1.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveLastItem1.Text = "Move last"
        '
        'BindingNavigatorMoveNextItem1
        '
        Me.BindingNavigatorMoveNextItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveNextItem1.Image = CType(resources.GetObject("BindingNavigatorMoveNextItem1.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveNextItem1.Name = "BindingNavigatorMoveNextItem1"
        Me.BindingNavigatorMoveNextItem1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BindingNavigatorMoveNextItem1.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveNextItem1.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveNextItem1.Text = "Move next"
        '
        'BindingNavigatorSeparator4
        '
        Me.BindingNavigatorSeparator4.Name = "BindingNavigatorSeparator4"
        Me.BindingNavigatorSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorPositionItem1
        '
        Me.BindingNavigatorPositionItem1.AccessibleName = "Position"
        Me.BindingNavigatorPositionItem1.AutoSize = False
        Me.BindingNavigatorPositionItem1.Name = "BindingNavigatorPositionItem1"
        Me.BindingNavigatorPositionItem1.Size = New System.Drawing.Size(50, 21)
        Me.BindingNavigatorPositionItem1.Text = "0"
        Me.BindingNavigatorPositionItem1.ToolTipText = "Current position"
        '
        'BindingNavigatorSeparator3
        '
        Me.BindingNavigatorSeparator3.Name = "BindingNavigatorSeparator3"
        Me.BindingNavigatorSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorMovePreviousItem1
        '
        Me.BindingNavigatorMovePreviousItem1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMovePreviousItem1.Image = CType(resources.GetObject("BindingNavigatorMovePreviousItem1.Image"), System.Drawing.Image)
        Me.BindingNavigatorMovePreviousItem1.Name = "BindingNavigatorMovePreviousItem1"
        Me.BindingNavigatorMovePreviousItem1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BindingNavigatorMovePreviousItem1.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMovePreviousItem1.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMovePreviousItem1.Text = "Move previous"
        '
        'BindingNavigatorMoveFirstItem
        '
        Me.BindingNavigatorMoveFirstItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveFirstItem.Image = CType(resources.GetObject("BindingNavigatorMoveFirstItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveFirstItem.Name = "BindingNavigatorMoveFirstItem"
        Me.BindingNavigatorMoveFirstItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BindingNavigatorMoveFirstItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveFirstItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveFirstItem.Text = "Move first"
        '
        'OpenFileDlgSupportingDoc
        '
        Me.OpenFileDlgSupportingDoc.Filter = "MS Word (*.doc)|*.doc|Adobe PDF (*.pdf)|*.pdf|MS Excel (*.xls)|*.xls|Bitmap (*.bm" & _
            "p)|*.bmp|JPEG (*.jpg)|*.jpg|GIF (*.gif)|*.gif|EMF (*.emf)|*.emf|PNG (*.png)|*.pn" & _
            "g|TIF (*.tif)|*.tif"
        Me.OpenFileDlgSupportingDoc.InitialDirectory = "C:\"
        Me.OpenFileDlgSupportingDoc.ShowHelp = True
        Me.OpenFileDlgSupportingDoc.Title = "Open File"
        '
        'Document01
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ActiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Controls.Add(Me.SplitContainer1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.InactiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Name = "Document01"
        Me.Size = New System.Drawing.Size(810, 260)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.dgvLicence, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bnLicence, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bnLicence.ResumeLayout(False)
        Me.bnLicence.PerformLayout()
        CType(Me.dgvSupportingDocument, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bnSupportingDocument, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bnSupportingDocument.ResumeLayout(False)
        Me.bnSupportingDocument.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents dgvLicence As System.Windows.Forms.DataGridView
    Friend WithEvents bnLicence As System.Windows.Forms.BindingNavigator
    Friend WithEvents BindingNavigatorCountItem As System.Windows.Forms.ToolStripLabel
    Friend WithEvents BindingNavigatorDeleteItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorPositionItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents BindingNavigatorSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorMoveNextItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveLastItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents bnSupportingDocument As System.Windows.Forms.BindingNavigator
    Friend WithEvents BindingNavigatorAddNewItem1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorCountItem1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents BindingNavigatorDeleteItem1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorPositionItem1 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents BindingNavigatorSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorMoveNextItem1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveLastItem1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents dgvSupportingDocument As System.Windows.Forms.DataGridView
    Friend WithEvents lblLicences As System.Windows.Forms.Label
    Friend WithEvents lblSupportingDocuments As System.Windows.Forms.Label
    Friend WithEvents BindingNavigatorDeleteAllLicenceItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorDeleteAllSupportingDocumentItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorAddNewItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMovePreviousItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveFirstItem1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMovePreviousItem1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveFirstItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenFileDlgSupportingDoc As System.Windows.Forms.OpenFileDialog

End Class
