Partial Public Class Invoice04
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtUnitPriceTermType As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbUnitPriceTermType As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblUnitPriceTermType As System.Windows.Forms.Label
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents txtTotalInvoiceAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtTotalInvoiceExchangeRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents cmbTotalInvoiceCurrencyCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblTotalInvoiceAmount As System.Windows.Forms.Label
    Friend WithEvents lblChargeAmount As System.Windows.Forms.Label
    Friend WithEvents lblExchangeRate As System.Windows.Forms.Label
    Friend WithEvents lblCurrency As System.Windows.Forms.Label
    Friend WithEvents lblPercent As System.Windows.Forms.Label
    Friend WithEvents txtFOBAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents lblSeparator2 As System.Windows.Forms.Label
    Friend WithEvents txtCIFAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtInsuranceChargeAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtCandFAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtFreightChargeAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtInsuranceChargeExchangeRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtFreightChargeExchangeRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtInsuranceChargePercent As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtFreightChargePercent As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents lblSeparator3 As System.Windows.Forms.Label
    Friend WithEvents lblInsurance As System.Windows.Forms.Label
    Friend WithEvents cmbInsuranceChargeCurrencyCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbFreightChargeCurrencyCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblOceanFreight As System.Windows.Forms.Label
    Friend WithEvents txtTotalOtherTaxableChargeAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtOtherTaxableOthersChargeAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtOtherTaxableDiscountChargeAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtOtherTaxableCommissionChargeAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtTotalOtherTaxableExchangeRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtOtherTaxableOthersChargeExchangeRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtOtherTaxableDiscountChargeExchangeRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtOtherTaxableCommissionChargeExchangeRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtTotalOtherTaxablePercent As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtOtherTaxableOthersChargePercent As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtOtherTaxableDiscountChargePercent As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
End Class
