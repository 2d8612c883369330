' Edits the outbound transport part of a permit: transport mode, transport ID, and port of
' discharge code and name. Bind_Controls copies a Transport object into the controls, but only
' when its Direction is "OU". It then calls each Validated handler directly, so binding runs the
' same write-back and rule updates as a user edit. Validated handlers store trimmed text on the
' Transport and ask the DeclarationField to re-evaluate field rules, and State_Change reacts to
' its StateChange events by changing control states and labels. Dropdown lists are loaded when
' opened, and PermitHeader must be assigned before rules run because its fields are read without a
' null check.
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities
Imports QuareVel.UC
Imports QuareVel.Business.Rules
Imports System.Windows.Forms
Imports System.Data
Imports TradEConnectDC
Imports TradEConnectShared
Imports TradEConnectShared.Interfaces

Public Class OutTransport01A
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    ''' <summary>
    ''' Read once when the control is created; file names such as TransportMode.xml are appended
    ''' with no separator, so the directory value must already end with one.
    ''' </summary>
    Private mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory

    ''' <summary>
    ''' Supplies MessageType, DeclarationType and SeastoreGoodsIndicator to the DeclarationField
    ''' rule calls; it is dereferenced without a null check whenever a DeclarationField is set.
    ''' </summary>
    Private mobjHeader As Header
    ''' <summary>
    ''' The record being edited; Validated, Click and State_Change handlers write directly into it,
    ''' and most of them skip their write-back when it is Nothing.
    ''' </summary>
    Private mobjTransport As Transport
    ''' <summary>
    ''' Declared WithEvents so State_Change receives its StateChange events; assigning a new object
    ''' through the property moves the handler to that object.
    ''' </summary>
    Private WithEvents mobjDeclarationField As DeclarationField

    ''' <summary>
    ''' False until the first Load_List_Choices call clears the combo items; later calls only reset
    ''' the selections.
    ''' </summary>
    Private mbolListLoaded As Boolean = False
    ''' <summary>
    ''' True only while Bind_Controls replays the port validation, so the final-destination mismatch
    ''' message is not shown for data that was already saved.
    ''' </summary>
    Private mbolCheckPortOfDischargeCodeOnLoad As Boolean = False

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Stores the given Transport for later binding; nothing is copied to the controls until
    ''' Bind_Controls is called.
    ''' </summary>
    Public Sub New(ByRef objTransport As Transport)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjTransport = objTransport
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Must be assigned before Bind_Controls, Check_State_Fields or a transport mode validation
    ''' whenever a DeclarationField is present, because those read Header fields unguarded.
    ''' </summary>
    Public WriteOnly Property PermitHeader() As Header
        Set(ByVal value As Header)
            mobjHeader = value
        End Set
    End Property

    Public Property PermitTransport() As Transport
        Get
            Return mobjTransport
        End Get
        Set(ByVal value As Transport)
            mobjTransport = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning here attaches State_Change to the new object's StateChange event through the
    ''' WithEvents field.
    ''' </summary>
    Public WriteOnly Property DeclarationField() As DeclarationField
        Set(ByVal value As DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property

#End Region

#Region "Form Event"
    ''' <summary>
    ''' Intentionally does nothing; controls are filled only when the owner calls Bind_Controls.
    ''' </summary>
    Private Sub OutTransport01A_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
#End Region

#Region "Initialization event"
    ''' <summary>
    ''' Prepares the three combos for binding. Setting the Manuale loading type stops the combo from
    ''' filling itself, so items come only from the DropDown handlers.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            If Not mbolListLoaded Then
                ' Clear cmbTransportMode
                Me.cmbTransportMode.SelectedIndex = -1
                Me.cmbTransportMode.Items.Clear()
                Me.cmbTransportMode.LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale

                ' Clear cmbPortOfDischargeCode
                Me.cmbPortOfDischargeCode.SelectedIndex = -1
                Me.cmbPortOfDischargeCode.Items.Clear()
                Me.cmbPortOfDischargeCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale

                ' Clear cmbPortOfDischargeName
                Me.cmbPortOfDischargeName.SelectedIndex = -1
                Me.cmbPortOfDischargeName.Items.Clear()
                Me.cmbPortOfDischargeName.LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale

                ' Marks the first-time clear as done, so a rebind keeps any list already loaded.
                mbolListLoaded = True
            Else
                ' On later calls only the selections are reset; loaded items stay in place.
                Me.cmbTransportMode.SelectedIndex = -1
                Me.cmbPortOfDischargeCode.SelectedIndex = -1
                Me.cmbPortOfDischargeName.SelectedIndex = -1
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Runs the rule refresh after binding; it currently only delegates to Check_State_Fields.
    ''' </summary>
    Private Sub Init_State()
        Check_State_Fields()
    End Sub

    ''' <summary>
    ''' Re-applies every field rule that depends on the current transport mode and header values. It
    ''' can be called from outside, for example after the header changes. The rules live on
    ''' DeclarationField, and this pane reacts to them through State_Change. Nothing happens when no
    ''' DeclarationField is assigned.
    ''' </summary>
    Public Sub Check_State_Fields()
        Try
            If Not mobjDeclarationField Is Nothing Then
                ' Passes the combo text untrimmed, unlike the Validated handler, which trims it
                ' first.
                mobjDeclarationField.ChangeStateDischargePortRule01(mobjHeader.MessageType, mobjHeader.SeastoreGoodsIndicator, Me.cmbTransportMode.Text)
                mobjDeclarationField.ChangeStateOutTransportMeansInfo(Me.cmbTransportMode.Text)
                mobjDeclarationField.ChangeStateDepartureDateRule01(Me.cmbTransportMode.Text)
                mobjDeclarationField.ChangeStateFinalDestinationCountryRule01(mobjHeader.MessageType, mobjHeader.DeclarationType, mobjHeader.SeastoreGoodsIndicator, Me.cmbTransportMode.Text)
                ' The last four arguments are passed as empty strings, so this rule is evaluated
                ' only from the header message and declaration types.
                mobjDeclarationField.ChangeStateOutTransportRule(mobjHeader.MessageType, mobjHeader.DeclarationType, "", "", "", "")
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Resets the combos and then, for an outbound Transport, restores mode, ID and port in that
    ''' order. The mode comes first because its Validated handler may run ClearValues, and that must
    ''' happen before the ID and port are restored. Exceptions raised inside the replayed handlers
    ''' are caught and shown there, so binding continues past them.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            ' Reset each combobox
            Load_List_Choices()
            If Not mobjTransport Is Nothing Then
                ' Compare Current Direction code with Outbound
                If mobjTransport.Direction = "OU" Then
                    mbolCheckPortOfDischargeCodeOnLoad = True
                    Me.cmbTransportMode.Text = mobjTransport.TransportModeCode
                    ' Calling the handler directly stores the trimmed code, fills the description
                    ' box and runs the mode-dependent rules. As an example, a stored code equal to
                    ' the combo text does not trigger ClearValues.
                    cmbTransportMode_Validated(cmbTransportMode, EventArgs.Empty)

                    Me.txtTransportID.Text = mobjTransport.TransportID
                    txtTransportID_Validated(txtTransportID, EventArgs.Empty)

                    Me.cmbPortOfDischargeCode.Text = mobjTransport.DischargePort
                    cmbPortOfDischargeCode_Validated(cmbPortOfDischargeCode, EventArgs.Empty)
                    ' Cleared again so later user edits of the port show the destination-country
                    ' message.
                    mbolCheckPortOfDischargeCodeOnLoad = False
                End If
            End If

            ' Init state fields
            Init_State()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Transport Mode"
    ''' <summary>
    ''' Reloads the transport mode list from TransportMode.xml each time the list opens. The Code
    ''' and Description field names tell the combo which columns of the first table to use.
    ''' </summary>
    Private Sub cmbTransportMode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTransportMode.DropDown
        Dim objCombo As CalnoRixComboBox = sender
        Dim objDS As DataSet
        Dim objDataTable As DataTable = Nothing
        Dim objDataAccess As CalnoRixDataAccess
        Dim strFields() As String

        Try
            If objDataAccess Is Nothing Then
                objDataAccess = New CalnoRixDataAccess()
                objDataAccess.XMLFileName = mstrXMLPath & "TransportMode.xml"
            End If

            If objDS Is Nothing Then
                objDS = objDataAccess.GetData()
            End If

            If objDataTable Is Nothing Then
                objDataTable = objDS.Tables(0)
            End If

            If strFields Is Nothing Then
                strFields = {"Code", "Description"}
            End If

            cmbTransportMode.Items.Clear()
            ' Keeping the manual loading type stops the combo from replacing a prepopulated value
            ' with its default when the data table is assigned.
            cmbTransportMode.LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale  'Important: don't remove it. Otherwise it might replace the prepopulated value with default value.
            cmbTransportMode.SourceDataString = strFields
            cmbTransportMode.SourceDataTable = objDataTable
            cmbTransportMode.Invalidate()
        Catch ex As Exception
            ' Shared error pattern: the user sees the message, the local exception log is written
            ' only for users in the Administrator role, and the exception is always sent to
            ' ErrorDatabase.
            MessageBox.Show("Transport Mode: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the trimmed mode code, shows its description and re-runs the mode-dependent rules.
    ''' Changing the code wipes dependent outbound details first: if the stored code is "1" and the
    ''' user picks "4", ClearValues resets vessel fields, transport ID and port before "4" is
    ''' stored. Unlike Check_State_Fields, this handler also calls the vessel type rule.
    ''' </summary>
    Private Sub cmbTransportMode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTransportMode.Validated
        Dim objCombo As CalnoRixComboBox = sender
        Dim objData As CalnoRixData = New CalnoRixData
        Dim strDescriptionValidated = ""
        Try
            If Not mobjTransport Is Nothing Then
                ' VB string comparison treats Nothing as an empty string, so a Transport with no
                ' code and an empty combo does not trigger a clear.
                If mobjTransport.TransportModeCode <> Trim(objCombo.Text) Then
                    ClearValues()
                End If
                mobjTransport.TransportModeCode = Trim(objCombo.Text)
            End If

            ' Looks up the trimmed code in TransportMode.xml and takes the value from column index
            ' 1, which is shown read-only in txtOutTransportMode.
            strDescriptionValidated = objData.GetDescription(Trim(objCombo.Text), mstrXMLPath & "TransportMode.xml", Nothing, 1)
            Me.txtOutTransportMode.Text = strDescriptionValidated
            strDescriptionValidated = Nothing
            objData = Nothing

            If Not mobjDeclarationField Is Nothing Then
                mobjDeclarationField.ChangeStateDepartureDateRule01(Trim(objCombo.Text))
                mobjDeclarationField.ChangeStateOutTransportMeansInfo(Trim(objCombo.Text))
                mobjDeclarationField.ChangeStateVesselTypeRule01(Trim(objCombo.Text))
                ' mobjHeader is read here without a check, so the header must be set before a
                ' DeclarationField is attached and the mode is validated.
                mobjDeclarationField.ChangeStateDischargePortRule01(mobjHeader.MessageType, mobjHeader.SeastoreGoodsIndicator, Trim(objCombo.Text))
                mobjDeclarationField.ChangeStateFinalDestinationCountryRule01(mobjHeader.MessageType, mobjHeader.DeclarationType, mobjHeader.SeastoreGoodsIndicator, Trim(objCombo.Text))
            End If

        Catch ex As Exception
            MessageBox.Show("Transport Mode: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

#Region "Transport ID"

    ''' <summary>
    ''' Stores the trimmed ID on the Transport. A blank ID unchecks the voyage number box, so the
    ''' box does not stay ticked while no ID is held.
    ''' </summary>
    Private Sub txtTransportID_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTransportID.Validated
        Dim objTxtID As CalnoRixTextBox = sender
        Try
            If Not mobjTransport Is Nothing Then
                mobjTransport.TransportID = Trim(objTxtID.Text)
                If Len(objTxtID.Text.Trim()) = 0 Then
                    Me.cbxVoyageNumber.Checked = False
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Transport ID: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

#Region "Port Of Discharge Code"
    ''' <summary>
    ''' Fetches the international port list from InternationalPortDC.LoadProxy each time the list
    ''' opens, and configures the combo with Port_Code and Port_Name in that order.
    ''' </summary>
    Private Sub cmbPortOfDischargeCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbPortOfDischargeCode.DropDown
        Dim objCombo As CalnoRixComboBox = sender
        Dim objDS As DataSet
        Dim strFields() As String

        Dim objDataTable As DataTable = Nothing
        Dim objData As CalnoRixData = New CalnoRixData
        Dim strDescriptionValidated = ""

        Dim objInterface As TradEConnectShared.Interfaces.IInternationalPort

        Try
            objInterface = New InternationalPortDC
            objDS = objInterface.LoadProxy
            objInterface = Nothing

            If objDataTable Is Nothing Then
                objDataTable = objDS.Tables(0)
            End If

            If strFields Is Nothing Then
                strFields = {"Port_Code", "Port_Name"}
            End If

            cmbPortOfDischargeCode.Items.Clear()
            ' Same reason as the transport mode list: without the manual loading type, the
            ' prepopulated code could be replaced by a default value.
            cmbPortOfDischargeCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale  'Important: don't remove it. Otherwise it might replace the prepopulated value with default value.
            cmbPortOfDischargeCode.SourceDataString = strFields
            cmbPortOfDischargeCode.SourceDataTable = objDataTable
            cmbPortOfDischargeCode.Invalidate()

        Catch ex As Exception
            MessageBox.Show("Port Of Discharge Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the trimmed port code and looks it up in the port data. A known code fills the name
    ''' combo. An unknown or blank code clears the code, the name and the Transport's DischargePort,
    ''' so only a port found in the list is ever kept.
    ''' </summary>
    Private Sub cmbPortOfDischargeCode_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPortOfDischargeCode.Validated
        Dim objCombo As CalnoRixComboBox = sender
        Dim objDS As DataSet
        Dim objData As CalnoRixData = New CalnoRixData
        Dim strDescriptionValidated = ""

        Dim objInterface As TradEConnectShared.Interfaces.IInternationalPort

        Try

            If Not mobjTransport Is Nothing Then

                mobjTransport.DischargePort = Trim(objCombo.Text)

                If Len(objCombo.Text.Trim) <> 0 Then
                    objInterface = New InternationalPortDC
                    objDS = objInterface.LoadProxy
                    objInterface = Nothing

                    ' The untrimmed text is used for the lookup, and the description comes from
                    ' column index 1 of the first LoadProxy table.
                    strDescriptionValidated = objData.GetDescription(objCombo.Text, "", objDS, 1)

                    If Not String.IsNullOrEmpty(strDescriptionValidated) Then
                        Me.cmbPortOfDischargeName.Text = strDescriptionValidated
                    Else
                        objCombo.Text = ""
                        Me.cmbPortOfDischargeName.Text = ""
                        mobjTransport.DischargePort = ""
                    End If

                    objData = Nothing
                    ' The check is skipped during Bind_Controls and when the lookup has just
                    ' cleared the port.
                    If mbolCheckPortOfDischargeCodeOnLoad = False AndAlso Len(mobjTransport.DischargePort) > 0 Then
                        ' Compares the first two characters of the port code with the final
                        ' destination country. For port "XXABC", country "YY" shows the message
                        ' and country "XX" does not. The message is informational only and does
                        ' not change any value.
                        If Not IsNothing(mobjTransport.FinalDestinationCountry) AndAlso Len(Trim(mobjTransport.FinalDestinationCountry)) > 0 AndAlso Trim(Mid(CType(mobjTransport.DischargePort, String), 1, 2)) <> Trim(mobjTransport.FinalDestinationCountry) Then
                            MessageBox.Show("Country of Final Destination is different with Port Of Discharge.", "Transport - Port Of Discharge", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End If
                Else
                    objCombo.Text = ""
                    Me.cmbPortOfDischargeName.Text = ""
                    mobjTransport.DischargePort = ""
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Port Of Discharge Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the name combo from LoadProxyByName, with Port_Name first and Port_Code second,
    ''' mirroring the code combo.
    ''' </summary>
    Private Sub cmbPortOfDischargeName_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPortOfDischargeName.DropDown
        Dim objCombo As CalnoRixComboBox = sender
        Dim objDS As DataSet
        Dim strFields() As String

        Dim objDataTable As DataTable = Nothing

        Dim objInterface As TradEConnectShared.Interfaces.IInternationalPort

        Try
            objInterface = New InternationalPortDC
            objDS = objInterface.LoadProxyByName
            objInterface = Nothing

            If objDataTable Is Nothing Then
                objDataTable = objDS.Tables(0)
            End If

            If strFields Is Nothing Then
                strFields = {"Port_Name", "Port_Code"}
            End If

            cmbPortOfDischargeName.Items.Clear()
            cmbPortOfDischargeName.LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
            cmbPortOfDischargeName.SourceDataString = strFields
            cmbPortOfDischargeName.SourceDataTable = objDataTable
            cmbPortOfDischargeName.Invalidate()

        Catch ex As Exception
            MessageBox.Show("Port Of Discharge Name: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Resolves a typed or picked port name to its code and copies that code into the code combo
    ''' and the Transport. A name that is not found (Nothing) blanks both combos. Setting the code
    ''' combo's text here does not raise its Validated event, so the destination-country message is
    ''' not shown on this path.
    ''' </summary>
    Private Sub cmbPortOfDischargeName_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbPortOfDischargeName.Validated
        Dim objCombo As CalnoRixComboBox = sender
        Dim objDS As DataSet
        Dim objData As CalnoRixData = New CalnoRixData
        Dim strDescriptionValidated = ""

        Dim objInterface As TradEConnectShared.Interfaces.IInternationalPort

        Try
            If Len(objCombo.Text.Trim) <> 0 Then

                objInterface = New InternationalPortDC
                objDS = objInterface.LoadProxy
                objInterface = Nothing

                ' GetCode searches the same LoadProxy data that the code handler uses.
                strDescriptionValidated = objData.GetCode(objCombo.Text, "", objDS)

                If Not strDescriptionValidated Is Nothing Then
                    Me.cmbPortOfDischargeCode.Text = strDescriptionValidated
                Else
                    objCombo.Text = ""
                    Me.cmbPortOfDischargeCode.Text = ""
                End If

                mobjTransport.DischargePort = cmbPortOfDischargeCode.Text

                objData = Nothing
            Else
                objCombo.Text = ""
                Me.cmbPortOfDischargeCode.Text = ""
                mobjTransport.DischargePort = cmbPortOfDischargeCode.Text
            End If
        Catch ex As Exception
            MessageBox.Show("Port Of Discharge Name: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

#Region "Text Box Validation Event"

    ''' <summary>
    ''' Ticking the box puts "NA" in the transport ID and unticking it empties the ID. The result is
    ''' stored on the Transport at once, so the record never waits for the text box to be validated.
    ''' </summary>
    Private Sub cbxVoyageNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxVoyageNumber.Click
        Dim objCheckBox As CalnoRixCheckBox = sender

        Try
            If Not mobjTransport Is Nothing Then
                If objCheckBox.Checked = True Then
                    Me.txtTransportID.Text = "NA"
                Else
                    Me.txtTransportID.Text = ""
                End If
                mobjTransport.TransportID = Me.txtTransportID.Text
            End If
        Catch ex As Exception
            MessageBox.Show("Voyage Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Repeats the Click logic when the checkbox loses focus. The text box and the Transport then
    ''' follow the box's final state: ticked gives "NA" and unticked gives an empty ID.
    ''' </summary>
    Private Sub cbxVoyageNumber_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxVoyageNumber.Validated
        Dim objCheckBox As CalnoRixCheckBox = sender

        Try
            If Not mobjTransport Is Nothing Then
                If objCheckBox.Checked = True Then
                    Me.txtTransportID.Text = "NA"
                Else
                    Me.txtTransportID.Text = ""
                End If
                mobjTransport.TransportID = Me.txtTransportID.Text
            End If
        Catch ex As Exception
            MessageBox.Show("Voyage Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

#End Region

#Region "State Event"

    ''' <summary>
    ''' The sender is a string of the form "Name=State" and is split at the first "=". For
    ''' "DischargePort=Mandatory", InStr returns 14, so Substring(14) gives "Mandatory" and
    ''' Substring(0, 13) gives "DischargePort". A non-empty value without "=" makes the name
    ''' extraction throw, and the Catch block shows the error.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As EventArgs) Handles mobjDeclarationField.StateChange
        Dim strObjectName As String
        Dim strValue As String
        Dim strState As String

        Try
            strValue = CStr(sender)
            strObjectName = ""
            strState = ""

            If Len(Trim(strValue)) > 0 Then
                strState = strValue.Substring(InStr(1, strValue, "="))
                strObjectName = strValue.Substring(0, InStr(1, strValue, "=") - 1)
            End If

            Dim strTransportModeCode As String = String.Empty
            ' The mode used for labelling comes from the Transport when it holds one, and
            ' otherwise from the combo text.
            If Not mobjTransport Is Nothing Then
                strTransportModeCode = Trim(mobjTransport.TransportModeCode)
            End If
            If strTransportModeCode.Length = 0 Then
                strTransportModeCode = Trim(Me.cmbTransportMode.Text)
            End If

            Select Case strObjectName
                ' "Disable" empties and makes optional every field in the pane, clears the
                ' matching Transport values and turns off the add-port button. Any other state
                ' makes the mode mandatory and turns the button on. The state is then applied to
                ' the whole pane.
                Case "OutTransport"
                    Select Case strState
                        Case "Disable"
                            Field.ChangeState(cmbTransportMode, "Optional")
                            Me.cmbTransportMode.Text = ""
                            If Not mobjTransport Is Nothing Then
                                mobjTransport.TransportModeCode = ""
                            End If

                            Me.txtOutTransportMode.Text = ""

                            Field.ChangeState(txtTransportID, "Optional")
                            Me.txtTransportID.Text = ""
                            If Not mobjTransport Is Nothing Then
                                mobjTransport.TransportID = ""
                            End If

                            Field.ChangeState(cmbPortOfDischargeCode, "Optional")
                            Me.cmbPortOfDischargeCode.Text = ""
                            If Not mobjTransport Is Nothing Then
                                mobjTransport.DischargePort = ""
                            End If

                            Me.cmbPortOfDischargeName.Text = ""
                            Me.btnAdd.Enabled = False

                        Case Else
                            Field.ChangeState(cmbTransportMode, "Mandatory")
                            Me.btnAdd.Enabled = True
                    End Select
                    Field.ChangeState(Me, strState)
                Case "DischargePort"
                    ' Only the code combo follows the DischargePort state; the name combo is left
                    ' as it is.
                    Field.ChangeState(cmbPortOfDischargeCode, strState)

                ' Relabels and shows or hides the transport ID inputs by mode code. "1" shows the
                ' voyage/conveyance label and the "NA" checkbox. "4" shows the flight label. "3"
                ' disables and hides the ID. Any other code shows the vehicle licence label. Every
                ' branch unticks the checkbox.
                Case "OutTransportMeansInfo"
                    Select Case strTransportModeCode
                        Case "1"
                            Field.ChangeLabel(Me.lblTransportID1, "Voyage No")
                            Field.ChangeLabel(Me.lblTransportID2, "/ConveyanceReference Number :")
                            Field.ChangeState(Me.cbxVoyageNumber, "Visible")
                            Me.cbxVoyageNumber.Checked = False
                            Field.ChangeState(txtTransportID, strState)

                        Case "4"
                            Me.cbxVoyageNumber.Checked = False
                            Field.ChangeLabel(Me.lblTransportID1, "ConveyanceRef/Flight No:")
                            Field.ChangeLabel(Me.lblTransportID2, "")
                            Field.ChangeState(txtTransportID, strState)

                        Case "3"
                            Field.ChangeLabel(Me.lblTransportID1, "")
                            Field.ChangeLabel(Me.lblTransportID2, "")
                            ' For mode "3" the incoming state is ignored, and the ID box is forced
                            ' to disabled and invisible.
                            Field.ChangeState(Me.txtTransportID, "Disable")
                            Field.ChangeState(Me.txtTransportID, "Invisible")
                            Field.ChangeState(Me.cbxVoyageNumber, "Invisible")
                            Me.cbxVoyageNumber.Checked = False

                        Case Else
                            Field.ChangeLabel(Me.lblTransportID1, "")
                            Field.ChangeLabel(Me.lblTransportID2, "Vehicle Licence Registration No :")
                            Field.ChangeState(txtTransportID, strState)
                            Field.ChangeState(Me.cbxVoyageNumber, "Invisible")
                            Me.cbxVoyageNumber.Checked = False
                    End Select

            End Select

            strState = Nothing
            strObjectName = Nothing

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at OutTransport01A-State_Change: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

#End Region

#Region "Button Events"
    ''' <summary>
    ''' Opens the international port maintenance, then reloads both port combos so newly added ports
    ''' can be picked. The current code and name are saved first and written back afterwards,
    ''' because clearing the items and selection would otherwise blank them.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim objDS As DataSet
        Dim objDataTable As DataTable = Nothing
        Dim strField() As String
        Dim strNameField() As String
        Dim objInterface As TradEConnectShared.Interfaces.IInternationalPort
        Dim strCode As String = ""
        Dim strName As String = ""

        Try
            LoadCodeMaintenance.Add_InternationalPort()

            strCode = Me.cmbPortOfDischargeCode.Text
            strName = Me.cmbPortOfDischargeName.Text

            objInterface = New InternationalPortDC
            ' The name combo is refilled from the same LoadProxy table with its field order
            ' reversed; its next DropDown reloads it from LoadProxyByName.
            objDS = objInterface.LoadProxy
            objInterface = Nothing
            If objDataTable Is Nothing Then
                objDataTable = objDS.Tables(0)
            End If

            If strField Is Nothing Then
                strField = {"Port_Code", "Port_Name"}
            End If

            If strNameField Is Nothing Then
                strNameField = {"Port_Name", "Port_Code"}
            End If

            Me.cmbPortOfDischargeCode.SelectedIndex = -1
            Me.cmbPortOfDischargeCode.Items.Clear()
            Me.cmbPortOfDischargeCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
            Me.cmbPortOfDischargeCode.SourceDataString = strField
            If Not objDataTable Is Nothing Then
                Me.cmbPortOfDischargeCode.SourceDataTable = objDataTable
            End If
            Me.cmbPortOfDischargeCode.Invalidate()

            Me.cmbPortOfDischargeName.SelectedIndex = -1
            Me.cmbPortOfDischargeName.Items.Clear()
            Me.cmbPortOfDischargeName.LoadingType = CalnoRixComboBox.CaricamentoCombo.Manuale
            Me.cmbPortOfDischargeName.SourceDataString = strNameField
            If Not objDataTable Is Nothing Then
                Me.cmbPortOfDischargeName.SourceDataTable = objDataTable
            End If
            Me.cmbPortOfDischargeName.Invalidate()

            ' Writing the saved text back does not run the Validated handlers, so the Transport's
            ' DischargePort is not changed here.
            Me.cmbPortOfDischargeCode.Text = strCode
            Me.cmbPortOfDischargeName.Text = strName

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at OutTransport01-btnAdd_Click: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            objDS = Nothing
            strCode = Nothing
            strName = Nothing
        End Try
    End Sub

#End Region

#Region "No Initialization"

    ''' <summary>
    ''' Lets the owner empty the port lists so they are fetched again on the next DropDown; the
    ''' transport mode list is not touched.
    ''' </summary>
    Public Sub CheckAndClear_OutTransport01AList()
        If Me.cmbPortOfDischargeCode.Items.Count <> 0 Then
            Me.cmbPortOfDischargeCode.Items.Clear()
        End If

        If Me.cmbPortOfDischargeName.Items.Count <> 0 Then
            Me.cmbPortOfDischargeName.Items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Resets the mode-dependent outbound details after the transport mode changes, and only for
    ''' "OU" records. The departure date goes to MinDate, tonnage to zero and the text fields to
    ''' empty strings, and the matching controls are cleared. TransportModeCode is left alone
    ''' because cmbTransportMode_Validated stores the new code right after this call.
    ''' </summary>
    Private Sub ClearValues()
        If Not mobjTransport Is Nothing Then
            If mobjTransport.Direction = "OU" Then
                mobjTransport.DepartureDate = CalnoRixConstant.MinDate
                mobjTransport.DischargePort = ""
                mobjTransport.FinalDestinationCountry = ""
                mobjTransport.LoadingFinalPort = ""
                mobjTransport.LoadingNextPort = ""
                mobjTransport.NetRegisterTonnage = 0.0
                mobjTransport.TowingVesselID = ""
                mobjTransport.TowingVesselName = ""
                mobjTransport.VesselLocationCode = ""
                mobjTransport.VesselLocationName = ""
                mobjTransport.VesselLocationShortCode = ""
                mobjTransport.VesselType = ""
                mobjTransport.VesselName = ""
                mobjTransport.VesselNationality = ""

                Me.txtTransportID.Text = ""
                mobjTransport.TransportID = ""
                Me.cbxVoyageNumber.Checked = False
                Me.cmbPortOfDischargeCode.Text = ""
                Me.cmbPortOfDischargeName.Text = ""
                Me.txtOutTransportMode.Text = ""
            End If
        End If
    End Sub

#End Region

End Class
