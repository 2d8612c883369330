' Lets the user edit a cargo object's supply indicator and its exhibition/temporary import start
' date, and keeps both fields' states in step with a DeclarationField rules object. The owner sets
' PermitHeader, PermitCargo, PermitItems and DeclarationField, then calls Bind_Controls.
' Bind_Controls copies the cargo values into the controls and runs Init_State, which asks the
' rules object to re-evaluate three rules. The rules object answers through its StateChange event
' with a "FieldName=State" string, and State_Change parses it to switch control states, labels and
' the start-date validator. The Click and Validated handlers write edits back into the shared
' cargo object and re-run the last selling price rule.
Imports CalnoRix.Utilities
Imports CalnoRix.Utilities.CalnoRixBase
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.Others
Imports CalnoRix.Utilities.CalnoRixConstant
Imports CalnoRix.Utilities.CalnoRixErrorSource
Imports CalnoRix.Utilities.CalnoRixExceptionEvent

Imports QuareVel.Business.Rules
Imports QuareVel.UC

Public Class Cargo02A

#Region "Object Declaration"
    ''' <summary>
    ''' Supplies MessageType and DeclarationType to the rules and DeclarationType to the start-date
    ''' caption. It is read without a Nothing check whenever the rules object is set, so it needs to
    ''' be assigned before Bind_Controls.
    ''' </summary>
    Private mobjHeader As Global.QuareVel.UC.Header
    ''' <summary>
    ''' Shared cargo record: Bind_Controls reads from it and the control handlers write edits
    ''' straight back into it.
    ''' </summary>
    Private mobjCargo As Global.QuareVel.UC.Cargo
    ''' <summary>
    ''' Used only in Init_State for IsSingaporeOrigin; when it is left unset, the origin counts as
    ''' not Singapore.
    ''' </summary>
    Private mobjItems As Global.QuareVel.UC.Items

    ''' <summary>
    ''' Declared WithEvents so its StateChange event reaches State_Change; assigning it through the
    ''' DeclarationField property is what hooks up that handler.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField

    ' Load_Lists variable
    Private mbolListLoaded As Boolean
#End Region

#Region "Initialization"
    Public Sub New()
        mbolListLoaded = False
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Same as the parameterless constructor, but it also attaches the cargo object, so PermitCargo
    ''' need not be set separately.
    ''' </summary>
    Public Sub New(ByRef objCargo As Global.QuareVel.UC.Cargo)
        mbolListLoaded = False
        InitializeComponent()
        mobjCargo = objCargo
    End Sub
#End Region

#Region "Public Method, Properities"
    Public Property PermitHeader() As Global.QuareVel.UC.Header
        Get
            Return mobjHeader
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Header)
            mobjHeader = Value
        End Set
    End Property

    Public Property PermitCargo() As Global.QuareVel.UC.Cargo
        Get
            Return mobjCargo
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Cargo)
            mobjCargo = Value
        End Set
    End Property

    ''' <summary>
    ''' Write-only, like DeclarationField: the control keeps these objects but never hands them
    ''' back.
    ''' </summary>
    Public WriteOnly Property PermitItems() As Global.QuareVel.UC.Items
        Set(ByVal Value As Global.QuareVel.UC.Items)
            mobjItems = Value
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal Value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = Value
        End Set
    End Property
#End Region

#Region "Event Handling"
    Private Sub Cargo02A_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The picker ends the load with an empty value; Bind_Controls later fills it from the
        ' cargo.
        dtpExhibitionTemporaryImportPeriodStart.Value = Now.Date
        dtpExhibitionTemporaryImportPeriodStart.Value = DBNull.Value
    End Sub
#End Region

