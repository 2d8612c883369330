Imports CalnoRix.Utilities.LonDate
Imports CalnoRix.Windows.Control.QuareVel
Imports CalnoRix.Windows.Control.Base.Module2
Imports CalnoRix.Windows.Control.Enhancement
Imports CalnoRix.Windows.Control.PartyTrader
Imports CalnoRix.Windows.Control.QuareVel.Party
Imports CalnoRix.Windows.Control.Datepicker

Imports CalnoRix.Windows.Control.Base.Others
Imports CalnoRix.Utilities

Imports System.Media.SystemSounds

Imports TradEConnectDC
Imports TradEConnectDC.BaseDC
Imports TradEConnectBL
Imports TradEConnectShared.Interfaces


Imports System.Data.SqlClient
Imports QuareVel.UC

Imports CalnoRix.Reports

Partial Public Class frmInPaymentUpdate
    Inherits System.Windows.Forms.Form

#Region "Invoice - General Info"

    ''' <summary>
    ''' Initializes Invoice General Info tabpage.
    ''' </summary>
    Private Sub InvoiceGeneralInfoInitialize(ByVal objHeader As Header, _
                                             ByVal objCargo As Cargo, _
                                             ByVal objItems As Items)
        Try

            ' Inhouse relationship
            If mdaImporterRelationship Is Nothing Then
                ' Each lookup is read from its XML file once per form instance. Later calls reuse
                ' the same data access object, data set and table.
                mdaImporterRelationship = New CalnoRix.Utilities.CalnoRixDataAccess
                mdaImporterRelationship.XMLFileName = mstrXMLPath & "SupplierImporterRelationship.xml"
            End If

            If mdsImporterRelationship Is Nothing Then
                mdsImporterRelationship = mdaImporterRelationship.GetData
            End If

            If mtblImporterRelationship Is Nothing Then
                mtblImporterRelationship = mdsImporterRelationship.Tables(0)
            End If

            If mastrImporterRelationship Is Nothing Then
                mastrImporterRelationship = New String() {"Code", "Description"}
            End If

            If mastrPartyTraderShortCode Is Nothing Then
                mastrPartyTraderShortCode = New String() {"Inhouse_Short_Code", "Company_CR_Number", "Company_Name_1"}
            End If

            If mastrPartyTraderCode Is Nothing Then
                mastrPartyTraderCode = New String() {"Supplier_Manufacturer_Code", "Inhouse_Short_Code", "Company_Name_1"}
            End If

            If mastrPartyTraderName1 Is Nothing Then
                mastrPartyTraderName1 = New String() {"Company_Name_1", "Inhouse_Short_Code", "Supplier_Manufacturer_Code"}
            End If

            With Invoice011
                .PermitHeader = objHeader
                .PermitCargo = objCargo
                .PermitItems = objItems
                .ImporterRelationshipDataTable = mtblImporterRelationship
                .ImporterRelationshipDataString = mastrImporterRelationship
                .PartyShortCodeDataString = mastrPartyTraderShortCode
                .PartyCodeDataString = mastrPartyTraderCode
                .PartyNameDataString = mastrPartyTraderName1
                .DeclarationField = mobjDeclarationField
                .Bind_Controls()
            End With

            With Invoice021
                .PermitHeader = objHeader
                .PermitCargo = objCargo
                .DeclarationField = mobjDeclarationField
                .Bind_Controls()
            End With

            ' Invoice03A1 gets only the declaration field here. Its lookups are bound in
            ' InvoiceDetailsInitialize.
            Invoice03A1.DeclarationField = mobjDeclarationField

        Catch ex As Exception

            Throw ex


        End Try


    End Sub


#End Region

#Region "Invoice - Details"
    Private Sub InvoiceDetailsInitialize()
        Try

            If mdaUnitPriceTermType Is Nothing Then
                mdaUnitPriceTermType = New CalnoRix.Utilities.CalnoRixDataAccess
                mdaUnitPriceTermType.XMLFileName = mstrXMLPath & "UnitPriceTermType.xml"
            End If

            If mdsUnitPriceTermType Is Nothing Then
                mdsUnitPriceTermType = mdaUnitPriceTermType.GetData
            End If

            If mtblUnitPriceTermType Is Nothing Then
                mtblUnitPriceTermType = mdsUnitPriceTermType.Tables(0)
            End If

            If mastrUnitPriceTermType Is Nothing Then
                mastrUnitPriceTermType = New String() {"Code", "Description"}
            End If

            ' Current exchange rates are loaded once, while the table is still empty. The data
            ' class is released straight after the load.
            If mtblCurrencyExchangeRate Is Nothing Then
                mobjCurrencyExchangeRate = New CurrencyExchangeRateDC
                mdsCurrencyExchangeRate = mobjCurrencyExchangeRate.LoadCurrentProxy
                mobjCurrencyExchangeRate = Nothing

                mtblCurrencyExchangeRate = mdsCurrencyExchangeRate.Tables(0)

            End If

            If mastrCurrencyExchangeRate Is Nothing Then
                mastrCurrencyExchangeRate = New String() {"Currency_Code", "Currency_Description", "Country_Code", "Currency_Exchange_Rate"}
            End If

            With Invoice03A1
                .UnitPriceTermTypeDataTable = mtblUnitPriceTermType
                .UnitPriceTermTypeDataString = mastrUnitPriceTermType
                .CurrencyCodeDataTable = mtblCurrencyExchangeRate
                .CurrencyCodeDataString = mastrCurrencyExchangeRate
                .DeclarationField = mobjDeclarationField
                .Bind_Controls()
            End With

        Catch ex As Exception
            Throw ex

        End Try
    End Sub

#End Region

#Region "Invoice - Tab Selected Index Changed"

    Private Sub tabInvoice_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabInvoice.SelectedIndexChanged

        ' Static locals are set once per form instance, on the first run of this handler, and by
        ' then the tab has already changed. So on the first event the index matches and the Else
        ' branch runs.
        Static lngPreviousTab As Integer = tabInvoice.SelectedIndex
        Static strPreviousName As String = tabInvoice.SelectedTab.Name

        Dim bsInvoices As BindingSource

        Try

            If tabInvoice.SelectedIndex <> lngPreviousTab Then


                ' The branch is chosen by the page being left. Its mandatory fields are checked
                ' when the user moves away from it.
                Select Case strPreviousName
                    Case "tpgInvoiceGeneralInfo"
                        bsInvoices = Invoice021.InvoicesBindingSource
                        If bsInvoices IsNot Nothing Then
                            If bsInvoices.Count <> 0 Then

                                ' The page icon holds the completeness state: image 0 means
                                ' mandatory fields are missing, and -1 means none are.
                                ' Check_Invoice_CompleteIndicator reads these icons rather than
                                ' checking the fields again.
                                mbolRequiredMandatory = RequiredMandatory(tabInvoice.TabPages(lngPreviousTab))

                                If mbolRequiredMandatory = True Then
                                    tabInvoice.TabPages(lngPreviousTab).ImageIndex = 0
                                    ' mobjCurrentInvoice must be set before
                                    ' Check_Invoice_CompleteIndicator, because that call writes
                                    ' the flag onto whatever invoice it holds.
                                    mobjCurrentInvoice = Invoice021.PermitCurrentInvoice
                                Else
                                    tabInvoice.TabPages(lngPreviousTab).ImageIndex = -1
                                    mobjCurrentInvoice = Invoice021.PermitCurrentInvoice
                                End If

                                Check_Invoice_CompleteIndicator()

                                mbolRequiredMandatory = False
                            End If
                        End If

                    Case "tpgCharges"

                        If Invoice011.UseInvoiceIndicator Then
                            bsInvoices = Invoice021.InvoicesBindingSource
                            If bsInvoices IsNot Nothing Then
                                If bsInvoices.Count <> 0 Then

                                    mbolRequiredMandatory = RequiredMandatory(tabInvoice.TabPages(lngPreviousTab))

                                    If mbolRequiredMandatory = True Then
                                        tabInvoice.TabPages(lngPreviousTab).ImageIndex = 0
                                        mobjCurrentInvoice = Invoice03A1.PermitCurrentInvoice

                                    Else
                                        tabInvoice.TabPages(lngPreviousTab).ImageIndex = -1
                                        mobjCurrentInvoice = Invoice03A1.PermitCurrentInvoice


                                    End If

                                    Check_Invoice_CompleteIndicator()

                                    mbolRequiredMandatory = False
                                End If
                            End If

                        Else
                            ' If the invoice indicator is off, the charges page is never marked
                            ' incomplete. Index 1 is taken to be the charges page, which is the
                            ' same page Check_Invoice_CompleteIndicator reads.
                            tabInvoice.TabPages(1).ImageIndex = -1
                        End If

                End Select

            Else
                ' This runs on the first event and on any event that leaves the index unchanged.
                ' It rechecks the general info page, at index 0.
                bsInvoices = Invoice021.InvoicesBindingSource
                If bsInvoices IsNot Nothing AndAlso bsInvoices.Count <> 0 Then

                    mbolRequiredMandatory = RequiredMandatory(tabInvoice.TabPages(0))

                    If mbolRequiredMandatory = True Then
                        tabInvoice.TabPages(0).ImageIndex = 0
                        mobjCurrentInvoice = Invoice021.PermitCurrentInvoice
                    Else
                        tabInvoice.TabPages(0).ImageIndex = -1
                        mobjCurrentInvoice = Invoice021.PermitCurrentInvoice
                    End If

                    Check_Invoice_CompleteIndicator()

                    mbolRequiredMandatory = False
                End If
            End If

            ' Page 0 is not rebuilt here. mbsInvoices_CurrentChanged binds it when the current
            ' invoice changes.
            If tabInvoice.SelectedIndex <> 0 Then

                DoInvoiceTab((tabInvoice.SelectedIndex), _
                             mobjInPaymentUpdate.InPayment.Header, _
                             mobjInPaymentUpdate.InPayment.Cargo, _
                             mobjInPaymentUpdate.InPayment.Items)


            End If

            ' The previous index and name are stored only after the checks succeed. The next event
            ' then validates the page being left, not the page being entered. If an exception is
            ' thrown earlier, these keep their old values.
            lngPreviousTab = tabInvoice.SelectedIndex
            strPreviousName = tabInvoice.SelectedTab.Name

        Catch ex As Exception
            Dim eventResult As DialogResult = System.Windows.Forms.MessageBox.Show("TradEConnect Error:tabInvoice_SelectedIndexChanged " & ex.Message & ". Error has been logged")

            ' The prompt-free log is written only for administrators. The error database log is
            ' written for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            ErrorDatabase.LogException(ex)
        Finally

            bsInvoices = Nothing

        End Try
    End Sub

    ''' <summary>
    ''' An invoice counts as complete only when both page 0 and page 1 carry no icon. The list is
    ''' refreshed in both cases, even when there is no current invoice to flag.
    ''' </summary>
    Private Sub Check_Invoice_CompleteIndicator()

        ' Check the all tab pages and update the Complete Indicator
        If tabInvoice.TabPages(0).ImageIndex = -1 And tabInvoice.TabPages(1).ImageIndex = -1 Then
            If mobjCurrentInvoice IsNot Nothing Then
                mobjCurrentInvoice.CompleteIndicator = True
            End If

            InvoiceList1.Refresh_CompleteIndicator()
        Else
            If mobjCurrentInvoice IsNot Nothing Then
                mobjCurrentInvoice.CompleteIndicator = False
            End If
            InvoiceList1.Refresh_CompleteIndicator()
        End If

    End Sub

    ' Mono's BindingSource raises only PositionChanged when the first invoice is added.
    Private Sub mbsInvoices_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbsInvoices.CurrentChanged, mbsInvoices.PositionChanged
        Try

            ' Nothing is done until InvoiceGeneralInfoInitialize has given Invoice011 a header.
            If Invoice011.PermitHeader Is Nothing Then Exit Sub

            ' Both icons are cleared before the new invoice is shown, so marks from the previous
            ' invoice do not count against this one.
            tabInvoice.TabPages(0).ImageIndex = -1
            tabInvoice.TabPages(1).ImageIndex = -1
            tabInvoice.SelectTab(0)
            DoInvoiceTab(0, mobjInPaymentUpdate.InPayment.Header, mobjInPaymentUpdate.InPayment.Cargo, mobjInPaymentUpdate.InPayment.Items)


        Catch ex As Exception
            Dim eventResult As DialogResult = System.Windows.Forms.MessageBox.Show("TradEConnect Error:mbsInvoices_CurrentChanged " & ex.Message & ". Error has been logged", _
                                                 "InPaymentUpdate - Invoice")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' To calculate TotalGrandInvoice
    ''' </summary>
    Private Sub Calculate_GrandTotalInvoiceAmount()

        ' If there are no invoices, or no binding source, the total stays 0. For example, invoices
        ' of 100.5 and 200 show "300.5", formatted by Double.ToString in the current culture.
        Dim dblTotalInvoiceAmount As Double = 0

        Try

            If mbsInvoices IsNot Nothing AndAlso mbsInvoices.Count > 0 Then

                ' The loop counter is 1-based, so the item index is i - 1.
                For i = 1 To mbsInvoices.Count

                    Dim objInvoice As Invoice = mbsInvoices.Item(i - 1)
                    dblTotalInvoiceAmount = dblTotalInvoiceAmount + objInvoice.TotalInvoiceAmount
                Next

            End If

            InvoiceList1.txtTotalInvoice.Text = dblTotalInvoiceAmount.ToString

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

