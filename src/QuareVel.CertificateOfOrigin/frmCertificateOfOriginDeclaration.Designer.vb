Partial Class frmCertificateOfOriginDeclaration
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCertificateOfOriginDeclaration))
        Me.mnuCertificateOfOrigin = New System.Windows.Forms.MenuStrip
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Separator1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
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
        Me.tsbPrefEstSearch = New System.Windows.Forms.ToolStripButton
        Me.ilToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.tabCertificateOfOrigin = New System.Windows.Forms.TabControl
        Me.tpgHeader = New System.Windows.Forms.TabPage
        Me.Header02A1 = New CalnoRix.Windows.Control.QuareVel.Header02A
        Me.Header01A1 = New CalnoRix.Windows.Control.QuareVel.Header01A
        Me.tpgCertificate = New System.Windows.Forms.TabPage
        Me.Certificate01A1 = New CalnoRix.Windows.Control.QuareVel.Certificate01A
        Me.Certificate051 = New CalnoRix.Windows.Control.QuareVel.Certificate05
        Me.Certificate041 = New CalnoRix.Windows.Control.QuareVel.Certificate04
        Me.Certificate021 = New CalnoRix.Windows.Control.QuareVel.Certificate02
        Me.Certificate031 = New CalnoRix.Windows.Control.QuareVel.Certificate03
        Me.tpgTransport = New System.Windows.Forms.TabPage
        Me.OutTransport01B1 = New CalnoRix.Windows.Control.QuareVel.OutTransport01B
        Me.OutTransport04A1 = New CalnoRix.Windows.Control.QuareVel.OutTransport04A
        Me.OutTransport02A1 = New CalnoRix.Windows.Control.QuareVel.OutTransport02A
        Me.OutTransport01A1 = New CalnoRix.Windows.Control.QuareVel.OutTransport01A
        Me.tpgParty = New System.Windows.Forms.TabPage
        Me.tabParty = New System.Windows.Forms.TabControl
        Me.tpgDeclarantParties = New System.Windows.Forms.TabPage
        Me.Party011 = New CalnoRix.Windows.Control.QuareVel.Party01
        Me.tpgOutwardCarrierParties = New System.Windows.Forms.TabPage
        Me.Party02D1 = New CalnoRix.Windows.Control.QuareVel.Party02D
        Me.tpgFreightForwarderParties = New System.Windows.Forms.TabPage
        Me.Party061 = New CalnoRix.Windows.Control.QuareVel.Party06
        Me.tpgManufacturerParties = New System.Windows.Forms.TabPage
        Me.Party041 = New CalnoRix.Windows.Control.QuareVel.Party04
        Me.iError = New System.Windows.Forms.ImageList(Me.components)
        Me.tpgDocuments = New System.Windows.Forms.TabPage
        Me.Document01A1 = New CalnoRix.Windows.Control.QuareVel.Document01A
        Me.tpgItems = New System.Windows.Forms.TabPage
        Me.tabItem = New System.Windows.Forms.TabControl
        Me.tpgItemTab1 = New System.Windows.Forms.TabPage
        Me.Item01B1 = New CalnoRix.Windows.Control.QuareVel.Item01B
        Me.tpgItemTab2 = New System.Windows.Forms.TabPage
        Me.CalnoRixCalculator1 = New CalnoRix.Windows.Control.QuareVel.CalnoRixCalculator
        Me.Item021 = New CalnoRix.Windows.Control.QuareVel.Item02
        Me.tpgItemTab3 = New System.Windows.Forms.TabPage
        Me.Item121 = New CalnoRix.Windows.Control.QuareVel.Item12
        Me.Item111 = New CalnoRix.Windows.Control.QuareVel.Item11
        Me.Item101 = New CalnoRix.Windows.Control.QuareVel.Item10
        Me.ItemList1 = New CalnoRix.Windows.Control.QuareVel.ItemList
        Me.tpgSummary = New System.Windows.Forms.TabPage
        Me.Summary01A1 = New CalnoRix.Windows.Control.QuareVel.Summary01A
        Me.Remarks011 = New CalnoRix.Windows.Control.QuareVel.Remarks01A
        Me.statStripInPayment = New System.Windows.Forms.StatusStrip
        Me.tsStatusCRNumber = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusUserID = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusMailboxID = New System.Windows.Forms.ToolStripStatusLabel
        Me.tsStatusDateFormat = New System.Windows.Forms.ToolStripStatusLabel
        Me.mnuCertificateOfOrigin.SuspendLayout()
        Me.tsInPayment.SuspendLayout()
        Me.tabCertificateOfOrigin.SuspendLayout()
        Me.tpgHeader.SuspendLayout()
        Me.tpgCertificate.SuspendLayout()
        Me.tpgTransport.SuspendLayout()
        Me.tpgParty.SuspendLayout()
        Me.tabParty.SuspendLayout()
        Me.tpgDeclarantParties.SuspendLayout()
        Me.tpgOutwardCarrierParties.SuspendLayout()
        Me.tpgFreightForwarderParties.SuspendLayout()
        Me.tpgManufacturerParties.SuspendLayout()
        Me.tpgDocuments.SuspendLayout()
        Me.tpgItems.SuspendLayout()
        Me.tabItem.SuspendLayout()
        Me.tpgItemTab1.SuspendLayout()
        Me.tpgItemTab2.SuspendLayout()
        Me.tpgItemTab3.SuspendLayout()
        Me.tpgSummary.SuspendLayout()
        Me.statStripInPayment.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuCertificateOfOrigin
        '
        Me.mnuCertificateOfOrigin.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.mnuCertificateOfOrigin.Location = New System.Drawing.Point(0, 0)
        Me.mnuCertificateOfOrigin.Name = "mnuCertificateOfOrigin"
        Me.mnuCertificateOfOrigin.Size = New System.Drawing.Size(874, 24)
        Me.mnuCertificateOfOrigin.TabIndex = 0
        Me.mnuCertificateOfOrigin.Text = "MenuStrip1"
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
        Me.SaveToolStripMenuItem.Image = My.Resources.Resources.save_16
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
        Me.HSCodeOnlineSearchToolStripMenuItem.Image = My.Resources.Resources.find_16
        Me.HSCodeOnlineSearchToolStripMenuItem.Name = "HSCodeOnlineSearchToolStripMenuItem"
        Me.HSCodeOnlineSearchToolStripMenuItem.Size = New System.Drawing.Size(230, 22)
        Me.HSCodeOnlineSearchToolStripMenuItem.Text = "HS Code Online Search..."
        '
        'CompanyUENOnlineSearchToolStripMenuItem
        '
        Me.CompanyUENOnlineSearchToolStripMenuItem.Image = My.Resources.Resources.find_161
        Me.CompanyUENOnlineSearchToolStripMenuItem.Name = "CompanyUENOnlineSearchToolStripMenuItem"
        Me.CompanyUENOnlineSearchToolStripMenuItem.Size = New System.Drawing.Size(230, 22)
        Me.CompanyUENOnlineSearchToolStripMenuItem.Text = "Company UEN Online Search..."
        '
        'TradeExchangeOnlineSearchToolStripMenuItem
        '
        Me.TradeExchangeOnlineSearchToolStripMenuItem.Image = My.Resources.Resources.find_16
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
        Me.tsbtnSave.Image = My.Resources.Resources.save_16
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
        Me.tsbTradeExchange.Image = My.Resources.Resources.find_16
        Me.tsbTradeExchange.Name = "tsbTradeExchange"
        Me.tsbTradeExchange.Size = New System.Drawing.Size(171, 22)
        Me.tsbTradeExchange.Text = "NTP Online Search"
        '
        'tsbUEN
        '
        Me.tsbUEN.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsbUEN.Image = My.Resources.Resources.find_16
        Me.tsbUEN.Name = "tsbUEN"
        Me.tsbUEN.Size = New System.Drawing.Size(119, 22)
        Me.tsbUEN.Text = "UEN Online Search "
        '
        'tspHSCode
        '
        Me.tspHSCode.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tspHSCode.Image = My.Resources.Resources.find_16
        Me.tspHSCode.Name = "tspHSCode"
        Me.tspHSCode.Size = New System.Drawing.Size(137, 22)
        Me.tspHSCode.Text = "HS Code Online Search"
        '
        'tspStrategicGoods
        '
        Me.tspStrategicGoods.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tspStrategicGoods.Image = My.Resources.Resources.find_16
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
        Me.tsbPrefEstSearch.Image = My.Resources.Resources.find_16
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
        'tabCertificateOfOrigin
        '
        Me.tabCertificateOfOrigin.Controls.Add(Me.tpgHeader)
        Me.tabCertificateOfOrigin.Controls.Add(Me.tpgCertificate)
        Me.tabCertificateOfOrigin.Controls.Add(Me.tpgTransport)
        Me.tabCertificateOfOrigin.Controls.Add(Me.tpgParty)
        Me.tabCertificateOfOrigin.Controls.Add(Me.tpgDocuments)
        Me.tabCertificateOfOrigin.Controls.Add(Me.tpgItems)
        Me.tabCertificateOfOrigin.Controls.Add(Me.tpgSummary)
        Me.tabCertificateOfOrigin.HotTrack = True
        Me.tabCertificateOfOrigin.ImageList = Me.iError
        Me.tabCertificateOfOrigin.Location = New System.Drawing.Point(9, 52)
        Me.tabCertificateOfOrigin.Name = "tabCertificateOfOrigin"
        Me.tabCertificateOfOrigin.SelectedIndex = 0
        Me.tabCertificateOfOrigin.Size = New System.Drawing.Size(865, 629)
        Me.tabCertificateOfOrigin.TabIndex = 3
        '
        'tpgHeader
        '
        Me.tpgHeader.BackColor = System.Drawing.Color.White
        Me.tpgHeader.Controls.Add(Me.Header02A1)
        Me.tpgHeader.Controls.Add(Me.Header01A1)
        Me.tpgHeader.Location = New System.Drawing.Point(4, 23)
        Me.tpgHeader.Name = "tpgHeader"
        Me.tpgHeader.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgHeader.Size = New System.Drawing.Size(857, 602)
        Me.tpgHeader.TabIndex = 0
        Me.tpgHeader.Text = "Header   "
        Me.tpgHeader.UseVisualStyleBackColor = True
        '
        'Header02A1
        '
        Me.Header02A1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Header02A1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Header02A1.BackColor = System.Drawing.Color.LightBlue
        Me.Header02A1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Header02A1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Header02A1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Header02A1.Location = New System.Drawing.Point(3, 102)
        Me.Header02A1.Name = "Header02A1"
        Me.Header02A1.Size = New System.Drawing.Size(810, 45)
        Me.Header02A1.TabIndex = 1
        '
        'Header01A1
        '
        Me.Header01A1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Header01A1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Header01A1.BackColor = System.Drawing.Color.Transparent
        Me.Header01A1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Header01A1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Header01A1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Header01A1.Location = New System.Drawing.Point(3, 6)
        Me.Header01A1.Name = "Header01A1"
        Me.Header01A1.PermitCargo = Nothing
        Me.Header01A1.PermitCertificate = Nothing
        Me.Header01A1.PermitHeader = Nothing
        Me.Header01A1.Size = New System.Drawing.Size(810, 90)
        Me.Header01A1.TabIndex = 0
        '
        'tpgCertificate
        '
        Me.tpgCertificate.BackColor = System.Drawing.Color.White
        Me.tpgCertificate.Controls.Add(Me.Certificate01A1)
        Me.tpgCertificate.Controls.Add(Me.Certificate051)
        Me.tpgCertificate.Controls.Add(Me.Certificate041)
        Me.tpgCertificate.Controls.Add(Me.Certificate021)
        Me.tpgCertificate.Controls.Add(Me.Certificate031)
        Me.tpgCertificate.Location = New System.Drawing.Point(4, 23)
        Me.tpgCertificate.Name = "tpgCertificate"
        Me.tpgCertificate.Size = New System.Drawing.Size(857, 602)
        Me.tpgCertificate.TabIndex = 8
        Me.tpgCertificate.Text = "Certificate   "
        Me.tpgCertificate.UseVisualStyleBackColor = True
        '
        'Certificate01A1
        '
        Me.Certificate01A1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Certificate01A1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Certificate01A1.BackColor = System.Drawing.Color.LightBlue
        Me.Certificate01A1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Certificate01A1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Certificate01A1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Certificate01A1.Location = New System.Drawing.Point(3, 3)
        Me.Certificate01A1.Name = "Certificate01A1"
        Me.Certificate01A1.PermitCertificate = Nothing
        Me.Certificate01A1.Size = New System.Drawing.Size(810, 50)
        Me.Certificate01A1.TabIndex = 6
        '
        'Certificate051
        '
        Me.Certificate051.ActiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Certificate051.ActiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Certificate051.BackColor = System.Drawing.Color.LightBlue
        Me.Certificate051.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Certificate051.InactiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Certificate051.InactiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Certificate051.Location = New System.Drawing.Point(3, 378)
        Me.Certificate051.Name = "Certificate051"
        Me.Certificate051.PermitCertificateDetailsOthers = Nothing
        Me.Certificate051.Size = New System.Drawing.Size(810, 158)
        Me.Certificate051.TabIndex = 5
        '
        'Certificate041
        '
        Me.Certificate041.ActiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Certificate041.ActiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Certificate041.BackColor = System.Drawing.Color.LightBlue
        Me.Certificate041.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Certificate041.InactiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Certificate041.InactiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Certificate041.Location = New System.Drawing.Point(3, 214)
        Me.Certificate041.Name = "Certificate041"
        Me.Certificate041.PermitCertificateDetailsOthers = Nothing
        Me.Certificate041.Size = New System.Drawing.Size(810, 158)
        Me.Certificate041.TabIndex = 4
        '
        'Certificate021
        '
        Me.Certificate021.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Certificate021.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Certificate021.BackColor = System.Drawing.Color.LightBlue
        Me.Certificate021.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Certificate021.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Certificate021.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Certificate021.Location = New System.Drawing.Point(3, 59)
        Me.Certificate021.Name = "Certificate021"
        Me.Certificate021.PermitCertificateDetails1 = Nothing
        Me.Certificate021.Size = New System.Drawing.Size(810, 97)
        Me.Certificate021.TabIndex = 3
        '
        'Certificate031
        '
        Me.Certificate031.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Certificate031.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Certificate031.BackColor = System.Drawing.Color.LightBlue
        Me.Certificate031.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Certificate031.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Certificate031.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Certificate031.Location = New System.Drawing.Point(3, 162)
        Me.Certificate031.Name = "Certificate031"
        Me.Certificate031.PermitCertificate = Nothing
        Me.Certificate031.PermitHeader = Nothing
        Me.Certificate031.Size = New System.Drawing.Size(810, 46)
        Me.Certificate031.TabIndex = 2
        '
        'tpgTransport
        '
        Me.tpgTransport.BackColor = System.Drawing.Color.White
        Me.tpgTransport.Controls.Add(Me.OutTransport01B1)
        Me.tpgTransport.Controls.Add(Me.OutTransport04A1)
        Me.tpgTransport.Controls.Add(Me.OutTransport02A1)
        Me.tpgTransport.Controls.Add(Me.OutTransport01A1)
        Me.tpgTransport.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tpgTransport.Location = New System.Drawing.Point(4, 23)
        Me.tpgTransport.Name = "tpgTransport"
        Me.tpgTransport.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgTransport.Size = New System.Drawing.Size(857, 602)
        Me.tpgTransport.TabIndex = 2
        Me.tpgTransport.Text = "Transport   "
        Me.tpgTransport.UseVisualStyleBackColor = True
        '
        'OutTransport01B1
        '
        Me.OutTransport01B1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.OutTransport01B1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.OutTransport01B1.BackColor = System.Drawing.Color.LightBlue
        Me.OutTransport01B1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.OutTransport01B1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.OutTransport01B1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.OutTransport01B1.Location = New System.Drawing.Point(3, 98)
        Me.OutTransport01B1.Name = "OutTransport01B1"
        Me.OutTransport01B1.PermitTransport = Nothing
        Me.OutTransport01B1.Size = New System.Drawing.Size(810, 43)
        Me.OutTransport01B1.TabIndex = 3
        '
        'OutTransport04A1
        '
        Me.OutTransport04A1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.OutTransport04A1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.OutTransport04A1.BackColor = System.Drawing.Color.LightBlue
        Me.OutTransport04A1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.OutTransport04A1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.OutTransport04A1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.OutTransport04A1.Location = New System.Drawing.Point(3, 147)
        Me.OutTransport04A1.Name = "OutTransport04A1"
        Me.OutTransport04A1.PermitTransport = Nothing
        Me.OutTransport04A1.Size = New System.Drawing.Size(810, 45)
        Me.OutTransport04A1.TabIndex = 2
        '
        'OutTransport02A1
        '
        Me.OutTransport02A1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.OutTransport02A1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.OutTransport02A1.BackColor = System.Drawing.Color.LightBlue
        Me.OutTransport02A1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.OutTransport02A1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.OutTransport02A1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.OutTransport02A1.Location = New System.Drawing.Point(3, 198)
        Me.OutTransport02A1.Name = "OutTransport02A1"
        Me.OutTransport02A1.PermitTransport = Nothing
        Me.OutTransport02A1.Size = New System.Drawing.Size(810, 47)
        Me.OutTransport02A1.TabIndex = 1
        '
        'OutTransport01A1
        '
        Me.OutTransport01A1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.OutTransport01A1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.OutTransport01A1.BackColor = System.Drawing.Color.LightBlue
        Me.OutTransport01A1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.OutTransport01A1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.OutTransport01A1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.OutTransport01A1.Location = New System.Drawing.Point(3, 3)
        Me.OutTransport01A1.Name = "OutTransport01A1"
        Me.OutTransport01A1.PermitTransport = Nothing
        Me.OutTransport01A1.Size = New System.Drawing.Size(810, 89)
        Me.OutTransport01A1.TabIndex = 0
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
        Me.tpgParty.Text = "Party  "
        Me.tpgParty.UseVisualStyleBackColor = True
        '
        'tabParty
        '
        Me.tabParty.Controls.Add(Me.tpgDeclarantParties)
        Me.tabParty.Controls.Add(Me.tpgOutwardCarrierParties)
        Me.tabParty.Controls.Add(Me.tpgFreightForwarderParties)
        Me.tabParty.Controls.Add(Me.tpgManufacturerParties)
        Me.tabParty.ImageList = Me.iError
        Me.tabParty.Location = New System.Drawing.Point(6, 6)
        Me.tabParty.Name = "tabParty"
        Me.tabParty.SelectedIndex = 0
        Me.tabParty.Size = New System.Drawing.Size(845, 593)
        Me.tabParty.TabIndex = 0
        '
        'tpgDeclarantParties
        '
        Me.tpgDeclarantParties.BackColor = System.Drawing.Color.White
        Me.tpgDeclarantParties.Controls.Add(Me.Party011)
        Me.tpgDeclarantParties.Location = New System.Drawing.Point(4, 23)
        Me.tpgDeclarantParties.Name = "tpgDeclarantParties"
        Me.tpgDeclarantParties.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgDeclarantParties.Size = New System.Drawing.Size(837, 566)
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
        'tpgOutwardCarrierParties
        '
        Me.tpgOutwardCarrierParties.Controls.Add(Me.Party02D1)
        Me.tpgOutwardCarrierParties.Location = New System.Drawing.Point(4, 23)
        Me.tpgOutwardCarrierParties.Name = "tpgOutwardCarrierParties"
        Me.tpgOutwardCarrierParties.Size = New System.Drawing.Size(837, 566)
        Me.tpgOutwardCarrierParties.TabIndex = 3
        Me.tpgOutwardCarrierParties.Text = "Outward Carrier/Exporter/Consignee"
        Me.tpgOutwardCarrierParties.UseVisualStyleBackColor = True
        '
        'Party02D1
        '
        Me.Party02D1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Party02D1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Party02D1.BackColor = System.Drawing.Color.LightBlue
        Me.Party02D1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Party02D1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Party02D1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Party02D1.Location = New System.Drawing.Point(3, 3)
        Me.Party02D1.Name = "Party02D1"
        Me.Party02D1.Size = New System.Drawing.Size(810, 325)
        Me.Party02D1.TabIndex = 0
        '
        'tpgFreightForwarderParties
        '
        Me.tpgFreightForwarderParties.BackColor = System.Drawing.Color.White
        Me.tpgFreightForwarderParties.Controls.Add(Me.Party061)
        Me.tpgFreightForwarderParties.Location = New System.Drawing.Point(4, 23)
        Me.tpgFreightForwarderParties.Name = "tpgFreightForwarderParties"
        Me.tpgFreightForwarderParties.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgFreightForwarderParties.Size = New System.Drawing.Size(837, 566)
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
        Me.Party061.Size = New System.Drawing.Size(810, 118)
        Me.Party061.TabIndex = 0
        '
        'tpgManufacturerParties
        '
        Me.tpgManufacturerParties.Controls.Add(Me.Party041)
        Me.tpgManufacturerParties.Location = New System.Drawing.Point(4, 23)
        Me.tpgManufacturerParties.Name = "tpgManufacturerParties"
        Me.tpgManufacturerParties.Size = New System.Drawing.Size(837, 566)
        Me.tpgManufacturerParties.TabIndex = 4
        Me.tpgManufacturerParties.Text = "Manufacturer"
        Me.tpgManufacturerParties.UseVisualStyleBackColor = True
        '
        'Party041
        '
        Me.Party041.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Party041.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Party041.BackColor = System.Drawing.Color.LightBlue
        Me.Party041.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Party041.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Party041.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Party041.Location = New System.Drawing.Point(0, 3)
        Me.Party041.Name = "Party041"
        Me.Party041.PermitHeader = Nothing
        Me.Party041.PermitParties = Nothing
        Me.Party041.Size = New System.Drawing.Size(810, 250)
        Me.Party041.TabIndex = 0
        '
        'iError
        '
        Me.iError.ImageStream = CType(resources.GetObject("iError.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iError.TransparentColor = System.Drawing.Color.Transparent
        Me.iError.Images.SetKeyName(0, "")
        '
        'tpgDocuments
        '
        Me.tpgDocuments.BackColor = System.Drawing.Color.White
        Me.tpgDocuments.Controls.Add(Me.Document01A1)
        Me.tpgDocuments.Location = New System.Drawing.Point(4, 23)
        Me.tpgDocuments.Name = "tpgDocuments"
        Me.tpgDocuments.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgDocuments.Size = New System.Drawing.Size(857, 602)
        Me.tpgDocuments.TabIndex = 4
        Me.tpgDocuments.Text = "Documents   "
        Me.tpgDocuments.UseVisualStyleBackColor = True
        '
        'Document01A1
        '
        Me.Document01A1.ActiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Document01A1.ActiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Document01A1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Document01A1.InactiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Document01A1.InactiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Document01A1.Location = New System.Drawing.Point(6, 6)
        Me.Document01A1.Name = "Document01A1"
        Me.Document01A1.PermitHeader = Nothing
        Me.Document01A1.PermitSupportDocRefs = Nothing
        Me.Document01A1.Size = New System.Drawing.Size(832, 260)
        Me.Document01A1.TabIndex = 0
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
        Me.tabItem.ImageList = Me.iError
        Me.tabItem.Location = New System.Drawing.Point(12, 215)
        Me.tabItem.Name = "tabItem"
        Me.tabItem.SelectedIndex = 0
        Me.tabItem.Size = New System.Drawing.Size(845, 384)
        Me.tabItem.TabIndex = 1
        '
        'tpgItemTab1
        '
        Me.tpgItemTab1.BackColor = System.Drawing.Color.White
        Me.tpgItemTab1.Controls.Add(Me.Item01B1)
        Me.tpgItemTab1.Location = New System.Drawing.Point(4, 23)
        Me.tpgItemTab1.Name = "tpgItemTab1"
        Me.tpgItemTab1.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgItemTab1.Size = New System.Drawing.Size(837, 357)
        Me.tpgItemTab1.TabIndex = 0
        Me.tpgItemTab1.Text = "General Info"
        Me.tpgItemTab1.UseVisualStyleBackColor = True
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
        Me.Item01B1.Location = New System.Drawing.Point(3, 6)
        Me.Item01B1.Name = "Item01B1"
        Me.Item01B1.PermitCurrentItem = Nothing
        Me.Item01B1.PermitHeader = Nothing
        Me.Item01B1.Size = New System.Drawing.Size(817, 280)
        Me.Item01B1.TabIndex = 0
        '
        'tpgItemTab2
        '
        Me.tpgItemTab2.BackColor = System.Drawing.Color.White
        Me.tpgItemTab2.Controls.Add(Me.CalnoRixCalculator1)
        Me.tpgItemTab2.Controls.Add(Me.Item021)
        Me.tpgItemTab2.Location = New System.Drawing.Point(4, 23)
        Me.tpgItemTab2.Name = "tpgItemTab2"
        Me.tpgItemTab2.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgItemTab2.Size = New System.Drawing.Size(837, 357)
        Me.tpgItemTab2.TabIndex = 3
        Me.tpgItemTab2.Text = "Tariff"
        Me.tpgItemTab2.UseVisualStyleBackColor = True
        '
        'CalnoRixCalculator1
        '
        Me.CalnoRixCalculator1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.CalnoRixCalculator1.InactiveGradientHighColor = System.Drawing.SystemColors.Control
        Me.CalnoRixCalculator1.InactiveGradientLowColor = System.Drawing.SystemColors.Control
        Me.CalnoRixCalculator1.Location = New System.Drawing.Point(6, 54)
        Me.CalnoRixCalculator1.Name = "CalnoRixCalculator1"
        Me.CalnoRixCalculator1.Size = New System.Drawing.Size(810, 177)
        Me.CalnoRixCalculator1.TabIndex = 1
        Me.CalnoRixCalculator1.UnitPriceAmount = Nothing
        Me.CalnoRixCalculator1.UnitPriceUOM = Nothing
        Me.CalnoRixCalculator1.Visible = False
        '
        'Item021
        '
        Me.Item021.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Item021.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Item021.BackColor = System.Drawing.Color.LightBlue
        Me.Item021.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Item021.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Item021.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Item021.ItemsBindingSource = Nothing
        Me.Item021.Location = New System.Drawing.Point(6, 6)
        Me.Item021.Name = "Item021"
        Me.Item021.PermitCurrentItem = Nothing
        Me.Item021.Size = New System.Drawing.Size(810, 42)
        Me.Item021.TabIndex = 0
        '
        'tpgItemTab3
        '
        Me.tpgItemTab3.BackColor = System.Drawing.Color.White
        Me.tpgItemTab3.Controls.Add(Me.Item121)
        Me.tpgItemTab3.Controls.Add(Me.Item111)
        Me.tpgItemTab3.Controls.Add(Me.Item101)
        Me.tpgItemTab3.Location = New System.Drawing.Point(4, 23)
        Me.tpgItemTab3.Name = "tpgItemTab3"
        Me.tpgItemTab3.Size = New System.Drawing.Size(837, 357)
        Me.tpgItemTab3.TabIndex = 4
        Me.tpgItemTab3.Text = "Certificate"
        Me.tpgItemTab3.UseVisualStyleBackColor = True
        '
        'Item121
        '
        Me.Item121.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Item121.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Item121.BackColor = System.Drawing.Color.LightBlue
        Me.Item121.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Item121.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Item121.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Item121.ItemsBindingSource = Nothing
        Me.Item121.Location = New System.Drawing.Point(3, 192)
        Me.Item121.Name = "Item121"
        Me.Item121.PermitCurrentItem = Nothing
        Me.Item121.Size = New System.Drawing.Size(810, 162)
        Me.Item121.TabIndex = 8
        '
        'Item111
        '
        Me.Item111.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Item111.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Item111.BackColor = System.Drawing.Color.LightBlue
        Me.Item111.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Item111.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Item111.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Item111.Location = New System.Drawing.Point(3, 55)
        Me.Item111.Name = "Item111"
        Me.Item111.PermitCurrentItem = Nothing
        Me.Item111.Size = New System.Drawing.Size(810, 131)
        Me.Item111.TabIndex = 7
        '
        'Item101
        '
        Me.Item101.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Item101.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Item101.BackColor = System.Drawing.Color.LightBlue
        Me.Item101.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Item101.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Item101.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Item101.ItemsBindingSource = Nothing
        Me.Item101.Location = New System.Drawing.Point(3, 3)
        Me.Item101.Name = "Item101"
        Me.Item101.PermitCurrentItem = Nothing
        Me.Item101.Size = New System.Drawing.Size(810, 46)
        Me.Item101.TabIndex = 6
        '
        'ItemList1
        '
        Me.ItemList1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ItemList1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.ItemList1.BackColor = System.Drawing.Color.LightBlue
        Me.ItemList1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.ItemList1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.ItemList1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.ItemList1.ItemTotalNetWeightKGM = 0
        Me.ItemList1.ItemTotalNetWeightTNE = 0
        Me.ItemList1.Location = New System.Drawing.Point(6, 6)
        Me.ItemList1.Name = "ItemList1"
        Me.ItemList1.PermitBindingSourceItems = Nothing
        Me.ItemList1.PermitCargo = Nothing
        Me.ItemList1.PermitHeader = Nothing
        Me.ItemList1.PermitItems = Nothing
        Me.ItemList1.Size = New System.Drawing.Size(843, 205)
        Me.ItemList1.TabIndex = 0
        '
        'tpgSummary
        '
        Me.tpgSummary.BackColor = System.Drawing.Color.White
        Me.tpgSummary.Controls.Add(Me.Summary01A1)
        Me.tpgSummary.Controls.Add(Me.Remarks011)
        Me.tpgSummary.Location = New System.Drawing.Point(4, 23)
        Me.tpgSummary.Name = "tpgSummary"
        Me.tpgSummary.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgSummary.Size = New System.Drawing.Size(857, 602)
        Me.tpgSummary.TabIndex = 7
        Me.tpgSummary.Text = "Summary   "
        Me.tpgSummary.UseVisualStyleBackColor = True
        '
        'Summary01A1
        '
        Me.Summary01A1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Summary01A1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Summary01A1.BackColor = System.Drawing.Color.LightBlue
        Me.Summary01A1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Summary01A1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Summary01A1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Summary01A1.Location = New System.Drawing.Point(3, 3)
        Me.Summary01A1.Name = "Summary01A1"
        Me.Summary01A1.PermitHeader = Nothing
        Me.Summary01A1.PermitItems = Nothing
        Me.Summary01A1.PermitSummary = Nothing
        Me.Summary01A1.Size = New System.Drawing.Size(810, 112)
        Me.Summary01A1.TabIndex = 3
        '
        'Remarks011
        '
        Me.Remarks011.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Remarks011.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Remarks011.BackColor = System.Drawing.Color.LightBlue
        Me.Remarks011.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Remarks011.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Remarks011.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Remarks011.Location = New System.Drawing.Point(3, 123)
        Me.Remarks011.Name = "Remarks011"
        Me.Remarks011.PermitHeaderRemarks = Nothing
        Me.Remarks011.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Remarks011.Size = New System.Drawing.Size(810, 200)
        Me.Remarks011.TabIndex = 2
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
        'frmCertificateOfOriginDeclaration
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(874, 706)
        Me.Controls.Add(Me.statStripInPayment)
        Me.Controls.Add(Me.tabCertificateOfOrigin)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.tsInPayment)
        Me.Controls.Add(Me.mnuCertificateOfOrigin)
        Me.MainMenuStrip = Me.mnuCertificateOfOrigin
        Me.MaximizeBox = False
        Me.Name = "frmCertificateOfOriginDeclaration"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Certificate Of Origin - Declaration"
        Me.mnuCertificateOfOrigin.ResumeLayout(False)
        Me.mnuCertificateOfOrigin.PerformLayout()
        Me.tsInPayment.ResumeLayout(False)
        Me.tsInPayment.PerformLayout()
        Me.tabCertificateOfOrigin.ResumeLayout(False)
        Me.tpgHeader.ResumeLayout(False)
        Me.tpgCertificate.ResumeLayout(False)
        Me.tpgTransport.ResumeLayout(False)
        Me.tpgParty.ResumeLayout(False)
        Me.tabParty.ResumeLayout(False)
        Me.tpgDeclarantParties.ResumeLayout(False)
        Me.tpgOutwardCarrierParties.ResumeLayout(False)
        Me.tpgFreightForwarderParties.ResumeLayout(False)
        Me.tpgManufacturerParties.ResumeLayout(False)
        Me.tpgDocuments.ResumeLayout(False)
        Me.tpgItems.ResumeLayout(False)
        Me.tabItem.ResumeLayout(False)
        Me.tpgItemTab1.ResumeLayout(False)
        Me.tpgItemTab2.ResumeLayout(False)
        Me.tpgItemTab3.ResumeLayout(False)
        Me.tpgSummary.ResumeLayout(False)
        Me.statStripInPayment.ResumeLayout(False)
        Me.statStripInPayment.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
