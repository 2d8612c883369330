' Implements the inward-transport pane of a permit: it edits the transport mode, transport ID,
' port of loading and master bill number held on a shared QuareVel Transport object. The form
' injects the Header, Cargo, Transport, Parties and DeclarationField objects through the
' properties, then calls Bind_Controls to copy the stored values into the controls and run the
' business rules. Each Validated handler writes its control's value back into the Transport
' object. The rule methods on DeclarationField are the source of StateChange events, and
' State_Change decodes them into enable, disable, label and clear actions on the controls. The
' drop-down lists are filled from XML or the database each time they open.
Option Explicit On
Option Strict On
Imports TradEConnectShared.StructMessage
Imports CalnoRix.Utilities

Public Class InTransport01
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region "Private Attribute"

	''' <summary>
	''' Folder of the XML lookup files, read through CalnoRixRegReader when the pane is created.
	''' File names are appended with no separator, so the value must end with one for
	''' "TransportMode.xml" to resolve inside that folder.
	''' </summary>
	Private mstrXMLPath As String = CalnoRix.Utilities.CalnoRixRegReader.getXMLDirectory()
	Private mobjHeader As Global.QuareVel.UC.Header
	Private mobjCargo As Global.QuareVel.UC.Cargo
	Private mobjTransport As Global.QuareVel.UC.Transport
	Private mobjParties As Global.QuareVel.UC.Parties
    ''' <summary>
    ''' Declared WithEvents so that State_Change handles its StateChange event. Assigning a new
    ''' object through DeclarationField moves that handler to the new instance.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
	''' <summary>
	''' Set on the first call to Load_List_Choices so that later calls only reset the selections and
	''' do not clear the lists again.
	''' </summary>
	Private mbolListLoaded As Boolean = False
	Private mbolPortOfLoadingCode As Boolean = False
#End Region

#Region "Constructor"

	Public Sub New()
		MyBase.New()

		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
	End Sub

	''' <summary>
	''' Lets the form hand in the Transport object at construction instead of through
	''' PermitTransport. The pane keeps the reference and writes every edit straight into that
	''' object.
	''' </summary>
	Public Sub New(ByRef objTransport As Global.QuareVel.UC.Transport)
		MyBase.New()

		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
		mobjTransport = objTransport
	End Sub

#End Region

#Region "Property"
    ''' <summary>
    ''' Header supplies MessageType and DeclarationType to the business rules and to State_Change.
    ''' It must be set before Check_State_Fields runs with a Cargo present, and before a
    ''' transport-mode change is validated.
    ''' </summary>
    Public WriteOnly Property PermitHeader() As Global.QuareVel.UC.Header
        Set(ByVal Value As Global.QuareVel.UC.Header)
            mobjHeader = Value
        End Set
    End Property

    Public WriteOnly Property PermitCargo() As Global.QuareVel.UC.Cargo
        Set(ByVal Value As Global.QuareVel.UC.Cargo)
            mobjCargo = Value
        End Set
    End Property

    ''' <summary>
    ''' Shared transport record that every Validated handler writes into. When it is Nothing, the
    ''' handlers and most drop-downs do nothing.
    ''' </summary>
    Public Property PermitTransport() As Global.QuareVel.UC.Transport
        Get
            Return mobjTransport
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Transport)
            mobjTransport = Value
        End Set
    End Property

    ''' <summary>
    ''' Read in cmbTransportMode_Validated for IsWithFreightForwarder when the mode is "1" or "4",
    ''' so it must be assigned before such a mode is validated with a DeclarationField present.
    ''' </summary>
    Public Property PermitParties() As Global.QuareVel.UC.Parties
        Get
            Return mobjParties
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Parties)
            mobjParties = Value
        End Set
    End Property

    ''' <summary>
    ''' Backing store for TransportModeCodeDataTable; when Nothing, cmbTransportMode_DropDown uses
    ''' the first table of TransportMode.xml.
    ''' </summary>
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

    Private mastrPortOfLoadingCode As String()

    ''' <summary>
    ''' What the form hands in for the list that its DropDown handler fills; the handler's own
    ''' choice when not set.
    ''' </summary>
    Public WriteOnly Property PortOfLoadingCodeDataString() As String()
        Set(ByVal value As String())
            mastrPortOfLoadingCode = value
        End Set
    End Property

    Private mastrPortOfLoadingName As String()

    ''' <summary>
    ''' What the form hands in for the list that its DropDown handler fills; the handler's own
    ''' choice when not set.
    ''' </summary>
    Public WriteOnly Property PortOfLoadingNameDataString() As String()
        Set(ByVal value As String())
            mastrPortOfLoadingName = value
        End Set
    End Property

    ''' <summary>
    ''' Write-only entry point for the rule engine; because the field is WithEvents, setting it also
    ''' subscribes State_Change to the new object's StateChange event.
    ''' </summary>
    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal Value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = Value
        End Set
    End Property

#End Region

