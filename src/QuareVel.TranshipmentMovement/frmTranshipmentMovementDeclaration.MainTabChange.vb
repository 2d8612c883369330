Imports QuareVel.Utilities.Collection
Imports CalnoRix.Windows.Control.QuareVel
Imports CalnoRix.Windows.Control.QuareVel.Utilities
Imports QuareVel.UC
Imports TradEConnectShared.Utilities
Imports TradEConnectShared

Partial Public Class frmTranshipmentMovementDeclaration
    Inherits System.Windows.Forms.Form

#Region " Events "
#Region " tabTranshipmentMovement "
    Private Sub tabTranshipmentMovement_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabTranshipmentMovement.SelectedIndexChanged
        ' Static locals are set once per form instance, on the first call, and by then the
        ' selection has already moved. So on the first switch the previous and current index are
        ' equal, and only the Header tab check in the Else branch runs.
        Static intPreviousMainTabIndex As Integer = tabTranshipmentMovement.SelectedIndex
        Static strPreviousMainTabName As String = tabTranshipmentMovement.SelectedTab.Name
        Dim bsHeader As BindingSource
        Dim bsItem As BindingSource

        Try
            ' These calls are keyed by tab index, while the Select Case below is keyed by tab
            ' name. Reordering the main tabs changes which controls are called here but not which
            ' checks run. Index 4 has no call.
            If intPreviousMainTabIndex = 0 Then Header021.Check_GotFocus()
            If intPreviousMainTabIndex = 1 Then Cargo011.Check_GotFocus()
            If intPreviousMainTabIndex = 2 Then
                OutTransport011.Check_GotFocus()
                OutTransport031.Check_GotFocus()
                OutTransport041.Check_GotFocus()
                InTransport011.Check_GotFocus()
            End If
            If intPreviousMainTabIndex = 3 Then
                Party011.Check_GotFocus()
                Party03A1.Check_GotFocus()
                Party061.Check_GotFocus()
                Party052.Check_GotFocus()
                Party02B1.Check_GotFocus()
            End If
            If intPreviousMainTabIndex = 5 Then Item01B1.Check_GotFocus()

            ' Skipped when the index is unchanged, which is always the case on the first switch,
            ' as noted above.
            If tabTranshipmentMovement.SelectedIndex <> intPreviousMainTabIndex Then
                Select Case strPreviousMainTabName
                    Case "tpgHeader"
                        ' ImageIndex 0 shows the marker on a tab with missing mandatory data, and
                        ' -1 removes it.
                        mbolRequiredMandatory = RequiredMandatory(tabTranshipmentMovement.TabPages(intPreviousMainTabIndex)) 'Check mandatory, always "True"
                        If mbolRequiredMandatory = True Then
                            tabTranshipmentMovement.TabPages(intPreviousMainTabIndex).ImageIndex = 0
                        Else
                            tabTranshipmentMovement.TabPages(intPreviousMainTabIndex).ImageIndex = -1
                        End If
                        ' The flag is a form field shared by every check, and later checks only
                        ' ever set it to True. It is reset to False after each check, because a
                        ' leftover True would mark the next tab incomplete.
                        mbolRequiredMandatory = False

                    ' If the page check fails, the Cargo tab is marked from that alone. The
                    ' container list and the Container1 check run only when the page passes.
                    Case "tpgCargo"
                        'Check Cargo/Pallet tab
                        mbolRequiredMandatory = RequiredMandatory(tabTranshipmentMovement.TabPages(intPreviousMainTabIndex)) 'Check mandatory, always "True"
                        If mbolRequiredMandatory = True Then
                            tabTranshipmentMovement.TabPages(intPreviousMainTabIndex).ImageIndex = 0
                        Else
                            'Check Container & Equipment tab
                            mbolRequiredMandatory = RequiredMandatory(mobjTranshipmentMovement.CargoTransportEquipments)
                            'Check the Warning-2000037
                            If Container1.Check_Container = True Then mbolRequiredMandatory = True
                            If mbolRequiredMandatory = True Then
                                tabTranshipmentMovement.TabPages(intPreviousMainTabIndex).ImageIndex = 0
                            Else
                                tabTranshipmentMovement.TabPages(intPreviousMainTabIndex).ImageIndex = -1
                            End If
                        End If
                        mbolRequiredMandatory = False

                    ' Only sub-tabs 0 and 1 of tabTransport are graded. The main Transport tab is
                    ' marked whenever either of them is marked.
                    Case "tpgTransport"
                        'Check Transport/OutTransport01 tab
                        mbolRequiredMandatory = RequiredMandatory(tabTransport.TabPages(0)) 'Check mandatory, always "True"
                        If mbolRequiredMandatory = True Then
                            tabTransport.TabPages(0).ImageIndex = 0
                        Else
                            tabTransport.TabPages(0).ImageIndex = -1
                        End If
                        mbolRequiredMandatory = False

                        'Check Transport/OutTransport04 tab
                        mbolRequiredMandatory = RequiredMandatory(tabTransport.TabPages(1)) 'Check mandatory, always "True"
                        If mbolRequiredMandatory = True Then
                            tabTransport.TabPages(1).ImageIndex = 0
                        Else
                            tabTransport.TabPages(1).ImageIndex = -1
                        End If
                        mbolRequiredMandatory = False

                        'Check Transport tab
                        If tabTransport.TabPages(0).ImageIndex = -1 And tabTransport.TabPages(1).ImageIndex = -1 Then
                            tabTranshipmentMovement.TabPages(intPreviousMainTabIndex).ImageIndex = -1
                        Else
                            tabTranshipmentMovement.TabPages(intPreviousMainTabIndex).ImageIndex = 0
                        End If


                        'Update the header class when user change tab
                        If mobjTranshipmentMovement.Transports.Count <> 0 Then mobjTranshipmentMovement.Transports.Clear()
                        ' Transports is cleared and rebuilt on every exit from this tab, so
                        ' repeated switches never duplicate entries. Inbound is always added
                        ' before outbound, and a control whose PermitTransport is Nothing adds
                        ' nothing.
                        If Not (InTransport011.PermitTransport Is Nothing) Then mobjTranshipmentMovement.Transports.Add(InTransport011.PermitTransport)
                        If Not (OutTransport011.PermitTransport Is Nothing) Then mobjTranshipmentMovement.Transports.Add(OutTransport011.PermitTransport)

                    ' The main Party tab is marked if any of the five sub-tabs 0 to 4 is marked.
                    Case "tpgParty" 'TMD Partty class collection
                        'Check Party/Party01 tab
                        mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(0)) 'Check mandatory, always "True"
                        If mbolRequiredMandatory = True Then
                            tabParty.TabPages(0).ImageIndex = 0
                        Else
                            tabParty.TabPages(0).ImageIndex = -1
                        End If
                        mbolRequiredMandatory = False

                        'Check Party/Party03A tab
                        mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(1)) 'Check mandatory, always "True"
                        If mbolRequiredMandatory = True Then
                            tabParty.TabPages(1).ImageIndex = 0
                        Else
                            tabParty.TabPages(1).ImageIndex = -1
                        End If
                        mbolRequiredMandatory = False

                        'Check Party/Party04A tab
                        mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(2)) 'Check mandatory, always "True"
                        If mbolRequiredMandatory = True Then
                            tabParty.TabPages(2).ImageIndex = 0
                        Else
                            tabParty.TabPages(2).ImageIndex = -1
                        End If
                        mbolRequiredMandatory = False

                        'Check Party/Party06 tab
                        mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(3)) 'Check mandatory, always "True"
                        If mbolRequiredMandatory = True Then
                            tabParty.TabPages(3).ImageIndex = 0
                        Else
                            tabParty.TabPages(3).ImageIndex = -1
                        End If
                        mbolRequiredMandatory = False

                        'Check Party/Party05 tab
                        mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(4)) 'Check mandatory, always "True"
                        If mbolRequiredMandatory = True Then
                            tabParty.TabPages(4).ImageIndex = 0
                        Else
                            tabParty.TabPages(4).ImageIndex = -1
                        End If
                        mbolRequiredMandatory = False

                        'Check Party tab
                        If tabParty.TabPages(0).ImageIndex = -1 And tabParty.TabPages(1).ImageIndex = -1 And tabParty.TabPages(2).ImageIndex = -1 And tabParty.TabPages(3).ImageIndex = -1 And tabParty.TabPages(4).ImageIndex = -1 Then
                            tabTranshipmentMovement.TabPages(intPreviousMainTabIndex).ImageIndex = -1
                        Else
                            tabTranshipmentMovement.TabPages(intPreviousMainTabIndex).ImageIndex = 0
                        End If


                        'Update the TSM class when user change tab
                        If mobjTranshipmentMovement.Parties.Count <> 0 Then mobjTranshipmentMovement.Parties.Clear()
                        ' Parties is rebuilt from scratch in the fixed order below. A party that
                        ' is Nothing is skipped, so the collection holds from none to nine
                        ' entries.
                        If Not (Party011.PermitPartyDeclarant Is Nothing) Then mobjTranshipmentMovement.Parties.Add(Party011.PermitPartyDeclarant)
                        If Not (Party011.PermitPartyDeclaring Is Nothing) Then mobjTranshipmentMovement.Parties.Add(Party011.PermitPartyDeclaring)
                        If Not (Party03A1.PermitPartyInCarrier Is Nothing) Then mobjTranshipmentMovement.Parties.Add(Party03A1.PermitPartyInCarrier)
                        If Not (Party03A1.PermitPartyImporter Is Nothing) Then mobjTranshipmentMovement.Parties.Add(Party03A1.PermitPartyImporter)
                        If Not (Party02B1.PermitPartyOutCarrier Is Nothing) Then mobjTranshipmentMovement.Parties.Add(Party02B1.PermitPartyOutCarrier)
                        If Not (Party02B1.PermitPartyConsignee Is Nothing) Then mobjTranshipmentMovement.Parties.Add(Party02B1.PermitPartyConsignee)
                        If Not (Party02B1.PermitPartyUltimateConsignee Is Nothing) Then mobjTranshipmentMovement.Parties.Add(Party02B1.PermitPartyUltimateConsignee)
                        If Not (Party061.PermitPartyFreightForwarder Is Nothing) Then mobjTranshipmentMovement.Parties.Add(Party061.PermitPartyFreightForwarder)
                        If Not (Party052.PermitPartyHandlingAgent Is Nothing) Then mobjTranshipmentMovement.Parties.Add(Party052.PermitPartyHandlingAgent)

                    ' The page check runs first. The supporting document references are checked
                    ' only if the page passes.
                    Case "tpgDocuments"
                        'Check Document tab
                        mbolRequiredMandatory = RequiredMandatory(tabTranshipmentMovement.TabPages(intPreviousMainTabIndex)) 'Check mandatory, always "True"
                        If mbolRequiredMandatory = True Then
                            tabTranshipmentMovement.TabPages(intPreviousMainTabIndex).ImageIndex = 0
                        Else
                            mbolRequiredMandatory = RequiredMandatory(mobjTranshipmentMovement.SupportingDocRefs)
                            If mbolRequiredMandatory = True Then
                                tabTranshipmentMovement.TabPages(intPreviousMainTabIndex).ImageIndex = 0
                            Else
                                tabTranshipmentMovement.TabPages(intPreviousMainTabIndex).ImageIndex = -1
                            End If
                        End If
                        mbolRequiredMandatory = False

                    Case "tpgItems"
                        'Check Item tabs
                        bsItem = Item01B1.ItemsBindingSource

                        If Not (mbsItems Is Nothing) Then mbsItems.Position = 0

                        ItemList1.SavedgvItemListColumns()

                        'Get everything sort for Delete di grid
                        mdblTotalItemNetWeightTNE = ItemList1.ItemTotalNetWeightTNE
                        mdblTotalItemNetWeightKGM = ItemList1.ItemTotalNetWeightKGM

                        If Not (bsItem Is Nothing) Then
                            If bsItem.Count <> 0 Then

                                ' j runs over mbsItems but indexes mobjTranshipmentMovement.Items,
                                ' so Items must hold at least mbsItems.Count entries. mbsItems is
                                ' used here without the Nothing guard above, so it must be set
                                ' whenever bsItem has rows.
                                For j As Integer = 0 To mbsItems.Count - 1
                                    mbsItems.Position = j
                                    'Check Item01 tab, always "True"
                                    mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(0))

                                    'Check HS Code & Origin Country in Item01 tab (UserControl17 -ItemList)
                                    If ItemList1.CheckHSCode_ItemList = True Then mbolRequiredMandatory = True
                                    ' The ItemList1 checks take no item index, so they give the
                                    ' same answer on every pass of the loop.
                                    If ItemList1.Check_ItemCountryOrigin = True Then mbolRequiredMandatory = True

                                    'Check Descriptions at Item01 tab
                                    If mobjTranshipmentMovement.Items(j).ItemDescriptions.Count = 0 Then
                                        mbolRequiredMandatory = True
                                    Else
                                        ' Only the first description is examined. Nothing and an
                                        ' empty string both count as missing.
                                        If mobjTranshipmentMovement.Items(j).ItemDescriptions(0).Description1 Is Nothing OrElse mobjTranshipmentMovement.Items(j).ItemDescriptions(0).Description1.Length = 0 Then
                                            mbolRequiredMandatory = True
                                        End If
                                    End If

                                    ' A failure on Item01 or Item04A jumps straight to ItemCtrl.
                                    ' The main Items tab is marked, the loop ends, and later
                                    ' sub-tabs and later items are not graded in this switch.
                                    If mbolRequiredMandatory = True Then 'Insert if statement display red color
                                        tabItem.TabPages(0).ImageIndex = 0
                                        mobjCurrentItem = Item01B1.PermitCurrentItem
                                        GoTo ItemCtrl
                                    Else
                                        tabItem.TabPages(0).ImageIndex = -1
                                        mobjCurrentItem = Item01B1.PermitCurrentItem
                                        Check_Item_CompleteIndicator()
                                    End If
                                    mbolRequiredMandatory = False

                                    'Check Item04A tab
                                    If mobjHeader.StrategicGoodsIndicator = True Then
                                        ' CASC product data is required only when the header's
                                        ' StrategicGoodsIndicator is True. Otherwise sub-tab 1 is
                                        ' cleared in the Else branch below.
                                        mbolRequiredMandatory = RequiredMandatory(mobjTranshipmentMovement.Items(j).ItemCASCProducts)

                                        'Need to consider if there is no ItemCASCProduct
                                        If mobjTranshipmentMovement.Items(j).ItemCASCProducts.Count = 0 Then
                                            ' An item with no CASC products counts as incomplete
                                            ' whatever RequiredMandatory returned.
                                            mbolRequiredMandatory = True
                                        Else
                                            If mobjTranshipmentMovement.Items(j).ItemCASCProducts(0).CASCProductCode Is Nothing OrElse mobjTranshipmentMovement.Items(j).ItemCASCProducts(0).CASCProductCode.Length = 0 Then
                                                mbolRequiredMandatory = True
                                            End If
                                        End If

                                        If mbolRequiredMandatory = True Then 'Insert if statement display red color
                                            tabItem.TabPages(0 + 1).ImageIndex = 0
                                            mobjCurrentItem = Item04A1.PermitCurrentItem
                                            GoTo ItemCtrl
                                        Else
                                            tabItem.TabPages(0 + 1).ImageIndex = -1
                                            mobjCurrentItem = Item04A1.PermitCurrentItem
                                        End If
                                        mbolRequiredMandatory = False

                                        'Check GCAAdditional at Item04A and Check the product quantity must be positive value
                                        If Not (mobjCurrentItem Is Nothing) Then
                                            ' Additionals are checked only on the first CASC
                                            ' product, and only when mobjCurrentItem, just taken
                                            ' from Item04A1, is not Nothing.
                                            If mobjTranshipmentMovement.Items(j).ItemCASCProducts.Count <> 0 Then
                                                mbolRequiredMandatory = RequiredMandatory(mobjTranshipmentMovement.Items(j).ItemCASCProducts(0).ItemCASCProductAdditionals)
                                                'Check the Warning-2000033
                                                If Item04A1.Check_dgvCASCProductAdditional = True Then mbolRequiredMandatory = True

                                                If mbolRequiredMandatory = True Then 'Insert if statement display red color
                                                    tabItem.TabPages(0 + 1).ImageIndex = 0
                                                    mobjCurrentItem = Item04A1.PermitCurrentItem
                                                    GoTo ItemCtrl
                                                Else
                                                    tabItem.TabPages(0 + 1).ImageIndex = -1
                                                    mobjCurrentItem = Item04A1.PermitCurrentItem
                                                End If
                                            End If
                                        End If
                                        Check_Item_CompleteIndicator()
                                        mbolRequiredMandatory = False

                                    Else
                                        tabItem.TabPages(0 + 1).ImageIndex = -1
                                    End If

                                    'Check Item07A tab
                                    mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(0 + 2))
                                    ' Failures on Item07A, Item05 and Item06B mark their sub-tab
                                    ' but do not jump out, so the loop carries on.
                                    If mbolRequiredMandatory = True Then 'Insert if statement display red color
                                        tabItem.TabPages(0 + 2).ImageIndex = 0
                                        mobjCurrentItem = Item07A1.PermitCurrentItem
                                    Else
                                        tabItem.TabPages(0 + 2).ImageIndex = -1
                                        mobjCurrentItem = Item07A1.PermitCurrentItem
                                    End If
                                    Check_Item_CompleteIndicator()
                                    mbolRequiredMandatory = False

                                    'Check Item05 tab
                                    mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(0 + 3))
                                    'Check the Warning-2000026
                                    If ItemList1.CheckItemQuantity_ItemList = True Then mbolRequiredMandatory = True

                                    'Check the Warning-2000035
                                    If ItemList1.Check_ItemAlcoholPercent = True Then mbolRequiredMandatory = True

                                    If mbolRequiredMandatory = True Then 'Insert if statement display red color
                                        tabItem.TabPages(0 + 3).ImageIndex = 0
                                        mobjCurrentItem = Item051.PermitCurrentItem
                                    Else
                                        tabItem.TabPages(0 + 3).ImageIndex = -1
                                        mobjCurrentItem = Item051.PermitCurrentItem
                                    End If
                                    Check_Item_CompleteIndicator()
                                    mbolRequiredMandatory = False

                                    'Check Item06B tab
                                    mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(0 + 4))
                                    'Check the Warning-2000062
                                    If ItemList1.CheckCIFFOBAmount_ItemList = True Then mbolRequiredMandatory = True

                                    If mbolRequiredMandatory = True Then 'Insert if statement display red color
                                        tabItem.TabPages(0 + 4).ImageIndex = 0
                                        mobjCurrentItem = Item06C1.PermitCurrentItem
                                    Else
                                        tabItem.TabPages(0 + 4).ImageIndex = -1
                                        mobjCurrentItem = Item06C1.PermitCurrentItem
                                    End If
                                    Check_Item_CompleteIndicator()
                                    mbolRequiredMandatory = False

                                    'Check Item tab
                                    If tabItem.TabPages(0 + 0).ImageIndex = -1 And tabItem.TabPages(0 + 1).ImageIndex = -1 And tabItem.TabPages(0 + 2).ImageIndex = -1 And tabItem.TabPages(0 + 3).ImageIndex = -1 And tabItem.TabPages(0 + 4).ImageIndex = -1 Then
                                        ' Only the first pass can clear the main tab marker, so a
                                        ' mark left by an earlier item stays after the loop.
                                        If j = 0 Then tabTranshipmentMovement.TabPages(intPreviousMainTabIndex).ImageIndex = -1
                                    Else
                                        tabTranshipmentMovement.TabPages(intPreviousMainTabIndex).ImageIndex = 0
                                    End If

                                Next
                            Else
                                ' A binding source with no rows marks the Items tab incomplete.
                                tabTranshipmentMovement.TabPages(intPreviousMainTabIndex).ImageIndex = 0
                            End If
                            ' Exit Select keeps the loop's result. Without it, control would fall
                            ' into ItemCtrl and always mark the tab.
                            Exit Select
                        End If

