Imports QuareVel.UC
Imports System.ComponentModel
Imports CalnoRix.Windows.Control.QuareVel

Partial Public Class frmTranshipmentMovementDeclaration
    Inherits System.Windows.Forms.Form

#Region "Designer Code"

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTranshipmentMovementDeclaration))
        Me.mnuTranshipmentMovement = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Separator1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.StrategicCodeOnlineSearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HSCodeOnlineSearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CompanyUENOnlineSearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.TradeExchangeOnlineSearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.tsInPayment = New System.Windows.Forms.ToolStrip
        Me.tsbtnSave = New System.Windows.Forms.ToolStripButton
        Me.tsbtnExit = New System.Windows.Forms.ToolStripButton
        Me.tsbTradeExchange = New System.Windows.Forms.ToolStripButton
        Me.tsbUEN = New System.Windows.Forms.ToolStripButton
        Me.tspHSCode = New System.Windows.Forms.ToolStripButton
        Me.tspStrategicGoods = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.ilToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.tabTranshipmentMovement = New System.Windows.Forms.TabControl
        Me.tpgHeader = New System.Windows.Forms.TabPage
        Me.Header031 = New CalnoRix.Windows.Control.QuareVel.Header03
        Me.Header021 = New CalnoRix.Windows.Control.QuareVel.Header02
        Me.Header011 = New CalnoRix.Windows.Control.QuareVel.Header01
        Me.tpgCargo = New System.Windows.Forms.TabPage
        Me.Cargo02B1 = New CalnoRix.Windows.Control.QuareVel.Cargo02B
        Me.Cargo011 = New CalnoRix.Windows.Control.QuareVel.Cargo01
        Me.Container1 = New CalnoRix.Windows.Control.QuareVel.Container
        Me.tpgTransport = New System.Windows.Forms.TabPage
        Me.tabTransport = New System.Windows.Forms.TabControl
        Me.tpgInwardTransport = New System.Windows.Forms.TabPage
        Me.InTransport01A1 = New CalnoRix.Windows.Control.QuareVel.InTransport01A
        Me.InTransport021 = New CalnoRix.Windows.Control.QuareVel.InTransport02
        Me.InTransport011 = New CalnoRix.Windows.Control.QuareVel.InTransport01
        Me.tpgOutwardTransport = New System.Windows.Forms.TabPage
        Me.OutTransport01B1 = New CalnoRix.Windows.Control.QuareVel.OutTransport01B
        Me.OutTransport041 = New CalnoRix.Windows.Control.QuareVel.OutTransport04
        Me.OutTransport031 = New CalnoRix.Windows.Control.QuareVel.OutTransport03
        Me.OutTransport021 = New CalnoRix.Windows.Control.QuareVel.OutTransport02
        Me.OutTransport011 = New CalnoRix.Windows.Control.QuareVel.OutTransport01
        Me.tpgParty = New System.Windows.Forms.TabPage
        Me.tabParty = New System.Windows.Forms.TabControl
        Me.tpgDeclarantParties = New System.Windows.Forms.TabPage
        Me.Party011 = New CalnoRix.Windows.Control.QuareVel.Party01
        Me.tpgInCarrierParties = New System.Windows.Forms.TabPage
        Me.Party03A1 = New CalnoRix.Windows.Control.QuareVel.Party03A
        Me.tpgFreightForwarderParties = New System.Windows.Forms.TabPage
        Me.Party061 = New CalnoRix.Windows.Control.QuareVel.Party06
        Me.tpgOutwardCarrierParties = New System.Windows.Forms.TabPage
        Me.Party02B1 = New CalnoRix.Windows.Control.QuareVel.Party02B
        Me.tpgHandlingAgentParties = New System.Windows.Forms.TabPage
        Me.Party052 = New CalnoRix.Windows.Control.QuareVel.Party05
        Me.iError = New System.Windows.Forms.ImageList(Me.components)
        Me.tpgDocuments = New System.Windows.Forms.TabPage
        Me.Document011 = New CalnoRix.Windows.Control.QuareVel.Document01
        Me.tpgItems = New System.Windows.Forms.TabPage
        Me.tabItem = New System.Windows.Forms.TabControl
        Me.tpgItemTab1 = New System.Windows.Forms.TabPage
        Me.Item01B1 = New CalnoRix.Windows.Control.QuareVel.Item01B
        Me.Item031 = New CalnoRix.Windows.Control.QuareVel.Item03
        Me.tpgItemTab2 = New System.Windows.Forms.TabPage
        Me.Item04A1 = New CalnoRix.Windows.Control.QuareVel.Item04A
        Me.tpgItemTab3 = New System.Windows.Forms.TabPage
        Me.Item07A1 = New CalnoRix.Windows.Control.QuareVel.Item07A
        Me.Item091 = New CalnoRix.Windows.Control.QuareVel.Item09
        Me.tpgItemTab4 = New System.Windows.Forms.TabPage
        Me.Item051 = New CalnoRix.Windows.Control.QuareVel.Item05
        Me.tpgItemTab5 = New System.Windows.Forms.TabPage
        Me.CalnoRixCalculator2 = New CalnoRix.Windows.Control.QuareVel.CalnoRixCalculator
        Me.Item06C1 = New CalnoRix.Windows.Control.QuareVel.Item06C
        Me.CalnoRixCalculator1 = New CalnoRix.Windows.Control.QuareVel.CalnoRixCalculator
        Me.ItemList1 = New CalnoRix.Windows.Control.QuareVel.ItemList
        Me.tpgSummary = New System.Windows.Forms.TabPage
        Me.Remarks011 = New CalnoRix.Windows.Control.QuareVel.Remarks01
        Me.Summary011 = New CalnoRix.Windows.Control.QuareVel.Summary01
        Me.statStripInPayment = New System.Windows.Forms.StatusStrip
        Me.tsStatusCRNumber = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusUserID = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusMailboxID = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusDateFormat = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsbPrefEstSearch = New System.Windows.Forms.ToolStripButton
        Me.mnuTranshipmentMovement.SuspendLayout()
        Me.tsInPayment.SuspendLayout()
        Me.tabTranshipmentMovement.SuspendLayout()
        Me.tpgHeader.SuspendLayout()
        Me.tpgCargo.SuspendLayout()
        Me.tpgTransport.SuspendLayout()
        Me.tabTransport.SuspendLayout()
        Me.tpgInwardTransport.SuspendLayout()
        Me.tpgOutwardTransport.SuspendLayout()
        Me.tpgParty.SuspendLayout()
        Me.tabParty.SuspendLayout()
        Me.tpgDeclarantParties.SuspendLayout()
        Me.tpgInCarrierParties.SuspendLayout()
        Me.tpgFreightForwarderParties.SuspendLayout()
        Me.tpgOutwardCarrierParties.SuspendLayout()
        Me.tpgHandlingAgentParties.SuspendLayout()
        Me.tpgDocuments.SuspendLayout()
        Me.tpgItems.SuspendLayout()
        Me.tabItem.SuspendLayout()
        Me.tpgItemTab1.SuspendLayout()
        Me.tpgItemTab2.SuspendLayout()
        Me.tpgItemTab3.SuspendLayout()
        Me.tpgItemTab4.SuspendLayout()
        Me.tpgItemTab5.SuspendLayout()
        Me.tpgSummary.SuspendLayout()
        Me.statStripInPayment.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuTranshipmentMovement
        '
        Me.mnuTranshipmentMovement.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.mnuTranshipmentMovement.Location = New System.Drawing.Point(0, 0)
        Me.mnuTranshipmentMovement.Name = "mnuTranshipmentMovement"
        Me.mnuTranshipmentMovement.Size = New System.Drawing.Size(874, 24)
        Me.mnuTranshipmentMovement.TabIndex = 0
        Me.mnuTranshipmentMovement.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveToolStripMenuItem, Me.Separator1ToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(35, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.Size = New System.Drawing.Size(98, 22)
        Me.SaveToolStripMenuItem.Text = "&Save"
        '
        'Separator1ToolStripMenuItem
        '
        Me.Separator1ToolStripMenuItem.Name = "Separator1ToolStripMenuItem"
        Me.Separator1ToolStripMenuItem.Size = New System.Drawing.Size(98, 22)
        Me.Separator1ToolStripMenuItem.Text = "-"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(98, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StrategicCodeOnlineSearchToolStripMenuItem, Me.HSCodeOnlineSearchToolStripMenuItem, Me.CompanyUENOnlineSearchToolStripMenuItem, Me.TradeExchangeOnlineSearchToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'StrategicCodeOnlineSearchToolStripMenuItem
        '
        Me.StrategicCodeOnlineSearchToolStripMenuItem.Image = Global.QuareVel.TranshipmentMovement.My.Resources.Resources.find_16
        Me.StrategicCodeOnlineSearchToolStripMenuItem.Name = "StrategicCodeOnlineSearchToolStripMenuItem"
        Me.StrategicCodeOnlineSearchToolStripMenuItem.Size = New System.Drawing.Size(230, 22)
        Me.StrategicCodeOnlineSearchToolStripMenuItem.Text = "Strategic Code Online Search"
        '
        'HSCodeOnlineSearchToolStripMenuItem
        '
        Me.HSCodeOnlineSearchToolStripMenuItem.Image = Global.QuareVel.TranshipmentMovement.My.Resources.Resources.find_16
        Me.HSCodeOnlineSearchToolStripMenuItem.Name = "HSCodeOnlineSearchToolStripMenuItem"
        Me.HSCodeOnlineSearchToolStripMenuItem.Size = New System.Drawing.Size(230, 22)
        Me.HSCodeOnlineSearchToolStripMenuItem.Text = "HS Code Online Search..."
        '
        'CompanyUENOnlineSearchToolStripMenuItem
        '
        Me.CompanyUENOnlineSearchToolStripMenuItem.Image = Global.QuareVel.TranshipmentMovement.My.Resources.Resources.find_16
        Me.CompanyUENOnlineSearchToolStripMenuItem.Name = "CompanyUENOnlineSearchToolStripMenuItem"
        Me.CompanyUENOnlineSearchToolStripMenuItem.Size = New System.Drawing.Size(230, 22)
        Me.CompanyUENOnlineSearchToolStripMenuItem.Text = "Company UEN Online Search..."
        '
        'TradeExchangeOnlineSearchToolStripMenuItem
        '
        Me.TradeExchangeOnlineSearchToolStripMenuItem.Image = Global.QuareVel.TranshipmentMovement.My.Resources.Resources.find_16
        Me.TradeExchangeOnlineSearchToolStripMenuItem.Name = "TradeExchangeOnlineSearchToolStripMenuItem"
        Me.TradeExchangeOnlineSearchToolStripMenuItem.Size = New System.Drawing.Size(230, 22)
        Me.TradeExchangeOnlineSearchToolStripMenuItem.Text = "TradeExchange Online Search..."
        '
        'tsInPayment
        '
        Me.tsInPayment.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbtnSave, Me.tsbtnExit, Me.tsbTradeExchange, Me.tsbUEN, Me.tspHSCode, Me.tspStrategicGoods, Me.ToolStripSeparator1, Me.ToolStripSeparator2, Me.tsbPrefEstSearch})
        Me.tsInPayment.Location = New System.Drawing.Point(0, 24)
        Me.tsInPayment.Name = "tsInPayment"
        Me.tsInPayment.Size = New System.Drawing.Size(874, 25)
        Me.tsInPayment.TabIndex = 1
        Me.tsInPayment.Text = "ToolStrip1"
        '
        'tsbtnSave
        '
        Me.tsbtnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnSave.Image = CType(resources.GetObject("tsbtnSave.Image"), System.Drawing.Image)
        Me.tsbtnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnSave.Name = "tsbtnSave"
        Me.tsbtnSave.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnSave.Text = "Save"
        '
        'tsbtnExit
        '
        Me.tsbtnExit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbtnExit.Image = CType(resources.GetObject("tsbtnExit.Image"), System.Drawing.Image)
        Me.tsbtnExit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbtnExit.Name = "tsbtnExit"
        Me.tsbtnExit.Size = New System.Drawing.Size(23, 22)
        Me.tsbtnExit.Text = "Exit"
        '
        'tsbTradeExchange
        '
        Me.tsbTradeExchange.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbTradeExchange.Image = Global.QuareVel.TranshipmentMovement.My.Resources.Resources.find_16
        Me.tsbTradeExchange.Name = "tsbTradeExchange"
        Me.tsbTradeExchange.Size = New System.Drawing.Size(171, 22)
        Me.tsbTradeExchange.Text = "TradeExchange Online Search"
        '
        'tsbUEN
        '
        Me.tsbUEN.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbUEN.Image = Global.QuareVel.TranshipmentMovement.My.Resources.Resources.find_16
        Me.tsbUEN.Name = "tsbUEN"
        Me.tsbUEN.Size = New System.Drawing.Size(119, 22)
        Me.tsbUEN.Text = "UEN Online Search "
        '
        'tspHSCode
        '
        Me.tspHSCode.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tspHSCode.Image = Global.QuareVel.TranshipmentMovement.My.Resources.Resources.find_16
        Me.tspHSCode.Name = "tspHSCode"
        Me.tspHSCode.Size = New System.Drawing.Size(137, 22)
        Me.tspHSCode.Text = "HS Code Online Search"
        '
        'tspStrategicGoods
        '
        Me.tspStrategicGoods.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tspStrategicGoods.Image = Global.QuareVel.TranshipmentMovement.My.Resources.Resources.find_16
        Me.tspStrategicGoods.Name = "tspStrategicGoods"
        Me.tspStrategicGoods.Size = New System.Drawing.Size(167, 22)
        Me.tspStrategicGoods.Text = "Strategic Code Online Search"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ilToolbar
        '
        Me.ilToolbar.ImageStream = CType(resources.GetObject("ilToolbar.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ilToolbar.TransparentColor = System.Drawing.Color.Transparent
        Me.ilToolbar.Images.SetKeyName(0, "save.gif")
        Me.ilToolbar.Images.SetKeyName(1, "exit.gif")
        '
        'PaneCaption1
        '
        Me.PaneCaption1.ActiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PaneCaption1.ActiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PaneCaption1.BackColor = System.Drawing.Color.LightBlue
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PaneCaption1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.InactiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PaneCaption1.InactiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 49)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(874, 657)
        Me.PaneCaption1.TabIndex = 2
        '
        'tabTranshipmentMovement
        '
        Me.tabTranshipmentMovement.Controls.Add(Me.tpgHeader)
        Me.tabTranshipmentMovement.Controls.Add(Me.tpgCargo)
        Me.tabTranshipmentMovement.Controls.Add(Me.tpgTransport)
        Me.tabTranshipmentMovement.Controls.Add(Me.tpgParty)
        Me.tabTranshipmentMovement.Controls.Add(Me.tpgDocuments)
        Me.tabTranshipmentMovement.Controls.Add(Me.tpgItems)
        Me.tabTranshipmentMovement.Controls.Add(Me.tpgSummary)
        Me.tabTranshipmentMovement.HotTrack = True
        Me.tabTranshipmentMovement.ImageList = Me.iError
        Me.tabTranshipmentMovement.Location = New System.Drawing.Point(9, 52)
        Me.tabTranshipmentMovement.Name = "tabTranshipmentMovement"
        Me.tabTranshipmentMovement.SelectedIndex = 0
        Me.tabTranshipmentMovement.Size = New System.Drawing.Size(865, 629)
        Me.tabTranshipmentMovement.TabIndex = 3
        '
        'tpgHeader
        '
        Me.tpgHeader.BackColor = System.Drawing.Color.White
        Me.tpgHeader.Controls.Add(Me.Header031)
        Me.tpgHeader.Controls.Add(Me.Header021)
        Me.tpgHeader.Controls.Add(Me.Header011)
        Me.tpgHeader.Location = New System.Drawing.Point(4, 23)
        Me.tpgHeader.Name = "tpgHeader"
        Me.tpgHeader.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgHeader.Size = New System.Drawing.Size(857, 602)
        Me.tpgHeader.TabIndex = 0
        Me.tpgHeader.Text = "Header   "
        Me.tpgHeader.UseVisualStyleBackColor = True
        '
        'Header031
        '
        Me.Header031.ActiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Header031.ActiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Header031.BackColor = System.Drawing.Color.LightBlue
        Me.Header031.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Header031.InactiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Header031.InactiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Header031.Location = New System.Drawing.Point(3, 226)
        Me.Header031.Name = "Header031"
        Me.Header031.PermitCustomsProcedureCodes = Nothing
        Me.Header031.PermitCustomsProcessingCodes = Nothing
        Me.Header031.Size = New System.Drawing.Size(851, 352)
        Me.Header031.TabIndex = 5
        '
        'Header021
        '
        Me.Header021.ActiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Header021.ActiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Header021.BackColor = System.Drawing.Color.LightBlue
        Me.Header021.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Header021.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Header021.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Header021.Location = New System.Drawing.Point(6, 130)
        Me.Header021.Name = "Header021"
        Me.Header021.Size = New System.Drawing.Size(810, 90)
        Me.Header021.TabIndex = 1
        '
        'Header011
        '
        Me.Header011.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Header011.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Header011.BackColor = System.Drawing.Color.LightBlue
        Me.Header011.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Header011.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Header011.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Header011.Location = New System.Drawing.Point(6, 6)
        Me.Header011.Name = "Header011"
        Me.Header011.PermitCargo = Nothing
        Me.Header011.PermitHeader = Nothing
        Me.Header011.Size = New System.Drawing.Size(810, 118)
        Me.Header011.TabIndex = 0
        Me.Header011.UpdateType = Nothing
        '
        'tpgCargo
        '
        Me.tpgCargo.BackColor = System.Drawing.Color.White
        Me.tpgCargo.Controls.Add(Me.Cargo02B1)
        Me.tpgCargo.Controls.Add(Me.Cargo011)
        Me.tpgCargo.Controls.Add(Me.Container1)
        Me.tpgCargo.Location = New System.Drawing.Point(4, 23)
        Me.tpgCargo.Name = "tpgCargo"
        Me.tpgCargo.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgCargo.Size = New System.Drawing.Size(857, 602)
        Me.tpgCargo.TabIndex = 1
        Me.tpgCargo.Text = "Cargo   "
        Me.tpgCargo.UseVisualStyleBackColor = True
        '
        'Cargo02B1
        '
        Me.Cargo02B1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Cargo02B1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Cargo02B1.BackColor = System.Drawing.Color.LightBlue
        Me.Cargo02B1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Cargo02B1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Cargo02B1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Cargo02B1.Location = New System.Drawing.Point(6, 341)
        Me.Cargo02B1.Name = "Cargo02B1"
        Me.Cargo02B1.PermitCargo = Nothing
        Me.Cargo02B1.Size = New System.Drawing.Size(810, 53)
        Me.Cargo02B1.TabIndex = 5
        '
        'Cargo011
        '
        Me.Cargo011.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Cargo011.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Cargo011.BackColor = System.Drawing.Color.LightBlue
        Me.Cargo011.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Cargo011.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Cargo011.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Cargo011.Location = New System.Drawing.Point(6, 3)
        Me.Cargo011.Name = "Cargo011"
        Me.Cargo011.PermitCargo = Nothing
        Me.Cargo011.Size = New System.Drawing.Size(810, 335)
        Me.Cargo011.TabIndex = 4
        '
        'Container1
        '
        Me.Container1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Container1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Container1.BackColor = System.Drawing.Color.LightBlue
        Me.Container1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Container1.InactiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Container1.InactiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Container1.Location = New System.Drawing.Point(6, 397)
        Me.Container1.Name = "Container1"
        Me.Container1.PermitContainers = Nothing
        Me.Container1.PermitHeader = Nothing
        Me.Container1.Size = New System.Drawing.Size(810, 200)
        Me.Container1.TabIndex = 3
        '
        'tpgTransport
        '
        Me.tpgTransport.BackColor = System.Drawing.Color.White
        Me.tpgTransport.Controls.Add(Me.tabTransport)
        Me.tpgTransport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tpgTransport.Location = New System.Drawing.Point(4, 23)
        Me.tpgTransport.Name = "tpgTransport"
        Me.tpgTransport.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgTransport.Size = New System.Drawing.Size(857, 602)
        Me.tpgTransport.TabIndex = 2
        Me.tpgTransport.Text = "Transport   "
        Me.tpgTransport.UseVisualStyleBackColor = True
        '
        'tabTransport
        '
        Me.tabTransport.Controls.Add(Me.tpgInwardTransport)
        Me.tabTransport.Controls.Add(Me.tpgOutwardTransport)
        Me.tabTransport.Location = New System.Drawing.Point(6, 6)
        Me.tabTransport.Name = "tabTransport"
        Me.tabTransport.SelectedIndex = 0
        Me.tabTransport.Size = New System.Drawing.Size(843, 522)
        Me.tabTransport.TabIndex = 0
        '
        'tpgInwardTransport
        '
        Me.tpgInwardTransport.Controls.Add(Me.InTransport01A1)
        Me.tpgInwardTransport.Controls.Add(Me.InTransport021)
        Me.tpgInwardTransport.Controls.Add(Me.InTransport011)
        Me.tpgInwardTransport.Location = New System.Drawing.Point(4, 22)
        Me.tpgInwardTransport.Name = "tpgInwardTransport"
        Me.tpgInwardTransport.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgInwardTransport.Size = New System.Drawing.Size(835, 496)
        Me.tpgInwardTransport.TabIndex = 0
        Me.tpgInwardTransport.Text = "Inward Transport"
        Me.tpgInwardTransport.UseVisualStyleBackColor = True
        '
        'InTransport01A1
        '
        Me.InTransport01A1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InTransport01A1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.InTransport01A1.BackColor = System.Drawing.Color.LightBlue
        Me.InTransport01A1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InTransport01A1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InTransport01A1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.InTransport01A1.Location = New System.Drawing.Point(6, 159)
        Me.InTransport01A1.Name = "InTransport01A1"
        Me.InTransport01A1.PermitHeader = Nothing
        Me.InTransport01A1.PermitTransport = Nothing
        Me.InTransport01A1.Size = New System.Drawing.Size(810, 46)
        Me.InTransport01A1.TabIndex = 2
        '
        'InTransport021
        '
        Me.InTransport021.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InTransport021.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.InTransport021.BackColor = System.Drawing.Color.LightBlue
        Me.InTransport021.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InTransport021.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InTransport021.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.InTransport021.Location = New System.Drawing.Point(6, 210)
        Me.InTransport021.Name = "InTransport021"
        Me.InTransport021.PermitTransport = Nothing
        Me.InTransport021.Size = New System.Drawing.Size(810, 49)
        Me.InTransport021.TabIndex = 1
        '
        'InTransport011
        '
        Me.InTransport011.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InTransport011.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.InTransport011.BackColor = System.Drawing.Color.LightBlue
        Me.InTransport011.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InTransport011.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InTransport011.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.InTransport011.Location = New System.Drawing.Point(6, 6)
        Me.InTransport011.Name = "InTransport011"
        Me.InTransport011.PermitParties = Nothing
        Me.InTransport011.PermitTransport = Nothing
        Me.InTransport011.Size = New System.Drawing.Size(810, 148)
        Me.InTransport011.TabIndex = 0
        '
        'tpgOutwardTransport
        '
        Me.tpgOutwardTransport.Controls.Add(Me.OutTransport01B1)
        Me.tpgOutwardTransport.Controls.Add(Me.OutTransport041)
        Me.tpgOutwardTransport.Controls.Add(Me.OutTransport031)
        Me.tpgOutwardTransport.Controls.Add(Me.OutTransport021)
        Me.tpgOutwardTransport.Controls.Add(Me.OutTransport011)
        Me.tpgOutwardTransport.Location = New System.Drawing.Point(4, 22)
        Me.tpgOutwardTransport.Name = "tpgOutwardTransport"
        Me.tpgOutwardTransport.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgOutwardTransport.Size = New System.Drawing.Size(835, 496)
        Me.tpgOutwardTransport.TabIndex = 1
        Me.tpgOutwardTransport.Text = "Outward Transport"
        Me.tpgOutwardTransport.UseVisualStyleBackColor = True
        '
        'OutTransport01B1
        '
        Me.OutTransport01B1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.OutTransport01B1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.OutTransport01B1.BackColor = System.Drawing.Color.LightBlue
        Me.OutTransport01B1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.OutTransport01B1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.OutTransport01B1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.OutTransport01B1.Location = New System.Drawing.Point(6, 106)
        Me.OutTransport01B1.Name = "OutTransport01B1"
        Me.OutTransport01B1.PermitTransport = Nothing
        Me.OutTransport01B1.Size = New System.Drawing.Size(810, 47)
        Me.OutTransport01B1.TabIndex = 4
        '
        'OutTransport041
        '
        Me.OutTransport041.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.OutTransport041.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.OutTransport041.BackColor = System.Drawing.Color.LightBlue
        Me.OutTransport041.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.OutTransport041.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.OutTransport041.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.OutTransport041.Location = New System.Drawing.Point(6, 306)
        Me.OutTransport041.Name = "OutTransport041"
        Me.OutTransport041.Size = New System.Drawing.Size(810, 90)
        Me.OutTransport041.TabIndex = 3
        '
        'OutTransport031
        '
        Me.OutTransport031.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.OutTransport031.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.OutTransport031.BackColor = System.Drawing.Color.LightBlue
        Me.OutTransport031.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.OutTransport031.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.OutTransport031.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.OutTransport031.Location = New System.Drawing.Point(6, 208)
        Me.OutTransport031.Name = "OutTransport031"
        Me.OutTransport031.PermitHeader = Nothing
        Me.OutTransport031.PermitItems = Nothing
        Me.OutTransport031.PermitTransport = Nothing
        Me.OutTransport031.Size = New System.Drawing.Size(810, 92)
        Me.OutTransport031.TabIndex = 2
        '
        'OutTransport021
        '
        Me.OutTransport021.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.OutTransport021.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.OutTransport021.BackColor = System.Drawing.Color.LightBlue
        Me.OutTransport021.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.OutTransport021.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.OutTransport021.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.OutTransport021.Location = New System.Drawing.Point(6, 158)
        Me.OutTransport021.Name = "OutTransport021"
        Me.OutTransport021.PermitTransport = Nothing
        Me.OutTransport021.Size = New System.Drawing.Size(810, 44)
        Me.OutTransport021.TabIndex = 1
        '
        'OutTransport011
        '
        Me.OutTransport011.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.OutTransport011.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.OutTransport011.BackColor = System.Drawing.Color.LightBlue
        Me.OutTransport011.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.OutTransport011.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.OutTransport011.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.OutTransport011.Location = New System.Drawing.Point(6, 6)
        Me.OutTransport011.Name = "OutTransport011"
        Me.OutTransport011.PermitTransport = Nothing
        Me.OutTransport011.Size = New System.Drawing.Size(810, 94)
        Me.OutTransport011.TabIndex = 0
        '
        'tpgParty
        '
        Me.tpgParty.BackColor = System.Drawing.Color.White
        Me.tpgParty.Controls.Add(Me.tabParty)
        Me.tpgParty.Location = New System.Drawing.Point(4, 23)
        Me.tpgParty.Name = "tpgParty"
        Me.tpgParty.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgParty.Size = New System.Drawing.Size(857, 602)
        Me.tpgParty.TabIndex = 3
        Me.tpgParty.Text = "Party   "
        Me.tpgParty.UseVisualStyleBackColor = True
        '
        'tabParty
        '
        Me.tabParty.Controls.Add(Me.tpgDeclarantParties)
        Me.tabParty.Controls.Add(Me.tpgInCarrierParties)
        Me.tabParty.Controls.Add(Me.tpgFreightForwarderParties)
        Me.tabParty.Controls.Add(Me.tpgOutwardCarrierParties)
        Me.tabParty.Controls.Add(Me.tpgHandlingAgentParties)
        Me.tabParty.ImageList = Me.iError
        Me.tabParty.Location = New System.Drawing.Point(6, 6)
        Me.tabParty.Name = "tabParty"
        Me.tabParty.SelectedIndex = 0
        Me.tabParty.Size = New System.Drawing.Size(845, 482)
        Me.tabParty.TabIndex = 0
        '
        'tpgDeclarantParties
        '
        Me.tpgDeclarantParties.BackColor = System.Drawing.Color.White
        Me.tpgDeclarantParties.Controls.Add(Me.Party011)
        Me.tpgDeclarantParties.Location = New System.Drawing.Point(4, 23)
        Me.tpgDeclarantParties.Name = "tpgDeclarantParties"
        Me.tpgDeclarantParties.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgDeclarantParties.Size = New System.Drawing.Size(837, 455)
        Me.tpgDeclarantParties.TabIndex = 0
        Me.tpgDeclarantParties.Text = "Declarant/Declaring Agent"
        Me.tpgDeclarantParties.UseVisualStyleBackColor = True
        '
        'Party011
        '
        Me.Party011.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Party011.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Party011.BackColor = System.Drawing.Color.LightBlue
        Me.Party011.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Party011.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Party011.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Party011.Location = New System.Drawing.Point(6, 6)
        Me.Party011.Name = "Party011"
        Me.Party011.PermitHeader = Nothing
        Me.Party011.PermitParties = Nothing
        Me.Party011.Size = New System.Drawing.Size(810, 178)
        Me.Party011.TabIndex = 0
        '
        'tpgInCarrierParties
        '
        Me.tpgInCarrierParties.BackColor = System.Drawing.Color.White
        Me.tpgInCarrierParties.Controls.Add(Me.Party03A1)
        Me.tpgInCarrierParties.Location = New System.Drawing.Point(4, 23)
        Me.tpgInCarrierParties.Name = "tpgInCarrierParties"
        Me.tpgInCarrierParties.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgInCarrierParties.Size = New System.Drawing.Size(837, 455)
        Me.tpgInCarrierParties.TabIndex = 1
        Me.tpgInCarrierParties.Text = "Inward Carrier/Importer"
        Me.tpgInCarrierParties.UseVisualStyleBackColor = True
        '
        'Party03A1
        '
        Me.Party03A1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Party03A1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Party03A1.BackColor = System.Drawing.Color.LightBlue
        Me.Party03A1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Party03A1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Party03A1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Party03A1.Location = New System.Drawing.Point(3, 6)
        Me.Party03A1.Name = "Party03A1"
        Me.Party03A1.PermitHeader = Nothing
        Me.Party03A1.PermitParties = Nothing
        Me.Party03A1.PermitTransports = Nothing
        Me.Party03A1.Size = New System.Drawing.Size(810, 136)
        Me.Party03A1.TabIndex = 0
        '
        'tpgFreightForwarderParties
        '
        Me.tpgFreightForwarderParties.BackColor = System.Drawing.Color.White
        Me.tpgFreightForwarderParties.Controls.Add(Me.Party061)
        Me.tpgFreightForwarderParties.Location = New System.Drawing.Point(4, 23)
        Me.tpgFreightForwarderParties.Name = "tpgFreightForwarderParties"
        Me.tpgFreightForwarderParties.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgFreightForwarderParties.Size = New System.Drawing.Size(837, 455)
        Me.tpgFreightForwarderParties.TabIndex = 2
        Me.tpgFreightForwarderParties.Text = "Freight Forwarder"
        Me.tpgFreightForwarderParties.UseVisualStyleBackColor = True
        '
        'Party061
        '
        Me.Party061.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Party061.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Party061.BackColor = System.Drawing.Color.LightBlue
        Me.Party061.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Party061.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Party061.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Party061.Location = New System.Drawing.Point(6, 6)
        Me.Party061.Name = "Party061"
        Me.Party061.PermitParties = Nothing
        Me.Party061.Size = New System.Drawing.Size(810, 91)
        Me.Party061.TabIndex = 0
        '
        'tpgOutwardCarrierParties
        '
        Me.tpgOutwardCarrierParties.Controls.Add(Me.Party02B1)
        Me.tpgOutwardCarrierParties.Location = New System.Drawing.Point(4, 23)
        Me.tpgOutwardCarrierParties.Name = "tpgOutwardCarrierParties"
        Me.tpgOutwardCarrierParties.Size = New System.Drawing.Size(837, 455)
        Me.tpgOutwardCarrierParties.TabIndex = 3
        Me.tpgOutwardCarrierParties.Text = "Outward Carrier/Exporter/Consignee"
        Me.tpgOutwardCarrierParties.UseVisualStyleBackColor = True
        '
        'Party02B1
        '
        Me.Party02B1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Party02B1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Party02B1.BackColor = System.Drawing.Color.LightBlue
        Me.Party02B1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Party02B1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Party02B1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Party02B1.Location = New System.Drawing.Point(3, 3)
        Me.Party02B1.Name = "Party02B1"
        Me.Party02B1.Size = New System.Drawing.Size(810, 439)
        Me.Party02B1.TabIndex = 0
        '
        'tpgHandlingAgentParties
        '
        Me.tpgHandlingAgentParties.Controls.Add(Me.Party052)
        Me.tpgHandlingAgentParties.Location = New System.Drawing.Point(4, 23)
        Me.tpgHandlingAgentParties.Name = "tpgHandlingAgentParties"
        Me.tpgHandlingAgentParties.Size = New System.Drawing.Size(837, 455)
        Me.tpgHandlingAgentParties.TabIndex = 4
        Me.tpgHandlingAgentParties.Text = "Handling Agent"
        Me.tpgHandlingAgentParties.UseVisualStyleBackColor = True
        '
        'Party052
        '
        Me.Party052.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Party052.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Party052.BackColor = System.Drawing.Color.LightBlue
        Me.Party052.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Party052.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Party052.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Party052.Location = New System.Drawing.Point(3, 3)
        Me.Party052.Name = "Party052"
        Me.Party052.PermitParties = Nothing
        Me.Party052.Size = New System.Drawing.Size(810, 90)
        Me.Party052.TabIndex = 0
        '
        'iError
        '
        Me.iError.ImageStream = CType(resources.GetObject("iError.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iError.TransparentColor = System.Drawing.Color.Transparent
        Me.iError.Images.SetKeyName(0, "Error.bmp")
        '
        'tpgDocuments
        '
        Me.tpgDocuments.BackColor = System.Drawing.Color.White
        Me.tpgDocuments.Controls.Add(Me.Document011)
        Me.tpgDocuments.Location = New System.Drawing.Point(4, 23)
        Me.tpgDocuments.Name = "tpgDocuments"
        Me.tpgDocuments.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgDocuments.Size = New System.Drawing.Size(857, 602)
        Me.tpgDocuments.TabIndex = 4
        Me.tpgDocuments.Text = "Documents   "
        Me.tpgDocuments.UseVisualStyleBackColor = True
        '
        'Document011
        '
        Me.Document011.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Document011.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Document011.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Document011.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Document011.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Document011.Location = New System.Drawing.Point(6, 6)
        Me.Document011.Name = "Document011"
        Me.Document011.PermitHeader = Nothing
        Me.Document011.PermitLicences = Nothing
        Me.Document011.PermitSupportDocRefs = Nothing
        Me.Document011.Size = New System.Drawing.Size(661, 480)
        Me.Document011.TabIndex = 0
        '
        'tpgItems
        '
        Me.tpgItems.BackColor = System.Drawing.Color.White
        Me.tpgItems.Controls.Add(Me.tabItem)
        Me.tpgItems.Controls.Add(Me.ItemList1)
        Me.tpgItems.Location = New System.Drawing.Point(4, 23)
        Me.tpgItems.Name = "tpgItems"
        Me.tpgItems.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgItems.Size = New System.Drawing.Size(857, 602)
        Me.tpgItems.TabIndex = 6
        Me.tpgItems.Text = "Items   "
        Me.tpgItems.UseVisualStyleBackColor = True
        '
        'tabItem
        '
        Me.tabItem.Controls.Add(Me.tpgItemTab1)
        Me.tabItem.Controls.Add(Me.tpgItemTab2)
        Me.tabItem.Controls.Add(Me.tpgItemTab3)
        Me.tabItem.Controls.Add(Me.tpgItemTab4)
        Me.tabItem.Controls.Add(Me.tpgItemTab5)
        Me.tabItem.ImageList = Me.iError
        Me.tabItem.Location = New System.Drawing.Point(6, 215)
        Me.tabItem.Name = "tabItem"
        Me.tabItem.SelectedIndex = 0
        Me.tabItem.Size = New System.Drawing.Size(845, 384)
        Me.tabItem.TabIndex = 1
        '
        'tpgItemTab1
        '
        Me.tpgItemTab1.BackColor = System.Drawing.Color.White
        Me.tpgItemTab1.Controls.Add(Me.Item01B1)
        Me.tpgItemTab1.Controls.Add(Me.Item031)
        Me.tpgItemTab1.Location = New System.Drawing.Point(4, 23)
        Me.tpgItemTab1.Name = "tpgItemTab1"
        Me.tpgItemTab1.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgItemTab1.Size = New System.Drawing.Size(837, 357)
        Me.tpgItemTab1.TabIndex = 0
        Me.tpgItemTab1.Text = "General Info"
        '
        'Item01B1
        '
        Me.Item01B1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Item01B1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Item01B1.BackColor = System.Drawing.Color.LightBlue
        Me.Item01B1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Item01B1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Item01B1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Item01B1.ItemsBindingSource = Nothing
        Me.Item01B1.Location = New System.Drawing.Point(3, 5)
        Me.Item01B1.Name = "Item01B1"
        Me.Item01B1.PermitCurrentItem = Nothing
        Me.Item01B1.PermitHeader = Nothing
        Me.Item01B1.Size = New System.Drawing.Size(817, 275)
        Me.Item01B1.TabIndex = 0
        '
        'Item031
        '
        Me.Item031.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Item031.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Item031.BackColor = System.Drawing.Color.LightBlue
        Me.Item031.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Item031.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Item031.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Item031.Location = New System.Drawing.Point(3, 284)
        Me.Item031.Name = "Item031"
        Me.Item031.PermitCurrentItem = Nothing
        Me.Item031.Size = New System.Drawing.Size(817, 70)
        Me.Item031.TabIndex = 2
        '
        'tpgItemTab2
        '
        Me.tpgItemTab2.BackColor = System.Drawing.Color.White
        Me.tpgItemTab2.Controls.Add(Me.Item04A1)
        Me.tpgItemTab2.Location = New System.Drawing.Point(4, 23)
        Me.tpgItemTab2.Name = "tpgItemTab2"
        Me.tpgItemTab2.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgItemTab2.Size = New System.Drawing.Size(837, 357)
        Me.tpgItemTab2.TabIndex = 1
        Me.tpgItemTab2.Text = "CASC Product Info"
        '
        'Item04A1
        '
        Me.Item04A1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Item04A1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Item04A1.BackColor = System.Drawing.Color.LightBlue
        Me.Item04A1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Item04A1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Item04A1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Item04A1.ItemsBindingSource = Nothing
        Me.Item04A1.Location = New System.Drawing.Point(3, 3)
        Me.Item04A1.Name = "Item04A1"
        Me.Item04A1.PermitCurrentItem = Nothing
        Me.Item04A1.Size = New System.Drawing.Size(810, 352)
        Me.Item04A1.TabIndex = 0
        '
        'tpgItemTab3
        '
        Me.tpgItemTab3.BackColor = System.Drawing.Color.White
        Me.tpgItemTab3.Controls.Add(Me.Item07A1)
        Me.tpgItemTab3.Controls.Add(Me.Item091)
        Me.tpgItemTab3.Location = New System.Drawing.Point(4, 23)
        Me.tpgItemTab3.Name = "tpgItemTab3"
        Me.tpgItemTab3.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgItemTab3.Size = New System.Drawing.Size(837, 357)
        Me.tpgItemTab3.TabIndex = 4
        Me.tpgItemTab3.Text = "Vehicle Info"
        '
        'Item07A1
        '
        Me.Item07A1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Item07A1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Item07A1.BackColor = System.Drawing.Color.LightBlue
        Me.Item07A1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Item07A1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Item07A1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Item07A1.ItemsBindingSource = Nothing
        Me.Item07A1.Location = New System.Drawing.Point(3, 6)
        Me.Item07A1.Name = "Item07A1"
        Me.Item07A1.PermitCurrentItem = Nothing
        Me.Item07A1.Size = New System.Drawing.Size(810, 46)
        Me.Item07A1.TabIndex = 2
        '
        'Item091
        '
        Me.Item091.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Item091.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Item091.BackColor = System.Drawing.Color.LightBlue
        Me.Item091.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Item091.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Item091.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Item091.ItemsBindingSource = Nothing
        Me.Item091.Location = New System.Drawing.Point(3, 58)
        Me.Item091.Name = "Item091"
        Me.Item091.Size = New System.Drawing.Size(810, 72)
        Me.Item091.TabIndex = 1
        Me.Item091.Visible = False
        '
        'tpgItemTab4
        '
        Me.tpgItemTab4.BackColor = System.Drawing.Color.White
        Me.tpgItemTab4.Controls.Add(Me.Item051)
        Me.tpgItemTab4.Location = New System.Drawing.Point(4, 23)
        Me.tpgItemTab4.Name = "tpgItemTab4"
        Me.tpgItemTab4.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgItemTab4.Size = New System.Drawing.Size(837, 357)
        Me.tpgItemTab4.TabIndex = 2
        Me.tpgItemTab4.Text = "Packing"
        '
        'Item051
        '
        Me.Item051.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Item051.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Item051.BackColor = System.Drawing.Color.LightBlue
        Me.Item051.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Item051.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Item051.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Item051.ItemsBindingSource = Nothing
        Me.Item051.Location = New System.Drawing.Point(3, 3)
        Me.Item051.Name = "Item051"
        Me.Item051.PermitCurrentItem = Nothing
        Me.Item051.Size = New System.Drawing.Size(810, 201)
        Me.Item051.TabIndex = 0
        '
        'tpgItemTab5
        '
        Me.tpgItemTab5.BackColor = System.Drawing.Color.White
        Me.tpgItemTab5.Controls.Add(Me.CalnoRixCalculator2)
        Me.tpgItemTab5.Controls.Add(Me.Item06C1)
        Me.tpgItemTab5.Controls.Add(Me.CalnoRixCalculator1)
        Me.tpgItemTab5.Location = New System.Drawing.Point(4, 23)
        Me.tpgItemTab5.Name = "tpgItemTab5"
        Me.tpgItemTab5.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgItemTab5.Size = New System.Drawing.Size(837, 357)
        Me.tpgItemTab5.TabIndex = 3
        Me.tpgItemTab5.Text = "Tariff"
        '
        'CalnoRixCalculator2
        '
        Me.CalnoRixCalculator2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.CalnoRixCalculator2.InactiveGradientHighColor = System.Drawing.SystemColors.Control
        Me.CalnoRixCalculator2.InactiveGradientLowColor = System.Drawing.SystemColors.Control
        Me.CalnoRixCalculator2.Location = New System.Drawing.Point(3, 56)
        Me.CalnoRixCalculator2.Name = "CalnoRixCalculator2"
        Me.CalnoRixCalculator2.Size = New System.Drawing.Size(810, 177)
        Me.CalnoRixCalculator2.TabIndex = 5
        Me.CalnoRixCalculator2.UnitPriceAmount = Nothing
        Me.CalnoRixCalculator2.UnitPriceUOM = Nothing
        Me.CalnoRixCalculator2.Visible = False
        '
        'Item06C1
        '
        Me.Item06C1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Item06C1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Item06C1.BackColor = System.Drawing.Color.LightBlue
        Me.Item06C1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Item06C1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Item06C1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Item06C1.ItemsBindingSource = Nothing
        Me.Item06C1.Location = New System.Drawing.Point(3, 6)
        Me.Item06C1.Name = "Item06C1"
        Me.Item06C1.PermitCurrentItem = Nothing
        Me.Item06C1.Size = New System.Drawing.Size(810, 44)
        Me.Item06C1.TabIndex = 4
        '
        'CalnoRixCalculator1
        '
        Me.CalnoRixCalculator1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.CalnoRixCalculator1.InactiveGradientHighColor = System.Drawing.SystemColors.Control
        Me.CalnoRixCalculator1.InactiveGradientLowColor = System.Drawing.SystemColors.Control
        Me.CalnoRixCalculator1.Location = New System.Drawing.Point(0, 53)
        Me.CalnoRixCalculator1.Name = "CalnoRixCalculator1"
        Me.CalnoRixCalculator1.Size = New System.Drawing.Size(810, 176)
        Me.CalnoRixCalculator1.TabIndex = 1
        Me.CalnoRixCalculator1.UnitPriceAmount = Nothing
        Me.CalnoRixCalculator1.UnitPriceUOM = Nothing
        Me.CalnoRixCalculator1.Visible = False
        '
        'ItemList1
        '
        Me.ItemList1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ItemList1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.ItemList1.BackColor = System.Drawing.Color.LightBlue
        Me.ItemList1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ItemList1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ItemList1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.ItemList1.ItemTotalNetWeightKGM = 0.0R
        Me.ItemList1.ItemTotalNetWeightTNE = 0.0R
        Me.ItemList1.Location = New System.Drawing.Point(6, 6)
        Me.ItemList1.Name = "ItemList1"
        Me.ItemList1.PermitBindingSourceItems = Nothing
        Me.ItemList1.PermitCargo = Nothing
        Me.ItemList1.PermitHeader = Nothing
        Me.ItemList1.PermitItems = Nothing
        Me.ItemList1.Size = New System.Drawing.Size(841, 205)
        Me.ItemList1.TabIndex = 0
        '
        'tpgSummary
        '
        Me.tpgSummary.BackColor = System.Drawing.Color.White
        Me.tpgSummary.Controls.Add(Me.Remarks011)
        Me.tpgSummary.Controls.Add(Me.Summary011)
        Me.tpgSummary.Location = New System.Drawing.Point(4, 23)
        Me.tpgSummary.Name = "tpgSummary"
        Me.tpgSummary.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgSummary.Size = New System.Drawing.Size(857, 602)
        Me.tpgSummary.TabIndex = 7
        Me.tpgSummary.Text = "Summary   "
        Me.tpgSummary.UseVisualStyleBackColor = True
        '
        'Remarks011
        '
        Me.Remarks011.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Remarks011.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Remarks011.BackColor = System.Drawing.Color.LightBlue
        Me.Remarks011.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Remarks011.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Remarks011.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Remarks011.Location = New System.Drawing.Point(6, 176)
        Me.Remarks011.Name = "Remarks011"
        Me.Remarks011.PermitHeaderRemarks = Nothing
        Me.Remarks011.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Remarks011.Size = New System.Drawing.Size(810, 320)
        Me.Remarks011.TabIndex = 2
        '
        'Summary011
        '
        Me.Summary011.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Summary011.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Summary011.BackColor = System.Drawing.Color.LightBlue
        Me.Summary011.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Summary011.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Summary011.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Summary011.Location = New System.Drawing.Point(6, 6)
        Me.Summary011.Name = "Summary011"
        Me.Summary011.PermitCargo = Nothing
        Me.Summary011.PermitHeader = Nothing
        Me.Summary011.PermitInvoice = Nothing
        Me.Summary011.PermitItems = Nothing
        Me.Summary011.PermitSummary = Nothing
        Me.Summary011.PermitTransports = Nothing
        Me.Summary011.Size = New System.Drawing.Size(810, 164)
        Me.Summary011.SupplierManufacterNameStateInfo = False
        Me.Summary011.TabIndex = 0
        Me.Summary011.TotalNetWeightKGMInfo = 0.0R
        Me.Summary011.TotalNetWeightTNEInfo = 0.0R
        '
        'statStripInPayment
        '
        Me.statStripInPayment.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsStatusCRNumber, Me.tsStatusUserID, Me.tsStatusMailboxID, Me.tsStatusDateFormat})
        Me.statStripInPayment.Location = New System.Drawing.Point(0, 684)
        Me.statStripInPayment.Name = "statStripInPayment"
        Me.statStripInPayment.Size = New System.Drawing.Size(874, 22)
        Me.statStripInPayment.TabIndex = 4
        Me.statStripInPayment.Text = "StatusStrip1"
        '
        'tsStatusCRNumber
        '
        Me.tsStatusCRNumber.AutoSize = False
        Me.tsStatusCRNumber.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.tsStatusCRNumber.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.tsStatusCRNumber.Name = "tsStatusCRNumber"
        Me.tsStatusCRNumber.Size = New System.Drawing.Size(130, 17)
        '
        'tsStatusUserID
        '
        Me.tsStatusUserID.AutoSize = False
        Me.tsStatusUserID.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.tsStatusUserID.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.tsStatusUserID.Name = "tsStatusUserID"
        Me.tsStatusUserID.Size = New System.Drawing.Size(130, 17)
        '
        'tsStatusMailboxID
        '
        Me.tsStatusMailboxID.AutoSize = False
        Me.tsStatusMailboxID.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.tsStatusMailboxID.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.tsStatusMailboxID.Name = "tsStatusMailboxID"
        Me.tsStatusMailboxID.Size = New System.Drawing.Size(130, 17)
        '
        'tsStatusDateFormat
        '
        Me.tsStatusDateFormat.AutoSize = False
        Me.tsStatusDateFormat.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.tsStatusDateFormat.BorderStyle = System.Windows.Forms.Border3DStyle.Etched
        Me.tsStatusDateFormat.Name = "tsStatusDateFormat"
        Me.tsStatusDateFormat.Size = New System.Drawing.Size(130, 17)
        '
        'tsbPrefEstSearch
        '
        Me.tsbPrefEstSearch.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbPrefEstSearch.Image = Global.QuareVel.TranshipmentMovement.My.Resources.Resources.find_16
        Me.tsbPrefEstSearch.Name = "tsbPrefEstSearch"
        Me.tsbPrefEstSearch.Size = New System.Drawing.Size(163, 22)
        Me.tsbPrefEstSearch.Text = "Pref/Est Code Online Search"
        '
        'frmTranshipmentMovementDeclaration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(874, 706)
        Me.Controls.Add(Me.statStripInPayment)
        Me.Controls.Add(Me.tabTranshipmentMovement)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.tsInPayment)
        Me.Controls.Add(Me.mnuTranshipmentMovement)
        Me.MainMenuStrip = Me.mnuTranshipmentMovement
        Me.MaximizeBox = False
        Me.Name = "frmTranshipmentMovementDeclaration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Transhipment Movement - Declaration"
        Me.mnuTranshipmentMovement.ResumeLayout(False)
        Me.mnuTranshipmentMovement.PerformLayout()
        Me.tsInPayment.ResumeLayout(False)
        Me.tsInPayment.PerformLayout()
        Me.tabTranshipmentMovement.ResumeLayout(False)
        Me.tpgHeader.ResumeLayout(False)
        Me.tpgCargo.ResumeLayout(False)
        Me.tpgTransport.ResumeLayout(False)
        Me.tabTransport.ResumeLayout(False)
        Me.tpgInwardTransport.ResumeLayout(False)
        Me.tpgOutwardTransport.ResumeLayout(False)
        Me.tpgParty.ResumeLayout(False)
        Me.tabParty.ResumeLayout(False)
        Me.tpgDeclarantParties.ResumeLayout(False)
        Me.tpgInCarrierParties.ResumeLayout(False)
        Me.tpgFreightForwarderParties.ResumeLayout(False)
        Me.tpgOutwardCarrierParties.ResumeLayout(False)
        Me.tpgHandlingAgentParties.ResumeLayout(False)
        Me.tpgDocuments.ResumeLayout(False)
        Me.tpgItems.ResumeLayout(False)
        Me.tabItem.ResumeLayout(False)
        Me.tpgItemTab1.ResumeLayout(False)
        Me.tpgItemTab2.ResumeLayout(False)
        Me.tpgItemTab3.ResumeLayout(False)
        Me.tpgItemTab4.ResumeLayout(False)
        Me.tpgItemTab5.ResumeLayout(False)
        Me.tpgSummary.ResumeLayout(False)
        Me.statStripInPayment.ResumeLayout(False)
        Me.statStripInPayment.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
