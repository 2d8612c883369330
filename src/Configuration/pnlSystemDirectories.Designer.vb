<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlSystemDirectories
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
        Me.lblSystemDirectory = New System.Windows.Forms.Label
        Me.lblDatabaseDirectory = New System.Windows.Forms.Label
        Me.lblCommunicationDirectory = New System.Windows.Forms.Label
        Me.btnSearchFile1 = New System.Windows.Forms.Button
        Me.gbxAddInProgramDirectories = New System.Windows.Forms.GroupBox
        Me.txtAddInProgramPath3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtAddInProgramName3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtAddInProgramPath2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtAddInProgramName2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtAddInProgramPath1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtAddInProgramName1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.btnSearchFile4 = New System.Windows.Forms.Button
        Me.lblAddInProgramPath3 = New System.Windows.Forms.Label
        Me.lblAddInProgramName3 = New System.Windows.Forms.Label
        Me.btnSearchFile3 = New System.Windows.Forms.Button
        Me.lblAddInProgramPath2 = New System.Windows.Forms.Label
        Me.lblAddInProgramName2 = New System.Windows.Forms.Label
        Me.btnSearchFile2 = New System.Windows.Forms.Button
        Me.lblAddInProgramPath1 = New System.Windows.Forms.Label
        Me.lblAddInProgramDirectoryPath1 = New System.Windows.Forms.Label
        Me.txtSystemDirectory = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtDatabaseDirectory = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.txtCommunicationDirectory = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        CType(Me.erpMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxAddInProgramDirectories.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSystemDirectory
        '
        Me.lblSystemDirectory.AutoSize = True
        Me.lblSystemDirectory.Location = New System.Drawing.Point(13, 31)
        Me.lblSystemDirectory.Name = "lblSystemDirectory"
        Me.lblSystemDirectory.Size = New System.Drawing.Size(108, 14)
        Me.lblSystemDirectory.TabIndex = 0
        Me.lblSystemDirectory.Text = "System Directory :"
        '
        'lblDatabaseDirectory
        '
        Me.lblDatabaseDirectory.AutoSize = True
        Me.lblDatabaseDirectory.Location = New System.Drawing.Point(13, 56)
        Me.lblDatabaseDirectory.Name = "lblDatabaseDirectory"
        Me.lblDatabaseDirectory.Size = New System.Drawing.Size(116, 14)
        Me.lblDatabaseDirectory.TabIndex = 2
        Me.lblDatabaseDirectory.Text = "Database Directory :"
        '
        'lblCommunicationDirectory
        '
        Me.lblCommunicationDirectory.AutoSize = True
        Me.lblCommunicationDirectory.Location = New System.Drawing.Point(13, 82)
        Me.lblCommunicationDirectory.Name = "lblCommunicationDirectory"
        Me.lblCommunicationDirectory.Size = New System.Drawing.Size(153, 14)
        Me.lblCommunicationDirectory.TabIndex = 4
        Me.lblCommunicationDirectory.Text = "Communication Directory :"
        '
        'btnSearchFile1
        '
        Me.btnSearchFile1.Location = New System.Drawing.Point(534, 79)
        Me.btnSearchFile1.Name = "btnSearchFile1"
        Me.btnSearchFile1.Size = New System.Drawing.Size(26, 23)
        Me.btnSearchFile1.TabIndex = 3
        Me.btnSearchFile1.Text = "..."
        Me.btnSearchFile1.UseVisualStyleBackColor = True
        '
        'gbxAddInProgramDirectories
        '
        Me.gbxAddInProgramDirectories.Controls.Add(Me.txtAddInProgramPath3)
        Me.gbxAddInProgramDirectories.Controls.Add(Me.txtAddInProgramName3)
        Me.gbxAddInProgramDirectories.Controls.Add(Me.txtAddInProgramPath2)
        Me.gbxAddInProgramDirectories.Controls.Add(Me.txtAddInProgramName2)
        Me.gbxAddInProgramDirectories.Controls.Add(Me.txtAddInProgramPath1)
        Me.gbxAddInProgramDirectories.Controls.Add(Me.txtAddInProgramName1)
        Me.gbxAddInProgramDirectories.Controls.Add(Me.btnSearchFile4)
        Me.gbxAddInProgramDirectories.Controls.Add(Me.lblAddInProgramPath3)
        Me.gbxAddInProgramDirectories.Controls.Add(Me.lblAddInProgramName3)
        Me.gbxAddInProgramDirectories.Controls.Add(Me.btnSearchFile3)
        Me.gbxAddInProgramDirectories.Controls.Add(Me.lblAddInProgramPath2)
        Me.gbxAddInProgramDirectories.Controls.Add(Me.lblAddInProgramName2)
        Me.gbxAddInProgramDirectories.Controls.Add(Me.btnSearchFile2)
        Me.gbxAddInProgramDirectories.Controls.Add(Me.lblAddInProgramPath1)
        Me.gbxAddInProgramDirectories.Controls.Add(Me.lblAddInProgramDirectoryPath1)
        Me.gbxAddInProgramDirectories.Location = New System.Drawing.Point(3, 105)
        Me.gbxAddInProgramDirectories.Name = "gbxAddInProgramDirectories"
        Me.gbxAddInProgramDirectories.Size = New System.Drawing.Size(570, 186)
        Me.gbxAddInProgramDirectories.TabIndex = 4
        Me.gbxAddInProgramDirectories.TabStop = False
        Me.gbxAddInProgramDirectories.Text = "Add-In Program Directories"
        '
        'txtAddInProgramPath3
        '
        Me.txtAddInProgramPath3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAddInProgramPath3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtAddInProgramPath3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtAddInProgramPath3.Location = New System.Drawing.Point(159, 155)
        Me.txtAddInProgramPath3.Mandatory = False
        Me.txtAddInProgramPath3.Name = "txtAddInProgramPath3"
        Me.txtAddInProgramPath3.Size = New System.Drawing.Size(367, 20)
        Me.txtAddInProgramPath3.TabIndex = 7
        '
        'txtAddInProgramName3
        '
        Me.txtAddInProgramName3.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAddInProgramName3.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtAddInProgramName3.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtAddInProgramName3.Location = New System.Drawing.Point(159, 127)
        Me.txtAddInProgramName3.Mandatory = False
        Me.txtAddInProgramName3.Name = "txtAddInProgramName3"
        Me.txtAddInProgramName3.Size = New System.Drawing.Size(185, 20)
        Me.txtAddInProgramName3.TabIndex = 6
        '
        'txtAddInProgramPath2
        '
        Me.txtAddInProgramPath2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAddInProgramPath2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtAddInProgramPath2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtAddInProgramPath2.Location = New System.Drawing.Point(159, 101)
        Me.txtAddInProgramPath2.Mandatory = False
        Me.txtAddInProgramPath2.Name = "txtAddInProgramPath2"
        Me.txtAddInProgramPath2.Size = New System.Drawing.Size(367, 20)
        Me.txtAddInProgramPath2.TabIndex = 4
        '
        'txtAddInProgramName2
        '
        Me.txtAddInProgramName2.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAddInProgramName2.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtAddInProgramName2.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtAddInProgramName2.Location = New System.Drawing.Point(159, 75)
        Me.txtAddInProgramName2.Mandatory = False
        Me.txtAddInProgramName2.Name = "txtAddInProgramName2"
        Me.txtAddInProgramName2.Size = New System.Drawing.Size(185, 20)
        Me.txtAddInProgramName2.TabIndex = 3
        '
        'txtAddInProgramPath1
        '
        Me.txtAddInProgramPath1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAddInProgramPath1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtAddInProgramPath1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtAddInProgramPath1.Location = New System.Drawing.Point(159, 49)
        Me.txtAddInProgramPath1.Mandatory = False
        Me.txtAddInProgramPath1.Name = "txtAddInProgramPath1"
        Me.txtAddInProgramPath1.Size = New System.Drawing.Size(367, 20)
        Me.txtAddInProgramPath1.TabIndex = 1
        '
        'txtAddInProgramName1
        '
        Me.txtAddInProgramName1.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtAddInProgramName1.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtAddInProgramName1.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtAddInProgramName1.Location = New System.Drawing.Point(159, 23)
        Me.txtAddInProgramName1.Mandatory = False
        Me.txtAddInProgramName1.Name = "txtAddInProgramName1"
        Me.txtAddInProgramName1.Size = New System.Drawing.Size(185, 20)
        Me.txtAddInProgramName1.TabIndex = 0
        '
        'btnSearchFile4
        '
        Me.btnSearchFile4.Location = New System.Drawing.Point(532, 152)
        Me.btnSearchFile4.Name = "btnSearchFile4"
        Me.btnSearchFile4.Size = New System.Drawing.Size(25, 23)
        Me.btnSearchFile4.TabIndex = 22
        Me.btnSearchFile4.Text = "..."
        Me.btnSearchFile4.UseVisualStyleBackColor = True
        '
        'lblAddInProgramPath3
        '
        Me.lblAddInProgramPath3.AutoSize = True
        Me.lblAddInProgramPath3.Location = New System.Drawing.Point(10, 155)
        Me.lblAddInProgramPath3.Name = "lblAddInProgramPath3"
        Me.lblAddInProgramPath3.Size = New System.Drawing.Size(136, 14)
        Me.lblAddInProgramPath3.TabIndex = 20
        Me.lblAddInProgramPath3.Text = "Add-In Program Path 3 :"
        '
        'lblAddInProgramName3
        '
        Me.lblAddInProgramName3.AutoSize = True
        Me.lblAddInProgramName3.Location = New System.Drawing.Point(10, 130)
        Me.lblAddInProgramName3.Name = "lblAddInProgramName3"
        Me.lblAddInProgramName3.Size = New System.Drawing.Size(143, 14)
        Me.lblAddInProgramName3.TabIndex = 18
        Me.lblAddInProgramName3.Text = "Add-In Program Name 3 :"
        '
        'btnSearchFile3
        '
        Me.btnSearchFile3.Location = New System.Drawing.Point(531, 101)
        Me.btnSearchFile3.Name = "btnSearchFile3"
        Me.btnSearchFile3.Size = New System.Drawing.Size(26, 23)
        Me.btnSearchFile3.TabIndex = 5
        Me.btnSearchFile3.Text = "..."
        Me.btnSearchFile3.UseVisualStyleBackColor = True
        '
        'lblAddInProgramPath2
        '
        Me.lblAddInProgramPath2.AutoSize = True
        Me.lblAddInProgramPath2.Location = New System.Drawing.Point(10, 104)
        Me.lblAddInProgramPath2.Name = "lblAddInProgramPath2"
        Me.lblAddInProgramPath2.Size = New System.Drawing.Size(136, 14)
        Me.lblAddInProgramPath2.TabIndex = 15
        Me.lblAddInProgramPath2.Text = "Add-In Program Path 2 :"
        '
        'lblAddInProgramName2
        '
        Me.lblAddInProgramName2.AutoSize = True
        Me.lblAddInProgramName2.Location = New System.Drawing.Point(10, 78)
        Me.lblAddInProgramName2.Name = "lblAddInProgramName2"
        Me.lblAddInProgramName2.Size = New System.Drawing.Size(143, 14)
        Me.lblAddInProgramName2.TabIndex = 13
        Me.lblAddInProgramName2.Text = "Add-In Program Name 2 :"
        '
        'btnSearchFile2
        '
        Me.btnSearchFile2.Location = New System.Drawing.Point(532, 49)
        Me.btnSearchFile2.Name = "btnSearchFile2"
        Me.btnSearchFile2.Size = New System.Drawing.Size(25, 23)
        Me.btnSearchFile2.TabIndex = 2
        Me.btnSearchFile2.Text = "..."
        Me.btnSearchFile2.UseVisualStyleBackColor = True
        '
        'lblAddInProgramPath1
        '
        Me.lblAddInProgramPath1.AutoSize = True
        Me.lblAddInProgramPath1.Location = New System.Drawing.Point(10, 52)
        Me.lblAddInProgramPath1.Name = "lblAddInProgramPath1"
        Me.lblAddInProgramPath1.Size = New System.Drawing.Size(136, 14)
        Me.lblAddInProgramPath1.TabIndex = 10
        Me.lblAddInProgramPath1.Text = "Add-In Program Path 1 :"
        '
        'lblAddInProgramDirectoryPath1
        '
        Me.lblAddInProgramDirectoryPath1.AutoSize = True
        Me.lblAddInProgramDirectoryPath1.Location = New System.Drawing.Point(10, 26)
        Me.lblAddInProgramDirectoryPath1.Name = "lblAddInProgramDirectoryPath1"
        Me.lblAddInProgramDirectoryPath1.Size = New System.Drawing.Size(143, 14)
        Me.lblAddInProgramDirectoryPath1.TabIndex = 8
        Me.lblAddInProgramDirectoryPath1.Text = "Add-In Program Name 1 :"
        '
        'txtSystemDirectory
        '
        Me.txtSystemDirectory.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtSystemDirectory.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtSystemDirectory.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtSystemDirectory.Location = New System.Drawing.Point(172, 27)
        Me.txtSystemDirectory.Mandatory = False
        Me.txtSystemDirectory.Name = "txtSystemDirectory"
        Me.txtSystemDirectory.Size = New System.Drawing.Size(357, 20)
        Me.txtSystemDirectory.TabIndex = 0
        '
        'txtDatabaseDirectory
        '
        Me.txtDatabaseDirectory.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtDatabaseDirectory.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtDatabaseDirectory.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtDatabaseDirectory.Location = New System.Drawing.Point(172, 53)
        Me.txtDatabaseDirectory.Mandatory = False
        Me.txtDatabaseDirectory.Name = "txtDatabaseDirectory"
        Me.txtDatabaseDirectory.Size = New System.Drawing.Size(357, 20)
        Me.txtDatabaseDirectory.TabIndex = 1
        '
        'txtCommunicationDirectory
        '
        Me.txtCommunicationDirectory.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.txtCommunicationDirectory.EnterFocusColor = System.Drawing.Color.Empty
        Me.txtCommunicationDirectory.LeaveFocusColor = System.Drawing.Color.Empty
        Me.txtCommunicationDirectory.Location = New System.Drawing.Point(172, 79)
        Me.txtCommunicationDirectory.Mandatory = False
        Me.txtCommunicationDirectory.Name = "txtCommunicationDirectory"
        Me.txtCommunicationDirectory.Size = New System.Drawing.Size(357, 20)
        Me.txtCommunicationDirectory.TabIndex = 2
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Directories Info"
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(576, 18)
        Me.PaneCaption1.TabIndex = 8
        '
        'pnlSystemDirectories
        '
        Me.BackColor = System.Drawing.Color.Lavender
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.txtCommunicationDirectory)
        Me.Controls.Add(Me.txtDatabaseDirectory)
        Me.Controls.Add(Me.txtSystemDirectory)
        Me.Controls.Add(Me.gbxAddInProgramDirectories)
        Me.Controls.Add(Me.btnSearchFile1)
        Me.Controls.Add(Me.lblCommunicationDirectory)
        Me.Controls.Add(Me.lblDatabaseDirectory)
        Me.Controls.Add(Me.lblSystemDirectory)
        Me.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Name = "pnlSystemDirectories"
        Me.Size = New System.Drawing.Size(576, 295)
        CType(Me.erpMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxAddInProgramDirectories.ResumeLayout(False)
        Me.gbxAddInProgramDirectories.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSystemDirectory As System.Windows.Forms.Label
    Friend WithEvents lblDatabaseDirectory As System.Windows.Forms.Label
    Friend WithEvents lblCommunicationDirectory As System.Windows.Forms.Label
    Friend WithEvents btnSearchFile1 As System.Windows.Forms.Button
    Friend WithEvents gbxAddInProgramDirectories As System.Windows.Forms.GroupBox
    Friend WithEvents lblAddInProgramDirectoryPath1 As System.Windows.Forms.Label
    Friend WithEvents lblAddInProgramPath1 As System.Windows.Forms.Label
    Friend WithEvents lblAddInProgramName2 As System.Windows.Forms.Label
    Friend WithEvents btnSearchFile2 As System.Windows.Forms.Button
    Friend WithEvents lblAddInProgramPath2 As System.Windows.Forms.Label
    Friend WithEvents btnSearchFile3 As System.Windows.Forms.Button
    Friend WithEvents btnSearchFile4 As System.Windows.Forms.Button
    Friend WithEvents lblAddInProgramPath3 As System.Windows.Forms.Label
    Friend WithEvents lblAddInProgramName3 As System.Windows.Forms.Label
    Friend WithEvents txtAddInProgramName1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtSystemDirectory As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtDatabaseDirectory As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtCommunicationDirectory As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtAddInProgramPath3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtAddInProgramName3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtAddInProgramPath2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtAddInProgramName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtAddInProgramPath1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption

End Class