ItemCtrl:
                        ' Reached by the GoTo jumps above and also when bsItem is Nothing. In both
                        ' cases the Items tab is marked incomplete.
                        tabTranshipmentMovement.TabPages(intPreviousMainTabIndex).ImageIndex = 0

                    Case "tpgSummary"
                        'Check Summary tab
                        mbolRequiredMandatory = RequiredMandatory(tabTranshipmentMovement.TabPages(intPreviousMainTabIndex))
                        If mbolRequiredMandatory = True Then 'Insert if statement display red color
                            tabTranshipmentMovement.TabPages(intPreviousMainTabIndex).ImageIndex = 0
                        Else
                            tabTranshipmentMovement.TabPages(intPreviousMainTabIndex).ImageIndex = -1
                        End If
                        mbolRequiredMandatory = False
                End Select
            Else
                'Check Header tab
                mbolRequiredMandatory = RequiredMandatory(tabTranshipmentMovement.TabPages(0)) 'Check mandatory
                If mbolRequiredMandatory = True Then
                    tabTranshipmentMovement.TabPages(0).ImageIndex = 0
                Else
                    tabTranshipmentMovement.TabPages(0).ImageIndex = -1
                End If
                mbolRequiredMandatory = False
            End If

            ' Landing on the Header tab (index 0) disables Save in both the menu and the toolbar.
            ' Other tabs go through DoMainTab with the new index.
            If tabTranshipmentMovement.SelectedIndex <> 0 Then
                DoMainTab((tabTranshipmentMovement.SelectedIndex))
            Else
                ChangeState_MenuItem("&Save", False)
                Me.tsbtnSave.Enabled = False
            End If

            ' These are stored last, so if any step above throws, the old tab is kept and is
            ' graded again on the next switch.
            intPreviousMainTabIndex = tabTranshipmentMovement.SelectedIndex
            strPreviousMainTabName = tabTranshipmentMovement.SelectedTab.Name

        Catch ex As Exception
            ' Errors are shown and logged here instead of leaving the event handler. The local log
            ' is written only for administrators, and the database log always.
            MessageBox.Show("TradEConnect Error:tabTranshipmentMovement_SelectedIndexChanged " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            bsHeader = Nothing
            bsItem = Nothing
        End Try
    End Sub
#End Region
#End Region

#Region " Methods "
    ''' <summary>
    ''' This method is mainly to set off Header.UserControl and Set label on Header.UserControl
    ''' </summary>
    ''' <param name="objHeader">Header</param>
    ''' <param name="objCargo">Cargo</param>
    ''' <param name="objItems">Items</param>
    ''' <param name="objHeaderCustomsProcedureCodes">HeaderCustomsProcedureCodes</param>
    ''' <remarks></remarks>
    Private Sub HeaderInitialize(ByRef objHeader As Header, _
            ByVal objCargo As Cargo, _
            ByVal objItems As Items, _
            ByRef objHeaderCustomsProcedureCodes As HeaderCustomsProcedureCodes)


        ' Each XML lookup is loaded lazily, and a field already set is reused on later calls. A
        ' changed XML file is therefore not reread for the life of the form.
        Try
            'Call the collection of customs procedure in customs procedure code link HS
            mobjHeaderCustomsProcedureCodes = objHeaderCustomsProcedureCodes

            If mdaDeclarationType Is Nothing Then
                mdaDeclarationType = New CalnoRix.Utilities.CalnoRixDataAccess
                ' mstrXMLPath is joined directly to the file name, so it must already end with a
                ' path separator.
                mdaDeclarationType.XMLFileName = mstrXMLPath & "TNPDeclarationType.xml"
            End If
            If mdsDeclarationType Is Nothing Then
                mdsDeclarationType = mdaDeclarationType.GetData() ' -XMLFileName
            End If
            If mtblDeclarationType Is Nothing Then
                ' Only the first table of the loaded data set is used, so the file must yield at
                ' least one table.
                mtblDeclarationType = mdsDeclarationType.Tables(0)
            End If
            If mastrDeclarationType Is Nothing Then
                mastrDeclarationType = New String() {"Code", _
                                        "Description"}
            End If

            If mdaBGIndicator Is Nothing Then
                mdaBGIndicator = New CalnoRix.Utilities.CalnoRixDataAccess
                mdaBGIndicator.XMLFileName = mstrXMLPath & "BankerGuaranteeIndicator.xml"
            End If
            If mdsBGIndicator Is Nothing Then
                mdsBGIndicator = mdaBGIndicator.GetData() ' -XMLFileName
            End If
            If mtblBGIndicator Is Nothing Then
                mtblBGIndicator = mdsBGIndicator.Tables(0)
            End If
            If mastrBGIndicator Is Nothing Then
                mastrBGIndicator = New String() {"Code", _
                                        "Description"}
            End If

            If mastrPreviousPermitNumber Is Nothing Then
                mastrPreviousPermitNumber = New String() {"Permit_Number", _
                                                            "Job_Number"}
            End If

            ' Each control gets all its data before Bind_Controls is called. Keep any new property
            ' assignment above that call.
            Header011.PermitHeader = objHeader
            Header011.PermitCargo = objCargo
            Header011.PermitItems = objItems
            Header011.DeclarationTypeCodeDataTable = mtblDeclarationType
            Header011.DeclarationTypeCodeDataString = mastrDeclarationType
            Header011.DeclarationField = mobjDeclarationField
            Header011.Bind_Controls()

            Header021.PermitHeader = objHeader
            Header021.BankerGuaranteeIndicatorDataTable = mtblBGIndicator
            Header021.BankerGuaranteeIndicatorDataString = mastrBGIndicator
            Header021.PreviousPermitNumberDataString = mastrPreviousPermitNumber
            Header021.DeclarationField = mobjDeclarationField
            Header021.Bind_Controls()

            'Load the customs procedure code link HS
            mobjCPCProcedureCodeLinkHS = New TradEConnectDC.CustomsProcedureCodeLinkHSDC
            ' Unlike the XML lookups, this table is reloaded on every call. The data-access object
            ' is released right after loading.
            mdsCPCProcedureCodeLinkHS = mobjCPCProcedureCodeLinkHS.LoadCustomsProcedureCode
            mobjCPCProcedureCodeLinkHS = Nothing
            mtblCPCProcedureCodeLinkHS = mdsCPCProcedureCodeLinkHS.Tables(0)

            Header031.PermitHeader = objHeader
            Header031.PermitCustomsProcedureCodes = objHeaderCustomsProcedureCodes
            Header031.CustomsProcedureCodeLinkHSDataTable = mtblCPCProcedureCodeLinkHS
            Header031.DeclarationField = mobjDeclarationField
            Header031.Bind_Controls()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' This method is mainly to set off Cargo.UserControl and Transport.UserControl and Container & Equipment.UserControl and set label on Cargo.UserControl
    ''' </summary>
    ''' <param name="objCargo">Cargo</param>
    ''' <param name="objCargoTransportEquipments">CargoTransportEquipments</param>
    ''' <param name="objHeader">Header</param>
    ''' <param name="objItems">Items</param>
    ''' <remarks></remarks>
    Private Sub CargoInitialize(ByRef objCargo As Cargo, _
                            ByRef objCargoTransportEquipments As CargoTransportEquipments, _
            ByVal objHeader As Header, _
            ByVal objItems As Items)
        Try
            ' Trim of Nothing yields "", so a missing or blank CRNumber copies the CR number, job
            ' number and user ID from the header. A cargo that already has a CR number keeps all
            ' three of its own values.
            If Len(Trim(objCargo.CRNumber)) = 0 Then
                objCargo.CRNumber = objHeader.CRNumber
                objCargo.JobNumber = objHeader.JobNumber
                objCargo.UserID = objHeader.UserID
            End If

            ' These lookups are cached in form fields the same way as in HeaderInitialize, loaded
            ' once and reused.
            If mdaCargoPackingType Is Nothing Then
                mdaCargoPackingType = New CalnoRix.Utilities.CalnoRixDataAccess
                mdaCargoPackingType.XMLFileName = mstrXMLPath & "CargoPackingType.xml"
            End If
            If mdsCargoPackingType Is Nothing Then
                mdsCargoPackingType = mdaCargoPackingType.GetData() ' -XMLFileName
            End If
            If mtblCargoPackingType Is Nothing Then
                mtblCargoPackingType = mdsCargoPackingType.Tables(0)
            End If
            If mastrCargoPackingType Is Nothing Then
                mastrCargoPackingType = New String() {"Code", _
                                        "Description"}
            End If

            If mastrSingaporePlaceShortCode Is Nothing Then
                mastrSingaporePlaceShortCode = New String() {"Inhouse_Short_Code", _
                                        "Place_Code", _
                                        "Place_Description", _
                                        "Place_Name_Address_1"}
            End If

            If mastrSingaporePlaceCode Is Nothing Then
                mastrSingaporePlaceCode = New String() {"Place_Code", _
                                        "Place_Description", _
                                        "Place_Name_Address_1"}
            End If
            If mastrSingaporePlaceDescription Is Nothing Then
                mastrSingaporePlaceDescription = New String() {"Place_Description", _
                                        "Place_Code", _
                                        "Place_Name_Address_1"}
            End If

            If mdsCargoPackingType Is Nothing Then
                mdsCargoPackingType = mdaCargoPackingType.GetData() ' -XMLFileName
            End If
            If mtblCargoPackingType Is Nothing Then
                mtblCargoPackingType = mdsCargoPackingType.Tables(0)
            End If
            If mastrCargoPackingType Is Nothing Then
                mastrCargoPackingType = New String() {"Code", _
                                        "Description"}
            End If

            If mdaContainerType Is Nothing Then
                mdaContainerType = New CalnoRix.Utilities.CalnoRixDataAccess
                mdaContainerType.XMLFileName = mstrXMLPath & "ContainerType.xml"
            End If
            If mdsContainerType Is Nothing Then
                mdsContainerType = mdaContainerType.GetData() ' -XMLFileName
            End If
            If mtblContainerType Is Nothing Then
                mtblContainerType = mdsContainerType.Tables(0)
            End If

            If mdaContainerSize Is Nothing Then
                mdaContainerSize = New CalnoRix.Utilities.CalnoRixDataAccess
                mdaContainerSize.XMLFileName = mstrXMLPath & "ContainerSize.xml"
            End If
            If mdsContainerSize Is Nothing Then
                mdsContainerSize = mdaContainerSize.GetData() ' -XMLFileName
            End If
            If mtblContainerSize Is Nothing Then
                mtblContainerSize = mdsContainerSize.Tables(0)
            End If

            Cargo011.PermitHeader = objHeader
            Cargo011.PermitCargo = objCargo
            Cargo011.PermitItems = objItems
            Cargo011.CargoPackingTypeDataTable = mtblCargoPackingType
            Cargo011.CargoPackingTypeDataString = mastrCargoPackingType
            Cargo011.SingaporePlaceShortCodeDataString = mastrSingaporePlaceShortCode
            Cargo011.SingaporePlaceCodeDataString = mastrSingaporePlaceCode
            Cargo011.SingaporePlaceDescriptionDataString = mastrSingaporePlaceDescription
            Cargo011.DeclarationField = mobjDeclarationField
            Cargo011.Bind_Controls()

            Cargo02B1.PermitHeader = objHeader
            Cargo02B1.PermitCargo = objCargo
            Cargo02B1.DeclarationField = mobjDeclarationField
            ' The removal date comes from the form field as it stands when this method runs.
            Cargo02B1.RemovalDate = mdatCargoRemovalDate
            Cargo02B1.Bind_Controls()

            Container1.PermitHeader = objHeader
            Container1.PermitCargo = objCargo
            Container1.PermitContainers = objCargoTransportEquipments
            Container1.ContainerTypeDataTable = mtblContainerType
            Container1.ContainerSizeDataTable = mtblContainerSize
            Container1.DeclarationField = mobjDeclarationField
            Container1.Bind_Controls()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region
End Class
