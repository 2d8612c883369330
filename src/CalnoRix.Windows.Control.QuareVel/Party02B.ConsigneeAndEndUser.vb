Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports TradEConnectShared
Imports TradEConnectShared.Structures
Imports TradEConnectShared.Interfaces
Imports CalnoRix.Windows.Control.Base
Partial Public Class Party02B
    Inherits PaneCaption

    ''' <summary>
    ''' This runs after the Name 1 box passes validation. A known company fills the consignee
    ''' object and the boxes from the trading party record. An unknown one asks whether it is a
    ''' new party. A blank name clears everything.
    ''' </summary>
    Private Sub cmbConsigneeName1_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbConsigneeName1.Validated
        Dim cmbConsigneeName1 As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Try
            Me.mobjPartyConsignee.PartyName1 = cmbConsigneeName1.Text
            Dim strAddress1 As String
            Dim strAddress2 As String
            ' Len returns an Integer, and VB treats any nonzero value as True. A name of only
            ' spaces trims to length 0 and goes to the Else branch, which clears the party.
            ' "ACME" gives 4 and runs the lookup. The lookup itself uses the untrimmed text.
            If Len(cmbConsigneeName1.Text.Trim) Then
                Dim objPartyTrader As IPartyTrader = New PartyTraderDC
                Dim objPartyTraderRecord As structPartyTrader = objPartyTrader.LoadRecordByCompanyName1(cmbConsigneeName1.Text)
                objPartyTrader = Nothing
                ' A record whose CompanyName1 is Nothing counts as not found. Any other result
                ' is copied field by field, even when its other fields are Nothing.
                If objPartyTraderRecord.CompanyName1 IsNot Nothing Then
                    Me.mobjPartyConsignee.PartyName2 = objPartyTraderRecord.CompanyName2
                    Me.mobjPartyConsignee.PartyAddress1 = objPartyTraderRecord.CompanyAddress1
                    Me.mobjPartyConsignee.PartyAddress2 = objPartyTraderRecord.CompanyAddress2
                    Me.mobjPartyConsignee.PartyAddress3 = objPartyTraderRecord.CompanyAddress3
                    Me.mobjPartyConsignee.ShortCode = objPartyTraderRecord.InhouseShortCode
                    Me.mobjPartyConsignee.CityName = objPartyTraderRecord.CityName
                    Me.mobjPartyConsignee.CountrySubentityCode = objPartyTraderRecord.CountrySubentityCode
                    Me.mobjPartyConsignee.CountrySubentity = objPartyTraderRecord.CountrySubentity
                    Me.mobjPartyConsignee.PostalZone = objPartyTraderRecord.PostalZone
                    Me.mobjPartyConsignee.CountryCode = objPartyTraderRecord.CountryCode
                    Me.txtConsigneeName2.Text = Me.mobjPartyConsignee.PartyName2
                    strAddress1 = Me.mobjPartyConsignee.PartyAddress1
                    ' The 35-character cut applies only to what the box shows; PartyAddress1
                    ' keeps the full text. For example, a 50-character address shows only its
                    ' first 35 characters. If the user later leaves the box,
                    ' txtConsigneeAddress1_Validate copies the shortened text back into
                    ' PartyAddress1.
                    If strAddress1.Length > 35 Then
                        strAddress1 = strAddress1.Substring(0, 35)
                    End If
                    Me.txtConsigneeAddress1.Text = strAddress1
                    strAddress2 = Me.mobjPartyConsignee.PartyAddress2
                    If strAddress2.Length > 35 Then
                        strAddress2 = strAddress2.Substring(0, 35)
                    End If
                    Me.txtConsigneeAddress2.Text = strAddress2
                    Me.txtConsigneeCityName.Text = Me.mobjPartyConsignee.CityName
                    Me.txtConsigneeSubentity.Text = Me.mobjPartyConsignee.CountrySubentity
                    Me.txtConsigneeSubentityCode.Text = Me.mobjPartyConsignee.CountrySubentityCode
                    Me.txtConsigneePostalZone.Text = Me.mobjPartyConsignee.PostalZone
                    Me.cmbConsigneeCountryCode.Text = Me.mobjPartyConsignee.CountryCode
                Else
                    ' Focus goes to Name 2 whatever the answer is. On Yes nothing is cleared:
                    ' PartyName1 holds the typed name, and the other party fields keep
                    ' whatever they held before.
                    Me.txtConsigneeName2.Focus()
                    If MessageBox.Show("The Party is not found in Party Code Maintenance.  Is this a new Party?", "Party Not Found", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                        ' On No the typed name is removed from the box. Every party field,
                        ' short code included, is reset to empty so the object and the screen
                        ' agree.
                        cmbConsigneeName1.Text = ""
                        Me.mobjPartyConsignee.ShortCode = ""
                        Me.mobjPartyConsignee.PartyName1 = ""
                        Me.mobjPartyConsignee.PartyName2 = ""
                        Me.mobjPartyConsignee.PartyAddress1 = ""
                        Me.mobjPartyConsignee.PartyAddress2 = ""
                        Me.mobjPartyConsignee.PartyAddress3 = ""
                        Me.mobjPartyConsignee.CityName = ""
                        Me.mobjPartyConsignee.CountrySubentityCode = ""
                        Me.mobjPartyConsignee.CountrySubentity = ""
                        Me.mobjPartyConsignee.PostalZone = ""
                        Me.mobjPartyConsignee.CountryCode = ""
                        Me.cmbConsigneeShortCode.Text = Me.mobjPartyConsignee.ShortCode
                        Me.txtConsigneeName2.Text = Me.mobjPartyConsignee.PartyName2
                        Me.txtConsigneeAddress1.Text = Me.mobjPartyConsignee.PartyAddress1
                        Me.txtConsigneeAddress2.Text = Me.mobjPartyConsignee.PartyAddress2
                        Me.txtConsigneeCityName.Text = Me.mobjPartyConsignee.CityName
                        Me.txtConsigneeSubentity.Text = Me.mobjPartyConsignee.CountrySubentity
                        Me.txtConsigneeSubentityCode.Text = Me.mobjPartyConsignee.CountrySubentityCode
                        Me.txtConsigneePostalZone.Text = Me.mobjPartyConsignee.PostalZone
                        Me.cmbConsigneeCountryCode.Text = Me.mobjPartyConsignee.CountryCode
                    End If
                End If
            Else
                ' A blank name clears the whole consignee, short code included, but the name
                ' box itself is left as it is.
                Me.mobjPartyConsignee.ShortCode = ""
                Me.mobjPartyConsignee.PartyName1 = ""
                Me.mobjPartyConsignee.PartyName2 = ""
                Me.mobjPartyConsignee.PartyAddress1 = ""
                Me.mobjPartyConsignee.PartyAddress2 = ""
                Me.mobjPartyConsignee.PartyAddress3 = ""
                Me.mobjPartyConsignee.CityName = ""
                Me.mobjPartyConsignee.CountrySubentityCode = ""
                Me.mobjPartyConsignee.CountrySubentity = ""
                Me.mobjPartyConsignee.PostalZone = ""
                Me.mobjPartyConsignee.CountryCode = ""
                Me.cmbConsigneeShortCode.Text = Me.mobjPartyConsignee.ShortCode
                Me.txtConsigneeName2.Text = Me.mobjPartyConsignee.PartyName2
                Me.txtConsigneeAddress1.Text = Me.mobjPartyConsignee.PartyAddress1
                Me.txtConsigneeAddress2.Text = Me.mobjPartyConsignee.PartyAddress2
                Me.txtConsigneeCityName.Text = Me.mobjPartyConsignee.CityName
                Me.txtConsigneeSubentity.Text = Me.mobjPartyConsignee.CountrySubentity
                Me.txtConsigneeSubentityCode.Text = Me.mobjPartyConsignee.CountrySubentityCode
                Me.txtConsigneePostalZone.Text = Me.mobjPartyConsignee.PostalZone
                Me.cmbConsigneeCountryCode.Text = Me.mobjPartyConsignee.CountryCode
            End If
            ' This runs after every branch above. Address 1 and the country become Mandatory
            ' when either the name box or the short code box holds nonblank text. Nothing in
            ' this handler sets them back, so clearing the name leaves them Mandatory.
            If (Len(Trim(Me.cmbConsigneeName1.Text)) > 0 Or Len(Trim(Me.cmbConsigneeShortCode.Text)) > 0) Then
                Field.ChangeState(Me.txtConsigneeAddress1, "Mandatory")
                Field.ChangeState(Me.cmbConsigneeCountryCode, "Mandatory")
            End If
        Catch ex As Exception
            MessageBox.Show("Consignee Name 1: " & ex.Message & ". Error has been logged")
            ' Every error is shown to the user and written by ErrorDatabase.LogException.
            ' LogNoPrompt is added only when the Windows user is in the Administrator role.
            ' The message box is modal, so neither log call runs until the user dismisses it.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
#Region "Consignee Name 2"
    ''' <summary>
    ''' Name 2 and the two address fields are stored exactly as typed, untrimmed. City,
    ''' subentity, subentity code and postal zone are trimmed before they are stored.
    ''' </summary>
    Private Sub txtConsigneeName2_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtConsigneeName2.Validated
        Dim txtConsigneeName2 As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            Me.mobjPartyConsignee.PartyName2 = txtConsigneeName2.Text
        Catch ex As Exception
            MessageBox.Show("Consignee Name 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

#Region "Consignee Address 1"
    Private Sub txtConsigneeAddress1_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtConsigneeAddress1.Validated
        Dim txtConsigneeAddress1 As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            Me.mobjPartyConsignee.PartyAddress1 = txtConsigneeAddress1.Text
        Catch ex As Exception
            MessageBox.Show("Consignee Address 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

#Region "ConsigneeAddress2"
    Private Sub txtConsigneeAddress2_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtConsigneeAddress2.Validated
        Dim txtConsigneeAddress2 As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            Me.mobjPartyConsignee.PartyAddress2 = txtConsigneeAddress2.Text
        Catch ex As Exception
            MessageBox.Show("Consignee Address 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

#Region "cmbConsigneeCountryCode"
    Private Sub cmbConsigneeCountryCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbConsigneeCountryCode.Validated
        Dim cmbConsigneeCountryCode As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Try
            ' Only the country-code handlers check for a missing consignee object. The other
            ' consignee handlers use mobjPartyConsignee directly, and any exception there ends
            ' in their Catch block.
            If Not Me.mobjPartyConsignee Is Nothing Then
                ' Blank or whitespace-only text stores String.Empty rather than the spaces.
                ' Otherwise the trimmed code is stored.
                If Len(Trim(cmbConsigneeCountryCode.Text)) Then
                    Me.mobjPartyConsignee.CountryCode = Trim(cmbConsigneeCountryCode.Text)
                Else
                    Me.mobjPartyConsignee.CountryCode = String.Empty
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Consignee Country Code : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each time the list opens, the country list is rebound from a fresh LoadProxy call.
    ''' Tables(0) of the result must hold Country_Code and Country_Name columns.
    ''' </summary>
    Private Sub cmbConsigneeCountryCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbConsigneeCountryCode.DropDown
        Dim cmbConsigneeCountryCode As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objData As DataSet
        Dim objCountry As ICountry
        Dim objtable As DataTable = Nothing
        Dim strAdditionalData() As String = Nothing
        Try
            If Not Me.mobjPartyConsignee Is Nothing Then
                ' Unlike the Validated handler, blank text here leaves CountryCode unchanged.
                If Len(Trim(cmbConsigneeCountryCode.Text)) Then
                    Me.mobjPartyConsignee.CountryCode = Trim(cmbConsigneeCountryCode.Text)
                End If
                objCountry = New CountryDC
                objData = objCountry.LoadProxy()
                objCountry = Nothing
                If objtable Is Nothing Then objtable = objData.Tables(0)
                If strAdditionalData Is Nothing Then strAdditionalData = New String() {"Country_Code", "Country_Name"}
                Me.cmbConsigneeCountryCode.Items.Clear()
                Me.cmbConsigneeCountryCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.ConDescrizioni
                Me.cmbConsigneeCountryCode.SourceDataString = strAdditionalData
                Me.cmbConsigneeCountryCode.SourceDataTable = objtable
                Me.cmbConsigneeCountryCode.Invalidate()
            Else
                ' Without a consignee object no list is loaded, and the box is emptied.
                Me.cmbConsigneeCountryCode.Text = ""
            End If
        Catch ex As Exception
            MessageBox.Show("Consignee Country Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region
#Region "Postal Zone"
    Private Sub txtConsigneePostalZone_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtConsigneePostalZone.Validated
        Dim txtConsigneePostalZone As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            Me.mobjPartyConsignee.PostalZone = Trim(txtConsigneePostalZone.Text)
        Catch ex As Exception
            MessageBox.Show("Consignee City Name : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

#Region "txtConsigneeSubentity"
    Private Sub txtConsigneeSubentity_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtConsigneeSubentity.Validated
        Dim txtConsigneeSubentity As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            Me.mobjPartyConsignee.CountrySubentity = Trim(txtConsigneeSubentity.Text)
        Catch ex As Exception
            MessageBox.Show("Consignee City Name : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region
#Region "txtConsigneeSubentityCode"
    Private Sub txtConsigneeSubentityCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtConsigneeSubentityCode.Validated
        Dim txtConsigneeSubentityCode As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            Me.mobjPartyConsignee.CountrySubentityCode = Trim(txtConsigneeSubentityCode.Text)
        Catch ex As Exception
            MessageBox.Show("Consignee City Name : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

#Region "txtConsigneeCityName"
    Private Sub txtConsigneeCityName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtConsigneeCityName.Validated
        Dim txtConsigneeCityName As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            Me.mobjPartyConsignee.CityName = Trim(txtConsigneeCityName.Text)
        Catch ex As Exception
            MessageBox.Show("Consignee City Name : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

#Region "End-User"
    ''' <summary>
    ''' This uses the same reload on every open as the country list, but binds with the columns
    ''' in mastrPartyShortCode. It does not check for a missing mobjPartyUltimateConsignee.
    ''' </summary>
    Private Sub cmbUltimateConsigneeShortCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUltimateConsigneeShortCode.DropDown
        Dim cmbUltimateConsigneeShortCode As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objData As DataSet
        Dim objtable As DataTable = Nothing
        Try
            ' Only nonblank text is copied, and it is copied untrimmed. Blank text leaves
            ' ShortCode as it was.
            If Len(cmbUltimateConsigneeShortCode.Text.Trim) Then Me.mobjPartyUltimateConsignee.ShortCode = cmbUltimateConsigneeShortCode.Text
            Dim objPartyTrader As IPartyTrader = New PartyTraderDC
            objData = objPartyTrader.LoadProxy()
            objPartyTrader = Nothing
            If objtable Is Nothing Then objtable = objData.Tables(0)
            Me.cmbUltimateConsigneeShortCode.Items.Clear()
            Me.cmbUltimateConsigneeShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.ConDescrizioni
            Me.cmbUltimateConsigneeShortCode.SourceDataString = Me.mastrPartyShortCode
            Me.cmbUltimateConsigneeShortCode.SourceDataTable = objtable
            Me.cmbUltimateConsigneeShortCode.Invalidate()
        Catch ex As Exception
            MessageBox.Show("Ultimate Consignee Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The end user is looked up by short code, while the consignee is looked up by name. An
    ''' unknown code clears every field without asking, but ShortCode and the code box keep the
    ''' typed value. This handler sets no field to Mandatory.
    ''' </summary>
    Private Sub cmbUltimateConsigneeShortCode_Validate(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUltimateConsigneeShortCode.Validated
        Dim cmbUltimateConsigneeShortCode As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Try
            ' This is set before the lookup and untrimmed, so it holds the typed code even
            ' when the party is not found or the text is blank.
            Me.mobjPartyUltimateConsignee.ShortCode = cmbUltimateConsigneeShortCode.Text
            Dim strAddress1 As String
            Dim strAddress2 As String
            If Len(cmbUltimateConsigneeShortCode.Text.Trim) Then
                Dim objPartyTrader As IPartyTrader = New PartyTraderDC
                Dim objPartyTraderRecord As structPartyTrader = objPartyTrader.LoadRecordByShCd(cmbUltimateConsigneeShortCode.Text)
                objPartyTrader = Nothing
                ' Here a record counts as not found when InhouseShortCode is Nothing.
                ' PartyName3 is also filled, which the consignee lookup does not do.
                If objPartyTraderRecord.InhouseShortCode IsNot Nothing Then
                    Me.mobjPartyUltimateConsignee.PartyName1 = objPartyTraderRecord.CompanyName1
                    Me.mobjPartyUltimateConsignee.PartyName2 = objPartyTraderRecord.CompanyName2
                    Me.mobjPartyUltimateConsignee.PartyName3 = objPartyTraderRecord.CompanyName3
                    Me.mobjPartyUltimateConsignee.PartyAddress1 = objPartyTraderRecord.CompanyAddress1
                    Me.mobjPartyUltimateConsignee.PartyAddress2 = objPartyTraderRecord.CompanyAddress2
                    Me.mobjPartyUltimateConsignee.PartyAddress3 = objPartyTraderRecord.CompanyAddress3
                    Me.mobjPartyUltimateConsignee.CityName = objPartyTraderRecord.CityName
                    Me.mobjPartyUltimateConsignee.CountrySubentityCode = objPartyTraderRecord.CountrySubentityCode
                    Me.mobjPartyUltimateConsignee.CountrySubentity = objPartyTraderRecord.CountrySubentity
                    Me.mobjPartyUltimateConsignee.PostalZone = objPartyTraderRecord.PostalZone
                    Me.mobjPartyUltimateConsignee.CountryCode = objPartyTraderRecord.CountryCode
                    Me.cmbUltimateConsigneeName1.Text = Me.mobjPartyUltimateConsignee.PartyName1
                    Me.txtUltimateConsigneeName2.Text = Me.mobjPartyUltimateConsignee.PartyName2
                    strAddress1 = Me.mobjPartyUltimateConsignee.PartyAddress1
                    ' Len returns 0 for Nothing, so a missing address skips the cut instead of
                    ' raising an error. The 35-character limit is the same as for the
                    ' consignee boxes.
                    If Len(strAddress1) > 35 Then
                        strAddress1 = strAddress1.Substring(0, 35)
                    End If
                    Me.txtUltimateConsigneeAddress1.Text = strAddress1
                    strAddress2 = Me.mobjPartyUltimateConsignee.PartyAddress2
                    If Len(strAddress2) > 35 Then
                        strAddress2 = strAddress2.Substring(0, 35)
                    End If
                    Me.txtUltimateConsigneeAddress2.Text = strAddress2
                    Me.txtEndUserCityName.Text = Me.mobjPartyUltimateConsignee.CityName
                    Me.txtEndUserSubentity.Text = Me.mobjPartyUltimateConsignee.CountrySubentity
                    Me.txtEndUserSubentityCode.Text = Me.mobjPartyUltimateConsignee.CountrySubentityCode
                    Me.txtEndUserPostalZone.Text = Me.mobjPartyUltimateConsignee.PostalZone
                    Me.cmbEndUserCountryCode.Text = Me.mobjPartyUltimateConsignee.CountryCode
                Else
                    Me.mobjPartyUltimateConsignee.PartyName1 = ""
                    Me.mobjPartyUltimateConsignee.PartyName2 = ""
                    Me.mobjPartyUltimateConsignee.PartyName3 = ""
                    Me.mobjPartyUltimateConsignee.PartyAddress1 = ""
                    Me.mobjPartyUltimateConsignee.PartyAddress2 = ""
                    Me.mobjPartyUltimateConsignee.PartyAddress3 = ""
                    Me.mobjPartyUltimateConsignee.CityName = ""
                    Me.mobjPartyUltimateConsignee.CountrySubentityCode = ""
                    Me.mobjPartyUltimateConsignee.CountrySubentity = ""
                    Me.mobjPartyUltimateConsignee.PostalZone = ""
                    Me.mobjPartyUltimateConsignee.CountryCode = ""
                    Me.cmbUltimateConsigneeName1.Text = Me.mobjPartyUltimateConsignee.PartyName1
                    Me.txtUltimateConsigneeName2.Text = Me.mobjPartyUltimateConsignee.PartyName2
                    Me.txtUltimateConsigneeAddress1.Text = Me.mobjPartyUltimateConsignee.PartyAddress1
                    Me.txtUltimateConsigneeAddress2.Text = Me.mobjPartyUltimateConsignee.PartyAddress2
                    Me.txtEndUserCityName.Text = Me.mobjPartyUltimateConsignee.CityName
                    Me.txtEndUserSubentity.Text = Me.mobjPartyUltimateConsignee.CountrySubentity
                    Me.txtEndUserSubentityCode.Text = Me.mobjPartyUltimateConsignee.CountrySubentityCode
                    Me.txtEndUserPostalZone.Text = Me.mobjPartyUltimateConsignee.PostalZone
                    Me.cmbEndUserCountryCode.Text = Me.mobjPartyUltimateConsignee.CountryCode
                End If
            Else
                Me.mobjPartyUltimateConsignee.PartyName1 = ""
                Me.mobjPartyUltimateConsignee.PartyName2 = ""
                Me.mobjPartyUltimateConsignee.PartyName3 = ""
                Me.mobjPartyUltimateConsignee.PartyAddress1 = ""
                Me.mobjPartyUltimateConsignee.PartyAddress2 = ""
                Me.mobjPartyUltimateConsignee.PartyAddress3 = ""
                Me.mobjPartyUltimateConsignee.CityName = ""
                Me.mobjPartyUltimateConsignee.CountrySubentityCode = ""
                Me.mobjPartyUltimateConsignee.CountrySubentity = ""
                Me.mobjPartyUltimateConsignee.PostalZone = ""
                Me.mobjPartyUltimateConsignee.CountryCode = ""
                Me.cmbUltimateConsigneeName1.Text = Me.mobjPartyUltimateConsignee.PartyName1
                Me.txtUltimateConsigneeName2.Text = Me.mobjPartyUltimateConsignee.PartyName2
                Me.txtUltimateConsigneeAddress1.Text = Me.mobjPartyUltimateConsignee.PartyAddress1
                Me.txtUltimateConsigneeAddress2.Text = Me.mobjPartyUltimateConsignee.PartyAddress2
                Me.txtEndUserCityName.Text = Me.mobjPartyUltimateConsignee.CityName
                Me.txtEndUserSubentity.Text = Me.mobjPartyUltimateConsignee.CountrySubentity
                Me.txtEndUserSubentityCode.Text = Me.mobjPartyUltimateConsignee.CountrySubentityCode
                Me.txtEndUserPostalZone.Text = Me.mobjPartyUltimateConsignee.PostalZone
                Me.cmbEndUserCountryCode.Text = Me.mobjPartyUltimateConsignee.CountryCode
            End If
        Catch ex As Exception
            MessageBox.Show("Ultimate Consignee Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' This uses the same reload on every open as the short code list, bound with the columns
    ''' in mastrPartyName.
    ''' </summary>
    Private Sub cmbUltimateConsigneeName1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUltimateConsigneeName1.DropDown
        Dim cmbUltimateConsigneeName1 As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objData As DataSet
        Dim objtable As DataTable = Nothing
        Try
            ' The typed name goes to PartyName1, and only when it is nonblank.
            If Len(cmbUltimateConsigneeName1.Text.Trim) Then Me.mobjPartyUltimateConsignee.PartyName1 = cmbUltimateConsigneeName1.Text
            Dim objPartyTrader As IPartyTrader = New PartyTraderDC
            objData = objPartyTrader.LoadProxy()
            objPartyTrader = Nothing
            If objtable Is Nothing Then objtable = objData.Tables(0)
            Me.cmbUltimateConsigneeName1.Items.Clear()
            Me.cmbUltimateConsigneeName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.ConDescrizioni
            Me.cmbUltimateConsigneeName1.SourceDataString = Me.mastrPartyName
            Me.cmbUltimateConsigneeName1.SourceDataTable = objtable
            Me.cmbUltimateConsigneeName1.Invalidate()
        Catch ex As Exception
            MessageBox.Show("Ultimate Consignee Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

#End Region

End Class
