' Connects the tabs of the certificate-of-origin declaration form to their user controls: four
' party sub-tabs, a supporting-documents tab and three item sub-tabs. Each initializer builds its
' shared lookup column arrays or lookup table once, guarded by an Is Nothing check. It then hands
' the header, parties, transports, certificate or items objects to a control and calls that
' control's Bind_Controls. Leaving a party sub-tab validates that page and rebuilds its role
' entries in mobjCertificateOfOrigin.Parties from the control. All item controls share the single
' BindingSource mbsItems, so ItemsInitialize must run before the tariff and certificate
' initializers.
Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.Others
Imports CalnoRix.Windows.Control.QuareVel
Imports CalnoRix.Reports

Imports TradEConnectDC
Imports QuareVel.Business.Rules
Imports QuareVel.UC

Partial Public Class frmCertificateOfOriginDeclaration
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' One declaration-field object is handed to most party and item controls, so they all share
    ''' it. WithEvents lets other parts of the class handle its events with Handles clauses.
    ''' </summary>
    Private WithEvents mobjDeclarationField As QuareVel.Business.Rules.DeclarationField

    ''' <summary>
    ''' The single BindingSource over the items collection. Every item control receives this same
    ''' instance, so they all follow one current item. It is created once and later reloads only
    ''' swap its DataSource.
    ''' </summary>
    Private WithEvents mbsItems As System.Windows.Forms.BindingSource

#Region "Tab 1 Parties Tab Control"

#Region "Methods"

    ''' <summary>
    ''' Routes a party sub-tab index to its initializer: 0 to the declarant page, 1 to outward
    ''' carrier, 2 to freight forwarder and 3 to manufacturer. Any other index does nothing. For
    ''' example, index 2 passes only the header and parties, and the transports and certificate
    ''' arguments go unused for that page.
    ''' </summary>
    Private Sub DoPartyTab(ByRef iPartyTab As Integer, ByRef objParties As QuareVel.UC.Parties, ByVal objHeader As QuareVel.UC.Header, ByVal objTransports As QuareVel.UC.Transports, ByVal objCertificate As QuareVel.UC.Certificate)
        Try
            Select Case iPartyTab
                Case 0
                    Call PartyTab1Initialize(objHeader, objParties)
                Case 1
                    Call PartyTab2Initialize(objHeader, objParties, objTransports)
                Case 2
                    Call PartyTab3Initialize(objHeader, objParties)
                Case 3
                    Call PartyTab4Initialize(objHeader, objParties, objTransports, objCertificate)

            End Select

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Binds the declarant page (Party011). It is the only party page that also receives the user
    ''' ID, which is taken from the status bar text.
    ''' </summary>
    Private Sub PartyTab1Initialize(ByVal objHeader As QuareVel.UC.Header, ByRef objParties As QuareVel.UC.Parties)
        Try

            ' Controls Initialization
            If mastrPartyTraderShortCode Is Nothing Then
                ' The three arrays hold the same three column names, each with a different one
                ' first: short code, CR number or company name. The same guarded block appears in
                ' every party initializer, so whichever tab is bound first creates the arrays and
                ' the other tabs reuse them.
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

            ' All inputs are assigned first and Bind_Controls is called last, so binding runs with
            ' this call's header and parties rather than ones left over from an earlier load.
            Party011.PermitHeader = objHeader
            Party011.PermitParties = objParties
            Party011.PartyShortCodeDataString = mastrPartyTraderShortCode
            Party011.PartyCRNumberDataString = mastrPartyTraderCRNumber
            Party011.PartyNameDataString = mastrPartyTraderName1
            Party011.UserID = tsStatusUserID.Text
            Party011.DeclarationField = mobjDeclarationField
            Party011.Bind_Controls()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Binds the outward carrier, exporter and consignee page (Party02D1). Unlike the declarant
    ''' page, it also receives the transports object and gets no user ID.
    ''' </summary>
    Private Sub PartyTab2Initialize(ByVal objHeader As QuareVel.UC.Header, ByRef objParties As QuareVel.UC.Parties, ByVal objTransports As QuareVel.UC.Transports)
        Try
            ' Controls Initialization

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

            Party02D1.PermitHeader = objHeader
            Party02D1.PermitParties = objParties
            Party02D1.PermitTransports = objTransports
            Party02D1.PartyShortCodeDataString = mastrPartyTraderShortCode
            Party02D1.PartyCRNumberDataString = mastrPartyTraderCRNumber
            Party02D1.PartyNameDataString = mastrPartyTraderName1
            Party02D1.DeclarationField = mobjDeclarationField
            Party02D1.Bind_Controls()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Binds the freight forwarder page (Party061) with only the header, parties and the three
    ''' lookup arrays. No declaration field is assigned here.
    ''' </summary>
    Private Sub PartyTab3Initialize(ByVal objHeader As QuareVel.UC.Header, ByRef objParties As QuareVel.UC.Parties)
        Try
            ' Controls Initialization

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

    ''' <summary>
    ''' Binds the manufacturer page (Party041). Besides the header and parties, it is given the
    ''' certificate object.
    ''' </summary>
    Private Sub PartyTab4Initialize(ByVal objHeader As QuareVel.UC.Header, ByRef objParties As QuareVel.UC.Parties, ByVal objTransports As QuareVel.UC.Transports, ByVal objCertificate As QuareVel.UC.Certificate)
        Try
            ' Controls Initialization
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

            Party041.PermitHeader = objHeader
            Party041.PermitParties = objParties
            Party041.PermitCertificate = objCertificate
            Party041.PartyShortCodeDataString = mastrPartyTraderShortCode
            Party041.PartyCRNumberDataString = mastrPartyTraderCRNumber
            Party041.PartyNameDataString = mastrPartyTraderName1
            Party041.Bind_Controls()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub


#Region "tabParty Events"
    Private Sub tabParty_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabParty.SelectedIndexChanged

        ' Static locals keep the previously selected page across events, but they are set once, on
        ' the first event, from the already-changed selection. On that first call the index
        ' therefore matches the current one, and the Else branch runs. For example, opening on tab
        ' 0 and clicking tab 2 stores 2, validates tab 0 through the Else branch, then initializes
        ' tab 2.
        Static iSelectedTabIndex As Integer = tabParty.SelectedIndex
        Static strSelectedTabName As String = tabParty.SelectedTab.Name

        Try
            ' The page being left is identified by its stored Name, not its index. Renaming a tab
            ' page in the designer silently drops its validation and party refresh.
            If tabParty.SelectedIndex <> iSelectedTabIndex Then
                ' Remove TAB selected Index

                Select Case strSelectedTabName

                    ' The left page is validated, and its result picks the page icon: True shows
                    ' image 0 and False shows no image (-1). The flag is reset afterwards so no
                    ' later check reads a stale value.
                    Case "tpgDeclarantParties"

                        ' Required / Mandatory validation
                        mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(iSelectedTabIndex))

                        If mbolRequiredMandatory Then
                            Me.tabParty.TabPages(iSelectedTabIndex).ImageIndex = 0
                        Else
                            Me.tabParty.TabPages(iSelectedTabIndex).ImageIndex = -1
                        End If
                        mbolRequiredMandatory = False


                        ' Party entries are keyed by JobNumber, CRNumber and UserID concatenated,
                        ' followed by a two-letter role code. With job "J1", CR "C9" and user "U",
                        ' the declarant key is "J1C9UDT". Both roles are removed and then re-added
                        ' only if the control holds them, so a role the user cleared disappears
                        ' and a kept one is never duplicated.
                        If mobjCertificateOfOrigin.Parties.Count <> 0 Then
                            mobjCertificateOfOrigin.Parties.RemoveItem(mobjCertificateOfOrigin.Header.JobNumber & mobjCertificateOfOrigin.Header.CRNumber & mobjCertificateOfOrigin.Header.UserID & "DT")
                            mobjCertificateOfOrigin.Parties.RemoveItem(mobjCertificateOfOrigin.Header.JobNumber & mobjCertificateOfOrigin.Header.CRNumber & mobjCertificateOfOrigin.Header.UserID & "AE")
                        End If

                        ' JIRA TRADEPLUS-31 [Issue Name]- Invalid Trader/Manufacturer data displayed in 'New' mode
                        If Party011.PermitPartyDeclarant Is Nothing = False Then mobjCertificateOfOrigin.Parties.Add(Party011.PermitPartyDeclarant)
                        ' The declaring party (key suffix "AE") is re-added independently of the
                        ' declarant, so either may be present without the other.
                        If Party011.PermitPartyDeclaring Is Nothing = False Then mobjCertificateOfOrigin.Parties.Add(Party011.PermitPartyDeclaring)

                    ' Leaving the outward carrier page refreshes three roles: carrier "CA",
                    ' exporter "EX" and consignee "CN", all taken from Party02D1.
                    Case "tpgOutwardCarrierParties"

                        ' Required / Mandatory validation
                        mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(iSelectedTabIndex))

                        If mbolRequiredMandatory Then
                            Me.tabParty.TabPages(iSelectedTabIndex).ImageIndex = 0
                        Else
                            Me.tabParty.TabPages(iSelectedTabIndex).ImageIndex = -1
                        End If
                        mbolRequiredMandatory = False

                        ' The Count check only skips the removals when the collection is empty.
                        ' The re-adds below run either way.
                        If mobjCertificateOfOrigin.Parties.Count <> 0 Then
                            mobjCertificateOfOrigin.Parties.RemoveItem(mobjCertificateOfOrigin.Header.JobNumber & mobjCertificateOfOrigin.Header.CRNumber & mobjCertificateOfOrigin.Header.UserID & "CA")
                            mobjCertificateOfOrigin.Parties.RemoveItem(mobjCertificateOfOrigin.Header.JobNumber & mobjCertificateOfOrigin.Header.CRNumber & mobjCertificateOfOrigin.Header.UserID & "EX")
                            mobjCertificateOfOrigin.Parties.RemoveItem(mobjCertificateOfOrigin.Header.JobNumber & mobjCertificateOfOrigin.Header.CRNumber & mobjCertificateOfOrigin.Header.UserID & "CN")
                        End If

                        ' JIRA TRADEPLUS-31 [Issue Name]- Invalid Trader/Manufacturer data displayed in 'New' mode
                        If Party02D1.PermitPartyOutCarrier Is Nothing = False Then mobjCertificateOfOrigin.Parties.Add(Party02D1.PermitPartyOutCarrier)
                        If Party02D1.PermitPartyExporter Is Nothing = False Then mobjCertificateOfOrigin.Parties.Add(Party02D1.PermitPartyExporter)
                        If Party02D1.PermitPartyConsignee Is Nothing = False Then mobjCertificateOfOrigin.Parties.Add(Party02D1.PermitPartyConsignee)

                    ' Leaving the freight forwarder page refreshes only the "FW" role from
                    ' Party061.
                    Case "tpgFreightForwarderParties"

                        ' Required / Mandatory validation

                        mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(iSelectedTabIndex))

                        If mbolRequiredMandatory Then
                            Me.tabParty.TabPages(iSelectedTabIndex).ImageIndex = 0
                        Else
                            Me.tabParty.TabPages(iSelectedTabIndex).ImageIndex = -1
                        End If
                        mbolRequiredMandatory = False

                        If mobjCertificateOfOrigin.Parties.Count <> 0 Then
                            mobjCertificateOfOrigin.Parties.RemoveItem(mobjCertificateOfOrigin.Header.JobNumber & mobjCertificateOfOrigin.Header.CRNumber & mobjCertificateOfOrigin.Header.UserID & "FW")
                        End If

                        ' JIRA TRADEPLUS-31 [Issue Name]- Invalid Trader/Manufacturer data displayed in 'New' mode
                        If Party061.PermitPartyFreightForwarder Is Nothing = False Then mobjCertificateOfOrigin.Parties.Add(Party061.PermitPartyFreightForwarder)

                    ' Leaving the manufacturer page refreshes only the "MF" role from Party041.
                    Case "tpgManufacturerParties"

                        ' Required / Mandatory validation

                        mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(iSelectedTabIndex))

                        If mbolRequiredMandatory Then
                            Me.tabParty.TabPages(iSelectedTabIndex).ImageIndex = 0
                        Else
                            Me.tabParty.TabPages(iSelectedTabIndex).ImageIndex = -1
                        End If
                        mbolRequiredMandatory = False

                        If mobjCertificateOfOrigin.Parties.Count <> 0 Then
                            mobjCertificateOfOrigin.Parties.RemoveItem(mobjCertificateOfOrigin.Header.JobNumber & mobjCertificateOfOrigin.Header.CRNumber & mobjCertificateOfOrigin.Header.UserID & "MF")
                        End If

                        ' JIRA TRADEPLUS-31 [Issue Name]- Invalid Trader/Manufacturer data displayed in 'New' mode
                        If Party041.PermitPartyManufacturer Is Nothing = False Then mobjCertificateOfOrigin.Parties.Add(Party041.PermitPartyManufacturer)

                End Select

            Else

                ' Required / Mandatory validation

                mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages(0))

                ' This branch handles the first event, where the stored index equals the new one.
                ' It always treats tab 0 as the page being left, so declarant validation and the
                ' "DT"/"AE" refresh run even when the user never visited tab 0.
                If mbolRequiredMandatory Then
                    Me.tabParty.TabPages(0).ImageIndex = 0
                Else
                    Me.tabParty.TabPages(0).ImageIndex = -1
                End If
                mbolRequiredMandatory = False

                ' Same removal and re-add of the declarant roles as in the tpgDeclarantParties
                ' case, keeping the two paths consistent.
                If mobjCertificateOfOrigin.Parties.Count <> 0 Then
                    mobjCertificateOfOrigin.Parties.RemoveItem(mobjCertificateOfOrigin.Header.JobNumber & mobjCertificateOfOrigin.Header.CRNumber & mobjCertificateOfOrigin.Header.UserID & "DT")
                    mobjCertificateOfOrigin.Parties.RemoveItem(mobjCertificateOfOrigin.Header.JobNumber & mobjCertificateOfOrigin.Header.CRNumber & mobjCertificateOfOrigin.Header.UserID & "AE")
                End If

                ' JIRA TRADEPLUS-31 [Issue Name]- Invalid Trader/Manufacturer data displayed in 'New' mode
                If Party011.PermitPartyDeclarant Is Nothing = False Then mobjCertificateOfOrigin.Parties.Add(Party011.PermitPartyDeclarant)
                If Party011.PermitPartyDeclaring Is Nothing = False Then mobjCertificateOfOrigin.Parties.Add(Party011.PermitPartyDeclaring)

            End If

            ' Initialize New tab
            If tabParty.SelectedIndex <> 0 Then
                ' Only pages 1 to 3 are bound on entry, and they are re-bound on every visit.
                ' Wrapping SelectedIndex in parentheses passes a copy to the ByRef parameter, so
                ' DoPartyTab cannot change the tab control's index.
                Call DoPartyTab((tabParty.SelectedIndex), mobjCertificateOfOrigin.Parties, mobjCertificateOfOrigin.Header, mobjCertificateOfOrigin.Transports, mobjCertificateOfOrigin.Certificate)
            End If

            ' Store Last Tab Info
            iSelectedTabIndex = tabParty.SelectedIndex
            ' These lines are skipped when an exception is thrown earlier in the Try. The stored
            ' page then stays unchanged, and the next switch processes the same old page again.
            strSelectedTabName = tabParty.SelectedTab.Name

        Catch ex As Exception
            ' Errors are reported and not rethrown, so the tab change itself stands. The no-prompt
            ' log runs only for users in the Windows Administrator role, while the database log
            ' runs for everyone.
            MessageBox.Show("TradEConnect Error:tabParty_SelectedIndexChanged " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

#End Region

#End Region

#End Region

#Region "Tab 2 Documents Tab Control"

#Region "Methods"

    ''' <summary>
    ''' Loads the supporting-document type list once and binds Document01A1 to it. Each of the three
    ''' cache stages (data access object, DataSet, table) has its own Is Nothing check, so a stage
    ''' already filled is never rebuilt.
    ''' </summary>
    Private Sub DocumentsInitialize(ByVal objHeader As QuareVel.UC.Header, ByVal objSupportingDocRefs As QuareVel.UC.SupportingDocRefs)
        Try
            If mdaSupportingDocumentType Is Nothing Then
                ' Load Supporting Documents Type
                mdaSupportingDocumentType = New CalnoRix.Utilities.CalnoRixDataAccess
                ' The file name is joined to mstrXMLPath by plain concatenation, so any folder
                ' separator must already be part of mstrXMLPath.
                mdaSupportingDocumentType.XMLFileName = mstrXMLPath & ("SupportingDocumentType.xml")
            End If

            If mdsSupportingDocumentType Is Nothing Then
                mdsSupportingDocumentType = mdaSupportingDocumentType.GetData
            End If

            If mtblSupportingDocumentType Is Nothing Then
                ' Only the first table of the loaded DataSet is used as the document type source.
                mtblSupportingDocumentType = mdsSupportingDocumentType.Tables(0)
            End If

            Document01A1.PermitHeader = objHeader
            Document01A1.PermitSupportDocRefs = objSupportingDocRefs
            Document01A1.DocumentTypeDataTable = mtblSupportingDocumentType
            Document01A1.Bind_Controls()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#End Region

