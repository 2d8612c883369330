' A pane edits one transport's departure date through a nullable date picker. Bind_Controls copies
' the date into the picker for outward ("OU") transports and then passes the transport mode code
' to the declaration field's departure-date rule. State_Change handles that object's StateChange
' events: it sets the picker's state and the validator marker, and it can clear the date. On
' Validated the picker's value is written back to the transport, and the MinDate constant stands
' for "no date". The header and declaration field must be assigned through their properties before
' validation or state checks rely on them.
Imports QuareVel.Business.Rules
Imports QuareVel.UC

Partial Public Class OutTransport01B
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region "Instance Fields"
    Private mstrXMLPath As String = CalnoRix.Utilities.CalnoRixRegReader.getXMLDirectory
    Private mobjHeader As Header
    Private mobjTransport As Transport
    ''' <summary>
    ''' Declared WithEvents so State_Change is attached to whichever object is assigned here, and
    ''' detached from the previous one when it is replaced.
    ''' </summary>
    Private WithEvents mobjDeclarationField As DeclarationField
#End Region

#Region " Constructor "
    Private mbolListLoaded As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Transport is held by reference, so dates written by dtpDepartureDate_Validated are seen by
    ''' the caller's object too.
    ''' </summary>
    Public Sub New(ByRef objTransport As Transport)
        InitializeComponent()

        mobjTransport = objTransport

    End Sub

#End Region
#Region "Public Property"
    ''' <summary>
    '''  Set the Header object to this control
    ''' </summary>
    ''' <remarks></remarks>
    Public WriteOnly Property PermitHeader() As Header
        Set(ByVal value As Header)
            ' Validation reads MessageType and WithCOIndicator from this header whenever a
            ' transport is set, so assign it before the picker can be validated.
            mobjHeader = value
        End Set
    End Property

    ''' <summary>
    '''  Set the Transport object to this control
    ''' </summary>
    ''' <remarks></remarks>
    Public Property PermitTransport() As Transport
        Get
            Return mobjTransport
        End Get
        Set(ByVal value As Transport)
            mobjTransport = value
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As DeclarationField
        Set(ByVal value As DeclarationField)
            ' Assigning through this property is what hooks State_Change to the new object's
            ' StateChange event.
            mobjDeclarationField = value
        End Set
    End Property
