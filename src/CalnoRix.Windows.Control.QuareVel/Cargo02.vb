' Edits a cargo's supply indicator and its exhibition temporary import period start and end dates
' on a captioned pane. Bind_Controls copies mobjCargo into one checkbox and two nullable date
' pickers, then Init_State has the DeclarationField run its rules using the header, items and
' cargo. Those rules answer through the StateChange event, which State_Change parses into a field
' and a state to require, allow or clear controls. The Click and Validated handlers write each
' edit back into mobjCargo.
Imports QuareVel.Business.Rules
Imports QuareVel.UC
Imports TradEConnectDC
Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base.Others

Public Class Cargo02
    Inherits Base.PaneCaption

    ''' <summary>
    ''' Supplies DeclarationType and MessageType to the rules. Init_State reads it without a check
    ''' whenever a DeclarationField is set, so it must be assigned before Bind_Controls.
    ''' </summary>
    Private mobjHeader As Global.QuareVel.UC.Header
    ''' <summary>
    ''' Optional. When it is absent, the supply indicator rule is told the goods are not of
    ''' Singapore origin.
    ''' </summary>
    Private mobjItems As Global.QuareVel.UC.Items
    Private mobjCargo As Global.QuareVel.UC.Cargo
    ''' <summary>
    ''' WithEvents ties its StateChange event to State_Change, so assigning a new object through the
    ''' property moves the handler to that object.
    ''' </summary>
    Private WithEvents mobjDeclarationField As DeclarationField
    Private mbolListLoaded As Boolean = False

