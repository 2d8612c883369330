' A pane that shows and edits the inbound transport identifier (the vessel name) of a Transport
' object. The field's visibility, state and label are driven by a DeclarationField according to
' the transport mode code. Callers set the Transport, through the constructor or PermitTransport,
' and the DeclarationField, then call Bind_Controls. Bind_Controls fills the text box and asks the
' DeclarationField to evaluate state for the mode code, and state changes arrive through
' StateChange. Edits flow back to Transport.VesselName on validation, and handler errors are
' shown, logged to the error database and, for administrators, also logged without a prompt.
Option Explicit On
Option Strict On
Public Class InTransport02 : Inherits CalnoRix.Windows.Control.Base.PaneCaption

    Private mobjHeader As Global.QuareVel.UC.Header
    Private mobjCargo As Global.QuareVel.UC.Cargo
    Private mobjTransport As Global.QuareVel.UC.Transport


    'Reason        : Action State Management
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
    End Sub
    Sub New(ByVal objTransport As Global.QuareVel.UC.Transport)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        mobjTransport = objTransport
    End Sub

    Public WriteOnly Property PermitHeader() As Global.QuareVel.UC.Header
        Set(ByVal Value As Global.QuareVel.UC.Header)
            Me.mobjHeader = Value
        End Set
    End Property
    Public WriteOnly Property PermitCargo() As Global.QuareVel.UC.Cargo
        Set(ByVal Value As Global.QuareVel.UC.Cargo)
            Me.mobjCargo = Value
        End Set
    End Property

    Public Property PermitTransport() As Global.QuareVel.UC.Transport
        Get
            Return Me.mobjTransport
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Transport)
            Me.mobjTransport = Value
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal Value As Global.QuareVel.Business.Rules.DeclarationField)
            'Reason        : Action State Management
            mobjDeclarationField = Value
        End Set
    End Property

    Private Sub InTransport02_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Init_State()
        Me.Check_State_Fields()
    End Sub

    ''' <summary>
    ''' Does nothing until a DeclarationField is set; once one is, mobjTransport must also be set,
    ''' or reading TransportModeCode fails and the exception is rethrown.
    ''' </summary>
    Public Sub Check_State_Fields()
        'Reason        : Action State Management
        Try
            If (Not Me.mobjDeclarationField Is Nothing) Then
                Call mobjDeclarationField.ChangeStateInTransportMeansInfo(mobjTransport.TransportModeCode)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Bind_Controls()
        Try
            If Not Me.mobjTransport Is Nothing Then
                ' Only an inbound transport copies its vessel name into the text box, but state is
                ' evaluated for any direction once a transport is present.
                If mobjTransport.Direction = "IN" Then
                    Me.txtVesselName.Text = mobjTransport.VesselName
                End If
                Me.Init_State()
            End If
        Catch ex As Exception
            Throw ex
        Finally

        End Try
    End Sub

    Private Sub txtVesselName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtVesselName.Validated
        Dim objSender As Windows.Control.Base.CalnoRixTextBox
        objSender = CType(sender, Control.Base.CalnoRixTextBox)
        Try
            If Not Me.mobjTransport Is Nothing Then
                ' The trimmed text is stored, so "  ABC 1 " becomes "ABC 1" on the transport while
                ' the box keeps the spaces.
                Me.mobjTransport.VesselName = Trim(objSender.Text)
            End If
        Catch ex As Exception
            MessageBox.Show("Vessel Name: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        'Reason        : Action State Management
        Dim strfieldname As String
        Dim strstatemode As String
        Dim strstate As String
        Dim strlabel As String
        Try
            ' The sender is expected to be a "mode=state" string. For
            ' "InTransportMeansInfo=Mandatory", InStr finds "=" at 1-based position 21, so
            ' Substring(21) gives "Mandatory" and Substring(0, 20) gives "InTransportMeansInfo". A
            ' non-empty string without "=" makes Substring(0, -1) throw, which lands in the
            ' handler below.
            strfieldname = CType(sender, String)
            strstatemode = ""
            strstate = ""
            If Len(Trim(strfieldname)) > 0 Then
                strstate = strfieldname.Substring(InStr(1, strfieldname, "="))
                strstatemode = strfieldname.Substring(0, InStr(1, strfieldname, "=") - 1)
            End If
            strlabel = String.Empty
            ' With no transport the label code stays empty, which falls to Case Else and hides the
            ' pane.
            If Not Me.mobjTransport Is Nothing Then
                strlabel = Me.mobjTransport.TransportModeCode
            End If


            ' Only the InTransportMeansInfo mode changes this pane; other modes go straight to
            ' CheckModeAndClearValues.
            Select Case strstatemode
                Case "InTransportMeansInfo"
                    'change label of 1, 3, 4
                    Select Case strlabel
                        ' Mode "1" applies the state carried by the event, while "3" and "4" force
                        ' Optional whatever the event says; "3" also switches the label to the
                        ' vehicle wording.
                        Case "1"
                            Call Field.ChangeState(Me, "Visible")
                            Call Field.ChangeState(Me.txtVesselName, strstate)
                            Call Field.ChangeLabel(Me.lblVesselName, "Transport Identifier/Vessel/Aircraft Reg No :")
                        Case "3"
                            Call Field.ChangeState(Me, "Visible")
                            Call Field.ChangeState(Me.txtVesselName, "Optional")
                            Call Field.ChangeLabel(Me.lblVesselName, "Transport Identifier/Vehicle Licence/Reg No:")
                        Case "4"
                            Call Field.ChangeState(Me, "Visible")
                            Call Field.ChangeLabel(Me.lblVesselName, "Transport Identifier/Vessel/Aircraft Reg No :")
                            Call Field.ChangeState(Me.txtVesselName, "Optional")
                        ' Any other mode code clears the text box and the transport's vessel name
                        ' before hiding, so a hidden field keeps no value.
                        Case Else
                            Call Me.Clear_Values()
                            Call Field.ChangeState(Me, "Invisible")
                    End Select
            End Select
            ' Runs after every StateChange, whichever mode arrived.
            Call Me.CheckModeAndClearValues()
            strstate = CType(Nothing, String)
            strstatemode = CType(Nothing, String)
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at InTransport02-StateChange: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the field to Optional and blanks both the text box and the transport's vessel name,
    ''' so the two stay in step.
    ''' </summary>
    Private Sub Clear_Values()
        Call Field.ChangeState(Me.txtVesselName, "Optional")
        Me.txtVesselName.Text = ""
        If Not Me.mobjTransport Is Nothing Then
            Me.mobjTransport.VesselName = String.Empty
        End If
    End Sub

    ''' <summary>
    ''' For an inbound transport whose vessel name is empty, blanks the text box so it cannot show
    ''' text the transport no longer holds.
    ''' </summary>
    Private Sub CheckModeAndClearValues()
        If Not Me.mobjTransport Is Nothing Then
            If (mobjTransport.Direction = "IN") Then
                If mobjTransport.VesselName = String.Empty Then
                    Me.txtVesselName.Text = ""
                End If
            End If
        End If
    End Sub

End Class
