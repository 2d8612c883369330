Imports CalnoRix.Utilities
Imports QuareVel.Business.Rules

''' <summary>
''' The form's shell: how frmMain, pnlMain and the explorers create it (New with the COODEC object,
''' RecordType, CRNumber, UserID, MailboxID, then Bind_Controls), the initialisers of the header,
''' certificate, transport and party tabs that Check_CertificateOfOrigin_CompleteIndicator runs,
''' and the main tab handler.
''' </summary>
Partial Public Class frmCertificateOfOriginDeclaration

    ''' <summary>The certificate whose ADD and TRA lines were last handed to Certificate041/051.</summary>
    Private mobjBoundCertificate As QuareVel.UC.Certificate

    Public Sub New(ByRef objCertificateOfOrigin As QuareVel.UC.CertificateOfOrigin)
        InitializeComponent()
        mobjCertificateOfOrigin = objCertificateOfOrigin
        mstrXMLPath = CalnoRixRegReader.getXMLDirectory
        mobjDeclarationField = New DeclarationField
        mobjDeclarationFieldChanged = New DeclarationFieldChanged
        mobjCalculator = New CalnoRix.Windows.Control.QuareVel.Calculator
        mbsItems = New BindingSource
        AddHandler mobjDeclarationField.StateChange, AddressOf State_Change
        AddHandler mbsItems.CurrentChanged, AddressOf mbsItems_CurrentChanged
        AddHandler mbsItems.PositionChanged, AddressOf mbsItems_PositionChanged
        AddHandler Me.FormClosing, AddressOf frmCertificateOfOriginDeclaration_FormClosing
    End Sub

    ''' <summary>"New" saves a new declaration and "Edit" updates the loaded one.</summary>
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

    ''' <summary>Shown in the status bar; it becomes the header's declarant ID.</summary>
    Public WriteOnly Property MailboxID() As String
        Set(ByVal value As String)
            mstrMailboxID = value
        End Set
    End Property

    ''' <summary>Fills the status bar and binds the header tab; Save waits for the confirmed declaration.</summary>
    Public Sub Bind_Controls()
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusMailboxID.Text = mstrMailboxID
        tsStatusDateFormat.Text = Date.Now.ToString
        mobjCertificateOfOrigin.TradeNetMessage.DateCreated = Date.Now
        mobjCertificateOfOrigin.Header.DeclarantID = mstrMailboxID
        HeaderInitialize(mobjCertificateOfOrigin.Header, mobjCertificateOfOrigin.Certificate)
        ChangeState_MenuItem("&Save", mobjCertificateOfOrigin.Header.DeclarationIndicator)
        tsbtnSave.Enabled = mobjCertificateOfOrigin.Header.DeclarationIndicator
    End Sub

    Private Sub HeaderInitialize(ByRef objHeader As QuareVel.UC.Header, ByVal objCertificate As QuareVel.UC.Certificate)
        If mtblDeclarationType Is Nothing Then
            mdaDeclarationType = New CalnoRixDataAccess With {.XMLFileName = mstrXMLPath & "COODeclarationType.xml"}
            mdsDeclarationType = mdaDeclarationType.GetData
            mtblDeclarationType = mdsDeclarationType.Tables(0)
            mastrDeclarationType = New String() {"Code", "Description"}
        End If
        If mastrPreviousPermitNumber Is Nothing Then mastrPreviousPermitNumber = New String() {"Permit_Number", "Job_Number"}

        Header01A1.PermitHeader = objHeader
        Header01A1.PermitCertificate = objCertificate
        Header01A1.DeclarationTypeCodeDataTable = mtblDeclarationType
        Header01A1.DeclarationTypeCodeDataString = mastrDeclarationType
        Header01A1.DeclarationField = mobjDeclarationField
        Header01A1.Bind_Controls()

        Header02A1.PermitHeader = objHeader
        Header02A1.PreviousPermitNumberDataString = mastrPreviousPermitNumber
        Header02A1.DeclarationField = mobjDeclarationField
        Header02A1.Bind_Controls()
    End Sub

    ''' <summary>
    ''' Certificate041 edits the certificate's additional ("ADD") lines and Certificate051 its
    ''' transport ("TRA") lines, each as a list of its own; the lines of both lists are put back
    ''' into the certificate before it is bound again, so a save stores what the two grids hold.
    ''' </summary>
    Private Sub CertificateInitialize(ByRef objCertificate As QuareVel.UC.Certificate, ByVal objHeader As QuareVel.UC.Header, ByVal objItems As QuareVel.UC.Items)
        If objCertificate Is mobjBoundCertificate Then
            objCertificate.CertificateDetailsOthers = New QuareVel.UC.CertificateDetailsOthersS
            objCertificate.CertificateDetailsOthers.AddRange(mobjADDCertificateDetailsOthers)
            objCertificate.CertificateDetailsOthers.AddRange(mobjTRACertificateDetailsOthers)
        End If
        If Len(objCertificate.JobNumber.Trim) = 0 Then
            objCertificate.JobNumber = objHeader.JobNumber
            objCertificate.CRNumber = objHeader.CRNumber
            objCertificate.UserID = objHeader.UserID
        End If
        mobjADDCertificateDetailsOthers = New QuareVel.UC.CertificateDetailsOthersS
        mobjTRACertificateDetailsOthers = New QuareVel.UC.CertificateDetailsOthersS
        For Each objOthers As QuareVel.UC.CertificateDetailsOthers In objCertificate.CertificateDetailsOthers
            If objOthers.DetailsType = "TRA" Then
                mobjTRACertificateDetailsOthers.Add(objOthers)
            Else
                mobjADDCertificateDetailsOthers.Add(objOthers)
            End If
        Next
        mobjBoundCertificate = objCertificate

        If mtblApplicationProductType Is Nothing Then
            mdaApplicationProductType = New CalnoRixDataAccess With {.XMLFileName = mstrXMLPath & "ApplicationProductType.xml"}
            mdsApplicationProductType = mdaApplicationProductType.GetData
            mtblApplicationProductType = mdsApplicationProductType.Tables(0)
            mastrApplicationProductType = New String() {"Code", "Description"}
        End If
        If mtblCertificateType Is Nothing Then
            mdaCertificateType = New CalnoRixDataAccess With {.XMLFileName = mstrXMLPath & "CertificateType.xml"}
            mdsCertificateType = mdaCertificateType.GetData
            mtblCertificateType = mdsCertificateType.Tables(0)
            mastrCertificateType = New String() {"Code", "Description"}
        End If
        If mastrCountry Is Nothing Then mastrCountry = New String() {"Country_Code", "Country_Name"}
        If mastrCurrencyExchangeRate Is Nothing Then mastrCurrencyExchangeRate = New String() {"Currency_Code", "Currency_Description"}

        Certificate01A1.PermitHeader = objHeader
        Certificate01A1.PermitCertificate = objCertificate
        Certificate01A1.ApplicationProductTypeDataTable = mtblApplicationProductType
        Certificate01A1.ApplicationProductTypeDataString = mastrApplicationProductType
        Certificate01A1.GSPDonorCountryDataString = mastrCountry
        Certificate01A1.DeclarationField = mobjDeclarationField
        Certificate01A1.Bind_Controls()

        Certificate021.PermitHeader = objHeader
        Certificate021.PermitCertificate = objCertificate
        Certificate021.CertificateTypeDataTable = mtblCertificateType
        Certificate021.CertificateTypeDataString = mastrCertificateType
        Certificate021.DeclarationField = mobjDeclarationField
        Certificate021.Bind_Controls()

        Certificate031.PermitHeader = objHeader
        Certificate031.PermitCertificate = objCertificate
        Certificate031.CurrencyCodeDataString = mastrCurrencyExchangeRate
        Certificate031.DeclarationField = mobjDeclarationField
        Certificate031.Bind_Controls()

        Certificate041.PermitHeader = objHeader
        Certificate041.PermitCertificateDetailsOthers = mobjADDCertificateDetailsOthers
        Certificate041.DeclarationField = mobjDeclarationField
        Certificate041.Bind_Controls()

        Certificate051.PermitHeader = objHeader
        Certificate051.PermitCertificateDetailsOthers = mobjTRACertificateDetailsOthers
        Certificate051.DeclarationField = mobjDeclarationField
        Certificate051.Bind_Controls()
    End Sub

    ''' <summary>
    ''' The outward transport of the declaration (direction "OU"); a declaration without one gets
    ''' a new one in its Transports, so the transport sections always edit what is saved.
    ''' </summary>
    Private Sub TransportInitialize(ByRef objTransports As QuareVel.UC.Transports, ByVal objHeader As QuareVel.UC.Header, ByVal objParties As QuareVel.UC.Parties)
        Dim strOutKey As String = objHeader.JobNumber & objHeader.CRNumber & objHeader.UserID & "ou"
        Dim objStoredTransport As QuareVel.UC.Transport = objTransports.GetItem(strOutKey)
        ' A stored outward transport is taken with or without its mode (a declaration saved with its
        ' header only holds one without), so no second one is added.
        If Len(Trim(objStoredTransport.Direction)) <> 0 Then
            mobjOutTransport = objStoredTransport
            ' GetItem hands back a copy: it takes the stored transport's place, so what the
            ' sections edit is what is saved.
            objTransports.RemoveItem(strOutKey)
            objTransports.Add(mobjOutTransport)
        ElseIf mobjOutTransport Is Nothing Then
            mobjOutTransport = New QuareVel.UC.Transport
            mobjOutTransport.JobNumber = objHeader.JobNumber
            mobjOutTransport.CRNumber = objHeader.CRNumber
            mobjOutTransport.UserID = objHeader.UserID
            mobjOutTransport.Direction = "OU"
            mobjOutTransport.SequenceNumber = 1
            objTransports.Add(mobjOutTransport)
        End If

        If mtblVesselTypeCode Is Nothing Then
            mdaVesselTypeCode = New CalnoRixDataAccess With {.XMLFileName = mstrXMLPath & "VesselType.xml"}
            mdsVesselTypeCode = mdaVesselTypeCode.GetData
            mtblVesselTypeCode = mdsVesselTypeCode.Tables(0)
            mastrVesselTypeCode = New String() {"Vessel_Type_Code", "Vessel_Type_Description"}
        End If
        If mastrSingaporePlaceShortCode Is Nothing Then mastrSingaporePlaceShortCode = New String() {"Inhouse_Short_Code", "Place_Code", "Place_Description", "Place_Name_Address_1"}
        If mastrSingaporePlaceCode Is Nothing Then mastrSingaporePlaceCode = New String() {"Place_Code", "Place_Description", "Place_Name_Address_1"}
        If mastrSingaporePlaceDescription Is Nothing Then mastrSingaporePlaceDescription = New String() {"Place_Description", "Place_Code", "Place_Name_Address_1"}

        OutTransport01A1.PermitHeader = objHeader
        OutTransport01A1.PermitTransport = mobjOutTransport
        OutTransport01A1.DeclarationField = mobjDeclarationField
        OutTransport01A1.Bind_Controls()

        OutTransport01B1.PermitHeader = objHeader
        OutTransport01B1.PermitTransport = mobjOutTransport
        OutTransport01B1.DeclarationField = mobjDeclarationField
        OutTransport01B1.Bind_Controls()

        OutTransport02A1.PermitTransport = mobjOutTransport
        OutTransport02A1.VesselTypeCodeDataTable = mtblVesselTypeCode
        OutTransport02A1.VesselTypeCodeDataString = mastrVesselTypeCode
        OutTransport02A1.VesselLocationShortCodeDataString = mastrSingaporePlaceShortCode
        OutTransport02A1.VesselLocationCodeDataString = mastrSingaporePlaceCode
        OutTransport02A1.VesselLocationDescriptionDataString = mastrSingaporePlaceDescription
        OutTransport02A1.DeclarationField = mobjDeclarationField
        OutTransport02A1.Bind_Controls()

        OutTransport04A1.PermitHeader = objHeader
        OutTransport04A1.PermitTransport = mobjOutTransport
        OutTransport04A1.DeclarationField = mobjDeclarationField
        OutTransport04A1.Bind_Controls()
    End Sub

    ''' <summary>
    ''' Puts the parties the four party sections hold back into the declaration, hands each section
    ''' the declaration's parties of its roles, and binds the four sections.
    ''' </summary>
    Private Sub PartyInitialize(ByRef objParties As QuareVel.UC.Parties, ByVal objHeader As QuareVel.UC.Header, ByVal objTransports As QuareVel.UC.Transports, ByVal objCertificate As QuareVel.UC.Certificate)
        Store_Parties(objParties, objHeader)
        If mobjConfiguration Is Nothing Then
            mobjConfiguration = New TradEConnectUC.Configuration(tsStatusCRNumber.Text)
            mobjConfiguration.LoadRecord()
        End If
        Party011.DeclarationField = mobjDeclarationField
        Party011.PermitHeader = objHeader
        Party011.Configuration = mobjConfiguration
        Party011.Check_State_Fields()
        Party011.GetParty(objParties)

        Party02D1.DeclarationField = mobjDeclarationField
        Party02D1.PermitHeader = objHeader
        Party02D1.PermitTransports = objTransports
        Party02D1.Check_State_Fields()
        Party02D1.GetParty(objParties)

        Party061.PermitHeader = objHeader
        Party061.PermitItems = mobjCertificateOfOrigin.Items
        Party061.GetParty(objParties)

        Party041.DeclarationField = mobjDeclarationField
        Party041.PermitHeader = objHeader
        Party041.PermitCertificate = objCertificate
        Party041.Check_State_Fields()
        Party041.GetParty(objParties)

        For intPartyTab As Integer = 0 To 3
            DoPartyTab(intPartyTab, objParties, objHeader, objTransports, objCertificate)
        Next
        Store_Parties(objParties, objHeader)
    End Sub

    ''' <summary>
    ''' A section that was never bound holds no parties and leaves the declaration's own as they
    ''' are; one that was bound replaces the parties of its roles.
    ''' </summary>
    Private Sub Store_Parties(ByRef objParties As QuareVel.UC.Parties, ByVal objHeader As QuareVel.UC.Header)
        Dim strKey As String = objHeader.JobNumber & objHeader.CRNumber & objHeader.UserID
        Dim aobjSections()() As QuareVel.UC.Party = {New QuareVel.UC.Party() {Party011.PermitPartyDeclarant, Party011.PermitPartyDeclaring},
                                                    New QuareVel.UC.Party() {Party02D1.PermitPartyOutCarrier, Party02D1.PermitPartyExporter, Party02D1.PermitPartyConsignee},
                                                    New QuareVel.UC.Party() {Party061.PermitPartyFreightForwarder},
                                                    New QuareVel.UC.Party() {Party041.PermitPartyManufacturer}}
        Dim astrRoles()() As String = {New String() {"DT", "AE"}, New String() {"CA", "EX", "CN"}, New String() {"FW"}, New String() {"MF"}}
        For intSection As Integer = 0 To aobjSections.Length - 1
            If aobjSections(intSection).All(Function(objParty) objParty Is Nothing) Then Continue For
            If objParties.Count <> 0 Then
                For Each strRole As String In astrRoles(intSection)
                    objParties.RemoveItem(strKey & strRole)
                Next
            End If
            For Each objParty As QuareVel.UC.Party In aobjSections(intSection)
                If objParty IsNot Nothing Then objParties.Add(objParty)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Closing validates the focused control only, as on Windows (FocusedValidation).
    ''' </summary>
    Public Overrides Function ValidateChildren() As Boolean
        Return CalnoRix.Windows.Control.Base.ValidateFocusedChild(Me, Function() MyBase.ValidateChildren())
    End Function

    ''' <summary>Binds the tab that is being opened.</summary>
    Private Sub DoMainTab(ByVal intMainTab As Integer)
        With mobjCertificateOfOrigin
            Select Case intMainTab
                Case 0 : HeaderInitialize(.Header, .Certificate)
                Case 1 : CertificateInitialize(.Certificate, .Header, .Items)
                Case 2 : TransportInitialize(.Transports, .Header, .Parties)
                Case 3 : PartyInitialize(.Parties, .Header, .Transports, .Certificate)
                Case 4 : DocumentsInitialize(.Header, .SupportingDocRefs)
                Case 5 : ItemsInitialize(.Items, .Header, .Transports, .Parties, .Certificate)
                Case 6 : SummaryInitialize(.Summary, .Header, .Certificate, .HeaderRemarks, .Items)
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Marks the tab that is left when it misses mandatory data, keeps the parties of the party
    ''' tab, and binds the tab that is opened.
    ''' </summary>
    Private Sub tabCertificateOfOrigin_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabCertificateOfOrigin.SelectedIndexChanged
        Static intPreviousTab As Integer = 0
        Try
            If intPreviousTab <> tabCertificateOfOrigin.SelectedIndex Then
                Select Case tabCertificateOfOrigin.TabPages(intPreviousTab).Name
                    Case "tpgParty"
                        Store_Parties(mobjCertificateOfOrigin.Parties, mobjCertificateOfOrigin.Header)
                    Case "tpgItems"
                        If Item01B1.PermitHeader IsNot Nothing Then mbsItems.EndEdit()
                End Select
                If tabCertificateOfOrigin.TabPages(intPreviousTab).Name <> "tpgParty" AndAlso tabCertificateOfOrigin.TabPages(intPreviousTab).Name <> "tpgItems" Then
                    mbolRequiredMandatory = RequiredMandatory(tabCertificateOfOrigin.TabPages(intPreviousTab))
                    tabCertificateOfOrigin.TabPages(intPreviousTab).ImageIndex = If(mbolRequiredMandatory, 0, -1)
                    mbolRequiredMandatory = False
                End If
            End If
            DoMainTab(tabCertificateOfOrigin.SelectedIndex)
            intPreviousTab = tabCertificateOfOrigin.SelectedIndex
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error:tabCertificateOfOrigin_SelectedIndexChanged " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

End Class
