Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.QuareVel
Imports QuareVel.Business.Rules
Imports TradEConnectDC

''' <summary>
''' The form's shell: how the reference and update explorers create it (New with the OUTUPD
''' object, RecordType, CRNumber, UserID, MailboxID, JobNumberRef, then Bind_Controls), the
''' initialisers of the amendment, header, certificate, cargo and inward transport pages that
''' Check_OutwardUpdate_CompleteIndicator runs, and the main tab handler.
''' </summary>
Partial Public Class frmOutwardUpdate

    ''' <summary>The certificate whose ADD and TRA lines were last handed to Certificate041/051.</summary>
    Private mobjBoundCertificate As QuareVel.UC.Certificate

    Public Sub New()
        InitializeComponent()
        Init_Handlers()
    End Sub

    Public Sub New(ByRef objOutwardUpdate As QuareVel.UC.OutwardUpdate)
        InitializeComponent()
        Init_Handlers()
        mobjOutwardUpdate = objOutwardUpdate
    End Sub

    Private Sub Init_Handlers()
        mbsItems = New BindingSource
        AddHandler mbsItems.CurrentChanged, AddressOf mbsItems_CurrentChanged
        AddHandler mbsItems.PositionChanged, AddressOf mbsItems_PositionChanged
        AddHandler Me.FormClosing, AddressOf frmOutwardUpdate_FormClosing
        AddHandler HSCodeOnlineSearchToolStripMenuItem.Click, AddressOf HSCodeOnlineSearchToolStripMenuItem_Click
        AddHandler tspHSCode.Click, AddressOf HSCodeOnlineSearchToolStripMenuItem_Click
        AddHandler CompanyUENOnlineSearchToolStripMenuItem.Click, AddressOf CompanyUENOnlineSearchToolStripMenuItem_Click
        AddHandler tsbUEN.Click, AddressOf CompanyUENOnlineSearchToolStripMenuItem_Click
        AddHandler TradeExchangeOnlineSearchToolStripMenuItem.Click, AddressOf TradeExchangeOnlineSearchToolStripMenuItem_Click
        AddHandler tsbTradeExchange.Click, AddressOf TradeExchangeOnlineSearchToolStripMenuItem_Click
        AddHandler StrategicCodeOnlineSearchToolStripMenuItem.Click, AddressOf tspStrategicGoods_Click
        AddHandler tspStrategicGoods.Click, AddressOf tspStrategicGoods_Click
        AddHandler tsbPrefEstSearch.Click, AddressOf tsbPrefEstSearch_Click
        bolfrmBWClosed = True
        mobjCalculator = New Calculator
    End Sub

#Region " Properties "
    Public WriteOnly Property RecordType() As String
        Set(ByVal Value As String)
            mstrRecordType = Value
        End Set
    End Property

    Public WriteOnly Property CRNumber() As String
        Set(ByVal Value As String)
            mstrCRNumber = Value
        End Set
    End Property

    Public WriteOnly Property UserID() As String
        Set(ByVal Value As String)
            mstrUserID = Value
        End Set
    End Property

    Public WriteOnly Property MailboxID() As String
        Set(ByVal Value As String)
            mstrMailboxID = Value
        End Set
    End Property

    ''' <summary>The job number of the permit being amended, shown by Update071.</summary>
    Public WriteOnly Property JobNumberRef() As String
        Set(ByVal Value As String)
            mstrJobNumberRef = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Binds every page to the OUTUPD object and marks each page's completeness. CRNumber, UserID,
    ''' MailboxID and RecordType must be set first.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            tsStatusCRNumber.Text = mstrCRNumber
            tsStatusUserID.Text = mstrUserID
            tsStatusMailboxID.Text = mstrMailboxID
            tsStatusDateFormat.Text = Date.Now.ToString
            mstrXMLPath = CalnoRixRegReader.getXMLDirectory

            mobjDeclarationField = New DeclarationField
            mobjDeclarationFieldChanged = New DeclarationFieldChanged
            AddHandler mobjDeclarationField.StateChange, AddressOf State_Change

            With mobjOutwardUpdate.Outward
                .TradeNetMessage.DateCreated = Date.Now
                If Len(.Header.DeclarantID.Trim) = 0 Then .Header.DeclarantID = mstrMailboxID
            End With

            Check_OutwardUpdate_CompleteIndicator()
            tabOutwardUpdate.SelectTab(0)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#Region " Main tab "
    ''' <summary>
    ''' Marks the page being left complete (-1) or incomplete (0) by the same checks that
    ''' Check_OutwardUpdate_CompleteIndicator runs for it.
    ''' </summary>
    Private Sub tabOutwardUpdate_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabOutwardUpdate.SelectedIndexChanged
        Static intOldTab As Integer = 0
        Try
            If tabOutwardUpdate.SelectedIndex <> intOldTab AndAlso mobjOutwardUpdate IsNot Nothing Then
                Dim tpgOld As TabPage = tabOutwardUpdate.TabPages(intOldTab)
                ' RequiredMandatory reads a page of sections; the transport, party and item pages
                ' hold tab controls, whose own pages are checked below.
                If tpgOld.Controls.OfType(Of TabControl).Count = 0 Then mbolRequiredMandatory = RequiredMandatory(tpgOld)
                Select Case tpgOld.Name
                    Case "tpgAmendment"
                        With mobjOutwardUpdate.OutwardUpdate.Amendment.AmendmentReasonsS
                            If .Count = 0 OrElse .Item(0).Reason.Length = 0 Then mbolRequiredMandatory = True
                        End With
                    Case "tpgCargo"
                        If RequiredMandatory(mobjOutwardUpdate.Outward.CargoTransportEquipments) Then mbolRequiredMandatory = True
                    Case "tpgTransport"
                        mbolRequiredMandatory = RequiredMandatory(tabTransport.TabPages(0)) Or RequiredMandatory(tabTransport.TabPages(1))
                    Case "tpgParty"
                        mbolRequiredMandatory = False
                        For Each tpgParty As TabPage In tabParty.TabPages
                            If RequiredMandatory(tpgParty) Then mbolRequiredMandatory = True
                        Next
                    Case "tpgDocuments"
                        If RequiredMandatory(mobjOutwardUpdate.Outward.SupportingDocRefs) Then mbolRequiredMandatory = True
                    Case "tpgItems"
                        mbolRequiredMandatory = mbsItems.Count = 0 OrElse tabItem.TabPages.Cast(Of TabPage).Any(Function(tpg) tpg.ImageIndex = 0)
                End Select
                tpgOld.ImageIndex = If(mbolRequiredMandatory, 0, -1)
                mbolRequiredMandatory = False
            End If
            intOldTab = tabOutwardUpdate.SelectedIndex
            ' The summary is bound again as it is shown, as OUTDEC's is: its totals follow the items,
            ' and the gross weight unit the outward transport mode sets is the one shown and saved.
            If tabOutwardUpdate.SelectedTab Is tpgSummary AndAlso mobjOutwardUpdate IsNot Nothing Then
                With mobjOutwardUpdate.Outward
                    SummaryInitialize(.Summary, .Header, .HeaderRemarks, .Items, .Transports, .Cargo)
                End With
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error:tabOutwardUpdate_SelectedIndexChanged " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

#Region " Page initialisers "
    Private Sub AmendmentInitialize(ByRef objUpdate As QuareVel.UC.Update, ByVal objHeader As QuareVel.UC.Header, ByVal objAmendment As QuareVel.UC.Amendment, ByVal objAmendmentReasonsS As QuareVel.UC.AmendmentReasonsS)
        Update071.PermitHeader = objHeader
        Update071.PermitUpdate = objUpdate
        Update071.PermitAmendment = objAmendment
        Update071.JobNumberReference = mstrJobNumberRef
        Update071.Bind_Controls()

        Update081.PermitAmendment = objAmendment
        Update081.Bind_Controls()

        Update101.PermitHeader = objHeader
        Update101.PermitAmendmentReasons = objAmendmentReasonsS
        Update101.Bind_Controls()
    End Sub

    Private Sub HeaderInitialize(ByRef objHeader As QuareVel.UC.Header, ByVal objCargo As QuareVel.UC.Cargo, ByVal objItems As QuareVel.UC.Items, ByRef objHeaderCustomsProcedureCodes As QuareVel.UC.HeaderCustomsProcedureCodes)
        mobjHeader = objHeader
        mobjHeaderCustomsProcedureCodes = objHeaderCustomsProcedureCodes

        If mtblDeclarationType Is Nothing Then
            mdaDeclarationType = New CalnoRixDataAccess With {.XMLFileName = mstrXMLPath & "OUTDeclarationType.xml"}
            mdsDeclarationType = mdaDeclarationType.GetData
            mtblDeclarationType = mdsDeclarationType.Tables(0)
            mastrDeclarationType = New String() {"Code", "Description"}
        End If
        If mtblBGIndicator Is Nothing Then
            mdaBGIndicator = New CalnoRixDataAccess With {.XMLFileName = mstrXMLPath & "BankerGuaranteeIndicator.xml"}
            mdsBGIndicator = mdaBGIndicator.GetData
            mtblBGIndicator = mdsBGIndicator.Tables(0)
            mastrBGIndicator = New String() {"Code", "Description"}
        End If
        If mastrPreviousPermitNumber Is Nothing Then mastrPreviousPermitNumber = New String() {"Permit_Number", "Job_Number"}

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

        If mtblCPCProcedureCodeLinkHS Is Nothing Then
            mobjCPCProcedureCodeLinkHS = New CustomsProcedureCodeLinkHSDC
            mdsCPCProcedureCodeLinkHS = mobjCPCProcedureCodeLinkHS.LoadCustomsProcedureCode()
            mobjCPCProcedureCodeLinkHS = Nothing
            mtblCPCProcedureCodeLinkHS = mdsCPCProcedureCodeLinkHS.Tables(0)
        End If
        Header031.PermitHeader = objHeader
        Header031.PermitCustomsProcedureCodes = objHeaderCustomsProcedureCodes
        Header031.CustomsProcedureCodeLinkHSDataTable = mtblCPCProcedureCodeLinkHS
        Header031.DeclarationField = mobjDeclarationField
        Header031.Bind_Controls()
    End Sub

    ''' <summary>
    ''' Certificate041 edits the certificate's additional ("ADD") lines and Certificate051 its
    ''' transport ("TRA") lines, each as a list of its own; the lines of both lists are put back
    ''' into the certificate before it is bound again, so a save stores what the two grids hold.
    ''' </summary>
    Private Sub CertificateInitialize(ByRef objCertificate As QuareVel.UC.Certificate, ByVal objHeader As QuareVel.UC.Header, ByVal objCargo As QuareVel.UC.Cargo, ByVal objItems As QuareVel.UC.Items)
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

        Certificate011.PermitHeader = objHeader
        Certificate011.PermitCertificate = objCertificate
        Certificate011.ApplicationProductTypeDataTable = mtblApplicationProductType
        Certificate011.ApplicationProductTypeDataString = mastrApplicationProductType
        Certificate011.GSPDonorCountryDataString = mastrCountry
        Certificate011.DeclarationField = mobjDeclarationField
        Certificate011.Bind_Controls()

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

    Private Sub CargoInitialize(ByRef objCargo As QuareVel.UC.Cargo, ByRef objCargoTransportEquipments As QuareVel.UC.CargoTransportEquipments, ByVal objHeader As QuareVel.UC.Header, ByVal objItems As QuareVel.UC.Items)
        If Len(Trim(objCargo.CRNumber)) = 0 Then
            objCargo.CRNumber = objHeader.CRNumber
            objCargo.JobNumber = objHeader.JobNumber
            objCargo.UserID = objHeader.UserID
        End If
        If mtblCargoPackingType Is Nothing Then
            mdaCargoPackingType = New CalnoRixDataAccess With {.XMLFileName = mstrXMLPath & "CargoPackingType.xml"}
            mdsCargoPackingType = mdaCargoPackingType.GetData
            mtblCargoPackingType = mdsCargoPackingType.Tables(0)
            mastrCargoPackingType = New String() {"Code", "Description"}
        End If
        If mtblContainerType Is Nothing Then
            mdaContainerType = New CalnoRixDataAccess With {.XMLFileName = mstrXMLPath & "ContainerType.xml"}
            mdsContainerType = mdaContainerType.GetData
            mtblContainerType = mdsContainerType.Tables(0)
        End If
        If mtblContainerSize Is Nothing Then
            mdaContainerSize = New CalnoRixDataAccess With {.XMLFileName = mstrXMLPath & "ContainerSize.xml"}
            mdsContainerSize = mdaContainerSize.GetData
            mtblContainerSize = mdsContainerSize.Tables(0)
        End If
        If mastrSingaporePlaceShortCode Is Nothing Then mastrSingaporePlaceShortCode = New String() {"Inhouse_Short_Code", "Place_Code", "Place_Description", "Place_Name_Address_1"}
        If mastrSingaporePlaceCode Is Nothing Then mastrSingaporePlaceCode = New String() {"Place_Code", "Place_Description", "Place_Name_Address_1"}
        If mastrSingaporePlaceDescription Is Nothing Then mastrSingaporePlaceDescription = New String() {"Place_Description", "Place_Code", "Place_Name_Address_1"}

        Cargo011.PermitHeader = objHeader
        Cargo011.PermitCargo = objCargo
        Cargo011.PermitItems = objItems
        Cargo011.PermitTransports = mobjOutwardUpdate.Outward.Transports
        Cargo011.CargoPackingTypeDataTable = mtblCargoPackingType
        Cargo011.CargoPackingTypeDataString = mastrCargoPackingType
        Cargo011.SingaporePlaceShortCodeDataString = mastrSingaporePlaceShortCode
        Cargo011.SingaporePlaceCodeDataString = mastrSingaporePlaceCode
        Cargo011.SingaporePlaceDescriptionDataString = mastrSingaporePlaceDescription
        Cargo011.DeclarationField = mobjDeclarationField
        Cargo011.Bind_Controls()

        Container1.PermitHeader = objHeader
        Container1.PermitCargo = objCargo
        Container1.PermitContainers = objCargoTransportEquipments
        Container1.ContainerTypeDataTable = mtblContainerType
        Container1.ContainerSizeDataTable = mtblContainerSize
        Container1.DeclarationField = mobjDeclarationField
        Container1.Bind_Controls()
    End Sub

    ''' <summary>The inward transport page (tabTransport page 0).</summary>
    Private Sub TransportInitialize(ByRef objTransports As QuareVel.UC.Transports, ByVal objHeader As QuareVel.UC.Header, ByVal objParties As QuareVel.UC.Parties, ByVal objCargo As QuareVel.UC.Cargo, ByVal objItems As QuareVel.UC.Items)
        mobjInTransport = objTransports.GetItem(objHeader.JobNumber & objHeader.CRNumber & objHeader.UserID & "IN")
        If Len(mobjInTransport.JobNumber.Trim) = 0 Then
            mobjInTransport.JobNumber = objHeader.JobNumber
            mobjInTransport.CRNumber = objHeader.CRNumber
            mobjInTransport.UserID = objHeader.UserID
            mobjInTransport.Direction = "IN"
            mobjInTransport.SequenceNumber = 1
        End If
        If mtblTransportMode Is Nothing Then
            mdaTransportMode = New CalnoRixDataAccess With {.XMLFileName = mstrXMLPath & "TransportMode.xml"}
            mdsTransportMode = mdaTransportMode.GetData
            mtblTransportMode = mdsTransportMode.Tables(0)
            mastrTransportMode = New String() {"Code", "Description"}
        End If
        If mastrInternationalPortCode Is Nothing Then mastrInternationalPortCode = New String() {"Port_Code", "Port_Name"}
        If mastrInternationalPortName Is Nothing Then mastrInternationalPortName = New String() {"Port_Name", "Port_Code"}

        InTransport011.PermitHeader = objHeader
        InTransport011.PermitParties = objParties
        InTransport011.PermitCargo = objCargo
        InTransport011.PermitTransport = mobjInTransport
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

        objTransports.RemoveItem(objHeader.JobNumber & objHeader.CRNumber & objHeader.UserID & "IN")
        objTransports.Add(mobjInTransport)
    End Sub

    ''' <summary>Binds a transport page: 0 the inward, 1 the outward transport.</summary>
    Private Sub DoTransportTab(ByVal iTransportTab As Integer, ByRef objTransports As QuareVel.UC.Transports, ByVal objHeader As QuareVel.UC.Header, ByVal objParties As QuareVel.UC.Parties, ByVal objCargo As QuareVel.UC.Cargo, ByVal objItems As QuareVel.UC.Items)
        Select Case iTransportTab
            Case 0
                TransportInitialize(objTransports, objHeader, objParties, objCargo, objItems)
            Case 1
                OutwardTransportInitialize(objTransports, objHeader, objParties, objCargo, objItems)
                objTransports.RemoveItem(objHeader.JobNumber & objHeader.CRNumber & objHeader.UserID & "OU")
                objTransports.Add(mobjOutTransport)
        End Select
    End Sub
#End Region

End Class
