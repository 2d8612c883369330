' Provides a caption pane for editing a refund's reason code, four reason lines and three
' additional recipient IDs, writing each edited control straight back into refund and header
' objects supplied by the host. The host hands in the refund, header, update and declaration-rule
' objects plus the reason list sources through the write-only properties, then calls
' Bind_Controls. Bind_Controls fills the reason combo, copies object values into the controls and
' asks the rule object to evaluate field states. Each Validated handler writes one control's value
' back to its object, and failures are shown and logged rather than rethrown. The rule object
' reports state changes as "Field=Tag" strings, which State_Change parses to change the matching
' control's state.
Option Strict On
Option Explicit On
Imports CalnoRix.Utilities
Imports QuareVel

Partial Public Class Update02A
    Inherits CalnoRix.Windows.Control.Base.PaneCaption
    ''' <summary>
    ''' Read once per instance. The XML file name is appended by plain concatenation in
    ''' cmbReason_Validated, so the lookup only resolves if this value ends with a path separator.
    ''' </summary>
    Private mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory()
    ''' <summary>
    ''' Declared WithEvents so State_Change receives its StateChange events; assigning a new object
    ''' through the DeclarationField property detaches the old one and attaches the new one. Several
    ''' methods skip it when Nothing, but cmbReason_Validated does not.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    ''' <summary>
    ''' Source and target of the reason code and the four reason lines; it comes from the
    ''' constructor or PermitRefund and must be set before Bind_Controls.
    ''' </summary>
    Private mobjRefund As UC.Refund
    ''' <summary>
    ''' Source and target of the three additional recipient IDs and the declaration flag.
    ''' </summary>
    Private mobjHeader As UC.Header
    ''' <summary>
    ''' Read only for its UpdateIndicatorCode in Check_State_Fields, so it must be set before
    ''' Bind_Controls runs.
    ''' </summary>
    Private mobjUpdate As UC.Update
    ''' <summary>
    ''' Optional table source for the reason combo, assigned after the string array only when it is
    ''' not Nothing.
    ''' </summary>
    Private mtblReason As DataTable = Nothing
    ''' <summary>
    ''' String array source for the reason combo, used with the FromArray loading type.
    ''' </summary>
    Private mastrReason() As String
    Private mbolListLoaded As Boolean = False
    ''' <summary>
    ''' Written only by the mark-complete checkbox handlers and exposed through
    ''' MarkCompleteIndicator; stays False until one of them runs.
    ''' </summary>
    Private mbolMarkCompleteIndicator As Boolean = False

#Region "Constructor"
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Keeps the supplied refund object; the header, update and rule objects still have to be set
    ''' through the properties before binding.
    ''' </summary>
    Public Sub New(ByRef objRefund As UC.Refund)
        MyBase.New()
        InitializeComponent()
        Me.mobjRefund = objRefund
    End Sub
#End Region

#Region "Property"
    Public WriteOnly Property PermitHeader() As UC.Header
        Set(ByVal Value As UC.Header)
            mobjHeader = Value
        End Set
    End Property
    Public WriteOnly Property PermitRefund() As UC.Refund
        Set(ByVal Value As UC.Refund)
            mobjRefund = Value
        End Set
    End Property
    Public WriteOnly Property PermitUpdate() As UC.Update
        Set(ByVal Value As UC.Update)
            mobjUpdate = Value
        End Set
    End Property

    Public WriteOnly Property ReasonDataTable() As DataTable
        Set(ByVal Value As DataTable)
            Me.mtblReason = Value
        End Set
    End Property
    Public WriteOnly Property ReasonDataString() As String()
        Set(ByVal Value As String())
            Me.mastrReason = Value
        End Set
    End Property
    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal Value As Global.QuareVel.Business.Rules.DeclarationField)
            Me.mobjDeclarationField = Value
        End Set
    End Property
    Public ReadOnly Property MarkCompleteIndicator() As Boolean
        Get

            Return mbolMarkCompleteIndicator
        End Get
    End Property

#End Region


