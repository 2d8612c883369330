' Edits a cargo's removal start date through a nullable date picker, and shows or hides its
' validator box according to field-state messages. The host supplies the cargo, header and
' declaration-field rule object through the properties, then calls Bind_Controls. Bind_Controls
' copies the cargo date into the picker and asks the rule object to apply its removal-start-date
' rule for the header's message and declaration types. Edits flow back to the cargo when the
' picker is validated, and StateChange events from the same rule object drive State_Change.
' Whenever a rule object is set, the header must be set before Bind_Controls.
Imports CalnoRix.Windows.Control.Base
Imports QuareVel.Business.Rules
Imports CalnoRix.Utilities
Imports TradEConnectDC

Public Class Cargo02B
    Inherits PaneCaption

    Private mobjHeader As Global.QuareVel.UC.Header
    Private mobjCargo As Global.QuareVel.UC.Cargo
    ''' <summary>
    ''' WithEvents links StateChange from whichever object is assigned here to State_Change, so
    ''' reassigning DeclarationField moves that link to the new object.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    Private mdatRemovalDate As Date
    Private mbolListLoaded As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByRef objCargo As Global.QuareVel.UC.Cargo)
        InitializeComponent()
        mobjCargo = objCargo
    End Sub

    Public WriteOnly Property PermitHeader() As Global.QuareVel.UC.Header
        Set(ByVal value As Global.QuareVel.UC.Header)
            mobjHeader = value
        End Set
    End Property

    Public Property PermitCargo() As Global.QuareVel.UC.Cargo
        Get
            Return mobjCargo
        End Get
        Set(ByVal value As Global.QuareVel.UC.Cargo)
            mobjCargo = value
        End Set

    End Property

    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property

    Public WriteOnly Property RemovalDate() As DateTime
        Set(ByVal value As DateTime)
            mdatRemovalDate = value
        End Set
    End Property

    Private Sub Cargo02B_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' The picker ends up empty when the pane loads, until Bind_Controls fills it.
        dtpRemovalStartDate.Value = Now.Date()
        dtpRemovalStartDate.Value = DBNull.Value
    End Sub

    Private Sub Load_List_Choices()

        Try
            mbolListLoaded = True
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub Init_State()
        Try
            If mobjDeclarationField IsNot Nothing Then
                ' This dereferences mobjHeader, so PermitHeader must be set first; otherwise this
                ' throws and Bind_Controls passes the exception on.
                mobjDeclarationField.ChangeStateRemovalStartDateRule01(mobjHeader.MessageType, mobjHeader.DeclarationType)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Bind_Controls()

        Try
            Me.Load_List_Choices()

            ' CalnoRixConstant.MinDate marks "no date", so it is shown as an empty picker rather
            ' than as that date; mobjCargo must already be set or this line throws.
            If mobjCargo.RemovalStartDate = CalnoRixConstant.MinDate Then
                dtpRemovalStartDate.Value = DBNull.Value
            Else
                dtpRemovalStartDate.Value = mobjCargo.RemovalStartDate
            End If

            ' Rules run only after the picker holds the cargo value, so State_Change's emptiness
            ' test sees the bound date.
            Init_State()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub dtpRemovalStartDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpRemovalStartDate.Validated
        Dim dtp As Base.Others.CalnoRixNullableDateTimePicker = CType(sender, Base.Others.CalnoRixNullableDateTimePicker)
        Try
            ' With no cargo assigned, the edit stays in the picker and is not stored anywhere.
            If mobjCargo IsNot Nothing Then
                If dtp.Value IsNot Nothing Then
                    mobjCargo.RemovalStartDate = CType(dtp.Value, Date)
                Else
                    ' A cleared picker is stored as CalnoRixConstant.MinDate, which Bind_Controls
                    ' reads back as empty.
                    mobjCargo.RemovalStartDate = CalnoRixConstant.MinDate
                End If
            End If

        Catch ex As Exception
            ' Failures are reported and logged here instead of leaving the Validated event. The
            ' no-prompt log is written only for administrators; the database log is always
            ' written.
            System.Windows.Forms.MessageBox.Show("Removal Start Date: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Try
            Dim strVal As String = System.Convert.ToString(sender)
            Dim strMsg As String = ""
            Dim strMatchVal As String = ""

            ' The sender is a "Field=State" string. For "RemovalStartDate=Mandatory", InStr finds
            ' "=" at 1-based position 17, so Substring(17) yields "Mandatory" and Substring(0, 16)
            ' yields "RemovalStartDate". A blank sender leaves strMsg empty, so no Case matches.
            ' Text without "=" gives InStr 0 and a length of -1, which throws into the catch
            ' below.
            If Len(Trim(strVal)) > 0 Then
                strMatchVal = strVal.Substring(InStr(1, strVal, "="))
                strMsg = strVal.Substring(0, InStr(1, strVal, "=") - 1)
            End If

            Select Case strMsg
                Case "RemovalStartDate"
                    ' Field.ChangeState applies the state text to the picker before the validator
                    ' box is adjusted.
                    Field.ChangeState(dtpRemovalStartDate, strMatchVal)
                    If strMatchVal = "Mandatory" Then
                        ' The picker counts as empty when its value is Nothing, MinDate or the
                        ' DBNull text.
                        If (dtpRemovalStartDate.Value Is Nothing) Or (CType(dtpRemovalStartDate.Value, Date) = CalnoRixConstant.MinDate) _
                            Or (CStr(dtpRemovalStartDate.Value) = DBNull.Value.ToString) Then

                            ' The validator box is shown only when GetOSVersion begins with
                            ' "Vista", which happens for Windows NT major version 6.
                            If Me.GetOSVersion.StartsWith("Vista") Then
                                tbxRemovalDateValidator.Visible = True
                            End If
                        Else
                            If Me.GetOSVersion.StartsWith("Vista") Then
                                tbxRemovalDateValidator.Visible = True
                            End If
                        End If

                    Else
                        ' Any state other than Mandatory hides the validator and restores a white
                        ' background; Invalidate makes the picker repaint with it.
                        tbxRemovalDateValidator.Visible = False
                        dtpRemovalStartDate.BackColor = System.Drawing.Color.White
                        dtpRemovalStartDate.Invalidate()
                    End If
            End Select
            strMatchVal = Nothing
            strMsg = Nothing
        Catch ex As Exception
            System.Windows.Forms.MessageBox.Show("TradEConnect Error at Cargo01-State_Change: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Get a friendly name for the OS Version.
    ''' </summary>
    Public Function GetOSVersion() As String
        Dim winVer As String = String.Empty

        ' Platform picks the family, and Version.Major and Minor then pick the name. Unlisted NT
        ' 5.x minors and any other platform leave winVer empty, while unlisted 9x minors and NT
        ' majors give "Unknown".
        Select Case System.Environment.OSVersion.Platform
            Case PlatformID.Win32S
                Return "Win 3.1"
            Case PlatformID.Win32Windows
                Select Case System.Environment.OSVersion.Version.Minor
                    Case 0
                        winVer = "Win95"
                    Case 10
                        winVer = "Win98"
                    Case 90
                        winVer = "WinME"
                    Case Else
                        winVer = "Unknown"
                End Select
            Case PlatformID.Win32NT
                Select Case System.Environment.OSVersion.Version.Major
                    Case 3
                        winVer = "NT 3.51"
                    Case 4
                        winVer = "NT 4.0"
                    Case 5
                        Select Case System.Environment.OSVersion.Version.Minor
                            Case 0
                                winVer = "Win2000"
                            Case 1
                                winVer = "WinXP"
                            Case 2
                                winVer = "Win2003"
                        End Select
                    Case 6
                        ' Every 6.x minor lands here, so all of them are reported under this
                        ' single name.
                        winVer = "Vista/Win2008Server"
                    ' Any NT major version other than 3 to 6, including 10, reports "Unknown".
                    Case Else
                        winVer = "Unknown"
                End Select
            Case PlatformID.WinCE
                winVer = "Win CE"
        End Select

        Return winVer
    End Function

End Class
