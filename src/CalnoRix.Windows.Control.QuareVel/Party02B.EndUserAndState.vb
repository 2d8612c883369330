Imports CalnoRix.Windows.Control.Base
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports CalnoRix.Utilities
Imports TradEConnectDC


Partial Public Class Party02B
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region "Declaration"

    'CODICE HOUSE
    'AUTO DA MISC
    'AUTO DA MISC
    'CODICE HOUSE
    'AUTO DA MISC
    'DATI INSERITI DALL UTENTE

#End Region

#Region "UltimateConsignee"
    Private Sub cmbUltimateConsigneeName1_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUltimateConsigneeName1.Validated
        Dim myCalnorixCombo As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objPartyTrader As IPartyTrader
        Dim objPartyTraderStr As structPartyTrader
        Dim strFirstLine As String
        Dim strSecondLine As String
        Try
            ' Name 1 is stored before the lookup. It stays in the party when the name is not found
            ' and the user answers Yes.
            mobjPartyUltimateConsignee.PartyName1 = myCalnorixCombo.Text
            ' Len returns a count that is used as a Boolean, so any non-blank text counts as true.
            ' The lookup itself uses the untrimmed text.
            If Len(myCalnorixCombo.Text.Trim) Then
                objPartyTrader = New PartyTraderDC()
                objPartyTraderStr = objPartyTrader.LoadRecordByNam1(myCalnorixCombo.Text)
                objPartyTrader = Nothing
                ' A Nothing CompanyName1 is taken to mean that no party with this name was found.
                If objPartyTraderStr.CompanyName1 IsNot Nothing Then
                    mobjPartyUltimateConsignee.PartyName2 = objPartyTraderStr.CompanyName2
                    mobjPartyUltimateConsignee.PartyName3 = objPartyTraderStr.CompanyName3
                    mobjPartyUltimateConsignee.PartyAddress1 = objPartyTraderStr.CompanyAddress1
                    mobjPartyUltimateConsignee.PartyAddress2 = objPartyTraderStr.CompanyAddress2
                    mobjPartyUltimateConsignee.PartyAddress3 = objPartyTraderStr.CompanyAddress3
                    mobjPartyUltimateConsignee.ShortCode = objPartyTraderStr.InhouseShortCode
                    mobjPartyUltimateConsignee.CityName = objPartyTraderStr.CityName
                    mobjPartyUltimateConsignee.CountrySubentityCode = objPartyTraderStr.CountrySubentityCode
                    mobjPartyUltimateConsignee.CountrySubentity = objPartyTraderStr.CountrySubentity
                    mobjPartyUltimateConsignee.PostalZone = objPartyTraderStr.PostalZone
                    mobjPartyUltimateConsignee.CountryCode = objPartyTraderStr.CountryCode

                    cmbUltimateConsigneeShortCode.Text = mobjPartyUltimateConsignee.ShortCode
                    txtUltimateConsigneeName2.Text = mobjPartyUltimateConsignee.PartyName2
                    strFirstLine = mobjPartyUltimateConsignee.PartyAddress1
                    ' *************************************** begin CFULL 12276 
                    If Len(strFirstLine) > 35 Then strFirstLine = strFirstLine.Substring(0, 35)
                    ' *************************************** end CFULL 12276 
                    txtUltimateConsigneeAddress1.Text = strFirstLine
                    strSecondLine = mobjPartyUltimateConsignee.PartyAddress2
                    ' *************************************** begin CFULL 12276 
                    If Len(strSecondLine) > 35 Then strSecondLine = strSecondLine.Substring(0, 35)
                    ' *************************************** end CFULL 12276 
                    txtUltimateConsigneeAddress2.Text = strSecondLine
                    txtEndUserCityName.Text = mobjPartyUltimateConsignee.CityName
                    txtEndUserSubentity.Text = mobjPartyUltimateConsignee.CountrySubentity
                    txtEndUserSubentityCode.Text = mobjPartyUltimateConsignee.CountrySubentityCode
                    txtEndUserPostalZone.Text = mobjPartyUltimateConsignee.PostalZone
                    cmbEndUserCountryCode.Text = mobjPartyUltimateConsignee.CountryCode
                Else
                    ' +++++++++++++++++++++++++++++
                    ' 20090724 CFULL 12038
                    '
                    '   new message
                    '   focus party name2
                    '   use entered name1 and address
                    '   on clear, delete all fields
                    ' +++++++++++++++++++++++++++++
                    txtUltimateConsigneeName2.Focus()
                    ' Focus goes to Name 2 before the prompt, so on Yes the user goes on from
                    ' there with the entered name. The other fields keep whatever they held
                    ' before.
                    If MessageBox.Show("The Party is not found in Party Code Maintenance.  Is this a new Party?", "Party Not Found", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                        ' On No every party value is blanked.
                        myCalnorixCombo.Text = ""
                        mobjPartyUltimateConsignee.ShortCode = ""
                        mobjPartyUltimateConsignee.PartyName1 = ""
                        mobjPartyUltimateConsignee.PartyName2 = ""
                        mobjPartyUltimateConsignee.PartyName3 = ""
                        mobjPartyUltimateConsignee.PartyAddress1 = ""
                        mobjPartyUltimateConsignee.PartyAddress2 = ""
                        mobjPartyUltimateConsignee.PartyAddress3 = ""
                        mobjPartyUltimateConsignee.CityName = ""
                        mobjPartyUltimateConsignee.CountrySubentityCode = ""
                        mobjPartyUltimateConsignee.CountrySubentity = ""
                        mobjPartyUltimateConsignee.PostalZone = ""
                        mobjPartyUltimateConsignee.CountryCode = ""

                        cmbUltimateConsigneeShortCode.Text = mobjPartyUltimateConsignee.ShortCode
                        cmbUltimateConsigneeName1.Text = mobjPartyUltimateConsignee.PartyName1
                        txtUltimateConsigneeName2.Text = mobjPartyUltimateConsignee.PartyName2
                        txtUltimateConsigneeAddress1.Text = mobjPartyUltimateConsignee.PartyAddress1
                        txtUltimateConsigneeAddress2.Text = mobjPartyUltimateConsignee.PartyAddress2
                        txtEndUserCityName.Text = mobjPartyUltimateConsignee.CityName
                        txtEndUserSubentity.Text = mobjPartyUltimateConsignee.CountrySubentity
                        txtEndUserSubentityCode.Text = mobjPartyUltimateConsignee.CountrySubentityCode
                        txtEndUserPostalZone.Text = mobjPartyUltimateConsignee.PostalZone
                        cmbEndUserCountryCode.Text = mobjPartyUltimateConsignee.CountryCode
                    End If
                End If
            Else
                ' A blank name clears the party the same way, and ShortCode is again left
                ' untouched.
                mobjPartyUltimateConsignee.PartyName1 = ""
                mobjPartyUltimateConsignee.PartyName2 = ""
                mobjPartyUltimateConsignee.PartyName3 = ""
                mobjPartyUltimateConsignee.PartyAddress1 = ""
                mobjPartyUltimateConsignee.PartyAddress2 = ""
                mobjPartyUltimateConsignee.PartyAddress3 = ""
                mobjPartyUltimateConsignee.CityName = ""
                mobjPartyUltimateConsignee.CountrySubentityCode = ""
                mobjPartyUltimateConsignee.CountrySubentity = ""
                mobjPartyUltimateConsignee.PostalZone = ""
                mobjPartyUltimateConsignee.CountryCode = ""

                cmbUltimateConsigneeShortCode.Text = mobjPartyUltimateConsignee.ShortCode
                txtUltimateConsigneeName2.Text = mobjPartyUltimateConsignee.PartyName2
                txtUltimateConsigneeAddress1.Text = mobjPartyUltimateConsignee.PartyAddress1
                txtUltimateConsigneeAddress2.Text = mobjPartyUltimateConsignee.PartyAddress2
                txtEndUserCityName.Text = mobjPartyUltimateConsignee.CityName
                txtEndUserSubentity.Text = mobjPartyUltimateConsignee.CountrySubentity
                txtEndUserSubentityCode.Text = mobjPartyUltimateConsignee.CountrySubentityCode
                txtEndUserPostalZone.Text = mobjPartyUltimateConsignee.PostalZone
                cmbEndUserCountryCode.Text = mobjPartyUltimateConsignee.CountryCode
            End If

            ' This runs after all three branches. A shown first address line makes the country
            ' code Mandatory, and nothing here sets it back to Optional.
            If Len(Trim(txtUltimateConsigneeAddress1.Text)) > 0 Then
                Call Field.ChangeState(cmbEndUserCountryCode, "Mandatory")
            End If
        Catch ex As Exception
            ' The message is always shown and the error always goes to the error database. The
            ' extra local log is written only when the user is in the Administrator role.
            MessageBox.Show("Ultimate Consignee Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    Private Sub txtUltimateConsigneeName2_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUltimateConsigneeName2.Validated
        Dim myCalnorixText As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            ' Name 2 and both address lines are stored untrimmed. Postal zone, subentity,
            ' subentity code and city are trimmed.
            mobjPartyUltimateConsignee.PartyName2 = myCalnorixText.Text

        Catch ex As Exception
            MessageBox.Show("Ultimate Consignee Name 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    Private Sub txtUltimateConsigneeAddress1_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUltimateConsigneeAddress1.Validated
        Dim myCalnorixText As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            mobjPartyUltimateConsignee.PartyAddress1 = myCalnorixText.Text
            ' *************************************** begin [CFULL 11322]
            ' *************************************** begin [CFULL 11718]
            If Len(Trim(mobjPartyUltimateConsignee.PartyAddress1)) > 0 Then
                ' *************************************** end [CFULL 11718]
                Call Field.ChangeState(cmbEndUserCountryCode, "Mandatory")
            End If
            ' *************************************** end [CFULL 11322]
        Catch ex As Exception
            MessageBox.Show("Ultimate Consignee Address 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtUltimateConsigneeAddress2_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUltimateConsigneeAddress2.Validated
        Dim myCalnorixText As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            mobjPartyUltimateConsignee.PartyAddress2 = myCalnorixText.Text
        Catch ex As Exception
            MessageBox.Show("Ultimate Consignee Address 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbEndUserCountryCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbEndUserCountryCode.Validated
        Dim myCalnorixCombo As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Try
            ' With no party assigned, the validated country code is ignored.
            If mobjPartyUltimateConsignee IsNot Nothing Then
                ' A blank or space-only entry stores String.Empty. Any other entry is stored
                ' trimmed.
                If Len(Trim(myCalnorixCombo.Text)) Then
                    mobjPartyUltimateConsignee.CountryCode = Trim(myCalnorixCombo.Text)
                Else
                    mobjPartyUltimateConsignee.CountryCode = String.Empty
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("EndUser Country Code : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbEndUserCountryCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbEndUserCountryCode.DropDown
        Dim myCalnorixCombo As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objCountry As ICountry
        Dim dsCountry As DataSet
        Dim dtCountry As DataTable = Nothing
        Dim arSource() As String = Nothing
        Try
            If mobjPartyUltimateConsignee IsNot Nothing Then
                ' A typed code goes into the party before the list is rebuilt. A blank entry
                ' leaves the stored code as it was.
                If Len(Trim(myCalnorixCombo.Text)) Then
                    mobjPartyUltimateConsignee.CountryCode = Trim(myCalnorixCombo.Text)
                End If

                ' The country list is read again from CountryDC on every drop-down, and only the
                ' first table is used.
                objCountry = New CountryDC()
                dsCountry = objCountry.LoadProxy()
                objCountry = Nothing
                ' Both locals start as Nothing, so these checks always pass on each drop-down.
                If dtCountry Is Nothing Then dtCountry = dsCountry.Tables(0)
                ' The combo is bound to these two columns of the country table, code first and
                ' then name.
                If arSource Is Nothing Then arSource = New String() {"Country_Code", "Country_Name"}

                ' Items are cleared before the data table is bound, so entries from an earlier
                ' drop-down are not kept alongside the new ones.
                cmbEndUserCountryCode.Items.Clear()
                cmbEndUserCountryCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.ByDataTable
                cmbEndUserCountryCode.SourceDataString = arSource
                cmbEndUserCountryCode.SourceDataTable = dtCountry
                cmbEndUserCountryCode.Invalidate()
            Else
                ' With no party assigned, the box is blanked and no list is loaded.
                cmbEndUserCountryCode.Text = ""
            End If

        Catch ex As Exception

            MessageBox.Show("EndUser Country Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtEndUserPostalZone_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEndUserPostalZone.Validated
        Dim myCalnorixText As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            mobjPartyUltimateConsignee.PostalZone = Trim(myCalnorixText.Text)

        Catch ex As Exception
            MessageBox.Show("EndUser Postal Zone: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtEndUserSubentity_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEndUserSubentity.Validated
        Dim myCalnorixText As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            mobjPartyUltimateConsignee.CountrySubentity = Trim(myCalnorixText.Text)


        Catch ex As Exception
            MessageBox.Show("EndUser Country Subentity: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtEndUserSubentityCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEndUserSubentityCode.Validated
        Dim myCalnorixText As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            mobjPartyUltimateConsignee.CountrySubentityCode = Trim(myCalnorixText.Text)

        Catch ex As Exception
            MessageBox.Show("EndUser Country Subentity Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtEndUserCityName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtEndUserCityName.Validated
        Dim myCalnorixText As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            mobjPartyUltimateConsignee.CityName = Trim(myCalnorixText.Text)

        Catch ex As Exception
            MessageBox.Show("EndUser City Name: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

#End Region

#Region "State Change"

    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Dim strCtlProperty As String
        Dim strModaliaState As String
        Dim strCtlProState As String
        Try
            strModaliaState = sender
            strCtlProperty = ""
            strCtlProState = ""

            ' A blank sender leaves both parts empty, so no Case matches and nothing changes.
            If Len(Trim(strModaliaState)) > 0 Then
                ' The sender is a "Property=State" string. InStr is 1-based, so its result is both
                ' the Substring start just past "=" and the length before it. For
                ' "ConsigneeParty=Mandatory", InStr gives 15, the state is "Mandatory" and the
                ' property is "ConsigneeParty". A string with no "=" makes the length -1, which
                ' throws and is reported by the catch below.
                strCtlProState = strModaliaState.Substring(InStr(1, strModaliaState, "="))
                strCtlProperty = strModaliaState.Substring(0, InStr(1, strModaliaState, "=") - 1)
            End If

            Select Case strCtlProperty
                Case "OutwardCarrierParty"
                    ' On Disable the values are cleared before the short code is disabled. Any
                    ' other state makes the short code Optional, never Mandatory, while the other
                    ' fields take the state as sent.
                    If strCtlProState = "Disable" Then
                        Call Clear_Values_OutCarrierParty()
                        Call Field.ChangeState(cmbOutCarrierShortCode, strCtlProState)
                    Else
                        Call Field.ChangeState(cmbOutCarrierShortCode, "Optional")
                    End If
                    Call Field.ChangeState(cmbOutCarrierCRNumber, strCtlProState)
                    Call Field.ChangeState(cmbOutCarrierName1, strCtlProState)

                Case "ConsigneeParty"
                    If strCtlProState = "Disable" Then
                        Call Clear_Values_ConsigneeParty()
                        Call Field.ChangeState(cmbConsigneeShortCode, strCtlProState)

                    Else
                        Call Field.ChangeState(cmbConsigneeShortCode, "Optional")
                    End If
                    Call Field.ChangeState(cmbConsigneeName1, strCtlProState)
                    Call Field.ChangeState(txtConsigneeAddress1, strCtlProState)
                    Call Field.ChangeState(cmbConsigneeCountryCode, strCtlProState)
                    ' This must come after the country code gets the incoming state. If the
                    ' consignee name or short code still holds text, Mandatory overrides that
                    ' state, even a Disable just applied.
                    If Len(Trim(cmbConsigneeName1.Text)) > 0 Or Len(Trim(cmbConsigneeShortCode.Text)) > 0 Then
                        Call Field.ChangeState(cmbConsigneeCountryCode, "Mandatory")
                    End If

                Case "EndUserParty"
                    If strCtlProState = "Disable" Then
                        Call Clear_Values_UltimateConsigneeParty()
                        Call Field.ChangeState(cmbUltimateConsigneeShortCode, strCtlProState)

                    Else
                        Call Field.ChangeState(cmbUltimateConsigneeShortCode, "Optional")
                    End If
                    Call Field.ChangeState(cmbUltimateConsigneeName1, strCtlProState)

                    ' The end user country code never takes the incoming state here. It is only
                    ' raised to Mandatory when a name is present.
                    If Len(Trim(cmbUltimateConsigneeName1.Text)) > 0 Then
                        Call Field.ChangeState(cmbEndUserCountryCode, "Mandatory")
                    End If

            End Select

            strCtlProState = Nothing
            strCtlProperty = Nothing


        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Party02B-StateChange: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub


#End Region


End Class
