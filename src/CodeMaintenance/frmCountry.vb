Imports CalnoRix.Utilities

Namespace Global.Country

    ''' <summary>
    ''' Entry form of one country code. A new country is saved, a stored one updated; the code can't
    ''' change once stored.
    ''' </summary>
    Public Class frmCountry
        Inherits CalnoRix.Windows.Control.Base.frmEditBase

        Private WithEvents mobjCountry As TradEConnectUC.Country

        Friend WithEvents lblCountryCode As System.Windows.Forms.Label
        Friend WithEvents txtCountryCode As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Friend WithEvents lblCountryName As System.Windows.Forms.Label
        Friend WithEvents txtCountryName As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Friend WithEvents lblPODescription As System.Windows.Forms.Label
        Friend WithEvents txtPODescription As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Friend WithEvents lblPOImportIndicator As System.Windows.Forms.Label
        Friend WithEvents chkPOImportIndicator As System.Windows.Forms.CheckBox
        Friend WithEvents lblPOExportIndicator As System.Windows.Forms.Label
        Friend WithEvents chkPOExportIndicator As System.Windows.Forms.CheckBox
        Friend WithEvents lblPOBothIndicator As System.Windows.Forms.Label
        Friend WithEvents chkPOBothIndicator As System.Windows.Forms.CheckBox

        Public Sub New(ByRef objCountry As TradEConnectUC.Country)
            MyBase.New()
            InitializeComponent()
            mobjCountry = objCountry
            ' OK starts disabled for an invalid object; the BrokenRule handler turns it back on.
            If Not mobjCountry.IsValid Then btnOK.Enabled = False
            ' A stored record keeps its key: the key boxes are closed and OK updates it.
            If mobjCountry.CountryCode.Length <> 0 Then
                txtCountryCode.Enabled = False
            End If
        End Sub

        Private Sub InitializeComponent()
            Me.lblCountryCode = New System.Windows.Forms.Label
            Me.txtCountryCode = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
            Me.lblCountryName = New System.Windows.Forms.Label
            Me.txtCountryName = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
            Me.lblPODescription = New System.Windows.Forms.Label
            Me.txtPODescription = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
            Me.lblPOImportIndicator = New System.Windows.Forms.Label
            Me.chkPOImportIndicator = New System.Windows.Forms.CheckBox
            Me.lblPOExportIndicator = New System.Windows.Forms.Label
            Me.chkPOExportIndicator = New System.Windows.Forms.CheckBox
            Me.lblPOBothIndicator = New System.Windows.Forms.Label
            Me.chkPOBothIndicator = New System.Windows.Forms.CheckBox
            Me.SuspendLayout()
            Me.lblCountryCode.Text = "Country Code"
            Me.lblCountryCode.SetBounds(12, 15, 130, 20)
            Me.txtCountryCode.Name = "txtCountryCode"
            Me.txtCountryCode.MaxLength = 3
            Me.txtCountryCode.SetBounds(150, 12, 300, 20)
            Me.txtCountryCode.TabIndex = 0
            Me.lblCountryName.Text = "Country Name"
            Me.lblCountryName.SetBounds(12, 43, 130, 20)
            Me.txtCountryName.Name = "txtCountryName"
            Me.txtCountryName.MaxLength = 70
            Me.txtCountryName.SetBounds(150, 40, 300, 20)
            Me.txtCountryName.TabIndex = 1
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
            Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblCountryCode, Me.txtCountryCode, Me.lblCountryName, Me.txtCountryName, Me.lblPODescription, Me.txtPODescription, Me.lblPOImportIndicator, Me.chkPOImportIndicator, Me.lblPOExportIndicator, Me.chkPOExportIndicator, Me.lblPOBothIndicator, Me.chkPOBothIndicator})
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "frmCountry"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "Maintenance - Country Code"
            Me.ResumeLayout(False)
        End Sub

        Private Sub frmCountry_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            With mobjCountry
                txtCountryCode.Text = .CountryCode
                txtCountryName.Text = .CountryName
                txtPODescription.Text = .PODescription
                chkPOImportIndicator.Checked = .POImportIndicator
                chkPOExportIndicator.Checked = .POExportIndicator
                chkPOBothIndicator.Checked = .POBothIndicator
            End With
            txtCountryCode.Mandatory = True
            txtCountryName.Mandatory = True
        End Sub

        Private Sub txtCountryCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCountryCode.Validated
            Try
                mobjCountry.CountryCode = Trim(txtCountryCode.Text)
            Catch ex As Exception
                MessageBox.Show("Country Code: " & ex.Message & ". Error has been logged", "Country Code")
                If Global.CodeMaintenance.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            End Try
        End Sub

        Private Sub txtCountryName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCountryName.Validated
            Try
                mobjCountry.CountryName = Trim(txtCountryName.Text)
            Catch ex As Exception
                MessageBox.Show("Country Name: " & ex.Message & ". Error has been logged", "Country Code")
                If Global.CodeMaintenance.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            End Try
        End Sub

        Private Sub txtPODescription_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPODescription.Validated
            Try
                mobjCountry.PODescription = Trim(txtPODescription.Text)
            Catch ex As Exception
                MessageBox.Show("PO Description: " & ex.Message & ". Error has been logged", "Country Code")
                If Global.CodeMaintenance.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            End Try
        End Sub

        Private Sub chkPOImportIndicator_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPOImportIndicator.CheckedChanged
            mobjCountry.POImportIndicator = chkPOImportIndicator.Checked
        End Sub

        Private Sub chkPOExportIndicator_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPOExportIndicator.CheckedChanged
            mobjCountry.POExportIndicator = chkPOExportIndicator.Checked
        End Sub

        Private Sub chkPOBothIndicator_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkPOBothIndicator.CheckedChanged
            mobjCountry.POBothIndicator = chkPOBothIndicator.Checked
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
            Try
                If Required_Mandatory() Then
                    MessageBox.Show("Please fill-in required field(s)", "Save - Country Code", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
                Me.Cursor = Cursors.WaitCursor
                If txtCountryCode.Enabled Then
                    mobjCountry.Save()
                Else
                    mobjCountry.Update()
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


        Private Sub mobjCountry_BrokenRule(ByVal IsBroken As Boolean) Handles mobjCountry.BrokenRule
            btnOK.Enabled = Not IsBroken
        End Sub

        Private Function Required_Mandatory() As Boolean
            Return Len(mobjCountry.CountryCode.Trim) = 0 _
                Or Len(mobjCountry.CountryName.Trim) = 0
        End Function

    End Class

End Namespace
