Imports CalnoRix.Windows.Control.Base
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Partial Public Class Party02C
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region " Exporter : Please Refer To TradeEshp.DLL  "

    ' -- Exporter's CompanyName1
    Private Sub cmbExporterName1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbExporterName1.Validated
        ' Looks up the exporter by Name 1 and copies the stored party into both the exporter model
        ' and the screen. The model is updated first, then the controls are filled from it, so
        ' both always show the same values after this handler.
        Dim objCalnoRixComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Try
            ' Name 1 is stored exactly as typed, including blanks, before any lookup. This happens
            ' whether or not the lookup later finds a party.
            mobjPartyExporter.PartyName1 = objCalnoRixComboBox.Text
            ' A blank or whitespace-only name skips the lookup and clears every other exporter
            ' field, so details from an earlier party never stay behind.
            If Len(objCalnoRixComboBox.Text.Trim) <> 0 Then
                Dim objBIPartyTrader As IPartyTrader = New TradEConnectDC.PartyTraderDC
                ' The lookup uses the untrimmed text. A name with trailing spaces is passed as it
                ' stands.
                Dim objstructPartyTrader As structPartyTrader = objBIPartyTrader.LoadRecordByCompanyName1(objCalnoRixComboBox.Text)
                objBIPartyTrader = Nothing
                ' A party counts as found only when InhouseShortCode is set. Every other field of
                ' the result is ignored when it is not.
                If objstructPartyTrader.InhouseShortCode IsNot Nothing Then
                    mobjPartyExporter.ShortCode = objstructPartyTrader.InhouseShortCode
                    mobjPartyExporter.PartyCRNumber = objstructPartyTrader.CompanyCRNumber
                    mobjPartyExporter.PartyName2 = objstructPartyTrader.CompanyName2
                    mobjPartyExporter.PartyName3 = objstructPartyTrader.CompanyName3
                    mobjPartyExporter.PartyAddress1 = objstructPartyTrader.CompanyAddress1
                    mobjPartyExporter.PartyAddress2 = objstructPartyTrader.CompanyAddress2
                    mobjPartyExporter.PartyAddress3 = objstructPartyTrader.CompanyAddress3
                    mobjPartyExporter.CityName = objstructPartyTrader.CityName
                    mobjPartyExporter.CountrySubentity = objstructPartyTrader.CountrySubentity
                    mobjPartyExporter.CountrySubentityCode = objstructPartyTrader.CountrySubentityCode
                    mobjPartyExporter.PostalZone = objstructPartyTrader.PostalZone
                    mobjPartyExporter.CountryCode = objstructPartyTrader.CountryCode
                    cmbExporterShortCode.Text = mobjPartyExporter.ShortCode
                    cmbExporterCRNumber.Text = mobjPartyExporter.PartyCRNumber
                    txtExporterName2.Text = mobjPartyExporter.PartyName2
                    ' Address lines are cut to the first 35 characters for display only; the model
                    ' keeps the full stored value. For example, a 40-character address shows
                    ' characters 1 to 35.
                    Dim strLine1 As String = mobjPartyExporter.PartyAddress1
                    If strLine1.Length > 35 Then
                        strLine1 = strLine1.Substring(0, 35)
                    End If
                    txtExporterAddress1.Text = strLine1
                    Dim strLine2 As String = mobjPartyExporter.PartyAddress2
                    If strLine2.Length > 35 Then
                        strLine2 = strLine2.Substring(0, 35)
                    End If
                    txtExporterAddress2.Text = strLine2
                    txtExporterCityName.Text = mobjPartyExporter.CityName
                    txtExporterSubentity.Text = mobjPartyExporter.CountrySubentity
                    txtExporterSubentityCode.Text = mobjPartyExporter.CountrySubentityCode
                    txtExporterPostalZone.Text = mobjPartyExporter.PostalZone
                    cmbExporterCountryCode.Text = mobjPartyExporter.CountryCode
                Else
                    ' Focus moves to Name 2 before the question is asked. After a Yes answer,
                    ' entry continues there with the typed name kept.
                    txtExporterName2.Focus()
                    ' Answering Yes leaves the typed name and all other exporter fields as they
                    ' were. Only No clears them along with the name.
                    If MessageBox.Show("The Party is not found in Party Code Maintenance.  Is this a new Party?", "Party Not Found", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                        objCalnoRixComboBox.Text = ""
                        mobjPartyExporter.PartyName1 = ""
                        mobjPartyExporter.ShortCode = ""
                        mobjPartyExporter.PartyName3 = ""
                        mobjPartyExporter.PartyCRNumber = ""
                        mobjPartyExporter.PartyName2 = ""
                        mobjPartyExporter.PartyAddress1 = ""
                        mobjPartyExporter.PartyAddress2 = ""
                        mobjPartyExporter.PartyAddress3 = ""
                        mobjPartyExporter.CityName = ""
                        mobjPartyExporter.CountrySubentityCode = ""
                        mobjPartyExporter.CountrySubentity = ""
                        mobjPartyExporter.PostalZone = ""
                        mobjPartyExporter.CountryCode = ""
                        cmbExporterShortCode.Text = mobjPartyExporter.ShortCode
                        cmbExporterCRNumber.Text = mobjPartyExporter.PartyCRNumber
                        txtExporterName2.Text = mobjPartyExporter.PartyName2
                        txtExporterAddress1.Text = mobjPartyExporter.PartyAddress1
                        txtExporterAddress2.Text = mobjPartyExporter.PartyAddress2
                        txtExporterCityName.Text = mobjPartyExporter.CityName
                        txtExporterSubentity.Text = mobjPartyExporter.CountrySubentity
                        txtExporterSubentityCode.Text = mobjPartyExporter.CountrySubentityCode
                        txtExporterPostalZone.Text = mobjPartyExporter.PostalZone
                        cmbExporterCountryCode.Text = mobjPartyExporter.CountryCode
                    End If
                End If
            Else
                ' Name 1 was already set to the blank text above, so only the dependent fields are
                ' reset here.
                mobjPartyExporter.ShortCode = ""
                mobjPartyExporter.PartyName3 = ""
                mobjPartyExporter.PartyCRNumber = ""
                mobjPartyExporter.PartyName2 = ""
                mobjPartyExporter.PartyAddress1 = ""
                mobjPartyExporter.PartyAddress2 = ""
                mobjPartyExporter.PartyAddress3 = ""
                mobjPartyExporter.CityName = ""
                mobjPartyExporter.CountrySubentityCode = ""
                mobjPartyExporter.CountrySubentity = ""
                mobjPartyExporter.PostalZone = ""
                mobjPartyExporter.CountryCode = ""
                cmbExporterShortCode.Text = mobjPartyExporter.ShortCode
                cmbExporterCRNumber.Text = mobjPartyExporter.PartyCRNumber
                txtExporterName2.Text = mobjPartyExporter.PartyName2
                txtExporterAddress1.Text = mobjPartyExporter.PartyAddress1
                txtExporterAddress2.Text = mobjPartyExporter.PartyAddress2
                txtExporterCityName.Text = mobjPartyExporter.CityName
                txtExporterSubentity.Text = mobjPartyExporter.CountrySubentity
                txtExporterSubentityCode.Text = mobjPartyExporter.CountrySubentityCode
                txtExporterPostalZone.Text = mobjPartyExporter.PostalZone
                cmbExporterCountryCode.Text = mobjPartyExporter.CountryCode
            End If
        Catch ex As Exception
            ' Every handler in this pane follows the same order. It shows the message first, then
            ' writes a local log for administrators only, then writes to the error database for
            ' every user.
            MessageBox.Show("Exporter Name 1: " & ex.Message & ". Error has been logged")

            ' The local log runs only when the Windows user is in the built-in Administrators
            ' role. The error database call below runs regardless of role.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores Name 2 from the text box. Text longer than 35 characters is cut to 35 in the model
    ''' only; the text box still shows the full entry.
    ''' </summary>
    Private Sub txtExporterName2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExporterName2.Validated
        Dim objCalnoRixTextBox As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            mobjPartyExporter.PartyName2 = objCalnoRixTextBox.Text
            ' Len returns 0 for Nothing, so an empty value passes this check without calling
            ' Substring.
            If Len(mobjPartyExporter.PartyName2) > 35 Then
                Dim strExporterName2 As String = mobjPartyExporter.PartyName2.Substring(0, 35)
                mobjPartyExporter.PartyName2 = strExporterName2
            End If
        Catch ex As Exception
            MessageBox.Show("Exporter Name 2: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtExporterAddress1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExporterAddress1.Validated
        Dim objCalnoRixTextBox As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            ' Address 1 is stored as typed, with no trim and no length cut. Only the lookup path
            ' shortens it.
            mobjPartyExporter.PartyAddress1 = objCalnoRixTextBox.Text
        Catch ex As Exception
            MessageBox.Show("Exporter Address 1: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtExporterAddress2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExporterAddress2.Validated
        Dim objCalnoRixTextBox As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            mobjPartyExporter.PartyAddress2 = objCalnoRixTextBox.Text
        Catch ex As Exception
            MessageBox.Show("Exporter Address 2: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtExporterAddress3_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objCalnoRixTextBox As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            ' Address 3 is stored only when the header's WithCOIndicator is set. Otherwise the
            ' typed text is dropped and the model keeps its previous value.
            If mobjHeader.WithCOIndicator Then
                mobjPartyExporter.PartyAddress3 = objCalnoRixTextBox.Text
            End If
        Catch ex As Exception
            MessageBox.Show("Exporter Address 3: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtExporterCityName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExporterCityName.Validated
        Dim objCalnoRixTextBox As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            ' City, subentity, subentity code and postal zone are stored trimmed. Leading and
            ' trailing blanks never reach the model.
            mobjPartyExporter.CityName = Trim(objCalnoRixTextBox.Text)
        Catch ex As Exception
            MessageBox.Show("Exporter City Name: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtExporterSubentityCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExporterSubentityCode.Validated
        Dim objCalnoRixTextBox As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            mobjPartyExporter.CountrySubentityCode = Trim(objCalnoRixTextBox.Text)
        Catch ex As Exception
            MessageBox.Show("Exporter Country Subentity Code: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtExporterSubentity_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExporterSubentity.Validated
        Dim objCalnoRixTextBox As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            mobjPartyExporter.CountrySubentity = Trim(objCalnoRixTextBox.Text)
        Catch ex As Exception
            MessageBox.Show("Exporter Country Subentity: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtExporterPostalZone_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExporterPostalZone.Validated
        Dim objCalnoRixTextBox As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            mobjPartyExporter.PostalZone = Trim(objCalnoRixTextBox.Text)
        Catch ex As Exception
            MessageBox.Show("Exporter Postal Zone: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the full country list each time the list opens, so the list always reflects the
    ''' current table.
    ''' </summary>
    Private Sub cmbExporterCountryCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbExporterCountryCode.DropDown
        Dim objCalnoRixComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)

        Dim dt1 As DataTable = Nothing
        Try
            ' With no exporter model, no list is loaded and the box is cleared.
            If Not mobjPartyExporter Is Nothing Then
                ' A typed code is saved before the list is rebuilt, so it is not lost when the
                ' items are cleared. Blank text leaves the stored code unchanged.
                If Len(Trim(objCalnoRixComboBox.Text)) <> 0 Then
                    mobjPartyExporter.CountryCode = Trim(objCalnoRixComboBox.Text)
                End If

                Dim objBICountry As ICountry = New TradEConnectDC.CountryDC
                ' Only the first table of the returned set is bound.
                Dim ds1 As DataSet = CType(objBICountry, IBaseInterface).LoadProxy
                objBICountry = Nothing
                If dt1 Is Nothing Then
                    dt1 = ds1.Tables(0)
                End If
                If mastrCountry Is Nothing Then
                    mastrCountry = New String() {"Country_Code", "Country_Name"}
                End If
                ' Items are cleared before rebinding so entries from earlier drop-downs do not
                ' pile up.
                cmbExporterCountryCode.Items.Clear()
                cmbExporterCountryCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.ComboNONORMALIZZATO
                cmbExporterCountryCode.SourceDataString = mastrCountry
                cmbExporterCountryCode.SourceDataTable = dt1
                cmbExporterCountryCode.Invalidate()
            Else
                cmbExporterCountryCode.Text = ""
            End If
        Catch exp As Exception
            MessageBox.Show("Exporter Country Code: " & exp.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If

            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the country code when focus leaves the box. The value is trimmed, and blank or
    ''' whitespace-only text becomes String.Empty. Nothing is stored when there is no exporter
    ''' model.
    ''' </summary>
    Private Sub cmbExporterCountryCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbExporterCountryCode.Validated
        Dim objCalnoRixComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Try
            If Not mobjPartyExporter Is Nothing Then
                If Len(Trim(objCalnoRixComboBox.Text)) <> 0 Then
                    mobjPartyExporter.CountryCode = Trim(objCalnoRixComboBox.Text)
                Else
                    mobjPartyExporter.CountryCode = String.Empty
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Exporter Country Code: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

#End Region

#Region " Consignee : Please Refer To TradeEshp.DLL "

    ''' <summary>
    ''' Reloads the full party list each time the short-code list opens.
    ''' </summary>
    Private Sub cmbConsigneeShortCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbConsigneeShortCode.DropDown
        Dim objCalnoRixComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)

        Dim dt1 As DataTable = Nothing
        Try
            ' A typed short code is saved before the list is rebuilt. It is stored untrimmed, and
            ' blank text leaves the stored code unchanged.
            If Len(objCalnoRixComboBox.Text.Trim) <> 0 Then
                mobjPartyConsignee.ShortCode = objCalnoRixComboBox.Text
            End If

            Dim objBIPartyTrader As IPartyTrader = New TradEConnectDC.PartyTraderDC
            Dim ds1 As DataSet = CType(objBIPartyTrader, IBaseInterface).LoadProxy
            objBIPartyTrader = Nothing
            If dt1 Is Nothing Then
                dt1 = ds1.Tables(0)
            End If
            ' Items are cleared before rebinding so entries from earlier drop-downs do not pile
            ' up.
            cmbConsigneeShortCode.Items.Clear()
            cmbConsigneeShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.ComboNONORMALIZZATO
            cmbConsigneeShortCode.SourceDataString = mastrPartyShortCode
            cmbConsigneeShortCode.SourceDataTable = dt1
            cmbConsigneeShortCode.Invalidate()
        Catch exp As Exception
            MessageBox.Show("Consignee Short Code: " & exp.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If

            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the consignee by short code and fills the consignee model and screen from the
    ''' stored party.
    ''' </summary>
    Private Sub cmbConsigneeShortCode_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbConsigneeShortCode.Validated
        Dim objCalnoRixComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Try
            ' The short code is stored as typed, blanks included, and is kept even when no party
            ' matches.
            mobjPartyConsignee.ShortCode = objCalnoRixComboBox.Text
            If Len(objCalnoRixComboBox.Text.Trim) <> 0 Then
                Dim objBIPartyTrader As IPartyTrader = New TradEConnectDC.PartyTraderDC
                ' The lookup uses the untrimmed text.
                Dim objstructPartyTrader As structPartyTrader = objBIPartyTrader.LoadRecordByShCd(objCalnoRixComboBox.Text)
                objBIPartyTrader = Nothing
                ' A party counts as found only when CompanyName1 is set.
                If objstructPartyTrader.CompanyName1 IsNot Nothing Then
                    mobjPartyConsignee.PartyName1 = objstructPartyTrader.CompanyName1
                    mobjPartyConsignee.PartyName2 = objstructPartyTrader.CompanyName2
                    mobjPartyConsignee.PartyAddress1 = objstructPartyTrader.CompanyAddress1
                    mobjPartyConsignee.PartyAddress2 = objstructPartyTrader.CompanyAddress2
                    mobjPartyConsignee.PartyAddress3 = objstructPartyTrader.CompanyAddress3
                    mobjPartyConsignee.CityName = objstructPartyTrader.CityName
                    mobjPartyConsignee.CountrySubentityCode = objstructPartyTrader.CountrySubentityCode
                    mobjPartyConsignee.CountrySubentity = objstructPartyTrader.CountrySubentity
                    mobjPartyConsignee.PostalZone = objstructPartyTrader.PostalZone
                    mobjPartyConsignee.CountryCode = objstructPartyTrader.CountryCode
                    ' Names and address lines are cut to the first 35 characters for display only;
                    ' the model keeps the full values. For example, a 50-character name shows
                    ' characters 1 to 35.
                    Dim strConsigneeName1 As String = mobjPartyConsignee.PartyName1
                    If Len(strConsigneeName1) > 35 Then
                        strConsigneeName1 = strConsigneeName1.Substring(0, 35)
                    End If
                    cmbConsigneeName1.Text = strConsigneeName1
                    Dim strConsigneeName2 As String = mobjPartyConsignee.PartyName2
                    If Len(strConsigneeName2) > 35 Then
                        strConsigneeName2 = strConsigneeName2.Substring(0, 35)
                    End If
                    txtConsigneeName2.Text = strConsigneeName2
                    Dim strLine1 As String = mobjPartyConsignee.PartyAddress1
                    If strLine1.Length > 35 Then
                        strLine1 = strLine1.Substring(0, 35)
                    End If
                    txtConsigneeAddress1.Text = strLine1
                    Dim strLine2 As String = mobjPartyConsignee.PartyAddress2
                    If strLine2.Length > 35 Then
                        strLine2 = strLine2.Substring(0, 35)
                    End If
                    txtConsigneeAddress2.Text = strLine2
                    txtConsigneeCityName.Text = mobjPartyConsignee.CityName
                    txtConsigneeSubentity.Text = mobjPartyConsignee.CountrySubentity
                    txtConsigneeSubentityCode.Text = mobjPartyConsignee.CountrySubentityCode
                    txtConsigneePostalZone.Text = mobjPartyConsignee.PostalZone
                    cmbConsigneeCountryCode.Text = mobjPartyConsignee.CountryCode
                Else
                    ' An unknown short code clears every consignee field except the code itself.
                    ' Unlike the exporter lookup, no prompt offers to keep it as a new party.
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
                ' A blank short code clears the same fields as an unknown one.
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
            ' The country code becomes mandatory once a consignee name or short code is present.
            ' Nothing in this pane switches it back, so it stays mandatory after both are cleared.
            If Len(Trim(cmbConsigneeName1.Text)) > 0 Or Len(Trim(cmbConsigneeShortCode.Text)) > 0 Then
                Field.ChangeState(cmbConsigneeCountryCode, "Mandatory")
            End If
        Catch exp As Exception
            MessageBox.Show("Consignee Short Code: " & exp.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If

            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

#End Region

End Class
