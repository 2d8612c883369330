' Edits the vessel name of an outward transport record in a caption pane, and shows, hides and
' relabels that field according to the transport mode code. A caller supplies the Transport and
' the DeclarationField rule object, through the properties or the constructor, and then calls
' Bind_Controls. Bind_Controls first asks the rule object to restate the out-transport fields and
' then copies the vessel name into the text box. The rule object's StateChange event drives
' State_Change, which sets visibility and labels for each mode. The text box's Validated event
' writes the trimmed text back, so the pane and its caller share the same Transport instance.
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports QuareVel.UC
Public Class OutTransport02A
    Inherits PaneCaption
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.new()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub
    ''' <summary>
    ''' Takes the transport to edit; the text box stays empty until Bind_Controls runs.
    ''' </summary>
    Public Sub New(ByVal objTransport As Transport)
        MyBase.new()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        mobjTransport = objTransport
    End Sub
#End Region
#Region " Private objects "
    ''' <summary>
    ''' The record the pane reads and writes; every method checks it for Nothing and leaves it alone
    ''' when it is absent.
    ''' </summary>
    Private mobjTransport As Transport
    ''' <summary>
    ''' Declared WithEvents so its StateChange event reaches State_Change; assigning a new object
    ''' through the property moves the subscription to that object.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    Private mtblVesselTypeCode As DataTable = Nothing
    Private mastrVesselTypeCode As String()
    Private mtblVesselLocationCode As DataTable = Nothing
    Private mastrVesselLocationShortCode As String()
    Private mastrVesselLocationDescription As String()
    Private mastrVesselLocationCode As String()
    Private mbolListLoaded As Boolean = False
