' Event handlers for the consignee and ultimate consignee sections of the pane, keeping two party
' objects, mobjPartyConsignee and mobjPartyUltimateConsignee, in step with their controls.
' DropDown handlers reload their combo's list on each opening from PartyTraderDC or CountryDC and
' bind the first table of the returned DataSet, using the string arrays mastrPartyName,
' mastrPartyShortCode or mastrCountry. Validated handlers copy control text into the party object.
' The consignee is looked up by CompanyName1 and the ultimate consignee by short code, and a found
' record fills every other field and control. Every handler catches its own exceptions, shows a
' message, logs to LogNoPrompt only for Windows administrators and logs to ErrorDatabase for every
' user.
Imports CalnoRix.Windows.Control.Base

Imports TradEConnectShared
Imports TradEConnectShared.Interfaces
Imports TradEConnectDC
Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control

Partial Public Class Party02C
    Inherits PaneCaption

#Region " Methods "

#Region " Consignee "

''' <summary>
''' Each opening fetches the full CompanyName1 list again from the trader table and rebinds it. The
''' typed text is only stored on the consignee; the shown code does not use it to filter the list.
''' </summary>
Private Sub cmbConsigneeName1_DropDown(ByVal sender As Object, ByVal e As EventArgs) Handles cmbConsigneeName1.DropDown

    Dim cMB As CalnoRixComboBox
    Dim dstTemp As Data.DataSet
    Dim dtbTemp As Data.DataTable
    Dim obj As IPartyTrader

    ' The sender is the combo that raised the event. Attaching this handler to a control of
    ' another type makes the cast throw outside the Try.
    cMB = CType(sender, CalnoRixComboBox)

    ' =====
    ' Load
    ' =====
    dtbTemp = Nothing
    Try

        ' Se e' gia' presente un valore nella ComboBox, lo prendiamo come
        ' condizione su cui fare il select della lista
        If Len(cMB.Text.Trim) Then
            ' Len returns an Integer, and VB treats any nonzero length as True. Whitespace-only
            ' text trims to length 0, so it is skipped and the previous PartyName1 stays.
            mobjPartyConsignee.PartyName1 = cMB.Text
        End If

        ' ----------------------------------------------------------
        ' Carico dalla tabella PartyTrader tutti i companyName1
        ' Cosi' l'utente ha la possibilita' di prendere gli 
        ' altri dati
        ' ----------------------------------------------------------
        obj = New PartyTraderDC
        ' No result is cached, so every drop-down causes a new data-layer call.
        dstTemp = obj.LoadProxyBy35CompanyName1
        obj = Nothing

        ' dtbTemp is set to Nothing just before the Try, so this branch runs on every call and
        ' binds the first table. A DataSet with no tables makes Tables(0) throw, which ends in the
        ' Catch.
        If dtbTemp Is Nothing Then
            dtbTemp = dstTemp.Tables(0)
        End If

        ' =====================
        ' Load ComboBox by DST
        ' =====================
        cmbConsigneeName1.Items.Clear()
        ' The old items are cleared before the new source is bound so the previous list does not
        ' remain next to the new rows.
        With cmbConsigneeName1
            ' DadataTable makes the combo take its items from SourceDataTable, described by the
            ' string array in SourceDataString, just as the country list uses the pair
            ' Country_Code and Country_Name.
            .LoadingType = CalnoRixComboBox.CaricamentoCombo.DadataTable
            .SourceDataString = mastrPartyName
            .SourceDataTable = dtbTemp
        End With
        ' Invalidate forces a repaint so the combo shows its new source.
        cmbConsigneeName1.Invalidate()

    Catch ex As Exception

        MessageBox.Show("Consignee Name 1: " & ex.Message & ". Error has been logged")

        ' Only members of the built-in Administrators role also get the LogNoPrompt entry. The
        ' ErrorDatabase entry below is written for every user.
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
            CalnoRixExceptionEvent.LogNoPrompt(ex)
        End If

        ErrorDatabase.LogException(ex)

    End Try

End Sub

