' Windows Forms control that edits the certificate details of one declaration item: manufacturing
' cost date, textile category code, textile quota quantity and unit, item invoice number and date,
' three origin criteria, certificate HS code and content percentage. The host injects the permit
' header, the certificate, a DeclarationField rule object and the list data through write-only
' properties, then calls Bind_Controls. Bind_Controls copies the current item of the binding
' source into the controls and runs Check_State_Fields. That method feeds header and certificate
' values to the DeclarationField rules, whose StateChange events reach State_Change as
' "Field=State" strings that set each control's state and clear disabled data. Each Validated
' handler writes a control's value back into mobjCurrentItem.ItemCertificate, so the item object,
' not the controls, holds the edited data.
Imports QuareVel
Imports QuareVel.UC
Imports QuareVel.Business.Rules
Imports CalnoRix.Utilities.CalnoRixConstant
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.Others
Imports CalnoRix.Utilities
Imports TradEConnectShared.Interfaces

Public Class Item12

#Region "Fields"
    ''' <summary>
    ''' Binding source over the item list; Bind_Controls reads its Current item, and the two date
    ''' handlers call EndEdit on it to commit their changes.
    ''' </summary>
    Private WithEvents mbsItems As System.Windows.Forms.BindingSource
    ''' <summary>
    ''' Each list has a DataTable and a String() that Load_List_Choices hands to a combo as
    ''' SourceDataTable and SourceDataString; the table is applied only when it is not Nothing.
    ''' </summary>
    Private mtblTextileCategoryCode As DataTable
    Private mastrTextileCategoryCode() As String
    Private mtblUnitOfMeasurement As DataTable
    Private mastrUnitOfMeasurement() As String
    Private mtblHSCode As DataTable
    Private mastrHSCode() As String

    ''' <summary>
    ''' Rule object whose StateChange event is routed to State_Change; while it is Nothing,
    ''' Check_State_Fields does nothing and no field states change.
    ''' </summary>
    Private WithEvents mobjDeclarationField As DeclarationField
    ''' <summary>
    ''' Read for MessageType and WithCOIndicator by every rule call in Check_State_Fields and for
    ''' the "COO" prefix test in State_Change.
    ''' </summary>
    Private mobjHeader As UC.Header
    ''' <summary>
    ''' Supplies the CertificateDetails types and the ApplicationProductType passed to the rules in
    ''' Check_State_Fields.
    ''' </summary>
    Private mobjCertificate As UC.Certificate
    ''' <summary>
    ''' Item being edited; set by the constructor, PermitCurrentItem or Bind_Controls, and the
    ''' target of every Validated handler and Clear_Values routine.
    ''' </summary>
    Private mobjCurrentItem As UC.Item

    ''' <summary>
    ''' Set to True by the first Load_List_Choices call so the combo lists are configured only once.
    ''' </summary>
    Dim mbolListLoaded As Boolean = False
#End Region

#Region "Properties:"
#Region "Permit Header"
    ''' <summary>
    ''' Must be set before Check_State_Fields runs, because the rule calls there read its members
    ''' without a Nothing check.
    ''' </summary>
    Public WriteOnly Property PermitHeader() As UC.Header
        Set(ByVal Value As UC.Header)
            mobjHeader = Value
        End Set
    End Property
#End Region

#Region "Permit Certificate"
    ''' <summary>
    ''' Must be set before Check_State_Fields runs; its ApplicationProductType is read by the two
    ''' textile rules without a Nothing check.
    ''' </summary>
    Public WriteOnly Property PermitCertificate() As UC.Certificate
        Set(ByVal Value As UC.Certificate)
            mobjCertificate = Value
        End Set
    End Property
#End Region

#Region "Permit Item"
    ''' <summary>
    ''' Replacing the item here redirects all later Validated writes and Clear_Values resets to the
    ''' new object without refreshing the controls; Bind_Controls does that refresh.
    ''' </summary>
    Public Property PermitCurrentItem() As UC.Item
        Get
            Return mobjCurrentItem
        End Get
        Set(ByVal Value As UC.Item)
            mobjCurrentItem = Value
        End Set
    End Property
#End Region

#Region "Textile Category Code List"
    ''' <summary>
    ''' Table Load_List_Choices gives the textile category combo; cmbTextileCategoryCode_GotFocus
    ''' later swaps in a freshly loaded table.
    ''' </summary>
    Public WriteOnly Property TextileCategoryCodeDataTable() As DataTable
        Set(ByVal Value As DataTable)
            mtblTextileCategoryCode = Value
        End Set
    End Property
    ''' <summary>
    ''' String list paired with the textile category table; it is also reused on every reload in
    ''' cmbTextileCategoryCode_GotFocus.
    ''' </summary>
    Public WriteOnly Property TextileCategoryCodeDataString() As String()
        Set(ByVal Value As String())
            mastrTextileCategoryCode = Value
        End Set
    End Property
#End Region

#Region "Unit Of Measurement List"
    ''' <summary>
    ''' Table Load_List_Choices gives the quota unit combo; cmbTextileQuotaQuantity_DropDown
    ''' replaces it with a freshly loaded table.
    ''' </summary>
    Public WriteOnly Property UnitOfMeasurementDataTable() As DataTable
        Set(ByVal Value As DataTable)
            mtblUnitOfMeasurement = Value
        End Set
    End Property
    ''' <summary>
    ''' String list paired with the unit table; reused on every reload in
    ''' cmbTextileQuotaQuantity_DropDown.
    ''' </summary>
    Public WriteOnly Property UnitOfMeasurementDataString() As String()
        Set(ByVal Value As String())
            mastrUnitOfMeasurement = Value
        End Set
    End Property
#End Region

#Region "HS Code List"
    Public WriteOnly Property HSCodeDataTable() As DataTable
        Set(ByVal Value As DataTable)
            mtblHSCode = Value
        End Set
    End Property
    Public WriteOnly Property HSCodeDataString() As String()
        Set(ByVal Value As String())
            mastrHSCode = Value
        End Set
    End Property
#End Region

#Region "BindingSources"
    ''' <summary>
    ''' Bind_Controls may replace this source through its optional argument; the getter returns
    ''' whichever source is currently in use.
    ''' </summary>
    Public Property ItemsBindingSource() As System.Windows.Forms.BindingSource
        Get
            Return mbsItems
        End Get
        Set(ByVal Value As System.Windows.Forms.BindingSource)
            mbsItems = Value
        End Set
    End Property
#End Region
#End Region

#Region "Business Rule"
#Region "DeclarationField"
    ''' <summary>
    ''' Assigning a new rule object moves the StateChange subscription to it, because the field is
    ''' declared WithEvents.
    ''' </summary>
    Public WriteOnly Property DeclarationField() As DeclarationField
        Set(ByVal Value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = Value
        End Set
    End Property
#End Region

#Region "State_Change"
    ''' <summary>
    ''' Applies one rule result to the controls. The sender is a String of the form "Field=State";
    ''' the field picks the controls and the state goes to Field.ChangeState. A "Disable" state also
    ''' clears the matching values in both the control and mobjCurrentItem, so data hidden by a rule
    ''' does not stay in the item.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Dim strField As String
        Dim strOperation As String
        Dim strState As String
        Try
            strOperation = CType(sender, String)
            strField = ""
            strState = ""
            ' A blank sender leaves strField empty, so no Case matches and nothing changes.
            If Len(Trim(strOperation)) > 0 Then
                ' InStr is 1-based, so for "OriginCriterion=Disable" the "=" is at 16;
                ' Substring(16) gives "Disable" and Substring(0, 15) gives "OriginCriterion".
                strState = strOperation.Substring(InStr(1, strOperation, "=") - 1 + 1)
                strField = strOperation.Substring(0, InStr(1, strOperation, "=") - 1)
            End If

            Select Case strField
                Case "ManufacturingCostDate" 'Manufacturing Cost Date
                    Field.ChangeState(dtpManufacturingCostDate, strState)
                    Select Case strState
                        Case "Mandatory"
                            ' Both branches show the validator box when GetOSVersion starts with
                            ' "Vista", which it returns for any NT major version 6.
                            If CDate(dtpManufacturingCostDate.Value) = MinDate() Or CType(dtpManufacturingCostDate.Value, String) = System.DBNull.Value.ToString Or dtpManufacturingCostDate.Value Is Nothing Then
                                If GetOSVersion.StartsWith("Vista") = True Then
                                    tbxManufacturingCostDateValidator.Visible = True
                                End If
                            Else
                                If GetOSVersion.StartsWith("Vista") = True Then
                                    tbxManufacturingCostDateValidator.Visible = True
                                End If
                            End If
                        ' A disabled cost date is reset to the MinDate sentinel in the item and
                        ' DBNull in the picker.
                        Case "Disable"
                            Clear_Values_ManufacturingCostDate()
                    End Select
                Case "TextileCategoryCode" 'Textile Category Code
                    Field.ChangeState(cmbTextileCategoryCode, strState)
                    Select Case strState
                        Case "Mandatory"
                        Case "Optional"
                        Case "Disable"
                            Clear_Values_TextileCategoryCode()
                    End Select
                ' The quantity and its unit share one rule, so both controls always take the same
                ' state and are cleared together.
                Case "TextileQuotaQuantity" 'Textile Quota Quantity
                    Field.ChangeState(txtTextileQuotaQuantity, strState)
                    Field.ChangeState(cmbTextileQuotaQuantity, strState) 'Textile Quota UOM
                    Select Case strState
                        Case "Mandatory"
                        Case "Optional"
                        Case "Disable"
                            Clear_Values_TextileQuotaQuantity()
                            Clear_Values_TextileQuotaQuantityUOM()
                    End Select
                Case "ItemCertificateInvoiceNumber" 'Item Invoice Number
                    Field.ChangeState(txtItemInvoiceNumber, strState)
                    Select Case strState
                        Case "Mandatory"
                        Case "Optional"
                        Case "Disable"
                            Clear_Values_ItemInvoiceNumber()
                    End Select
                ' Only "Disable" needs extra work here; other states just change the picker
                ' through Field.ChangeState.
                Case "ItemCertificateInvoiceDate" 'Item Invoice Date
                    Field.ChangeState(dtpItemInvoiceDate, strState)
                    Select Case strState
                        Case "Disable"
                            Clear_Values_ItemInvoiceDate()
                    End Select
                ' For "Disable" the values are cleared first and all three boxes are disabled; for
                ' any other state only criterion 1 takes it, while criteria 2 and 3 are always
                ' made Optional.
                Case "OriginCriterion" 'Origin Criterion
                    Select Case strState
                        Case "Disable"
                            Clear_Values_OriginCriterion()
                            Field.ChangeState(txtOriginCriterion1, strState) 'txtOriginCriterion1
                            Field.ChangeState(txtOriginCriterion2, strState) 'txtOriginCriterion2
                            Field.ChangeState(txtOriginCriterion3, strState) 'txtOriginCriterion3
                        Case Else
                            Field.ChangeState(txtOriginCriterion1, strState) 'txtOriginCriterion1
                            Field.ChangeState(txtOriginCriterion2, "Optional") 'txtOriginCriterion2
                            Field.ChangeState(txtOriginCriterion3, "Optional") 'txtOriginCriterion3
                    End Select
                ' Values are cleared before the control is disabled, so both the text box and the
                ' item lose the HS code.
                Case "ItemCertificateHSCode" 'Item Certificate HS Code
                    If strState = "Disable" Then Clear_Values_CertificateHSCode()
                    Field.ChangeState(txtCertificateHSCode, strState)
                Case "ItemCertificatePercentContent" 'Item Certificate Percentage Content
                    If strState = "Disable" Then Clear_Values_ContentPercent()
                    Field.ChangeState(txtContentPercent, strState)
                ' Applies to the whole control, not one field; skipped when no header is set or
                ' when the message type's first three characters are "COO".
                Case "Certificate"
                    If Not mobjHeader Is Nothing Then
                        If Mid(mobjHeader.MessageType, 1, 3) <> "COO" Then
                            ' Disabling the whole control first clears every certificate value
                            ' except the item invoice number and date.
                            If (strState = "Disable") Then Clear_Values()
                            Field.ChangeState(Me, strState)
                        End If
                    End If
            End Select
            strState = Nothing
            strField = Nothing
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Item12-State_Change: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region

