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
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PnlHarmoniseSystemCode1 As TradEConnect.pnlHarmoniseSystemCode
    Friend WithEvents PnlSingaporePlace1 As TradEConnect.pnlSingaporePlace
    Friend WithEvents PnlAccount1 As TradEConnect.pnlAccount
    Friend WithEvents PnlOldCurrencyExchangeRate1 As TradEConnect.pnlOldCurrencyExchangeRate
    Friend WithEvents PnlCountry1 As TradEConnect.pnlCountry
    Friend WithEvents PnlCurrencyExchangeRate1 As TradEConnect.pnlCurrencyExchangeRate
    Friend WithEvents PnlProhibitionOrderType1 As TradEConnect.pnlProhibitionOrderType
    Friend WithEvents PnlInternationalPort1 As TradEConnect.pnlInternationalPort
    Friend WithEvents PnlUnitOfMeasurement1 As TradEConnect.pnlUnitOfMeasurement
    Friend WithEvents PnlPartyTrader1 As TradEConnect.pnlPartyTrader
    Friend WithEvents PnlTextileCategory1 As TradEConnect.pnlTextileCategory
    Friend WithEvents PnlPermitApprovalCode1 As TradEConnect.pnlPermitApprovalCode
    Friend WithEvents PnlCASCProduct1 As TradEConnect.pnlCASCProduct
    Friend WithEvents PnlUENPartyTrader1 As TradEConnect.PnlPartyTraderUEN
    Friend WithEvents pnlCustomsProcedureCode1 As TradEConnect.pnlCustomsProcedureCode
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents sbarPanDateFormat As System.Windows.Forms.ToolStripLabel
    Friend WithEvents sbarPanAppType As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TradEConnectProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents TradEConnectToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents lblRenewalInfo As System.Windows.Forms.Label
    Friend WithEvents tipUpdates As System.Windows.Forms.ToolTip
    Friend WithEvents UpdateTimer As System.Windows.Forms.Timer
    Private components As System.ComponentModel.IContainer

#End Region

