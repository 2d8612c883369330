' Shows and edits a permit amendment's validity-extension indicator through a single checkbox.
' Bind_Controls copies the amendment's flag into the checkbox, and the Click and Validated
' handlers copy the checkbox state back into the amendment. When a DeclarationField rule object
' has been assigned, those handlers also pass the new state to its ChangeStateSaveItem. The
' amendment must be supplied, through the constructor or PermitAmendment, before binding or any
' checkbox event, because those paths use it without a null check. Errors raised inside event
' handlers are shown in a message box and logged rather than rethrown.
Option Explicit On
Option Strict On

Imports QuareVel.Business.Rules
Imports CalnoRix.Utilities
Imports System.Windows.Forms

Public Class Update08
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region "**** Global Dimensions ****"

    ''' <summary>
    ''' The amendment being edited, used by binding and by both checkbox handlers.
    ''' </summary>
    Private mobjAmendment As Global.QuareVel.UC.Amendment
    Private mobjUpdate11 As Update11
    Private mobjUpdate08 As Update08
    ''' <summary>
    ''' Declared WithEvents so that State_Change follows whichever object is assigned through
    ''' DeclarationField. It may stay Nothing, which the checkbox handlers allow for.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    Private WithEvents mobjDeclarationFieldChanged As Global.QuareVel.Business.Rules.DeclarationFieldChanged
    Private mbolListLoaded As Boolean = False
    Private mbolMarkCompleteIndicator As Boolean = False
    Private mbolChkExtension As Boolean = False

    Private mobjHeader As Global.QuareVel.UC.Header


#End Region

#Region "**** Constructors **** "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Supplies the amendment at construction, whereas the parameterless constructor leaves it
    ''' Nothing until PermitAmendment is set.
    ''' </summary>
    Public Sub New(ByRef objAmendment As Global.QuareVel.UC.Amendment)
        MyBase.New()
        InitializeComponent()
        mobjAmendment = objAmendment
    End Sub

#End Region

#Region "**** Dimension Mutators ****"

    ''' <summary>
    ''' Alternative to the constructor argument, and it must be set before Bind_Controls or any
    ''' checkbox event runs.
    ''' </summary>
    Public WriteOnly Property PermitAmendment() As Global.QuareVel.UC.Amendment
        Set(ByVal Value As Global.QuareVel.UC.Amendment)
            mobjAmendment = Value
        End Set
    End Property
    ' Declaration Business Rule Class
    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField

        Set(ByVal value As Global.QuareVel.Business.Rules.DeclarationField)

            ' Assigning through the WithEvents field detaches State_Change from the previous
            ' object and attaches it to the new one's StateChange event.
            mobjDeclarationField = value

        End Set

    End Property
    ' Declaration Business Rule Class
    Public WriteOnly Property DeclarationFieldChanged() As Global.QuareVel.Business.Rules.DeclarationFieldChanged

        Set(ByVal value As Global.QuareVel.Business.Rules.DeclarationFieldChanged)

            ' As with DeclarationField, assignment moves the Value_Changed subscription to the new
            ' object's ValueChanged event.
            mobjDeclarationFieldChanged = value

        End Set

    End Property


    Public ReadOnly Property MarkCompleteIndicator() As Boolean
        Get
            MarkCompleteIndicator = mbolMarkCompleteIndicator
        End Get
    End Property

#End Region

    Private Sub Update06_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Private Sub Load_List_Choices()
        mbolListLoaded = True
    End Sub

    Private Sub Init_State()

    End Sub

    ''' <summary>
    ''' Pushes the amendment's indicator into the checkbox, and any exception, including one from a
    ''' Nothing amendment, propagates to the caller instead of being shown here.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            Load_List_Choices()

            ' Setting both branches explicitly makes the box mirror the flag, so a box left
            ' checked from earlier is cleared when the flag is False.
            If mobjAmendment.PermitValidityExtensionIndicator Then
                cbxPermitValidityExtensionIndicator.Checked = True
            Else
                cbxPermitValidityExtensionIndicator.Checked = False
            End If

            Init_State()


        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Click is raised after the box has toggled, so Checked already holds the new state that is
    ''' written back. The sender is assumed to be a CalnoRixCheckBox.
    ''' </summary>
    Private Sub cbxPermitValidityExtensionIndicator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxPermitValidityExtensionIndicator.Click
        Dim objCheckBox As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        objCheckBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixCheckBox)
        Try
            mobjAmendment.PermitValidityExtensionIndicator = objCheckBox.Checked
            ' The rule object is optional, and without it only the amendment changes.
            If Not mobjDeclarationField Is Nothing Then
                mobjDeclarationField.ChangeStateSaveItem(objCheckBox.Checked)
            End If
        Catch ex As Exception
            MessageBox.Show("Confirm Declaration: " & ex.Message & ". Error has been logged")
            ' Only administrators get the local exception log entry, while the error database
            ' receives every exception caught here.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs after the checkbox passes validation on losing focus and repeats the Click handler's
    ''' writes. ChangeStateSaveItem can therefore be called twice with the same value for one
    ''' change.
    ''' </summary>
    Private Sub cbxPermitValidityExtensionIndicator_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxPermitValidityExtensionIndicator.Validated
        Dim objCheckBox As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
        objCheckBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixCheckBox)
        Try
            mobjAmendment.PermitValidityExtensionIndicator = objCheckBox.Checked
            If Not mobjDeclarationField Is Nothing Then
                mobjDeclarationField.ChangeStateSaveItem(objCheckBox.Checked)
            End If
        Catch ex As Exception
            MessageBox.Show("Confirm Declaration: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Raised by the assigned DeclarationField, and the sender is expected to be a String.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange

        Try

            ' A sender that is not a String makes this cast throw, which the Catch below reports
            ' and logs.
            Dim strValue As String = CType(sender, String)
            Dim strStatment As String = ""
            Dim strMessage As String = ""

            If Len(Trim(strValue)) > 0 Then

                strMessage = strValue.Substring(InStr(1, strValue, "="))
                strStatment = strValue.Substring(0, InStr(1, strValue, "=") - 1)

            End If

            strMessage = Nothing
            strStatment = Nothing

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Update08-State_Change: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Raised by the assigned DeclarationFieldChanged, which also passes a String as sender.
    ''' </summary>
    Private Sub Value_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationFieldChanged.ValueChanged

        Try

            Dim strValue As String = CType(sender, String)
            Dim strStatment As String = ""
            Dim strMessage As String = ""

            If Len(Trim(strValue)) > 0 Then

                strMessage = strValue.Substring(InStr(1, strValue, "="))
                strStatment = strValue.Substring(0, InStr(1, strValue, "=") - 1)

            End If

            strMessage = Nothing
            strStatment = Nothing

        Catch ex As Exception
            ' The message names this handler so that the report can be told apart from
            ' State_Change's, and logging follows the same administrator rule as the checkbox
            ' handlers.
            MessageBox.Show("TradEConnect Error at Update08-Value_Changed: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub


End Class