#Region "Clear_Values"
    ''' <summary>
    ''' Each Clear_Values_ routine blanks the control and then resets the matching ItemCertificate
    ''' field to "" or 0; with no current item only the control is cleared.
    ''' </summary>
    Private Sub Clear_Values_TextileQuotaQuantityUOM()
        cmbTextileQuotaQuantity.Text = ""
        If Not mobjCurrentItem Is Nothing Then
            mobjCurrentItem.ItemCertificate.TextileQuotaUOM = ""
        End If
    End Sub
    Private Sub Clear_Values_TextileCategoryCode()
        cmbTextileCategoryCode.Text = ""
        If Not mobjCurrentItem Is Nothing Then
            mobjCurrentItem.ItemCertificate.TextileCategoryCode = ""
        End If
    End Sub
    Private Sub Clear_Values_TextileQuotaQuantity()
        txtTextileQuotaQuantity.Text = ""
        If Not mobjCurrentItem Is Nothing Then
            mobjCurrentItem.ItemCertificate.TextileQuotaQuantity = 0
        End If
    End Sub
    Private Sub Clear_Values_ItemInvoiceNumber()
        txtItemInvoiceNumber.Text = ""
        If Not mobjCurrentItem Is Nothing Then
            mobjCurrentItem.ItemCertificate.ItemInvoiceNumber = ""
        End If
    End Sub
    Private Sub Clear_Values_CertificateHSCode()
        txtCertificateHSCode.Text = ""
        If Not mobjCurrentItem Is Nothing Then
            mobjCurrentItem.ItemCertificate.CertificateHSCode = ""
        End If
    End Sub

    Private Sub Clear_Values_ContentPercent()
        txtContentPercent.Text = ""
        If Not mobjCurrentItem Is Nothing Then
            mobjCurrentItem.ItemCertificate.ContentPercent = 0
        End If
    End Sub

    Private Sub Clear_Values_OriginCriterion()
        txtOriginCriterion1.Text = ""
        txtOriginCriterion2.Text = ""
        txtOriginCriterion3.Text = ""
        If Not mobjCurrentItem Is Nothing Then
            mobjCurrentItem.ItemCertificate.OriginCriterion1 = ""
            mobjCurrentItem.ItemCertificate.OriginCriterion2 = ""
            mobjCurrentItem.ItemCertificate.OriginCriterion3 = ""
        End If
    End Sub
    ''' <summary>
    ''' Dates use MinDate as the empty value in the item and DBNull in the picker; with no current
    ''' item the picker is left as it is.
    ''' </summary>
    Private Sub Clear_Values_ManufacturingCostDate()
        If Not mobjCurrentItem Is Nothing Then
            mobjCurrentItem.ItemCertificate.ManufacturingCostDate = MinDate()
            If (mobjCurrentItem.ItemCertificate.ManufacturingCostDate = MinDate()) Then
                dtpManufacturingCostDate.Value = System.DBNull.Value
            End If
        End If
    End Sub

    Private Sub Clear_Values_ItemInvoiceDate()
        If Not mobjCurrentItem Is Nothing Then
            mobjCurrentItem.ItemCertificate.ItemInvoiceDate = MinDate()
            If (mobjCurrentItem.ItemCertificate.ItemInvoiceDate = MinDate()) Then
                dtpItemInvoiceDate.Value = System.DBNull.Value
            End If
        End If
    End Sub
    ''' <summary>
    ''' Clears every certificate field bound here except the item invoice number and date, in both
    ''' the controls and the item.
    ''' </summary>
    Private Sub Clear_Values()
        dtpManufacturingCostDate.Value = System.DBNull.Value
        txtCertificateHSCode.Text = ""
        cmbTextileCategoryCode.Text = "" 'Textile Category Code
        txtContentPercent.Text = ""
        txtTextileQuotaQuantity.Text = "" 'Textile Quota Quantity
        cmbTextileQuotaQuantity.Text = "" 'Textile Quota UOM
        txtOriginCriterion1.Text = ""
        txtOriginCriterion2.Text = ""
        txtOriginCriterion3.Text = ""
        If Not mobjCurrentItem Is Nothing Then
            mobjCurrentItem.ItemCertificate.ManufacturingCostDate = MinDate()
            mobjCurrentItem.ItemCertificate.CertificateHSCode = ""
            mobjCurrentItem.ItemCertificate.TextileCategoryCode = ""
            mobjCurrentItem.ItemCertificate.ContentPercent = 0
            mobjCurrentItem.ItemCertificate.TextileQuotaQuantity = 0
            mobjCurrentItem.ItemCertificate.TextileQuotaUOM = ""
            mobjCurrentItem.ItemCertificate.OriginCriterion1 = ""
            mobjCurrentItem.ItemCertificate.OriginCriterion2 = ""
            mobjCurrentItem.ItemCertificate.OriginCriterion3 = ""
        End If
    End Sub

    ''' <summary>
    ''' Besides blanking the text, SelectedIndex -1 leaves no list entry selected in either combo.
    ''' </summary>
    Private Sub Clear_Values1()
        cmbTextileCategoryCode.Text = "" 'Textile Category Code
        cmbTextileCategoryCode.SelectedIndex = -1
        cmbTextileQuotaQuantity.Text = "" 'Textile Quota UOM
        cmbTextileQuotaQuantity.SelectedIndex = -1
    End Sub
#End Region
#End Region

#Region "Public Functions"
    ''' <summary>
    ''' Parameterless form for the designer; the item arrives later through PermitCurrentItem or
    ''' Bind_Controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Stores the given item reference as the item to edit; Bind_Controls replaces it when the
    ''' binding source has entries.
    ''' </summary>
    Public Sub New(ByRef objItem As UC.Item)
        InitializeComponent()
        mobjCurrentItem = objItem
    End Sub