#Region "method"
    Private Sub Update02_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
    ''' <summary>
    ''' Clears the selection and items first so a repeated bind starts from an empty list. The array
    ''' is always assigned, even when Nothing, and the table only when present.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            cmbReason.SelectedIndex = -1
            cmbReason.Items.Clear()

            cmbReason.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.FromArray
            cmbReason.SourceDataString = mastrReason
            If mtblReason Is Nothing = False Then
                cmbReason.SourceDataTable = mtblReason
            End If
            mbolListLoaded = True
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub Init_State()
        Try
            'Determine current state at start... 
            Check_State_Fields()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Pushes the current update indicator code and refund reason code into the rule object so it
    ''' can re-evaluate field states; any StateChange events it raises arrive in State_Change.
    ''' mobjUpdate must be set even when the rule object is Nothing, because its code is read before
    ''' that check.
    ''' </summary>
    Public Sub Check_State_Fields()
        If mobjUpdate.UpdateIndicatorCode Is Nothing Then
        End If
        If mobjDeclarationField Is Nothing = False Then
            mobjDeclarationField.ChangeStateRefundReasonCodeRule01(mobjUpdate.UpdateIndicatorCode)
            mobjDeclarationField.ChangeStateRefundReasonDescriptionRule01(mobjRefund.ReasonCode)
        End If
    End Sub
    ''' <summary>
    ''' Order matters: the list is loaded before the combo text is set, and the combo's Validated
    ''' handler is called directly so the description and rule state follow the bound code without
    ''' waiting for the user to leave the combo. Any failure is rethrown to the caller, unlike in
    ''' the event handlers.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            Load_List_Choices()

            cmbReason.Text = Me.mobjRefund.ReasonCode
            cmbReason_Validated(cmbReason, EventArgs.Empty)
            txtAdditionalRecipientID1.Text = mobjHeader.AdditionalRecipientID1
            txtAdditionalRecipientID2.Text = mobjHeader.AdditionalRecipientID2
            txtAdditionalRecipientID3.Text = mobjHeader.AdditionalRecipientID3
            txtReason1.Text = Me.mobjRefund.Reason1
            txtReason2.Text = Me.mobjRefund.Reason2
            txtReason3.Text = Me.mobjRefund.Reason3
            txtReason4.Text = Me.mobjRefund.Reason4

            ' Runs last so the rules see the reason code and texts already bound into the
            ' controls.
            Init_State()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Event"
    ''' <summary>
    ''' Copies the chosen code into the refund first, then looks up its description in
    ''' ReasonForRefund.xml for txtReason and lets the rule object re-evaluate the description
    ''' field. If the rule object is Nothing, that last call throws after the code and description
    ''' are already updated, so the refund keeps the new code while the error is shown and logged.
    ''' </summary>
    Private Sub cmbReason_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbReason.Validated
        Dim cboSender As CalnoRix.Windows.Control.Base.CalnoRixComboBox
        cboSender = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim clsHelper As New CalnoRixData()
        Dim strReasonDesc As String = ""
        Try
            mobjRefund.ReasonCode = cboSender.Text
            strReasonDesc = clsHelper.GetDescription(cboSender.Text, mstrXMLPath + "ReasonForRefund.xml", Nothing, 1)
            txtReason.Text = strReasonDesc
            mobjDeclarationField.ChangeStateRefundReasonDescriptionRule01(cboSender.Text)
            strReasonDesc = Nothing
            clsHelper = Nothing
        Catch ex As Exception
            ' Error pattern shared by every handler here: tell the user, write a local log entry
            ' only when the current Windows user is an administrator, and always record the
            ' exception in the error database. Nothing is rethrown.
            MessageBox.Show("Reason: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes the first additional recipient ID back to the header once the box has validated; the
    ''' next two handlers do the same for IDs 2 and 3.
    ''' </summary>
    Private Sub txtAdditionalRecipientID1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAdditionalRecipientID1.Validated
        Dim txtSender As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        txtSender = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)
        Try
            mobjHeader.AdditionalRecipientID1 = txtSender.Text
        Catch ex As Exception
            MessageBox.Show("Additional Recipient ID 1: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtAdditionalRecipientID2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAdditionalRecipientID2.Validated
        Dim txtSender As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        txtSender = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)
        Try
            mobjHeader.AdditionalRecipientID2 = txtSender.Text
        Catch ex As Exception
            MessageBox.Show("Additional Recipient ID 2: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtAdditionalRecipientID3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAdditionalRecipientID3.Validated
        Dim txtSender As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        txtSender = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)
        Try
            mobjHeader.AdditionalRecipientID3 = txtSender.Text
        Catch ex As Exception
            MessageBox.Show("Additional Recipient ID 3: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtReason1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReason1.Validated
        Dim txtSender As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        txtSender = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)
        Try
            mobjRefund.Reason1 = txtSender.Text
        Catch ex As Exception
            MessageBox.Show("Reason 1: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtReason2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReason2.Validated
        Dim txtSender As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        txtSender = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)
        Try
            mobjRefund.Reason2 = txtSender.Text
        Catch ex As Exception
            MessageBox.Show("Reason 2: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtReason3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReason3.Validated
        Dim txtSender As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        txtSender = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)
        Try
            mobjRefund.Reason3 = txtSender.Text
        Catch ex As Exception
            MessageBox.Show("Reason 3: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtReason4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReason4.Validated
        Dim txtSender As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        txtSender = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)
        Try
            mobjRefund.Reason4 = txtSender.Text
        Catch ex As Exception
            MessageBox.Show("Reason 4: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the declaration confirmation on the header and, when a rule object is present, passes
    ''' the checked state to its ChangeStateSaveItem. Identical to the Validated handler below, so
    ''' running both for one change repeats the same writes.
    ''' </summary>
    Private Sub cbxConfirmDeclaration_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim cbxSender As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        cbxSender = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixCheckBox)
        Try
            mobjHeader.DeclarationIndicator = cbxSender.Checked
            If mobjDeclarationField Is Nothing = False Then
                mobjDeclarationField.ChangeStateSaveItem(cbxSender.Checked)
            End If
        Catch ex As Exception
            MessageBox.Show("Confirm Declaration: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub cbxConfirmDeclaration_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim cbxSender As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        cbxSender = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixCheckBox)
        Try
            mobjHeader.DeclarationIndicator = cbxSender.Checked
            If mobjDeclarationField Is Nothing = False Then
                mobjDeclarationField.ChangeStateSaveItem(cbxSender.Checked)
            End If
        Catch ex As Exception
            MessageBox.Show("Confirm Declaration: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only records the checkbox state locally; the host reads it back through
    ''' MarkCompleteIndicator. The Validated variant below writes the same value.
    ''' </summary>
    Private Sub cbxMarkCompleteIndicator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim cbxSender As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        cbxSender = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixCheckBox)
        Try
            mbolMarkCompleteIndicator = cbxSender.Checked
        Catch ex As Exception
            MessageBox.Show("Mark Complete: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub cbxMarkCompleteIndicator_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim cbxSender As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        cbxSender = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixCheckBox)
        Try
            mbolMarkCompleteIndicator = cbxSender.Checked
        Catch ex As Exception
            MessageBox.Show("Mark Complete: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The sender is the event string itself: a field name, an equals sign, then an optional tag.
    ''' For "RefundReasonCode=Mark", InStr finds the equals sign at 1-based position 17, so
    ''' Substring(17) gives the tag "Mark" and Substring(0, 16) gives "RefundReasonCode".
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        'Write logic here to disable/enable fields
        Dim strEventstring, strFieldname, strOptionalTag As String

        Try
            strEventstring = CStr(sender)

            strFieldname = ""
            strOptionalTag = ""
            ' A blank or Nothing string leaves both parts empty, so no case matches. A non-blank
            ' string without an equals sign makes InStr return 0, so the length passed to
            ' Substring becomes -1 and it throws; the catch below reports it.
            If Len(Trim(strEventstring)) > 0 Then
                strOptionalTag = strEventstring.Substring(InStr(1, strEventstring, "=")) 'Only if you need to use option passed int he event string eg. Mark or Value
                strFieldname = strEventstring.Substring(0, InStr(1, strEventstring, "=") - 1)
            End If

            ' Unknown field names fall through with no effect. The description state is applied to
            ' the first reason line box only, not to the other three.
            Select Case strFieldname

                Case "RefundReasonCode"
                    Field.ChangeState(Me.cmbReason, strOptionalTag)
                Case "RefundReasonDescription"
                    Field.ChangeState(Me.txtReason1, strOptionalTag)

            End Select

            strOptionalTag = Nothing
            strFieldname = Nothing
            strEventstring = Nothing


        Catch ex As Exception
            ' Same reporting pattern as the field handlers, so a malformed event string never
            ' reaches the rule object that raised it.
            MessageBox.Show("TradEConnect Error at Update02A-StateChange : " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)

        End Try

    End Sub

#End Region


End Class
