Imports TradEConnectDC.ErrorDatabase
Imports CalnoRix.Utilities.CalnoRixDataAccess
Imports CalnoRix.Utilities.CalnoRixExceptionEvent
Imports TradEConnect.Code.TransportModeCode
Imports TradEConnect.Code.TransportModeCode.TransportModeCodes
Imports TradEConnect.Code.VesselTypeCode.VesselTypeCodes
Imports TradEConnect.Code
Imports TradEConnectShared.GlobalFunctions
Imports TradEConnectUC
Imports QuareVel.UC

Partial Public Class frmOutwardUpdate
    Inherits System.Windows.Forms.Form

    'Single Parameters

    'Transport Mode Code

    'Vessel Type Code

    'InternationalPort Name

    'Party Code
    Private WithEvents mobjDeclarationField As QuareVel.Business.Rules.DeclarationField

    'For Out Load

    ''' <summary>
    ''' Prepares and binds the outward transport controls from the permit's header, parties, cargo
    ''' and items and the shared code lists. Must run after mstrXMLPath and mobjDeclarationField are
    ''' set. Errors are rethrown to the caller.
    ''' </summary>
    Private Sub OutwardTransportInitialize(ByRef objTransports As UC.Transports, _
                                     ByVal objHeader As UC.Header, _
                                     ByVal objParties As UC.Parties, _
                                     ByVal objCargo As UC.Cargo, _
                                     ByVal objItems As UC.Items)
        '-------------------------------------------------------------------------------
        ' Purpose : For Inward/Outward and Prefix Record Tansport Tab
        ' Date    : 27 Dec 2010
        '-------------------------------------------------------------------------------

        Try
            'Set Common Properties for Transport
            If mbolOUTLoadListed = False Then
                OutTransport011.DeclarationField = mobjDeclarationField
                OutTransport011.PermitHeader = objHeader
                OutTransport011.PermitCargo = objCargo
                OutTransport011.PermitParties = objParties
                OutTransport011.PermitItems = objItems
                OutTransport011.PermitTransport = mobjOutTransport
                OutTransport011.Check_State_Fields()

                OutTransport01B1.DeclarationField = mobjDeclarationField
                OutTransport01B1.PermitHeader = objHeader
                OutTransport01B1.PermitTransport = mobjOutTransport
                OutTransport01B1.Check_State_Fields()

                OutTransport041.DeclarationField = mobjDeclarationField
                OutTransport041.PermitHeader = objHeader
                OutTransport041.PermitItems = objItems
                OutTransport041.PermitTransport = mobjOutTransport
                OutTransport041.Check_State_Fields()

                OutTransport021.DeclarationField = mobjDeclarationField
                OutTransport021.PermitHeader = objHeader
                OutTransport021.PermitCargo = objCargo
                OutTransport021.PermitTransport = mobjOutTransport
                OutTransport021.Check_State_Fields()

                OutTransport031.DeclarationField = mobjDeclarationField
                OutTransport031.PermitHeader = objHeader
                OutTransport031.PermitItems = objItems
                OutTransport031.PermitTransport = mobjOutTransport
                OutTransport031.Check_State_Fields()

                mbolOUTLoadListed = True
            End If

            If objTransports.Count <> 0 And objTransports.ThereIsOutTransportMode() Then
                ' The key is the header's job number, CR number and user ID followed by the
                ' direction suffix, e.g. "J1C2U3" & "ou".
                mobjOutTransport = objTransports.GetItem(objHeader.JobNumber & objHeader.CRNumber & objHeader.UserID & "ou")
            Else
                ' No stored outward transport, so a new one is started. Each field below is filled
                ' from the header only while it is still blank, so values the new object already
                ' holds are kept.
                mobjOutTransport = New UC.Transport

                If Len(mobjOutTransport.JobNumber.Trim) = 0 Then
                    mobjOutTransport.JobNumber = objHeader.JobNumber
                End If

                If Len(mobjOutTransport.CRNumber.Trim) = 0 Then
                    mobjOutTransport.CRNumber = objHeader.CRNumber
                End If

                If Len(mobjOutTransport.UserID.Trim) = 0 Then
                    mobjOutTransport.UserID = objHeader.UserID
                End If

                If Len(mobjOutTransport.Direction.Trim) = 0 Then
                    mobjOutTransport.Direction = "OU"
                End If

                If mobjOutTransport.SequenceNumber = 0 Then
                    ' A blank outward transport gets sequence number 2 and direction "OU".
                    mobjOutTransport.SequenceNumber = 2
                End If

            End If

            'Update common fields  control
            OutTransport011.PermitTransport = mobjOutTransport

            'Set Codes Properties 
            'Transport Mode
            If mdaTransportMode Is Nothing Then
                mdaTransportMode = New CalnoRix.Utilities.CalnoRixDataAccess
                ' mstrXMLPath is joined to the file name with no separator. "C:\Data\" gives
                ' "C:\Data\TransportMode.xml", but "C:\Data" gives "C:\DataTransportMode.xml".
                mdaTransportMode.XMLFileName = mstrXMLPath & "TransportMode.xml"
            End If

            If mdsTransportMode Is Nothing Then
                ' The XML file is read only once per form. Later calls reuse the cached DataSet,
                ' so edits to the file are not seen until the form is recreated.
                mdsTransportMode = mdaTransportMode.GetData
            End If

            If mtblTransportMode Is Nothing Then
                ' Only the first table is used. If the file yields no tables, this throws and the
                ' error goes to the caller.
                mtblTransportMode = mdsTransportMode.Tables(0)
            End If

            If mastrTransportMode Is Nothing Then
                mastrTransportMode = New String() {"Code", "Description"}
            End If

            'Vessel Type
            If mdaVesselTypeCode Is Nothing Then
                mdaVesselTypeCode = New CalnoRix.Utilities.CalnoRixDataAccess
                mdaVesselTypeCode.XMLFileName = mstrXMLPath & "VesselType.xml"
            End If

            If mdsVesselTypeCode Is Nothing Then
                mdsVesselTypeCode = mdaVesselTypeCode.GetData
            End If

            If mtblVesselTypeCode Is Nothing Then
                mtblVesselTypeCode = mdsVesselTypeCode.Tables(0)
            End If

            If mastrVesselTypeCode Is Nothing Then
                mastrVesselTypeCode = New String() {"Vessel_Type_Code", "Vessel_Type_Description"}
            End If

            'Load into Dropdownlist
            If mastrInternationalPortCode Is Nothing Then ' Load Code
                ' The code and name lists hold the same two columns in swapped order, so each list
                ' leads with a different column.
                mastrInternationalPortCode = New String() {"Port_Code", "Port_Name"}
            End If

            If mastrInternationalPortName Is Nothing Then 'Load Name
                mastrInternationalPortName = New String() {"Port_Name", "Port_Code"}
            End If

            If mastrSingaporePlaceShortCode Is Nothing Then
                mastrSingaporePlaceShortCode = New String() {"Inhouse_Short_Code", "Place_Code", "Place_Description", "Place_Name_Address_1"}
            End If

            'Load into Dropdownlist
            If mastrSingaporePlaceCode Is Nothing Then ' Load Code
                mastrSingaporePlaceCode = New String() {"Place_Code", "Place_Description", "Place_Name_Address_1"}
            End If

            If mastrSingaporePlaceDescription Is Nothing Then 'Load Name
                mastrSingaporePlaceDescription = New String() {"Place_Description", "Place_Code", "Place_Name_Address_1"}
            End If

            If mastrCountry Is Nothing Then
                mastrCountry = New String() {"Country_Code", "Country_Name"}
            End If

            If mastrCountryName Is Nothing Then
                mastrCountryName = New String() {"Country_Name", "Country_Code"}
            End If

            OutTransport011.PermitHeader = objHeader
            OutTransport011.PermitCargo = objCargo
            OutTransport011.PermitParties = objParties
            OutTransport011.PermitItems = objItems
            OutTransport011.TransportModeCodeDataTable = mtblTransportMode
            OutTransport011.TransportModeCodeDataString = mastrTransportMode
            OutTransport011.PortOfDischargeCodeDataString = mastrInternationalPortCode
            OutTransport011.PortOfDischargeNameDataString = mastrInternationalPortName
            OutTransport011.DeclarationField = mobjDeclarationField
            OutTransport011.Bind_Controls()

            OutTransport01B1.PermitHeader = objHeader
            OutTransport01B1.PermitTransport = mobjOutTransport
            OutTransport01B1.DeclarationField = mobjDeclarationField
            OutTransport01B1.Bind_Controls()

            OutTransport041.DeclarationField = mobjDeclarationField
            OutTransport041.PermitHeader = objHeader
            OutTransport041.PermitItems = objItems
            OutTransport041.PermitTransport = mobjOutTransport
            OutTransport041.PortCodeDataString = mastrInternationalPortCode
            OutTransport041.NextPortNameDataString = mastrInternationalPortName
            OutTransport041.FinalPortNameDataString = mastrInternationalPortName
            OutTransport041.CountryCodeDataString = mastrCountry
            OutTransport041.CountryNameDataString = mastrCountryName
            OutTransport041.Bind_Controls()

            OutTransport021.PermitHeader = objHeader
            OutTransport021.PermitCargo = objCargo
            OutTransport021.PermitTransport = mobjOutTransport
            OutTransport021.VesselTypeCodeDataTable = mtblVesselTypeCode
            OutTransport021.VesselTypeCodeDataString = mastrVesselTypeCode
            OutTransport021.DeclarationField = mobjDeclarationField
            OutTransport021.Bind_Controls()

            OutTransport031.PermitItems = objItems
            OutTransport031.PermitTransport = mobjOutTransport
            OutTransport031.CountryCodeDataString = mastrCountry
            OutTransport031.CountryNameDataString = mastrCountryName
            OutTransport031.DeclarationField = mobjDeclarationField
            OutTransport031.Bind_Controls()
        Catch ex As Exception
            ' Rethrown so the calling handler shows and logs it.
            Throw ex
        End Try
    End Sub
    Private Sub tabTransport_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabTransport.SelectedIndexChanged
        ' Static locals are set once per form, on the first event, and by then SelectedIndex
        ' already holds the new tab. So the first change always takes the Else branch below, which
        ' assumes the tab just left was tab 0.
        Static oldTab As Integer = tabTransport.SelectedIndex
        Static OldName As String = tabTransport.SelectedTab.Name

        Try
            If Not tabTransport.SelectedIndex = oldTab Then
                Select Case OldName
                    Case "tpgInwardTransport"
                        ' RequiredMandatory decides whether the tab being left still has required
                        ' fields empty. ImageIndex 0 shows the tab's marker image and -1 removes
                        ' it.
                        mbolRequiredMandatory = RequiredMandatory(tabTransport.TabPages(oldTab))
                        If mbolRequiredMandatory = True Then
                            tabTransport.TabPages(oldTab).ImageIndex = 0
                        Else
                            tabTransport.TabPages(oldTab).ImageIndex = -1
                        End If
                        ' The flag is only a scratch holder and is cleared after each use.
                        mbolRequiredMandatory = False

                        If mobjOutwardUpdate.Outward.Transports.Count <> 0 Then
                            mobjOutwardUpdate.Outward.Transports.RemoveItem(mobjOutwardUpdate.Outward.Header.JobNumber & mobjOutwardUpdate.Outward.Header.CRNumber & mobjOutwardUpdate.Outward.Header.UserID & "IN")
                        End If

                        If Not InTransport011.PermitTransport Is Nothing Then
                            mobjOutwardUpdate.Outward.Transports.Add(InTransport011.PermitTransport)
                        End If

                    Case "tpgOutwardTransport"
                        mbolRequiredMandatory = RequiredMandatory(tabTransport.TabPages(oldTab))
                        If mbolRequiredMandatory = True Then
                            tabTransport.TabPages(oldTab).ImageIndex = 0
                        Else
                            tabTransport.TabPages(oldTab).ImageIndex = -1
                        End If
                        mbolRequiredMandatory = False

                        If mobjOutwardUpdate.Outward.Transports.Count <> 0 Then
                            ' Transports are keyed by header job number, CR number and user ID
                            ' plus a direction suffix. Job "J1", CR "C2", user "U3" give
                            ' "J1C2U3OU". Removing before adding leaves at most one stored
                            ' transport per key.
                            mobjOutwardUpdate.Outward.Transports.RemoveItem(mobjOutwardUpdate.Outward.Header.JobNumber & mobjOutwardUpdate.Outward.Header.CRNumber & mobjOutwardUpdate.Outward.Header.UserID & "OU")
                        End If

                        ' If the control has no transport, the entry removed above is not
                        ' replaced, so the collection then has no outward transport.
                        If Not OutTransport011.PermitTransport Is Nothing Then
                            mobjOutwardUpdate.Outward.Transports.Add(OutTransport011.PermitTransport)
                        End If

                End Select
            Else
                ' Tab 0 is checked and its inward transport re-stored here, whichever tab is now
                ' selected.
                mbolRequiredMandatory = RequiredMandatory(tabTransport.TabPages(0))
                If mbolRequiredMandatory = True Then
                    tabTransport.TabPages(0).ImageIndex = 0
                Else
                    tabTransport.TabPages(0).ImageIndex = -1
                End If
                mbolRequiredMandatory = False

                If mobjOutwardUpdate.Outward.Transports.Count <> 0 Then
                    mobjOutwardUpdate.Outward.Transports.RemoveItem(mobjOutwardUpdate.Outward.Header.JobNumber & mobjOutwardUpdate.Outward.Header.CRNumber & mobjOutwardUpdate.Outward.Header.UserID & "IN")
                End If

                If Not InTransport011.PermitTransport Is Nothing Then
                    mobjOutwardUpdate.Outward.Transports.Add(InTransport011.PermitTransport)
                End If
            End If

            ' Only tabs other than tab 0 are rebuilt on selection.
            If Not tabTransport.SelectedIndex = 0 Then
                ' The extra parentheses pass a copy of SelectedIndex, so a ByRef parameter in
                ' DoTransportTab cannot write back into the tab control's selection.
                DoTransportTab((tabTransport.SelectedIndex), _
                            mobjOutwardUpdate.Outward.Transports, _
                            mobjOutwardUpdate.Outward.Header, _
                            mobjOutwardUpdate.Outward.Parties, _
                            mobjOutwardUpdate.Outward.Cargo, _
                            mobjOutwardUpdate.Outward.Items)
            End If


            ' The remembered tab is updated only after the work above succeeds. If it throws, the
            ' next change is handled again from the same old tab.
            oldTab = tabTransport.SelectedIndex
            OldName = tabTransport.SelectedTab.Name

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error:tabTransport_SelectedIndexChanged " & ex.Message & ". Error has been logged")
            ' Every error is shown and written by LogException. LogNoPrompt runs as well only when
            ' the Windows user is an administrator.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                LogNoPrompt(ex)
            End If
            LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets up the five party tabs from the permit's header, transports, cargo and certificate,
    ''' then binds each one. Check_State_Fields and GetParty run before binding on each control that
    ''' has them.
    ''' </summary>
    Private Sub PartyInitialize(ByRef objParties As UC.Parties, _
                               ByVal objHeader As UC.Header, _
                               ByVal objTransports As UC.Transports, _
                               ByVal objCargo As UC.Cargo, _
                               ByVal objCertificate As UC.Certificate)
        '-------------------------------------------------------------------------------
        ' Date    : 27 Dec 2010
        '-------------------------------------------------------------------------------

        Try
            ' The parties the pages hold go back into the amendment first, as leaving a party page
            ' puts them: a party typed on the page still open is not replaced by a blank one.
            objParties.PutBack(objHeader.JobNumber & objHeader.CRNumber & objHeader.UserID, Party011.PermitPartyDeclarant, Party011.PermitPartyDeclaring, Party03A1.PermitPartyInCarrier, Party03A1.PermitPartyImporter, Party061.PermitPartyFreightForwarder,
                               Party02C1.PermitPartyOutCarrier, Party02C1.PermitPartyExporter, Party02C1.PermitPartyConsignee, Party02C1.PermitPartyUltimateConsignee, Party041.PermitPartyManufacturer)
            If mobjConfiguration Is Nothing Then
                ' The configuration is read once, for the CR number shown in the status bar, so
                ' that label must be filled before this runs.
                mobjConfiguration = New TradEConnectUC.Configuration(tsStatusCRNumber.Text)
                mobjConfiguration.LoadRecord()
            End If
            'Load the controls for Party 1
            Party011.DeclarationField = mobjDeclarationField
            Party011.PermitHeader = objHeader
            Party011.Configuration = mobjConfiguration
            Party011.Check_State_Fields()
            Party011.GetParty(objParties)

            'Load the controls for Party 3A
            Party03A1.DeclarationField = mobjDeclarationField
            Party03A1.PermitHeader = objHeader
            Party03A1.PermitCargo = objCargo
            Party03A1.PermitTransports = objTransports
            Party03A1.Check_State_Fields()
            Party03A1.GetParty(objParties)


            'Load the controls for Party 2C
            Party02C1.DeclarationField = mobjDeclarationField
            Party02C1.PermitHeader = objHeader
            Party02C1.PermitCargo = objCargo
            Party02C1.PermitTransports = objTransports
            Party02C1.Check_State_Fields()
            Party02C1.GetParty(objParties)


            'Load the controls for Party 6
            Party061.PermitHeader = objHeader
            Party061.GetParty(objParties)

            'Load the controls for Party 4
            Party041.DeclarationField = mobjDeclarationField
            Party041.PermitHeader = objHeader
            Party041.PermitCertificate = objCertificate
            Party041.Check_State_Fields()
            Party041.GetParty(objParties)

            ' Only the "Edit" record type binds tabs two to five here. Every record type then goes
            ' through the DoPartyTab calls below.
            Select Case mstrRecordType
                Case "Edit"
                    PartyTab2Initialize(objHeader, objParties, objTransports, objCargo)
                    PartyTab3Initialize(objHeader, objParties)
                    PartyTab4Initialize(objHeader, objParties, objTransports, objCargo)
                    PartyTab5Initialize(objHeader, objParties, objCertificate)
            End Select

            DoPartyTab(0, objParties, objHeader, objTransports, objCargo, objCertificate)
            DoPartyTab(1, objParties, objHeader, objTransports, objCargo, objCertificate)
            DoPartyTab(2, objParties, objHeader, objTransports, objCargo, objCertificate)
            DoPartyTab(3, objParties, objHeader, objTransports, objCargo, objCertificate)
            DoPartyTab(4, objParties, objHeader, objTransports, objCargo, objCertificate)

            ' The first party tab is left selected and bound last.
            tabParty.SelectTab(0)
            DoPartyTab(0, objParties, objHeader, objTransports, objCargo, objCertificate)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Maps a tab index to its setup: 0 Party011, 1 Party03A1, 2 Party061, 3 Party02C1, 4 Party041.
    ''' Any other index does nothing.
    ''' </summary>
    Private Sub DoPartyTab(ByRef iPartyTab As Integer, _
                           ByRef objParties As UC.Parties, _
                           ByVal objHeader As UC.Header, _
                           ByVal objTransports As UC.Transports, _
                           ByVal objCargo As UC.Cargo, _
                           ByVal objCertificate As UC.Certificate)
        '-------------------------------------------------------------------------------
        ' Date    : 27 Dec 2010
        '-------------------------------------------------------------------------------

        Try
            Select Case iPartyTab
                Case 0
                    PartyTab1Initialize(objHeader, objParties)
                Case 1
                    PartyTab2Initialize(objHeader, objParties, objTransports, objCargo)
                Case 2
                    PartyTab3Initialize(objHeader, objParties)
                Case 3
                    PartyTab4Initialize(objHeader, objParties, objTransports, objCargo)
                Case 4
                    PartyTab5Initialize(objHeader, objParties, objCertificate)
            End Select
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Binds the first party control. The three column lists are shared by all party tabs, and
    ''' whichever tab runs first creates them.
    ''' </summary>
    Private Sub PartyTab1Initialize(ByVal objHeader As UC.Header, ByRef objParties As UC.Parties)
        '-------------------------------------------------------------------------------
        ' Date    : 27 Dec 2010
        '-------------------------------------------------------------------------------

        Try
            If mastrPartyTraderShortCode Is Nothing Then
                ' The same three columns in rotated order, so each list leads with short code, CR
                ' number or name in turn.
                mastrPartyTraderShortCode = New String() {"Inhouse_Short_Code", "Company_CR_Number", "Company_Name_1"}
            End If

            If mastrPartyTraderCRNumber Is Nothing Then
                mastrPartyTraderCRNumber = New String() {"Company_CR_Number", "Inhouse_Short_Code", "Company_Name_1"}
            End If

            If mastrPartyTraderName1 Is Nothing Then
                mastrPartyTraderName1 = New String() {"Company_Name_1", "Inhouse_Short_Code", "Company_CR_Number"}
            End If

            Party011.PermitHeader = objHeader
            Party011.PermitParties = objParties
            Party011.PartyShortCodeDataString = mastrPartyTraderShortCode
            Party011.PartyCRNumberDataString = mastrPartyTraderCRNumber
            Party011.PartyNameDataString = mastrPartyTraderName1
            ' The user ID comes from the status bar label, so it must be filled before this runs.
            Party011.UserID = tsStatusUserID.Text
            Party011.DeclarationField = mobjDeclarationField
            Party011.Bind_Controls()
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Binds the Party03A1 control, which also needs the cargo and transports.
    ''' </summary>
    Private Sub PartyTab2Initialize(ByVal objHeader As UC.Header, ByRef objParties As UC.Parties, ByVal objTransports As UC.Transports, ByVal objCargo As UC.Cargo)
        '-------------------------------------------------------------------------------
        ' Date    : 27 Dec 2010
        '-------------------------------------------------------------------------------

        Try
            If mastrPartyTraderShortCode Is Nothing Then
                mastrPartyTraderShortCode = New String() {"Inhouse_Short_Code", "Company_CR_Number", "Company_Name_1"}
            End If

            If mastrPartyTraderCRNumber Is Nothing Then
                mastrPartyTraderCRNumber = New String() {"Company_CR_Number", "Inhouse_Short_Code", "Company_Name_1"}
            End If

            If mastrPartyTraderName1 Is Nothing Then
                mastrPartyTraderName1 = New String() {"Company_Name_1", "Inhouse_Short_Code", "Company_CR_Number"}
            End If

            Party03A1.PermitHeader = objHeader
            Party03A1.PermitCargo = objCargo
            Party03A1.PermitParties = objParties
            Party03A1.PermitTransports = objTransports
            Party03A1.PartyShortCodeDataString = mastrPartyTraderShortCode
            Party03A1.PartyCRNumberDataString = mastrPartyTraderCRNumber
            Party03A1.PartyNameDataString = mastrPartyTraderName1
            Party03A1.DeclarationField = mobjDeclarationField
            Party03A1.Bind_Controls()
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Binds the Party061 control with the header, parties and column lists.
    ''' </summary>
    Private Sub PartyTab3Initialize(ByVal objHeader As UC.Header, ByRef objParties As UC.Parties)
        '-------------------------------------------------------------------------------
        ' Date    : 27 Dec 2010
        '-------------------------------------------------------------------------------

        Try
            If mastrPartyTraderShortCode Is Nothing Then
                mastrPartyTraderShortCode = New String() {"Inhouse_Short_Code", "Company_CR_Number", "Company_Name_1"}
            End If

            If mastrPartyTraderCRNumber Is Nothing Then
                mastrPartyTraderCRNumber = New String() {"Company_CR_Number", "Inhouse_Short_Code", "Company_Name_1"}
            End If

            If mastrPartyTraderName1 Is Nothing Then
                mastrPartyTraderName1 = New String() {"Company_Name_1", "Inhouse_Short_Code", "Company_CR_Number"}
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
    ''' Binds the Party02C1 control, which also needs the cargo and transports.
    ''' </summary>
    Private Sub PartyTab4Initialize(ByVal objHeader As UC.Header, ByRef objParties As UC.Parties, ByVal objTransports As UC.Transports, ByVal objCargo As UC.Cargo)
        '-------------------------------------------------------------------------------
        ' Date    : 27 Dec 2010
        '-------------------------------------------------------------------------------

        Try
            If mastrPartyTraderShortCode Is Nothing Then
                mastrPartyTraderShortCode = New String() {"Inhouse_Short_Code", "Company_CR_Number", "Company_Name_1"}
            End If

            If mastrPartyTraderCRNumber Is Nothing Then
                mastrPartyTraderCRNumber = New String() {"Company_CR_Number", "Inhouse_Short_Code", "Company_Name_1"}
            End If

            If mastrPartyTraderName1 Is Nothing Then
                mastrPartyTraderName1 = New String() {"Company_Name_1", "Inhouse_Short_Code", "Company_CR_Number"}
            End If

            Party02C1.PermitHeader = objHeader
            Party02C1.PermitParties = objParties
            Party02C1.PermitCargo = objCargo
            Party02C1.PermitTransports = objTransports
            Party02C1.PartyShortCodeDataString = mastrPartyTraderShortCode
            Party02C1.PartyCRNumberDataString = mastrPartyTraderCRNumber
            Party02C1.PartyNameDataString = mastrPartyTraderName1
            Party02C1.Bind_Controls()
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Binds the Party041 control, which also needs the certificate.
    ''' </summary>
    Private Sub PartyTab5Initialize(ByVal objHeader As UC.Header, ByRef objParties As UC.Parties, ByVal objCertificate As UC.Certificate)
        '-------------------------------------------------------------------------------
        ' Date    : 27 Dec 2010
        '-------------------------------------------------------------------------------

        Try
            If mastrPartyTraderShortCode Is Nothing Then
                mastrPartyTraderShortCode = New String() {"Inhouse_Short_Code", "Company_CR_Number", "Company_Name_1"}
            End If

            If mastrPartyTraderCRNumber Is Nothing Then
                mastrPartyTraderCRNumber = New String() {"Company_CR_Number", "Inhouse_Short_Code", "Company_Name_1"}
            End If

            If mastrPartyTraderName1 Is Nothing Then
                mastrPartyTraderName1 = New String() {"Company_Name_1", "Inhouse_Short_Code", "Company_CR_Number"}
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

End Class
