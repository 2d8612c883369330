' Refreshes, clears and validates the party pickers for the out carrier, exporter, consignee and
' ultimate consignee in this partial class. The Add handler re-registers party traders and reloads
' the party table into the shared mtblParty field. It then rebinds each group's short code, CR
' number and name combo boxes, keeping whatever text the user had already entered. The
' Clear_Values routines blank one party's controls and, when it exists, its backing party object.
' The Check functions make the address line mandatory once a name is entered and report whether it
' is still blank, and CheckAndClear_Party02CList empties the item lists of the same ten combo
' boxes.
Imports QuareVel.UC
Imports CalnoRix.Utilities
Imports TradEConnectShared
Imports TradEConnectShared.Interfaces
Imports TradEConnectDC
Imports QuareVel.Business.Rules
Imports CalnoRix.Windows.Control.Base


Partial Public Class Party02C
    Inherits PaneCaption

    ''' <summary>
    ''' All four Add buttons share this handler, so clicking any one refreshes all four party
    ''' groups, not only the group beside that button. Each group follows the same order: back up
    ''' the text, clear and rebind the combos, then restore the text.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd1.Click, btnAdd2.Click, btnAdd3.Click, btnAdd4.Click
        Dim objData As System.Data.DataSet
        Dim objParty As IPartyTrader


        ' The backups hold each control's Text before rebinding, because resetting SelectedIndex
        ' and clearing Items on a combo can change or wipe what it shows; writing the values back
        ' afterwards preserves the user's entry.
        Dim strOutCarrBackUp As String = ""
        Dim strOutCarrCrNumBackUp As String = ""
        Dim strOutCarrNameBackUp As String = ""
        Dim strOutCarrname2Backip As String = ""
        Dim strExpUserBackUp As String = ""
        Dim strExpCrNumBackUp As String = ""
        Dim strExpNameBackUp As String = ""
        Dim strExpname2Backip As String = ""
        Dim strConsigneeBackUp As String = ""
        Dim strConsigneeNameBackUp As String = ""
        Dim strConsigneeName2BackUp As String = ""
        Dim strConsigneeAddlineBackUp As String = ""
        Dim strConsigneeAdd2Backip As String = ""
        Dim strEndUserBackUp As String = ""
        Dim strEndUserNameBackUp As String = ""
        Dim strEndUserName2BackUp As String = ""
        Dim strEndUserAddlineBackUp As String = ""
        Dim strEndUserAdd2Backip As String = ""

        Try

            ' Runs first, so whatever it does to party traders happens before the party table is
            ' read on the following lines.
            Call LoadCodeMaintenance.Add_PartyTraders()

            objParty = New TradEConnectDC.PartyTraderDC()
            objData = objParty.LoadProxy
            ' Only the first table of the returned DataSet is kept, in the class-level mtblParty
            ' field that other members of this class can read. If the load returns Nothing or no
            ' tables, the exception goes to the Catch below before any combo box has been changed.
            mtblParty = objData.Tables(0)

            'For Party Tab-2 Out carrier start

            strOutCarrBackUp = cmbOutCarrierShortCode.Text
            strOutCarrCrNumBackUp = cmbOutCarrierCRNumber.Text
            strOutCarrNameBackUp = cmbOutCarrierName1.Text
            strOutCarrname2Backip = txtOutCarrierName2.Text

            ' SelectedIndex goes to -1 before Items.Clear so no selection points at a removed
            ' item. MasterArray mode is then paired with the mastrPartyShortCode string and the
            ' party table as the combo's sources, and Invalidate forces a repaint with the new
            ' data.
            cmbOutCarrierShortCode.SelectedIndex = -1
            cmbOutCarrierShortCode.Items.Clear()
            cmbOutCarrierShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.MasterArray
            cmbOutCarrierShortCode.SourceDataString = mastrPartyShortCode
            ' The table is assigned only when it is not Nothing, so a null table leaves the
            ' combo's earlier SourceDataTable in place even though its items have just been
            ' cleared.
            If mtblParty IsNot Nothing Then cmbOutCarrierShortCode.SourceDataTable = mtblParty
            cmbOutCarrierShortCode.Invalidate()


            cmbOutCarrierCRNumber.SelectedIndex = -1
            cmbOutCarrierCRNumber.Items.Clear()
            cmbOutCarrierCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.MasterArray
            cmbOutCarrierCRNumber.SourceDataString = mastrPartyCRNumber
            If mtblParty IsNot Nothing Then cmbOutCarrierCRNumber.SourceDataTable = mtblParty
            cmbOutCarrierCRNumber.Invalidate()


            cmbOutCarrierName1.SelectedIndex = -1
            cmbOutCarrierName1.Items.Clear()
            cmbOutCarrierName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.MasterArray
            cmbOutCarrierName1.SourceDataString = mastrPartyName
            If mtblParty IsNot Nothing Then cmbOutCarrierName1.SourceDataTable = mtblParty
            cmbOutCarrierName1.Invalidate()


            ' Text is written back only after all three combos of the group are rebound.
            ' txtOutCarrierName2 is a plain text box that the rebind never touches, yet it is
            ' saved and restored along with them.
            cmbOutCarrierShortCode.Text = strOutCarrBackUp
            cmbOutCarrierCRNumber.Text = strOutCarrCrNumBackUp
            cmbOutCarrierName1.Text = strOutCarrNameBackUp
            txtOutCarrierName2.Text = strOutCarrname2Backip

            'For Party Tab-2 Out carrier end


            'For Party Tab-2 Exporter  start

            strExpUserBackUp = cmbExporterShortCode.Text
            strExpCrNumBackUp = cmbExporterCRNumber.Text
            strExpNameBackUp = cmbExporterName1.Text
            strExpname2Backip = txtExporterName2.Text

            ' Exporter combos take the same three source strings and the same table as the out
            ' carrier, so both groups offer the same party rows.
            cmbExporterShortCode.SelectedIndex = -1
            cmbExporterShortCode.Items.Clear()
            cmbExporterShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.MasterArray
            cmbExporterShortCode.SourceDataString = mastrPartyShortCode
            If mtblParty IsNot Nothing Then cmbExporterShortCode.SourceDataTable = mtblParty
            cmbExporterShortCode.Invalidate()


            cmbExporterCRNumber.SelectedIndex = -1
            cmbExporterCRNumber.Items.Clear()
            cmbExporterCRNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.MasterArray
            cmbExporterCRNumber.SourceDataString = mastrPartyCRNumber
            If mtblParty IsNot Nothing Then cmbExporterCRNumber.SourceDataTable = mtblParty
            cmbExporterCRNumber.Invalidate()


            cmbExporterName1.SelectedIndex = -1
            cmbExporterName1.Items.Clear()
            cmbExporterName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.MasterArray
            cmbExporterName1.SourceDataString = mastrPartyName
            If mtblParty IsNot Nothing Then cmbExporterName1.SourceDataTable = mtblParty
            cmbExporterName1.Invalidate()

            cmbExporterShortCode.Text = strExpUserBackUp
            cmbExporterCRNumber.Text = strExpCrNumBackUp
            cmbExporterName1.Text = strExpNameBackUp
            txtExporterName2.Text = strExpname2Backip

            'For Party Tab-2 Exporter end

            'Consignee  start

            strConsigneeBackUp = cmbConsigneeShortCode.Text
            strConsigneeNameBackUp = cmbConsigneeName1.Text
            strConsigneeName2BackUp = txtConsigneeName2.Text
            strConsigneeAddlineBackUp = txtConsigneeAddress1.Text
            strConsigneeAdd2Backip = txtConsigneeAddress2.Text

            ' Consignee has no CR number combo, so only the short code and name combos are
            ' rebound. The second name and both address boxes are saved and restored unchanged.
            cmbConsigneeShortCode.SelectedIndex = -1
            cmbConsigneeShortCode.Items.Clear()
            cmbConsigneeShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.MasterArray
            cmbConsigneeShortCode.SourceDataString = mastrPartyShortCode
            If mtblParty IsNot Nothing Then cmbConsigneeShortCode.SourceDataTable = mtblParty
            cmbConsigneeShortCode.Invalidate()

            cmbConsigneeName1.SelectedIndex = -1
            cmbConsigneeName1.Items.Clear()
            cmbConsigneeName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.MasterArray
            cmbConsigneeName1.SourceDataString = mastrPartyName
            If mtblParty IsNot Nothing Then cmbConsigneeName1.SourceDataTable = mtblParty
            cmbConsigneeName1.Invalidate()

            cmbConsigneeShortCode.Text = strConsigneeBackUp
            cmbConsigneeName1.Text = strConsigneeNameBackUp
            txtConsigneeName2.Text = strConsigneeName2BackUp
            txtConsigneeAddress1.Text = strConsigneeAddlineBackUp
            txtConsigneeAddress2.Text = strConsigneeAdd2Backip

            'Consignee  End


            'For End User start
            strEndUserBackUp = cmbUltimateConsigneeShortCode.Text
            strEndUserNameBackUp = cmbUltimateConsigneeName1.Text
            strEndUserName2BackUp = txtUltimateConsigneeName2.Text
            strEndUserAddlineBackUp = txtUltimateConsigneeAddress1.Text
            strEndUserAdd2Backip = txtUltimateConsigneeAddress2.Text

            ' Ultimate consignee repeats the consignee steps on its own short code and name
            ' combos.
            cmbUltimateConsigneeShortCode.SelectedIndex = -1
            cmbUltimateConsigneeShortCode.Items.Clear()
            cmbUltimateConsigneeShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.MasterArray
            cmbUltimateConsigneeShortCode.SourceDataString = mastrPartyShortCode
            If mtblParty IsNot Nothing Then cmbUltimateConsigneeShortCode.SourceDataTable = mtblParty
            cmbUltimateConsigneeShortCode.Invalidate()

            cmbUltimateConsigneeName1.SelectedIndex = -1
            cmbUltimateConsigneeName1.Items.Clear()
            cmbUltimateConsigneeName1.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.MasterArray
            cmbUltimateConsigneeName1.SourceDataString = mastrPartyName
            If mtblParty IsNot Nothing Then cmbUltimateConsigneeName1.SourceDataTable = mtblParty
            cmbUltimateConsigneeName1.Invalidate()

            cmbUltimateConsigneeShortCode.Text = strEndUserBackUp
            cmbUltimateConsigneeName1.Text = strEndUserNameBackUp
            txtUltimateConsigneeName2.Text = strEndUserName2BackUp
            txtUltimateConsigneeAddress1.Text = strEndUserAddlineBackUp
            txtUltimateConsigneeAddress2.Text = strEndUserAdd2Backip
            'For End User End

        Catch ex As System.Exception
            ' An exception in any step shows this message, then logs it: to CalnoRixExceptionEvent
            ' only for users in the local Administrator role, and to ErrorDatabase for every user.
            ' Groups finished before the failure stay rebound, while later groups keep their old
            ' lists.
            MessageBox.Show("TradEConnect Error at Party01-btnAdd3_Click: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            ' Finally runs on success and on failure, dropping the proxy, DataSet and backup
            ' string references.
            objParty = Nothing
            objData = Nothing
            strOutCarrBackUp = Nothing
            strOutCarrCrNumBackUp = Nothing
            strOutCarrNameBackUp = Nothing
            strOutCarrname2Backip = Nothing
            strExpUserBackUp = Nothing
            strExpCrNumBackUp = Nothing
            strExpNameBackUp = Nothing
            strExpname2Backip = Nothing
            strConsigneeBackUp = Nothing
            strConsigneeNameBackUp = Nothing
            strConsigneeName2BackUp = Nothing
            strConsigneeAddlineBackUp = Nothing
            strConsigneeAdd2Backip = Nothing
            strEndUserBackUp = Nothing
            strEndUserNameBackUp = Nothing
            strEndUserName2BackUp = Nothing
            strEndUserAddlineBackUp = Nothing
            strEndUserAdd2Backip = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Blanks the out carrier's visible fields, and also its party object when mobjPartyOutCarrier
    ''' exists. PartyName3 is emptied in the object even though no control cleared in this routine
    ''' shows it.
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
    ''' Exporter clearing also covers city, subentity code, subentity, postal zone and country code,
    ''' both on screen and in mobjPartyExporter. The Nothing check lets this run before the object
    ''' has been created.
    ''' </summary>
    Private Sub Clear_Values_ExporterParty()
        cmbExporterShortCode.Text = ""
        cmbExporterCRNumber.Text = ""
        cmbExporterName1.Text = ""
        txtExporterName2.Text = ""
        txtExporterCityName.Text = ""
        txtExporterSubentityCode.Text = ""
        txtExporterSubentity.Text = ""
        txtExporterPostalZone.Text = ""
        cmbExporterCountryCode.Text = ""

        If Not mobjPartyExporter Is Nothing Then
            mobjPartyExporter.ShortCode = ""
            mobjPartyExporter.PartyCRNumber = ""
            mobjPartyExporter.PartyName1 = ""
            mobjPartyExporter.PartyName2 = ""
            mobjPartyExporter.CityName = ""
            mobjPartyExporter.CountrySubentityCode = ""
            mobjPartyExporter.CountrySubentity = ""
            mobjPartyExporter.PostalZone = ""
            mobjPartyExporter.CountryCode = ""
        End If
    End Sub

    ''' <summary>
    ''' The consignee object uses Name1 and Name2 rather than PartyName properties. PartyAddress3 is
    ''' blanked in the object, but no matching control is cleared here.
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
    ''' The ultimate consignee's location controls carry the txtEndUser and cmbEndUser prefix. Name3
    ''' and PartyAddress3 in the object are emptied as well.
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

    Public Function CheckConsigeeAddress() As Boolean
        Dim Error_data As Boolean
        Error_data = False
        If Me.cmbConsigneeName1.Text.Length > 0 Then
            Call Field.ChangeState(txtConsigneeAddress1, "Mandatory")
            If Me.txtConsigneeAddress1.Text = "" Then
                Error_data = True
            Else
                Error_data = False
            End If
        End If
        Return Error_data
    End Function

    Public Function CheckEndUserAddress() As Boolean
        Dim Error_data As Boolean
        Error_data = False
        If Me.cmbUltimateConsigneeName1.Text.Length > 0 Then
            Call Field.ChangeState(txtUltimateConsigneeAddress1, "Mandatory")
            If Me.txtUltimateConsigneeAddress1.Text = "" Then
                Error_data = True
            Else
                Error_data = False
            End If
        End If
        Return Error_data
    End Function


    ''' <summary>
    ''' Empties the item lists of the ten combos that btnAdd_Click rebinds, skipping Clear where a
    ''' list is already empty. Unlike the Add handler, it leaves Text, SelectedIndex and the data
    ''' sources as they are.
    ''' </summary>
    Public Sub CheckAndClear_Party02CList()
        If Me.cmbOutCarrierShortCode.Items.Count <> 0 Then Me.cmbOutCarrierShortCode.Items.Clear()
        If Me.cmbOutCarrierCRNumber.Items.Count <> 0 Then Me.cmbOutCarrierCRNumber.Items.Clear()
        If Me.cmbOutCarrierName1.Items.Count <> 0 Then Me.cmbOutCarrierName1.Items.Clear()
        If Me.cmbExporterShortCode.Items.Count <> 0 Then Me.cmbExporterShortCode.Items.Clear()
        If Me.cmbExporterCRNumber.Items.Count <> 0 Then Me.cmbExporterCRNumber.Items.Clear()
        If Me.cmbExporterName1.Items.Count <> 0 Then Me.cmbExporterName1.Items.Clear()
        If Me.cmbConsigneeShortCode.Items.Count <> 0 Then Me.cmbConsigneeShortCode.Items.Clear()
        If Me.cmbConsigneeName1.Items.Count <> 0 Then Me.cmbConsigneeName1.Items.Clear()
        If Me.cmbUltimateConsigneeShortCode.Items.Count <> 0 Then Me.cmbUltimateConsigneeShortCode.Items.Clear()
        If Me.cmbUltimateConsigneeName1.Items.Count <> 0 Then Me.cmbUltimateConsigneeName1.Items.Clear()
    End Sub

End Class