#Region "Start"

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        mtvMenu = PnlTreeView1.tvMenu
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' First-run settings, the database check, the sign-in and the activation key come before the
    ''' window shows; a cancelled settings dialog, a failed check or a cancelled sign-in end the
    ''' program.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim frmSignIn As New frmLogin

        TradeNet_DBSettings()
        If Not Verify_TradeConnect_DBConfiguration() OrElse frmSignIn.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            ' Ends the program at once, as frmDatabaseConfiguration's Cancel does (a form closed in
            ' its Load fails as it is shown under Mono).
            End
        End If
        frmSignIn.Dispose()

        sbarPanCRNumber.Text = TradEConnectUC.AppPublicVariables.pstrCRNumber
        sbarPanUserID.Text = TradEConnectUC.AppPublicVariables.pstrUserID
        sbarPanMailboxID.Text = TradEConnectUC.AppPublicVariables.pstrMailboxID
        sbarPanDateFormat.Text = Format(Now, "dd/MM/yyyy HH:mm:ss")
        mobjAccount = New TradEConnectUC.Account(TradEConnectUC.AppPublicVariables.pstrUserID)
        mobjAccount.LoadRecord()

        ' No key stored yet: ask for it. A refused or cancelled key leaves the program going on.
        If Len(mobjAccount.SerialKey.Trim) = 0 Then LoadActivationKey()

        LoadMenus()
        LoadTradeNetUpdates()
        mstrHTMLPath = CalnoRix.Utilities.CalnoRixRegReader.getHTMLDirectory()
        UpdateNotifier = New TaskBarNotifier
        PnlMain1.Visible = True
        DockPanel(PnlMain1)
        TradEConnectTimer.Start()
        TradEConnectBackupTimer.Start()
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If mobjAccount IsNot Nothing Then
            mobjAccount.UpdateUserLoginStatus("LOGOUT", mobjAccount.UserID, 0, "", "", Now)
        End If
    End Sub

    ''' <summary>
    ''' Shows objPanel in the right-hand area, in front of the other panels.
    ''' </summary>
    Private Sub DockPanel(ByVal objPanel As Control)
        objPanel.Dock = DockStyle.Fill
        objPanel.Visible = True
        objPanel.BringToFront()
    End Sub

    ''' <summary>
    ''' Takes objPanel out of the right-hand area; objControl is hidden with it.
    ''' </summary>
    Private Sub UnDockPanel(ByVal objPanel As Control, ByVal objControl As Control)
        objPanel.Dock = DockStyle.None
        objControl.Visible = False
    End Sub

    ''' <summary>
    ''' The declaration screens draw their job number from the dashboard's sequence, for the
    ''' signed-in account.
    ''' </summary>
    Private Function CreateNewJobNumber() As String
        Return PnlMain1.CreateNewJobNumber(mobjAccount)
    End Function

#End Region

#Region "Menu and toolbar"

    ''' <summary>
    ''' The items of the menu that LoadMenus builds from TTEC_MENU, routed by caption. Tools items
    ''' go through the tool strip's items, whose Enabled state AddItems copies from the menu.
    ''' </summary>
    Private Sub mnuTradEConnect_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Select Case CType(sender, MenuItem).Text
                Case "&Change Program Password" : LoadChangeProgramPassword()
                Case "&Activation Key" : LoadActivationKey()
                Case "E&xit" : Me.Close()
                Case "&IPTDEC - In Payment Declaration" : LoadIPTDEC()
                Case "I&NPDEC - In Non Payment Declaration" : LoadINPDEC()
                Case "&OUTDEC - Outward Declaration" : LoadOUTDEC()
                Case "&TNPDEC - Transhipment/Movement Declaration" : LoadTNPDEC()
                Case "&COODEC - Stand-alone Certificate of Origin Declaration" : LoadCOODEC()
                Case "&IPTUPD - In Payment Permit Amendment" : LoadAmendmentIPTUPD()
                Case "I&NPUPD - In Non Payment Permit Amendment" : LoadAmendmentINPUPD()
                Case "&OUTUPD - Outward Permit Amendment" : LoadAmendmentOUTUPD()
                Case "&TNPUPD - Transhipment/Movement Permit Amendment" : LoadAmendmentTNPUPD()
                Case "&IPTUPD - In Payment Permit Refund" : LoadRefundIPTUPD()
                Case "&IPTUPD - In Payment Permit Cancellation" : LoadCancellationIPTUPD("Cancellation")
                Case "I&NPUPD - In Non Payment Permit Cancellation" : LoadCancellationINPUPD("Cancellation")
                Case "&OUTUPD - Outward Permit Cancellation" : LoadCancellationOUTUPD("Cancellation")
                Case "&TNPUPD - Transhipment Permit Cancellation" : LoadCancellationTNPUPD("Cancellation")
                Case "In Payment Duplicate Declaration/Permit" : LoadDuplicateIPTDECPMTExplorer()
                Case "In Non Payment Duplicate Declaration/Permit" : LoadDuplicateINPDECPMTExplorer()
                Case "Transhipment/Movement Duplicate Declaration/Permit" : LoadDuplicateTNPDECPMTExplorer()
                Case "Outward Duplicate Declaration/Permit" : LoadDuplicateOUTDECPMTExplorer()
                Case "&Send" : LoadCommunicationSend()
                Case "&Receive" : LoadCommunicationRecv()
                Case "&Mail Exchange Client" : LoadCommunication()
                Case "Reset &Send Status" : LoadResetSend()
                Case "&In-Tray" : LoadInTrayExplorer("0", "ALL")
                Case "IPT CCP Explorer" : LoadIPT_CCPExplorer()
                Case "INP CCP Explorer" : LoadINP_CCPExplorer()
                Case "TNP CCP Explorer" : LoadTNP_CCPExplorer()
                Case "OUT CCP Explorer" : LoadOUT_CCPExplorer()
                Case "COO CCP Explorer" : LoadCOO_CCPExplorer()
                Case "STATUS CCP Explorer" : LoadSTATUS_CCPExplorer()
                Case "CCN Export" : LoadCCN()
                Case "GST/Duty Payment" : LoadGSTDutyReport()
                Case "Submitted Declaration" : LoadSubmittedDeclarationReport()
                Case "Update" : LoadUpdateReport()
                Case "Audit Trail" : LoadAuditTrailReport()
                Case "User Statistics" : LoadUserStatisticsReport()
                Case "Permit Conditions" : LoadPermitConditionsReport()
                Case "Reply Status" : LoadReplyStatus()
                Case "Customs Common Codes" : LoadCustomsCommonCodeReport()
                Case "&System Configuration" : LoadSystemConfiguration()
                Case "&Party/Trader Profile" : LoadCodeMaintenance(PnlPartyTrader1)
                Case "&Harmonise System Code" : LoadCodeMaintenance(PnlHarmoniseSystemCode1)
                Case "&User Profile" : LoadCodeMaintenance(PnlAccount1)
                Case "&Current Exchange Rate" : LoadCodeMaintenance(PnlCurrencyExchangeRate1)
                Case "&Old Exchange Rate" : LoadCodeMaintenance(PnlOldCurrencyExchangeRate1)
                Case "&Country Code" : LoadCodeMaintenance(PnlCountry1)
                Case "&Port Code" : LoadCodeMaintenance(PnlInternationalPort1)
                Case "Singapore &Place Code" : LoadCodeMaintenance(PnlSingaporePlace1)
                Case "&Textile Category Code" : LoadCodeMaintenance(PnlTextileCategory1)
                Case "&Unit of Measurement" : LoadCodeMaintenance(PnlUnitOfMeasurement1)
                Case "Permit &Condition Code" : LoadCodeMaintenance(PnlPermitApprovalCode1)
                Case "CA/SC &Product Code" : LoadCodeMaintenance(PnlCASCProduct1)
                Case "&Archive" : Archieve.PerformClick()
                Case "&Restore" : Restore.PerformClick()
                Case "&Database Backup/Tuning" : tsmItemDatabaseBackup.PerformClick()
                Case "&Deletion By Date" : tsmItemPermitDeletion.PerformClick()
            End Select
        Catch ex As Exception
            MessageBox.Show("TradeConnect Error: " + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The node last opened by a click: clicking it again opens it again, which AfterSelect alone
    ''' does not do for a node that is already selected.
    ''' </summary>
    Private mobjClickedNode As TreeNode

    Private Sub mtvMenu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mtvMenu.Click
        Dim objNode As TreeNode = mtvMenu.GetNodeAt(mtvMenu.PointToClient(Control.MousePosition))
        If objNode IsNot Nothing AndAlso objNode Is mobjClickedNode AndAlso objNode Is mtvMenu.SelectedNode Then
            mtvMenu_AfterSelect(mtvMenu, New TreeViewEventArgs(objNode))
        End If
        mobjClickedNode = mtvMenu.SelectedNode
    End Sub

    Private Sub tsbtnBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbtnBack.Click
        If mtvMenu.SelectedNode IsNot Nothing AndAlso mtvMenu.SelectedNode.PrevVisibleNode IsNot Nothing Then
            mtvMenu.SelectedNode = mtvMenu.SelectedNode.PrevVisibleNode
            mobjClickedNode = mtvMenu.SelectedNode
        End If
    End Sub

    Private Sub tsbtnForward_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbtnForward.Click
        If mtvMenu.SelectedNode Is Nothing Then
            mtvMenu.SelectedNode = mtvMenu.Nodes(0)
        ElseIf mtvMenu.SelectedNode.NextVisibleNode IsNot Nothing Then
            mtvMenu.SelectedNode = mtvMenu.SelectedNode.NextVisibleNode
        End If
        mobjClickedNode = mtvMenu.SelectedNode
    End Sub

    Private Sub tsbtnOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbtnOpen.Click
        If mtvMenu.SelectedNode IsNot Nothing Then
            mtvMenu_AfterSelect(mtvMenu, New TreeViewEventArgs(mtvMenu.SelectedNode))
        End If
    End Sub

    Private Sub tsbtnHome_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbtnHome.Click
        Me.PnlMain1.Visible = True
        DockPanel(PnlMain1)
    End Sub

    ''' <summary>
    ''' Save and Print act on the information page when it is in front.
    ''' </summary>
    Private Sub tsbtnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbtnSave.Click, tsbtnPrint.Click
        If Panel1.Controls(0) Is PnlMessage1 AndAlso PnlMessage1.oDoc IsNot Nothing Then
            PnlMessage1.oDoc.ExecCommand(If(sender Is tsbtnSave, "SaveAs", "Print"), True, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Searches the list of the panel in front.
    ''' </summary>
    Private Sub tsbtnFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbtnFind.Click
        If TypeOf Panel1.Controls(0) Is CalnoRix.Windows.Control.Base.IFind Then
            CType(Panel1.Controls(0), CalnoRix.Windows.Control.Base.IFind).Find()
        End If
    End Sub

    Private Sub tsbtnEmail_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbtnEmail.Click
        LoadCommunication()
    End Sub

    Private Sub tsbtnSend_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbtnSend.Click
        LoadCommunicationSend()
    End Sub

    Private Sub tsbtnReceive_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbtnReceive.Click
        LoadCommunicationRecv()
    End Sub

    Private Sub tsbGroup_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbCommunication.MouseHover, _
            tsbHelp.MouseHover, tsbToolsUtilities.MouseHover, tsbUserfulLinks.MouseHover
        CType(sender, ToolStripSplitButton).ShowDropDown()
    End Sub

    Private Sub TradEConnectTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TradEConnectTimer.Tick
        sbarPanDateFormat.Text = Format(Now, "dd/MM/yyyy HH:mm:ss")
    End Sub

    ''' <summary>
    ''' A party saved through the profile screen reaches the party list when it is shown.
    ''' </summary>
    Private Sub mobjPartyTrader_ObjectChanged(ByVal sender As Object, ByVal e As TradEConnectUC.ChangedEventArgs) Handles mobjPartyTrader.ObjectChanged
        If Panel1.Controls(0) Is PnlPartyTrader1 Then PnlPartyTrader1.LoadList()
    End Sub

#End Region

#Region "Code maintenance"

    ''' <summary>
    ''' Shows a code-maintenance list panel in front, with its title and list read afresh.
    ''' </summary>
    Private Sub LoadCodeMaintenance(ByVal objPanel As Object)
        Try
            Me.Cursor = Cursors.WaitCursor
            If objPanel Is PnlAccount1 Then PnlAccount1.AccountCRNumber = sbarPanCRNumber.Text
            objPanel.LoadTitle()
            objPanel.LoadList()
            DockPanel(objPanel)
        Catch ex As Exception
            MessageBox.Show("TradeConnect Error: " + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub CodeMaintenance_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles UserProfile.Click, _
            PartyTraderProfile.Click, CurrencyExchangeRateCurrent.Click, tsmItemUpdateExchangeRate.Click, Old.Click, _
            CountryCode.Click, PortCode.Click, HarmonizeSystemCode.Click, SingaporePlaceRelRecVessel.Click, _
            TextileCategoryCode.Click, UnitofMeasurement.Click, PermitConditionCode.Click, CASCProductCodeToolStripMenuItem.Click
        Select Case True
            Case sender Is UserProfile : LoadCodeMaintenance(PnlAccount1)
            Case sender Is PartyTraderProfile : LoadCodeMaintenance(PnlPartyTrader1)
            Case sender Is CurrencyExchangeRateCurrent, sender Is tsmItemUpdateExchangeRate : LoadCodeMaintenance(PnlCurrencyExchangeRate1)
            Case sender Is Old : LoadCodeMaintenance(PnlOldCurrencyExchangeRate1)
            Case sender Is CountryCode : LoadCodeMaintenance(PnlCountry1)
            Case sender Is PortCode : LoadCodeMaintenance(PnlInternationalPort1)
            Case sender Is HarmonizeSystemCode : LoadCodeMaintenance(PnlHarmoniseSystemCode1)
            Case sender Is SingaporePlaceRelRecVessel : LoadCodeMaintenance(PnlSingaporePlace1)
            Case sender Is TextileCategoryCode : LoadCodeMaintenance(PnlTextileCategory1)
            Case sender Is UnitofMeasurement : LoadCodeMaintenance(PnlUnitOfMeasurement1)
            Case sender Is PermitConditionCode : LoadCodeMaintenance(PnlPermitApprovalCode1)
            Case sender Is CASCProductCodeToolStripMenuItem : LoadCodeMaintenance(PnlCASCProduct1)
        End Select
    End Sub

    Private Sub SystemConfiguration_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SystemConfiguration.Click
        LoadSystemConfiguration()
    End Sub

    ''' <summary>
    ''' Archive Restore Permit > Archive: the received messages of the signed-in account go to a zip
    ''' file; the archive records the mailboxes of the communication screens.
    ''' </summary>
    Private Sub Archieve_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Archieve.Click
        Dim frmArchieve As New CalnoRix.ArchiveRestore.frmArchive
        Try
            If mobjRecipientMailbox Is Nothing Then
                mobjRecipientMailbox = New TradEConnectUC.RecipientMailbox()
                mobjRecipientMailbox.ModuleName = "IPTDEC"
                mobjRecipientMailbox.LoadRecord()
            End If
            frmArchieve.LabelCRNumber = sbarPanCRNumber.Text
            frmArchieve.LabelUserID = sbarPanUserID.Text
            frmArchieve.UserMailbox = sbarPanMailboxID.Text
            frmArchieve.RecipientMailbox = mobjRecipientMailbox.PrimaryRecipientMailbox
            frmArchieve.Bind_Controls()
            frmArchieve.ShowDialog()
        Finally
            frmArchieve.Dispose()
        End Try
    End Sub

    ''' <summary>Archive Restore Permit > Restore: an archive zip's messages back under the signed-in account.</summary>
    Private Sub Restore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Restore.Click
        Dim frmRestore As New CalnoRix.ArchiveRestore.frmRetsore
        Try
            frmRestore.LabelCRNumber = sbarPanCRNumber.Text
            frmRestore.LabelUserID = sbarPanUserID.Text
            frmRestore.Bind_Controls()
            frmRestore.ShowDialog()
        Finally
            frmRestore.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the exchange rates issued more than 30 days ago; a shown old-rate list is read again.
    ''' </summary>
    Private Sub HouseKeepOldExchangeRate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles HouseKeepOldExchangeRate.Click
        Dim objRate As New TradEConnectUC.CurrencyExchangeRate
        objRate.DeleteOldCurrencyCodes()
        If Panel1.Controls(0) Is PnlOldCurrencyExchangeRate1 Then LoadCodeMaintenance(PnlOldCurrencyExchangeRate1)
    End Sub

#End Region

#Region "Tools, help and links"

    Private Sub tsmItemDatabaseBackup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmItemDatabaseBackup.Click
        Dim objBackup As New frmDBBackup
        Try
            objBackup.DisplayCRNumber = sbarPanCRNumber.Text
            objBackup.DisplayUserID = sbarPanUserID.Text
            objBackup.DisplayDateTime = Now
            objBackup.ReadDefaultPath = "\Backup\TECSYSTEM_FULL_BACKUP.BAK"
            objBackup.Bind_Controls()
            objBackup.ShowDialog()
        Finally
            objBackup.Dispose()
        End Try
    End Sub

    Private Sub tsmItemImportExportFunction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmItemImportExportFunction.Click
        Dim objImportExport As New frmImportExportFunction
        Try
            objImportExport.DisplayCRNumber = sbarPanCRNumber.Text
            objImportExport.DisplayUserID = sbarPanUserID.Text
            objImportExport.Bind_Controls()
            objImportExport.ShowDialog()
        Finally
            objImportExport.Dispose()
        End Try
    End Sub

    Private Sub tsmOnlineCodeMaintenanceUpdates_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmOnlineCodeMaintenanceUpdates.Click
        Dim objCodeUpdates As New frmCodeUpdates
        Try
            objCodeUpdates.DisplayCRNumber = sbarPanCRNumber.Text
            objCodeUpdates.DisplayUserID = sbarPanUserID.Text
            objCodeUpdates.DisplayDateTime = Now
            objCodeUpdates.ShowDialog()
        Finally
            objCodeUpdates.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Applies the customs code updates staged in the *_TEMP tables that take effect by the end of
    ''' today; frmTradeNetUpdates opens only when some are staged. Runs at sign-in and from
    ''' TradeNet Live Update.
    ''' </summary>
    Private Sub LoadTradeNetUpdates()
        Dim dsCount As DataSet = _IsCUSCOMUpdateAvailable(Today.AddDays(1).AddSeconds(-1))
        If dsCount.Tables.Count < 6 Then Exit Sub
        Dim objUpdates As New frmTradeNetUpdates
        Try
            objUpdates.CASCCount = dsCount.Tables(0).Rows(0)("RecCount")
            objUpdates.CountryCodeCount = dsCount.Tables(1).Rows(0)("RecCount")
            objUpdates.CPCCodeCount = dsCount.Tables(2).Rows(0)("RecCount")
            objUpdates.HSCCodeCount = dsCount.Tables(3).Rows(0)("RecCount")
            objUpdates.PortCodeCount = dsCount.Tables(4).Rows(0)("RecCount")
            objUpdates.SGPlaceCodeCount = dsCount.Tables(5).Rows(0)("RecCount")
            If dsCount.Tables.Cast(Of DataTable).Any(Function(t) CLng(t.Rows(0)("RecCount")) <> 0) Then objUpdates.ShowDialog()
        Finally
            objUpdates.Dispose()
        End Try
    End Sub

    Private Sub tsmItemTradeNetLiveUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmItemTradeNetLiveUpdate.Click
        LoadTradeNetUpdates()
    End Sub

    Private Sub tsmItemPermitDeletion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmItemPermitDeletion.Click
        Dim frmDeletion As New CalnoRix.Reports.frmDeletion
        Try
            frmDeletion.DisplayCRNumber = sbarPanCRNumber.Text
            frmDeletion.DisplayUserID = sbarPanUserID.Text
            frmDeletion.Bind_Controls()
            frmDeletion.ShowDialog()
        Finally
            frmDeletion.Dispose()
        End Try
    End Sub

    Private Sub tsmItemPrinterSetup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmItemPrinterSetup.Click
        Try
            TradeConnectPrintDlg.ShowDialog()
        Catch ex As Exception
            MessageBox.Show("TradeConnect Error: " + ex.Message, "Printer Setup", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub tsmItemChange90DaysPassword_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmItemChange90DaysPassword.Click
        Dim objChangePwd As New QuavoVex.MHXChangePassword(sbarPanMailboxID.Text)
        objChangePwd.ShowDialog()
        objChangePwd.Dispose()
    End Sub

    ''' <summary>
    ''' Purge Files > AuditTrailLog File: audit trail entries older than 30 days are deleted, as
    ''' Delete Old ExchangeRates does with old rates.
    ''' </summary>
    Private Sub PurgeAuditTrailLogsFiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PurgeAuditTrailLogsFiles.Click
        Dim objAuditTrail As New TradEConnectUC.AuditTrail
        objAuditTrail.Delete_By_Date_Range(Date.MinValue, Today.AddDays(-30))
    End Sub

    ''' <summary>Purge Files > Temp File: the files left in the program's temp folder (archive and restore work there).</summary>
    Private Sub PurgeTempFiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PurgeTempFiles.Click
        Dim objTemp As New IO.DirectoryInfo(Application.StartupPath & "\temp")
        If objTemp.Exists Then
            For Each objFile As IO.FileInfo In objTemp.GetFiles()
                objFile.Delete()
            Next
        End If
    End Sub

    ''' <summary>Purge Files > EventLog File: the event log that the program's errors are written to is cleared.</summary>
    Private Sub PurgeEventLogFiles_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PurgeEventLogFiles.Click
        If EventLog.SourceExists(EVENTLOGNAME) Then
            Using objLog As New EventLog(EventLog.LogNameFromSourceName(EVENTLOGNAME, "."))
                objLog.Clear()
            End Using
        End If
    End Sub

    ''' <summary>
    ''' The useful links and the help items open the web address saved under their key in the
    ''' settings file, in the program's browser window; Email Us opens its mail address.
    ''' </summary>
    Private Sub UsefulLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbHSCode.Click, tsbTradExchange.Click, _
            tsbUEN.Click, tsmItemCertificateofOrigin.Click, tsmItemFreightArrivalDeparture.Click, tsmItemHSCodeClassification.Click, _
            tsmItemSearchYourUEN.Click, tsmItemSingaporeCustoms.Click, tsmItemSingaporeCustomsExchangeRate.Click, _
            tsmItemStrategicGoodsControl.Click, tsmItemTradeExchange.Click, tsmItemVesselArrivalDepartureFromSingapore.Click, _
            tsmItemInstantLiveSupport.Click, tsmItemEmailUs.Click
        Dim strKey As String = ""
        Select Case True
            Case sender Is tsbHSCode, sender Is tsmItemHSCodeClassification : strKey = "TradEConnect_HSCode"
            Case sender Is tsbTradExchange, sender Is tsmItemTradeExchange : strKey = "TradEConnect_TradExchange"
            Case sender Is tsbUEN, sender Is tsmItemSearchYourUEN : strKey = "TradEConnect_UENSearch"
            Case sender Is tsmItemStrategicGoodsControl : strKey = "TradEConnect_StrategicGoods"
            Case sender Is tsmItemCertificateofOrigin : strKey = "TradEConnect_CertificateOfOrigin"
            Case sender Is tsmItemFreightArrivalDeparture : strKey = "TradEConnect_FreightArrivalDeparture"
            Case sender Is tsmItemSingaporeCustoms : strKey = "TradEConnect_SingaporeCustoms"
            Case sender Is tsmItemSingaporeCustomsExchangeRate : strKey = "TradEConnect_ExchangeRate"
            Case sender Is tsmItemVesselArrivalDepartureFromSingapore : strKey = "TradEConnect_VesselArrivalDeparture"
            Case sender Is tsmItemInstantLiveSupport : strKey = "TradEConnect_LiveSupport"
            Case sender Is tsmItemEmailUs : strKey = "TradEConnect_EmailUs"
        End Select
        Try
            If sender Is tsmItemEmailUs Then
                Dim objNavigateWebURL As New CalnoRix.Windows.Control.Base.CalnoRixNavigateWebURL()
                objNavigateWebURL.NavigateWebURL(CalnoRix.Utilities.CalnoRixRegReader.getUsefulLink(strKey), "default")
            Else
                Dim objfrmWebBrowser As New CalnoRix.Windows.Control.Base.frmWebBrowser(CalnoRix.Utilities.CalnoRixRegReader.getUsefulLink(strKey))
                objfrmWebBrowser.Show()
            End If
        Catch ex As Exception
            MessageBox.Show("TradeConnect Error: " + ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.Log(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

#End Region

#Region "Backup"

    Private mdteLastDailyBackup As Date

    ''' <summary>
    ''' The daily backup: once a day, from the time set on the backup screen (Daily Scan), the
    ''' screen runs its backup. Its settings and backup are SQL Server's, so with SQLite nothing
    ''' is scheduled.
    ''' </summary>
    Private Sub TradEConnectBackupTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TradEConnectBackupTimer.Tick
        If mdteLastDailyBackup = Today Then Exit Sub
        Dim objBackup As New frmDBBackup
        Try
            objBackup.Bind_Controls()
            If objBackup.cbxEnableScan.Checked AndAlso objBackup.dtpScanTime.Value.TimeOfDay <= Now.TimeOfDay Then
                mdteLastDailyBackup = Today
                RunBackup(objBackup)
            End If
        Finally
            objBackup.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Backs up when the program closes if Auto Backup is set on the backup screen
    ''' (ManualBK_Indicator of ttec_ted_database_maintainence).
    ''' </summary>
    Private Sub DatabseBackupOnExit()
        Dim objBackup As New frmDBBackup
        Try
            objBackup.Bind_Controls()
            If objBackup.cbxAutoBackup.Checked Then RunBackup(objBackup)
        Finally
            objBackup.Dispose()
        End Try
    End Sub

    Private Sub RunBackup(ByVal objBackup As frmDBBackup)
        objBackup.Show()
        objBackup.btnBackup.Enabled = True
        objBackup.btnBackup.PerformClick()
        objBackup.Close()
    End Sub

#End Region

End Class