#Region "Tab 3 Items Tab Control"

#Region "Control 3.1 ItemList"

    ''' <summary>
    ''' After an item is duplicated, the position-changed handler is called directly with mbsItems.
    ''' A BindingSource raises PositionChanged only when the position actually moves, so without
    ''' this call the item controls would not refresh when the current index stays the same.
    ''' </summary>
    Private Sub ItemList1_DuplicateItemClicked() Handles ItemList1.DuplicateItemClicked
        Call mbsItems_PositionChanged(mbsItems, EventArgs.Empty)
    End Sub

#End Region

#Region "TabItem Methods"

    ''' <summary>
    ''' Stores the business objects in form fields, binds the item list and points all five item
    ''' controls at mbsItems. In Edit mode the tariff and certificate pages are bound straight away.
    ''' It always ends on item sub-tab 0 with the general information page bound.
    ''' </summary>
    Private Sub ItemsInitialize(ByRef objItems As QuareVel.UC.Items, ByVal objHeader As QuareVel.UC.Header, ByVal objTransports As QuareVel.UC.Transports, ByVal objParties As QuareVel.UC.Parties, ByVal objCertificate As QuareVel.UC.Certificate)
        Try
            mobjHeader = objHeader
            mobjTransports = objTransports
            mobjParties = objParties
            mobjCertificate = objCertificate

            ' Controls Initialization 

            If mastrUnitOfMeasurement Is Nothing Then
                ' Unit-of-measurement columns are code then description. This array is built only
                ' here, and the tariff and certificate initializers later pass it on, so those
                ' initializers depend on this method running first.
                ReDim mastrUnitOfMeasurement(1)
                mastrUnitOfMeasurement(0) = "UOM_Code"
                mastrUnitOfMeasurement(1) = "UOM_Description"
            End If

            ' Reusing the existing BindingSource keeps every reference the item controls already
            ' hold valid when another items collection is loaded. Only the DataSource is replaced.
            If mbsItems Is Nothing Then
                mbsItems = New BindingSource
                mbsItems.DataSource = objItems
            Else
                mbsItems.DataSource = objItems
            End If

            ItemList1.PermitBindingSourceItems = mbsItems
            ItemList1.DeclarationField = mobjDeclarationField
            ItemList1.PermitHeader = objHeader
            ItemList1.Bind_Controls()

            ' The list is bound before moving to the first row, so the sub-controls attached next
            ' start on the first item.
            mbsItems.MoveFirst()

            Item01B1.ItemsBindingSource = mbsItems
            Item021.ItemsBindingSource = mbsItems
            Item101.ItemsBindingSource = mbsItems
            Item111.ItemsBindingSource = mbsItems
            Item121.ItemsBindingSource = mbsItems

            Item01B1.DeclarationField = mobjDeclarationField
            Item01B1.PermitHeader = objHeader
            ' Each item control gets its declaration field and header before Check_State_Fields
            ' runs, so the state check sees the current inputs.
            Item01B1.Check_State_Fields()

            Item021.DeclarationField = mobjDeclarationField
            Item021.PermitHeader = objHeader
            Item021.Check_State_Fields()

            Item101.DeclarationField = mobjDeclarationField
            Item101.PermitHeader = objHeader
            Item101.PermitCertificate = objCertificate
            Item101.Check_State_Fields()

            ' Item111 receives only the header here and gets no state check, unlike the other item
            ' controls.
            Item111.PermitHeader = objHeader

            Item121.DeclarationField = mobjDeclarationField
            Item121.PermitHeader = objHeader
            Item121.PermitCertificate = objCertificate
            Item121.Check_State_Fields()

            ' For "Edit" records the tariff and certificate pages are bound immediately. For any
            ' other record type they are bound only when DoItemTab is called with index 1 or 2.
            Select Case mstrRecordType

                Case "Edit"

                    Call ItemTariffInitialize(objHeader)
                    Call ItemCertificateInitialize(objHeader, objCertificate)

                Case Else

                    ' Do Nothing

            End Select

            tabItem.SelectTab(0)

            ' The general information page is bound explicitly after selecting tab 0, so it is
            ' bound whatever the record type and without relying on a selection event.
            Call DoItemTab(0, objHeader, objTransports, objCertificate)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Routes an item sub-tab index to its initializer: 0 to general information, 1 to tariff and 2
    ''' to certificate details. Any other index is ignored. Index 1, for example, uses only the
    ''' header.
    ''' </summary>
    Private Sub DoItemTab(ByVal iItemTab As Integer, ByVal objHeader As QuareVel.UC.Header, ByVal objTransports As QuareVel.UC.Transports, ByVal objCertificate As QuareVel.UC.Certificate)
        Try
            Select Case iItemTab

                Case 0
                    Call ItemGeneralInfoInitialize(objHeader, objTransports)

                Case 1
                    Call ItemTariffInitialize(objHeader)

                Case 2
                    Call ItemCertificateInitialize(objHeader, objCertificate)


            End Select

        Catch ex As Exception
            Throw ex
        End Try
    End Sub


#Region "Control 3.2 General Information"

    Private Sub ItemGeneralInfoInitialize(ByVal objHeader As QuareVel.UC.Header, ByVal objTransports As QuareVel.UC.Transports)
        Try
            ' The two HS arrays list the same four columns with a different key column first
            ' (short code or HS code), and the country array is code then name. All three are
            ' built once and shared.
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
            Item01B1.DeclarationField = mobjDeclarationField
            ' Nothing is passed here, unlike the tariff and certificate binds. Item01B1 already
            ' received mbsItems through ItemsBindingSource in ItemsInitialize.
            Item01B1.Bind_Controls(Nothing)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Control 3.3 Tariff Info"

    ''' <summary>
    ''' Binds the tariff page to mbsItems with the form's calculator and the
    ''' declaration-field-changed object. The on-form calculator control then gets the header's
    ''' message type and the same calculator instance, so both work on one calculator.
    ''' </summary>
    Private Sub ItemTariffInitialize(ByVal objHeader As QuareVel.UC.Header)
        Try
            Item021.PermitHeader = objHeader
            Item021.Calculator = mobjCalculator
            Item021.UnitOfMeasurementDataString = mastrUnitOfMeasurement
            Item021.DeclarationField = mobjDeclarationField
            Item021.DeclarationFieldChanged = mobjDeclarationFieldChanged
            Item021.Bind_Controls(mbsItems)

            CalnoRixCalculator1.PermitHeaderMessageType = objHeader.MessageType
            CalnoRixCalculator1.Calculator = mobjCalculator

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Control 3.4 Certificate Details"

    ''' <summary>
    ''' Binds the three certificate detail controls to mbsItems. The textile category columns (code,
    ''' country, description) are built once, and the unit-of-measurement array comes from
    ''' ItemsInitialize.
    ''' </summary>
    Private Sub ItemCertificateInitialize(ByVal objHeader As QuareVel.UC.Header, ByVal objCertificate As QuareVel.UC.Certificate)
        Try
            If mstrTextileCategoryCode Is Nothing Then
                ReDim mstrTextileCategoryCode(2)
                mstrTextileCategoryCode(0) = "Category_Code"
                mstrTextileCategoryCode(1) = "Country"
                mstrTextileCategoryCode(2) = "Desc_1"
            End If


            Item101.PermitHeader = objHeader
            Item101.UnitOfMeasurementDataString = mastrUnitOfMeasurement
            Item101.Bind_Controls(mbsItems)

            Item111.PermitHeader = objHeader
            Item111.Bind_Controls(mbsItems)

            Item121.PermitHeader = objHeader
            Item121.PermitCertificate = objCertificate
            ' Item121 reuses the HS-code column array that ItemGeneralInfoInitialize builds,
            ' alongside its own textile category and unit arrays.
            Item121.HSCodeDataString = mastrHSCode
            Item121.TextileCategoryCodeDataString = mstrTextileCategoryCode
            Item121.UnitOfMeasurementDataString = mastrUnitOfMeasurement
            Item121.Bind_Controls(mbsItems)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#End Region

#End Region


End Class
