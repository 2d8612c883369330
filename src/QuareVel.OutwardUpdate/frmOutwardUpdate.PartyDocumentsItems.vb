' Keeps the outward declaration in step with the form's party, document and item controls. When
' the user leaves a party tab, the handler checks that tab's mandatory fields and sets its warning
' icon. It then rebuilds that tab's party entries in the shared Parties collection from the tab's
' control and passes the newly selected tab to DoPartyTab. The documents and items sections load
' lookup tables from XML files or data classes, mostly once into form-level fields. They hand
' those tables, the header and cargo objects, and one shared BindingSource to the user controls
' before calling each control's Bind_Controls. ItemsInitialize must run before the per-tab item
' initializers, because they read mbsItems, mobjHeader and the column-name arrays it sets up.
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports QuareVel.UC
Imports CalnoRix.Windows.Control.QuareVel.Declaration
Imports CalnoRix.Windows.Control.QuareVel
Imports CalnoRix.CalnoRixEnum

Partial Public Class frmOutwardUpdate
    Inherits System.Windows.Forms.Form

#Region "Party"


    ''' <summary>
    ''' Works on the tab being left, not the tab being entered: the two Static locals remember the
    ''' previous index and page name between calls. The handler repairs that tab's icon and party
    ''' entries, then initializes the new tab through DoPartyTab.
    ''' </summary>
    Private Sub tabParty_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabParty.SelectedIndexChanged

        ' Static initializers run once, on the first call, when SelectedIndex already holds the
        ' new tab. For example, on a first move from 0 to 2 both statics take tab 2's values, so
        ' the comparison below is equal and the Else branch handles tab 0.
        Static sintSelectedIndex As Integer = tabParty.SelectedIndex
        ' Holds the previous tab's page name, so Select Case branches on the page being left even
        ' if tab order changes.
        Static sstrSelectedTabPageName As String = tabParty.SelectedTab.Name

        Try

            ' Differing indexes mean a previous tab is known; equal indexes only occur on the
            ' first call or a reselect, and both are treated as leaving the declarant page at
            ' index 0.
            If tabParty.SelectedIndex <> sintSelectedIndex Then
                ' Each case follows the same pattern: flag the old page, reset the shared flag,
                ' remove this page's party keys, then re-add whatever the page's control currently
                ' holds.
                Select Case sstrSelectedTabPageName
                    Case "tpgDeclarantParties"
                        ' A True result from RequiredMandatory gives the page image 0 from the
                        ' tab's image list; False gives -1, which shows no image.
                        mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(sintSelectedIndex))
                        If mbolRequiredMandatory Then
                            tabParty.TabPages(sintSelectedIndex).ImageIndex = 0
                        Else
                            tabParty.TabPages(sintSelectedIndex).ImageIndex = -1
                        End If
                        ' mbolRequiredMandatory is a form-level field, so it is cleared after each
                        ' use to keep this result from carrying into another check.
                        mbolRequiredMandatory = False

                        ' Removal is skipped only when the collection is empty.
                        If mobjOutwardUpdate.Outward.Parties.Count <> 0 Then
                            ' The party key joins JobNumber, CRNumber, UserID and a two-letter
                            ' role code. For example, job "J1", CR "C1" and user "U1" give
                            ' "J1C1U1DT" here and "J1C1U1AE" below.
                            mobjOutwardUpdate.Outward.Parties.RemoveItem(mobjOutwardUpdate.Outward.Header.JobNumber & mobjOutwardUpdate.Outward.Header.CRNumber & mobjOutwardUpdate.Outward.Header.UserID & "DT")
                            mobjOutwardUpdate.Outward.Parties.RemoveItem(mobjOutwardUpdate.Outward.Header.JobNumber & mobjOutwardUpdate.Outward.Header.CRNumber & mobjOutwardUpdate.Outward.Header.UserID & "AE")
                        End If

                        ' Only non-Nothing parties are added back, so clearing a party in the
                        ' control leaves it out of the collection after the removal above.
                        If Not Party011.PermitPartyDeclarant Is Nothing Then mobjOutwardUpdate.Outward.Parties.Add(Party011.PermitPartyDeclarant)
                        If Not Party011.PermitPartyDeclaring Is Nothing Then mobjOutwardUpdate.Outward.Parties.Add(Party011.PermitPartyDeclaring)
                    Case "tpgInCarrierParties"
                        ' The in-carrier page owns the "CG" and "IM" keys, which are refilled from
                        ' Party03A1's in-carrier and importer properties.
                        mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(sintSelectedIndex))
                        If mbolRequiredMandatory Then
                            tabParty.TabPages(sintSelectedIndex).ImageIndex = 0
                        Else
                            tabParty.TabPages(sintSelectedIndex).ImageIndex = -1
                        End If
                        mbolRequiredMandatory = False

                        If mobjOutwardUpdate.Outward.Parties.Count <> 0 Then
                            mobjOutwardUpdate.Outward.Parties.RemoveItem(mobjOutwardUpdate.Outward.Header.JobNumber & mobjOutwardUpdate.Outward.Header.CRNumber & mobjOutwardUpdate.Outward.Header.UserID & "CG")
                            mobjOutwardUpdate.Outward.Parties.RemoveItem(mobjOutwardUpdate.Outward.Header.JobNumber & mobjOutwardUpdate.Outward.Header.CRNumber & mobjOutwardUpdate.Outward.Header.UserID & "IM")
                        End If

                        If Not Party03A1.PermitPartyInCarrier Is Nothing Then mobjOutwardUpdate.Outward.Parties.Add(Party03A1.PermitPartyInCarrier)
                        If Not Party03A1.PermitPartyImporter Is Nothing Then mobjOutwardUpdate.Outward.Parties.Add(Party03A1.PermitPartyImporter)
                    Case "tpgFreightForwarderParties"
                        ' The freight forwarder page owns a single "FW" key.
                        mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(sintSelectedIndex))
                        If mbolRequiredMandatory Then
                            tabParty.TabPages(sintSelectedIndex).ImageIndex = 0
                        Else
                            tabParty.TabPages(sintSelectedIndex).ImageIndex = -1
                        End If
                        mbolRequiredMandatory = False

                        If mobjOutwardUpdate.Outward.Parties.Count <> 0 Then
                            mobjOutwardUpdate.Outward.Parties.RemoveItem(mobjOutwardUpdate.Outward.Header.JobNumber & mobjOutwardUpdate.Outward.Header.CRNumber & mobjOutwardUpdate.Outward.Header.UserID & "FW")
                        End If

                        If Not Party061.PermitPartyFreightForwarder Is Nothing Then mobjOutwardUpdate.Outward.Parties.Add(Party061.PermitPartyFreightForwarder)


                    Case "tpgOutwardCarrierParties"
                        mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(sintSelectedIndex))
                        ' A True from CheckConsigeeAddress forces the warning icon even when
                        ' RequiredMandatory found nothing missing.
                        If Party02C1.CheckConsigeeAddress Then mbolRequiredMandatory = True
                        If mbolRequiredMandatory Then
                            tabParty.TabPages(sintSelectedIndex).ImageIndex = 0
                        Else
                            tabParty.TabPages(sintSelectedIndex).ImageIndex = -1
                        End If
                        mbolRequiredMandatory = False

                        If mobjOutwardUpdate.Outward.Parties.Count <> 0 Then
                            ' The outward carrier page owns four keys, "CA", "EX", "CN" and "UC",
                            ' all rebuilt from Party02C1.
                            mobjOutwardUpdate.Outward.Parties.RemoveItem(mobjOutwardUpdate.Outward.Header.JobNumber & mobjOutwardUpdate.Outward.Header.CRNumber & mobjOutwardUpdate.Outward.Header.UserID & "CA")
                            mobjOutwardUpdate.Outward.Parties.RemoveItem(mobjOutwardUpdate.Outward.Header.JobNumber & mobjOutwardUpdate.Outward.Header.CRNumber & mobjOutwardUpdate.Outward.Header.UserID & "EX")
                            '03, 04, 06, 07
                            mobjOutwardUpdate.Outward.Parties.RemoveItem(mobjOutwardUpdate.Outward.Header.JobNumber & mobjOutwardUpdate.Outward.Header.CRNumber & mobjOutwardUpdate.Outward.Header.UserID & "CN")
                            mobjOutwardUpdate.Outward.Parties.RemoveItem(mobjOutwardUpdate.Outward.Header.JobNumber & mobjOutwardUpdate.Outward.Header.CRNumber & mobjOutwardUpdate.Outward.Header.UserID & "UC")
                        End If

                        If Not Party02C1.PermitPartyOutCarrier Is Nothing Then mobjOutwardUpdate.Outward.Parties.Add(Party02C1.PermitPartyOutCarrier)
                        If Not Party02C1.PermitPartyExporter Is Nothing Then mobjOutwardUpdate.Outward.Parties.Add(Party02C1.PermitPartyExporter)
                        '03, 04, 06, 07
                        If Not Party02C1.PermitPartyConsignee Is Nothing Then mobjOutwardUpdate.Outward.Parties.Add(Party02C1.PermitPartyConsignee)
                        If Not Party02C1.PermitPartyUltimateConsignee Is Nothing Then mobjOutwardUpdate.Outward.Parties.Add(Party02C1.PermitPartyUltimateConsignee)

                    Case "tpgManufacturerParties"
                        ' The manufacturer page owns the single "MF" key, rebuilt from Party041.
                        mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(sintSelectedIndex))
                        If mbolRequiredMandatory Then
                            tabParty.TabPages(sintSelectedIndex).ImageIndex = 0
                        Else
                            tabParty.TabPages(sintSelectedIndex).ImageIndex = -1
                        End If
                        mbolRequiredMandatory = False

                        If mobjOutwardUpdate.Outward.Parties.Count <> 0 Then
                            mobjOutwardUpdate.Outward.Parties.RemoveItem(mobjOutwardUpdate.Outward.Header.JobNumber & mobjOutwardUpdate.Outward.Header.CRNumber & mobjOutwardUpdate.Outward.Header.UserID & "MF")
                        End If

                        If Not Party041.PermitPartyManufacturer Is Nothing Then mobjOutwardUpdate.Outward.Parties.Add(Party041.PermitPartyManufacturer)
                End Select
            Else
                ' Always checks page 0 in this branch, whatever tab is now shown, to match the
                ' first-call case described above.
                mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(0))
                If mbolRequiredMandatory Then
                    tabParty.TabPages(0).ImageIndex = 0
                Else
                    tabParty.TabPages(0).ImageIndex = -1
                End If
                mbolRequiredMandatory = False

                If mobjOutwardUpdate.Outward.Parties.Count <> 0 Then
                    mobjOutwardUpdate.Outward.Parties.RemoveItem(mobjOutwardUpdate.Outward.Header.JobNumber & mobjOutwardUpdate.Outward.Header.CRNumber & mobjOutwardUpdate.Outward.Header.UserID & "DT")
                    mobjOutwardUpdate.Outward.Parties.RemoveItem(mobjOutwardUpdate.Outward.Header.JobNumber & mobjOutwardUpdate.Outward.Header.CRNumber & mobjOutwardUpdate.Outward.Header.UserID & "AE")
                End If
                If Not Party011.PermitPartyDeclarant Is Nothing Then mobjOutwardUpdate.Outward.Parties.Add(Party011.PermitPartyDeclarant)
                If Not Party011.PermitPartyDeclaring Is Nothing Then mobjOutwardUpdate.Outward.Parties.Add(Party011.PermitPartyDeclaring)

            End If

            ' Tab 0 gets no DoPartyTab call here. Every other newly selected tab is initialized
            ' with the outward's parties, header, transports, cargo and certificate.
            If tabParty.SelectedIndex <> 0 Then
                DoPartyTab(tabParty.SelectedIndex, mobjOutwardUpdate.Outward.Parties, mobjOutwardUpdate.Outward.Header, mobjOutwardUpdate.Outward.Transports, mobjOutwardUpdate.Outward.Cargo, mobjOutwardUpdate.Outward.Certificate)
            End If

            ' The remembered tab is updated only after the work above succeeds. After an exception
            ' the old values stay, and the next change treats that same tab as the one being left.
            sintSelectedIndex = tabParty.SelectedIndex
            sstrSelectedTabPageName = tabParty.SelectedTab.Name
        Catch ex As Exception

            ' The exception is reported and not rethrown, so the tab change itself still stands.
            MessageBox.Show("TradEConnect Error:tabParty_SelectedIndexChanged " & ex.Message & ". Error has been logged")
            ' Logging without a prompt is done only for users in the Windows Administrator role.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            ' Runs for every user, whatever the role.
            ErrorDatabase.LogException(ex)
        End Try


    End Sub


#End Region

#Region "Documents"

    ''' <summary>
    ''' Gives Document011 the header, licences, supporting document references and two lookup
    ''' tables, then binds it. Document types are cached across calls, but license codes are fetched
    ''' again on every call.
    ''' </summary>
    Private Sub DocumentsInitialize(ByVal objHeader As UC.Header, ByRef objLicences As UC.Licences, ByVal objSupportingDocRefs As UC.SupportingDocRefs)

        Try

            'Supporting Document Type
            If mdaSupportingDocumentType Is Nothing Then
                ' The data access object, its dataset and the table are each created only while
                ' still Nothing. Later calls reuse the first load of SupportingDocumentType.xml
                ' from mstrXMLPath.
                mdaSupportingDocumentType = New CalnoRixDataAccess
                mdaSupportingDocumentType.XMLFileName = mstrXMLPath & "SupportingDocumentType.xml"
            End If

            If mdsSupportingDocumentType Is Nothing Then mdsSupportingDocumentType = mdaSupportingDocumentType.GetData()
            If mtblSupportingDocumentType Is Nothing Then mtblSupportingDocumentType = mdsSupportingDocumentType.Tables(0)

            'License Code
            mobjLicenseLinkHS = New LicenseLinkHSDC
            If Not mobjHeader Is Nothing Then
                ' Both branches make the same LoadLicenseCode call.
                mdsLicenseLinkHS = mobjLicenseLinkHS.LoadLicenseCode()
            Else
                mdsLicenseLinkHS = mobjLicenseLinkHS.LoadLicenseCode()
            End If

            ' Only the returned dataset is kept; the data class instance is released once its load
            ' is done.
            mobjLicenseLinkHS = Nothing
            mtblLicenseLinkHS = mdsLicenseLinkHS.Tables(0)

            ' Every property is assigned before Bind_Controls, so binding sees the current header,
            ' collections and tables.
            Document011.PermitHeader = objHeader
            Document011.LicenseLinkHSDataTable = mtblLicenseLinkHS
            Document011.PermitLicences = objLicences
            Document011.PermitSupportDocRefs = objSupportingDocRefs
            Document011.DocumentTypeDataTable = mtblSupportingDocumentType
            Document011.Bind_Controls()

        Catch ex As Exception
            ' Rethrown so the caller's handler reports the failure.
            Throw ex
        End Try

    End Sub