#Region "Check_State_Fields"
    ''' <summary>
    ''' Runs every field rule for the current header and certificate; results come back through
    ''' State_Change. Requires mobjHeader and mobjCertificate to be set, since both are read without
    ''' checks once a rule object exists.
    ''' </summary>
    Public Sub Check_State_Fields()
        Dim strCertificateTypes As String = ""
        Dim objCertDetail As UC.CertificateDetails

        Try
            ' With no rule object nothing is evaluated and control states stay as they are.
            If mobjDeclarationField Is Nothing Then Exit Sub
            ' The list starts and ends with a comma, so details of types "A" and "B" give ",A,B,"
            ' and an empty certificate gives ",".
            strCertificateTypes = ","
            If Not mobjCertificate Is Nothing Then
                ' Nothing entries in CertificateDetails are skipped and add nothing to the list.
                For Each objCertDetail In mobjCertificate.CertificateDetails
                    If Not objCertDetail Is Nothing Then
                        strCertificateTypes = strCertificateTypes + objCertDetail.CertificateType + ","
                    End If
                Next
            End If

            ' The field names State_Change recognises mirror these rule names, one rule per field
            ' group, and the rules run in this order.
            mobjDeclarationField.ChangeStateManufacturingCostDateRule01(mobjHeader.MessageType, mobjHeader.WithCOIndicator)
            mobjDeclarationField.ChangeStateTextileCategoryCodeRule01(mobjHeader.MessageType, mobjCertificate.ApplicationProductType, strCertificateTypes, mobjHeader.WithCOIndicator)
            mobjDeclarationField.ChangeStateTextileQuotaQuantityRule01(mobjHeader.MessageType, mobjCertificate.ApplicationProductType, strCertificateTypes, mobjHeader.WithCOIndicator)
            mobjDeclarationField.ChangeStateItemCertificateInvoiceNumberRule01(mobjHeader.MessageType, strCertificateTypes, mobjHeader.WithCOIndicator)
            mobjDeclarationField.ChangeStateItemCertificateInvoiceDateRule01(mobjHeader.MessageType, mobjHeader.WithCOIndicator)
            mobjDeclarationField.ChangeStateOriginCriterionRule01(mobjHeader.MessageType, strCertificateTypes, mobjHeader.WithCOIndicator)
            mobjDeclarationField.ChangeStateItemCertificateHSCodeRule01(mobjHeader.MessageType, mobjHeader.WithCOIndicator)
            mobjDeclarationField.ChangeStateItemCertificatePercentContentRule01(mobjHeader.MessageType, mobjHeader.WithCOIndicator)
        Catch ex As Exception
            ' Errors go to the caller; Bind_Controls and Init_State rethrow them in turn.
            Throw ex
        Finally
            strCertificateTypes = Nothing
        End Try
    End Sub
#End Region

#Region "Bind_Controls"
    ''' <summary>
    ''' Loads list choices, shows the current item's certificate data and reapplies the field rules.
    ''' An empty source disables the whole control; a missing source leaves the controls as they
    ''' are, but the rules still run.
    ''' </summary>
    Public Sub Bind_Controls(Optional ByRef bsItems As BindingSource = Nothing)
        Try
            ' Runs before values are copied so the combos are configured before their Text is set.
            Load_List_Choices()
            ' A passed source replaces the stored one; omitting the argument reuses the source
            ' from an earlier call or ItemsBindingSource.
            If Not bsItems Is Nothing Then mbsItems = bsItems
            If Not mbsItems Is Nothing Then
                ' With no items there is nothing to edit, so all child controls are disabled.
                If mbsItems.Count = 0 Then
                    Field.ChangeState(Me, "Disable")
                Else
                    Field.ChangeState(Me, "Enable")
                    ' The current row becomes the edited item; later Validated handlers write into
                    ' it.
                    mobjCurrentItem = CType(mbsItems.Current, UC.Item)
                    ' The certificate's item number follows the item's sequence number whenever
                    ' that number is set.
                    If mobjCurrentItem.SequenceNumber <> Nothing Then mobjCurrentItem.ItemCertificate.ItemNumber = mobjCurrentItem.SequenceNumber
                    ' MinDate marks an empty date in the item and is shown as DBNull so the picker
                    ' appears blank.
                    If mobjCurrentItem.ItemCertificate.ManufacturingCostDate = MinDate() Then
                        dtpManufacturingCostDate.Value = System.DBNull.Value
                    Else
                        dtpManufacturingCostDate.Value = mobjCurrentItem.ItemCertificate.ManufacturingCostDate
                    End If
                    cmbTextileCategoryCode.Text = mobjCurrentItem.ItemCertificate.TextileCategoryCode
                    ' Format string "#############.0" always shows one decimal: 7 becomes "7.0"
                    ' and 0 becomes ".0".
                    txtTextileQuotaQuantity.Text = Format(mobjCurrentItem.ItemCertificate.TextileQuotaQuantity, "#############.0")
                    txtItemInvoiceNumber.Text = mobjCurrentItem.ItemCertificate.ItemInvoiceNumber
                    cmbTextileQuotaQuantity.Text = mobjCurrentItem.ItemCertificate.TextileQuotaUOM
                    If mobjCurrentItem.ItemCertificate.ItemInvoiceDate = MinDate() Then
                        dtpItemInvoiceDate.Value = System.DBNull.Value
                    Else
                        dtpItemInvoiceDate.Value = mobjCurrentItem.ItemCertificate.ItemInvoiceDate
                    End If
                    If mobjCurrentItem.ItemCertificate.ManufacturingCostDate = MinDate() Then
                        dtpManufacturingCostDate.Value = System.DBNull.Value
                    Else
                        dtpManufacturingCostDate.Value = mobjCurrentItem.ItemCertificate.ManufacturingCostDate
                    End If
                    txtCertificateHSCode.Text = mobjCurrentItem.ItemCertificate.CertificateHSCode
                    txtContentPercent.Text = mobjCurrentItem.ItemCertificate.ContentPercent.ToString
                    txtOriginCriterion1.Text = mobjCurrentItem.ItemCertificate.OriginCriterion1
                    txtOriginCriterion2.Text = mobjCurrentItem.ItemCertificate.OriginCriterion2
                    txtOriginCriterion3.Text = mobjCurrentItem.ItemCertificate.OriginCriterion3
                End If
            End If
            ' Rules run last so states and clears apply to the values just loaded.
            Init_State()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Init_State"
    ''' <summary>
    ''' Only forwards to Check_State_Fields, passing any error on to Bind_Controls.
    ''' </summary>
    Private Sub Init_State()
        Try
            Check_State_Fields()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Events"
    ''' <summary>
    ''' Writes the picked date into the item, using MinDate when the picker holds no value, then
    ''' commits the edit to the binding source. mobjCurrentItem must already be set; the reminder
    ''' covers an item without a certificate.
    ''' </summary>
    Private Sub dtpManufacturingCostDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpManufacturingCostDate.Validated
        Dim objDatePicker As CalnoRixNullableDateTimePicker
        objDatePicker = CType(sender, CalnoRixNullableDateTimePicker)
        Try
            If Not mobjCurrentItem.ItemCertificate Is Nothing Then
                If Not objDatePicker.Value Is Nothing Then
                    mobjCurrentItem.ItemCertificate.ManufacturingCostDate = CDate(objDatePicker.Value)
                Else
                    mobjCurrentItem.ItemCertificate.ManufacturingCostDate = MinDate()
                End If
                ' EndEdit pushes the pending change through the binding source so the item list
                ' sees the new date.
                mbsItems.EndEdit()
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Manufacturing Cost Date: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each time the combo gains focus, its list is reloaded from the textile category data class,
    ''' replacing the table set through TextileCategoryCodeDataTable.
    ''' </summary>
    Private Sub cmbTextileCategoryCode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTextileCategoryCode.GotFocus
        Dim ds As DataSet
        Dim objTrad As ITextileCategory
        Dim tblTextileCategoryCode As DataTable
        Dim objCombo As CalnoRixComboBox
        objCombo = CType(sender, CalnoRixComboBox)
        tblTextileCategoryCode = Nothing
        Try
            If Not mobjCurrentItem.ItemCertificate Is Nothing Then
                ' LoadProxy returns a DataSet whose first table becomes the combo's source.
                objTrad = New TradEConnectDC.TextileCategoryDC
                ds = objTrad.LoadProxy
                objTrad = Nothing
                ' The local table is always Nothing at this point, so the freshly loaded table is
                ' always used.
                If tblTextileCategoryCode Is Nothing Then tblTextileCategoryCode = ds.Tables(0)
                cmbTextileCategoryCode.Items.Clear()
                With cmbTextileCategoryCode
                    .LoadingType = CalnoRixComboBox.CaricamentoCombo.Combo
                    ' The injected string list is reused, while the table comes from the reload
                    ' above.
                    .SourceDataString = mastrTextileCategoryCode
                    .SourceDataTable = tblTextileCategoryCode
                    .Invalidate()
                End With
            End If
        Catch ex As Exception
            MessageBox.Show("Textile Category Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the combo text, typed or picked, into the item; nothing checks it against the list.
    ''' </summary>
    Private Sub cmbTextileCategoryCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTextileCategoryCode.Validated
        Dim objCombo As CalnoRixComboBox
        objCombo = CType(sender, CalnoRixComboBox)
        Try
            If Not mobjCurrentItem.ItemCertificate Is Nothing Then
                mobjCurrentItem.ItemCertificate.TextileCategoryCode = objCombo.Text
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Textile Category Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the quota quantity and makes the unit combo mandatory when the quantity is non-zero.
    ''' For "25" the item gets 25 and the combo turns yellow and mandatory; for a blank box the text
    ''' becomes "0", the item gets 0 and the combo returns to white and optional.
    ''' </summary>
    Private Sub txtTextileQuotaQuantity_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTextileQuotaQuantity.Validated
        Dim objCombo As CalnoRixNumericTextBox
        objCombo = CType(sender, CalnoRixNumericTextBox)
        Try
            If Not mobjCurrentItem.ItemCertificate Is Nothing Then
                ' A blank box is written back as "0" so CDbl below has a number to convert.
                If Len(objCombo.Text.Trim) = 0 Then
                    txtTextileQuotaQuantity.Text = "0"
                    objCombo.Text = "0"
                End If
                ' Text that CDbl cannot convert raises an error that the Catch block reports,
                ' leaving the stored quantity unchanged.
                mobjCurrentItem.ItemCertificate.TextileQuotaQuantity = CDbl(objCombo.Text)
                If Len(objCombo.Text.Trim) <> 0 Then
                    ' Yellow with Mandatory marks the unit as required whenever a quantity has
                    ' been entered.
                    If CDbl(objCombo.Text) <> 0 Then
                        cmbTextileQuotaQuantity.Mandatory = True
                        cmbTextileQuotaQuantity.BackColor = Color.Yellow
                    Else
                        cmbTextileQuotaQuantity.Mandatory = False
                        cmbTextileQuotaQuantity.BackColor = Color.White
                    End If
                Else
                    cmbTextileQuotaQuantity.Mandatory = False
                    cmbTextileQuotaQuantity.BackColor = Color.White
                End If
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Textile Quota Quantity: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opening the unit list reloads it from the unit-of-measurement data class, replacing the
    ''' table set through UnitOfMeasurementDataTable.
    ''' </summary>
    Private Sub cmbTextileQuotaQuantity_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTextileQuotaQuantity.DropDown
        Dim ds As DataSet
        Dim objTrad As IUnitOfMeasurement
        Dim tblTextileQuotaQuantity As DataTable
        Dim objCombo As CalnoRixComboBox
        objCombo = CType(sender, CalnoRixComboBox)
        tblTextileQuotaQuantity = Nothing
        Try
            If Not mobjCurrentItem.ItemCertificate Is Nothing Then
                ' The current text is saved to the item before the item list is cleared and
                ' reloaded below; a blank text leaves the stored unit alone.
                If Len(objCombo.Text.Trim) <> 0 Then mobjCurrentItem.ItemCertificate.TextileQuotaUOM = objCombo.Text
                ' LoadProxy returns a DataSet whose first table becomes the list; the local table
                ' is always Nothing at the check below, so this table is always used.
                objTrad = New TradEConnectDC.UnitOfMeasurementDC
                ds = objTrad.LoadProxy
                objTrad = Nothing
                If tblTextileQuotaQuantity Is Nothing Then tblTextileQuotaQuantity = ds.Tables(0)
                cmbTextileQuotaQuantity.Items.Clear()
                With cmbTextileQuotaQuantity
                    .LoadingType = CalnoRixComboBox.CaricamentoCombo.Combo
                    .SourceDataString = mastrUnitOfMeasurement
                    .SourceDataTable = tblTextileQuotaQuantity
                    .Invalidate()
                End With
            End If
        Catch ex As Exception
            MessageBox.Show("Textile Quota UOM: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cmbTextileQuotaQuantity_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTextileQuotaQuantity.GotFocus

    End Sub

    ''' <summary>
    ''' Copies the unit text into the item whether or not a quantity is set; the mandatory marking
    ''' comes from txtTextileQuotaQuantity_Validated.
    ''' </summary>
    Private Sub cmbTextileQuotaQuantity_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTextileQuotaQuantity.Validated
        Dim objCombo As CalnoRixComboBox
        objCombo = CType(sender, CalnoRixComboBox)
        Try
            If Not mobjCurrentItem.ItemCertificate Is Nothing Then
                mobjCurrentItem.ItemCertificate.TextileQuotaUOM = objCombo.Text
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Textile Quota UOM: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the invoice number text as typed; blank text stores "".
    ''' </summary>
    Private Sub txtItemInvoiceNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItemInvoiceNumber.Validated
        Dim objCombo As CalnoRixTextBox
        objCombo = CType(sender, CalnoRixTextBox)
        Try
            If Not mobjCurrentItem.ItemCertificate Is Nothing Then
                mobjCurrentItem.ItemCertificate.ItemInvoiceNumber = objCombo.Text
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Item Invoice Number: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the invoice date, mapping an empty picker to MinDate, and commits the edit through
    ''' the binding source as the cost date handler does.
    ''' </summary>
    Private Sub dtpItemInvoiceDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpItemInvoiceDate.Validated
        Dim objDatePicker As CalnoRixNullableDateTimePicker
        objDatePicker = CType(sender, CalnoRixNullableDateTimePicker)
        Try
            If Not mobjCurrentItem.ItemCertificate Is Nothing Then mobjCurrentItem.ItemCertificate.ItemInvoiceDate = CDate(objDatePicker.Value)
            ' When the picker holds a value it is stored; otherwise MinDate marks the date as
            ' empty.
            If Not mobjCurrentItem.ItemCertificate Is Nothing Then
                If Not objDatePicker.Value Is Nothing Then
                    mobjCurrentItem.ItemCertificate.ItemInvoiceDate = CDate(objDatePicker.Value)
                Else
                    mobjCurrentItem.ItemCertificate.ItemInvoiceDate = MinDate()
                End If
                mbsItems.EndEdit()
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Item Invoice Date: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the HS code text as typed; HS code lists held by this control are not used for this
    ''' box.
    ''' </summary>
    Private Sub txtCertificateHSCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCertificateHSCode.Validated
        Dim objCombo As CalnoRixTextBox
        objCombo = CType(sender, CalnoRixTextBox)
        Try
            If Not mobjCurrentItem.ItemCertificate Is Nothing Then
                mobjCurrentItem.ItemCertificate.CertificateHSCode = objCombo.Text
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("HS Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the content percentage as an Integer; blank text becomes "0" first.
    ''' </summary>
    Private Sub txtContentPercent_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtContentPercent.Validated
        Dim objCombo As CalnoRixNumericTextBox
        objCombo = CType(sender, CalnoRixNumericTextBox)
        Try
            If Not mobjCurrentItem.ItemCertificate Is Nothing Then
                If Len(Trim(objCombo.Text)) = 0 Then
                    objCombo.Text = "0"
                End If
                ' CInt rounds to the nearest even number on a tie: "12.5" stores 12 and "13.5"
                ' stores 14; text that cannot be converted raises an error the Catch block
                ' reports.
                mobjCurrentItem.ItemCertificate.ContentPercent = CInt(objCombo.Text)
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Content Percent: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The three origin criterion handlers each copy one box's text into the matching
    ''' OriginCriterion field.
    ''' </summary>
    Private Sub txtOriginCriterion1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOriginCriterion1.Validated
        Dim objCombo As CalnoRixTextBox
        objCombo = CType(sender, CalnoRixTextBox)
        Try
            If Not mobjCurrentItem.ItemCertificate Is Nothing Then
                mobjCurrentItem.ItemCertificate.OriginCriterion1 = objCombo.Text
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Origin Criterion 1: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtOriginCriterion2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOriginCriterion2.Validated
        Dim objCombo As CalnoRixTextBox
        objCombo = CType(sender, CalnoRixTextBox)
        Try
            If Not mobjCurrentItem.ItemCertificate Is Nothing Then
                mobjCurrentItem.ItemCertificate.OriginCriterion2 = objCombo.Text
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Origin Criterion 2: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtOriginCriterion3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOriginCriterion3.Validated
        Dim objCombo As CalnoRixTextBox
        objCombo = CType(sender, CalnoRixTextBox)
        Try
            If Not mobjCurrentItem.ItemCertificate Is Nothing Then
                mobjCurrentItem.ItemCertificate.OriginCriterion3 = objCombo.Text
            Else
                MessageBox.Show("Please click 'Add New Item' icon found in the Item grid before entering data.", "Reminder Before Entering Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Origin Criterion 3: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region
#End Region

#Region "Private Functions"
    ''' <summary>
    ''' Configures both combos from the injected lists on the first call only; later calls just
    ''' clear the selection.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            ' The flag is never reset here, so lists supplied after the first Bind_Controls call
            ' reach the combos only through the focus and drop-down reloads.
            If mbolListLoaded = False Then
                With cmbTextileCategoryCode
                    .SelectedIndex = -1
                    .Items.Clear()
                    .LoadingType = CalnoRixComboBox.CaricamentoCombo.Combo
                    .SourceDataString = mastrTextileCategoryCode
                    ' A missing table leaves the combo with only its string list as source.
                    If Not mtblTextileCategoryCode Is Nothing Then .SourceDataTable = mtblTextileCategoryCode
                End With

                With cmbTextileQuotaQuantity
                    .SelectedIndex = -1
                    .Items.Clear()
                    .LoadingType = CalnoRixComboBox.CaricamentoCombo.Combo
                    .SourceDataString = mastrUnitOfMeasurement
                    If Not mtblUnitOfMeasurement Is Nothing Then .SourceDataTable = mtblUnitOfMeasurement
                End With
                ' Set only after both combos are configured, so an error above leaves the flag
                ' False and the next call tries again.
                mbolListLoaded = True
            Else
                ' Later calls keep the lists loaded by GotFocus or DropDown and only drop the
                ' selection.
                cmbTextileCategoryCode.SelectedIndex = -1
                cmbTextileQuotaQuantity.SelectedIndex = -1
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Each picker is given today's date and then DBNull, so both open empty before any item is
    ''' bound.
    ''' </summary>
    Private Sub Item12_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        dtpItemInvoiceDate.Value = Now.Date
        dtpItemInvoiceDate.Value = System.DBNull.Value
        dtpManufacturingCostDate.Value = Now.Date
        dtpManufacturingCostDate.Value = System.DBNull.Value
    End Sub

    ''' <summary>
    ''' Empties both combo lists; the injected lists are not reloaded by Load_List_Choices after its
    ''' first run, but GotFocus and DropDown still refill them.
    ''' </summary>
    Public Sub CheckAndClear_Item12List()
        If cmbTextileCategoryCode.Items.Count <> 0 Then cmbTextileCategoryCode.Items.Clear()
        If cmbTextileQuotaQuantity.Items.Count <> 0 Then cmbTextileQuotaQuantity.Items.Clear()
    End Sub
#End Region

#Region "GetOSVersion"
    ''' <summary>
    ''' Maps Environment.OSVersion to a short label; State_Change only tests whether it starts with
    ''' "Vista".
    ''' </summary>
    Public Function GetOSVersion() As String

        Dim strVersion As String = String.Empty
        With System.Environment.OSVersion

            ' Win32S returns at once; Unix and other platforms match no Case and return an empty
            ' string.
            Select Case .Platform
                Case System.PlatformID.Win32S
                    Return "Win 3.1"
                Case System.PlatformID.Win32Windows
                    Select Case .Version.Minor
                        Case 0
                            strVersion = "Win95"
                        Case 10
                            strVersion = "Win98"
                        Case 90
                            strVersion = "WinME"
                        Case Else
                            strVersion = "Unknown"
                    End Select
                ' NT versions are picked by major then minor number, so 5.1 gives "WinXP" and 5.2
                ' gives "Win2003".
                Case System.PlatformID.Win32NT
                    Select Case .Version.Major
                        Case 3
                            strVersion = "NT 3.51"
                        Case 4
                            strVersion = "NT 4.0"
                        Case 5
                            ' A major-5 version with a minor number other than 0, 1 or 2 leaves
                            ' the label empty.
                            Select Case .Version.Minor
                                Case 0
                                    strVersion = "Win2000"
                                Case 1
                                    strVersion = "WinXP"
                                Case 2
                                    strVersion = "Win2003"
                            End Select
                        ' Every major-6 version, whatever its minor number, gets this label, so
                        ' the "Vista" test in State_Change passes for all of them.
                        Case 6
                            strVersion = "Vista/Win2008Server"
                        Case Else
                            strVersion = "Unknown"
                    End Select
                Case System.PlatformID.WinCE
                    strVersion = "Win CE"
            End Select

        End With

        ' NT major versions above 6 give "Unknown".
        Return strVersion

    End Function
#End Region

End Class
