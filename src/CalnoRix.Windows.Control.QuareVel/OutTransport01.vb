' Edits the outward-transport part of a permit: transport mode, transport ID or voyage flag, port
' of discharge by code or by name, and a master document number. Each value goes into the shared
' Transport object as its control is validated. The host sets Header, Cargo, Parties, Transport
' and the DeclarationField rule object through properties, then calls Bind_Controls. Bind_Controls
' copies an outward ("OU") Transport into the controls, replays their Validated handlers and asks
' DeclarationField to re-evaluate its rules. The rule object answers with StateChange events
' carrying "Field=State" text, which State_Change turns into control states and labels. Pick lists
' are filled on each DropDown from an XML file or from port and master-number data services, and
' handler errors are shown and logged instead of being passed on.
Imports CalnoRix.Utilities
Imports QuareVel.Business.Rules
Imports QuareVel.UC

Public Class OutTransport01
    '****************************************************************************************************
    ' Local Variables
    '****************************************************************************************************
    Private mstrXMLPath As String                               ' Xml path
    ' Objects
    Private mobjHeader As Global.QuareVel.UC.Header                     '@ Permit Header Header Object
    Private mobjCargo As Global.QuareVel.UC.Cargo                       '@ Permit Cargo Object
    Private mobjTransport As Global.QuareVel.UC.Transport               '@ Permit Transport Object
    Private mobjParties As Global.QuareVel.UC.Parties                   '@ Permit Parties Object
    Private mobjItems As Global.QuareVel.UC.Items                       '@ Permit Items Object
    ''' <summary>
    ''' Declared WithEvents so that State_Change receives its StateChange events. Assigning another
    ''' object through the DeclarationField property moves that subscription to the new object.
    ''' </summary>
    Private WithEvents mobjDeclarationField As DeclarationField     ' State Object
    ''' <summary>
    ''' Set by the first Load_List_Choices call. Later calls only reset the selection, so items
    ''' already fetched by a DropDown handler stay in the lists.
    ''' </summary>
    Private mbolListLoaded As Boolean                               ' Check if already Load the Choice 
    Private mbolPanalEnable As Boolean                              ' Check if should enable the panel 
    ''' <summary>
    ''' True only while Bind_Controls replays the stored port code. During that time
    ''' cmbPortOfDischargeCode_Validated skips its country-mismatch message, so loading a saved
    ''' permit shows no pop-up.
    ''' </summary>
    Private mbolCheckPortOfDischargeCodeOnLoad As Boolean           ' Check port of discharge code can check or not

#Region " Constructor  "
    ''' <summary>
    ''' Both constructors reset the flags before InitializeComponent. With this overload the
    ''' Transport object must be supplied later through PermitTransport, and every handler does
    ''' nothing to Transport until then.
    ''' </summary>
    Sub New()
        ' Load Xml path from Registry
        mstrXMLPath = CalnoRixRegReader.getXMLDirectory()
        ' Reset the Flag 
        mbolListLoaded = False
        mbolPanalEnable = False
        mbolCheckPortOfDischargeCodeOnLoad = False

        'This call is required by the designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Same setup as the parameterless constructor. The passed Transport is stored only after the
    ''' designer controls exist.
    ''' </summary>
    Sub New(ByRef objTransport As Global.QuareVel.UC.Transport)
        ' Load Xml path from Registry
        mstrXMLPath = CalnoRixRegReader.getXMLDirectory()
        ' Reset the Flag 
        mbolListLoaded = False
        mbolPanalEnable = False
        mbolCheckPortOfDischargeCodeOnLoad = False

        'This call is required by the designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
        ' Assign Parameters to Local variable
        mobjTransport = objTransport
    End Sub
#End Region