#Region "Internal Private Method"
    ''' <summary>
    ''' Only records that the lists were loaded; it fills no choices itself.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            mbolListLoaded = True
        Catch exp As Exception
            Throw exp
        End Try
    End Sub

    ''' <summary>
    ''' Asks the rules object to recompute three rules: the import period rule from the header, the
    ''' last selling price rule from the checkbox as it now shows, and the supply indicator rule
    ''' from the cargo release location and the item origin. Any resulting state changes come back
    ''' through State_Change.
    ''' </summary>
    Private Sub Init_State()
        Dim bolIsSingaporeOrigin As Boolean = False

        Try
            If Not mobjDeclarationField Is Nothing Then
                ' set exhibitionTemporaryImportPeriodRule02 State
                mobjDeclarationField.ChangeStateExhibitionTemporaryImportPeriodRule02(mobjHeader.MessageType, mobjHeader.DeclarationType)

                mobjDeclarationField.ChangeStateLastSellingPriceRule01(mobjHeader.MessageType, cbxSupplyIndicator.Checked)

                ' Without items, bolIsSingaporeOrigin stays False, so the supply indicator rule is
                ' evaluated as non-Singapore origin.
                If Not mobjItems Is Nothing Then bolIsSingaporeOrigin = mobjItems.IsSingaporeOrigin()

                If Not mobjCargo Is Nothing Then
                    mobjDeclarationField.ChangeStateSupplyIndicatorRule01(mobjCargo.ReleaseLocationCategory, bolIsSingaporeOrigin)
                End If
            End If
        Catch exp As Exception
            Throw exp
        Finally
            bolIsSingaporeOrigin = False
        End Try
    End Sub
#End Region

#Region "Public Method"

    Public Sub Bind_Controls()
        Try
            Me.Load_List_Choices()

            ' mobjCargo is read here before the Nothing check below, so a cargo object has to be
            ' present when Bind_Controls runs.
            cbxSupplyIndicator.Checked = mobjCargo.SupplyIndicator

            'Exhibition /Temporary Import Period Label Set Up
            If Not mobjCargo Is Nothing Then
                ' CalnoRixConstant.MinDate marks an unset date and is shown as an empty picker.
                ' dtpExhibitionTemporaryImportPeriodStart_Validated writes an empty picker back as
                ' MinDate, so a round trip keeps that marker.
                If mobjCargo.ExhibitionTemporaryImportPeriodStart = CalnoRixConstant.MinDate Then
                    dtpExhibitionTemporaryImportPeriodStart.Value = DBNull.Value
                Else
                    dtpExhibitionTemporaryImportPeriodStart.Value = mobjCargo.ExhibitionTemporaryImportPeriodStart
                End If
            End If

            ' Runs after the checkbox is filled, so ChangeStateLastSellingPriceRule01 sees the
            ' cargo's saved supply indicator.
            Init_State()
        Catch exp As Exception
            Throw exp
        End Try
    End Sub

#End Region

