' A pane that shows the permit number, amendment request number, job reference and three
' additional recipient IDs, and edits them in place. The caller supplies the Update object
' (through the constructor or PermitUpdate), the Header, the DeclarationField and, optionally, the
' job reference, and then calls Bind_Controls to fill the text boxes. Each Validated handler
' writes the trimmed text back into those same Update and Header objects. State_Change listens to
' the DeclarationField for "Tag=Value" messages and changes the permit number box's state.
Imports QuareVel.Business.Rules

Public Class Update07
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region "User Defined Event(s)"
    Dim mstrXMLPath As String = CalnoRix.Utilities.CalnoRixRegReader.getXMLDirectory()
    ''' <summary>
    ''' Declared WithEvents so that State_Change is hooked to whichever DeclarationField is assigned
    ''' through the property, and unhooked from the previous one on reassignment.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
#End Region

#Region "Private Variable(s)"
    Private mobjUpdate As Global.QuareVel.UC.Update
    Private mobjAmendment As Global.QuareVel.UC.Amendment
    Private mobjHeader As Global.QuareVel.UC.Header
    Private mtblReason As DataTable = Nothing
    Private mastrReason() As String
    Private mbolListLoaded As Boolean = False
    Private mbolMarkCompleteIndicator As Boolean = False
    ''' <summary>
    ''' When left empty, Bind_Controls builds the reference from the Update's TaskID instead of
    ''' deriving TaskID from it.
    ''' </summary>
    Private mstrJobNumberReference As String = ""
#End Region


#Region "Constructor(s)"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.


    End Sub

    ''' <summary>
    ''' Stores the caller's Update instance, so the Validated handlers change the very object the
    ''' caller holds.
    ''' </summary>
    Public Sub New(ByRef objUpdate As Global.QuareVel.UC.Update)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjUpdate = objUpdate

    End Sub

#End Region

#Region "Property(s)"
    Public WriteOnly Property PermitHeader() As Global.QuareVel.UC.Header
        Set(ByVal Value As Global.QuareVel.UC.Header)
            mobjHeader = Value
        End Set
    End Property

    Public WriteOnly Property PermitAmendment() As Global.QuareVel.UC.Amendment
        Set(ByVal Value As Global.QuareVel.UC.Amendment)
            mobjAmendment = Value
        End Set
    End Property

    Public WriteOnly Property PermitUpdate() As Global.QuareVel.UC.Update
        Set(ByVal Value As Global.QuareVel.UC.Update)
            mobjUpdate = Value
        End Set
    End Property

    Public WriteOnly Property ReasonDataTable() As DataTable
        Set(ByVal Value As DataTable)
            mtblReason = Value
        End Set
    End Property

    Public WriteOnly Property ReasonDataString() As String()
        Set(ByVal Value As String())
            mastrReason = Value
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property

    Public ReadOnly Property MarkCompleteIndicator() As Boolean
        Get
            Return mbolMarkCompleteIndicator
        End Get
    End Property

    Public WriteOnly Property JobNumberReference() As String
        Set(ByVal Value As String)
            mstrJobNumberReference = Value
        End Set
    End Property

#End Region

#Region "Event(s)"

    Private Sub Update02_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

    End Sub

#End Region

#Region "Function(s)"

    ''' <summary>
    ''' Requires mobjUpdate and mobjHeader to be set first; otherwise the NullReferenceException is
    ''' passed on to the caller.
    ''' </summary>
    Public Sub Bind_Controls()

        Try
            txtPermitNumber.Text = mobjUpdate.UpdatePermitNumber
            txtAmendmentRequestNumber.Text = Convert.ToString(mobjUpdate.UpdateRequestNumber)

            ' A supplied reference overrides TaskID by dropping its first two characters, e.g.
            ' "20123456" gives Mid(s, 3, 8 - 2) = "123456". Otherwise "20" is prefixed to TaskID,
            ' so both directions agree. A one-character reference gives Mid a negative length,
            ' which throws ArgumentException.
            If Len(mstrJobNumberReference) > 0 Then
                txtReference.Text = mstrJobNumberReference
                mobjUpdate.TaskID = Mid(mstrJobNumberReference, 3, (Len(mstrJobNumberReference) - 2))
            Else
                txtReference.Text = "20" + mobjUpdate.TaskID
            End If

            txtAdditionalRecipientID1.Text = mobjHeader.AdditionalRecipientID1
            txtAdditionalRecipientID2.Text = mobjHeader.AdditionalRecipientID2
            txtAdditionalRecipientID3.Text = mobjHeader.AdditionalRecipientID3

            ' Overwrites any earlier indicator code on every bind.
            mobjUpdate.UpdateIndicatorCode = "AME"

        Catch ex As Exception
            ' Failures reach the caller here, unlike the Validated handlers, which report and
            ' swallow them.
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Validated fires after focus leaves the box, so the Update object only changes once editing
    ''' of the field ends.
    ''' </summary>
    Private Sub txtPermitNumber_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtPermitNumber.Validated
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)
        Try
            mobjUpdate.UpdatePermitNumber = txt.Text.Trim
        Catch ex As Exception
            MessageBox.Show("Update Permit Number: " + ex.Message + ". Error has been logged")
            ' The local exception log is written only for administrators, while the database log
            ' is written for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtAmendmentRequestNumber_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtAmendmentRequestNumber.Validated
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)
        Try
            ' Empty or non-numeric text throws FormatException and out-of-range text throws
            ' OverflowException; either is caught below, and UpdateRequestNumber keeps its
            ' previous value.
            mobjUpdate.UpdateRequestNumber = Convert.ToInt32(txt.Text.Trim)


        Catch ex As Exception
            MessageBox.Show("Amendment Request Number: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtAdditionalRecipientID1_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtAdditionalRecipientID1.Validated
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)
        Try
            ' The Header object is shared with the caller, so this change is visible wherever that
            ' Header is used.
            mobjHeader.AdditionalRecipientID1 = txt.Text.Trim
        Catch ex As Exception
            MessageBox.Show("Additional Recipient ID 1: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtAdditionalRecipientID2_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtAdditionalRecipientID2.Validated
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)
        Try
            mobjHeader.AdditionalRecipientID2 = txt.Text.Trim
        Catch ex As Exception
            MessageBox.Show("Additional Recipient ID 2: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    Private Sub txtAdditionalRecipientID3_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtAdditionalRecipientID3.Validated
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixTextBox)
        Try
            mobjHeader.AdditionalRecipientID3 = txt.Text.Trim
        Catch ex As Exception
            MessageBox.Show("Additional Recipient ID 3: " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The sender carries a "Tag=Value" string rather than the raising object.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As EventArgs) Handles mobjDeclarationField.StateChange

        Try

            Dim strState As String = CStr(sender)
            Dim strTag As String = ""
            Dim strValue As String = ""

            ' Empty or all-blank text leaves strTag as "", which matches no case below, so nothing
            ' happens.
            If Len(Trim(strState)) > 0 Then
                ' InStr is 1-based while Substring is 0-based, so one position serves both splits.
                ' For "PreviousPermitNumber=ABC", "=" is at 21, so Substring(21) gives "ABC" and
                ' Substring(0, 20) gives "PreviousPermitNumber". Text without "=" makes the second
                ' call's length -1, which throws and is caught below.
                strValue = strState.Substring(InStr(1, strState, "="))
                strTag = strState.Substring(0, InStr(1, strState, "=") - 1)
            End If

            ' Only the PreviousPermitNumber tag is acted on; any other tag is ignored.
            Select Case strTag

                Case "PreviousPermitNumber"
                    ' Hands the value to Field.ChangeState together with the permit number box.
                    Field.ChangeState(txtPermitNumber, strValue)

            End Select

            strValue = Nothing
            strTag = Nothing

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Header02-StateChange : " + ex.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ' As in the Validated handlers, the error is shown and logged but not rethrown, so the
            ' raising DeclarationField carries on.
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

#End Region

End Class
