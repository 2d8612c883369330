' Refreshes the party pickers on this pane after a party has been added, clears the outbound
' carrier, consignee and ultimate consignee entries, and checks whether those parties have enough
' address data. The add handler runs party-trader maintenance, reloads the party table into
' mtblParty, and rebinds each party combo to that table using the column names in
' mastrPartyShortCode, mastrPartyCRNumber and mastrPartyName. Text the user already typed is saved
' before each rebind and written back afterwards. Each clear method resets both the on-screen
' fields and the matching mobjParty object, skipping the object when it is Nothing.
Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base
Imports TradEConnectDC
Imports TradEConnectShared
Imports TradEConnectShared.Interfaces
Imports QuareVel.UC

Partial Public Class Party02B
    Inherits PaneCaption


#Region "ATTRIBUTES"

#End Region



    ''' <summary>
    ''' Shared by btnAdd1, btnAdd3 and btnAdd4. The same rebind-and-restore sequence is applied in
    ''' turn to the outbound carrier, consignee and ultimate consignee groups.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd4.Click, btnAdd3.Click, btnAdd1.Click
        Dim oPartyTrad As IPartyTrader
        Dim tblParty As DataSet

        Dim strOutCarrierShortCode As String = ""
        Dim strOutCarrierCRNumber As String = ""
        Dim strOutCarrierName1 As String = ""
        Dim strOutCarrierName2 As String = ""
        Dim strConName1Mem As String = ""
        Dim strConName2Mem As String = ""
        Dim strConShortCodeMem As String = ""
        Dim strConAdd1Mem As String = ""
        Dim strConAdd2Mem As String = ""
        Dim strUltConAdd1Mem As String = ""
        Dim strUltConAdd2Mem As String = ""
        Dim strUltConName11Mem As String = ""
        Dim strUltConName2Mem As String = ""
        Dim strUltConShortCodeMem As String = ""

        Try

            ' Runs before the reload, so the party table fetched next is read only after
            ' maintenance returns.
            LoadCodeMaintenance.Add_PartyTraders()

            oPartyTrad = New PartyTraderDC
            tblParty = oPartyTrad.LoadProxy

            ' Only the first table of the returned DataSet is used. It is kept in the class field,
            ' so it stays available after this handler returns.
            mtblParty = tblParty.Tables(0)

            ' The text is captured first because setting SelectedIndex to -1 and clearing Items
            ' can blank what the user typed. It is written back once all three carrier combos are
            ' rebound.
            strOutCarrierShortCode = cmbOutCarrierShortCode.Text
            strOutCarrierCRNumber = cmbOutCarrierCRNumber.Text
            strOutCarrierName1 = cmbOutCarrierName1.Text
            strOutCarrierName2 = txtOutCarrierName2.Text

            ' Every rebound combo follows the same pattern: deselect, empty the items, switch to
            ' manual loading, then set the column name and the table. If mtblParty is Nothing, the
            ' combo keeps whatever SourceDataTable it had before.
            cmbOutCarrierShortCode.SelectedIndex = -1
            cmbOutCarrierShortCode.Items.Clear()
            cmbOutCarrierShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.MANUALE
            ' SourceDataString picks the party column that fills this combo: short code here, then
            ' CR number and name in the next two blocks.
            cmbOutCarrierShortCode.SourceDataString = mastrPartyShortCode
            If Not mtblParty Is Nothing Then cmbOutCarrierShortCode.SourceDataTable = mtblParty
            cmbOutCarrierShortCode.Invalidate()

            cmbOutCarrierCRNumber.SelectedIndex = -1
            cmbOutCarrierCRNumber.Items.Clear()
            cmbOutCarrierCRNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.MANUALE
            cmbOutCarrierCRNumber.SourceDataString = mastrPartyCRNumber
            If Not mtblParty Is Nothing Then cmbOutCarrierCRNumber.SourceDataTable = mtblParty
            cmbOutCarrierCRNumber.Invalidate()

            cmbOutCarrierName1.SelectedIndex = -1
            cmbOutCarrierName1.Items.Clear()
            cmbOutCarrierName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.MANUALE
            cmbOutCarrierName1.SourceDataString = mastrPartyName
            If Not mtblParty Is Nothing Then cmbOutCarrierName1.SourceDataTable = mtblParty
            cmbOutCarrierName1.Invalidate()

            ' The restore comes after every carrier combo is rebound. txtOutCarrierName2 is a
            ' plain text box and is never rebound, but it is saved and restored together with the
            ' combos.
            cmbOutCarrierShortCode.Text = strOutCarrierShortCode
            cmbOutCarrierCRNumber.Text = strOutCarrierCRNumber
            cmbOutCarrierName1.Text = strOutCarrierName1
            txtOutCarrierName2.Text = strOutCarrierName2

            ' For the consignee, only the short code and name combos are rebound. Name2 and the
            ' two address boxes are saved and restored only, so the whole group comes back as it
            ' was typed.
            strConShortCodeMem = cmbConsigneeShortCode.Text
            strConName1Mem = cmbConsigneeName1.Text
            strConName2Mem = txtConsigneeName2.Text
            strConAdd1Mem = txtConsigneeAddress1.Text
            strConAdd2Mem = txtConsigneeAddress2.Text

            cmbConsigneeShortCode.SelectedIndex = -1
            cmbConsigneeShortCode.Items.Clear()
            cmbConsigneeShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.MANUALE
            cmbConsigneeShortCode.SourceDataString = mastrPartyShortCode
            If Not mtblParty Is Nothing Then cmbConsigneeShortCode.SourceDataTable = mtblParty
            cmbConsigneeShortCode.Invalidate()

            cmbConsigneeName1.SelectedIndex = -1
            cmbConsigneeName1.Items.Clear()
            cmbConsigneeName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.MANUALE
            cmbConsigneeName1.SourceDataString = mastrPartyName
            If Not mtblParty Is Nothing Then cmbConsigneeName1.SourceDataTable = mtblParty
            cmbConsigneeName1.Invalidate()

            cmbConsigneeShortCode.Text = strConShortCodeMem
            cmbConsigneeName1.Text = strConName1Mem
            txtConsigneeName2.Text = strConName2Mem
            txtConsigneeAddress1.Text = strConAdd1Mem
            txtConsigneeAddress2.Text = strConAdd2Mem

            ' Same save, rebind and restore sequence as the consignee, applied to the ultimate
            ' consignee fields.
            strUltConShortCodeMem = cmbUltimateConsigneeShortCode.Text
            strUltConName11Mem = cmbUltimateConsigneeName1.Text
            strUltConName2Mem = txtUltimateConsigneeName2.Text
            strUltConAdd1Mem = txtUltimateConsigneeAddress1.Text
            strUltConAdd2Mem = txtUltimateConsigneeAddress2.Text

            cmbUltimateConsigneeShortCode.SelectedIndex = -1
            cmbUltimateConsigneeShortCode.Items.Clear()
            cmbUltimateConsigneeShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.MANUALE
            cmbUltimateConsigneeShortCode.SourceDataString = mastrPartyShortCode
            If Not mtblParty Is Nothing Then cmbUltimateConsigneeShortCode.SourceDataTable = mtblParty
            cmbUltimateConsigneeShortCode.Invalidate()

            cmbUltimateConsigneeName1.SelectedIndex = -1
            cmbUltimateConsigneeName1.Items.Clear()
            cmbUltimateConsigneeName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.MANUALE
            cmbUltimateConsigneeName1.SourceDataString = mastrPartyName
            If Not mtblParty Is Nothing Then cmbUltimateConsigneeName1.SourceDataTable = mtblParty
            cmbUltimateConsigneeName1.Invalidate()

            cmbUltimateConsigneeShortCode.Text = strUltConShortCodeMem
            cmbUltimateConsigneeName1.Text = strUltConName11Mem
            txtUltimateConsigneeName2.Text = strUltConName2Mem
            txtUltimateConsigneeAddress1.Text = strUltConAdd1Mem
            txtUltimateConsigneeAddress2.Text = strUltConAdd2Mem
            ' Leaving here still runs the Finally block below.
            Exit Sub
        Catch ex As Exception

            ' The message text is fixed and does not depend on which of the three buttons raised
            ' the event.
            MessageBox.Show("TradEConnect Error at Party01-btnAdd3_Click: " & ex.Message & ". Error has been logged")
            ' The no-prompt log call runs only for users in the Administrator role. The database
            ' log on the next line runs for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            Call ErrorDatabase.LogException(ex)

        Finally
            ' Runs on both the success and the failure path, releasing the proxy, the DataSet and
            ' the saved strings.
            oPartyTrad = Nothing
            tblParty = Nothing

            strOutCarrierShortCode = Nothing
            strOutCarrierCRNumber = Nothing
            strOutCarrierName1 = Nothing
            strOutCarrierName2 = Nothing

            strConShortCodeMem = Nothing
            strConName1Mem = Nothing
            strConName2Mem = Nothing
            strConAdd1Mem = Nothing
            strConAdd2Mem = Nothing

            strUltConShortCodeMem = Nothing
            strUltConName11Mem = Nothing
            strUltConName2Mem = Nothing
            strUltConAdd1Mem = Nothing
            strUltConAdd2Mem = Nothing

        End Try

    End Sub


#Region "METHODS"

    ''' <summary>
    ''' Blanks the outbound carrier fields and its backing object. PartyName3 is reset on the object
    ''' even though no matching field is shown on the pane.
    ''' </summary>
    Private Sub Clear_Values_OutCarrierParty()

        cmbOutCarrierShortCode.Text = ""
        cmbOutCarrierCRNumber.Text = ""
        cmbOutCarrierName1.Text = ""
        txtOutCarrierName2.Text = ""

        If Not mobjPartyOutCarrier Is Nothing Then

            mobjPartyOutCarrier.ShortCode = ""
            mobjPartyOutCarrier.PartyCRNumber = ""
            mobjPartyOutCarrier.PartyName1 = ""
            mobjPartyOutCarrier.PartyName2 = ""
            mobjPartyOutCarrier.PartyName3 = ""

        End If

    End Sub


    ''' <summary>
    ''' Clears the consignee address details too (city, subentity, postal zone, country), not just
    ''' the fields the add handler preserves. PartyAddress3 is reset on the object with no matching
    ''' field on the pane.
    ''' </summary>
    Private Sub Clear_Values_ConsigneeParty()

        cmbConsigneeShortCode.Text = ""
        cmbConsigneeName1.Text = ""
        txtConsigneeName2.Text = ""
        txtConsigneeAddress1.Text = ""
        txtConsigneeAddress2.Text = ""
        txtConsigneeCityName.Text = ""
        txtConsigneeSubentityCode.Text = ""
        txtConsigneeSubentity.Text = ""
        txtConsigneePostalZone.Text = ""
        cmbConsigneeCountryCode.Text = ""


        If Not mobjPartyConsignee Is Nothing Then

            mobjPartyConsignee.ShortCode = ""
            mobjPartyConsignee.Name1 = ""
            mobjPartyConsignee.Name2 = ""
            mobjPartyConsignee.PartyAddress1 = ""
            mobjPartyConsignee.PartyAddress2 = ""
            mobjPartyConsignee.PartyAddress3 = ""
            mobjPartyConsignee.CityName = ""
            mobjPartyConsignee.CountrySubentityCode = ""
            mobjPartyConsignee.CountrySubentity = ""
            mobjPartyConsignee.PostalZone = ""
            mobjPartyConsignee.CountryCode = ""


        End If

    End Sub


    ''' <summary>
    ''' The ultimate consignee's city, subentity, postal zone and country are held in the txtEndUser
    ''' and cmbEndUserCountryCode controls. Those controls are cleared alongside the ultimate
    ''' consignee ones.
    ''' </summary>
    Private Sub Clear_Values_UltimateConsigneeParty()

        cmbUltimateConsigneeShortCode.Text = ""
        cmbUltimateConsigneeName1.Text = ""
        txtUltimateConsigneeName2.Text = ""
        txtUltimateConsigneeAddress1.Text = ""
        txtUltimateConsigneeAddress2.Text = ""
        txtEndUserCityName.Text = ""
        txtEndUserSubentityCode.Text = ""
        txtEndUserSubentity.Text = ""
        txtEndUserPostalZone.Text = ""
        cmbEndUserCountryCode.Text = ""

        If Not mobjPartyUltimateConsignee Is Nothing Then

            mobjPartyUltimateConsignee.ShortCode = ""
            mobjPartyUltimateConsignee.Name1 = ""
            mobjPartyUltimateConsignee.Name2 = ""
            mobjPartyUltimateConsignee.Name3 = ""
            mobjPartyUltimateConsignee.PartyAddress1 = ""
            mobjPartyUltimateConsignee.PartyAddress2 = ""
            mobjPartyUltimateConsignee.PartyAddress3 = ""
            mobjPartyUltimateConsignee.CityName = ""
            mobjPartyUltimateConsignee.CountrySubentityCode = ""
            mobjPartyUltimateConsignee.CountrySubentity = ""
            mobjPartyUltimateConsignee.PostalZone = ""
            mobjPartyUltimateConsignee.CountryCode = ""

        End If

    End Sub

    ''' <summary>
    ''' True means the address is missing: name1 has text but address1 is empty. For example, name
    ''' "X" with an empty address returns True. An empty name returns False without touching field
    ''' states. The name is not trimmed, so a name of only spaces still counts as entered.
    ''' </summary>
    Public Function CheckConsigeeAddress() As Boolean

        Dim blnReturnValue As Boolean = False

        If cmbConsigneeName1.Text.Length > 0 Then

            ' Marking the field Mandatory is a side effect of every check where a name is present,
            ' whatever result is returned.
            Field.ChangeState(txtConsigneeAddress1, "Mandatory")

            If txtConsigneeAddress1.Text = "" Then
                blnReturnValue = True
            Else
                blnReturnValue = False
            End If


        End If

        Return blnReturnValue

    End Function

    ''' <summary>
    ''' Unlike the consignee check, the name is trimmed, so a name of only spaces returns False.
    ''' With a name present, both address1 and the country code are required, and either being empty
    ''' returns True.
    ''' </summary>
    Public Function CheckEndUserAddress() As Boolean

        Dim blnReturnValue As Boolean = False

        If Len(Trim((cmbUltimateConsigneeName1.Text))) > 0 Then

            Field.ChangeState(txtUltimateConsigneeAddress1, "Mandatory")
            Field.ChangeState(cmbEndUserCountryCode, "Mandatory")

            ' Or evaluates both sides, which is harmless here because both are simple Text reads.
            If txtUltimateConsigneeAddress1.Text = "" Or cmbEndUserCountryCode.Text = "" Then
                blnReturnValue = True
            Else
                blnReturnValue = False
            End If

        End If

        Return blnReturnValue

    End Function

    ''' <summary>
    ''' Empties the item lists of all seven rebindable party combos. Typed text and the mobjParty
    ''' objects are left alone. The Count tests only skip Clear on lists that are already empty.
    ''' </summary>
    Public Sub CheckAndClear_Party02BList()

        If cmbOutCarrierShortCode.Items.Count <> 0 Then
            cmbOutCarrierShortCode.Items.Clear()
        End If

        If cmbOutCarrierCRNumber.Items.Count <> 0 Then
            cmbOutCarrierCRNumber.Items.Clear()
        End If

        If cmbOutCarrierName1.Items.Count <> 0 Then
            cmbOutCarrierName1.Items.Clear()
        End If

        If cmbConsigneeShortCode.Items.Count <> 0 Then
            cmbConsigneeShortCode.Items.Clear()
        End If

        If cmbConsigneeName1.Items.Count <> 0 Then
            cmbConsigneeName1.Items.Clear()
        End If

        If cmbUltimateConsigneeShortCode.Items.Count <> 0 Then
            cmbUltimateConsigneeShortCode.Items.Clear()
        End If
        If cmbUltimateConsigneeName1.Items.Count <> 0 Then
            cmbUltimateConsigneeName1.Items.Clear()
        End If

    End Sub


#End Region

End Class
