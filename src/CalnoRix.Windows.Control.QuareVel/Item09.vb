' Shows three end-use description text boxes for a CASC product additional item and binds them to
' a BindingSource the caller supplies. The caller sets the header and the declaration-field rule
' object through write-only properties, then calls Bind_Controls. Bind_Controls sets the
' list-loaded flag, applies the end-use description state rule and attaches each box's binding
' once. When a box is validated, its edit is committed to the binding source only if a current
' item was supplied. Otherwise the user sees a reminder, and errors are shown and then logged.
Imports QuareVel

Public Class Item09
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    ' Attributes
    Private mobjHeader As UC.Header
    ''' <summary>
    ''' Current item, from the constructor or PermitCurrentItemCASCProductAdditional. While it is
    ''' Nothing, the Validated handlers show a reminder instead of committing edits.
    ''' </summary>
    Private mobjCurrentItemCASCProductAdditional As UC.ItemCASCProductAdditional
    ''' <summary>
    ''' Assigned only in Bind_Controls. The Validated handlers call EndEdit on it, so Bind_Controls
    ''' must run before the user can edit a box.
    ''' </summary>
    Private mbsItemCASCProductAdditionals As BindingSource
    Private WithEvents mbsItems As BindingSource
    ''' <summary>
    ''' When Nothing, Check_State_Fields skips the state rule entirely.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    ''' <summary>
    ''' Set to True by Load_List_Choices during Bind_Controls.
    ''' </summary>
    Private mbolListLoaded As Boolean = False

#Region "Contructors"
    ' Constructor for Visual Studio Use Only
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ' Constructor for Tradenet Use Only
    Public Sub New(ByRef objItemCASCProductAdditional As UC.ItemCASCProductAdditional)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Set the properties of the user control
        mobjCurrentItemCASCProductAdditional = objItemCASCProductAdditional
    End Sub

#End Region

#Region "Property Methods"
    ''' <summary>
    ''' MessageType and StrategicGoodsIndicator are read from this header by Check_State_Fields. Set
    ''' it before Bind_Controls whenever a declaration field has been set.
    ''' </summary>
    Public WriteOnly Property PermitHeader() As UC.Header
        Set(ByVal Value As UC.Header)
            mobjHeader = Value
        End Set
    End Property
    ''' <summary>
    ''' Setting Nothing here makes later validations show the reminder rather than commit.
    ''' </summary>
    Public WriteOnly Property PermitCurrentItemCASCProductAdditional() As UC.ItemCASCProductAdditional
        Set(ByVal Value As UC.ItemCASCProductAdditional)
            mobjCurrentItemCASCProductAdditional = Value
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal Value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = Value
        End Set
    End Property
    ''' <summary>
    ''' Exposed to callers, but the three text boxes bind to the source passed to Bind_Controls, not
    ''' to this one.
    ''' </summary>
    Public Property ItemsBindingSource() As BindingSource
        Get
            Return mbsItems
        End Get
        Set(ByVal Value As BindingSource)
            mbsItems = Value
        End Set
    End Property

#End Region

