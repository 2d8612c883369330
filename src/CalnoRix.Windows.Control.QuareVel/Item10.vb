''' <summary>
''' Edits one item's certificate quantity, its unit of measurement and its value, writing each input
''' back to the current item's ItemCertificate as that input is validated. The host assigns the
''' header, certificate, unit sources, binding source and declaration field through the write
''' properties, then calls Bind_Controls. Bind_Controls fills the unit combo, takes the current item
''' from the binding source, loads its values into the inputs, then runs Check_State_Fields. That
''' method asks the declaration field's rules to re-evaluate. Its StateChange events arrive in
''' State_Change as "Key=State" strings, which enable or disable inputs and clear the values behind
''' disabled ones.
''' </summary>
Public Class Item10
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    ''' <summary>
    ''' Supplies MessageType and WithCOIndicator to the rule calls and the "COO" test in
    ''' State_Change, so it must be set whenever the declaration field is.
    ''' </summary>
    Private mobjHeader As Global.QuareVel.UC.Header
    ''' <summary>
    ''' Its CertificateDetails are joined into the certificate type list passed to the item value
    ''' rule.
    ''' </summary>
    Private mobjCertificate As Global.QuareVel.UC.Certificate
    Private mbsItems As BindingSource
    ''' <summary>
    ''' Target of every Validated handler; these handlers read its ItemCertificate without a null
    ''' check on the item itself, so a missing item surfaces as a caught, logged error.
    ''' </summary>
    Private mobjCurrentItem As Global.QuareVel.UC.Item
    Private mtblUnitOfMeasurement As DataTable
    Private mastrUnitOfMeasurement As String()
    ''' <summary>
    ''' Declared WithEvents so that State_Change receives this object's StateChange events.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    ''' <summary>
    ''' Load_List_Choices only refills the combo while this flag is False.
    ''' </summary>
    Private mbolListLoaded As Boolean = False

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Sets the current item at construction, so the input handlers have a target even before
    ''' Bind_Controls runs.
    ''' </summary>
    Public Sub New(ByRef objCurrentItem As Global.QuareVel.UC.Item)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjCurrentItem = objCurrentItem

    End Sub

    Public WriteOnly Property PermitHeader() As Global.QuareVel.UC.Header
        Set(ByVal value As Global.QuareVel.UC.Header)
            mobjHeader = value
        End Set
    End Property

    Public WriteOnly Property PermitCertificate() As Global.QuareVel.UC.Certificate
        Set(ByVal value As Global.QuareVel.UC.Certificate)
            mobjCertificate = value
        End Set
    End Property

    Public Property PermitCurrentItem() As Global.QuareVel.UC.Item
        Get
            Return mobjCurrentItem
        End Get
        Set(ByVal value As Global.QuareVel.UC.Item)
            mobjCurrentItem = value
        End Set
    End Property

    Public WriteOnly Property UnitOfMeasurementDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblUnitOfMeasurement = value
        End Set
    End Property

    Public WriteOnly Property UnitOfMeasurementDataString() As String()
        Set(ByVal value As String())
            mastrUnitOfMeasurement = value
        End Set
    End Property

    Public Property ItemsBindingSource() As BindingSource
        Get
            Return mbsItems
        End Get
        Set(ByVal value As BindingSource)
            mbsItems = value
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property

    Private Sub Item10_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Clears the selection before the items, then sets the loading mode and the string array
    ''' source; the table source is assigned only when the host has supplied one.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            If Not mbolListLoaded Then
                cmbItemCertificateQuantity.SelectedIndex = -1
                cmbItemCertificateQuantity.Items.Clear()
                cmbItemCertificateQuantity.LoadingType() = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.UsingCollection
                cmbItemCertificateQuantity.SourceDataString() = mastrUnitOfMeasurement
                If Not (mtblUnitOfMeasurement Is Nothing) Then
                    cmbItemCertificateQuantity.SourceDataTable() = mtblUnitOfMeasurement
                End If
            End If
        Catch ex As Exception
            ' The exception goes up to Bind_Controls, which rethrows it to its own caller rather
            ' than showing a message here.
            Throw ex
        End Try
    End Sub

    Private Sub Init_State()
        Try
            Check_State_Fields()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Public so the host can re-run the rules after header or certificate data changes; when a
    ''' declaration field is set, the header and certificate must both be set too.
    ''' </summary>
    Public Sub Check_State_Fields()
        Dim strCertificateType As String = ""
        Dim objCertificateDetails As Global.QuareVel.UC.CertificateDetails
        Try
            If Not (mobjDeclarationField Is Nothing) Then
                ' The list starts and ends with a comma; for example, details of types A and B
                ' give ",A,B,".
                strCertificateType = ","
                For Each objCertificateDetails In mobjCertificate.CertificateDetails
                    ' Null entries in the collection are skipped rather than failing the loop.
                    If Not (objCertificateDetails Is Nothing) Then
                        strCertificateType = strCertificateType & objCertificateDetails.CertificateType & ","
                    End If
                Next
                mobjDeclarationField.ChangeStateItemCertificateQuantityRule01(mobjHeader.MessageType, mobjHeader.WithCOIndicator)
                mobjDeclarationField.ChangeStateItemValueRule01(mobjHeader.MessageType, strCertificateType, mobjHeader.WithCOIndicator)
                ' If the rules raise their events during these calls, the whole-pane state from
                ' the Certificate rule is applied after the per-field states from the two rules
                ' above.
                mobjDeclarationField.ChangeStateCertificateRule01(mobjHeader.MessageType, mobjHeader.WithCOIndicator)
            End If
        Catch ex As Exception
            Throw ex
        Finally
            strCertificateType = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' ByRef and optional: passing a source replaces the stored one, and omitting it rebinds to the
    ''' stored source.
    ''' </summary>
    Public Sub Bind_Controls(Optional ByRef bsItems As BindingSource = Nothing)
        Try
            Load_List_Choices()
            If bsItems IsNot Nothing Then
                mbsItems = bsItems
            End If
            ' With no source at all, neither branch runs and only the state rules are applied.
            If mbsItems IsNot Nothing Then
                If mbsItems.Count <> 0 Then
                    Field.ChangeState(Me, "Enable")
                    ' Current is assigned without an explicit cast, so it must hold an Item
                    ' object.
                    mobjCurrentItem = mbsItems.Current
                    ' Blanks the combo before the stored unit is written into it, so no earlier
                    ' selection carries over.
                    Clear_Values1()
                    ' Keeps the certificate's item number in step with the item's sequence number,
                    ' unless that number is zero.
                    If mobjCurrentItem.SequenceNumber <> 0 Then
                        mobjCurrentItem.ItemCertificate.ItemNumber = mobjCurrentItem.SequenceNumber
                    End If
                    txtItemCertificateQuantity.Text = mobjCurrentItem.ItemCertificate.ItemCertificateQuantity.ToString
                    cmbItemCertificateQuantity.Text = mobjCurrentItem.ItemCertificate.ItemCertificateUOM
                    txtItemValue.Text = mobjCurrentItem.ItemCertificate.ItemValue.ToString
                Else
                    Field.ChangeState(Me, "Disable")
                    ' An empty source disables the pane and clears both the inputs and any item
                    ' still held in mobjCurrentItem.
                    Clear_Values()
                End If
            End If
            ' Runs after the values are loaded, so a rule that disables a field also clears what
            ' was just filled in.
            Init_State()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub txtItemCertificateQuantity_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItemCertificateQuantity.Validated
        Dim objpicQty As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)
        Try
            If Not (mobjCurrentItem.ItemCertificate Is Nothing) Then
                ' A blank quantity is stored as "0" and shown as "0", so the model never receives
                ' an empty string.
                If Len(objpicQty.Text.Trim) = 0 Then
                    txtItemCertificateQuantity.Text = "0"
                    objpicQty.Text = "0"
                End If
                mobjCurrentItem.ItemCertificate.ItemCertificateQuantity = objpicQty.Text
                If Len(objpicQty.Text.Trim) <> 0 Then
                    ' The text is compared with the number 0 through implicit conversion; for
                    ' example, "2.5" marks the unit combo as mandatory and colors it yellow, while
                    ' "0" makes it optional again and white.
                    If objpicQty.Text <> 0 Then
                        cmbItemCertificateQuantity.Mandatory = True
                        cmbItemCertificateQuantity.BackColor = Color.Yellow
                    Else
                        cmbItemCertificateQuantity.Mandatory = False
                        cmbItemCertificateQuantity.BackColor = Color.White
                    End If
                Else
                    cmbItemCertificateQuantity.Mandatory = False
                    cmbItemCertificateQuantity.BackColor = Color.White
                End If
            Else
                ' Shown when the item has no certificate object yet; nothing is stored.
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", _
                    "Reminder Before Entering Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            ' Every handler reports the same way: it shows a message, logs locally only for
            ' administrators, and always writes to the error database.
            MessageBox.Show("Item Certificate Quantity: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Every time the list opens, it is rebuilt from a fresh unit of measurement load, replacing
    ''' the table the host supplied.
    ''' </summary>
    Private Sub cmbItemCertificateQuantity_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbItemCertificateQuantity.DropDown
        Dim objComboBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Dim objUnitOfMeasurementInterface As TradEConnectShared.Interfaces.IUnitOfMeasurement
        Dim dsUnitOfMeasurement As DataSet
        Dim tbl As DataTable = Nothing
        Try
            If Not (mobjCurrentItem.ItemCertificate Is Nothing) Then
                ' Saves any typed unit before the items are cleared below; blank text leaves the
                ' stored unit as it is.
                If Len(objComboBox.Text.Trim) <> 0 Then
                    mobjCurrentItem.ItemCertificate.ItemCertificateUOM = objComboBox.Text
                End If
                objUnitOfMeasurementInterface = New TradEConnectDC.UnitOfMeasurementDC
                dsUnitOfMeasurement = objUnitOfMeasurementInterface.LoadProxy
                objUnitOfMeasurementInterface = Nothing
                If (tbl Is Nothing) Then
                    ' Only the first table of the returned data set is used as the combo source.
                    tbl = dsUnitOfMeasurement.Tables(0)
                End If
                cmbItemCertificateQuantity.Items.Clear()
                cmbItemCertificateQuantity.LoadingType() = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.UsingCollection
                cmbItemCertificateQuantity.SourceDataString() = mastrUnitOfMeasurement
                cmbItemCertificateQuantity.SourceDataTable() = tbl
                ' Forces a repaint so the reloaded list shows at once.
                cmbItemCertificateQuantity.Invalidate()
            End If
        Catch ex As Exception
            MessageBox.Show("Item Certificate Quantity UOM: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbItemCertificateQuantity_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbItemCertificateQuantity.GotFocus

    End Sub

    ''' <summary>
    ''' Stores the combo text as typed, blank included, unlike DropDown, which ignores blank text.
    ''' </summary>
    Private Sub cmbItemCertificateQuantity_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbItemCertificateQuantity.Validated
        Dim objComboBox As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            If Not (mobjCurrentItem.ItemCertificate Is Nothing) Then
                mobjCurrentItem.ItemCertificate.ItemCertificateUOM = objComboBox.Text
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", _
                    "Reminder Before Entering Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Item Certificate Quantity: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same rules as the quantity handler (blank becomes "0"), but with no mandatory flag on any
    ''' other control.
    ''' </summary>
    Private Sub txtItemValue_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItemValue.Validated
        Dim objPriceTextBox As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)
        Try
            If Not (mobjCurrentItem.ItemCertificate Is Nothing) Then
                If Len(objPriceTextBox.Text.Trim) = 0 Then
                    txtItemValue.Text = "0"
                    objPriceTextBox.Text = "0"
                End If
                mobjCurrentItem.ItemCertificate.ItemValue = objPriceTextBox.Text
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", _
                    "Reminder Before Entering Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Item Value: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The sender is a "Key=State" string. For "ItemValue=Disable", InStr returns the 1-based
    ''' position 10, so Substring(10) gives "Disable" and Substring(0, 9) gives "ItemValue".
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Dim strStringKey As String
        Dim strObjectKey As String
        Dim strObjectState As String
        Try
            strStringKey = sender
            strObjectKey = ""
            strObjectState = ""
            ' A blank sender leaves the key empty, so no case below matches and nothing changes.
            If Len(Trim(strStringKey)) > 0 Then
                strObjectState = strStringKey.Substring(InStr(1, strStringKey, "=", vbBinaryCompare))
                ' Text with no "=" makes InStr return 0, so the length here is -1; that throws and
                ' ends up in the handler below.
                strObjectKey = strStringKey.Substring(0, InStr(1, strStringKey, "=", vbBinaryCompare) - 1)
            End If
            Select Case strObjectKey
                Case "ItemValue"
                    If strObjectState = "Disable" Then
                        ' Clears the value before disabling it, so a disabled input never keeps a
                        ' value in the model.
                        Clear_Values_ItemValue()
                    End If
                    Field.ChangeState(txtItemValue, strObjectState)
                Case "ItemCertificateQuantity"
                    If strObjectState = "Disable" Then
                        Clear_Values_ItemCertificate()
                    End If
                    Field.ChangeState(txtItemCertificateQuantity, strObjectState)
                Case "Certificate"
                    ' The whole-pane state is ignored when no header is set, or when the message
                    ' type starts with "COO".
                    If Not (mobjHeader Is Nothing) Then
                        If Mid(mobjHeader.MessageType, 1, 3) <> "COO" Then
                            If strObjectState = "Disable" Then
                                Clear_Values()
                            End If
                            Field.ChangeState(Me, strObjectState)
                        End If
                    End If
            End Select
            strObjectState = Nothing
            strObjectKey = Nothing
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Item10-State_Change: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the quantity and unit in both the inputs and the model; when an item is set, it must
    ''' already have an ItemCertificate.
    ''' </summary>
    Private Sub Clear_Values_ItemCertificate()
        txtItemCertificateQuantity.Text = ""
        cmbItemCertificateQuantity.Text = ""
        If Not (mobjCurrentItem Is Nothing) Then
            mobjCurrentItem.ItemCertificate.ItemCertificateQuantity = Nothing
            mobjCurrentItem.ItemCertificate.ItemCertificateUOM = ""
        End If
    End Sub

    ''' <summary>
    ''' Clears only the value, leaving the quantity and unit untouched.
    ''' </summary>
    Private Sub Clear_Values_ItemValue()
        txtItemValue.Text = ""
        If Not (mobjCurrentItem Is Nothing) Then
            mobjCurrentItem.ItemCertificate.ItemValue = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The full reset: it also drops the combo selection and clears all three certificate values on
    ''' the item.
    ''' </summary>
    Private Sub Clear_Values()
        txtItemCertificateQuantity.Text = ""
        cmbItemCertificateQuantity.Text = ""
        cmbItemCertificateQuantity.SelectedIndex = -1
        txtItemValue.Text = ""
        If Not (mobjCurrentItem Is Nothing) Then
            mobjCurrentItem.ItemCertificate.ItemCertificateQuantity = Nothing
            mobjCurrentItem.ItemCertificate.ItemCertificateUOM = ""
            mobjCurrentItem.ItemCertificate.ItemValue = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Public so the host can empty the unit list; Load_List_Choices and DropDown refill it later.
    ''' </summary>
    Public Sub CheckAndClear_Item10List()
        'reset combolist
        If cmbItemCertificateQuantity.Items.Count <> 0 Then
            cmbItemCertificateQuantity.Items.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Resets only the combo's text and selection; the model and the other inputs are left alone.
    ''' </summary>
    Private Sub Clear_Values1()
        cmbItemCertificateQuantity.Text = ""
        cmbItemCertificateQuantity.SelectedIndex = -1
    End Sub
End Class
