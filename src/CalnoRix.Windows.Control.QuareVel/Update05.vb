' Edits the refund details of one item in an update declaration: its HS code, HS short code and
' four refund amounts, all held on the Item that is current in a shared BindingSource. The host
' sets the header, update, declaration-field rules, HS code table and lists, and the refund type
' through properties, then calls Bind_Controls. Bind_Controls fills both combo boxes, copies the
' current item into the controls, adds the sequence and HS code bindings once and applies the
' state rules. After that, the Validated and TextChanged handlers write edits back to
' mobjCurrentItem and call EndEdit on mbsItems, while ListChanged and PositionChanged on mbsItems
' move mobjCurrentItem and refresh the controls. State_Change reads "Control=State" strings from
' the DeclarationField to enable, disable or clear the panel, and the HS description grid list is
' built separately from item records or from an HS code record.
Imports CalnoRix.Utilities
Imports QuareVel.UC
Imports QuareVel.Business.Rules
Imports TradEConnectShared.Structures
Imports TradEConnectShared.Interfaces
Imports TradEConnectDC

Public Class Update05
    Inherits CalnoRix.Windows.Control.Base.PaneCaption
#Region "Declaration"
    ''' <summary>
    ''' Read from CalnoRixRegReader once, when the control instance is created.
    ''' </summary>
    Private mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory()
    ''' <summary>
    ''' The item being edited. Every handler reads and writes through this reference, and it is
    ''' replaced whenever mbsItems reports a list or position change.
    ''' </summary>
    Private mobjCurrentItem As Item
    ''' <summary>
    ''' Rebuilt as a whole by LoadHSCodeDescriptions and UpdateHSCodeDescriptions, and handed to the
    ''' grid through mbsItemGridDescriptions.
    ''' </summary>
    Private mobjItemGridDescriptions As ItemGridDescriptions
    Private mobjItemMarksAndNumbersS As ItemMarksAndNumbersS
    ''' <summary>
    ''' Declared WithEvents so ListChanged and PositionChanged stay wired when another BindingSource
    ''' is assigned through PermitBindingSourceItems or Bind_Controls.
    ''' </summary>
    Private WithEvents mbsItems As BindingSource
    ''' <summary>
    ''' Created on first use by Bind_DescriptionsDataGrid. UpdateHSCodeDescriptions and
    ''' ClearHSCodeDescriptions assume it already exists.
    ''' </summary>
    Private WithEvents mbsItemGridDescriptions As BindingSource
    Private mbsItemMarksAndNumbers As BindingSource

    Private mobjUpdate As Update
    Private mobjCargo As Cargo
    Private mobjHeader As Header
    ''' <summary>
    ''' Its StateChange event drives State_Change. Check_State_Fields calls its rule methods only
    ''' when it has been set.
    ''' </summary>
    Private WithEvents mobjDeclarationField As DeclarationField
    Private WithEvents mobjDeclarationFieldChanged As DeclarationFieldChanged

    Private mtblCountry As DataTable
    Private mastrCountry() As String
    ''' <summary>
    ''' Full HS code table shared by both combo boxes. btnAdd_Click replaces it with a fresh load.
    ''' </summary>
    Private mtblHSCode As DataTable
    Private mastrHSShortCode() As String
    Private mastrHSCode() As String

    Private mbolListLoaded As Boolean = (False)
    Private mbolIsDutiable As Boolean = (False)
    ''' <summary>
    ''' Last short code text accepted by cmbHSShortCode_Validated, exposed read-only through
    ''' HSShortCodeValue.
    ''' </summary>
    Private mstrHSShortCodeValue As String = ""
    Private mstrJobNumberValue As String = ""
    Private mobjCurrentItemGridDescription As ItemGridDescription
    Private mobjCurrentItemMarksAndNumbers As ItemMarksAndNumbers
    Private mbolItemCompleted As Boolean
    ''' <summary>
    ''' While this is Nothing or empty, both DropDown handlers return at once and leave their lists
    ''' as Bind_Controls loaded them.
    ''' </summary>
    Private mstrRefundType As String
#End Region
#Region "Construtor"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Stores the caller's item as the current item before any binding. Bind_Controls or a mbsItems
    ''' event can replace it later.
    ''' </summary>
    Public Sub New(ByRef objItem As Item)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjCurrentItem = objItem
    End Sub
