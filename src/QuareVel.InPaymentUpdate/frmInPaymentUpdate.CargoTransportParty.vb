' Binds the in-payment update form's cargo, container, transport, party, document and invoice user
' controls to the permit objects and to lookup tables read from XML files under mstrXMLPath. Each
' Initialize method first fills any form-level cache that is still Nothing (data access object,
' its dataset, that dataset's first table, and column-name arrays), so later calls reuse what an
' earlier call built, and then hands the permit objects to its controls before calling
' Bind_Controls. Party and invoice tabs are routed by index through DoPartyTab and DoInvoiceTab.
' tabParty_SelectedIndexChanged copies the parties edited on the tab being left back into
' mobjInPaymentUpdate.InPayment.Parties before it binds the newly selected tab. The Initialize
' methods rethrow failures to their caller, while the tab handler shows and logs them itself.
Imports QuareVel.ClassModules
Imports QuareVel.BusinessRulesLayer

Imports CalnoRix.Windows.Control.QuareVel
Imports CalnoRix.Utilities

Imports TradEConnectShared
Imports TradEConnectUC

Partial Public Class frmInPaymentUpdate
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Prepares the two cargo controls and the container control; objCargo and
    ''' objCargoTransportEquipments are passed ByRef, but this method only sets properties on them
    ''' and never reassigns the references.
    ''' </summary>
    Private Sub CargoInitialize _
        (ByRef objCargo As QuareVel.UC.Cargo _
        , ByRef objCargoTransportEquipments As QuareVel.UC.CargoTransportEquipments _
        , ByVal objHeader As QuareVel.UC.Header _
        , ByVal objItems As QuareVel.UC.Items)
        Try
            ' Trim of Nothing yields an empty string, so a blank or missing CR number both count
            ' as a cargo with no identity yet; only then are the job number, CR number and user ID
            ' copied from the header, and a cargo that already has a CR number keeps all three of
            ' its own values.
            If Len(Trim(objCargo.CRNumber)) = 0 Then
                objCargo.CRNumber = objHeader.CRNumber
                objCargo.JobNumber = objHeader.JobNumber
                objCargo.UserID = objHeader.UserID
            End If

            'Code Type
            If mdaCargoPackingType Is Nothing Then
                ' The cache is built in three steps (data access object, dataset, first table),
                ' and each step is checked on its own so a partly filled cache resumes where it
                ' stopped; only Tables(0) of the loaded XML is used.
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
                ' ReDim with upper bound 1 gives two elements, indices 0 and 1, so this array
                ' names exactly two columns of the packing-type table.
                ReDim mastrCargoPackingType(1)
                mastrCargoPackingType(0) = "Code"
                mastrCargoPackingType(1) = "Description"
            End If

            'Por Code Shortcode
            If mastrSingaporePlaceShortCode Is Nothing Then
                ' The three place arrays list the same place columns, each led by a different
                ' column (short code, place code, description) to match the three place lookup
                ' fields of Cargo01A1; upper bound 3 gives four entries here and upper bound 2
                ' gives three in the next two.
                ReDim mastrSingaporePlaceShortCode(3)
                mastrSingaporePlaceShortCode(0) = "Inhouse_Short_Code"
                mastrSingaporePlaceShortCode(1) = "Place_Code"
                mastrSingaporePlaceShortCode(2) = "Place_Description"
                mastrSingaporePlaceShortCode(3) = "Place_Name_Address_1"
            End If
            'Por Code
            If mastrSingaporePlaceCode Is Nothing Then
                ReDim mastrSingaporePlaceCode(2)
                mastrSingaporePlaceCode(0) = "Place_Code"
                mastrSingaporePlaceCode(1) = "Place_Description"
                mastrSingaporePlaceCode(2) = "Place_Name_Address_1"
            End If
            'Por Name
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

            'Code Type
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

            'Code Type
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

            'Cargo01
            Cargo01A1.PermitHeader = objHeader
            ' Cargo01A1 receives its permit objects, the packing-type table with its column names,
            ' the three place column arrays and mobjDeclarationField, and Bind_Controls is called
            ' only once all of these are assigned.
            Cargo01A1.PermitCargo = objCargo
            Cargo01A1.PermitItems = objItems
            Cargo01A1.CargoPackingTypeDataTable = mtblCargoPackingType
            Cargo01A1.CargoPackingTypeDataString = mastrCargoPackingType
            Cargo01A1.SingaporePlaceShortCodeDataString = mastrSingaporePlaceShortCode
            Cargo01A1.SingaporePlaceCodeDataString = mastrSingaporePlaceCode
            Cargo01A1.SingaporePlaceDescriptionDataString = mastrSingaporePlaceDescription
            Cargo01A1.DeclarationField = mobjDeclarationField
            Cargo01A1.Bind_Controls()

            'Cargo02
            Cargo02A1.PermitHeader = objHeader
            ' Cargo02A1 takes only the permit objects and the declaration field, with no lookup
            ' tables.
            Cargo02A1.PermitCargo = objCargo
            Cargo02A1.PermitItems = objItems
            Cargo02A1.DeclarationField = mobjDeclarationField
            Cargo02A1.Bind_Controls()

            'Cargo04
            Container1.PermitHeader = objHeader
            Container1.PermitCargo = objCargo
            ' Container1 receives the equipment collection passed in, plus the container type and
            ' size tables, which are given without column-name arrays.
            Container1.PermitContainers = objCargoTransportEquipments
            Container1.ContainerTypeDataTable = mtblContainerType
            Container1.ContainerSizeDataTable = mtblContainerSize
            Container1.DeclarationField = mobjDeclarationField
            Container1.Bind_Controls()
        Catch ex As Exception
            ' Failures are rethrown so the caller that started form initialization decides how to
            ' report them.
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Picks or creates the inward transport record in mobjInTransport and binds the three inward
    ''' transport controls to it along with the transport-mode, port and place lookups.
    ''' </summary>
    Private Sub TransportInitialize _
        (ByRef objTransports As QuareVel.UC.Transports _
        , ByVal objHeader As QuareVel.UC.Header _
        , ByVal objParties As QuareVel.UC.Parties _
        , ByVal objCargo As QuareVel.UC.Cargo)
        Try
            'Transport
            If objTransports.Count <> 0 Then
                If objHeader Is Nothing Then

                End If
                ' The lookup key joins job number, CR number and user ID with the suffix "in"; for
                ' job "J1", CR "C2" and user "U3" the key is "J1C2U3in". The header is
                ' dereferenced here even when it is Nothing.
                mobjInTransport = objTransports.GetItem(objHeader.JobNumber + objHeader.CRNumber + objHeader.UserID + "in")
            Else
                ' With an empty collection a fresh Transport is built instead of looked up, and it
                ' is filled from the header only where its own fields are blank.
                mobjInTransport = New QuareVel.UC.Transport

                ' These checks call .Trim directly on the new object's string properties, so they
                ' need the Transport constructor to leave JobNumber, CRNumber, UserID and
                ' Direction non-Nothing.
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
                ' A sequence number of 0 means unset, and the new record starts at 1.
                If mobjInTransport.SequenceNumber = 0 Then
                    mobjInTransport.SequenceNumber = 1
                End If
            End If

            ' InTransport011 gets the transport record before the lookups are loaded; its
            ' remaining inputs are assigned further down, before its Bind_Controls call.
            InTransport011.PermitTransport = mobjInTransport
            'Mode Of Transport
            If mdaTransportMode Is Nothing Then
                ' Transport modes are cached in the same three-step way as the cargo lookups, and
                ' the two-element array names the code and description columns.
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

            'Port Code
            If mastrInternationalPortCode Is Nothing Then
                ' The port arrays hold the same two columns in opposite order, one for the port
                ' code field and one for the port name field.
                ReDim mastrInternationalPortCode(1)
                mastrInternationalPortCode(0) = "Port_Code"
                mastrInternationalPortCode(1) = "Port_Name"
            End If
            'Port Name
            If mastrInternationalPortName Is Nothing Then
                ReDim mastrInternationalPortName(1)
                mastrInternationalPortName(0) = "Port_Name"
                mastrInternationalPortName(1) = "Port_Code"
            End If

            'Por Code Shortcode
            If mastrSingaporePlaceShortCode Is Nothing Then
                ' These place arrays are shared with CargoInitialize; whichever of the two methods
                ' runs first builds them, and the other finds them already set and reuses them.
                ReDim mastrSingaporePlaceShortCode(3)
                mastrSingaporePlaceShortCode(0) = "Inhouse_Short_Code"
                mastrSingaporePlaceShortCode(1) = "Place_Code"
                mastrSingaporePlaceShortCode(2) = "Place_Description"
                mastrSingaporePlaceShortCode(3) = "Place_Name_Address_1"
            End If
            'Por Code
            If mastrSingaporePlaceCode Is Nothing Then
                ReDim mastrSingaporePlaceCode(2)
                mastrSingaporePlaceCode(0) = "Place_Code"
                mastrSingaporePlaceCode(1) = "Place_Description"
                mastrSingaporePlaceCode(2) = "Place_Name_Address_1"
            End If
            'Por Name
            If mastrSingaporePlaceDescription Is Nothing Then
                ReDim mastrSingaporePlaceDescription(2)
                mastrSingaporePlaceDescription(0) = "Place_Description"
                mastrSingaporePlaceDescription(1) = "Place_Code"
                mastrSingaporePlaceDescription(2) = "Place_Name_Address_1"
            End If

            'Transport011
            InTransport011.PermitHeader = objHeader
            ' InTransport011 also gets the parties and cargo, and the port arrays are wired to its
            ' port-of-loading code and name fields.
            InTransport011.PermitParties = objParties
            InTransport011.PermitCargo = objCargo
            InTransport011.TransportModeCodeDataTable = mtblTransportMode
            InTransport011.TransportModeCodeDataString = mastrTransportMode
            InTransport011.PortOfLoadingCodeDataString = mastrInternationalPortCode
            InTransport011.PortOfLoadingNameDataString = mastrInternationalPortName
            InTransport011.DeclarationField = mobjDeclarationField
            InTransport011.Bind_Controls()
            'Transport01A1
            InTransport01A1.PermitHeader = objHeader
            ' InTransport01A1 and InTransport021 are handed the same mobjInTransport reference as
            ' InTransport011.
            InTransport01A1.PermitCargo = objCargo
            InTransport01A1.PermitTransport = mobjInTransport
            InTransport01A1.DeclarationField = mobjDeclarationField
            InTransport01A1.Bind_Controls()
            'Transport021
            InTransport021.PermitHeader = objHeader
            InTransport021.PermitCargo = objCargo
            InTransport021.PermitTransport = mobjInTransport
            InTransport021.DeclarationField = mobjDeclarationField
            InTransport021.Bind_Controls()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Seeds the three party controls from objParties, then binds the party tabs. Party011 and
    ''' Party031 get the declaration field and run Check_State_Fields before GetParty, while
    ''' Party061 gets only the header.
    ''' </summary>
    Private Sub PartyInitialize _
        (ByRef objParties As QuareVel.UC.Parties _
        , ByVal objHeader As QuareVel.UC.Header _
        , ByVal objTransports As QuareVel.UC.Transports)
        Try
            'Party011
            Party011.DeclarationField = mobjDeclarationField
            Party011.PermitHeader = objHeader
            Party011.Check_State_Fields()
            Party011.GetParty(objParties)
            'Party031
            Party031.DeclarationField = mobjDeclarationField
            Party031.PermitHeader = objHeader
            Party031.PermitTransports = objTransports
            Party031.Check_State_Fields()
            Party031.GetParty(objParties)
            'Party061
            Party061.PermitHeader = objHeader
            Party061.GetParty(objParties)

            ' In "Edit" mode tabs 2 and 3 are bound here and then again by the DoPartyTab calls
            ' below. Traced out, Edit mode runs each of PartyTab1, PartyTab2 and
            ' PartyTab3Initialize twice, and any other mode runs PartyTab1Initialize twice and the
            ' other two once each.
            Select Case mstrRecordType
                Case "Edit"
                    PartyTab2Initialize(objHeader, objParties, objTransports)
                    PartyTab3Initialize(objHeader, objParties)
            End Select
            DoPartyTab(0, objParties, objHeader, objTransports)
            DoPartyTab(1, objParties, objHeader, objTransports)
            DoPartyTab(2, objParties, objHeader, objTransports)

            ' SelectTab(0) raises tabParty_SelectedIndexChanged when the selection actually moves,
            ' which saves the parties of the tab being left; tab 0 is then bound once more.
            tabParty.SelectTab(0)
            DoPartyTab(0, objParties, objHeader, objTransports)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Maps tab index 0, 1 or 2 to the matching PartyTabNInitialize, and any other index does
    ''' nothing; iPartyTab is declared ByRef but is only read.
    ''' </summary>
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
    ''' <summary>
    ''' Binds the first party tab control, Party011.
    ''' </summary>
    Private Sub PartyTab1Initialize _
        (ByVal objHeader As QuareVel.UC.Header _
        , ByRef objParties As QuareVel.UC.Parties)
        Try
            ' All three party tabs share the same three column arrays (short code, CR number and
            ' name, each listed first in turn); whichever tab method runs first creates them.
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
            ' Only Party011 receives a user ID, taken from the text shown in the status strip
            ' rather than from the header.
            Party011.UserID = Me.tsStatusUserID.Text
            Party011.DeclarationField = mobjDeclarationField
            Party011.Bind_Controls()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Binds Party031, which in addition to the shared column arrays also gets the transport
    ''' collection.
    ''' </summary>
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
    ''' <summary>
    ''' Binds Party061; unlike the other two party controls it is given no declaration field.
    ''' </summary>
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
    ''' <summary>
    ''' Static locals persist between calls and take their initial values on the first call, after
    ''' the selection has already changed. When the tab first moves from 0 to 1, both statics start
    ''' at index 1 and that tab's name, the index test finds no change, and the Else branch saves
    ''' tab 0 (the tab actually left).
    ''' </summary>
    Private Sub tabParty_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabParty.SelectedIndexChanged
        Static iPreviousIndex As Integer = Me.tabParty.SelectedIndex
        Static strPreviousTabName As String = Me.tabParty.SelectedTab.Name
        Try

            ' The tab being left is identified by its stored name, not its index, so the cases
            ' below follow the page names even if the tabs are reordered.
            If Me.tabParty.SelectedIndex <> iPreviousIndex Then
                Select Case strPreviousTabName
                    Case "tpgDeclarantParties"
                        ' A True result from RequiredMandatory puts image 0 on the tab being left
                        ' and False clears its image; the flag is reset afterwards so it carries
                        ' no value into the next check.
                        mbolRequiredMandatory = RequiredMandatory(Me.tabParty.TabPages.Item(iPreviousIndex))
                        If mbolRequiredMandatory = True Then
                            Me.tabParty.TabPages.Item(iPreviousIndex).ImageIndex = 0
                        Else
                            Me.tabParty.TabPages.Item(iPreviousIndex).ImageIndex = -1
                        End If
                        mbolRequiredMandatory = False
                        ' Party entries are keyed by job number, CR number, user ID and a role
                        ' code, so for header "J1","C2","U3" the keys are "J1C2U3DT" and
                        ' "J1C2U3AE". The old entries are removed before the control's current
                        ' ones are added, so the collection is replaced, not duplicated; removal
                        ' is skipped when the collection is empty.
                        If mobjInPaymentUpdate.InPayment.Parties.Count <> 0 Then
                            mobjInPaymentUpdate.InPayment.Parties.RemoveItem(mobjInPaymentUpdate.InPayment.Header.JobNumber & mobjInPaymentUpdate.InPayment.Header.CRNumber & mobjInPaymentUpdate.InPayment.Header.UserID & "DT")
                            mobjInPaymentUpdate.InPayment.Parties.RemoveItem(mobjInPaymentUpdate.InPayment.Header.JobNumber & mobjInPaymentUpdate.InPayment.Header.CRNumber & mobjInPaymentUpdate.InPayment.Header.UserID & "AE")
                        End If
                        If Party011.PermitPartyDeclarant IsNot Nothing Then
                            mobjInPaymentUpdate.InPayment.Parties.Add(Party011.PermitPartyDeclarant)
                        End If
                        If Party011.PermitPartyDeclaring IsNot Nothing Then
                            mobjInPaymentUpdate.InPayment.Parties.Add(Party011.PermitPartyDeclaring)
                        End If
                    Case "tpgInCarrierParties"
                        mbolRequiredMandatory = RequiredMandatory(Me.tabParty.TabPages.Item(iPreviousIndex))
                        If mbolRequiredMandatory = True Then
                            Me.tabParty.TabPages.Item(iPreviousIndex).ImageIndex = 0
                        Else
                            Me.tabParty.TabPages.Item(iPreviousIndex).ImageIndex = -1
                        End If
                        mbolRequiredMandatory = False
                        If mobjInPaymentUpdate.InPayment.Parties.Count <> 0 Then
                            ' This tab owns three role keys (CG, IM and CC), and each is removed
                            ' before Party031's importer, in-carrier and claimant parties are
                            ' re-added.
                            mobjInPaymentUpdate.InPayment.Parties.RemoveItem(mobjInPaymentUpdate.InPayment.Header.JobNumber & mobjInPaymentUpdate.InPayment.Header.CRNumber & mobjInPaymentUpdate.InPayment.Header.UserID & "CG")
                            mobjInPaymentUpdate.InPayment.Parties.RemoveItem(mobjInPaymentUpdate.InPayment.Header.JobNumber & mobjInPaymentUpdate.InPayment.Header.CRNumber & mobjInPaymentUpdate.InPayment.Header.UserID & "IM")
                            mobjInPaymentUpdate.InPayment.Parties.RemoveItem(mobjInPaymentUpdate.InPayment.Header.JobNumber & mobjInPaymentUpdate.InPayment.Header.CRNumber & mobjInPaymentUpdate.InPayment.Header.UserID & "CC")
                        End If
                        ' A party the control leaves as Nothing is not re-added, so clearing it on
                        ' screen removes it from the collection.
                        If Party031.PermitPartyImporter IsNot Nothing Then
                            mobjInPaymentUpdate.InPayment.Parties.Add(Party031.PermitPartyImporter)
                        End If
                        If Party031.PermitPartyInCarrier IsNot Nothing Then
                            mobjInPaymentUpdate.InPayment.Parties.Add(Party031.PermitPartyInCarrier)
                        End If
                        If Party031.PermitPartyClaimant IsNot Nothing Then
                            mobjInPaymentUpdate.InPayment.Parties.Add(Party031.PermitPartyClaimant)
                        End If
                    Case "tpgFreightForwarderParties"
                        mbolRequiredMandatory = RequiredMandatory(Me.tabParty.TabPages.Item(iPreviousIndex))
                        If mbolRequiredMandatory = True Then
                            Me.tabParty.TabPages.Item(iPreviousIndex).ImageIndex = 0
                        Else
                            Me.tabParty.TabPages.Item(iPreviousIndex).ImageIndex = -1
                        End If
                        mbolRequiredMandatory = False

                        If mobjInPaymentUpdate.InPayment.Parties.Count <> 0 Then
                            ' The freight forwarder tab owns the single key suffix FW.
                            mobjInPaymentUpdate.InPayment.Parties.RemoveItem(mobjInPaymentUpdate.InPayment.Header.JobNumber & mobjInPaymentUpdate.InPayment.Header.CRNumber & mobjInPaymentUpdate.InPayment.Header.UserID & "FW")
                        End If
                        If Party061.PermitPartyFreightForwarder IsNot Nothing Then
                            mobjInPaymentUpdate.InPayment.Parties.Add(Party061.PermitPartyFreightForwarder)
                        End If
                End Select

            Else
                ' An unchanged index is treated as leaving tab 0; on the first call this is the
                ' case traced above, and the declarant-tab save is repeated here.
                mbolRequiredMandatory = RequiredMandatory(Me.tabParty.TabPages.Item(0))
                If mbolRequiredMandatory = True Then
                    Me.tabParty.TabPages.Item(0).ImageIndex = 0
                Else
                    Me.tabParty.TabPages.Item(0).ImageIndex = -1
                End If
                mbolRequiredMandatory = False

                If mobjInPaymentUpdate.InPayment.Parties.Count <> 0 Then
                    mobjInPaymentUpdate.InPayment.Parties.RemoveItem(mobjInPaymentUpdate.InPayment.Header.JobNumber & mobjInPaymentUpdate.InPayment.Header.CRNumber & mobjInPaymentUpdate.InPayment.Header.UserID & "DT")
                    mobjInPaymentUpdate.InPayment.Parties.RemoveItem(mobjInPaymentUpdate.InPayment.Header.JobNumber & mobjInPaymentUpdate.InPayment.Header.CRNumber & mobjInPaymentUpdate.InPayment.Header.UserID & "AE")
                End If
                If Party011.PermitPartyDeclarant IsNot Nothing Then
                    mobjInPaymentUpdate.InPayment.Parties.Add(Party011.PermitPartyDeclarant)
                End If
                If Party011.PermitPartyDeclaring IsNot Nothing Then
                    mobjInPaymentUpdate.InPayment.Parties.Add(Party011.PermitPartyDeclaring)
                End If
            End If

            ' Tab 0 is not rebound on arrival; other tabs are rebound using the form's own
            ' InPayment header, parties and transports rather than any Initialize arguments.
            If Me.tabParty.SelectedIndex <> 0 Then
                ' The parentheses around SelectedIndex make it an expression, so it goes to the
                ' ByRef parameter as a copy and DoPartyTab cannot write back to the property.
                DoPartyTab((Me.tabParty.SelectedIndex), mobjInPaymentUpdate.InPayment.Parties, mobjInPaymentUpdate.InPayment.Header, mobjInPaymentUpdate.InPayment.Transports)
            End If

            ' The statics advance only when no exception occurs before this point; after a failure
            ' the next change still treats the older tab as the one left.
            iPreviousIndex = Me.tabParty.SelectedIndex
            strPreviousTabName = Me.tabParty.SelectedTab.Name
        Catch ex As Exception
            ' As an event handler this does not rethrow: it shows a message, writes to the local
            ' exception log only for users in the Administrator role, and records every error
            ' through the error database.
            MessageBox.Show("TradEConnect Error:tabParty_SelectedIndexChanged " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the supporting-document types once and the licence codes on every call, then binds
    ''' Document011.
    ''' </summary>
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

            'To Load the License Code
            mobjLicenseLinkHS = New TradEConnectDC.LicenseLinkHSDC
            If mobjHeader IsNot Nothing Then
                mdsLicenseLinkHS = mobjLicenseLinkHS.LoadLicenseCode
            Else
                mdsLicenseLinkHS = mobjLicenseLinkHS.LoadLicenseCode
            End If
            mobjLicenseLinkHS = Nothing
            ' Only the first table of the loaded dataset is given to the document control.
            mtblLicenseLinkHS = mdsLicenseLinkHS.Tables(0)

            'UC.Document01
            Document011.PermitHeader = objHeader
            ' Document011 receives the header, the licence and document-type tables, and the
            ' licence and supporting-document collections passed in.
            Document011.LicenseLinkHSDataTable = mtblLicenseLinkHS
            Document011.PermitLicences = objLicences
            Document011.PermitSupportDocRefs = objSupportingDocRefs
            Document011.DocumentTypeDataTable = mtblSupportingDocumentType
            Document011.Bind_Controls()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Creates one BindingSource over the invoice collection and gives it to the list and to the
    ''' three invoice controls, so they all follow the same current invoice.
    ''' </summary>
    Private Sub InvoicesInitialize _
        (ByRef objInvoices As QuareVel.UC.Invoices _
        , ByVal objHeader As QuareVel.UC.Header _
        , ByVal objCargo As QuareVel.UC.Cargo _
        , ByVal objItems As QuareVel.UC.Items)
        Try
            ' The BindingSource is created once; later calls only replace its DataSource, so
            ' controls that already hold mbsInvoices see the new collection without being
            ' reassigned.
            If mbsInvoices Is Nothing Then
                mbsInvoices = New BindingSource
                mbsInvoices.DataSource = objInvoices
            Else
                mbsInvoices.DataSource = objInvoices
            End If
            InvoiceList1.PermitBindingSourceInvoices = mbsInvoices
            InvoiceList1.DeclarationField = mobjDeclarationField
            InvoiceList1.Bind_Controls()
            ' MoveFirst is guarded by the count, so an empty list is left with no positioning;
            ' otherwise the first invoice becomes current for every control sharing the source.
            If mbsInvoices.Count <> 0 Then
                mbsInvoices.MoveFirst()
            End If

            Invoice011.InvoicesBindingSource = mbsInvoices

            Invoice021.InvoicesBindingSource = mbsInvoices
            Invoice021.PermitHeader = objHeader
            Invoice021.PermitCargo = objCargo
            ' Of the three invoice controls, only Invoice021 gets the header and cargo and runs
            ' Check_State_Fields; the other two get only the binding source here.
            Invoice021.Check_State_Fields()

            Invoice03A1.InvoicesBindingSource = mbsInvoices

            ' In "Edit" mode the details tab is bound here, and if the first invoice also has
            ' UseInvoiceIndicator set, DoInvoiceTab(1) binds it a second time.
            Select Case mstrRecordType
                Case "Edit"
                    InvoiceDetailsInitialize()
            End Select

            ' AndAlso stops before objInvoices(0) when the collection is Nothing or empty, so only
            ' a non-empty list has its first invoice's indicator read.
            If objInvoices IsNot Nothing AndAlso objInvoices.Count > 0 Then
                If objInvoices(0).UseInvoiceIndicator = True Then
                    DoInvoiceTab(1, objHeader, objCargo, objItems)
                Else
                End If
            End If
            ' The general-information tab is selected and bound last, with the header, cargo and
            ' items passed in.
            tabInvoice.SelectTab(0)
            DoInvoiceTab(0, objHeader, objCargo, objItems)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Maps invoice tab 0 to the general-information setup (which uses the header, cargo and items)
    ''' and tab 1 to the details setup (which takes no arguments); any other index does nothing.
    ''' </summary>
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
End Class
