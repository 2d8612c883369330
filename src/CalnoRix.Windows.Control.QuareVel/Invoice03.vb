Option Strict On

Imports System.ComponentModel
Imports System.Windows.Forms
Imports QuareVel.Business.Rules
Imports CalnoRix.Windows.Control.Base

Imports CalnoRix

Imports QuareVel.UC

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class Invoice03
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    'UserControl1 overrides Dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components stays Nothing when the designer adds no component that needs disposal, so the
        ' null check is required. This runs only on an explicit Dispose and never on the finalizer
        ' path, where other managed objects may already be gone.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' This runs on both paths and after the components are released, so the base class always
        ' gets to do its own cleanup.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtOtherTaxableOthersChargeAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtTotalOtherTaxableChargeAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtFreightChargeAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtCandFAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtInsuranceChargeAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtCIFAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblOptionalItemCharge As System.Windows.Forms.Label
    Friend WithEvents lblOptionalItemCharge1 As System.Windows.Forms.Label
    Friend WithEvents txtUnitPriceTermType As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbUnitPriceTermType As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblUnitPriceTermType As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbOptionalItemChargeCurrencyCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtOptionalItemChargeExchangeRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtOptionalItemChargeAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtFOBAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents PaneCaption2 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption3 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption4 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents rbtnPlusDiscount As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnMinusDiscount As System.Windows.Forms.RadioButton

    ''' <summary>
    ''' This field starts as Nothing, so reading members through it before it is assigned throws a
    ''' NullReferenceException.
    ''' </summary>
    Dim mobjCurrentInvoice As Global.QuareVel.UC.Invoice

    Dim mbsInvoices As BindingSource

    Dim mtblUnitPriceTermType As DataTable
    Dim mastrUnitPriceTermType() As String

    Dim mtblCurrencyCode As DataTable
    Dim mastrCurrencyCode() As String


    ''' <summary>
    ''' Binds the boxes to the current invoice of the invoices' binding source, once. The boxes
    ''' that the Compute_ routines fill pass their value on as soon as it is set.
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
        For Each strCharge As String In New String() {"OptionalItemCharge", "FreightCharge", "InsuranceCharge", "OtherTaxableCommissionCharge", "OtherTaxableDiscountCharge", "OtherTaxableOthersCharge"}
            Bind_Text(Me.Controls.Find("cmb" & strCharge & "CurrencyCode", True)(0), mbsInvoices, strCharge & "CurrencyCode")
            Bind_Text(Me.Controls.Find("txt" & strCharge & "Amount", True)(0), mbsInvoices, strCharge & "Amount", "#############.00", True)
            Bind_Text(Me.Controls.Find("txt" & strCharge & "ExchangeRate", True)(0), mbsInvoices, strCharge & "ExchangeRate", "####.000000", True)
            If strCharge <> "OptionalItemCharge" Then Bind_Text(Me.Controls.Find("txt" & strCharge & "Percent", True)(0), mbsInvoices, strCharge & "Percent", "####.000")
        Next
        Bind_Text(cmbTotalOtherTaxableCurrencyCode, mbsInvoices, "OtherTaxableChargeCurrencyCode")
        Bind_Text(txtTotalOtherTaxableChargeAmount, mbsInvoices, "OtherTaxableChargeAmount", "#############.00", True)
        Bind_Text(txtTotalOtherTaxableExchangeRate, mbsInvoices, "OtherTaxableChargeExchangeRate", "####.000000", True)
        Bind_Text(txtTotalOtherTaxablePercent, mbsInvoices, "OtherTaxableChargePercent", "####.000", True)
        Bind_Text(txtFOBAmount, mbsInvoices, "FOBAmount", "#############.00", True)
        Bind_Text(txtCandFAmount, mbsInvoices, "CAndFAmount", "#############.00", True)
        Bind_Text(txtCIFAmount, mbsInvoices, "CIFAmount", "#############.00", True)
    End Sub

    ''' <summary>
    ''' Ticking the box lets the commission, discount and others charges be entered one by one
    ''' instead of as one total; unticking clears them and recomputes the amounts.
    ''' </summary>
    Private Sub cbxEnterCommissionEtc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxEnterCommissionEtc.Click
        Try
            Enable_Other_Taxable_Charges(cbxEnterCommissionEtc.Checked)
            If Not cbxEnterCommissionEtc.Checked Then
                Initialize_Other_Taxable_Charges_Values()
                Compute_FOBAmount()
                Compute_CAndFAmount()
                Compute_CIFAmount()
            End If
        Catch ex As Exception
            Report_Error("Enter Commission", ex)
        End Try
    End Sub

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
    ''' The invoice and optional item charge currencies bring today's exchange rate.
    ''' </summary>
    Private Sub Currency_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTotalInvoiceCurrencyCode.Validated, cmbOptionalItemChargeCurrencyCode.Validated
        Try
            If mobjCurrentInvoice Is Nothing Then
                Remind_Add("Invoice", "Currency Code")
            ElseIf sender Is cmbTotalInvoiceCurrencyCode Then
                mobjCurrentInvoice.TotalInvoiceCurrencyCode = cmbTotalInvoiceCurrencyCode.Text
                txtTotalInvoiceExchangeRate.Text = Exchange_Rate(cmbTotalInvoiceCurrencyCode.Text)
                Compute_FOBAmount()
                Compute_CAndFAmount()
                Compute_CIFAmount()
            Else
                mobjCurrentInvoice.OptionalItemChargeCurrencyCode = cmbOptionalItemChargeCurrencyCode.Text
                txtOptionalItemChargeExchangeRate.Text = Exchange_Rate(cmbOptionalItemChargeCurrencyCode.Text)
                Compute_FOBAmount()
                Compute_CAndFAmount()
                Compute_CIFAmount()
            End If
        Catch ex As Exception
            Report_Error("Currency Code", ex)
        End Try
    End Sub

    Private Sub txtTotalInvoiceAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotalInvoiceAmount.Validated
        Try
            If mobjCurrentInvoice Is Nothing Then
                Remind_Add("Invoice", "Total Invoice Amount")
                Exit Sub
            End If
            mbsInvoices.EndEdit()
            If mobjDeclarationField IsNot Nothing Then mobjDeclarationField.ChangeTotalInvoiceAmount(txtTotalInvoiceAmount.Text)
            Compute_FOBAmount()
            Compute_CAndFAmount()
            Compute_CIFAmount()
        Catch ex As Exception
            Report_Error("Total Invoice Amount", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The exchange rate boxes are filled from the currency; entering one only needs an invoice.
    ''' </summary>
    Private Sub ExchangeRate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotalInvoiceExchangeRate.Validated, txtOptionalItemChargeExchangeRate.Validated
        If mobjCurrentInvoice Is Nothing Then Remind_Add("Invoice", "Exchange Rate")
    End Sub

End Class
