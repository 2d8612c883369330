' Edits the charges of one permit item: its unit price, CIF/FOB and last selling price values, an
' optional charge, GST and the customs, excise and other duties. The form first hands in the
' header, the invoices, the list tables or column names, the rule objects and a shared calculator
' through write-only properties, then calls Bind_Controls. Bind_Controls loads the choice lists
' once and binds each box to the current item of the items' binding source. Validated handlers
' copy edits and looked-up exchange rates into that item and recompute GST from the boxes. The
' calculator answers through its Panel_Close event into the box remembered when it was opened, and
' the declaration rules' StateChange event sets the state of the matching boxes.
Imports CalnoRix.Windows.Control.Base
Imports QuareVel.UC
Imports CalnoRix.Utilities
Imports QuareVel.Business.Rules
Imports TradEConnectShared
Imports TradEConnectUC


<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Item06
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    ''' <summary>
    ''' Win32 HideCaret, taking a window handle; the Integer result is nonzero when the caret was
    ''' hidden.
    ''' </summary>
    Public Declare Auto Function HideCaret Lib "user32" (ByVal hwnd As IntPtr) As Integer

    ''' <summary>
    ''' Header whose MessageType goes to the optional-charge rule in Check_State_Fields; while it is
    ''' unset that check does nothing.
    ''' </summary>
    Private mobjHeader As Global.QuareVel.UC.Header
    Private mobjCargo As Global.QuareVel.UC.Cargo
    ''' <summary>
    ''' Invoices searched by number to fill the unit price currency and the calculator's CIF amount;
    ''' while unset, both lookups are skipped.
    ''' </summary>
    Private mobjInvoices As Global.QuareVel.UC.Invoices
    ''' <summary>
    ''' The item the boxes currently show; Nothing when the binding source is empty, and the edit
    ''' handlers then stop or call Remind_Add instead of writing.
    ''' </summary>
    Private mobjCurrentItem As Global.QuareVel.UC.Item
    ''' <summary>
    ''' Source of the bound items; its DataSource is also read as an Items collection for the
    ''' dutiable check and for the calculator.
    ''' </summary>
    Private mbsItems As BindingSource
    ''' <summary>
    ''' WithEvents, so the StateChange handler is hooked to whichever rules object is assigned and
    ''' unhooked from the one it replaces.
    ''' </summary>
    Friend WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    Friend WithEvents mobjDeclarationFieldChanged As Global.QuareVel.Business.Rules.DeclarationFieldChanged

    ''' <summary>
    ''' WithEvents ties the calculator's Panel_Close event to the handler below as soon as the form
    ''' assigns it.
    ''' </summary>
    Friend WithEvents mobjCalculator As Calculator

    Private mtblInvoice As DataTable
    Private mastrInvoice As String()
    ''' <summary>
    ''' No property sets this; Load_List_Choices reads the current rates into it once, and both
    ''' currency lists reuse it.
    ''' </summary>
    Private mtblCurrency As DataTable
    Private mastrCurrency As String()
    ''' <summary>
    ''' Supplied by the form or, if still Nothing when the lists load, read from the
    ''' unit-of-measurement source.
    ''' </summary>
    Protected mtblUnitOfMeasurement As DataTable
    Protected mastrUnitOfMeasurement As String()
    Private mdblCustomValue As Double
    ''' <summary>
    ''' Kept as text and read with Val, so text that does not start with a number counts as 0, which
    ''' turns off the new-item default and makes the fallback GST rate 0.
    ''' </summary>
    Private mstrGSTRate As String
    ''' <summary>
    ''' Set by the first Load_List_Choices so later binds do not reload the lists.
    ''' </summary>
    Private mbolListLoaded As Boolean
    Private mbolItemCompleted As Boolean
    Private mobjAccount As Global.TradEConnectUC.Account
    Private mstrCIFFOBValue As Double
    Private mstrChangedValue As Double

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Designer-owned components are released only on an explicit Dispose, not from the
        ' finalizer, before the base pane releases its own resources.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents gbxCharges As System.Windows.Forms.GroupBox
    Friend WithEvents lblInvoiceNumber As System.Windows.Forms.Label
    Friend WithEvents cmbUnitPriceCurrency As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblUnitPrice As System.Windows.Forms.Label
    Friend WithEvents lblLSPValue As System.Windows.Forms.Label
    Friend WithEvents lblCIFFOBValue As System.Windows.Forms.Label
    Friend WithEvents btnLSPCalculator As System.Windows.Forms.Button
    Friend WithEvents btnCIFFOBCalculator As System.Windows.Forms.Button
    Friend WithEvents gbxTariffCharge As System.Windows.Forms.GroupBox
    Friend WithEvents lblOptionalItemCharge2 As System.Windows.Forms.Label
    Friend WithEvents lblOptionalItemCharge1 As System.Windows.Forms.Label
    Friend WithEvents cmbOptionalItemChargeCurrency As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblGSTAmount As System.Windows.Forms.Label
    Friend WithEvents lblExciseDutyRate As System.Windows.Forms.Label
    Friend WithEvents cmbExciseDutyRateCurrency As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblExciseDutyAmount As System.Windows.Forms.Label
    Friend WithEvents lblCustomsDutyRate As System.Windows.Forms.Label
    Friend WithEvents cmbCustomsDutyRateCurrency As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblCustomsDutyAmount As System.Windows.Forms.Label
    Friend WithEvents lblOptionalItemCharges1 As System.Windows.Forms.Label
    Friend WithEvents cmbInvoiceNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtUnitPriceAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtUnitPriceExchangeRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtOptionalItemChargeAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtCIFFOB As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtLSPValue As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtOptionalItemChargeExchangeRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtExciseDutyAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtExciseDutyRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtGSTAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtCustomsDutyRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtCustomsDutyAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents lblOR As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtGSTRateModified As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents lblGSTRateModified As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lblNote As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblTradeFacilitation As System.Windows.Forms.Label
    Friend WithEvents txtOtherTaxAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtOtherTaxRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmbOtherTaxRateCurrency As CalnoRix.Windows.Control.Base.CalnoRixComboBox

    ''' <summary>
    ''' Which box the calculator's total goes to: the CIF/FOB or the LSP value.
    ''' </summary>
    Private mtxtCalculatorTarget As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Property PermitHeader() As Global.QuareVel.UC.Header
        Get
            Return mobjHeader
        End Get
        Set(ByVal value As Global.QuareVel.UC.Header)
            mobjHeader = value
        End Set
    End Property

    Public WriteOnly Property PermitCargo() As Global.QuareVel.UC.Cargo
        Set(ByVal value As Global.QuareVel.UC.Cargo)
            mobjCargo = value
        End Set
    End Property

    Public WriteOnly Property PermitInvoices() As Global.QuareVel.UC.Invoices
        Set(ByVal value As Global.QuareVel.UC.Invoices)
            mobjInvoices = value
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

    ''' <summary>
    ''' Must be set here or passed to Bind_Controls before binding, because Bind_Controls reads its
    ''' Count.
    ''' </summary>
    Public Property ItemsBindingSource() As BindingSource
        Get
            Return mbsItems
        End Get
        Set(ByVal value As BindingSource)
            mbsItems = value
        End Set
    End Property

    ''' <summary>
    ''' The form hands the same instance to the calculator panel, which answers through it.
    ''' </summary>
    Public WriteOnly Property Calculator() As Calculator
        Set(ByVal value As Calculator)
            mobjCalculator = value
        End Set
    End Property

    ''' <summary>
    ''' Table behind the invoice number list; unlike the currency and unit tables it is never
    ''' fetched here, so Load_List gets whatever the form set.
    ''' </summary>
    Public WriteOnly Property InvoiceDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblInvoice = value
        End Set
    End Property

    Public WriteOnly Property InvoiceDataString() As String()
        Set(ByVal value As String())
            mastrInvoice = value
        End Set
    End Property

    ''' <summary>
    ''' Column names for both currency lists; leaving this Nothing skips those lists and the fetch
    ''' of rates.
    ''' </summary>
    Public WriteOnly Property CurrencyDataString() As String()
        Set(ByVal value As String())
            mastrCurrency = value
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

    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property

    Public WriteOnly Property DeclarationFieldChanged() As Global.QuareVel.Business.Rules.DeclarationFieldChanged
        Set(ByVal value As Global.QuareVel.Business.Rules.DeclarationFieldChanged)
            mobjDeclarationFieldChanged = value
        End Set
    End Property

    ''' <summary>
    ''' The permit's GST rate as a fraction, e.g. "0.07".
    ''' </summary>
    Public WriteOnly Property GSTRate() As String
        Set(ByVal value As String)
            mstrGSTRate = value
        End Set
    End Property

    ''' <summary>
    ''' The invoice, currency and unit lists. The form hands in the column names; where it hands in
    ''' no table, today's currency rates and the unit table are read here.
    ''' </summary>
    Private Sub Load_List_Choices()
        ' The invoice list is loaded whether or not its names or table were given; the currency
        ' and unit lists below depend on their column names.
        Load_List(cmbInvoiceNumber, mastrInvoice, mtblInvoice)
        If mastrCurrency IsNot Nothing Then
            ' Fetched only when no table is held yet; the data object is cast to its shared
            ' interface, and the first table of the current-rate set is kept for both combos.
            If mtblCurrency Is Nothing Then mtblCurrency = CType(New TradEConnectDC.CurrencyExchangeRateDC, TradEConnectShared.Interfaces.ICurrencyExchangeRate).LoadCurrentProxy.Tables(0)
            Load_List(cmbUnitPriceCurrency, mastrCurrency, mtblCurrency)
            Load_List(cmbOptionalItemChargeCurrency, mastrCurrency, mtblCurrency)
        End If
        If mastrUnitOfMeasurement IsNot Nothing Then
            ' Same fallback for units: the first table of the unit set, shared by the three
            ' rate-unit combos.
            If mtblUnitOfMeasurement Is Nothing Then mtblUnitOfMeasurement = CType(New TradEConnectDC.UnitOfMeasurementDC, TradEConnectShared.Interfaces.IUnitOfMeasurement).LoadProxy.Tables(0)
            Load_List(cmbCustomsDutyRateCurrency, mastrUnitOfMeasurement, mtblUnitOfMeasurement)
            Load_List(cmbExciseDutyRateCurrency, mastrUnitOfMeasurement, mtblUnitOfMeasurement)
            Load_List(cmbOtherTaxRateCurrency, mastrUnitOfMeasurement, mtblUnitOfMeasurement)
        End If
        ' Set even when lists were skipped, so column names supplied after the first bind are
        ' never loaded by Bind_Controls.
        mbolListLoaded = True
    End Sub

    ''' <summary>
    ''' Binds the boxes to the current item of the items' binding source, which the form passes
    ''' here or sets through ItemsBindingSource first.
    ''' </summary>
    Public Sub Bind_Controls(Optional ByRef bsItems As BindingSource = Nothing)
        ' The lists are filled once, on the first bind, before any box is bound.
        If Not mbolListLoaded Then Load_List_Choices()
        ' A passed source replaces the stored one; with neither, mbsItems is Nothing and the Count
        ' below throws.
        If bsItems IsNot Nothing Then mbsItems = bsItems
        ' Cleared first so an empty source leaves no stale item from an earlier bind.
        mobjCurrentItem = Nothing
        If mbsItems.Count <> 0 Then mobjCurrentItem = DirectCast(mbsItems.Current, Global.QuareVel.UC.Item)

        Bind_Text(cmbInvoiceNumber, mbsItems, "ItemInvoiceNumber")
        ' Amounts show two decimals and no leading zero, e.g. 12.5 as "12.50" and 0.5 as ".50";
        ' exchange rates show six, e.g. 1.35 as "1.350000". The GST percent is bound without a
        ' format.
        Bind_Text(txtUnitPriceAmount, mbsItems, "UnitPriceAmount", "#############.00")
        Bind_Text(cmbUnitPriceCurrency, mbsItems, "UnitPriceCurrencyCode")
        Bind_Text(txtUnitPriceExchangeRate, mbsItems, "UnitPriceExchangeRate", "####.000000")
        Bind_Text(txtCIFFOB, mbsItems, "CIFFOBAmount", "#############.00")
        Bind_Text(txtLSPValue, mbsItems, "LastSellingPriceAmount", "#############.00")
        Bind_Text(txtOptionalItemChargeAmount, mbsItems, "OptionalItemChargeAmount", "#############.00")
        Bind_Text(cmbOptionalItemChargeCurrency, mbsItems, "OptionalItemChargeCurrencyCode")
        Bind_Text(txtOptionalItemChargeExchangeRate, mbsItems, "OptionalItemChargeExchangeRate", "####.000000")
        Bind_Text(txtGSTRateModified, mbsItems, "GoodsServicesTaxPercent")
        Bind_Text(txtGSTAmount, mbsItems, "GoodsServicesTaxAmount", "#############.00")
        Bind_Text(txtCustomsDutyRate, mbsItems, "CustomsDutyRateValue", "#############.00")
        Bind_Text(cmbCustomsDutyRateCurrency, mbsItems, "CustomsDutyRateUOM")
        Bind_Text(txtCustomsDutyAmount, mbsItems, "CustomsDutyRateAmount", "#############.00")
        Bind_Text(txtExciseDutyRate, mbsItems, "ExciseDutyRateValue", "#############.00")
        Bind_Text(cmbExciseDutyRateCurrency, mbsItems, "ExciseDutyRateUOM")
        Bind_Text(txtExciseDutyAmount, mbsItems, "ExciseDutyRateAmount", "#############.00")
        Bind_Text(txtOtherTaxRate, mbsItems, "OtherTaxRateValue", "#############.00")
        Bind_Text(cmbOtherTaxRateCurrency, mbsItems, "OtherTaxRateUOM")
        Bind_Text(txtOtherTaxAmount, mbsItems, "OtherTaxAmount", "#############.00")

        ' A new item starts at the permit's GST rate.
        If mobjCurrentItem IsNot Nothing AndAlso mobjCurrentItem.GoodsServicesTaxPercent = 0 AndAlso Val(mstrGSTRate) > 0 Then
            ' The fraction becomes a whole percent: "0.07" gives 7, and CInt rounds away any
            ' fraction of a percent. Only a percent of 0 is replaced, so an item whose percent was
            ' cleared to 0 takes the permit rate again on the next bind.
            mobjCurrentItem.GoodsServicesTaxPercent = CInt(Val(mstrGSTRate) * 100)
            ' Raises an item-changed notice on the source so its other listeners see the new
            ' percent.
            mbsItems.ResetCurrentItem()
            ' Mono's binding manager hands a changed item to its bound boxes only during an edit,
            ' so the box reads the item again.
            txtGSTRateModified.DataBindings("Text").ReadValue()
        End If
        ' Rule states depend on the header and the dutiable flag, so they are applied again on
        ' every bind.
        Check_State_Fields()
    End Sub

    ''' <summary>
    ''' Applies the optional-item-charge rule for the header's message type and the items' dutiable
    ''' flag; does nothing until both the rules object and the header are set.
    ''' </summary>
    Public Sub Check_State_Fields()
        If mobjDeclarationField Is Nothing OrElse mobjHeader Is Nothing Then Exit Sub
        Dim objItems As Global.QuareVel.UC.Items = Nothing
        ' No source, or a source that is not an Items collection, counts as not dutiable.
        If mbsItems IsNot Nothing Then objItems = TryCast(mbsItems.DataSource, Global.QuareVel.UC.Items)
        mobjDeclarationField.ChangeStateOptionalItemChargeRule01(mobjHeader.MessageType, objItems IsNot Nothing AndAlso objItems.IsDutiable)
    End Sub

    ''' <summary>
    ''' GST is charged on the CIF/FOB value with the customs, excise and other duties, at the
    ''' item's rate when one is entered, else at the permit's.
    ''' </summary>
    Public Sub Compute_GSTAmount()
        If mobjCurrentItem Is Nothing Then Exit Sub
        ' The box holds a whole percent, so 9 becomes 0.09; an empty or non-numeric box gives 0
        ' and falls back to the permit's fraction.
        Dim dblRate As Double = Val(txtGSTRateModified.Text) / 100
        If dblRate = 0 Then dblRate = Val(mstrGSTRate)
        ' Reads the box texts, not the item. Example: CIF/FOB 1000, customs 50, excise and other
        ' 0, rate box empty, permit "0.07": (1000 + 50) * 0.07 = 73.5, shown as "73.50"; with 9 in
        ' the rate box it is 94.50.
        txtGSTAmount.Text = Format((Val(txtCIFFOB.Text) + Val(txtCustomsDutyAmount.Text) + Val(txtExciseDutyAmount.Text) + Val(txtOtherTaxAmount.Text)) * dblRate, "#############.00")
        ' Written to the item directly so it holds the new amount without depending on the box
        ' being validated.
        mobjCurrentItem.GoodsServicesTaxAmount = Val(txtGSTAmount.Text)
    End Sub

    ''' <summary>
    ''' Any change to an input of the GST sum, or to the item's own rate, recomputes the amount.
    ''' </summary>
    Private Sub Amount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCIFFOB.Validated, txtCustomsDutyAmount.Validated, txtExciseDutyAmount.Validated, txtOtherTaxAmount.Validated, txtGSTRateModified.Validated
        Try
            If mobjCurrentItem Is Nothing Then
                Remind_Add("Item", "Charges")
            Else
                Compute_GSTAmount()
            End If
        Catch ex As Exception
            ' Errors go to Report_Error with a caption rather than escaping the Validated event.
            Report_Error("Item Charges", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Choosing an invoice takes its currency as the unit price currency when none is set yet.
    ''' </summary>
    Private Sub cmbInvoiceNumber_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInvoiceNumber.Validated
        Try
            ' Without an item or the invoice list nothing is written, not even the number.
            If mobjCurrentItem Is Nothing OrElse mobjInvoices Is Nothing Then Exit Sub
            mobjCurrentItem.ItemInvoiceNumber = cmbInvoiceNumber.Text
            Dim objInvoice As Global.QuareVel.UC.Invoice = mobjInvoices.GetByInvoiceNumber(cmbInvoiceNumber.Text)
            ' A currency already entered is never overwritten, and an unknown number leaves it
            ' unchanged.
            If objInvoice IsNot Nothing AndAlso Len(Trim(cmbUnitPriceCurrency.Text)) = 0 Then
                cmbUnitPriceCurrency.Text = objInvoice.TotalInvoiceCurrencyCode
                ' Setting Text in code raises no Validated event, so the handler is called
                ' directly to store the code and look up its rate; passing the unit price combo as
                ' sender selects that branch.
                Currency_Validated(cmbUnitPriceCurrency, EventArgs.Empty)
            End If
        Catch ex As Exception
            Report_Error("Invoice Number", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Both currency combos share this handler; the sender picks which code and exchange-rate pair
    ''' of the item is updated.
    ''' </summary>
    Private Sub Currency_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUnitPriceCurrency.Validated, cmbOptionalItemChargeCurrency.Validated
        Try
            If mobjCurrentItem Is Nothing Then
                Remind_Add("Item", "Currency")
            ElseIf sender Is cmbUnitPriceCurrency Then
                mobjCurrentItem.UnitPriceCurrencyCode = cmbUnitPriceCurrency.Text
                ' Exchange_Rate returns the rate as text for the box; the item then takes Val of
                ' that box, so box and item agree.
                txtUnitPriceExchangeRate.Text = Exchange_Rate(cmbUnitPriceCurrency.Text)
                mobjCurrentItem.UnitPriceExchangeRate = Val(txtUnitPriceExchangeRate.Text)
            Else
                mobjCurrentItem.OptionalItemChargeCurrencyCode = cmbOptionalItemChargeCurrency.Text
                txtOptionalItemChargeExchangeRate.Text = Exchange_Rate(cmbOptionalItemChargeCurrency.Text)
                mobjCurrentItem.OptionalItemChargeExchangeRate = Val(txtOptionalItemChargeExchangeRate.Text)
            End If
        Catch ex As Exception
            Report_Error("Currency", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the calculator panel for the CIF/FOB or the LSP value of the current item.
    ''' </summary>
    Private Sub btnCalculator_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCIFFOBCalculator.Click, btnLSPCalculator.Click
        Try
            If mobjCurrentItem Is Nothing Then
                Remind_Add("Item", "Calculator")
                Exit Sub
            End If
            ' With no calculator assigned the click does nothing, without a reminder.
            If mobjCalculator Is Nothing Then Exit Sub
            ' Remembered for Panel_Close, which posts into the box chosen here; any sender other
            ' than the LSP button means CIF/FOB.
            mtxtCalculatorTarget = If(sender Is btnLSPCalculator, txtLSPValue, txtCIFFOB)
            ' Nothing if the source is not an Items collection.
            mobjCalculator.PermitItems = TryCast(mbsItems.DataSource, Global.QuareVel.UC.Items)
            mobjCalculator.InvoiceNumber = cmbInvoiceNumber.Text
            mobjCalculator.SequenceNumber = mobjCurrentItem.SequenceNumber
            ' Unit price and currency go as the raw box texts.
            mobjCalculator.UnitPriceAmount = txtUnitPriceAmount.Text
            mobjCalculator.UnitPriceUOM = cmbUnitPriceCurrency.Text
            ' Reset first so an amount from an earlier invoice is not carried over when no number
            ' is chosen or the number matches no invoice.
            mobjCalculator.CIFAmount = 0
            If mobjInvoices IsNot Nothing AndAlso Len(cmbInvoiceNumber.Text) <> 0 Then
                Dim objInvoice As Global.QuareVel.UC.Invoice = mobjInvoices.GetByInvoiceNumber(cmbInvoiceNumber.Text)
                If objInvoice IsNot Nothing Then mobjCalculator.CIFAmount = objInvoice.CIFAmount
            End If
            ' The result is taken in the Panel_Close handler, not here.
            mobjCalculator.Open()
        Catch ex As Exception
            Report_Error("Calculator", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The calculator posts its total into the box it was opened for.
    ''' </summary>
    Private Sub mobjCalculator_Panel_Close(ByVal bolPost As Boolean) Handles mobjCalculator.Panel_Close
        Try
            ' Nothing is written when the panel closes without posting, when no button opened it,
            ' or when there is no current item.
            If Not bolPost OrElse mtxtCalculatorTarget Is Nothing OrElse mobjCurrentItem Is Nothing Then Exit Sub
            If mtxtCalculatorTarget Is txtLSPValue Then
                ' The remembered box decides which value gets the total; opened from the LSP
                ' button, only LastSellingPriceAmount changes.
                mobjCurrentItem.LastSellingPriceAmount = Val(mobjCalculator.TotalAmount)
            Else
                mobjCurrentItem.CIFFOBAmount = Val(mobjCalculator.TotalAmount)
            End If
            ' Unit price and its currency are copied back as well, overwriting what the boxes
            ' held.
            mobjCurrentItem.UnitPriceAmount = Val(mobjCalculator.UnitPriceAmount)
            mobjCurrentItem.UnitPriceCurrencyCode = mobjCalculator.UnitPriceUOM
            mbsItems.ResetCurrentItem()
            ' The boxes read the posted values themselves (Mono's ResetCurrentItem leaves them as
            ' they were), so the GST is computed on the new value and leaving a box keeps it.
            For Each ctlBox As System.Windows.Forms.Control In New System.Windows.Forms.Control() {mtxtCalculatorTarget, txtUnitPriceAmount, cmbUnitPriceCurrency}
                ' Each of the three boxes must already have a Text binding, which Bind_Controls
                ' sets up.
                ctlBox.DataBindings("Text").ReadValue()
            Next
            ' Runs after the boxes are refreshed because it reads the CIF/FOB box, not the item.
            Compute_GSTAmount()
        Catch ex As Exception
            Report_Error("Calculator", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Split_State returns the field name and fills strState by reference with the state, which
    ''' Field.ChangeState then applies to each listed box.
    ''' </summary>
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Try
            Dim strState As String = ""
            ' Names with no case here are ignored, so rules for other fields leave these boxes as
            ' they are.
            Select Case Split_State(sender, strState)
                ' Both names map to the CIF/FOB box.
                Case "CIFFOBValue", "CIFFOB"
                    Field.ChangeState(txtCIFFOB, strState)
                Case "LastSellingPrice"
                    Field.ChangeState(txtLSPValue, strState)
                Case "ItemInvoiceNumber"
                    Field.ChangeState(cmbInvoiceNumber, strState)
                Case "UnitPriceValue"
                    ' One field covers the unit price amount and its currency combo, so both
                    ' change state together.
                    Field.ChangeState(txtUnitPriceAmount, strState)
                    Field.ChangeState(cmbUnitPriceCurrency, strState)
                Case "OptionalItemCharge"
                    ' The optional charge amount and its currency combo also change together;
                    ' their exchange-rate box is left alone.
                    Field.ChangeState(txtOptionalItemChargeAmount, strState)
                    Field.ChangeState(cmbOptionalItemChargeCurrency, strState)
                Case "GSTRate"
                    Field.ChangeState(txtGSTRateModified, strState)
                Case "CustomsDutyAmount"
                    Field.ChangeState(txtCustomsDutyAmount, strState)
                Case "ExciseDutyAmount"
                    Field.ChangeState(txtExciseDutyAmount, strState)
            End Select
        Catch ex As Exception
            Report_Error("TradEConnect Error at Item06-StateChange", ex)
        End Try
    End Sub

End Class
