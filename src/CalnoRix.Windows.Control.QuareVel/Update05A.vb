' Edits the three refund amounts (GST, excise duty and customs duty) of the Item that is current
' in an items BindingSource. A caller must supply that BindingSource, through ItemsBindingSource
' or as the argument, before calling Bind_Controls. Bind_Controls then takes the current Item and
' writes its formatted amounts into the text boxes. From then on, each keystroke writes the parsed
' value straight onto the Item, and leaving a box calls EndEdit on the BindingSource. A
' DeclarationField can raise StateChange with a "Field=State" string, which changes the state of
' the GST box and disables it.
Imports QuareVel.UC
Imports CalnoRix.Windows.Control.Base
Imports QuareVel.Business.Rules

Public Class Update05A
    Inherits PaneCaption
#Region "--Class Declarations--"
    '******************************************************************************************
    Dim mstrXMLPath As String = Utilities.CalnoRixRegReader.getXMLDirectory

    ''' <summary>
    ''' The Item that the three text boxes write to. It is set by the second constructor, by
    ''' PermitCurrentItem or by Bind_Controls. While it is Nothing, typed amounts are not stored,
    ''' and leaving a box shows a reminder instead of committing.
    ''' </summary>
    Private mobjCurrentItem As Item
    Private mobjItemGridDescriptions As ItemGridDescriptions
    Private mobjItemMarksAndNumbersS As ItemMarksAndNumbersS
    ''' <summary>
    ''' mbsItems must be set before Bind_Controls runs, and before a Validated handler runs with a
    ''' current item. Otherwise reading Count or calling EndEdit raises an exception.
    ''' </summary>
    Private WithEvents mbsItems, mbsItemGridDescriptions As BindingSource
    Private mbsItemMarksAndNumbers As BindingSource
    Private mobjCargo As Cargo

    Private mobjHeader As Header

    ''' <summary>
    ''' Declared WithEvents so that State_Change handles StateChange. Assigning a new object through
    ''' the DeclarationField property moves that handling to the new object.
    ''' </summary>
    Private WithEvents mobjDeclarationField As DeclarationField
    Private mtblCountry As DataTable
    Private mastrCountry() As String
    Private mtblHSCode As DataTable
    Private mastrHSShortCode() As String
    Private mastrHSCode() As String
    Private mbolListLoaded As Boolean = False
    Private mbolIsDutiable As Boolean = False
    Private mstrHSShortCodeValue As String = ""
    Private mobjCurrentItemGridDescription As ItemGridDescription
    Private mobjCurrentItemMarksAndNumbers As ItemMarksAndNumbers
    Private mbolItemCompleted As Boolean
    '******************************************************************************************
#End Region
#Region "--Contructor--"
    '******************************************************************************************
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Stores the given Item at once, so amounts typed before Bind_Controls is called already go to
    ''' it.
    ''' </summary>
    Public Sub New(ByRef objItem As Item)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjCurrentItem = objItem
    End Sub
    '******************************************************************************************
#End Region
#Region "--Public Propertises--"
    '******************************************************************************************
    Public WriteOnly Property PermitHeader() As Header
        Set(ByVal value As Header)
            mobjHeader = value
        End Set
    End Property
    Public Property PermitCurrentItem() As Item
        Get
            Return mobjCurrentItem
        End Get
        Set(ByVal value As Item)
            mobjCurrentItem = value
        End Set
    End Property
    Public WriteOnly Property PermitCargo() As Cargo
        Set(ByVal value As Cargo)
            mobjCargo = value
        End Set
    End Property
    Public Property ItemsBindingSource() As BindingSource
        Set(ByVal value As BindingSource)
            mbsItems = value
        End Set
        Get
            Return mbsItems
        End Get
    End Property
    Public WriteOnly Property HSCodeDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblHSCode = value
        End Set
    End Property
    Public WriteOnly Property HSShortCodeDataString() As String()
        Set(ByVal value As String())
            mastrHSShortCode = value
        End Set
    End Property
    Public WriteOnly Property HSCodeDataString() As String()
        Set(ByVal value As String())
            mastrHSCode = value
        End Set
    End Property
    Public WriteOnly Property DeclarationField() As DeclarationField
        Set(ByVal value As DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property
    Public ReadOnly Property HSShortCodeValue() As String
        Get
            Return mstrHSShortCodeValue
        End Get
    End Property
    Public WriteOnly Property ItemCompleted() As Boolean
        Set(ByVal value As Boolean)
            mbolItemCompleted = value
        End Set
    End Property
    '******************************************************************************************
#End Region
#Region "--Private Procedure--"
    '******************************************************************************************
    Private Sub Item01_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
    Private Sub Load_List_Choices()
        Try
            mbolListLoaded = True
        Catch mySqlException As Exception
            Throw mySqlException
        End Try
    End Sub
    Private Sub Init_State()
        Try
            Check_State_Fields()
        Catch mySqlException As Exception
            Throw mySqlException
        End Try

    End Sub
    Public Sub Check_State_Fields()

    End Sub
    ''' <summary>
    ''' Call this after the BindingSource is known. Passing bsItems replaces the stored
    ''' BindingSource, and passing nothing keeps the one set earlier. If Current is not an Item,
    ''' CType throws, and the exception is rethrown to the caller.
    ''' </summary>
    Public Sub Bind_Controls(Optional ByRef bsItems As BindingSource = Nothing)
        Try
            Load_List_Choices()

            If Not bsItems Is Nothing Then mbsItems = bsItems
            ' With an empty BindingSource, the boxes keep their old text and mobjCurrentItem keeps
            ' whichever Item it last held.
            If mbsItems.Count <> 0 Then
                ' The Item is assigned before any Text is set. Setting Text raises TextChanged,
                ' and that handler writes Val of the formatted text back onto this same Item.
                mobjCurrentItem = CType(mbsItems.Current, Item)
                ' The "#" digits add no leading zero. For example, 12.5 shows as "12.50" and 0
                ' shows as ".00", which Val reads back as 0.
                txtGSTAmount.Text = Format(mobjCurrentItem.GoodsServicesTaxRefundAmount, "#############.00")
                txtExciseDutyAmount.Text = Format(mobjCurrentItem.ExciseDutyRefundAmount, "#############.00")

                txtCustomsDutyAmount.Text = Format(mobjCurrentItem.CustomsDutyRefundAmount, "#############.00")

            End If

            Init_State()
        Catch mySqlException As Exception
            Throw mySqlException
        End Try

    End Sub

    ''' <summary>
    ''' Runs on every keystroke and stores the value at once, not only when the box loses focus.
    ''' Blank or all-space text is skipped, so clearing the box leaves the Item's previous GST
    ''' amount in place. Val reads digits up to the first character it cannot parse, so "12a" stores
    ''' 12.
    ''' </summary>
    Private Sub txtGSTAmount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGSTAmount.TextChanged
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox

        txt = DirectCast(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)
        Try

            If Len(Trim(txt.Text)) = 0 Then
            ElseIf Not mobjCurrentItem Is Nothing Then
                ' Val reads the number typed so far, so a lone "." (the start of ".5") gives 0.
                mobjCurrentItem.GoodsServicesTaxRefundAmount = Val(txt.Text)

            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Runs after the box loses focus and passes validation. EndEdit commits the edit that the
    ''' TextChanged writes began on the BindingSource's current row.
    ''' </summary>
    Private Sub txtGSTAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGSTAmount.Validated
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox

        txt = DirectCast(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)

        Try

            If Not mobjCurrentItem Is Nothing Then
                mbsItems.EndEdit()
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data : GST Amount", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            ' The message is shown first. The prompt-free log is written only for users in the
            ' Administrator role, while the database log is written for everyone.
            MessageBox.Show("GST Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Works like the GST handler, storing ExciseDutyRefundAmount. Blank text leaves the old amount
    ''' in place.
    ''' </summary>
    Private Sub txtExciseDutyAmount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExciseDutyAmount.TextChanged
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox

        txt = DirectCast(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)

        Try

            If Len(Trim(txt.Text)) = 0 Then

            ElseIf Not mobjCurrentItem Is Nothing Then
                mobjCurrentItem.ExciseDutyRefundAmount = Val(txt.Text)

            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub


    ''' <summary>
    ''' Works like the GST Validated handler, committing through EndEdit or showing the reminder
    ''' when no Item is current.
    ''' </summary>
    Private Sub txtExciseDutyAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExciseDutyAmount.Validated
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox

        txt = DirectCast(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)

        Try
            If Not mobjCurrentItem Is Nothing Then
                mbsItems.EndEdit()

            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data : Excise Duty Amount", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            MessageBox.Show("Excise Duty Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Works like the GST handler, storing CustomsDutyRefundAmount on each keystroke.
    ''' </summary>
    Private Sub txtCustomsDutyAmount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustomsDutyAmount.TextChanged
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox

        txt = DirectCast(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)

        Try

            If Len(Trim(txt.Text)) = 0 Then

            ElseIf Not mobjCurrentItem Is Nothing Then
                mobjCurrentItem.CustomsDutyRefundAmount = Val(txt.Text)

            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Works like the other Validated handlers, with its own reminder title and error prefix.
    ''' </summary>
    Private Sub txtCustomsDutyAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustomsDutyAmount.Validated
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox

        txt = DirectCast(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)

        Try
            If Not mobjCurrentItem Is Nothing Then
                mbsItems.EndEdit()
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data : Customs Duty Amount", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            MessageBox.Show("Customs Duty Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Expects the sender to be a String of the form "Field=State" rather than a control. Any
    ''' failure, including a sender that is not a String, is caught below, shown to the user and
    ''' logged.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Dim strField As String
        Dim strState As String
        Dim strTemp As String

        Try
            strTemp = CType(sender, String)
            strField = ""
            strState = ""

            ' InStr gives the 1-based position of "=", which is also the 0-based index of the
            ' character after it. For "GSTAmount=X", InStr returns 10, so Substring(10) gives "X"
            ' and Substring(0, 9) gives "GSTAmount". Without an "=", InStr returns 0, and the
            ' length of -1 makes the second Substring throw.
            If Len(Trim(strTemp)) > 0 Then
                strState = strTemp.Substring(InStr(1, strTemp, "="))
                strField = strTemp.Substring(0, InStr(1, strTemp, "=") - 1)
            End If

            ' Only "GSTAmount" is acted on. Any other field name, or a blank sender (which leaves
            ' strField empty), falls through with no effect.
            Select Case strField
                Case "GSTAmount"
                    Field.ChangeState(txtGSTAmount, strState)
                    ' Runs after ChangeState whatever the state string was, so the GST box ends up
                    ' disabled in every case that reaches here.
                    txtGSTAmount.Enabled = False


            End Select

            strState = Nothing
            strField = Nothing
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Item01B-State_Change: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    '******************************************************************************************
#End Region
End Class