#End Region
#Region " Public properties "
    ''' <summary>Public property to receive the transport of this control</summary>
    Public Property PermitTransport() As Transport
        Get
            Return mobjTransport
        End Get
        Set(ByVal Value As Transport)
            mobjTransport = Value
        End Set
    End Property

    ''' <summary>Public property to receive the list of Vessel type code</summary>
    Public WriteOnly Property VesselTypeCodeDataTable() As DataTable
        Set(ByVal Value As DataTable)
            mtblVesselTypeCode = Value
        End Set
    End Property
    ''' <summary>Public property to receive the list of Vessel type code</summary>
    Public WriteOnly Property VesselTypeCodeDataString() As String()
        Set(ByVal Value As String())
            mastrVesselTypeCode = Value
        End Set
    End Property
    ''' <summary>Public property to receive the list of Vessel location code</summary>
    Public WriteOnly Property VesselLocationCodeDataTable() As DataTable
        Set(ByVal Value As DataTable)
            mtblVesselLocationCode = Value
        End Set
    End Property
    ''' <summary>Public property to receive the list of Vessel location code</summary>
    Public WriteOnly Property VesselLocationShortCodeDataString() As String()
        Set(ByVal Value As String())
            mastrVesselLocationShortCode = Value
        End Set
    End Property
    Public WriteOnly Property VesselLocationCodeDataString() As String()
        Set(ByVal Value As String())
            mastrVesselLocationCode = Value
        End Set
    End Property
    Public WriteOnly Property VesselLocationDescriptionDataString() As String()
        Set(ByVal Value As String())
            mastrVesselLocationDescription = Value
        End Set
    End Property
    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal Value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = Value
        End Set
    End Property
#End Region
#Region " Public methods"
    Private Sub OutTransport02_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    Private Sub Init_State()
        Check_State_Fields()
    End Sub

    ''' <summary>
    ''' Does nothing unless both the rule object and the transport are set, so DeclarationField and
    ''' PermitTransport must be assigned before Bind_Controls for the mode-dependent layout to be
    ''' applied.
    ''' </summary>
    Public Sub Check_State_Fields()
        Try
            If Not mobjDeclarationField Is Nothing AndAlso Not mobjTransport Is Nothing Then
                mobjDeclarationField.ChangeStateOutTransportMeansInfo(mobjTransport.TransportModeCode)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>Public method to bind control with the PermitTransport Object</summary>
    Public Sub Bind_Controls()
        Try

            ' State is applied before the text is filled, so a mode that hides the pane is handled
            ' before the vessel name is shown.
            Init_State()

            ' Only outward-direction transports ("OU") are copied into the box; for any other
            ' direction the box keeps its current text.
            If Not mobjTransport Is Nothing AndAlso mobjTransport.Direction = "OU" Then
                txtVesselName.Text = mobjTransport.VesselName
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region
#Region " Private methods "
    Private Sub cmbVesselType_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim cmbCombo As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Try
            If Not mobjTransport Is Nothing Then
                ' Stores the combo text with surrounding spaces removed. The handlers here share
                ' one error pattern: show a message, log without a prompt only for administrators,
                ' and always log to the error database.
                mobjTransport.VesselType = Trim(cmbCombo.Text)
            End If
        Catch ex As Exception
            MessageBox.Show("Vessel Type: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtVesselName_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVesselName.Validated
        Dim txtBox As CalnoRixTextBox = CType(sender, CalnoRixTextBox)
        Try
            If Not mobjTransport Is Nothing Then
                ' The text is trimmed, so a name typed as "  ABC  " is stored as "ABC".
                mobjTransport.VesselName = Trim(txtBox.Text)
            End If
        Catch ex As Exception
            MessageBox.Show("Vessel Name: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Try
            Dim strEntity As String
            Dim strNewState As String
            Dim strNewLabel As String
            Dim strTransportModeCode As String

            ' The sender is expected to be a string of the form entity=label.
            strNewState = CType(sender, String)
            strEntity = ""
            strNewLabel = ""

            ' A blank state leaves the entity empty, so no case below matches and only the
            ' mode-change check runs.
            If Len(Trim(strNewState)) > 0 Then

                ' InStr is 1-based, so its result is the zero-based index just past the equals
                ' sign. For "OutTransportMeansInfo=Mandatory" it returns 22, Substring(22) gives
                ' "Mandatory" and Substring(0, 21) gives "OutTransportMeansInfo". With no equals
                ' sign InStr returns 0, the length becomes -1 and Substring throws into the Catch
                ' below.
                strNewLabel = strNewState.Substring(InStr(1, strNewState, "="))
                strEntity = strNewState.Substring(0, InStr(1, strNewState, "=") - 1)
            End If

            strTransportModeCode = String.Empty

            If Not mobjTransport Is Nothing Then

                strTransportModeCode = mobjTransport.TransportModeCode

            End If

            ' Only the OutTransportMeansInfo entity changes this pane; other entities fall
            ' straight through to the mode-change check.
            Select Case strEntity
                Case "OutTransportMeansInfo"
                    Select Case strTransportModeCode
                        ' Mode 1 is the only case that uses the label from the event as the text
                        ' box state. Modes 3 and 4 force it to Optional and differ only in caption
                        ' text.
                        Case "1"
                            Field.ChangeState(Me, "Visible")
                            Field.ChangeState(txtVesselName, strNewLabel)
                            Field.ChangeLabel(lblVesselName, "Transport Identifier/Vessel/Aircraft Reg No :")
                        Case "3"

                            Field.ChangeState(Me, "Visible")
                            Field.ChangeState(txtVesselName, "Optional")
                            Field.ChangeLabel(lblVesselName, "Transport Identifier/Vehicle Licence/Reg No:")
                        Case "4"

                            Field.ChangeState(Me, "Visible")
                            Field.ChangeLabel(lblVesselName, "Transport Identifier/Vessel/Aircraft Reg No :")
                            Field.ChangeState(txtVesselName, "Optional")
                        Case Else
                            ' Any other mode clears the name in both the box and the record before
                            ' hiding the pane, so no stale value stays on the hidden field. This
                            ' includes an empty code when no transport is set.
                            Clear_Values()
                            Field.ChangeState(Me, "Invisible")
                            Field.ChangeState(txtVesselName, "Optional")
                    End Select

            End Select

            'Checking For and ClearValues for Mode Changed
            CheckForModeChangedandClearValues()

            strNewLabel = Nothing
            strEntity = Nothing

        Catch ex As Exception
            ' Errors here, including a malformed state string, are shown to the user and logged
            ' rather than passed back to the rule object.
            MessageBox.Show("TradEConnect Error at OutTransport02A-StateChange: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub Clear_Values()
        txtVesselName.Text = ""
        If Not mobjTransport Is Nothing Then
            mobjTransport.VesselName = String.Empty
        End If
    End Sub

    ''' <summary>This function is to check whether the Transport Mode is Changed. If so then check whether this field's value is empty and if so then clear the field</summary>
    Private Sub CheckForModeChangedandClearValues()

        ' Runs after every state change; for outward transports whose stored name is empty it
        ' blanks the box so the display matches the record.
        If Not mobjTransport Is Nothing AndAlso mobjTransport.Direction = "OU" Then

            If mobjTransport.VesselName = String.Empty Then
                txtVesselName.Text = ""
            End If
        End If
    End Sub
#End Region
End Class
