<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DeletePermit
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
        Me.lblCRNumber = New System.Windows.Forms.Label
        Me.txtCRNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblUserID = New System.Windows.Forms.Label
        Me.txtUserID = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.txtJobNumber = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblJobNumber = New System.Windows.Forms.Label
        Me.txtSearch = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.lblSearch = New System.Windows.Forms.Label
        Me.btnFind = New System.Windows.Forms.Button
        Me.btnDelete = New System.Windows.Forms.Button
        Me.btnSearch = New System.Windows.Forms.Button
        Me.lvList = New System.Windows.Forms.ListView
        Me.SuspendLayout()
        '
        'lblCRNumber
        '
        Me.lblCRNumber.AutoSize = True
        Me.lblCRNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblCRNumber.Location = New System.Drawing.Point(5, 31)
        Me.lblCRNumber.Name = "lblCRNumber"
        Me.lblCRNumber.Size = New System.Drawing.Size(75, 14)
        Me.lblCRNumber.TabIndex = 1
        Me.lblCRNumber.Text = "CR Number :"
        '
        'txtCRNumber
        '
        Me.txtCRNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtCRNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCRNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCRNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCRNumber.Location = New System.Drawing.Point(95, 28)
        Me.txtCRNumber.Mandatory = False
        Me.txtCRNumber.Name = "txtCRNumber"
        Me.txtCRNumber.Size = New System.Drawing.Size(180, 20)
        Me.txtCRNumber.TabIndex = 3
        Me.txtCRNumber.TabStop = False
        '
        'lblUserID
        '
        Me.lblUserID.AutoSize = True
        Me.lblUserID.BackColor = System.Drawing.Color.Transparent
        Me.lblUserID.Location = New System.Drawing.Point(5, 55)
        Me.lblUserID.Name = "lblUserID"
        Me.lblUserID.Size = New System.Drawing.Size(52, 14)
        Me.lblUserID.TabIndex = 6
        Me.lblUserID.Text = "User ID :"
        '
        'txtUserID
        '
        Me.txtUserID.BackColor = System.Drawing.SystemColors.Window
        Me.txtUserID.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtUserID.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtUserID.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtUserID.Location = New System.Drawing.Point(95, 55)
        Me.txtUserID.Mandatory = False
        Me.txtUserID.Name = "txtUserID"
        Me.txtUserID.Size = New System.Drawing.Size(180, 20)
        Me.txtUserID.TabIndex = 8
        Me.txtUserID.TabStop = False
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Delete Permit"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(810, 18)
        Me.PaneCaption1.TabIndex = 9
        '
        'txtJobNumber
        '
        Me.txtJobNumber.BackColor = System.Drawing.SystemColors.Window
        Me.txtJobNumber.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtJobNumber.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtJobNumber.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtJobNumber.Location = New System.Drawing.Point(95, 83)
        Me.txtJobNumber.Mandatory = False
        Me.txtJobNumber.Name = "txtJobNumber"
        Me.txtJobNumber.Size = New System.Drawing.Size(180, 20)
        Me.txtJobNumber.TabIndex = 11
        Me.txtJobNumber.TabStop = False
        '
        'lblJobNumber
        '
        Me.lblJobNumber.AutoSize = True
        Me.lblJobNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblJobNumber.Location = New System.Drawing.Point(5, 83)
        Me.lblJobNumber.Name = "lblJobNumber"
        Me.lblJobNumber.Size = New System.Drawing.Size(80, 14)
        Me.lblJobNumber.TabIndex = 10
        Me.lblJobNumber.Text = "Job Number :"
        '
        'txtSearch
        '
        Me.txtSearch.BackColor = System.Drawing.SystemColors.Window
        Me.txtSearch.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSearch.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtSearch.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtSearch.Location = New System.Drawing.Point(449, 31)
        Me.txtSearch.Mandatory = False
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(180, 20)
        Me.txtSearch.TabIndex = 13
        Me.txtSearch.TabStop = False
        '
        'lblSearch
        '
        Me.lblSearch.AutoSize = True
        Me.lblSearch.BackColor = System.Drawing.Color.Transparent
        Me.lblSearch.Location = New System.Drawing.Point(392, 34)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(51, 14)
        Me.lblSearch.TabIndex = 12
        Me.lblSearch.Text = "Search :"
        '
        'btnFind
        '
        Me.btnFind.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnFind.Location = New System.Drawing.Point(645, 30)
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(21, 23)
        Me.btnFind.TabIndex = 14
        Me.btnFind.Text = "?"
        Me.btnFind.UseVisualStyleBackColor = False
        '
        'btnDelete
        '
        Me.btnDelete.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnDelete.Location = New System.Drawing.Point(41, 131)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 16
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = False
        '
        'btnSearch
        '
        Me.btnSearch.BackColor = System.Drawing.SystemColors.ActiveBorder
        Me.btnSearch.Location = New System.Drawing.Point(167, 131)
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(75, 23)
        Me.btnSearch.TabIndex = 17
        Me.btnSearch.Text = "Search"
        Me.btnSearch.UseVisualStyleBackColor = False
        '
        'lvList
        '
        Me.lvList.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvList.FullRowSelect = True
        Me.lvList.Location = New System.Drawing.Point(296, 74)
        Me.lvList.MultiSelect = False
        Me.lvList.Name = "lvList"
        Me.lvList.Size = New System.Drawing.Size(500, 208)
        Me.lvList.TabIndex = 18
        Me.lvList.UseCompatibleStateImageBehavior = False
        Me.lvList.View = System.Windows.Forms.View.Details
        '
        'DeletePermit
        '
        Me.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.BackColor = System.Drawing.Color.LightBlue
        Me.Controls.Add(Me.lvList)
        Me.Controls.Add(Me.btnSearch)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnFind)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.lblSearch)
        Me.Controls.Add(Me.txtJobNumber)
        Me.Controls.Add(Me.lblJobNumber)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtUserID)
        Me.Controls.Add(Me.lblUserID)
        Me.Controls.Add(Me.txtCRNumber)
        Me.Controls.Add(Me.lblCRNumber)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Name = "DeletePermit"
        Me.Size = New System.Drawing.Size(810, 300)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblCRNumber As System.Windows.Forms.Label
    Friend WithEvents txtCRNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblUserID As System.Windows.Forms.Label
    Friend WithEvents txtUserID As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents txtJobNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblJobNumber As System.Windows.Forms.Label
    Friend WithEvents txtSearch As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents btnFind As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Protected WithEvents lvList As System.Windows.Forms.ListView

End Class