#Region "Form Events"
    ''' <summary>
    ''' Nothing happens on load, so the boxes stay unbound until the caller invokes Bind_Controls.
    ''' </summary>
    Private Sub Item09_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub
#End Region

#Region "Control Initiatlisation"
    Private Sub Load_List_Choices()
        Try
            ' No list is filled here; only the flag is set.
            mbolListLoaded = True
        Catch objException As Exception
            Throw objException
        End Try
    End Sub

    Private Sub Init_State()
        Try
            Check_State_Fields()
        Catch objException As Exception
            Throw objException
        End Try
    End Sub

    ''' <summary>
    ''' Public, so it can be called outside Bind_Controls as well. Passes the header's message type
    ''' and strategic goods indicator to the declaration field's end-use description rule.
    ''' </summary>
    Public Sub Check_State_Fields()
        Try
            If Not mobjDeclarationField Is Nothing Then
                ' If mobjHeader is Nothing, this property access throws, and the exception passes
                ' through Init_State and Bind_Controls to the caller.
                mobjDeclarationField.ChangeStateEndUseDescriptionRule01(mobjHeader.MessageType, mobjHeader.StrategicGoodsIndicator)
            End If
        Catch objException As Exception
            Throw objException
        End Try
    End Sub

    Public Sub Bind_Controls(ByRef bsItemCASCProductAdditionals As BindingSource)
        Try
            Load_List_Choices()
            ' The state rule runs before the binding source is assigned, so it relies only on the
            ' header and declaration field.
            Init_State()

            ' Assign BindingSource
            mbsItemCASCProductAdditionals = bsItemCASCProductAdditionals

            'Bind controls to columns
            If txtEndUseDescription1.DataBindings.Count = 0 Then
                ' The Count check attaches one binding per box on the first call only. A second
                ' Bind_Controls call with another BindingSource updates the field but leaves the
                ' boxes bound to the first source. The final True enables formatting of the bound
                ' value.
                txtEndUseDescription1.DataBindings.Add(New Binding("Text", mbsItemCASCProductAdditionals, _
                        "EndUseDescription1", True))
            End If

            If txtEndUseDescription2.DataBindings.Count = 0 Then
                txtEndUseDescription2.DataBindings.Add(New Binding("Text", mbsItemCASCProductAdditionals, _
                        "EndUseDescription2", True))
            End If

            If txtEndUseDescription3.DataBindings.Count = 0 Then
                txtEndUseDescription3.DataBindings.Add(New Binding("Text", mbsItemCASCProductAdditionals, _
                        "EndUseDescription3", True))
            End If

        Catch objException As Exception
            Throw objException
        End Try
    End Sub
#End Region

#Region "Control Events"
    ''' <summary>
    ''' Validated fires after focus leaves the box and validation succeeds. EndEdit then pushes the
    ''' pending edit into the bound item.
    ''' </summary>
    Private Sub txtEndUseDescription1_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEndUseDescription1.Validated
        Dim txtSender As Base.CalnoRixTextBox = CType(sender, Base.CalnoRixTextBox)
        Try
            If Not mobjCurrentItemCASCProductAdditional Is Nothing Then
                'Update underlying object
                mbsItemCASCProductAdditionals.EndEdit()
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch objException As Exception
            ' The message names the field. The exception event log is written only for
            ' administrators, while the error database receives every caught exception.
            MessageBox.Show("End Use Description 1: " & objException.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(objException)
            TradEConnectDC.ErrorDatabase.LogException(objException)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the first handler, for the second description box.
    ''' </summary>
    Private Sub txtEndUseDescription2_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEndUseDescription2.Validated
        Dim txtSender As Base.CalnoRixTextBox = CType(sender, Base.CalnoRixTextBox)
        Try
            If Not mobjCurrentItemCASCProductAdditional Is Nothing Then
                'Update underlying object
                mbsItemCASCProductAdditionals.EndEdit()
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch objException As Exception
            MessageBox.Show("End Use Description 2: " & objException.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(objException)
            TradEConnectDC.ErrorDatabase.LogException(objException)
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the first handler, for the third description box.
    ''' </summary>
    Private Sub txtEndUseDescription3_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtEndUseDescription3.Validated
        Dim txtSender As Base.CalnoRixTextBox = CType(sender, Base.CalnoRixTextBox)
        Try
            If Not mobjCurrentItemCASCProductAdditional Is Nothing Then
                'Update underlying object
                mbsItemCASCProductAdditionals.EndEdit()
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch objException As Exception
            MessageBox.Show("End Use Description 3: " & objException.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(objException)
            TradEConnectDC.ErrorDatabase.LogException(objException)
        End Try
    End Sub
#End Region

End Class