#Region "Private Function"

	''' <summary>
	''' Load New Data
	''' </summary>
	Private Sub InTransport01_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' The Try block is empty, so loading the control does no work; the catch follows the same
		' report-and-log pattern as the event handlers.
		Try

        Catch ex As System.Exception
            ' The error-reporting pattern used by every event handler: show a message, log through
            ' LogNoPrompt only when the Windows user is in the Administrators role, and always log
            ' to the error database. None of the handlers rethrows, so a failure never leaves the
            ' handler.
            MessageBox.Show("TradEConnect Error at OutTransport01-Load: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the four combo boxes before binding. The lists themselves are filled later by each
    ''' DropDown handler, not here.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try

            ' On the first call, clears the items and switches each combo to DA_DB loading. After
            ' that only the selections are reset, so lists filled by earlier drop-downs are kept.
            If mbolListLoaded = False Then
                'Transport Mode
                cmbTransportMode.SelectedIndex = -1
                cmbTransportMode.Items.Clear()
                cmbTransportMode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DA_DB

                'Port of Loading Code
                cmbPortOfLoadingCode.SelectedIndex = -1
                cmbPortOfLoadingCode.Items.Clear()
                cmbPortOfLoadingCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DA_DB

                'Port of Loading Name
                cmbPortOfLoadingName.SelectedIndex = -1
                cmbPortOfLoadingName.Items.Clear()
                cmbPortOfLoadingName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DA_DB

                'MAWBOUCROBLNumber
                cmbMAWBOUCROBLNumber.SelectedIndex = -1
                cmbMAWBOUCROBLNumber.Items.Clear()
                cmbMAWBOUCROBLNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DA_DB

                ' Marks the lists as prepared, so the Else branch handles every later
                ' Bind_Controls call.
                mbolListLoaded = True
            Else
                cmbTransportMode.SelectedIndex = -1

                cmbPortOfLoadingCode.SelectedIndex = -1

                cmbPortOfLoadingName.SelectedIndex = -1

                cmbMAWBOUCROBLNumber.SelectedIndex = -1

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Statechange rules"
    ''' <summary>
    ''' Single entry used by Bind_Controls to apply the business rules after the controls have been
    ''' filled.
    ''' </summary>
    Private Sub Init_State()
        Me.Check_State_Fields()
    End Sub


    ''' <summary>
    ''' Check the state of all fields
    ''' </summary>
    Public Sub Check_State_Fields()
        ' Public so that the form can re-run the rules after changes in other panes. Nothing
        ' happens without a DeclarationField. The Cargo-dependent rules are skipped when no Cargo
        ' was handed in, but both of them also read the Header, so PermitHeader must be set first.
        ' The mode passed to the mode-based rules is the combo text, not the stored code.
        Try
            'call business rules
            If Not mobjDeclarationField Is Nothing Then

                'Change Release Location Code to Condition
                If Not mobjCargo Is Nothing Then
                    ' Passes the release and receipt location codes and categories with the
                    ' message and declaration types. The rule decides whether the whole In
                    ' Transport section applies and reports the result as an "InTransport=..."
                    ' StateChange.
                    mobjDeclarationField.ChangeStateInTransportRule(mobjHeader.MessageType, mobjHeader.DeclarationType, mobjCargo.ReleaseLocationCode, mobjCargo.ReleaseLocationCategory, mobjCargo.ReceiptLocationCode, mobjCargo.ReceiptLocationCategory)
                End If

                'change state of Transport Mode
                mobjDeclarationField.ChangeStateInTransportMeansInfo(cmbTransportMode.Text)

                'Change Release Location Code to Condition
                If Not mobjCargo Is Nothing Then
                    ' The arrival-date rule takes the stored TransportModeCode rather than the
                    ' combo text, so it sees the value last written by cmbTransportMode_Validated.
                    mobjDeclarationField.ChangeStateArrivalDateRule01(mobjHeader.MessageType, mobjHeader.DeclarationType, mobjTransport.TransportModeCode, mobjCargo.ReleaseLocationCode, mobjCargo.ReleaseLocationCategory, mobjCargo.ReceiptLocationCode, mobjCargo.ReceiptLocationCategory)
                End If

                'change state of Port of Loading
                mobjDeclarationField.ChangeStateLoadingPortRule00(mobjHeader.MessageType, cmbTransportMode.Text)

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region


#Region "Public Methods"
    ''' <summary>
    ''' Populates the controls on the pane
    ''' </summary>
    Public Sub Bind_Controls()
        ' Fills the pane from the Transport object and then applies the rules. Any exception from
        ' the helpers is rethrown to the caller and is not reported here.
        Try
            'Load list
            Load_List_Choices()

            ' Only a Transport whose Direction is exactly "IN" is copied into the controls; for
            ' any other direction the controls stay empty, but Init_State still runs.
            If mobjTransport IsNot Nothing Then
                If mobjTransport.Direction = "IN" Then
                    'In transport
                    cmbTransportMode.Text = mobjTransport.TransportModeCode
                    ' The combo text is set to the stored code first, so this call finds no
                    ' change. ClearValues therefore does not wipe the ID, port and bill number
                    ' before the next lines copy them into their boxes. The call also fills the
                    ' mode description and runs the mode rules.
                    Me.cmbTransportMode_Validated(Me.cmbTransportMode, EventArgs.Empty)
                    txtTransportID.Text = mobjTransport.TransportID
                    ' Writes the ID back and leaves the voyage box unchecked, so a stored "NA" is
                    ' shown as text with the box unchecked.
                    Me.txtTransportID_Validated(Me.txtTransportID, EventArgs.Empty)
                    cmbPortOfLoadingCode.Text = mobjTransport.LoadingPort
                    ' Looks up the port name for the stored code. An unknown code clears both port
                    ' boxes and the stored LoadingPort.
                    Me.cmbPortOfLoadingCode_Validated(Me.cmbPortOfLoadingCode, EventArgs.Empty)
                    ' The bill number is copied without calling its Validated handler; the stored
                    ' value is not changed until the user leaves the box.
                    txtMAWBOUCROBLNumber.Text = mobjTransport.MAWBOUCROBLNumber
                End If
            End If

            'Change state for all fields
            Init_State()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region "Controls Event"

    ''' <summary>
    ''' Rebuilds the transport-mode list each time it opens, from the table and column list handed
    ''' in by the form or, when these are not set, from TransportMode.xml.
    ''' </summary>
    Private Sub cmbTransportMode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTransportMode.DropDown
        Dim cmbSender As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        cmbSender = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        ' A column list handed in through TransportModeCodeDataString takes priority over the Code
        ' and Description default below.
        Dim strColumnsList As String() = mastrTransportModeCode
        Dim objXML As CalnoRixDataAccess
        Dim dsData As DataSet = Nothing
        Dim dtTable As DataTable = mtblTransportModeCode

        Try
            If objXML Is Nothing Then
                objXML = New CalnoRixDataAccess
                objXML.XMLFileName = mstrXMLPath & "TransportMode.xml"
            End If
            'Load dataset from XML
            If dsData Is Nothing Then
                ' objXML and dsData start as Nothing, so TransportMode.xml is read on every
                ' drop-down, even when the form handed in a table.
                dsData = objXML.GetData
            End If
            'Get Table with Transport Modes
            If dtTable Is Nothing Then
                ' Only the first table of the XML data set is used, and only when no table was
                ' handed in.
                dtTable = dsData.Tables(0)

            End If
            If strColumnsList Is Nothing Then
                strColumnsList = New String() {"Code", "Description"}
            End If
            cmbTransportMode.Items.Clear()
            cmbTransportMode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DA_DB
            cmbTransportMode.SourceDataString = strColumnsList
            cmbTransportMode.SourceDataTable = dtTable
            cmbTransportMode.Invalidate()

        Catch ex As Exception
            MessageBox.Show("Transport Mode: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

	''' <summary>
	''' Stores the mode and applies the mode-based rules. A changed mode first wipes the values that
	''' depend on it. For example, if the stored code is "1" and the user picks "4", ClearValues
	''' empties the ID, port, bill number, vessel name and arrival date, then "4" is stored.
	''' Re-validating the same mode keeps everything.
	''' </summary>
	Private Sub cmbTransportMode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTransportMode.Validated
		Dim cmbTransportMode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
		cmbTransportMode = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
		'Declare Local Variables
		Dim objData As CalnoRixData = New CalnoRixData()
		Dim strTransportMode As String = ""
		Try
			' Without a Transport object nothing is stored, looked up or re-evaluated.
			If Not mobjTransport Is Nothing Then
				'Check if Data already exist
				If mobjTransport.TransportModeCode <> Trim(cmbTransportMode.Text) Then
					' The comparison uses the trimmed text, so padding spaces alone do not count
					' as a change.
					ClearValues()
				End If
				'Update Value
				mobjTransport.TransportModeCode = Trim(cmbTransportMode.Text)
				'Get Description
                strTransportMode = objData.GetDescription(Trim(cmbTransportMode.Text), mstrXMLPath & "TransportMode.xml", Nothing, 1)

                ' The description is taken from column index 1 of the TransportMode.xml data for
                ' the trimmed code, and is shown in the read-only mode box.
                Me.txtInTransportMode.Text = strTransportMode
				strTransportMode = Nothing
				objData = Nothing

                ' The rule calls below run only when a DeclarationField was handed in; each may
                ' raise StateChange, which State_Change handles.
                If Not mobjDeclarationField Is Nothing Then
                    'change state of Inward Carrier Party
                    mobjDeclarationField.ChangeStateInwardCarrierPartyRule02(Trim(cmbTransportMode.Text))

                    'Transport Mode = 1 (Sea) or Transport Mode = 4 (Air)
                    If cmbTransportMode.Text = "1" Or cmbTransportMode.Text = "4" Then

                        ' Evaluated only for modes "1" and "4", and reads Parties, so
                        ' PermitParties must be set for those modes.
                        mobjDeclarationField.ChangeStateItemInHAWBHUCRHBLRule01(True, mobjParties.IsWithFreightForwarder)
                    End If

                    'Change Release Location Code to Condition
                    If Not mobjCargo Is Nothing Then
                        ' Same arrival-date rule as in Check_State_Fields, skipped when no Cargo
                        ' was handed in.
                        mobjDeclarationField.ChangeStateArrivalDateRule01(mobjHeader.MessageType, mobjHeader.DeclarationType, mobjTransport.TransportModeCode, mobjCargo.ReleaseLocationCode, mobjCargo.ReleaseLocationCategory, mobjCargo.ReceiptLocationCode, mobjCargo.ReceiptLocationCategory)
                    End If

                    'Change State Transport ID
                    mobjDeclarationField.ChangeStateInTransportMeansInfo(Trim(cmbTransportMode.Text))
                    'change state of Port of Loading
                    mobjDeclarationField.ChangeStateLoadingPortRule00(mobjHeader.MessageType, Trim(cmbTransportMode.Text))
                End If
			End If
        Catch ex As Exception
            MessageBox.Show("Transport Mode: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
		End Try
	End Sub

    ''' <summary>
    ''' Stores the trimmed ID and always unchecks the voyage box, so typing any ID, including "NA",
    ''' leaves the box unchecked.
    ''' </summary>
    Private Sub txtTransportID_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTransportID.Validated
        Dim txtTransportID As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        txtTransportID = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)
        Try
            ' Ignored when no Transport object was handed in, so the box may then show text that
            ' is stored nowhere.
            If Not mobjTransport Is Nothing Then

                'Set value to Object
                mobjTransport.TransportID = Trim(txtTransportID.Text)

                'set voyage to false
                cbxVoyageNumber.Checked = False

                If Len(txtTransportID.Text.Trim) = 0 Then
                    cbxVoyageNumber.Checked = False
                End If

            End If
        Catch ex As Exception
            MessageBox.Show("Transport ID: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub


    'Port of Loading Code
    Private Sub cmbPortOfLoadingCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPortOfLoadingCode.DropDown
        ' Reloads the port list from the database through InternationalPortDC.LoadProxy on every
        ' drop-down. A column list handed in through PortOfLoadingCodeDataString replaces the
        ' Port_Code, Port_Name default.
        Dim cmbSender As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        cmbSender = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim objNationalParty As TradEConnectShared.Interfaces.IInternationalPort

        Dim strColumnsList As String() = mastrPortOfLoadingCode
        Dim dsData As DataSet
        Dim dtTable As DataTable = Nothing
        Try

            '1. Load from database
            objNationalParty = New TradEConnectDC.InternationalPortDC
            dsData = objNationalParty.LoadProxy

            objNationalParty = Nothing

            'Get Table with Ports
            If dtTable Is Nothing Then
                ' dtTable starts as Nothing, so the first table of the loaded data set is always
                ' used; this handler has no injected table.
                dtTable = dsData.Tables(0)
            End If
            If strColumnsList Is Nothing Then
                strColumnsList = New String() {"Port_Code", "Port_Name"}
            End If

            cmbPortOfLoadingCode.Items.Clear()
            cmbPortOfLoadingCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DA_DB
            cmbPortOfLoadingCode.SourceDataString = strColumnsList
            cmbPortOfLoadingCode.SourceDataTable = dtTable
            cmbPortOfLoadingCode.Invalidate()

        Catch ex As Exception
            MessageBox.Show("Port of Loading Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the typed port code against the port table and fills the name. For a code that is
    ''' found, the stored LoadingPort keeps the trimmed code and the name box gets the description.
    ''' For an unknown code, both boxes and the stored port are emptied. A blank entry clears the
    ''' same three values.
    ''' </summary>
    Private Sub cmbPortOfLoadingCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPortOfLoadingCode.Validated
        Dim cmbPortOfLoadingCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        cmbPortOfLoadingCode = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)

		Dim objData As CalnoRixData = New CalnoRixData()
		Dim objNationalParty As TradEConnectShared.Interfaces.IInternationalPort
		Dim dsData As DataSet
		Dim strCodeText As String
		Try

            If mobjTransport IsNot Nothing Then
				'Insert Data into object
				If Len(cmbPortOfLoadingCode.Text.Trim) <> 0 Then
					' The code is stored before the lookup and is taken back out by the Else
					' branch below when the lookup finds no match.
					mobjTransport.LoadingPort = Trim(cmbPortOfLoadingCode.Text)
					objNationalParty = New TradEConnectDC.InternationalPortDC
					dsData = objNationalParty.LoadProxy
					objNationalParty = Nothing
					' The lookup uses the untrimmed text against the freshly loaded port data set,
					' returning column index 1, which holds the port name.
					strCodeText = objData.GetDescription(cmbPortOfLoadingCode.Text, "", dsData, 1)
					' String.Empty signals no match here, while the name handler below tests for
					' Nothing from GetCode.
					If strCodeText <> String.Empty Then
						cmbPortOfLoadingName.Text = strCodeText
					Else
						cmbPortOfLoadingCode.Text = ""
						cmbPortOfLoadingName.Text = ""
						mobjTransport.LoadingPort = ""
					End If
					objData = Nothing
				Else
					' A blank code also clears the name box, so the pair never shows a name
					' without a code.
					cmbPortOfLoadingCode.Text = ""
					cmbPortOfLoadingName.Text = ""
					mobjTransport.LoadingPort = ""
				End If
            End If

		Catch ex As Exception
            MessageBox.Show("Port of Loading Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
		End Try
	End Sub

	'Port of Loading Name
    Private Sub cmbPortOfLoadingName_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPortOfLoadingName.DropDown
        ' Fills the name list from the same port table as the code list, with Port_Name leading
        ' unless the form handed in a column list. Unlike the code list, this list is loaded only
        ' when a Transport object is present.
        Dim cmbSender As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        cmbSender = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim objNationalParty As TradEConnectShared.Interfaces.IInternationalPort
        Dim strColumnsList As String() = mastrPortOfLoadingName
        Dim dsData As DataSet
        Dim dtTable As DataTable = Nothing

        Try
            If Not mobjTransport Is Nothing Then

                '1. Load from database
                objNationalParty = New TradEConnectDC.InternationalPortDC
                dsData = objNationalParty.LoadProxy

                objNationalParty = Nothing

                'Get Table with Ports
                If dtTable Is Nothing Then
                    dtTable = dsData.Tables(0)
                End If
                If strColumnsList Is Nothing Then
                    strColumnsList = New String() {"Port_Name", "Port_Code"}
                End If

                cmbPortOfLoadingName.Items.Clear()
                cmbPortOfLoadingName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DA_DB
                cmbPortOfLoadingName.SourceDataString = strColumnsList
                cmbPortOfLoadingName.SourceDataTable = dtTable
                cmbPortOfLoadingName.Invalidate()

            End If
        Catch ex As Exception
            MessageBox.Show("Port of Loading Name: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reverse lookup from a typed port name to its code. On a match, the code box is filled; on no
    ''' match, both boxes are emptied. In every case the stored LoadingPort is taken from the code
    ''' box, so it ends up as the matched code or as empty.
    ''' </summary>
    Private Sub cmbPortOfLoadingName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPortOfLoadingName.Validated
        Dim cmbPortOfLoadingName As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        cmbPortOfLoadingName = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim objData As CalnoRixData = New CalnoRixData()
        Dim objNationalParty As TradEConnectShared.Interfaces.IInternationalPort
        Dim dsData As DataSet
        Dim strCodeText As String = ""
        Try


            If Not mobjTransport Is Nothing Then
                If Len(cmbPortOfLoadingName.Text.Trim) <> 0 Then
                    objNationalParty = New TradEConnectDC.InternationalPortDC
                    dsData = objNationalParty.LoadProxy
                    objNationalParty = Nothing
                    ' GetCode searches the port data set for the untrimmed name text.
                    strCodeText = objData.GetCode(cmbPortOfLoadingName.Text, "", dsData)
                    If strCodeText IsNot Nothing Then
                        cmbPortOfLoadingCode.Text = strCodeText
                    Else
                        cmbPortOfLoadingName.Text = ""
                        cmbPortOfLoadingCode.Text = ""
                    End If
                    ' The stored port is read from the code box, not from the lookup result, so it
                    ' stays in step with what is shown.
                    mobjTransport.LoadingPort = Me.cmbPortOfLoadingCode.Text
                    objData = Nothing
                Else
                    ' A blank name clears the code as well, so the stored port becomes empty.
                    cmbPortOfLoadingName.Text = ""
                    cmbPortOfLoadingCode.Text = ""
                    mobjTransport.LoadingPort = Me.cmbPortOfLoadingCode.Text
                End If

            End If
        Catch ex As Exception
            MessageBox.Show("Port of Loading Name: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    'Air Way Bill Number 
    Private Sub txtMAWBOUCROBLNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMAWBOUCROBLNumber.Validated
        ' Stores the bill number exactly as typed, including inner or padding spaces, when the box
        ' has any non-blank text.
        Dim txtMAWBOUCROBLNumber As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        txtMAWBOUCROBLNumber = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)
        Try
            If Not mobjTransport Is Nothing Then
                ' A blank box clears the stored number.
                If Len(txtMAWBOUCROBLNumber.Text.Trim) <> 0 Then
                    mobjTransport.MAWBOUCROBLNumber = txtMAWBOUCROBLNumber.Text
                Else
                    ' Whitespace-only input is stored as an empty string, never as the spaces
                    ' themselves.
                    mobjTransport.MAWBOUCROBLNumber = ""
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("MAWBOUCROBL Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Ticking the box sets the ID to "NA", and unticking it sets the ID to an empty string. Either
    ''' way the value is written to the box and the Transport object. Unticking therefore discards
    ''' any ID that was typed.
    ''' </summary>
    Private Sub cbxVoyageNumber_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxVoyageNumber.Click
        Dim cbxVoyageNumber As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        cbxVoyageNumber = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixCheckBox)

        Try

            If Not mobjTransport Is Nothing Then
                If cbxVoyageNumber.Checked = True Then
                    txtTransportID.Text = "NA"
                Else
                    txtTransportID.Text = ""
                End If
                mobjTransport.TransportID = txtTransportID.Text
            End If

        Catch ex As Exception
            MessageBox.Show("Voyage Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Repeats the Click logic when the box loses focus. An unchecked box clears the ID again, even
    ''' if one was typed after txtTransportID_Validated unchecked it.
    ''' </summary>
    Private Sub cbxVoyageNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxVoyageNumber.Validated
        Dim cbxVoyageNumber As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        cbxVoyageNumber = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixCheckBox)

        Try

            If Not mobjTransport Is Nothing Then
                If cbxVoyageNumber.Checked = True Then
                    txtTransportID.Text = "NA"
                Else
                    txtTransportID.Text = ""
                End If
                mobjTransport.TransportID = txtTransportID.Text
            End If

        Catch ex As Exception
            MessageBox.Show("Voyage Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Loads bill numbers for the stored transport mode through GeneralDC.LoadRecord on every
    ''' drop-down, so the list follows the last validated mode, not the unvalidated combo text.
    ''' </summary>
    Private Sub cmbMAWBOUCROBLNumber_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMAWBOUCROBLNumber.DropDown
        Dim cmbSender As CalnoRix.Windows.Control.Base.CalnoRixComboBox
		cmbSender = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
		Dim objTransportMAWBOUCROBLNumber As TradEConnectShared.Interfaces.ITransportMAWBOUCROBLNumber
		Dim strColumnsList As String()
		Dim dsData As DataSet
		Dim dtTable As DataTable = Nothing

		Try
			'Issue #14444 Item 4 (v2.3.7)
			If Not mobjTransport Is Nothing Then
				objTransportMAWBOUCROBLNumber = New TradEConnectDC.GeneralDC

				dsData = objTransportMAWBOUCROBLNumber.LoadRecord(Trim(mobjTransport.TransportModeCode))

				objTransportMAWBOUCROBLNumber = Nothing

				'Get Table with Numbers
				If dtTable Is Nothing Then
					dtTable = dsData.Tables(0)
				End If
				If strColumnsList Is Nothing Then
                    ' Fixed column list with the number first and the carriage agent name second;
                    ' this combo has no form-supplied override.
                    strColumnsList = New String() {"MAWBOUCROBL_Number", "CarriageAgentName"}
				End If

				cmbMAWBOUCROBLNumber.Items.Clear()
				cmbMAWBOUCROBLNumber.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DA_DB
				cmbMAWBOUCROBLNumber.SourceDataString = strColumnsList
				cmbMAWBOUCROBLNumber.SourceDataTable = dtTable
				cmbMAWBOUCROBLNumber.Invalidate()
			End If
		Catch ex As Exception
            MessageBox.Show("MAWBOUCROBL Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
		End Try
	End Sub

	''' <summary>
	''' Copies a chosen bill number into the Transport object and the text box. The object gets the
	''' untrimmed text and the box gets the trimmed text. A blank combo leaves both the stored
	''' number and the text box unchanged.
	''' </summary>
	Private Sub cmbMAWBOUCROBLNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbMAWBOUCROBLNumber.Validated
		Dim cmbMAWBOUCROBLNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox
		cmbMAWBOUCROBLNumber = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
		Try
			If Not mobjTransport Is Nothing Then
				If Len(cmbMAWBOUCROBLNumber.Text.Trim) <> 0 Then
					mobjTransport.MAWBOUCROBLNumber = cmbMAWBOUCROBLNumber.Text
					Me.txtMAWBOUCROBLNumber.Text = Trim(cmbMAWBOUCROBLNumber.Text)
				End If
			End If
        Catch ex As Exception
            MessageBox.Show("MAWBOUCROBL Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
		End Try
	End Sub


    ''' <summary>
    ''' Applies one rule result from DeclarationField. The sender is a string of the form
    ''' "Field=Action". For example, "LoadingPort=Mandatory" has "=" at 1-based position 12, so
    ''' Substring(12) gives "Mandatory" and Substring(0, 11) gives "LoadingPort". The field picks a
    ''' Case below, and the action is passed on to Field.ChangeState.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Try
            Dim strItem As String = CType(sender, String)
            Dim strField As String = ""
            Dim strAction As String = ""
            ' A blank item leaves both parts empty, so no Case matches. An item without "=" makes
            ' InStr return 0, and Substring(0, -1) throws, which ends up in the catch below.
            If Len(Trim(strItem)) > 0 Then
                strAction = strItem.Substring(InStr(1, strItem, "="))
                strField = strItem.Substring(0, InStr(1, strItem, "=") - 1)
            End If
            Dim strTransportMode As String = String.Empty
            ' The mode-specific layout follows the stored code when there is one, and falls back
            ' to the combo text when the code is still empty.
            If Not mobjTransport Is Nothing Then
                strTransportMode = mobjTransport.TransportModeCode
            End If

            If strTransportMode.Length = 0 Then
                strTransportMode = cmbTransportMode.Text
            End If

            Select Case strField
                Case "InTransport"
                    Select Case strAction
                        ' "Disable" empties every control and the matching Transport values, so
                        ' nothing entered for a section that does not apply stays in the record.
                        Case "Disable"
                            Field.ChangeState(Me.cmbTransportMode, "Optional")
                            cmbTransportMode.Text = ""
                            If Not mobjTransport Is Nothing Then
                                mobjTransport.TransportModeCode = ""
                            End If
                            Me.txtInTransportMode.Text = ""

                            Field.ChangeState(Me.txtTransportID, "Optional")
                            txtTransportID.Text = ""
                            If Not mobjTransport Is Nothing Then
                                mobjTransport.TransportID = ""
                            End If

                            Field.ChangeState(cmbPortOfLoadingCode, "Optional")
                            cmbPortOfLoadingCode.Text = ""
                            If Not mobjTransport Is Nothing Then
                                mobjTransport.LoadingPort = ""
                            End If

                            cmbPortOfLoadingName.Text = ""
                            Field.ChangeState(txtMAWBOUCROBLNumber, "Optional")

                            txtMAWBOUCROBLNumber.Text = ""
                            Field.ChangeState(cmbMAWBOUCROBLNumber, "Optional")

                            cmbMAWBOUCROBLNumber.Text = ""
                            If Not mobjTransport Is Nothing Then
                                mobjTransport.MAWBOUCROBLNumber = ""
                            End If

                        Case "Enable"
                            Field.ChangeState(Me.cmbTransportMode, "Mandatory")
                        ' "Optional" changes the mode combo and shows the note only when the
                        ' message type starts with "OUT"; for other message types, only the
                        ' pane-wide change after this Select applies.
                        Case "Optional"
                            If Not mobjHeader Is Nothing Then
                                If Mid(mobjHeader.MessageType, 1, 3) = "OUT" Then
                                    Field.ChangeState(Me.cmbTransportMode, "Optional")
                                    lblNote.Text = "Please fill-in In Transport for Inter-gateway Movement OT permit. eg. CZ, PPZ, KZ, JZ, SZ, LHQ, THQ etc"
                                End If

                            End If
                    End Select
                    ' Runs for every InTransport action, including ones not listed above, and
                    ' applies the same action to the whole pane.
                    Field.ChangeState(Me, strAction)

                ' The bill-number text box takes the rule's action, while the combo used to pick a
                ' number always stays optional.
                Case "MAWBOUCROBLNumber"
                    Field.ChangeState(txtMAWBOUCROBLNumber, strAction)
                    Field.ChangeState(cmbMAWBOUCROBLNumber, "Optional")

                Case "LoadingPort"
                    Field.ChangeState(cmbPortOfLoadingCode, strAction)

                Case "InTransportMeansInfo"

                    ' Chooses labels and states per mode. Modes "1" and "4" keep the typed values
                    ' and only relabel and re-enable. Mode "3" hides or disables the ID and bill
                    ' fields. Mode "5" and any other mode clear the ID and bill number, then run
                    ' their Validated handlers so the Transport object matches the emptied boxes.
                    Select Case strTransportMode

                        ' Only mode "1" shows the voyage check box; every other branch hides and
                        ' unchecks it.
                        Case "1" ' Sea
                            Field.ChangeLabel(lblTransportID1, "Voyage No")
                            Field.ChangeLabel(lblTransportID2, "/ConveyanceReference Number :")
                            Field.ChangeState(cbxVoyageNumber, "Visible")
                            cbxVoyageNumber.Checked = False
                            Field.ChangeState(txtTransportID, strAction)
                            Field.ChangeState(cmbPortOfLoadingCode, strAction)
                            ' For a message type starting with "TNP" and declaration type "TTF" or
                            ' "TTI", the bill-number controls are disabled whatever action the
                            ' rule sent. This branch reads the Header without a Nothing check, so
                            ' it must be set.
                            If Mid(mobjHeader.MessageType, 1, 3) = "TNP" And (mobjHeader.DeclarationType = "TTF" Or mobjHeader.DeclarationType = "TTI") Then
                                'Master air way bill number
                                Field.ChangeLabel(lblMAWBOUCROBLNumber, "OUCR/OBL No :")
                                Field.ChangeState(txtMAWBOUCROBLNumber, "Disable")
                                Field.ChangeState(cmbMAWBOUCROBLNumber, "Disable")
                            Else
                                'Master air way bill number
                                Field.ChangeLabel(lblMAWBOUCROBLNumber, "OUCR/OBL No :")
                                Field.ChangeState(txtMAWBOUCROBLNumber, strAction)
                                Field.ChangeState(cmbMAWBOUCROBLNumber, "Optional")
                            End If

                        ' Mode "3" hides and disables the ID box, but neither clears its text nor
                        ' sets the port state; those follow earlier rule results.
                        Case "3" ' Road
                            Field.ChangeLabel(lblTransportID1, "")
                            Field.ChangeState(txtTransportID, "Invisible")
                            Field.ChangeState(txtTransportID, "Disable")
                            Field.ChangeState(cbxVoyageNumber, "Invisible")
                            cbxVoyageNumber.Checked = False
                            'Master air way bill number
                            Field.ChangeLabel(lblMAWBOUCROBLNumber, "")
                            Field.ChangeState(txtMAWBOUCROBLNumber, "Disable")
                            Field.ChangeState(cmbMAWBOUCROBLNumber, "Disable")


                        ' Same structure as mode "1", with air labels and no voyage box.
                        Case "4" 'Air
                            Field.ChangeState(cbxVoyageNumber, "Invisible")
                            cbxVoyageNumber.Checked = False
                            Field.ChangeLabel(lblTransportID1, "ConveyanceRef/Flight No:")
                            Field.ChangeLabel(lblTransportID2, "")
                            Field.ChangeState(txtTransportID, strAction)
                            Field.ChangeState(cmbPortOfLoadingCode, strAction)
                            If Mid(mobjHeader.MessageType, 1, 3) = "TNP" And (mobjHeader.DeclarationType = "TTF" Or mobjHeader.DeclarationType = "TTI") Then
                                'Master air way bill number
                                Field.ChangeLabel(lblMAWBOUCROBLNumber, "MAWB/AWB No :")
                                Field.ChangeState(txtMAWBOUCROBLNumber, "Disable")
                                Field.ChangeState(cmbMAWBOUCROBLNumber, "Disable")
                            Else
                                'Master air way bill number
                                Field.ChangeLabel(lblMAWBOUCROBLNumber, "MAWB/AWB No :")
                                Field.ChangeState(txtMAWBOUCROBLNumber, strAction)
                                Field.ChangeState(cmbMAWBOUCROBLNumber, "Optional")
                            End If

                        Case "5" 'Courior
                            'initialize
                            Field.ChangeLabel(lblTransportID1, "Transport ID :")
                            Field.ChangeLabel(lblTransportID2, "")
                            Field.ChangeState(txtTransportID, strAction)
                            ' The box and the stored ID are emptied before the Validated call,
                            ' which then stores the same empty ID and unchecks the voyage box.
                            txtTransportID.Text = ""
                            If Not mobjTransport Is Nothing Then
                                mobjTransport.TransportID = ""
                            End If
                            txtTransportID_Validated(Me.txtTransportID, EventArgs.Empty)
                            'Port of Loading code
                            Field.ChangeState(cmbPortOfLoadingCode, "Mandatory")
                            'clear In Transport
                            Field.ChangeState(cbxVoyageNumber, "Invisible")
                            ' The port code is made mandatory whatever the action, because the
                            ' ChangeState just above it uses a fixed "Mandatory" state.
                            cbxVoyageNumber.Checked = False
                            'clear Master AirWayBill No
                            Field.ChangeLabel(lblMAWBOUCROBLNumber, "Master AWB/UCR No :")
                            Field.ChangeState(txtMAWBOUCROBLNumber, strAction)

                            ' The picker combo is disabled only when the bill-number box is
                            ' disabled, and is otherwise kept optional.
                            If strAction = "Disable" Then
                                Field.ChangeState(cmbMAWBOUCROBLNumber, strAction)
                            Else
                                Field.ChangeState(cmbMAWBOUCROBLNumber, "Optional")
                            End If

                            cmbMAWBOUCROBLNumber.Text = ""
                            txtMAWBOUCROBLNumber.Text = ""
                            If Not mobjTransport Is Nothing Then
                                mobjTransport.MAWBOUCROBLNumber = ""
                            End If
                            ' Re-running the Validated handler on the empty box stores "" in the
                            ' Transport object.
                            txtMAWBOUCROBLNumber_Validated(Me.txtMAWBOUCROBLNumber, EventArgs.Empty)


                        ' Reached for any mode outside "1", "3", "4" and "5", including an empty
                        ' one, and follows the same clearing steps as mode "5".
                        Case Else
                            'initialize
                            Field.ChangeLabel(lblTransportID1, "Transport ID :")
                            Field.ChangeLabel(lblTransportID2, "")
                            Field.ChangeState(txtTransportID, strAction)

                            txtTransportID.Text = ""
                            If Not mobjTransport Is Nothing Then
                                mobjTransport.TransportID = ""
                            End If
                            txtTransportID_Validated(Me.txtTransportID, EventArgs.Empty)

                            ' Checks the combo text rather than strTransportMode. A combo showing
                            ' "3" while the stored code is different, such as an unvalidated edit,
                            ' still makes the port code mandatory.
                            If cmbTransportMode.Text = "3" Then 'Road
                                Field.ChangeState(cmbPortOfLoadingCode, "Mandatory")
                            Else
                                Field.ChangeState(cmbPortOfLoadingCode, strAction)
                            End If

                            'clear In Transport
                            Field.ChangeState(cbxVoyageNumber, "Invisible")
                            cbxVoyageNumber.Checked = False
                            'clear Master AirWayBill No
                            Field.ChangeLabel(lblMAWBOUCROBLNumber, "Master AWB/UCR No :")
                            Field.ChangeState(txtMAWBOUCROBLNumber, strAction)
                            txtMAWBOUCROBLNumber.Text = ""

                            If strAction = "Disable" Then
                                Field.ChangeState(cmbMAWBOUCROBLNumber, strAction)
                            Else
                                Field.ChangeState(cmbMAWBOUCROBLNumber, "Optional")
                            End If

                            cmbMAWBOUCROBLNumber.Text = ""
                            If Not mobjTransport Is Nothing Then
                                mobjTransport.MAWBOUCROBLNumber = ""
                            End If
                            ' As in mode "5", re-validation stores the cleared bill number.
                            txtMAWBOUCROBLNumber_Validated(Me.txtMAWBOUCROBLNumber, EventArgs.Empty)

                    End Select

            End Select
            strAction = Nothing
            strField = Nothing

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at InTransport01-StateChange: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

#End Region

#Region "Buttons Event"

	''' <summary>
	''' Opens the port maintenance through LoadCodeMaintenance and, after it returns, rebuilds both
	''' port lists from a fresh LoadProxy read so new ports appear. The user's current code and name
	''' texts are saved before the rebuild and restored afterwards.
	''' </summary>
	Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click

		Dim dsData As DataSet = Nothing
		Dim strColumnsList() As String = Nothing
		Dim strColumnsList2() As String = Nothing

		Dim objNationalParty As TradEConnectShared.Interfaces.IInternationalPort

		Dim strPortOfLoadingCode As String
		Dim strPortOfLoadingName As String

		Dim dtTable As DataTable = Nothing

		Try
			LoadCodeMaintenance.Add_InternationalPort()

			' Captured before SelectedIndex = -1 and Items.Clear below, so that the restore at the
			' end does not depend on what the rebuild does to the text.
			strPortOfLoadingCode = cmbPortOfLoadingCode.Text
			strPortOfLoadingName = cmbPortOfLoadingName.Text


			objNationalParty = New TradEConnectDC.InternationalPortDC
			dsData = objNationalParty.LoadProxy
			objNationalParty = Nothing
			'Get Table with Ports
			If dtTable Is Nothing Then
				dtTable = dsData.Tables(0)

			End If
			If strColumnsList Is Nothing Then
				' Same column orders as the two port DropDown handlers: code first for the code
				' list, name first for the name list.
				strColumnsList = New String() {"Port_Code", "Port_Name"}
			End If
			If strColumnsList2 Is Nothing Then
				strColumnsList2 = New String() {"Port_Name", "Port_Code"}
			End If

			cmbPortOfLoadingCode.SelectedIndex = -1
			cmbPortOfLoadingCode.Items.Clear()

			cmbPortOfLoadingCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DA_DB

			cmbPortOfLoadingCode.SourceDataString = strColumnsList
			If Not dtTable Is Nothing Then
				cmbPortOfLoadingCode.SourceDataTable = dtTable
			End If
			cmbPortOfLoadingCode.Invalidate()

			cmbPortOfLoadingName.SelectedIndex = -1
			cmbPortOfLoadingName.Items.Clear()

			cmbPortOfLoadingName.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DA_DB

			cmbPortOfLoadingName.SourceDataString = strColumnsList2
			If Not dtTable Is Nothing Then
				cmbPortOfLoadingName.SourceDataTable = dtTable
			End If
			cmbPortOfLoadingName.Invalidate()

			' Restores only the displayed texts; no Validated handler runs, so the Transport
			' object is unchanged.
			cmbPortOfLoadingCode.Text = strPortOfLoadingCode
			cmbPortOfLoadingName.Text = strPortOfLoadingName

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at InTransport01-btnAdd_Click: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)

        Finally
			dsData = Nothing
			dtTable = Nothing

			strPortOfLoadingCode = Nothing
			strPortOfLoadingName = Nothing

        End Try
    End Sub

#End Region

#Region "Public Function"
    ''' <summary>
    ''' Public hook for the form to empty the port and bill-number lists. The transport-mode list is
    ''' left alone. The next drop-down of each combo reloads its list.
    ''' </summary>
    Public Sub CheckAndClear_InTransport01List()
        'Port of Loading Code
        If cmbPortOfLoadingCode.Items.Count <> 0 Then
            cmbPortOfLoadingCode.Items.Clear()
        End If
        'Port of Loading name
        If cmbPortOfLoadingName.Items.Count <> 0 Then
            cmbPortOfLoadingName.Items.Clear()
        End If
        'MAWBOUCROBLNumber
        If cmbMAWBOUCROBLNumber.Items.Count <> 0 Then
            cmbMAWBOUCROBLNumber.Items.Clear()
        End If

    End Sub
#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Resets every value that depends on the transport mode, but not the mode itself, which the
    ''' caller stores next. Only a Transport whose Direction is "IN" is touched, so for other
    ''' directions the controls keep their text.
    ''' </summary>
    Private Sub ClearValues()

        If Not mobjTransport Is Nothing Then
            If mobjTransport.Direction = "IN" Then
                ' The arrival date is reset to CalnoRixConstant.MinDate rather than left unset,
                ' because the arrival-date rule depends on the mode.
                mobjTransport.ArrivalDate = CalnoRixConstant.MinDate
                mobjTransport.TransportID = ""
                mobjTransport.LoadingPort = ""
                mobjTransport.MAWBOUCROBLNumber = ""
                mobjTransport.VesselName = ""
                txtTransportID.Text = ""
                txtInTransportMode.Text = ""
                cbxVoyageNumber.Checked = False
                cmbPortOfLoadingCode.Text = ""
                cmbPortOfLoadingName.Text = ""
                txtMAWBOUCROBLNumber.Text = ""
                cmbMAWBOUCROBLNumber.Text = ""
            End If
        End If

    End Sub
#End Region

End Class
