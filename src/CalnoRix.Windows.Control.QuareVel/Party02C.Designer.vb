Partial Class Party02C
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    Friend WithEvents lblInhouseShortCode As System.Windows.Forms.Label
    Friend WithEvents lblCRNumber As System.Windows.Forms.Label
    Friend WithEvents lblCompanyName As System.Windows.Forms.Label
    Friend WithEvents cmbOutCarrierShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd1 As System.Windows.Forms.Button
    Friend WithEvents cmbOutCarrierCRNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbOutCarrierName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtOutCarrierName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbExporterShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd2 As System.Windows.Forms.Button
    Friend WithEvents cmbExporterCRNumber As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents cmbExporterName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtExporterName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents lblInhouseShortCode1 As System.Windows.Forms.Label
    Friend WithEvents lblName1 As System.Windows.Forms.Label
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents cmbConsigneeShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd3 As System.Windows.Forms.Button
    Friend WithEvents cmbConsigneeName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtConsigneeAddress1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtConsigneeName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtConsigneeAddress2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents cmbUltimateConsigneeShortCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents btnAdd4 As System.Windows.Forms.Button
    Friend WithEvents cmbUltimateConsigneeName1 As CalnoRix.Windows.Control.Base.CalnoRixComboBox
    Friend WithEvents txtUltimateConsigneeName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtUltimateConsigneeName3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtUltimateConsigneeAddress1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtUltimateConsigneeAddress2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtUltimateConsigneeAddress3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption2 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption3 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption4 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption5 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents txtExporterAddress1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents txtExporterAddress2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
    Friend WithEvents PaneCaption6 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtExporterSubentity As CalnoRix.Windows.Control.Base.CalnoRixTextBox
End Class
