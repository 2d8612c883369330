Partial Class PaneRight
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(PaneRight))
        Me.PaneCaption1 = New PaneCaption()
        Me.PaneCaption2 = New PaneCaption()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnPrint = New System.Windows.Forms.Button()
        Me.btnDuplicate = New System.Windows.Forms.Button()
        Me.btnFind = New System.Windows.Forms.Button()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.lblSearchFor = New System.Windows.Forms.Label()
        Me.cmbColumns = New System.Windows.Forms.ComboBox()
        Me.lblColumn = New System.Windows.Forms.Label()
        Me.btnFilters = New System.Windows.Forms.Button()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.lvList = New System.Windows.Forms.ListView()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PaneCaption1.Caption = "<Title>"
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(1, 1)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(500, 31)
        Me.PaneCaption1.TabIndex = 14
        '
        'PaneCaption2
        '
        Me.PaneCaption2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PaneCaption2.AntiAlias = False
        Me.PaneCaption2.Caption = "<Sub Title>"
        Me.PaneCaption2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PaneCaption2.InactiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(205, Byte), Integer), CType(CType(225, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PaneCaption2.InactiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(175, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(245, Byte), Integer))
        Me.PaneCaption2.InactiveTextColor = System.Drawing.Color.Black
        Me.PaneCaption2.Location = New System.Drawing.Point(1, 32)
        Me.PaneCaption2.Name = "PaneCaption2"
        Me.PaneCaption2.Size = New System.Drawing.Size(500, 19)
        Me.PaneCaption2.TabIndex = 21
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(498, 1)
        Me.Panel1.TabIndex = 22
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.Controls.Add(Me.btnPrint)
        Me.Panel2.Controls.Add(Me.btnDuplicate)
        Me.Panel2.Controls.Add(Me.btnFind)
        Me.Panel2.Controls.Add(Me.txtSearch)
        Me.Panel2.Controls.Add(Me.lblSearchFor)
        Me.Panel2.Controls.Add(Me.cmbColumns)
        Me.Panel2.Controls.Add(Me.lblColumn)
        Me.Panel2.Controls.Add(Me.btnFilters)
        Me.Panel2.Controls.Add(Me.btnDelete)
        Me.Panel2.Controls.Add(Me.btnEdit)
        Me.Panel2.Controls.Add(Me.btnAdd)
        Me.Panel2.Controls.Add(Me.lvList)
        Me.Panel2.Location = New System.Drawing.Point(1, 52)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(500, 276)
        Me.Panel2.TabIndex = 23
        '
        'btnPrint
        '
        Me.btnPrint.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnPrint.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnPrint.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnPrint.Location = New System.Drawing.Point(272, 248)
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.TabIndex = 4
        Me.btnPrint.Text = "Print..."
        '
        'btnDuplicate
        '
        Me.btnDuplicate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDuplicate.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnDuplicate.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDuplicate.Location = New System.Drawing.Point(448, 248)
        Me.btnDuplicate.Name = "btnDuplicate"
        Me.btnDuplicate.TabIndex = 4
        Me.btnDuplicate.Text = "Duplicate..."
        '
        'btnFind
        '
        Me.btnFind.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnFind.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFind.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFind.Image = CType(resources.GetObject("btnFind.Image"), System.Drawing.Image)
        Me.btnFind.Location = New System.Drawing.Point(456, 8)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(32, 20)
        Me.btnFind.TabIndex = 10
        Me.btnFind.Text = "?"
        '
        'txtSearch
        '
        Me.txtSearch.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSearch.Location = New System.Drawing.Point(296, 8)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(160, 20)
        Me.txtSearch.TabIndex = 9
        Me.txtSearch.Text = ""
        '
        'lblSearchFor
        '
        Me.lblSearchFor.Location = New System.Drawing.Point(224, 8)
        Me.lblSearchFor.Name = "lblSearchFor"
        Me.lblSearchFor.Size = New System.Drawing.Size(72, 20)
        Me.lblSearchFor.TabIndex = 8
        Me.lblSearchFor.Text = "Search For :"
        Me.lblSearchFor.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmbColumns
        '
        Me.cmbColumns.Location = New System.Drawing.Point(64, 8)
        Me.cmbColumns.Name = "cmbColumns"
        Me.cmbColumns.Size = New System.Drawing.Size(121, 21)
        Me.cmbColumns.TabIndex = 7
        '
        'lblColumn
        '
        Me.lblColumn.Location = New System.Drawing.Point(8, 8)
        Me.lblColumn.Name = "lblColumn"
        Me.lblColumn.Size = New System.Drawing.Size(56, 20)
        Me.lblColumn.TabIndex = 6
        Me.lblColumn.Text = "Column :"
        Me.lblColumn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnFilters
        '
        Me.btnFilters.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnFilters.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnFilters.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnFilters.Location = New System.Drawing.Point(360, 248)
        Me.btnFilters.Name = "btnFilters"
        Me.btnFilters.TabIndex = 5
        Me.btnFilters.Text = "Filters..."
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnDelete.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnDelete.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnDelete.Location = New System.Drawing.Point(184, 248)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.TabIndex = 3
        Me.btnDelete.Text = "Delete"
        '
        'btnEdit
        '
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnEdit.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnEdit.Location = New System.Drawing.Point(96, 248)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.TabIndex = 2
        Me.btnEdit.Text = "Edit..."
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.BackColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnAdd.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.btnAdd.Location = New System.Drawing.Point(8, 248)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "Add..."
        '
        'lvList
        '
        Me.lvList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvList.FullRowSelect = True
        Me.lvList.Location = New System.Drawing.Point(0, 32)
        Me.lvList.MultiSelect = False
        Me.lvList.Name = "lvList"
        Me.lvList.Size = New System.Drawing.Size(500, 208)
        Me.lvList.TabIndex = 0
        Me.lvList.View = System.Windows.Forms.View.Details
        '
        'PaneRight
        '
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PaneCaption2)
        Me.Controls.Add(Me.PaneCaption1)
        Me.DockPadding.All = 1
        Me.Name = "PaneRight"
        Me.Size = New System.Drawing.Size(500, 328)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Protected WithEvents btnAdd As System.Windows.Forms.Button
    Protected WithEvents btnEdit As System.Windows.Forms.Button
    Protected WithEvents btnDelete As System.Windows.Forms.Button
    Protected WithEvents btnFilters As System.Windows.Forms.Button
    Protected WithEvents btnPrint As System.Windows.Forms.Button
    Protected WithEvents btnDuplicate As System.Windows.Forms.Button
    Protected WithEvents lvList As System.Windows.Forms.ListView
    Protected WithEvents PaneCaption1 As PaneCaption
    Protected WithEvents PaneCaption2 As PaneCaption
    Friend WithEvents lblColumn As System.Windows.Forms.Label
    Friend WithEvents cmbColumns As System.Windows.Forms.ComboBox
    Friend WithEvents lblSearchFor As System.Windows.Forms.Label
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents btnFind As System.Windows.Forms.Button

End Class
