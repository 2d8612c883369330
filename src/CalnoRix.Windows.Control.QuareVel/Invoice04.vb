Imports QuareVel.Business
Imports QuareVel.Business.Rules
Imports QuareVel.UC

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Invoice04
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtOtherTaxableCommissionChargePercent As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents cbxEnterCommissionEtc As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents cmbTotalOtherTaxableCurrencyCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbOtherTaxableOthersChargeCurrencyCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblOtherTaxableOthers As System.Windows.Forms.Label
    Friend WithEvents lblSeparator1 As System.Windows.Forms.Label
    Friend WithEvents cmbOtherTaxableDiscountChargeCurrencyCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblOtherTaxableDiscount As System.Windows.Forms.Label
    Friend WithEvents cmbOtherTaxableCommissionChargeCurrencyCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblOtherTaxableCommision As System.Windows.Forms.Label
    Friend WithEvents lblOtherTaxable As System.Windows.Forms.Label
    Friend WithEvents PaneCaption2 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption3 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption4 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents rbtnMinusDiscount As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnPlusDiscount As System.Windows.Forms.RadioButton

    Private mstrXMLPath As String
    ''' <summary>
    ''' The Global prefix is needed because this class sits in a namespace ending in QuareVel, so
    ''' an unqualified QuareVel.UC would be looked up under CalnoRix.Windows.Control.QuareVel
    ''' first.
    ''' </summary>
    Private mobjCurrentInvoice As Global.QuareVel.UC.Invoice
    Private mbsInvoices As System.Windows.Forms.BindingSource

    ''' <summary>
    ''' Because this field is WithEvents, assigning a new DeclarationField moves any Handles-based
    ''' handlers from the old instance to the new one, and assigning Nothing detaches them.
    ''' </summary>
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    Private mtblUnitPriceTermType As DataTable
    Private mastrUnitPriceTermType() As String
    Private mtblCurrencyCode As DataTable
    Private mastrCurrencyCode() As String

    Private mbolListLoaded As Boolean

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Owned components are released only on an explicit Dispose, because on the finalizer path
        ' they may already have been finalized. The Nothing check covers a container that was
        ' never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call must run whether or not disposing is true, so PaneCaption can release its
        ' own resources.
        MyBase.Dispose(disposing)
    End Sub

    Public Sub New()
        InitializeComponent()
        mstrXMLPath = CalnoRix.Utilities.CalnoRixRegReader.getXMLDirectory()
    End Sub

    ''' <summary>
    ''' Bind_Controls replaces this with the binding source's current invoice when it has one.
    ''' </summary>
    Public Property PermitCurrentInvoice() As Global.QuareVel.UC.Invoice
        Get
            Return mobjCurrentInvoice
        End Get
        Set(ByVal value As Global.QuareVel.UC.Invoice)
            mobjCurrentInvoice = value
        End Set
    End Property

    Public Property InvoicesBindingSource() As BindingSource
        Get
            Return mbsInvoices
        End Get
        Set(ByVal value As BindingSource)
            mbsInvoices = value
        End Set
    End Property

    Public WriteOnly Property UnitPriceTermTypeDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblUnitPriceTermType = value
        End Set
    End Property

    Public WriteOnly Property UnitPriceTermTypeDataString() As String()
        Set(ByVal value As String())
            mastrUnitPriceTermType = value
        End Set
    End Property

    Public WriteOnly Property CurrencyCodeDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblCurrencyCode = value
        End Set
    End Property

    Public WriteOnly Property CurrencyCodeDataString() As String()
        Set(ByVal value As String())
            mastrCurrencyCode = value
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property

    ''' <summary>
    ''' The unit price term list and the currency lists, all currency lists sharing one table.
    ''' </summary>
    Private Sub Load_List_Choices()
        Load_List(cmbUnitPriceTermType, mastrUnitPriceTermType, mtblUnitPriceTermType)
        For Each cmbCurrency As CalnoRix.Windows.Control.Base.CalnoRixComboBox In New CalnoRix.Windows.Control.Base.CalnoRixComboBox() {cmbTotalInvoiceCurrencyCode, cmbFreightChargeCurrencyCode, cmbInsuranceChargeCurrencyCode, cmbTotalOtherTaxableCurrencyCode, cmbOtherTaxableCommissionChargeCurrencyCode, cmbOtherTaxableDiscountChargeCurrencyCode, cmbOtherTaxableOthersChargeCurrencyCode}
            Load_List(cmbCurrency, mastrCurrencyCode, mtblCurrencyCode)
        Next
        mbolListLoaded = True
    End Sub

    ''' <summary>
    ''' Binds the boxes to the current invoice of the invoices' binding source, once, and shows its
    ''' computed values. The computed boxes pass their value on as soon as it is set.
    ''' </summary>
    Public Sub Bind_Controls(Optional ByRef bsInvoices As BindingSource = Nothing)
        If Not mbolListLoaded Then Load_List_Choices()
        If bsInvoices IsNot Nothing Then mbsInvoices = bsInvoices
        mobjCurrentInvoice = Nothing
        If mbsInvoices.Count <> 0 Then mobjCurrentInvoice = DirectCast(mbsInvoices.Current, Global.QuareVel.UC.Invoice)

        Bind_Text(cmbUnitPriceTermType, mbsInvoices, "UnitPriceTermType")
        Bind_Text(cmbTotalInvoiceCurrencyCode, mbsInvoices, "TotalInvoiceCurrencyCode")
        Bind_Text(txtTotalInvoiceAmount, mbsInvoices, "TotalInvoiceAmount", "#############.00")
        Bind_Text(txtTotalInvoiceExchangeRate, mbsInvoices, "TotalInvoiceExchangeRate", "####.000000", True)
        For Each strCharge As String In New String() {"FreightCharge", "InsuranceCharge", "OtherTaxableCommissionCharge", "OtherTaxableDiscountCharge", "OtherTaxableOthersCharge"}
            Bind_Text(Me.Controls.Find("cmb" & strCharge & "CurrencyCode", True)(0), mbsInvoices, strCharge & "CurrencyCode")
            Bind_Text(Me.Controls.Find("txt" & strCharge & "Amount", True)(0), mbsInvoices, strCharge & "Amount", "#############.00", True)
            Bind_Text(Me.Controls.Find("txt" & strCharge & "ExchangeRate", True)(0), mbsInvoices, strCharge & "ExchangeRate", "####.000000", True)
            Bind_Text(Me.Controls.Find("txt" & strCharge & "Percent", True)(0), mbsInvoices, strCharge & "Percent", "####.000")
        Next
        Bind_Text(cmbTotalOtherTaxableCurrencyCode, mbsInvoices, "OtherTaxableChargeCurrencyCode")
        Bind_Text(txtTotalOtherTaxableChargeAmount, mbsInvoices, "OtherTaxableChargeAmount", "#############.00", True)
        Bind_Text(txtTotalOtherTaxableExchangeRate, mbsInvoices, "OtherTaxableChargeExchangeRate", "####.000000", True)
        Bind_Text(txtTotalOtherTaxablePercent, mbsInvoices, "OtherTaxableChargePercent", "####.000", True)
        Bind_Text(txtFOBAmount, mbsInvoices, "FOBAmount", "#############.00", True)
        Bind_Text(txtCandFAmount, mbsInvoices, "CAndFAmount", "#############.00", True)
        Bind_Text(txtCIFAmount, mbsInvoices, "CIFAmount", "#############.00", True)
        If mobjCurrentInvoice IsNot Nothing Then Compute_Amounts()
    End Sub

    ''' <summary>
    ''' The other taxable charges add up to their total. FOB is the invoice value with the
    ''' commission and other charges, and the discount added or taken off as its button says, each
    ''' at its own exchange rate; C and F adds the freight to it, and CIF the freight and insurance.
    ''' </summary>
    Public Sub Compute_Amounts()
        txtTotalOtherTaxablePercent.Text = (Val(txtOtherTaxableCommissionChargePercent.Text) + Val(txtOtherTaxableDiscountChargePercent.Text) + Val(txtOtherTaxableOthersChargePercent.Text)).ToString()
        txtTotalOtherTaxableChargeAmount.Text = Format(Val(txtOtherTaxableCommissionChargeAmount.Text) + Val(txtOtherTaxableDiscountChargeAmount.Text) + Val(txtOtherTaxableOthersChargeAmount.Text), "#############.00")
        Dim dblDiscount As Double = Val(txtOtherTaxableDiscountChargeAmount.Text) * Val(txtOtherTaxableDiscountChargeExchangeRate.Text)
        If rbtnMinusDiscount.Checked Then dblDiscount = -dblDiscount
        txtFOBAmount.Text = Format(Val(txtTotalInvoiceAmount.Text) * Val(txtTotalInvoiceExchangeRate.Text) + Val(txtOtherTaxableCommissionChargeAmount.Text) * Val(txtOtherTaxableCommissionChargeExchangeRate.Text) + Val(txtOtherTaxableOthersChargeAmount.Text) * Val(txtOtherTaxableOthersChargeExchangeRate.Text) + dblDiscount, "#############.00")
        Dim dblFreight As Double = Val(txtFreightChargeAmount.Text) * Val(txtFreightChargeExchangeRate.Text)
        txtCandFAmount.Text = Format(Val(txtFOBAmount.Text) + dblFreight, "#############.00")
        txtCIFAmount.Text = Format(Val(txtFOBAmount.Text) + dblFreight + Val(txtInsuranceChargeAmount.Text) * Val(txtInsuranceChargeExchangeRate.Text), "#############.00")
    End Sub

    ''' <summary>
    ''' The charge a percent of the invoice value comes to, in the charge's own currency; nothing
    ''' when the charge has no currency or rate yet.
    ''' </summary>
    Private Sub Compute_Charge(ByVal txtPercent As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox, ByVal txtExchangeRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox, ByVal txtAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)
        If Val(txtExchangeRate.Text) > 0 AndAlso Len(Trim(txtPercent.Text)) <> 0 Then
            txtAmount.Text = Format(Val(txtTotalInvoiceAmount.Text) * Val(txtTotalInvoiceExchangeRate.Text) * (Val(txtPercent.Text) / 100) / Val(txtExchangeRate.Text), "#############.00")
        End If
    End Sub

    ''' <summary>
    ''' A new term clears nothing but changes which of the freight and insurance charges apply.
    ''' </summary>
    Private Sub cmbUnitPriceTermType_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUnitPriceTermType.Validated
        Try
            If mobjCurrentInvoice Is Nothing Then Exit Sub
            mobjCurrentInvoice.UnitPriceTermType = cmbUnitPriceTermType.Text
            If mobjDeclarationField IsNot Nothing Then
                mobjDeclarationField.ChangeStateOceanFreightChargeRule(cmbUnitPriceTermType.Text)
                mobjDeclarationField.ChangeStateInsuranceChargeRule(cmbUnitPriceTermType.Text)
            End If
            txtUnitPriceTermType.Text = (New CalnoRix.Utilities.CalnoRixData).GetDescription(cmbUnitPriceTermType.Text, mstrXMLPath & "UnitPriceTermType.xml", Nothing, 1)
        Catch ex As Exception
            Report_Error("Unit Price Term Type", ex)
        End Try
    End Sub

    ''' <summary>
    ''' A currency brings today's exchange rate; a charge given as a percent is then worked out
    ''' again at that rate, and the amounts recomputed.
    ''' </summary>
    Private Sub Currency_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTotalInvoiceCurrencyCode.Validated, cmbFreightChargeCurrencyCode.Validated, cmbInsuranceChargeCurrencyCode.Validated
        Dim cmbCurrency As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)
        Try
            If mobjCurrentInvoice Is Nothing Then
                Remind_Add("Invoice", "Currency Code")
            ElseIf sender Is cmbTotalInvoiceCurrencyCode Then
                mobjCurrentInvoice.TotalInvoiceCurrencyCode = cmbCurrency.Text
                txtTotalInvoiceExchangeRate.Text = Exchange_Rate(cmbCurrency.Text)
                Compute_Charge(txtFreightChargePercent, txtFreightChargeExchangeRate, txtFreightChargeAmount)
                Compute_Charge(txtInsuranceChargePercent, txtInsuranceChargeExchangeRate, txtInsuranceChargeAmount)
                Compute_Amounts()
            ElseIf sender Is cmbFreightChargeCurrencyCode Then
                mobjCurrentInvoice.FreightChargeCurrencyCode = cmbCurrency.Text
                txtFreightChargeExchangeRate.Text = Exchange_Rate(cmbCurrency.Text)
                Compute_Charge(txtFreightChargePercent, txtFreightChargeExchangeRate, txtFreightChargeAmount)
                Compute_Amounts()
            Else
                mobjCurrentInvoice.InsuranceChargeCurrencyCode = cmbCurrency.Text
                txtInsuranceChargeExchangeRate.Text = Exchange_Rate(cmbCurrency.Text)
                Compute_Charge(txtInsuranceChargePercent, txtInsuranceChargeExchangeRate, txtInsuranceChargeAmount)
                Compute_Amounts()
            End If
        Catch ex As Exception
            Report_Error("Currency Code", ex)
        End Try
    End Sub

    Private Sub Percent_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFreightChargePercent.Validated, txtInsuranceChargePercent.Validated, txtOtherTaxableDiscountChargePercent.Validated, txtOtherTaxableOthersChargePercent.Validated
        Try
            If mobjCurrentInvoice Is Nothing Then
                Remind_Add("Invoice", "Charge Percent")
                Exit Sub
            End If
            If sender Is txtFreightChargePercent Then
                Compute_Charge(txtFreightChargePercent, txtFreightChargeExchangeRate, txtFreightChargeAmount)
            ElseIf sender Is txtInsuranceChargePercent Then
                Compute_Charge(txtInsuranceChargePercent, txtInsuranceChargeExchangeRate, txtInsuranceChargeAmount)
            ElseIf sender Is txtOtherTaxableDiscountChargePercent Then
                Compute_Charge(txtOtherTaxableDiscountChargePercent, txtOtherTaxableDiscountChargeExchangeRate, txtOtherTaxableDiscountChargeAmount)
            Else
                Compute_Charge(txtOtherTaxableOthersChargePercent, txtOtherTaxableOthersChargeExchangeRate, txtOtherTaxableOthersChargeAmount)
            End If
            Compute_Amounts()
        Catch ex As Exception
            Report_Error("Charge Percent", ex)
        End Try
    End Sub

    Private Sub Amount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotalInvoiceAmount.Validated, txtTotalInvoiceExchangeRate.Validated, txtFreightChargeAmount.Validated, txtFreightChargeExchangeRate.Validated, txtInsuranceChargeAmount.Validated, txtInsuranceChargeExchangeRate.Validated, txtOtherTaxableCommissionChargeAmount.Validated, txtOtherTaxableCommissionChargeExchangeRate.Validated, txtOtherTaxableDiscountChargeAmount.Validated, txtOtherTaxableDiscountChargeExchangeRate.Validated, txtOtherTaxableOthersChargeAmount.Validated, txtOtherTaxableOthersChargeExchangeRate.Validated, txtFOBAmount.Validated, txtCandFAmount.Validated, txtCIFAmount.Validated
        Try
            If mobjCurrentInvoice Is Nothing Then
                Remind_Add("Invoice", "Amount")
                Exit Sub
            End If
            If sender Is txtTotalInvoiceAmount AndAlso mobjDeclarationField IsNot Nothing Then mobjDeclarationField.ChangeTotalInvoiceAmount(txtTotalInvoiceAmount.Text)
            Compute_Amounts()
        Catch ex As Exception
            Report_Error("Invoice Amount", ex)
        End Try
    End Sub

    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Try
            Dim strState As String = ""
            Select Case Split_State(sender, strState)
                Case "TotalInvoiceValue"
                    Field.ChangeState(cmbTotalInvoiceCurrencyCode, strState)
                    Field.ChangeState(txtTotalInvoiceAmount, strState)
                Case "UnitPriceTermType"
                    Field.ChangeState(cmbUnitPriceTermType, strState)
                Case "OceanFreightCharge"
                    Field.ChangeState(cmbFreightChargeCurrencyCode, strState)
                    Field.ChangeState(txtFreightChargeAmount, strState)
                    Field.ChangeState(txtFreightChargePercent, If(strState = "Disable", strState, "Optional"))
                Case "InsuranceCharge"
                    Field.ChangeState(cmbInsuranceChargeCurrencyCode, If(strState = "Enable", "Optional", strState))
                    Field.ChangeState(txtInsuranceChargeAmount, If(strState = "Enable", "Optional", strState))
                    Field.ChangeState(txtInsuranceChargePercent, If(strState = "Disable", strState, "Optional"))
            End Select
        Catch ex As Exception
            Report_Error("TradEConnect Error at Invoice04-StateChange", ex)
        End Try
    End Sub

End Class