#End Region
#Region "Public Methods"
    ''' <summary>
    ''' Must be set before Bind_Controls when a DeclarationField is present, because
    ''' Check_State_Fields reads MessageType from it. It must also be set before mbsItems reports
    ''' items, because ListChanged copies the job number, CR number and user ID from it.
    ''' </summary>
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
    ''' <summary>
    ''' Supplies UpdateIndicatorCode to Check_State_Fields and is needed under the same conditions
    ''' as PermitHeader.
    ''' </summary>
    Public WriteOnly Property PermitUpdate() As Update
        Set(ByVal value As Update)
            mobjUpdate = value
        End Set
    End Property
    ''' <summary>
    ''' Assigning here swaps the WithEvents source, so later ListChanged and PositionChanged events
    ''' come from the new one. Bind_Controls can also replace it.
    ''' </summary>
    Public Property PermitBindingSourceItems() As BindingSource
        Get
            Return mbsItems
        End Get
        Set(ByVal value As BindingSource)
            mbsItems = value
        End Set
    End Property
    ''' <summary>
    ''' Given to both combo boxes as SourceDataTable in Load_List_Choices. When it is left Nothing,
    ''' the combos keep whatever table they already had.
    ''' </summary>
    Public WriteOnly Property HSCodeDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblHSCode = value
        End Set
    End Property
    ''' <summary>
    ''' Passed to cmbHSShortCode as SourceDataString each time its list is rebuilt.
    ''' </summary>
    Public WriteOnly Property HSShortCodeDataString() As String()
        Set(ByVal value() As String)
            mastrHSShortCode = value
        End Set
    End Property
    ''' <summary>
    ''' Passed to cmbHSCode as SourceDataString each time its list is rebuilt.
    ''' </summary>
    Public WriteOnly Property HSCodeDataString() As String()
        Set(ByVal value() As String)
            mastrHSCode = value
        End Set
    End Property
    Public WriteOnly Property DeclarationField() As DeclarationField
        Set(ByVal value As DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property
    Public WriteOnly Property DeclarationFieldChanged() As DeclarationFieldChanged
        Set(ByVal value As DeclarationFieldChanged)
            mobjDeclarationFieldChanged = value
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
    Public WriteOnly Property RefundType() As String
        Set(ByVal value As String)
            mstrRefundType = value
        End Set
    End Property
#End Region

#Region "Private Methods"
    Private Sub Update05_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
    End Sub
    ''' <summary>
    ''' Resets both combo boxes to no selection and an empty item list, then gives them the string
    ''' arrays and, when present, the HS code table, with loading set to Sincrono. Bind_Controls
    ''' calls it first, before any item text is copied in. btnAdd_Click runs the same steps but
    ''' saves and restores the typed text around them.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            With Me.cmbHSShortCode
                .SelectedIndex = -1
                .Items.Clear()
                .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Sincrono
                .SourceDataString = mastrHSShortCode
                If mtblHSCode IsNot Nothing Then
                    .SourceDataTable = mtblHSCode
                End If

            End With
            With Me.cmbHSCode
                .SelectedIndex = -1
                .Items.Clear()
                .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Sincrono
                .SourceDataString = mastrHSCode
                If mtblHSCode IsNot Nothing Then
                    .SourceDataTable = mtblHSCode
                End If

            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Keeps the state rules as the last step of Bind_Controls, after the controls already hold the
    ''' current item's values.
    ''' </summary>
    Private Sub Init_State()
        Try
            Check_State_Fields()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Re-applies the HS code and refund-item rules from the header's message type and the update's
    ''' indicator code. Any StateChange the DeclarationField raises in response arrives in
    ''' State_Change. Because the method is public, the host can also rerun it. mobjHeader and
    ''' mobjUpdate must both be set whenever mobjDeclarationField is.
    ''' </summary>
    Public Sub Check_State_Fields()
        If mobjDeclarationField IsNot Nothing Then
            mobjDeclarationField.ChangeStateHSCodeRule00(mobjHeader.MessageType)
            mobjDeclarationField.ChangeStateRefundItemRule01(mobjUpdate.UpdateIndicatorCode)
        End If
    End Sub
    ''' <summary>
    ''' Entry point after the properties are set. mbsItems must not be Nothing here, either from the
    ''' argument or from PermitBindingSourceItems; otherwise the Count check throws and the
    ''' exception is rethrown to the caller.
    ''' </summary>
    Public Sub Bind_Controls(Optional ByRef bsItems As BindingSource = Nothing)
        Try
            Load_List_Choices()
            If bsItems IsNot Nothing Then
                mbsItems = bsItems
            End If
            If mbsItems.Count <> 0 Then
                ' mbsItems.Current is taken as an Item, so the list must hold Item objects.
                mobjCurrentItem = mbsItems.Current
                Me.cmbHSShortCode.Text = mobjCurrentItem.ShortCode
                Me.cmbHSCode.Text = mobjCurrentItem.HSCode
                ' Amounts use the format #############.00, so 12.5 shows as 12.50 and 0 shows as
                ' .00, because # drops a zero integer part.
                Me.txtGSTRefundAmount.Text = Format(mobjCurrentItem.GoodsServicesTaxRefundAmount, "#############.00")
                Me.txtExciseDutyRefundAmount.Text = Format(mobjCurrentItem.ExciseDutyRefundAmount, "#############.00")
                Me.txtCustomsDutyRefundAmount.Text = Format(mobjCurrentItem.CustomsDutyRefundAmount, "#############.00")
                Me.txtOtherTaxRefundAmount.Text = Format(mobjCurrentItem.OtherTaxRefundAmount, "#############.00")
            Else
                ' With no items, the short code and amounts are reset. The HS code combo and
                ' sequence number are left as they are.
                ClearItemDetailsInfo()
            End If
            ' Runs the short code Validated handler directly, so the current item,
            ' mstrHSShortCodeValue and the formatted amounts line up before the user touches the
            ' combo. With no items, this shows the Add New Item reminder instead.
            cmbHSShortCode_Validated(cmbHSShortCode, EventArgs.Empty)
            ' Each binding is added only when the control has none, so running Bind_Controls again
            ' does not bind Text twice, which WinForms rejects with an ArgumentException.
            ' OnValidation pushes the text into the bound Item only when the control validates,
            ' not on each keystroke.
            If txtItemSequenceNumber.DataBindings.Count = 0 Then
                txtItemSequenceNumber.DataBindings.Add(New Binding("Text", mbsItems, "SequenceNumber", True, DataSourceUpdateMode.OnValidation))
            End If

            If cmbHSCode.DataBindings.Count = 0 Then
                cmbHSCode.DataBindings.Add(New Binding("Text", mbsItems, "HSCode", True, DataSourceUpdateMode.OnValidation))
            End If

            Init_State()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Builds the grid list from the current item's stored description records. When there is no
    ''' current item or it has no descriptions, the grid keeps its previous list.
    ''' </summary>
    Private Sub Bind_DescriptionsDataGrid()
        Try
            If mbsItemGridDescriptions Is Nothing Then
                mbsItemGridDescriptions = New BindingSource
            End If
            If mobjCurrentItem IsNot Nothing AndAlso mobjCurrentItem.ItemDescriptions IsNot Nothing Then
                mobjItemGridDescriptions = LoadHSCodeDescriptions(mobjCurrentItem.ItemDescriptions)
                ' Detaches the previous list before the newly built one is attached.
                mbsItemGridDescriptions.DataSource = Nothing
                mbsItemGridDescriptions.DataSource = mobjItemGridDescriptions
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region
#Region "Private Events"
    ''' <summary>
    ''' Before the list opens, stores the trimmed combo text as the item's HS code and reloads the
    ''' full HS code table through HarmoniseSystemCodeDC.LoadProxy, using the first table of the
    ''' returned DataSet. Errors are shown and logged to ErrorDatabase. For users in the
    ''' Administrator role, errors also go to CalnoRixExceptionEvent.LogNoPrompt.
    ''' </summary>
    Private Sub cmbHSCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbHSCode.DropDown
        'Subsequent fillings proceed this pseudocode
        'Get current item's value from db and populateby hscode 'its two different tables
        Dim cmbEvent As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender
        Dim hscode As TradEConnectShared.Structures.structHarmoniseSystemCode
        Dim hscodelist As IHarmoniseSystemCode
        Dim dsDynamic As DataSet
        Dim hscodeTbl As DataTable = Nothing
        Dim isfullHSList As Boolean = False
        Try
            ' Len of Nothing is 0, so an unset refund type also stops here.
            If Len(mstrRefundType) = 0 Then
                Return
            End If
            If mobjCurrentItem IsNot Nothing Then
                If mbsItems.Count <> 0 Then
                    ' For example, a stored code 0101 against combo text " 0102 " trims to a
                    ' different value, so the short code and amounts are reset before 0102 is
                    ' stored.
                    If mobjCurrentItem.HSCode <> Trim(cmbEvent.Text) Then
                        ClearItemDetailsInfo()
                    End If
                    mobjCurrentItem.HSCode = Trim(cmbEvent.Text)

                    hscodelist = New HarmoniseSystemCodeDC()
                    ' Only the first table of the DataSet is used, and the data object is released
                    ' right after the load.
                    dsDynamic = CType(hscodelist, IBaseInterface).LoadProxy
                    hscodelist = Nothing
                    If hscodeTbl Is Nothing Then
                        hscodeTbl = dsDynamic.Tables(0)
                    End If
                    Me.cmbHSCode.Items.Clear()
                    Me.cmbHSCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Sincrono
                    Me.cmbHSCode.SourceDataString = mastrHSCode
                    Me.cmbHSCode.SourceDataTable = hscodeTbl
                    Me.cmbHSCode.Invalidate()
                Else
                    ' With no items in the list, the text is blanked so nothing is typed against a
                    ' missing item.
                    Me.cmbHSCode.Text = ""
                End If
            Else
                Me.cmbHSCode.Text = ""
            End If
        Catch ex As Exception
            MessageBox.Show("HS Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            hscodelist = Nothing
            hscode = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Works like cmbHSCode_DropDown for the short code, but it reloads the list only when the
    ''' short code text is blank. A non-blank short code is stored on the item and the list is left
    ''' as it was.
    ''' </summary>
    Private Sub cmbHSShortCode_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbHSShortCode.DropDown
        Dim cmbEvent As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender
        Dim dsDynamic As DataSet
        Dim hscodelist As IHarmoniseSystemCode
        Dim hscodeTbl As DataTable = Nothing
        Try
            If Len(mstrRefundType) = 0 Then
                Return
            End If
            'Not efficient. Kinda useless code as well
            'This shortcode should be fill up by HS Code's combo event such as After Validation or Lost focus event
            'Same argument goes with DN05 update.
            'Subsequent fillings proceed this pseudocode
            'Get current item's value from db and populateby hscode 'its two different tables
            If mobjCurrentItem IsNot Nothing Then
                If mbsItems.Count <> 0 Then
                    ' A changed short code resets the amounts through ClearItemDetailsInfo before
                    ' the new, trimmed value is stored.
                    If mobjCurrentItem.ShortCode <> Trim(cmbEvent.Text) Then
                        ClearItemDetailsInfo()
                    End If

                    mobjCurrentItem.ShortCode = Trim(cmbEvent.Text)
                    If Len(Trim(cmbEvent.Text)) = 0 Then
                        hscodelist = New HarmoniseSystemCodeDC()
                        ' With an empty HS code combo the full table is loaded. Otherwise
                        ' LoadProxyByCode narrows it using the untrimmed HS code text.
                        If Len(Trim(Me.cmbHSCode.Text)) = 0 Then
                            dsDynamic = CType(hscodelist, IBaseInterface).LoadProxy()
                        Else
                            dsDynamic = hscodelist.LoadProxyByCode(Me.cmbHSCode.Text)
                        End If
                        hscodelist = Nothing
                        If hscodeTbl Is Nothing Then
                            hscodeTbl = dsDynamic.Tables(0)
                        End If

                        Me.cmbHSShortCode.Items.Clear()
                        Me.cmbHSShortCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Sincrono
                        Me.cmbHSShortCode.SourceDataString = mastrHSShortCode
                        Me.cmbHSShortCode.SourceDataTable = hscodeTbl
                        Me.cmbHSShortCode.Invalidate()
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("HS Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the short code list by itself when a current item exists and its short code is still
    ''' blank. Any exception is ignored here, so focusing the combo never shows an error message.
    ''' </summary>
    Private Sub cmbHSShortCode_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles cmbHSShortCode.GotFocus
        Dim cmbEvent As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender
        Try
            If mobjCurrentItem IsNot Nothing Then
                If mbsItems.Count <> 0 Then
                    If Len(Trim(cmbHSShortCode.Text)) = 0 Then
                        If cmbHSShortCode.DroppedDown = False Then
                            cmbHSShortCode.DroppedDown = True
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Commits the HS code typed into cmbHSCode. strHSCode keeps the untrimmed text; trimming is
    ''' used only to test for blank input, which leaves the item unchanged. Whichever branch runs,
    ''' the closing block sets the item's HS code and short code, and both combos, to that same
    ''' text, then ends the edit. With no current item or an empty list, a reminder appears and the
    ''' combo is blanked.
    ''' </summary>
    Private Sub cmbHSCode_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles cmbHSCode.Validated
        Dim cmbEvent As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender
        Dim strHSCode As String
        Dim hscodeTbl As DataTable = Nothing

        strHSCode = cmbEvent.Text
        Try
            If mobjCurrentItem IsNot Nothing Then
                If mbsItems.Count <> 0 Then
                    If Len(Trim(cmbEvent.Text)) <> 0 Then
                        ' Only a change of code resets the details. For example, with item code
                        ' 0101 and input 0102, the short code and amounts are cleared, then HSCode
                        ' and ShortCode both become 0102. Re-entering 0101 keeps the amounts.
                        If mobjCurrentItem.HSCode <> strHSCode Then
                            ClearItemDetailsInfo()

                            mobjCurrentItem.HSCode = strHSCode
                            mobjCurrentItem.ShortCode = strHSCode
                            Me.cmbHSCode.Text = mobjCurrentItem.HSCode
                            Me.cmbHSShortCode.Text = mobjCurrentItem.ShortCode

                            mbsItems.EndEdit()

                        Else
                            mobjCurrentItem.HSCode = cmbEvent.Text
                            mobjCurrentItem.ShortCode = cmbEvent.Text

                            Me.cmbHSCode.Text = mobjCurrentItem.HSCode
                            Me.cmbHSShortCode.Text = mobjCurrentItem.ShortCode

                            mobjCurrentItem.HSCode = Me.cmbHSCode.Text
                            mobjCurrentItem.ShortCode = Me.cmbHSShortCode.Text
                            mbsItems.EndEdit()

                        End If
                        Me.cmbHSCode.Text = strHSCode
                        Me.cmbHSShortCode.Text = strHSCode
                        mobjCurrentItem.HSCode = Me.cmbHSCode.Text
                        mobjCurrentItem.ShortCode = Me.cmbHSShortCode.Text
                        mbsItems.EndEdit()

                    End If
                Else
                    MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", _
                                    "Reminder Before Entering Data : HS Code", MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information)
                    Me.cmbHSCode.Text = ""
                End If
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", _
                                "Reminder Before Entering Data : HS Code", MessageBoxButtons.OK, _
                                MessageBoxIcon.Information)

                Me.cmbHSCode.Text = ""

            End If
        Catch ex As Exception
            MessageBox.Show("HS Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            strHSCode = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Also called directly from Bind_Controls. Stores the short code text on the item and in
    ''' mstrHSShortCodeValue and shows the item's HS code in cmbHSCode. It then formats three of the
    ''' amounts and writes the formatted text back, so the item holds the rounded value the screen
    ''' shows: 3.456 shows as 3.46 and is assigned back as 3.46.
    ''' </summary>
    Private Sub cmbHSShortCode_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles cmbHSShortCode.Validated
        Dim cmbEvent As CalnoRix.Windows.Control.Base.CalnoRixComboBox = sender
        Dim tmp As String

        tmp = cmbEvent.Text
        Try
            If mobjCurrentItem IsNot Nothing Then
                If mbsItems.Count <> 0 Then

                    mobjCurrentItem.ShortCode = cmbEvent.Text
                    mstrHSShortCodeValue = cmbEvent.Text
                    Me.cmbHSCode.Text = mobjCurrentItem.HSCode
                    tmp = mobjCurrentItem.HSCode
                    Me.cmbHSCode.Text = tmp
                    ' Setting each amount text also fires that box's TextChanged handler, which
                    ' writes the value through Val before the explicit assignments below.
                    Me.txtGSTRefundAmount.Text = Format(mobjCurrentItem.GoodsServicesTaxRefundAmount, "#############.00")
                    Me.txtExciseDutyRefundAmount.Text = Format(mobjCurrentItem.ExciseDutyRefundAmount, "#############.00")
                    Me.txtCustomsDutyRefundAmount.Text = Format(mobjCurrentItem.CustomsDutyRefundAmount, "#############.00")

                    mobjCurrentItem.GoodsServicesTaxRefundAmount = Me.txtGSTRefundAmount.Text
                    mobjCurrentItem.ExciseDutyRefundAmount = Me.txtExciseDutyRefundAmount.Text
                    mobjCurrentItem.CustomsDutyRefundAmount = Me.txtCustomsDutyRefundAmount.Text

                    mbsItems.EndEdit()

                Else
                    ' With no items, a reminder appears and the short code is blanked. The same
                    ' happens when no current item exists.
                    MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", _
                                    "Reminder Before Entering Data : HS Short Code", MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information)
                    Me.cmbHSShortCode.Text = ""

                End If
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", _
                                "Reminder Before Entering Data : HS Short Code", MessageBoxButtons.OK, _
                                MessageBoxIcon.Information)
                Me.cmbHSShortCode.Text = ""

            End If
        Catch ex As Exception
            MessageBox.Show("HS Short Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            tmp = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Writes the GST amount on every change that leaves non-blank text. Val reads the leading
    ''' number and stops at the first character it cannot use, so 12.5x gives 12.5, and a lone minus
    ''' sign or letter gives 0. Blank text is skipped and left to the Validated handler.
    ''' </summary>
    Private Sub txtGSTRefundAmount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGSTRefundAmount.TextChanged
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = sender
        Try
            If Len(Trim(txt.Text)) > 0 Then
                If mobjCurrentItem IsNot Nothing Then
                    mobjCurrentItem.GoodsServicesTaxRefundAmount = Val(txt.Text)
                    mbsItems.EndEdit()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("GST Refund Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' On leaving the box, blank text becomes .00: the text is set to 0, then reformatted, and each
    ''' change also runs the TextChanged handler. The text itself, not Val of it, is then assigned
    ''' to the item through implicit conversion. Text that cannot convert raises an exception, which
    ''' is shown and logged. Without a current item, only the Add New Item reminder appears.
    ''' </summary>
    Private Sub txtGSTRefundAmount_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGSTRefundAmount.Validated
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = sender
        Try
            If (Len(txt.Text.Trim)) = 0 Then
                txt.Text = "0"
                Me.txtGSTRefundAmount.Text = Format(CDbl(txt.Text), "#############.00")
            End If

            If mobjCurrentItem IsNot Nothing Then
                mobjCurrentItem.GoodsServicesTaxRefundAmount = txt.Text
                mbsItems.EndEdit()
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data : GST Amount", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("GST Refund Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same write-through on each change as the GST handler, here for the excise duty amount.
    ''' </summary>
    Private Sub txtExciseDutyRefundAmount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExciseDutyRefundAmount.TextChanged
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = sender
        Try
            If Len(Trim(txt.Text)) > 0 Then
                If mobjCurrentItem IsNot Nothing Then
                    mobjCurrentItem.ExciseDutyRefundAmount = Val(txt.Text)
                    mbsItems.EndEdit()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Excise Duty Refund Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same blank-to-.00 handling and assignment as the GST Validated handler, for the excise duty
    ''' amount.
    ''' </summary>
    Private Sub txtExciseDutyRefundAmount_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtExciseDutyRefundAmount.Validated
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = sender
        Try
            If (Len(txt.Text.Trim)) = 0 Then
                txt.Text = "0"
                Me.txtExciseDutyRefundAmount.Text = Format(CDbl(txt.Text), "#############.00")
            End If
            If mobjCurrentItem IsNot Nothing Then
                mobjCurrentItem.ExciseDutyRefundAmount = txt.Text
                mbsItems.EndEdit()
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data : Excise Duty Amount", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Excise Duty Refund Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same write-through for the customs duty amount. Val stops at a comma, so text such as 1,000
    ''' would be stored as 1.
    ''' </summary>
    Private Sub txtCustomsDutyRefundAmount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustomsDutyRefundAmount.TextChanged
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = sender
        Try
            If Len(Trim(txt.Text)) > 0 Then
                If mobjCurrentItem IsNot Nothing Then
                    mobjCurrentItem.CustomsDutyRefundAmount = Val(txt.Text)
                    mbsItems.EndEdit()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Customs Duty Refund Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same blank-to-.00 handling and assignment as the GST Validated handler, for the customs duty
    ''' amount.
    ''' </summary>
    Private Sub txtCustomsDutyRefundAmount_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCustomsDutyRefundAmount.Validated
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = sender
        Try
            If (Len(txt.Text.Trim)) = 0 Then
                txt.Text = "0"
                Me.txtCustomsDutyRefundAmount.Text = Format(CDbl(txt.Text), "#############.00")
            End If
            If mobjCurrentItem IsNot Nothing Then
                mobjCurrentItem.CustomsDutyRefundAmount = txt.Text
                mbsItems.EndEdit()

            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data : Customs Duty Amount", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Customs Duty Refund Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same write-through for the other tax amount. Bind_Controls and PositionChanged are the
    ''' places that show this value formatted.
    ''' </summary>
    Private Sub txtOtherTaxRefundAmount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOtherTaxRefundAmount.TextChanged
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = sender
        Try
            If Len(Trim(txt.Text)) > 0 Then
                If mobjCurrentItem IsNot Nothing Then
                    mobjCurrentItem.OtherTaxRefundAmount = Val(txt.Text)
                    mbsItems.EndEdit()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Other Tax Refund Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same blank-to-.00 handling and assignment as the GST Validated handler, for the other tax
    ''' amount.
    ''' </summary>
    Private Sub txtOtherTaxRefundAmount_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtOtherTaxRefundAmount.Validated
        Dim txt As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = sender
        Try
            If (Len(txt.Text.Trim)) = 0 Then
                txt.Text = "0"
                Me.txtOtherTaxRefundAmount.Text = Format(CDbl(txt.Text), "#############.00")
            End If
            If mobjCurrentItem IsNot Nothing Then
                mobjCurrentItem.OtherTaxRefundAmount = txt.Text
                mbsItems.EndEdit()
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data :Other Tax Refund Amount", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Other Tax Refund Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies rate and unit data from an HS code record onto the current item, so mobjCurrentItem
    ''' must be set. A rate of exactly 0 is skipped, so the item keeps its earlier customs or excise
    ''' rate and unit. Both rates take their unit from the single DutyRateUOM.
    ''' </summary>
    Private Sub SetHSDetails(ByVal structureHSCode As structHarmoniseSystemCode)
        Dim cData As New CalnoRixData
        Dim dutyType As String
        Dim hsType As String
        Try
            If structureHSCode.DutyRate1Full <> 0.0 Then
                mobjCurrentItem.CustomsDutyRateValue = structureHSCode.DutyRate1Full
                mobjCurrentItem.CustomsDutyRateUOM = structureHSCode.DutyRateUOM
            End If
            If structureHSCode.DutyRate2Excise <> 0.0 Then
                mobjCurrentItem.ExciseDutyRateValue = structureHSCode.DutyRate2Excise
                mobjCurrentItem.ExciseDutyRateUOM = structureHSCode.DutyRateUOM
            End If
            mobjCurrentItem.ItemUOM = structureHSCode.HSUOM
            ' A Nothing HSType or DutyRateType becomes an empty string, so the item never receives
            ' Nothing for these two fields.
            If structureHSCode.HSType IsNot Nothing Then
                hsType = structureHSCode.HSType
            Else
                hsType = ""
            End If
            mobjCurrentItem.HSType = hsType
            If structureHSCode.DutyRateType IsNot Nothing Then
                dutyType = structureHSCode.DutyRateType
            Else
                dutyType = ""
            End If
            mobjCurrentItem.DutyRateType = dutyType
        Catch ex As Exception
            Throw ex
        Finally
            hsType = Nothing
            dutyType = Nothing
            cData = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Flattens the item's description records, each with up to five text slots, into one numbered
    ''' grid list. The result is also stored in mobjItemGridDescriptions, and the returned reference
    ''' is that same object. The new list is built from the current item's job number, CR number,
    ''' user ID and sequence number, together with GDS and True, so mobjCurrentItem must be set.
    ''' </summary>
    Private Function LoadHSCodeDescriptions(ByVal objItemDescriptions As ItemDescriptions) As ItemGridDescriptions
        Dim i As Int32
        Dim maxSeqNo As Int32 = 0
        Dim objItemGridDescription As ItemGridDescription

        Try
            mobjItemGridDescriptions = New ItemGridDescriptions(mobjCurrentItem.JobNumber, mobjCurrentItem.CRNumber, mobjCurrentItem.UserID, mobjCurrentItem.SequenceNumber, "GDS", True)
            If objItemDescriptions.Count > 0 Then
                ' Each description line is numbered from five times the number of earlier records,
                ' plus its slot number 1 to 5. Skipped blank slots keep their gap. For example, a
                ' first record with only slots 1 and 3 gives 1 and 3. The next record then starts
                ' from 5, so its slot 1 becomes 6.
                For i = 1 To objItemDescriptions.Count
                    maxSeqNo = (i - 1) * 5
                    ' A Nothing record adds no lines but still uses its block of five numbers. If
                    ' record 1 is Nothing and record 2 has only slot 2 filled, that line is
                    ' numbered 7.
                    If objItemDescriptions.Item(i - 1) IsNot Nothing Then
                        ' The DescriptionN values are trimmed without a null test, so each must
                        ' hold a string in a non-Nothing record. Whitespace-only slots count as
                        ' blank and are skipped.
                        If Len(objItemDescriptions.Item(i - 1).Description1.Trim) <> 0 Then
                            objItemGridDescription = New ItemGridDescription
                            objItemGridDescription.SequenceNumber = maxSeqNo + 1
                            objItemGridDescription.Description = objItemDescriptions.Item(i - 1).Description1.Trim
                            mobjItemGridDescriptions.Add(objItemGridDescription)
                            objItemGridDescription = Nothing
                        End If

                        If Len(objItemDescriptions.Item(i - 1).Description2.Trim) <> 0 Then
                            objItemGridDescription = New ItemGridDescription
                            objItemGridDescription.SequenceNumber = maxSeqNo + 2
                            objItemGridDescription.Description = objItemDescriptions.Item(i - 1).Description2.Trim
                            mobjItemGridDescriptions.Add(objItemGridDescription)
                            objItemGridDescription = Nothing
                        End If

                        If Len(objItemDescriptions.Item(i - 1).Description3.Trim) <> 0 Then
                            objItemGridDescription = New ItemGridDescription
                            objItemGridDescription.SequenceNumber = maxSeqNo + 3
                            objItemGridDescription.Description = objItemDescriptions.Item(i - 1).Description3.Trim
                            mobjItemGridDescriptions.Add(objItemGridDescription)
                            objItemGridDescription = Nothing
                        End If

                        If Len(objItemDescriptions.Item(i - 1).Description4.Trim) <> 0 Then
                            objItemGridDescription = New ItemGridDescription
                            objItemGridDescription.SequenceNumber = maxSeqNo + 4
                            objItemGridDescription.Description = objItemDescriptions.Item(i - 1).Description4.Trim
                            mobjItemGridDescriptions.Add(objItemGridDescription)
                            objItemGridDescription = Nothing
                        End If

                        If Len(objItemDescriptions.Item(i - 1).Description5.Trim) <> 0 Then
                            objItemGridDescription = New ItemGridDescription
                            objItemGridDescription.SequenceNumber = maxSeqNo + 5
                            objItemGridDescription.Description = objItemDescriptions.Item(i - 1).Description5.Trim
                            mobjItemGridDescriptions.Add(objItemGridDescription)
                            objItemGridDescription = Nothing
                        End If
                    End If
                Next i
            End If
            Return mobjItemGridDescriptions
        Catch ex As Exception
            Throw ex
        Finally
            i = Nothing
            maxSeqNo = Nothing
            objItemGridDescription = Nothing
        End Try
    End Function
    Private Sub UpdateHSCodeDescriptions(ByVal objHSCode As structHarmoniseSystemCode)
        Try
            mobjItemGridDescriptions = New ItemGridDescriptions(mobjCurrentItem.JobNumber, mobjCurrentItem.CRNumber, mobjCurrentItem.UserID, mobjCurrentItem.SequenceNumber, "GDS", True)
            mobjItemGridDescriptions.Clear()
            'Item Descriptions to be re-populate with the default desc
            If objHSCode.Description1 IsNot Nothing Then
                If (Len(objHSCode.Description1.Trim()) <> 0) Then
                    Dim objItemGridDescription As New ItemGridDescription
                    objItemGridDescription.SequenceNumber = 1
                    objItemGridDescription.Description = objHSCode.Description1.Trim()
                    mobjItemGridDescriptions.Add(objItemGridDescription)
                    objItemGridDescription = Nothing
                End If
            End If
            If objHSCode.Description2 IsNot Nothing Then
                If (Len(objHSCode.Description2.Trim()) <> 0) Then
                    Dim objItemGridDescription As New ItemGridDescription
                    objItemGridDescription.SequenceNumber = 2
                    objItemGridDescription.Description = objHSCode.Description2.Trim()
                    mobjItemGridDescriptions.Add(objItemGridDescription)
                    objItemGridDescription = Nothing
                End If
            End If
            If objHSCode.Description3 IsNot Nothing Then
                If (Len(objHSCode.Description3.Trim()) <> 0) Then
                    Dim objItemGridDescription As New ItemGridDescription
                    objItemGridDescription.SequenceNumber = 3
                    objItemGridDescription.Description = objHSCode.Description3.Trim()
                    mobjItemGridDescriptions.Add(objItemGridDescription)
                    objItemGridDescription = Nothing
                End If
            End If
            If objHSCode.Description4 IsNot Nothing Then
                If (Len(objHSCode.Description4.Trim()) <> 0) Then
                    Dim objItemGridDescription As New ItemGridDescription
                    objItemGridDescription.SequenceNumber = 4
                    objItemGridDescription.Description = objHSCode.Description4.Trim()
                    mobjItemGridDescriptions.Add(objItemGridDescription)
                    objItemGridDescription = Nothing
                End If
            End If
            mbsItemGridDescriptions.DataSource = mobjItemGridDescriptions
            ' ResetBindings(False) makes bound controls reread every item; False says the shape of
            ' the list is unchanged.
            mbsItemGridDescriptions.ResetBindings(False)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Empties the current grid list in place and refreshes its bindings. Both description fields
    ''' must already be set, or the exception is rethrown to the caller.
    ''' </summary>
    Private Sub ClearHSCodeDescriptions()
        Try
            mobjItemGridDescriptions.Clear()
            mbsItemGridDescriptions.ResetBindings(False)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Resets the short code and the four amounts but keeps the HS code and sequence number.
    ''' Setting each amount text to 0.00 runs its TextChanged handler, so the current item's amounts
    ''' also become 0 through Val.
    ''' </summary>
    Public Sub ClearItemDetailsInfo()
        Me.cmbHSShortCode.Text = ""
        Me.txtGSTRefundAmount.Text = "0.00"
        Me.txtExciseDutyRefundAmount.Text = "0.00"
        Me.txtCustomsDutyRefundAmount.Text = "0.00"
        Me.txtOtherTaxRefundAmount.Text = "0.00"
    End Sub
    ''' <summary>
    ''' Calls LoadCodeMaintenance.Add_HSCode, then reloads the whole HS code table into mtblHSCode
    ''' and rebuilds both combo lists from it. The typed texts are saved before the lists are
    ''' cleared and written back afterwards, so the user keeps what was entered.
    ''' </summary>
    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim hsCodeDC As IHarmoniseSystemCode
        Dim hsCodeDS As DataSet
        Dim saveHSShortCode As String = ""
        Dim saveHSCode As String = ""
        Try
            LoadCodeMaintenance.Add_HSCode()
            hsCodeDC = New HarmoniseSystemCodeDC
            hsCodeDS = CType(hsCodeDC, IBaseInterface).LoadProxy()
            mtblHSCode = hsCodeDS.Tables(0)

            saveHSShortCode = Me.cmbHSShortCode.Text
            saveHSCode = Me.cmbHSCode.Text

            With Me.cmbHSCode
                .SelectedIndex = -1
                .Items.Clear()
                .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Sincrono
                .SourceDataString = mastrHSCode
                If mtblHSCode IsNot Nothing Then
                    .SourceDataTable = mtblHSCode
                End If
                .Invalidate()
            End With
            With Me.cmbHSShortCode
                .SelectedIndex = -1
                .Items.Clear()
                .LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Sincrono
                .SourceDataString = mastrHSShortCode
                If mtblHSCode IsNot Nothing Then
                    .SourceDataTable = mtblHSCode
                End If
                .Invalidate()
            End With
            Me.cmbHSShortCode.Text = saveHSShortCode
            Me.cmbHSCode.Text = saveHSCode
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Invoice01-btnAdd1_Click: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            hsCodeDC = Nothing
            hsCodeDS = Nothing
            saveHSShortCode = Nothing
            saveHSCode = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Calls LoadCodeMaintenance.Add_Country and reports any failure the same way as the other
    ''' handlers.
    ''' </summary>
    Private Sub btnAdd1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            LoadCodeMaintenance.Add_Country()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Update05-btnAdd1_Click: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Empties the shared grid list in place. If mobjItemGridDescriptions has not been built yet,
    ''' the exception is shown and logged.
    ''' </summary>
    Private Sub ClearDescriptionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            mobjItemGridDescriptions.Clear()
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at ClearDescriptionToolStripMenuItem_Click " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Fetches an HS code record through LoadRecordByShCd, keyed on the HS code combo text, and
    ''' rebuilds the grid list from its default descriptions through UpdateHSCodeDescriptions.
    ''' </summary>
    Private Sub UseOriginalDescriptionToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim objHSCode As structHarmoniseSystemCode
            Dim objHSCodeDC As IHarmoniseSystemCode = New HarmoniseSystemCodeDC()
            objHSCode = objHSCodeDC.LoadRecordByShCd(Me.cmbHSCode.Text)
            objHSCodeDC = Nothing
            UpdateHSCodeDescriptions(objHSCode)
        Catch ex As Exception
            MessageBox.Show("Use Original Description Tool Strip Menu Item: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Follows any change to the items list. When items exist, the current one becomes
    ''' mobjCurrentItem and takes a blank job number, CR number or user ID from mobjHeader. So
    ''' mobjHeader must be set and those item strings must not be Nothing. This handler refreshes
    ''' only the sequence number and both codes, while PositionChanged also shows the amounts. An
    ''' empty list clears every control through Clear_Values.
    ''' </summary>
    Private Sub mbsItems_ListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs) Handles mbsItems.ListChanged
        If mbsItems.Count <> 0 Then
            mobjCurrentItem = CType(mbsItems.Current, Item)
            If Len(mobjCurrentItem.JobNumber.Trim) = 0 Then
                mobjCurrentItem.JobNumber = mobjHeader.JobNumber
            End If
            If Len(mobjCurrentItem.CRNumber.Trim) = 0 Then
                mobjCurrentItem.CRNumber = mobjHeader.CRNumber
            End If
            If Len(mobjCurrentItem.UserID.Trim) = 0 Then
                mobjCurrentItem.UserID = mobjHeader.UserID
            End If
            Me.txtItemSequenceNumber.Text = mobjCurrentItem.SequenceNumber.ToString
            Me.cmbHSCode.Text = mobjCurrentItem.HSCode
            Me.cmbHSShortCode.Text = mobjCurrentItem.ShortCode
        Else
            Clear_Values()
        End If
    End Sub
    ''' <summary>
    ''' Makes mbsItems.Current the current item when the list is not empty, then shows it.
    ''' </summary>
    Private Sub mbsItems_PositionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbsItems.PositionChanged
        If mbsItems.Count <> 0 Then
            mobjCurrentItem = CType(mbsItems.Current, Item)
        End If
        ' With an empty list, mobjCurrentItem still refers to the last item it held, so that
        ' item's values are shown again.
        If mobjCurrentItem IsNot Nothing Then
            Me.txtItemSequenceNumber.Text = mobjCurrentItem.SequenceNumber.ToString
            Me.cmbHSCode.Text = mobjCurrentItem.HSCode
            Me.cmbHSShortCode.Text = mobjCurrentItem.ShortCode
            Me.txtGSTRefundAmount.Text = Format(mobjCurrentItem.GoodsServicesTaxRefundAmount, "#############.00")
            Me.txtExciseDutyRefundAmount.Text = Format(mobjCurrentItem.ExciseDutyRefundAmount, "#############.00")
            Me.txtCustomsDutyRefundAmount.Text = Format(mobjCurrentItem.CustomsDutyRefundAmount, "#############.00")
            Me.txtOtherTaxRefundAmount.Text = Format(mobjCurrentItem.OtherTaxRefundAmount, "#############.00")
        End If
    End Sub
    ''' <summary>
    ''' Receives the DeclarationField's sender as a string of the form Control=State. HSCode states
    ''' are passed to Field.ChangeState for cmbHSCode. RefundItemPanel enables or disables the whole
    ''' control, and disabling also clears every value. Other control names or states are ignored,
    ''' and a blank sender matches nothing.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Dim tmpSender As String
        Dim tmpControl As String
        Dim tmpState As String
        Try
            tmpSender = sender
            tmpControl = ""
            tmpState = ""
            If Len(Trim(tmpSender)) > 0 Then
                ' InStr counts from 1 while Substring counts from 0. For HSCode=Disable, InStr
                ' returns 7, so Substring(7) gives Disable and Substring(0, 6) gives HSCode. A
                ' string without = makes the length -1, which throws, and the exception is shown
                ' and logged.
                tmpState = tmpSender.Substring(InStr(1, tmpSender, "="))
                tmpControl = tmpSender.Substring(0, InStr(1, tmpSender, "=") - 1)
            End If
            Select Case tmpControl
                Case "HSCode"
                    Field.ChangeState(Me.cmbHSCode, tmpState)
                Case "RefundItemPanel"
                    Select Case tmpState
                        Case "Enable"
                            Me.Enabled = True
                        Case "Disable"
                            Me.Enabled = False
                            Clear_Values()
                    End Select
            End Select
            tmpState = Nothing
            tmpControl = Nothing
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Update05-State_Change: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

#End Region
    ''' <summary>
    ''' Resets every control, including the sequence number and HS code, when the list is empty or
    ''' the panel is disabled. As in ClearItemDetailsInfo, the amount texts pass through
    ''' TextChanged, so a mobjCurrentItem that is still set gets its amounts set to 0.
    ''' </summary>
    Private Sub Clear_Values()
        txtItemSequenceNumber.Text = "0"
        cmbHSShortCode.Text = ""
        cmbHSCode.Text = ""
        txtGSTRefundAmount.Text = "0.00"
        txtExciseDutyRefundAmount.Text = "0.00"
        txtCustomsDutyRefundAmount.Text = "0.00"
        txtOtherTaxRefundAmount.Text = "0.00"
    End Sub
End Class
