Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.QuareVel
Imports QuareVel.Business.Rules
Imports QuareVel.UC
Imports TradEConnectDC
Imports TradEConnectShared.Interfaces

''' <summary>
''' The opening of the In Payment declaration: the declaration object it edits, the user and
''' record type the caller sets before Bind_Controls, and the sections, bound tab by tab when a
''' tab is chosen and all together by Check_InPayment_CompleteIndicator on Save.
''' </summary>
Partial Public Class frmInPaymentDeclaration

    Private mstrJobNumberRef As String

    Public Sub New(ByRef objInPayment As QuareVel.UC.InPayment)
        InitializeComponent()
        mobjInPayment = objInPayment
    End Sub

    ''' <summary>
    ''' "New" saves the declaration as a new record, "Edit" updates the one it was loaded from.
    ''' </summary>
    Public WriteOnly Property RecordType() As String
        Set(ByVal value As String)
            mstrRecordType = value
        End Set
    End Property

    Public WriteOnly Property CRNumber() As String
        Set(ByVal value As String)
            mstrCRNumber = value
        End Set
    End Property

    Public WriteOnly Property UserID() As String
        Set(ByVal value As String)
            mstrUserID = value
        End Set
    End Property

    Public WriteOnly Property MailboxID() As String
        Set(ByVal value As String)
            mstrMailboxID = value
        End Set
    End Property

    Public Property JobNumberRef() As String
        Get
            Return mstrJobNumberRef
        End Get
        Set(ByVal value As String)
            mstrJobNumberRef = value
        End Set
    End Property

    ''' <summary>
    ''' Called by the opener once the properties are set: stamps the declaration as created now by
    ''' this mailbox and binds the header tab, which shows first.
    ''' </summary>
    Public Sub Bind_Controls()
        mstrXMLPath = CalnoRixRegReader.getXMLDirectory()
        mobjDeclarationField = New DeclarationField
        mobjDeclarationFieldChanged = New DeclarationFieldChanged
        mobjCalculator = New CalnoRix.Windows.Control.QuareVel.Calculator

        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusMailboxID.Text = mstrMailboxID
        tsStatusDateFormat.Text = Date.Now.ToString
        mobjInPayment.TradeNetMessage.DateCreated = Date.Now
        mobjInPayment.Header.DeclarantID = tsStatusMailboxID.Text

        tabInPayment.SelectTab(0)
        DoMainTab(0)
        ChangeState_MenuItem("&Save", mobjInPayment.Header.DeclarationIndicator)
    End Sub

    ''' <summary>
    ''' Closing validates the focused control only, as on Windows (FocusedValidation).
    ''' </summary>
    Public Overrides Function ValidateChildren() As Boolean
        Return CalnoRix.Windows.Control.Base.ValidateFocusedChild(Me, Function() MyBase.ValidateChildren())
    End Function

    Private Sub DoMainTab(ByVal iMainTab As Integer)
        Select Case iMainTab
            Case 0
                HeaderInitialize(mobjInPayment.Header, mobjInPayment.Cargo, mobjInPayment.Items, mobjInPayment.HeaderCustomsProcedureCodes)
            Case 1
                CargoInitialize(mobjInPayment.Cargo, mobjInPayment.CargoTransportEquipments, mobjInPayment.Header, mobjInPayment.Items)
            Case 2
                TransportInitialize(mobjInPayment.Transports, mobjInPayment.Header, mobjInPayment.Parties, mobjInPayment.Cargo)
            Case 3
                PartyInitialize(mobjInPayment.Parties, mobjInPayment.Header, mobjInPayment.Transports, mobjInPayment.Items)
            Case 4
                DocumentsInitialize(mobjInPayment.Header, mobjInPayment.Licences, mobjInPayment.SupportingDocRefs)
            Case 5
                InvoicesInitialize(mobjInPayment.Invoices, mobjInPayment.Header, mobjInPayment.Cargo, mobjInPayment.Items)
            Case 6
                ItemsInitialize(mobjInPayment.Items, mobjInPayment.Header, mobjInPayment.Cargo, mobjInPayment.Transports, mobjInPayment.Parties, mobjInPayment.Invoices)
            Case 7
                SummaryInitialize(mobjInPayment.Summary, mobjInPayment.Header, mobjInPayment.HeaderRemarks, mobjInPayment.Items, mobjInPayment.Transports, mobjInPayment.Cargo, mobjInPayment.Invoices)
        End Select
    End Sub

    Private Sub tabInPayment_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabInPayment.SelectedIndexChanged
        Static intCurrentMainTabIndex As Integer = tabInPayment.SelectedIndex
        Static strCurrentMainTabPageName As String = tabInPayment.SelectedTab.Name
        Dim bsTempBindingSource As BindingSource
        Dim bsBindingSource As BindingSource

        Try
            If intCurrentMainTabIndex = 0 Then
                Header021.Check_GotFocus()
            End If
            If intCurrentMainTabIndex = 1 Then
                Cargo01A1.Check_GotFocus()
            End If
            If intCurrentMainTabIndex = 2 Then
                InTransport011.Check_GotFocus()
            End If
            If intCurrentMainTabIndex = 3 Then
                Party011.Check_GotFocus()
                Party031.Check_GotFocus()
                Party061.Check_GotFocus()
            End If
            If intCurrentMainTabIndex = 5 Then
                Invoice011.Check_GotFocus()
            End If
            If intCurrentMainTabIndex = 6 Then
                Item01B1.Check_GotFocus()
            End If

            If tabInPayment.SelectedIndex <> intCurrentMainTabIndex Then
                If strCurrentMainTabPageName = "tpgHeader" Then
                    mbolRequiredMandatory = RequiredMandatory(tabInPayment.TabPages(intCurrentMainTabIndex))
                    If mbolRequiredMandatory Then
                        tabInPayment.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                    Else
                        tabInPayment.TabPages(intCurrentMainTabIndex).ImageIndex = -1
                    End If
                    mbolRequiredMandatory = False
                ElseIf strCurrentMainTabPageName = "tpgCargo" Then
                    mbolRequiredMandatory = RequiredMandatory(tabInPayment.TabPages(intCurrentMainTabIndex))
                    If mbolRequiredMandatory Then
                        tabInPayment.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                    Else
                        mbolRequiredMandatory = RequiredMandatory(mobjInPayment.CargoTransportEquipments)
                        If Container1.Check_Container Then
                            mbolRequiredMandatory = True
                        End If
                        If mbolRequiredMandatory Then
                            tabInPayment.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                        Else
                            tabInPayment.TabPages(intCurrentMainTabIndex).ImageIndex = -1
                        End If
                    End If
                    mbolRequiredMandatory = False
                ElseIf strCurrentMainTabPageName = "tpgTransport" Then
                    mbolRequiredMandatory = RequiredMandatory(tabInPayment.TabPages(intCurrentMainTabIndex))
                    If mbolRequiredMandatory Then
                        tabInPayment.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                    Else
                        tabInPayment.TabPages(intCurrentMainTabIndex).ImageIndex = -1
                    End If
                    mbolRequiredMandatory = False

                    If mobjInPayment.Transports.Count <> 0 Then mobjInPayment.Transports.Clear()
                    mobjInPayment.Transports.Add(mobjInTransport)
                ElseIf strCurrentMainTabPageName = "tpgParty" Then
                    mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(0))
                    If mbolRequiredMandatory Then
                        tabParty.TabPages(0).ImageIndex = 0
                    Else
                        tabParty.TabPages(0).ImageIndex = -1
                    End If
                    mbolRequiredMandatory = False

                    mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(1))
                    If mbolRequiredMandatory Then
                        tabParty.TabPages(1).ImageIndex = 0
                    Else
                        tabParty.TabPages(1).ImageIndex = -1
                    End If
                    mbolRequiredMandatory = False

                    mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(2))
                    If mbolRequiredMandatory Then
                        tabParty.TabPages(2).ImageIndex = 0
                    Else
                        tabParty.TabPages(2).ImageIndex = -1
                    End If
                    mbolRequiredMandatory = False

                    If tabParty.TabPages(0).ImageIndex = -1 And tabParty.TabPages(1).ImageIndex = -1 And tabParty.TabPages(2).ImageIndex = -1 Then
                        tabInPayment.TabPages(intCurrentMainTabIndex).ImageIndex = -1
                    Else
                        tabInPayment.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                    End If

                    If mobjInPayment.Parties.Count <> 0 Then mobjInPayment.Parties.Clear()
                    If Not Party011.PermitPartyDeclarant Is Nothing Then mobjInPayment.Parties.Add(Party011.PermitPartyDeclarant)
                    If Not Party011.PermitPartyDeclaring Is Nothing Then mobjInPayment.Parties.Add(Party011.PermitPartyDeclaring)
                    If Not Party031.PermitPartyImporter Is Nothing Then mobjInPayment.Parties.Add(Party031.PermitPartyImporter)
                    If Not Party031.PermitPartyInCarrier Is Nothing Then mobjInPayment.Parties.Add(Party031.PermitPartyInCarrier)
                    If Not Party031.PermitPartyClaimant Is Nothing Then mobjInPayment.Parties.Add(Party031.PermitPartyClaimant)
                    If Not Party061.PermitPartyFreightForwarder Is Nothing Then mobjInPayment.Parties.Add(Party061.PermitPartyFreightForwarder)
                ElseIf strCurrentMainTabPageName = "tpgDocuments" Then
                    mbolRequiredMandatory = RequiredMandatory(tabInPayment.TabPages(intCurrentMainTabIndex))
                    If mbolRequiredMandatory Then
                        tabInPayment.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                    Else
                        mbolRequiredMandatory = RequiredMandatory(mobjInPayment.SupportingDocRefs)
                        If mbolRequiredMandatory Then
                            tabInPayment.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                        Else
                            tabInPayment.TabPages(intCurrentMainTabIndex).ImageIndex = -1
                        End If
                    End If
                    mbolRequiredMandatory = False
                ElseIf strCurrentMainTabPageName = "tpgInvoices" Then
                    bsBindingSource = Invoice021.InvoicesBindingSource
                    If Not bsBindingSource Is Nothing Then
                        If bsBindingSource.Count <> 0 Then
                            For intLoop As Integer = 0 To mbsInvoices.Count - 1
                                mbolRequiredMandatory = RequiredMandatory(tabInvoice.TabPages(0))
                                If Invoice011.SupplierManufacterNameState And Invoice021.InvoiceNumberState And Invoice021.InvoiceDateState Then
                                    If InvoiceList1.Check_InvoiceList Then
                                        mbolRequiredMandatory = True
                                        Check_Invoice_CompleteIndicator()
                                    End If
                                ElseIf Invoice011.SupplierManufacterNameState Then
                                    If InvoiceList1.Check_GSTInvoiceList Then
                                        mbolRequiredMandatory = True
                                        Check_Invoice_CompleteIndicator()
                                    End If
                                ElseIf Invoice021.InvoiceNumberState And Invoice021.InvoiceDateState Then
                                    If InvoiceList1.Check_BKTInvoiceList Then
                                        mbolRequiredMandatory = True
                                        Check_Invoice_CompleteIndicator()
                                    End If
                                End If
                                If mbolRequiredMandatory Then
                                    tabInvoice.TabPages(0).ImageIndex = 0
                                    mobjCurrentInvoice = Invoice021.PermitCurrentInvoice
                                Else
                                    tabInvoice.TabPages(0).ImageIndex = -1
                                    mobjCurrentInvoice = Invoice021.PermitCurrentInvoice
                                End If
                                Check_Invoice_CompleteIndicator()
                                mbolRequiredMandatory = False

                                If Invoice011.UseInvoiceIndicator Then
                                    mbolRequiredMandatory = RequiredMandatory(tabInvoice.TabPages(1))
                                    If Invoice011.SupplierManufacterNameState And Invoice021.InvoiceNumberState And Invoice021.InvoiceDateState Then
                                        If InvoiceList1.Check_InvoiceList Then
                                            mbolRequiredMandatory = True
                                            Check_Invoice_CompleteIndicator()
                                        End If
                                    ElseIf Invoice011.SupplierManufacterNameState Then
                                        If InvoiceList1.Check_GSTInvoiceList Then
                                            mbolRequiredMandatory = True
                                            Check_Invoice_CompleteIndicator()
                                        End If
                                    ElseIf Invoice021.InvoiceNumberState And Invoice021.InvoiceDateState Then
                                        If InvoiceList1.Check_BKTInvoiceList Then
                                            mbolRequiredMandatory = True
                                            Check_Invoice_CompleteIndicator()
                                        End If
                                    End If
                                    If mbolRequiredMandatory Then
                                        tabInvoice.TabPages(1).ImageIndex = 0
                                        mobjCurrentInvoice = Invoice03A1.PermitCurrentInvoice
                                    Else
                                        tabInvoice.TabPages(1).ImageIndex = -1
                                        mobjCurrentInvoice = Invoice03A1.PermitCurrentInvoice
                                    End If
                                    Check_Invoice_CompleteIndicator()
                                    mbolRequiredMandatory = False
                                Else
                                    tabInvoice.TabPages(1).ImageIndex = -1
                                End If
                            Next

                            If tabInvoice.TabPages(0).ImageIndex = -1 And tabInvoice.TabPages(1).ImageIndex = -1 Then
                                tabInPayment.TabPages(intCurrentMainTabIndex).ImageIndex = -1
                            Else
                                tabInPayment.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                            End If
                        Else
                            mbolRequiredMandatory = RequiredMandatory(tabInvoice.TabPages(0))
                            If mbolRequiredMandatory Then
                                tabInvoice.TabPages(0).ImageIndex = 0
                            Else
                                tabInvoice.TabPages(0).ImageIndex = -1
                            End If
                            mbolRequiredMandatory = False

                            If Invoice011.UseInvoiceIndicator Then
                                mbolRequiredMandatory = RequiredMandatory(tabInvoice.TabPages(1))
                                If mbolRequiredMandatory Then
                                    tabInvoice.TabPages(1).ImageIndex = 0
                                Else
                                    tabInvoice.TabPages(1).ImageIndex = -1
                                End If
                                mbolRequiredMandatory = False
                            Else
                                tabInvoice.TabPages(1).ImageIndex = -1
                            End If

                            If tabInvoice.TabPages(0).ImageIndex = -1 And tabInvoice.TabPages(1).ImageIndex = -1 Then
                                tabInPayment.TabPages(intCurrentMainTabIndex).ImageIndex = -1
                            Else
                                tabInPayment.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                            End If
                        End If
                    Else
                        mbolRequiredMandatory = RequiredMandatory(tabInvoice.TabPages(0))
                        If mbolRequiredMandatory Then
                            tabInvoice.TabPages(0).ImageIndex = 0
                        Else
                            tabInvoice.TabPages(0).ImageIndex = -1
                        End If
                        mbolRequiredMandatory = False

                        If Invoice011.UseInvoiceIndicator Then
                            mbolRequiredMandatory = RequiredMandatory(tabInvoice.TabPages(1))
                            If mbolRequiredMandatory Then
                                tabInvoice.TabPages(1).ImageIndex = 0
                            Else
                                tabInvoice.TabPages(1).ImageIndex = -1
                            End If
                            mbolRequiredMandatory = False
                        Else
                            tabInvoice.TabPages(1).ImageIndex = -1
                        End If

                        If tabInvoice.TabPages(0).ImageIndex = -1 And tabInvoice.TabPages(1).ImageIndex = -1 Then
                            tabInPayment.TabPages(intCurrentMainTabIndex).ImageIndex = -1
                        Else
                            tabInPayment.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                        End If
                    End If

                    mobjInPayment.Invoices = InvoiceList1.PermitInvoices
                ElseIf strCurrentMainTabPageName = "tpgItems" Then
                    bsTempBindingSource = Item01B1.ItemsBindingSource
                    If Not mbsItems Is Nothing Then
                        mbsItems.Position = 0
                    End If
                    ItemList1.SavedgvItemListColumns()
                    mdblTotalItemNetWeightTNE = ItemList1.ItemTotalNetWeightTNE
                    mdblTotalItemNetWeightKGM = ItemList1.ItemTotalNetWeightKGM

                    If Not bsTempBindingSource Is Nothing Then
                        If bsTempBindingSource.Count <> 0 Then
                            For intLoop As Integer = 0 To mbsItems.Count - 1
                                mbsItems.Position = intLoop
                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(0))
                                If ItemList1.CheckHSCode_ItemList Then
                                    mbolRequiredMandatory = True
                                End If
                                If ItemList1.Check_ItemCountryOrigin Then
                                    mbolRequiredMandatory = True
                                End If
                                If mobjInPayment.Items(intLoop).ItemDescriptions.Count = 0 Then
                                    mbolRequiredMandatory = True
                                ElseIf mobjInPayment.Items(intLoop).ItemDescriptions(0).Description1 Is Nothing OrElse mobjInPayment.Items(intLoop).ItemDescriptions(0).Description1.Length = 0 Then
                                    mbolRequiredMandatory = True
                                End If
                                If mbolRequiredMandatory Then
                                    tabItem.TabPages(0).ImageIndex = 0
                                    mobjCurrentItem = Item01B1.PermitCurrentItem
                                    tabInPayment.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                                    Exit For
                                Else
                                    tabItem.TabPages(0).ImageIndex = -1
                                    mobjCurrentItem = Item01B1.PermitCurrentItem
                                End If
                                Check_Item_CompleteIndicator()
                                mbolRequiredMandatory = False

                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(1))
                                If mbolRequiredMandatory Then
                                    tabItem.TabPages(1).ImageIndex = 0
                                    mobjCurrentItem = Item04A1.PermitCurrentItem
                                Else
                                    tabItem.TabPages(1).ImageIndex = -1
                                    mobjCurrentItem = Item04A1.PermitCurrentItem
                                End If
                                Check_Item_CompleteIndicator()
                                mbolRequiredMandatory = False

                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(2))
                                If mbolRequiredMandatory Then
                                    tabItem.TabPages(2).ImageIndex = 0
                                    mobjCurrentItem = Item071.PermitCurrentItem
                                Else
                                    tabItem.TabPages(2).ImageIndex = -1
                                    mobjCurrentItem = Item071.PermitCurrentItem
                                End If
                                Check_Item_CompleteIndicator()
                                mbolRequiredMandatory = False

                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(3))
                                If ItemList1.CheckItemQuantity_ItemList Then
                                    mbolRequiredMandatory = True
                                End If
                                If ItemList1.Check_ItemBrandName Then
                                    mbolRequiredMandatory = True
                                End If
                                If ItemList1.Check_ItemAlcoholPercent Then
                                    mbolRequiredMandatory = True
                                End If
                                If mbolRequiredMandatory Then
                                    tabItem.TabPages(3).ImageIndex = 0
                                    mobjCurrentItem = Item051.PermitCurrentItem
                                Else
                                    tabItem.TabPages(3).ImageIndex = -1
                                    mobjCurrentItem = Item051.PermitCurrentItem
                                End If
                                Check_Item_CompleteIndicator()
                                mbolRequiredMandatory = False

                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(4))
                                If ItemList1.CheckCIFFOBAmount_ItemList Then
                                    mbolRequiredMandatory = True
                                End If
                                If mbolRequiredMandatory Then
                                    tabItem.TabPages(4).ImageIndex = 0
                                    mobjCurrentItem = Item061.PermitCurrentItem
                                Else
                                    tabItem.TabPages(4).ImageIndex = -1
                                    mobjCurrentItem = Item061.PermitCurrentItem
                                End If
                                Check_Item_CompleteIndicator()
                                mbolRequiredMandatory = False

                                If tabItem.TabPages(0).ImageIndex = -1 And tabItem.TabPages(1).ImageIndex = -1 And _
                                    tabItem.TabPages(2).ImageIndex = -1 And tabItem.TabPages(3).ImageIndex = -1 And _
                                    tabItem.TabPages(4).ImageIndex = -1 Then
                                    If intLoop = 0 Then tabInPayment.TabPages(intCurrentMainTabIndex).ImageIndex = -1
                                Else
                                    tabInPayment.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                                End If
                            Next
                        Else
                            tabInPayment.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                        End If
                    Else
                        tabInPayment.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                    End If
                ElseIf strCurrentMainTabPageName = "tpgSummary" Then
                    mbolRequiredMandatory = RequiredMandatory(tabInPayment.TabPages(intCurrentMainTabIndex))
                    If mbolRequiredMandatory Then
                        tabInPayment.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                    Else
                        tabInPayment.TabPages(intCurrentMainTabIndex).ImageIndex = -1
                    End If
                    mbolRequiredMandatory = False
                End If
            Else
                mbolRequiredMandatory = RequiredMandatory(tabInPayment.TabPages(0))
                If mbolRequiredMandatory Then
                    tabInPayment.TabPages(intCurrentMainTabIndex).ImageIndex = 0
                Else
                    tabInPayment.TabPages(intCurrentMainTabIndex).ImageIndex = -1
                End If
                mbolRequiredMandatory = False
            End If

            Me.DoMainTab(tabInPayment.SelectedIndex)

            intCurrentMainTabIndex = tabInPayment.SelectedIndex
            strCurrentMainTabPageName = tabInPayment.SelectedTab.Name
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("TradEConnect Error:tabInPayment_SelectedIndexChanged " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            bsTempBindingSource = Nothing
            bsBindingSource = Nothing
        End Try
    End Sub

    Private Sub HeaderInitialize(ByRef objHeader As QuareVel.UC.Header, ByVal objCargo As QuareVel.UC.Cargo, ByVal objItems As QuareVel.UC.Items, ByRef objHeaderCustomsProcedureCodes As QuareVel.UC.HeaderCustomsProcedureCodes)
        Try
            mobjHeaderCustomsProcedureCodes = objHeaderCustomsProcedureCodes
            If mdaDeclarationType Is Nothing Then
                mdaDeclarationType = New CalnoRixDataAccess
                mdaDeclarationType.XMLFileName = mstrXMLPath & "IPTDeclarationType.xml"
            End If
            If mdsDeclarationType Is Nothing Then
                mdsDeclarationType = mdaDeclarationType.GetData
            End If
            If mtblDeclarationType Is Nothing Then
                mtblDeclarationType = mdsDeclarationType.Tables(0)
            End If
            If mastrDeclarationType Is Nothing Then
                mastrDeclarationType = New String() {"Code", "Description"}
            End If

            If mdaBGIndicator Is Nothing Then
                mdaBGIndicator = New CalnoRixDataAccess
                mdaBGIndicator.XMLFileName = mstrXMLPath & "BankerGuaranteeIndicator.xml"
            End If
            If mdsBGIndicator Is Nothing Then
                mdsBGIndicator = mdaBGIndicator.GetData
            End If
            If mtblBGIndicator Is Nothing Then
                mtblBGIndicator = mdsBGIndicator.Tables(0)
            End If
            If mastrBGIndicator Is Nothing Then
                mastrBGIndicator = New String() {"Code", "Description"}
            End If

            If mastrPreviousPermitNumber Is Nothing Then
                mastrPreviousPermitNumber = New String() {"Permit_Number", "Job_Number"}
            End If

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

            mobjCPCProcedureCodeLinkHS = New CustomsProcedureCodeLinkHSDC
            mdsCPCProcedureCodeLinkHS = mobjCPCProcedureCodeLinkHS.LoadCustomsProcedureCode()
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

    Private Sub CargoInitialize _
        (ByRef objCargo As QuareVel.UC.Cargo _
        , ByRef objCargoTransportEquipments As QuareVel.UC.CargoTransportEquipments _
        , ByVal objHeader As QuareVel.UC.Header _
        , ByVal objItems As QuareVel.UC.Items)
        Try
            If Len(Trim(objCargo.CRNumber)) = 0 Then
                objCargo.CRNumber = objHeader.CRNumber
                objCargo.JobNumber = objHeader.JobNumber
                objCargo.UserID = objHeader.UserID
            End If

            If mdaCargoPackingType Is Nothing Then
                mdaCargoPackingType = New CalnoRixDataAccess
                mdaCargoPackingType.XMLFileName = mstrXMLPath & "CargoPackingType.xml"
            End If
            If mdsCargoPackingType Is Nothing Then
                mdsCargoPackingType = mdaCargoPackingType.GetData()
            End If
            If mtblCargoPackingType Is Nothing Then
                mtblCargoPackingType = mdsCargoPackingType.Tables(0)
            End If
            If mastrCargoPackingType Is Nothing Then
                ReDim mastrCargoPackingType(1)
                mastrCargoPackingType(0) = "Code"
                mastrCargoPackingType(1) = "Description"
            End If

            If mastrSingaporePlaceShortCode Is Nothing Then
                ReDim mastrSingaporePlaceShortCode(3)
                mastrSingaporePlaceShortCode(0) = "Inhouse_Short_Code"
                mastrSingaporePlaceShortCode(1) = "Place_Code"
                mastrSingaporePlaceShortCode(2) = "Place_Description"
                mastrSingaporePlaceShortCode(3) = "Place_Name_Address_1"
            End If
            If mastrSingaporePlaceCode Is Nothing Then
                ReDim mastrSingaporePlaceCode(2)
                mastrSingaporePlaceCode(0) = "Place_Code"
                mastrSingaporePlaceCode(1) = "Place_Description"
                mastrSingaporePlaceCode(2) = "Place_Name_Address_1"
            End If
            If mastrSingaporePlaceDescription Is Nothing Then
                ReDim mastrSingaporePlaceDescription(2)
                mastrSingaporePlaceDescription(0) = "Place_Description"
                mastrSingaporePlaceDescription(1) = "Place_Code"
                mastrSingaporePlaceDescription(2) = "Place_Name_Address_1"
            End If

            If mdsCargoPackingType Is Nothing Then
                mdsCargoPackingType = mdaCargoPackingType.GetData()
            End If
            If mtblCargoPackingType Is Nothing Then
                mtblCargoPackingType = mdsCargoPackingType.Tables(0)
            End If
            If mastrCargoPackingType Is Nothing Then
                ReDim mastrCargoPackingType(1)
                mastrCargoPackingType(0) = "Code"
                mastrCargoPackingType(1) = "Description"
            End If

            If mdaContainerType Is Nothing Then
                mdaContainerType = New CalnoRixDataAccess
                mdaContainerType.XMLFileName = mstrXMLPath & "ContainerType.xml"
            End If
            If mdsContainerType Is Nothing Then
                mdsContainerType = mdaContainerType.GetData()
            End If
            If mtblContainerType Is Nothing Then
                mtblContainerType = mdsContainerType.Tables(0)
            End If

            If mdaContainerSize Is Nothing Then
                mdaContainerSize = New CalnoRixDataAccess
                mdaContainerSize.XMLFileName = mstrXMLPath & "ContainerSize.xml"
            End If
            If mdsContainerSize Is Nothing Then
                mdsContainerSize = mdaContainerSize.GetData()
            End If
            If mtblContainerSize Is Nothing Then
                mtblContainerSize = mdsContainerSize.Tables(0)
            End If

            Cargo01A1.PermitHeader = objHeader
            Cargo01A1.PermitCargo = objCargo
            Cargo01A1.PermitItems = objItems
            Cargo01A1.CargoPackingTypeDataTable = mtblCargoPackingType
            Cargo01A1.CargoPackingTypeDataString = mastrCargoPackingType
            Cargo01A1.SingaporePlaceShortCodeDataString = mastrSingaporePlaceShortCode
            Cargo01A1.SingaporePlaceCodeDataString = mastrSingaporePlaceCode
            Cargo01A1.SingaporePlaceDescriptionDataString = mastrSingaporePlaceDescription
            Cargo01A1.DeclarationField = mobjDeclarationField
            Cargo01A1.Bind_Controls()

            Cargo02A1.PermitHeader = objHeader
            Cargo02A1.PermitCargo = objCargo
            Cargo02A1.PermitItems = objItems
            Cargo02A1.DeclarationField = mobjDeclarationField
            Cargo02A1.Bind_Controls()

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
    Private Sub TransportInitialize _
        (ByRef objTransports As QuareVel.UC.Transports _
        , ByVal objHeader As QuareVel.UC.Header _
        , ByVal objParties As QuareVel.UC.Parties _
        , ByVal objCargo As QuareVel.UC.Cargo)
        Try
            ' The transport the pages hold goes back into the declaration first, as leaving the
            ' Transport page puts it: a transport typed on the page open at save is kept.
            If mobjInTransport IsNot Nothing Then
                objTransports.Clear()
                objTransports.Add(mobjInTransport)
            End If
            If objTransports.Count <> 0 Then
                If objHeader Is Nothing Then

                End If
                mobjInTransport = objTransports.GetItem(objHeader.JobNumber + objHeader.CRNumber + objHeader.UserID + "in")
            Else
                mobjInTransport = New QuareVel.UC.Transport

                If Len(mobjInTransport.JobNumber.Trim) = 0 Then
                    mobjInTransport.JobNumber = objHeader.JobNumber
                End If
                If Len(mobjInTransport.CRNumber.Trim) = 0 Then
                    mobjInTransport.CRNumber = objHeader.CRNumber
                End If
                If Len(mobjInTransport.UserID.Trim) = 0 Then
                    mobjInTransport.UserID = objHeader.UserID
                End If
                If Len(mobjInTransport.Direction.Trim) = 0 Then
                    mobjInTransport.Direction = "IN"
                End If
                If mobjInTransport.SequenceNumber = 0 Then
                    mobjInTransport.SequenceNumber = 1
                End If
            End If

            InTransport011.PermitTransport = mobjInTransport
            If mdaTransportMode Is Nothing Then
                mdaTransportMode = New CalnoRixDataAccess
                mdaTransportMode.XMLFileName = mstrXMLPath & "TransportMode.xml"
            End If
            If mdsTransportMode Is Nothing Then
                mdsTransportMode = mdaTransportMode.GetData()
            End If
            If mtblTransportMode Is Nothing Then
                mtblTransportMode = mdsTransportMode.Tables(0)
            End If
            If mastrTransportMode Is Nothing Then
                ReDim mastrTransportMode(1)
                mastrTransportMode(0) = "Code"
                mastrTransportMode(1) = "Description"
            End If

            If mastrInternationalPortCode Is Nothing Then
                ReDim mastrInternationalPortCode(1)
                mastrInternationalPortCode(0) = "Port_Code"
                mastrInternationalPortCode(1) = "Port_Name"
            End If
            If mastrInternationalPortName Is Nothing Then
                ReDim mastrInternationalPortName(1)
                mastrInternationalPortName(0) = "Port_Name"
                mastrInternationalPortName(1) = "Port_Code"
            End If

            If mastrSingaporePlaceShortCode Is Nothing Then
                ReDim mastrSingaporePlaceShortCode(3)
                mastrSingaporePlaceShortCode(0) = "Inhouse_Short_Code"
                mastrSingaporePlaceShortCode(1) = "Place_Code"
                mastrSingaporePlaceShortCode(2) = "Place_Description"
                mastrSingaporePlaceShortCode(3) = "Place_Name_Address_1"
            End If
            If mastrSingaporePlaceCode Is Nothing Then
                ReDim mastrSingaporePlaceCode(2)
                mastrSingaporePlaceCode(0) = "Place_Code"
                mastrSingaporePlaceCode(1) = "Place_Description"
                mastrSingaporePlaceCode(2) = "Place_Name_Address_1"
            End If
            If mastrSingaporePlaceDescription Is Nothing Then
                ReDim mastrSingaporePlaceDescription(2)
                mastrSingaporePlaceDescription(0) = "Place_Description"
                mastrSingaporePlaceDescription(1) = "Place_Code"
                mastrSingaporePlaceDescription(2) = "Place_Name_Address_1"
            End If

            InTransport011.PermitHeader = objHeader
            InTransport011.PermitParties = objParties
            InTransport011.PermitCargo = objCargo
            InTransport011.TransportModeCodeDataTable = mtblTransportMode
            InTransport011.TransportModeCodeDataString = mastrTransportMode
            InTransport011.PortOfLoadingCodeDataString = mastrInternationalPortCode
            InTransport011.PortOfLoadingNameDataString = mastrInternationalPortName
            InTransport011.DeclarationField = mobjDeclarationField
            InTransport011.Bind_Controls()
            InTransport01A1.PermitHeader = objHeader
            InTransport01A1.PermitCargo = objCargo
            InTransport01A1.PermitTransport = mobjInTransport
            InTransport01A1.DeclarationField = mobjDeclarationField
            InTransport01A1.Bind_Controls()
            InTransport021.PermitHeader = objHeader
            InTransport021.PermitCargo = objCargo
            InTransport021.PermitTransport = mobjInTransport
            InTransport021.DeclarationField = mobjDeclarationField
            InTransport021.Bind_Controls()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub PartyInitialize _
        (ByRef objParties As QuareVel.UC.Parties _
        , ByVal objHeader As QuareVel.UC.Header _
        , ByVal objTransports As QuareVel.UC.Transports _
        , ByVal objItems As QuareVel.UC.Items)
        Try
            Party011.DeclarationField = mobjDeclarationField
            Party011.PermitHeader = objHeader
            Party011.Check_State_Fields()
            Party011.GetParty(objParties)
            Party031.DeclarationField = mobjDeclarationField
            Party031.PermitHeader = objHeader
            Party031.PermitTransports = objTransports
            Party031.Check_State_Fields()
            Party031.GetParty(objParties)
            Party061.DeclarationField = mobjDeclarationField
            Party061.PermitHeader = objHeader
            Party061.PermitTransports = objTransports
            Party061.PermitItems = objItems
            Party061.Check_State_Fields()
            Party061.GetParty(objParties)

            Select Case mstrRecordType
                Case "Edit"
                    PartyTab2Initialize(objHeader, objParties, objTransports)
                    PartyTab3Initialize(objHeader, objParties)
            End Select
            DoPartyTab(0, objParties, objHeader, objTransports)
            DoPartyTab(1, objParties, objHeader, objTransports)
            DoPartyTab(2, objParties, objHeader, objTransports)

            tabParty.SelectTab(0)
            DoPartyTab(0, objParties, objHeader, objTransports)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub DoPartyTab(ByRef iPartyTab As Integer, ByRef objParties As QuareVel.UC.Parties, ByVal objHeader As QuareVel.UC.Header, ByVal objTransports As QuareVel.UC.Transports)
        Try
            Select Case iPartyTab
                Case 0
                    PartyTab1Initialize(objHeader, objParties)
                Case 1
                    PartyTab2Initialize(objHeader, objParties, objTransports)
                Case 2
                    PartyTab3Initialize(objHeader, objParties)
            End Select

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub PartyTab1Initialize _
        (ByVal objHeader As QuareVel.UC.Header _
        , ByRef objParties As QuareVel.UC.Parties)
        Try
            If mastrPartyTraderShortCode Is Nothing Then
                ReDim mastrPartyTraderShortCode(2)
                mastrPartyTraderShortCode(0) = "Inhouse_Short_Code"
                mastrPartyTraderShortCode(1) = "Company_CR_Number"
                mastrPartyTraderShortCode(2) = "Company_Name_1"
            End If
            If mastrPartyTraderCRNumber Is Nothing Then
                ReDim mastrPartyTraderCRNumber(2)
                mastrPartyTraderCRNumber(0) = "Company_CR_Number"
                mastrPartyTraderCRNumber(1) = "Inhouse_Short_Code"
                mastrPartyTraderCRNumber(2) = "Company_Name_1"
            End If
            If mastrPartyTraderName1 Is Nothing Then
                ReDim mastrPartyTraderName1(2)
                mastrPartyTraderName1(0) = "Company_Name_1"
                mastrPartyTraderName1(1) = "Inhouse_Short_Code"
                mastrPartyTraderName1(2) = "Company_CR_Number"
            End If

            Party011.PermitHeader = objHeader
            Party011.PermitParties = objParties
            Party011.PartyShortCodeDataString = mastrPartyTraderShortCode
            Party011.PartyCRNumberDataString = mastrPartyTraderCRNumber
            Party011.PartyNameDataString = mastrPartyTraderName1
            Party011.UserID = Me.tsStatusUserID.Text
            Party011.DeclarationField = mobjDeclarationField
            Party011.Bind_Controls()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub PartyTab2Initialize _
        (ByVal objHeader As QuareVel.UC.Header _
        , ByRef objParties As QuareVel.UC.Parties _
        , ByVal objTransports As QuareVel.UC.Transports)
        Try
            If mastrPartyTraderShortCode Is Nothing Then
                ReDim mastrPartyTraderShortCode(2)
                mastrPartyTraderShortCode(0) = "Inhouse_Short_Code"
                mastrPartyTraderShortCode(1) = "Company_CR_Number"
                mastrPartyTraderShortCode(2) = "Company_Name_1"
            End If
            If mastrPartyTraderCRNumber Is Nothing Then
                ReDim mastrPartyTraderCRNumber(2)
                mastrPartyTraderCRNumber(0) = "Company_CR_Number"
                mastrPartyTraderCRNumber(1) = "Inhouse_Short_Code"
                mastrPartyTraderCRNumber(2) = "Company_Name_1"
            End If
            If mastrPartyTraderName1 Is Nothing Then
                ReDim mastrPartyTraderName1(2)
                mastrPartyTraderName1(0) = "Company_Name_1"
                mastrPartyTraderName1(1) = "Inhouse_Short_Code"
                mastrPartyTraderName1(2) = "Company_CR_Number"
            End If

            Party031.PermitHeader = objHeader
            Party031.PermitParties = objParties
            Party031.PermitTransports = objTransports
            Party031.PartyShortCodeDataString = mastrPartyTraderShortCode
            Party031.PartyCRNumberDataString = mastrPartyTraderCRNumber
            Party031.PartyNameDataString = mastrPartyTraderName1
            Party031.DeclarationField = mobjDeclarationField
            Party031.Bind_Controls()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub PartyTab3Initialize _
        (ByVal objHeader As QuareVel.UC.Header _
        , ByRef objParties As QuareVel.UC.Parties)
        Try
            If mastrPartyTraderShortCode Is Nothing Then
                ReDim mastrPartyTraderShortCode(2)
                mastrPartyTraderShortCode(0) = "Inhouse_Short_Code"
                mastrPartyTraderShortCode(1) = "Company_CR_Number"
                mastrPartyTraderShortCode(2) = "Company_Name_1"
            End If
            If mastrPartyTraderCRNumber Is Nothing Then
                ReDim mastrPartyTraderCRNumber(2)
                mastrPartyTraderCRNumber(0) = "Company_CR_Number"
                mastrPartyTraderCRNumber(1) = "Inhouse_Short_Code"
                mastrPartyTraderCRNumber(2) = "Company_Name_1"
            End If
            If mastrPartyTraderName1 Is Nothing Then
                ReDim mastrPartyTraderName1(2)
                mastrPartyTraderName1(0) = "Company_Name_1"
                mastrPartyTraderName1(1) = "Inhouse_Short_Code"
                mastrPartyTraderName1(2) = "Company_CR_Number"
            End If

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
    Private Sub tabParty_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabParty.SelectedIndexChanged
        Static iPreviousIndex As Integer = Me.tabParty.SelectedIndex
        Static strPreviousTabName As String = Me.tabParty.SelectedTab.Name
        Try

            If Me.tabParty.SelectedIndex <> iPreviousIndex Then
                Select Case strPreviousTabName
                    Case "tpgDeclarantParties"
                        mbolRequiredMandatory = RequiredMandatory(Me.tabParty.TabPages.Item(iPreviousIndex))
                        If mbolRequiredMandatory = True Then
                            Me.tabParty.TabPages.Item(iPreviousIndex).ImageIndex = 0
                        Else
                            Me.tabParty.TabPages.Item(iPreviousIndex).ImageIndex = -1
                        End If
                        mbolRequiredMandatory = False
                        If mobjInPayment.Parties.Count <> 0 Then
                            mobjInPayment.Parties.RemoveItem(mobjInPayment.Header.JobNumber & mobjInPayment.Header.CRNumber & mobjInPayment.Header.UserID & "DT")
                            mobjInPayment.Parties.RemoveItem(mobjInPayment.Header.JobNumber & mobjInPayment.Header.CRNumber & mobjInPayment.Header.UserID & "AE")
                        End If
                        If Party011.PermitPartyDeclarant IsNot Nothing Then
                            mobjInPayment.Parties.Add(Party011.PermitPartyDeclarant)
                        End If
                        If Party011.PermitPartyDeclaring IsNot Nothing Then
                            mobjInPayment.Parties.Add(Party011.PermitPartyDeclaring)
                        End If
                    Case "tpgInCarrierParties"
                        mbolRequiredMandatory = RequiredMandatory(Me.tabParty.TabPages.Item(iPreviousIndex))
                        If mbolRequiredMandatory = True Then
                            Me.tabParty.TabPages.Item(iPreviousIndex).ImageIndex = 0
                        Else
                            Me.tabParty.TabPages.Item(iPreviousIndex).ImageIndex = -1
                        End If
                        mbolRequiredMandatory = False
                        If mobjInPayment.Parties.Count <> 0 Then
                            mobjInPayment.Parties.RemoveItem(mobjInPayment.Header.JobNumber & mobjInPayment.Header.CRNumber & mobjInPayment.Header.UserID & "CG")
                            mobjInPayment.Parties.RemoveItem(mobjInPayment.Header.JobNumber & mobjInPayment.Header.CRNumber & mobjInPayment.Header.UserID & "IM")
                            mobjInPayment.Parties.RemoveItem(mobjInPayment.Header.JobNumber & mobjInPayment.Header.CRNumber & mobjInPayment.Header.UserID & "CC")
                        End If
                        If Party031.PermitPartyImporter IsNot Nothing Then
                            mobjInPayment.Parties.Add(Party031.PermitPartyImporter)
                        End If
                        If Party031.PermitPartyInCarrier IsNot Nothing Then
                            mobjInPayment.Parties.Add(Party031.PermitPartyInCarrier)
                        End If
                        If Party031.PermitPartyClaimant IsNot Nothing Then
                            mobjInPayment.Parties.Add(Party031.PermitPartyClaimant)
                        End If
                    Case "tpgFreightForwarderParties"
                        mbolRequiredMandatory = RequiredMandatory(Me.tabParty.TabPages.Item(iPreviousIndex))
                        If mbolRequiredMandatory = True Then
                            Me.tabParty.TabPages.Item(iPreviousIndex).ImageIndex = 0
                        Else
                            Me.tabParty.TabPages.Item(iPreviousIndex).ImageIndex = -1
                        End If
                        mbolRequiredMandatory = False

                        If mobjInPayment.Parties.Count <> 0 Then
                            mobjInPayment.Parties.RemoveItem(mobjInPayment.Header.JobNumber & mobjInPayment.Header.CRNumber & mobjInPayment.Header.UserID & "FW")
                        End If
                        If Party061.PermitPartyFreightForwarder IsNot Nothing Then
                            mobjInPayment.Parties.Add(Party061.PermitPartyFreightForwarder)
                        End If
                End Select

            Else
                mbolRequiredMandatory = RequiredMandatory(Me.tabParty.TabPages.Item(0))
                If mbolRequiredMandatory = True Then
                    Me.tabParty.TabPages.Item(0).ImageIndex = 0
                Else
                    Me.tabParty.TabPages.Item(0).ImageIndex = -1
                End If
                mbolRequiredMandatory = False

                If mobjInPayment.Parties.Count <> 0 Then
                    mobjInPayment.Parties.RemoveItem(mobjInPayment.Header.JobNumber & mobjInPayment.Header.CRNumber & mobjInPayment.Header.UserID & "DT")
                    mobjInPayment.Parties.RemoveItem(mobjInPayment.Header.JobNumber & mobjInPayment.Header.CRNumber & mobjInPayment.Header.UserID & "AE")
                End If
                If Party011.PermitPartyDeclarant IsNot Nothing Then
                    mobjInPayment.Parties.Add(Party011.PermitPartyDeclarant)
                End If
                If Party011.PermitPartyDeclaring IsNot Nothing Then
                    mobjInPayment.Parties.Add(Party011.PermitPartyDeclaring)
                End If
            End If

            If Me.tabParty.SelectedIndex <> 0 Then
                DoPartyTab((Me.tabParty.SelectedIndex), mobjInPayment.Parties, mobjInPayment.Header, mobjInPayment.Transports)
            End If

            iPreviousIndex = Me.tabParty.SelectedIndex
            strPreviousTabName = Me.tabParty.SelectedTab.Name
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error:tabParty_SelectedIndexChanged " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub DocumentsInitialize _
        (ByVal objHeader As QuareVel.UC.Header _
        , ByRef objLicences As QuareVel.UC.Licences _
        , ByVal objSupportingDocRefs As QuareVel.UC.SupportingDocRefs)
        Try
            If mdaSupportingDocumentType Is Nothing Then
                mdaSupportingDocumentType = New CalnoRixDataAccess
                mdaSupportingDocumentType.XMLFileName = mstrXMLPath & "SupportingDocumentType.xml"
            End If
            If mdsSupportingDocumentType Is Nothing Then
                mdsSupportingDocumentType = mdaSupportingDocumentType.GetData()
            End If
            If mtblSupportingDocumentType Is Nothing Then
                mtblSupportingDocumentType = mdsSupportingDocumentType.Tables(0)
            End If

            mobjLicenseLinkHS = New TradEConnectDC.LicenseLinkHSDC
            If mobjHeader IsNot Nothing Then
                mdsLicenseLinkHS = mobjLicenseLinkHS.LoadLicenseCode
            Else
                mdsLicenseLinkHS = mobjLicenseLinkHS.LoadLicenseCode
            End If
            mobjLicenseLinkHS = Nothing
            mtblLicenseLinkHS = mdsLicenseLinkHS.Tables(0)

            Document011.PermitHeader = objHeader
            Document011.LicenseLinkHSDataTable = mtblLicenseLinkHS
            Document011.PermitLicences = objLicences
            Document011.PermitSupportDocRefs = objSupportingDocRefs
            Document011.DocumentTypeDataTable = mtblSupportingDocumentType
            Document011.Bind_Controls()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub InvoicesInitialize _
        (ByRef objInvoices As QuareVel.UC.Invoices _
        , ByVal objHeader As QuareVel.UC.Header _
        , ByVal objCargo As QuareVel.UC.Cargo _
        , ByVal objItems As QuareVel.UC.Items)
        Try
            If mbsInvoices Is Nothing Then
                mbsInvoices = New BindingSource
                mbsInvoices.DataSource = objInvoices
            Else
                mbsInvoices.DataSource = objInvoices
            End If
            InvoiceList1.PermitBindingSourceInvoices = mbsInvoices
            InvoiceList1.DeclarationField = mobjDeclarationField
            InvoiceList1.Bind_Controls()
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

            If objInvoices IsNot Nothing AndAlso objInvoices.Count > 0 Then
                If objInvoices(0).UseInvoiceIndicator = True Then
                    DoInvoiceTab(1, objHeader, objCargo, objItems)
                Else
                End If
            End If
            tabInvoice.SelectTab(0)
            DoInvoiceTab(0, objHeader, objCargo, objItems)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub DoInvoiceTab _
    (ByRef iInvoiceTab As Integer _
        , ByVal objHeader As QuareVel.UC.Header _
        , ByVal objCargo As QuareVel.UC.Cargo _
        , ByVal objItems As QuareVel.UC.Items)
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


    Private Sub InvoiceGeneralInfoInitialize(ByVal objHeader As Header, _
                                             ByVal objCargo As Cargo, _
                                             ByVal objItems As Items)
        Try

            If mdaImporterRelationship Is Nothing Then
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

            Invoice03A1.DeclarationField = mobjDeclarationField

        Catch ex As Exception

            Throw ex

        End Try

    End Sub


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



    Private Sub tabInvoice_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabInvoice.SelectedIndexChanged

        Static lngPreviousTab As Integer = tabInvoice.SelectedIndex
        Static strPreviousName As String = tabInvoice.SelectedTab.Name

        Dim bsInvoices As BindingSource

        Try

            If tabInvoice.SelectedIndex <> lngPreviousTab Then

                Select Case strPreviousName
                    Case "tpgInvoiceGeneralInfo"
                        bsInvoices = Invoice021.InvoicesBindingSource
                        If bsInvoices IsNot Nothing Then
                            If bsInvoices.Count <> 0 Then

                                mbolRequiredMandatory = RequiredMandatory(tabInvoice.TabPages(lngPreviousTab))

                                If mbolRequiredMandatory = True Then
                                    tabInvoice.TabPages(lngPreviousTab).ImageIndex = 0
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
                            tabInvoice.TabPages(1).ImageIndex = -1
                        End If

                End Select

            Else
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

            If tabInvoice.SelectedIndex <> 0 Then

                DoInvoiceTab((tabInvoice.SelectedIndex), _
                             mobjInPayment.Header, _
                             mobjInPayment.Cargo, _
                             mobjInPayment.Items)

            End If

            lngPreviousTab = tabInvoice.SelectedIndex
            strPreviousName = tabInvoice.SelectedTab.Name

        Catch ex As Exception
            Dim eventResult As DialogResult = System.Windows.Forms.MessageBox.Show("TradEConnect Error:tabInvoice_SelectedIndexChanged " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            ErrorDatabase.LogException(ex)
        Finally

            bsInvoices = Nothing

        End Try
    End Sub

    Private Sub Check_Invoice_CompleteIndicator()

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

            If Invoice011.PermitHeader Is Nothing Then Exit Sub

            tabInvoice.TabPages(0).ImageIndex = -1
            tabInvoice.TabPages(1).ImageIndex = -1
            tabInvoice.SelectTab(0)
            DoInvoiceTab(0, mobjInPayment.Header, mobjInPayment.Cargo, mobjInPayment.Items)

        Catch ex As Exception
            Dim eventResult As DialogResult = System.Windows.Forms.MessageBox.Show("TradEConnect Error:mbsInvoices_CurrentChanged " & ex.Message & ". Error has been logged", _
                                                 "InPayment - Invoice")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            ErrorDatabase.LogException(ex)
        End Try
    End Sub




    Private Sub ItemsInitialize(ByRef objItems As Items, ByVal objHeader As Header, ByVal objCargo As Cargo, ByVal objTransports As Transports, ByVal objParties As Parties, ByVal objInvoices As Invoices)

        Try

            mobjHeader = objHeader
            mobjCargo = objCargo
            mobjTransports = objTransports
            mobjInvoices = objInvoices
            mobjParties = objParties

            mobjUnitOfMeasurement = New UnitOfMeasurementDC
            mdsUnitOfMeasurement = CType(mobjUnitOfMeasurement, IBaseInterface).LoadProxy
            mobjUnitOfMeasurement = Nothing

            If mtblUnitOfMeasurement Is Nothing Then
                mtblUnitOfMeasurement = mdsUnitOfMeasurement.Tables(0)
            End If

            If mastrUnitOfMeasurement Is Nothing Then
                mastrUnitOfMeasurement = New String() {"UOM_Code", "UOM_Description"}
            End If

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

            Select Case mstrRecordType
                Case "Edit"
                    ItemCASCProductInfoInitialize(objHeader, objCargo)
                    ItemAdditionalCASCProductInfoInitialize()
                    ItemPackingIntialize(objHeader, objCargo)
                    ItemTariffInitialize(objHeader, objInvoices, objCargo)
            End Select

            tabItem.SelectTab(0)
            DoItemTab(0, objHeader, objCargo, objTransports, objParties, objInvoices)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub DoItemTab(ByVal iItemTab As Integer, ByVal objHeader As Header, ByVal objCargo As Cargo, ByVal objTransports As Transports, ByVal objParties As Parties, ByVal objInvoices As Invoices)
        Try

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

            objDC = New CASCProductLinkHSDC
            If objCurrentItem IsNot Nothing Then
                mdsCASCProductLinkHS = objDC.LoadProxyByInhouseShortCode1(objCurrentItem.ShortCode)
            Else
                mdsCASCProductLinkHS = objDC.LoadProxyByInhouseShortCode1("")
            End If
            objDC = Nothing
            objCurrentItem = Nothing

            mtblCASCProductLinkHS = mdsCASCProductLinkHS.Tables(0)

            Item04A1.PermitHeader = objHeader
            Item04A1.PermitCargo = objCargo
            Item04A1.VehicleTypeDataTable = mtblVehicleType
            Item04A1.CASCProductLinkHSDataTable = mtblCASCProductLinkHS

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
                .UnitOfMeasurementDataString = mastrUnitOfMeasurement
                .MarkingDataTable = mtblMarkingESDNP
                .MarkingDataString = mastrMarkingESDNP
                .DGIndicatorDataTable = mtblDangerousGoodsIndicator
                .DGIndicatorDataString = mastrDangerousGoodsIndicator
                .PreferentialIndicatorDataTable = mtblPreferentialIndicator
                .PreferentialIndicatorDataString = mastrPreferentialIndicator

                .DeclarationField = mobjDeclarationField
                .DeclarationFieldChanged = mobjDeclarationFieldChanged

                .Bind_Controls(mbsItems)

            End With

        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    Private Sub ItemTariffInitialize(ByVal objHeader As Header, ByVal objInvoices As Invoices, ByVal objCargo As Cargo)
        Try
            If mastrCurrencyExchangeRate Is Nothing Then
                mastrCurrencyExchangeRate = New String() {"Currency_Code", "Currency_Description", "Country_Code", "Currency_Exchange_Rate"}
            End If

            If mtblInvoice Is Nothing Then
                mtblInvoice = objInvoices.GetInvoiceNumbers
            Else
                mtblInvoice.Clear()
                mtblInvoice = objInvoices.GetInvoiceNumbers
            End If

            If mastrInvoice Is Nothing Then
                mastrInvoice = New String() {"InvoiceNumber"}
            End If

            If mobjIConfiguration Is Nothing Then
                mobjIConfiguration = New ConfigurationDC
                msConfiguration = mobjIConfiguration.LoadRecord(mobjHeader.CRNumber)
                mobjIConfiguration = Nothing
            End If

            mstrGSTRate = msConfiguration.GSTRate / 100

            With Item061
                .PermitHeader = objHeader
                .PermitCargo = objCargo
                .PermitInvoices = objInvoices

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

    Private Sub tabItem_SelectedIndexChanged(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles tabItem.SelectedIndexChanged
        Static intPreviousTabIndex As Integer = tabItem.SelectedIndex
        Static strPreviousTabName As String = tabItem.SelectedTab.Name

        Dim objCurrentTab As Windows.Forms.BindingSource

        Try
            mstrHSShortCodeValue = Item01B1.HSShortCodeValue
            If tabItem.SelectedIndex <> intPreviousTabIndex Then
                Select Case strPreviousTabName
                    Case "tpgItemTab1"
                        objCurrentTab = Item01B1.ItemsBindingSource
                        mstrHSShortCodeValue = Item01B1.HSShortCodeValue

                        If objCurrentTab IsNot Nothing AndAlso objCurrentTab.Count <> 0 Then
                            mobjCurrentItem = Item01B1.PermitCurrentItem
                            mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages.Item(intPreviousTabIndex))
                            If mobjCurrentItem IsNot Nothing Then
                                If CType(mobjCurrentItem.ItemDescriptions, List(Of QuareVel.UC.ItemDescription)).Count() = 0 Then
                                    mbolRequiredMandatory = True
                                ElseIf CType(mobjCurrentItem.ItemDescriptions, List(Of QuareVel.UC.ItemDescription)).Count() = 1 Then
                                    mobjCurrentItem.ItemGDSDescriptions = _
                                        CType(mobjCurrentItem.ItemDescriptions, List(Of QuareVel.UC.ItemDescription))(0).Description1 + _
                                        CType(mobjCurrentItem.ItemDescriptions, List(Of QuareVel.UC.ItemDescription))(0).Description2 + _
                                        CType(mobjCurrentItem.ItemDescriptions, List(Of QuareVel.UC.ItemDescription))(0).Description3 + _
                                        CType(mobjCurrentItem.ItemDescriptions, List(Of QuareVel.UC.ItemDescription))(0).Description4 + _
                                        CType(mobjCurrentItem.ItemDescriptions, List(Of QuareVel.UC.ItemDescription))(0).Description5
                                    If (CType(mobjCurrentItem.ItemDescriptions, List(Of QuareVel.UC.ItemDescription)).Item(0).Description1 Is Nothing) OrElse (CType(mobjCurrentItem.ItemDescriptions, List(Of QuareVel.UC.ItemDescription)).Item(0).Description1.Length = 0) Then
                                        mbolRequiredMandatory = True
                                    End If
                                End If
                            End If
                            If mbolRequiredMandatory = True Then
                                Me.tabItem.TabPages.Item(intPreviousTabIndex).ImageIndex = 0
                                mobjCurrentItem = Item01B1.PermitCurrentItem
                                mobjCurrentItem.CompleteIndicator = False
                            Else
                                Me.tabItem.TabPages.Item(intPreviousTabIndex).ImageIndex = -1
                                mobjCurrentItem = Item01B1.PermitCurrentItem
                            End If
                            Check_Item_CompleteIndicator()
                            mbolRequiredMandatory = False
                        End If
                    Case "tpgItemTab2"
                        objCurrentTab = Item04A1.ItemsBindingSource

                        If objCurrentTab IsNot Nothing Then
                            If objCurrentTab.Count <> 0 Then
                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(intPreviousTabIndex))
                                If mbolRequiredMandatory = True Then
                                    Me.tabItem.TabPages.Item(intPreviousTabIndex).ImageIndex = 0
                                    mobjCurrentItem = Item04A1.PermitCurrentItem
                                    mobjCurrentItem.CompleteIndicator = False
                                Else
                                    Me.tabItem.TabPages.Item(intPreviousTabIndex).ImageIndex = -1
                                    mobjCurrentItem = Item04A1.PermitCurrentItem
                                End If
                                Check_Item_CompleteIndicator()
                                mbolRequiredMandatory = False
                            End If
                        End If
                    Case "tpgItemTab3"
                        objCurrentTab = Item071.ItemsBindingSource

                        If objCurrentTab IsNot Nothing Then
                            If objCurrentTab.Count <> 0 Then
                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(intPreviousTabIndex))
                                If mbolRequiredMandatory = True Then
                                    Me.tabItem.TabPages.Item(intPreviousTabIndex).ImageIndex = 0
                                    mobjCurrentItem = Item071.PermitCurrentItem
                                    mobjCurrentItem.CompleteIndicator = False
                                Else
                                    Me.tabItem.TabPages.Item(intPreviousTabIndex).ImageIndex = -1
                                    mobjCurrentItem = Item071.PermitCurrentItem
                                End If
                                Check_Item_CompleteIndicator()
                                mbolRequiredMandatory = False
                            End If
                        End If
                    Case "tpgItemTab4"
                        objCurrentTab = Item051.ItemsBindingSource

                        If objCurrentTab IsNot Nothing Then
                            If objCurrentTab.Count <> 0 Then
                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(intPreviousTabIndex))
                                If mbolRequiredMandatory = True Then
                                    Me.tabItem.TabPages.Item(intPreviousTabIndex).ImageIndex = 0
                                    mobjCurrentItem = Item051.PermitCurrentItem
                                    mobjCurrentItem.CompleteIndicator = False
                                Else
                                    Me.tabItem.TabPages.Item(intPreviousTabIndex).ImageIndex = -1
                                    mobjCurrentItem = Item051.PermitCurrentItem
                                End If
                                Check_Item_CompleteIndicator()
                                mbolRequiredMandatory = False
                            End If
                        End If
                    Case "tpgItemTab5"
                        objCurrentTab = Item061.ItemsBindingSource

                        If objCurrentTab IsNot Nothing Then
                            If objCurrentTab.Count <> 0 Then
                                mstrTestTab = "TestTab5"

                                mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(intPreviousTabIndex))
                                If mbolRequiredMandatory = True Then
                                    Me.tabItem.TabPages.Item(intPreviousTabIndex).ImageIndex = 0
                                    mobjCurrentItem = Item061.PermitCurrentItem
                                    mobjCurrentItem.CompleteIndicator = False
                                Else
                                    Me.tabItem.TabPages.Item(intPreviousTabIndex).ImageIndex = -1
                                    mobjCurrentItem = Item061.PermitCurrentItem
                                End If
                                Check_Item_CompleteIndicator()
                                mbolRequiredMandatory = False
                            End If
                        End If
                End Select
            Else
                objCurrentTab = Item01B1.ItemsBindingSource
                If objCurrentTab IsNot Nothing AndAlso objCurrentTab.Count <> 0 Then
                    mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages(0))
                    If mbolRequiredMandatory = True Then
                        Me.tabItem.TabPages.Item(0).ImageIndex = 0
                        mobjCurrentItem = Item01B1.PermitCurrentItem
                        mobjCurrentItem.CompleteIndicator = False
                    Else
                        Me.tabItem.TabPages.Item(0).ImageIndex = -1
                        mobjCurrentItem = Item01B1.PermitCurrentItem
                    End If

                    Check_Item_CompleteIndicator()
                    mbolRequiredMandatory = False
                End If
            End If

            If tabItem.SelectedIndex <> 0 Then
                DoItemTab(tabItem.SelectedIndex, mobjHeader, mobjCargo, mobjTransports, mobjParties, mobjInvoices)
            End If
            intPreviousTabIndex = tabItem.SelectedIndex
            strPreviousTabName = CStr(tabItem.SelectedTab.Name)
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error:tabItem_SelectedIndexChanged " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub Check_Item_CompleteIndicator()
        Dim bolDutiableIndicator As Boolean = False
        If tabItem.TabPages.Item(0).ImageIndex = -1 And tabItem.TabPages.Item(1).ImageIndex = -1 And tabItem.TabPages.Item(2).ImageIndex = -1 And tabItem.TabPages.Item(3).ImageIndex = -1 And tabItem.TabPages.Item(4).ImageIndex = -1 Then
            If mobjCurrentItem IsNot Nothing Then

                bolDutiableIndicator = mobjCurrentItem.DutiableIndicator
                mobjCurrentItem.CompleteIndicator = True
                mbsItems.EndEdit()
            End If
            ItemList1.Refresh_CompleteIndicator()
            If mobjCurrentItem IsNot Nothing Then
                mobjCurrentItem.DutiableIndicator = bolDutiableIndicator
                mbsItems.EndEdit()
            End If
        Else
            If mobjCurrentItem IsNot Nothing Then
                bolDutiableIndicator = mobjCurrentItem.DutiableIndicator
                mobjCurrentItem.CompleteIndicator = False
                mbsItems.EndEdit()
            End If
            ItemList1.Refresh_CompleteIndicator()
            If mobjCurrentItem IsNot Nothing Then
                mobjCurrentItem.DutiableIndicator = bolDutiableIndicator
                mbsItems.EndEdit()
            End If
        End If

    End Sub

End Class
