' Edits the cancellation reason data for a permit: a reason-code combo whose description is looked
' up from an XML file, four free-text reason lines on a Refund, a declaration check box and a
' mark-complete check box. The caller sets the Header, the Refund and the reason list sources
' through the write-only properties or the constructor, then calls Bind_Controls to fill the combo
' and copy the current values in. After that, each Validated handler writes its control's value
' back into the same Header or Refund objects, so edits reach the caller's objects directly.
' Bind_Controls reads Header and Refund without null checks, so both must be set first.
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports QuareVel.UC
Imports QuareVel.Business.Rules
Public Class Update02B
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' The given Refund is kept as the object the reason text boxes write into. PermitRefund can
    ''' replace it later.
    ''' </summary>
    Sub New(ByRef objRefund As Refund)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjRefund = objRefund
    End Sub


    ''' <summary>
    ''' Read once per instance during field initialisation. cmbReason_Validated appends the file
    ''' name directly to this value, so it must already end with a path separator.
    ''' </summary>
    Dim mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory()
    ''' <summary>
    ''' WithEvents makes State_Change handle StateChange for whatever object is assigned here,
    ''' including one set later through the DeclarationField property.
    ''' </summary>
    Private WithEvents mobjDeclarationField As DeclarationField
    Private mobjRefund As Refund
    Private mobjHeader As Header
    ''' <summary>
    ''' Optional table source for cmbReason. Load_List_Choices applies it only when it is not
    ''' Nothing.
    ''' </summary>
    Private mtblReason As DataTable = Nothing
    Private mastrReason() As String
    ''' <summary>
    ''' Becomes True once Load_List_Choices has configured cmbReason.
    ''' </summary>
    Private mbolListLoaded As Boolean = False

    ''' <summary>
    ''' Changed only by the mark-complete check box handlers. Callers read it through
    ''' MarkCompleteIndicator.
    ''' </summary>
    Private mbolMarkCompleteIndicator As Boolean = False

    '''''' Property

    Public WriteOnly Property PermitHeader() As Header
        Set(ByVal Value As Header)
            mobjHeader = Value
        End Set
    End Property
    Public WriteOnly Property PermitRefund() As Refund
        Set(ByVal Value As Refund)
            mobjRefund = Value
        End Set
    End Property
    Public WriteOnly Property ReasonDataTable() As DataTable
        Set(ByVal Value As DataTable)
            mtblReason = Value
        End Set
    End Property
    Public WriteOnly Property ReasonDataString() As String()
        Set(ByVal value As String())
            mastrReason = value
        End Set
    End Property
    Public WriteOnly Property DeclarationField() As DeclarationField
        Set(ByVal value As DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property
    Public ReadOnly Property MarkCompleteIndicator() As Boolean
        Get
            Return mbolMarkCompleteIndicator
        End Get
    End Property

    ''''' Routine
    Private Sub Update02_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Resets and refills cmbReason from mastrReason, and from mtblReason when one was supplied.
    ''' Any failure is passed up to Bind_Controls' caller.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            With cmbReason
                ' Clearing the selection before the items means no old choice survives the reload.
                .SelectedIndex = -1
                .Items.Clear()
                .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.DaListaStringheCustom
                .SourceDataString = mastrReason
                If Not mtblReason Is Nothing Then
                    .SourceDataTable = mtblReason
                End If
                mbolListLoaded = True
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Callers use this after the properties are set. If either Header or Refund is still Nothing,
    ''' the resulting exception propagates, because this method rethrows rather than showing a
    ''' message.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            ' Loading combo
            Load_List_Choices()
            ' Inserting Values
            cmbReason.Text = mobjHeader.CancellationReasonCode
            ' Calling the handler directly fills txtReason with the description straight away,
            ' without waiting for focus to leave the combo. It also writes the same code back to
            ' the header.
            cmbReason_Validated(cmbReason, System.EventArgs.Empty)
            txtReason1.Text = mobjRefund.Reason1
            txtReason2.Text = mobjRefund.Reason2
            txtReason3.Text = mobjRefund.Reason3
            txtReason4.Text = mobjRefund.Reason4

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Copies the typed or selected code into the header, then shows the description that
    ''' CalnoRixData.GetDescription returns for that code from ReasonForCancellation.xml. Errors are
    ''' reported and logged here rather than rethrown, so this also runs safely when called from
    ''' Bind_Controls.
    ''' </summary>
    Private Sub cmbReason_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbReason.Validated
        Dim cmbTemp As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim objData As New CalnoRixData
        Dim strData As String = ""
        Try
            ' The header is updated before the lookup, so the code is kept even if the description
            ' lookup fails.
            mobjHeader.CancellationReasonCode = cmbTemp.Text
            strData = objData.GetDescription(cmbTemp.Text, mstrXMLPath & "ReasonForCancellation.xml", Nothing, 1)
            txtReason.Text = strData
            strData = Nothing
            objData = Nothing
        Catch ex As Exception
            MessageBox.Show("Reason: " & ex.Message & ". Error has been logged")
            ' Administrators get an extra log entry through CalnoRixExceptionEvent. Every user's
            ' error still goes to ErrorDatabase on the next line.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Each of the four reason boxes follows this pattern. On Validated, after focus leaves and
    ''' validation succeeds, the box's text is written to the matching Refund property.
    ''' </summary>
    Private Sub txtReason1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReason1.Validated
        Dim txtTemp As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)

        Try
            mobjRefund.Reason1 = txtTemp.Text
        Catch ex As Exception
            MessageBox.Show("Reason 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtReason2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReason2.Validated
        Dim txtTemp As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)

        Try
            mobjRefund.Reason2 = txtTemp.Text
        Catch ex As Exception
            MessageBox.Show("Reason 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtReason3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReason3.Validated
        Dim txtTemp As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)

        Try
            mobjRefund.Reason3 = txtTemp.Text
        Catch ex As Exception
            MessageBox.Show("Reason 3: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Private Sub txtReason4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReason4.Validated
        Dim txtTemp As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)

        Try
            mobjRefund.Reason4 = txtTemp.Text
        Catch ex As Exception
            MessageBox.Show("Reason 4: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cbxConfirmDeclaration_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The cast sits before the Try, so a sender that is not a CalnoRixCheckBox raises an error
        ' here that is neither shown nor logged.
        Dim chkTemp As CalnoRix.Windows.Control.Base.CalnoRixCheckBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixCheckBox)

        Try
            ' Both Click and Validated write the same checked state, so if both run, the header
            ' and the declaration field end up in the same state.
            mobjHeader.DeclarationIndicator = chkTemp.Checked

            ' The declaration field is optional. When none is assigned, only the header indicator
            ' changes.
            If Not mobjDeclarationField Is Nothing Then
                mobjDeclarationField.ChangeStateSaveItem(chkTemp.Checked)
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
        Dim chkTemp As CalnoRix.Windows.Control.Base.CalnoRixCheckBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixCheckBox)

        Try
            mobjHeader.DeclarationIndicator = chkTemp.Checked

            If Not mobjDeclarationField Is Nothing Then
                mobjDeclarationField.ChangeStateSaveItem(chkTemp.Checked)
            End If
        Catch ex As Exception
            MessageBox.Show("Confirm Declaration: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only the local flag changes here. Nothing in the header or refund is touched.
    ''' </summary>
    Private Sub cbxMarkCompleteIndicator_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim chkTemp As CalnoRix.Windows.Control.Base.CalnoRixCheckBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixCheckBox)

        Try
            mbolMarkCompleteIndicator = chkTemp.Checked
        Catch ex As Exception
            MessageBox.Show("Mark Complete: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cbxMarkCompleteIndicator_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim chkTemp As CalnoRix.Windows.Control.Base.CalnoRixCheckBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixCheckBox)

        Try
            mbolMarkCompleteIndicator = chkTemp.Checked
        Catch ex As Exception
            MessageBox.Show("Mark Complete: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Expects the sender to be a "name=value" string and splits it at the first "=". An empty or
    ''' blank string is skipped.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Try
            Dim strObject As String
            Dim strSender As String = CStr(sender)
            strObject = ""
            Dim strValue As String = ""

            If Len(Trim(strSender)) > 0 Then

                ' For "Field=1", InStr returns the 1-based position 6, so Substring(6) gives "1"
                ' and Substring(0, 5) gives "Field". With no "=", InStr returns 0, so the second
                ' Substring gets a length of -1 and throws, which the Catch below reports.
                strValue = strSender.Substring(InStr(1, strSender, "="))
                strObject = strSender.Substring(0, InStr(1, strSender, "=") - 1)
            End If

            ' The parsed parts are discarded after the split, and no other state changes.
            strValue = Nothing
            strObject = Nothing

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Header02-StateChange : " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub


End Class
