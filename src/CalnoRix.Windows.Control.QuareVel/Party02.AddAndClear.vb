' Keeps the four party sections of this pane (outward carrier, exporter, consignee and ultimate
' consignee) in step with declaration state changes and with the party trader list. State_Change
' parses an "Option=Argument" string raised by mobjDeclarationField and applies the argument to
' one section's controls, blanking the section first when it is disabled. The add buttons reload
' the party trader table into the shared mtblParty field, rebind every party lookup combo to it
' and put back whatever the user had typed. The Clear_Values helpers blank both the controls and
' the matching party object, and CheckAndClear_DeclaringAgentList empties only the combo item
' lists.
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities
Imports QuareVel.UC

Partial Public Class Party02
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region "Form Method"

#Region "Hide and Show method"

    ''' <summary>
    ''' The sender carries the payload as a string such as "ExporterParty=Disable"; the text before
    ''' the first "=" picks the section and the text after it is the state passed to
    ''' Field.ChangeState.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As EventArgs) Handles mobjDeclarationField.StateChange
        Dim strOption As String
        Dim strArgument As String
        Dim strLoadArgument As String
        Try

            ' A blank or Nothing string leaves strOption empty, so the Select Case matches no
            ' section and nothing changes.
            strArgument = CType(sender, String)
            strOption = ""
            strLoadArgument = ""

            If Len(Trim(strArgument)) > 0 Then
                ' InStr is 1-based, so its result is both the 1-based position of "=" and the
                ' 0-based start of the text after it: for "ExporterParty=Disable" InStr gives 14,
                ' Substring(14) is "Disable" and Substring(0, 13) is "ExporterParty".
                strLoadArgument = strArgument.Substring(InStr(1, strArgument, "="))
                ' With no "=" InStr returns 0, so the length here is -1; Substring then throws,
                ' and the Catch below reports it instead of any state change.
                strOption = strArgument.Substring(0, InStr(1, strArgument, "=") - 1)
            End If

            Select Case strOption

                ' The same pattern repeats for each section: on "Disable" the values are cleared
                ' before the short code is disabled; any other state sets the short code to
                ' "Optional" whatever was asked, while the remaining lookup fields take the
                ' requested state as given.
                Case "OutwardCarrierParty"
                    If strLoadArgument = "Disable" Then
                        Clear_Values_OutCarrierParty()
                        Field.ChangeState(cmbOutCarrierShortCode, strLoadArgument)
                    Else
                        Field.ChangeState(cmbOutCarrierShortCode, "Optional")
                    End If
                    ' The outward carrier and exporter sections also pass the state to a CR number
                    ' combo; the consignee sections have none.
                    Field.ChangeState(cmbOutCarrierCRNumber, strLoadArgument)
                    Field.ChangeState(cmbOutCarrierName1, strLoadArgument)

                Case "ExporterParty"
                    If strLoadArgument = "Disable" Then
                        Clear_Values_ExporterParty()
                        Field.ChangeState(cmbExporterShortCode, strLoadArgument)
                    Else
                        Field.ChangeState(cmbExporterShortCode, "Optional")
                    End If
                    Field.ChangeState(cmbExporterCRNumber, strLoadArgument)
                    Field.ChangeState(cmbExporterName1, strLoadArgument)

                Case "ConsigneeParty"
                    If strLoadArgument = "Disable" Then
                        Clear_Values_ConsigneeParty()
                        Field.ChangeState(cmbConsigneeShortCode, strLoadArgument)
                    Else
                        Field.ChangeState(cmbConsigneeShortCode, "Optional")
                    End If
                    Field.ChangeState(cmbConsigneeName1, strLoadArgument)

                ' "EndUserParty" is the option name that drives the ultimate consignee controls.
                Case "EndUserParty"
                    If strLoadArgument = "Disable" Then
                        Clear_Values_UltimateConsigneeParty()
                        Field.ChangeState(cmbUltimateConsigneeShortCode, strLoadArgument)
                    Else
                        Field.ChangeState(cmbUltimateConsigneeShortCode, "Optional")
                    End If
                    Field.ChangeState(cmbUltimateConsigneeName1, strLoadArgument)

            End Select

            strLoadArgument = Nothing
            strOption = Nothing

        Catch ex As Exception
            ' Every failure is shown to the user and written to the error database; the extra
            ' local log entry is made only when the current Windows user is in the Administrators
            ' role.
            MessageBox.Show("TradEConnect Error at Party02-StateChange: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shared by all four add buttons, so pressing any of them refreshes all four sections, not
    ''' only the one beside it.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd4.Click, btnAdd3.Click, btnAdd2.Click, btnAdd1.Click

        Dim strOutCarrierShortCode As String = ""
        Dim strOutCarrierCRNumber As String = ""
        Dim strOutCarrierName1 As String = ""
        Dim strOutCarrierName2 As String = ""

        Dim strExporterShortCode As String = ""
        Dim strExporterCRNumber As String = ""
        Dim strExporterName1 As String = ""
        Dim strExporterName2 As String = ""

        Dim strConsigneeShortCode As String = ""
        Dim strConsigneeName1 As String = ""
        Dim strConsigneeName2 As String = ""
        Dim strConsigneeAddress1 As String = ""
        Dim strConsigneeAddress2 As String = ""

        Dim strUltimateConsigneeShortCode As String = ""
        Dim strUltimateConsigneeName1 As String = ""
        Dim strUltimateConsigneeName2 As String = ""
        Dim strUltimateConsigneeAddress1 As String = ""
        Dim strUltimateConsigneeAddress2 As String = ""

        Dim objPartyTrader As TradEConnectShared.Interfaces.IPartyTrader
        Dim objDs As DataSet

        Try

            ' Runs the party trader maintenance step first, so the table loaded next can include
            ' any party added there.
            LoadCodeMaintenance.Add_PartyTraders()

            objPartyTrader = New TradEConnectDC.PartyTraderDC
            ' The loader is reached through the IBaseInterface cast, and only the first table of
            ' the returned DataSet is used; a DataSet with no tables makes Tables(0) throw and
            ' ends up in the Catch.
            objDs = CType(objPartyTrader, TradEConnectShared.Interfaces.IBaseInterface).LoadProxy
            ' mtblParty is a class field, so the refreshed table stays available to the rest of
            ' the class after this handler returns.
            mtblParty = objDs.Tables(0)

            '1. OutCarrier

            ' store current value in combo box Short Code
            strOutCarrierShortCode = cmbOutCarrierShortCode.Text
            ' store current value in combo box CR Number
            strOutCarrierCRNumber = cmbOutCarrierCRNumber.Text
            ' store current value in combo box Name1
            strOutCarrierName1 = cmbOutCarrierName1.Text
            ' store current value in text box Name2
            strOutCarrierName2 = txtOutCarrierName2.Text

            'Clear Combo Box Short Code
            cmbOutCarrierShortCode.SelectedIndex = -1
            ' Resetting the selection and emptying the items can wipe the combo's Text, which is
            ' why the typed values were copied above and are written back after all three combos
            ' are rebound.
            cmbOutCarrierShortCode.Items.Clear()
            'reload the Party
            cmbOutCarrierShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DoNotLoad
            ' Each combo keeps its own SourceDataString (short code, CR number or name) but all of
            ' them share the single mtblParty table.
            cmbOutCarrierShortCode.SourceDataString = mastrPartyShortCode
            ' When the table is Nothing the combo keeps its previous SourceDataTable, while its
            ' items have already been cleared.
            If mtblParty IsNot Nothing Then cmbOutCarrierShortCode.SourceDataTable = mtblParty
            ' Invalidate makes the combo repaint with its new source.
            cmbOutCarrierShortCode.Invalidate()

            'Clear Combo Box CR Number
            cmbOutCarrierCRNumber.SelectedIndex = -1
            cmbOutCarrierCRNumber.Items.Clear()
            'reload the Party
            cmbOutCarrierCRNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.DoNotLoad
            cmbOutCarrierCRNumber.SourceDataString = mastrPartyCRNumber
            If mtblParty IsNot Nothing Then cmbOutCarrierCRNumber.SourceDataTable = mtblParty
            cmbOutCarrierCRNumber.Invalidate()

            'Clear Combo Box Name 1
            cmbOutCarrierName1.SelectedIndex = -1
            cmbOutCarrierName1.Items.Clear()
            'reload the Party
            cmbOutCarrierName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.DoNotLoad
            cmbOutCarrierName1.SourceDataString = mastrPartyName
            If mtblParty IsNot Nothing Then cmbOutCarrierName1.SourceDataTable = mtblParty
            cmbOutCarrierName1.Invalidate()

            'Restore Old Value
            cmbOutCarrierShortCode.Text = strOutCarrierShortCode
            ' Values are restored only after every combo in the section has been rebound, so none
            ' of them is cleared again by a later rebind in the same section.
            cmbOutCarrierCRNumber.Text = strOutCarrierCRNumber
            cmbOutCarrierName1.Text = strOutCarrierName1
            txtOutCarrierName2.Text = strOutCarrierName2

            '2. Exporter

            ' store current value in combo box Short Code
            strExporterShortCode = cmbExporterShortCode.Text
            ' store current value in combo box CR Number
            strExporterCRNumber = cmbExporterCRNumber.Text
            ' store current value in combo box Name1
            strExporterName1 = cmbExporterName1.Text
            ' store current value in text box Name2
            strExporterName2 = txtExporterName2.Text

            'Clear Combo Box Short Code
            cmbExporterShortCode.SelectedIndex = -1
            ' Same rebind sequence as the outward carrier section, applied to the exporter combos.
            cmbExporterShortCode.Items.Clear()
            'reload the Party
            cmbExporterShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DoNotLoad
            cmbExporterShortCode.SourceDataString = mastrPartyShortCode
            If mtblParty IsNot Nothing Then cmbExporterShortCode.SourceDataTable = mtblParty
            cmbExporterShortCode.Invalidate()

            'Clear Combo Box CR Number
            cmbExporterCRNumber.SelectedIndex = -1
            cmbExporterCRNumber.Items.Clear()
            'reload the Party
            cmbExporterCRNumber.LoadingType = CalnoRixComboBox.CaricamentoCombo.DoNotLoad
            cmbExporterCRNumber.SourceDataString = mastrPartyCRNumber
            If mtblParty IsNot Nothing Then cmbExporterCRNumber.SourceDataTable = mtblParty
            cmbExporterCRNumber.Invalidate()

            'Clear Combo Box Name 1
            cmbExporterName1.SelectedIndex = -1
            cmbExporterName1.Items.Clear()
            'reload the Party
            cmbExporterName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.DoNotLoad
            cmbExporterName1.SourceDataString = mastrPartyName
            If mtblParty IsNot Nothing Then cmbExporterName1.SourceDataTable = mtblParty
            cmbExporterName1.Invalidate()

            'Restore Old Value
            cmbExporterShortCode.Text = strExporterShortCode
            cmbExporterCRNumber.Text = strExporterCRNumber
            cmbExporterName1.Text = strExporterName1
            txtExporterName2.Text = strExporterName2

            '3. Consignee

            ' store current value in combo box Short Code
            strConsigneeShortCode = cmbConsigneeShortCode.Text
            ' store current value in combo box Name1
            strConsigneeName1 = cmbConsigneeName1.Text
            ' store current value in text box Name2
            strConsigneeName2 = txtConsigneeName2.Text
            ' store current value in text box Address 1
            strConsigneeAddress1 = txtConsigneeAddress1.Text
            ' store current value in text box Address 2
            strConsigneeAddress2 = txtConsigneeAddress2.Text

            'Clear Combo Box Short Code
            cmbConsigneeShortCode.SelectedIndex = -1
            ' The consignee section has no CR number combo, so only the short code and name combos
            ' are rebound; its name 2 and address fields are plain text boxes.
            cmbConsigneeShortCode.Items.Clear()
            'reload the Party
            cmbConsigneeShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DoNotLoad
            cmbConsigneeShortCode.SourceDataString = mastrPartyShortCode
            If mtblParty IsNot Nothing Then cmbConsigneeShortCode.SourceDataTable = mtblParty
            cmbConsigneeShortCode.Invalidate()


            'Clear Combo Box Name 1
            cmbConsigneeName1.SelectedIndex = -1
            cmbConsigneeName1.Items.Clear()
            'reload the Party
            cmbConsigneeName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.DoNotLoad
            cmbConsigneeName1.SourceDataString = mastrPartyName
            If mtblParty IsNot Nothing Then cmbConsigneeName1.SourceDataTable = mtblParty
            cmbConsigneeName1.Invalidate()

            'Restore Old Value
            cmbConsigneeShortCode.Text = strConsigneeShortCode
            cmbConsigneeName1.Text = strConsigneeName1
            txtConsigneeName2.Text = strConsigneeName2
            ' The address text boxes are not rebound, but their values are saved and written back
            ' with the rest, so the whole section reads as before the refresh.
            txtConsigneeAddress1.Text = strConsigneeAddress1
            txtConsigneeAddress2.Text = strConsigneeAddress2

            '4. Ultimate Consignee

            ' store current value in combo box Short Code
            strUltimateConsigneeShortCode = cmbUltimateConsigneeShortCode.Text
            ' store current value in combo box Name1
            strUltimateConsigneeName1 = cmbUltimateConsigneeName1.Text
            ' store current value in text box Name2
            strUltimateConsigneeName2 = txtUltimateConsigneeName2.Text
            ' store current value in text box Address 1
            strUltimateConsigneeAddress1 = txtUltimateConsigneeAddress1.Text
            ' store current value in text box Address 2
            strUltimateConsigneeAddress2 = txtUltimateConsigneeAddress2.Text


            'Clear Combo Box Short Code
            cmbUltimateConsigneeShortCode.SelectedIndex = -1
            ' Same two-combo rebind as the consignee section, for the ultimate consignee.
            cmbUltimateConsigneeShortCode.Items.Clear()
            'reload the Party
            cmbUltimateConsigneeShortCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.DoNotLoad
            cmbUltimateConsigneeShortCode.SourceDataString = mastrPartyShortCode
            If mtblParty IsNot Nothing Then cmbUltimateConsigneeShortCode.SourceDataTable = mtblParty
            cmbUltimateConsigneeShortCode.Invalidate()

            'Clear Combo Box Name 1
            cmbUltimateConsigneeName1.SelectedIndex = -1
            cmbUltimateConsigneeName1.Items.Clear()
            'reload the Party
            cmbUltimateConsigneeName1.LoadingType = CalnoRixComboBox.CaricamentoCombo.DoNotLoad
            cmbUltimateConsigneeName1.SourceDataString = mastrPartyName
            If mtblParty IsNot Nothing Then cmbUltimateConsigneeName1.SourceDataTable = mtblParty
            cmbUltimateConsigneeName1.Invalidate()

            'Restore Old Value
            cmbUltimateConsigneeShortCode.Text = strUltimateConsigneeShortCode
            cmbUltimateConsigneeName1.Text = strUltimateConsigneeName1
            txtUltimateConsigneeName2.Text = strUltimateConsigneeName2
            txtUltimateConsigneeAddress1.Text = strUltimateConsigneeAddress1
            txtUltimateConsigneeAddress2.Text = strUltimateConsigneeAddress2

        Catch ex As Exception
            ' An exception part way through stops the refresh there: sections already processed
            ' keep their restored values, and the section being processed may be left with cleared
            ' combos.
            MessageBox.Show("TradEConnect Error at Party01-btnAdd3_Click: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            objPartyTrader = Nothing
            objDs = Nothing
            strOutCarrierShortCode = Nothing
            strOutCarrierCRNumber = Nothing
            strOutCarrierName1 = Nothing
            strOutCarrierName2 = Nothing
            strExporterShortCode = Nothing
            strExporterCRNumber = Nothing
            strExporterName1 = Nothing
            strExporterName2 = Nothing
            strConsigneeShortCode = Nothing
            strConsigneeName1 = Nothing
            strConsigneeName2 = Nothing
            strConsigneeAddress1 = Nothing
            strConsigneeAddress2 = Nothing
            strUltimateConsigneeShortCode = Nothing
            strUltimateConsigneeName1 = Nothing
            strUltimateConsigneeName2 = Nothing
            strUltimateConsigneeAddress1 = Nothing
            strUltimateConsigneeAddress2 = Nothing
        End Try
    End Sub

#End Region

#Region "Clear Value Method"

    ''' <summary>
    ''' Blanks the on-screen fields first, then the backing party object only if one has been
    ''' created; with no object, only the controls change. State_Change calls this before disabling
    ''' the section.
    ''' </summary>
    Private Sub Clear_Values_OutCarrierParty()
        Me.cmbOutCarrierShortCode.Text = ""
        Me.cmbOutCarrierCRNumber.Text = ""
        Me.cmbOutCarrierName1.Text = ""
        Me.txtOutCarrierName2.Text = ""

        ' The object holds more fields than the screen shows: PartyName3 is blanked here even
        ' though no control on this section displays it.
        If mobjPartyOutCarrier IsNot Nothing Then
            mobjPartyOutCarrier.ShortCode = ""
            mobjPartyOutCarrier.PartyCRNumber = ""
            mobjPartyOutCarrier.PartyName1 = ""
            mobjPartyOutCarrier.PartyName2 = ""
            mobjPartyOutCarrier.PartyName3 = ""
        End If
    End Sub
    ''' <summary>
    ''' Same pattern for the exporter; its party object is blanked through ShortCode, PartyCRNumber,
    ''' PartyName1 and PartyName2 only.
    ''' </summary>
    Private Sub Clear_Values_ExporterParty()
        Me.cmbExporterShortCode.Text = ""
        Me.cmbExporterCRNumber.Text = ""
        Me.cmbExporterName1.Text = ""
        Me.txtExporterName2.Text = ""

        If mobjPartyExporter IsNot Nothing Then
            mobjPartyExporter.ShortCode = ""
            mobjPartyExporter.PartyCRNumber = ""
            mobjPartyExporter.PartyName1 = ""
            mobjPartyExporter.PartyName2 = ""
        End If
    End Sub

    ''' <summary>
    ''' The consignee object uses Name1 and Name2 rather than the PartyName properties of the
    ''' carrier and exporter objects, and a third address line is blanked although only two address
    ''' text boxes exist.
    ''' </summary>
    Private Sub Clear_Values_ConsigneeParty()
        Me.cmbConsigneeShortCode.Text = ""
        Me.cmbConsigneeName1.Text = ""
        Me.txtConsigneeName2.Text = ""
        Me.txtConsigneeAddress1.Text = ""
        Me.txtConsigneeAddress2.Text = ""

        If mobjPartyConsignee IsNot Nothing Then
            mobjPartyConsignee.ShortCode = ""
            mobjPartyConsignee.Name1 = ""
            mobjPartyConsignee.Name2 = ""
            mobjPartyConsignee.PartyAddress1 = ""
            mobjPartyConsignee.PartyAddress2 = ""
            mobjPartyConsignee.PartyAddress3 = ""
        End If
    End Sub

    ''' <summary>
    ''' Clears the most fields of the four helpers: three names and three address lines on the
    ''' object, against two names and two addresses on screen.
    ''' </summary>
    Private Sub Clear_Values_UltimateConsigneeParty()
        Me.cmbUltimateConsigneeShortCode.Text = ""
        Me.cmbUltimateConsigneeName1.Text = ""
        Me.txtUltimateConsigneeName2.Text = ""
        Me.txtUltimateConsigneeAddress1.Text = ""
        Me.txtUltimateConsigneeAddress2.Text = ""

        If mobjPartyUltimateConsignee IsNot Nothing Then
            mobjPartyUltimateConsignee.ShortCode = ""
            mobjPartyUltimateConsignee.Name1 = ""
            mobjPartyUltimateConsignee.Name2 = ""
            mobjPartyUltimateConsignee.Name3 = ""
            mobjPartyUltimateConsignee.PartyAddress1 = ""
            mobjPartyUltimateConsignee.PartyAddress2 = ""
            mobjPartyUltimateConsignee.PartyAddress3 = ""
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Empties the item lists of all ten party lookup combos across the four sections. Only the
    ''' lists are affected; the Name2 and address text boxes and the backing party objects are left
    ''' unchanged.
    ''' </summary>
    Public Sub CheckAndClear_DeclaringAgentList()

        ' if there are items they will be removed from the combobox
        If cmbOutCarrierShortCode.Items.Count <> 0 Then
            ' The count check means a combo that is already empty is skipped rather than cleared
            ' again.
            cmbOutCarrierShortCode.Items.Clear()
        End If

        If cmbOutCarrierCRNumber.Items.Count <> 0 Then
            cmbOutCarrierCRNumber.Items.Clear()
        End If

        If cmbOutCarrierName1.Items.Count <> 0 Then
            cmbOutCarrierName1.Items.Clear()
        End If

        If cmbExporterShortCode.Items.Count <> 0 Then
            cmbExporterShortCode.Items.Clear()
        End If

        If cmbExporterCRNumber.Items.Count <> 0 Then
            cmbExporterCRNumber.Items.Clear()
        End If

        If cmbExporterName1.Items.Count <> 0 Then
            cmbExporterName1.Items.Clear()
        End If

        ' The consignee and ultimate consignee sections have no CR number combo, so only two
        ' combos each are cleared.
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
