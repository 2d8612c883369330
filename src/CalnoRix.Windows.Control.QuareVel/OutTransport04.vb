' Edits three outbound transport values, next port of loading, final port of loading and country
' of final destination, each shown as a code combo paired with a name combo. The host assigns
' Header, Transport, Items and DeclarationField through the write-only properties, then calls
' Bind_Controls, which resets the lists, asks the DeclarationField rules for field states and, for
' Direction "OU", replays the stored codes through the code Validated handlers. DropDown handlers
' reload a list on every opening, Validated handlers resolve code to name or name to code and
' store the code in Transport, and State_Change applies the Name=State strings raised by
' DeclarationField.
Option Explicit On

Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports TradEConnectShared.Interfaces
Imports TradEConnectUC
Imports QuareVel.UC
Imports QuareVel.Business.Rules

Public Class OutTransport04
    Inherits PaneCaption

    ''' <summary>
    ''' Source of MessageType, SeastoreGoodsIndicator and DeclarationType for the rule calls in
    ''' Check_State_Fields. It is read there whenever DeclarationField and Transport are both set,
    ''' so PermitHeader has to be assigned before Bind_Controls or Check_State_Fields runs.
    ''' </summary>
    Private mobjHeader As Global.QuareVel.UC.Header
    ''' <summary>
    ''' Transport record the pane reads and writes. Direction, TransportModeCode and DischargePort
    ''' are read; LoadingNextPort, LoadingFinalPort and FinalDestinationCountry are written by the
    ''' Validated handlers, Clear_Values and the Bind_Controls replay. Set by the second constructor
    ''' or by PermitTransport.
    ''' </summary>
    Private mobjTransport As Global.QuareVel.UC.Transport
    ''' <summary>
    ''' Read only for IsLiquorTobacco in the final port rule call, so it must be assigned together
    ''' with the header before Check_State_Fields runs.
    ''' </summary>
    Private mobjItems As Global.QuareVel.UC.Items
    ''' <summary>
    ''' Declared WithEvents so State_Change is attached to the StateChange event of whatever object
    ''' the DeclarationField property assigns; a new assignment moves the handler to the new object,
    ''' and Nothing detaches it.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    ''' <summary>
    ''' False until Load_List_Choices has once cleared the six lists and set their LoadingType;
    ''' after that the method only removes selections.
    ''' </summary>
    Private mbolListLoaded As Boolean = False
    ''' <summary>
    ''' True only while Bind_Controls replays the stored values, so
    ''' cmbCountryOfFinalDestinationCode_Validated skips its discharge port comparison and no
    ''' message box appears while loading.
    ''' </summary>
    Private mbolCheckCountryOfFinalDestinationCodeOnLoad As Boolean = False

