Imports TradEConnectShared.Interfaces
Imports QuareVel.Business.Rules
Imports TradEConnectShared.Structures
Imports CalnoRix.Utilities
Imports QuareVel.UC
Imports TradEConnectDC

Partial Public Class frmTranshipmentMovementDeclaration
    Inherits System.Windows.Forms.Form

    Private WithEvents mobjDeclarationField As DeclarationField

    Private WithEvents mbsItems As BindingSource

    'permit uc


    'item
    'item
    Private Sub ItemPackingIntialize(ByVal objHeader As QuareVel.UC.Header, ByVal objCargo As QuareVel.UC.Cargo)
        Try
            ' Each lookup is loaded from its XML file only once per form and reused on later
            ' calls. mstrXMLPath is joined directly to the file name, so it must already end with
            ' a path separator. Only the first table of each file is used.
            If mdaDangerousGoodsIndicator Is Nothing Then
                mdaDangerousGoodsIndicator = New CalnoRix.Utilities.CalnoRixDataAccess
                mdaDangerousGoodsIndicator.XMLFileName = mstrXMLPath & "DangerousGoodsIndicator.xml"
            End If
            If mdsDangerousGoodsIndicator Is Nothing Then mdsDangerousGoodsIndicator = mdaDangerousGoodsIndicator.GetData
            If mtblDangerousGoodsIndicator Is Nothing Then mtblDangerousGoodsIndicator = mdsDangerousGoodsIndicator.Tables(0)

            ' Column names handed to the panel for binding the lookup tables; they must match the
            ' columns in the XML data.
            If mastrDangerousGoodsIndicator Is Nothing Then mastrDangerousGoodsIndicator = New String() {"Code", _
                "Description"}

            If mdaMarkingESDNP Is Nothing Then
                mdaMarkingESDNP = New CalnoRix.Utilities.CalnoRixDataAccess
                mdaMarkingESDNP.XMLFileName = mstrXMLPath & "Marking.xml"
            End If
            If mdsMarkingESDNP Is Nothing Then mdsMarkingESDNP = mdaMarkingESDNP.GetData
            If mtblMarkingESDNP Is Nothing Then mtblMarkingESDNP = mdsMarkingESDNP.Tables(0)

            If mastrMarkingESDNP Is Nothing Then mastrMarkingESDNP = New String() {"Code", _
                "Description"}

            If mdaPreferentialIndicator Is Nothing Then
                mdaPreferentialIndicator = New CalnoRix.Utilities.CalnoRixDataAccess
                mdaPreferentialIndicator.XMLFileName = mstrXMLPath & "PreferentialIndicator.xml"
            End If
            If mdsPreferentialIndicator Is Nothing Then mdsPreferentialIndicator = mdaPreferentialIndicator.GetData
            If mtblPreferentialIndicator Is Nothing Then mtblPreferentialIndicator = mdsPreferentialIndicator.Tables(0)

            If mastrPreferentialIndicator Is Nothing Then mastrPreferentialIndicator = New String() {"Code", _
                "Description"}

            Item051.PermitHeader = objHeader
            Item051.PermitCargo = objCargo
            ' mastrUnitOfMeasurement is only filled in SummaryInitialize, so that method must run
            ' before this one or the panel receives Nothing.
            Item051.UnitOfMeasurementDataString = mastrUnitOfMeasurement

            Item051.MarkingDataTable = mtblMarkingESDNP
            Item051.MarkingDataString = mastrMarkingESDNP
            Item051.DGIndicatorDataTable = mtblDangerousGoodsIndicator
            Item051.DGIndicatorDataString = mastrDangerousGoodsIndicator
            Item051.PreferentialIndicatorDataTable = mtblPreferentialIndicator
            Item051.PreferentialIndicatorDataString = mastrPreferentialIndicator
            Item051.DeclarationField = mobjDeclarationField

            Item051.DeclarationFieldChanged = mobjDeclarationFieldChanged

            ' Bind after every lookup and field object is assigned, so the bindings see the
            ' complete setup.
            Item051.Bind_Controls(mbsItems)

        Catch eError As Exception
            Throw eError
        End Try
    End Sub

    Private Sub ItemTariffInitialize(ByVal objHeader As QuareVel.UC.Header)

        Try

            ' Column names for the currency lookup; they must match the currency data the panel
            ' binds to.
            If mastrCurrencyExchangeRate Is Nothing Then mastrCurrencyExchangeRate = New String() {"Currency_Code", "Currency_Description", _
               "Country_Code", "Currency_Exchange_Rate"}

            ' Configuration is loaded once per form and the data object is released right after.
            ' It reads mobjHeader, not objHeader, so SummaryInitialize must have set mobjHeader
            ' first.
            If mobjIConfiguration Is Nothing Then
                mobjIConfiguration = New TradEConnectDC.ConfigurationDC
                msConfiguration = mobjIConfiguration.LoadRecord(mobjHeader.CRNumber)
                mobjIConfiguration = Nothing
            End If

            ' Configuration holds GST as a percentage and the panel expects a fraction. For
            ' example, 7 becomes 0.07, stored as a string.
            mstrGSTRate = msConfiguration.GSTRate / 100

            Item06C1.PermitHeader = objHeader

            Item06C1.Calculator = mobjCalculator

            Item06C1.InvoiceDataTable = mtblInvoice
            Item06C1.InvoiceDataString = mastrInvoice

            Item06C1.CurrencyDataString = mastrCurrencyExchangeRate
            Item06C1.UnitOfMeasurementDataString = mastrUnitOfMeasurement
            Item06C1.DeclarationField = mobjDeclarationField
            Item06C1.DeclarationFieldChanged = mobjDeclarationFieldChanged
            Item06C1.GSTRate = mstrGSTRate

            Item06C1.Bind_Controls(mbsItems)

            ' The tariff panel and the calculator control share one calculator object, so both
            ' work on the same state.
            CalnoRixCalculator1.Calculator = mobjCalculator
        Catch eError As Exception
            Throw eError

        End Try
    End Sub

    Private Sub tabItem_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabItem.SelectedIndexChanged
        ' Static locals are initialised only on the first call and then keep their values between
        ' calls. They hold the tab being left, and are updated at the end of the handler. On the
        ' first call they capture the already-selected tab, so the Else branch runs.
        Static intIndex As Integer = CInt(tabItem.SelectedIndex)
        Static strNameTab As String = tabItem.SelectedTab.Name
        Try
            mstrHSShortCodeValue = CStr(Item01B1.HSShortCodeValue)
            If tabItem.SelectedIndex <> intIndex Then
                ' Validation targets the tab being left (strNameTab, intIndex), not the newly
                ' selected one. ImageIndex 0 flags that tab as incomplete and -1 clears the flag.
                Select Case (strNameTab)  'tabItem.SelectedTab.Name is now new tab
                    Case "tpgItemTab1"
                        Dim BS01 As BindingSource
                        BS01 = Item01B1.ItemsBindingSource
                        mstrHSShortCodeValue = Item01B1.HSShortCodeValue
                        If BS01 Is Nothing = False Then
                            If BS01.Count <> 0 Then
                                mobjCurrentItem = Item01B1.PermitCurrentItem
                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(intIndex))
                                If mobjCurrentItem Is Nothing = False Then
                                    ' No description rows always marks the item incomplete. With
                                    ' exactly one row, its five parts are joined into
                                    ' ItemGDSDescriptions and Description1 must be non-empty. With
                                    ' more rows, neither step runs.
                                    Select Case mobjCurrentItem.ItemDescriptions.Count
                                        Case 0
                                            mbolRequiredMandatory = True
                                        Case 1
                                            mobjCurrentItem.ItemGDSDescriptions = (mobjCurrentItem.ItemDescriptions(0).Description1 & mobjCurrentItem.ItemDescriptions(0).Description2 & mobjCurrentItem.ItemDescriptions(0).Description3 & mobjCurrentItem.ItemDescriptions(0).Description4 & mobjCurrentItem.ItemDescriptions(0).Description5)
                                            If mobjCurrentItem.ItemDescriptions(0).Description1 Is Nothing OrElse mobjCurrentItem.ItemDescriptions(0).Description1.Length = 0 Then
                                                mbolRequiredMandatory = True
                                            End If
                                    End Select
                                End If
                                If mbolRequiredMandatory = True Then
                                    tabItem.TabPages(intIndex).ImageIndex = 0
                                    mobjCurrentItem = Item01B1.PermitCurrentItem
                                    mobjCurrentItem.CompleteIndicator = False
                                Else
                                    tabItem.TabPages(intIndex).ImageIndex = -1
                                    mobjCurrentItem = Item01B1.PermitCurrentItem
                                End If

                                Check_Item_CompleteIndicator()
                                ' Reset so the next tab check starts from False rather than
                                ' inheriting this result.
                                mbolRequiredMandatory = False
                            End If
                        End If
                    Case "tpgItemTab2"
                        ' When the header is not flagged as strategic goods, the CASC tab is never
                        ' checked and its flag is always cleared.
                        If mobjHeader.StrategicGoodsIndicator = True Then
                            Dim BS04A As BindingSource
                            BS04A = Item04A1.ItemsBindingSource
                            If BS04A Is Nothing = False Then
                                If BS04A.Count <> 0 Then
                                    'item screen 1
                                    If mobjCurrentItem Is Nothing = False Then
                                        ' SequenceNumber is 1-based, so 3 maps to Items(2). Zero
                                        ' is skipped to avoid index -1.
                                        If mobjCurrentItem.SequenceNumber <> 0 Then
                                            mbolRequiredMandatory = RequiredMandatory(mobjTranshipmentMovement.Items.Item(mobjCurrentItem.SequenceNumber - 1).ItemCASCProducts)
                                        End If
                                    End If
                                    If Item04A1.Check_CASCProduct = True Then
                                        mbolRequiredMandatory = True
                                    End If
                                    If mbolRequiredMandatory = True Then
                                        tabItem.TabPages(intIndex).ImageIndex = 0
                                        mobjCurrentItem = Item04A1.PermitCurrentItem
                                        mobjCurrentItem.CompleteIndicator = False
                                    Else
                                        tabItem.TabPages(intIndex).ImageIndex = -1
                                        mobjCurrentItem = Item04A1.PermitCurrentItem
                                    End If

                                    ' The result of the CASC product check carries into this step.
                                    ' It is only replaced when the item has at least one CASC
                                    ' product.
                                    If mobjCurrentItem Is Nothing = False Then
                                        If mobjCurrentItem.SequenceNumber <> 0 Then
                                            ' Count is used as a Boolean here: any non-zero count
                                            ' is True. Only the first CASC product's additionals
                                            ' are checked.
                                            If mobjTranshipmentMovement.Items.Item(mobjCurrentItem.SequenceNumber - 1).ItemCASCProducts.Count Then
                                                mbolRequiredMandatory = RequiredMandatory(mobjTranshipmentMovement.Items.Item(mobjCurrentItem.SequenceNumber - 1).ItemCASCProducts(0).ItemCASCProductAdditionals)
                                            End If


                                            If Item04A1.Check_dgvCASCProductAdditional = True Then
                                                mbolRequiredMandatory = True
                                            End If
                                            If mbolRequiredMandatory = True Then
                                                tabItem.TabPages(intIndex).ImageIndex = 0
                                                mobjCurrentItem = Item04A1.PermitCurrentItem
                                                mobjCurrentItem.CompleteIndicator = False
                                            Else
                                                tabItem.TabPages(intIndex).ImageIndex = -1
                                                mobjCurrentItem = Item04A1.PermitCurrentItem
                                            End If
                                        End If
                                    End If

                                    Check_Item_CompleteIndicator()
                                    mbolRequiredMandatory = False
                                End If
                            End If
                        Else
                            tabItem.TabPages(intIndex).ImageIndex = -1

                        End If

                    Case "tpgItemTab3"
                        Dim BS07A As BindingSource
                        BS07A = Item07A1.ItemsBindingSource
                        If BS07A Is Nothing = False Then
                            If BS07A.Count <> 0 Then
                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(intIndex))
                                If mbolRequiredMandatory = True Then
                                    tabItem.TabPages(intIndex).ImageIndex = 0
                                    mobjCurrentItem = Item07A1.PermitCurrentItem
                                    mobjCurrentItem.CompleteIndicator = False
                                Else
                                    tabItem.TabPages(intIndex).ImageIndex = -1
                                    mobjCurrentItem = Item07A1.PermitCurrentItem
                                End If
                                Check_Item_CompleteIndicator()
                                mbolRequiredMandatory = False
                            End If
                        End If
                    Case "tpgItemTab4"
                        Dim BS05 As BindingSource
                        BS05 = Item051.ItemsBindingSource
                        If BS05 Is Nothing = False Then
                            If BS05.Count <> 0 Then
                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(intIndex))
                                If mbolRequiredMandatory = True Then
                                    tabItem.TabPages(intIndex).ImageIndex = 0
                                    mobjCurrentItem = Item051.PermitCurrentItem
                                    mobjCurrentItem.CompleteIndicator = False
                                Else
                                    tabItem.TabPages(intIndex).ImageIndex = -1
                                    mobjCurrentItem = Item051.PermitCurrentItem
                                End If
                                Check_Item_CompleteIndicator()
                                mbolRequiredMandatory = False
                            End If
                        End If
                    Case "tpgItemTab5"
                        Dim BS06C As BindingSource
                        BS06C = Item06C1.ItemsBindingSource
                        If BS06C Is Nothing = False Then
                            If BS06C.Count <> 0 Then
                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(intIndex))
                                If mbolRequiredMandatory = True Then
                                    tabItem.TabPages(intIndex).ImageIndex = 0
                                    mobjCurrentItem = Item06C1.PermitCurrentItem
                                    mobjCurrentItem.CompleteIndicator = False
                                Else
                                    tabItem.TabPages(intIndex).ImageIndex = -1
                                    mobjCurrentItem = Item06C1.PermitCurrentItem
                                End If
                                Check_Item_CompleteIndicator()
                                mbolRequiredMandatory = False
                            End If
                        End If
                End Select
            Else   '=intIndex Click same tab
                ' Reached when the same tab is reported again, including the first call. Only the
                ' first item tab is rechecked.
                Dim BS01 As BindingSource
                BS01 = Item01B1.ItemsBindingSource
                If BS01 Is Nothing = False Then
                    If BS01.Count <> 0 Then
                        mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(0))
                        If mbolRequiredMandatory = True Then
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
            ' The first item tab is not reloaded through DoItemTab from this handler.
            If tabItem.SelectedIndex <> 0 Then DoItemTab(tabItem.SelectedIndex, mobjHeader, mobjCargo, mobjTransports)

            ' Remember the current tab so the next change knows which tab is being left.
            intIndex = tabItem.SelectedIndex
            strNameTab = tabItem.SelectedTab.Name
        Catch eError As Exception
            ' Errors are shown and logged here, not rethrown, so the tab change itself still
            ' completes. The local log is written only for users in the Administrator role.
            MessageBox.Show("TradEConnect Error:tabItem_SelectedIndexChanged " & eError.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(eError)
            End If
            ErrorDatabase.LogException(eError)
        End Try

    End Sub

    Private Sub Check_Item_CompleteIndicator()
        ' All five item tabs must have no flag for the item to count as complete. This expects at
        ' least five tab pages; fewer would throw on Item(4).
        If tabItem.TabPages.Item(0).ImageIndex = -1 And _
          tabItem.TabPages.Item(1).ImageIndex = -1 And _
          tabItem.TabPages.Item(2).ImageIndex = -1 And _
          tabItem.TabPages.Item(3).ImageIndex = -1 And _
          tabItem.TabPages.Item(4).ImageIndex = -1 Then
            If mobjCurrentItem Is Nothing = False Then
                mobjCurrentItem.CompleteIndicator = True
                ' Commits the changed CompleteIndicator to the binding source before the item list
                ' refreshes its indicators.
                mbsItems.EndEdit()
            End If
            Me.ItemList1.Refresh_CompleteIndicator()
        Else
            If mobjCurrentItem Is Nothing = False Then
                mobjCurrentItem.CompleteIndicator = False
                mbsItems.EndEdit()
            End If
            Me.ItemList1.Refresh_CompleteIndicator()
        End If
    End Sub

    Private Sub mbsItems_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbsItems.CurrentChanged
        Dim intTabIndex As Integer
        intTabIndex = 0
        Try
            ' Events that arrive before the item panels receive a header are ignored.
            If Item01B1.PermitHeader Is Nothing = False Then
                mobjCurrentItem = CType(mbsItems.Current, QuareVel.UC.Item)

                If mobjCurrentItem Is Nothing = False Then
                    ' An item with a blank HSCode is treated as new: it skips the pass over all
                    ' tabs and is only renumbered and shown on the first tab.
                    If Len(Trim(mobjCurrentItem.HSCode)) <> 0 Then
                        ' Selecting each tab in turn raises SelectedIndexChanged for every change
                        ' of index. This runs the per-tab checks for the newly current item before
                        ' returning to the first tab.
                        For intTabIndex = 0 To 4
                            Select Case intTabIndex
                                Case 0
                                    tabItem.SelectTab(0)
                                    DoItemTab(0, mobjHeader, mobjCargo, mobjTransports)
                                Case 1
                                    tabItem.SelectTab(1)
                                    DoItemTab(0, mobjHeader, mobjCargo, mobjTransports)
                                Case 2
                                    tabItem.SelectTab(2)
                                    DoItemTab(0, mobjHeader, mobjCargo, mobjTransports)
                                Case 3
                                    tabItem.SelectTab(3)
                                    DoItemTab(0, mobjHeader, mobjCargo, mobjTransports)
                                Case 4
                                    tabItem.SelectTab(4)
                                    DoItemTab(0, mobjHeader, mobjCargo, mobjTransports)
                            End Select
                        Next
                        ' Renumbering happens after the pass over the tabs, so the tab checks
                        ' above use the item's existing SequenceNumber.
                        Me.ItemList1.UpdateSequenceNumber()
                        tabItem.SelectTab(0)
                        DoItemTab(0, mobjHeader, mobjCargo, mobjTransports)
                        Check_Item_CompleteIndicator()
                    Else
                        Me.ItemList1.UpdateSequenceNumber()
                        tabItem.SelectTab(0)
                        DoItemTab(0, mobjHeader, mobjCargo, mobjTransports)
                        Check_Item_CompleteIndicator()
                    End If
                End If
            End If

        Catch eError As Exception
            MessageBox.Show("TradEConnect Error:mbsItems_CurrentChanged " & eError.Message & ". Error has been logged", "TranshipmentMovement - Item")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(eError)
            End If
            ErrorDatabase.LogException(eError)
        End Try
    End Sub

    Private Sub mbsItems_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbsItems.PositionChanged
        Dim intTabIndex As Integer
        intTabIndex = 0
        Try
            If Item01B1.PermitHeader Is Nothing = False Then
                mobjCurrentItem = CType(mbsItems.Current, QuareVel.UC.Item)

                If mobjCurrentItem Is Nothing = False Then
                    If Len(Trim(mobjCurrentItem.HSCode)) <> 0 Then
                        Me.ItemList1.UpdateSequenceNumber()
                        tabItem.SelectTab(0)
                        DoItemTab(intTabIndex, mobjHeader, mobjCargo, mobjTransports)
                        Check_Item_CompleteIndicator()
                    Else
                        tabItem.SelectTab(0)
                        DoItemTab(intTabIndex, mobjHeader, mobjCargo, mobjTransports)
                        Check_Item_CompleteIndicator()
                    End If
                Else
                    tabItem.SelectTab(0)
                    DoItemTab(intTabIndex, mobjHeader, mobjCargo, mobjTransports)
                    Check_Item_CompleteIndicator()
                End If
            End If
        Catch eError As Exception
            MessageBox.Show("TradEConnect Error:mbsItems_PositionChanged " & eError.Message & ". Error has been logged", "TranshipmentMovement - Item")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(eError)
            End If
            ErrorDatabase.LogException(eError)
        End Try
    End Sub

    'summary, header, remarks,items, transport, cargo
    Private Sub SummaryInitialize(ByRef objSummary As QuareVel.UC.Summary, ByRef objHeader As QuareVel.UC.Header, ByRef objHeaderRemarks As QuareVel.UC.HeaderRemarksS, ByVal objItems As QuareVel.UC.Items, ByVal objTransports As QuareVel.UC.Transports, ByVal objCargo As QuareVel.UC.Cargo)
        Try
            ' These fields are also read by the tab and item-change handlers and by
            ' ItemTariffInitialize.
            mobjHeader = objHeader
            mobjHeaderRemarks = objHeaderRemarks

            ' The unit-of-measurement column names are also used by the item packing and tariff
            ' panels.
            If mastrUnitOfMeasurement Is Nothing Then mastrUnitOfMeasurement = New String() {"UOM_Code", _
                    "UOM_Description"}

            mobjUnitOfMeasurementTNEKGM = New TradEConnectDC.UnitOfMeasurementDC
            ' The lookup is limited to the TNE and KGM units used for the summary's total net
            ' weight.
            mdsUnitOfMeasurementTNEKGM = mobjUnitOfMeasurementTNEKGM.LoadRecords("TNE", "KGM")
            mobjUnitOfMeasurementTNEKGM = Nothing
            ' The table is taken only on the first call; later calls reload the data set but keep
            ' the earlier table.
            If mtblUnitOfMeasurementTNEKGM Is Nothing Then mtblUnitOfMeasurementTNEKGM = mdsUnitOfMeasurementTNEKGM.Tables(0)
            If mastrUnitOfMeasurementTNEKGM Is Nothing Then mastrUnitOfMeasurementTNEKGM = New String() {"UOM_Code", _
                "UOM_Description"}

            Summary011.PermitSummary = objSummary
            Summary011.PermitTransports = objTransports
            Summary011.PermitItems = objItems
            Summary011.PermitCargo = objCargo
            Summary011.PermitHeader = objHeader
            Summary011.DeclarationField = mobjDeclarationField
            Summary011.DeclarationFieldChanged = mobjDeclarationFieldChanged
            Summary011.UnitOfMeasurementDataString = mastrUnitOfMeasurement

            Summary011.UnitOfMeasurementDataTableTNEKGM = mtblUnitOfMeasurementTNEKGM
            Summary011.UnitOfMeasurementDataStringTNEKGM = mastrUnitOfMeasurementTNEKGM
            ' Double is a value type, so the summary receives the totals as they stand now. Later
            ' changes to these fields do not reach it unless this method runs again.
            Summary011.TotalNetWeightTNEInfo = mdblTotalItemNetWeightTNE
            Summary011.TotalNetWeightKGMInfo = mdblTotalItemNetWeightKGM
            ' Bind after all summary properties are set.
            Summary011.Bind_Controls()

            Remarks011.PermitHeader = objHeader
            Remarks011.PermitHeaderRemarks = objHeaderRemarks
            Remarks011.Bind_Controls()


        Catch eError As Exception
            Throw eError
        End Try
    End Sub

End Class
