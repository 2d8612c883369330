' Edits the four in/out MAWBOUCROBL and HAWBHUCRHBL reference numbers of one item through text
' boxes bound to an item BindingSource. The host first pushes in the header, parties, transports,
' rule objects and binding source through the write-only properties, then calls Bind_Controls,
' which picks the current item, fills and binds the boxes, and runs Check_State_Fields. That
' method asks the DeclarationField rule object to recompute the field states. The rule objects
' answer through their StateChange and ValueChanged events, each carrying a "name=value" string
' that State_Change and Value_Changed route to one text box or label. The Validated handlers write
' non-blank text back to the current item.
Imports System.Windows.Forms
Imports CalnoRix.Windows.Control.Base

Public Class Item03
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    ''' <summary>
    ''' Once mobjDeclarationField is set, Check_State_Fields needs mobjHeader and mobjTransports set
    ''' as well, because its rule calls read from them without testing for Nothing.
    ''' </summary>
    Private mobjHeader As Global.QuareVel.UC.Header
    ''' <summary>
    ''' The item being edited; Bind_Controls replaces it with the binding source's Current, and the
    ''' Validated handlers write into it.
    ''' </summary>
    Private mobjCurrentItem As Global.QuareVel.UC.Item
    Private mobjTransports As Global.QuareVel.UC.Transports
    Private mobjParties As Global.QuareVel.UC.Parties
    ''' <summary>
    ''' Bind_Controls reads this when no source is passed to it, so it must be set by the property
    ''' or by that parameter before the first call.
    ''' </summary>
    Private mbsItems As BindingSource

    ''' <summary>
    ''' Declared WithEvents so State_Change and Value_Changed attach to whatever object the matching
    ''' property assigns, and detach from the object it replaces.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    Private WithEvents mobjDeclarationFieldChanged As Global.QuareVel.Business.Rules.DeclarationFieldChanged

    ''' <summary>
    ''' Set to True by Load_List_Choices, which Bind_Controls calls each time.
    ''' </summary>
    Private mbolListLoaded As Boolean = False
    Private mbolItemCompleted As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' ByRef only lets the caller's variable be reassigned; the field keeps the reference it is
    ''' given, and Bind_Controls overwrites it whenever the binding source has items.
    ''' </summary>
    Public Sub New(ByRef objItem As Global.QuareVel.UC.Item)
        InitializeComponent()
        mobjCurrentItem = objItem
    End Sub

    Public WriteOnly Property PermitHeader() As Global.QuareVel.UC.Header
        Set(ByVal value As Global.QuareVel.UC.Header)
            mobjHeader = value
        End Set
    End Property

    ''' <summary>
    ''' The only readable collaborator, so the host can read back the item that Bind_Controls took
    ''' from the binding source.
    ''' </summary>
    Public Property PermitCurrentItem() As Global.QuareVel.UC.Item
        Get
            PermitCurrentItem = mobjCurrentItem
        End Get
        Set(ByVal value As Global.QuareVel.UC.Item)
            mobjCurrentItem = value
        End Set
    End Property

    Public WriteOnly Property PermitParties() As Global.QuareVel.UC.Parties
        Set(ByVal value As Global.QuareVel.UC.Parties)
            mobjParties = value
        End Set
    End Property

    Public WriteOnly Property PermitTransports() As Global.QuareVel.UC.Transports
        Set(ByVal value As Global.QuareVel.UC.Transports)
            mobjTransports = value
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property

    Public WriteOnly Property DeclarationFieldChanged() As Global.QuareVel.Business.Rules.DeclarationFieldChanged
        Set(ByVal value As Global.QuareVel.Business.Rules.DeclarationFieldChanged)
            mobjDeclarationFieldChanged = value
        End Set
    End Property

    Public WriteOnly Property ItemsBindingSource() As BindingSource
        Set(ByVal value As BindingSource)
            mbsItems = value
        End Set
    End Property

    Public WriteOnly Property ItemCompleted() As Boolean
        Set(ByVal value As Boolean)
            mbolItemCompleted = value
        End Set
    End Property

    Private Sub Item03_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Load_List_Choices()
        Try
            mbolListLoaded = True

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub Init_State()

        Check_State_Fields()

    End Sub

    ''' <summary>
    ''' Does nothing while mobjDeclarationField is Nothing. A missing transports, parties or current
    ''' item leaves its local at the default (False, False, False, 0), so, for example, an item
    ''' without a current record is passed to the HAWB rules as number 0. Public, so the host can
    ''' rerun it after a change made on another pane.
    ''' </summary>
    Public Sub Check_State_Fields()

        Dim bolIsInTransport As Boolean = False
        Dim bolIsOutTransport As Boolean = False
        Dim bolItemWithFreightForwarder As Boolean = False
        Dim intItemNumber As Integer = 0

        If Not (mobjDeclarationField Is Nothing) Then
            If Not (mobjTransports Is Nothing) Then
                bolIsInTransport = mobjTransports.IsInTransAirSea()
                bolIsOutTransport = mobjTransports.IsOuTransAirSea()
            End If
            If Not (mobjParties Is Nothing) Then
                bolItemWithFreightForwarder = mobjParties.IsWithFreightForwarder()
            End If
            If Not (mobjCurrentItem Is Nothing) Then
                intItemNumber = mobjCurrentItem.SequenceNumber
            End If

            ' The two MAWB rules take the in/out transport mode, and the two HAWB rules take the
            ' air/sea flag, the forwarder flag and the item number. Any state they raise comes
            ' back through State_Change.
            mobjDeclarationField.ChangeStateItemInMAWBOUCROBLNumberRule01(mobjHeader.MessageType, mobjHeader.DeclarationType, mobjTransports.InTransportMode())
            mobjDeclarationField.ChangeStateItemOuMAWBOUCROBLNumberRule01(mobjHeader.MessageType, mobjHeader.DeclarationType, mobjTransports.OutTransportMode())
            mobjDeclarationField.ChangeStateItemInHAWBHUCRHBLNumberRule01(mobjHeader.MessageType, bolIsInTransport, bolItemWithFreightForwarder, intItemNumber)
            mobjDeclarationField.ChangeStateItemOuHAWBHUCRHBLNumberRule01(mobjHeader.MessageType, bolIsOutTransport, bolItemWithFreightForwarder, intItemNumber)

        End If

    End Sub

    ''' <summary>
    ''' Passing a source replaces the stored one; passing none reuses the source set earlier. Each
    ''' binding is added only when its box has no bindings yet, so a repeat call adds no duplicate
    ''' binding, but the boxes stay bound to the first source even if a later call passes another
    ''' one.
    ''' </summary>
    Public Sub Bind_Controls(Optional ByRef bsItems As BindingSource = Nothing)
        Try
            Load_List_Choices()
            If Not bsItems Is Nothing Then
                mbsItems = bsItems
            End If

            ' On an empty source, Current is Nothing, so the boxes and mobjCurrentItem keep their
            ' old contents, while the bindings below are still added. DirectCast throws if Current
            ' is not an Item, and the Catch rethrows it to the caller.
            If mbsItems.Count <> 0 Then
                mobjCurrentItem = DirectCast(mbsItems.Current, Global.QuareVel.UC.Item)

                txtInHAWBHUCRHBLNumber.Text = mobjCurrentItem.InHAWBHUCRHBLNumber
                txtInMAWBOUCROBLNumber.Text = mobjCurrentItem.InMAWBOUCROBLNumber
                txtOutHAWBHUCRHBLNumber.Text = mobjCurrentItem.OutHAWBHUCRHBLNumber
                txtOutMAWBOUCROBLNumber.Text = mobjCurrentItem.OutMAWBOUCROBLNumber

            End If

            If txtInMAWBOUCROBLNumber.DataBindings.Count = 0 Then
                ' With formatting enabled and OnValidation mode, the box writes back to the source
                ' only when it validates, which is the same moment the Validated handler copies
                ' the text into mobjCurrentItem.
                txtInMAWBOUCROBLNumber.DataBindings.Add(New Binding("Text", mbsItems, "InMAWBOUCROBLNumber", True, DataSourceUpdateMode.OnValidation))
            End If

            If txtInHAWBHUCRHBLNumber.DataBindings.Count = 0 Then
                txtInHAWBHUCRHBLNumber.DataBindings.Add(New Binding("Text", mbsItems, "InHAWBHUCRHBLNumber", True, DataSourceUpdateMode.OnValidation))
            End If

            If txtOutMAWBOUCROBLNumber.DataBindings.Count = 0 Then
                txtOutMAWBOUCROBLNumber.DataBindings.Add(New Binding("Text", mbsItems, "OutMAWBOUCROBLNumber", True, DataSourceUpdateMode.OnValidation))
            End If

            If txtOutHAWBHUCRHBLNumber.DataBindings.Count = 0 Then
                txtOutHAWBHUCRHBLNumber.DataBindings.Add(New Binding("Text", mbsItems, "OutHAWBHUCRHBLNumber", True, DataSourceUpdateMode.OnValidation))
            End If

            ' Runs after the current item is chosen, so the HAWB rules receive that item's
            ' SequenceNumber.
            Init_State()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#Region "Events triggered by changes in data state"

    ''' <summary>
    ''' Len returns an Integer that VB converts to Boolean, so only text that is non-empty after
    ''' trimming is stored. Blank or whitespace-only input leaves the item's old value, and
    ''' non-blank text is stored untrimmed. The inbound air/sea flag then drives
    ''' ChangeStateFreightPartyRule03, which needs mobjTransports to be set.
    ''' </summary>
    Private Sub txtInHAWBHUCRHBLNumber_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtInHAWBHUCRHBLNumber.Validated
        Dim ctlTextBox As Base.CalnoRixTextBox = DirectCast(sender, Base.CalnoRixTextBox)
        Try
            If Not mobjCurrentItem Is Nothing Then
                If Len(ctlTextBox.Text.Trim()) Then
                    mobjCurrentItem.InHAWBHUCRHBLNumber = ctlTextBox.Text
                    If Not mobjDeclarationField Is Nothing Then
                        mobjDeclarationField.ChangeStateFreightPartyRule03(mobjTransports.IsInTransAirSea(), ctlTextBox.Text, "", "")
                    End If
                End If
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data : In HAWB/HUCR/HBL Number", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("In HAWBHUCRHBL Number: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the HAWB handler, but without the freight party rule call.
    ''' </summary>
    Private Sub txtInMAWBOUCROBLNumber_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtInMAWBOUCROBLNumber.Validated
        Dim ctlTextBox As Base.CalnoRixTextBox = DirectCast(sender, Base.CalnoRixTextBox)
        Try
            If Not mobjCurrentItem Is Nothing Then
                If Len(ctlTextBox.Text.Trim()) Then
                    mobjCurrentItem.InMAWBOUCROBLNumber = ctlTextBox.Text
                End If
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data : In MAWB/OUCR/BL Number", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("In MAWBOUCROBL Number: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the inbound HAWB handler, using the outbound air/sea flag for
    ''' ChangeStateFreightPartyRule03.
    ''' </summary>
    Private Sub txtOutHAWBHUCRHBLNumber_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOutHAWBHUCRHBLNumber.Validated
        Dim ctlTextBox As Base.CalnoRixTextBox = DirectCast(sender, Base.CalnoRixTextBox)
        Try
            If Not mobjCurrentItem Is Nothing Then
                If Len(ctlTextBox.Text.Trim()) Then
                    mobjCurrentItem.OutHAWBHUCRHBLNumber = ctlTextBox.Text
                    If Not mobjDeclarationField Is Nothing Then
                        mobjDeclarationField.ChangeStateFreightPartyRule03(mobjTransports.IsOuTransAirSea(), ctlTextBox.Text, "", "")
                    End If
                End If
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data : Out HAWB/HUCR/HBL Number", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Out HAWBHUCRHBL Number: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the inbound MAWB handler for the outbound number; no rule object is called.
    ''' </summary>
    Private Sub txtOutMAWBOUCROBLNumber_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOutMAWBOUCROBLNumber.Validated
        Dim ctlTextBox As Base.CalnoRixTextBox = DirectCast(sender, Base.CalnoRixTextBox)
        Try
            If Not mobjCurrentItem Is Nothing Then
                If Len(ctlTextBox.Text.Trim()) Then
                    mobjCurrentItem.OutMAWBOUCROBLNumber = ctlTextBox.Text
                End If
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data : Out MAWB/OUCR/OBL Number", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Out MAWBOUCROBL Number: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The sender is a string of the form "field=state". InStr is 1-based while Substring is
    ''' 0-based, so for "ABC=x" InStr gives 4, Substring(4) gives "x" and Substring(0, 3) gives
    ''' "ABC". A string with no "=" makes InStr return 0, and Substring(0, -1) then throws, which
    ''' the Catch reports. A blank string leaves strObject empty, so no case matches.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Try
            Dim strMsg As String = CStr(sender)
            Dim strObject As String = ""
            Dim strStateName As String = ""

            If Len(Trim(strMsg)) > 0 Then
                strStateName = strMsg.Substring(InStr(1, strMsg, "="))
                strObject = strMsg.Substring(0, InStr(1, strMsg, "=") - 1)
            End If

            ' Field names not listed here are ignored, so states for fields outside this pane have
            ' no effect.
            Select Case (strObject)
                Case "ItemInMAWBOUCROBLNumber"
                    Field.ChangeState(txtInMAWBOUCROBLNumber, strStateName)
                Case "ItemOuMAWBOUCROBLNumber"
                    Field.ChangeState(txtOutMAWBOUCROBLNumber, strStateName)
                Case "ItemInHAWBHUCRHBLNumber"
                    Field.ChangeState(txtInHAWBHUCRHBLNumber, strStateName)
                Case "ItemOuHAWBHUCRHBLNumber"
                    Field.ChangeState(txtOutHAWBHUCRHBLNumber, strStateName)
            End Select

            strStateName = Nothing
            strObject = Nothing

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Item03-StateChange: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same "field=value" parsing as State_Change. Here the value after "=" becomes the
    ''' caption of the matching label instead of a state.
    ''' </summary>
    Private Sub Value_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationFieldChanged.ValueChanged
        Try
            Dim strMsg As String = CStr(sender)
            Dim strObject As String = ""
            Dim strNewValue As String = ""

            If Len(Trim(strMsg)) > 0 Then
                strNewValue = strMsg.Substring(InStr(1, strMsg, "="))
                strObject = strMsg.Substring(0, InStr(1, strMsg, "=") - 1)
            End If

            ' An unmatched name leaves all four labels unchanged.
            Select Case (strObject)
                Case "LabelItemInMAWBOUCROBLNumber"
                    lblInMAWBOUCROBLNumber.Text = strNewValue
                Case "LabelItemOuMAWBOUCROBLNumber"
                    lblOutMAWBOUCROBLNumber.Text = strNewValue
                Case "LabelItemInHAWBHUCRHBLNumber"
                    lblInHAWBHUCRHBLNumber.Text = strNewValue
                Case "LabelItemOuHAWBHUCRHBLNumber"
                    lbOutHAWBHUCRHBLNumber.Text = strNewValue
            End Select

            strNewValue = Nothing
            strObject = Nothing

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Item06-Value_Changed: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

#End Region
End Class