#Region "Controls Event Handling"

    ''' <summary>
    ''' The local cbxSupplyIndicator is the sender and hides the designer field, while
    ''' Me.cbxSupplyIndicator reads the field. Click and Validated both copy the checkbox into the
    ''' cargo and re-run the last selling price rule, so the rule follows a click at once and again
    ''' when focus leaves.
    ''' </summary>
    Private Sub cbxSupplyIndicator_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxSupplyIndicator.Click
        ' for refresh the checkbox status directly
        Dim cbxSupplyIndicator As CalnoRixCheckBox = DirectCast(sender, CalnoRixCheckBox)

        Try
            mobjCargo.SupplyIndicator = Me.cbxSupplyIndicator.Checked
            If Not mobjDeclarationField Is Nothing Then
                mobjDeclarationField.ChangeStateLastSellingPriceRule01(mobjHeader.MessageType, cbxSupplyIndicator.Checked)
            End If
        Catch exp As Exception
            ' Errors are not rethrown: the user sees a message, LogNoPrompt runs only for users in
            ' the Administrator role, and every failure is also written to the error database.
            MessageBox.Show("Supply Indicator: " & exp.Message & ". Error has been logged")
            ' Error Logging
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    Private Sub cbxSupplyIndicator_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxSupplyIndicator.Validated
        ' State_Change calls this handler directly with the checkbox as sender, so what it passes
        ' has to stay a CalnoRixCheckBox for the DirectCast to succeed.
        Dim cbxSupplyIndicator As CalnoRixCheckBox = DirectCast(sender, CalnoRixCheckBox)

        Try
            mobjCargo.SupplyIndicator = Me.cbxSupplyIndicator.Checked
            If Not mobjDeclarationField Is Nothing Then
                mobjDeclarationField.ChangeStateLastSellingPriceRule01(mobjHeader.MessageType, cbxSupplyIndicator.Checked)
            End If
        Catch exp As Exception
            MessageBox.Show("Supply Indicator: " & exp.Message & ". Error has been logged")
            ' Error Logging
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

    Private Sub dtpExhibitionTemporaryImportPeriodStart_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpExhibitionTemporaryImportPeriodStart.Validated
        Dim dtpExhibitionTemporaryImportPeriodStart As CalnoRixNullableDateTimePicker = DirectCast(sender, CalnoRixNullableDateTimePicker)

        Try
            ' A cleared picker is written to the cargo as CalnoRixConstant.MinDate, the value that
            ' Bind_Controls turns back into an empty picker.
            If Not dtpExhibitionTemporaryImportPeriodStart.Value Is Nothing Then
                mobjCargo.ExhibitionTemporaryImportPeriodStart = CDate(dtpExhibitionTemporaryImportPeriodStart.Value)
            Else
                mobjCargo.ExhibitionTemporaryImportPeriodStart = CalnoRixConstant.MinDate
            End If
        Catch exp As Exception
            MessageBox.Show("Exhibition Temporary Import Period Start: " & exp.Message & ". Error has been logged")
            ' Error Logging
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

#End Region

#Region "Midifield Irest Event Handling"

    ''' <summary>
    ''' The sender carries the payload as text in the form "FieldName=State". For
    ''' "SupplyIndicator=Mandatory", InStr finds '=' at 1-based position 16, so strState =
    ''' Substring(16) = "Mandatory" and strCode = Substring(0, 15) = "SupplyIndicator". A blank
    ''' string leaves both values empty, and no case matches.
    ''' </summary>
    Private Sub State_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Try
            Dim strFieldName As String = CType(sender, String)
            Dim strCode As String = ""
            Dim strState As String = ""

            ' Text with no '=' makes InStr return 0, so the Substring length becomes -1 and the
            ' exception ends in the message box below.
            If Len(Trim(strFieldName)) > 0 Then
                strState = strFieldName.Substring((InStr(1, strFieldName, "=")))
                strCode = strFieldName.Substring(0, InStr(1, strFieldName, "=") - 1)
            End If

            Select Case strCode
                Case "SupplyIndicator"
                    ' Applies the state for every value of strState, including values the inner
                    ' Select ignores.
                    Call Field.ChangeState(cbxSupplyIndicator, strState)
                    Select Case strState
                        Case "Mandatory"
                            Call Field.ChangeState(cbxSupplyIndicator, strState)

                            'DEC00311201
                            cbxSupplyIndicator.Checked = True
                            ' Mandatory forces the box on and runs the Validated handler, so the
                            ' cargo and the last selling price rule pick up the forced value.
                            Call cbxSupplyIndicator_Validated(cbxSupplyIndicator, EventArgs.Empty)

                        Case "Optional"
                            ' The current checkbox value is pushed to the cargo and the rules
                            ' before the control is switched to the optional state.
                            Call cbxSupplyIndicator_Validated(cbxSupplyIndicator, EventArgs.Empty)
                            Call Field.ChangeState(cbxSupplyIndicator, strState)
                        Case Else

                    End Select
                Case "ExhibitionTemporaryImportPeriodStartDate"
                    Call Field.ChangeState(dtpExhibitionTemporaryImportPeriodStart, strState)

                    If strState = "Mandatory" Then
                        ' Blanket declarations ("BKT") get a different caption for the same date
                        ' field.
                        If mobjHeader.DeclarationType = "BKT" Then
                            Call Field.ChangeLabel(lblStartDate, "Blanket Start Date:")
                        Else
                            Call Field.ChangeLabel(lblStartDate, "Start Date of Exhibition/Temporary Import:")
                        End If

                        ' Nothing, MinDate and the string form of DBNull all count as an empty
                        ' date here. In both branches the validator is shown only when
                        ' GetOSVersion starts with "Vista"; otherwise its visibility is left as it
                        ' was.
                        If dtpExhibitionTemporaryImportPeriodStart.Value Is Nothing Or _
                            CDate(dtpExhibitionTemporaryImportPeriodStart.Value) = CalnoRixConstant.MinDate Or _
                            CType(dtpExhibitionTemporaryImportPeriodStart.Value, String) = DBNull.Value.ToString Then

                            'Start Date Validator
                            If GetOSVersion.StartsWith("Vista") Then
                                tbxStartDateValidator.Visible = True
                            End If


                        Else
                            'Start Date Validator
                            If GetOSVersion.StartsWith("Vista") Then
                                tbxStartDateValidator.Visible = True
                            End If

                        End If
                    Else

                        'Start Date Validator
                        tbxStartDateValidator.Visible = False


                        ' Leaving the mandatory state resets the picker background and repaints it
                        ' at once.
                        dtpExhibitionTemporaryImportPeriodStart.BackColor = Color.White
                        dtpExhibitionTemporaryImportPeriodStart.Invalidate()

                    End If

                Case Else
            End Select

            strState = Nothing
            strFieldName = Nothing
        Catch exp As Exception
            MessageBox.Show("TradEConnect Error at Cargo01-State_Change: " & exp.Message & ". Error has been logged")

            ' Error Logging
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                LogNoPrompt(exp)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exp)
        End Try
    End Sub