#End Region

#Region "Initialize Items Tabpages"

    Private Sub ItemsInitialize(ByRef objItems As Items, ByVal objHeader As Header, ByVal objCargo As Cargo, ByVal objTransports As Transports, ByVal objParties As Parties, ByVal objInvoices As Invoices)

        Try

            mobjHeader = objHeader
            mobjCargo = objCargo
            mobjTransports = objTransports
            mobjInvoices = objInvoices
            mobjParties = objParties

            ' The units of measurement are loaded again on every call, but the table is taken only
            ' the first time. Later loads do not replace the table already given to the item
            ' pages.
            mobjUnitOfMeasurement = New UnitOfMeasurementDC
            mdsUnitOfMeasurement = CType(mobjUnitOfMeasurement, IBaseInterface).LoadProxy
            mobjUnitOfMeasurement = Nothing

            If mtblUnitOfMeasurement Is Nothing Then
                mtblUnitOfMeasurement = mdsUnitOfMeasurement.Tables(0)
            End If


            ' Unit of Measurement string
            If mastrUnitOfMeasurement Is Nothing Then
                mastrUnitOfMeasurement = New String() {"UOM_Code", "UOM_Description"}
            End If


            ' An existing BindingSource is kept and only its DataSource is swapped. Controls
            ' already bound to mbsItems then see the new items.
            If Me.mbsItems Is Nothing Then
                Me.mbsItems = New BindingSource
                Me.mbsItems.DataSource = objItems

            Else
                Me.mbsItems.DataSource = objItems

            End If

            ItemList1.PermitBindingSourceItems = mbsItems
            ItemList1.PermitCargo = mobjCargo
            ItemList1.DeclarationField = mobjDeclarationField
            ItemList1.PermitHeader = objHeader

            ItemList1.Bind_Controls()

            ' list gets populated after Bind_Controls

            mbsItems.MoveFirst()

            ' Every item page shares one BindingSource, so they all show the same current item.
            Item01B1.ItemsBindingSource = mbsItems
            Item031.ItemsBindingSource = mbsItems
            Item04A1.ItemsBindingSource = mbsItems
            Item051.ItemsBindingSource = mbsItems
            Item061.ItemsBindingSource = mbsItems
            Item071.ItemsBindingSource = mbsItems


            ' Check state fields
            Item01B1.PermitHeader = objHeader
            Item01B1.Check_State_Fields()

            Item031.PermitHeader = objHeader
            Item031.Check_State_Fields()

            ' Item071 is not given a header here. It receives mobjHeader in
            ' ItemAdditionalCASCProductInfoInitialize.
            Item071.Check_State_Fields()

            Item051.PermitHeader = objHeader
            Item051.Check_State_Fields()

            Item061.PermitHeader = objHeader


            ' In Edit mode every item page is bound at once. In other modes only page 0 is bound
            ' here, and pages 1 to 4 are bound by DoItemTab when they are selected.
            Select Case mstrRecordType
                Case "Edit"
                    ItemCASCProductInfoInitialize(objHeader, objCargo)
                    ItemAdditionalCASCProductInfoInitialize()
                    ItemPackingIntialize(objHeader, objCargo)
                    ItemTariffInitialize(objHeader, objInvoices, objCargo)
            End Select

            ' Item page 0 is always selected and bound, whatever the record type.
            tabItem.SelectTab(0)
            DoItemTab(0, objHeader, objCargo, objTransports, objParties, objInvoices)


        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Tab indexes 0 to 4 map to the item pages in the order below. Any other index does nothing.
    ''' </summary>
    Private Sub DoItemTab(ByVal iItemTab As Integer, ByVal objHeader As Header, ByVal objCargo As Cargo, ByVal objTransports As Transports, ByVal objParties As Parties, ByVal objInvoices As Invoices)
        Try

            ' Based on the tab index, load the grid in that tab page

            Select Case iItemTab

                Case 0
                    ItemGeneralInfoInitialize(objHeader, objCargo, objTransports, objParties)
                Case 1
                    ItemCASCProductInfoInitialize(objHeader, objCargo)

                Case 2
                    ItemAdditionalCASCProductInfoInitialize()

                Case 3
                    ItemPackingIntialize(objHeader, objCargo)

                Case 4
                    ItemTariffInitialize(objHeader, objInvoices, objCargo)

            End Select

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Item - General Info"

    Private Sub ItemGeneralInfoInitialize(ByVal objHeader As Header, ByVal objCargo As Cargo, ByVal objTransports As Transports, objParties As Parties)
        Try

            If mastrHSShortCode Is Nothing Then
                mastrHSShortCode = New String() {"Inhouse_Short_Code", "HS_Code", "Description_1", "Controlled_Indicator"}
            End If

            If mastrHSCode Is Nothing Then
                mastrHSCode = New String() {"HS_Code", "Inhouse_Short_Code", "Description_1", "Controlled_Indicator"}
            End If

            If mastrCountry Is Nothing Then
                mastrCountry = New String() {"Country_Code", "Country_Name"}
            End If

            With Item01B1
                .HSShortCodeDataString = mastrHSShortCode
                .HSCodeDataString = mastrHSCode
                .CountryDataString = mastrCountry
                .PermitHeader = objHeader
                .PermitCargo = objCargo
                .DeclarationField = mobjDeclarationField
                .Bind_Controls()
            End With


            With Item031
                .PermitHeader = objHeader
                .PermitTransports = objTransports
                .PermitParties = objParties
                .DeclarationField = mobjDeclarationField
                .Bind_Controls()
            End With

        Catch ex As Exception
            Throw ex

        End Try
    End Sub

#End Region

#Region "Item - CASC Product Info"

    ''' <summary>
    ''' Intialize tabItemCAStatistics Page (CASC Product Info)
    ''' </summary>
    Private Sub ItemCASCProductInfoInitialize(ByVal objHeader As Header, ByVal objCargo As Cargo)
        Dim objCurrentItem As Item
        Dim objDC As CASCProductLinkHSDC
        Try
            objCurrentItem = mbsItems.Current

            If mdaVehicleType Is Nothing Then
                mdaVehicleType = New CalnoRix.Utilities.CalnoRixDataAccess
                mdaVehicleType.XMLFileName = mstrXMLPath & "VehicleType.xml"
            End If

            If mdsVehicleType Is Nothing Then
                mdsVehicleType = mdaVehicleType.GetData
            End If

            If mtblVehicleType Is Nothing Then
                mtblVehicleType = mdsVehicleType.Tables(0)
            End If


            ' The product links are reloaded on each call, filtered by the short code of the item
            ' current at that moment. An empty code is passed when there is no current item.
            objDC = New CASCProductLinkHSDC
            If objCurrentItem IsNot Nothing Then
                mdsCASCProductLinkHS = objDC.LoadProxyByInhouseShortCode1(objCurrentItem.ShortCode)
            Else
                mdsCASCProductLinkHS = objDC.LoadProxyByInhouseShortCode1("")
            End If
            objDC = Nothing
            objCurrentItem = Nothing

            ' Unlike the XML lookups, this table is replaced on every call.
            mtblCASCProductLinkHS = mdsCASCProductLinkHS.Tables(0)


            Item04A1.PermitHeader = objHeader
            Item04A1.PermitCargo = objCargo
            Item04A1.VehicleTypeDataTable = mtblVehicleType
            Item04A1.CASCProductLinkHSDataTable = mtblCASCProductLinkHS

            ' The units of measurement are loaded here only if ItemsInitialize has not already
            ' loaded them.
            If mdsUnitOfMeasurement Is Nothing Then
                mobjUnitOfMeasurement = New UnitOfMeasurementDC
                mdsUnitOfMeasurement = CType(mobjUnitOfMeasurement, IBaseInterface).LoadProxy
                mobjUnitOfMeasurement = Nothing
            End If

            If mtblUnitOfMeasurement Is Nothing Then
                mtblUnitOfMeasurement = mdsUnitOfMeasurement.Tables(0)
            End If


            Item04A1.UnitOfMeasurementDataTable = mtblUnitOfMeasurement

            Item04A1.DeclarationField = mobjDeclarationField
            Item04A1.Bind_Controls(mbsItems)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Item - Additional CASC Product Info"

    Private Sub ItemAdditionalCASCProductInfoInitialize()
        Try
            If mdaEngineCapacityCode Is Nothing Then
                mdaEngineCapacityCode = New CalnoRix.Utilities.CalnoRixDataAccess
                mdaEngineCapacityCode.XMLFileName = mstrXMLPath & "EngineCapacityCode.xml"
            End If

            If mdsEngineCapacityCode Is Nothing Then
                mdsEngineCapacityCode = mdaEngineCapacityCode.GetData
            End If


            If mtblEngineCapacityCode Is Nothing Then
                mtblEngineCapacityCode = mdsEngineCapacityCode.Tables(0)
            End If

            If mastrEngineCapacityCode Is Nothing Then
                mastrEngineCapacityCode = New String() {"Code", "Description"}
            End If

            With Item071
                ' This method takes no parameters and uses the header, cargo and invoices stored
                ' by ItemsInitialize, so ItemsInitialize must have run first.
                .PermitHeader = mobjHeader
                .PermitCargo = mobjCargo
                .PermitInvoices = mobjInvoices

                .EngineCapacityCodeDataTable = mtblEngineCapacityCode
                .EngineCapacityCodeDataString = mastrEngineCapacityCode
                .DeclarationField = mobjDeclarationField
                .Bind_Controls(mbsItems)
            End With

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Item - Packing Info"

    Private Sub ItemPackingIntialize(ByVal objHeader As Header, ByVal objCargo As Cargo)
        Try
            If mdaDangerousGoodsIndicator Is Nothing Then
                mdaDangerousGoodsIndicator = New CalnoRix.Utilities.CalnoRixDataAccess
                mdaDangerousGoodsIndicator.XMLFileName = mstrXMLPath & "DangerousGoodsIndicator.xml"
            End If

            If mdsDangerousGoodsIndicator Is Nothing Then
                mdsDangerousGoodsIndicator = mdaDangerousGoodsIndicator.GetData
            End If

            If mtblDangerousGoodsIndicator Is Nothing Then
                mtblDangerousGoodsIndicator = mdsDangerousGoodsIndicator.Tables(0)
            End If

            If mastrDangerousGoodsIndicator Is Nothing Then
                mastrDangerousGoodsIndicator = New String() {"Code", "Description"}
            End If

            If mdaMarkingESDNP Is Nothing Then
                mdaMarkingESDNP = New CalnoRix.Utilities.CalnoRixDataAccess
                mdaMarkingESDNP.XMLFileName = mstrXMLPath & "Marking.xml"
            End If

            If mdsMarkingESDNP Is Nothing Then
                mdsMarkingESDNP = mdaMarkingESDNP.GetData
            End If

            If mtblMarkingESDNP Is Nothing Then
                mtblMarkingESDNP = mdsMarkingESDNP.Tables(0)
            End If

            If mastrMarkingESDNP Is Nothing Then
                mastrMarkingESDNP = New String() {"Code", "Description"}
            End If

            ' Preferential Indicator
            If mdaPreferentialIndicator Is Nothing Then
                mdaPreferentialIndicator = New CalnoRix.Utilities.CalnoRixDataAccess
                mdaPreferentialIndicator.XMLFileName = mstrXMLPath & "PreferentialIndicator.xml"
            End If

            If mdsPreferentialIndicator Is Nothing Then
                mdsPreferentialIndicator = mdaPreferentialIndicator.GetData
            End If

            If mtblPreferentialIndicator Is Nothing Then
                mtblPreferentialIndicator = mdsPreferentialIndicator.Tables(0)
            End If

            If mastrPreferentialIndicator Is Nothing Then
                mastrPreferentialIndicator = New String() {"Code", "Description"}
            End If

            With Item051
                .PermitHeader = objHeader
                .PermitCargo = objCargo
                ' Item051 gets only the column names for units of measurement, with no table.
                .UnitOfMeasurementDataString = mastrUnitOfMeasurement
                .MarkingDataTable = mtblMarkingESDNP
                .MarkingDataString = mastrMarkingESDNP
                .DGIndicatorDataTable = mtblDangerousGoodsIndicator
                .DGIndicatorDataString = mastrDangerousGoodsIndicator
                .PreferentialIndicatorDataTable = mtblPreferentialIndicator
                .PreferentialIndicatorDataString = mastrPreferentialIndicator

                .DeclarationField = mobjDeclarationField
                ' Only Item051 and Item061 are given the changed-field object.
                .DeclarationFieldChanged = mobjDeclarationFieldChanged

                .Bind_Controls(mbsItems)

            End With


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Item - Tariff"
    Private Sub ItemTariffInitialize(ByVal objHeader As Header, ByVal objInvoices As Invoices, ByVal objCargo As Cargo)
        Try
            If mastrCurrencyExchangeRate Is Nothing Then
                mastrCurrencyExchangeRate = New String() {"Currency_Code", "Currency_Description", "Country_Code", "Currency_Exchange_Rate"}
            End If

            ' The invoice number table is rebuilt on each call so that it follows the current
            ' invoices. The old table is cleared first, and anything still bound to it shows it
            ' empty until Item061 is given the new table below.
            If mtblInvoice Is Nothing Then
                mtblInvoice = objInvoices.GetInvoiceNumbers
            Else
                mtblInvoice.Clear()
                mtblInvoice = objInvoices.GetInvoiceNumbers
            End If

            If mastrInvoice Is Nothing Then
                mastrInvoice = New String() {"InvoiceNumber"}
            End If


            ' mobjConfiguration is set back to Nothing right after the load, so this check passes
            ' on every call and the configuration is read again each time. The CR number comes
            ' from mobjHeader, which ItemsInitialize sets, not from objHeader.
            If mobjConfiguration Is Nothing Then
                mobjConfiguration = New ConfigurationDC
                msConfiguration = mobjConfiguration.LoadRecord(mobjHeader.CRNumber)
                mobjConfiguration = Nothing
            End If

            ' The configured GST rate is a percentage and is turned into a fraction here, so 7
            ' becomes 0.07.
            mstrGSTRate = msConfiguration.GSTRate / 100

            ' Item 06
            With Item061
                .PermitHeader = objHeader
                .PermitCargo = objCargo
                .PermitInvoices = objInvoices

                ' Item061 and CalnoRixCalculator1 are both handed mobjCalculator, so tariff and
                ' tax work through the same calculator.
                .Calculator = mobjCalculator

                .InvoiceDataTable = mtblInvoice
                .InvoiceDataString = mastrInvoice
                .CurrencyDataString = mastrCurrencyExchangeRate
                .UnitOfMeasurementDataTable = mtblUnitOfMeasurement
                .UnitOfMeasurementDataString = mastrUnitOfMeasurement
                .DeclarationField = mobjDeclarationField
                .DeclarationFieldChanged = mobjDeclarationFieldChanged
                .GSTRate = mstrGSTRate
                .Bind_Controls(mbsItems)
            End With

            With CalnoRixCalculator1
                .Calculator = mobjCalculator
                .PermitInvoices = objInvoices
            End With

        Catch ex As Exception
            Throw ex

        End Try

    End Sub

#End Region

End Class
