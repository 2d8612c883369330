Partial Class frmOutwardUpdate
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmOutwardUpdate))
        Me.mnuOutward = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Separator1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StrategicCodeOnlineSearchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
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
        Me.ilToolbar = New System.Windows.Forms.ImageList(Me.components)
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption()
        Me.tabOutwardUpdate = New System.Windows.Forms.TabControl()
        Me.tpgAmendment = New System.Windows.Forms.TabPage()
        Me.Update101 = New CalnoRix.Windows.Control.QuareVel.Update10()
        Me.Update081 = New CalnoRix.Windows.Control.QuareVel.Update08()
        Me.Update071 = New CalnoRix.Windows.Control.QuareVel.Update07()
        Me.tpgHeader = New System.Windows.Forms.TabPage()
        Me.Header031 = New CalnoRix.Windows.Control.QuareVel.Header03()
        Me.Header021 = New CalnoRix.Windows.Control.QuareVel.Header02()
        Me.Header011 = New CalnoRix.Windows.Control.QuareVel.Header01()
        Me.tpgCertificate = New System.Windows.Forms.TabPage()
        Me.Certificate021 = New CalnoRix.Windows.Control.QuareVel.Certificate02()
        Me.Certificate051 = New CalnoRix.Windows.Control.QuareVel.Certificate05()
        Me.Certificate041 = New CalnoRix.Windows.Control.QuareVel.Certificate04()
        Me.Certificate031 = New CalnoRix.Windows.Control.QuareVel.Certificate03()
        Me.Certificate011 = New CalnoRix.Windows.Control.QuareVel.Certificate01()
        Me.tpgCargo = New System.Windows.Forms.TabPage()
        Me.Cargo011 = New CalnoRix.Windows.Control.QuareVel.Cargo01()
        Me.Container1 = New CalnoRix.Windows.Control.QuareVel.Container()
        Me.tpgTransport = New System.Windows.Forms.TabPage()
        Me.tabTransport = New System.Windows.Forms.TabControl()
        Me.tpgInwardTransport = New System.Windows.Forms.TabPage()
        Me.InTransport01A1 = New CalnoRix.Windows.Control.QuareVel.InTransport01A()
        Me.InTransport021 = New CalnoRix.Windows.Control.QuareVel.InTransport02()
        Me.InTransport011 = New CalnoRix.Windows.Control.QuareVel.InTransport01()
        Me.tpgOutwardTransport = New System.Windows.Forms.TabPage()
        Me.OutTransport01B1 = New CalnoRix.Windows.Control.QuareVel.OutTransport01B()
        Me.OutTransport041 = New CalnoRix.Windows.Control.QuareVel.OutTransport04()
        Me.OutTransport031 = New CalnoRix.Windows.Control.QuareVel.OutTransport03()
        Me.OutTransport021 = New CalnoRix.Windows.Control.QuareVel.OutTransport02()
        Me.OutTransport011 = New CalnoRix.Windows.Control.QuareVel.OutTransport01()
        Me.tpgParty = New System.Windows.Forms.TabPage()
        Me.tabParty = New System.Windows.Forms.TabControl()
        Me.tpgDeclarantParties = New System.Windows.Forms.TabPage()
        Me.Party011 = New CalnoRix.Windows.Control.QuareVel.Party01()
        Me.tpgInCarrierParties = New System.Windows.Forms.TabPage()
        Me.Party03A1 = New CalnoRix.Windows.Control.QuareVel.Party03A()
        Me.tpgFreightForwarderParties = New System.Windows.Forms.TabPage()
        Me.Party061 = New CalnoRix.Windows.Control.QuareVel.Party06()
        Me.tpgOutwardCarrierParties = New System.Windows.Forms.TabPage()
        Me.Party02C1 = New CalnoRix.Windows.Control.QuareVel.Party02C()
        Me.tpgManufacturerParties = New System.Windows.Forms.TabPage()
        Me.Party041 = New CalnoRix.Windows.Control.QuareVel.Party04()
        Me.iError = New System.Windows.Forms.ImageList(Me.components)
        Me.tpgDocuments = New System.Windows.Forms.TabPage()
        Me.Document011 = New CalnoRix.Windows.Control.QuareVel.Document01()
        Me.tpgItems = New System.Windows.Forms.TabPage()
        Me.tabItem = New System.Windows.Forms.TabControl()
        Me.tpgItemTab1 = New System.Windows.Forms.TabPage()
        Me.Item01B1 = New CalnoRix.Windows.Control.QuareVel.Item01B()
        Me.Item031 = New CalnoRix.Windows.Control.QuareVel.Item03()
        Me.tpgItemTab2 = New System.Windows.Forms.TabPage()
        Me.Item04A1 = New CalnoRix.Windows.Control.QuareVel.Item04A()
        Me.tpgItemTab3 = New System.Windows.Forms.TabPage()
        Me.Item071 = New CalnoRix.Windows.Control.QuareVel.Item07()
        Me.tpgItemTab4 = New System.Windows.Forms.TabPage()
        Me.Item051 = New CalnoRix.Windows.Control.QuareVel.Item05()
        Me.tpgItemTab5 = New System.Windows.Forms.TabPage()
        Me.Item06C1 = New CalnoRix.Windows.Control.QuareVel.Item06C()
        Me.CalnoRixCalculator1 = New CalnoRix.Windows.Control.QuareVel.CalnoRixCalculator()
        Me.tpgItemTab6 = New System.Windows.Forms.TabPage()
        Me.Item121 = New CalnoRix.Windows.Control.QuareVel.Item12()
        Me.Item111 = New CalnoRix.Windows.Control.QuareVel.Item11()
        Me.Item101 = New CalnoRix.Windows.Control.QuareVel.Item10()
        Me.ItemList1 = New CalnoRix.Windows.Control.QuareVel.ItemList()
        Me.tpgSummary = New System.Windows.Forms.TabPage()
        Me.Remarks011 = New CalnoRix.Windows.Control.QuareVel.Remarks01()
        Me.Summary011 = New CalnoRix.Windows.Control.QuareVel.Summary01()
        Me.statStripInPayment = New System.Windows.Forms.StatusStrip()
        Me.tsStatusCRNumber = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusUserID = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusMailboxID = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsStatusDateFormat = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tsbPrefEstSearch = New System.Windows.Forms.ToolStripButton()
        Me.mnuOutward.SuspendLayout()
        Me.tsInPayment.SuspendLayout()
        Me.tabOutwardUpdate.SuspendLayout()
        Me.tpgAmendment.SuspendLayout()
        Me.tpgHeader.SuspendLayout()
        Me.tpgCertificate.SuspendLayout()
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
        Me.tpgManufacturerParties.SuspendLayout()
        Me.tpgDocuments.SuspendLayout()
        Me.tpgItems.SuspendLayout()
        Me.tabItem.SuspendLayout()
        Me.tpgItemTab1.SuspendLayout()
        Me.tpgItemTab2.SuspendLayout()
        Me.tpgItemTab3.SuspendLayout()
        Me.tpgItemTab4.SuspendLayout()
        Me.tpgItemTab5.SuspendLayout()
        Me.tpgItemTab6.SuspendLayout()
        Me.tpgSummary.SuspendLayout()
        Me.statStripInPayment.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuOutward
        '
        Me.mnuOutward.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.mnuOutward.Location = New System.Drawing.Point(0, 0)
        Me.mnuOutward.Name = "mnuOutward"
        Me.mnuOutward.Size = New System.Drawing.Size(874, 24)
        Me.mnuOutward.TabIndex = 0
        Me.mnuOutward.Text = "MenuStrip1"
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
        Me.StrategicCodeOnlineSearchToolStripMenuItem.Image = My.Resources.Resources.find_16
        Me.StrategicCodeOnlineSearchToolStripMenuItem.Name = "StrategicCodeOnlineSearchToolStripMenuItem"
        Me.StrategicCodeOnlineSearchToolStripMenuItem.Size = New System.Drawing.Size(230, 22)
        Me.StrategicCodeOnlineSearchToolStripMenuItem.Text = "Strategic Code Online Search"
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
        Me.CompanyUENOnlineSearchToolStripMenuItem.Image = My.Resources.Resources.find_16
        Me.CompanyUENOnlineSearchToolStripMenuItem.Name = "CompanyUENOnlineSearchToolStripMenuItem"
        Me.CompanyUENOnlineSearchToolStripMenuItem.Size = New System.Drawing.Size(230, 22)
        Me.CompanyUENOnlineSearchToolStripMenuItem.Text = "Company UEN Online Search..."
        '
        'TradeExchangeOnlineSearchToolStripMenuItem
        '
        Me.TradeExchangeOnlineSearchToolStripMenuItem.Image = My.Resources.Resources.find_16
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
        Me.tsbTradeExchange.Image = My.Resources.Resources.find_16
        Me.tsbTradeExchange.Name = "tsbTradeExchange"
        Me.tsbTradeExchange.Size = New System.Drawing.Size(171, 22)
        Me.tsbTradeExchange.Text = "TradeExchange Online Search"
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
        'tabOutwardUpdate
        '
        Me.tabOutwardUpdate.Controls.Add(Me.tpgAmendment)
        Me.tabOutwardUpdate.Controls.Add(Me.tpgHeader)
        Me.tabOutwardUpdate.Controls.Add(Me.tpgCertificate)
        Me.tabOutwardUpdate.Controls.Add(Me.tpgCargo)
        Me.tabOutwardUpdate.Controls.Add(Me.tpgTransport)
        Me.tabOutwardUpdate.Controls.Add(Me.tpgParty)
        Me.tabOutwardUpdate.Controls.Add(Me.tpgDocuments)
        Me.tabOutwardUpdate.Controls.Add(Me.tpgItems)
        Me.tabOutwardUpdate.Controls.Add(Me.tpgSummary)
        Me.tabOutwardUpdate.HotTrack = True
        Me.tabOutwardUpdate.ImageList = Me.iError
        Me.tabOutwardUpdate.Location = New System.Drawing.Point(9, 52)
        Me.tabOutwardUpdate.Name = "tabOutwardUpdate"
        Me.tabOutwardUpdate.SelectedIndex = 0
        Me.tabOutwardUpdate.Size = New System.Drawing.Size(865, 629)
        Me.tabOutwardUpdate.TabIndex = 3
        '
        'tpgAmendment
        '
        Me.tpgAmendment.BackColor = System.Drawing.Color.White
        Me.tpgAmendment.Controls.Add(Me.Update101)
        Me.tpgAmendment.Controls.Add(Me.Update081)
        Me.tpgAmendment.Controls.Add(Me.Update071)
        Me.tpgAmendment.Location = New System.Drawing.Point(4, 23)
        Me.tpgAmendment.Name = "tpgAmendment"
        Me.tpgAmendment.Size = New System.Drawing.Size(857, 602)
        Me.tpgAmendment.TabIndex = 9
        Me.tpgAmendment.Text = "Amendment  "
        Me.tpgAmendment.UseVisualStyleBackColor = True
        '
        'Update101
        '
        Me.Update101.ActiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Update101.ActiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Update101.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Update101.InactiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Update101.InactiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Update101.Location = New System.Drawing.Point(3, 145)
        Me.Update101.Name = "Update101"
        Me.Update101.PermitAmendmentReasons = Nothing
        Me.Update101.Size = New System.Drawing.Size(810, 158)
        Me.Update101.TabIndex = 2
        '
        'Update081
        '
        Me.Update081.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Update081.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Update081.BackColor = System.Drawing.Color.LightBlue
        Me.Update081.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Update081.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Update081.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Update081.Location = New System.Drawing.Point(3, 98)
        Me.Update081.Name = "Update081"
        Me.Update081.Size = New System.Drawing.Size(810, 41)
        Me.Update081.TabIndex = 1
        '
        'Update071
        '
        Me.Update071.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Update071.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Update071.BackColor = System.Drawing.Color.LightBlue
        Me.Update071.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Update071.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Update071.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Update071.Location = New System.Drawing.Point(3, 3)
        Me.Update071.Name = "Update071"
        Me.Update071.Size = New System.Drawing.Size(810, 89)
        Me.Update071.TabIndex = 0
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
        Me.tpgHeader.Text = "Header  "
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
        Me.Header031.Location = New System.Drawing.Point(2, 225)
        Me.Header031.Name = "Header031"
        Me.Header031.PermitCustomsProcedureCodes = Nothing
        Me.Header031.PermitCustomsProcessingCodes = Nothing
        Me.Header031.Size = New System.Drawing.Size(851, 352)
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
        Me.Header021.Location = New System.Drawing.Point(6, 125)
        Me.Header021.Name = "Header021"
        Me.Header021.Size = New System.Drawing.Size(810, 94)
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
        Me.Header011.Size = New System.Drawing.Size(810, 113)
        Me.Header011.TabIndex = 0
        Me.Header011.UpdateType = Nothing
        '
        'tpgCertificate
        '
        Me.tpgCertificate.BackColor = System.Drawing.Color.White
        Me.tpgCertificate.Controls.Add(Me.Certificate021)
        Me.tpgCertificate.Controls.Add(Me.Certificate051)
        Me.tpgCertificate.Controls.Add(Me.Certificate041)
        Me.tpgCertificate.Controls.Add(Me.Certificate031)
        Me.tpgCertificate.Controls.Add(Me.Certificate011)
        Me.tpgCertificate.Location = New System.Drawing.Point(4, 23)
        Me.tpgCertificate.Name = "tpgCertificate"
        Me.tpgCertificate.Size = New System.Drawing.Size(857, 602)
        Me.tpgCertificate.TabIndex = 8
        Me.tpgCertificate.Text = "Certificate  "
        Me.tpgCertificate.UseVisualStyleBackColor = True
        '
        'Certificate021
        '
        Me.Certificate021.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Certificate021.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Certificate021.BackColor = System.Drawing.Color.LightBlue
        Me.Certificate021.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Certificate021.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Certificate021.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Certificate021.Location = New System.Drawing.Point(3, 84)
        Me.Certificate021.Name = "Certificate021"
        Me.Certificate021.PermitCertificateDetails1 = Nothing
        Me.Certificate021.Size = New System.Drawing.Size(810, 97)
        Me.Certificate021.TabIndex = 6
        '
        'Certificate051
        '
        Me.Certificate051.ActiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Certificate051.ActiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Certificate051.BackColor = System.Drawing.Color.LightBlue
        Me.Certificate051.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Certificate051.InactiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Certificate051.InactiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Certificate051.Location = New System.Drawing.Point(3, 403)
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
        Me.Certificate041.Location = New System.Drawing.Point(3, 239)
        Me.Certificate041.Name = "Certificate041"
        Me.Certificate041.PermitCertificateDetailsOthers = Nothing
        Me.Certificate041.Size = New System.Drawing.Size(810, 158)
        Me.Certificate041.TabIndex = 4
        '
        'Certificate031
        '
        Me.Certificate031.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Certificate031.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Certificate031.BackColor = System.Drawing.Color.LightBlue
        Me.Certificate031.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Certificate031.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Certificate031.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Certificate031.Location = New System.Drawing.Point(3, 187)
        Me.Certificate031.Name = "Certificate031"
        Me.Certificate031.PermitCertificate = Nothing
        Me.Certificate031.PermitHeader = Nothing
        Me.Certificate031.Size = New System.Drawing.Size(810, 46)
        Me.Certificate031.TabIndex = 2
        '
        'Certificate011
        '
        Me.Certificate011.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Certificate011.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Certificate011.BackColor = System.Drawing.Color.LightBlue
        Me.Certificate011.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Certificate011.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Certificate011.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Certificate011.Location = New System.Drawing.Point(3, 3)
        Me.Certificate011.Name = "Certificate011"
        Me.Certificate011.PermitCertificate = Nothing
        Me.Certificate011.Size = New System.Drawing.Size(810, 75)
        Me.Certificate011.TabIndex = 0
        '
        'tpgCargo
        '
        Me.tpgCargo.BackColor = System.Drawing.Color.White
        Me.tpgCargo.Controls.Add(Me.Cargo011)
        Me.tpgCargo.Controls.Add(Me.Container1)
        Me.tpgCargo.Location = New System.Drawing.Point(4, 23)
        Me.tpgCargo.Name = "tpgCargo"
        Me.tpgCargo.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgCargo.Size = New System.Drawing.Size(857, 602)
        Me.tpgCargo.TabIndex = 1
        Me.tpgCargo.Text = "Cargo  "
        Me.tpgCargo.UseVisualStyleBackColor = True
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
        Me.Container1.Location = New System.Drawing.Point(6, 344)
        Me.Container1.Name = "Container1"
        Me.Container1.PermitContainers = Nothing
        Me.Container1.PermitHeader = Nothing
        Me.Container1.Size = New System.Drawing.Size(810, 205)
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
        Me.tabTransport.Size = New System.Drawing.Size(843, 572)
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
        Me.tpgInwardTransport.Size = New System.Drawing.Size(835, 546)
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
        Me.InTransport01A1.Location = New System.Drawing.Point(6, 155)
        Me.InTransport01A1.Name = "InTransport01A1"
        Me.InTransport01A1.PermitHeader = Nothing
        Me.InTransport01A1.PermitTransport = Nothing
        Me.InTransport01A1.Size = New System.Drawing.Size(810, 45)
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
        Me.InTransport021.Location = New System.Drawing.Point(6, 204)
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
        Me.InTransport011.Size = New System.Drawing.Size(810, 149)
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
        Me.tpgOutwardTransport.Size = New System.Drawing.Size(835, 546)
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
        Me.OutTransport01B1.Location = New System.Drawing.Point(6, 103)
        Me.OutTransport01B1.Name = "OutTransport01B1"
        Me.OutTransport01B1.PermitTransport = Nothing
        Me.OutTransport01B1.Size = New System.Drawing.Size(810, 46)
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
        Me.OutTransport041.Location = New System.Drawing.Point(6, 152)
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
        Me.OutTransport031.Location = New System.Drawing.Point(6, 303)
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
        Me.OutTransport021.Location = New System.Drawing.Point(6, 248)
        Me.OutTransport021.Name = "OutTransport021"
        Me.OutTransport021.PermitTransport = Nothing
        Me.OutTransport021.Size = New System.Drawing.Size(810, 47)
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
        'tpgInCarrierParties
        '
        Me.tpgInCarrierParties.BackColor = System.Drawing.Color.White
        Me.tpgInCarrierParties.Controls.Add(Me.Party03A1)
        Me.tpgInCarrierParties.Location = New System.Drawing.Point(4, 23)
        Me.tpgInCarrierParties.Name = "tpgInCarrierParties"
        Me.tpgInCarrierParties.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgInCarrierParties.Size = New System.Drawing.Size(837, 566)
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
        Me.Party03A1.Location = New System.Drawing.Point(6, 6)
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
        Me.Party061.Size = New System.Drawing.Size(810, 91)
        Me.Party061.TabIndex = 0
        '
        'tpgOutwardCarrierParties
        '
        Me.tpgOutwardCarrierParties.Controls.Add(Me.Party02C1)
        Me.tpgOutwardCarrierParties.Location = New System.Drawing.Point(4, 23)
        Me.tpgOutwardCarrierParties.Name = "tpgOutwardCarrierParties"
        Me.tpgOutwardCarrierParties.Size = New System.Drawing.Size(837, 566)
        Me.tpgOutwardCarrierParties.TabIndex = 3
        Me.tpgOutwardCarrierParties.Text = "Outward Carrier/Exporter/Consignee"
        Me.tpgOutwardCarrierParties.UseVisualStyleBackColor = True
        '
        'Party02C1
        '
        Me.Party02C1.ActiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Party02C1.ActiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Party02C1.BackColor = System.Drawing.Color.LightBlue
        Me.Party02C1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Party02C1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.Party02C1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.Party02C1.Location = New System.Drawing.Point(3, 3)
        Me.Party02C1.Name = "Party02C1"
        Me.Party02C1.PermitHeader = Nothing
        Me.Party02C1.PermitParties = Nothing
        Me.Party02C1.Size = New System.Drawing.Size(810, 546)
        Me.Party02C1.TabIndex = 0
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
        Me.Party041.Size = New System.Drawing.Size(810, 255)
        Me.Party041.TabIndex = 0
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
        Me.tabItem.Controls.Add(Me.tpgItemTab6)
        Me.tabItem.ImageList = Me.iError
        Me.tabItem.Location = New System.Drawing.Point(12, 215)
        Me.tabItem.Name = "tabItem"
        Me.tabItem.SelectedIndex = 0
        Me.tabItem.Size = New System.Drawing.Size(845, 385)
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
        Me.tpgItemTab1.Size = New System.Drawing.Size(837, 358)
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
        Me.Item01B1.Location = New System.Drawing.Point(3, 4)
        Me.Item01B1.Name = "Item01B1"
        Me.Item01B1.PermitCurrentItem = Nothing
        Me.Item01B1.PermitHeader = Nothing
        Me.Item01B1.Size = New System.Drawing.Size(815, 277)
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
        Me.Item031.Location = New System.Drawing.Point(3, 285)
        Me.Item031.Name = "Item031"
        Me.Item031.PermitCurrentItem = Nothing
        Me.Item031.Size = New System.Drawing.Size(815, 70)
        Me.Item031.TabIndex = 2
        '
        'tpgItemTab2
        '
        Me.tpgItemTab2.BackColor = System.Drawing.Color.White
        Me.tpgItemTab2.Controls.Add(Me.Item04A1)
        Me.tpgItemTab2.Location = New System.Drawing.Point(4, 23)
        Me.tpgItemTab2.Name = "tpgItemTab2"
        Me.tpgItemTab2.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgItemTab2.Size = New System.Drawing.Size(837, 358)
        Me.tpgItemTab2.TabIndex = 1
        Me.tpgItemTab2.Text = "CASC Product Info"
        Me.tpgItemTab2.UseVisualStyleBackColor = True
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
        Me.tpgItemTab3.Controls.Add(Me.Item071)
        Me.tpgItemTab3.Location = New System.Drawing.Point(4, 23)
        Me.tpgItemTab3.Name = "tpgItemTab3"
        Me.tpgItemTab3.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgItemTab3.Size = New System.Drawing.Size(837, 358)
        Me.tpgItemTab3.TabIndex = 4
        Me.tpgItemTab3.Text = "Vehicle Info"
        Me.tpgItemTab3.UseVisualStyleBackColor = True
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
        Me.tpgItemTab4.Size = New System.Drawing.Size(837, 358)
        Me.tpgItemTab4.TabIndex = 2
        Me.tpgItemTab4.Text = "Packing"
        Me.tpgItemTab4.UseVisualStyleBackColor = True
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
        Me.tpgItemTab5.Controls.Add(Me.Item06C1)
        Me.tpgItemTab5.Controls.Add(Me.CalnoRixCalculator1)
        Me.tpgItemTab5.Location = New System.Drawing.Point(4, 23)
        Me.tpgItemTab5.Name = "tpgItemTab5"
        Me.tpgItemTab5.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgItemTab5.Size = New System.Drawing.Size(837, 358)
        Me.tpgItemTab5.TabIndex = 3
        Me.tpgItemTab5.Text = "Tariff"
        Me.tpgItemTab5.UseVisualStyleBackColor = True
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
        Me.Item06C1.TabIndex = 2
        '
        'CalnoRixCalculator1
        '
        Me.CalnoRixCalculator1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.CalnoRixCalculator1.InactiveGradientHighColor = System.Drawing.SystemColors.Control
        Me.CalnoRixCalculator1.InactiveGradientLowColor = System.Drawing.SystemColors.Control
        Me.CalnoRixCalculator1.Location = New System.Drawing.Point(3, 56)
        Me.CalnoRixCalculator1.Name = "CalnoRixCalculator1"
        Me.CalnoRixCalculator1.Size = New System.Drawing.Size(810, 177)
        Me.CalnoRixCalculator1.TabIndex = 1
        Me.CalnoRixCalculator1.UnitPriceAmount = Nothing
        Me.CalnoRixCalculator1.UnitPriceUOM = Nothing
        Me.CalnoRixCalculator1.Visible = False
        '
        'tpgItemTab6
        '
        Me.tpgItemTab6.Controls.Add(Me.Item121)
        Me.tpgItemTab6.Controls.Add(Me.Item111)
        Me.tpgItemTab6.Controls.Add(Me.Item101)
        Me.tpgItemTab6.Location = New System.Drawing.Point(4, 23)
        Me.tpgItemTab6.Name = "tpgItemTab6"
        Me.tpgItemTab6.Padding = New System.Windows.Forms.Padding(3)
        Me.tpgItemTab6.Size = New System.Drawing.Size(837, 358)
        Me.tpgItemTab6.TabIndex = 5
        Me.tpgItemTab6.Text = "Certificate"
        Me.tpgItemTab6.UseVisualStyleBackColor = True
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
        Me.Item121.Location = New System.Drawing.Point(3, 190)
        Me.Item121.Name = "Item121"
        Me.Item121.PermitCurrentItem = Nothing
        Me.Item121.Size = New System.Drawing.Size(810, 162)
        Me.Item121.TabIndex = 5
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
        Me.Item111.Size = New System.Drawing.Size(810, 129)
        Me.Item111.TabIndex = 4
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
        Me.Item101.TabIndex = 3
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
        Me.ItemList1.Size = New System.Drawing.Size(843, 205)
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
        Me.Remarks011.Location = New System.Drawing.Point(6, 187)
        Me.Remarks011.Name = "Remarks011"
        Me.Remarks011.PermitHeaderRemarks = Nothing
        Me.Remarks011.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Remarks011.Size = New System.Drawing.Size(810, 402)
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
        Me.Summary011.Size = New System.Drawing.Size(810, 172)
        Me.Summary011.SupplierManufacterNameStateInfo = False
        Me.Summary011.TabIndex = 0
        Me.Summary011.TotalNetWeightKGMInfo = CType(0.0R, Double)
        Me.Summary011.TotalNetWeightTNEInfo = CType(0.0R, Double)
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
        Me.tsbPrefEstSearch.Image = My.Resources.Resources.find_16
        Me.tsbPrefEstSearch.Name = "tsbPrefEstSearch"
        Me.tsbPrefEstSearch.Size = New System.Drawing.Size(163, 22)
        Me.tsbPrefEstSearch.Text = "Pref/Est Code Online Search"
        '
        'frmOutwardUpdate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(874, 706)
        Me.Controls.Add(Me.statStripInPayment)
        Me.Controls.Add(Me.tabOutwardUpdate)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.tsInPayment)
        Me.Controls.Add(Me.mnuOutward)
        Me.MainMenuStrip = Me.mnuOutward
        Me.MaximizeBox = False
        Me.Name = "frmOutwardUpdate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Outward Update (Amendment)"
        Me.mnuOutward.ResumeLayout(False)
        Me.mnuOutward.PerformLayout()
        Me.tsInPayment.ResumeLayout(False)
        Me.tsInPayment.PerformLayout()
        Me.tabOutwardUpdate.ResumeLayout(False)
        Me.tpgAmendment.ResumeLayout(False)
        Me.tpgHeader.ResumeLayout(False)
        Me.tpgCertificate.ResumeLayout(False)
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
        Me.tpgManufacturerParties.ResumeLayout(False)
        Me.tpgDocuments.ResumeLayout(False)
        Me.tpgItems.ResumeLayout(False)
        Me.tabItem.ResumeLayout(False)
        Me.tpgItemTab1.ResumeLayout(False)
        Me.tpgItemTab2.ResumeLayout(False)
        Me.tpgItemTab3.ResumeLayout(False)
        Me.tpgItemTab4.ResumeLayout(False)
        Me.tpgItemTab5.ResumeLayout(False)
        Me.tpgItemTab6.ResumeLayout(False)
        Me.tpgSummary.ResumeLayout(False)
        Me.statStripInPayment.ResumeLayout(False)
        Me.statStripInPayment.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
