Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents tsmItemVesselArrivalDepartureFromSingapore As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents tsmItemFreightArrivalDeparture As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmItemCertificateofOrigin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmItemTradeNetLiveUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmItemEmailUs As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents tsmItemInstantLiveSupport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmOnlineCodeMaintenanceUpdates As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CASCProductCode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PnlMessage1 As TradEConnect.pnlMessage
    Friend WithEvents tsmItemSearchYourUEN As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmItemTradeExchange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PnlMain1 As TradEConnect.pnlMain
    Friend WithEvents PartyTraderProfile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CurrencyExchangeRate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CurrencyExchangeRateCurrent As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Archieve As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Restore As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PurgeTempFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PurgeEventLogFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PurgeAuditTrailLogsFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HouseKeepOldExchangeRate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Old As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CountryCode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PortCode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HarmonizeSystemCode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SingaporePlaceRelRecVessel As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextileCategoryCode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnitofMeasurement As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PermitConditionCode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SystemConfiguration As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UserProfile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CASCProductCodeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TradEConnectTimer As System.Windows.Forms.Timer
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TradEConnectBackupTimer As System.Windows.Forms.Timer
    Friend WithEvents tsbtnHome As System.Windows.Forms.ToolStripButton
    Friend WithEvents TradeConnectPrintDlg As System.Windows.Forms.PrintDialog
    Friend WithEvents tsbUEN As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbHSCode As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbTradExchange As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents sbarTradEConnect As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents sbarPanCRNumber As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents sbarPanUserID As System.Windows.Forms.ToolStripLabel

End Class
