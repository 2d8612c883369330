Partial Class Party02B
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    Friend WithEvents lblInhouseShortCode As System.Windows.Forms.Label
    Friend WithEvents lblCRNumber As System.Windows.Forms.Label
    Friend WithEvents lblCompanyName As System.Windows.Forms.Label
    Friend WithEvents cmbOutCarrierShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd1 As System.Windows.Forms.Button
    Friend WithEvents cmbOutCarrierCRNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbOutCarrierName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtOutCarrierName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtOutCarrierName3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblInhouseShortCode1 As System.Windows.Forms.Label
    Friend WithEvents lblName1 As System.Windows.Forms.Label
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents cmbConsigneeShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd3 As System.Windows.Forms.Button
    Friend WithEvents cmbConsigneeName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtConsigneeAddress1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtConsigneeName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtConsigneeAddress2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption3 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents btnAdd4 As System.Windows.Forms.Button
    Friend WithEvents cmbUltimateConsigneeName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtUltimateConsigneeName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtUltimateConsigneeAddress1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtUltimateConsigneeAddress2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbUltimateConsigneeShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents PaneCaption4 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption5 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption6 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbConsigneeCountryCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtConsigneePostalZone As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtConsigneeSubentity As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtConsigneeSubentityCode As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtConsigneeCityName As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbEndUserCountryCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtEndUserPostalZone As CalnoRix.Windows.Control.Base.CalnoRixTextBox
End Class
