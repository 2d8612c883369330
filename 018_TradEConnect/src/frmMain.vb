#Region "Imports"
Imports System.Data.SqlClient
Imports TradEConnect.CodeMaintenance
Imports TradEConnect.PermitReport
Imports System.Security.Principal
Imports System.Collections.Specialized.StringCollection
#End Region

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Declarations"

    'Tools
    Private WithEvents mobjPartyTrader As TradEConnectUC.PartyTrader

    ''' <summary>
    ''' WithEvents lets handlers bind with Handles clauses; assigning a new TreeView here moves
    ''' those handlers to the new instance and detaches them from the old one.
    ''' </summary>
    Private WithEvents mtvMenu As TreeView

#End Region

#Region "Controls"

    ''' <summary>
    ''' Friend WithEvents fields are the targets of Handles clauses elsewhere in this partial class,
    ''' so renaming one means renaming every Handles clause that names it.
    ''' </summary>
    Friend WithEvents ToolBarImage As System.Windows.Forms.ImageList
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents PnlTreeView1 As TradEConnect.pnlTreeView
    Friend WithEvents tsTradEConnect As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbtnBack As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnForward As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnSend As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnReceive As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnFind As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbtnEmail As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents toolstripTradEConnect As System.Windows.Forms.ToolStrip
    ''' <summary>
    ''' On a ToolStripSplitButton, clicking the button face raises ButtonClick, while the arrow only
    ''' opens DropDownItems, so each group needs a ButtonClick handler if the face itself should
    ''' act.
    ''' </summary>
    Friend WithEvents tsbCommunication As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents tsbToolsUtilities As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents tsbCodeMaintenance As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents tsbReports As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents tsbUserfulLinks As System.Windows.Forms.ToolStripSplitButton
    ''' <summary>
    ''' Menu items are raised through their own Click event, not through the owning split button's
    ''' ButtonClick.
    ''' </summary>
    Friend WithEvents tsmItemChange90DaysPassword As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbHelp As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents tsmItemUpdateExchangeRate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmItemArchieveRestorePermit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmItemDatabaseBackup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmItemPermitDeletion As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmPurgeFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmItemImportExportFunction As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmItemChangeProgramPassword As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmItemPrinterSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmItemDeclarationPendingAlertReport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmItemMessageSent As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmItemMessageReceived As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmItemSubmittedDeclaration As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmItemGSTDutyPayment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmItemAuditTrail As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmItemUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmItemUserStatistics As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmItemConditionaNonConditionalPermitMessageReports As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmItemSelmeNexITC As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmItemSingaporeCustomsExchangeRate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmItemHSCodeClassification As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmItemSingaporeCustoms As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmItemStrategicGoodsControl As System.Windows.Forms.ToolStripMenuItem

#End Region

End Class
