Imports QuareVel.Business.Rules
Imports TradEConnectDC
Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.QuareVel
Imports TradEConnectShared

Partial Public Class frmInNonPaymentUpdate

#Region "Invoice Tab Events"

#Region "Private Sub Procedures/Function"

    ''' <summary>
    ''' Binds the invoice list and the invoice tab controls to the given invoices and moves to the
    ''' first invoice. It then loads the general info tab, and the details tab as well when
    ''' required.
    ''' </summary>
    Private Sub InvoicesInitialize(ByRef objInvoices As UC.Invoices, _
                                   ByVal objHeader As UC.Header, _
                                   ByVal objCargo As UC.Cargo, _
                                    ByVal objItems As UC.Items)
        Try
            mobjHeader = objHeader
            mobjCargo = objCargo
            ' The existing BindingSource is reused and only its DataSource is swapped. Controls
            ' already bound to mbsInvoices therefore keep working with the new invoices.
            If mbsInvoices Is Nothing Then
                mbsInvoices = New BindingSource
                mbsInvoices.DataSource = objInvoices
            Else
                mbsInvoices.DataSource = objInvoices
            End If

            ' The list and all invoice tab controls share mbsInvoices. Moving in the list changes
            ' the current invoice shown on every tab.
            InvoiceList1.PermitBindingSourceInvoices = mbsInvoices
            InvoiceList1.DeclarationField = mobjDeclarationField
            InvoiceList1.Bind_Controls()

            ' MoveFirst is called only when invoices exist.
            If mbsInvoices.Count <> 0 Then
                mbsInvoices.MoveFirst()
            End If

            Invoice011.InvoicesBindingSource = mbsInvoices

            Invoice021.InvoicesBindingSource = mbsInvoices
            Invoice021.PermitHeader = objHeader
            Invoice021.PermitCargo = objCargo
            Invoice021.Check_State_Fields()

            Invoice03A1.InvoicesBindingSource = mbsInvoices

            Select Case mstrRecordType
                Case "Edit"
                    InvoiceDetailsInitialize()
            End Select

            If Not objInvoices Is Nothing Then
                If objInvoices.Count > 0 Then
                    ' The details tab is loaded at start only when the first invoice uses the
                    ' invoice indicator. In Edit mode this loads it a second time.
                    If objInvoices.Item(0).UseInvoiceIndicator = True Then
                        DoInvoiceTab(1, objHeader, objCargo, objItems)
                    Else
                    End If
                End If
            End If

            ' The general info tab is selected and bound last, so the form always opens on tab 0.
            tabInvoice.SelectTab(0)

            DoInvoiceTab(0, objHeader, objCargo, objItems)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Index 0 binds the general info controls and index 1 the invoice details. Any other index
    ''' does nothing.
    ''' </summary>
    Private Sub DoInvoiceTab(ByRef iInvoiceTab As Integer, ByVal objHeader As UC.Header, ByVal objCargo As UC.Cargo, ByVal objItems As UC.Items)
        Try
            Select Case iInvoiceTab
                Case 0
                    InvoiceGeneralInfoInitialize(objHeader, objCargo, objItems)
                Case 1
                    InvoiceDetailsInitialize()
            End Select
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Lookups are read from XML files under mstrXMLPath once and kept in fields. Later calls only
    ''' rebind the controls with the cached tables and column lists.
    ''' </summary>
    Private Sub InvoiceGeneralInfoInitialize(ByVal objHeader As UC.Header, ByVal objCargo As UC.Cargo, ByVal objItems As UC.Items)
        Try
            If mdaImporterRelationship Is Nothing Then
                mdaImporterRelationship = New CalnoRixDataAccess
                mdaImporterRelationship.XMLFileName = mstrXMLPath & "SupplierImporterRelationship.xml"
            End If
            If mdsImporterRelationship Is Nothing Then
                mdsImporterRelationship = mdaImporterRelationship.GetData
            End If
            If mtblImporterRelationship Is Nothing Then
                mtblImporterRelationship = mdsImporterRelationship.Tables(0)
            End If
            If mastrImporterRelationship Is Nothing Then
                ReDim mastrImporterRelationship(1)
                mastrImporterRelationship(0) = "Code"
                mastrImporterRelationship(1) = "Description"
            End If

            ' The three party column lists hold the same columns, each with a different column
            ' first.
            If mastrPartyTraderShortCode Is Nothing Then
                ReDim mastrPartyTraderShortCode(2)
                mastrPartyTraderShortCode(0) = "Inhouse_Short_Code"
                mastrPartyTraderShortCode(1) = "Company_CR_Number"
                mastrPartyTraderShortCode(2) = "Company_Name_1"
            End If

            If mastrPartyTraderCode Is Nothing Then
                ReDim mastrPartyTraderCode(2)
                mastrPartyTraderCode(0) = "Supplier_Manufacturer_Code"
                mastrPartyTraderCode(1) = "Inhouse_Short_Code"
                mastrPartyTraderCode(2) = "Company_Name_1"
            End If

            If mastrPartyTraderName1 Is Nothing Then
                ReDim mastrPartyTraderName1(2)
                mastrPartyTraderName1(0) = "Company_Name_1"
                mastrPartyTraderName1(1) = "Inhouse_Short_Code"
                mastrPartyTraderName1(2) = "Supplier_Manufacturer_Code"
            End If

            Invoice011.PermitHeader = objHeader
            Invoice011.PermitCargo = objCargo
            Invoice011.PermitItems = objItems
            Invoice011.ImporterRelationshipDataTable = mtblImporterRelationship
            Invoice011.ImporterRelationshipDataString = mastrImporterRelationship
            Invoice011.PartyShortCodeDataString = mastrPartyTraderShortCode
            Invoice011.PartyCodeDataString = mastrPartyTraderCode
            Invoice011.PartyNameDataString = mastrPartyTraderName1
            Invoice011.DeclarationField = mobjDeclarationField
            Invoice011.Bind_Controls()

            Invoice021.PermitHeader = objHeader
            Invoice021.PermitCargo = objCargo
            Invoice021.DeclarationField = mobjDeclarationField
            Invoice021.Bind_Controls()

            Invoice03A1.DeclarationField = mobjDeclarationField
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Binds the invoice details controls to the unit price term types and the currency exchange
    ''' rates.
    ''' </summary>
    Private Sub InvoiceDetailsInitialize()
        Try
            If mdaUnitPriceTermType Is Nothing Then
                mdaUnitPriceTermType = New CalnoRixDataAccess
                mdaUnitPriceTermType.XMLFileName = mstrXMLPath & "UnitPriceTermType.xml"
            End If
            If mdsUnitPriceTermType Is Nothing Then
                mdsUnitPriceTermType = mdaUnitPriceTermType.GetData
            End If
            If mtblUnitPriceTermType Is Nothing Then
                mtblUnitPriceTermType = mdsUnitPriceTermType.Tables(0)
            End If
            If mastrUnitPriceTermType Is Nothing Then
                ReDim mastrUnitPriceTermType(1)
                mastrUnitPriceTermType(0) = "Code"
                mastrUnitPriceTermType(1) = "Description"
            End If

            ' The exchange rates are reloaded on every call, but the table is taken from the data
            ' set only while mtblCurrencyExchangeRate is Nothing. Later loads therefore do not
            ' change what Invoice03A1 is given.
            mobjCurrencyExchangeRate = New CurrencyExchangeRateDC
            mdsCurrencyExchangeRate = mobjCurrencyExchangeRate.LoadCurrentProxy()
            mobjCurrencyExchangeRate = Nothing
            If mtblCurrencyExchangeRate Is Nothing Then
                mtblCurrencyExchangeRate = mdsCurrencyExchangeRate.Tables(0)
            End If
            If mastrCurrencyExchangeRate Is Nothing Then
                ReDim mastrCurrencyExchangeRate(3)
                mastrCurrencyExchangeRate(0) = "Currency_Code"
                mastrCurrencyExchangeRate(1) = "Currency_Description"
                mastrCurrencyExchangeRate(2) = "Country_Code"
                mastrCurrencyExchangeRate(3) = "Currency_Exchange_Rate"
            End If

            Invoice03A1.UnitPriceTermTypeDataTable = mtblUnitPriceTermType
            Invoice03A1.UnitPriceTermTypeDataString = mastrUnitPriceTermType
            Invoice03A1.CurrencyCodeDataTable = mtblCurrencyExchangeRate
            Invoice03A1.CurrencyCodeDataString = mastrCurrencyExchangeRate
            Invoice03A1.DeclarationField = mobjDeclarationField
            Invoice03A1.Bind_Controls()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Control Events"

    Private Sub tabInvoice_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabInvoice.SelectedIndexChanged
        ' Static locals keep their values between calls, so these hold the tab being left. They
        ' are initialised only on the first call, to the tab just selected, which makes the first
        ' call take the Else branch and check the general info tab.
        Static mintIndex As Integer = tabInvoice.SelectedIndex
        Static mstrTabName As String = tabInvoice.SelectedTab.Name
        Try
            'Only check mandatory fields when User moves to another tab
            'General info tab
            If tabInvoice.SelectedIndex <> mintIndex Then
                Select Case mstrTabName
                    Case "tpgInvoiceGeneralInfo"
                        ' With no invoices there is nothing to validate, and the page images are
                        ' left as they are.
                        If Invoice021.InvoicesBindingSource Is Nothing = False Then
                            If Invoice021.InvoicesBindingSource.Count <> 0 Then
                                mbolRequiredMandatory = RequiredMandatory(tabInvoice.TabPages(mintIndex))

                                If mbolRequiredMandatory = True Then
                                    tabInvoice.TabPages(mintIndex).ImageIndex = 0
                                    mobjCurrentInvoice = Invoice021.PermitCurrentInvoice
                                Else
                                    tabInvoice.TabPages(mintIndex).ImageIndex = -1
                                    mobjCurrentInvoice = Invoice021.PermitCurrentInvoice
                                End If
                                Check_Invoice_CompleteIndicator()
                                ' The flag is cleared after each use so that a later branch cannot
                                ' act on a stale result.
                                mbolRequiredMandatory = False
                            End If
                        End If
                    Case "tpgCharges"
                        ' The charges page is validated only when the invoice uses the invoice
                        ' indicator. Otherwise its image is cleared so that it cannot hold the
                        ' invoice incomplete.
                        If Invoice011.UseInvoiceIndicator = True Then
                            If Invoice021.InvoicesBindingSource Is Nothing = False Then
                                If Invoice021.InvoicesBindingSource.Count <> 0 Then
                                    mbolRequiredMandatory = RequiredMandatory(tabInvoice.TabPages(mintIndex))

                                    If mbolRequiredMandatory = True Then
                                        tabInvoice.TabPages(mintIndex).ImageIndex = 0
                                        mobjCurrentInvoice = Invoice03A1.PermitCurrentInvoice
                                    Else
                                        tabInvoice.TabPages(mintIndex).ImageIndex = -1
                                        mobjCurrentInvoice = Invoice03A1.PermitCurrentInvoice
                                    End If
                                    Check_Invoice_CompleteIndicator()
                                    mbolRequiredMandatory = False
                                End If
                            End If
                        Else
                            tabInvoice.TabPages(1).ImageIndex = -1
                        End If
                End Select
            Else
                ' The tab index did not change, which happens on the first call. The general info
                ' page, tab 0, is checked instead of a page being left.
                If Invoice021.InvoicesBindingSource Is Nothing = False Then
                    If Invoice021.InvoicesBindingSource.Count <> 0 Then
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
            End If
            ' Only tab 1 is re-initialised on a switch. Tab 0 was bound during InvoicesInitialize,
            ' and DoInvoiceTab ignores indexes other than 0 and 1.
            If tabInvoice.SelectedIndex <> 0 Then
                DoInvoiceTab((tabInvoice.SelectedIndex), _
                             mobjInNonPaymentUpdate.InNonPayment.Header, _
                             mobjInNonPaymentUpdate.InNonPayment.Cargo, _
                             mobjInNonPaymentUpdate.InNonPayment.Items)
            End If

            ' The tab is recorded only after the checks, so the next call validates the page the
            ' user is leaving. If an exception is thrown above, these are not updated and the same
            ' page is checked again next time.
            mintIndex = tabInvoice.SelectedIndex
            mstrTabName = tabInvoice.SelectedTab.Name
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error:" & _
                             "tabInvoice_SelectedIndexChanged" & " " & ex.Message & _
                             ". Error has been logged")
            ' The local log entry is written only for administrators. The database log is always
            ' written, and the error is shown rather than rethrown from this event handler.
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)

        End Try
    End Sub

    Private Sub Check_Invoice_CompleteIndicator()
        ' An invoice counts as complete only when neither tab carries an image. RequiredMandatory
        ' returning True sets image 0, which marks the invoice incomplete here.
        If tabInvoice.TabPages(0).ImageIndex = -1 And tabInvoice.TabPages(1).ImageIndex = -1 Then
            If Not mobjCurrentInvoice Is Nothing Then
                mobjCurrentInvoice.CompleteIndicator = True
            End If
            Me.InvoiceList1.Refresh_CompleteIndicator()
        Else
            If Not mobjCurrentInvoice Is Nothing Then
                mobjCurrentInvoice.CompleteIndicator = False
            End If
            Me.InvoiceList1.Refresh_CompleteIndicator()
        End If
    End Sub

    Private Sub mbsInvoices_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbsInvoices.CurrentChanged
        Try
            ' PermitHeader is assigned in InvoiceGeneralInfoInitialize, so a change of current
            ' invoice before the general info tab is first bound skips this reset.
            If Not Invoice011.PermitHeader Is Nothing Then
                ' A newly selected invoice starts with both flags cleared and on the first tab, so
                ' no flag carries over from the previous invoice.
                tabInvoice.TabPages(0).ImageIndex = -1
                tabInvoice.TabPages(1).ImageIndex = -1
                tabInvoice.SelectTab(0)
                DoInvoiceTab(0, _
                             mobjInNonPaymentUpdate.InNonPayment.Header, _
                             mobjInNonPaymentUpdate.InNonPayment.Cargo, _
                             mobjInNonPaymentUpdate.InNonPayment.Items)
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error:" & _
                             "mbsInvoices_CurrentChanged" & " " & ex.Message & _
                             ". Error has been logged", "InNonPaymentUpdate - Invoice")

            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

#End Region

#End Region

#Region "Items Tab Events"

#Region "Private Sub Procedures/Function"

    ''' <summary>
    ''' Sums TotalInvoiceAmount over every invoice and shows the result in the list's total box.
    ''' With no binding source or no invoices the total is 0. For example, amounts 100.5 and 20 show
    ''' "120.5".
    ''' </summary>
    Private Sub Calculate_GrandTotalInvoiceAmount()
        Dim dblTotalInvoiceAmount As Double
        Dim intIndex As Integer
        Dim objInvoice As UC.Invoice
        Try
            dblTotalInvoiceAmount = 0

            If Not mbsInvoices Is Nothing Then
                If mbsInvoices.Count > 0 Then
                    For intIndex = 1 To mbsInvoices.Count
                        ' The loop runs from 1 to Count, so the index is shifted down by one to
                        ' reach the zero-based list position. Any entry that is not a UC.Invoice
                        ' makes the cast throw.
                        objInvoice = CType(mbsInvoices(intIndex - 1), UC.Invoice)
                        dblTotalInvoiceAmount = dblTotalInvoiceAmount + objInvoice.TotalInvoiceAmount
                    Next
                End If
            End If

            ' ToString uses the current culture, so the decimal separator follows the user's
            ' settings.
            CType(InvoiceList1.txtTotalInvoice, MaskedTextBox).Text = dblTotalInvoiceAmount.ToString

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Stores the header, cargo, transports, parties and invoices in fields for the item tab
    ''' methods that take no parameters. It then binds all item controls to one shared
    ''' BindingSource.
    ''' </summary>
    Private Sub ItemsInitialize(ByRef objItems As UC.Items, _
                               ByVal objHeader As UC.Header, _
                               ByVal objCargo As UC.Cargo, _
                               ByVal objTransports As UC.Transports, _
                               ByVal objParties As UC.Parties, _
                               ByVal objInvoices As UC.Invoices)
        Try
            mobjHeader = objHeader
            mobjCargo = objCargo
            mobjTransports = objTransports
            mobjInvoices = objInvoices
            mobjParties = objParties

            If mastrUnitOfMeasurement Is Nothing Then
                ReDim mastrUnitOfMeasurement(1)
                mastrUnitOfMeasurement(0) = "UOM_Code"
                mastrUnitOfMeasurement(1) = "UOM_Description"
            End If

            ' The existing BindingSource is kept and only its DataSource is swapped. Controls
            ' bound earlier therefore see the new items.
            If mbsItems Is Nothing Then
                mbsItems = New BindingSource
                mbsItems.DataSource = objItems
            Else
                mbsItems.DataSource = objItems
            End If

            ItemList1.PermitBindingSourceItems = mbsItems
            ItemList1.DeclarationField = mobjDeclarationField
            ItemList1.PermitHeader = objHeader
            ItemList1.PermitCargo = objCargo
            ItemList1.Bind_Controls()

            ' Unlike the invoice tab, this MoveFirst runs without first checking the count.
            mbsItems.MoveFirst()

            Item01B1.ItemsBindingSource = mbsItems
            Item031.ItemsBindingSource = mbsItems
            Item04A1.ItemsBindingSource = mbsItems
            Item051.ItemsBindingSource = mbsItems
            Item061.ItemsBindingSource = mbsItems
            Item071.ItemsBindingSource = mbsItems

            Item01B1.PermitHeader = objHeader
            Item01B1.Check_State_Fields()

            Item031.PermitHeader = objHeader
            Item031.Check_State_Fields()

            Item071.Check_State_Fields()
            Item051.PermitHeader = objHeader
            Item051.Check_State_Fields()

            Item061.PermitHeader = objHeader

            ' In Edit mode every item tab is loaded at start, not only when the user first opens
            ' it.
            Select Case mstrRecordType
                Case "Edit"
                    ItemCASCProductInfoInitialize(objHeader, objCargo)
                    ItemAdditionalCASCProductInfoInitialize()
                    ItemPackingIntialize(objHeader, objCargo)
                    ItemTariffInitialize(objHeader, objInvoices, objCargo)
            End Select

            tabItem.SelectTab(0)

            DoItemTab(0, objHeader, objCargo, _
                       objTransports, _
                       objParties, objInvoices)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Maps the item tab index to its initialiser: 0 general info, 1 CASC product, 2 additional
    ''' CASC product, 3 packing and 4 tariff. Other indexes do nothing.
    ''' </summary>
    Private Sub DoItemTab(ByVal iItemTab As Integer, ByVal objHeader As UC.Header, ByVal objCargo As UC.Cargo, _
                        ByVal objTransports As UC.Transports, _
                        ByVal objParties As UC.Parties, _
                        ByVal objInvoices As UC.Invoices)
        Try
            Select Case iItemTab
                Case 0
                    ItemGeneralInfoInitialize(objHeader, objCargo, _
                           objTransports, objParties)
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

    Private Sub ItemGeneralInfoInitialize(ByVal objHeader As UC.Header, ByVal objCargo As UC.Cargo, _
                                        ByVal objTransports As UC.Transports, _
                                        ByVal objParties As UC.Parties)
        Try
            If mastrHSShortCode Is Nothing Then
                ReDim mastrHSShortCode(3)
                mastrHSShortCode(0) = "Inhouse_Short_Code"
                mastrHSShortCode(1) = "HS_Code"
                mastrHSShortCode(2) = "Description_1"
                mastrHSShortCode(3) = "Controlled_Indicator"
            End If

            If mastrHSCode Is Nothing Then
                ReDim mastrHSCode(3)
                mastrHSCode(0) = "HS_Code"
                mastrHSCode(1) = "Inhouse_Short_Code"
                mastrHSCode(2) = "Description_1"
                mastrHSCode(3) = "Controlled_Indicator"
            End If

            If mastrCountry Is Nothing Then
                ReDim mastrCountry(1)
                mastrCountry(0) = "Country_Code"
                mastrCountry(1) = "Country_Name"
            End If

            Item01B1.HSShortCodeDataString = mastrHSShortCode
            Item01B1.HSCodeDataString = mastrHSCode
            Item01B1.CountryDataString = mastrCountry
            Item01B1.PermitHeader = objHeader
            Item01B1.PermitCargo = objCargo
            Item01B1.DeclarationField = mobjDeclarationField
            Item01B1.Bind_Controls()

            Item031.PermitHeader = objHeader
            Item031.PermitTransports = objTransports
            Item031.PermitParties = objParties
            Item031.DeclarationField = mobjDeclarationField
            Item031.Bind_Controls()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub ItemCASCProductInfoInitialize(ByVal objHeader As UC.Header, ByVal objCargo As UC.Cargo)
        Try
            Dim objItem As UC.Item

            ' Current is Nothing when there are no items. That case is handled below.
            objItem = CType(mbsItems.Current, UC.Item)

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

            ' Unlike the cached lookups, this table is replaced on every call because it depends
            ' on the current item's short code. With no current item, the lookup is made with an
            ' empty short code.
            mobjCASCProductLinkHS = New CASCProductLinkHSDC
            If Not objItem Is Nothing Then
                mdsCASCProductLinkHS = mobjCASCProductLinkHS.LoadProxyByInhouseShortCode1(objItem.ShortCode)
            Else
                mdsCASCProductLinkHS = mobjCASCProductLinkHS.LoadProxyByInhouseShortCode1("")
            End If
            mobjCASCProductLinkHS = Nothing
            objItem = Nothing

            mtblCASCProductLinkHS = mdsCASCProductLinkHS.Tables(0)

            mobjUnitOfMeasurement = New UnitOfMeasurementDC
            mdsUnitOfMeasurement = mobjUnitOfMeasurement.LoadProxy
            mobjUnitOfMeasurement = Nothing

            If mtblUnitOfMeasurement Is Nothing Then
                mtblUnitOfMeasurement = mdsUnitOfMeasurement.Tables(0)
            End If

            Item04A1.PermitHeader = objHeader
            Item04A1.PermitCargo = objCargo
            Item04A1.VehicleTypeDataTable = mtblVehicleType
            Item04A1.CASCProductLinkHSDataTable = mtblCASCProductLinkHS
            Item04A1.UnitOfMeasurementDataTable = mtblUnitOfMeasurement
            Item04A1.DeclarationField = mobjDeclarationField
            Item04A1.Bind_Controls(mbsItems)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub ItemAdditionalCASCProductInfoInitialize()
        Try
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
            If mastrEngineCapacityCode Is Nothing Then
                ReDim mastrEngineCapacityCode(1)
                mastrEngineCapacityCode(0) = "Code"
                mastrEngineCapacityCode(1) = "Description"
            End If

            ' This method uses the header, cargo and invoices stored by ItemsInitialize, so it
            ' must not run before ItemsInitialize has set them.
            Item071.PermitHeader = mobjHeader
            Item071.PermitCargo = mobjCargo
            Item071.PermitInvoices = mobjInvoices
            Item071.EngineCapacityCodeDataTable = mtblEngineCapacityCode
            Item071.EngineCapacityCodeDataString = mastrEngineCapacityCode
            Item071.DeclarationField = mobjDeclarationField
            Item071.Bind_Controls(mbsItems)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub ItemPackingIntialize(ByVal objHeader As UC.Header, ByVal objCargo As UC.Cargo)
        Try
            If mdaDangerousGoodsIndicator Is Nothing Then
                mdaDangerousGoodsIndicator = New CalnoRixDataAccess
                mdaDangerousGoodsIndicator.XMLFileName = mstrXMLPath & "DangerousGoodsIndicator.xml"
            End If
            If mdsDangerousGoodsIndicator Is Nothing Then
                mdsDangerousGoodsIndicator = mdaDangerousGoodsIndicator.GetData
            End If
            If mtblDangerousGoodsIndicator Is Nothing Then
                mtblDangerousGoodsIndicator = mdsDangerousGoodsIndicator.Tables(0)
            End If
            If mastrDangerousGoodsIndicator Is Nothing Then
                ReDim mastrDangerousGoodsIndicator(1)
                mastrDangerousGoodsIndicator(0) = "Code"
                mastrDangerousGoodsIndicator(1) = "Description"
            End If

            If mdaMarkingESDNP Is Nothing Then
                mdaMarkingESDNP = New CalnoRixDataAccess
                mdaMarkingESDNP.XMLFileName = mstrXMLPath & "Marking.xml"
            End If
            If mdsMarkingESDNP Is Nothing Then
                mdsMarkingESDNP = mdaMarkingESDNP.GetData
            End If
            If mtblMarkingESDNP Is Nothing Then
                mtblMarkingESDNP = mdsMarkingESDNP.Tables(0)
            End If
            If mastrMarkingESDNP Is Nothing Then
                ReDim mastrMarkingESDNP(1)
                mastrMarkingESDNP(0) = "Code"
                mastrMarkingESDNP(1) = "Description"
            End If

            If mdaPreferentialIndicator Is Nothing Then
                mdaPreferentialIndicator = New CalnoRixDataAccess
                mdaPreferentialIndicator.XMLFileName = mstrXMLPath & "PreferentialIndicator.xml"
            End If
            If mdsPreferentialIndicator Is Nothing Then
                mdsPreferentialIndicator = mdaPreferentialIndicator.GetData
            End If
            If mtblPreferentialIndicator Is Nothing Then
                mtblPreferentialIndicator = mdsPreferentialIndicator.Tables(0)
            End If
            If mastrPreferentialIndicator Is Nothing Then
                ReDim mastrPreferentialIndicator(1)
                mastrPreferentialIndicator(0) = "Code"
                mastrPreferentialIndicator(1) = "Description"
            End If

            mobjUnitOfMeasurementLPA = New UnitOfMeasurementDC
            mdsUnitOfMeasurementLPA = mobjUnitOfMeasurementLPA.LoadRecords("LTR", "KGM", "LPA")
            mobjUnitOfMeasurementLPA = Nothing

            ' The LPA row is appended only when the table is first created, so repeated calls do
            ' not add it twice. Later loads into mdsUnitOfMeasurementLPA are not read.
            If mtblUnitOfMeasurementLPA Is Nothing Then
                mtblUnitOfMeasurementLPA = mdsUnitOfMeasurementLPA.Tables(0)

                ' Time_Stamp is filled so that the added row has a value in that column like the
                ' loaded rows.
                Dim drRow As DataRow = mtblUnitOfMeasurementLPA.NewRow
                drRow("UOM_Code") = "LPA"
                drRow("UOM_Description") = "LITRE PER ALCOHOL"
                drRow("Time_Stamp") = DateTime.Now
                mtblUnitOfMeasurementLPA.Rows.Add(drRow)
            End If

            If mastrUnitOfMeasurementLPA Is Nothing Then
                ReDim mastrUnitOfMeasurementLPA(1)
                mastrUnitOfMeasurementLPA(0) = "UOM_Code"
                mastrUnitOfMeasurementLPA(1) = "UOM_Description"
            End If

            Item051.PermitHeader = objHeader
            Item051.PermitCargo = objCargo

            Item051.UnitOfMeasurementDataString = mastrUnitOfMeasurement
            Item051.MarkingDataTable = mtblMarkingESDNP
            Item051.MarkingDataString = mastrMarkingESDNP
            Item051.DGIndicatorDataTable = mtblDangerousGoodsIndicator
            Item051.DGIndicatorDataString = mastrDangerousGoodsIndicator
            Item051.PreferentialIndicatorDataTable = mtblPreferentialIndicator
            Item051.PreferentialIndicatorDataString = mastrPreferentialIndicator
            Item051.DeclarationField = mobjDeclarationField
            Item051.DeclarationFieldChanged = mobjDeclarationFieldChanged
            Item051.Bind_Controls(mbsItems)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#End Region

End Class