#Region "Properties"
    ''' <summary>
    ''' This is the only readable property, so callers collect the edited cargo through it after the
    ''' handlers have written to it.
    ''' </summary>
    Public Property PermitCargo() As Global.QuareVel.UC.Cargo
        Get
            Return mobjCargo
        End Get
        Set(ByVal value As Global.QuareVel.UC.Cargo)
            mobjCargo = value
        End Set
    End Property

    WriteOnly Property PermitHeader() As Global.QuareVel.UC.Header
        Set(ByVal value As Global.QuareVel.UC.Header)
            mobjHeader = value
        End Set
    End Property

    WriteOnly Property PermitItems() As Global.QuareVel.UC.Items
        Set(ByVal value As Global.QuareVel.UC.Items)
            mobjItems = value
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As DeclarationField
        Set(ByVal value As DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property
#End Region

    Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Sub New(ByRef objCargo As Global.QuareVel.UC.Cargo)
        MyBase.New()

        'Initialize
        InitializeComponent()
        ' Storing the cargo here lets Bind_Controls show it without a separate PermitCargo call.
        mobjCargo = objCargo
    End Sub

    ''' <summary>
    ''' Both pickers open empty. The date assigned first is replaced at once by DBNull.Value. If
    ''' Bind_Controls runs before the pane first loads, this handler clears the dates it set.
    ''' </summary>
    Private Sub Cargo02_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        dtpExhibitionTemporaryImportPeriod.Value = Now.Date
        dtpExhibitionTemporaryImportPeriod.Value = DBNull.Value
        dtpExhibitionTemporaryImportPeriodStart.Value = Now.Date
        dtpExhibitionTemporaryImportPeriodStart.Value = DBNull.Value
    End Sub

    ''' <summary>
    ''' Only marks the choices as loaded. Bind_Controls calls it on every bind.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            mbolListLoaded = True
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub Init_State()
        Dim bolSingaporeOrigin As Boolean = False
        Try
            ' With no DeclarationField nothing is evaluated, and controls keep their designer
            ' state.
            If Not mobjDeclarationField Is Nothing Then
                ' The two period rules need only header values, so they run even without items or
                ' cargo.
                mobjDeclarationField.ChangeStateExhibitionTemporaryImportPeriodRule01(mobjHeader.DeclarationType)
                mobjDeclarationField.ChangeStateExhibitionTemporaryImportPeriodRule02(mobjHeader.MessageType, mobjHeader.DeclarationType)

                If Not mobjItems Is Nothing Then
                    bolSingaporeOrigin = mobjItems.IsSingaporeOrigin
                End If

                ' Without cargo the supply indicator rule is skipped, and the checkbox keeps
                ' whatever state it already had.
                If Not mobjCargo Is Nothing Then
                    mobjDeclarationField.ChangeStateSupplyIndicatorRule02(mobjHeader.DeclarationType, mobjCargo.ReleaseLocationCategory, bolSingaporeOrigin)
                End If
            End If
        Catch ex As Exception
            Throw ex
        Finally
            bolSingaporeOrigin = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Call after setting the Permit properties and DeclarationField. Init_State runs last so its
    ''' StateChange answers act on controls that already show the cargo. For example, a Mandatory
    ''' supply indicator checks the box even when the cargo held False.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            Load_List_Choices()

            If Not mobjCargo Is Nothing Then
                cbxSupplyIndicator.Checked = mobjCargo.SupplyIndicator
                ' CalnoRixConstant.MinDate stands for no date. The Validated handlers store it
                ' when a picker is empty, so a cleared date comes back empty on the next bind.
                If mobjCargo.ExhibitionTemporaryImportPeriod = CalnoRixConstant.MinDate Then
                    dtpExhibitionTemporaryImportPeriod.Value = DBNull.Value
                Else
                    dtpExhibitionTemporaryImportPeriod.Value = mobjCargo.ExhibitionTemporaryImportPeriod
                End If
                If mobjCargo.ExhibitionTemporaryImportPeriodStart = CalnoRixConstant.MinDate Then
                    dtpExhibitionTemporaryImportPeriodStart.Value = DBNull.Value
                Else
                    dtpExhibitionTemporaryImportPeriodStart.Value = mobjCargo.ExhibitionTemporaryImportPeriodStart
                End If
            End If

            Init_State()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#Region "Control Events"
    ''' <summary>
    ''' Writes on every click, so the cargo follows the box before focus leaves it. The Validated
    ''' handler writes the same value again.
    ''' </summary>
    Private Sub cbxSupplyIndicator_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxSupplyIndicator.Click
        Dim objTemp As Base.CalnoRixCheckBox = CType(sender, Base.CalnoRixCheckBox)

        Try
            mobjCargo.SupplyIndicator = cbxSupplyIndicator.Checked
        Catch ex As Exception
            MessageBox.Show("Supply Indicator: " & ex.Message & ". Error has been logged")
            ' Administrators also get the local exception log. Every failure goes to
            ' ErrorDatabase, and the edit is dropped rather than rethrown.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cbxSupplyIndicator_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxSupplyIndicator.Validated
        Dim objTemp As Base.CalnoRixCheckBox = CType(sender, Base.CalnoRixCheckBox)

        Try
            mobjCargo.SupplyIndicator = cbxSupplyIndicator.Checked
        Catch ex As Exception
            MessageBox.Show("Supply Indicator: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' An empty picker is stored as CalnoRixConstant.MinDate, which Bind_Controls turns back into
    ''' an empty picker.
    ''' </summary>
    Private Sub dtpExhibitionTemporaryImportPeriod_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpExhibitionTemporaryImportPeriod.Validated
        Dim objTemp As CalnoRixNullableDateTimePicker = CType(sender, CalnoRixNullableDateTimePicker)

        Try
            If Not objTemp.Value Is Nothing Then
                mobjCargo.ExhibitionTemporaryImportPeriod = objTemp.Value
            Else
                mobjCargo.ExhibitionTemporaryImportPeriod = CalnoRixConstant.MinDate
            End If
        Catch ex As Exception
            MessageBox.Show("Exhibition Temporary Import Period: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub dtpExhibitionTemporaryImportPeriodStart_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpExhibitionTemporaryImportPeriodStart.Validated
        Dim objTemp As CalnoRixNullableDateTimePicker = CType(sender, CalnoRixNullableDateTimePicker)

        Try
            If Not objTemp.Value Is Nothing Then
                mobjCargo.ExhibitionTemporaryImportPeriodStart = objTemp.Value
            Else
                mobjCargo.ExhibitionTemporaryImportPeriodStart = CalnoRixConstant.MinDate
            End If
        Catch ex As Exception
            MessageBox.Show("Exhibition Temporary Import Period Start: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' The sender is a text of the form Field=State. For "SupplyIndicator=Mandatory", InStr finds
    ''' "=" at position 16 counting from 1. Substring(16) gives "Mandatory", and Substring(0, 15)
    ''' gives "SupplyIndicator". Text without "=" makes InStr return 0, so the second Substring gets
    ''' length -1, throws, and lands in the Catch below.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Dim strEvent As String
        Dim strField As String
        Dim strState As String

        Try
            strEvent = CType(sender, String)
            strField = ""
            strState = ""

            'Interprate Event
            If Len(Trim(strEvent)) > 0 Then
                strState = strEvent.Substring(InStr(1, strEvent, "="))
                strField = strEvent.Substring(0, InStr(1, strEvent, "=") - 1)
            End If

            'Supply Indicator
            Select Case strField
                Case "SupplyIndicator"
                    Call Field.ChangeState(Me.cbxSupplyIndicator, strState)
                    Select Case strState
                        ' Mandatory forces the box on and calls the Validated handler directly, so
                        ' the cargo is updated without waiting for focus to leave.
                        Case "Mandatory"
                            cbxSupplyIndicator.Checked = True
                            cbxSupplyIndicator_Validated(Me.cbxSupplyIndicator, System.EventArgs.Empty)
                        ' Optional keeps the user's choice but still copies it into the cargo. Any
                        ' other state only changes the control through Field.ChangeState.
                        Case "Optional"
                            cbxSupplyIndicator_Validated(Me.cbxSupplyIndicator, System.EventArgs.Empty)
                    End Select
                Case "ExhibitionTemporaryImportPeriod"
                    Call Field.ChangeState(Me.dtpExhibitionTemporaryImportPeriod, strState)
                    ' The picker counts as empty when its value is Nothing, the MinDate marker, or
                    ' the DBNull text. Or evaluates all three tests, not just the first that
                    ' holds.
                    If strState = "Mandatory" Then
                        If (dtpExhibitionTemporaryImportPeriod.Value Is Nothing) Or _
                            (CType(dtpExhibitionTemporaryImportPeriod.Value, Date) = CalnoRixConstant.MinDate()) Or (CType(dtpExhibitionTemporaryImportPeriod.Value, String) = DBNull.Value.ToString()) Then
                            ' Whether the date is empty or filled, the marker is shown only where
                            ' GetOSVersion reports major version 6. On other systems its
                            ' visibility is left unchanged.
                            If GetOSVersion.StartsWith("Vista") Then
                                tbxEndDateValidator.Visible = True
                            End If
                        Else
                            If GetOSVersion.StartsWith("Vista") Then
                                tbxEndDateValidator.Visible = True
                            End If
                        End If
                    Else
                        ' Any non-Mandatory state hides the marker, resets the colour
                        ' Field.ChangeState may have set, and repaints the picker.
                        tbxEndDateValidator.Visible = False
                        dtpExhibitionTemporaryImportPeriod.BackColor = System.Drawing.Color.White
                        dtpExhibitionTemporaryImportPeriod.Invalidate()
                    End If
                ' The start picker answers to the key ending in StartDate, which differs from the
                ' cargo property name ExhibitionTemporaryImportPeriodStart.
                Case "ExhibitionTemporaryImportPeriodStartDate"
                    Call Field.ChangeState(Me.dtpExhibitionTemporaryImportPeriodStart, strState)
                    If strState = "Mandatory" Then
                        If (dtpExhibitionTemporaryImportPeriodStart.Value Is Nothing) Or _
                            (CType(dtpExhibitionTemporaryImportPeriodStart.Value, Date) = CalnoRixConstant.MinDate()) Or (CType(dtpExhibitionTemporaryImportPeriodStart.Value, String) = DBNull.Value.ToString()) Then
                            If GetOSVersion.StartsWith("Vista") Then
                                tbxStartDateValidator.Visible = True
                            End If
                        Else
                            If GetOSVersion.StartsWith("Vista") Then
                                tbxStartDateValidator.Visible = True
                            End If
                        End If
                    Else
                        tbxStartDateValidator.Visible = False
                        dtpExhibitionTemporaryImportPeriodStart.BackColor = System.Drawing.Color.White
                        dtpExhibitionTemporaryImportPeriodStart.Invalidate()
                    End If
            End Select

            'UnInitialize
            strState = Nothing
            strField = Nothing
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Cargo01-State_Change: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a label from Environment.OSVersion. Unmatched cases give an empty string, for example
    ''' NT major 5 with a minor above 2, or a platform not listed here.
    ''' </summary>
    Public Function GetOSVersion() As String
        Dim strVersion As String = String.Empty

        Select Case Environment.OSVersion.Platform
            Case PlatformID.Win32S
                Return "Win 3.1"
            Case PlatformID.Win32Windows
                ' On the Win32Windows platform the minor number tells the releases apart: 0, 10
                ' and 90. Any other minor gives "Unknown".
                Dim intBuild As Integer = Environment.OSVersion.Version.Minor

                If intBuild = 0 Then
                    strVersion = "Win95"
                ElseIf intBuild = 10 Then
                    strVersion = "Win98"
                ElseIf intBuild = 90 Then
                    strVersion = "WinME"
                Else
                    strVersion = "Unknown"
                End If
            Case PlatformID.Win32NT
                Select Case Environment.OSVersion.Version.Major
                    Case 3
                        strVersion = "NT 3.51"
                    Case 4
                        strVersion = "NT 4.0"
                    Case 5
                        Select Case Environment.OSVersion.Version.Minor
                            Case 0
                                strVersion = "Win2000"
                            Case 1
                                strVersion = "WinXP"
                            Case 2
                                strVersion = "Win2003"
                        End Select
                    ' Every major-6 release maps to this one label, so the StartsWith("Vista")
                    ' tests in State_Change hold for all of them. Major versions above 6 give
                    ' "Unknown".
                    Case 6
                        strVersion = "Vista/Win2008Server"
                    Case Else
                        strVersion = "Unknown"
                End Select
            Case PlatformID.WinCE
                strVersion = "Win CE"
        End Select

        Return strVersion
    End Function

End Class
