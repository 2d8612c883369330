' Shows and edits the summary step of a declaration: the total item count and the
' confirm-declaration and mark-complete check boxes. A host supplies the Header, Items and Summary
' objects plus the DeclarationField and DeclarationFieldChanged rule objects, then calls
' Bind_Controls. Bind_Controls copies the item total into the Summary and the item-count text box
' and asks the rule object to set field and save-item states. The rule object reports back by
' raising StateChange with a "Field=State" string, which State_Change splits and applies to the
' matching control. The check-box handlers write the declaration flag into the shared Header and
' the mark-complete flag into this pane, but only call the save-item rule, or change
' mark-complete, while both confirmation boxes are ticked.
Imports System.ComponentModel
Imports QuareVel.Business.Rules.Field
Imports QuareVel.Business.Rules

Public Class Summary01A
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    ''' <summary>
    ''' Set by the host through the constructor or the Permit properties; Bind_Controls reads Items
    ''' and Header and writes Summary, so all three must be assigned before it runs.
    ''' </summary>
    Private mobjHeader As Global.QuareVel.UC.Header
    Private mobjItems As Global.QuareVel.UC.Items
    Private mobjSummary As Global.QuareVel.UC.Summary

    ''' <summary>
    ''' Init_State uses this rule object without a Nothing check, so it must be assigned before
    ''' Bind_Controls; the check-box handlers skip it when it is Nothing.
    ''' </summary>
    Private WithEvents mobjDeclarationField As DeclarationField
    Private WithEvents mobjDeclarationFieldChanged As DeclarationFieldChanged

    Private mbolListLoaded As Boolean = False
    ''' <summary>
    ''' Exposed read-only to the host and changed only by the check-box handlers while both
    ''' declaration boxes are ticked; otherwise it keeps its last value.
    ''' </summary>
    Private mbolMarkCompleteIndicator As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Only stores the two objects; Items is not taken here and must be set through PermitItems
    ''' before Bind_Controls.
    ''' </summary>
    Public Sub New(ByRef objSummary As Global.QuareVel.UC.Summary, ByRef objHeader As Global.QuareVel.UC.Header)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjSummary = objSummary
        mobjHeader = objHeader
    End Sub

    Public Property PermitHeader() As Global.QuareVel.UC.Header
        Get
            Return mobjHeader
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Header)
            mobjHeader = Value
        End Set
    End Property

    Public Property PermitItems() As Global.QuareVel.UC.Items
        Get
            Return mobjItems
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Items)
            mobjItems = Value
        End Set
    End Property

    Public Property PermitSummary() As Global.QuareVel.UC.Summary
        Get
            Return mobjSummary
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Summary)
            mobjSummary = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning a WithEvents field makes VB detach State_Change from the previous object and
    ''' attach it to the new one, so swapping rule objects moves the subscription.
    ''' </summary>
    Public WriteOnly Property DeclarationField() As DeclarationField
        Set(ByVal Value As DeclarationField)
            mobjDeclarationField = Value
        End Set
    End Property

    ''' <summary>
    ''' Same rewiring as DeclarationField, here for the ValueChanged event handled by Value_Changed.
    ''' </summary>
    Public WriteOnly Property DeclarationFieldChanged() As DeclarationFieldChanged
        Set(ByVal Value As DeclarationFieldChanged)
            mobjDeclarationFieldChanged = Value
        End Set
    End Property

    Public ReadOnly Property MarkCompleteIndicator() As Boolean
        Get
            Return mbolMarkCompleteIndicator
        End Get
    End Property

    Private Sub Summary01_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub Load_List_Choices()
        Try
            mbolListLoaded = True
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    Private Sub Init_State()
        ' No Nothing checks here, so both mobjDeclarationField and mobjHeader must be assigned
        ' before Bind_Controls reaches this call.
        mobjDeclarationField.ChangeStateNumberOfItemsRule(mobjHeader.MessageType)

    End Sub

    Public Sub Bind_Controls()
        Try
            Load_List_Choices()
            ' The count is stored into the Summary first and the text box shows the Summary's
            ' value, so the two agree after binding.
            Me.mobjSummary.NumberOfItems = mobjItems.TotalItemCount
            Me.txtTotalNumberOfItems.Text = Me.mobjSummary.NumberOfItems.ToString
            Init_State()
            If Not mobjHeader Is Nothing Then
                ' A true header flag leaves both boxes as they are; a false one clears both.
                ' Either way the save-item state then follows the header flag.
                If mobjHeader.DeclarationIndicator Then

                Else
                    Me.cbxConfirmDeclaration.Checked = False
                    Me.cbxConfirmDeclaration1.Checked = False
                End If
                If Not mobjDeclarationField Is Nothing Then mobjDeclarationField.ChangeStateSaveItem(mobjHeader.DeclarationIndicator)

            End If
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' The header flag takes the clicked box's state even when the other box is unticked, so it
    ''' reflects the last box changed. The save-item rule is called only while both boxes are
    ''' ticked, so its argument is then always True. Example: ticking this box with the other
    ''' unticked sets the header flag True but leaves save-item untouched.
    ''' </summary>
    Private Sub cbxConfirmDeclaration_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxConfirmDeclaration.Click
        Dim objDeclaration As Base.CalnoRixCheckBox = sender
        Try
            mobjHeader.DeclarationIndicator = objDeclaration.Checked
            If Not mobjDeclarationField Is Nothing Then
                If cbxConfirmDeclaration.Checked And cbxConfirmDeclaration1.Checked Then
                    mobjDeclarationField.ChangeStateSaveItem(objDeclaration.Checked)
                End If
            End If
        Catch err As Exception
            ' Errors are shown to the user, passed to the exception event only for users in the
            ' Windows Administrator role, and always written to the error database.
            MessageBox.Show("Confirm Declaration: " + err.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(err)
            End If
            TradEConnectDC.ErrorDatabase.LogException(err)
        End Try
    End Sub

    ''' <summary>
    ''' Re-applies the Click logic when focus leaves the box.
    ''' </summary>
    Private Sub cbxConfirmDeclaration_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxConfirmDeclaration.Validated
        Dim objDeclaration As Base.CalnoRixCheckBox = sender
        Try
            mobjHeader.DeclarationIndicator = objDeclaration.Checked
            If Not mobjDeclarationField Is Nothing Then
                If cbxConfirmDeclaration.Checked And cbxConfirmDeclaration1.Checked Then
                    mobjDeclarationField.ChangeStateSaveItem(objDeclaration.Checked)
                End If
            End If
        Catch err As Exception
            MessageBox.Show("Confirm Declaration: " + err.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(err)
            End If
            TradEConnectDC.ErrorDatabase.LogException(err)
        End Try
    End Sub

    ''' <summary>
    ''' The flag follows this box only while both declaration boxes are ticked; otherwise the click
    ''' leaves the flag unchanged even if the box now shows a different state.
    ''' </summary>
    Private Sub cbxMarkCompleteIndicator_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxMarkCompleteIndicator.Click
        Dim objMarkCompleteIndicator As Base.CalnoRixCheckBox = sender
        Try
            If cbxConfirmDeclaration.Checked And cbxConfirmDeclaration1.Checked Then
                mbolMarkCompleteIndicator = objMarkCompleteIndicator.Checked
            End If
        Catch err As Exception
            MessageBox.Show("Mark Complete: " + err.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(err)
            End If
            TradEConnectDC.ErrorDatabase.LogException(err)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule as the Click handler, re-applied when focus leaves the box.
    ''' </summary>
    Private Sub cbxMarkCompleteIndicator_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxMarkCompleteIndicator.Validated
        Dim objMarkCompleteIndicator As Base.CalnoRixCheckBox = sender
        Try
            If cbxConfirmDeclaration.Checked And cbxConfirmDeclaration1.Checked Then
                mbolMarkCompleteIndicator = objMarkCompleteIndicator.Checked
            End If
        Catch err As Exception
            MessageBox.Show("Mark Complete: " + err.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(err)
            End If
            TradEConnectDC.ErrorDatabase.LogException(err)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of cbxConfirmDeclaration_Click for the second confirmation box; both boxes feed the
    ''' same header flag.
    ''' </summary>
    Private Sub cbxConfirmDeclaration1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxConfirmDeclaration1.Click
        Dim objDeclaration As Base.CalnoRixCheckBox = sender
        Try
            mobjHeader.DeclarationIndicator = objDeclaration.Checked
            If Not mobjDeclarationField Is Nothing Then
                If cbxConfirmDeclaration.Checked And cbxConfirmDeclaration1.Checked Then
                    mobjDeclarationField.ChangeStateSaveItem(objDeclaration.Checked)
                End If
            End If
        Catch err As Exception
            MessageBox.Show("Confirm Declaration: " + err.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(err)
            End If
            TradEConnectDC.ErrorDatabase.LogException(err)
        End Try
    End Sub

    Private Sub cbxConfirmDeclaration1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxConfirmDeclaration1.Validated
        Dim objDeclaration As Base.CalnoRixCheckBox = sender
        Try
            If cbxConfirmDeclaration.Checked And cbxConfirmDeclaration1.Checked Then
                mbolMarkCompleteIndicator = objDeclaration.Checked
            End If
        Catch err As Exception
            MessageBox.Show("Mark Complete: " + err.Message + ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(err)
            End If
            TradEConnectDC.ErrorDatabase.LogException(err)
        End Try
    End Sub

    ''' <summary>
    ''' Passes focus straight on to the first confirmation box, so the item-count box never keeps
    ''' focus.
    ''' </summary>
    Private Sub txtTotalNumberOfItems_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotalNumberOfItems.GotFocus
        Me.cbxConfirmDeclaration.Focus()
    End Sub

    ''' <summary>
    ''' The rule object sends a string sender of the form Field=State. InStr gives the 1-based
    ''' position of the first '=', which as a 0-based Substring start skips the '='. Example:
    ''' "NumberOfItems=X" gives position 14, so the state is "X" and the field is the first 13
    ''' characters.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Try
            Dim strsender As String = sender
            Dim strField As String = ""
            Dim strState As String = ""
            ' A blank or Nothing sender leaves both parts empty, so no case matches. With no '=',
            ' InStr returns 0, the field Substring gets length -1 and throws, and the catch
            ' reports it; a sender that can't convert to String fails the same way.
            If Len(Trim(strsender)) > 0 Then
                strState = strsender.Substring(InStr(1, strsender, "="))
                strField = strsender.Substring(0, InStr(1, strsender, "=") - 1)
            End If
            ' Only NumberOfItems is handled; other field names fall through. After the state is
            ' applied the box is made read-only whatever the state was.
            Select Case strField
                Case "NumberOfItems"
                    Field.ChangeState(Me.txtTotalNumberOfItems, strState)
                    Me.txtTotalNumberOfItems.ReadOnly = True

            End Select
            strState = Nothing
            strField = Nothing
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Cargo01-State_Change: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Splits the ValueChanged sender with the same Field=State parsing as State_Change, so a
    ''' sender without '=' throws here too and is reported by the catch.
    ''' </summary>
    Private Sub Value_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationFieldChanged.ValueChanged
        Try
            Dim strsender As String = sender
            Dim strField As String = ""
            Dim strState As String = ""
            If Len(Trim(strsender)) > 0 Then
                strState = strsender.Substring(InStr(1, strsender, "="))
                strField = strsender.Substring(0, InStr(1, strsender, "=") - 1)
            End If
            strState = Nothing
            strField = Nothing
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Item06-Value_Changed: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
End Class
