Option Strict Off
Option Explicit On

Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports TradEConnectShared.Constants
Imports TradEConnectShared.ExceptionLogging
Imports TradEConnectShared.Licensing
Imports TradEConnectShared.CustomsProcedureCodes

Imports TradEConnectDC
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities

Partial Public Class Party02C
    Inherits PaneCaption

    Private Sub cmbUltimateConsigneeName1_DropDown(ByVal sender As Object, _
                                                                             ByVal e As System.EventArgs) _
        Handles cmbUltimateConsigneeName1.DropDown
        Dim objCalnorixCombo As CalnoRixComboBox
        Dim lobjIPartyTrader As IPartyTrader
        Dim ldsPartyUltimateConsignee As DataSet
        Dim ldtbPartyUltimateConsignee As DataTable
        objCalnorixCombo = DirectCast(sender, CalnoRixComboBox)
        ldtbPartyUltimateConsignee = Nothing

        Try
            ' A blank entry leaves the stored name unchanged. Only non-blank text is copied before
            ' the list is loaded.
            If Len(objCalnorixCombo.Text.Trim) <> 0 Then
                mobjPartyUltimateConsignee.Name1 = objCalnorixCombo.Text
            End If

            lobjIPartyTrader = New PartyTraderDC
            ldsPartyUltimateConsignee = lobjIPartyTrader.LoadProxy()
            lobjIPartyTrader = Nothing

            If ldtbPartyUltimateConsignee Is Nothing Then
                ldtbPartyUltimateConsignee = ldsPartyUltimateConsignee.Tables(0)
            End If

            ' Items are cleared and the source rebound on every drop-down, so the list is reloaded
            ' from the party list each time it opens.
            Me.cmbUltimateConsigneeName1.Items.Clear()
            Me.cmbUltimateConsigneeName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.DefinedList
            Me.cmbUltimateConsigneeName1.SourceDataString = Me.mastrPartyName
            Me.cmbUltimateConsigneeName1.SourceDataTable = ldtbPartyUltimateConsignee
            Me.cmbUltimateConsigneeName1.Invalidate()
        Catch ex As Exception
            ' Every failure is shown to the user and written to the error database. Administrators
            ' also get the no-prompt log, and the exception never leaves the handler.
            MessageBox.Show("Ultimate Consignee Name 1" & ": " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try

    End Sub

    Private Sub cmbUltimateConsigneeName1_Validate(ByVal sender As Object, _
                                                                         ByVal e As System.EventArgs) _
        Handles cmbUltimateConsigneeName1.Validated
        Dim objCalnorixCombo As CalnoRixComboBox
        Dim lobjIPartyTrader As IPartyTrader
        Dim lstruPartyTrader As structPartyTrader
        Dim lstrTemp2 As String
        Dim lstrTemp3 As String

        objCalnorixCombo = DirectCast(sender, CalnoRixComboBox)
        Try
            ' The name is stored before the lookup, so it is kept even when the lookup fails or
            ' the user answers Yes.
            Me.mobjPartyUltimateConsignee.PartyName1 = objCalnorixCombo.Text

            If Len(objCalnorixCombo.Text.Trim) <> 0 Then
                lobjIPartyTrader = New PartyTraderDC
                lstruPartyTrader = lobjIPartyTrader.LoadRecordByNam1(objCalnorixCombo.Text)
                lobjIPartyTrader = Nothing

                ' A non-Nothing in-house short code is how a match in the party list is
                ' recognised. Without it the name is treated as not found.
                If lstruPartyTrader.InhouseShortCode IsNot Nothing Then

                    mobjPartyUltimateConsignee.ShortCode = lstruPartyTrader.InhouseShortCode
                    mobjPartyUltimateConsignee.PartyName2 = lstruPartyTrader.CompanyName2
                    mobjPartyUltimateConsignee.PartyAddress1 = lstruPartyTrader.CompanyAddress1
                    mobjPartyUltimateConsignee.PartyAddress2 = lstruPartyTrader.CompanyAddress2
                    ' Address 3 is copied onto the party but has no field on this section.
                    mobjPartyUltimateConsignee.PartyAddress3 = lstruPartyTrader.CompanyAddress3
                    mobjPartyUltimateConsignee.CityName = lstruPartyTrader.CityName
                    mobjPartyUltimateConsignee.CountrySubentityCode = lstruPartyTrader.CountrySubentityCode
                    mobjPartyUltimateConsignee.CountrySubentity = lstruPartyTrader.CountrySubentity
                    mobjPartyUltimateConsignee.PostalZone = lstruPartyTrader.PostalZone
                    mobjPartyUltimateConsignee.CountryCode = lstruPartyTrader.CountryCode

                    Me.cmbUltimateConsigneeShortCode.Text = mobjPartyUltimateConsignee.ShortCode
                    Me.txtUltimateConsigneeName2.Text = mobjPartyUltimateConsignee.PartyName2

                    lstrTemp2 = mobjPartyUltimateConsignee.PartyAddress1
                    ' The displayed address is cut to 35 characters, so a 40-character address
                    ' shows its first 35. The party object keeps the full value until the address
                    ' box's own Validated handler writes the shown text back.
                    If lstrTemp2.Length > 35 Then lstrTemp2 = lstrTemp2.Substring(0, 35)
                    Me.txtUltimateConsigneeAddress1.Text = lstrTemp2

                    lstrTemp3 = mobjPartyUltimateConsignee.PartyAddress2
                    If lstrTemp3.Length > 35 Then lstrTemp3 = lstrTemp3.Substring(0, 35)
                    Me.txtUltimateConsigneeAddress2.Text = lstrTemp3

                    Me.txtEndUserCityName.Text = mobjPartyUltimateConsignee.CityName
                    Me.txtEndUserSubentity.Text = mobjPartyUltimateConsignee.CountrySubentity
                    Me.txtEndUserSubentityCode.Text = mobjPartyUltimateConsignee.CountrySubentityCode
                    Me.txtEndUserPostalZone.Text = mobjPartyUltimateConsignee.PostalZone
                    Me.cmbEndUserCountryCode.Text = mobjPartyUltimateConsignee.CountryCode
                Else
                    ' Focus moves to name 2 before the prompt, so answering Yes continues entry
                    ' there with the typed name kept. Fields already on screen are left as they
                    ' were.
                    Me.txtUltimateConsigneeName2.Focus()
                    ' Answering No blanks the name and every detail of the end user, both on the
                    ' party object and on screen.
                    If MessageBox.Show("The Party is not found in Party Code Maintenance.  Is this a new Party?", "Party Not Found", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                        objCalnorixCombo.Text = ""
                        Me.mobjPartyUltimateConsignee.PartyName1 = ""
                        Me.mobjPartyUltimateConsignee.ShortCode = ""
                        Me.mobjPartyUltimateConsignee.PartyName2 = ""
                        Me.mobjPartyUltimateConsignee.PartyAddress1 = ""
                        Me.mobjPartyUltimateConsignee.PartyAddress2 = ""
                        Me.mobjPartyUltimateConsignee.PartyAddress3 = ""
                        Me.mobjPartyUltimateConsignee.CityName = ""
                        Me.mobjPartyUltimateConsignee.CountrySubentityCode = ""
                        Me.mobjPartyUltimateConsignee.CountrySubentity = ""
                        Me.mobjPartyUltimateConsignee.PostalZone = ""
                        Me.mobjPartyUltimateConsignee.CountryCode = ""

                        Me.cmbUltimateConsigneeShortCode.Text = mobjPartyUltimateConsignee.ShortCode
                        Me.txtUltimateConsigneeName2.Text = mobjPartyUltimateConsignee.PartyName2
                        Me.txtUltimateConsigneeAddress1.Text = mobjPartyUltimateConsignee.PartyAddress1
                        Me.txtUltimateConsigneeAddress2.Text = mobjPartyUltimateConsignee.PartyAddress2
                        Me.txtEndUserCityName.Text = mobjPartyUltimateConsignee.CityName
                        Me.txtEndUserSubentity.Text = mobjPartyUltimateConsignee.CountrySubentity
                        Me.txtEndUserSubentityCode.Text = mobjPartyUltimateConsignee.CountrySubentityCode
                        Me.txtEndUserPostalZone.Text = mobjPartyUltimateConsignee.PostalZone
                        Me.cmbEndUserCountryCode.Text = mobjPartyUltimateConsignee.CountryCode
                    End If
                End If
            Else
                Me.mobjPartyUltimateConsignee.ShortCode = ""
                Me.mobjPartyUltimateConsignee.PartyName2 = ""
                Me.mobjPartyUltimateConsignee.PartyAddress1 = ""
                Me.mobjPartyUltimateConsignee.PartyAddress2 = ""
                Me.mobjPartyUltimateConsignee.PartyAddress3 = ""
                Me.mobjPartyUltimateConsignee.CityName = ""
                Me.mobjPartyUltimateConsignee.CountrySubentityCode = ""
                Me.mobjPartyUltimateConsignee.CountrySubentity = ""
                Me.mobjPartyUltimateConsignee.PostalZone = ""
                Me.mobjPartyUltimateConsignee.CountryCode = ""

                Me.cmbUltimateConsigneeShortCode.Text = mobjPartyUltimateConsignee.ShortCode
                Me.txtUltimateConsigneeName2.Text = mobjPartyUltimateConsignee.PartyName2
                Me.txtUltimateConsigneeAddress1.Text = mobjPartyUltimateConsignee.PartyAddress1
                Me.txtUltimateConsigneeAddress2.Text = mobjPartyUltimateConsignee.PartyAddress2
                Me.txtEndUserCityName.Text = mobjPartyUltimateConsignee.CityName
                Me.txtEndUserSubentity.Text = mobjPartyUltimateConsignee.CountrySubentity
                Me.txtEndUserSubentityCode.Text = mobjPartyUltimateConsignee.CountrySubentityCode
                Me.txtEndUserPostalZone.Text = mobjPartyUltimateConsignee.PostalZone
                Me.cmbEndUserCountryCode.Text = mobjPartyUltimateConsignee.CountryCode
            End If

            ' Address 1 becomes Mandatory once a name or short code is present. Nothing in this
            ' handler sets it back when both are empty.
            If Len(Trim(objCalnorixCombo.Text)) > 0 Or Len(Trim(Me.cmbUltimateConsigneeShortCode.Text)) > 0 Then
                Field.ChangeState(Me.txtUltimateConsigneeAddress1, "Mandatory")
            End If
        Catch ex As Exception
            MessageBox.Show("Ultimate Consignee Name 1" & ": " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtUltimateConsigneeName2_Validate(ByVal sender As Object, _
                                                                            ByVal e As System.EventArgs) _
        Handles txtUltimateConsigneeName2.Validated
        Dim objCalnorixText As CalnoRixTextBox

        objCalnorixText = DirectCast(sender, CalnoRixTextBox)
        Try
            Me.mobjPartyUltimateConsignee.PartyName2 = objCalnorixText.Text
        Catch ex As Exception
            MessageBox.Show("Ultimate Consignee Name 2" & ": " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtUltimateConsigneeAddress1_Validate(ByVal sender As Object, _
                                                                            ByVal e As System.EventArgs) _
        Handles txtUltimateConsigneeAddress1.Validated
        Dim objCalnorixText As CalnoRixTextBox

        objCalnorixText = DirectCast(sender, CalnoRixTextBox)
        Try
            Me.mobjPartyUltimateConsignee.PartyAddress1 = objCalnorixText.Text
        Catch ex As Exception
            MessageBox.Show("Ultimate Consignee Address 1" & ": " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtUltimateConsigneeAddress2_Validate(ByVal sender As Object, _
                                                                            ByVal e As System.EventArgs) _
        Handles txtUltimateConsigneeAddress2.Validated
        Dim objCalnorixText As CalnoRixTextBox

        objCalnorixText = DirectCast(sender, CalnoRixTextBox)
        Try
            Me.mobjPartyUltimateConsignee.PartyAddress2 = objCalnorixText.Text
        Catch ex As Exception
            MessageBox.Show("Ultimate Consignee Address 2" & ": " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtEndUserCityName_Validated(ByVal sender As Object, _
                                                                            ByVal e As System.EventArgs) _
        Handles txtEndUserCityName.Validated
        Dim objCalnorixText As CalnoRixTextBox
        objCalnorixText = DirectCast(sender, CalnoRixTextBox)
        Try
            ' City, subentity and postal zone are stored trimmed. Name 2 and the address lines are
            ' stored exactly as typed.
            Me.mobjPartyUltimateConsignee.CityName = Trim(objCalnorixText.Text)
        Catch ex As Exception
            MessageBox.Show("EndUser" + " City Name" & ": " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtEndUserSubentityCode_Validated(ByVal sender As Object, _
                                                                            ByVal e As System.EventArgs) _
        Handles txtEndUserSubentityCode.Validated
        Dim objCalnorixText As CalnoRixTextBox
        objCalnorixText = DirectCast(sender, CalnoRixTextBox)
        Try
            Me.mobjPartyUltimateConsignee.CountrySubentityCode = Trim(objCalnorixText.Text)
        Catch ex As Exception
            MessageBox.Show("EndUser" + " Country Subentity Code" & ": " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtEndUserSubentity_Validated(ByVal sender As Object, _
                                                                            ByVal e As System.EventArgs) _
        Handles txtEndUserSubentity.Validated
        Dim objCalnorixText As CalnoRixTextBox
        objCalnorixText = DirectCast(sender, CalnoRixTextBox)
        Try
            Me.mobjPartyUltimateConsignee.CountrySubentity = Trim(objCalnorixText.Text)
        Catch ex As Exception
            MessageBox.Show("EndUser" + " Country Subentity" & ": " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtEndUserPostalZone_Validated(ByVal sender As Object, _
                                                                            ByVal e As System.EventArgs) _
        Handles txtEndUserPostalZone.Validated
        Dim objCalnorixText As CalnoRixTextBox
        objCalnorixText = DirectCast(sender, CalnoRixTextBox)
        Try
            Me.mobjPartyUltimateConsignee.PostalZone = Trim(objCalnorixText.Text)
        Catch ex As Exception
            MessageBox.Show("EndUser" + " Postal Zone" & ": " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbEndUserCountryCode_DropDown(ByVal sender As Object, _
                                                                            ByVal e As System.EventArgs) _
        Handles cmbEndUserCountryCode.DropDown
        Dim objCalnorixCombo As CalnoRixComboBox
        Dim lobjICountry As ICountry
        Dim ldsCountry As DataSet
        Dim ldtbCountry As DataTable

        objCalnorixCombo = DirectCast(sender, CalnoRixComboBox)
        ldtbCountry = Nothing
        Try
            ' With no end user party there is nothing to hold a country, so the text is blanked
            ' and no list is loaded.
            If Not mobjPartyUltimateConsignee Is Nothing Then
                If Len(Trim(objCalnorixCombo.Text)) <> 0 Then
                    mobjPartyUltimateConsignee.CountryCode = Trim(objCalnorixCombo.Text)
                End If

                lobjICountry = New CountryDC
                ldsCountry = lobjICountry.LoadProxy()
                lobjICountry = Nothing

                If ldtbCountry Is Nothing Then
                    ldtbCountry = ldsCountry.Tables(0)
                End If

                ' The column list is built only once and then reused on later drop-downs.
                If mastrCountry Is Nothing Then mastrCountry = New String() {"Country_Code", "Country_Name"}

                Me.cmbEndUserCountryCode.Items.Clear()
                Me.cmbEndUserCountryCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DefinedList
                Me.cmbEndUserCountryCode.SourceDataString = Me.mastrCountry
                Me.cmbEndUserCountryCode.SourceDataTable = ldtbCountry
                Me.cmbEndUserCountryCode.Invalidate()

            Else
                Me.cmbEndUserCountryCode.Text = ""
            End If
        Catch ex As Exception
            MessageBox.Show("EndUser" + " Country Code" & ": " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbEndUserCountryCode_Validated(ByVal sender As Object, _
                                                                           ByVal e As System.EventArgs) _
    Handles cmbEndUserCountryCode.Validated
        Dim objCalnorixCombo As CalnoRixComboBox
        objCalnorixCombo = DirectCast(sender, CalnoRixComboBox)
        Try
            If Not mobjPartyUltimateConsignee Is Nothing Then
                ' Unlike the drop-down handler, a blank entry here clears the stored country code
                ' instead of keeping the old one.
                If Len(Trim(objCalnorixCombo.Text)) <> 0 Then
                    mobjPartyUltimateConsignee.CountryCode = Trim(objCalnorixCombo.Text)
                Else
                    mobjPartyUltimateConsignee.CountryCode = String.Empty
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("EndUser" + " Country Code " & ": " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A sender object is sent to the method with the following syntax:<BR></BR>
    ''' {Property Name}={State}<BR></BR>
    ''' <BR></BR>
    ''' The method will take the Property Name and will set the state of the
    ''' controls of that party to the passed State
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Dim lstrSenderObjPropertyName As String
        Dim lstrSenderObjPropertyValue As String
        Dim lstrState As String
        Try

            lstrSenderObjPropertyValue = sender
            lstrSenderObjPropertyName = ""
            lstrState = ""

            ' A blank or empty sender leaves the name empty. No Case below matches it, so nothing
            ' changes.
            If Len(Trim(lstrSenderObjPropertyValue)) > 0 Then
                ' The sender is a string of the form "Name=State". InStr is 1-based, so it returns
                ' the index just past the "=", which is the start of the state. For
                ' "ExporterParty=Mandatory" InStr gives 14, so the state is "Mandatory" and the
                ' name is the first 13 characters, "ExporterParty".
                lstrState = lstrSenderObjPropertyValue.Substring(InStr(1, lstrSenderObjPropertyValue, "="))
                ' A value with no "=" makes InStr return 0, so the length here becomes -1 and
                ' Substring throws. The catch below reports it and no control state changes.
                lstrSenderObjPropertyName = lstrSenderObjPropertyValue.Substring(0, InStr(1, lstrSenderObjPropertyValue, "=") - 1)
            End If

            Select Case lstrSenderObjPropertyName
                Case "OutwardCarrierParty"
                    'Set Controls State
                    If lstrState = "Disable" Then
                        Clear_Values_OutCarrierParty()
                        Field.ChangeState(cmbOutCarrierShortCode, lstrState)
                    Else
                        Field.ChangeState(cmbOutCarrierShortCode, "Optional")
                    End If

                    Field.ChangeState(cmbOutCarrierCRNumber, lstrState)
                    Field.ChangeState(cmbOutCarrierName1, lstrState)

                Case "ExporterParty"
                    'Set Controls State
                    If lstrState = "Disable" Then
                        Clear_Values_ExporterParty()
                        Field.ChangeState(cmbExporterShortCode, lstrState)
                    Else
                        Field.ChangeState(cmbExporterShortCode, "Optional")

                    End If

                    Field.ChangeState(cmbExporterCRNumber, lstrState)
                    Field.ChangeState(cmbExporterName1, lstrState)
                    Field.ChangeState(cmbExporterCountryCode, lstrState)

                    ' Under Mandatory, address 1 and country stay Mandatory only when the
                    ' declaration has the CO indicator. Otherwise address 1 drops to Optional and
                    ' the country keeps the Mandatory set just above. With no header, address 1
                    ' keeps whatever state it had before.
                    If lstrState = "Mandatory" Then
                        If Not mobjHeader Is Nothing Then
                            If mobjHeader.WithCOIndicator = True Then
                                Field.ChangeState(txtExporterAddress1, lstrState)
                                Field.ChangeState(cmbExporterCountryCode, lstrState)
                                lblExCityInfo.Visible = True
                            Else
                                lblExCityInfo.Visible = False

                                Field.ChangeState(txtExporterAddress1, "Optional")
                            End If
                        End If

                    Else
                        Field.ChangeState(txtExporterAddress1, lstrState)
                        Field.ChangeState(cmbExporterCountryCode, lstrState)
                    End If

                Case "ConsigneeParty"
                    'Set Controls State
                    If lstrState = "Disable" Then
                        Clear_Values_ConsigneeParty()
                        Field.ChangeState(cmbConsigneeShortCode, lstrState)
                    Else
                        Field.ChangeState(cmbConsigneeShortCode, "Optional")

                    End If

                    Field.ChangeState(cmbConsigneeName1, lstrState)
                    Field.ChangeState(txtConsigneeAddress1, lstrState)

                    Field.ChangeState(cmbConsigneeCountryCode, lstrState)

                    ' Under Mandatory, with neither the CO nor the strategic goods indicator set,
                    ' address 1 and country keep the Mandatory state set above; this block only
                    ' adds to it. The city info label is shown only with the CO indicator and
                    ' hidden for any other state.
                    If lstrState = "Mandatory" Then
                        If Not mobjHeader Is Nothing Then
                            If mobjHeader.WithCOIndicator = True Then
                                Field.ChangeState(txtConsigneeAddress1, lstrState)
                                Field.ChangeState(cmbConsigneeCountryCode, lstrState)
                                lblCongCityInfo.Visible = True
                            ElseIf mobjHeader.StrategicGoodsIndicator = True Then
                                Field.ChangeState(txtConsigneeAddress1, lstrState)
                                Field.ChangeState(cmbConsigneeCountryCode, lstrState)
                            End If
                        End If
                    Else
                        Field.ChangeState(txtConsigneeAddress1, lstrState)
                        lblCongCityInfo.Visible = False
                    End If

                    ' This runs after every other setting for the consignee, so it overrides them.
                    ' A name or short code that still has text makes the country Mandatory
                    ' whatever state was passed, including Disable.
                    If Len(Trim(cmbConsigneeName1.Text)) > 0 Or Len(Trim(cmbConsigneeShortCode.Text)) > 0 Then
                        Field.ChangeState(cmbConsigneeCountryCode, "Mandatory")
                    End If

                Case "EndUserParty"
                    'Set Controls State
                    If lstrState = "Disable" Then
                        Clear_Values_UltimateConsigneeParty()
                        Field.ChangeState(Me.cmbUltimateConsigneeShortCode, lstrState)
                    Else
                        Field.ChangeState(Me.cmbUltimateConsigneeShortCode, "Optional")
                    End If
                    Field.ChangeState(cmbUltimateConsigneeName1, lstrState)
                    Field.ChangeState(txtUltimateConsigneeAddress1, lstrState)
                    Field.ChangeState(cmbEndUserCountryCode, lstrState)

                    ' For the end user, Mandatory only holds for address 1 and country when
                    ' strategic goods are declared; otherwise both become Optional. With no header
                    ' they stay Mandatory from the lines above.
                    If lstrState = "Mandatory" Then
                        If Not mobjHeader Is Nothing Then
                            If mobjHeader.StrategicGoodsIndicator = True Then
                                Field.ChangeState(txtUltimateConsigneeAddress1, lstrState)
                                Field.ChangeState(cmbEndUserCountryCode, "Mandatory")
                            Else
                                Field.ChangeState(txtUltimateConsigneeAddress1, "Optional")
                                Field.ChangeState(cmbEndUserCountryCode, "Optional")
                            End If
                        End If
                    Else
                        Field.ChangeState(txtUltimateConsigneeAddress1, lstrState)
                    End If

            End Select
            lstrState = Nothing
            lstrSenderObjPropertyName = Nothing
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Party02-StateChange: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub


End Class
