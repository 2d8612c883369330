Imports TradEConnectDC
Imports TradEConnectShared
Imports CalnoRix.Utilities
Imports QuareVel.UC
Imports QuareVel.Business.Rules
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.Others
Imports CalnoRix.Windows.Control.QuareVel

Partial Public Class frmInNonPaymentUpdate
    Inherits Form

#Region "Private Methods  - Initialization of Item Forms"

    Private Sub ItemTariffInitialize(ByVal objHeader As QuareVel.UC.Header, ByVal objInvoices As Invoices, ByVal objCargo As Cargo)
        Try
            'Transfer for Report Purposes.
            If mastrCurrencyExchangeRate Is Nothing Then mastrCurrencyExchangeRate = New String() {"Currency_Code", "Currency_Description", "Country_Code", "Currency_Exchange_Rate"}

            ' The invoice table is fetched again on every call. Clearing first empties the old
            ' table object for anything still holding it, including Item061 from an earlier call.
            If mtblInvoice Is Nothing Then
                mtblInvoice = objInvoices.GetInvoiceNumbers()
            Else
                mtblInvoice.Clear()
                mtblInvoice = objInvoices.GetInvoiceNumbers()
            End If

            If mastrInvoice Is Nothing Then
                mastrInvoice = New String() {"InvoiceNumber"}
            End If

            If mobjIConfiguration Is Nothing Then
                mobjIConfiguration = New ConfigurationDC : msConfiguration = mobjIConfiguration.LoadRecord(mobjHeader.CRNumber) : mobjIConfiguration = Nothing
            End If

            ' The configured rate is a percentage and is converted to a fraction; for example,
            ' GSTRate 7 gives 0.07. This line depends on msConfiguration having been loaded at
            ' least once.
            mstrGSTRate = msConfiguration.GSTRate / 100

            Item061.PermitHeader = objHeader
            Item061.PermitCargo = objCargo
            Item061.PermitInvoices = objInvoices
            Item061.Calculator = mobjCalculator
            Item061.InvoiceDataTable = mtblInvoice
            Item061.InvoiceDataString = mastrInvoice
            Item061.CurrencyDataString = mastrCurrencyExchangeRate

            'Transfer for Report Purposes.
            Item061.UnitOfMeasurementDataString = mastrUnitOfMeasurement
            Item061.DeclarationField = mobjDeclarationField
            Item061.DeclarationFieldChanged = mobjDeclarationFieldChanged
            Item061.GSTRate = mstrGSTRate

            ' Bind_Controls runs last, after every data property above has been assigned.
            Item061.Bind_Controls(mbsItems)

            'Cal tax here enable calculation when item form initialize.
            CalnoRixCalculator1.Calculator = mobjCalculator
            CalnoRixCalculator1.PermitInvoices = objInvoices

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Private Methods  - Forms Initialization for Items"

    '07022012-able to determine the pervious selected tab to handle  require, mandatory field
    '080308-detect previous seleted tab purposely to trigger validation for past tab
    Private Sub tabItem_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabItem.SelectedIndexChanged
        ' Static locals keep their value between calls and are initialised only on the first call,
        ' which runs after the selection has already changed. So on that first call the index
        ' equals the current one and the Else branch runs.
        Static pintIndex As Integer = tabItem.SelectedIndex
        ' Holds the name of the tab being left. The Select Case below checks that tab, not the one
        ' just chosen.
        Static pstrCurrentTabName As String = tabItem.SelectedTab.Name
        Dim objBindingSource As BindingSource

        Try

            mstrHSShortCodeValue = Item01B1.HSShortCodeValue

            ' Validation targets the previous tab (pintIndex), so its icon reflects what was
            ' entered before the user moved away.
            If tabItem.SelectedIndex <> pintIndex Then

                Select Case pstrCurrentTabName

                    Case "tpgItemTab1"

                        objBindingSource = Item01B1.ItemsBindingSource
                        mstrHSShortCodeValue = Item01B1.HSShortCodeValue
                        If Not objBindingSource Is Nothing Then
                            If objBindingSource.Count <> 0 Then
                                'Exclude the Item description line where it is null due to default newly added line
                                mobjCurrentItem = Item01B1.PermitCurrentItem
                                ' RequiredMandatory also writes mbolRequiredMandatory. The
                                ' description checks below can only raise it to True, never clear
                                ' it.
                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(pintIndex))

                                If Not mobjCurrentItem Is Nothing Then
                                    'How many line does it have?
                                    If mobjCurrentItem.ItemDescriptions.Count = 0 Then
                                        ' An item with no description lines counts as incomplete
                                        ' even when every mandatory control on the tab is filled.
                                        mbolRequiredMandatory = True
                                    ElseIf mobjCurrentItem.ItemDescriptions.Count = 1 Then
                                        ' Builds the goods description by joining description
                                        ' fields 1 to 5 of the single line. For example, "BOLTS"
                                        ' and "M8" with the rest empty give "BOLTSM8".
                                        mobjCurrentItem.ItemGDSDescriptions = mobjCurrentItem.ItemDescriptions(0).Description1 & mobjCurrentItem.ItemDescriptions(0).Description2 & mobjCurrentItem.ItemDescriptions(0).Description3 & mobjCurrentItem.ItemDescriptions(0).Description4 & mobjCurrentItem.ItemDescriptions(0).Description5
                                        If mobjCurrentItem.ItemDescriptions(0).Description1 Is Nothing OrElse mobjCurrentItem.ItemDescriptions(0).Description1.Length = 0 Then
                                            mbolRequiredMandatory = True
                                        End If
                                    End If
                                End If

                                If mbolRequiredMandatory Then
                                    ' Image index 0 marks the tab as incomplete and -1 removes the
                                    ' mark. Check_Item_CompleteIndicator treats an item as
                                    ' complete only when all five tabs are -1.
                                    tabItem.TabPages(pintIndex).ImageIndex = 0
                                    mobjCurrentItem = Item01B1.PermitCurrentItem
                                    mobjCurrentItem.CompleteIndicator = False
                                Else
                                    tabItem.TabPages(pintIndex).ImageIndex = -1
                                    mobjCurrentItem = Item01B1.PermitCurrentItem
                                End If

                                ' Runs after the icon is set, because the completion flag is
                                ' derived from the icons of all five tabs.
                                Check_Item_CompleteIndicator()

                                ' Resets the shared flag so the next check does not start from
                                ' this tab's result.
                                mbolRequiredMandatory = False
                            End If
                        End If

                    Case "tpgItemTab2"
                        objBindingSource = Item04A1.ItemsBindingSource

                        If Not objBindingSource Is Nothing Then
                            If objBindingSource.Count <> 0 Then

                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(pintIndex))
                                If mbolRequiredMandatory Then
                                    tabItem.TabPages(pintIndex).ImageIndex = 0
                                    mobjCurrentItem = Item04A1.PermitCurrentItem
                                    mobjCurrentItem.CompleteIndicator = False
                                Else
                                    tabItem.TabPages(pintIndex).ImageIndex = -1
                                    mobjCurrentItem = Item04A1.PermitCurrentItem
                                End If

                                Check_Item_CompleteIndicator()

                                mbolRequiredMandatory = False
                            End If
                        End If

                    Case "tpgItemTab3"

                        objBindingSource = Item071.ItemsBindingSource

                        If Not objBindingSource Is Nothing Then
                            If objBindingSource.Count <> 0 Then

                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(pintIndex))
                                If mbolRequiredMandatory Then
                                    tabItem.TabPages(pintIndex).ImageIndex = 0
                                    mobjCurrentItem = Item071.PermitCurrentItem
                                    mobjCurrentItem.CompleteIndicator = False
                                Else
                                    tabItem.TabPages(pintIndex).ImageIndex = -1
                                    mobjCurrentItem = Item071.PermitCurrentItem
                                End If

                                Check_Item_CompleteIndicator()

                                mbolRequiredMandatory = False
                            End If
                        End If

                    Case "tpgItemTab4"

                        objBindingSource = Item051.ItemsBindingSource

                        If Not objBindingSource Is Nothing Then
                            If objBindingSource.Count <> 0 Then

                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(pintIndex))
                                If mbolRequiredMandatory Then
                                    tabItem.TabPages(pintIndex).ImageIndex = 0
                                    mobjCurrentItem = Item051.PermitCurrentItem
                                    mobjCurrentItem.CompleteIndicator = False
                                Else
                                    tabItem.TabPages(pintIndex).ImageIndex = -1
                                    mobjCurrentItem = Item051.PermitCurrentItem
                                End If

                                Check_Item_CompleteIndicator()

                                mbolRequiredMandatory = False
                            End If
                        End If

                    Case "tpgItemTab5"

                        objBindingSource = Item061.ItemsBindingSource

                        If Not objBindingSource Is Nothing Then
                            If objBindingSource.Count <> 0 Then

                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(pintIndex))
                                If mbolRequiredMandatory Then
                                    tabItem.TabPages(pintIndex).ImageIndex = 0
                                    mobjCurrentItem = Item061.PermitCurrentItem
                                    mobjCurrentItem.CompleteIndicator = False
                                Else
                                    tabItem.TabPages(pintIndex).ImageIndex = -1
                                    mobjCurrentItem = Item061.PermitCurrentItem
                                End If

                                Check_Item_CompleteIndicator()

                                mbolRequiredMandatory = False
                            End If
                        End If

                End Select

            Else

                ' Same-index path, reached on the first call: tab 0 is checked at fixed index 0,
                ' whatever tab is selected.
                objBindingSource = Item01B1.ItemsBindingSource

                If Not objBindingSource Is Nothing Then
                    If objBindingSource.Count <> 0 Then

                        mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(0))

                        If mbolRequiredMandatory Then
                            tabItem.TabPages(0).ImageIndex = 0
                            mobjCurrentItem = Item01B1.PermitCurrentItem
                            mobjCurrentItem.CompleteIndicator = False
                        Else
                            tabItem.TabPages(0).ImageIndex = -1
                            mobjCurrentItem = Item01B1.PermitCurrentItem
                        End If

                        Check_Item_CompleteIndicator()

                        mbolRequiredMandatory = False
                    End If
                End If

            End If

            ' Tab 0 is not loaded here. Any other newly selected tab is refreshed from the header,
            ' cargo, transports, parties and invoices.
            If tabItem.SelectedIndex <> 0 Then DoItemTab(tabItem.SelectedIndex, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)

            ' Stored only when no exception occurs. After an error, the next call still compares
            ' against the older tab.
            pintIndex = tabItem.SelectedIndex
            pstrCurrentTabName = tabItem.SelectedTab.Name
        Catch ex As Exception
            ' Every failure is shown to the user and written to the error database. The local log
            ' is written only when the user is in the Administrator role.
            MessageBox.Show("TradEConnect Error:tabItem_SelectedIndexChanged " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Assumes tabItem has at least five pages; a missing page index throws. The item's
    ''' CompleteIndicator ends True only when none of the five tabs carries the incomplete icon.
    ''' </summary>
    Private Sub Check_Item_CompleteIndicator()
        Dim mblnDutiableIndicator As Boolean = False

        If tabItem.TabPages(0).ImageIndex = -1 And
            tabItem.TabPages(1).ImageIndex = -1 And
            tabItem.TabPages(2).ImageIndex = -1 And
            tabItem.TabPages(3).ImageIndex = -1 And
            tabItem.TabPages(4).ImageIndex = -1 Then

            If Not mobjCurrentItem Is Nothing Then
                ' DutiableIndicator is captured before the item list refresh and written back
                ' after it. The item keeps its prior value whatever the refresh does to it.
                mblnDutiableIndicator = mobjCurrentItem.DutiableIndicator
                mobjCurrentItem.CompleteIndicator = True
                ' EndEdit commits the new CompleteIndicator to mbsItems before the item list reads
                ' it.
                mbsItems.EndEdit()
            End If
            ' Runs even when no item is current, so the list is refreshed in both branches.
            ItemList1.Refresh_CompleteIndicator()
            If Not mobjCurrentItem Is Nothing Then
                mobjCurrentItem.DutiableIndicator = mblnDutiableIndicator
            End If
        Else
            If Not mobjCurrentItem Is Nothing Then
                mblnDutiableIndicator = mobjCurrentItem.DutiableIndicator
                mobjCurrentItem.CompleteIndicator = False
                mbsItems.EndEdit()
            End If
            ItemList1.Refresh_CompleteIndicator()
            If Not mobjCurrentItem Is Nothing Then
                mobjCurrentItem.DutiableIndicator = mblnDutiableIndicator
                mbsItems.EndEdit()
            End If
        End If
    End Sub

    Private Sub mbsItems_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbsItems.CurrentChanged
        Dim counter As Integer = 0
        Try

            ' Does nothing until Item01B1 has a header, that is, before the item panels are
            ' initialised.
            If Not Item01B1.PermitHeader Is Nothing Then

                mobjCurrentItem = mbsItems.Current
                If Not mobjCurrentItem Is Nothing Then
                    ' VB Trim returns an empty string for Nothing, so a null HSCode counts as
                    ' blank here.
                    If Len(Trim(mobjCurrentItem.HSCode)) <> 0 Then

                        ' Selects each of the five tabs in turn and loads it with DoItemTab, so
                        ' every tab is populated for the new item. Each iteration amounts to
                        ' SelectTab(counter) followed by DoItemTab(counter).
                        For counter = 0 To 4
                            If counter = 0 Then
                                tabItem.SelectTab(0)
                                DoItemTab(counter, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                            ElseIf counter = 1 Then
                                tabItem.SelectTab(1)
                                DoItemTab(counter, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                            ElseIf counter = 2 Then
                                tabItem.SelectTab(2)
                                DoItemTab(counter, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                            ElseIf counter = 3 Then
                                tabItem.SelectTab(3)
                                DoItemTab(counter, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                            ElseIf counter = 4 Then
                                tabItem.SelectTab(4)
                                DoItemTab(counter, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                            End If
                        Next

                        ' Both branches end on tab 0 and recompute the completion flag. Only an
                        ' item with an HSCode has all five tabs loaded first.
                        ItemList1.UpdateSequenceNumber()
                        tabItem.SelectTab(0)
                        DoItemTab(0, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                        Check_Item_CompleteIndicator()
                    Else
                        ItemList1.UpdateSequenceNumber()
                        tabItem.SelectTab(0)
                        DoItemTab(0, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                        Check_Item_CompleteIndicator()
                    End If
                End If

            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error:mbsItems_CurrentChanged " & ex.Message & ". Error has been logged", "InNonPaymentUpdate - Item")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Unlike CurrentChanged, this loads only tab 0 for the new position, including when there is
    ''' no current item.
    ''' </summary>
    Private Sub mbsItems_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbsItems.PositionChanged
        Dim counter As Integer = 0

        Try

            If Not Item01B1.PermitHeader Is Nothing Then

                mobjCurrentItem = mbsItems.Current
                If Not mobjCurrentItem Is Nothing Then
                    If Len(Trim(mobjCurrentItem.HSCode)) <> 0 Then
                        ' Sequence numbers are renumbered only when the current item has a
                        ' non-blank HSCode.
                        ItemList1.UpdateSequenceNumber()
                        tabItem.SelectTab(0)
                        DoItemTab(0, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                        Check_Item_CompleteIndicator()
                    Else
                        tabItem.SelectTab(0)
                        DoItemTab(0, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                        Check_Item_CompleteIndicator()
                    End If
                Else
                    tabItem.SelectTab(0)
                    DoItemTab(0, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
                    Check_Item_CompleteIndicator()
                End If

            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error:mbsItems_PositionChanged " & ex.Message & ". Error has been logged", "InNonPaymentUpdate - Item")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub SummaryInitialize(ByRef objSummary As QuareVel.UC.Summary, ByRef objHeader As QuareVel.UC.Header, ByRef objHeaderRemarks As QuareVel.UC.HeaderRemarksS, ByVal objItems As Items, ByVal objTransports As Transports, ByVal objCargo As Cargo)
        Try

            ' ItemTariffInitialize reads mobjHeader.CRNumber, so this method must run before it.
            mobjHeader = objHeader
            mobjHeaderRemarks = objHeaderRemarks

            If mastrUnitOfMeasurement Is Nothing Then mastrUnitOfMeasurement = New String() {"UOM_Code", "UOM_Description"}

            ' The TNE/KGM unit records are queried on every call. The table is taken only the
            ' first time, so later calls keep the first table.
            mobjUnitOfMeasurementTNEKGM = New UnitOfMeasurementDC : mdsUnitOfMeasurementTNEKGM = mobjUnitOfMeasurementTNEKGM.LoadRecords("TNE", "KGM") : mobjUnitOfMeasurementTNEKGM = Nothing
            If mtblUnitOfMeasurementTNEKGM Is Nothing Then mtblUnitOfMeasurementTNEKGM = mdsUnitOfMeasurementTNEKGM.Tables(0)
            If mastrUnitOfMeasurementTNEKGM Is Nothing Then mastrUnitOfMeasurementTNEKGM = New String() {"UOM_Code", "UOM_Description"}

            Summary011.PermitSummary = objSummary
            Summary011.PermitTransports = objTransports

            Summary011.PermitItems = objItems
            Summary011.PermitCargo = objCargo
            Summary011.PermitHeader = objHeader

            'Transfer for Report Purposes.
            Summary011.DeclarationField = mobjDeclarationField
            Summary011.DeclarationFieldChanged = mobjDeclarationFieldChanged
            Summary011.UnitOfMeasurementDataString = mastrUnitOfMeasurement
            Summary011.UnitOfMeasurementDataTableTNEKGM = mtblUnitOfMeasurementTNEKGM
            Summary011.UnitOfMeasurementDataStringTNEKGM = mastrUnitOfMeasurementTNEKGM
            ' The net weight totals are copied at the time of this call and are not updated
            ' afterwards.
            Summary011.TotalNetWeightTNEInfo = mdblTotalItemNetWeightTNE
            Summary011.TotalNetWeightKGMInfo = mdblTotalItemNetWeightKGM

            ' Called after all properties are set, so the panel binds to the objects assigned
            ' above. Summary021 and Remarks011 follow the same order.
            Summary011.Bind_Controls()

            Summary021.PermitHeader = objHeader
            Summary021.PermitSummary = objSummary
            Summary021.PermitItems = objItems
            Summary021.PermitCargo = objCargo
            Summary021.Bind_Controls()

            Remarks011.PermitHeader = objHeader
            Remarks011.PermitHeaderRemarks = objHeaderRemarks
            Remarks011.Bind_Controls()

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Returns True as soon as one mandatory control on the page is empty, and also leaves the
    ''' result in mbolRequiredMandatory. Every direct child of the page must be a PaneCaption,
    ''' because For Each casts each child and throws on any other type.
    ''' </summary>
    Private Function RequiredMandatory(ByVal tabpageControl As TabPage) As Boolean
        mbolRequiredMandatory = False

        For Each UcPaneCaption As PaneCaption In tabpageControl.Controls
            ' Leaves the outer loop once a missing field has been found, including one found by
            ' the check box test, which sets the flag without jumping.
            If mbolRequiredMandatory Then GoTo ExitFor
            For Each objControlX As Control In UcPaneCaption.Controls
                If mbolRequiredMandatory Then GoTo ExitInnerFor

                'Added new conditional below
                If (TypeOf objControlX Is CalnoRixCheckBox Or
                    TypeOf objControlX Is CalnoRixComboBox Or
                    TypeOf objControlX Is CalnoRixNullableDateTimePicker Or
                    TypeOf objControlX Is CalnoRixMaskedTextBox Or
                    TypeOf objControlX Is CalnoRixNumericTextBox Or
                    TypeOf objControlX Is CalnoRixTextBox Or
                    TypeOf objControlX Is GroupBox Or
                    TypeOf objControlX Is Panel) Then
                    If (TypeOf objControlX Is CalnoRixCheckBox) Then
                        If CType(objControlX, CalnoRixCheckBox).Mandatory Then
                            ' Of the top-level check boxes, only cbxSupplyIndicator is checked,
                            ' and only its unchecked state counts as missing.
                            If objControlX.Name = "cbxSupplyIndicator" Then
                                If CType(objControlX, CheckBox).Checked = False Then
                                    mbolRequiredMandatory = True
                                End If
                            End If
                        End If
                    End If

                    If (TypeOf objControlX Is CalnoRixComboBox) Then
                        If CType(objControlX, CalnoRixComboBox).Mandatory Then
                            ' cmbSupplierManufacturerName1 is exempt even when marked Mandatory.
                            If objControlX.Name <> "cmbSupplierManufacturerName1" Then
                                If objControlX.Text = "" Then
                                    mbolRequiredMandatory = True : GoTo ExitInnerFor
                                End If
                            End If
                        End If
                    End If

                    If (TypeOf objControlX Is CalnoRixNullableDateTimePicker) Then
                        If CType(objControlX, CalnoRixNullableDateTimePicker).Mandatory Then
                            ' An unset date reads as CalnoRixConstant.MinDate or 1/1/0001. Every
                            ' day/month order reads 1/1/0001 the same way, so the parse does not
                            ' depend on culture.
                            If CDate(CType(objControlX, CalnoRixNullableDateTimePicker).Value) = CalnoRixConstant.MinDate Or
                                CDate(CType(objControlX, CalnoRixNullableDateTimePicker).Value) = CDate("1/1/0001") Then
                                mbolRequiredMandatory = True : GoTo ExitInnerFor
                            End If
                        End If
                    End If

                    If (TypeOf objControlX Is CalnoRixMaskedTextBox) Then
                        If CType(objControlX, CalnoRixMaskedTextBox).Mandatory Then
                            If objControlX.Text = "" Then
                                mbolRequiredMandatory = True : GoTo ExitInnerFor
                            End If
                        End If
                    End If

                    If (TypeOf objControlX Is CalnoRixNumericTextBox) Then
                        If CType(objControlX, CalnoRixNumericTextBox).Mandatory Then
                            ' Val gives 0 for empty or non-numeric text, so "", "0" and "abc" all
                            ' count as missing. "12abc" reads as 12 and passes.
                            If Val(objControlX.Text) = 0 Then
                                mbolRequiredMandatory = True : GoTo ExitInnerFor
                            End If
                        End If
                    End If


                    If (TypeOf objControlX Is CalnoRixTextBox) Then
                        If CType(objControlX, CalnoRixTextBox).Mandatory Then
                            If objControlX.Text = "" Then
                                mbolRequiredMandatory = True : GoTo ExitInnerFor
                            End If
                        End If
                    End If

                    If (TypeOf objControlX Is GroupBox) Then
                        ' Only direct children of a group box are scanned. Nested containers
                        ' inside it are not examined.
                        For Each objControInGroupBox As Control In objControlX.Controls
                            If (TypeOf objControInGroupBox Is CalnoRixCheckBox Or
                                TypeOf objControInGroupBox Is CalnoRixComboBox Or
                                TypeOf objControInGroupBox Is CalnoRixNullableDateTimePicker Or
                                TypeOf objControInGroupBox Is CalnoRixMaskedTextBox Or
                                TypeOf objControInGroupBox Is CalnoRixNumericTextBox Or
                                TypeOf objControInGroupBox Is CalnoRixTextBox) Then

                                If (TypeOf objControInGroupBox Is CalnoRixCheckBox) Then
                                    If CType(objControInGroupBox, CalnoRixCheckBox).Mandatory Then
                                        ' Inside a group box, a mandatory check box is judged by
                                        ' its caption text, not its checked state.
                                        If objControInGroupBox.Text = "" Then
                                            mbolRequiredMandatory = True : GoTo ExitGroupBox
                                        End If
                                    End If
                                End If

                                If (TypeOf objControInGroupBox Is CalnoRixComboBox) Then
                                    If CType(objControInGroupBox, CalnoRixComboBox).Mandatory Then
                                        If objControInGroupBox.Text = "" Then
                                            mbolRequiredMandatory = True : GoTo ExitGroupBox
                                        End If
                                    End If
                                End If

                                If (TypeOf objControInGroupBox Is CalnoRixNullableDateTimePicker) Then
                                    If CType(objControInGroupBox, CalnoRixNullableDateTimePicker).Mandatory Then
                                        If CDate(CType(objControInGroupBox, CalnoRixNullableDateTimePicker).Value) = CalnoRixConstant.MinDate Or
                                            CDate(CType(objControInGroupBox, CalnoRixNullableDateTimePicker).Value) = CDate("1/1/0001") Then
                                            mbolRequiredMandatory = True : GoTo ExitGroupBox
                                        End If
                                    End If
                                End If

                                If (TypeOf objControInGroupBox Is CalnoRixMaskedTextBox) Then
                                    If CType(objControInGroupBox, CalnoRixMaskedTextBox).Mandatory Then
                                        If objControInGroupBox.Text = "" Then
                                            mbolRequiredMandatory = True : GoTo ExitGroupBox
                                        End If
                                    End If
                                End If

                                If (TypeOf objControInGroupBox Is CalnoRixNumericTextBox) Then
                                    If CType(objControInGroupBox, CalnoRixNumericTextBox).Mandatory Then
                                        If Val(objControInGroupBox.Text) = 0 Then
                                            mbolRequiredMandatory = True : GoTo ExitGroupBox
                                        End If
                                    End If
                                End If


                                If (TypeOf objControInGroupBox Is CalnoRixTextBox) Then
                                    If CType(objControInGroupBox, CalnoRixTextBox).Mandatory Then
                                        If objControInGroupBox.Text = "" Then
                                            mbolRequiredMandatory = True : GoTo ExitGroupBox
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
' A group box is never a Panel, so after the group box scan this label only falls through to the
' next control.
ExitGroupBox:
                    If (TypeOf objControlX Is Panel) Then
                        ' Inside a panel, only combo boxes are tested; other control types in it
                        ' are ignored.
                        For Each objControInPanel As Control In objControlX.Controls
                            If (TypeOf objControInPanel Is CalnoRixComboBox) Then
                                If CType(objControInPanel, CalnoRixComboBox).Mandatory Then
                                    If objControInPanel.Text = "" Then
                                        mbolRequiredMandatory = True : GoTo NextControl
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
NextControl:
            Next
ExitInnerFor:
        Next
ExitFor:

        Return mbolRequiredMandatory
    End Function

    ''' <summary>
    ''' This overload defers to the equipment collection's own RequiredMandatory and also overwrites
    ''' the shared flag.
    ''' </summary>
    Private Function RequiredMandatory(ByVal objCargoTransportEquipments As CargoTransportEquipments) As Boolean
        mbolRequiredMandatory = False

        Try
            mbolRequiredMandatory = objCargoTransportEquipments.RequiredMandatory
            Return mbolRequiredMandatory

        Catch ex As Exception
            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' This overload defers to the supporting document collection's own RequiredMandatory and also
    ''' overwrites the shared flag.
    ''' </summary>
    Private Function RequiredMandatory(ByVal objSupportingDocRef As SupportingDocRefs) As Boolean

        mbolRequiredMandatory = False

        Try
            mbolRequiredMandatory = objSupportingDocRef.RequiredMandatory
            Return mbolRequiredMandatory

        Catch ex As Exception
            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' This overload defers to the customs procedure code collection's own RequiredMandatory and
    ''' also overwrites the shared flag.
    ''' </summary>
    Private Function RequiredMandatory(ByVal objHeaderCustomsProcedureCodes As HeaderCustomsProcedureCodes) As Boolean

        mbolRequiredMandatory = False

        Try
            mbolRequiredMandatory = objHeaderCustomsProcedureCodes.RequiredMandatory
            Return mbolRequiredMandatory

        Catch ex As Exception
            Throw ex

        End Try
    End Function

#End Region

End Class
