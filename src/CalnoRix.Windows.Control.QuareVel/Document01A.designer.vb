<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Document01A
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Document01A))
        Me.lblSupportingDocuments = New System.Windows.Forms.Label
        Me.dgvSupportingDocument = New System.Windows.Forms.DataGridView
        Me.bnSupportingDocument = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorAddNewItem1 = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorCountItem1 = New System.Windows.Forms.ToolStripLabel
        Me.BindingNavigatorDeleteItem1 = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorDeleteAllSupportingDocumentItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.BindingNavigatorMoveLastItem1 = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorMoveNextItem1 = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.BindingNavigatorPositionItem1 = New System.Windows.Forms.ToolStripTextBox
        Me.BindingNavigatorSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.BindingNavigatorMovePreviousItem1 = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorMoveFirstItem1 = New System.Windows.Forms.ToolStripButton
        CType(Me.dgvSupportingDocument, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bnSupportingDocument, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.bnSupportingDocument.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSupportingDocuments
        '
        Me.lblSupportingDocuments.AutoSize = True
        Me.lblSupportingDocuments.BackColor = System.Drawing.Color.LightBlue
        Me.lblSupportingDocuments.Location = New System.Drawing.Point(3, 6)
        Me.lblSupportingDocuments.Name = "lblSupportingDocuments"
        Me.lblSupportingDocuments.Size = New System.Drawing.Size(134, 14)
        Me.lblSupportingDocuments.TabIndex = 5
        Me.lblSupportingDocuments.Text = "Supporting Documents"
        '
        'dgvSupportingDocument
        '
        Me.dgvSupportingDocument.AllowUserToAddRows = False
        Me.dgvSupportingDocument.BackgroundColor = System.Drawing.Color.White
        Me.dgvSupportingDocument.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSupportingDocument.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvSupportingDocument.GridColor = System.Drawing.Color.LightSkyBlue
        Me.dgvSupportingDocument.Location = New System.Drawing.Point(0, 25)
        Me.dgvSupportingDocument.Name = "dgvSupportingDocument"
        Me.dgvSupportingDocument.Size = New System.Drawing.Size(810, 235)
        Me.dgvSupportingDocument.TabIndex = 4
        '
        'bnSupportingDocument
        '
        Me.bnSupportingDocument.AddNewItem = Me.BindingNavigatorAddNewItem1
        Me.bnSupportingDocument.CountItem = Me.BindingNavigatorCountItem1
        Me.bnSupportingDocument.DeleteItem = Nothing
        Me.bnSupportingDocument.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorDeleteAllSupportingDocumentItem, Me.BindingNavigatorDeleteItem1, Me.BindingNavigatorAddNewItem1, Me.BindingNavigatorSeparator5, Me.BindingNavigatorMoveLastItem1, Me.BindingNavigatorMoveNextItem1, Me.BindingNavigatorSeparator4, Me.BindingNavigatorCountItem1, Me.BindingNavigatorPositionItem1, Me.BindingNavigatorSeparator3, Me.BindingNavigatorMovePreviousItem1, Me.BindingNavigatorMoveFirstItem1})
        Me.bnSupportingDocument.Location = New System.Drawing.Point(0, 0)
        Me.bnSupportingDocument.MoveFirstItem = Me.BindingNavigatorMoveFirstItem1
        Me.bnSupportingDocument.MoveLastItem = Me.BindingNavigatorMoveLastItem1
        Me.bnSupportingDocument.MoveNextItem = Me.BindingNavigatorMoveNextItem1
        Me.bnSupportingDocument.MovePreviousItem = Me.BindingNavigatorMovePreviousItem1
        Me.bnSupportingDocument.Name = "bnSupportingDocument"
        Me.bnSupportingDocument.PositionItem = Me.BindingNavigatorPositionItem1
        Me.bnSupportingDocument.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.bnSupportingDocument.Size = New System.Drawing.Size(810, 25)
        Me.bnSupportingDocument.TabIndex = 3
        Me.bnSupportingDocument.Text = "BindingNavigator2"
        '
        'BindingNavigatorAddNewItem1
        '
        Me.BindingNavigatorAddNewItem1.Image = CType(resources.GetObject("BindingNavigatorAddNewItem1.Image"), System.Drawing.Image)
        Me.BindingNavigatorAddNewItem1.Name = "BindingNavigatorAddNewItem1"
        Me.BindingNavigatorAddNewItem1.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorAddNewItem1.Size = New System.Drawing.Size(176, 22)
        Me.BindingNavigatorAddNewItem1.Text = "Add New Supporting Document"
        '
        'BindingNavigatorCountItem1
        '
        Me.BindingNavigatorCountItem1.Name = "BindingNavigatorCountItem1"
        Me.BindingNavigatorCountItem1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BindingNavigatorCountItem1.Size = New System.Drawing.Size(36, 22)
        Me.BindingNavigatorCountItem1.Text = "of {0}"
        Me.BindingNavigatorCountItem1.ToolTipText = "Total number of items"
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
        'BindingNavigatorDeleteAllSupportingDocumentItem
        '
        Me.BindingNavigatorDeleteAllSupportingDocumentItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorDeleteAllSupportingDocumentItem.Image = Global.CalnoRix.Windows.Control.QuareVel.My.Resources.Resources.delete_all
        Me.BindingNavigatorDeleteAllSupportingDocumentItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BindingNavigatorDeleteAllSupportingDocumentItem.Name = "BindingNavigatorDeleteAllSupportingDocumentItem"
        Me.BindingNavigatorDeleteAllSupportingDocumentItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorDeleteAllSupportingDocumentItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorDeleteAllSupportingDocumentItem.Text = "Delete All Supporting Documents"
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
        'Document01A
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ActiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Controls.Add(Me.lblSupportingDocuments)
        Me.Controls.Add(Me.dgvSupportingDocument)
        Me.Controls.Add(Me.bnSupportingDocument)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.InactiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Name = "Document01A"
        Me.Size = New System.Drawing.Size(810, 260)
        CType(Me.dgvSupportingDocument, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bnSupportingDocument, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bnSupportingDocument.ResumeLayout(False)
        Me.bnSupportingDocument.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSupportingDocuments As System.Windows.Forms.Label
    Friend WithEvents dgvSupportingDocument As System.Windows.Forms.DataGridView
    Friend WithEvents bnSupportingDocument As System.Windows.Forms.BindingNavigator
    Friend WithEvents BindingNavigatorAddNewItem1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorCountItem1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents BindingNavigatorDeleteItem1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorDeleteAllSupportingDocumentItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorMoveLastItem1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveNextItem1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorPositionItem1 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents BindingNavigatorSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorMovePreviousItem1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveFirstItem1 As System.Windows.Forms.ToolStripButton

End Class
