' Holds four party records in fields (out carrier, exporter, consignee, ultimate consignee) and
' moves their values between a party collection, trader lookups and the form's controls. GetParty
' fills the four fields from a Parties collection using a key built from the header's job number,
' CR number and user ID plus a two-letter type code, and Bind_Controls then copies those records
' into the text boxes and combo boxes. Bind_Controls reads every field without a Nothing check, so
' GetParty has to have set all four first. The out carrier combo handlers keep the out carrier
' record and its controls in step: DropDown reloads the whole trader list each time it opens, and
' Validated looks up one trader by short code or CR number and copies its names across.
Partial Public Class Party02C
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    ''' <summary>
    ''' Sets up list choices and state before any text is written, then copies the four records into
    ''' the controls. Any exception is passed on to the caller.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            Load_List_Choices()

            Init_State()
            ' Out carrier values are copied unchanged, with no 35-character cut, unlike the
            ' exporter and consignee name and address lines below.
            cmbOutCarrierShortCode.Text = mobjPartyOutCarrier.ShortCode
            cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber
            cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
            txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2

            cmbExporterShortCode.Text = mobjPartyExporter.ShortCode
            cmbExporterCRNumber.Text = mobjPartyExporter.PartyCRNumber

            ' Name and address lines go into locals so they can be cut to 35 characters before
            ' display; the record itself keeps the full text.
            Dim strPartyName1 As String = mobjPartyExporter.PartyName1
            Dim strPartyName2 As String = mobjPartyExporter.PartyName2
            Dim strPartyAddress1 As String = mobjPartyExporter.PartyAddress1
            Dim strPartyAddress2 As String = mobjPartyExporter.PartyAddress2

            ' A 40-character name keeps characters 0 to 34. Len returns 0 for Nothing, so a
            ' Nothing name skips the cut and is assigned as is.
            If Len(strPartyName1) > 35 Then strPartyName1 = strPartyName1.Substring(0, 35)
            cmbExporterName1.Text = strPartyName1

            If Len(strPartyName2) > 35 Then strPartyName2 = strPartyName2.Substring(0, 35)
            txtExporterName2.Text = strPartyName2

            ' This check uses .Length, not Len, so an address line that is Nothing raises
            ' NullReferenceException here, and the Catch passes it on.
            If strPartyAddress1.Length > 35 Then strPartyAddress1 = strPartyAddress1.Substring(0, 35)
            txtExporterAddress1.Text = strPartyAddress1

            If strPartyAddress2.Length > 35 Then strPartyAddress2 = strPartyAddress2.Substring(0, 35)
            txtExporterAddress2.Text = strPartyAddress2

            ' City, subentity, postal zone and country code are not truncated.
            txtExporterCityName.Text = mobjPartyExporter.CityName
            txtExporterSubentityCode.Text = mobjPartyExporter.CountrySubentityCode
            txtExporterSubentity.Text = mobjPartyExporter.CountrySubentity
            txtExporterPostalZone.Text = mobjPartyExporter.PostalZone
            cmbExporterCountryCode.Text = mobjPartyExporter.CountryCode

            ' The consignee reuses the same four locals. No CR number control is filled for this
            ' party.
            cmbConsigneeShortCode.Text = mobjPartyConsignee.ShortCode
            strPartyName1 = mobjPartyConsignee.PartyName1
            strPartyName2 = mobjPartyConsignee.PartyName2
            strPartyAddress1 = mobjPartyConsignee.PartyAddress1
            strPartyAddress2 = mobjPartyConsignee.PartyAddress2

            If Len(strPartyName1) > 35 Then strPartyName1 = strPartyName1.Substring(0, 35)
            cmbConsigneeName1.Text = strPartyName1

            If Len(strPartyName2) > 35 Then strPartyName2 = strPartyName2.Substring(0, 35)
            txtConsigneeName2.Text = strPartyName2

            If strPartyAddress1.Length > 35 Then strPartyAddress1 = strPartyAddress1.Substring(0, 35)
            txtConsigneeAddress1.Text = strPartyAddress1

            If strPartyAddress2.Length > 35 Then strPartyAddress2 = strPartyAddress2.Substring(0, 35)
            txtConsigneeAddress2.Text = strPartyAddress2

            txtConsigneeCityName.Text = mobjPartyConsignee.CityName
            txtConsigneeSubentityCode.Text = mobjPartyConsignee.CountrySubentityCode
            txtConsigneeSubentity.Text = mobjPartyConsignee.CountrySubentity
            txtConsigneePostalZone.Text = mobjPartyConsignee.PostalZone
            cmbConsigneeCountryCode.Text = mobjPartyConsignee.CountryCode

            ' For the ultimate consignee only the two address lines are cut to 35 characters. Both
            ' name lines are copied in full.
            cmbUltimateConsigneeShortCode.Text = mobjPartyUltimateConsignee.ShortCode
            cmbUltimateConsigneeName1.Text = mobjPartyUltimateConsignee.PartyName1
            txtUltimateConsigneeName2.Text = mobjPartyUltimateConsignee.PartyName2
            strPartyAddress1 = mobjPartyUltimateConsignee.PartyAddress1
            strPartyAddress2 = mobjPartyUltimateConsignee.PartyAddress2

            If strPartyAddress1.Length > 35 Then strPartyAddress1 = strPartyAddress1.Substring(0, 35)
            txtUltimateConsigneeAddress1.Text = strPartyAddress1

            If strPartyAddress2.Length > 35 Then strPartyAddress2 = strPartyAddress2.Substring(0, 35)
            txtUltimateConsigneeAddress2.Text = strPartyAddress2

            ' The ultimate consignee's location values go into the EndUser-named controls.
            txtEndUserCityName.Text = mobjPartyUltimateConsignee.CityName
            txtEndUserSubentityCode.Text = mobjPartyUltimateConsignee.CountrySubentityCode
            txtEndUserSubentity.Text = mobjPartyUltimateConsignee.CountrySubentity
            txtEndUserPostalZone.Text = mobjPartyUltimateConsignee.PostalZone
            cmbEndUserCountryCode.Text = mobjPartyUltimateConsignee.CountryCode
        Catch ex As Exception
            ' Throw ex sends the same exception to the caller, but the stack trace now starts at
            ' this line.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Loads the four party fields that Bind_Controls and the handlers below depend on. Each key is
    ''' the header's job number, CR number and user ID joined with a type code: job "J1", CR "C2"
    ''' and user "U3" give "J1C2U3CA" for the out carrier.
    ''' </summary>
    Public Sub GetParty(ByVal objParties As Global.QuareVel.UC.Parties)
        Try
            If objParties.Count <> 0 Then
                mobjPartyOutCarrier = objParties.GetItem(mobjHeader.JobNumber & mobjHeader.CRNumber & mobjHeader.UserID & "CA")

                ' A record whose four identifying fields are all blank gets the header values and
                ' its type code. Inside this block every inner test is already true, so all four
                ' fields are set. A record with any of them filled is left as returned.
                If Len(mobjPartyOutCarrier.JobNumber.Trim) = 0 And _
                    Len(mobjPartyOutCarrier.CRNumber.Trim) = 0 And _
                    Len(mobjPartyOutCarrier.UserID.Trim) = 0 And _
                    Len(mobjPartyOutCarrier.Type.Trim) = 0 Then

                    If Len(mobjPartyOutCarrier.JobNumber.Trim) = 0 Then mobjPartyOutCarrier.JobNumber = mobjHeader.JobNumber
                    If Len(mobjPartyOutCarrier.CRNumber.Trim) = 0 Then mobjPartyOutCarrier.CRNumber = mobjHeader.CRNumber
                    If Len(mobjPartyOutCarrier.UserID.Trim) = 0 Then mobjPartyOutCarrier.UserID = mobjHeader.UserID
                    If Len(mobjPartyOutCarrier.Type.Trim) = 0 Then mobjPartyOutCarrier.Type = "CA"
                End If

                mobjPartyExporter = objParties.GetItem(mobjHeader.JobNumber & mobjHeader.CRNumber & mobjHeader.UserID & "EX")

                If Len(mobjPartyExporter.JobNumber.Trim) = 0 And _
                    Len(mobjPartyExporter.CRNumber.Trim) = 0 And _
                    Len(mobjPartyExporter.UserID.Trim) = 0 And _
                    Len(mobjPartyExporter.Type.Trim) = 0 Then

                    If Len(mobjPartyExporter.JobNumber.Trim) = 0 Then mobjPartyExporter.JobNumber = mobjHeader.JobNumber
                    If Len(mobjPartyExporter.CRNumber.Trim) = 0 Then mobjPartyExporter.CRNumber = mobjHeader.CRNumber
                    If Len(mobjPartyExporter.UserID.Trim) = 0 Then mobjPartyExporter.UserID = mobjHeader.UserID
                    If Len(mobjPartyExporter.Type.Trim) = 0 Then mobjPartyExporter.Type = "EX"
                End If

                mobjPartyConsignee = objParties.GetItem(mobjHeader.JobNumber & mobjHeader.CRNumber & mobjHeader.UserID & "CN")

                If Len(mobjPartyConsignee.JobNumber.Trim) = 0 And _
                    Len(mobjPartyConsignee.CRNumber.Trim) = 0 And _
                    Len(mobjPartyConsignee.UserID.Trim) = 0 And _
                    Len(mobjPartyConsignee.Type.Trim) = 0 Then

                    If Len(mobjPartyConsignee.JobNumber.Trim) = 0 Then mobjPartyConsignee.JobNumber = mobjHeader.JobNumber
                    If Len(mobjPartyConsignee.CRNumber.Trim) = 0 Then mobjPartyConsignee.CRNumber = mobjHeader.CRNumber
                    If Len(mobjPartyConsignee.UserID.Trim) = 0 Then mobjPartyConsignee.UserID = mobjHeader.UserID
                    If Len(mobjPartyConsignee.Type.Trim) = 0 Then mobjPartyConsignee.Type = "CN"
                End If

                mobjPartyUltimateConsignee = objParties.GetItem(mobjHeader.JobNumber & mobjHeader.CRNumber & mobjHeader.UserID & "UC")

                If Len(mobjPartyUltimateConsignee.JobNumber.Trim) = 0 And _
                    Len(mobjPartyUltimateConsignee.CRNumber.Trim) = 0 And _
                    Len(mobjPartyUltimateConsignee.UserID.Trim) = 0 And _
                    Len(mobjPartyUltimateConsignee.Type.Trim) = 0 Then

                    If Len(mobjPartyUltimateConsignee.JobNumber.Trim) = 0 Then mobjPartyUltimateConsignee.JobNumber = mobjHeader.JobNumber
                    If Len(mobjPartyUltimateConsignee.CRNumber.Trim) = 0 Then mobjPartyUltimateConsignee.CRNumber = mobjHeader.CRNumber
                    If Len(mobjPartyUltimateConsignee.UserID.Trim) = 0 Then mobjPartyUltimateConsignee.UserID = mobjHeader.UserID
                    If Len(mobjPartyUltimateConsignee.Type.Trim) = 0 Then mobjPartyUltimateConsignee.Type = "UC"
                End If
            Else
                If mobjPartyOutCarrier Is Nothing Then
                    mobjPartyOutCarrier = New Global.QuareVel.UC.Party

                    ' The new record is stamped with the header's job number, CR number and user
                    ' ID and the "CA" type, so its key matches the one used on the lookup path
                    ' above.
                    If Len(mobjPartyOutCarrier.JobNumber.Trim) = 0 Then mobjPartyOutCarrier.JobNumber = mobjHeader.JobNumber
                    If Len(mobjPartyOutCarrier.CRNumber.Trim) = 0 Then mobjPartyOutCarrier.CRNumber = mobjHeader.CRNumber
                    If Len(mobjPartyOutCarrier.UserID.Trim) = 0 Then mobjPartyOutCarrier.UserID = mobjHeader.UserID
                    If Len(mobjPartyOutCarrier.Type.Trim) = 0 Then mobjPartyOutCarrier.Type = "CA"
                End If

                If mobjPartyExporter Is Nothing Then
                    mobjPartyExporter = New Global.QuareVel.UC.Party

                    If Len(mobjPartyExporter.JobNumber.Trim) = 0 Then mobjPartyExporter.JobNumber = mobjHeader.JobNumber
                    If Len(mobjPartyExporter.CRNumber.Trim) = 0 Then mobjPartyExporter.CRNumber = mobjHeader.CRNumber
                    If Len(mobjPartyExporter.UserID.Trim) = 0 Then mobjPartyExporter.UserID = mobjHeader.UserID
                    If Len(mobjPartyExporter.Type.Trim) = 0 Then mobjPartyExporter.Type = "EX"
                End If

                If mobjPartyConsignee Is Nothing Then
                    mobjPartyConsignee = New Global.QuareVel.UC.Party

                    If Len(mobjPartyConsignee.JobNumber.Trim) = 0 Then mobjPartyConsignee.JobNumber = mobjHeader.JobNumber
                    If Len(mobjPartyConsignee.CRNumber.Trim) = 0 Then mobjPartyConsignee.CRNumber = mobjHeader.CRNumber
                    If Len(mobjPartyConsignee.UserID.Trim) = 0 Then mobjPartyConsignee.UserID = mobjHeader.UserID
                    If Len(mobjPartyConsignee.Type.Trim) = 0 Then mobjPartyConsignee.Type = "CN"
                End If

                If mobjPartyUltimateConsignee Is Nothing Then
                    mobjPartyUltimateConsignee = New Global.QuareVel.UC.Party

                    If Len(mobjPartyUltimateConsignee.JobNumber.Trim) = 0 Then mobjPartyUltimateConsignee.JobNumber = mobjHeader.JobNumber
                    If Len(mobjPartyUltimateConsignee.CRNumber.Trim) = 0 Then mobjPartyUltimateConsignee.CRNumber = mobjHeader.CRNumber
                    If Len(mobjPartyUltimateConsignee.UserID.Trim) = 0 Then mobjPartyUltimateConsignee.UserID = mobjHeader.UserID
                    If Len(mobjPartyUltimateConsignee.Type.Trim) = 0 Then mobjPartyUltimateConsignee.Type = "UC"
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Runs each time the out carrier short code list opens. Non-blank typed text is saved to the
    ''' record first. A blank box leaves the stored short code unchanged.
    ''' </summary>
    Private Sub cmbOutCarrierShortCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOutCarrierShortCode.DropDown
        Dim cmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender

        Dim objTradEConnectShared As TradEConnectShared.Interfaces.IPartyTrader
        Dim dtsTradEConnectShared As DataSet
        Dim dttTradEConnectShared As DataTable

        ' The table starts as Nothing, so the check below always holds and the first table of the
        ' loaded data set is used.
        dttTradEConnectShared = Nothing

        Try
            If Len(cmb.Text.Trim) <> 0 Then
                mobjPartyOutCarrier.ShortCode = cmb.Text
            End If

            ' A new trader data object is created for each drop-down, and the full trader list is
            ' fetched through LoadProxy every time. Nothing is cached between openings.
            objTradEConnectShared = New TradEConnectDC.PartyTraderDC
            dtsTradEConnectShared = objTradEConnectShared.LoadProxy
            objTradEConnectShared = Nothing

            ' If the data set has no tables, Tables(0) throws and the Catch below handles it.
            If dttTradEConnectShared Is Nothing Then dttTradEConnectShared = dtsTradEConnectShared.Tables(0)

            ' Old items are cleared before the combo is given the additive loading type, the
            ' string from mastrPartyShortCode and the trader table. Invalidate then asks the
            ' control to repaint.
            cmbOutCarrierShortCode.Items.Clear()
            cmbOutCarrierShortCode.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.Aggiuntivo
            cmbOutCarrierShortCode.SourceDataString = mastrPartyShortCode
            cmbOutCarrierShortCode.SourceDataTable = dttTradEConnectShared
            cmbOutCarrierShortCode.Invalidate()
        Catch ex As Exception
            ' Errors are shown and logged here, not rethrown, so the form stays usable. The local
            ' log runs only for users in the Administrator role. The database log runs for every
            ' error.
            MessageBox.Show("Out Carrier Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' On leaving the short code box, the typed text is always stored as the record's short code,
    ''' even when blank. A non-blank code is then looked up to fill the CR number and names.
    ''' </summary>
    Private Sub cmbOutCarrierShortCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOutCarrierShortCode.Validated
        Dim cmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender

        Dim objTradEConnectShared As TradEConnectShared.Interfaces.IPartyTrader
        Dim objstrShortCode As TradEConnectShared.Structures.structPartyTrader

        Try
            mobjPartyOutCarrier.ShortCode = cmb.Text

            If Len(cmb.Text.Trim) <> 0 Then
                objTradEConnectShared = New TradEConnectDC.PartyTraderDC
                ' The lookup returns a structPartyTrader. A CompanyCRNumber that is not Nothing
                ' counts as a match.
                objstrShortCode = objTradEConnectShared.LoadRecordByShCd(cmb.Text)
                objTradEConnectShared = Nothing

                If objstrShortCode.CompanyCRNumber IsNot Nothing Then
                    ' All three names are stored on the record, but only Name1 and Name2 have
                    ' controls. Name3 is kept on the record only.
                    mobjPartyOutCarrier.PartyCRNumber = objstrShortCode.CompanyCRNumber
                    mobjPartyOutCarrier.PartyName1 = objstrShortCode.CompanyName1
                    mobjPartyOutCarrier.PartyName2 = objstrShortCode.CompanyName2
                    mobjPartyOutCarrier.PartyName3 = objstrShortCode.CompanyName3

                    cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber
                    cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
                    txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
                Else
                    mobjPartyOutCarrier.PartyCRNumber = ""
                    mobjPartyOutCarrier.PartyName1 = ""
                    mobjPartyOutCarrier.PartyName2 = ""
                    mobjPartyOutCarrier.PartyName3 = ""

                    cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber
                    cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
                    txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
                End If
            Else
                mobjPartyOutCarrier.PartyCRNumber = ""
                mobjPartyOutCarrier.PartyName1 = ""
                mobjPartyOutCarrier.PartyName2 = ""
                mobjPartyOutCarrier.PartyName3 = ""

                cmbOutCarrierCRNumber.Text = mobjPartyOutCarrier.PartyCRNumber
                cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
                txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
            End If
        Catch ex As Exception
            MessageBox.Show("Out Carrier Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the short code drop-down, but typed text is saved to PartyCRNumber and the
    ''' combo is bound with mastrPartyCRNumber.
    ''' </summary>
    Private Sub cmbOutCarrierCRNumber_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOutCarrierCRNumber.DropDown
        Dim cmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender

        Dim objTradEConnectShared As TradEConnectShared.Interfaces.IPartyTrader
        Dim dtsTradEConnectShared As DataSet
        Dim dttTradEConnectShared As DataTable

        dttTradEConnectShared = Nothing

        Try
            If Len(cmb.Text.Trim) <> 0 Then
                mobjPartyOutCarrier.PartyCRNumber = cmb.Text
            End If

            objTradEConnectShared = New TradEConnectDC.PartyTraderDC
            dtsTradEConnectShared = objTradEConnectShared.LoadProxy
            objTradEConnectShared = Nothing

            ' The table was set to Nothing above, so this always takes the first table of the new
            ' data set.
            If dttTradEConnectShared Is Nothing Then dttTradEConnectShared = dtsTradEConnectShared.Tables(0)

            cmbOutCarrierCRNumber.Items.Clear()
            cmbOutCarrierCRNumber.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.Aggiuntivo
            cmbOutCarrierCRNumber.SourceDataString = mastrPartyCRNumber
            cmbOutCarrierCRNumber.SourceDataTable = dttTradEConnectShared
            cmbOutCarrierCRNumber.Invalidate()
        Catch ex As Exception
            MessageBox.Show("Out Carrier CRNumber: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' On leaving the CR number box, the typed text is always stored as the record's CR number. A
    ''' non-blank value is then looked up to fill the short code and names.
    ''' </summary>
    Private Sub cmbOutCarrierCRNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOutCarrierCRNumber.Validated
        Dim cmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender

        Dim objTradEConnectShared As TradEConnectShared.Interfaces.IPartyTrader
        Dim objstrCRNumber As TradEConnectShared.Structures.structPartyTrader

        Try
            mobjPartyOutCarrier.PartyCRNumber = cmb.Text

            If Len(cmb.Text.Trim) <> 0 Then
                objTradEConnectShared = New TradEConnectDC.PartyTraderDC
                ' Here a match is signalled by InhouseShortCode not being Nothing, whereas the
                ' short code handler tests CompanyCRNumber.
                objstrCRNumber = objTradEConnectShared.LoadRecordByCRNo(cmb.Text)
                objTradEConnectShared = Nothing

                If objstrCRNumber.InhouseShortCode IsNot Nothing Then
                    ' A match copies the trader's in-house short code into the record and the
                    ' short code combo, so the two boxes end up showing the same trader.
                    mobjPartyOutCarrier.ShortCode = objstrCRNumber.InhouseShortCode
                    mobjPartyOutCarrier.PartyName1 = objstrCRNumber.CompanyName1
                    mobjPartyOutCarrier.PartyName2 = objstrCRNumber.CompanyName2
                    mobjPartyOutCarrier.PartyName3 = objstrCRNumber.CompanyName3

                    cmbOutCarrierShortCode.Text = mobjPartyOutCarrier.ShortCode
                    cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
                    txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
                Else
                    mobjPartyOutCarrier.PartyName1 = ""
                    mobjPartyOutCarrier.PartyName2 = ""
                    mobjPartyOutCarrier.PartyName3 = ""

                    cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
                    txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
                End If
            Else
                mobjPartyOutCarrier.ShortCode = ""
                mobjPartyOutCarrier.PartyName1 = ""
                mobjPartyOutCarrier.PartyName2 = ""
                mobjPartyOutCarrier.PartyName3 = ""

                cmbOutCarrierShortCode.Text = mobjPartyOutCarrier.ShortCode
                cmbOutCarrierName1.Text = mobjPartyOutCarrier.PartyName1
                txtOutCarrierName2.Text = mobjPartyOutCarrier.PartyName2
            End If
        Catch ex As Exception
            MessageBox.Show("Out Carrier CR Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same drop-down flow for the out carrier's first name line: non-blank typed text goes to
    ''' PartyName1, then the trader list is reloaded and bound with mastrPartyName.
    ''' </summary>
    Private Sub cmbOutCarrierName1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOutCarrierName1.DropDown
        Dim cmb As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender

        Dim objTradEConnectShared As TradEConnectShared.Interfaces.IPartyTrader
        Dim dtsTradEConnectShared As DataSet
        Dim dttTradEConnectShared As DataTable

        dttTradEConnectShared = Nothing

        Try
            If Len(cmb.Text.Trim) <> 0 Then
                mobjPartyOutCarrier.PartyName1 = cmb.Text
            End If

            objTradEConnectShared = New TradEConnectDC.PartyTraderDC
            dtsTradEConnectShared = objTradEConnectShared.LoadProxy
            objTradEConnectShared = Nothing

            ' As in the other drop-downs, the table is Nothing at this point, so the first table
            ' of the fresh data set is always used.
            If dttTradEConnectShared Is Nothing Then dttTradEConnectShared = dtsTradEConnectShared.Tables(0)

            cmbOutCarrierName1.Items.Clear()
            cmbOutCarrierName1.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.Aggiuntivo
            cmbOutCarrierName1.SourceDataString = mastrPartyName
            cmbOutCarrierName1.SourceDataTable = dttTradEConnectShared
            cmbOutCarrierName1.Invalidate()
        Catch ex As Exception
            ' Shown and logged the same way as the other handlers. The exception is not rethrown,
            ' so the list simply stays empty or stale after a failure.
            MessageBox.Show("Out Carrier Name 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

End Class
