<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlPermissionList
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(pnlPermissionList))
        Me.dgvPermission = New System.Windows.Forms.DataGridView
        Me.bnPermissionList = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorAddNewItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorCountItem = New System.Windows.Forms.ToolStripLabel
        Me.BindingNavigatorDeleteItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorMoveFirstItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorMovePreviousItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.BindingNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox
        Me.BindingNavigatorSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.BindingNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorMoveLastItem = New System.Windows.Forms.ToolStripButton
        Me.BindingNavigatorSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.btnAccountType = New System.Windows.Forms.Button
        Me.cmbAccountType = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Me.lblAccountType = New System.Windows.Forms.Label
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.Label1 = New System.Windows.Forms.Label
        CType(Me.erpMain, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvPermission, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bnPermissionList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.bnPermissionList.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'dgvPermission
        '
        Me.dgvPermission.AllowUserToAddRows = False
        Me.dgvPermission.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvPermission.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvPermission.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dgvPermission.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.dgvPermission.Enabled = False
        Me.dgvPermission.Location = New System.Drawing.Point(0, 25)
        Me.dgvPermission.Name = "dgvPermission"
        Me.dgvPermission.Size = New System.Drawing.Size(510, 193)
        Me.dgvPermission.TabIndex = 13
        '
        'bnPermissionList
        '
        Me.bnPermissionList.AddNewItem = Me.BindingNavigatorAddNewItem
        Me.bnPermissionList.CountItem = Me.BindingNavigatorCountItem
        Me.bnPermissionList.DeleteItem = Me.BindingNavigatorDeleteItem
        Me.bnPermissionList.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorPositionItem, Me.BindingNavigatorCountItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorSeparator2, Me.BindingNavigatorAddNewItem, Me.BindingNavigatorDeleteItem})
        Me.bnPermissionList.Location = New System.Drawing.Point(0, 0)
        Me.bnPermissionList.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.bnPermissionList.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.bnPermissionList.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.bnPermissionList.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.bnPermissionList.Name = "bnPermissionList"
        Me.bnPermissionList.PositionItem = Me.BindingNavigatorPositionItem
        Me.bnPermissionList.Size = New System.Drawing.Size(510, 25)
        Me.bnPermissionList.TabIndex = 1
        Me.bnPermissionList.Text = "BindingNavigator1"
        '
        'BindingNavigatorAddNewItem
        '
        Me.BindingNavigatorAddNewItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorAddNewItem.Image = CType(resources.GetObject("BindingNavigatorAddNewItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorAddNewItem.Name = "BindingNavigatorAddNewItem"
        Me.BindingNavigatorAddNewItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorAddNewItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorAddNewItem.Text = "Add new"
        Me.BindingNavigatorAddNewItem.Visible = False
        '
        'BindingNavigatorCountItem
        '
        Me.BindingNavigatorCountItem.Name = "BindingNavigatorCountItem"
        Me.BindingNavigatorCountItem.Size = New System.Drawing.Size(36, 22)
        Me.BindingNavigatorCountItem.Text = "of {0}"
        Me.BindingNavigatorCountItem.ToolTipText = "Total number of items"
        '
        'BindingNavigatorDeleteItem
        '
        Me.BindingNavigatorDeleteItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorDeleteItem.Image = CType(resources.GetObject("BindingNavigatorDeleteItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorDeleteItem.Name = "BindingNavigatorDeleteItem"
        Me.BindingNavigatorDeleteItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorDeleteItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorDeleteItem.Text = "Delete"
        Me.BindingNavigatorDeleteItem.Visible = False
        '
        'BindingNavigatorMoveFirstItem
        '
        Me.BindingNavigatorMoveFirstItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveFirstItem.Image = CType(resources.GetObject("BindingNavigatorMoveFirstItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveFirstItem.Name = "BindingNavigatorMoveFirstItem"
        Me.BindingNavigatorMoveFirstItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveFirstItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveFirstItem.Text = "Move first"
        '
        'BindingNavigatorMovePreviousItem
        '
        Me.BindingNavigatorMovePreviousItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMovePreviousItem.Image = CType(resources.GetObject("BindingNavigatorMovePreviousItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMovePreviousItem.Name = "BindingNavigatorMovePreviousItem"
        Me.BindingNavigatorMovePreviousItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMovePreviousItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMovePreviousItem.Text = "Move previous"
        '
        'BindingNavigatorSeparator
        '
        Me.BindingNavigatorSeparator.Name = "BindingNavigatorSeparator"
        Me.BindingNavigatorSeparator.Size = New System.Drawing.Size(6, 25)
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
        'BindingNavigatorSeparator1
        '
        Me.BindingNavigatorSeparator1.Name = "BindingNavigatorSeparator1"
        Me.BindingNavigatorSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorMoveNextItem
        '
        Me.BindingNavigatorMoveNextItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveNextItem.Image = CType(resources.GetObject("BindingNavigatorMoveNextItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveNextItem.Name = "BindingNavigatorMoveNextItem"
        Me.BindingNavigatorMoveNextItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveNextItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveNextItem.Text = "Move next"
        '
        'BindingNavigatorMoveLastItem
        '
        Me.BindingNavigatorMoveLastItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveLastItem.Image = CType(resources.GetObject("BindingNavigatorMoveLastItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveLastItem.Name = "BindingNavigatorMoveLastItem"
        Me.BindingNavigatorMoveLastItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveLastItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveLastItem.Text = "Move last"
        '
        'BindingNavigatorSeparator2
        '
        Me.BindingNavigatorSeparator2.Name = "BindingNavigatorSeparator2"
        Me.BindingNavigatorSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.btnAccountType)
        Me.SplitContainer1.Panel1.Controls.Add(Me.cmbAccountType)
        Me.SplitContainer1.Panel1.Controls.Add(Me.lblAccountType)
        Me.SplitContainer1.Panel1.Controls.Add(Me.PaneCaption1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.dgvPermission)
        Me.SplitContainer1.Panel2.Controls.Add(Me.bnPermissionList)
        Me.SplitContainer1.Size = New System.Drawing.Size(510, 290)
        Me.SplitContainer1.SplitterDistance = 68
        Me.SplitContainer1.TabIndex = 2
        '
        'btnAccountType
        '
        Me.btnAccountType.Location = New System.Drawing.Point(255, 27)
        Me.btnAccountType.Name = "btnAccountType"
        Me.btnAccountType.Size = New System.Drawing.Size(112, 23)
        Me.btnAccountType.TabIndex = 12
        Me.btnAccountType.Text = "&Change Rights"
        Me.btnAccountType.UseVisualStyleBackColor = True
        '
        'cmbAccountType
        '
        Me.cmbAccountType.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.FlatBorder3D
        Me.cmbAccountType.CharacterCasing = System.Windows.Forms.CharacterCasing.Normal
        Me.cmbAccountType.ColumnNum = 2
        Me.cmbAccountType.ColumnWidth = "60; 120"
        Me.cmbAccountType.DisplayMember = "Text"
        Me.cmbAccountType.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbAccountType.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbAccountType.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbAccountType.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.Detailed
        Me.cmbAccountType.DropDownWidth = 200
        Me.cmbAccountType.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbAccountType.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbAccountType.GridLineHorizontal = True
        Me.cmbAccountType.GridLineVertical = True
        Me.cmbAccountType.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbAccountType.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DataTable
        Me.cmbAccountType.Location = New System.Drawing.Point(107, 29)
        Me.cmbAccountType.ManagingFastMouseMoving = True
        Me.cmbAccountType.ManagingFastMouseMovingInterval = 30
        Me.cmbAccountType.Mandatory = False
        Me.cmbAccountType.Name = "cmbAccountType"
        Me.cmbAccountType.Size = New System.Drawing.Size(142, 21)
        Me.cmbAccountType.TabIndex = 11
        '
        'lblAccountType
        '
        Me.lblAccountType.AutoSize = True
        Me.lblAccountType.Location = New System.Drawing.Point(13, 36)
        Me.lblAccountType.Name = "lblAccountType"
        Me.lblAccountType.Size = New System.Drawing.Size(88, 14)
        Me.lblAccountType.TabIndex = 48
        Me.lblAccountType.Text = "Account Type :"
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Permission"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(510, 18)
        Me.PaneCaption1.TabIndex = 47
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(363, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(134, 14)
        Me.Label1.TabIndex = 49
        Me.Label1.Text = "Preview Access Rights"
        '
        'pnlPermissionList
        '
        Me.BackColor = System.Drawing.Color.Lavender
        Me.Controls.Add(Me.SplitContainer1)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Name = "pnlPermissionList"
        Me.Size = New System.Drawing.Size(510, 290)
        CType(Me.erpMain, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvPermission, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bnPermissionList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.bnPermissionList.ResumeLayout(False)
        Me.bnPermissionList.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dgvPermission As System.Windows.Forms.DataGridView
    Friend WithEvents bnPermissionList As System.Windows.Forms.BindingNavigator
    Friend WithEvents BindingNavigatorAddNewItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorCountItem As System.Windows.Forms.ToolStripLabel
    Friend WithEvents BindingNavigatorDeleteItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveFirstItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMovePreviousItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorPositionItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents BindingNavigatorSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorMoveNextItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveLastItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents lblAccountType As System.Windows.Forms.Label
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents cmbAccountType As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAccountType As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
