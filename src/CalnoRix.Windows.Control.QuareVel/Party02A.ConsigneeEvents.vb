Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities
Imports QuareVel.UC
Imports QuareVel.Business.Rules
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports TradEConnectDC

Partial Public Class Party02A
    Inherits CalnoRix.Windows.Control.Base.PaneCaption


#Region " Procedure Local Variable "

#End Region

#Region " Controls "

#End Region

#Region "Party Consignee"

    ''' <summary>
    ''' Runs when the short code box loses focus after validation. It looks the code up as a
    ''' registered trader and either fills every consignee field from that record or clears them
    ''' all. A blank code also clears them all.
    ''' </summary>
    Private Sub cmbConsigneeShortCode_Validate(ByVal sender As Object, ByVal e As EventArgs) Handles cmbConsigneeShortCode.Validated

        Dim pobjTraderCode As IPartyTrader
        Dim pobjTraderData As structPartyTrader
        Dim pstrCompanyName1 As String
        Dim pstrCompanyName2 As String
        Dim pstrCompanyAddress1 As String
        Dim pstrCompanyAddress2 As String

        Dim objCL As CalnoRixComboBox = sender
        Try
            mobjPartyConsignee.ShortCode = objCL.Text

            ' Len returns an Integer, which Visual Basic treats as True when it is nonzero. This
            ' means any text that is not all whitespace takes the lookup path.
            If Len(objCL.Text.Trim) Then
                pobjTraderCode = New TradEConnectDC.PartyTraderDC
                pobjTraderData = pobjTraderCode.LoadRecordByShCd(objCL.Text)
                pobjTraderCode = Nothing
                ' A record counts as found only when InhouseShortCode is set, so only this field
                ' decides between filling and clearing.
                If Not pobjTraderData.InhouseShortCode Is Nothing Then
                    mobjPartyConsignee.PartyName1 = pobjTraderData.CompanyName1
                    mobjPartyConsignee.PartyName2 = pobjTraderData.CompanyName2
                    mobjPartyConsignee.PartyAddress1 = pobjTraderData.CompanyAddress1
                    mobjPartyConsignee.PartyAddress2 = pobjTraderData.CompanyAddress2
                    mobjPartyConsignee.PartyAddress3 = pobjTraderData.CompanyAddress3
                    mobjPartyConsignee.CityName = pobjTraderData.CityName
                    mobjPartyConsignee.CountrySubentityCode = pobjTraderData.CountrySubentityCode
                    mobjPartyConsignee.CountrySubentity = pobjTraderData.CountrySubentity
                    mobjPartyConsignee.PostalZone = pobjTraderData.PostalZone
                    mobjPartyConsignee.CountryCode = pobjTraderData.CountryCode

                    cmbConsigneeShortCode.Text = mobjPartyConsignee.ShortCode

                    pstrCompanyName1 = mobjPartyConsignee.PartyName1
                    ' The name and address boxes show at most 35 characters. A 40-character
                    ' CompanyName1 displays as its first 35, while PartyName1 keeps all 40 until
                    ' the Name 1 box is validated again. Len returns 0 for Nothing, so a missing
                    ' name skips the clip.
                    If Len(pstrCompanyName1) > 35 Then
                        pstrCompanyName1 = pstrCompanyName1.Substring(0, 35)
                    End If
                    cmbConsigneeName1.Text = pstrCompanyName1

                    pstrCompanyName2 = mobjPartyConsignee.PartyName2
                    If Len(pstrCompanyName2) > 35 Then
                        pstrCompanyName2 = pstrCompanyName2.Substring(0, 35)
                    End If
                    txtConsigneeName2.Text = pstrCompanyName2

                    pstrCompanyAddress1 = mobjPartyConsignee.PartyAddress1
                    If pstrCompanyAddress1.Length > 35 Then
                        pstrCompanyAddress1 = pstrCompanyAddress1.Substring(0, 35)
                    End If
                    txtConsigneeAddress1.Text = pstrCompanyAddress1

                    pstrCompanyAddress2 = mobjPartyConsignee.PartyAddress2
                    If pstrCompanyAddress2.Length > 35 Then
                        pstrCompanyAddress2 = pstrCompanyAddress2.Substring(0, 35)
                    End If
                    txtConsigneeAddress2.Text = pstrCompanyAddress2

                    txtConsigneeCityName.Text = mobjPartyConsignee.CityName
                    txtConsigneeSubentity.Text = mobjPartyConsignee.CountrySubentity
                    txtConsigneeSubentityCode.Text = mobjPartyConsignee.CountrySubentityCode
                    txtConsigneePostalZone.Text = mobjPartyConsignee.PostalZone
                    cmbConsigneeCountryCode.Text = mobjPartyConsignee.CountryCode
                Else
                    ' An unknown code leaves no trace of an earlier party. Every field on the
                    ' party object and every box is reset to an empty string, including the short
                    ' code box itself.
                    mobjPartyConsignee.PartyName1 = ""
                    mobjPartyConsignee.PartyName2 = ""
                    mobjPartyConsignee.PartyAddress1 = ""
                    mobjPartyConsignee.PartyAddress2 = ""
                    mobjPartyConsignee.PartyAddress3 = ""
                    mobjPartyConsignee.CityName = ""
                    mobjPartyConsignee.CountrySubentityCode = ""
                    mobjPartyConsignee.CountrySubentity = ""
                    mobjPartyConsignee.PostalZone = ""
                    mobjPartyConsignee.CountryCode = ""

                    mobjPartyConsignee.ShortCode = ""
                    objCL.Text = ""

                    cmbConsigneeName1.Text = mobjPartyConsignee.PartyName1
                    txtConsigneeName2.Text = mobjPartyConsignee.PartyName2
                    txtConsigneeAddress1.Text = mobjPartyConsignee.PartyAddress1
                    txtConsigneeAddress2.Text = mobjPartyConsignee.PartyAddress2
                    txtConsigneeCityName.Text = mobjPartyConsignee.CityName
                    txtConsigneeSubentity.Text = mobjPartyConsignee.CountrySubentity
                    txtConsigneeSubentityCode.Text = mobjPartyConsignee.CountrySubentityCode
                    txtConsigneePostalZone.Text = mobjPartyConsignee.PostalZone
                    cmbConsigneeCountryCode.Text = mobjPartyConsignee.CountryCode
                End If

            Else
                mobjPartyConsignee.PartyName1 = ""
                mobjPartyConsignee.PartyName2 = ""
                mobjPartyConsignee.PartyAddress1 = ""
                mobjPartyConsignee.PartyAddress2 = ""
                mobjPartyConsignee.PartyAddress3 = ""
                mobjPartyConsignee.CityName = ""
                mobjPartyConsignee.CountrySubentityCode = ""
                mobjPartyConsignee.CountrySubentity = ""
                mobjPartyConsignee.PostalZone = ""
                mobjPartyConsignee.CountryCode = ""

                objCL.Text = ""

                cmbConsigneeName1.Text = mobjPartyConsignee.PartyName1
                txtConsigneeName2.Text = mobjPartyConsignee.PartyName2
                txtConsigneeAddress1.Text = mobjPartyConsignee.PartyAddress1
                txtConsigneeAddress2.Text = mobjPartyConsignee.PartyAddress2
                txtConsigneeCityName.Text = mobjPartyConsignee.CityName
                txtConsigneeSubentity.Text = mobjPartyConsignee.CountrySubentity
                txtConsigneeSubentityCode.Text = mobjPartyConsignee.CountrySubentityCode
                txtConsigneePostalZone.Text = mobjPartyConsignee.PostalZone
                cmbConsigneeCountryCode.Text = mobjPartyConsignee.CountryCode
            End If

            ' The country code becomes mandatory once a name or short code is present. Nothing in
            ' this class switches it back, so clearing both fields later leaves the flag in place.
            If Len(Trim(cmbConsigneeName1.Text)) > 0 Or Len(Trim(cmbConsigneeShortCode.Text)) > 0 Then
                Call Field.ChangeState(Me.cmbConsigneeCountryCode, "Mandatory")
            End If

        Catch ex As Exception
            ' Every handler reports errors the same way. It shows the message, writes a local log
            ' only for Windows administrators, and always writes to the error database.
            MessageBox.Show("Consignee Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the Name 1 pick list from the database each time it opens. Any text typed so far is
    ''' saved as PartyName1 first.
    ''' </summary>
    Private Sub cmbConsigneeName1_DropDown(ByVal sender As Object, ByVal e As EventArgs) Handles cmbConsigneeName1.DropDown

        Dim pdtbSource As DataTable

        Dim pobjTraderCode As IPartyTrader
        Dim pobjDataSet As DataSet
        Dim objCL As CalnoRixComboBox = sender
        pdtbSource = Nothing
        Try
            If Len(objCL.Text.Trim) Then
                mobjPartyConsignee.PartyName1 = objCL.Text
            End If
            pobjTraderCode = New TradEConnectDC.PartyTraderDC
            pobjDataSet = pobjTraderCode.LoadProxyBy35CompanyName1()
            pobjTraderCode = Nothing

            If pdtbSource Is Nothing Then
                pdtbSource = pobjDataSet.Tables(0)
            End If

            ' The old items are cleared before the loading mode and sources are switched. This
            ' stops entries from an earlier load from mixing with the new table.
            cmbConsigneeName1.Items.Clear()
            cmbConsigneeName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataBase
            cmbConsigneeName1.SourceDataString = mastrPartyName
            cmbConsigneeName1.SourceDataTable = pdtbSource
            cmbConsigneeName1.Invalidate()
        Catch ex As Exception
            MessageBox.Show("Consignee Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs when the Name 1 box loses focus after validation. It looks the trader up by
    ''' CompanyName1 and fills the other fields, including the short code. When there is no match,
    ''' it asks whether this is a new party.
    ''' </summary>
    Private Sub cmbConsigneeName1_Validate(ByVal sender As Object, ByVal e As EventArgs) Handles cmbConsigneeName1.Validated

        Dim pobjTraderCode As IPartyTrader
        Dim pobjTraderData As structPartyTrader
        Dim pstrCompanyAddress1 As String
        Dim pstrCompanyAddress2 As String

        Dim objCL As CalnoRixComboBox = sender
        Try
            mobjPartyConsignee.PartyName1 = objCL.Text
            If Len(objCL.Text.Trim) Then
                pobjTraderCode = New TradEConnectDC.PartyTraderDC
                pobjTraderData = pobjTraderCode.LoadRecordByCompanyName1(objCL.Text)
                pobjTraderCode = Nothing
                ' A match is detected by CompanyName1 being set. The short code path tests
                ' InhouseShortCode instead.
                If Not pobjTraderData.CompanyName1 Is Nothing Then
                    mobjPartyConsignee.PartyName2 = pobjTraderData.CompanyName2
                    mobjPartyConsignee.PartyAddress1 = pobjTraderData.CompanyAddress1
                    mobjPartyConsignee.PartyAddress2 = pobjTraderData.CompanyAddress2
                    mobjPartyConsignee.ShortCode = pobjTraderData.InhouseShortCode
                    mobjPartyConsignee.CityName = pobjTraderData.CityName
                    mobjPartyConsignee.CountrySubentityCode = pobjTraderData.CountrySubentityCode
                    mobjPartyConsignee.CountrySubentity = pobjTraderData.CountrySubentity
                    mobjPartyConsignee.PostalZone = pobjTraderData.PostalZone
                    mobjPartyConsignee.CountryCode = pobjTraderData.CountryCode

                    cmbConsigneeShortCode.Text = mobjPartyConsignee.ShortCode
                    txtConsigneeName2.Text = mobjPartyConsignee.PartyName2

                    pstrCompanyAddress1 = mobjPartyConsignee.PartyAddress1
                    If pstrCompanyAddress1.Length > 35 Then
                        pstrCompanyAddress1 = pstrCompanyAddress1.Substring(0, 35)
                    End If
                    txtConsigneeAddress1.Text = pstrCompanyAddress1

                    pstrCompanyAddress2 = mobjPartyConsignee.PartyAddress2
                    If pstrCompanyAddress2.Length > 35 Then
                        pstrCompanyAddress2 = pstrCompanyAddress2.Substring(0, 35)
                    End If
                    txtConsigneeAddress2.Text = pstrCompanyAddress2

                    txtConsigneeCityName.Text = mobjPartyConsignee.CityName
                    txtConsigneeSubentity.Text = mobjPartyConsignee.CountrySubentity
                    txtConsigneeSubentityCode.Text = mobjPartyConsignee.CountrySubentityCode
                    txtConsigneePostalZone.Text = mobjPartyConsignee.PostalZone
                    cmbConsigneeCountryCode.Text = mobjPartyConsignee.CountryCode
                Else
                    ' Focus moves to Name 2 before the prompt. Answering Yes keeps the typed Name
                    ' 1 and the existing field values, so entry of a new party continues from Name
                    ' 2.
                    Call Me.txtConsigneeName2.Focus()
                    ' Answering No discards the typed name and clears every stored and displayed
                    ' consignee field.
                    If MessageBox.Show("The Party is not found in Party Code Maintenance.  Is this a new Party?", "Party Not Found", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                        objCL.Text = ""
                        mobjPartyConsignee.ShortCode = ""
                        mobjPartyConsignee.PartyName1 = ""
                        mobjPartyConsignee.PartyName2 = ""
                        mobjPartyConsignee.PartyAddress1 = ""
                        mobjPartyConsignee.PartyAddress2 = ""
                        mobjPartyConsignee.PartyAddress3 = ""
                        mobjPartyConsignee.CityName = ""
                        mobjPartyConsignee.CountrySubentityCode = ""
                        mobjPartyConsignee.CountrySubentity = ""
                        mobjPartyConsignee.PostalZone = ""
                        mobjPartyConsignee.CountryCode = ""

                        cmbConsigneeShortCode.Text = mobjPartyConsignee.ShortCode
                        cmbConsigneeName1.Text = mobjPartyConsignee.PartyName1
                        txtConsigneeName2.Text = mobjPartyConsignee.PartyName2
                        txtConsigneeAddress1.Text = mobjPartyConsignee.PartyAddress1
                        txtConsigneeAddress2.Text = mobjPartyConsignee.PartyAddress2
                        txtConsigneeCityName.Text = mobjPartyConsignee.CityName
                        txtConsigneeSubentity.Text = mobjPartyConsignee.CountrySubentity
                        txtConsigneeSubentityCode.Text = mobjPartyConsignee.CountrySubentityCode
                        txtConsigneePostalZone.Text = mobjPartyConsignee.PostalZone
                        cmbConsigneeCountryCode.Text = mobjPartyConsignee.CountryCode
                    End If
                End If
            Else
                mobjPartyConsignee.PartyName1 = ""
                mobjPartyConsignee.PartyName2 = ""
                mobjPartyConsignee.PartyAddress1 = ""
                mobjPartyConsignee.PartyAddress2 = ""
                mobjPartyConsignee.PartyAddress3 = ""
                mobjPartyConsignee.CityName = ""
                mobjPartyConsignee.CountrySubentityCode = ""
                mobjPartyConsignee.CountrySubentity = ""
                mobjPartyConsignee.PostalZone = ""
                mobjPartyConsignee.CountryCode = ""

                cmbConsigneeShortCode.Text = mobjPartyConsignee.ShortCode
                txtConsigneeName2.Text = mobjPartyConsignee.PartyName2
                txtConsigneeAddress1.Text = mobjPartyConsignee.PartyAddress1
                txtConsigneeAddress2.Text = mobjPartyConsignee.PartyAddress2
                txtConsigneeCityName.Text = mobjPartyConsignee.CityName
                txtConsigneeSubentity.Text = mobjPartyConsignee.CountrySubentity
                txtConsigneeSubentityCode.Text = mobjPartyConsignee.CountrySubentityCode
                txtConsigneePostalZone.Text = mobjPartyConsignee.PostalZone
                cmbConsigneeCountryCode.Text = mobjPartyConsignee.CountryCode
            End If
            ' Once a name or short code is present, the name path marks both Address 1 and the
            ' country code as mandatory. The short code path marks only the country code.
            If Len(Trim(cmbConsigneeName1.Text)) > 0 Or Len(Trim(cmbConsigneeShortCode.Text)) > 0 Then
                Call Field.ChangeState(Me.txtConsigneeAddress1, "Mandatory")
                Call Field.ChangeState(Me.cmbConsigneeCountryCode, "Mandatory")
            End If

        Catch ex As Exception
            MessageBox.Show("Consignee Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Name 2 is clipped to 35 characters before it is stored, so a pasted 50-character value keeps
    ''' only its first 35.
    ''' </summary>
    Private Sub txtConsigneeName2_Validate(ByVal sender As Object, ByVal e As EventArgs) Handles txtConsigneeName2.Validated

        Dim pstrCompanyName2 As String

        Dim objCL As CalnoRixTextBox = sender
        Try
            pstrCompanyName2 = objCL.Text
            If Len(pstrCompanyName2) > 35 Then
                pstrCompanyName2 = pstrCompanyName2.Substring(0, 35)
            End If
            mobjPartyConsignee.PartyName2 = pstrCompanyName2

        Catch ex As Exception
            MessageBox.Show("Consignee Name 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Address 1 is stored exactly as typed, with no trim and no 35-character clip. The clip
    ''' applies only when the box is filled from a trader record.
    ''' </summary>
    Private Sub txtConsigneeAddress1_Validate(ByVal sender As Object, ByVal e As EventArgs) Handles txtConsigneeAddress1.Validated

        Dim objCL As CalnoRixTextBox = sender
        Try
            mobjPartyConsignee.PartyAddress1 = objCL.Text

        Catch ex As Exception
            MessageBox.Show("Consignee Address 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    Private Sub txtConsigneeAddress2_Validate(ByVal sender As Object, ByVal e As EventArgs) Handles txtConsigneeAddress2.Validated

        Dim objCL As CalnoRixTextBox = sender
        Try
            mobjPartyConsignee.PartyAddress2 = objCL.Text

        Catch ex As Exception
            MessageBox.Show("Consignee Address 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Skipped when no party object exists. Blank or whitespace-only input stores String.Empty, and
    ''' any other input is stored trimmed, so " MY " is saved as "MY".
    ''' </summary>
    Private Sub cmbConsigneeCountryCode_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles cmbConsigneeCountryCode.Validated

        Dim objCL As CalnoRixComboBox = sender
        Try
            If Not mobjPartyConsignee Is Nothing Then
                If Len(Trim(objCL.Text)) Then
                    mobjPartyConsignee.CountryCode = Trim(objCL.Text)
                Else
                    mobjPartyConsignee.CountryCode = String.Empty
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("Consignee Country Code : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the country list on every drop-down. Without a party object the box is cleared and no
    ''' list is loaded.
    ''' </summary>
    Private Sub cmbConsigneeCountryCode_DropDown(ByVal sender As Object, ByVal e As EventArgs) Handles cmbConsigneeCountryCode.DropDown

        Dim pstrFields() As String
        Dim pdtbSource As DataTable
        Dim pobjCountryCode As ICountry
        Dim pobjDataSet As DataSet

        Dim objCL As CalnoRixComboBox = sender
        pdtbSource = Nothing
        pstrFields = Nothing
        Try
            If Not mobjPartyConsignee Is Nothing Then
                If Len(Trim(objCL.Text)) Then
                    mobjPartyConsignee.CountryCode = Trim(objCL.Text)
                End If

                pobjCountryCode = New TradEConnectDC.CountryDC
                pobjDataSet = pobjCountryCode.LoadProxy
                pobjCountryCode = Nothing

                If pdtbSource Is Nothing Then
                    pdtbSource = pobjDataSet.Tables(0)
                End If

                If pstrFields Is Nothing Then
                    ' String(1) sets the upper bound, giving two elements: the code column
                    ' followed by the name column.
                    pstrFields = New String(1) {"Country_Code", "Country_Name"}
                End If

                cmbConsigneeCountryCode.Items.Clear()
                cmbConsigneeCountryCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DataBase
                cmbConsigneeCountryCode.SourceDataString = pstrFields
                cmbConsigneeCountryCode.SourceDataTable = pdtbSource
                cmbConsigneeCountryCode.Invalidate()
            Else
                cmbConsigneeCountryCode.Text = ""
            End If
        Catch ex As Exception
            MessageBox.Show("Consignee Country Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The postal zone, subentity, subentity code and city name handlers each store the trimmed box
    ''' text and do nothing more.
    ''' </summary>
    Private Sub txtConsigneePostalZone_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtConsigneePostalZone.Validated

        Dim objCL As CalnoRixTextBox = sender
        Try
            mobjPartyConsignee.PostalZone = Trim(objCL.Text)

        Catch ex As Exception
            MessageBox.Show("Consignee City Name : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    Private Sub txtConsigneeSubentity_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtConsigneeSubentity.Validated

        Dim objCL As CalnoRixTextBox = sender
        Try
            mobjPartyConsignee.CountrySubentity = Trim(objCL.Text)

        Catch ex As Exception
            MessageBox.Show("Consignee City Name : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    Private Sub txtConsigneeSubentityCode_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtConsigneeSubentityCode.Validated

        Dim objCL As CalnoRixTextBox = sender
        Try
            mobjPartyConsignee.CountrySubentityCode = Trim(objCL.Text)

        Catch ex As Exception
            MessageBox.Show("Consignee City Name : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    Private Sub txtConsigneeCityName_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtConsigneeCityName.Validated

        Dim objCL As CalnoRixTextBox = sender
        Try
            mobjPartyConsignee.CityName = Trim(objCL.Text)

        Catch ex As Exception
            MessageBox.Show("Consignee City Name : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

#End Region

End Class
