Partial Class frmInPaymentDeclaration
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmInPaymentDeclaration))
        Me.mnuInPayment = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HSCodeOnlineSearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CompanyUENOnlineSearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TradeExchangeOnlineSearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsInPayment = New System.Windows.Forms.ToolStrip()
        Me.tsbtnSave = New System.Windows.Forms.ToolStripButton()
        Me.tsbtnExit = New System.Windows.Forms.ToolStripButton()
        Me.tsbTradeExchange = New System.Windows.Forms.ToolStripButton()
        Me.tsbUEN = New System.Windows.Forms.ToolStripButton()
        Me.tspHSCode = New System.Windows.Forms.ToolStripButton()
        Me.tspStrategicGoods = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbPrefEstSearch = New System.Windows.Forms.ToolStripButton()
        Me.ilToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption()
        Me.tabInPayment = New System.Windows.Forms.TabControl()
        Me.tpgHeader = New System.Windows.Forms.TabPage()
        Me.Header031 = New CalnoRix.Windows.Control.QuareVel.Header03()
        Me.Header021 = New CalnoRix.Windows.Control.QuareVel.Header02()
        Me.Header011 = New CalnoRix.Windows.Control.QuareVel.Header01()
        Me.tpgCargo = New System.Windows.Forms.TabPage()
        Me.Cargo02A1 = New CalnoRix.Windows.Control.QuareVel.Cargo02A()
        Me.Cargo01A1 = New CalnoRix.Windows.Control.QuareVel.Cargo01A()
        Me.Container1 = New CalnoRix.Windows.Control.QuareVel.Container()
        Me.tpgTransport = New System.Windows.Forms.TabPage()
        Me.InTransport01A1 = New CalnoRix.Windows.Control.QuareVel.InTransport01A()
        Me.InTransport021 = New CalnoRix.Windows.Control.QuareVel.InTransport02()
        Me.InTransport011 = New CalnoRix.Windows.Control.QuareVel.InTransport01()
        Me.tpgParty = New System.Windows.Forms.TabPage()
        Me.tabParty = New System.Windows.Forms.TabControl()
        Me.tpgDeclarantParties = New System.Windows.Forms.TabPage()
        Me.Party011 = New CalnoRix.Windows.Control.QuareVel.Party01()
        Me.tpgInCarrierParties = New System.Windows.Forms.TabPage()
        Me.Party031 = New CalnoRix.Windows.Control.QuareVel.Party03()
        Me.tpgFreightForwarderParties = New System.Windows.Forms.TabPage()
        Me.Party061 = New CalnoRix.Windows.Control.QuareVel.Party06()
        Me.iError = New System.Windows.Forms.ImageList(Me.components)
        Me.tpgDocuments = New System.Windows.Forms.TabPage()
        Me.Document011 = New CalnoRix.Windows.Control.QuareVel.Document01()
        Me.tpgInvoices = New System.Windows.Forms.TabPage()
        Me.tabInvoice = New System.Windows.Forms.TabControl()
        Me.tpgInvoiceGeneralInfo = New System.Windows.Forms.TabPage()
        Me.Invoice021 = New CalnoRix.Windows.Control.QuareVel.Invoice02()
        Me.Invoice011 = New CalnoRix.Windows.Control.QuareVel.Invoice01()
        Me.tpgCharges = New System.Windows.Forms.TabPage()
        Me.Invoice03A1 = New CalnoRix.Windows.Control.QuareVel.Invoice03A()
        Me.InvoiceList1 = New CalnoRix.Windows.Control.QuareVel.InvoiceList()
        Me.tpgItems = New System.Windows.Forms.TabPage()
        Me.tabItem = New System.Windows.Forms.TabControl()
        Me.tpgItemTab1 = New System.Windows.Forms.TabPage()
        Me.Item01B1 = New CalnoRix.Windows.Control.QuareVel.Item01B()
        Me.Item031 = New CalnoRix.Windows.Control.QuareVel.Item03()
        Me.tpgItemTab2 = New System.Windows.Forms.TabPage()
        Me.Item04A1 = New CalnoRix.Windows.Control.QuareVel.Item04A()
        Me.tpgItemTab3 = New System.Windows.Forms.TabPage()
        Me.Item091 = New CalnoRix.Windows.Control.QuareVel.Item09()
        Me.Item071 = New CalnoRix.Windows.Control.QuareVel.Item07()
        Me.tpgItemTab4 = New System.Windows.Forms.TabPage()
        Me.Item051 = New CalnoRix.Windows.Control.QuareVel.Item05()
        Me.tpgItemTab5 = New System.Windows.Forms.TabPage()
        Me.CalnoRixCalculator1 = New CalnoRix.Windows.Control.QuareVel.CalnoRixCalculator()
        Me.Item061 = New CalnoRix.Windows.Control.QuareVel.Item06()
        Me.ItemList1 = New CalnoRix.Windows.Control.QuareVel.ItemList()
        Me.tpgSummary = New System.Windows.Forms.TabPage()
        Me.Summary021 = New CalnoRix.Windows.Control.QuareVel.Summary02()
        Me.Remarks011 = New CalnoRix.Windows.Control.QuareVel.Remarks01()
        Me.Summary011 = New CalnoRix.Windows.Control.QuareVel.Summary01()
        Me.statStripInPayment = New System.Windows.Forms.StatusStrip()
        Me.tsStatusCRNumber = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusUserID = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusMailboxID = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusDateFormat = New System.Windows.Forms.ToolStripStatusLabel()
        Me.mnuInPayment.SuspendLayout()
        Me.tsInPayment.SuspendLayout()
        Me.tabInPayment.SuspendLayout()
        Me.tpgHeader.SuspendLayout()
        Me.tpgCargo.SuspendLayout()
        Me.tpgTransport.SuspendLayout()
        Me.tpgParty.SuspendLayout()
        Me.tabParty.SuspendLayout()
        Me.tpgDeclarantParties.SuspendLayout()
        Me.tpgInCarrierParties.SuspendLayout()
        Me.tpgFreightForwarderParties.SuspendLayout()
        Me.tpgDocuments.SuspendLayout()
        Me.tpgInvoices.SuspendLayout()
        Me.tabInvoice.SuspendLayout()
        Me.tpgInvoiceGeneralInfo.SuspendLayout()
        Me.tpgCharges.SuspendLayout()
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
        'mnuInPayment
        '
        Me.mnuInPayment.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.mnuInPayment.Location = New System.Drawing.Point(0, 0)
        Me.mnuInPayment.Name = "mnuInPayment"
        Me.mnuInPayment.Size = New System.Drawing.Size(874, 24)
        Me.mnuInPayment.TabIndex = 0
        Me.mnuInPayment.Text = "MenuStrip1"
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
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HSCodeOnlineSearchToolStripMenuItem, Me.CompanyUENOnlineSearchToolStripMenuItem, Me.TradeExchangeOnlineSearchToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(40, 20)
        Me.HelpToolStripMenuItem.Text = "Help"
        '
        'HSCodeOnlineSearchToolStripMenuItem
        '
        Me.HSCodeOnlineSearchToolStripMenuItem.Image = Global.QuareVel.InPayment.My.Resources.Resources.find_16
        Me.HSCodeOnlineSearchToolStripMenuItem.Name = "HSCodeOnlineSearchToolStripMenuItem"
        Me.HSCodeOnlineSearchToolStripMenuItem.Size = New System.Drawing.Size(230, 22)
        Me.HSCodeOnlineSearchToolStripMenuItem.Text = "HS Code Online Search..."
        '
        'CompanyUENOnlineSearchToolStripMenuItem
        '
        Me.CompanyUENOnlineSearchToolStripMenuItem.Image = Global.QuareVel.InPayment.My.Resources.Resources.find_16
        Me.CompanyUENOnlineSearchToolStripMenuItem.Name = "CompanyUENOnlineSearchToolStripMenuItem"
        Me.CompanyUENOnlineSearchToolStripMenuItem.Size = New System.Drawing.Size(230, 22)
        Me.CompanyUENOnlineSearchToolStripMenuItem.Text = "Company UEN online Search..."
        '
        'TradeExchangeOnlineSearchToolStripMenuItem
        '
        Me.TradeExchangeOnlineSearchToolStripMenuItem.Image = Global.QuareVel.InPayment.My.Resources.Resources.find_16
        Me.TradeExchangeOnlineSearchToolStripMenuItem.Name = "TradeExchangeOnlineSearchToolStripMenuItem"
        Me.TradeExchangeOnlineSearchToolStripMenuItem.Size = New System.Drawing.Size(230, 22)
        Me.TradeExchangeOnlineSearchToolStripMenuItem.Text = "NTP Online Search..."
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
        Me.tsbTradeExchange.Image = Global.QuareVel.InPayment.My.Resources.Resources.find_16
        Me.tsbTradeExchange.Name = "tsbTradeExchange"
        Me.tsbTradeExchange.Size = New System.Drawing.Size(171, 22)
        Me.tsbTradeExchange.Text = "NTP Online Search"
        '
        'tsbUEN
        '
        Me.tsbUEN.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbUEN.Image = Global.QuareVel.InPayment.My.Resources.Resources.find_16
        Me.tsbUEN.Name = "tsbUEN"
        Me.tsbUEN.Size = New System.Drawing.Size(119, 22)
        Me.tsbUEN.Text = "UEN Online Search "
        '
        'tspHSCode
        '
        Me.tspHSCode.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tspHSCode.Image = Global.QuareVel.InPayment.My.Resources.Resources.find_16
        Me.tspHSCode.Name = "tspHSCode"
        Me.tspHSCode.Size = New System.Drawing.Size(137, 22)
        Me.tspHSCode.Text = "HS Code Online Search"
        '
        'tspStrategicGoods
        '
        Me.tspStrategicGoods.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tspStrategicGoods.Image = Global.QuareVel.InPayment.My.Resources.Resources.find_16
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
        'tsbPrefEstSearch
        '
        Me.tsbPrefEstSearch.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbPrefEstSearch.Image = Global.QuareVel.InPayment.My.Resources.Resources.find_16
        Me.tsbPrefEstSearch.Name = "tsbPrefEstSearch"
        Me.tsbPrefEstSearch.Size = New System.Drawing.Size(163, 22)
        Me.tsbPrefEstSearch.Text = "Pref/Est Code Online Search"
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
        'tabInPayment
        '
        Me.tabInPayment.Controls.Add(Me.tpgHeader)
        Me.tabInPayment.Controls.Add(Me.tpgCargo)
        Me.tabInPayment.Controls.Add(Me.tpgTransport)
        Me.tabInPayment.Controls.Add(Me.tpgParty)
        Me.tabInPayment.Controls.Add(Me.tpgDocuments)
        Me.tabInPayment.Controls.Add(Me.tpgInvoices)
        Me.tabInPayment.Controls.Add(Me.tpgItems)
        Me.tabInPayment.Controls.Add(Me.tpgSummary)
        Me.tabInPayment.HotTrack = True
        Me.tabInPayment.ImageList = Me.iError
        Me.tabInPayment.Location = New System.Drawing.Point(9, 52)
        Me.tabInPayment.Name = "tabInPayment"
        Me.tabInPayment.SelectedIndex = 0
        Me.tabInPayment.Size = New System.Drawing.Size(865, 629)
        Me.tabInPayment.TabIndex = 3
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
        Me.Header031.Location = New System.Drawing.Point(4, 219)
        Me.Header031.Name = "Header031"
        Me.Header031.PermitCustomsProcedureCodes = Nothing
        Me.Header031.PermitCustomsProcessingCodes = Nothing
        Me.Header031.Size = New System.Drawing.Size(852, 352)
        Me.Header031.TabIndex = 2
        '
        'Header021
        '
        Me.Header021.ActiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Header021.ActiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Header021.BackColor = System.Drawing.Color.LightBlue
        Me.Header021.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Header021.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Header021.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Header021.Location = New System.Drawing.Point(6, 124)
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
        Me.Header011.Size = New System.Drawing.Size(810, 112)
        Me.Header011.TabIndex = 0
        Me.Header011.UpdateType = Nothing
        '
        'tpgCargo
        '
        Me.tpgCargo.BackColor = System.Drawing.Color.White
        Me.tpgCargo.Controls.Add(Me.Cargo02A1)
        Me.tpgCargo.Controls.Add(Me.Cargo01A1)
        Me.tpgCargo.Controls.Add(Me.Container1)
        Me.tpgCargo.Location = New System.Drawing.Point(4, 23)
        Me.tpgCargo.Name = "tpgCargo"
        Me.tpgCargo.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgCargo.Size = New System.Drawing.Size(857, 602)
        Me.tpgCargo.TabIndex = 1
        Me.tpgCargo.Text = "Cargo   "
        Me.tpgCargo.UseVisualStyleBackColor = True
        '
        'Cargo02A1
        '
        Me.Cargo02A1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Cargo02A1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Cargo02A1.BackColor = System.Drawing.Color.LightBlue
        Me.Cargo02A1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Cargo02A1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Cargo02A1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Cargo02A1.Location = New System.Drawing.Point(6, 274)
        Me.Cargo02A1.Name = "Cargo02A1"
        Me.Cargo02A1.PermitCargo = Nothing
        Me.Cargo02A1.PermitHeader = Nothing
        Me.Cargo02A1.Size = New System.Drawing.Size(810, 98)
        Me.Cargo02A1.TabIndex = 2
        '
        'Cargo01A1
        '
        Me.Cargo01A1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Cargo01A1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Cargo01A1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Cargo01A1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Cargo01A1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Cargo01A1.Location = New System.Drawing.Point(6, 6)
        Me.Cargo01A1.Name = "Cargo01A1"
        Me.Cargo01A1.PermitCargo = Nothing
        Me.Cargo01A1.Size = New System.Drawing.Size(810, 262)
        Me.Cargo01A1.TabIndex = 1
        '
        'Container1
        '
        Me.Container1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Container1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Container1.BackColor = System.Drawing.Color.LightBlue
        Me.Container1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Container1.InactiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Container1.InactiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Container1.Location = New System.Drawing.Point(6, 378)
        Me.Container1.Name = "Container1"
        Me.Container1.PermitContainers = Nothing
        Me.Container1.PermitHeader = Nothing
        Me.Container1.Size = New System.Drawing.Size(810, 219)
        Me.Container1.TabIndex = 3
        '
        'tpgTransport
        '
        Me.tpgTransport.BackColor = System.Drawing.Color.White
        Me.tpgTransport.Controls.Add(Me.InTransport01A1)
        Me.tpgTransport.Controls.Add(Me.InTransport021)
        Me.tpgTransport.Controls.Add(Me.InTransport011)
        Me.tpgTransport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tpgTransport.Location = New System.Drawing.Point(4, 23)
        Me.tpgTransport.Name = "tpgTransport"
        Me.tpgTransport.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgTransport.Size = New System.Drawing.Size(857, 602)
        Me.tpgTransport.TabIndex = 2
        Me.tpgTransport.Text = "Transport   "
        Me.tpgTransport.UseVisualStyleBackColor = True
        '
        'InTransport01A1
        '
        Me.InTransport01A1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InTransport01A1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.InTransport01A1.BackColor = System.Drawing.Color.LightBlue
        Me.InTransport01A1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InTransport01A1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InTransport01A1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.InTransport01A1.Location = New System.Drawing.Point(6, 156)
        Me.InTransport01A1.Name = "InTransport01A1"
        Me.InTransport01A1.PermitHeader = Nothing
        Me.InTransport01A1.PermitTransport = Nothing
        Me.InTransport01A1.Size = New System.Drawing.Size(810, 45)
        Me.InTransport01A1.TabIndex = 1
        '
        'InTransport021
        '
        Me.InTransport021.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InTransport021.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.InTransport021.BackColor = System.Drawing.Color.LightBlue
        Me.InTransport021.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InTransport021.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InTransport021.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.InTransport021.Location = New System.Drawing.Point(6, 204)
        Me.InTransport021.Name = "InTransport021"
        Me.InTransport021.PermitTransport = Nothing
        Me.InTransport021.Size = New System.Drawing.Size(810, 46)
        Me.InTransport021.TabIndex = 2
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
        Me.InTransport011.Size = New System.Drawing.Size(810, 147)
        Me.InTransport011.TabIndex = 0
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
        Me.tabParty.ImageList = Me.iError
        Me.tabParty.Location = New System.Drawing.Point(6, 6)
        Me.tabParty.Name = "tabParty"
        Me.tabParty.SelectedIndex = 0
        Me.tabParty.Size = New System.Drawing.Size(845, 428)
        Me.tabParty.TabIndex = 0
        '
        'tpgDeclarantParties
        '
        Me.tpgDeclarantParties.BackColor = System.Drawing.Color.White
        Me.tpgDeclarantParties.Controls.Add(Me.Party011)
        Me.tpgDeclarantParties.Location = New System.Drawing.Point(4, 23)
        Me.tpgDeclarantParties.Name = "tpgDeclarantParties"
        Me.tpgDeclarantParties.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgDeclarantParties.Size = New System.Drawing.Size(837, 401)
        Me.tpgDeclarantParties.TabIndex = 0
        Me.tpgDeclarantParties.Text = "Declarant/Declaring Agent"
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
        Me.tpgInCarrierParties.Controls.Add(Me.Party031)
        Me.tpgInCarrierParties.Location = New System.Drawing.Point(4, 23)
        Me.tpgInCarrierParties.Name = "tpgInCarrierParties"
        Me.tpgInCarrierParties.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgInCarrierParties.Size = New System.Drawing.Size(837, 401)
        Me.tpgInCarrierParties.TabIndex = 1
        Me.tpgInCarrierParties.Text = "Inward Carrier/Importer/Claimant"
        '
        'Party031
        '
        Me.Party031.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Party031.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Party031.BackColor = System.Drawing.Color.LightBlue
        Me.Party031.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Party031.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Party031.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Party031.Location = New System.Drawing.Point(6, 6)
        Me.Party031.Name = "Party031"
        Me.Party031.PermitHeader = Nothing
        Me.Party031.PermitParties = Nothing
        Me.Party031.PermitTransports = Nothing
        Me.Party031.Size = New System.Drawing.Size(810, 300)
        Me.Party031.TabIndex = 0
        '
        'tpgFreightForwarderParties
        '
        Me.tpgFreightForwarderParties.BackColor = System.Drawing.Color.White
        Me.tpgFreightForwarderParties.Controls.Add(Me.Party061)
        Me.tpgFreightForwarderParties.Location = New System.Drawing.Point(4, 23)
        Me.tpgFreightForwarderParties.Name = "tpgFreightForwarderParties"
        Me.tpgFreightForwarderParties.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgFreightForwarderParties.Size = New System.Drawing.Size(837, 401)
        Me.tpgFreightForwarderParties.TabIndex = 2
        Me.tpgFreightForwarderParties.Text = "Freight Forwarder"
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
        Me.Party061.Size = New System.Drawing.Size(810, 118)
        Me.Party061.TabIndex = 0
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
        Me.Document011.Location = New System.Drawing.Point(1, 5)
        Me.Document011.Name = "Document011"
        Me.Document011.PermitHeader = Nothing
        Me.Document011.PermitLicences = Nothing
        Me.Document011.PermitSupportDocRefs = Nothing
        Me.Document011.Size = New System.Drawing.Size(661, 480)
        Me.Document011.TabIndex = 0
        '
        'tpgInvoices
        '
        Me.tpgInvoices.BackColor = System.Drawing.Color.White
        Me.tpgInvoices.Controls.Add(Me.tabInvoice)
        Me.tpgInvoices.Controls.Add(Me.InvoiceList1)
        Me.tpgInvoices.Location = New System.Drawing.Point(4, 23)
        Me.tpgInvoices.Name = "tpgInvoices"
        Me.tpgInvoices.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgInvoices.Size = New System.Drawing.Size(857, 602)
        Me.tpgInvoices.TabIndex = 5
        Me.tpgInvoices.Text = "Invoices   "
        Me.tpgInvoices.UseVisualStyleBackColor = True
        '
        'tabInvoice
        '
        Me.tabInvoice.Controls.Add(Me.tpgInvoiceGeneralInfo)
        Me.tabInvoice.Controls.Add(Me.tpgCharges)
        Me.tabInvoice.ImageList = Me.iError
        Me.tabInvoice.Location = New System.Drawing.Point(6, 145)
        Me.tabInvoice.Name = "tabInvoice"
        Me.tabInvoice.SelectedIndex = 0
        Me.tabInvoice.Size = New System.Drawing.Size(845, 435)
        Me.tabInvoice.TabIndex = 1
        '
        'tpgInvoiceGeneralInfo
        '
        Me.tpgInvoiceGeneralInfo.BackColor = System.Drawing.Color.White
        Me.tpgInvoiceGeneralInfo.Controls.Add(Me.Invoice021)
        Me.tpgInvoiceGeneralInfo.Controls.Add(Me.Invoice011)
        Me.tpgInvoiceGeneralInfo.Location = New System.Drawing.Point(4, 23)
        Me.tpgInvoiceGeneralInfo.Name = "tpgInvoiceGeneralInfo"
        Me.tpgInvoiceGeneralInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgInvoiceGeneralInfo.Size = New System.Drawing.Size(837, 408)
        Me.tpgInvoiceGeneralInfo.TabIndex = 0
        Me.tpgInvoiceGeneralInfo.Text = "General Info"
        '
        'Invoice021
        '
        Me.Invoice021.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Invoice021.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Invoice021.BackColor = System.Drawing.Color.LightBlue
        Me.Invoice021.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Invoice021.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Invoice021.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Invoice021.InvoicesBindingSource = Nothing
        Me.Invoice021.Location = New System.Drawing.Point(6, 6)
        Me.Invoice021.Name = "Invoice021"
        Me.Invoice021.PermitCargo = Nothing
        Me.Invoice021.PermitCurrentInvoice = Nothing
        Me.Invoice021.PermitHeader = Nothing
        Me.Invoice021.Size = New System.Drawing.Size(810, 28)
        Me.Invoice021.TabIndex = 1
        '
        'Invoice011
        '
        Me.Invoice011.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Invoice011.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Invoice011.BackColor = System.Drawing.Color.LightBlue
        Me.Invoice011.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Invoice011.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Invoice011.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Invoice011.Location = New System.Drawing.Point(6, 37)
        Me.Invoice011.Name = "Invoice011"
        Me.Invoice011.PermitCurrentInvoice = Nothing
        Me.Invoice011.PermitHeader = Nothing
        Me.Invoice011.Size = New System.Drawing.Size(810, 305)
        Me.Invoice011.TabIndex = 1
        '
        'tpgCharges
        '
        Me.tpgCharges.BackColor = System.Drawing.Color.White
        Me.tpgCharges.Controls.Add(Me.Invoice03A1)
        Me.tpgCharges.Location = New System.Drawing.Point(4, 23)
        Me.tpgCharges.Name = "tpgCharges"
        Me.tpgCharges.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgCharges.Size = New System.Drawing.Size(837, 408)
        Me.tpgCharges.TabIndex = 1
        Me.tpgCharges.Text = "Invoice Details"
        '
        'Invoice03A1
        '
        Me.Invoice03A1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Invoice03A1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Invoice03A1.BackColor = System.Drawing.Color.LightBlue
        Me.Invoice03A1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Invoice03A1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Invoice03A1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Invoice03A1.InvoicesBindingSource = Nothing
        Me.Invoice03A1.Location = New System.Drawing.Point(6, 6)
        Me.Invoice03A1.Name = "Invoice03A1"
        Me.Invoice03A1.PermitCurrentInvoice = Nothing
        Me.Invoice03A1.Size = New System.Drawing.Size(825, 406)
        Me.Invoice03A1.TabIndex = 2
        '
        'InvoiceList1
        '
        Me.InvoiceList1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InvoiceList1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.InvoiceList1.BackColor = System.Drawing.Color.LightBlue
        Me.InvoiceList1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.InvoiceList1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.InvoiceList1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.InvoiceList1.Location = New System.Drawing.Point(6, 6)
        Me.InvoiceList1.Name = "InvoiceList1"
        Me.InvoiceList1.PermitBindingSourceInvoices = Nothing
        Me.InvoiceList1.Size = New System.Drawing.Size(838, 142)
        Me.InvoiceList1.TabIndex = 0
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
        Me.tabItem.Location = New System.Drawing.Point(6, 207)
        Me.tabItem.Name = "tabItem"
        Me.tabItem.SelectedIndex = 0
        Me.tabItem.Size = New System.Drawing.Size(845, 391)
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
        Me.tpgItemTab1.Size = New System.Drawing.Size(837, 364)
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
        Me.Item01B1.Size = New System.Drawing.Size(828, 278)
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
        Me.Item031.Location = New System.Drawing.Point(3, 288)
        Me.Item031.Name = "Item031"
        Me.Item031.PermitCurrentItem = Nothing
        Me.Item031.Size = New System.Drawing.Size(828, 70)
        Me.Item031.TabIndex = 1
        '
        'tpgItemTab2
        '
        Me.tpgItemTab2.BackColor = System.Drawing.Color.White
        Me.tpgItemTab2.Controls.Add(Me.Item04A1)
        Me.tpgItemTab2.Location = New System.Drawing.Point(4, 23)
        Me.tpgItemTab2.Name = "tpgItemTab2"
        Me.tpgItemTab2.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgItemTab2.Size = New System.Drawing.Size(837, 364)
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
        Me.Item04A1.Size = New System.Drawing.Size(820, 352)
        Me.Item04A1.TabIndex = 0
        '
        'tpgItemTab3
        '
        Me.tpgItemTab3.BackColor = System.Drawing.Color.White
        Me.tpgItemTab3.Controls.Add(Me.Item091)
        Me.tpgItemTab3.Controls.Add(Me.Item071)
        Me.tpgItemTab3.Location = New System.Drawing.Point(4, 23)
        Me.tpgItemTab3.Name = "tpgItemTab3"
        Me.tpgItemTab3.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgItemTab3.Size = New System.Drawing.Size(837, 364)
        Me.tpgItemTab3.TabIndex = 4
        Me.tpgItemTab3.Text = "Vehicle Info"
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
        Me.Item091.Location = New System.Drawing.Point(3, 76)
        Me.Item091.Name = "Item091"
        Me.Item091.Size = New System.Drawing.Size(810, 72)
        Me.Item091.TabIndex = 1
        Me.Item091.Visible = False
        '
        'Item071
        '
        Me.Item071.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Item071.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Item071.BackColor = System.Drawing.Color.LightBlue
        Me.Item071.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Item071.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Item071.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Item071.ItemsBindingSource = Nothing
        Me.Item071.Location = New System.Drawing.Point(3, 3)
        Me.Item071.Name = "Item071"
        Me.Item071.PermitCurrentItem = Nothing
        Me.Item071.Size = New System.Drawing.Size(810, 68)
        Me.Item071.TabIndex = 0
        '
        'tpgItemTab4
        '
        Me.tpgItemTab4.BackColor = System.Drawing.Color.White
        Me.tpgItemTab4.Controls.Add(Me.Item051)
        Me.tpgItemTab4.Location = New System.Drawing.Point(4, 23)
        Me.tpgItemTab4.Name = "tpgItemTab4"
        Me.tpgItemTab4.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgItemTab4.Size = New System.Drawing.Size(837, 364)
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
        Me.tpgItemTab5.Controls.Add(Me.CalnoRixCalculator1)
        Me.tpgItemTab5.Controls.Add(Me.Item061)
        Me.tpgItemTab5.Location = New System.Drawing.Point(4, 23)
        Me.tpgItemTab5.Name = "tpgItemTab5"
        Me.tpgItemTab5.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgItemTab5.Size = New System.Drawing.Size(837, 364)
        Me.tpgItemTab5.TabIndex = 3
        Me.tpgItemTab5.Text = "Invoice Info/Tariff"
        '
        'CalnoRixCalculator1
        '
        Me.CalnoRixCalculator1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.CalnoRixCalculator1.InactiveGradientHighColor = System.Drawing.SystemColors.Control
        Me.CalnoRixCalculator1.InactiveGradientLowColor = System.Drawing.SystemColors.Control
        Me.CalnoRixCalculator1.Location = New System.Drawing.Point(3, 184)
        Me.CalnoRixCalculator1.Name = "CalnoRixCalculator1"
        Me.CalnoRixCalculator1.Size = New System.Drawing.Size(810, 176)
        Me.CalnoRixCalculator1.TabIndex = 1
        Me.CalnoRixCalculator1.UnitPriceAmount = Nothing
        Me.CalnoRixCalculator1.UnitPriceUOM = Nothing
        Me.CalnoRixCalculator1.Visible = False
        '
        'Item061
        '
        Me.Item061.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Item061.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Item061.BackColor = System.Drawing.Color.LightBlue
        Me.Item061.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Item061.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Item061.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Item061.ItemsBindingSource = Nothing
        Me.Item061.Location = New System.Drawing.Point(3, 3)
        Me.Item061.Name = "Item061"
        Me.Item061.PermitCurrentItem = Nothing
        Me.Item061.Size = New System.Drawing.Size(810, 177)
        Me.Item061.TabIndex = 0
        '
        'ItemList1
        '
        Me.ItemList1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ItemList1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.ItemList1.BackColor = System.Drawing.Color.LightBlue
        Me.ItemList1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ItemList1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ItemList1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.ItemList1.ItemTotalNetWeightKGM = 0R
        Me.ItemList1.ItemTotalNetWeightTNE = 0R
        Me.ItemList1.Location = New System.Drawing.Point(6, 6)
        Me.ItemList1.Name = "ItemList1"
        Me.ItemList1.PermitBindingSourceItems = Nothing
        Me.ItemList1.PermitCargo = Nothing
        Me.ItemList1.PermitHeader = Nothing
        Me.ItemList1.PermitItems = Nothing
        Me.ItemList1.Size = New System.Drawing.Size(841, 196)
        Me.ItemList1.TabIndex = 0
        '
        'tpgSummary
        '
        Me.tpgSummary.BackColor = System.Drawing.Color.White
        Me.tpgSummary.Controls.Add(Me.Summary021)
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
        'Summary021
        '
        Me.Summary021.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Summary021.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Summary021.BackColor = System.Drawing.Color.LightBlue
        Me.Summary021.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Summary021.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Summary021.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Summary021.Location = New System.Drawing.Point(6, 177)
        Me.Summary021.Name = "Summary021"
        Me.Summary021.PermitCargo = Nothing
        Me.Summary021.PermitItems = Nothing
        Me.Summary021.PermitSummary = Nothing
        Me.Summary021.Size = New System.Drawing.Size(810, 95)
        Me.Summary021.TabIndex = 3
        '
        'Remarks011
        '
        Me.Remarks011.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Remarks011.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Remarks011.BackColor = System.Drawing.Color.LightBlue
        Me.Remarks011.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Remarks011.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Remarks011.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Remarks011.Location = New System.Drawing.Point(6, 279)
        Me.Remarks011.Name = "Remarks011"
        Me.Remarks011.PermitHeaderRemarks = Nothing
        Me.Remarks011.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Remarks011.Size = New System.Drawing.Size(810, 315)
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
        Me.Summary011.Size = New System.Drawing.Size(810, 165)
        Me.Summary011.SupplierManufacterNameStateInfo = False
        Me.Summary011.TabIndex = 0
        Me.Summary011.TotalNetWeightKGMInfo = 0R
        Me.Summary011.TotalNetWeightTNEInfo = 0R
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
        'frmInPaymentDeclaration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(874, 706)
        Me.Controls.Add(Me.statStripInPayment)
        Me.Controls.Add(Me.tabInPayment)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.tsInPayment)
        Me.Controls.Add(Me.mnuInPayment)
        Me.MainMenuStrip = Me.mnuInPayment
        Me.MaximizeBox = False
        Me.Name = "frmInPaymentDeclaration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "In Payment - Declaration"
        Me.mnuInPayment.ResumeLayout(False)
        Me.mnuInPayment.PerformLayout()
        Me.tsInPayment.ResumeLayout(False)
        Me.tsInPayment.PerformLayout()
        Me.tabInPayment.ResumeLayout(False)
        Me.tpgHeader.ResumeLayout(False)
        Me.tpgCargo.ResumeLayout(False)
        Me.tpgTransport.ResumeLayout(False)
        Me.tpgParty.ResumeLayout(False)
        Me.tabParty.ResumeLayout(False)
        Me.tpgDeclarantParties.ResumeLayout(False)
        Me.tpgInCarrierParties.ResumeLayout(False)
        Me.tpgFreightForwarderParties.ResumeLayout(False)
        Me.tpgDocuments.ResumeLayout(False)
        Me.tpgInvoices.ResumeLayout(False)
        Me.tabInvoice.ResumeLayout(False)
        Me.tpgInvoiceGeneralInfo.ResumeLayout(False)
        Me.tpgCharges.ResumeLayout(False)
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
End Class
