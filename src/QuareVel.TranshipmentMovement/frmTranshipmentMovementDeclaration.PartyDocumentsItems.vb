' Builds the party, supporting-document and item sections of the transhipment movement declaration
' form. It hands the shared permit objects (header, parties, transports, cargo, licences, document
' references, items) and lookup tables to the embedded user controls and asks each control to
' bind. Lookup column-name arrays and XML-backed lookup tables are kept in form fields and created
' only while they are still Nothing, so repeated calls reuse them. When the user leaves a party
' tab, the tab change handler checks that tab's mandatory fields, sets the tab icon, and replaces
' that tab's entries in the movement's Parties collection with the objects its control now holds.
' All item controls share one BindingSource set up in ItemsInitialize, which has to run before the
' per-tab item initializers because they read mbsItems and mobjHeader.
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.QuareVel
Imports CalnoRix.Windows.Control.Base.Others
Imports CalnoRix.Utilities

Imports TradEConnectDC
Imports TradEConnectShared
Imports TradEConnectShared.Interfaces
Imports QuareVel.BusinessRules

Imports QuareVelUC = QuareVel.UC


Partial Public Class frmTranshipmentMovementDeclaration
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prepares the in-carrier party control. It is the only party initializer here that also
    ''' passes the declaration field settings, and Bind_Controls comes last so the control binds
    ''' against the values just assigned.
    ''' </summary>
    Private Sub PartyTab2Initialize(ByVal objHeader As QuareVelUC.Header, ByRef objParties As QuareVelUC.Parties _
                                    , ByVal objTransports As QuareVelUC.Transports _
                                    , ByVal objCargo As QuareVelUC.Cargo)

        Try
            ' Each array lists the same three trader columns in a different order, and the first
            ' entry names the column the lookup is keyed on (short code, CR number or name). The
            ' arrays are created once and shared by every party tab initializer, so changing one
            ' affects all tabs.
            If mastrPartyTraderShortCode Is Nothing Then
                mastrPartyTraderShortCode = New String(2) {"Inhouse_Short_Code", "Company_CR_Number", "Company_Name_1"}
            End If
            If mastrPartyTraderCRNumber Is Nothing Then
                mastrPartyTraderCRNumber = New String(2) {"Company_CR_Number", "Inhouse_Short_Code", "Company_Name_1"}
            End If
            If mastrPartyTraderName1 Is Nothing Then
                mastrPartyTraderName1 = New String(2) {"Company_Name_1", "Inhouse_Short_Code", "Company_CR_Number"}
            End If

            'UC-Parties-03A1: "In-Carrier"
            Party03A1.PermitHeader = objHeader
            Party03A1.PermitParties = objParties
            Party03A1.PermitTransports = objTransports
            Party03A1.PermitCargo = objCargo
            Party03A1.PartyShortCodeDataString = mastrPartyTraderShortCode
            Party03A1.PartyCRNumberDataString = mastrPartyTraderCRNumber
            Party03A1.PartyNameDataString = mastrPartyTraderName1
            Party03A1.DeclarationField = mobjDeclarationField
            ' Bind_Controls must follow every property assignment above; called earlier, it would
            ' bind while those properties are still unset.
            Party03A1.Bind_Controls()
        Catch ex As Exception
            Throw ex
        End Try



    End Sub

    ''' <summary>
    ''' The freight-forwarder control receives only the header, the parties collection and the three
    ''' shared column arrays; no transports, cargo or declaration field are passed to it.
    ''' </summary>
    Private Sub PartyTab3Initialize(ByVal objHeader As QuareVelUC.Header, ByRef objParties As QuareVelUC.Parties)

        Try
            If mastrPartyTraderShortCode Is Nothing Then
                mastrPartyTraderShortCode = New String(2) {"Inhouse_Short_Code", "Company_CR_Number", "Company_Name_1"}
            End If
            If mastrPartyTraderCRNumber Is Nothing Then
                mastrPartyTraderCRNumber = New String(2) {"Company_CR_Number", "Inhouse_Short_Code", "Company_Name_1"}
            End If
            If mastrPartyTraderName1 Is Nothing Then
                mastrPartyTraderName1 = New String(2) {"Company_Name_1", "Inhouse_Short_Code", "Company_CR_Number"}
            End If

            'UC-Parties-061: "Freight-Forwarder"
            Party061.PermitHeader = objHeader
            Party061.PermitParties = objParties
            Party061.PartyShortCodeDataString = mastrPartyTraderShortCode
            Party061.PartyCRNumberDataString = mastrPartyTraderCRNumber
            Party061.PartyNameDataString = mastrPartyTraderName1
            Party061.Bind_Controls()
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Outward carrier tab, whose control later supplies the carrier, consignee and ultimate
    ''' consignee objects that the tab change handler collects from Party02B1.
    ''' </summary>
    Private Sub PartyTab4Initialize(ByVal objHeader As QuareVelUC.Header, ByRef objParties As QuareVelUC.Parties _
                                    , ByVal objTransports As QuareVelUC.Transports _
                                    , ByVal objCargo As QuareVelUC.Cargo)

        Try
            If mastrPartyTraderShortCode Is Nothing Then
                mastrPartyTraderShortCode = New String(2) {"Inhouse_Short_Code", "Company_CR_Number", "Company_Name_1"}
            End If
            If mastrPartyTraderCRNumber Is Nothing Then
                mastrPartyTraderCRNumber = New String(2) {"Company_CR_Number", "Inhouse_Short_Code", "Company_Name_1"}
            End If
            If mastrPartyTraderName1 Is Nothing Then
                mastrPartyTraderName1 = New String(2) {"Company_Name_1", "Inhouse_Short_Code", "Company_CR_Number"}
            End If

            'UC-Parties-02B1: "Outward Carrier"
            Party02B1.PermitHeader = objHeader
            Party02B1.PermitTransports = objTransports
            Party02B1.PermitCargo = objCargo
            Party02B1.PermitParties = objParties
            Party02B1.PartyShortCodeDataString = mastrPartyTraderShortCode
            Party02B1.PartyCRNumberDataString = mastrPartyTraderCRNumber
            Party02B1.PartyNameDataString = mastrPartyTraderName1
            Party02B1.Bind_Controls()
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' The handling-agent control gets the header, parties, transports and cargo together with the
    ''' shared column arrays before it binds.
    ''' </summary>
    Private Sub PartyTab5Initialize(ByVal objHeader As QuareVelUC.Header, ByRef objParties As QuareVelUC.Parties _
                                    , ByVal objTransports As QuareVelUC.Transports _
                                    , ByVal objCargo As QuareVelUC.Cargo)

        Try
            If mastrPartyTraderShortCode Is Nothing Then
                mastrPartyTraderShortCode = New String(2) {"Inhouse_Short_Code", "Company_CR_Number", "Company_Name_1"}
            End If
            If mastrPartyTraderCRNumber Is Nothing Then
                mastrPartyTraderCRNumber = New String(2) {"Company_CR_Number", "Inhouse_Short_Code", "Company_Name_1"}
            End If
            If mastrPartyTraderName1 Is Nothing Then
                mastrPartyTraderName1 = New String(2) {"Company_Name_1", "Inhouse_Short_Code", "Company_CR_Number"}
            End If

            'UC-Parties-052: "Handling Agent"
            Party052.PermitHeader = objHeader
            Party052.PermitParties = objParties
            Party052.PermitTransports = objTransports
            Party052.PermitCargo = objCargo
            Party052.PartyShortCodeDataString = mastrPartyTraderShortCode
            Party052.PartyCRNumberDataString = mastrPartyTraderCRNumber
            Party052.PartyNameDataString = mastrPartyTraderName1
            Party052.Bind_Controls()
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Runs on every selection change of tabParty and works mainly on the tab being left, not the
    ''' one being entered. The static locals remember the previous index and tab name; that tab's
    ''' mandatory fields are checked, its icon is set, and its party entries are rebuilt in
    ''' mobjTranshipmentMovement.Parties. Afterwards DoPartyTab prepares the newly selected tab if
    ''' it is not the first one, and the statics are moved to the new selection.
    ''' </summary>
    Private Sub tabParty_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabParty.SelectedIndexChanged
        'Parties and Buttons Menu controls tabs
        Static iSelectedIndex As Integer = tabParty.SelectedIndex
        ' VB Static locals are initialised only on the handler's first run, when SelectedIndex
        ' already holds the new tab. The first change therefore compares equal and falls to the
        ' Else branch, which always processes the first page.
        Static sSelectedTabName As String = tabParty.SelectedTab.Name

        Try

            'Before leaving set Mandatory flags
            If tabParty.SelectedIndex <> iSelectedIndex Then
                ' A stored tab name that matches no Case leaves the parties and the icons
                ' untouched.
                Select Case sSelectedTabName
                    Case "tpgDeclarantParties"
                        ' ImageIndex 0 shows the first image of the tab's image list when
                        ' RequiredMandatory reports a missing field, and -1 clears the image. The
                        ' flag is reset afterwards because it is a form field that the next check
                        ' reuses.
                        mbolRequiredMandatory = Me.RequiredMandatory(Me.tabParty.TabPages(iSelectedIndex))
                        If mbolRequiredMandatory Then
                            Me.tabParty.TabPages(iSelectedIndex).ImageIndex = 0
                        Else
                            Me.tabParty.TabPages(iSelectedIndex).ImageIndex = -1
                        End If

                        mbolRequiredMandatory = False

                        ' Party keys join the header's JobNumber, CRNumber and UserID with a
                        ' two-letter role code. For example, "J1", "C2" and "U3" with "DT" give
                        ' "J1C2U3DT". Removing the tab's keys and then re-adding the control's
                        ' current objects keeps one entry per role instead of adding duplicates
                        ' each time the tab is left.
                        If mobjTranshipmentMovement.Parties.Count <> 0 Then
                            mobjTranshipmentMovement.Parties.RemoveItem(mobjTranshipmentMovement.Header.JobNumber _
                                                           & mobjTranshipmentMovement.Header.CRNumber _
                                                           & mobjTranshipmentMovement.Header.UserID _
                                                           & "DT")
                            mobjTranshipmentMovement.Parties.RemoveItem(mobjTranshipmentMovement.Header.JobNumber _
                                                           & mobjTranshipmentMovement.Header.CRNumber _
                                                           & mobjTranshipmentMovement.Header.UserID _
                                                           & "AE")
                        End If

                        ' Only party objects that are not Nothing are added, so a role the user
                        ' left empty stays out of the collection after the removal above.
                        If Not Party011.PermitPartyDeclarant Is Nothing Then
                            mobjTranshipmentMovement.Parties.Add(Party011.PermitPartyDeclarant)
                        End If
                        If Not Party011.PermitPartyDeclaring Is Nothing Then
                            mobjTranshipmentMovement.Parties.Add(Party011.PermitPartyDeclaring)
                        End If

                    ' In-carrier tab: rebuilds the "CG" and "IM" keyed entries from the in-carrier
                    ' and importer objects of Party03A1.
                    Case "tpgInCarrierParties"
                        mbolRequiredMandatory = Me.RequiredMandatory(Me.tabParty.TabPages(iSelectedIndex))
                        If mbolRequiredMandatory Then
                            Me.tabParty.TabPages(iSelectedIndex).ImageIndex = 0
                        Else
                            Me.tabParty.TabPages(iSelectedIndex).ImageIndex = -1
                        End If

                        mbolRequiredMandatory = False

                        If mobjTranshipmentMovement.Parties.Count <> 0 Then
                            mobjTranshipmentMovement.Parties.RemoveItem(mobjTranshipmentMovement.Header.JobNumber _
                                                           & mobjTranshipmentMovement.Header.CRNumber _
                                                           & mobjTranshipmentMovement.Header.UserID _
                                                           & "CG")
                            mobjTranshipmentMovement.Parties.RemoveItem(mobjTranshipmentMovement.Header.JobNumber _
                                                           & mobjTranshipmentMovement.Header.CRNumber _
                                                           & mobjTranshipmentMovement.Header.UserID _
                                                           & "IM")
                        End If

                        If Not Party03A1.PermitPartyInCarrier Is Nothing Then
                            mobjTranshipmentMovement.Parties.Add(Party03A1.PermitPartyInCarrier)
                        End If
                        If Not Party03A1.PermitPartyImporter Is Nothing Then
                            mobjTranshipmentMovement.Parties.Add(Party03A1.PermitPartyImporter)
                        End If


                    ' The freight forwarder tab has a single role key, "FW".
                    Case "tpgFreightForwarderParties"
                        mbolRequiredMandatory = Me.RequiredMandatory(Me.tabParty.TabPages(iSelectedIndex))
                        If mbolRequiredMandatory Then
                            Me.tabParty.TabPages(iSelectedIndex).ImageIndex = 0
                        Else
                            Me.tabParty.TabPages(iSelectedIndex).ImageIndex = -1
                        End If

                        mbolRequiredMandatory = False

                        If mobjTranshipmentMovement.Parties.Count <> 0 Then
                            mobjTranshipmentMovement.Parties.RemoveItem(mobjTranshipmentMovement.Header.JobNumber _
                                                           & mobjTranshipmentMovement.Header.CRNumber _
                                                           & mobjTranshipmentMovement.Header.UserID _
                                                           & "FW")
                        End If

                        If Not Party061.PermitPartyFreightForwarder Is Nothing Then
                            mobjTranshipmentMovement.Parties.Add(Party061.PermitPartyFreightForwarder)
                        End If


                    Case "tpgOutwardCarrierParties"

                        ' The outward carrier tab also counts as incomplete when either address
                        ' check on Party02B1 returns True, even if RequiredMandatory found nothing
                        ' missing.
                        mbolRequiredMandatory = Me.RequiredMandatory(Me.tabParty.TabPages(iSelectedIndex))

                        If Party02B1.CheckConsigeeAddress Then
                            mbolRequiredMandatory = True
                        End If

                        If Party02B1.CheckEndUserAddress Then
                            mbolRequiredMandatory = True
                        End If

                        If mbolRequiredMandatory Then
                            Me.tabParty.TabPages(iSelectedIndex).ImageIndex = 0
                        Else
                            Me.tabParty.TabPages(iSelectedIndex).ImageIndex = -1
                        End If

                        mbolRequiredMandatory = False

                        ' Three role keys, "CA", "CN" and "UC", are cleared and then refilled from
                        ' the carrier, consignee and ultimate consignee objects.
                        If mobjTranshipmentMovement.Parties.Count <> 0 Then
                            mobjTranshipmentMovement.Parties.RemoveItem(mobjTranshipmentMovement.Header.JobNumber _
                                                           & mobjTranshipmentMovement.Header.CRNumber _
                                                           & mobjTranshipmentMovement.Header.UserID _
                                                           & "CA")
                            mobjTranshipmentMovement.Parties.RemoveItem(mobjTranshipmentMovement.Header.JobNumber _
                                                           & mobjTranshipmentMovement.Header.CRNumber _
                                                           & mobjTranshipmentMovement.Header.UserID _
                                                           & "CN")
                            mobjTranshipmentMovement.Parties.RemoveItem(mobjTranshipmentMovement.Header.JobNumber _
                                                           & mobjTranshipmentMovement.Header.CRNumber _
                                                           & mobjTranshipmentMovement.Header.UserID _
                                                           & "UC")
                        End If

                        If Not Party02B1.PermitPartyOutCarrier Is Nothing Then
                            mobjTranshipmentMovement.Parties.Add(Party02B1.PermitPartyOutCarrier)
                        End If
                        If Not Party02B1.PermitPartyConsignee Is Nothing Then
                            mobjTranshipmentMovement.Parties.Add(Party02B1.PermitPartyConsignee)
                        End If
                        If Not Party02B1.PermitPartyUltimateConsignee Is Nothing Then
                            mobjTranshipmentMovement.Parties.Add(Party02B1.PermitPartyUltimateConsignee)
                        End If

                    ' The handling agent tab has a single role key, "AH".
                    Case "tpgHandlingAgentParties"
                        mbolRequiredMandatory = Me.RequiredMandatory(Me.tabParty.TabPages(iSelectedIndex))
                        If mbolRequiredMandatory Then
                            Me.tabParty.TabPages(iSelectedIndex).ImageIndex = 0
                        Else
                            Me.tabParty.TabPages(iSelectedIndex).ImageIndex = -1
                        End If

                        mbolRequiredMandatory = False

                        If mobjTranshipmentMovement.Parties.Count <> 0 Then
                            mobjTranshipmentMovement.Parties.RemoveItem(mobjTranshipmentMovement.Header.JobNumber _
                                                           & mobjTranshipmentMovement.Header.CRNumber _
                                                           & mobjTranshipmentMovement.Header.UserID _
                                                           & "AH")
                        End If

                        If Not Party052.PermitPartyHandlingAgent Is Nothing Then
                            mobjTranshipmentMovement.Parties.Add(Party052.PermitPartyHandlingAgent)
                        End If

                End Select
            Else
                ' Reached when the index has not moved from the stored one, which includes the
                ' first run. It repeats the declarant handling against page 0, whichever tab is
                ' now selected.
                mbolRequiredMandatory = Me.RequiredMandatory(Me.tabParty.TabPages(0))
                If mbolRequiredMandatory Then
                    Me.tabParty.TabPages(0).ImageIndex = 0
                Else
                    Me.tabParty.TabPages(0).ImageIndex = -1
                End If

                mbolRequiredMandatory = False

                If mobjTranshipmentMovement.Parties.Count <> 0 Then
                    mobjTranshipmentMovement.Parties.RemoveItem(mobjTranshipmentMovement.Header.JobNumber _
                                                   & mobjTranshipmentMovement.Header.CRNumber _
                                                   & mobjTranshipmentMovement.Header.UserID _
                                                   & "DT")
                    mobjTranshipmentMovement.Parties.RemoveItem(mobjTranshipmentMovement.Header.JobNumber _
                                                   & mobjTranshipmentMovement.Header.CRNumber _
                                                   & mobjTranshipmentMovement.Header.UserID _
                                                   & "AE")
                End If

                If Not Party011.PermitPartyDeclarant Is Nothing Then
                    mobjTranshipmentMovement.Parties.Add(Party011.PermitPartyDeclarant)
                End If
                If Not Party011.PermitPartyDeclaring Is Nothing Then
                    mobjTranshipmentMovement.Parties.Add(Party011.PermitPartyDeclaring)
                End If

            End If

            'PartyUserControl
            If tabParty.SelectedIndex <> 0 Then
                ' Only tabs after the first are prepared on entry. DoPartyTab receives the new
                ' index and the movement's current parties, header, transports and cargo, so the
                ' entered tab sees the collection just rebuilt above.
                DoPartyTab(tabParty.SelectedIndex, mobjTranshipmentMovement.Parties, mobjTranshipmentMovement.Header, mobjTranshipmentMovement.Transports, mobjTranshipmentMovement.Cargo)
            End If

            ' The statics are updated last so the next change knows which tab is being left. If an
            ' exception occurs earlier, they keep pointing at the older tab.
            iSelectedIndex = tabParty.SelectedIndex
            sSelectedTabName = tabParty.SelectedTab.Name

        Catch ex As Exception
            ' Errors are shown to the user and written through CalnoRixExceptionEvent only when
            ' the Windows user is in the Administrator role. They are always recorded with
            ' ErrorDatabase.LogException and are not rethrown, so the tab change itself still
            ' completes.
            MessageBox.Show("TradEConnect Error:tabParty_SelectedIndexChanged " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the supporting-documents control with the header, licences, document references and
    ''' two lookup tables: document types read from an XML file, and licence codes loaded through
    ''' LicenseLinkHSDC.
    ''' </summary>
    Private Sub DocumentsInitialize(ByVal objHeader As QuareVelUC.Header _
                                    , ByRef objLicences As QuareVelUC.Licences _
                                    , ByVal objSupportingDocRefs As QuareVelUC.SupportingDocRefs)


        Try
            ' The document-type data access, dataset and table are each built only when Nothing,
            ' so the XML file under mstrXMLPath is read once per form. Only the first table of the
            ' dataset is used.
            If mdaSupportingDocumentType Is Nothing Then
                mdaSupportingDocumentType = New CalnoRixDataAccess
                mdaSupportingDocumentType.XMLFileName = mstrXMLPath & "SupportingDocumentType.xml"
            End If
            If mdsSupportingDocumentType Is Nothing Then
                mdsSupportingDocumentType = mdaSupportingDocumentType.GetData
            End If
            If mtblSupportingDocumentType Is Nothing Then
                mtblSupportingDocumentType = mdsSupportingDocumentType.Tables(0)
            End If

            ' Unlike the document types, the licence-code data is reloaded on every call, and the
            ' data object is released straight after loading.
            mobjLicenseLinkHS = New LicenseLinkHSDC

            If Not mobjHeader Is Nothing Then
                mdsLicenseLinkHS = mobjLicenseLinkHS.LoadLicenseCode()
            Else
                mdsLicenseLinkHS = mobjLicenseLinkHS.LoadLicenseCode
            End If

            mobjLicenseLinkHS = Nothing
            ' Tables(0) needs the load to return at least one table; a dataset with no tables
            ' throws at this point.
            mtblLicenseLinkHS = mdsLicenseLinkHS.Tables(0)


            'UC-Document-011: "Supporting Documents Required by Country"
            Document011.PermitHeader = objHeader
            Document011.LicenseLinkHSDataTable = mtblLicenseLinkHS
            Document011.PermitLicences = objLicences
            Document011.PermitSupportDocRefs = objSupportingDocRefs
            Document011.DocumentTypeDataTable = mtblSupportingDocumentType
            Document011.Bind_Controls()

        Catch ex As Exception
            Dim exError As Exception
            exError = ex
            Throw exError
        End Try

    End Sub

    ''' <summary>
    ''' Sets up every item control around one shared BindingSource over objItems. The header, cargo,
    ''' transports and parties are copied into form fields here, and later initializers such as
    ''' ItemAdditionalCASCProductInfoInitialize rely on those fields, so this method has to run
    ''' before them.
    ''' </summary>
    Private Sub ItemsInitialize(ByRef objItems As QuareVelUC.Items _
                                , ByVal objHeader As QuareVelUC.Header _
                                , ByVal objCargo As QuareVelUC.Cargo _
                                , ByVal objTransports As QuareVelUC.Transports _
                                , ByVal objParties As QuareVelUC.Parties)

        Try
            mobjHeader = objHeader
            mobjCargo = objCargo
            mobjTransports = objTransports
            mobjParties = objParties

            ' Two-column array naming the code and description columns for units of measurement,
            ' built once and kept for later calls.
            If mastrUnitOfMeasurement Is Nothing Then
                mastrUnitOfMeasurement = New String(1) {"UOM_Code", "UOM_Description"}
            End If

            ' The BindingSource is created only once, and later calls just swap its DataSource.
            ' Controls that already hold mbsItems therefore stay attached to the same object.
            If mbsItems Is Nothing Then
                mbsItems = New BindingSource
                mbsItems.DataSource = objItems
            Else
                mbsItems.DataSource = objItems
            End If


            'UC-Item-01: "Control Buttons"
            ItemList1.PermitBindingSourceItems = mbsItems
            ItemList1.DeclarationField = mobjDeclarationField
            ItemList1.PermitHeader = objHeader
            ItemList1.PermitCargo = objCargo
            ItemList1.Bind_Controls()

            ' MoveFirst makes the first item current before the detail controls are attached, so
            ' they all start on item one. Because every control below shares mbsItems, moving to
            ' another item in ItemList1 changes the current item for all of them at once.
            mbsItems.MoveFirst()

            'Binding 
            Item01B1.ItemsBindingSource = mbsItems
            Item031.ItemsBindingSource = mbsItems
            Item04A1.ItemsBindingSource = mbsItems
            Item051.ItemsBindingSource = mbsItems
            Item06C1.ItemsBindingSource = mbsItems
            Item07A1.ItemsBindingSource = mbsItems
            Item091.ItemsBindingSource = mbsItems


            'UC-Item-01B1: "Main Item Information"
            Item01B1.PermitHeader = objHeader
            ' Each detail control gets the header, and the cargo where it needs it, before
            ' Check_State_Fields runs. Item04A1 receives no header here and is configured only
            ' through ItemCASCProductInfoInitialize.
            Item01B1.Check_State_Fields()

            'UC-Item-031: "Consignment Level"
            Item031.PermitHeader = objHeader
            Item031.Check_State_Fields()

            Item07A1.PermitHeader = objHeader
            Item07A1.Check_State_Fields()

            'UC-Item-091: "Invoice Information"
            Item091.PermitHeader = objHeader
            Item091.Check_State_Fields()

            'UC-Item-051: "Line Item Details"
            Item051.PermitHeader = objHeader
            Item051.PermitCargo = objCargo

            Item051.Check_State_Fields()

            'UC-Item-06C1: "Packing Details"
            Item06C1.PermitHeader = objHeader
            Item06C1.PermitCargo = objCargo

            Item06C1.Check_State_Fields()


            ' For a record type of "Edit", the CASC product, additional CASC, packing and tariff
            ' tabs are initialised straight away. For any other record type they wait until
            ' DoItemTab reaches them.
            Select Case mstrRecordType
                Case "Edit"
                    'UC-Item-04A1: "CASC Product Information"
                    Call ItemCASCProductInfoInitialize(objHeader, objCargo)

                    'UC-Item-07A1: "Additional CASC Product Information"
                    Call ItemAdditionalCASCProductInfoInitialize()

                    'UC-Item-06C1: "Packing Details"
                    Call ItemPackingIntialize(objHeader, objCargo)

                    'UC-Item-07B1: "Tariff Details"
                    Call ItemTariffInitialize(objHeader)
            End Select

            ' The item section always finishes on the first tab, with its general information
            ' controls initialised.
            tabItem.SelectTab(0)
            Call DoItemTab(0, objHeader, objCargo, objTransports)

        Catch ex As Exception
            Throw ex
        End Try


    End Sub


    ''' <summary>
    ''' Maps an item tab index to its initializer: 0 general information, 1 CASC product, 2
    ''' additional CASC, 3 packing, 4 tariff. Any other index does nothing.
    ''' </summary>
    Private Sub DoItemTab(ByVal iItemTab As Integer _
                        , ByVal objHeader As QuareVelUC.Header _
                        , ByVal objCargo As QuareVelUC.Cargo _
                        , ByVal objTransports As QuareVelUC.Transports)
        Try
            Select Case iItemTab
                Case 0
                    ItemGeneralInfoInitialize(objHeader, objCargo, objTransports)
                Case 1
                    ItemCASCProductInfoInitialize(objHeader, objCargo)
                Case 2
                    ItemAdditionalCASCProductInfoInitialize()
                Case 3
                    ItemPackingIntialize(objHeader, objCargo)
                Case 4
                    ItemTariffInitialize(objHeader)
            End Select
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Binds the main item and consignment-level controls. The HS arrays hold the same four columns
    ''' in two orders, keyed on short code or on HS code, and like the other arrays they are built
    ''' once and reused.
    ''' </summary>
    Private Sub ItemGeneralInfoInitialize(ByVal objHeader As QuareVelUC.Header _
                                        , ByVal objCargo As QuareVelUC.Cargo _
                                        , ByVal objTransports As QuareVelUC.Transports)

        Try

            If mastrHSShortCode Is Nothing Then
                mastrHSShortCode = New String(3) {"Inhouse_Short_Code", "HS_Code", "Description_1", "Controlled_Indicator"}
            End If
            If mastrHSCode Is Nothing Then
                mastrHSCode = New String(3) {"HS_Code", "Inhouse_Short_Code", "Description_1", "Controlled_Indicator"}
            End If
            If mastrCountry Is Nothing Then
                mastrCountry = New String(1) {"Country_Code", "Country_Name"}
            End If


            'UC-Item-01B1: "Main Item Information"
            Item01B1.HSShortCodeDataString = mastrHSShortCode
            Item01B1.HSCodeDataString = mastrHSCode
            Item01B1.CountryDataString = mastrCountry
            Item01B1.PermitHeader = objHeader
            Item01B1.PermitCargo = objCargo
            Item01B1.DeclarationField = mobjDeclarationField

            Item01B1.Bind_Controls()

            'UC-Item-031: "Consignment Level"
            Item031.PermitHeader = objHeader
            Item031.PermitTransports = objTransports
            Item031.DeclarationField = mobjDeclarationField
            Item031.Bind_Controls()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Binds the CASC product control for whichever item mbsItems currently points at, so mbsItems
    ''' must already exist from ItemsInitialize. When there is no current item, every lookup after
    ''' vehicle type is skipped and Item04A1 is not bound at all.
    ''' </summary>
    Private Sub ItemCASCProductInfoInitialize(ByVal objHeader As QuareVelUC.Header _
                                            , ByVal objCargo As QuareVelUC.Cargo)

        Dim obsCurrent As QuareVelUC.Item

        Try

            ' The assignment converts Current to QuareVelUC.Item, so the bound list has to hold
            ' objects of that type.
            obsCurrent = mbsItems.Current

            'Vehicle Type
            If mdaVehicleType Is Nothing Then
                mdaVehicleType = New CalnoRixDataAccess
                mdaVehicleType.XMLFileName = mstrXMLPath & "VehicleType.xml"
            End If
            If mdsVehicleType Is Nothing Then
                mdsVehicleType = mdaVehicleType.GetData
            End If

            If mtblVehicleType Is Nothing Then
                mtblVehicleType = mdsVehicleType.Tables(0)
            End If

            If Not obsCurrent Is Nothing Then
                'CASCProduct
                mobjCASCProductLinkHS = New CASCProductLinkHSDC
                mdsCASCProductLinkHS = mobjCASCProductLinkHS.LoadProxyByInhouseShortCode(obsCurrent.ShortCode)
                mobjCASCProductLinkHS = Nothing
                obsCurrent = Nothing
                mtblCASCProductLinkHS = mdsCASCProductLinkHS.Tables(0)

                'Unit Of measurement
                mobjUnitOfMeasurement = New UnitOfMeasurementDC
                ' The cast needs UnitOfMeasurementDC to implement IBaseInterface, otherwise it
                ' throws InvalidCastException. The dataset is fetched on every call, but
                ' mtblUnitOfMeasurement keeps the table from the first load.
                mdsUnitOfMeasurement = DirectCast(mobjUnitOfMeasurement, IBaseInterface).LoadProxy
                mobjUnitOfMeasurement = Nothing
                If mtblUnitOfMeasurement Is Nothing Then
                    mtblUnitOfMeasurement = mdsUnitOfMeasurement.Tables(0)
                End If


                'UC-Item-04A1: "CASC Product Information"
                Item04A1.PermitHeader = objHeader
                Item04A1.PermitCargo = objCargo
                Item04A1.VehicleTypeDataTable = mtblVehicleType
                Item04A1.CASCProductLinkHSDataTable = mtblCASCProductLinkHS
                Item04A1.UnitOfMeasurementDataTable = mtblUnitOfMeasurement
                Item04A1.DeclarationField = mobjDeclarationField


                ' Bind_Controls receives the shared BindingSource so the control follows the
                ' current item.
                Item04A1.Bind_Controls(mbsItems)
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the additional CASC product control from a cached engine-capacity lookup. It reads
    ''' the mobjHeader field instead of taking a header argument, so ItemsInitialize must have set
    ''' that field first.
    ''' </summary>
    Private Sub ItemAdditionalCASCProductInfoInitialize()

        Try

            'Engine Capacity Code
            If mdaEngineCapacityCode Is Nothing Then
                mdaEngineCapacityCode = New CalnoRixDataAccess
                mdaEngineCapacityCode.XMLFileName = mstrXMLPath & "EngineCapacityCode.xml"
            End If
            If mdsEngineCapacityCode Is Nothing Then
                mdsEngineCapacityCode = mdaEngineCapacityCode.GetData
            End If
            If mtblEngineCapacityCode Is Nothing Then
                mtblEngineCapacityCode = mdsEngineCapacityCode.Tables(0)
            End If

            ' Two-column array naming the code and description columns of the engine-capacity
            ' table, created once and shared by later calls.
            If mastrEngineCapacityCode Is Nothing Then
                mastrEngineCapacityCode = New String(1) {"Code", "Description"}
            End If

            'UC-Item-07A1: "Additional CASC Product Information"
            Item07A1.PermitHeader = mobjHeader
            Item07A1.DeclarationField = mobjDeclarationField
            Item07A1.EngineCapacityCodeDataTable = mtblEngineCapacityCode
            Item07A1.EngineCapacityCodeDataString = mastrEngineCapacityCode

            Item07A1.Bind_Controls(mbsItems)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub


End Class
