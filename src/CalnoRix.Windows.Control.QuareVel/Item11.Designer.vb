<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Item11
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Item11))
        Me.dgvItemDescriptions = New System.Windows.Forms.DataGridView
        Me.bnItemDescriptions = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorAddNewItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorCountItem = New System.Windows.Forms.ToolStripLabel
        Me.BindingNavigatorDeleteAllItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorDeleteItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.BindingNavigatorMoveLastItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.BindingNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox
        Me.BindingNavigatorSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.BindingNavigatorMovePreviousItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorMoveFirstItem = New System.Windows.Forms.ToolStripButton
        Me.lblDescription = New System.Windows.Forms.Label
        Me.cbxHSDescription = New CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        CType(Me.dgvItemDescriptions, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bnItemDescriptions, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.bnItemDescriptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvItemDescriptions
        '
        Me.dgvItemDescriptions.AllowUserToAddRows = False
        Me.dgvItemDescriptions.BackgroundColor = System.Drawing.Color.White
        Me.dgvItemDescriptions.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvItemDescriptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvItemDescriptions.GridColor = System.Drawing.Color.LightSkyBlue
        Me.dgvItemDescriptions.Location = New System.Drawing.Point(0, 25)
        Me.dgvItemDescriptions.Name = "dgvItemDescriptions"
        Me.dgvItemDescriptions.ShowCellErrors = False
        Me.dgvItemDescriptions.ShowRowErrors = False
        Me.dgvItemDescriptions.Size = New System.Drawing.Size(810, 143)
        Me.dgvItemDescriptions.TabIndex = 21
        '
        'bnItemDescriptions
        '
        Me.bnItemDescriptions.AddNewItem = Me.BindingNavigatorAddNewItem
        Me.bnItemDescriptions.AutoSize = False
        Me.bnItemDescriptions.BackColor = System.Drawing.SystemColors.Control
        Me.bnItemDescriptions.CountItem = Me.BindingNavigatorCountItem
        Me.bnItemDescriptions.DeleteItem = Nothing
        Me.bnItemDescriptions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorDeleteAllItem, Me.BindingNavigatorDeleteItem, Me.BindingNavigatorAddNewItem, Me.BindingNavigatorSeparator2, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorCountItem, Me.BindingNavigatorPositionItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorMoveFirstItem})
        Me.bnItemDescriptions.Location = New System.Drawing.Point(0, 0)
        Me.bnItemDescriptions.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.bnItemDescriptions.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.bnItemDescriptions.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.bnItemDescriptions.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.bnItemDescriptions.Name = "bnItemDescriptions"
        Me.bnItemDescriptions.PositionItem = Me.BindingNavigatorPositionItem
        Me.bnItemDescriptions.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.bnItemDescriptions.Size = New System.Drawing.Size(810, 25)
        Me.bnItemDescriptions.TabIndex = 20
        Me.bnItemDescriptions.Text = "BindingNavigator1"
        '
        'BindingNavigatorAddNewItem
        '
        Me.BindingNavigatorAddNewItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorAddNewItem.Image = CType(resources.GetObject("BindingNavigatorAddNewItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorAddNewItem.Name = "BindingNavigatorAddNewItem"
        Me.BindingNavigatorAddNewItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorAddNewItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorAddNewItem.Text = "Add new"
        '
        'BindingNavigatorCountItem
        '
        Me.BindingNavigatorCountItem.Name = "BindingNavigatorCountItem"
        Me.BindingNavigatorCountItem.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BindingNavigatorCountItem.Size = New System.Drawing.Size(36, 22)
        Me.BindingNavigatorCountItem.Text = "of {0}"
        Me.BindingNavigatorCountItem.ToolTipText = "Total number of items"
        '
        'BindingNavigatorDeleteAllItem
        '
        Me.BindingNavigatorDeleteAllItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorDeleteAllItem.Image = Global.CalnoRix.Windows.Control.QuareVel.My.Resources.Resources.delete_all
        Me.BindingNavigatorDeleteAllItem.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.BindingNavigatorDeleteAllItem.Name = "BindingNavigatorDeleteAllItem"
        Me.BindingNavigatorDeleteAllItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorDeleteAllItem.Text = "Delete All"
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
        Me.BindingNavigatorPositionItem.Size = New System.Drawing.Size(50, 21)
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
        'lblDescription
        '
        Me.lblDescription.AutoSize = True
        Me.lblDescription.Location = New System.Drawing.Point(3, 8)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(257, 14)
        Me.lblDescription.TabIndex = 29
        Me.lblDescription.Text = "Item Certificate Description (Max Record = 50)"
        '
        'cbxHSDescription
        '
        Me.cbxHSDescription.AutoSize = True
        Me.cbxHSDescription.BackColor = System.Drawing.Color.Transparent
        Me.cbxHSDescription.EnterFocusColor = System.Drawing.Color.Empty
        Me.cbxHSDescription.ForeColor = System.Drawing.Color.Sienna
        Me.cbxHSDescription.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cbxHSDescription.Location = New System.Drawing.Point(266, 5)
        Me.cbxHSDescription.Mandatory = False
        Me.cbxHSDescription.Name = "cbxHSDescription"
        Me.cbxHSDescription.Size = New System.Drawing.Size(283, 18)
        Me.cbxHSDescription.TabIndex = 33
        Me.cbxHSDescription.Text = "Use Cert Description same as HS Description ?"
        Me.cbxHSDescription.UseVisualStyleBackColor = True
        '
        'Item11
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.cbxHSDescription)
        Me.Controls.Add(Me.lblDescription)
        Me.Controls.Add(Me.dgvItemDescriptions)
        Me.Controls.Add(Me.bnItemDescriptions)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "Item11"
        Me.Size = New System.Drawing.Size(810, 168)
        CType(Me.dgvItemDescriptions, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bnItemDescriptions, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bnItemDescriptions.ResumeLayout(False)
        Me.bnItemDescriptions.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents dgvItemDescriptions As System.Windows.Forms.DataGridView
    Friend WithEvents bnItemDescriptions As System.Windows.Forms.BindingNavigator
    Friend WithEvents BindingNavigatorAddNewItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorCountItem As System.Windows.Forms.ToolStripLabel
    Friend WithEvents BindingNavigatorDeleteItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorMoveLastItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveNextItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorPositionItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents BindingNavigatorSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorMovePreviousItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveFirstItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents BindingNavigatorDeleteAllItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents cbxHSDescription As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
End Class
