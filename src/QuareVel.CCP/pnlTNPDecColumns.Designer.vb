<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class pnlTNPDecColumns
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.lblSearch = New System.Windows.Forms.Label
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.cbxUserID = New System.Windows.Forms.CheckBox
        Me.cbxUpdateIndicator = New System.Windows.Forms.CheckBox
        Me.cbxPermitNumber = New System.Windows.Forms.CheckBox
        Me.cbxOutVesselFlight = New System.Windows.Forms.CheckBox
        Me.cbxMessage_Reference = New System.Windows.Forms.CheckBox
        Me.cbxTotal_Outer_Pack_Value = New System.Windows.Forms.CheckBox
        Me.cbxOutHAWBHUCRHBL_Number = New System.Windows.Forms.CheckBox
        Me.cbxOutMAWBOUCROBLNumber = New System.Windows.Forms.CheckBox
        Me.cbxExporter = New System.Windows.Forms.CheckBox
        Me.cbxInHAWBHUCRHBL_Number = New System.Windows.Forms.CheckBox
        Me.cbxInVesselFlight = New System.Windows.Forms.CheckBox
        Me.cbxInMAWBOUCROBL_Number = New System.Windows.Forms.CheckBox
        Me.cbxImporter = New System.Windows.Forms.CheckBox
        Me.cbxDeclarationType = New System.Windows.Forms.CheckBox
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSearch
        '
        Me.lblSearch.AutoSize = True
        Me.lblSearch.BackColor = System.Drawing.Color.Transparent
        Me.lblSearch.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSearch.Location = New System.Drawing.Point(9, 8)
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(279, 26)
        Me.lblSearch.TabIndex = 17
        Me.lblSearch.Text = "Check the columns that you would like visible in this view." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Use this however" & _
            " you like."
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Location = New System.Drawing.Point(3, 41)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(264, 190)
        Me.TabControl1.TabIndex = 26
        '
        'TabPage1
        '
        Me.TabPage1.AutoScroll = True
        Me.TabPage1.Controls.Add(Me.cbxUserID)
        Me.TabPage1.Controls.Add(Me.cbxUpdateIndicator)
        Me.TabPage1.Controls.Add(Me.cbxPermitNumber)
        Me.TabPage1.Controls.Add(Me.cbxOutVesselFlight)
        Me.TabPage1.Controls.Add(Me.cbxMessage_Reference)
        Me.TabPage1.Controls.Add(Me.cbxTotal_Outer_Pack_Value)
        Me.TabPage1.Controls.Add(Me.cbxOutHAWBHUCRHBL_Number)
        Me.TabPage1.Controls.Add(Me.cbxOutMAWBOUCROBLNumber)
        Me.TabPage1.Controls.Add(Me.cbxExporter)
        Me.TabPage1.Controls.Add(Me.cbxInHAWBHUCRHBL_Number)
        Me.TabPage1.Controls.Add(Me.cbxInVesselFlight)
        Me.TabPage1.Controls.Add(Me.cbxInMAWBOUCROBL_Number)
        Me.TabPage1.Controls.Add(Me.cbxImporter)
        Me.TabPage1.Controls.Add(Me.cbxDeclarationType)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(256, 164)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Select Columns to View"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'cbxUserID
        '
        Me.cbxUserID.AutoSize = True
        Me.cbxUserID.Checked = True
        Me.cbxUserID.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxUserID.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cbxUserID.Location = New System.Drawing.Point(12, 3)
        Me.cbxUserID.Name = "cbxUserID"
        Me.cbxUserID.Size = New System.Drawing.Size(60, 17)
        Me.cbxUserID.TabIndex = 32
        Me.cbxUserID.Text = "User ID"
        Me.cbxUserID.UseVisualStyleBackColor = True
        '
        'cbxUpdateIndicator
        '
        Me.cbxUpdateIndicator.AutoSize = True
        Me.cbxUpdateIndicator.Checked = True
        Me.cbxUpdateIndicator.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxUpdateIndicator.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cbxUpdateIndicator.Location = New System.Drawing.Point(12, 46)
        Me.cbxUpdateIndicator.Name = "cbxUpdateIndicator"
        Me.cbxUpdateIndicator.Size = New System.Drawing.Size(103, 17)
        Me.cbxUpdateIndicator.TabIndex = 25
        Me.cbxUpdateIndicator.Text = "Update Indicator"
        Me.cbxUpdateIndicator.UseVisualStyleBackColor = True
        '
        'cbxPermitNumber
        '
        Me.cbxPermitNumber.AutoSize = True
        Me.cbxPermitNumber.Checked = True
        Me.cbxPermitNumber.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxPermitNumber.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cbxPermitNumber.Location = New System.Drawing.Point(12, 68)
        Me.cbxPermitNumber.Name = "cbxPermitNumber"
        Me.cbxPermitNumber.Size = New System.Drawing.Size(93, 17)
        Me.cbxPermitNumber.TabIndex = 24
        Me.cbxPermitNumber.Text = "Permit Number"
        Me.cbxPermitNumber.UseVisualStyleBackColor = True
        '
        'cbxOutVesselFlight
        '
        Me.cbxOutVesselFlight.AutoSize = True
        Me.cbxOutVesselFlight.Checked = True
        Me.cbxOutVesselFlight.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxOutVesselFlight.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cbxOutVesselFlight.Location = New System.Drawing.Point(12, 247)
        Me.cbxOutVesselFlight.Name = "cbxOutVesselFlight"
        Me.cbxOutVesselFlight.Size = New System.Drawing.Size(103, 17)
        Me.cbxOutVesselFlight.TabIndex = 23
        Me.cbxOutVesselFlight.Text = "Out Vessel Flight"
        Me.cbxOutVesselFlight.UseVisualStyleBackColor = True
        '
        'cbxMessage_Reference
        '
        Me.cbxMessage_Reference.AutoSize = True
        Me.cbxMessage_Reference.Checked = True
        Me.cbxMessage_Reference.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxMessage_Reference.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cbxMessage_Reference.Location = New System.Drawing.Point(12, 291)
        Me.cbxMessage_Reference.Name = "cbxMessage_Reference"
        Me.cbxMessage_Reference.Size = New System.Drawing.Size(120, 17)
        Me.cbxMessage_Reference.TabIndex = 22
        Me.cbxMessage_Reference.Text = "Message Reference"
        Me.cbxMessage_Reference.UseVisualStyleBackColor = True
        '
        'cbxTotal_Outer_Pack_Value
        '
        Me.cbxTotal_Outer_Pack_Value.AutoSize = True
        Me.cbxTotal_Outer_Pack_Value.Checked = True
        Me.cbxTotal_Outer_Pack_Value.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxTotal_Outer_Pack_Value.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cbxTotal_Outer_Pack_Value.Location = New System.Drawing.Point(12, 269)
        Me.cbxTotal_Outer_Pack_Value.Name = "cbxTotal_Outer_Pack_Value"
        Me.cbxTotal_Outer_Pack_Value.Size = New System.Drawing.Size(135, 17)
        Me.cbxTotal_Outer_Pack_Value.TabIndex = 21
        Me.cbxTotal_Outer_Pack_Value.Text = "Total Outer Pack Value"
        Me.cbxTotal_Outer_Pack_Value.UseVisualStyleBackColor = True
        '
        'cbxOutHAWBHUCRHBL_Number
        '
        Me.cbxOutHAWBHUCRHBL_Number.AutoSize = True
        Me.cbxOutHAWBHUCRHBL_Number.Checked = True
        Me.cbxOutHAWBHUCRHBL_Number.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxOutHAWBHUCRHBL_Number.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cbxOutHAWBHUCRHBL_Number.Location = New System.Drawing.Point(12, 224)
        Me.cbxOutHAWBHUCRHBL_Number.Name = "cbxOutHAWBHUCRHBL_Number"
        Me.cbxOutHAWBHUCRHBL_Number.Size = New System.Drawing.Size(169, 17)
        Me.cbxOutHAWBHUCRHBL_Number.TabIndex = 20
        Me.cbxOutHAWBHUCRHBL_Number.Text = "Out HAWBHUCRHBL Number"
        Me.cbxOutHAWBHUCRHBL_Number.UseVisualStyleBackColor = True
        '
        'cbxOutMAWBOUCROBLNumber
        '
        Me.cbxOutMAWBOUCROBLNumber.AutoSize = True
        Me.cbxOutMAWBOUCROBLNumber.Checked = True
        Me.cbxOutMAWBOUCROBLNumber.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxOutMAWBOUCROBLNumber.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cbxOutMAWBOUCROBLNumber.Location = New System.Drawing.Point(12, 200)
        Me.cbxOutMAWBOUCROBLNumber.Name = "cbxOutMAWBOUCROBLNumber"
        Me.cbxOutMAWBOUCROBLNumber.Size = New System.Drawing.Size(170, 17)
        Me.cbxOutMAWBOUCROBLNumber.TabIndex = 19
        Me.cbxOutMAWBOUCROBLNumber.Text = "Out MAWBOUCROBL Number"
        Me.cbxOutMAWBOUCROBLNumber.UseVisualStyleBackColor = True
        '
        'cbxExporter
        '
        Me.cbxExporter.AutoSize = True
        Me.cbxExporter.Checked = True
        Me.cbxExporter.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxExporter.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cbxExporter.Location = New System.Drawing.Point(12, 177)
        Me.cbxExporter.Name = "cbxExporter"
        Me.cbxExporter.Size = New System.Drawing.Size(63, 17)
        Me.cbxExporter.TabIndex = 18
        Me.cbxExporter.Text = "Exporter"
        Me.cbxExporter.UseVisualStyleBackColor = True
        '
        'cbxInHAWBHUCRHBL_Number
        '
        Me.cbxInHAWBHUCRHBL_Number.AutoSize = True
        Me.cbxInHAWBHUCRHBL_Number.Checked = True
        Me.cbxInHAWBHUCRHBL_Number.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxInHAWBHUCRHBL_Number.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cbxInHAWBHUCRHBL_Number.Location = New System.Drawing.Point(12, 131)
        Me.cbxInHAWBHUCRHBL_Number.Name = "cbxInHAWBHUCRHBL_Number"
        Me.cbxInHAWBHUCRHBL_Number.Size = New System.Drawing.Size(161, 17)
        Me.cbxInHAWBHUCRHBL_Number.TabIndex = 17
        Me.cbxInHAWBHUCRHBL_Number.Text = "In HAWBHUCRHBL Number"
        Me.cbxInHAWBHUCRHBL_Number.UseVisualStyleBackColor = True
        '
        'cbxInVesselFlight
        '
        Me.cbxInVesselFlight.AutoSize = True
        Me.cbxInVesselFlight.Checked = True
        Me.cbxInVesselFlight.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxInVesselFlight.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cbxInVesselFlight.Location = New System.Drawing.Point(12, 154)
        Me.cbxInVesselFlight.Name = "cbxInVesselFlight"
        Me.cbxInVesselFlight.Size = New System.Drawing.Size(95, 17)
        Me.cbxInVesselFlight.TabIndex = 16
        Me.cbxInVesselFlight.Text = "In Vessel Flight"
        Me.cbxInVesselFlight.UseVisualStyleBackColor = True
        '
        'cbxInMAWBOUCROBL_Number
        '
        Me.cbxInMAWBOUCROBL_Number.AutoSize = True
        Me.cbxInMAWBOUCROBL_Number.Checked = True
        Me.cbxInMAWBOUCROBL_Number.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxInMAWBOUCROBL_Number.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cbxInMAWBOUCROBL_Number.Location = New System.Drawing.Point(12, 108)
        Me.cbxInMAWBOUCROBL_Number.Name = "cbxInMAWBOUCROBL_Number"
        Me.cbxInMAWBOUCROBL_Number.Size = New System.Drawing.Size(162, 17)
        Me.cbxInMAWBOUCROBL_Number.TabIndex = 15
        Me.cbxInMAWBOUCROBL_Number.Text = "In MAWBOUCROBL Number"
        Me.cbxInMAWBOUCROBL_Number.UseVisualStyleBackColor = True
        '
        'cbxImporter
        '
        Me.cbxImporter.AutoSize = True
        Me.cbxImporter.Checked = True
        Me.cbxImporter.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxImporter.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cbxImporter.Location = New System.Drawing.Point(12, 88)
        Me.cbxImporter.Name = "cbxImporter"
        Me.cbxImporter.Size = New System.Drawing.Size(62, 17)
        Me.cbxImporter.TabIndex = 14
        Me.cbxImporter.Text = "Importer"
        Me.cbxImporter.UseVisualStyleBackColor = True
        '
        'cbxDeclarationType
        '
        Me.cbxDeclarationType.AutoSize = True
        Me.cbxDeclarationType.Checked = True
        Me.cbxDeclarationType.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbxDeclarationType.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.cbxDeclarationType.Location = New System.Drawing.Point(12, 25)
        Me.cbxDeclarationType.Name = "cbxDeclarationType"
        Me.cbxDeclarationType.Size = New System.Drawing.Size(105, 17)
        Me.cbxDeclarationType.TabIndex = 12
        Me.cbxDeclarationType.Text = "Declaration Type"
        Me.cbxDeclarationType.UseVisualStyleBackColor = True
        '
        'pnlTNPDecColumns
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.lblSearch)
        Me.Name = "pnlTNPDecColumns"
        Me.Size = New System.Drawing.Size(293, 245)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSearch As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents cbxImporter As System.Windows.Forms.CheckBox
    Friend WithEvents cbxDeclarationType As System.Windows.Forms.CheckBox
    Friend WithEvents cbxExporter As System.Windows.Forms.CheckBox
    Friend WithEvents cbxInHAWBHUCRHBL_Number As System.Windows.Forms.CheckBox
    Friend WithEvents cbxInVesselFlight As System.Windows.Forms.CheckBox
    Friend WithEvents cbxInMAWBOUCROBL_Number As System.Windows.Forms.CheckBox
    Friend WithEvents cbxOutHAWBHUCRHBL_Number As System.Windows.Forms.CheckBox
    Friend WithEvents cbxOutMAWBOUCROBLNumber As System.Windows.Forms.CheckBox
    Friend WithEvents cbxMessage_Reference As System.Windows.Forms.CheckBox
    Friend WithEvents cbxTotal_Outer_Pack_Value As System.Windows.Forms.CheckBox
    Friend WithEvents cbxOutVesselFlight As System.Windows.Forms.CheckBox
    Friend WithEvents cbxPermitNumber As System.Windows.Forms.CheckBox
    Friend WithEvents cbxUpdateIndicator As System.Windows.Forms.CheckBox
    Friend WithEvents cbxUserID As System.Windows.Forms.CheckBox
End Class
