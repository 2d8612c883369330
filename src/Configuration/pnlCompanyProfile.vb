' Shows the company profile held in a Configuration object in this panel's controls and writes
' each control's value back into that object when the control is validated. The caller must assign
' Configuration before calling Bind_Controls or letting any control validate, because every member
' reads or writes mobjConfiguration. Bind_Controls copies values out, and each Validated handler
' copies one field back. The three required fields skip the write when blank and show setter
' errors beside the control, while the optional fields write any text and report failures in a
' message box and to the error database.
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities
Imports System.Windows.Forms
Imports TradEConnectUC
Imports TradEConnectDC

Public Class pnlCompanyProfile
    ''' <summary>
    ''' The object that Bind_Controls reads and every Validated handler writes into; it stays
    ''' Nothing until Configuration is assigned.
    ''' </summary>
    Private WithEvents mobjConfiguration As TradEConnectUC.Configuration

    ''' <summary>
    ''' There is no getter, so edits reach the caller only through the object the caller assigned
    ''' here, which the handlers update directly.
    ''' </summary>
    Public WriteOnly Property Configuration() As TradEConnectUC.Configuration
        Set(ByVal Value As TradEConnectUC.Configuration)
            mobjConfiguration = Value
        End Set
    End Property

    Public Sub Bind_Controls()
        Try
            txtCompanyCRNumber.Text = Me.mobjConfiguration.CompanyCRNumber
            ' The CR number is editable only while it is blank after trimming, so "  " enables the
            ' box, but once a number is stored the box is locked.
            If Len(Trim(mobjConfiguration.CompanyCRNumber)) = 0 Then
                txtCompanyCRNumber.Enabled = True
            Else
                txtCompanyCRNumber.Enabled = False
            End If
            txtCompanyName1.Text = Me.mobjConfiguration.CompanyName1
            txtCompanyName2.Text = Me.mobjConfiguration.CompanyName2
            txtCompanyAddress1.Text = Me.mobjConfiguration.CompanyAddress1
            txtCompanyAddress2.Text = Me.mobjConfiguration.CompanyAddress2
            txtCompanyAddress3.Text = Me.mobjConfiguration.CompanyAddress3
            ' Only the value 1 checks the box and any other value leaves it clear. Once the
            ' checkbox is validated, its handler writes back only 1 or 0, so a stored 2 would
            ' become 0.
            If Me.mobjConfiguration.DeclaringAgentIndicator = 1 Then
                cbxDeclaringAgentIndicator.Checked = True
            Else
                cbxDeclaringAgentIndicator.Checked = False
            End If
            txtCompanyTelephoneNumber.Text = Me.mobjConfiguration.CompanyTelephoneNumber
            txtCompanyFaxNumber.Text = Me.mobjConfiguration.CompanyFaxNumber

            ' These three flags match the three handlers that refuse to store blank text.
            txtCompanyCRNumber.Mandatory = True
            txtCompanyName1.Mandatory = True
            txtCompanyAddress1.Mandatory = True
        Catch ex As Exception
            ' Any failure while filling the controls goes to the caller of Bind_Controls and is
            ' not reported on the panel.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Runs after the box loses focus and passes validation. The cast sits outside the Try, so a
    ''' sender of another type throws out of the handler.
    ''' </summary>
    Private Sub txtCompanyCRNumber_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCompanyCRNumber.Validated
        Dim txtTemp As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            ' Blank text clears any error icon and stores nothing, so the earlier CR number stays
            ' in the configuration.
            If Len(Trim(txtTemp.Text)) = 0 Then
                erpMain.SetError(txtTemp, "")
                Exit Sub
            Else
                mobjConfiguration.CompanyCRNumber = txtTemp.Text
            End If
        Catch ex As Exception
            ' A setter exception is shown through the error provider beside the box, replacing any
            ' earlier error. It is logged only when the current Windows user is in the
            ' Administrator role.
            erpMain.SetError(txtTemp, "")
            erpMain.SetError(txtTemp, ex.Message)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
        End Try
    End Sub

    Private Sub txtCompanyName1_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCompanyName1.Validated
        Dim txtTemp As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            ' Same rule as the CR number: blank input keeps the previous name.
            If Len(Trim(txtTemp.Text)) = 0 Then
                erpMain.SetError(txtTemp, "")
                Exit Sub
            Else
                mobjConfiguration.CompanyName1 = txtTemp.Text
            End If
        Catch ex As Exception
            erpMain.SetError(txtTemp, "")
            erpMain.SetError(txtTemp, ex.Message)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
        End Try
    End Sub

    Private Sub txtCompanyName2_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCompanyName2.Validated
        Dim txtTemp As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            ' There is no blank check here, so this optional line can be cleared. A failure is
            ' logged and shown to the user.
            mobjConfiguration.CompanyName2 = txtTemp.Text
        Catch ex As Exception
            ' Unlike the required fields, a failure here is reported in a message box. It is
            ' always written to the error database, and also logged through LogNoPrompt for
            ' administrators.
            MessageBox.Show("Company Name 2: " & ex.Message & ". Error has been logged", "Configuration")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtCompanyAddress1_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCompanyAddress1.Validated
        Dim txtTemp As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            ' Blank input keeps the previous first address line and clears the error icon.
            If Len(Trim(txtTemp.Text)) = 0 Then
                erpMain.SetError(txtTemp, "")
                Exit Sub
            Else
                mobjConfiguration.CompanyAddress1 = txtTemp.Text
            End If
        Catch ex As Exception
            erpMain.SetError(txtTemp, "")
            erpMain.SetError(txtTemp, ex.Message)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
        End Try
    End Sub

    Private Sub txtCompanyAddress2_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCompanyAddress2.Validated
        ' The sender is cast to the base TextBox type, so the handler works with any text box
        ' control attached to it.
        Dim txtTemp As TextBox = CType(sender, TextBox)
        Try
            mobjConfiguration.CompanyAddress2 = txtTemp.Text
        Catch ex As Exception
            MessageBox.Show("Company Address 2: " & ex.Message & ". Error has been logged", "Configuration")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtCompanyAddress3_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCompanyAddress3.Validated
        Dim txtTemp As TextBox = CType(sender, TextBox)
        Try
            ' Any text is stored, including an empty string, so this line can be cleared.
            mobjConfiguration.CompanyAddress3 = txtTemp.Text
        Catch ex As Exception
            MessageBox.Show("Company Address 3: " & ex.Message & ". Error has been logged", "Configuration")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cbxDeclaringAgentIndicator_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxDeclaringAgentIndicator.Validated
        Dim cbxTemp As CalnoRixCheckBox = CType(sender, CalnoRixCheckBox)
        Try
            ' Converts the check state to the 1 or 0 that Bind_Controls expects when it reads the
            ' value back.
            If cbxTemp.Checked = True Then
                mobjConfiguration.DeclaringAgentIndicator = 1
            Else
                mobjConfiguration.DeclaringAgentIndicator = 0
            End If
        Catch ex As Exception
            MessageBox.Show("Declaring Agent Indicator: " & ex.Message & ". Error has been logged", "Configuration")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtCompanyTelephoneNumber_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCompanyTelephoneNumber.Validated
        Dim txtTemp As CalnoRixNumericTextBox = CType(sender, CalnoRixNumericTextBox)
        Try
            ' The numeric box's Text is stored as a string exactly as entered, with no blank
            ' check.
            mobjConfiguration.CompanyTelephoneNumber = txtTemp.Text
        Catch ex As Exception
            MessageBox.Show("Company Telephone Number: " & ex.Message & ". Error has been logged", "Configuration")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtCompanyFaxNumber_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCompanyFaxNumber.Validated
        Dim txtTemp As CalnoRixNumericTextBox = CType(sender, CalnoRixNumericTextBox)
        Try
            ' Same as the telephone number: the text is stored as it stands, and a failure is
            ' shown and logged.
            mobjConfiguration.CompanyFaxNumber = txtTemp.Text
        Catch ex As Exception
            MessageBox.Show("Company Fax Number: " & ex.Message & ". Error has been logged", "Configuration")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

End Class