#End Region

#Region "Version Checking"

    'Start Date Validator Checking
    Public Function GetOSVersion() As String
        ' Maps Environment.OSVersion to a label. Only NT major version 6 yields a string starting
        ' with "Vista", which is the prefix State_Change tests for.
        Dim strOS As String = String.Empty

        Select Case Environment.OSVersion.Platform

            Case PlatformID.Win32S

                Return "Win 3.1"

            Case PlatformID.Win32Windows
                ' An Exit Select inside these inner cases leaves only the inner Select; the outer
                ' Exit Select then ends the platform case.
                Select Case Environment.OSVersion.Version.Minor
                    Case 0

                        strOS = "Win95"

                        Exit Select

                    Case 10

                        strOS = "Win98"

                        Exit Select

                    Case 90

                        strOS = "WinME"

                        Exit Select

                    Case Else

                        strOS = "Unknown"

                        Exit Select
                End Select
                Exit Select

            Case PlatformID.Win32NT
                Select Case Environment.OSVersion.Version.Major
                    Case 3

                        strOS = "NT 3.51"

                        Exit Select

                    Case 4

                        strOS = "NT 4.0"

                        Exit Select

                    Case 5
                        ' NT 5 with a minor version above 2 matches no case and leaves strOS at
                        ' String.Empty, as do platforms not listed here.
                        Select Case Environment.OSVersion.Version.Minor
                            Case 0

                                strOS = "Win2000"

                                Exit Select

                            Case 1

                                strOS = "WinXP"

                                Exit Select

                            Case 2

                                strOS = "Win2003"

                                Exit Select
                        End Select
                        Exit Select

                    Case 6

                        strOS = "Vista/Win2008Server"

                        Exit Select

                    Case Else

                        strOS = "Unknown"

                        Exit Select
                End Select
                Exit Select

            Case PlatformID.WinCE

                strOS = "Win CE"

                Exit Select
        End Select

        Return strOS

    End Function

#End Region

End Class