#End Region
#Region "Events"
    Private Sub OutTransport01_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Today is written before the clear so the picker no longer holds its design-time date
            ' when it is emptied. Load runs when the tab is first shown, after Bind_Controls, so the
            ' transport's own date is put back.
            Me.dtpDepartureDate.Value = Now.Date
            Me.dtpDepartureDate.Value = DBNull.Value
            Call Bind_Controls()
        Catch exp As Exception
            ' The message is always shown and the database log always written; the extra event log
            ' entry is made only when the user is in the Administrator role.
            MessageBox.Show("TradEConnect Error at " + "OutTransport01-Load" + ": " + exp.Message + ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If

            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub
#End Region
#Region "Private Properties"
    ''' <summary>
    '''  Loads selections into combo boxes where data bindings is not avilablein design time.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Load_List_Choices()
        Try

        Catch exp As Exception
            Throw exp
        End Try
    End Sub

    ''' <summary>
    ''' Only runs from Bind_Controls, after the picker has been filled from the transport.
    ''' </summary>
    Private Sub Init_State()
        Check_State_Fields()
    End Sub
    ''' <summary>
    ''' Check and Change State Field of the Particular controls
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Check_State_Fields()
        Try
            ' Does nothing until both the declaration field and the transport are set, so it is
            ' safe to call before the properties are assigned.
            If mobjDeclarationField IsNot Nothing Then
                If mobjTransport IsNot Nothing Then
                    mobjDeclarationField.ChangeStateDepartureDateRule01(mobjTransport.TransportModeCode)
                End If
            End If
        Catch exp As Exception
            Throw exp
        End Try
    End Sub

#End Region

#Region "Public Methods"

    Public Sub Bind_Controls()
        Try
            'Call method to load combo statuc selection and so on
            Call Load_List_Choices()
            ' Init_State runs for any transport, but the date is copied into the picker only when
            ' Direction is "OU".
            If Not mobjTransport Is Nothing Then
                If mobjTransport.Direction = "OU" Then
                    'Populate data bind controls
                    If mobjTransport.DepartureDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                        dtpDepartureDate.Value = DBNull.Value
                    Else
                        dtpDepartureDate.Value = mobjTransport.DepartureDate
                    End If
                End If
                Call Init_State()
            End If

        Catch exp As Exception
            Throw exp
        End Try
    End Sub

#End Region

    Private Sub dtpDepartureDate_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpDepartureDate.Validated
        Dim txtDateTimePicker As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker = CType(sender, CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)
        Try
            ' Reads as "the value is not Nothing": a chosen date is stored, an emptied picker is
            ' stored as MinDate.
            If txtDateTimePicker.Value Is Nothing = False Then
                If Not mobjTransport Is Nothing Then
                    ' The past-date warning applies only to OUTDEC messages with the CO indicator
                    ' set, and it does not block anything: the earlier date is still saved.
                    If mobjHeader.MessageType = "OUTDEC" And mobjHeader.WithCOIndicator = True Then
                        If CDate(txtDateTimePicker.Value) < Now.Date Then
                            System.Windows.Forms.MessageBox.Show("Departure Date is less than Current Date.", "TradeConnect - Departure Date", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        End If
                    End If
                    mobjTransport.DepartureDate = CType(txtDateTimePicker.Value, Date)
                End If
            Else
                If Not mobjTransport Is Nothing Then
                    mobjTransport.DepartureDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                End If
            End If
            txtDateTimePicker.Invalidate()
        Catch exp As Exception
            MessageBox.Show("TradEConnect Error at " + "Departure Date" + ": " + exp.Message + ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If

            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

#Region "State Change Methods"

    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Try
            Dim strControlName, strtoShowState As String
            Dim varControlState As String

            ' The sender carries text of the form "Field=State". For "DepartureDate=Mandatory",
            ' InStr finds "=" at position 14 (1-based), so Substring(14) gives "Mandatory" and
            ' Substring(0, 13) gives "DepartureDate". Text with no "=" makes the length -1, and
            ' the exception is caught below.
            varControlState = CStr(sender)
            strtoShowState = ""
            strControlName = ""

            If Len(Trim(varControlState)) > 0 Then
                strControlName = varControlState.Substring(InStr(1, varControlState, "="))
                strtoShowState = varControlState.Substring(0, InStr(1, varControlState, "=") - 1)
            End If

            Select Case strtoShowState
                Case "DepartureDate"
                    ' After the new state is applied, the picker is refilled from the transport in
                    ' the same way as Bind_Controls, so the rules below see the stored date.
                    Field.ChangeState(dtpDepartureDate, strControlName)
                    If Not mobjTransport Is Nothing Then
                        If mobjTransport.Direction = "OU" Then
                            If mobjTransport.DepartureDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                                dtpDepartureDate.Value = DBNull.Value
                            Else
                                dtpDepartureDate.Value = mobjTransport.DepartureDate
                            End If
                        End If
                    End If
                    Select Case strControlName
                        Case "Mandatory"
                            ' Any of these counts as empty: MinDate, DBNull, or Nothing. The
                            ' marker is shown or hidden only when GetOSVersion starts with
                            ' "Vista"; on other results its visibility is left as it was.
                            If CDate(dtpDepartureDate.Value) = CalnoRix.Utilities.CalnoRixConstant.MinDate _
                            Or CStr(dtpDepartureDate.Value) = DBNull.Value.ToString _
                            Or dtpDepartureDate.Value Is Nothing Then
                                If GetOSVersion.StartsWith("Vista") Then
                                    Me.tbxDepatureDateValidator.Visible = True
                                End If
                            Else
                                If GetOSVersion.StartsWith("Vista") Then
                                    Me.tbxDepatureDateValidator.Visible = False
                                End If
                            End If
                        ' Disabling also erases the stored date, so a disabled field never keeps a
                        ' departure date on the transport.
                        Case "Disable"
                            If Not mobjTransport Is Nothing Then
                                mobjTransport.DepartureDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                            End If
                            dtpDepartureDate.Value = DBNull.Value
                            Me.tbxDepatureDateValidator.Visible = False
                            dtpDepartureDate.BackColor = Color.White
                            dtpDepartureDate.Invalidate()
                        ' Other states only reset the marker and background colour, and the date
                        ' is kept.
                        Case Else
                            Me.tbxDepatureDateValidator.Visible = False
                            dtpDepartureDate.BackColor = Color.White
                            dtpDepartureDate.Invalidate()
                    End Select
            End Select
            strControlName = Nothing
            strtoShowState = Nothing

        Catch exp As Exception
            MessageBox.Show("TradEConnect Error at OutTransport01B-State_Change: " + exp.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

#End Region
    ''' <summary>
    ''' Maps Environment.OSVersion to a label. Under Win32NT, major 6 gives "Vista/Win2008Server"
    ''' for every minor value (for example 6.1), and it is the only label starting with "Vista".
    ''' Major 10 gives "Unknown". Major 5 with a minor above 2, and platforms not listed, return the
    ''' empty string.
    ''' </summary>
    Public Function GetOSVersion() As String
        Dim strOSVersion As String = String.Empty

        Select Case Environment.OSVersion.Platform
            Case PlatformID.Win32S
                Return "Win 3.1"
            Case PlatformID.Win32Windows
                ' For the Win32Windows family the minor version tells them apart: 0, 10 and 90 map
                ' to 95, 98 and ME.
                Select Case Environment.OSVersion.Version.Minor
                    Case 0
                        strOSVersion = "Win95"
                    Case 10
                        strOSVersion = "Win98"
                    Case 90
                        strOSVersion = "WinME"
                    Case Else
                        strOSVersion = "Unknown"
                End Select
            Case PlatformID.Win32NT
                Select Case Environment.OSVersion.Version.Major
                    Case 3
                        strOSVersion = "NT 3.51"
                    Case 4
                        strOSVersion = "NT 4.0"
                    Case 5
                        Select Case Environment.OSVersion.Version.Minor
                            Case 0
                                strOSVersion = "Win2000"
                            Case 1
                                strOSVersion = "WinXP"
                            Case 2
                                strOSVersion = "Win2003"
                        End Select
                    Case 6
                        strOSVersion = "Vista/Win2008Server"
                    Case Else
                        strOSVersion = "Unknown"
                End Select
            Case PlatformID.WinCE
                strOSVersion = "Win CE"
        End Select
        Return strOSVersion
    End Function


End Class
