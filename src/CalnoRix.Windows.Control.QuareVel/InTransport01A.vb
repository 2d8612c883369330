' A pane for editing the arrival date of an inbound transport, which keeps the date picker's state
' in step with declaration rules. The host sets the header, cargo, transport and rules object
' through the properties, then calls Bind_Controls. Bind_Controls copies the transport's arrival
' date into the picker and asks the rules object to recompute field states. The rules object
' replies by raising StateChange with "Name=State" messages, which State_Change applies to the
' picker. Edits go back to the transport on validation, where a cleared picker is stored as
' MinDate.
Imports CalnoRix.Utilities.CalnoRixConstant
Imports TradEConnectDC.ErrorDatabase
Imports QuareVel.UC
Imports QuareVel.Business.Rules
Public Class InTransport01A
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    Private mstrXMLPath As String = CalnoRix.Utilities.CalnoRixRegReader.getXMLDirectory
    Private mobjHeader As Header
    Private mobjCargo As Cargo
    Private mobjTransport As Transport

    ''' <summary>
    ''' Declared WithEvents so State_Change receives its StateChange events; assigning a new object
    ''' through the DeclarationField property moves the handler to that object.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    Private mbolListLoaded As Boolean = False

#Region "Dotnet Generated Constructor"
    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' The Transport given here is the one that dtpArrivalDate_Validated later writes the arrival
    ''' date into.
    ''' </summary>
    Public Sub New(ByRef objTransport As Transport)
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        Call InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjTransport = objTransport
    End Sub
#End Region

#Region "Property"
    Public Property PermitHeader() As Header
        Get
            Return mobjHeader
        End Get
        Set(ByVal Value As Header)
            mobjHeader = Value
        End Set
    End Property

    ''' <summary>
    ''' The cargo is only read by Check_State_Fields, and only to decide whether the arrival-date
    ''' rule runs at all.
    ''' </summary>
    Public WriteOnly Property PermitCargo() As Cargo
        Set(ByVal Value As Cargo)
            mobjCargo = Value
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

    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property
#End Region

    Private Sub InTransport01_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' The picker starts blank: it is given today's date and then cleared with DBNull,
            ' which this nullable picker takes as no value.
            dtpArrivalDate.Value = Now.Date
            dtpArrivalDate.Value = System.DBNull.Value
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at OutTransport01-Load: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call LogException(ex)
        End Try
    End Sub


    Private Sub Load_List_Choices()
        Try
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub Init_State()
        Call Check_State_Fields()
    End Sub

    Public Sub Check_State_Fields()
        Try
            ' The rules object and the transport are both required; the cargo is optional. The
            ' header is not null-checked, so PermitHeader must be set whenever cargo is present.
            If Not (mobjDeclarationField Is Nothing) AndAlso Not (mobjTransport Is Nothing) Then
                If Not (mobjCargo Is Nothing) Then
                    Call mobjDeclarationField.ChangeStateArrivalDateRule01(mobjHeader.MessageType, mobjHeader.DeclarationType, mobjTransport.TransportModeCode, mobjCargo.ReleaseLocationCode, mobjCargo.ReleaseLocationCategory, mobjCargo.ReceiptLocationCode, mobjCargo.ReceiptLocationCategory)
                End If
                Call mobjDeclarationField.ChangeStateInTransportMeansInfo(mobjTransport.TransportModeCode)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Bind_Controls()
        Try
            Call Load_List_Choices()

            ' Only transports with Direction "IN" are shown. MinDate is the stored marker for no
            ' date, so it is displayed as a blank picker.
            If Not (mobjTransport Is Nothing) AndAlso mobjTransport.Direction = "IN" Then
                If mobjTransport.ArrivalDate = MinDate() Then
                    dtpArrivalDate.Value = System.DBNull.Value
                Else
                    dtpArrivalDate.Value = mobjTransport.ArrivalDate
                End If
            End If
            ' State rules run after the date is bound; their StateChange events re-read the
            ' transport's date into the picker.
            Call Init_State()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when the check fails. For example, a mandatory picker whose text trims to ""
    ''' gives True.
    ''' </summary>
    Public Function Check_Mandatory() As Boolean
        Dim bolIsFail As Boolean = False
        If dtpArrivalDate.Mandatory AndAlso Len(dtpArrivalDate.Text.Trim) = 0 Then
            bolIsFail = True
        End If
        Return bolIsFail
    End Function

    Private Sub dtpArrivalDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpArrivalDate.Validated
        Dim calnorixTextBox As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
        calnorixTextBox = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)
        Try
            If Not (mobjTransport Is Nothing) Then
                ' A cleared picker yields Nothing, which is stored as MinDate so that
                ' Bind_Controls and State_Change show it blank again.
                If Not (calnorixTextBox.Value Is Nothing) Then
                    mobjTransport.ArrivalDate = CType(calnorixTextBox.Value, Date)
                Else
                    mobjTransport.ArrivalDate = MinDate()
                End If
            End If
            calnorixTextBox.Invalidate()
        Catch ex As Exception
            MessageBox.Show("Arrival Date: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call LogException(ex)
        End Try
    End Sub

    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Try
            ' The sender is the message string itself, in the form "Name=State". For
            ' "ArrivalDate=Mandatory", InStr returns the 1-based position 12, so Substring(12)
            ' gives "Mandatory" and Substring(0, 11) gives "ArrivalDate". A message without "="
            ' makes Substring(0, -1) throw, and the catch below reports it.
            Dim Message As String = CType(sender, String)
            Dim StateName As String = ""
            Dim State As String = ""
            If Len(Trim(Message)) > 0 Then
                State = Message.Substring(InStr(1, Message, "=") + 0)
                StateName = Message.Substring(0, InStr(1, Message, "=") - 1)
            End If
            ' Only the ArrivalDate name is handled; messages for any other field are ignored by
            ' this pane.
            Select Case StateName
                Case "ArrivalDate"
                    Call Field.ChangeState(dtpArrivalDate, State)
                    If Not (mobjTransport Is Nothing) AndAlso mobjTransport.Direction = "IN" Then
                        If mobjTransport.ArrivalDate = MinDate() Then
                            dtpArrivalDate.Value = DBNull.Value
                        Else
                            dtpArrivalDate.Value = mobjTransport.ArrivalDate
                        End If
                    End If
                    Select Case State
                        Case "Mandatory"
                            If CType(dtpArrivalDate.Value, Date) = MinDate() Or CType(dtpArrivalDate.Value, String) = DBNull.Value.ToString Or dtpArrivalDate.Value Is Nothing Then
                                ' The validator marker is shown only when GetOSVersion starts with
                                ' "Vista", which happens for every Win32NT system with major
                                ' version 6.
                                If GetOSVersion.StartsWith("Vista") Then tbxArrivalDateValidator.Visible = True
                            Else
                                If GetOSVersion.StartsWith("Vista") Then tbxArrivalDateValidator.Visible = True
                            End If
                        Case "Disable"
                            ' Disabling also clears the date in the model, so a disabled field
                            ' never keeps a stale value on the transport.
                            If Not (mobjTransport Is Nothing) Then mobjTransport.ArrivalDate = MinDate()
                            dtpArrivalDate.Value = DBNull.Value
                            tbxArrivalDateValidator.Visible = False
                            dtpArrivalDate.BackColor = Color.White
                            dtpArrivalDate.Invalidate()
                        ' Any other state hides the validator marker and resets the background to
                        ' white.
                        Case Else
                            tbxArrivalDateValidator.Visible = False
                            dtpArrivalDate.BackColor = Color.White
                            dtpArrivalDate.Invalidate()
                    End Select
            End Select
            State = Nothing
            StateName = Nothing
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at InTransport01-StateChange: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Maps Environment.OSVersion to a short label. For example, Win32NT 5.1 gives "WinXP". Major
    ''' version 5 with a minor above 2 falls through to String.Empty, as do platforms not listed
    ''' here.
    ''' </summary>
    Public Function GetOSVersion() As String
        Dim op As String = String.Empty
        Dim osVersion As OperatingSystem = System.Environment.OSVersion

        Select Case osVersion.Platform
            Case System.PlatformID.Win32S
                Return "Win 3.1"
            Case System.PlatformID.Win32Windows
                Select Case osVersion.Version.Minor
                    Case 0
                        op = "Win95"
                    Case 10
                        op = "Win98"
                    Case 90
                        op = "WinME"
                    Case Else
                        op = "Unknown"
                End Select
            Case System.PlatformID.Win32NT
                Select Case osVersion.Version.Major
                    Case 3
                        op = "NT 3.51"
                    Case 4
                        op = "NT 4.0"
                    Case 5
                        Select Case osVersion.Version.Minor
                            Case 0
                                op = "Win2000"
                            Case 1
                                op = "WinXP"
                            Case 2
                                op = "Win2003"
                        End Select
                    Case 6
                        op = "Vista/Win2008Server"
                    Case Else
                        op = "Unknown"
                End Select
            Case System.PlatformID.WinCE
                op = "Win CE"
        End Select

        Return op
    End Function

End Class
