Imports CalnoRix.Utilities

Namespace Global.InternationalPort

    ''' <summary>
    ''' Entry form of one international port code. A new port is saved, a stored one updated; the
    ''' code can't change once stored.
    ''' </summary>
    Public Class frmInternationalPort
        Inherits CalnoRix.Windows.Control.Base.frmEditBase

        Private WithEvents mobjInternationalPort As TradEConnectUC.InternationalPort

        Friend WithEvents lblPortCode As System.Windows.Forms.Label
        Friend WithEvents txtPortCode As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Friend WithEvents lblPortName As System.Windows.Forms.Label
        Friend WithEvents txtPortName As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Friend WithEvents lblPODescription As System.Windows.Forms.Label
        Friend WithEvents txtPODescription As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Friend WithEvents lblPOImportIndicator As System.Windows.Forms.Label
        Friend WithEvents chkPOImportIndicator As System.Windows.Forms.CheckBox
        Friend WithEvents lblPOExportIndicator As System.Windows.Forms.Label
        Friend WithEvents chkPOExportIndicator As System.Windows.Forms.CheckBox
        Friend WithEvents lblPOBothIndicator As System.Windows.Forms.Label
        Friend WithEvents chkPOBothIndicator As System.Windows.Forms.CheckBox

        Public Sub New(ByRef objInternationalPort As TradEConnectUC.InternationalPort)
            MyBase.New()
            InitializeComponent()
            mobjInternationalPort = objInternationalPort
            ' OK starts disabled for an invalid object; the BrokenRule handler turns it back on.
            If Not mobjInternationalPort.IsValid Then btnOK.Enabled = False
            ' A stored record keeps its key: the key boxes are closed and OK updates it.
            If mobjInternationalPort.PortCode.Length <> 0 Then
                txtPortCode.Enabled = False
            End If
        End Sub

        Private Sub InitializeComponent()
            Me.lblPortCode = New System.Windows.Forms.Label
            Me.txtPortCode = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
            Me.lblPortName = New System.Windows.Forms.Label
            Me.txtPortName = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
            Me.lblPODescription = New System.Windows.Forms.Label
            Me.txtPODescription = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
            Me.lblPOImportIndicator = New System.Windows.Forms.Label
            Me.chkPOImportIndicator = New System.Windows.Forms.CheckBox
            Me.lblPOExportIndicator = New System.Windows.Forms.Label
            Me.chkPOExportIndicator = New System.Windows.Forms.CheckBox
            Me.lblPOBothIndicator = New System.Windows.Forms.Label
            Me.chkPOBothIndicator = New System.Windows.Forms.CheckBox
            Me.SuspendLayout()
            Me.lblPortCode.Text = "Port Code"
            Me.lblPortCode.SetBounds(12, 15, 130, 20)
            Me.txtPortCode.Name = "txtPortCode"
            Me.txtPortCode.MaxLength = 5
            Me.txtPortCode.SetBounds(150, 12, 300, 20)
            Me.txtPortCode.TabIndex = 0
            Me.lblPortName.Text = "Port Name"
            Me.lblPortName.SetBounds(12, 43, 130, 20)
            Me.txtPortName.Name = "txtPortName"
            Me.txtPortName.SetBounds(150, 40, 300, 20)
            Me.txtPortName.TabIndex = 1
            Me.lblPODescription.Text = "PO Description"
            Me.lblPODescription.SetBounds(12, 71, 130, 20)
            Me.txtPODescription.Name = "txtPODescription"
            Me.txtPODescription.SetBounds(150, 68, 300, 20)
            Me.txtPODescription.TabIndex = 2
            Me.lblPOImportIndicator.Text = "PO Import"
            Me.lblPOImportIndicator.SetBounds(12, 99, 130, 20)
            Me.chkPOImportIndicator.Name = "chkPOImportIndicator"
            Me.chkPOImportIndicator.SetBounds(150, 96, 20, 20)
            Me.chkPOImportIndicator.TabIndex = 3
            Me.lblPOExportIndicator.Text = "PO Export"
            Me.lblPOExportIndicator.SetBounds(12, 127, 130, 20)
            Me.chkPOExportIndicator.Name = "chkPOExportIndicator"
            Me.chkPOExportIndicator.SetBounds(150, 124, 20, 20)
            Me.chkPOExportIndicator.TabIndex = 4
            Me.lblPOBothIndicator.Text = "PO Both"
            Me.lblPOBothIndicator.SetBounds(12, 155, 130, 20)
            Me.chkPOBothIndicator.Name = "chkPOBothIndicator"
            Me.chkPOBothIndicator.SetBounds(150, 152, 20, 20)
            Me.chkPOBothIndicator.TabIndex = 5
            Me.btnOK.Location = New System.Drawing.Point(290, 188)
            Me.btnCancel.Location = New System.Drawing.Point(375, 188)
            Me.btnRules.Location = New System.Drawing.Point(12, 188)
            Me.btnRules.Visible = False
            Me.ClientSize = New System.Drawing.Size(462, 221)
            Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblPortCode, Me.txtPortCode, Me.lblPortName, Me.txtPortName, Me.lblPODescription, Me.txtPODescription, Me.lblPOImportIndicator, Me.chkPOImportIndicator, Me.lblPOExportIndicator, Me.chkPOExportIndicator, Me.lblPOBothIndicator, Me.chkPOBothIndicator})
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "frmInternationalPort"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "Maintenance - International Port Code"
            Me.ResumeLayout(False)
        End Sub

        Private Sub frmInternationalPort_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            With mobjInternationalPort
                txtPortCode.Text = .PortCode
                txtPortName.Text = .PortName
                txtPODescription.Text = .PODescription
                chkPOImportIndicator.Checked = .POImportIndicator
                chkPOExportIndicator.Checked = .POExportIndicator
                chkPOBothIndicator.Checked = .POBothIndicator
            End With
            txtPortCode.Mandatory = True
            txtPortName.Mandatory = True
        End Sub

        Private Sub txtPortCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPortCode.Validated
            Try
                mobjInternationalPort.PortCode = Trim(txtPortCode.Text)
            Catch ex As Exception
                MessageBox.Show("Port Code: " & ex.Message & ". Error has been logged", "International Port Code")
                If Global.CodeMaintenance.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            End Try
        End Sub

        Private Sub txtPortName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPortName.Validated
            Try
                mobjInternationalPort.PortName = Trim(txtPortName.Text)
            Catch ex As Exception
                MessageBox.Show("Port Name: " & ex.Message & ". Error has been logged", "International Port Code")
                If Global.CodeMaintenance.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            End Try
        End Sub

        Private Sub txtPODescription_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPODescription.Validated
            Try
                mobjInternationalPort.PODescription = Trim(txtPODescription.Text)
            Catch ex As Exception
                MessageBox.Show("PO Description: " & ex.Message & ". Error has been logged", "International Port Code")
                If Global.CodeMaintenance.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            End Try
        End Sub

        Private Sub chkPOImportIndicator_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPOImportIndicator.CheckedChanged
            mobjInternationalPort.POImportIndicator = chkPOImportIndicator.Checked
        End Sub

        Private Sub chkPOExportIndicator_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPOExportIndicator.CheckedChanged
            mobjInternationalPort.POExportIndicator = chkPOExportIndicator.Checked
        End Sub

        Private Sub chkPOBothIndicator_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPOBothIndicator.CheckedChanged
            mobjInternationalPort.POBothIndicator = chkPOBothIndicator.Checked
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
            Try
                If Required_Mandatory() Then
                    MessageBox.Show("Please fill-in required field(s)", "Save - International Port Code", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
                Me.Cursor = Cursors.WaitCursor
                If txtPortCode.Enabled Then
                    mobjInternationalPort.Save()
                Else
                    mobjInternationalPort.Update()
                End If
                Me.Close()
            Catch ex As Exception
                MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
                If Global.CodeMaintenance.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            Finally
                Me.Cursor = Cursors.Default
            End Try
        End Sub


        Private Sub mobjInternationalPort_BrokenRule(ByVal IsBroken As Boolean) Handles mobjInternationalPort.BrokenRule
            btnOK.Enabled = Not IsBroken
        End Sub

        Private Function Required_Mandatory() As Boolean
            Return Len(mobjInternationalPort.PortCode.Trim) = 0 _
                Or Len(mobjInternationalPort.PortName.Trim) = 0
        End Function

    End Class

End Namespace
