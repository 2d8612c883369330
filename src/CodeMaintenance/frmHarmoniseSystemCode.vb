Imports CalnoRix.Utilities

Namespace Global.HarmoniseSystemCode

    ''' <summary>
    ''' Entry form of one harmonise system (HS) code. A new code is saved, one with a short code is
    ''' updated; the short code can't change once stored.
    ''' </summary>
    Public Class frmHarmoniseSystemCode
        Inherits CalnoRix.Windows.Control.Base.frmEditBase

        Private WithEvents mobjHarmoniseSystemCode As TradEConnectUC.HarmoniseSystemCode

        Friend WithEvents lblInhouseShortCode As System.Windows.Forms.Label
        Friend WithEvents txtInhouseShortCode As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Friend WithEvents lblHSCode As System.Windows.Forms.Label
        Friend WithEvents txtHSCode As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Friend WithEvents lblDescription1 As System.Windows.Forms.Label
        Friend WithEvents txtDescription1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Friend WithEvents lblDescription2 As System.Windows.Forms.Label
        Friend WithEvents txtDescription2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Friend WithEvents lblHSUOM As System.Windows.Forms.Label
        Friend WithEvents txtHSUOM As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Friend WithEvents lblBrand As System.Windows.Forms.Label
        Friend WithEvents txtBrand As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Friend WithEvents lblModel As System.Windows.Forms.Label
        Friend WithEvents txtModel As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Friend WithEvents lblDutyRate1Full As System.Windows.Forms.Label
        Friend WithEvents txtDutyRate1Full As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Friend WithEvents lblDutyRate2Excise As System.Windows.Forms.Label
        Friend WithEvents txtDutyRate2Excise As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Friend WithEvents lblControlledIndicator As System.Windows.Forms.Label
        Friend WithEvents chkControlledIndicator As System.Windows.Forms.CheckBox

        Public Sub New(ByRef objHarmoniseSystemCode As TradEConnectUC.HarmoniseSystemCode)
            MyBase.New()
            InitializeComponent()
            mobjHarmoniseSystemCode = objHarmoniseSystemCode
            ' OK starts disabled for an invalid object; the BrokenRule handler turns it back on.
            If Not mobjHarmoniseSystemCode.IsValid Then btnOK.Enabled = False
            ' A stored record keeps its key: the key boxes are closed and OK updates it.
            If mobjHarmoniseSystemCode.InhouseShortCode.Length <> 0 Then
                txtInhouseShortCode.Enabled = False
            End If
        End Sub

        Private Sub InitializeComponent()
            Me.lblInhouseShortCode = New System.Windows.Forms.Label
            Me.txtInhouseShortCode = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
            Me.lblHSCode = New System.Windows.Forms.Label
            Me.txtHSCode = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
            Me.lblDescription1 = New System.Windows.Forms.Label
            Me.txtDescription1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
            Me.lblDescription2 = New System.Windows.Forms.Label
            Me.txtDescription2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
            Me.lblHSUOM = New System.Windows.Forms.Label
            Me.txtHSUOM = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
            Me.lblBrand = New System.Windows.Forms.Label
            Me.txtBrand = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
            Me.lblModel = New System.Windows.Forms.Label
            Me.txtModel = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
            Me.lblDutyRate1Full = New System.Windows.Forms.Label
            Me.txtDutyRate1Full = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
            Me.lblDutyRate2Excise = New System.Windows.Forms.Label
            Me.txtDutyRate2Excise = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
            Me.lblControlledIndicator = New System.Windows.Forms.Label
            Me.chkControlledIndicator = New System.Windows.Forms.CheckBox
            Me.SuspendLayout()
            Me.lblInhouseShortCode.Text = "Inhouse/Short Code"
            Me.lblInhouseShortCode.SetBounds(12, 15, 130, 20)
            Me.txtInhouseShortCode.Name = "txtInhouseShortCode"
            Me.txtInhouseShortCode.SetBounds(150, 12, 300, 20)
            Me.txtInhouseShortCode.TabIndex = 0
            Me.lblHSCode.Text = "HS Code"
            Me.lblHSCode.SetBounds(12, 43, 130, 20)
            Me.txtHSCode.Name = "txtHSCode"
            Me.txtHSCode.MaxLength = 10
            Me.txtHSCode.SetBounds(150, 40, 300, 20)
            Me.txtHSCode.TabIndex = 1
            Me.lblDescription1.Text = "Description 1"
            Me.lblDescription1.SetBounds(12, 71, 130, 20)
            Me.txtDescription1.Name = "txtDescription1"
            Me.txtDescription1.MaxLength = 50
            Me.txtDescription1.SetBounds(150, 68, 300, 20)
            Me.txtDescription1.TabIndex = 2
            Me.lblDescription2.Text = "Description 2"
            Me.lblDescription2.SetBounds(12, 99, 130, 20)
            Me.txtDescription2.Name = "txtDescription2"
            Me.txtDescription2.MaxLength = 50
            Me.txtDescription2.SetBounds(150, 96, 300, 20)
            Me.txtDescription2.TabIndex = 3
            Me.lblHSUOM.Text = "HS UOM"
            Me.lblHSUOM.SetBounds(12, 127, 130, 20)
            Me.txtHSUOM.Name = "txtHSUOM"
            Me.txtHSUOM.SetBounds(150, 124, 300, 20)
            Me.txtHSUOM.TabIndex = 4
            Me.lblBrand.Text = "Brand"
            Me.lblBrand.SetBounds(12, 155, 130, 20)
            Me.txtBrand.Name = "txtBrand"
            Me.txtBrand.SetBounds(150, 152, 300, 20)
            Me.txtBrand.TabIndex = 5
            Me.lblModel.Text = "Model"
            Me.lblModel.SetBounds(12, 183, 130, 20)
            Me.txtModel.Name = "txtModel"
            Me.txtModel.SetBounds(150, 180, 300, 20)
            Me.txtModel.TabIndex = 6
            Me.lblDutyRate1Full.Text = "Duty Rate (Full)"
            Me.lblDutyRate1Full.SetBounds(12, 211, 130, 20)
            Me.txtDutyRate1Full.Name = "txtDutyRate1Full"
            Me.txtDutyRate1Full.SetBounds(150, 208, 300, 20)
            Me.txtDutyRate1Full.TabIndex = 7
            Me.lblDutyRate2Excise.Text = "Duty Rate (Excise)"
            Me.lblDutyRate2Excise.SetBounds(12, 239, 130, 20)
            Me.txtDutyRate2Excise.Name = "txtDutyRate2Excise"
            Me.txtDutyRate2Excise.SetBounds(150, 236, 300, 20)
            Me.txtDutyRate2Excise.TabIndex = 8
            Me.lblControlledIndicator.Text = "Controlled Item"
            Me.lblControlledIndicator.SetBounds(12, 267, 130, 20)
            Me.chkControlledIndicator.Name = "chkControlledIndicator"
            Me.chkControlledIndicator.SetBounds(150, 264, 20, 20)
            Me.chkControlledIndicator.TabIndex = 9
            Me.btnOK.Location = New System.Drawing.Point(290, 300)
            Me.btnCancel.Location = New System.Drawing.Point(375, 300)
            Me.btnRules.Location = New System.Drawing.Point(12, 300)
            Me.btnRules.Visible = False
            Me.ClientSize = New System.Drawing.Size(462, 333)
            Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblInhouseShortCode, Me.txtInhouseShortCode, Me.lblHSCode, Me.txtHSCode, Me.lblDescription1, Me.txtDescription1, Me.lblDescription2, Me.txtDescription2, Me.lblHSUOM, Me.txtHSUOM, Me.lblBrand, Me.txtBrand, Me.lblModel, Me.txtModel, Me.lblDutyRate1Full, Me.txtDutyRate1Full, Me.lblDutyRate2Excise, Me.txtDutyRate2Excise, Me.lblControlledIndicator, Me.chkControlledIndicator})
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "frmHarmoniseSystemCode"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "Maintenance - Harmonise System Code"
            Me.ResumeLayout(False)
        End Sub

        Private Sub frmHarmoniseSystemCode_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            With mobjHarmoniseSystemCode
                txtInhouseShortCode.Text = .InhouseShortCode
                txtHSCode.Text = .HSCode
                txtDescription1.Text = .Description1
                txtDescription2.Text = .Description2
                txtHSUOM.Text = .HSUOM
                txtBrand.Text = .Brand
                txtModel.Text = .Model
                txtDutyRate1Full.Text = .DutyRate1Full.ToString
                txtDutyRate2Excise.Text = .DutyRate2Excise.ToString
                chkControlledIndicator.Checked = .ControlledIndicator
            End With
            txtInhouseShortCode.Mandatory = True
            txtHSCode.Mandatory = True
        End Sub

        Private Sub txtInhouseShortCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInhouseShortCode.Validated
            Try
                mobjHarmoniseSystemCode.InhouseShortCode = Trim(txtInhouseShortCode.Text)
            Catch ex As Exception
                MessageBox.Show("Inhouse/Short Code: " & ex.Message & ". Error has been logged", "Harmonise System Code")
                If Global.CodeMaintenance.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            End Try
        End Sub

        Private Sub txtHSCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHSCode.Validated
            Try
                mobjHarmoniseSystemCode.HSCode = Trim(txtHSCode.Text)
            Catch ex As Exception
                MessageBox.Show("HS Code: " & ex.Message & ". Error has been logged", "Harmonise System Code")
                If Global.CodeMaintenance.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            End Try
        End Sub

        Private Sub txtDescription1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription1.Validated
            Try
                mobjHarmoniseSystemCode.Description1 = Trim(txtDescription1.Text)
            Catch ex As Exception
                MessageBox.Show("Description 1: " & ex.Message & ". Error has been logged", "Harmonise System Code")
                If Global.CodeMaintenance.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            End Try
        End Sub

        Private Sub txtDescription2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription2.Validated
            Try
                mobjHarmoniseSystemCode.Description2 = Trim(txtDescription2.Text)
            Catch ex As Exception
                MessageBox.Show("Description 2: " & ex.Message & ". Error has been logged", "Harmonise System Code")
                If Global.CodeMaintenance.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            End Try
        End Sub

        Private Sub txtHSUOM_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHSUOM.Validated
            Try
                mobjHarmoniseSystemCode.HSUOM = Trim(txtHSUOM.Text)
            Catch ex As Exception
                MessageBox.Show("HS UOM: " & ex.Message & ". Error has been logged", "Harmonise System Code")
                If Global.CodeMaintenance.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            End Try
        End Sub

        Private Sub txtBrand_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBrand.Validated
            Try
                mobjHarmoniseSystemCode.Brand = Trim(txtBrand.Text)
            Catch ex As Exception
                MessageBox.Show("Brand: " & ex.Message & ". Error has been logged", "Harmonise System Code")
                If Global.CodeMaintenance.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            End Try
        End Sub

        Private Sub txtModel_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtModel.Validated
            Try
                mobjHarmoniseSystemCode.Model = Trim(txtModel.Text)
            Catch ex As Exception
                MessageBox.Show("Model: " & ex.Message & ". Error has been logged", "Harmonise System Code")
                If Global.CodeMaintenance.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            End Try
        End Sub

        Private Sub txtDutyRate1Full_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDutyRate1Full.Validated
            Try
                mobjHarmoniseSystemCode.DutyRate1Full = Val(txtDutyRate1Full.Text)
            Catch ex As Exception
                MessageBox.Show("Duty Rate (Full): " & ex.Message & ". Error has been logged", "Harmonise System Code")
                If Global.CodeMaintenance.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            End Try
        End Sub

        Private Sub txtDutyRate2Excise_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDutyRate2Excise.Validated
            Try
                mobjHarmoniseSystemCode.DutyRate2Excise = Val(txtDutyRate2Excise.Text)
            Catch ex As Exception
                MessageBox.Show("Duty Rate (Excise): " & ex.Message & ". Error has been logged", "Harmonise System Code")
                If Global.CodeMaintenance.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            End Try
        End Sub

        Private Sub chkControlledIndicator_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkControlledIndicator.CheckedChanged
            mobjHarmoniseSystemCode.ControlledIndicator = chkControlledIndicator.Checked
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
            Try
                If Required_Mandatory() Then
                    MessageBox.Show("Please fill-in required field(s)", "Save - Harmonise System Code", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
                Me.Cursor = Cursors.WaitCursor
                If txtInhouseShortCode.Enabled Then
                    mobjHarmoniseSystemCode.Save()
                Else
                    mobjHarmoniseSystemCode.Update("HSOnly")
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


        Private Sub mobjHarmoniseSystemCode_BrokenRule(ByVal IsBroken As Boolean) Handles mobjHarmoniseSystemCode.BrokenRule
            btnOK.Enabled = Not IsBroken
        End Sub

        Private Function Required_Mandatory() As Boolean
            Return Len(mobjHarmoniseSystemCode.InhouseShortCode.Trim) = 0 _
                Or Len(mobjHarmoniseSystemCode.HSCode.Trim) = 0
        End Function

    End Class

End Namespace