#End Region

#Region "Item"

    ''' <summary>
    ''' Stores the shared outward objects in form fields for later tab initializers. It points one
    ''' BindingSource at the items, shares it with the item list and nine item controls, and
    ''' initializes the general info tab.
    ''' </summary>
    Private Sub ItemsInitialize(ByRef objItems As UC.Items, ByVal objHeader As UC.Header, ByVal objCargo As UC.Cargo, ByVal objTransports As UC.Transports, ByVal objParties As UC.Parties, ByVal objCertificate As UC.Certificate)
        Try
            ' Later initializers depend on these fields. ItemAdditionalCASCProductInfoInitialize
            ' takes its header from mobjHeader, and ItemTariffInitialize reads
            ' mobjHeader.MessageType.
            mobjHeader = objHeader
            mobjCargo = objCargo
            mobjTransports = objTransports
            mobjParties = objParties
            mobjCertificate = objCertificate

            If mastrUnitOfMeasurement Is Nothing Then
                ' Column names for unit of measurement, built once and later passed to the packing
                ' and certificate controls.
                mastrUnitOfMeasurement = New String() {"UOM_Code", "UOM_Description"}
            End If

            If mbsItems Is Nothing Then
                ' The BindingSource is created once. Later calls only change its DataSource, so
                ' controls that already hold mbsItems follow the new items collection.
                mbsItems = New BindingSource
                mbsItems.DataSource = objItems
            Else
                mbsItems.DataSource = objItems
            End If

            ItemList1.PermitBindingSourceItems = mbsItems
            ItemList1.DeclarationField = mobjDeclarationField
            ItemList1.PermitHeader = objHeader
            ItemList1.PermitCargo = objCargo
            ' The list is bound before MoveFirst, so the list and every item control start on the
            ' first item. ItemCASCProductInfoInitialize reads mbsItems.Current to pick its HS link
            ' rows.
            ItemList1.Bind_Controls()
            mbsItems.MoveFirst()

            ' All these controls share one BindingSource, so moving to another item in the list
            ' moves every item control with it.
            Item01B1.ItemsBindingSource = mbsItems
            Item031.ItemsBindingSource = mbsItems
            Item04A1.ItemsBindingSource = mbsItems
            Item051.ItemsBindingSource = mbsItems
            Item06C1.ItemsBindingSource = mbsItems
            Item071.ItemsBindingSource = mbsItems
            Item101.ItemsBindingSource = mbsItems
            Item111.ItemsBindingSource = mbsItems
            Item121.ItemsBindingSource = mbsItems

            '01
            Item01B1.PermitHeader = objHeader
            ' Check_State_Fields is called only after PermitHeader is set. Controls 05 and 06 get
            ' a header here but no Check_State_Fields call.
            Item01B1.Check_State_Fields()
            '03
            Item031.PermitHeader = objHeader
            Item031.Check_State_Fields()
            '07
            Item071.PermitHeader = objHeader
            Item071.Check_State_Fields()
            '05
            Item051.PermitHeader = objHeader
            '10
            Item101.PermitHeader = objHeader
            Item101.Check_State_Fields()
            '12
            Item121.PermitHeader = objHeader
            Item121.Check_State_Fields()

            '06
            Item06C1.PermitHeader = objHeader

            ' In "Edit" mode the CASC, additional CASC, packing and tariff controls are bound at
            ' once. In any other mode they are bound only when DoItemTab reaches their tab.
            Select Case mstrRecordType
                Case "Edit"
                    ItemCASCProductInfoInitialize(objHeader, objCargo)
                    ItemAdditionalCASCProductInfoInitialize()
                    ItemPackingIntialize(objHeader, objCargo)
                    ItemTariffInitialize(objHeader, objCargo)

            End Select

            ' General info is always bound here, whatever the record type. This also fills
            ' mastrHSCode, which the certificate tab later passes to Item121.
            tabItem.SelectTab(0)
            DoItemTab(0, objHeader, objCargo, objTransports, objParties, objCertificate)


        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Maps an item tab index to its initializer: 0 general info, 1 CASC product, 2 additional
    ''' CASC, 3 packing, 4 tariff, 5 certificate. Any other index does nothing.
    ''' </summary>
    Private Sub DoItemTab(ByVal iItemTab As Integer, ByVal objHeader As UC.Header, ByVal objCargo As UC.Cargo, ByVal objTransports As UC.Transports, ByVal objParties As UC.Parties, ByVal objCertificate As UC.Certificate)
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
                    ItemTariffInitialize(objHeader, objCargo)
                Case 5
                    ' Certificate is the only tab bound solely through this path, never eagerly
                    ' from ItemsInitialize.
                    ItemCertificateInitialize(objHeader, objCertificate)
            End Select
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#Region "General Info"
    Private Sub ItemGeneralInfoInitialize(ByVal objHeader As UC.Header, ByVal objCargo As UC.Cargo, ByVal objTransports As UC.Transports)
        Try
            ' The short-code list and the HS code list hold the same four columns, differing only
            ' in which one comes first.
            If mastrHSShortCode Is Nothing Then
                mastrHSShortCode = New String() {"Inhouse_Short_Code", "HS_Code", "Description_1", "Controlled_Indicator"}
            End If

            If mastrHSCode Is Nothing Then
                mastrHSCode = New String() {"HS_Code", "Inhouse_Short_Code", "Description_1", "Controlled_Indicator"}
            End If

            ' Each column-name array is built only once and reused on later calls.
            If mastrCountry Is Nothing Then
                mastrCountry = New String() {"Country_Code", "Country_Name"}
            End If

            Item01B1.HSShortCodeDataString = mastrHSShortCode
            Item01B1.HSCodeDataString = mastrHSCode
            Item01B1.CountryDataString = mastrCountry
            Item01B1.PermitHeader = objHeader
            Item01B1.PermitCargo = objCargo
            Item01B1.DeclarationField = mobjDeclarationField
            Item01B1.Bind_Controls()

            ' Item031 gets the transports object as well as the header, unlike Item01B1, which
            ' gets the cargo and lookup column lists.
            Item031.PermitHeader = objHeader
            Item031.PermitTransports = objTransports
            Item031.DeclarationField = mobjDeclarationField
            Item031.Bind_Controls()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "CASC Product Info"
    ''' <summary>
    ''' Binds the CASC product control to vehicle types, unit-of-measurement rows, and HS link rows
    ''' for the current item's short code.
    ''' </summary>
    Private Sub ItemCASCProductInfoInitialize(ByVal objHeader As UC.Header, ByVal objCargo As UC.Cargo)
        Dim objItem As UC.Item
        Try
            ' Taken from the shared BindingSource, so the result depends on which item is selected
            ' when this runs.
            objItem = mbsItems.Current

            'Vehicle
            If mdaVehicleType Is Nothing Then
                mdaVehicleType = New CalnoRixDataAccess
                mdaVehicleType.XMLFileName = mstrXMLPath & "VehicleType.xml"
            End If

            ' Vehicle types are loaded from VehicleType.xml on the first call only and cached in
            ' the form fields.
            If mdsVehicleType Is Nothing Then mdsVehicleType = mdaVehicleType.GetData()
            If mtblVehicleType Is Nothing Then mtblVehicleType = mdsVehicleType.Tables(0)

            'CASC Product Link HS
            mobjCASCProductLinkHS = New CASCProductLinkHSDC

            ' With no current item, the lookup runs with an empty short code instead of failing.
            If Not objItem Is Nothing Then
                ' Reloaded on every call because the rows depend on the current item's ShortCode.
                mdsCASCProductLinkHS = mobjCASCProductLinkHS.LoadProxyByInhouseShortCode1(objItem.ShortCode)
            Else
                mdsCASCProductLinkHS = mobjCASCProductLinkHS.LoadProxyByInhouseShortCode1("")
            End If
            mobjCASCProductLinkHS = Nothing
            objItem = Nothing
            mtblCASCProductLinkHS = mdsCASCProductLinkHS.Tables(0)

            'Unit Of Measurement
            mobjUnitOfMeasurement = New UnitOfMeasurementDC
            ' LoadProxy runs on every call, but the table is assigned only while still Nothing, so
            ' the control keeps getting the table from the first load.
            mdsUnitOfMeasurement = mobjUnitOfMeasurement.LoadProxy()
            mobjUnitOfMeasurement = Nothing

            If mtblUnitOfMeasurement Is Nothing Then mtblUnitOfMeasurement = mdsUnitOfMeasurement.Tables(0)

            Item04A1.PermitHeader = objHeader
            Item04A1.PermitCargo = objCargo
            Item04A1.VehicleTypeDataTable = mtblVehicleType

            Item04A1.CASCProductLinkHSDataTable = mtblCASCProductLinkHS
            Item04A1.UnitOfMeasurementDataTable = mtblUnitOfMeasurement
            Item04A1.DeclarationField = mobjDeclarationField
            ' The control binds through mbsItems, so it shows whichever item the list has
            ' selected.
            Item04A1.Bind_Controls(mbsItems)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Additional CASC Product Info"

    ''' <summary>
    ''' Takes no parameters: the header comes from mobjHeader, so ItemsInitialize must already have
    ''' run.
    ''' </summary>
    Private Sub ItemAdditionalCASCProductInfoInitialize()
        Try
            'Engine Capacity Code
            If mdaEngineCapacityCode Is Nothing Then
                mdaEngineCapacityCode = New CalnoRixDataAccess
                mdaEngineCapacityCode.XMLFileName = mstrXMLPath & "EngineCapacityCode.xml"
            End If

            ' The dataset and table are each loaded only once from EngineCapacityCode.xml and
            ' reused after that.
            If mdsEngineCapacityCode Is Nothing Then mdsEngineCapacityCode = mdaEngineCapacityCode.GetData()
            If mtblEngineCapacityCode Is Nothing Then mtblEngineCapacityCode = mdsEngineCapacityCode.Tables(0)

            If mastrEngineCapacityCode Is Nothing Then
                mastrEngineCapacityCode = New String() {"Code", "Description"}
            End If

            Item071.PermitHeader = mobjHeader
            Item071.DeclarationField = mobjDeclarationField

            Item071.EngineCapacityCodeDataTable = mtblEngineCapacityCode
            Item071.EngineCapacityCodeDataString = mastrEngineCapacityCode
            Item071.Bind_Controls(mbsItems)


        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Packing"
    ''' <summary>
    ''' Loads three Code/Description lookups from XML, each cached in three stages (data access
    ''' object, dataset, table), and binds the packing control.
    ''' </summary>
    Private Sub ItemPackingIntialize(ByVal objHeader As UC.Header, ByVal objCargo As UC.Cargo)
        Try
            'Dangerous Goods Indicator
            If mdaDangerousGoodsIndicator Is Nothing Then
                mdaDangerousGoodsIndicator = New CalnoRixDataAccess
                mdaDangerousGoodsIndicator.XMLFileName = mstrXMLPath & "DangerousGoodsIndicator.xml"
            End If

            ' Each stage is checked for Nothing on its own, so a partly built cache is completed
            ' rather than rebuilt.
            If mdsDangerousGoodsIndicator Is Nothing Then mdsDangerousGoodsIndicator = mdaDangerousGoodsIndicator.GetData()
            If mtblDangerousGoodsIndicator Is Nothing Then mtblDangerousGoodsIndicator = mdsDangerousGoodsIndicator.Tables(0)

            If mastrDangerousGoodsIndicator Is Nothing Then
                mastrDangerousGoodsIndicator = New String() {"Code", "Description"}
            End If

            'Marking
            If mdaMarkingESDNP Is Nothing Then
                mdaMarkingESDNP = New CalnoRixDataAccess
                mdaMarkingESDNP.XMLFileName = mstrXMLPath & "Marking.xml"
            End If

            If mdsMarkingESDNP Is Nothing Then mdsMarkingESDNP = mdaMarkingESDNP.GetData()
            If mtblMarkingESDNP Is Nothing Then mtblMarkingESDNP = mdsMarkingESDNP.Tables(0)

            If mastrMarkingESDNP Is Nothing Then
                mastrMarkingESDNP = New String() {"Code", "Description"}
            End If

            'Preferential Indicator
            If mdaPreferentialIndicator Is Nothing Then
                mdaPreferentialIndicator = New CalnoRixDataAccess
                mdaPreferentialIndicator.XMLFileName = mstrXMLPath & "PreferentialIndicator.xml"
            End If

            If mdsPreferentialIndicator Is Nothing Then mdsPreferentialIndicator = mdaPreferentialIndicator.GetData()
            If mtblPreferentialIndicator Is Nothing Then mtblPreferentialIndicator = mdsPreferentialIndicator.Tables(0)

            If mastrPreferentialIndicator Is Nothing Then
                mastrPreferentialIndicator = New String() {"Code", "Description"}
            End If

            Item051.PermitHeader = objHeader
            Item051.PermitCargo = objCargo
            ' Relies on mastrUnitOfMeasurement, which ItemsInitialize creates.
            Item051.UnitOfMeasurementDataString = mastrUnitOfMeasurement
            Item051.MarkingDataTable = mtblMarkingESDNP
            Item051.MarkingDataString = mastrMarkingESDNP
            Item051.DGIndicatorDataTable = mtblDangerousGoodsIndicator
            Item051.DGIndicatorDataString = mastrDangerousGoodsIndicator
            Item051.PreferentialIndicatorDataTable = mtblPreferentialIndicator
            Item051.PreferentialIndicatorDataString = mastrPreferentialIndicator
            Item051.DeclarationField = mobjDeclarationField
            ' Packing and tariff are the only item controls here that also receive
            ' DeclarationFieldChanged.
            Item051.DeclarationFieldChanged = mobjDeclarationFieldChanged
            Item051.Bind_Controls(mbsItems)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region
#Region "Tariff"
    Private Sub ItemTariffInitialize(ByVal objHeader As UC.Header, ByVal objCargo As UC.Cargo)
        Try
            If mastrCurrencyExchangeRate Is Nothing Then
                mastrCurrencyExchangeRate = New String() {"Currency_Code", "Currency_Description", "Country_Code", "Currency_Exchange_Rate"}
            End If

            Item06C1.PermitHeader = objHeader
            Item06C1.PermitCargo = objCargo
            ' Item06C1 and CalnoRixCalculator1 get the same mobjCalculator object, so both work on
            ' the same calculator.
            Item06C1.Calculator = mobjCalculator
            Item06C1.DeclarationField = mobjDeclarationField
            Item06C1.DeclarationFieldChanged = mobjDeclarationFieldChanged
            Item06C1.Bind_Controls(mbsItems)
            ' Reads the message type from the mobjHeader field, not the objHeader parameter, so
            ' ItemsInitialize must have set the field first.
            CalnoRixCalculator1.PermitHeaderMessageType = mobjHeader.MessageType
            CalnoRixCalculator1.Calculator = mobjCalculator

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Certificate"
    ''' <summary>
    ''' Binds the three certificate controls to the shared items source.
    ''' </summary>
    Private Sub ItemCertificateInitialize(ByVal objHeader As UC.Header, ByVal objCertificate As UC.Certificate)
        Try
            ' Built once and passed only to Item121.
            If mstrTextileCategoryCode Is Nothing Then mstrTextileCategoryCode = New String() {"Category_Code", "Country", "Desc_1"}

            Item101.PermitHeader = objHeader
            Item101.PermitCertificate = objCertificate
            Item101.UnitOfMeasurementDataString = mastrUnitOfMeasurement
            Item101.DeclarationField = mobjDeclarationField
            Item101.Bind_Controls(mbsItems)

            Item111.PermitHeader = objHeader
            Item111.DeclarationField = mobjDeclarationField
            Item111.Bind_Controls(mbsItems)

            Item121.PermitHeader = objHeader
            Item121.PermitCertificate = objCertificate
            ' mastrHSCode is filled by ItemGeneralInfoInitialize, which ItemsInitialize always
            ' runs before this tab can be reached.
            Item121.HSCodeDataString = mastrHSCode
            Item121.TextileCategoryCodeDataString = mstrTextileCategoryCode
            Item121.UnitOfMeasurementDataString = mastrUnitOfMeasurement
            Item121.DeclarationField = mobjDeclarationField
            Item121.Bind_Controls(mbsItems)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#End Region

End Class
