' Backs a pane for editing the charges of one Invoice taken from a shared BindingSource: the unit
' price term, plus total invoice, optional item, freight, insurance and other taxable charges,
' each with a currency, an exchange rate and an amount, and the derived FOB, C&F, CIF and customs
' value boxes. A host first sets the lookup lists, the DeclarationField object and the binding
' source, then calls Bind_Controls. Bind_Controls fills the combos, copies the current invoice
' into the boxes, attaches bindings and runs the Compute_ chain. Validated handlers then look up
' rates, recompute the boxes that follow and report totals to DeclarationField. Its StateChange
' events come back through State_Change, which passes them to Field.ChangeState or
' Field.DockState.
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities
Imports QuareVel.Business.Rules
Imports QuareVel.UC

''' <summary>
''' Every handler works on mobjCurrentInvoice. When it is Nothing, each Validated handler except
''' cmbUnitPriceTermType_Validated shows the 'Add New Invoice' reminder and changes nothing, so the
''' pane does no work until the host supplies an invoice.
''' </summary>
Public Class Invoice03A
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    ''' <summary>
    ''' Read from the registry when the control is constructed. The unit price term lookup appends
    ''' 'UnitPriceTermType.xml' to this path with no separator, so the stored directory must end
    ''' with one.
    ''' </summary>
    Private mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory
    ''' <summary>
    ''' Handlers write to this object directly, while the text box bindings write to
    ''' mbsInvoices.Current. The two stay in step only while this field holds that Current item,
    ''' which Bind_Controls ensures whenever the source is not empty.
    ''' </summary>
    Private mobjCurrentInvoice As Invoice
    ''' <summary>
    ''' Data source for every text box binding that Bind_Controls adds. It must not be Nothing by
    ''' the time Bind_Controls reads its Count.
    ''' </summary>
    Private mbsInvoices As BindingSource
    ''' <summary>
    ''' Declared WithEvents so that State_Change receives its StateChange events. Every call into it
    ''' is guarded by a Nothing check, so the pane also runs without one; it then gets no rule
    ''' updates and sends no total notifications.
    ''' </summary>
    Private WithEvents mobjDeclarationField As DeclarationField
    ''' <summary>
    ''' Lookup sources that Load_List_Choices hands to the combos. The unit price term table and
    ''' array feed only cmbUnitPriceTermType, while the single currency table and array pair below
    ''' is shared by all five currency combos.
    ''' </summary>
    Private mtblUnitPriceTermType As DataTable
    Private mastrUnitPriceTermType() As String
    Private mtblCurrencyCode As DataTable = Nothing
    Private mastrCurrencyCode() As String
    Private mbolListLoaded As Boolean = False

    ''' <summary>
    ''' Leaves mobjCurrentInvoice Nothing. An invoice must later arrive through PermitCurrentInvoice
    ''' or a non-empty BindingSource before the handlers do anything.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Stores the given invoice. A later Bind_Controls call against a non-empty BindingSource
    ''' replaces it with the source's Current item.
    ''' </summary>
    Public Sub New(ByRef objInvoice As Invoice)
        InitializeComponent()
        mobjCurrentInvoice = objInvoice
    End Sub
    ''' <summary>
    ''' Swaps the invoice the handlers work on without refreshing any control or binding. The boxes
    ''' keep showing the earlier values until Bind_Controls or a handler rewrites them.
    ''' </summary>
    Public Property PermitCurrentInvoice() As Invoice
        Get
            Return mobjCurrentInvoice
        End Get
        Set(ByVal value As Invoice)
            mobjCurrentInvoice = value
        End Set
    End Property
    ''' <summary>
    ''' This setter and the three below only store references, which Load_List_Choices reads. Assign
    ''' them before Bind_Controls; a string array left Nothing is passed to its combo as Nothing.
    ''' </summary>
    Public WriteOnly Property UnitPriceTermTypeDataTable() As DataTable
        Set(ByVal objValue As DataTable)
            mtblUnitPriceTermType = objValue
        End Set
    End Property
    Public WriteOnly Property UnitPriceTermTypeDataString() As String()
        Set(ByVal astrValue As String())
            mastrUnitPriceTermType = astrValue
        End Set
    End Property
    Public WriteOnly Property CurrencyCodeDataTable() As DataTable
        Set(ByVal objValue As DataTable)
            mtblCurrencyCode = objValue
        End Set
    End Property
    Public WriteOnly Property CurrencyCodeDataString() As String()
        Set(ByVal astrValue As String())
            mastrCurrencyCode = astrValue
        End Set
    End Property
    ''' <summary>
    ''' Assigning to the WithEvents field attaches State_Change to the new object's StateChange
    ''' event and detaches it from the previous object.
    ''' </summary>
    Public WriteOnly Property DeclarationField() As DeclarationField
        Set(ByVal value As DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property
    ''' <summary>
    ''' Set this before calling Bind_Controls without an argument. Passing a source to Bind_Controls
    ''' overwrites this value.
    ''' </summary>
    Public Property InvoicesBindingSource() As BindingSource
        Get
            Return mbsInvoices
        End Get
        Set(ByVal value As BindingSource)
            mbsInvoices = value
        End Set
    End Property

    Private Sub Invoice03_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the six combo lists from the stored lookup data. Each combo goes through the same
    ''' steps: its selection is dropped, its items are emptied, ListTipo loading is set and the
    ''' string array is assigned. The table is assigned only when one was supplied; otherwise the
    ''' combo's SourceDataTable is left as it was.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try
            ' Items are cleared before the sources are assigned again, so repeat calls through
            ' Bind_Controls rebuild each list from empty instead of adding to the existing items.
            cmbUnitPriceTermType.SelectedIndex = -1
            cmbUnitPriceTermType.Items.Clear()
            cmbUnitPriceTermType.LoadingType = CalnoRixComboBox.CaricamentoCombo.ListTipo
            cmbUnitPriceTermType.SourceDataString = mastrUnitPriceTermType
            If Not mtblUnitPriceTermType Is Nothing Then
                cmbUnitPriceTermType.SourceDataTable = mtblUnitPriceTermType
            End If

            cmbTotalInvoiceCurrencyCode.SelectedIndex = -1
            cmbTotalInvoiceCurrencyCode.Items.Clear()
            cmbTotalInvoiceCurrencyCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.ListTipo
            ' The same currency array and table references go to all five currency combos, so each
            ' of them is reloaded from one shared list on every Bind_Controls call.
            cmbTotalInvoiceCurrencyCode.SourceDataString = mastrCurrencyCode
            If Not mtblCurrencyCode Is Nothing Then
                cmbTotalInvoiceCurrencyCode.SourceDataTable = mtblCurrencyCode
            End If

            cmbOptionalItemChargeCurrencyCode.SelectedIndex = -1
            cmbOptionalItemChargeCurrencyCode.Items.Clear()
            cmbOptionalItemChargeCurrencyCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.ListTipo
            cmbOptionalItemChargeCurrencyCode.SourceDataString = mastrCurrencyCode
            If Not mtblCurrencyCode Is Nothing Then
                cmbOptionalItemChargeCurrencyCode.SourceDataTable = mtblCurrencyCode
            End If

            cmbFreightChargeCurrencyCode.SelectedIndex = -1
            cmbFreightChargeCurrencyCode.Items.Clear()
            cmbFreightChargeCurrencyCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.ListTipo
            cmbFreightChargeCurrencyCode.SourceDataString = mastrCurrencyCode
            If Not mtblCurrencyCode Is Nothing Then
                cmbFreightChargeCurrencyCode.SourceDataTable = mtblCurrencyCode
            End If

            cmbInsuranceChargeCurrencyCode.SelectedIndex = -1
            cmbInsuranceChargeCurrencyCode.Items.Clear()
            cmbInsuranceChargeCurrencyCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.ListTipo
            cmbInsuranceChargeCurrencyCode.SourceDataString = mastrCurrencyCode
            If Not mtblCurrencyCode Is Nothing Then
                cmbInsuranceChargeCurrencyCode.SourceDataTable = mtblCurrencyCode
            End If

            cmbOtherTaxableChargeCurrencyCode.SelectedIndex = -1
            cmbOtherTaxableChargeCurrencyCode.Items.Clear()
            cmbOtherTaxableChargeCurrencyCode.LoadingType = CalnoRixComboBox.CaricamentoCombo.ListTipo
            cmbOtherTaxableChargeCurrencyCode.SourceDataString = mastrCurrencyCode
            If Not mtblCurrencyCode Is Nothing Then
                cmbOtherTaxableChargeCurrencyCode.SourceDataTable = mtblCurrencyCode
            End If

            mbolListLoaded = True

        Catch ex As Exception
            ' Nothing is shown to the user here. The exception goes to Bind_Controls, which
            ' rethrows as well, so the host that called Bind_Controls receives it.
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Entry point for the host after the list data, DeclarationField and binding source are set.
    ''' The steps run in a fixed order: load the lists, take the current invoice and copy its fields
    ''' into the controls, apply the unit price term, apply the state rules, attach the bindings,
    ''' and finally recompute the derived boxes from the text now on screen. Failures are rethrown
    ''' rather than shown.
    ''' </summary>
    Public Sub Bind_Controls(Optional ByRef bsInvoices As BindingSource = Nothing)
        Try
            Load_List_Choices()

            ' A source passed in replaces the stored one. When the argument is omitted, the source
            ' set through InvoicesBindingSource is used, and its Count is read with no Nothing
            ' check.
            If Not bsInvoices Is Nothing Then
                mbsInvoices = bsInvoices
            End If
            ' With an empty source, the invoice field keeps its previous value and no box is
            ' filled. Otherwise Current is cast to Invoice, so a source holding any other item
            ' type throws InvalidCastException here.
            If mbsInvoices.Count <> 0 Then
                mobjCurrentInvoice = CType(mbsInvoices.Current, Invoice)
                Me.cmbUnitPriceTermType.Text = mobjCurrentInvoice.UnitPriceTermType
                Me.cmbTotalInvoiceCurrencyCode.Text = mobjCurrentInvoice.TotalInvoiceCurrencyCode
                Me.cmbOptionalItemChargeCurrencyCode.Text = mobjCurrentInvoice.OptionalItemChargeCurrencyCode
                Me.cmbFreightChargeCurrencyCode.Text = mobjCurrentInvoice.FreightChargeCurrencyCode
                Me.cmbInsuranceChargeCurrencyCode.Text = mobjCurrentInvoice.InsuranceChargeCurrencyCode
                Me.cmbOtherTaxableChargeCurrencyCode.Text = mobjCurrentInvoice.OtherTaxableChargeCurrencyCode

                ' The amount pattern always shows two decimals and drops a zero integer part:
                ' 1234.5 becomes '1234.50' and 0 becomes '.00', the same text that Clear_Values
                ' writes. Extra integer digits beyond the # marks are still shown. Rates use six
                ' decimals (1.25 gives '1.250000') and percents use three (12.5 gives '12.500').
                Me.txtTotalInvoiceAmount.Text = Format(mobjCurrentInvoice.TotalInvoiceAmount, "#############.00")
                Me.txtTotalInvoiceExchangeRate.Text = Format(mobjCurrentInvoice.TotalInvoiceExchangeRate, "####.000000")

                Me.txtOptionalItemChargeAmount.Text = Format(mobjCurrentInvoice.OptionalItemChargeAmount, "#############.00")
                Me.txtOptionalItemChargeExchangeRate.Text = Format(mobjCurrentInvoice.OptionalItemChargeExchangeRate, "####.000000")

                Me.txtFreightChargeAmount.Text = Format(mobjCurrentInvoice.FreightChargeAmount, "#############.00")
                Me.txtFreightChargeExchangeRate.Text = Format(mobjCurrentInvoice.FreightChargeExchangeRate, "####.000000")
                Me.txtFreightChargePercent.Text = Format(mobjCurrentInvoice.FreightChargePercent, "####.000")

                Me.txtInsuranceChargeAmount.Text = Format(mobjCurrentInvoice.InsuranceChargeAmount, "#############.00")
                Me.txtInsuranceChargeExchangeRate.Text = Format(mobjCurrentInvoice.InsuranceChargeExchangeRate, "####.000000")
                Me.txtInsuranceChargePercent.Text = Format(mobjCurrentInvoice.InsuranceChargePercent, "####.000")

                Me.txtOtherTaxableChargeAmount.Text = Format(mobjCurrentInvoice.OtherTaxableChargeAmount, "#############.00")
                Me.txtOtherTaxableChargeExchangeRate.Text = Format(mobjCurrentInvoice.OtherTaxableChargeExchangeRate, "####.000000")
                Me.txtOtherTaxableChargePercent.Text = Format(mobjCurrentInvoice.OtherTaxableChargePercent, "####.000")

                Me.txtCIFAmount.Text = Format(mobjCurrentInvoice.CIFAmount, "#############.00")

                Me.txtCustomValue.Text = Format(mobjCurrentInvoice.CustomValue, "#############.00")
            End If
            ' Called directly instead of waiting for focus to leave the combo. The combo text was
            ' just taken from the invoice, so this pushes the loaded term to the declaration rules
            ' and fills the description box. On an empty source it still runs against whatever
            ' invoice the field already holds.
            Me.cmbUnitPriceTermType_Validated(Me.cmbUnitPriceTermType, EventArgs.Empty)

            ' *** Check for state fields
            Check_State_Fields()
            'Binding
            If Me.txtTotalInvoiceExchangeRate.DataBindings.Count = 0 Then
                ' A binding is added only when the box has none, so repeat calls never stack a
                ' second one. As a result, the boxes stay bound to whichever BindingSource was in
                ' use on the first call, even if a later call passes a different one.
                Dim bia As Binding
                ' Rate boxes bind with OnPropertyChanged, so every Text change goes straight to
                ' the invoice in the source without waiting for validation. This includes the rate
                ' that a currency handler writes. Because formatting is enabled, FormatString is
                ' applied when the value is displayed.
                bia = New Binding("Text", mbsInvoices, "TotalInvoiceExchangeRate", True, DataSourceUpdateMode.OnPropertyChanged)
                bia.FormatString = "####.000000"
                Me.txtTotalInvoiceExchangeRate.DataBindings.Add(bia)
            End If
            If Me.txtTotalInvoiceAmount.DataBindings.Count = 0 Then
                Dim bia As Binding
                ' Amount and percent boxes bind with OnValidation. Text that is typed, or set by
                ' code, reaches the source only when the box itself validates, which happens
                ' during Validating, before its Validated handler runs. Field.NumericFieldOnParse
                ' is attached to the binding's Parse event, which fires when the text is written
                ' back.
                bia = New Binding("Text", mbsInvoices, "TotalInvoiceAmount", True, DataSourceUpdateMode.OnValidation)
                bia.FormatString = "#############.00"
                AddHandler bia.Parse, AddressOf Field.NumericFieldOnParse
                Me.txtTotalInvoiceAmount.DataBindings.Add(bia)
            End If

            If Me.txtOptionalItemChargeExchangeRate.DataBindings.Count = 0 Then
                Dim bia As Binding
                bia = New Binding("Text", mbsInvoices, "OptionalItemChargeExchangeRate", True, DataSourceUpdateMode.OnPropertyChanged)
                bia.FormatString = "####.000000"
                Me.txtOptionalItemChargeExchangeRate.DataBindings.Add(bia)
            End If
            If Me.txtOptionalItemChargeAmount.DataBindings.Count = 0 Then
                Dim bia As Binding
                bia = New Binding("Text", mbsInvoices, "OptionalItemChargeAmount", True, DataSourceUpdateMode.OnValidation)
                bia.FormatString = "#############.00"
                AddHandler bia.Parse, AddressOf Field.NumericFieldOnParse
                Me.txtOptionalItemChargeAmount.DataBindings.Add(bia)
            End If

            If Me.txtFreightChargePercent.DataBindings.Count = 0 Then
                Dim bia As Binding
                bia = New Binding("Text", mbsInvoices, "FreightChargePercent", True, DataSourceUpdateMode.OnValidation)
                bia.FormatString = "####.000"
                AddHandler bia.Parse, AddressOf Field.NumericFieldOnParse
                Me.txtFreightChargePercent.DataBindings.Add(bia)
            End If
            If Me.txtFreightChargeExchangeRate.DataBindings.Count = 0 Then
                Dim bia As Binding
                bia = New Binding("Text", mbsInvoices, "FreightChargeExchangeRate", True, DataSourceUpdateMode.OnPropertyChanged)
                bia.FormatString = "####.000000"
                Me.txtFreightChargeExchangeRate.DataBindings.Add(bia)
            End If
            If Me.txtFreightChargeAmount.DataBindings.Count = 0 Then
                Dim bia As Binding
                bia = New Binding("Text", mbsInvoices, "FreightChargeAmount", True, DataSourceUpdateMode.OnValidation)
                bia.FormatString = "#############.00"
                AddHandler bia.Parse, AddressOf Field.NumericFieldOnParse
                Me.txtFreightChargeAmount.DataBindings.Add(bia)
            End If

            If Me.txtInsuranceChargePercent.DataBindings.Count = 0 Then
                Dim bia As Binding
                bia = New Binding("Text", mbsInvoices, "InsuranceChargePercent", True, DataSourceUpdateMode.OnValidation)
                bia.FormatString = "####.000"
                AddHandler bia.Parse, AddressOf Field.NumericFieldOnParse
                Me.txtInsuranceChargePercent.DataBindings.Add(bia)
            End If
            If Me.txtInsuranceChargeExchangeRate.DataBindings.Count = 0 Then
                Dim bia As Binding
                bia = New Binding("Text", mbsInvoices, "InsuranceChargeExchangeRate", True, DataSourceUpdateMode.OnPropertyChanged)
                bia.FormatString = "####.000000"
                Me.txtInsuranceChargeExchangeRate.DataBindings.Add(bia)
            End If
            If Me.txtInsuranceChargeAmount.DataBindings.Count = 0 Then
                Dim bia As Binding
                bia = New Binding("Text", mbsInvoices, "InsuranceChargeAmount", True, DataSourceUpdateMode.OnValidation)
                bia.FormatString = "#############.00"
                AddHandler bia.Parse, AddressOf Field.NumericFieldOnParse
                Me.txtInsuranceChargeAmount.DataBindings.Add(bia)
            End If

            If Me.txtOtherTaxableChargePercent.DataBindings.Count = 0 Then
                Dim bia As Binding
                ' Unlike the other percent and amount boxes, the two other taxable boxes use
                ' OnPropertyChanged. Their text reaches the source on every change, including the
                ' amount that the other taxable percent and currency handlers write.
                bia = New Binding("Text", mbsInvoices, "OtherTaxableChargePercent", True, DataSourceUpdateMode.OnPropertyChanged)
                bia.FormatString = "####.000"
                AddHandler bia.Parse, AddressOf Field.NumericFieldOnParse
                Me.txtOtherTaxableChargePercent.DataBindings.Add(bia)
            End If
            If Me.txtOtherTaxableChargeExchangeRate.DataBindings.Count = 0 Then
                Dim bia As Binding
                bia = New Binding("Text", mbsInvoices, "OtherTaxableChargeExchangeRate", True, DataSourceUpdateMode.OnPropertyChanged)
                bia.FormatString = "####.000000"
                Me.txtOtherTaxableChargeExchangeRate.DataBindings.Add(bia)
            End If
            If Me.txtOtherTaxableChargeAmount.DataBindings.Count = 0 Then
                Dim bia As Binding
                bia = New Binding("Text", mbsInvoices, "OtherTaxableChargeAmount", True, DataSourceUpdateMode.OnPropertyChanged)
                bia.FormatString = "#############.00"
                AddHandler bia.Parse, AddressOf Field.NumericFieldOnParse
                Me.txtOtherTaxableChargeAmount.DataBindings.Add(bia)
            End If

            ' The four derived boxes have no Parse handler and use OnPropertyChanged. Each text
            ' assignment made by the Compute_ chain below therefore updates the matching invoice
            ' property at once.
            If Me.txtFOBAmount.DataBindings.Count = 0 Then
                Dim bia As Binding
                bia = New Binding("Text", mbsInvoices, "FOBAmount", True, DataSourceUpdateMode.OnPropertyChanged)
                bia.FormatString = "#############.00"
                Me.txtFOBAmount.DataBindings.Add(bia)
            End If
            If Me.txtCandFAmount.DataBindings.Count = 0 Then
                Dim bia As Binding
                bia = New Binding("Text", mbsInvoices, "CAndFAmount", True, DataSourceUpdateMode.OnPropertyChanged)
                bia.FormatString = "#############.00"
                Me.txtCandFAmount.DataBindings.Add(bia)
            End If
            If Me.txtCIFAmount.DataBindings.Count = 0 Then
                Dim bia As Binding
                bia = New Binding("Text", mbsInvoices, "CIFAmount", True, DataSourceUpdateMode.OnPropertyChanged)
                bia.FormatString = "#############.00"
                Me.txtCIFAmount.DataBindings.Add(bia)
            End If
            If Me.txtCustomValue.DataBindings.Count = 0 Then
                Dim bia As Binding
                bia = New Binding("Text", mbsInvoices, "CustomValue", True, DataSourceUpdateMode.OnPropertyChanged)
                bia.FormatString = "#############.00"
                Me.txtCustomValue.DataBindings.Add(bia)
            End If

            ' **** Computed values
            Me.txtFOBAmount.Text = Compute_FOBAmount(Me.txtTotalInvoiceAmount.Text, _
                                                     Me.txtTotalInvoiceExchangeRate.Text, _
                                                     Me.txtOptionalItemChargeAmount.Text, _
                                                     Me.txtOptionalItemChargeExchangeRate.Text)

            ' Each step reads the text the previous step just wrote, so these four assignments
            ' must keep their order: FOB feeds both C&F and CIF, and CIF feeds the customs value.
            ' C&F is not an input to CIF; both take FOB and the freight figures, and CIF adds
            ' insurance.
            Me.txtCandFAmount.Text = Compute_CAndFAmount(Me.txtFOBAmount.Text, _
                                                     Me.txtFreightChargeAmount.Text, _
                                                     Me.txtFreightChargeExchangeRate.Text)

            Me.txtCIFAmount.Text = Compute_CIFAmount(Me.txtFOBAmount.Text, _
                                                     Me.txtFreightChargeAmount.Text, _
                                                     Me.txtFreightChargeExchangeRate.Text, _
                                                     Me.txtInsuranceChargeAmount.Text, _
                                                     Me.txtInsuranceChargeExchangeRate.Text)

            ' The customs value is computed from CIF plus the other taxable charge. Unlike the
            ' amount handlers, this method does not call txtCustomValue_Validated afterwards, so
            ' DeclarationField is not told this value here.
            Me.txtCustomValue.Text = Compute_CustomValue(Me.txtCIFAmount.Text, _
                                                     Me.txtOtherTaxableChargeAmount.Text, _
                                                     Me.txtOtherTaxableChargeExchangeRate.Text)

        Catch ex As Exception
            ' Rethrown to the host, including the NullReferenceException raised when no binding
            ' source was ever set.
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Applies a unit price term choice. It wipes the charge figures if the term really changes,
    ''' stores the new term, has DeclarationField re-run its ocean freight and insurance rules for
    ''' that term, and shows the description from the XML lookup. With no invoice loaded it does
    ''' nothing and, unlike the other handlers, shows no reminder.
    ''' </summary>
    Private Sub cmbUnitPriceTermType_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUnitPriceTermType.Validated
        Dim objComboBox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim objEzXMLFileReader As CalnoRixData = New CalnoRixData
        Dim strDescription As String = ""
        Try
            If Not mobjCurrentInvoice Is Nothing Then
                ' Clearing runs only when a term was already stored and differs from the combo.
                ' Going from blank to 'A' keeps the entered figures, while changing 'A' to 'B'
                ' first resets every currency, rate, amount and derived value. A Nothing term on
                ' the invoice makes Trim throw, and the Catch below reports that.
                If Len(mobjCurrentInvoice.UnitPriceTermType.Trim) <> 0 AndAlso mobjCurrentInvoice.UnitPriceTermType <> objComboBox.Text Then
                    ' *** default Currency Symbol Text
                    Clear_Values()
                End If
                ' Stored after Clear_Values, which never touches UnitPriceTermType, so the new
                ' term survives the reset.
                mobjCurrentInvoice.UnitPriceTermType = objComboBox.Text
                If Not mobjDeclarationField Is Nothing Then
                    mobjDeclarationField.ChangeStateOceanFreightChargeRule(objComboBox.Text)
                    mobjDeclarationField.ChangeStateInsuranceChargeRule(objComboBox.Text)
                End If
                ' GetDescription searches UnitPriceTermType.xml under mstrXMLPath for the combo
                ' text. The string it returns replaces whatever the description box held before.
                strDescription = objEzXMLFileReader.GetDescription(objComboBox.Text, mstrXMLPath & "UnitPriceTermType.xml", , 1)
                Me.txtUnitPriceTermType.Text = strDescription
                strDescription = Nothing
                objEzXMLFileReader = Nothing
            End If
            Exit Sub
        Catch ex As Exception
            ' The error pattern shared by every handler in this class: show the message with a
            ' field label, write to the CalnoRixExceptionEvent log only when the Windows user is
            ' in the built-in Administrators role, and always log to ErrorDatabase. The exception
            ' is swallowed, so moving focus away from the control carries on.
            MessageBox.Show("Unit Price Term Type: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the chosen currency on the invoice and fills the total invoice rate box. That box
    ''' binds with OnPropertyChanged, so the rate reaches the source without an explicit assignment.
    ''' FOB and the later boxes are not recomputed here; they change when an amount box is
    ''' validated.
    ''' </summary>
    Private Sub cmbTotalInvoiceCurrencyCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTotalInvoiceCurrencyCode.Validated
        Dim objComboBox As CalnoRixComboBox
        objComboBox = CType(sender, CalnoRixComboBox)
        Try
            Dim objMcurrencyExchangeRateDataSet As DataSet
            Dim objCurrencyExchangeRate As TradEConnectShared.Interfaces.ICurrencyExchangeRate
            Dim objEzData As CalnoRixData
            Dim strCurrentRate As String
            If Not mobjCurrentInvoice Is Nothing Then
                mobjCurrentInvoice.TotalInvoiceCurrencyCode = objComboBox.Text
                objEzData = New CalnoRixData
                ' A blank or space-only code gives a zero rate, shown as '.000000' because Format
                ' drops the zero integer part.
                If Len(objComboBox.Text.Trim) = 0 Then
                    Me.txtTotalInvoiceExchangeRate.Text = Format(0, "####.000000")
                Else
                    ' For a non-blank code, every validation builds a new CurrencyExchangeRateDC
                    ' and loads the current rate DataSet again. GetValue then finds the rate for
                    ' the code in that DataSet, and the string it returns is written to the box as
                    ' is.
                    objCurrencyExchangeRate = New TradEConnectDC.CurrencyExchangeRateDC
                    objMcurrencyExchangeRateDataSet = objCurrencyExchangeRate.LoadCurrentProxy()
                    objCurrencyExchangeRate = Nothing
                    strCurrentRate = objEzData.GetValue(objComboBox.Text, 3, 6, , objMcurrencyExchangeRateDataSet)
                    Me.txtTotalInvoiceExchangeRate.Text = strCurrentRate
                End If
                objEzData = Nothing
                objMcurrencyExchangeRateDataSet = Nothing
                strCurrentRate = Nothing
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Total Invoice Currency Code", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub
        Catch ex As Exception
            MessageBox.Show("Total Invoice Currency Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Only reminds the user when no invoice is loaded. A hand-edited rate reaches the invoice
    ''' through its OnPropertyChanged binding, but nothing downstream is recomputed until an amount
    ''' box in the chain is validated.
    ''' </summary>
    Private Sub txtTotalInvoiceExchangeRate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotalInvoiceExchangeRate.Validated
        Dim objTextBox As CalnoRixNumericTextBox
        objTextBox = CType(sender, CalnoRixNumericTextBox)
        Try
            If mobjCurrentInvoice Is Nothing Then
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Total Invoice Exchange Rate", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Total Invoice Exchange Rate: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' By the time this runs, the OnValidation binding has stored the amount. The handler reports
    ''' the text to DeclarationField, reruns the whole chain from FOB down to the customs value, and
    ''' then calls txtCustomValue_Validated directly, because setting Text in code does not raise
    ''' Validated.
    ''' </summary>
    Private Sub txtTotalInvoiceAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotalInvoiceAmount.Validated
        Dim objTextBox As CalnoRixNumericTextBox
        objTextBox = CType(sender, CalnoRixNumericTextBox)
        Try
            If Not mobjCurrentInvoice Is Nothing Then
                If Not mobjDeclarationField Is Nothing Then
                    mobjDeclarationField.ChangeTotalInvoiceAmount(objTextBox.Text)
                End If
                'Compute and display amounts
                ' **** Computed values
                Me.txtFOBAmount.Text = Compute_FOBAmount(CType(sender, TextBox).Text, _
                                                         Me.txtTotalInvoiceExchangeRate.Text, _
                                                         Me.txtOptionalItemChargeAmount.Text, _
                                                         Me.txtOptionalItemChargeExchangeRate.Text)

                ' Freight and insurance amounts are read from their boxes as they stand. Their own
                ' Compute_ calls run only in the freight and insurance percent and currency
                ' handlers, even though the freight amount is computed from the total invoice
                ' amount and rate.
                Me.txtCandFAmount.Text = Compute_CAndFAmount(Me.txtFOBAmount.Text, _
                                                         Me.txtFreightChargeAmount.Text, _
                                                         Me.txtFreightChargeExchangeRate.Text)

                Me.txtCIFAmount.Text = Compute_CIFAmount(Me.txtFOBAmount.Text, _
                                                         Me.txtFreightChargeAmount.Text, _
                                                         Me.txtFreightChargeExchangeRate.Text, _
                                                         Me.txtInsuranceChargeAmount.Text, _
                                                         Me.txtInsuranceChargeExchangeRate.Text)

                Me.txtCustomValue.Text = Compute_CustomValue(Me.txtCIFAmount.Text, _
                                                         Me.txtOtherTaxableChargeAmount.Text, _
                                                         Me.txtOtherTaxableChargeExchangeRate.Text)
                ' Passing the customs value box as sender keeps the cast in
                ' txtCustomValue_Validated valid, and the declaration total is updated at once.
                Me.txtCustomValue_Validated(Me.txtCustomValue, EventArgs.Empty)
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Total Invoice Amount", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Total Invoice Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Performs the same rate lookup as the total invoice currency handler but fills the optional
    ''' item rate box, and recomputes nothing.
    ''' </summary>
    Private Sub cmbOptionalItemChargeCurrencyCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOptionalItemChargeCurrencyCode.Validated
        Dim objComboBox As CalnoRixComboBox
        objComboBox = CType(sender, CalnoRixComboBox)
        Try
            Dim objMcurrencyExchangeRateDataSet As DataSet
            Dim objCurrencyExchangeRate As TradEConnectShared.Interfaces.ICurrencyExchangeRate
            Dim objEzData As CalnoRixData
            Dim strCurrentRate As String
            If Not mobjCurrentInvoice Is Nothing Then
                mobjCurrentInvoice.OptionalItemChargeCurrencyCode = objComboBox.Text
                objEzData = New CalnoRixData
                If Len(objComboBox.Text.Trim) = 0 Then
                    Me.txtOptionalItemChargeExchangeRate.Text = Format(0, "####.000000")
                Else
                    objCurrencyExchangeRate = New TradEConnectDC.CurrencyExchangeRateDC
                    objMcurrencyExchangeRateDataSet = objCurrencyExchangeRate.LoadCurrentProxy()
                    objCurrencyExchangeRate = Nothing
                    strCurrentRate = objEzData.GetValue(objComboBox.Text, 3, 6, , objMcurrencyExchangeRateDataSet)
                    Me.txtOptionalItemChargeExchangeRate.Text = strCurrentRate
                End If
                objEzData = Nothing
                objMcurrencyExchangeRateDataSet = Nothing
                strCurrentRate = Nothing
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Optional Item Charge Currency Code", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            Exit Sub
        Catch ex As Exception
            MessageBox.Show("Optional Item Charge Currency Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reminder only; a changed optional item rate is used the next time the total invoice or
    ''' optional item amount is validated.
    ''' </summary>
    Private Sub txtOptionalItemChargeExchangeRate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOptionalItemChargeExchangeRate.Validated
        Dim objTextBox As CalnoRixNumericTextBox
        objTextBox = CType(sender, CalnoRixNumericTextBox)
        Try
            If mobjCurrentInvoice Is Nothing Then
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Optional Item Charge Exchange Rate", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Optional Item Charge Exchange Rate: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reruns the full chain from FOB to customs value using the optional amount just validated.
    ''' Unlike the total invoice and freight amount handlers, it sends no total of its own to
    ''' DeclarationField.
    ''' </summary>
    Private Sub txtOptionalItemChargeAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOptionalItemChargeAmount.Validated
        Dim objTextBox As CalnoRixNumericTextBox
        objTextBox = CType(sender, CalnoRixNumericTextBox)
        Try
            If Not mobjCurrentInvoice Is Nothing Then
                'Compute and display amounts
                ' **** Computed values
                Me.txtFOBAmount.Text = Compute_FOBAmount(Me.txtTotalInvoiceAmount.Text, _
                                                         Me.txtTotalInvoiceExchangeRate.Text, _
                                                         objTextBox.Text, _
                                                         Me.txtOptionalItemChargeExchangeRate.Text)

                Me.txtCandFAmount.Text = Compute_CAndFAmount(Me.txtFOBAmount.Text, _
                                                         Me.txtFreightChargeAmount.Text, _
                                                         Me.txtFreightChargeExchangeRate.Text)

                Me.txtCIFAmount.Text = Compute_CIFAmount(Me.txtFOBAmount.Text, _
                                                         Me.txtFreightChargeAmount.Text, _
                                                         Me.txtFreightChargeExchangeRate.Text, _
                                                         Me.txtInsuranceChargeAmount.Text, _
                                                         Me.txtInsuranceChargeExchangeRate.Text)

                Me.txtCustomValue.Text = Compute_CustomValue(Me.txtCIFAmount.Text, _
                                                         Me.txtOtherTaxableChargeAmount.Text, _
                                                         Me.txtOtherTaxableChargeExchangeRate.Text)
                Me.txtCustomValue_Validated(Me.txtCustomValue, EventArgs.Empty)
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Optional Item Charge Amount", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Optional Item Charge Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Recomputes the freight amount from the freight currency and rate, this percent, and the
    ''' total invoice amount and rate. Only the amount box's text changes here. C&amp;F, CIF and the
    ''' customs value follow only when that box is validated itself, and its OnValidation binding
    ''' stores the new amount only at that point.
    ''' </summary>
    Private Sub txtFreightChargePercent_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFreightChargePercent.Validated
        Dim objTextBox As CalnoRixNumericTextBox
        objTextBox = CType(sender, CalnoRixNumericTextBox)
        Try
            If Not mobjCurrentInvoice Is Nothing Then
                If Len(Trim(objTextBox.Text)) <> 0 Then
                    ' A blank percent leaves the invoice value unchanged. Otherwise CDbl converts
                    ' the text using the current culture and throws on text it cannot read; that
                    ' exception lands in the Catch.
                    mobjCurrentInvoice.FreightChargePercent = CDbl(objTextBox.Text)
                End If
                'Compute and display amounts
                Me.txtFreightChargeAmount.Text = Compute_FreightChargeAmount(Me.cmbFreightChargeCurrencyCode.Text, _
                                                                        Me.txtFreightChargeExchangeRate.Text, _
                                                                        objTextBox.Text, _
                                                                        Me.txtTotalInvoiceAmount.Text, _
                                                                        Me.txtTotalInvoiceExchangeRate.Text)
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Freight Charge Percent", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Freight Charge Percent: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the code, fills the freight rate (zero for a blank code) and recomputes the freight
    ''' amount using the rate text just written. Unlike the total invoice and optional item currency
    ''' handlers, this one refreshes its charge amount straight after the lookup. The Finally block
    ''' releases the locals whether or not the lookup failed.
    ''' </summary>
    Private Sub cmbFreightChargeCurrencyCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFreightChargeCurrencyCode.Validated
        Dim objMcurrencyExchangeRateDataSet As DataSet
        Dim objCurrencyExchangeRate As TradEConnectShared.Interfaces.ICurrencyExchangeRate
        Dim strCurrentRate As String
        Dim objComboBox As CalnoRixComboBox
        objComboBox = CType(sender, CalnoRixComboBox)
        Dim objEzData As New CalnoRixData
        Try
            If Not mobjCurrentInvoice Is Nothing Then
                mobjCurrentInvoice.FreightChargeCurrencyCode = objComboBox.Text
                If Len(objComboBox.Text.Trim) = 0 Then
                    Me.txtFreightChargeExchangeRate.Text = Format(0, "####.000000")
                Else
                    objCurrencyExchangeRate = New TradEConnectDC.CurrencyExchangeRateDC
                    objMcurrencyExchangeRateDataSet = objCurrencyExchangeRate.LoadCurrentProxy()
                    objCurrencyExchangeRate = Nothing
                    strCurrentRate = objEzData.GetValue(objComboBox.Text, 3, 6, , objMcurrencyExchangeRateDataSet)
                    Me.txtFreightChargeExchangeRate.Text = strCurrentRate
                End If
                'Compute and display amounts
                Me.txtFreightChargeAmount.Text = Compute_FreightChargeAmount(objComboBox.Text, _
                                                                        Me.txtFreightChargeExchangeRate.Text, _
                                                                        Me.txtFreightChargePercent.Text, _
                                                                        Me.txtTotalInvoiceAmount.Text, _
                                                                        Me.txtTotalInvoiceExchangeRate.Text)
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Freight Charge Currency Code", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Freight Charge Currency Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            objEzData = Nothing
            objMcurrencyExchangeRateDataSet = Nothing
            strCurrentRate = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Reminder only; a changed freight rate is used by the next freight percent, currency or
    ''' amount validation.
    ''' </summary>
    Private Sub txtFreightChargeExchangeRate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFreightChargeExchangeRate.Validated
        Dim objTextBox As CalnoRixNumericTextBox
        objTextBox = CType(sender, CalnoRixNumericTextBox)
        Try
            If mobjCurrentInvoice Is Nothing Then
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Freight Charge Exchange Rate", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Freight Charge Exchange Rate: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reports the freight total, then recomputes C&amp;F, CIF and the customs value from the
    ''' stored FOB text. FOB does not take freight, so it is left alone. The insurance amount is
    ''' computed from C&amp;F only in the insurance handlers, so it keeps its previous value here.
    ''' </summary>
    Private Sub txtFreightChargeAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFreightChargeAmount.Validated
        Dim objTextBox As CalnoRixNumericTextBox
        objTextBox = CType(sender, CalnoRixNumericTextBox)
        Try
            If Not mobjCurrentInvoice Is Nothing Then
                If Not mobjDeclarationField Is Nothing Then
                    mobjDeclarationField.ChangeTotalFreightChargeAmount(objTextBox.Text)
                End If
                'Compute and display amounts
                Me.txtCandFAmount.Text = Compute_CAndFAmount(Me.txtFOBAmount.Text, _
                                                     objTextBox.Text, _
                                                     Me.txtFreightChargeExchangeRate.Text)

                Me.txtCIFAmount.Text = Compute_CIFAmount(Me.txtFOBAmount.Text, _
                                                         objTextBox.Text, _
                                                         Me.txtFreightChargeExchangeRate.Text, _
                                                         Me.txtInsuranceChargeAmount.Text, _
                                                         Me.txtInsuranceChargeExchangeRate.Text)

                Me.txtCustomValue.Text = Compute_CustomValue(Me.txtCIFAmount.Text, _
                                                         Me.txtOtherTaxableChargeAmount.Text, _
                                                         Me.txtOtherTaxableChargeExchangeRate.Text)
                Me.txtCustomValue_Validated(Me.txtCustomValue, EventArgs.Empty)
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Freight Charge Amount", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Freight Charge Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Recomputes the insurance amount from the insurance currency and rate, this percent and the
    ''' C&amp;F box, passing the literal '1' where the freight version passes the total invoice
    ''' rate. The percent itself reaches the invoice only through its OnValidation binding.
    ''' </summary>
    Private Sub txtInsuranceChargePercent_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInsuranceChargePercent.Validated
        Dim objTextBox As CalnoRixNumericTextBox
        objTextBox = CType(sender, CalnoRixNumericTextBox)
        Try
            If Not mobjCurrentInvoice Is Nothing Then
                If Len(Trim(Me.txtInsuranceChargePercent.Text)) <> 0 Then
                End If
                'Compute and display amounts
                Me.txtInsuranceChargeAmount.Text = Compute_InsuranceChargeAmount(Me.cmbInsuranceChargeCurrencyCode.Text, _
                                                                        Me.txtInsuranceChargeExchangeRate.Text, _
                                                                        objTextBox.Text, _
                                                                        Me.txtCandFAmount.Text, "1" _
                                                                        )
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Insurance Charge Percent", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Insurance Charge Percent: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the code, looks up the insurance rate (zero for a blank code) and recomputes the
    ''' insurance amount from the C&amp;F box with '1' as the rate of that base. CIF and the customs
    ''' value wait for the insurance amount box to validate.
    ''' </summary>
    Private Sub cmbInsuranceChargeCurrencyCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInsuranceChargeCurrencyCode.Validated
        Dim objMcurrencyExchangeRateDataSet As DataSet
        Dim objCurrencyExchangeRate As TradEConnectShared.Interfaces.ICurrencyExchangeRate
        Dim strCurrentRate As String
        Dim objComboBox As CalnoRixComboBox
        objComboBox = CType(sender, CalnoRixComboBox)
        Dim objEzData As New CalnoRixData
        Try
            If Not mobjCurrentInvoice Is Nothing Then
                mobjCurrentInvoice.InsuranceChargeCurrencyCode = objComboBox.Text
                If Len(objComboBox.Text.Trim) = 0 Then
                    Me.txtInsuranceChargeExchangeRate.Text = Format(0, "####.000000")
                Else
                    objCurrencyExchangeRate = New TradEConnectDC.CurrencyExchangeRateDC
                    objMcurrencyExchangeRateDataSet = objCurrencyExchangeRate.LoadCurrentProxy()
                    objCurrencyExchangeRate = Nothing
                    strCurrentRate = objEzData.GetValue(objComboBox.Text, 3, 6, , objMcurrencyExchangeRateDataSet)
                    Me.txtInsuranceChargeExchangeRate.Text = strCurrentRate
                End If
                'Compute and display amounts
                Me.txtInsuranceChargeAmount.Text = Compute_InsuranceChargeAmount(objComboBox.Text, _
                                                                        Me.txtInsuranceChargeExchangeRate.Text, _
                                                                        Me.txtInsuranceChargePercent.Text, _
                                                                        Me.txtCandFAmount.Text, "1" _
                                                                        )
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Insurance Charge Currency Code", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Insurance Charge Currency Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            objEzData = Nothing
            objMcurrencyExchangeRateDataSet = Nothing
            strCurrentRate = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Reminder only; a changed insurance rate is used by the next insurance percent, currency or
    ''' amount validation.
    ''' </summary>
    Private Sub txtInsuranceChargeExchangeRate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInsuranceChargeExchangeRate.Validated
        Dim objTextBox As CalnoRixNumericTextBox
        objTextBox = CType(sender, CalnoRixNumericTextBox)
        Try
            If mobjCurrentInvoice Is Nothing Then
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Insurance Charge Exchange Rate", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Insurance Charge Exchange Rate: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reports the insurance total, then recomputes CIF and the customs value. FOB and C&amp;F do
    ''' not take insurance, so they stay as they are.
    ''' </summary>
    Private Sub txtInsuranceChargeAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInsuranceChargeAmount.Validated
        Dim objTextBox As CalnoRixNumericTextBox
        objTextBox = CType(sender, CalnoRixNumericTextBox)
        Try
            If Not mobjCurrentInvoice Is Nothing Then
                If Not mobjDeclarationField Is Nothing Then
                    mobjDeclarationField.ChangeTotalInsuranceChargeAmount(objTextBox.Text)
                End If
                'Compute and display amounts
                Me.txtCIFAmount.Text = Compute_CIFAmount(Me.txtFOBAmount.Text, _
                                                         Me.txtFreightChargeAmount.Text, _
                                                         Me.txtFreightChargeExchangeRate.Text, _
                                                         objTextBox.Text, _
                                                         Me.txtInsuranceChargeExchangeRate.Text)
                Me.txtCustomValue.Text = Compute_CustomValue(Me.txtCIFAmount.Text, _
                                                         Me.txtOtherTaxableChargeAmount.Text, _
                                                         Me.txtOtherTaxableChargeExchangeRate.Text)
                Me.txtCustomValue_Validated(Me.txtCustomValue, EventArgs.Empty)
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Insurance Charge Amount", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Insurance Charge Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Writes a non-blank percent to the invoice with CDbl, then recomputes the other taxable
    ''' amount on the CIF box with '1' as the base rate. The amount box binds with
    ''' OnPropertyChanged, so the new amount reaches the source immediately. The customs value,
    ''' however, is recomputed only when the amount box validates.
    ''' </summary>
    Private Sub txtOtherTaxableChargePercent_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOtherTaxableChargePercent.Validated
        Dim objTextBox As CalnoRixNumericTextBox
        objTextBox = CType(sender, CalnoRixNumericTextBox)
        Try
            If Not mobjCurrentInvoice Is Nothing Then
                If Len(Trim(objTextBox.Text)) <> 0 Then
                    mobjCurrentInvoice.OtherTaxableChargePercent = CDbl(objTextBox.Text)
                End If
                'Compute and display amounts
                Me.txtOtherTaxableChargeAmount.Text = Compute_OtherTaxableChargeAmount(Me.cmbOtherTaxableChargeCurrencyCode.Text, _
                                                                        Me.txtOtherTaxableChargeExchangeRate.Text, _
                                                                        objTextBox.Text, _
                                                                        Me.txtCIFAmount.Text, "1")
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Other Taxable Charge Percent", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Other Taxable Charge Percent: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Stores the code and looks up the rate in the same way as the other currency handlers, then
    ''' recomputes the other taxable amount. As with the percent handler, the customs value waits
    ''' for the amount box's own validation.
    ''' </summary>
    Private Sub cmbOtherTaxableChargeCurrencyCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbOtherTaxableChargeCurrencyCode.Validated
        Dim objMcurrencyExchangeRateDataSet As DataSet
        Dim objCurrencyExchangeRate As TradEConnectShared.Interfaces.ICurrencyExchangeRate
        Dim strCurrentRate As String
        Dim objComboBox As CalnoRixComboBox
        objComboBox = CType(sender, CalnoRixComboBox)
        Dim objEzData As New CalnoRixData
        Try
            If Not mobjCurrentInvoice Is Nothing Then
                mobjCurrentInvoice.OtherTaxableChargeCurrencyCode = objComboBox.Text
                If Len(objComboBox.Text.Trim) = 0 Then
                    Me.txtOtherTaxableChargeExchangeRate.Text = Format(0, "####.000000")
                Else
                    objCurrencyExchangeRate = New TradEConnectDC.CurrencyExchangeRateDC
                    objMcurrencyExchangeRateDataSet = objCurrencyExchangeRate.LoadCurrentProxy()
                    objCurrencyExchangeRate = Nothing
                    ' After the rate lookup, this handler bases the other-taxable amount on the
                    ' CIF box, as the percent handler does.
                    strCurrentRate = objEzData.GetValue(objComboBox.Text, 3, 6, , objMcurrencyExchangeRateDataSet)
                    Me.txtOtherTaxableChargeExchangeRate.Text = strCurrentRate
                End If
                'Compute and display amounts
                Me.txtOtherTaxableChargeAmount.Text = Compute_OtherTaxableChargeAmount(objComboBox.Text, _
                                                                        Me.txtOtherTaxableChargeExchangeRate.Text, _
                                                                        Me.txtOtherTaxableChargePercent.Text, _
                                                                        Me.txtCIFAmount.Text, "1")
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Other Taxable Charge Currency Code", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Other Taxable Charge Currency Code: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            objEzData = Nothing
            objMcurrencyExchangeRateDataSet = Nothing
            strCurrentRate = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Reminder only; a changed other taxable rate is used by the next percent, currency or amount
    ''' validation in that section.
    ''' </summary>
    Private Sub txtOtherTaxableChargeExchangeRate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOtherTaxableChargeExchangeRate.Validated
        Dim objTextBox As CalnoRixNumericTextBox
        objTextBox = CType(sender, CalnoRixNumericTextBox)
        Try
            If mobjCurrentInvoice Is Nothing Then
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Other Taxable Charge Exchange Rate", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Other Taxable Charge Exchange Rate: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reports the total, then recomputes only the customs value, the one derived box that takes
    ''' the other taxable charge, and forwards it through txtCustomValue_Validated.
    ''' </summary>
    Private Sub txtOtherTaxableChargeAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOtherTaxableChargeAmount.Validated
        Dim objTextBox As CalnoRixNumericTextBox
        objTextBox = CType(sender, CalnoRixNumericTextBox)
        Try
            If Not mobjCurrentInvoice Is Nothing Then
                If Not mobjDeclarationField Is Nothing Then
                    mobjDeclarationField.ChangeTotalOtherTaxableChargeAmount(objTextBox.Text)
                End If
                'Compute and display amounts
                Me.txtCustomValue.Text = Compute_CustomValue(Me.txtCIFAmount.Text, _
                                                         objTextBox.Text, _
                                                         Me.txtOtherTaxableChargeExchangeRate.Text)
                Me.txtCustomValue_Validated(Me.txtCustomValue, EventArgs.Empty)
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Other Taxable Charge Amount", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("Other Taxable Charge Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The derived boxes are filled by code, and their Validated handlers only remind the user when
    ''' no invoice is loaded. A hand edit reaches the invoice through the OnPropertyChanged binding
    ''' but does not recompute the boxes derived from it.
    ''' </summary>
    Private Sub txtFOBAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFOBAmount.Validated
        Dim objTextBox As CalnoRixNumericTextBox
        objTextBox = CType(sender, CalnoRixNumericTextBox)
        Try
            If mobjCurrentInvoice Is Nothing Then
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : FOB Amount", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("FOB Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reminder only; C&amp;F is read by the insurance percent and currency handlers but is not
    ''' recomputed when edited by hand.
    ''' </summary>
    Private Sub txtCandFAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCandFAmount.Validated
        Dim objTextBox As CalnoRixNumericTextBox
        objTextBox = CType(sender, CalnoRixNumericTextBox)
        Try
            If mobjCurrentInvoice Is Nothing Then
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : C and F Amount", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("C & F Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Reminder only; a hand-edited CIF feeds the other taxable amount and the customs value only
    ''' when those handlers run next.
    ''' </summary>
    Private Sub txtCIFAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCIFAmount.Validated
        Dim objTextBox As CalnoRixNumericTextBox
        objTextBox = CType(sender, CalnoRixNumericTextBox)
        Try
            If mobjCurrentInvoice Is Nothing Then
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : CIF Amount", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            MessageBox.Show("CIF Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The only place the customs value is sent to DeclarationField. The amount handlers call it
    ''' directly after recomputing, and it also runs when the user leaves the box.
    ''' </summary>
    Private Sub txtCustomValue_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCustomValue.Validated
        Dim objTextBox As CalnoRixNumericTextBox
        objTextBox = CType(sender, CalnoRixNumericTextBox)
        Try
            If Not mobjCurrentInvoice Is Nothing Then
                If Not mobjDeclarationField Is Nothing Then
                    mobjDeclarationField.ChangeTotalCustomValue(objTextBox.Text)
                End If
            Else
                MessageBox.Show("Please click 'Add New Invoice' icon found in the Invoice grid before entering data.", "Reminder Before Entering Data : Customs Value", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            ' The label reads 'CIF Amount' although the failure comes from the customs value box.
            MessageBox.Show("CIF Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Resets every currency, rate, amount, percent and derived figure in both the controls and
    ''' mobjCurrentInvoice, leaving the unit price term and its description alone. The texts match
    ''' what the zero formats produce ('.00', '.000000', '.000'). mobjCurrentInvoice is used without
    ''' a Nothing check, so an invoice must be loaded before this is called.
    ''' </summary>
    Public Sub Clear_Values()
        Me.cmbTotalInvoiceCurrencyCode.Text = ""
        mobjCurrentInvoice.TotalInvoiceCurrencyCode = ""

        Me.txtTotalInvoiceExchangeRate.Text = ".000000"
        Me.txtTotalInvoiceAmount.Text = ".00"

        ' The explicit zeros matter for boxes that bind with OnValidation, such as this amount.
        ' Their bindings do not push a code-set '.00' to the invoice, whereas OnPropertyChanged
        ' boxes such as the rate have already pushed theirs.
        mobjCurrentInvoice.TotalInvoiceExchangeRate = 0
        mobjCurrentInvoice.TotalInvoiceAmount = 0

        Me.cmbOptionalItemChargeCurrencyCode.Text = ""
        Me.txtOptionalItemChargeExchangeRate.Text = ".000000"
        Me.txtOptionalItemChargeAmount.Text = ".00"

        mobjCurrentInvoice.OptionalItemChargeCurrencyCode = ""
        mobjCurrentInvoice.OptionalItemChargeExchangeRate = 0
        mobjCurrentInvoice.OptionalItemChargeAmount = 0

        Me.txtFOBAmount.Text = ".00"

        mobjCurrentInvoice.FOBAmount = 0

        Me.txtFreightChargePercent.Text = ".000"
        Me.cmbFreightChargeCurrencyCode.Text = ""
        Me.txtFreightChargeExchangeRate.Text = ".000000"
        Me.txtFreightChargeAmount.Text = ".00"

        mobjCurrentInvoice.FreightChargePercent = 0
        mobjCurrentInvoice.FreightChargeCurrencyCode = ""
        mobjCurrentInvoice.FreightChargeExchangeRate = 0
        mobjCurrentInvoice.FreightChargeAmount = 0

        Me.txtCandFAmount.Text = ".00"

        mobjCurrentInvoice.CAndFAmount = 0

        Me.txtInsuranceChargePercent.Text = ".000"
        Me.cmbInsuranceChargeCurrencyCode.Text = ""
        Me.txtInsuranceChargeExchangeRate.Text = ".000000"
        Me.txtInsuranceChargeAmount.Text = ".00"

        mobjCurrentInvoice.InsuranceChargePercent = 0
        mobjCurrentInvoice.InsuranceChargeCurrencyCode = ""
        mobjCurrentInvoice.InsuranceChargeExchangeRate = 0
        mobjCurrentInvoice.InsuranceChargeAmount = 0

        Me.txtCIFAmount.Text = ".00"

        mobjCurrentInvoice.CIFAmount = 0

        Me.txtOtherTaxableChargePercent.Text = ".000"
        Me.cmbOtherTaxableChargeCurrencyCode.Text = ""
        Me.txtOtherTaxableChargeExchangeRate.Text = ".000000"
        Me.txtOtherTaxableChargeAmount.Text = ".00"

        mobjCurrentInvoice.OtherTaxableChargePercent = 0
        mobjCurrentInvoice.OtherTaxableChargeCurrencyCode = ""
        mobjCurrentInvoice.OtherTaxableChargeExchangeRate = 0
        mobjCurrentInvoice.OtherTaxableChargeAmount = 0

        Me.txtCustomValue.Text = ".00"

        mobjCurrentInvoice.CustomValue = 0
    End Sub
    ''' <summary>
    ''' DeclarationField reports a state change by passing a 'Variable=State' string as the sender
    ''' instead of an object. The text before the first '=' selects the Case, and the text after it
    ''' is the state handed to Field.ChangeState or Field.DockState. Variable names with no matching
    ''' Case are ignored.
    ''' </summary>
    Private Sub State_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Try
            Dim strVariable As String
            Dim strState As String
            Dim strFieldInfo As String
            strFieldInfo = CStr(sender)
            strVariable = ""
            strState = ""
            ' A blank or space-only string skips parsing, leaving both parts empty, so no Case
            ' matches.
            If Len(Trim(strFieldInfo)) > 0 Then
                ' InStr is 1-based, which lines up with 0-based Substring. For
                ' 'OceanFreightCharge=Disable', InStr gives 19, Substring(19) yields 'Disable' and
                ' Substring(0, 18) yields 'OceanFreightCharge'. A string without '=' makes InStr
                ' return 0, so the next Substring gets length -1, throws, and lands in the Catch.
                strState = strFieldInfo.Substring(InStr(1, strFieldInfo, "=", CompareMethod.Binary))
                strVariable = strFieldInfo.Substring(0, InStr(1, strFieldInfo, "=", CompareMethod.Binary) - 1)
            End If
            Select Case strVariable
                Case "TotalInvoiceValue"
                    Field.ChangeState(cmbTotalInvoiceCurrencyCode, strState)
                    Field.ChangeState(txtTotalInvoiceAmount, strState)
                Case "UnitPriceTermType"
                    Field.ChangeState(Me.cmbUnitPriceTermType, strState)
                    Field.ChangeState(Me.txtUnitPriceTermType, strState)
                Case "ChargesInfo"
                    ' For ChargesInfo, the whole pane is passed rather than a single control.
                    Field.DockState(Me, strState)
                Case "OceanFreightCharge"
                    ' Disabling freight blanks its currency, rate and amount boxes first. The rate
                    ' box binding pushes its new text to the invoice at once, but the currency
                    ' code and amount are not written to the invoice here.
                    If strState = "Disable" Then
                        Me.cmbFreightChargeCurrencyCode.Text = ""
                        Me.txtFreightChargeExchangeRate.Text = ".000000"
                        Me.txtFreightChargeAmount.Text = ".00"
                    End If
                    ' The percent box takes the incoming state only when it is Disable; any other
                    ' state, including Enable, makes it Optional. The currency combo and amount
                    ' box take the state unchanged, and no state is applied to the freight rate
                    ' box.
                    If strState = "Disable" Then
                        Field.ChangeState(Me.txtFreightChargePercent, strState)
                    Else
                        Field.ChangeState(Me.txtFreightChargePercent, "Optional")
                    End If
                    Field.ChangeState(cmbFreightChargeCurrencyCode, strState)
                    Field.ChangeState(txtFreightChargeAmount, strState)
                Case "OptionalItemCharge"
                    Field.ChangeState(cmbOptionalItemChargeCurrencyCode, strState)
                    Field.ChangeState(txtOptionalItemChargeAmount, strState)
                Case "InsuranceCharge"
                    ' Disabling insurance blanks the same three boxes as freight, with the same
                    ' effect on the invoice.
                    If strState = "Disable" Then
                        Me.cmbInsuranceChargeCurrencyCode.Text = ""
                        Me.txtInsuranceChargeExchangeRate.Text = ".000000"
                        Me.txtInsuranceChargeAmount.Text = ".00"
                    End If
                    If strState = "Disable" Then
                        Field.ChangeState(Me.txtInsuranceChargePercent, strState)
                    Else
                        Field.ChangeState(Me.txtInsuranceChargePercent, "Optional")
                    End If
                    ' Insurance differs from freight here: Enable becomes Optional for the
                    ' currency combo and amount as well, while Disable and any other state pass
                    ' through unchanged.
                    If strState = "Enable" Then
                        Field.ChangeState(cmbInsuranceChargeCurrencyCode, "Optional")
                        Field.ChangeState(txtInsuranceChargeAmount, "Optional")
                    Else
                        Field.ChangeState(cmbInsuranceChargeCurrencyCode, strState)
                        Field.ChangeState(txtInsuranceChargeAmount, strState)
                    End If
                Case "CustomValue"
                    Field.ChangeState(Me.txtCustomValue, strState)
            End Select
            strState = Nothing
            strVariable = Nothing
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Invoice03-StateChange: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Re-applies the unit price term and total invoice value rules for the current invoice's
    ''' UseInvoiceIndicator, and does nothing unless both an invoice and a DeclarationField are set.
    ''' Any StateChange event raised by these calls reaches State_Change through the WithEvents
    ''' field. Exceptions are rethrown to the caller.
    ''' </summary>
    Public Sub Check_State_Fields()
        Try
            If Not mobjCurrentInvoice Is Nothing AndAlso Not mobjDeclarationField Is Nothing Then
                mobjDeclarationField.ChangeStateUnitPriceTermTypeRule01(mobjCurrentInvoice.UseInvoiceIndicator)
                mobjDeclarationField.ChangeStateTotalInvoiceValueRule01(mobjCurrentInvoice.UseInvoiceIndicator)
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class