#Region "Constructors"
    ''' <summary>
    ''' Parameterless constructor; the Transport and the other objects then come in through the
    ''' write-only properties.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        Me.InitializeComponent()

    End Sub
    ''' <summary>
    ''' Takes the Transport up front; the same field can still be set or replaced later through
    ''' PermitTransport.
    ''' </summary>
    Public Sub New(ByRef objTransport As Global.QuareVel.UC.Transport)
        MyBase.New()

        Me.InitializeComponent()

        Me.mobjTransport = objTransport

    End Sub
#End Region

#Region "Class Properties"
    ''' <summary>
    ''' The three Permit properties only store their object; nothing is reloaded on assignment, so
    ''' Bind_Controls or Check_State_Fields must be called afterwards for the new objects to take
    ''' effect.
    ''' </summary>
    Public WriteOnly Property PermitHeader() As Global.QuareVel.UC.Header
        Set(ByVal Value As Global.QuareVel.UC.Header)
            mobjHeader = Value
        End Set
    End Property
    Public WriteOnly Property PermitTransport() As Global.QuareVel.UC.Transport
        Set(ByVal Value As Global.QuareVel.UC.Transport)
            mobjTransport = Value
        End Set
    End Property
    Public WriteOnly Property PermitItems() As Global.QuareVel.UC.Items
        Set(ByVal Value As Global.QuareVel.UC.Items)
            mobjItems = Value
        End Set
    End Property
    ''' <summary>
    ''' Column names for both port code lists, read by cmbNextPortOfLoadingCode_DropDown and
    ''' cmbFinalPortOfLoadingCode_DropDown; when Nothing each falls back to Port_Code then
    ''' Port_Name. The Add button handlers build their own column arrays and do not read it.
    ''' </summary>
    Private mastrPortCode As String()

    ''' <summary>
    ''' What the form hands in for the list that its DropDown handler fills; the handler's own
    ''' choice when not set.
    ''' </summary>
    Public WriteOnly Property PortCodeDataString() As String()
        Set(ByVal value As String())
            mastrPortCode = value
        End Set
    End Property

    ''' <summary>
    ''' Column names for the next port name list only; Nothing means Port_Name then Port_Code over
    ''' the by-name port table.
    ''' </summary>
    Private mastrNextPortName As String()

    ''' <summary>
    ''' What the form hands in for the list that its DropDown handler fills; the handler's own
    ''' choice when not set.
    ''' </summary>
    Public WriteOnly Property NextPortNameDataString() As String()
        Set(ByVal value As String())
            mastrNextPortName = value
        End Set
    End Property

    ''' <summary>
    ''' Column names for the final port name list only; the fallback is Port_Name then Port_Code,
    ''' the same as for the next port name list.
    ''' </summary>
    Private mastrFinalPortName As String()

    ''' <summary>
    ''' What the form hands in for the list that its DropDown handler fills; the handler's own
    ''' choice when not set.
    ''' </summary>
    Public WriteOnly Property FinalPortNameDataString() As String()
        Set(ByVal value As String())
            mastrFinalPortName = value
        End Set
    End Property

    ''' <summary>
    ''' Column names for the country code list; the fallback is Country_Code then Country_Name.
    ''' </summary>
    Private mastrCountryCode As String()

    ''' <summary>
    ''' What the form hands in for the list that its DropDown handler fills; the handler's own
    ''' choice when not set.
    ''' </summary>
    Public WriteOnly Property CountryCodeDataString() As String()
        Set(ByVal value As String())
            mastrCountryCode = value
        End Set
    End Property

    ''' <summary>
    ''' Column names for the country name list, which is filled from the by-name country table; the
    ''' fallback is Country_Name then Country_Code.
    ''' </summary>
    Private mastrCountryName As String()

    ''' <summary>
    ''' What the form hands in for the list that its DropDown handler fills; the handler's own
    ''' choice when not set.
    ''' </summary>
    Public WriteOnly Property CountryNameDataString() As String()
        Set(ByVal value As String())
            mastrCountryName = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning here rewires the WithEvents field, so StateChange events from this object reach
    ''' State_Change from then on.
    ''' </summary>
    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal Value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = Value
        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Nothing is prepared on Load: lists, field states and values are only set up when the host
    ''' calls Bind_Controls.
    ''' </summary>
    Private Sub OutTransport04_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    ''' <summary>
    ''' Prepares the six combos for a new bind. On the first call each list is deselected, emptied
    ''' and set to A_Richiesta loading, the same LoadingType the DropDown handlers set before
    ''' assigning a source; on every later call the loaded items stay and only the selection is
    ''' removed.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            If Not mbolListLoaded Then

                'NEXT PORT OF LOADING
                'PORT CODE
                CType(Me.cmbNextPortOfLoadingCode, ComboBox).SelectedIndex = -1
                ' Deselection comes first so no selected item remains when the list is emptied.
                CType(Me.cmbNextPortOfLoadingCode, ComboBox).Items.Clear()
                Me.cmbNextPortOfLoadingCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.A_Richiesta

                'PORT NAME
                CType(Me.cmbNextPortOfLoadingName, ComboBox).SelectedIndex = -1
                CType(Me.cmbNextPortOfLoadingName, ComboBox).Items.Clear()
                Me.cmbNextPortOfLoadingName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.A_Richiesta

                'FINAL PORT OF LOADING                    
                'PORT CODE
                CType(Me.cmbFinalPortOfLoadingCode, ComboBox).SelectedIndex = -1
                CType(Me.cmbFinalPortOfLoadingCode, ComboBox).Items.Clear()
                Me.cmbFinalPortOfLoadingCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.A_Richiesta

                'PORT NAME
                CType(Me.cmbFinalPortOfLoadingName, ComboBox).SelectedIndex = -1
                CType(Me.cmbFinalPortOfLoadingName, ComboBox).Items.Clear()
                Me.cmbFinalPortOfLoadingName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.A_Richiesta

                'COUNTRY OF FINAL DESTINATION                    
                'COUNTRY CODE
                CType(Me.cmbCountryOfFinalDestinationCode, ComboBox).SelectedIndex = -1
                CType(Me.cmbCountryOfFinalDestinationCode, ComboBox).Items.Clear()
                Me.cmbCountryOfFinalDestinationCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.A_Richiesta

                'COUNTRY NAME
                CType(Me.cmbCountryOfFinalDestinationName, ComboBox).SelectedIndex = -1
                CType(Me.cmbCountryOfFinalDestinationName, ComboBox).Items.Clear()
                Me.cmbCountryOfFinalDestinationName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.A_Richiesta

                ' Set only after all six combos are prepared; if a step throws, the flag stays
                ' False and the next call repeats the full preparation.
                mbolListLoaded = True

            Else
                ' Later binds keep the loaded items, since each DropDown handler reloads its list
                ' anyway, and only drop the selection so no earlier choice is shown.
                CType(Me.cmbNextPortOfLoadingCode, ComboBox).SelectedIndex = -1
                CType(Me.cmbNextPortOfLoadingName, ComboBox).SelectedIndex = -1
                CType(Me.cmbFinalPortOfLoadingCode, ComboBox).SelectedIndex = -1
                CType(Me.cmbFinalPortOfLoadingName, ComboBox).SelectedIndex = -1
                CType(Me.cmbCountryOfFinalDestinationCode, ComboBox).SelectedIndex = -1
                CType(Me.cmbCountryOfFinalDestinationName, ComboBox).SelectedIndex = -1

            End If
        Catch ex As Exception
            ' Failures go back to Bind_Controls, which passes them on to its own caller; this
            ' method shows no message itself.
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Field states are set through Check_State_Fields, which the host can also call on its own.
    ''' </summary>
    Private Sub Init_State()
        'INITIALISE THE STATE OF THE CONTROLS
        Call Me.Check_State_Fields()
    End Sub
    ''' <summary>
    ''' Asks DeclarationField for the states of the three field pairs, giving each rule the header's
    ''' MessageType and SeastoreGoodsIndicator and the transport's TransportModeCode; the final port
    ''' rule also gets Items.IsLiquorTobacco and the destination country rule the header's
    ''' DeclarationType. A StateChange raised during a rule call runs State_Change before the next
    ''' rule is called. Nothing happens unless both DeclarationField and Transport are set.
    ''' </summary>
    Public Sub Check_State_Fields()

        Dim bolHasChanged As Boolean = False

        Try

            'CONTROL STATE
            If Not mobjDeclarationField Is Nothing AndAlso Not mobjTransport Is Nothing Then
                'LOADING NEXT PORT
                mobjDeclarationField.ChangeStateLoadingNextPortRule01(Me.mobjHeader.MessageType, Me.mobjHeader.SeastoreGoodsIndicator, Me.mobjTransport.TransportModeCode)

                'LOADING FINAL PORT
                mobjDeclarationField.ChangeStateLoadingFinalPortRule01(Me.mobjHeader.MessageType, Me.mobjHeader.SeastoreGoodsIndicator, Me.mobjItems.IsLiquorTobacco(), Me.mobjTransport.TransportModeCode)

                'COUNTRY OF FINAL DESTINATION
                mobjDeclarationField.ChangeStateFinalDestinationCountryRule01(Me.mobjHeader.MessageType, Me.mobjHeader.DeclarationType, Me.mobjHeader.SeastoreGoodsIndicator, Me.mobjTransport.TransportModeCode)

            End If

        Catch ex As Exception
            ' Exceptions go back to the caller, through Init_State and Bind_Controls when reached
            ' from there.
            Throw ex
        Finally

            bolHasChanged = False

        End Try

    End Sub
    ''' <summary>
    ''' Host entry point once the objects are assigned. Lists are reset first and field states set
    ''' second, so the values replayed below land in combos that already carry their state.
    ''' </summary>
    Public Sub Bind_Controls()
        Try

            Call Me.Load_List_Choices()

            Call Me.Init_State()

            If Not Me.mobjTransport Is Nothing Then

                ' Only outbound transports, Direction "OU", get their stored values written into
                ' the combos; for any other direction only the lists and states are reset here.
                If Me.mobjTransport.Direction = "OU" Then

                    ' Raised for the replay so the country handler skips its discharge port
                    ' comparison; it is lowered again below, and because each Validated handler
                    ' catches its own exceptions the reset is reached even when a lookup fails.
                    mbolCheckCountryOfFinalDestinationCodeOnLoad = True

                    ' Each stored code goes into its code combo and the matching Validated handler
                    ' is called directly with that combo as sender; it looks the code up, fills
                    ' the name combo and writes the trimmed code back. A stored code the lookup no
                    ' longer holds comes back blank in both combos and in Transport.
                    cmbNextPortOfLoadingCode.Text = mobjTransport.LoadingNextPort
                    Call cmbNextPortOfLoadingCode_Validated(Me.cmbNextPortOfLoadingCode, EventArgs.Empty)

                    cmbFinalPortOfLoadingCode.Text = mobjTransport.LoadingFinalPort
                    Call cmbFinalPortOfLoadingCode_Validated(Me.cmbFinalPortOfLoadingCode, EventArgs.Empty)

                    cmbCountryOfFinalDestinationCode.Text = mobjTransport.FinalDestinationCountry
                    Call cmbCountryOfFinalDestinationCode_Validated(Me.cmbCountryOfFinalDestinationCode, EventArgs.Empty)

                    mbolCheckCountryOfFinalDestinationCodeOnLoad = False

                End If

            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'NEXT PORT OF LOADING
    Private Sub cmbNextPortOfLoadingCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbNextPortOfLoadingCode.DropDown
        ' Fills the next port code list when it opens: fetches the port table through the
        ' IInternationalPort interface, picks the display columns and rebinds the combo to them.
        Dim objCalnoRixComboBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Dim objData As Utilities.CalnoRixData
        Dim objDSData As DataSet
        Dim dtData As DataTable
        ' Starts from the columns given through PortCodeDataString; the same array also feeds the
        ' final port code list.
        Dim arstrDisplayColumns() As String = mastrPortCode
        Dim objInternationalPort As TradEConnectDC.InternationalPortDC
        Dim objControlInterface As TradEConnectShared.Interfaces.IInternationalPort

        objCalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        objData = New Utilities.CalnoRixData

        dtData = Nothing

        Try

            ' The port table is fetched again on every opening, so codes added since the last
            ' opening appear without any other refresh.
            objControlInterface = New TradEConnectDC.InternationalPortDC
            objDSData = objControlInterface.LoadProxy
            objControlInterface = Nothing

            ' dtData was set to Nothing just above, so this test always passes and the first table
            ' of the returned set is used.
            If dtData Is Nothing Then
                dtData = objDSData.Tables(0)
            End If

            'Columns to be displayed
            If arstrDisplayColumns Is Nothing Then
                ' New String(1) has upper bound 1, giving exactly two entries: the code column
                ' first, then the name column.
                arstrDisplayColumns = New String(1) {"Port_Code", "Port_Name"}
            End If

            ' The list is emptied and the loading type, columns and table are assigned in the same
            ' order used by every list refresh in this pane; Invalidate then repaints the combo.
            CType(Me.cmbNextPortOfLoadingCode, System.Windows.Forms.ComboBox).Items.Clear()
            Me.cmbNextPortOfLoadingCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.A_Richiesta
            Me.cmbNextPortOfLoadingCode.SourceDataString = arstrDisplayColumns
            Me.cmbNextPortOfLoadingCode.SourceDataTable = dtData
            CType(Me.cmbNextPortOfLoadingCode, System.Windows.Forms.ComboBox).Invalidate()

        Catch ex As Exception
            ' Errors are shown and logged but not rethrown, so the list opens with whatever it
            ' held before. The local exception log is written only for users in the Administrator
            ' role, while ErrorDatabase.LogException is called for every user.
            MessageBox.Show("Next Port Of Loading Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally

        End Try
    End Sub
#Region "Next Port Of Loading"

    ''' <summary>
    ''' Resolves the typed next port code to its name and records the code in Transport; runs when
    ''' the combo is left and is also called directly by Bind_Controls. The lookup uses the
    ''' untrimmed text while Transport gets the trimmed text; a code found in the port table fills
    ''' cmbNextPortOfLoadingName, any other text blanks both combos and LoadingNextPort.
    ''' </summary>
    Private Sub cmbNextPortOfLoadingCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbNextPortOfLoadingCode.Validated
        Dim objCalnoRixComboBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Dim objData As Utilities.CalnoRixData
        Dim objDSData As DataSet
        Dim objInternationalPort As TradEConnectDC.InternationalPortDC
        Dim strLoadingNextPort As String
        Dim strValue As String
        Dim objControlInterface As TradEConnectShared.Interfaces.IInternationalPort

        objCalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        objData = New Utilities.CalnoRixData
        strValue = ""

        Try

            If Not mobjTransport Is Nothing Then
                ' The trimmed text is stored before the lookup so Transport holds the entry even
                ' if the lookup throws; it is replaced by an empty string below when the code is
                ' not found.
                mobjTransport.LoadingNextPort = Trim(CType(objCalnoRixComboBox, ComboBox).Text)
                ' Len returns the character count and a non-zero count converts to True, so
                ' whitespace-only text still goes to the lookup even though the value just stored
                ' is empty.
                If Len(CType(objCalnoRixComboBox, ComboBox).Text) Then
                    objControlInterface = New TradEConnectDC.InternationalPortDC
                    objDSData = objControlInterface.LoadProxy
                    objControlInterface = Nothing
                    ' GetDescription looks the typed code up in the port data set; an empty or
                    ' Nothing result is treated as not found below.
                    strValue = objData.GetDescription(CType(objCalnoRixComboBox, ComboBox).Text, "", objDSData, 1)

                    'If the value is available
                    If Not String.IsNullOrEmpty(strValue) Then
                        ' Setting the name combo's Text from code does not raise its Validated
                        ' event, so the name-to-code handler does not run again here.
                        CType(Me.cmbNextPortOfLoadingName, ComboBox).Text = strValue
                    Else
                        ' Unknown codes are not kept: both combos and LoadingNextPort become
                        ' empty.
                        CType(objCalnoRixComboBox, ComboBox).Text = ""
                        CType(Me.cmbNextPortOfLoadingName, ComboBox).Text = ""

                        mobjTransport.LoadingNextPort = ""

                    End If
                    objData = Nothing

                Else
                    CType(objCalnoRixComboBox, ComboBox).Text = ""
                    CType(Me.cmbNextPortOfLoadingName, ComboBox).Text = ""
                    mobjTransport.LoadingNextPort = ""

                End If

            End If

        Catch ex As Exception
            ' After a failure the combo keeps the typed text and Transport keeps the trimmed value
            ' stored before the lookup.
            MessageBox.Show("Next Port Of Loading Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Fills the next port name list from LoadProxyByName rather than LoadProxy, with the
    ''' NextPortNameDataString columns or Port_Name then Port_Code; the rest follows the code list
    ''' handler.
    ''' </summary>
    Private Sub cmbNextPortOfLoadingName_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbNextPortOfLoadingName.DropDown
        Dim objCalnoRixComboBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Dim objData As CalnoRixData
        Dim objDsData As DataSet
        Dim arstrDisplayColumns() As String = mastrNextPortName
        Dim dtData As DataTable
        Dim objInternationalPort As TradEConnectDC.InternationalPortDC
        Dim objControlInterface As TradEConnectShared.Interfaces.IInternationalPort

        objCalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        objData = New CalnoRix.Utilities.CalnoRixData

        dtData = Nothing

        Try

            objControlInterface = New TradEConnectDC.InternationalPortDC
            objDsData = objControlInterface.LoadProxyByName
            objControlInterface = Nothing

            If dtData Is Nothing Then
                dtData = objDsData.Tables(0)
            End If

            'Columns to be displayed
            If arstrDisplayColumns Is Nothing Then
                arstrDisplayColumns = New String() {"Port_Name", "Port_Code"}
            End If

            CType(Me.cmbNextPortOfLoadingName, System.Windows.Forms.ComboBox).Items.Clear()
            Me.cmbNextPortOfLoadingName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.A_Richiesta
            Me.cmbNextPortOfLoadingName.SourceDataString = arstrDisplayColumns
            Me.cmbNextPortOfLoadingName.SourceDataTable = dtData
            CType(Me.cmbNextPortOfLoadingName, System.Windows.Forms.ComboBox).Invalidate()

        Catch ex As Exception
            MessageBox.Show("Next Port Of Loading Name: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Reverse of the code handler: resolves the typed name to a code and stores that code in
    ''' Transport. Here the text is trimmed before the emptiness test, so whitespace-only counts as
    ''' empty. The lookup runs against LoadProxy, the same set the code handler uses, and this
    ''' handler expects mobjTransport to be assigned.
    ''' </summary>
    Private Sub cmbNextPortOfLoadingName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbNextPortOfLoadingName.Validated
        Dim objCalnoRixComboBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Dim objData As CalnoRixData
        Dim objDSData As DataSet
        Dim strLoadingNextPort As String
        Dim strValue As String
        Dim objControlInterface As TradEConnectShared.Interfaces.IInternationalPort

        objCalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        objData = New CalnoRix.Utilities.CalnoRixData
        strValue = ""

        Try

            If Len(CType(objCalnoRixComboBox, ComboBox).Text.Trim) Then

                objControlInterface = New TradEConnectDC.InternationalPortDC
                objDSData = objControlInterface.LoadProxy
                objControlInterface = Nothing
                ' GetCode looks the name up in the port data set; an empty or Nothing result means
                ' the name is unknown.
                strValue = objData.GetCode(CType(objCalnoRixComboBox, ComboBox).Text, "", objDSData)

                'If the value is available
                If Not String.IsNullOrEmpty(strValue) Then
                    CType(Me.cmbNextPortOfLoadingCode, ComboBox).Text = strValue
                Else
                    CType(objCalnoRixComboBox, ComboBox).Text = ""
                    CType(Me.cmbNextPortOfLoadingCode, ComboBox).Text = ""
                End If

                ' Transport receives whatever the code combo now holds: a name that resolves gives
                ' its code, while an unknown name leaves both combos and LoadingNextPort empty.
                ' Setting the code combo's Text raises no Validated event, so the value is stored
                ' here directly.
                mobjTransport.LoadingNextPort = CType(Me.cmbNextPortOfLoadingCode, ComboBox).Text

                objData = Nothing
            Else
                CType(objCalnoRixComboBox, ComboBox).Text = ""
                CType(Me.cmbNextPortOfLoadingName, ComboBox).Text = ""
                mobjTransport.LoadingNextPort = ""
            End If

        Catch ex As Exception
            MessageBox.Show("Next Port Of Loading Name: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally

        End Try
    End Sub

#End Region

    'FINAL PORT OF LOADING
    Private Sub cmbFinalPortOfLoadingCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFinalPortOfLoadingCode.DropDown
        ' Fills the final port code list the same way as the next port code list, sharing the
        ' PortCodeDataString columns and the Port_Code, Port_Name fallback.
        Dim objCalnoRixComboBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Dim objData As CalnoRixData
        Dim objDsData As DataSet
        Dim arstrDisplayColumns() As String = mastrPortCode
        Dim dtData As DataTable
        Dim objInternationalPort As TradEConnectDC.InternationalPortDC
        Dim strValue As String
        Dim objControlInterface As TradEConnectShared.Interfaces.IInternationalPort

        objCalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        objData = New CalnoRix.Utilities.CalnoRixData

        dtData = Nothing
        strValue = ""

        Try

            objControlInterface = New TradEConnectDC.InternationalPortDC
            ' Reloaded on every opening, so the list reflects ports added through the Add buttons.
            objDsData = objControlInterface.LoadProxy
            objControlInterface = Nothing

            If dtData Is Nothing Then
                dtData = objDsData.Tables(0)
            End If

            'Columns to be displayed
            If arstrDisplayColumns Is Nothing Then
                arstrDisplayColumns = New String() {"Port_Code", "Port_Name"}
            End If

            CType(Me.cmbFinalPortOfLoadingCode, System.Windows.Forms.ComboBox).Items.Clear()
            Me.cmbFinalPortOfLoadingCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.A_Richiesta
            Me.cmbFinalPortOfLoadingCode.SourceDataString = arstrDisplayColumns
            Me.cmbFinalPortOfLoadingCode.SourceDataTable = dtData
            CType(Me.cmbFinalPortOfLoadingCode, System.Windows.Forms.ComboBox).Invalidate()

        Catch ex As Exception
            MessageBox.Show("Final Port of Loading Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the next port code handler, applied to the final port pair: the trimmed text
    ''' goes to LoadingFinalPort first, and a code absent from the port table blanks both final port
    ''' combos and the stored value. Bind_Controls also calls it directly during its replay.
    ''' </summary>
    Private Sub cmbFinalPortOfLoadingCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFinalPortOfLoadingCode.Validated
        Dim objCalnoRixComboBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Dim objData As CalnoRixData
        Dim objDsData As DataSet
        Dim objInternationalPort As TradEConnectDC.InternationalPortDC
        Dim strValue As String
        Dim objControlInterface As TradEConnectShared.Interfaces.IInternationalPort

        objCalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        objData = New CalnoRix.Utilities.CalnoRixData
        strValue = ""

        Try

            If Not mobjTransport Is Nothing Then
                mobjTransport.LoadingFinalPort = Trim(CType(objCalnoRixComboBox, ComboBox).Text)
                ' A non-zero length of the raw text, spaces included, sends it to the lookup.
                If Len(CType(objCalnoRixComboBox, ComboBox).Text) Then
                    objControlInterface = New TradEConnectDC.InternationalPortDC
                    objDsData = objControlInterface.LoadProxy
                    objControlInterface = Nothing
                    strValue = objData.GetDescription(CType(objCalnoRixComboBox, ComboBox).Text, "", objDsData, 1)

                    'If the value is available
                    If Not String.IsNullOrEmpty(strValue) Then
                        CType(Me.cmbFinalPortOfLoadingName, ComboBox).Text = strValue
                    Else
                        CType(objCalnoRixComboBox, ComboBox).Text = ""
                        CType(Me.cmbFinalPortOfLoadingName, ComboBox).Text = ""

                        ' A rejected code leaves LoadingFinalPort empty, which
                        ' CheckModeAndClearValues later treats as an empty field.
                        mobjTransport.LoadingFinalPort = ""

                    End If
                    objData = Nothing

                Else
                    CType(objCalnoRixComboBox, ComboBox).Text = ""
                    CType(Me.cmbFinalPortOfLoadingName, ComboBox).Text = ""
                    mobjTransport.LoadingFinalPort = ""
                End If

            End If

        Catch ex As Exception
            MessageBox.Show("Final Port of Loading Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Fills the final port name list from the by-name port table; unlike the next port name list,
    ''' it also clears the selection before emptying the items.
    ''' </summary>
    Private Sub cmbFinalPortOfLoadingName_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFinalPortOfLoadingName.DropDown
        Dim objCalnoRixComboBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Dim objData As CalnoRixData
        Dim objDsData As DataSet
        Dim arstrDisplayColumns() As String = mastrFinalPortName
        Dim dtData As DataTable
        Dim objInternationalPort As TradEConnectDC.InternationalPortDC
        Dim strFinalPortOfLoading As String
        Dim objControlInterface As TradEConnectShared.Interfaces.IInternationalPort

        objCalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        objData = New CalnoRix.Utilities.CalnoRixData
        strFinalPortOfLoading = ""

        dtData = Nothing

        Try

            objControlInterface = New TradEConnectDC.InternationalPortDC
            objDsData = objControlInterface.LoadProxyByName
            objControlInterface = Nothing

            If dtData Is Nothing Then
                dtData = objDsData.Tables(0)
            End If

            'Columns to be displayed
            If arstrDisplayColumns Is Nothing Then
                arstrDisplayColumns = New String() {"Port_Name", "Port_Code"}
            End If

            CType(Me.cmbFinalPortOfLoadingName, System.Windows.Forms.ComboBox).SelectedIndex = -1
            CType(Me.cmbFinalPortOfLoadingName, System.Windows.Forms.ComboBox).Items.Clear()
            Me.cmbFinalPortOfLoadingName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.A_Richiesta
            Me.cmbFinalPortOfLoadingName.SourceDataString = arstrDisplayColumns
            Me.cmbFinalPortOfLoadingName.SourceDataTable = dtData
            CType(Me.cmbFinalPortOfLoadingName, System.Windows.Forms.ComboBox).Invalidate()

        Catch ex As Exception
            MessageBox.Show("Final Port of Loading Name: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Resolves a final port name to its code and stores that code as LoadingFinalPort. The trimmed
    ''' emptiness test and the name lookup match the next port name handler, and nothing is done
    ''' while mobjTransport is Nothing.
    ''' </summary>
    Private Sub cmbFinalPortOfLoadingName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFinalPortOfLoadingName.Validated
        Dim objCalnoRixComboBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Dim objData As CalnoRixData
        Dim objDSData As DataSet
        Dim strFinalPortOfLoading As String
        Dim strValue As String
        Dim objControlInterface As TradEConnectShared.Interfaces.IInternationalPort

        objCalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        objData = New CalnoRix.Utilities.CalnoRixData
        strValue = ""

        Try

            If Not mobjTransport Is Nothing Then


                If Len(CType(objCalnoRixComboBox, ComboBox).Text.Trim) Then

                    objControlInterface = New TradEConnectDC.InternationalPortDC
                    objDSData = objControlInterface.LoadProxy
                    objControlInterface = Nothing
                    strValue = objData.GetCode(CType(objCalnoRixComboBox, ComboBox).Text, "", objDSData)

                    'If the value is available
                    If Not String.IsNullOrEmpty(strValue) Then
                        CType(Me.cmbFinalPortOfLoadingCode, ComboBox).Text = strValue
                    Else
                        CType(objCalnoRixComboBox, ComboBox).Text = ""
                        CType(Me.cmbFinalPortOfLoadingCode, ComboBox).Text = ""
                    End If

                    ' Stored from the code combo after the lookup, so a failed lookup stores an
                    ' empty string.
                    mobjTransport.LoadingFinalPort = CType(Me.cmbFinalPortOfLoadingCode, ComboBox).Text

                    objData = Nothing
                Else
                    CType(objCalnoRixComboBox, ComboBox).Text = ""
                    CType(Me.cmbFinalPortOfLoadingCode, ComboBox).Text = ""
                    mobjTransport.LoadingFinalPort = ""
                End If

            End If

        Catch ex As Exception
            MessageBox.Show("Final Port of Loading Name: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally

        End Try
    End Sub

    'COUNTRY OF FINAL DESTINATION
    Private Sub cmbCountryOfFinalDestinationCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCountryOfFinalDestinationCode.DropDown
        ' Fills the country code list from the CountryDC lookup with the CountryCodeDataString
        ' columns or Country_Code then Country_Name; each opening fetches the table again.
        Dim objCalnoRixComboBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Dim objData As CalnoRixData
        Dim objDSData As DataSet
        Dim arstrDisplayColumns() As String = mastrCountryCode
        Dim dtData As DataTable
        Dim objCountry As TradEConnectDC.CountryDC
        Dim strValue As String
        Dim objControlInterface As TradEConnectShared.Interfaces.ICountry

        objCalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        objData = New CalnoRix.Utilities.CalnoRixData
        strValue = ""

        dtData = Nothing

        Try

            objControlInterface = New TradEConnectDC.CountryDC
            objDSData = objControlInterface.LoadProxy
            objControlInterface = Nothing

            If dtData Is Nothing Then
                dtData = objDSData.Tables(0)
            End If

            'Columns to be displayed
            If arstrDisplayColumns Is Nothing Then
                arstrDisplayColumns = New String() {"Country_Code", "Country_Name"}
            End If

            CType(Me.cmbCountryOfFinalDestinationCode, System.Windows.Forms.ComboBox).Items.Clear()
            Me.cmbCountryOfFinalDestinationCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.A_Richiesta
            Me.cmbCountryOfFinalDestinationCode.SourceDataString = arstrDisplayColumns
            Me.cmbCountryOfFinalDestinationCode.SourceDataTable = dtData
            CType(Me.cmbCountryOfFinalDestinationCode, System.Windows.Forms.ComboBox).Invalidate()

        Catch ex As Exception
            MessageBox.Show("Country of Final Destination Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Resolves the country code to its name and stores it as FinalDestinationCountry, blanking
    ''' both combos and the stored value when the code is unknown. After a user edit that yields a
    ''' known country it also compares the country with the first two characters of
    ''' Transport.DischargePort and may show an informational message.
    ''' </summary>
    Private Sub cmbCountryOfFinalDestinationCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCountryOfFinalDestinationCode.Validated
        Dim objCalnoRixComboBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Dim objData As CalnoRixData
        Dim objDSData As DataSet
        Dim objCountry As TradEConnectDC.CountryDC
        Dim strLoadingFinalPort As String
        Dim strValue As String
        Dim objControlInterface As TradEConnectShared.Interfaces.ICountry

        objCalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        objData = New CalnoRix.Utilities.CalnoRixData
        strValue = ""

        Try

            If Not mobjTransport Is Nothing Then
                ' Stored trimmed before the lookup, as in the port handlers.
                mobjTransport.FinalDestinationCountry = Trim(CType(objCalnoRixComboBox, ComboBox).Text)
                If Len(CType(objCalnoRixComboBox, ComboBox).Text) Then
                    objControlInterface = New TradEConnectDC.CountryDC
                    objDSData = objControlInterface.LoadProxy
                    objControlInterface = Nothing
                    strValue = objData.GetDescription(CType(objCalnoRixComboBox, ComboBox).Text, "", objDSData, 1)

                    'If the value is available
                    If Not String.IsNullOrEmpty(strValue) Then
                        CType(Me.cmbCountryOfFinalDestinationName, ComboBox).Text = strValue
                    Else
                        CType(objCalnoRixComboBox, ComboBox).Text = ""
                        CType(Me.cmbCountryOfFinalDestinationName, ComboBox).Text = ""
                        mobjTransport.FinalDestinationCountry = ""
                    End If
                    objData = Nothing

                    ' The flag is raised only during the Bind_Controls replay, so the comparison
                    ' runs for edits and not while stored values are loaded.
                    If mbolCheckCountryOfFinalDestinationCodeOnLoad = False AndAlso Len(mobjTransport.FinalDestinationCountry) <> 0 Then
                        ' Compares the first two characters of the discharge port with the country
                        ' code. For example, a discharge port "XY123" with country "XY" gives no
                        ' message, while the same port with "ZZ" does. A country the lookup
                        ' rejected has been blanked and is not compared. The message is
                        ' informational only and the value is kept.
                        If IsNothing(Me.mobjTransport.DischargePort) = False _
                        AndAlso Len(Trim(Me.mobjTransport.DischargePort)) > 0 _
                        AndAlso Trim(Mid(Me.mobjTransport.DischargePort, 1, 2)) <> Trim(mobjTransport.FinalDestinationCountry) Then
                            Call MessageBox.Show("Country of Final Destination is different with Port Of Discharge.", "Transport - Final Destination Country", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End If

                Else
                    CType(objCalnoRixComboBox, ComboBox).Text = ""
                    CType(Me.cmbCountryOfFinalDestinationName, ComboBox).Text = ""
                    mobjTransport.FinalDestinationCountry = ""
                End If

            End If

        Catch ex As Exception
            MessageBox.Show("Country of Final Destination Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Fills the country name list from LoadProxyByName with the CountryNameDataString columns or
    ''' Country_Name then Country_Code.
    ''' </summary>
    Private Sub cmbCountryOfFinalDestinationName_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCountryOfFinalDestinationName.DropDown
        Dim objCalnoRixComboBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Dim objData As CalnoRixData
        Dim objDsData As DataSet
        Dim arstrDisplayColumns() As String = mastrCountryName
        Dim dtData As DataTable
        Dim objCountry As TradEConnectDC.CountryDC
        Dim strCountryOfFinalDestination As String
        Dim objControlInterface As TradEConnectShared.Interfaces.ICountry

        objCalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        objData = New CalnoRix.Utilities.CalnoRixData
        strCountryOfFinalDestination = ""

        dtData = Nothing

        Try

            objControlInterface = New TradEConnectDC.CountryDC
            objDsData = objControlInterface.LoadProxyByName
            objControlInterface = Nothing

            If dtData Is Nothing Then
                dtData = objDsData.Tables(0)
            End If

            'Columns to be displayed
            If arstrDisplayColumns Is Nothing Then
                arstrDisplayColumns = New String() {"Country_Name", "Country_Code"}
            End If

            CType(Me.cmbCountryOfFinalDestinationName, System.Windows.Forms.ComboBox).Items.Clear()
            Me.cmbCountryOfFinalDestinationName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.A_Richiesta
            Me.cmbCountryOfFinalDestinationName.SourceDataString = arstrDisplayColumns
            Me.cmbCountryOfFinalDestinationName.SourceDataTable = dtData
            CType(Me.cmbCountryOfFinalDestinationName, System.Windows.Forms.ComboBox).Invalidate()

        Catch ex As Exception
            MessageBox.Show("Country of Final Destination Name: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Resolves a country name to its code through GetCode on the CountryDC data set and stores
    ''' that code as FinalDestinationCountry. The emptiness test uses the raw length, so
    ''' whitespace-only text is looked up, and this path does not run the discharge port comparison.
    ''' </summary>
    Private Sub cmbCountryOfFinalDestinationName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCountryOfFinalDestinationName.Validated
        Dim objCalnoRixComboBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        Dim objData As CalnoRixData
        Dim objDSData As DataSet
        Dim objCountry As TradEConnectDC.CountryDC
        Dim strCountryOfFinalDestination As String
        Dim strValue As String
        Dim objControlInterface As TradEConnectShared.Interfaces.ICountry

        objCalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        objData = New CalnoRix.Utilities.CalnoRixData
        strValue = ""

        Try

            If Not mobjTransport Is Nothing Then

                If Len(CType(objCalnoRixComboBox, ComboBox).Text) Then
                    objControlInterface = New TradEConnectDC.CountryDC
                    objDSData = objControlInterface.LoadProxy
                    objControlInterface = Nothing
                    strValue = objData.GetCode(CType(objCalnoRixComboBox, ComboBox).Text, "", objDSData)

                    'If the value is available
                    If Not String.IsNullOrEmpty(strValue) Then
                        CType(Me.cmbCountryOfFinalDestinationCode, ComboBox).Text = strValue
                    Else
                        CType(objCalnoRixComboBox, ComboBox).Text = ""
                        CType(Me.cmbCountryOfFinalDestinationCode, ComboBox).Text = ""
                    End If

                    ' Setting the code combo's Text does not raise its Validated event, so the
                    ' code is written to Transport here directly; an unknown name stores an empty
                    ' string.
                    mobjTransport.FinalDestinationCountry = CType(Me.cmbCountryOfFinalDestinationCode, ComboBox).Text

                    objData = Nothing
                Else
                    CType(objCalnoRixComboBox, ComboBox).Text = ""
                    CType(Me.cmbCountryOfFinalDestinationCode, ComboBox).Text = ""
                    mobjTransport.FinalDestinationCountry = ""
                End If

            End If

        Catch ex As Exception
            MessageBox.Show("Country of Final Destination Name: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally

        End Try
    End Sub

#Region "Declaration Field"
    ''' <summary>
    ''' Handles StateChange from DeclarationField. The sender is a String of the form Name=State;
    ''' Name picks which pair of combos gets State or, for OutTransportMeansInfo, whether the whole
    ''' pane is shown. Afterwards CheckModeAndClearValues blanks the combos whose stored value is
    ''' empty.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As EventArgs) Handles mobjDeclarationField.StateChange
        Dim strString As String
        Dim strControlName As String
        Dim strCharacterValue As String
        Dim strTransportModeCode As String

        Try
            ' A sender that is not a String makes the cast throw, which lands in the Catch and
            ' shows the error message.
            strString = CType(sender, String)
            strControlName = ""
            strCharacterValue = ""

            ' InStr is 1-based and Substring 0-based, so the position of = is both the start of
            ' the value and the name length plus one. For LoadingNextPort=Optional, InStr gives
            ' 16, Substring(16) gives Optional and Substring(0, 15) gives LoadingNextPort. Without
            ' an = InStr gives 0 and Substring(0, -1) throws into the Catch; a blank string skips
            ' parsing and matches no case.
            If Len(Trim(strString)) > 0 Then
                strCharacterValue = strString.Substring(InStr(1, strString, "="))
                strControlName = strString.Substring(0, InStr(1, strString, "=") - 1)
            End If

            ' Without a Transport the mode stays empty, which the OutTransportMeansInfo case
            ' treats as not visible.
            strTransportModeCode = String.Empty
            If Not mobjTransport Is Nothing Then
                strTransportModeCode = mobjTransport.TransportModeCode
            End If

            Select Case strControlName
                ' The state part of the string is ignored here: transport mode codes 1 to 7 show
                ' the pane, while any other code, including an empty one, first clears all three
                ' values and then hides the pane, so hiding it also empties the stored values.
                Case "OutTransportMeansInfo"
                    Select Case strTransportModeCode
                        Case "1", "2", "3", "4", "5", "6", "7" 'VISIBLE
                            ' Field.ChangeState receives the pane itself here, and a single combo
                            ' in the other cases.
                            Call Field.ChangeState(Me, "Visible")

                        Case Else
                            Call Me.Clear_Values()

                            Call Field.ChangeState(Me, "Invisible")

                    End Select
                ' Both combos of a pair receive the same state, so code and name of a pair share
                ' one state.
                Case "LoadingNextPort"
                    Call Field.ChangeState(Me.cmbNextPortOfLoadingCode, strCharacterValue)
                    Call Field.ChangeState(Me.cmbNextPortOfLoadingName, strCharacterValue)

                Case "LoadingFinalPort"
                    Call Field.ChangeState(Me.cmbFinalPortOfLoadingCode, strCharacterValue)
                    Call Field.ChangeState(Me.cmbFinalPortOfLoadingName, strCharacterValue)

                Case "FinalDestinationCountry"
                    Call Field.ChangeState(Me.cmbCountryOfFinalDestinationCode, strCharacterValue)
                    Call Field.ChangeState(Me.cmbCountryOfFinalDestinationName, strCharacterValue)

            End Select

            ' Runs after every event, whatever the name, so the combos keep up with values a state
            ' change may have cleared.
            Call CheckModeAndClearValues()

            strCharacterValue = Nothing
            strControlName = Nothing

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Header01-StateChange: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Empties all three pairs and their Transport values and sets each code combo to Optional; the
    ''' name combos keep their current state. Setting Text from code raises no Validated event, so
    ''' Transport is cleared here directly.
    ''' </summary>
    Private Sub Clear_Values()
        Call Field.ChangeState(Me.cmbNextPortOfLoadingCode, "Optional")
        CType(Me.cmbNextPortOfLoadingCode, ComboBox).Text = ""
        CType(Me.cmbNextPortOfLoadingName, ComboBox).Text = ""

        Call Field.ChangeState(Me.cmbCountryOfFinalDestinationCode, "Optional")
        CType(Me.cmbCountryOfFinalDestinationCode, ComboBox).Text = ""
        CType(Me.cmbCountryOfFinalDestinationName, ComboBox).Text = ""

        Call Field.ChangeState(Me.cmbFinalPortOfLoadingCode, "Optional")
        CType(Me.cmbFinalPortOfLoadingName, ComboBox).Text = ""
        CType(Me.cmbFinalPortOfLoadingCode, ComboBox).Text = ""

        ' Without a Transport only the combos are blanked.
        If Not mobjTransport Is Nothing Then
            mobjTransport.LoadingNextPort = String.Empty
            mobjTransport.FinalDestinationCountry = String.Empty
            mobjTransport.LoadingFinalPort = String.Empty
        End If
    End Sub
#End Region

#Region "Add Code"
    ''' <summary>
    ''' Opens the port maintenance through LoadCodeMaintenance.Add_InternationalPort, then rebinds
    ''' both next port combos to a freshly loaded port table so a port added there can be chosen.
    ''' The typed code and name are read before the lists are emptied and written back afterwards,
    ''' without being validated again.
    ''' </summary>
    Private Sub btnAdd1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd1.Click
        Dim objData As CalnoRixData
        Dim objDSData As DataSet
        Dim arstrDisplayColumns() As String
        Dim arstrDisplayColumns2() As String
        Dim dtData As DataTable = Nothing
        Dim dtFilteredData As DataTable
        Dim objInternationalPort As TradEConnectDC.InternationalPortDC
        Dim strNextPortCode As String = ""
        Dim strNextPortName As String = ""
        Dim objControlInterface As TradEConnectShared.Interfaces.IInternationalPort

        Try
            Call LoadCodeMaintenance.Add_InternationalPort()

            ' Saved before the lists are rebuilt and written back once both combos are rebound.
            strNextPortCode = CType(Me.cmbNextPortOfLoadingCode, System.Windows.Forms.ComboBox).Text
            strNextPortName = CType(Me.cmbNextPortOfLoadingName, System.Windows.Forms.ComboBox).Text


            objControlInterface = New TradEConnectDC.InternationalPortDC
            objDSData = objControlInterface.LoadProxy
            objControlInterface = Nothing
            If dtData Is Nothing Then
                dtData = objDSData.Tables(0)
            End If

            'Columns to be displayed
            If arstrDisplayColumns Is Nothing Then
                ReDim arstrDisplayColumns(1)
                arstrDisplayColumns(0) = "Port_Code"
                arstrDisplayColumns(1) = "Port_Name"

            End If

            If arstrDisplayColumns2 Is Nothing Then
                ReDim arstrDisplayColumns2(1)
                arstrDisplayColumns2(0) = "Port_Name"
                arstrDisplayColumns2(1) = "Port_Code"
            End If


            CType(Me.cmbNextPortOfLoadingCode, System.Windows.Forms.ComboBox).Items.Clear()
            Me.cmbNextPortOfLoadingCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.A_Richiesta
            Me.cmbNextPortOfLoadingCode.SourceDataString = arstrDisplayColumns
            If Not dtData Is Nothing Then
                Me.cmbNextPortOfLoadingCode.SourceDataTable = dtData
            End If
            CType(Me.cmbNextPortOfLoadingCode, System.Windows.Forms.ComboBox).Invalidate()


            ' The name combo gets the same LoadProxy table as the code combo, only with Port_Name
            ' first, whereas its DropDown handler loads LoadProxyByName.
            CType(Me.cmbNextPortOfLoadingName, System.Windows.Forms.ComboBox).Items.Clear()
            Me.cmbNextPortOfLoadingName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.A_Richiesta
            Me.cmbNextPortOfLoadingName.SourceDataString = arstrDisplayColumns2
            If Not dtData Is Nothing Then
                Me.cmbNextPortOfLoadingName.SourceDataTable = dtData
            End If
            CType(Me.cmbNextPortOfLoadingName, System.Windows.Forms.ComboBox).Invalidate()

            ' Restoring the text after the rebind keeps what the user had entered; Transport is
            ' unchanged because no Validated handler runs.
            CType(Me.cmbNextPortOfLoadingCode, System.Windows.Forms.ComboBox).Text = strNextPortCode
            CType(Me.cmbNextPortOfLoadingName, System.Windows.Forms.ComboBox).Text = strNextPortName

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at OutTransport03-btnAdd_Click: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Handles btnAdd2; btnAdd1 has its own handler, btnAdd1_Click. This handler reloads the final
    ''' and next port lists together, since both are filled from the same port table.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd2.Click
        Dim objData As CalnoRixData
        Dim objDSData As DataSet
        Dim arstrDisplayColumns() As String
        Dim arstrDisplayColumns2() As String
        Dim dtData As DataTable
        Dim dtFilteredData As DataTable
        Dim objInternationalPort As TradEConnectDC.InternationalPortDC
        Dim strFinalPortCode As String = ""
        Dim strFinalPortName As String = ""
        Dim strNextPortCode As String = ""
        Dim strNextPortName As String = ""
        Dim objControlInterface As TradEConnectShared.Interfaces.IInternationalPort

        dtData = Nothing
        Try
            Call LoadCodeMaintenance.Add_InternationalPort()

            ' All four texts are saved before any list is rebuilt, and each pair's text is
            ' restored right after that pair is rebound.
            strFinalPortCode = CType(Me.cmbFinalPortOfLoadingCode, System.Windows.Forms.ComboBox).Text
            strFinalPortName = CType(Me.cmbFinalPortOfLoadingName, System.Windows.Forms.ComboBox).Text

            strNextPortCode = CType(Me.cmbNextPortOfLoadingCode, System.Windows.Forms.ComboBox).Text
            strNextPortName = CType(Me.cmbNextPortOfLoadingName, System.Windows.Forms.ComboBox).Text


            objControlInterface = New TradEConnectDC.InternationalPortDC
            objDSData = objControlInterface.LoadProxy
            objControlInterface = Nothing
            If dtData Is Nothing Then
                dtData = objDSData.Tables(0)
            End If

            'Columns to be displayed
            If arstrDisplayColumns Is Nothing Then
                ReDim arstrDisplayColumns(1)
                arstrDisplayColumns(0) = "Port_Code"
                arstrDisplayColumns(1) = "Port_Name"
            End If

            If arstrDisplayColumns2 Is Nothing Then
                ReDim arstrDisplayColumns2(1)
                arstrDisplayColumns2(0) = "Port_Name"
                arstrDisplayColumns2(1) = "Port_Code"
            End If


            ' Each list is deselected before being emptied, as Load_List_Choices does.
            CType(Me.cmbFinalPortOfLoadingCode, System.Windows.Forms.ComboBox).SelectedIndex = -1
            CType(Me.cmbFinalPortOfLoadingCode, System.Windows.Forms.ComboBox).Items.Clear()
            Me.cmbFinalPortOfLoadingCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.A_Richiesta
            Me.cmbFinalPortOfLoadingCode.SourceDataString = arstrDisplayColumns
            If Not dtData Is Nothing Then Me.cmbFinalPortOfLoadingCode.SourceDataTable = dtData
            CType(Me.cmbFinalPortOfLoadingCode, System.Windows.Forms.ComboBox).Invalidate()

            CType(Me.cmbFinalPortOfLoadingName, System.Windows.Forms.ComboBox).SelectedIndex = -1
            CType(Me.cmbFinalPortOfLoadingName, System.Windows.Forms.ComboBox).Items.Clear()
            Me.cmbFinalPortOfLoadingName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.A_Richiesta
            Me.cmbFinalPortOfLoadingName.SourceDataString = arstrDisplayColumns2
            If Not dtData Is Nothing Then Me.cmbFinalPortOfLoadingName.SourceDataTable = dtData
            CType(Me.cmbFinalPortOfLoadingName, System.Windows.Forms.ComboBox).Invalidate()

            CType(Me.cmbFinalPortOfLoadingCode, System.Windows.Forms.ComboBox).Text = strFinalPortCode
            CType(Me.cmbFinalPortOfLoadingName, System.Windows.Forms.ComboBox).Text = strFinalPortName

            CType(Me.cmbNextPortOfLoadingCode, System.Windows.Forms.ComboBox).SelectedIndex = -1
            CType(Me.cmbNextPortOfLoadingCode, System.Windows.Forms.ComboBox).Items.Clear()
            Me.cmbNextPortOfLoadingCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.A_Richiesta
            Me.cmbNextPortOfLoadingCode.SourceDataString = arstrDisplayColumns
            If Not dtData Is Nothing Then Me.cmbNextPortOfLoadingCode.SourceDataTable = dtData
            CType(Me.cmbNextPortOfLoadingCode, System.Windows.Forms.ComboBox).Invalidate()

            CType(Me.cmbNextPortOfLoadingName, System.Windows.Forms.ComboBox).SelectedIndex = -1
            CType(Me.cmbNextPortOfLoadingName, System.Windows.Forms.ComboBox).Items.Clear()
            Me.cmbNextPortOfLoadingName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.A_Richiesta
            Me.cmbNextPortOfLoadingName.SourceDataString = arstrDisplayColumns2
            If Not dtData Is Nothing Then Me.cmbNextPortOfLoadingName.SourceDataTable = dtData
            CType(Me.cmbNextPortOfLoadingName, System.Windows.Forms.ComboBox).Invalidate()

            CType(Me.cmbNextPortOfLoadingCode, System.Windows.Forms.ComboBox).Text = strNextPortCode
            CType(Me.cmbNextPortOfLoadingName, System.Windows.Forms.ComboBox).Text = strNextPortName

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at OutTransport04-btnAdd1_Click: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ' The saved strings and data set are released in Finally whether the reload worked or
            ' not.
            objDSData = Nothing
            strNextPortCode = Nothing
            strNextPortName = Nothing
            strFinalPortCode = Nothing
            strFinalPortName = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Opens the country maintenance through LoadCodeMaintenance.Add_Country, rebinds only the
    ''' country code combo to a freshly loaded country table and restores the typed code. The name
    ''' combo is not rebound here; its own DropDown handler loads the by-name table each time it
    ''' opens.
    ''' </summary>
    Private Sub btnAdd3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd3.Click
        Dim objData As CalnoRixData
        Dim objDSData As DataSet
        Dim arstrDisplayColumns() As String
        Dim dtData As DataTable = Nothing
        Dim dtFilteredData As DataTable
        Dim objCountry As TradEConnectDC.CountryDC
        Dim strCountryOfFinalDestination As String = ""
        Dim objControlInterface As TradEConnectShared.Interfaces.ICountry

        Try
            Call LoadCodeMaintenance.Add_Country()

            strCountryOfFinalDestination = CType(Me.cmbCountryOfFinalDestinationCode, System.Windows.Forms.ComboBox).Text

            objControlInterface = New TradEConnectDC.CountryDC
            objDSData = objControlInterface.LoadProxy
            objControlInterface = Nothing
            If dtData Is Nothing Then
                dtData = objDSData.Tables(0)
            End If

            'Columns to be displayed
            If arstrDisplayColumns Is Nothing Then
                ReDim arstrDisplayColumns(1)
                arstrDisplayColumns(0) = "Country_Code"
                arstrDisplayColumns(1) = "Country_Name"

            End If
            CType(Me.cmbCountryOfFinalDestinationCode, System.Windows.Forms.ComboBox).SelectedIndex = -1
            CType(Me.cmbCountryOfFinalDestinationCode, System.Windows.Forms.ComboBox).Items.Clear()
            Me.cmbCountryOfFinalDestinationCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.A_Richiesta
            Me.cmbCountryOfFinalDestinationCode.SourceDataString = arstrDisplayColumns
            If Not dtData Is Nothing Then Me.cmbCountryOfFinalDestinationCode.SourceDataTable = dtData
            CType(Me.cmbCountryOfFinalDestinationCode, System.Windows.Forms.ComboBox).Invalidate()

            CType(Me.cmbCountryOfFinalDestinationCode, System.Windows.Forms.ComboBox).Text = strCountryOfFinalDestination


        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at OutTransport04-btnAdd3_Click: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            objControlInterface = Nothing
            objDSData = Nothing
            strCountryOfFinalDestination = Nothing
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Public reset that empties the items of all six combos, testing each count first.
    ''' mbolListLoaded is left as it is, so the next Bind_Controls skips the first-call preparation;
    ''' the lists fill again when a DropDown handler runs.
    ''' </summary>
    Public Sub CheckAndClear_OutTransport04List()

        If CType(Me.cmbCountryOfFinalDestinationCode, ComboBox).Items.Count <> 0 Then
            CType(Me.cmbCountryOfFinalDestinationCode, ComboBox).Items.Clear()
        End If

        If CType(Me.cmbCountryOfFinalDestinationName, ComboBox).Items.Count <> 0 Then
            CType(Me.cmbCountryOfFinalDestinationName, ComboBox).Items.Clear()
        End If

        If CType(Me.cmbFinalPortOfLoadingCode, ComboBox).Items.Count <> 0 Then
            CType(Me.cmbFinalPortOfLoadingCode, ComboBox).Items.Clear()
        End If

        If CType(Me.cmbFinalPortOfLoadingName, ComboBox).Items.Count <> 0 Then
            CType(Me.cmbFinalPortOfLoadingName, ComboBox).Items.Clear()
        End If

        If CType(Me.cmbNextPortOfLoadingCode, ComboBox).Items.Count <> 0 Then
            CType(Me.cmbNextPortOfLoadingCode, ComboBox).Items.Clear()
        End If

        If CType(Me.cmbNextPortOfLoadingName, ComboBox).Items.Count <> 0 Then
            CType(Me.cmbNextPortOfLoadingName, ComboBox).Items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Called at the end of State_Change. For outbound transports it blanks the combo pair of every
    ''' value Transport holds as empty, for example after Clear_Values or a rejected lookup; for
    ''' other directions, or without a Transport, it does nothing. In Visual Basic the = comparison
    ''' treats Nothing as equal to an empty string, so a value never set is blanked too.
    ''' </summary>
    Private Sub CheckModeAndClearValues()
        If Not mobjTransport Is Nothing Then
            If mobjTransport.Direction = "OU" Then

                If mobjTransport.FinalDestinationCountry = String.Empty Then
                    CType(Me.cmbCountryOfFinalDestinationCode, ComboBox).Text = ""
                    CType(Me.cmbCountryOfFinalDestinationName, ComboBox).Text = ""
                End If

                If mobjTransport.LoadingNextPort = String.Empty Then
                    CType(Me.cmbNextPortOfLoadingCode, ComboBox).Text = ""
                    CType(Me.cmbNextPortOfLoadingName, ComboBox).Text = ""
                End If

                If mobjTransport.LoadingFinalPort = String.Empty Then
                    CType(Me.cmbFinalPortOfLoadingCode, ComboBox).Text = ""
                    CType(Me.cmbFinalPortOfLoadingName, ComboBox).Text = ""
                End If

            End If
        End If

    End Sub
#End Region
End Class
