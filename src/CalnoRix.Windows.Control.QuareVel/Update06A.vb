' Shows the refund totals pane of a declaration update screen. Bind_Controls copies the GST,
' excise duty and customs duty refund totals from the Items object into the Summary object and
' into three numeric text boxes. When the user leaves a box, its Validated handler writes the text
' back to Summary and reformats it. Checkbox handlers pass the confirm-declaration state to Header
' and to the DeclarationField, whose StateChange event sends back "name=value" strings that change
' the state of the matching text box. The host supplies Summary, Header, Items and the two field
' objects through the constructor or the write-only properties before Bind_Controls runs.
Imports QuareVel.UC
Imports QuareVel.Business.Rules
Imports TradEConnectDC
Imports TradEConnectUC
Imports CalnoRix.Utilities

Public Class Update06A
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region "Class level variables declarations"
    ''' <summary>
    ''' Source of the three refund totals read in Bind_Controls. Only PermitItems sets it, so it
    ''' must be assigned before binding.
    ''' </summary>
    Private mobjItems As Global.QuareVel.UC.Items
    ''' <summary>
    ''' Receives both the computed totals and the user's edited values. The host holds the same
    ''' object, so it sees these changes.
    ''' </summary>
    Private mobjSummary As Global.QuareVel.UC.Summary
    Private mobjHeader As Global.QuareVel.UC.Header
    ''' <summary>
    ''' Declared WithEvents so State_Change handles its StateChange event. Assigning a new object
    ''' through the DeclarationField property moves the handler to that object.
    ''' </summary>
    Private WithEvents mobjDeclarationField As DeclarationField
    ''' <summary>
    ''' Declared WithEvents so Value_Changed handles its ValueChanged event. The handler follows
    ''' whatever object the DeclarationFieldChanged property assigns.
    ''' </summary>
    Private WithEvents mobjDeclarationFieldChanged As DeclarationFieldChanged
    ''' <summary>
    ''' Set to True by Load_List_Choices each time Bind_Controls runs.
    ''' </summary>
    Private mbolListLoaded As Boolean = False
    ''' <summary>
    ''' Holds the last checked state of the mark-complete checkbox. Its Click and Validated handlers
    ''' both write it.
    ''' </summary>
    Private mbolMarkCompleteIndicator As Boolean = False
    Private mbolConfirmDeclaration As Boolean

#End Region

#Region "Class constructor"
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Keeps the Summary and Header references passed in. Items is not among them and has to come
    ''' from PermitItems before Bind_Controls.
    ''' </summary>
    Public Sub New(ByRef objSummary As Global.QuareVel.UC.Summary, ByRef objHeader As Global.QuareVel.UC.Header)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        mobjSummary = objSummary

        mobjHeader = objHeader

    End Sub
#End Region

#Region "Properties"
    Public WriteOnly Property PermitHeader() As Global.QuareVel.UC.Header
        Set(ByVal Value As Global.QuareVel.UC.Header)
            mobjHeader = Value
        End Set
    End Property

    Public WriteOnly Property PermitItems() As Global.QuareVel.UC.Items
        Set(ByVal Value As Global.QuareVel.UC.Items)
            mobjItems = Value
        End Set
    End Property

    Public WriteOnly Property PermitSummary() As Global.QuareVel.UC.Summary
        Set(ByVal Value As Global.QuareVel.UC.Summary)
            mobjSummary = Value
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As DeclarationField
        Set(ByVal Value As DeclarationField)
            mobjDeclarationField = Value
        End Set
    End Property

    Public WriteOnly Property DeclarationFieldChanged() As DeclarationFieldChanged
        Set(ByVal Value As DeclarationFieldChanged)
            mobjDeclarationFieldChanged = Value
        End Set
    End Property


#End Region

#Region "Methods"
    Private Sub Update06_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub Load_List_Choices()
        mbolListLoaded = True
    End Sub

    Private Sub Init_State()

    End Sub

    'This method will bind the information from the data controls to selected as required
    Public Sub Bind_Controls()
        Try

            Load_List_Choices()


            ' Each total is first stored on Summary and then shown from Summary with two decimals.
            ' The # placeholders drop leading zeros, so 1234.5 shows as 1234.50 and 0 shows as
            ' .00.
            mobjSummary.TotalGoodsServicesTaxRefundAmount = mobjItems.TotalGSTRefundAmount()
            Me.txtTotalGSTRefundAmount.Text = Format(mobjSummary.TotalGoodsServicesTaxRefundAmount, "#############.00")

            mobjSummary.TotalExciseDutyRefundAmount = mobjItems.TotalExciseDutyRefundAmount()
            Me.txtTotalExerciseDutyRefundAmount.Text = Format(mobjSummary.TotalExciseDutyRefundAmount, "#############.00")

            mobjSummary.TotalCustomsDutyRefundAmount = mobjItems.TotalCustomsDutyRefundAmount()
            Me.txtTotalCustomDutyRefundAmount.Text = Format(mobjSummary.TotalCustomsDutyRefundAmount, "#############.00")

            Init_State()


        Catch ex As Exception
            ' Any failure is passed back to the caller rather than shown here. This includes Items
            ' or Summary not having been set.
            Throw ex
        End Try
    End Sub

    Private Sub txtTotalExerciseDutyRefundAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotalExerciseDutyRefundAmount.Validated
        Dim objControl As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox

        objControl = sender

        Try
            ' The raw text is assigned to Summary before it is checked, so a blank box still
            ' reaches Summary. Only non-blank text is reformatted, to four decimals, so 12.5
            ' becomes 12.5000.
            mobjSummary.TotalExciseDutyRefundAmount = objControl.Text
            If Len(objControl.Text.Trim) <> 0 Then
                Me.txtTotalExerciseDutyRefundAmount.Text = Format(CDbl(objControl.Text), "###########.0000")
            End If

        Catch ex As Exception
            ' Text that cannot be converted ends here. The user sees a message, administrators
            ' also get LogNoPrompt, and every case is written to ErrorDatabase.
            MessageBox.Show("Total Exercise Duty Refund Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try

    End Sub

    Private Sub txtTotalCustomDutyRefundAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotalCustomDutyRefundAmount.Validated
        Dim objControl As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox

        objControl = sender

        Try
            ' Follows the same steps as the excise handler: store the raw text, then reformat
            ' non-blank text to four decimals.
            mobjSummary.TotalCustomsDutyRefundAmount = objControl.Text
            If Len(objControl.Text.Trim) <> 0 Then
                Me.txtTotalCustomDutyRefundAmount.Text = Format(CDbl(objControl.Text), "###########.0000")
            End If

        Catch ex As Exception
            MessageBox.Show("Total Custom Duty Refund Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try

    End Sub

    Private Sub txtTotalGSTRefundAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotalGSTRefundAmount.Validated
        Dim objControl As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox

        objControl = sender

        Try
            ' Follows the same steps as the other two amount handlers, with the same error path.
            mobjSummary.TotalGoodsServicesTaxRefundAmount = objControl.Text
            If Len(objControl.Text.Trim) <> 0 Then
                Me.txtTotalGSTRefundAmount.Text = Format(CDbl(objControl.Text), "###########.0000")
            End If

        Catch ex As Exception
            MessageBox.Show("Total Custom Duty Refund Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try

    End Sub

    Private Sub cbxConfirmDeclaration_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objControl As CalnoRix.Windows.Control.Base.CalnoRixCheckBox

        objControl = sender

        Try
            ' The header indicator is set first, so it changes even when no DeclarationField has
            ' been supplied.
            mobjHeader.DeclarationIndicator = objControl.Checked
            If Not mobjDeclarationField Is Nothing Then
                mobjDeclarationField.ChangeStateSaveItem(objControl.Checked)
            End If

        Catch ex As Exception
            MessageBox.Show("Confirm Declaration: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cbxConfirmDeclaration_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objControl As CalnoRix.Windows.Control.Base.CalnoRixCheckBox

        objControl = sender

        Try
            ' Repeats the Click logic, so the header and the field match the checkbox once focus
            ' leaves it as well.
            mobjHeader.DeclarationIndicator = objControl.Checked
            If Not mobjDeclarationField Is Nothing Then
                mobjDeclarationField.ChangeStateSaveItem(objControl.Checked)
            End If

        Catch ex As Exception
            MessageBox.Show("Confirm Declaration: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try

    End Sub

    Private Sub cbxMarkCompleteIndicator_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objControl As CalnoRix.Windows.Control.Base.CalnoRixCheckBox

        objControl = sender

        Try
            ' Only the local flag changes here. Header and the field objects are not touched.
            mbolMarkCompleteIndicator = objControl.Checked

        Catch ex As Exception
            MessageBox.Show("Mark Complete: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cbxMarkCompleteIndicator_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objControl As CalnoRix.Windows.Control.Base.CalnoRixCheckBox

        objControl = sender

        Try
            mbolMarkCompleteIndicator = objControl.Checked

        Catch ex As Exception
            MessageBox.Show("Mark Complete: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Dim strItemName As String, s As String, strValue As String

        Try
            ' The event passes its "name=value" text as the sender object, and this line converts
            ' it to a string.
            s = sender
            strItemName = ""
            strValue = ""

            If Len(Trim(s)) > 0 Then
                ' InStr is 1-based, so its result indexes the character just after "=" in the
                ' 0-based Substring. For "TotalCustomDutyRefundAmount=X", InStr gives 28 and
                ' Substring(28) gives "X".
                strValue = s.Substring(InStr(1, s, "=", CompareMethod.Binary))
                ' The same position minus one is the name length, 27 here. With no "=" InStr
                ' returns 0, so the length becomes -1, Substring throws, and the Catch block
                ' reports and logs it.
                strItemName = s.Substring(0, InStr(1, s, "=", CompareMethod.Binary) - 1)
            End If

            ' Names that match no case are ignored. Only the GST box is also disabled after its
            ' state changes; the other two boxes keep their enabled state.
            Select Case strItemName
                Case "TotalGoodsAndServicesRefundAmount"
                    Field.ChangeState(txtTotalGSTRefundAmount, strValue)
                    txtTotalGSTRefundAmount.Enabled = False
                Case "TotalExerciseDutyRefundAmount"
                    Field.ChangeState(txtTotalExerciseDutyRefundAmount, strValue)
                Case "TotalCustomDutyRefundAmount"
                    Field.ChangeState(txtTotalCustomDutyRefundAmount, strValue)
            End Select

            strValue = Nothing
            strItemName = Nothing

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Update01-State_Change: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub Value_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationFieldChanged.ValueChanged
        Try
            Dim s As String = sender
            Dim strItemName As String = ""
            Dim strValue As String = ""

            If Len(Trim(s)) > 0 Then
                ' Splits the sender text at the first "=" the same way State_Change does. Text
                ' without "=" raises the same exception, which is shown and logged below.
                strValue = s.Substring(InStr(1, s, "=", CompareMethod.Binary))
                strItemName = s.Substring(0, InStr(1, s, "=", CompareMethod.Binary) - 1)
            End If

            strValue = Nothing
            strItemName = Nothing

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Update06-Value_Changed: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

#End Region

End Class