#Region " Public Property "
    ''' <summary>
    ''' The only readable property. Every Validated handler, State_Change and ClearValues write into
    ''' the object it holds, and each of them skips its Transport updates while it is Nothing.
    ''' </summary>
    Public Property PermitTransport() As Global.QuareVel.UC.Transport
        Get
            Return mobjTransport
        End Get
        Set(ByVal value As Global.QuareVel.UC.Transport)
            mobjTransport = value
        End Set
    End Property

    ''' <summary>
    ''' Its MessageType, DeclarationType and SeastoreGoodsIndicator are read in Check_State_Fields,
    ''' cmbTransportMode_Validated and State_Change without a Nothing check. It has to be assigned
    ''' before Bind_Controls whenever a DeclarationField is present.
    ''' </summary>
    Public WriteOnly Property PermitHeader() As Global.QuareVel.UC.Header
        Set(ByVal value As Global.QuareVel.UC.Header)
            mobjHeader = value
        End Set
    End Property

    ''' <summary>
    ''' Supplies the release, receipt and storage location codes to the out-transport rule.
    ''' Check_State_Fields skips that rule while this is Nothing, but cmbTransportMode_Validated
    ''' reads StorageLocationCode directly.
    ''' </summary>
    Public WriteOnly Property PermitCargo() As Global.QuareVel.UC.Cargo
        Set(ByVal value As Global.QuareVel.UC.Cargo)
            mobjCargo = value
        End Set
    End Property

    ''' <summary>
    ''' Asked IsWithFreightForwarder when the validated transport mode is "1" or "4".
    ''' </summary>
    Public WriteOnly Property PermitParties() As Global.QuareVel.UC.Parties
        Set(ByVal value As Global.QuareVel.UC.Parties)
            mobjParties = value
        End Set
    End Property

    Public WriteOnly Property PermitItems() As Global.QuareVel.UC.Items
        Set(ByVal value As Global.QuareVel.UC.Items)
            mobjItems = value
        End Set
    End Property

    Private mtblTransportModeCode As DataTable

    ''' <summary>
    ''' What the form hands in for the list that its DropDown handler fills; the handler's own
    ''' choice when not set.
    ''' </summary>
    Public WriteOnly Property TransportModeCodeDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblTransportModeCode = value
        End Set
    End Property

    ''' <summary>
    ''' When left Nothing, the transport-mode list shows the columns Code and Description in that
    ''' order.
    ''' </summary>
    Private mastrTransportModeCode As String()

    ''' <summary>
    ''' What the form hands in for the list that its DropDown handler fills; the handler's own
    ''' choice when not set.
    ''' </summary>
    Public WriteOnly Property TransportModeCodeDataString() As String()
        Set(ByVal value As String())
            mastrTransportModeCode = value
        End Set
    End Property

    ''' <summary>
    ''' When left Nothing, the port-code list shows Port_Code followed by Port_Name.
    ''' </summary>
    Private mastrPortOfDischargeCode As String()

    ''' <summary>
    ''' What the form hands in for the list that its DropDown handler fills; the handler's own
    ''' choice when not set.
    ''' </summary>
    Public WriteOnly Property PortOfDischargeCodeDataString() As String()
        Set(ByVal value As String())
            mastrPortOfDischargeCode = value
        End Set
    End Property

    ''' <summary>
    ''' When left Nothing, the port-name list shows Port_Name first and Port_Code second, over data
    ''' from LoadProxyByName.
    ''' </summary>
    Private mastrPortOfDischargeName As String()

    ''' <summary>
    ''' What the form hands in for the list that its DropDown handler fills; the handler's own
    ''' choice when not set.
    ''' </summary>
    Public WriteOnly Property PortOfDischargeNameDataString() As String()
        Set(ByVal value As String())
            mastrPortOfDischargeName = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning here rewires State_Change to the new object's StateChange event.
    ''' Check_State_Fields and cmbTransportMode_Validated only run their rule calls while this is
    ''' set.
    ''' </summary>
    Public WriteOnly Property DeclarationField() As DeclarationField
        Set(ByVal value As DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property
#End Region

#Region " Controls "
    ''' <summary>
    ''' Nothing is loaded at Load time. Lists are reset by Bind_Controls and filled by the DropDown
    ''' handlers.
    ''' </summary>
    Private Sub OutTransport01_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
#End Region

#Region " Private Function/Method "
    ''' ******************************************************************************************************
    ''' <summary> Load the permissible values for the fields in this UC. 
    ''' **********************************************************************************************************
    Private Sub Load_List_Choices()
        Try
            ' The first pass clears the items of all four combos and switches them to dynamic
            ' loading, which the DropDown handlers rely on. Later passes only drop the selection,
            ' keeping the fetched items.
            If Not mbolListLoaded Then
                ' Reset the List 
                cmbTransportMode.SelectedIndex = -1
                cmbTransportMode.Items.Clear()
                cmbTransportMode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Dinamico

                cmbPortOfDischargeCode.SelectedIndex = -1
                cmbPortOfDischargeCode.Items.Clear()
                cmbPortOfDischargeCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Dinamico

                cmbPortOfDischargeName.SelectedIndex = -1
                cmbPortOfDischargeName.Items.Clear()
                cmbPortOfDischargeName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Dinamico

                cmbMAWBOUCROBLNumber.SelectedIndex = -1
                cmbMAWBOUCROBLNumber.Items.Clear()
                cmbMAWBOUCROBLNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Dinamico


                ' assign flag  
                mbolListLoaded = True
            Else
                ' Already initialised, so only the selection is reset. Bind_Controls then sets the
                ' texts it needs.
                cmbTransportMode.SelectedIndex = -1
                cmbPortOfDischargeCode.SelectedIndex = -1
                cmbPortOfDischargeName.SelectedIndex = -1
                cmbMAWBOUCROBLNumber.SelectedIndex = -1
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' ***************************************************************
    ''' <summary>
    ''' Initialise and configure the State of the field  
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' **************************************************************
    Private Sub Init_State()
        ' The only step is the rule check, run after Bind_Controls has put the stored values into
        ' the controls.
        Check_State_Fields()
    End Sub

    ''' ***************************************************************
    ''' <summary>
    ''' Check Field is do change state
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    ''' ***************************************************************
    Public Sub Check_State_Fields()
        Try

            ' Check Disable  Controls
            If Not (mobjDeclarationField Is Nothing) Then
                mobjDeclarationField.ChangeStateOutTransportMeansInfo(cmbTransportMode.Text)
                mobjDeclarationField.ChangeStateDischargePortRule01(mobjHeader.MessageType, mobjHeader.SeastoreGoodsIndicator, cmbTransportMode.Text)
                mobjDeclarationField.ChangeStateDepartureDateRule01(cmbTransportMode.Text)
                mobjDeclarationField.ChangeStateFinalDestinationCountryRule01(mobjHeader.MessageType, mobjHeader.DeclarationType, mobjHeader.SeastoreGoodsIndicator, cmbTransportMode.Text)
                ' The out-transport rule needs the Cargo location codes, so it is left out until
                ' Cargo is assigned.
                If Not (mobjCargo Is Nothing) Then
                    mobjDeclarationField.ChangeStateOutTransportRule(mobjHeader.MessageType, mobjHeader.DeclarationType, mobjCargo.ReleaseLocationCode, mobjCargo.ReceiptLocationCode, mobjCargo.StorageLocationCode, mobjCargo.StorageLocationCategory)
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' *****************************************************************************************************
    ''' <summary> This function attached the panal controls with the linked object
    ''' </summary>
    ''' *****************************************************************************************************
    Public Sub Bind_Controls()
        Try
            ' Load the permissible Value 
            Load_List_Choices()
            ' With no Transport, only the rule evaluation at the end runs.
            If Not (mobjTransport Is Nothing) Then
                ' If Transport is Outward
                If mobjTransport.Direction = "OU" Then
                    ' Let Choice as current value
                    mbolCheckPortOfDischargeCodeOnLoad = True
                    ' Setting Text in code does not raise Validated, so each handler is called
                    ' directly to push the value back through its normal path. Mode goes first
                    ' because its handler calls ClearValues whenever the combo text differs from
                    ' the stored code. Here the stored code "1" is written back as "1", so nothing
                    ' is cleared before the ID and port are restored.
                    cmbTransportMode.Text = mobjTransport.TransportModeCode
                    cmbTransportMode_Validated(cmbTransportMode, EventArgs.Empty)
                    txtTransportID.Text = mobjTransport.TransportID
                    txtTransportID_Validated(txtTransportID, EventArgs.Empty)
                    ' The port handler looks the code up in the port data. An unknown stored code
                    ' is therefore blanked in both the controls and Transport during binding.
                    cmbPortOfDischargeCode.Text = mobjTransport.DischargePort
                    cmbPortOfDischargeCode_Validated(cmbPortOfDischargeCode, EventArgs.Empty)
                    ' The master number is shown only, without running its Validated handler,
                    ' because the text already comes from Transport.
                    txtMAWBOUCROBLNumber.Text = mobjTransport.MAWBOUCROBLNumber
                    ' Cleared right after the port replay, so later user edits get the
                    ' country-mismatch check.
                    mbolCheckPortOfDischargeCodeOnLoad = False
                End If
            End If

            ' Set the default value in screen
            Init_State()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' ***********************************************************************************************************
    ''' <summary> Get Transport Mode Code from XML 
    '''</remarks>
    ''' ***********************************************************************************************************
    Private Sub cmbTransportMode_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbTransportMode.DropDown
        Dim cmbChoice As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Dim clsData As CalnoRix.Utilities.CalnoRixDataAccess
        Dim myxmlDS As DataSet
        ' Starts from the table and columns the form handed in. Each one falls back to the XML
        ' file's data below only when it was not supplied.
        Dim myxmlDT As DataTable = mtblTransportModeCode
        Dim arstrShowColumns() As String = mastrTransportModeCode
        Dim excError As Exception

        ' TransportMode.xml is read again on every drop-down; its table and columns are used
        ' unless the form handed in its own.
        cmbChoice = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            If clsData Is Nothing Then
                clsData = New CalnoRix.Utilities.CalnoRixDataAccess
                clsData.XMLFileName = mstrXMLPath & "TransportMode.xml"
            End If
            If myxmlDS Is Nothing Then
                myxmlDS = clsData.GetData()
            End If
            If myxmlDT Is Nothing Then
                ' Without a supplied table, the first table of the data set read from
                ' TransportMode.xml feeds the list.
                myxmlDT = myxmlDS.Tables(0)
            End If
            If arstrShowColumns Is Nothing Then
                Dim str(1) As String
                str(0) = "Code"
                str(1) = "Description"
                arstrShowColumns = str
            End If
            With cmbTransportMode
                .Items.Clear()
                .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Dinamico
                .SourceDataString = arstrShowColumns
                If Not myxmlDT Is Nothing Then
                    .SourceDataTable = myxmlDT
                End If
            End With
            ' Repaints the combo after its source has changed.
            cmbTransportMode.Invalidate()
        Catch exc As Exception
            ' Errors are not rethrown from the event. The user sees the message; the local log is
            ' written only when the Windows user is in the Administrators role, and the error
            ' database is written in every case.
            excError = exc
            MessageBox.Show("Transport Mode: " & excError.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excError)
            End If
            TradEConnectDC.ErrorDatabase.LogException(excError)
        End Try
    End Sub

    ''' ********************************************************************************************************
    ''' <summary> Assign new value of the field to the UC. </summary>
    ''' <remarks></remarks>
    ''' <param name="sender">Object that fired the event.</param>
    ''' <param name="e">Arguments of the event.</param>
    ''' ********************************************************************************************************
    Private Sub cmbTransportMode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTransportMode.Validated

        Dim cmbChoice As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Dim clsData As New CalnoRix.Utilities.CalnoRixData
        Dim strDescription As String = ""

        cmbChoice = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            If Not (mobjTransport Is Nothing) Then
                ' A different mode, after trimming, wipes every outward field through ClearValues
                ' before the new code is stored. For example, changing from "1" to "4" empties the
                ' port, transport ID and vessel data, while re-validating the same "1" keeps them.
                If Not (mobjTransport.TransportModeCode = Trim(cmbChoice.Text)) Then
                    ' Clear the all Field 
                    ClearValues()
                End If
                mobjTransport.TransportModeCode = Trim(cmbChoice.Text)
                ' Get the description for Outward Carrier name 
                strDescription = clsData.GetDescription(Trim(cmbChoice.Text), mstrXMLPath & "TransportMode.xml", Nothing, 1)
                txtOutTransportMode.Text = strDescription
                strDescription = Nothing
                clsData = Nothing
                If Not (mobjDeclarationField Is Nothing) Then
                    ' The rules are re-evaluated for the new mode. This path reads Header and
                    ' Cargo without checking for Nothing, so both must be set whenever a
                    ' DeclarationField is present.
                    mobjDeclarationField.ChangeStateOutwardCarrierPartyRule01(mobjHeader.MessageType, mobjHeader.DeclarationType, Trim(cmbChoice.Text), mobjCargo.StorageLocationCode, "", "")
                    ' The HAWB/HUCR/HBL item rule is only re-run for modes "1" and "4". After any
                    ' other mode, that rule keeps the state it had before.
                    If Trim(cmbChoice.Text) = "1" Or Trim(cmbChoice.Text) = "4" Then
                        mobjDeclarationField.ChangeStateItemInHAWBHUCRHBLRule01(True, mobjParties.IsWithFreightForwarder())
                    End If
                    mobjDeclarationField.ChangeStateDepartureDateRule01(Trim(cmbChoice.Text))
                    mobjDeclarationField.ChangeStateOutTransportMeansInfo(Trim(cmbChoice.Text))
                    mobjDeclarationField.ChangeStateVesselTypeRule01(Trim(cmbChoice.Text))
                    mobjDeclarationField.ChangeStateDischargePortRule01(mobjHeader.MessageType, mobjHeader.SeastoreGoodsIndicator, Trim(cmbChoice.Text))
                    mobjDeclarationField.ChangeStateFinalDestinationCountryRule01(mobjHeader.MessageType, mobjHeader.DeclarationType, mobjHeader.SeastoreGoodsIndicator, Trim(cmbChoice.Text))
                End If
            End If
        Catch exc As Exception
            MessageBox.Show("Transport Mode: " & exc.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exc)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exc)
        End Try
    End Sub
    ''' ********************************************************************************************************
    ''' <summary> Assign new value of the field to the UC. </summary>
    ''' <remarks></remarks>
    ''' <param name="sender">Object that fired the event.</param>
    ''' <param name="e">Arguments of the event.</param>
    ''' ********************************************************************************************************
    Private Sub txtTransportID_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTransportID.Validated
        Dim txtText As CalnoRix.Windows.Control.Base.CalnoRixTextBox

        txtText = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)
        Try
            If Not (mobjTransport Is Nothing) Then
                ' The trimmed text is stored, so " ABC " becomes "ABC" in Transport.
                mobjTransport.TransportID = Trim(txtText.Text)
                ' An empty ID unticks the voyage checkbox. Setting Checked in code does not raise
                ' Click, so cbxVoyageNumber_Click does not run from here.
                If Len(txtText.Text.Trim) = 0 Then
                    cbxVoyageNumber.Checked = False
                End If
            End If
        Catch exc As Exception
            MessageBox.Show("Transport ID: " & exc.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exc)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exc)
        End Try
    End Sub

    ''' ***********************************************************************************************************
    ''' <summary> Get Port Of Discharge Code from database </summary>
    ''' <remarks></remarks>
    ''' ***********************************************************************************************************
    Private Sub cmbPortOfDischargeCode_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPortOfDischargeCode.DropDown
        Dim cmbChoice As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Dim ds As DataSet
        Dim arstrShowColumns() As String = mastrPortOfDischargeCode
        Dim objClsData As New CalnoRix.Utilities.CalnoRixData
        Dim strDescription As String = ""
        Dim dt As DataTable = Nothing
        Dim interfaceInternationalPort As TradEConnectShared.Interfaces.IInternationalPort
        cmbChoice = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try

            ' The port list is fetched again from the port data service on every drop-down, with
            ' no caching between openings.
            interfaceInternationalPort = New TradEConnectDC.InternationalPortDC
            ds = interfaceInternationalPort.LoadProxy()
            interfaceInternationalPort = Nothing
            ' dt starts as Nothing, so the first table of the fetched data set is always used.
            If dt Is Nothing Then
                dt = ds.Tables(0)
            End If

            ' Defaults to showing the code column before the name column when the form gave no
            ' column list.
            If arstrShowColumns Is Nothing Then
                Dim str(1) As String
                str(0) = "Port_Code"
                str(1) = "Port_Name"
                arstrShowColumns = str
            End If
            With cmbPortOfDischargeCode
                .Items.Clear()
                .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Dinamico
                .SourceDataString = arstrShowColumns
                .SourceDataTable = dt
            End With
            cmbPortOfDischargeCode.Invalidate()
        Catch exc As Exception
            MessageBox.Show("Port Of Discharge Code: " & exc.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exc)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exc)
        End Try
    End Sub

    ''' ********************************************************************************************************
    ''' <summary> Assign new value of the field to the UC. </summary>
    ''' <remarks></remarks>
    ''' <param name="sender">Object that fired the event.</param>
    ''' <param name="e">Arguments of the event.</param>
    ''' ********************************************************************************************************
    Private Sub cmbPortOfDischargeCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPortOfDischargeCode.Validated
        Dim cmbChoice As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Dim objClsData As New CalnoRix.Utilities.CalnoRixData
        Dim ds As DataSet
        Dim strDescription As String = ""
        Dim interfaceInternationalPort As TradEConnectShared.Interfaces.IInternationalPort

        cmbChoice = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            If Not (mobjTransport Is Nothing) Then
                ' The typed code is stored first. It is then either confirmed by the lookup below
                ' or blanked together with the name.
                mobjTransport.DischargePort = Trim(cmbChoice.Text)
                ' A non-empty code is looked up in the port data. A hit fills the name combo; a
                ' miss empties the code, the name and Transport.DischargePort. For example, typing
                ' an unlisted code leaves all three empty.
                If Len(cmbChoice.Text.Trim) <> 0 Then
                    interfaceInternationalPort = New TradEConnectDC.InternationalPortDC
                    ds = interfaceInternationalPort.LoadProxy()
                    interfaceInternationalPort = Nothing

                    strDescription = objClsData.GetDescription(cmbChoice.Text, "", ds, 1)

                    If Not String.IsNullOrEmpty(strDescription) Then
                        cmbPortOfDischargeName.Text = strDescription
                    Else
                        cmbChoice.Text = ""
                        cmbPortOfDischargeName.Text = ""
                        mobjTransport.DischargePort = ""
                    End If

                    objClsData = Nothing

                    ' Skipped during the Bind_Controls replay and when the lookup left no port.
                    If Not mbolCheckPortOfDischargeCodeOnLoad AndAlso Len(mobjTransport.DischargePort) <> 0 Then
                        If Not IsNothing(mobjTransport.FinalDestinationCountry) Then
                            If Not Len(Trim(mobjTransport.FinalDestinationCountry)) <= 0 Then
                                ' Compares the first two characters of the port code with the
                                ' final destination country. A port "AB123" with country "CD"
                                ' compares "AB" with "CD", shows the information message, and
                                ' keeps both values.
                                If Not Trim(Mid(mobjTransport.DischargePort, 1, 2)) = Trim(mobjTransport.FinalDestinationCountry) Then
                                    MessageBox.Show("Country of Final Destination is different with Port Of Discharge.", "Transport - Port Of Discharge", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                End If
                            End If
                        End If
                    End If


                Else
                    ' An empty or blank entry clears both port combos and the stored port.
                    cmbChoice.Text = ""
                    cmbPortOfDischargeName.Text = ""
                    mobjTransport.DischargePort = ""
                End If
            End If
        Catch exc As Exception
            MessageBox.Show("Port Of Discharge Code: " & exc.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exc)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exc)
        End Try
    End Sub
    ''' ***********************************************************************************************************
    ''' <summary> Get Port Of Discharge Name From database </summary>
    ''' <remarks></remarks>
    ''' ***********************************************************************************************************
    Private Sub cmbPortOfDischargeName_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPortOfDischargeName.DropDown
        Dim cmbChoice As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Dim ds As DataSet
        Dim arstrShowColumns() As String = mastrPortOfDischargeName
        Dim objClsData As New CalnoRix.Utilities.CalnoRixData
        Dim strDescription As String = ""
        Dim dt As DataTable = Nothing
        Dim interfaceInternationalPort As TradEConnectShared.Interfaces.IInternationalPort
        cmbChoice = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try

            interfaceInternationalPort = New TradEConnectDC.InternationalPortDC
            ' The name list comes from LoadProxyByName, while the name Validated handler resolves
            ' names against LoadProxy data.
            ds = interfaceInternationalPort.LoadProxyByName()
            interfaceInternationalPort = Nothing
            If dt Is Nothing Then
                dt = ds.Tables(0)
            End If

            If arstrShowColumns Is Nothing Then
                Dim str(1) As String
                str(0) = "Port_Name"
                str(1) = "Port_Code"
                arstrShowColumns = str
            End If
            With cmbPortOfDischargeName
                .Items.Clear()
                .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Dinamico
                .SourceDataString = arstrShowColumns
                .SourceDataTable = dt
            End With
            cmbPortOfDischargeName.Invalidate()
        Catch exc As Exception
            MessageBox.Show("Port Of Discharge Name: " & exc.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exc)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exc)
        End Try
    End Sub

    ''' ********************************************************************************************************
    ''' <summary> Assign new value of the field to the UC. </summary>
    ''' <remarks></remarks>
    ''' <param name="sender">Object that fired the event.</param>
    ''' <param name="e">Arguments of the event.</param>
    ''' ********************************************************************************************************
    Private Sub cmbPortOfDischargeName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPortOfDischargeName.Validated
        Dim cmbChoice As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Dim objClsData As New CalnoRix.Utilities.CalnoRixData
        Dim ds As DataSet
        Dim strDescription As String = ""
        Dim interfaceInternationalPort As TradEConnectShared.Interfaces.IInternationalPort

        cmbChoice = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            If Not (mobjTransport Is Nothing) Then
                ' A non-empty name is turned back into a code with GetCode over the port data. A
                ' hit fills the code combo; a miss empties both combos.
                If Len(cmbChoice.Text.Trim) <> 0 Then
                    interfaceInternationalPort = New TradEConnectDC.InternationalPortDC
                    ds = interfaceInternationalPort.LoadProxy()
                    interfaceInternationalPort = Nothing

                    strDescription = objClsData.GetCode(cmbChoice.Text, "", ds)

                    If Not String.IsNullOrEmpty(strDescription) Then
                        cmbPortOfDischargeCode.Text = strDescription
                    Else
                        cmbChoice.Text = ""
                        cmbPortOfDischargeCode.Text = ""
                    End If
                    ' The stored port is always taken from the code combo, so it ends up as the
                    ' resolved code or empty. The code combo's Validated handler is not called
                    ' here, so the country comparison does not run for a name pick.
                    mobjTransport.DischargePort = cmbPortOfDischargeCode.Text
                    objClsData = Nothing
                Else
                    cmbChoice.Text = ""
                    cmbPortOfDischargeCode.Text = ""
                    mobjTransport.DischargePort = cmbPortOfDischargeCode.Text
                End If
            End If
        Catch exc As Exception
            MessageBox.Show("Port Of Discharge Name: " & exc.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exc)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exc)
        End Try
    End Sub


    ''' ********************************************************************************************************
    ''' <summary> Assign new value of the field to the UC. </summary>
    ''' <remarks></remarks>
    ''' <param name="sender">Object that fired the event.</param>
    ''' <param name="e">Arguments of the event.</param>
    ''' ********************************************************************************************************
    Private Sub txtMAWBOUCROBLNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMAWBOUCROBLNumber.Validated
        Dim txtText As CalnoRix.Windows.Control.Base.CalnoRixTextBox

        txtText = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)
        Try
            If Not (mobjTransport Is Nothing) Then
                ' An empty box also empties the stored master number.
                If Len(txtText.Text.Trim) <> 0 Then
                    ' Text that is not blank is stored untrimmed. Whitespace-only text counts as
                    ' empty and stores "".
                    mobjTransport.MAWBOUCROBLNumber = txtText.Text
                Else
                    mobjTransport.MAWBOUCROBLNumber = ""
                End If
            End If
        Catch exc As Exception
            MessageBox.Show("MAWBOUCROBL Number: " & exc.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exc)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exc)
        End Try
    End Sub

    ''' <summary>
    ''' Ticking puts "NA" in the transport ID and unticking empties it. Transport.TransportID is
    ''' then set from the box in either case.
    ''' </summary>
    Private Sub cbxVoyageNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxVoyageNumber.Click
        Dim cbxCheckBox As CalnoRix.Windows.Control.Base.CalnoRixCheckBox

        cbxCheckBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixCheckBox)
        Try
            If cbxCheckBox.Checked Then
                txtTransportID.Text = "NA"
            Else
                txtTransportID.Text = ""
            End If

            If Not (mobjTransport Is Nothing) Then
                mobjTransport.TransportID = txtTransportID.Text
            End If

        Catch exc As Exception
            MessageBox.Show("Voyage Number: " & exc.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exc)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exc)
        End Try
    End Sub

    ''' ********************************************************************************************************
    ''' <summary> Assign new value of the field to the UC. </summary>
    ''' <remarks></remarks>
    ''' <param name="sender">Object that fired the event.</param>
    ''' <param name="e">Arguments of the event.</param>
    ''' ********************************************************************************************************
    Private Sub cbxVoyageNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxVoyageNumber.Validated
        Dim cbxCheckBox As CalnoRix.Windows.Control.Base.CalnoRixCheckBox

        cbxCheckBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixCheckBox)
        Try
            If cbxCheckBox.Checked Then
                txtTransportID.Text = "NA"
            Else
                txtTransportID.Text = ""
            End If

            If Not (mobjTransport Is Nothing) Then
                mobjTransport.TransportID = txtTransportID.Text
            End If

        Catch exc As Exception
            MessageBox.Show("Voyage Number: " & exc.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exc)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exc)
        End Try
    End Sub

    ''' ***********************************************************************************************************
    ''' <summary> Get MAWBOUCROBL Number </summary>
    ''' <remarks></remarks>
    ''' ***********************************************************************************************************
    Private Sub cmbMAWBOUCROBLNumber_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbMAWBOUCROBLNumber.DropDown
        Dim cmbChoice As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Dim ds As DataSet
        Dim arstrShowColumns() As String
        Dim dt As DataTable = Nothing
        Dim transportMAWBOUCROBLNumber As TradEConnectShared.Interfaces.ITransportMAWBOUCROBLNumber
        cmbChoice = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            ' The master-number list depends on the stored transport mode, so it is only loaded
            ' once a Transport exists. Nothing happens otherwise.
            If Not (mobjTransport Is Nothing) Then
                transportMAWBOUCROBLNumber = New TradEConnectDC.GeneralDC
                ' Records are fetched for the trimmed transport mode code. A mode change therefore
                ' yields a different list on the next drop-down.
                ds = transportMAWBOUCROBLNumber.LoadRecord(Trim(mobjTransport.TransportModeCode))
                transportMAWBOUCROBLNumber = Nothing

                If dt Is Nothing Then
                    dt = ds.Tables(0)
                End If
                ' arstrShowColumns is never set beforehand, so the list always shows
                ' MAWBOUCROBL_Number followed by CarriageAgentName.
                If arstrShowColumns Is Nothing Then
                    Dim str(1) As String
                    str(0) = "MAWBOUCROBL_Number"
                    str(1) = "CarriageAgentName"
                    arstrShowColumns = str
                End If
                With cmbMAWBOUCROBLNumber
                    .Items.Clear()
                    .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Dinamico
                    .SourceDataString = arstrShowColumns
                    .SourceDataTable = dt
                End With
                cmbMAWBOUCROBLNumber.Invalidate()

            End If

        Catch exc As Exception
            MessageBox.Show("MAWBOUCROBL Number: " & exc.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exc)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exc)
        End Try
    End Sub

    ''' ********************************************************************************************************
    ''' <summary> Assign new value of the MAWBOUCROBL Number to the UC. 
    '''</remarks>
    ''' <param name="sender">Object that fired the event.</param>
    ''' <param name="e">Arguments of the event.</param>
    ''' ********************************************************************************************************
    Private Sub cmbMAWBOUCROBLNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMAWBOUCROBLNumber.Validated
        Dim cmbChoice As CalnoRix.Windows.Control.Base.CalnoRixComboBox

        cmbChoice = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            If Not (mobjTransport Is Nothing) Then
                ' Only a non-blank pick is copied. The untrimmed value goes to Transport and the
                ' trimmed value to the text box. A blank pick leaves both the stored number and
                ' the text box unchanged.
                If Len(Trim(cmbChoice.Text)) <> 0 Then
                    mobjTransport.MAWBOUCROBLNumber = cmbChoice.Text
                    txtMAWBOUCROBLNumber.Text = Trim(cmbChoice.Text)
                End If
            End If
        Catch exc As Exception
            MessageBox.Show("MAWBOUCROBL Number: " & exc.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exc)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exc)
        End Try

    End Sub

    ''' ***************************************************************
    ''' <summary>
    ''' Declarations events are fired when states change the state 
    ''' property of a field. 
    ''' </summary>
    ''' <param name="sender">DeclarationField object</param>
    ''' <param name="e">The current state of the field</param>
    ''' <remarks>
    ''' </remarks>
    ''' **************************************************************
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        ' Declare Local variable
        Dim strField As String
        Dim strState As String
        Dim strVal As String
        Try
            ' Assign the object value to local variable
            strVal = CStr(sender)
            ' initialize local variable
            strField = ""
            strState = ""
            ' Check the len of the value 
            If Len(Trim(strVal)) > 0 Then
                ' get State 
                strState = strVal.Substring(InStr(1, strVal, "="))
                ' get field Name 
                strField = strVal.Substring(0, InStr(1, strVal, "=") - 1)
            End If
            Dim strTransportMode As String
            strTransportMode = String.Empty
            ' The stored mode wins. The combo text is used only when Transport is missing or its
            ' mode is empty, which can happen before the mode combo has been validated.
            If Not (mobjTransport Is Nothing) Then
                ' Assign the Transport Mode
                strTransportMode = Trim(mobjTransport.TransportModeCode)
            End If
            If strTransportMode.Length = 0 Then
                strTransportMode = Trim(cmbTransportMode.Text)
            End If
            ' If Declaration Field Object Is not null
            Select Case strField
                ' The rule for the whole outward-transport panel. Its state is finally applied to
                ' this control itself, after the mode combo has been adjusted.
                Case "OutTransport"
                    ' Check State 
                    Select Case strState
                        ' Disabling wipes every value this control edits, in both the controls and
                        ' Transport. Each combo is set to Optional before it is cleared, and the
                        ' whole panel is then disabled.
                        Case "Disable"
                            ' Clear the value 
                            ' Set the Field State
                            Field.ChangeState(cmbTransportMode, "Optional")
                            cmbTransportMode.Text = ""
                            If Not (mobjTransport Is Nothing) Then
                                mobjTransport.TransportModeCode = ""
                            End If

                            ' Clear the value 
                            txtOutTransportMode.Text = ""

                            ' Clear the value 
                            Field.ChangeState(txtTransportID, "Optional")
                            txtTransportID.Text = ""
                            If Not (mobjTransport Is Nothing) Then
                                mobjTransport.TransportID = ""
                            End If
                            ' Set the Field State
                            Field.ChangeState(cmbPortOfDischargeCode, "Optional")
                            cmbPortOfDischargeCode.Text = ""
                            If Not (mobjTransport Is Nothing) Then
                                mobjTransport.DischargePort = ""
                            End If
                            cmbPortOfDischargeName.Text = ""
                            Field.ChangeState(txtMAWBOUCROBLNumber, "Optional")
                            txtMAWBOUCROBLNumber.Text = ""
                            Field.ChangeState(cmbMAWBOUCROBLNumber, "Optional")
                            cmbMAWBOUCROBLNumber.Text = ""
                            If Not (mobjTransport Is Nothing) Then
                                mobjTransport.MAWBOUCROBLNumber = ""
                            End If
                        Case "Optional"
                            ' Set the Field State
                            Field.ChangeState(cmbTransportMode, "Optional")
                        ' Any state other than Disable or Optional, such as Mandatory, makes the
                        ' mode combo mandatory.
                        Case Else
                            ' Set the Field State
                            Field.ChangeState(cmbTransportMode, "Mandatory")
                    End Select
                    ' Set the Field State
                    Field.ChangeState(Me, strState)

                ' Only the text box follows the rule's state. The pick list stays optional, since
                ' it only fills the text box.
                Case "MAWBOUCROBLNumber"
                    Field.ChangeState(txtMAWBOUCROBLNumber, strState)
                    Field.ChangeState(cmbMAWBOUCROBLNumber, "Optional")
                Case "DischargePort"
                    Field.ChangeState(cmbPortOfDischargeCode, strState)
                ' Labels and states depend on the transport mode found above, not on this field's
                ' name. Modes "1", "4" and "3" have their own layouts, and every other value,
                ' including an empty mode, takes the generic layout.
                Case "OutTransportMeansInfo"
                    Select Case strTransportMode
                        ' Mode "1" shows the voyage checkbox, unticked, and gives the ID and
                        ' OUCR/OBL number the rule's state.
                        Case "1"
                            Field.ChangeLabel(lblTransportID1, "Voyage No")
                            Field.ChangeLabel(lblTransportID2, "/ConveyanceReference Number :")
                            Field.ChangeState(cbxVoyageNumber, "Visible")
                            cbxVoyageNumber.Checked = False
                            Field.ChangeState(txtTransportID, strState)
                            Field.ChangeLabel(lblMAWBOUCROBLNumber, "OUCR/OBL No :")
                            Field.ChangeState(txtMAWBOUCROBLNumber, strState)
                            Field.ChangeState(cmbMAWBOUCROBLNumber, "Optional")

                            ' For message types starting with "TNP" and declaration type TTF or
                            ' TTI, both master-number controls are disabled. Otherwise they follow
                            ' the rule, with the pick list optional. Mode "4" applies the same
                            ' test.
                            If Mid(mobjHeader.MessageType, 1, 3) = "TNP" And (mobjHeader.DeclarationType = "TTF" Or mobjHeader.DeclarationType = "TTI") Then
                                Field.ChangeLabel(lblMAWBOUCROBLNumber, "OUCR/OBL No :")
                                Field.ChangeState(txtMAWBOUCROBLNumber, "Disable")
                                Field.ChangeState(cmbMAWBOUCROBLNumber, "Disable")
                            Else
                                Field.ChangeLabel(lblMAWBOUCROBLNumber, "OUCR/OBL No :")
                                Field.ChangeState(txtMAWBOUCROBLNumber, strState)
                                Field.ChangeState(cmbMAWBOUCROBLNumber, "Optional")
                            End If

                        ' Mode "4" hides the voyage checkbox and labels the ID as a flight or
                        ' conveyance reference and the master number as MAWB/AWB.
                        Case "4"
                            Field.ChangeState(cbxVoyageNumber, "Invisible")
                            cbxVoyageNumber.Checked = False
                            Field.ChangeLabel(lblTransportID1, "ConveyanceRef/Flight No:")
                            Field.ChangeLabel(lblTransportID2, "")
                            Field.ChangeState(txtTransportID, strState)
                            Field.ChangeLabel(lblMAWBOUCROBLNumber, "MAWB/AWB No :")
                            Field.ChangeState(txtMAWBOUCROBLNumber, strState)
                            Field.ChangeState(cmbMAWBOUCROBLNumber, "Optional")
                            If Mid(mobjHeader.MessageType, 1, 3) = "TNP" And (mobjHeader.DeclarationType = "TTF" Or mobjHeader.DeclarationType = "TTI") Then
                                Field.ChangeLabel(lblMAWBOUCROBLNumber, "MAWB/AWB No :")
                                Field.ChangeState(txtMAWBOUCROBLNumber, "Disable")
                                Field.ChangeState(cmbMAWBOUCROBLNumber, "Disable")
                            Else
                                Field.ChangeLabel(lblMAWBOUCROBLNumber, "MAWB/AWB No :")
                                Field.ChangeState(txtMAWBOUCROBLNumber, strState)
                                Field.ChangeState(cmbMAWBOUCROBLNumber, "Optional")
                            End If

                        ' Mode "3" disables and hides the transport ID and disables the
                        ' master-number controls, whatever state the rule sent.
                        Case "3"
                            Field.ChangeLabel(lblTransportID1, "")
                            Field.ChangeLabel(lblTransportID2, "")
                            Field.ChangeState(txtTransportID, "Disable")
                            Field.ChangeState(txtTransportID, "Invisible")
                            Field.ChangeState(cbxVoyageNumber, "Invisible")
                            cbxVoyageNumber.Checked = False
                            Field.ChangeLabel(lblMAWBOUCROBLNumber, "")
                            Field.ChangeState(txtMAWBOUCROBLNumber, "Disable")
                            Field.ChangeState(cmbMAWBOUCROBLNumber, "Disable")
                        ' The generic layout clears the transport ID and the master number in the
                        ' controls and in Transport. It then replays both Validated handlers so
                        ' Transport agrees with the now-empty boxes.
                        Case Else
                            Field.ChangeLabel(lblTransportID1, "Transport ID :")
                            Field.ChangeLabel(lblTransportID2, "")
                            Field.ChangeState(txtTransportID, strState)
                            ' Clear the value 
                            txtTransportID.Text = ""
                            If Not (mobjTransport Is Nothing) Then
                                mobjTransport.TransportID = ""
                            End If
                            ' The replay also unticks the voyage checkbox, because the ID box is
                            ' now empty.
                            txtTransportID_Validated(txtTransportID, EventArgs.Empty)
                            Field.ChangeState(cbxVoyageNumber, "Invisible")
                            cbxVoyageNumber.Checked = False
                            Field.ChangeLabel(lblMAWBOUCROBLNumber, "Master AWB/UCR No :")
                            Field.ChangeState(txtMAWBOUCROBLNumber, strState)
                            ' Clear the value 
                            txtMAWBOUCROBLNumber.Text = ""
                            ' The pick list is only disabled when the rule disables the field. In
                            ' every other state it stays optional.
                            If strState = "Disable" Then
                                Field.ChangeState(cmbMAWBOUCROBLNumber, strState)
                            Else
                                Field.ChangeState(cmbMAWBOUCROBLNumber, "Optional")
                            End If
                            ' Clear the value 
                            cmbMAWBOUCROBLNumber.Text = ""
                            If Not (mobjTransport Is Nothing) Then
                                mobjTransport.MAWBOUCROBLNumber = ""
                            End If
                            txtMAWBOUCROBLNumber_Validated(txtMAWBOUCROBLNumber, EventArgs.Empty)
                    End Select

            End Select
            strState = Nothing
            strField = Nothing
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at OutTransport01-State_Change: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the international-port maintenance first. Then both port combos are rebuilt from
    ''' freshly fetched port data, so ports added there appear at once.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click

        Dim ds As DataSet
        Dim arstrDisplayColumns() As String
        Dim arstrValueColumns() As String
        Dim portOfDischargeCodeText As String = ""
        Dim portOfDischargeNameText As String = ""
        Dim dt As DataTable
        Dim interfaceInternationalPort As TradEConnectShared.Interfaces.IInternationalPort

        Try

            LoadCodeMaintenance.Add_InternationalPort()

            ' The current texts are saved before the lists are reset and are put back at the end.
            ' Resetting the selection and items below would otherwise leave the combos empty.
            portOfDischargeCodeText = cmbPortOfDischargeCode.Text
            portOfDischargeNameText = cmbPortOfDischargeName.Text

            interfaceInternationalPort = New TradEConnectDC.InternationalPortDC
            ds = interfaceInternationalPort.LoadProxy()
            interfaceInternationalPort = Nothing

            ' dt starts as Nothing, so the first fetched table feeds both combos.
            If dt Is Nothing Then
                dt = ds.Tables(0)
            End If

            'Load Port Of Discharge Code
            If arstrDisplayColumns Is Nothing Then

                Dim str(1) As String
                str(0) = "Port_Code"
                str(1) = "Port_Name"
                arstrDisplayColumns = str
            End If

            ' The name combo shows the same table with Port_Name first and Port_Code second.
            If arstrValueColumns Is Nothing Then
                Dim str(1) As String
                str(0) = "Port_Name"
                str(1) = "Port_Code"
                arstrValueColumns = str
            End If


            cmbPortOfDischargeCode.SelectedIndex = -1
            cmbPortOfDischargeCode.Items.Clear()
            cmbPortOfDischargeCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Dinamico

            cmbPortOfDischargeCode.SourceDataString = arstrDisplayColumns
            If Not dt Is Nothing Then
                cmbPortOfDischargeCode.SourceDataTable = dt
            End If
            cmbPortOfDischargeCode.Invalidate()

            cmbPortOfDischargeName.SelectedIndex = -1
            cmbPortOfDischargeName.Items.Clear()
            cmbPortOfDischargeName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Dinamico

            cmbPortOfDischargeName.SourceDataString = arstrValueColumns
            If Not dt Is Nothing Then
                cmbPortOfDischargeName.SourceDataTable = dt
            End If
            cmbPortOfDischargeName.Invalidate()

            ' The saved texts are restored without running the Validated handlers, so
            ' Transport.DischargePort is not changed by this button.
            cmbPortOfDischargeCode.Text = portOfDischargeCodeText
            cmbPortOfDischargeName.Text = portOfDischargeNameText

        Catch exc As Exception

            MessageBox.Show("TradEConnect Error at OutTransport01-btnAdd_Click: " & exc.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exc)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exc)

        Finally
            ds = Nothing

            portOfDischargeCodeText = Nothing
            portOfDischargeNameText = Nothing
        End Try
    End Sub

    ''' *****************************************************************************************************
    ''' <summary> Reset The Field if Value is Change </summary>
    ''' <remarks>
    ''' </remarks>
    ''' *****************************************************************************************************
    Private Sub ClearValues()
        If Not (mobjTransport Is Nothing) Then
            If mobjTransport.Direction = "OU" Then
                mobjTransport.DepartureDate = CalnoRixConstant.MinDate
                mobjTransport.DischargePort = ""
                mobjTransport.FinalDestinationCountry = ""
                mobjTransport.LoadingFinalPort = ""
                mobjTransport.LoadingNextPort = ""
                mobjTransport.MAWBOUCROBLNumber = ""
                mobjTransport.NetRegisterTonnage = 0
                mobjTransport.TransportID = ""
                mobjTransport.TowingVesselID = ""
                mobjTransport.TowingVesselName = ""
                mobjTransport.VesselLocationCode = ""
                mobjTransport.VesselLocationName = ""
                mobjTransport.VesselLocationShortCode = ""
                mobjTransport.VesselType = ""
                mobjTransport.VesselName = ""
                mobjTransport.VesselNationality = ""
                ' Assign the value 
                txtTransportID.Text = ""
                txtOutTransportMode.Text = ""
                ' Unticking in code does not raise Click, so the transport ID is cleared only by
                ' the assignments here.
                cbxVoyageNumber.Checked = False
                cmbPortOfDischargeCode.Text = ""
                cmbPortOfDischargeName.Text = ""
                txtMAWBOUCROBLNumber.Text = ""
                cmbMAWBOUCROBLNumber.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' Empties the item lists of the port-code, port-name and master-number combos, leaving the
    ''' transport-mode list as it is. Each of those lists is filled again by its DropDown handler
    ''' the next time it opens.
    ''' </summary>
    Public Sub CheckAndClear_OutTransport01List()
        If cmbPortOfDischargeCode.Items.Count <> 0 Then
            cmbPortOfDischargeCode.Items.Clear()
        End If
        If cmbPortOfDischargeName.Items.Count <> 0 Then
            cmbPortOfDischargeName.Items.Clear()
        End If
        If cmbMAWBOUCROBLNumber.Items.Count <> 0 Then
            cmbMAWBOUCROBLNumber.Items.Clear()
        End If
    End Sub
#End Region

End Class