''' <summary>
''' Resolves the typed consignee name against the trader table and either fills the rest of the
''' consignee from the record or asks whether this is a new party.
''' </summary>
Private Sub cmbConsigneeName1_Validate(ByVal sender As Object, ByVal e As EventArgs) Handles cmbConsigneeName1.Validated

    Dim cMB As CalnoRixComboBox
    Dim strTemp As String
    Dim strTemp2 As String
    Dim structTemp As Structures.structPartyTrader
    Dim obj As IPartyTrader


    cMB = CType(sender, CalnoRixComboBox)

    Try
        ' The raw, untrimmed text is stored before the lookup. PartyName1 therefore holds it even
        ' when nothing matches, unless the user later answers No.
        mobjPartyConsignee.PartyName1 = cMB.Text
        If Len(cMB.Text.Trim) Then
            obj = New PartyTraderDC
            ' The lookup uses the exact combo text. structTemp is a structure, so a missing record
            ' is detected by its InhouseShortCode being Nothing rather than by a null result.
            structTemp = obj.LoadRecordByCompanyName1(cMB.Text)
            obj = Nothing

            ' A found record overwrites every consignee field, including the short code.
            ' PartyAddress3 is stored on the object, but no control in these handlers shows it.
            If structTemp.InhouseShortCode IsNot Nothing Then
                mobjPartyConsignee.ShortCode = structTemp.InhouseShortCode
                mobjPartyConsignee.PartyName2 = structTemp.CompanyName2
                mobjPartyConsignee.PartyAddress1 = structTemp.CompanyAddress1
                mobjPartyConsignee.PartyAddress2 = structTemp.CompanyAddress2
                mobjPartyConsignee.PartyAddress3 = structTemp.CompanyAddress3
                mobjPartyConsignee.CityName = structTemp.CityName
                mobjPartyConsignee.CountrySubentityCode = structTemp.CountrySubentityCode
                mobjPartyConsignee.CountrySubentity = structTemp.CountrySubentity
                mobjPartyConsignee.PostalZone = structTemp.PostalZone
                mobjPartyConsignee.CountryCode = structTemp.CountryCode

                cmbConsigneeShortCode.Text = mobjPartyConsignee.ShortCode
                txtConsigneeName2.Text = mobjPartyConsignee.PartyName2

                strTemp = mobjPartyConsignee.PartyAddress1
                ' Only the displayed text is cut to 35 characters, and the object keeps the full
                ' address. For example, a 50-character address shows 35 characters while
                ' PartyAddress1 keeps 50, until txtConsigneeAddress1_Validate copies the shorter
                ' text back.
                If strTemp.Length > 35 Then
                    strTemp = strTemp.Substring(0, 35)
                End If

                txtConsigneeAddress1.Text = strTemp

                strTemp2 = mobjPartyConsignee.PartyAddress2
                If strTemp2.Length > 35 Then
                    strTemp2 = strTemp2.Substring(0, 35)
                End If

                txtConsigneeAddress2.Text = strTemp2

                txtConsigneeCityName.Text = mobjPartyConsignee.CityName
                txtConsigneeSubentity.Text = mobjPartyConsignee.CountrySubentity
                txtConsigneeSubentityCode.Text = mobjPartyConsignee.CountrySubentityCode
                txtConsigneePostalZone.Text = mobjPartyConsignee.PostalZone
                cmbConsigneeCountryCode.Text = mobjPartyConsignee.CountryCode
            Else

                ' Focus moves to Name 2 before the prompt, so after a Yes the user carries on
                ' entering the new party there. On Yes nothing else changes, and the typed name
                ' and the previous field values stay.
                txtConsigneeName2.Focus()

                ' ================================================================================
                ' Se lo short code non e' stato trovato, chiedo all'utente di creare un nuovo trader
                ' ================================================================================
                If MessageBox.Show("The Party is not found in Party Code Maintenance.  Is this a new Party?",
                                "Party Not Found",
                                MessageBoxButtons.YesNo,
                                MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then

                    ' ===============================
                    ' Pulizia codice dopo il No
                    ' ===============================
                    cMB.Text = ""
                    ' After a No, the name and every other consignee field are blanked on both the
                    ' object and the controls, so no part of the unknown party survives.
                    mobjPartyConsignee.PartyName1 = ""
                    mobjPartyConsignee.ShortCode = ""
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
            ' A blank name clears every other field. PartyName1 itself already received the blank
            ' or whitespace text above.
            mobjPartyConsignee.ShortCode = ""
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

        ' If either the name or the short code has text, Address 1 and the country code are marked
        ' Mandatory. No branch here sets them back, so a later blank name leaves them Mandatory.
        If Len(Trim(cmbConsigneeName1.Text)) > 0 Or Len(Trim(cmbConsigneeShortCode.Text)) > 0 Then
            Field.ChangeState(txtConsigneeAddress1, "Mandatory")
            Field.ChangeState(cmbConsigneeCountryCode, "Mandatory")
        End If

    Catch ex As Exception

        MessageBox.Show("Consignee Name 1: " & ex.Message & ". Error has been logged")

        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
            CalnoRixExceptionEvent.LogNoPrompt(ex)
        End If

        ErrorDatabase.LogException(ex)

    End Try

End Sub

''' <summary>
''' Copies the raw text to PartyName2 with no trimming, unlike the city, subentity and postal
''' handlers.
''' </summary>
Private Sub txtConsigneeName2_Validate(ByVal sender As Object, ByVal e As EventArgs) Handles txtConsigneeName2.Validated

    Dim txt As CalnoRixTextBox
    Dim strError As String

    txt = CType(sender, CalnoRixTextBox)
    strError = String.Empty

    Try
        mobjPartyConsignee.PartyName2 = txt.Text
    Catch ex As Exception

        MessageBox.Show("Consignee Name 2: " & ex.Message & ". Error has been logged")

        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
            CalnoRixExceptionEvent.LogNoPrompt(ex)
        End If

        ErrorDatabase.LogException(ex)

    End Try

End Sub

''' <summary>
''' Copies the full text to PartyAddress1. This handler applies no 35-character cap of its own; that
''' cap applies only to text pushed in from a lookup.
''' </summary>
Private Sub txtConsigneeAddress1_Validate(ByVal sender As Object, ByVal e As EventArgs) Handles txtConsigneeAddress1.Validated

    Dim txt As CalnoRixTextBox

    txt = CType(sender, CalnoRixTextBox)

    Try
        mobjPartyConsignee.PartyAddress1 = txt.Text
    Catch ex As Exception

        MessageBox.Show("Consignee Address 1: " & ex.Message & ". Error has been logged")

        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
            CalnoRixExceptionEvent.LogNoPrompt(ex)
        End If

        ErrorDatabase.LogException(ex)

    End Try


End Sub

''' <summary>
''' Copies the full, untrimmed text to PartyAddress2, as the Address 1 handler does.
''' </summary>
Private Sub txtConsigneeAddress2_Validate(ByVal sender As Object, ByVal e As EventArgs) Handles txtConsigneeAddress2.Validated

    Dim txt As CalnoRixTextBox

    txt = CType(sender, CalnoRixTextBox)

    Try
        mobjPartyConsignee.PartyAddress2 = txt.Text
    Catch ex As Exception

        MessageBox.Show("Consignee Address 2: " & ex.Message & ". Error has been logged")

        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
            CalnoRixExceptionEvent.LogNoPrompt(ex)
        End If

        ErrorDatabase.LogException(ex)

    End Try


End Sub

''' <summary>
''' The city is trimmed before it is stored, so leading and trailing spaces never reach CityName.
''' </summary>
Private Sub txtConsigneeCityName_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtConsigneeCityName.Validated

    Dim txtcbo As CalnoRixTextBox

    txtcbo = CType(sender, CalnoRixTextBox)

    Try
        mobjPartyConsignee.CityName = Trim(txtcbo.Text)
    Catch ex As Exception

        MessageBox.Show("Consignee City Name : " & ex.Message & ". Error has been logged")

        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
            CalnoRixExceptionEvent.LogNoPrompt(ex)
        End If

        ErrorDatabase.LogException(ex)

    End Try

End Sub

''' <summary>
''' The subentity code is trimmed before it is stored.
''' </summary>
Private Sub txtConsigneeSubentityCode_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtConsigneeSubentityCode.Validated

    Dim txtcbo As CalnoRixTextBox

    txtcbo = CType(sender, CalnoRixTextBox)

    Try
        mobjPartyConsignee.CountrySubentityCode = Trim(txtcbo.Text)
    Catch ex As Exception

        MessageBox.Show("Consignee City Name : " & ex.Message & ". Error has been logged")

        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
            CalnoRixExceptionEvent.LogNoPrompt(ex)
        End If

        ErrorDatabase.LogException(ex)

    End Try

End Sub

''' <summary>
''' The subentity name is trimmed before it is stored.
''' </summary>
Private Sub txtConsigneeSubentity_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtConsigneeSubentity.Validated

    Dim txtcbo As CalnoRixTextBox

    txtcbo = CType(sender, CalnoRixTextBox)

    Try
        mobjPartyConsignee.CountrySubentity = Trim(txtcbo.Text)
    Catch ex As Exception

        MessageBox.Show("Consignee City Name : " & ex.Message & ". Error has been logged")

        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
            CalnoRixExceptionEvent.LogNoPrompt(ex)
        End If

        ErrorDatabase.LogException(ex)

    End Try

End Sub

''' <summary>
''' The postal zone is trimmed before it is stored.
''' </summary>
Private Sub txtConsigneePostalZone_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtConsigneePostalZone.Validated

    Dim txtcbo As CalnoRixTextBox

    txtcbo = CType(sender, CalnoRixTextBox)

    Try
        mobjPartyConsignee.PostalZone = Trim(txtcbo.Text)
    Catch ex As Exception

        MessageBox.Show("Consignee City Name : " & ex.Message & ". Error has been logged")

        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
            CalnoRixExceptionEvent.LogNoPrompt(ex)
        End If

        ErrorDatabase.LogException(ex)

    End Try

End Sub

''' <summary>
''' Loads the country list when the combo opens, but only while a consignee object exists; otherwise
''' the combo text is emptied.
''' </summary>
Private Sub cmbConsigneeCountryCode_DropDown(ByVal sender As Object, ByVal e As EventArgs) Handles cmbConsigneeCountryCode.DropDown

    Dim cMB As CalnoRixComboBox
    Dim dstTemp As Data.DataSet
    Dim dtbTemp As Data.DataTable
    Dim objTemp As ICountry

    cMB = CType(sender, CalnoRixComboBox)

    ' =====
    ' Load
    ' =====
    dtbTemp = Nothing
    Try

        ' With no consignee object there is nowhere to store a country, so the list is not loaded
        ' and the text is cleared.
        If Not mobjPartyConsignee Is Nothing Then

            ' Se e' gia' presente un valore nella ComboBox, lo prendiamo come
            ' condizione su cui fare il select della lista
            If Len(Trim(cMB.Text)) Then
                ' A non-blank typed code is trimmed and stored before the list is rebuilt, so it
                ' is kept even if the user closes the list without choosing.
                mobjPartyConsignee.CountryCode = Trim(cMB.Text)
            End If

            ' Caricamento lista CountryCode
            objTemp = New CountryDC
            ' Each drop-down fetches the whole country list again through the ICountry interface.
            dstTemp = objTemp.LoadProxy
            objTemp = Nothing

            If dtbTemp Is Nothing Then
                dtbTemp = dstTemp.Tables(0)
            End If

            ' The column pair is created only the first time and reused by later drop-downs; a
            ' value already placed in mastrCountry is not replaced.
            If mastrCountry Is Nothing Then
                mastrCountry = New String() {"Country_Code",
                                             "Country_Name"}
            End If

            ' =====================
            ' Load ComboBox by DST
            ' =====================
            cmbConsigneeCountryCode.Items.Clear()
            With cmbConsigneeCountryCode
                .LoadingType = CalnoRixComboBox.CaricamentoCombo.DadataTable
                .SourceDataString = mastrCountry
                .SourceDataTable = dtbTemp
            End With
            cmbConsigneeCountryCode.Invalidate()
        Else
            cmbConsigneeCountryCode.Text = ""
        End If

    Catch ex As Exception

        MessageBox.Show("Consignee Country Code: " & ex.Message & ". Error has been logged")

        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
            CalnoRixExceptionEvent.LogNoPrompt(ex)
        End If

        ErrorDatabase.LogException(ex)

    End Try

End Sub

''' <summary>
''' Stores the trimmed country code, or String.Empty when the text is blank or only spaces. This
''' runs only while a consignee object exists.
''' </summary>
Private Sub cmbConsigneeCountryCode_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles cmbConsigneeCountryCode.Validated

    Dim cMB As CalnoRixComboBox
    cMB = CType(sender, CalnoRixComboBox)

    Try

        ' Without a consignee object the typed code is ignored and no error is raised.
        If Not mobjPartyConsignee Is Nothing Then

            If Len(Trim(cMB.Text)) Then
                mobjPartyConsignee.CountryCode = Trim(cMB.Text)
            Else
                mobjPartyConsignee.CountryCode = String.Empty
            End If

        End If

    Catch ex As Exception

        MessageBox.Show("Consignee Country Code : " & ex.Message & ". Error has been logged")

        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
            CalnoRixExceptionEvent.LogNoPrompt(ex)
        End If

        ErrorDatabase.LogException(ex)

    End Try

End Sub

#End Region

#Region " Ultimate consignee "

''' <summary>
''' Each opening reloads the full trader list through LoadProxy and binds it with
''' mastrPartyShortCode. A non-blank typed code is first stored, untrimmed, on the ultimate
''' consignee.
''' </summary>
Private Sub cmbUltimateConsigneeShortCode_DropDown(ByVal sender As Object, ByVal e As EventArgs) Handles cmbUltimateConsigneeShortCode.DropDown

    Dim cMB As CalnoRixComboBox
    Dim dstTemp As Data.DataSet
    Dim dtbTemp As Data.DataTable
    Dim obj As IPartyTrader

    cMB = CType(sender, CalnoRixComboBox)
    dtbTemp = Nothing

    Try

        ' Whitespace-only text trims to length 0, which counts as False, so ShortCode is left
        ' unchanged.
        If Len(cMB.Text.Trim) Then
            mobjPartyUltimateConsignee.ShortCode = cMB.Text
        End If

        ' ----------------------------------------------------------
        ' Carico dalla tabella PartyTrader tutti gli InhouseShortCode
        ' ----------------------------------------------------------
        obj = New PartyTraderDC
        dstTemp = obj.LoadProxy
        obj = Nothing

        ' As in the other drop-downs, dtbTemp is always Nothing here, so the first table of the
        ' new DataSet is bound.
        If dtbTemp Is Nothing Then
            dtbTemp = dstTemp.Tables(0)
        End If

        ' =====================
        ' Load ComboBox by DST
        ' =====================
        cmbUltimateConsigneeShortCode.Items.Clear()
        With cmbUltimateConsigneeShortCode
            .LoadingType = CalnoRixComboBox.CaricamentoCombo.DadataTable
            .SourceDataString = mastrPartyShortCode
            .SourceDataTable = dtbTemp
        End With
        cmbUltimateConsigneeShortCode.Invalidate()

    Catch ex As Exception

        MessageBox.Show("Ultimate Consignee Short Code: " & ex.Message & ". Error has been logged")

        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
            CalnoRixExceptionEvent.LogNoPrompt(ex)
        End If

        ErrorDatabase.LogException(ex)

    End Try

End Sub

''' <summary>
''' Resolves the ultimate consignee by short code. Unlike the consignee name, an unmatched code
''' gives no prompt and silently blanks the other fields.
''' </summary>
Private Sub cmbUltimateConsigneeShortCode_Validate(ByVal sender As Object, ByVal e As EventArgs) Handles cmbUltimateConsigneeShortCode.Validated

    Dim cMB As CalnoRixComboBox
    Dim structTemp As Structures.structPartyTrader
    Dim obj As IPartyTrader

    cMB = CType(sender, CalnoRixComboBox)

    Try

        ' The raw short code is stored first, so it survives both the not-found and blank branches
        ' below.
        mobjPartyUltimateConsignee.ShortCode = cMB.Text
        If Len(cMB.Text.Trim) Then
            obj = New PartyTraderDC
            ' The lookup uses the untrimmed combo text as the short code key.
            structTemp = obj.LoadRecordByShCd(cMB.Text)
            obj = Nothing

            ' A match is detected by CompanyCRNumber being non-Nothing. A record whose CRNumber is
            ' Nothing is treated like a missing one and takes the clearing branch.
            If structTemp.CompanyCRNumber IsNot Nothing Then
                mobjPartyUltimateConsignee.PartyName1 = structTemp.CompanyName1
                mobjPartyUltimateConsignee.PartyName2 = structTemp.CompanyName2
                mobjPartyUltimateConsignee.PartyAddress1 = structTemp.CompanyAddress1
                mobjPartyUltimateConsignee.PartyAddress2 = structTemp.CompanyAddress2
                mobjPartyUltimateConsignee.PartyAddress3 = structTemp.CompanyAddress3
                mobjPartyUltimateConsignee.CityName = structTemp.CityName
                mobjPartyUltimateConsignee.CountrySubentityCode = structTemp.CountrySubentityCode
                mobjPartyUltimateConsignee.CountrySubentity = structTemp.CountrySubentity
                mobjPartyUltimateConsignee.PostalZone = structTemp.PostalZone
                mobjPartyUltimateConsignee.CountryCode = structTemp.CountryCode

                ' Setting the name combo's Text only updates its display here; this handler does
                ' not look up the name again.
                cmbUltimateConsigneeName1.Text = mobjPartyUltimateConsignee.PartyName1
                txtUltimateConsigneeName2.Text = mobjPartyUltimateConsignee.PartyName2

                Dim strTemp As String
                strTemp = mobjPartyUltimateConsignee.PartyAddress1

                ' Only the displayed text is capped at 35 characters, and the object keeps the
                ' full address. For example, a 40-character address shows its first 35 characters.
                If strTemp.Length > 35 Then
                    strTemp = strTemp.Substring(0, 35)
                End If

                txtUltimateConsigneeAddress1.Text = strTemp

                Dim strTemp2 As String
                strTemp2 = mobjPartyUltimateConsignee.PartyAddress2

                If strTemp2.Length > 35 Then
                    strTemp2 = strTemp2.Substring(0, 35)
                End If

                txtUltimateConsigneeAddress2.Text = strTemp2
                ' City, subentity, subentity code, postal zone and country of the ultimate
                ' consignee are shown in the txtEndUser and cmbEndUser controls, so those controls
                ' reflect this party's address.
                txtEndUserCityName.Text = mobjPartyUltimateConsignee.CityName
                txtEndUserSubentity.Text = mobjPartyUltimateConsignee.CountrySubentity
                txtEndUserSubentityCode.Text = mobjPartyUltimateConsignee.CountrySubentityCode
                txtEndUserPostalZone.Text = mobjPartyUltimateConsignee.PostalZone
                cmbEndUserCountryCode.Text = mobjPartyUltimateConsignee.CountryCode
            Else

                ' The code is unknown, so every field except ShortCode is blanked on the object
                ' and the controls, and the typed code stays visible.
                mobjPartyUltimateConsignee.PartyName1 = ""
                mobjPartyUltimateConsignee.PartyName2 = ""
                mobjPartyUltimateConsignee.PartyAddress1 = ""
                mobjPartyUltimateConsignee.PartyAddress2 = ""
                mobjPartyUltimateConsignee.PartyAddress3 = ""
                mobjPartyUltimateConsignee.CityName = ""
                mobjPartyUltimateConsignee.CountrySubentityCode = ""
                mobjPartyUltimateConsignee.CountrySubentity = ""
                mobjPartyUltimateConsignee.PostalZone = ""
                mobjPartyUltimateConsignee.CountryCode = ""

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

        Else
            ' A blank code clears the same fields; ShortCode already holds the blank text from
            ' above.
            mobjPartyUltimateConsignee.PartyName1 = ""
            mobjPartyUltimateConsignee.PartyName2 = ""
            mobjPartyUltimateConsignee.PartyAddress1 = ""
            mobjPartyUltimateConsignee.PartyAddress2 = ""
            mobjPartyUltimateConsignee.PartyAddress3 = ""
            mobjPartyUltimateConsignee.CityName = ""
            mobjPartyUltimateConsignee.CountrySubentityCode = ""
            mobjPartyUltimateConsignee.CountrySubentity = ""
            mobjPartyUltimateConsignee.PostalZone = ""
            mobjPartyUltimateConsignee.CountryCode = ""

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

    Catch ex As Exception

        MessageBox.Show("Ultimate Consignee Short Code: " & ex.Message & ". Error has been logged")

        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
            CalnoRixExceptionEvent.LogNoPrompt(ex)
        End If

        ErrorDatabase.LogException(ex)

    End Try

End Sub

#End Region

#End Region

End Class
