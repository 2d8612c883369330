Partial Class Invoice03
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    Friend WithEvents lblOceanFreight As System.Windows.Forms.Label
    Friend WithEvents lblPercent As System.Windows.Forms.Label
    Friend WithEvents lblCurrency As System.Windows.Forms.Label
    Friend WithEvents lblExchangeRate As System.Windows.Forms.Label
    Friend WithEvents lblChargeAmount As System.Windows.Forms.Label
    Friend WithEvents cmbFreightChargeCurrencyCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbInsuranceChargeCurrencyCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblOtherTaxable As System.Windows.Forms.Label
    Friend WithEvents lblOtherTaxableCommision As System.Windows.Forms.Label
    Friend WithEvents cmbOtherTaxableCommissionChargeCurrencyCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblOtherTaxableDiscount As System.Windows.Forms.Label
    Friend WithEvents cmbOtherTaxableDiscountChargeCurrencyCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblSeparator1 As System.Windows.Forms.Label
    Friend WithEvents lblOtherTaxableOthers As System.Windows.Forms.Label
    Friend WithEvents cmbOtherTaxableOthersChargeCurrencyCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblInsurance As System.Windows.Forms.Label
    Friend WithEvents lblSeparator2 As System.Windows.Forms.Label
    Friend WithEvents lblSeparator3 As System.Windows.Forms.Label
    Friend WithEvents lblTotalInvoiceAmount As System.Windows.Forms.Label
    Friend WithEvents cmbTotalInvoiceCurrencyCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents lblSeparator0 As System.Windows.Forms.Label
    Friend WithEvents cmbTotalOtherTaxableCurrencyCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cbxEnterCommissionEtc As CalnoRix.Windows.Control.Base.CalnoRixCheckBox
    Friend WithEvents txtOtherTaxableCommissionChargePercent As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtOtherTaxableDiscountChargePercent As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtOtherTaxableOthersChargePercent As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtTotalOtherTaxablePercent As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtFreightChargePercent As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtInsuranceChargePercent As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtTotalInvoiceExchangeRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtOtherTaxableCommissionChargeExchangeRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtOtherTaxableDiscountChargeExchangeRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtOtherTaxableOthersChargeExchangeRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtTotalOtherTaxableExchangeRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtFreightChargeExchangeRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtInsuranceChargeExchangeRate As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtTotalInvoiceAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtOtherTaxableCommissionChargeAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
    Friend WithEvents txtOtherTaxableDiscountChargeAmount As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
End Class
