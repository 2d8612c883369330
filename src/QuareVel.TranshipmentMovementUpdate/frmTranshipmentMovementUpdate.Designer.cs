using System;
using System.Diagnostics;
using System.Windows.Forms;
using CalnoRix.Windows.Control.Base;
using CalnoRix.Windows.Control.QuareVel;
using CreateXML;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace QuareVel.TranshipmentMovementUpdate
{
    public partial class frmTranshipmentMovementUpdate : Form
    {
        private void tspStrategicGoods_Click(object sender, EventArgs e)
        {
            try
            {
                if (bolfrmBWClosed)
                {
                    var searchURL = "https://www.tradexchange.gov.sg/tradexchange/default.portal?_nfpb=true&_nfls=false&_pageLabel=main_tn&_action=searchSTGC";
                    var frmWebBrowser = new frmWebBrowser(searchURL);
                    frmWebBrowser.Show();
                    bolfrmBWClosed = false;
                    frmWebBrowser.Disposed += new EventHandler(frmBWClose);
                }
            }
            catch (Exception ex)
            {
            }
        }

        private void tsbPrefEstSearch_Click(object sender, EventArgs e)
        {
            try
            {
                if (bolfrmBWClosed)
                {
                    var searchURL = "http://www.ava.gov.sg/Resources/PrdCodesForTradeNet/";
                    var frmWebBrowser = new frmWebBrowser(searchURL);
                    frmWebBrowser.Show();
                    bolfrmBWClosed = false;
                    frmWebBrowser.Disposed += new EventHandler(frmBWClose);
                }
            }
            catch (Exception ex)
            {
            }
        }

        public void FlushMemory()
        {
            try
            {
                GC.Collect();
                GC.WaitForPendingFinalizers();
                if (Environment.OSVersion.Platform == PlatformID.Win32NT)
                {
                    SetProcessWorkingSetSize(Process.GetCurrentProcess().Handle, new IntPtr(-1), new IntPtr(-1));
                    foreach (Process pr in Process.GetProcessesByName("TradeConnect"))
                    {
                        SetProcessWorkingSetSize(pr.Handle, new IntPtr(-1), new IntPtr(-1));
                    }
                }
            }
            catch (Exception ex)
            {
            }
        }

        internal System.Windows.Forms.MenuStrip mnuTranshipmentMovement;
        internal System.Windows.Forms.ToolStripMenuItem FileToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem SaveToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem ExitToolStripMenuItem;
        internal System.Windows.Forms.ToolStrip tsInPayment;
        internal System.Windows.Forms.ToolStripButton tsbtnSave;
        internal System.Windows.Forms.ToolStripButton tsbtnExit;
        internal System.Windows.Forms.ImageList ilToolbar;
        internal CalnoRix.Windows.Control.Base.PaneCaption PaneCaption1;
        internal System.Windows.Forms.TabControl tabTranshipmentUpdate;
        internal System.Windows.Forms.TabPage tpgHeader;
        internal System.Windows.Forms.TabPage tpgCargo;
        internal CalnoRix.Windows.Control.QuareVel.Header01 Header011;
        internal CalnoRix.Windows.Control.QuareVel.Header02 Header021;
        internal System.Windows.Forms.TabPage tpgTransport;
        internal System.Windows.Forms.TabPage tpgParty;
        internal System.Windows.Forms.TabControl tabParty;
        internal System.Windows.Forms.TabPage tpgDeclarantParties;
        internal System.Windows.Forms.TabPage tpgInCarrierParties;
        internal CalnoRix.Windows.Control.QuareVel.Party01 Party011;
        internal System.Windows.Forms.TabPage tpgFreightForwarderParties;
        internal CalnoRix.Windows.Control.QuareVel.Party06 Party061;
        internal System.Windows.Forms.TabPage tpgDocuments;
        internal CalnoRix.Windows.Control.QuareVel.Document01 Document011;
        internal System.Windows.Forms.TabPage tpgItems;
        internal System.Windows.Forms.TabPage tpgSummary;
        internal CalnoRix.Windows.Control.QuareVel.Summary01 Summary011;
        internal CalnoRix.Windows.Control.QuareVel.Remarks01 Remarks011;
        internal CalnoRix.Windows.Control.QuareVel.ItemList ItemList1;
        internal System.Windows.Forms.TabControl tabItem;
        internal System.Windows.Forms.TabPage tpgItemTab1;
        internal System.Windows.Forms.TabPage tpgItemTab2;
        internal CalnoRix.Windows.Control.QuareVel.Item03 Item031;
        internal CalnoRix.Windows.Control.QuareVel.Item04A Item04A1;
        internal System.Windows.Forms.TabPage tpgItemTab4;
        internal CalnoRix.Windows.Control.QuareVel.Item05 Item051;
        internal System.Windows.Forms.TabPage tpgItemTab5;
        internal System.Windows.Forms.TabPage tpgItemTab3;
        internal CalnoRix.Windows.Control.QuareVel.Item09 Item091;
        internal CalnoRix.Windows.Control.QuareVel.Item01B Item01B1;
        internal CalnoRix.Windows.Control.QuareVel.Calculator Calculator1;
        internal CalnoRix.Windows.Control.QuareVel.CalnoRixCalculator CalnoRixCalculator1;
        internal System.Windows.Forms.ImageList iError;
        internal System.Windows.Forms.StatusStrip statStripInPayment;
        internal System.Windows.Forms.ToolStripStatusLabel tsStatusCRNumber;
        internal System.Windows.Forms.ToolStripStatusLabel tsStatusUserID;
        internal System.Windows.Forms.ToolStripStatusLabel tsStatusMailboxID;
        internal System.Windows.Forms.ToolStripStatusLabel tsStatusDateFormat;
        internal CalnoRix.Windows.Control.QuareVel.Cargo01 Cargo011;
        internal CalnoRix.Windows.Control.QuareVel.Container Container1;
        internal System.Windows.Forms.TabControl tabTransport;
        internal System.Windows.Forms.TabPage tpgInwardTransport;
        internal System.Windows.Forms.TabPage tpgOutwardTransport;
        internal CalnoRix.Windows.Control.QuareVel.InTransport02 InTransport021;
        internal CalnoRix.Windows.Control.QuareVel.InTransport01 InTransport011;
        internal CalnoRix.Windows.Control.QuareVel.OutTransport04 OutTransport041;
        internal CalnoRix.Windows.Control.QuareVel.OutTransport03 OutTransport031;
        internal CalnoRix.Windows.Control.QuareVel.OutTransport02 OutTransport021;
        internal CalnoRix.Windows.Control.QuareVel.OutTransport01 OutTransport011;
        internal System.Windows.Forms.TabPage tpgOutwardCarrierParties;
        internal CalnoRix.Windows.Control.QuareVel.Cargo02B Cargo02B1;
        internal CalnoRix.Windows.Control.QuareVel.Party03A Party03A1;
        internal CalnoRix.Windows.Control.QuareVel.Party02B Party02B1;
        internal CalnoRix.Windows.Control.QuareVel.Item06C Item06C1;
        internal CalnoRix.Windows.Control.QuareVel.Item07A Item07A1;
        internal CalnoRix.Windows.Control.QuareVel.InTransport01A InTransport01A1;
        internal CalnoRix.Windows.Control.QuareVel.OutTransport01B OutTransport01B1;
        internal System.Windows.Forms.TabPage tpgHandlingAgentParties;
        internal CalnoRix.Windows.Control.QuareVel.Party05 Party052;
        internal CalnoRix.Windows.Control.QuareVel.CalnoRixCalculator CalnoRixCalculator2;
        internal System.Windows.Forms.ToolStripMenuItem HelpToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem HSCodeOnlineSearchToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem CompanyUENOnlineSearchToolStripMenuItem;
        internal System.Windows.Forms.ToolStripMenuItem TradeExchangeOnlineSearchToolStripMenuItem;
        internal System.Windows.Forms.ToolStripButton tsbTradeExchange;
        internal System.Windows.Forms.ToolStripButton tsbUEN;
        internal System.Windows.Forms.ToolStripButton tspHSCode;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator1;
        internal System.Windows.Forms.ToolStripSeparator ToolStripSeparator2;
        internal System.Windows.Forms.ToolStripMenuItem Separator1ToolStripMenuItem;
        internal System.Windows.Forms.ToolStripButton tspStrategicGoods;
        internal System.Windows.Forms.ToolStripMenuItem StrategicCodeOnlineSearchToolStripMenuItem;
        internal CalnoRix.Windows.Control.QuareVel.Header03 Header031;
        internal System.Windows.Forms.ToolStripButton tsbPrefEstSearch;
        internal BindingSource mbsInvoices;
        internal System.Windows.Forms.TabPage tpgAmendment;
        internal CalnoRix.Windows.Control.QuareVel.Update07 Update071;
        internal CalnoRix.Windows.Control.QuareVel.Update08 Update081;
        internal CalnoRix.Windows.Control.QuareVel.Update10 Update101;
        private System.ComponentModel.IContainer components;

        /// <summary>
        /// The editor's layout: the declaration's sections on their tabs, as on the TNPDEC form,
        /// after an Amendment tab holding the update sections.
        /// </summary>
        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmTranshipmentMovementUpdate));
            this.mnuTranshipmentMovement = new System.Windows.Forms.MenuStrip();
            this.FileToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.SaveToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.Separator1ToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.ExitToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.HelpToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.StrategicCodeOnlineSearchToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.HSCodeOnlineSearchToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.CompanyUENOnlineSearchToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.TradeExchangeOnlineSearchToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            this.tsInPayment = new System.Windows.Forms.ToolStrip();
            this.tsbtnSave = new System.Windows.Forms.ToolStripButton();
            this.tsbtnExit = new System.Windows.Forms.ToolStripButton();
            this.tsbTradeExchange = new System.Windows.Forms.ToolStripButton();
            this.tsbUEN = new System.Windows.Forms.ToolStripButton();
            this.tspHSCode = new System.Windows.Forms.ToolStripButton();
            this.tspStrategicGoods = new System.Windows.Forms.ToolStripButton();
            this.ToolStripSeparator1 = new System.Windows.Forms.ToolStripSeparator();
            this.ToolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            this.ilToolbar = new System.Windows.Forms.ImageList(this.components);
            this.PaneCaption1 = new CalnoRix.Windows.Control.Base.PaneCaption();
            this.tabTranshipmentUpdate = new System.Windows.Forms.TabControl();
            this.tpgAmendment = new System.Windows.Forms.TabPage();
            this.Update071 = new CalnoRix.Windows.Control.QuareVel.Update07();
            this.Update081 = new CalnoRix.Windows.Control.QuareVel.Update08();
            this.Update101 = new CalnoRix.Windows.Control.QuareVel.Update10();
            this.tpgHeader = new System.Windows.Forms.TabPage();
            this.Header031 = new CalnoRix.Windows.Control.QuareVel.Header03();
            this.Header021 = new CalnoRix.Windows.Control.QuareVel.Header02();
            this.Header011 = new CalnoRix.Windows.Control.QuareVel.Header01();
            this.tpgCargo = new System.Windows.Forms.TabPage();
            this.Cargo02B1 = new CalnoRix.Windows.Control.QuareVel.Cargo02B();
            this.Cargo011 = new CalnoRix.Windows.Control.QuareVel.Cargo01();
            this.Container1 = new CalnoRix.Windows.Control.QuareVel.Container();
            this.tpgTransport = new System.Windows.Forms.TabPage();
            this.tabTransport = new System.Windows.Forms.TabControl();
            this.tpgInwardTransport = new System.Windows.Forms.TabPage();
            this.InTransport01A1 = new CalnoRix.Windows.Control.QuareVel.InTransport01A();
            this.InTransport021 = new CalnoRix.Windows.Control.QuareVel.InTransport02();
            this.InTransport011 = new CalnoRix.Windows.Control.QuareVel.InTransport01();
            this.tpgOutwardTransport = new System.Windows.Forms.TabPage();
            this.OutTransport01B1 = new CalnoRix.Windows.Control.QuareVel.OutTransport01B();
            this.OutTransport041 = new CalnoRix.Windows.Control.QuareVel.OutTransport04();
            this.OutTransport031 = new CalnoRix.Windows.Control.QuareVel.OutTransport03();
            this.OutTransport021 = new CalnoRix.Windows.Control.QuareVel.OutTransport02();
            this.OutTransport011 = new CalnoRix.Windows.Control.QuareVel.OutTransport01();
            this.tpgParty = new System.Windows.Forms.TabPage();
            this.tabParty = new System.Windows.Forms.TabControl();
            this.tpgDeclarantParties = new System.Windows.Forms.TabPage();
            this.Party011 = new CalnoRix.Windows.Control.QuareVel.Party01();
            this.tpgInCarrierParties = new System.Windows.Forms.TabPage();
            this.Party03A1 = new CalnoRix.Windows.Control.QuareVel.Party03A();
            this.tpgFreightForwarderParties = new System.Windows.Forms.TabPage();
            this.Party061 = new CalnoRix.Windows.Control.QuareVel.Party06();
            this.tpgOutwardCarrierParties = new System.Windows.Forms.TabPage();
            this.Party02B1 = new CalnoRix.Windows.Control.QuareVel.Party02B();
            this.tpgHandlingAgentParties = new System.Windows.Forms.TabPage();
            this.Party052 = new CalnoRix.Windows.Control.QuareVel.Party05();
            this.iError = new System.Windows.Forms.ImageList(this.components);
            this.tpgDocuments = new System.Windows.Forms.TabPage();
            this.Document011 = new CalnoRix.Windows.Control.QuareVel.Document01();
            this.tpgItems = new System.Windows.Forms.TabPage();
            this.tabItem = new System.Windows.Forms.TabControl();
            this.tpgItemTab1 = new System.Windows.Forms.TabPage();
            this.Item01B1 = new CalnoRix.Windows.Control.QuareVel.Item01B();
            this.Item031 = new CalnoRix.Windows.Control.QuareVel.Item03();
            this.tpgItemTab2 = new System.Windows.Forms.TabPage();
            this.Item04A1 = new CalnoRix.Windows.Control.QuareVel.Item04A();
            this.tpgItemTab3 = new System.Windows.Forms.TabPage();
            this.Item07A1 = new CalnoRix.Windows.Control.QuareVel.Item07A();
            this.Item091 = new CalnoRix.Windows.Control.QuareVel.Item09();
            this.tpgItemTab4 = new System.Windows.Forms.TabPage();
            this.Item051 = new CalnoRix.Windows.Control.QuareVel.Item05();
            this.tpgItemTab5 = new System.Windows.Forms.TabPage();
            this.CalnoRixCalculator2 = new CalnoRix.Windows.Control.QuareVel.CalnoRixCalculator();
            this.Item06C1 = new CalnoRix.Windows.Control.QuareVel.Item06C();
            this.CalnoRixCalculator1 = new CalnoRix.Windows.Control.QuareVel.CalnoRixCalculator();
            this.ItemList1 = new CalnoRix.Windows.Control.QuareVel.ItemList();
            this.tpgSummary = new System.Windows.Forms.TabPage();
            this.Remarks011 = new CalnoRix.Windows.Control.QuareVel.Remarks01();
            this.Summary011 = new CalnoRix.Windows.Control.QuareVel.Summary01();
            this.statStripInPayment = new System.Windows.Forms.StatusStrip();
            this.tsStatusCRNumber = new System.Windows.Forms.ToolStripStatusLabel();
            this.tsStatusUserID = new System.Windows.Forms.ToolStripStatusLabel();
            this.tsStatusMailboxID = new System.Windows.Forms.ToolStripStatusLabel();
            this.tsStatusDateFormat = new System.Windows.Forms.ToolStripStatusLabel();
            this.tsbPrefEstSearch = new System.Windows.Forms.ToolStripButton();
            this.mnuTranshipmentMovement.SuspendLayout();
            this.tsInPayment.SuspendLayout();
            this.tabTranshipmentUpdate.SuspendLayout();
            this.tpgAmendment.SuspendLayout();
            this.tpgHeader.SuspendLayout();
            this.tpgCargo.SuspendLayout();
            this.tpgTransport.SuspendLayout();
            this.tabTransport.SuspendLayout();
            this.tpgInwardTransport.SuspendLayout();
            this.tpgOutwardTransport.SuspendLayout();
            this.tpgParty.SuspendLayout();
            this.tabParty.SuspendLayout();
            this.tpgDeclarantParties.SuspendLayout();
            this.tpgInCarrierParties.SuspendLayout();
            this.tpgFreightForwarderParties.SuspendLayout();
            this.tpgOutwardCarrierParties.SuspendLayout();
            this.tpgHandlingAgentParties.SuspendLayout();
            this.tpgDocuments.SuspendLayout();
            this.tpgItems.SuspendLayout();
            this.tabItem.SuspendLayout();
            this.tpgItemTab1.SuspendLayout();
            this.tpgItemTab2.SuspendLayout();
            this.tpgItemTab3.SuspendLayout();
            this.tpgItemTab4.SuspendLayout();
            this.tpgItemTab5.SuspendLayout();
            this.tpgSummary.SuspendLayout();
            this.statStripInPayment.SuspendLayout();
            this.SuspendLayout();
            //
            //mnuTranshipmentMovement
            //
            this.mnuTranshipmentMovement.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {this.FileToolStripMenuItem, this.HelpToolStripMenuItem});
            this.mnuTranshipmentMovement.Location = new System.Drawing.Point(0, 0);
            this.mnuTranshipmentMovement.Name = "mnuTranshipmentMovement";
            this.mnuTranshipmentMovement.Size = new System.Drawing.Size(874, 24);
            this.mnuTranshipmentMovement.TabIndex = 0;
            this.mnuTranshipmentMovement.Text = "MenuStrip1";
            //
            //FileToolStripMenuItem
            //
            this.FileToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {this.SaveToolStripMenuItem, this.Separator1ToolStripMenuItem, this.ExitToolStripMenuItem});
            this.FileToolStripMenuItem.Name = "FileToolStripMenuItem";
            this.FileToolStripMenuItem.Size = new System.Drawing.Size(35, 20);
            this.FileToolStripMenuItem.Text = "&File";
            //
            //SaveToolStripMenuItem
            //
            this.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem";
            this.SaveToolStripMenuItem.Size = new System.Drawing.Size(98, 22);
            this.SaveToolStripMenuItem.Text = "&Save";
            //
            //Separator1ToolStripMenuItem
            //
            this.Separator1ToolStripMenuItem.Name = "Separator1ToolStripMenuItem";
            this.Separator1ToolStripMenuItem.Size = new System.Drawing.Size(98, 22);
            this.Separator1ToolStripMenuItem.Text = "-";
            //
            //ExitToolStripMenuItem
            //
            this.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem";
            this.ExitToolStripMenuItem.Size = new System.Drawing.Size(98, 22);
            this.ExitToolStripMenuItem.Text = "E&xit";
            //
            //HelpToolStripMenuItem
            //
            this.HelpToolStripMenuItem.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] {this.StrategicCodeOnlineSearchToolStripMenuItem, this.HSCodeOnlineSearchToolStripMenuItem, this.CompanyUENOnlineSearchToolStripMenuItem, this.TradeExchangeOnlineSearchToolStripMenuItem});
            this.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem";
            this.HelpToolStripMenuItem.Size = new System.Drawing.Size(40, 20);
            this.HelpToolStripMenuItem.Text = "Help";
            //
            //StrategicCodeOnlineSearchToolStripMenuItem
            //
            this.StrategicCodeOnlineSearchToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("find_16")));
            this.StrategicCodeOnlineSearchToolStripMenuItem.Name = "StrategicCodeOnlineSearchToolStripMenuItem";
            this.StrategicCodeOnlineSearchToolStripMenuItem.Size = new System.Drawing.Size(230, 22);
            this.StrategicCodeOnlineSearchToolStripMenuItem.Text = "Strategic Code Online Search";
            //
            //HSCodeOnlineSearchToolStripMenuItem
            //
            this.HSCodeOnlineSearchToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("find_16")));
            this.HSCodeOnlineSearchToolStripMenuItem.Name = "HSCodeOnlineSearchToolStripMenuItem";
            this.HSCodeOnlineSearchToolStripMenuItem.Size = new System.Drawing.Size(230, 22);
            this.HSCodeOnlineSearchToolStripMenuItem.Text = "HS Code Online Search...";
            //
            //CompanyUENOnlineSearchToolStripMenuItem
            //
            this.CompanyUENOnlineSearchToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("find_16")));
            this.CompanyUENOnlineSearchToolStripMenuItem.Name = "CompanyUENOnlineSearchToolStripMenuItem";
            this.CompanyUENOnlineSearchToolStripMenuItem.Size = new System.Drawing.Size(230, 22);
            this.CompanyUENOnlineSearchToolStripMenuItem.Text = "Company UEN Online Search...";
            //
            //TradeExchangeOnlineSearchToolStripMenuItem
            //
            this.TradeExchangeOnlineSearchToolStripMenuItem.Image = ((System.Drawing.Image)(resources.GetObject("find_16")));
            this.TradeExchangeOnlineSearchToolStripMenuItem.Name = "TradeExchangeOnlineSearchToolStripMenuItem";
            this.TradeExchangeOnlineSearchToolStripMenuItem.Size = new System.Drawing.Size(230, 22);
            this.TradeExchangeOnlineSearchToolStripMenuItem.Text = "TradeExchange Online Search...";
            //
            //tsInPayment
            //
            this.tsInPayment.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {this.tsbtnSave, this.tsbtnExit, this.tsbTradeExchange, this.tsbUEN, this.tspHSCode, this.tspStrategicGoods, this.ToolStripSeparator1, this.ToolStripSeparator2, this.tsbPrefEstSearch});
            this.tsInPayment.Location = new System.Drawing.Point(0, 24);
            this.tsInPayment.Name = "tsInPayment";
            this.tsInPayment.Size = new System.Drawing.Size(874, 25);
            this.tsInPayment.TabIndex = 1;
            this.tsInPayment.Text = "ToolStrip1";
            //
            //tsbtnSave
            //
            this.tsbtnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsbtnSave.Image = ((System.Drawing.Image)(resources.GetObject("tsbtnSave.Image")));
            this.tsbtnSave.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsbtnSave.Name = "tsbtnSave";
            this.tsbtnSave.Size = new System.Drawing.Size(23, 22);
            this.tsbtnSave.Text = "Save";
            //
            //tsbtnExit
            //
            this.tsbtnExit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image;
            this.tsbtnExit.Image = ((System.Drawing.Image)(resources.GetObject("tsbtnExit.Image")));
            this.tsbtnExit.ImageTransparentColor = System.Drawing.Color.Magenta;
            this.tsbtnExit.Name = "tsbtnExit";
            this.tsbtnExit.Size = new System.Drawing.Size(23, 22);
            this.tsbtnExit.Text = "Exit";
            //
            //tsbTradeExchange
            //
            this.tsbTradeExchange.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.tsbTradeExchange.Image = ((System.Drawing.Image)(resources.GetObject("find_16")));
            this.tsbTradeExchange.Name = "tsbTradeExchange";
            this.tsbTradeExchange.Size = new System.Drawing.Size(171, 22);
            this.tsbTradeExchange.Text = "TradeExchange Online Search";
            //
            //tsbUEN
            //
            this.tsbUEN.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.tsbUEN.Image = ((System.Drawing.Image)(resources.GetObject("find_16")));
            this.tsbUEN.Name = "tsbUEN";
            this.tsbUEN.Size = new System.Drawing.Size(119, 22);
            this.tsbUEN.Text = "UEN Online Search ";
            //
            //tspHSCode
            //
            this.tspHSCode.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.tspHSCode.Image = ((System.Drawing.Image)(resources.GetObject("find_16")));
            this.tspHSCode.Name = "tspHSCode";
            this.tspHSCode.Size = new System.Drawing.Size(137, 22);
            this.tspHSCode.Text = "HS Code Online Search";
            //
            //tspStrategicGoods
            //
            this.tspStrategicGoods.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.tspStrategicGoods.Image = ((System.Drawing.Image)(resources.GetObject("find_16")));
            this.tspStrategicGoods.Name = "tspStrategicGoods";
            this.tspStrategicGoods.Size = new System.Drawing.Size(167, 22);
            this.tspStrategicGoods.Text = "Strategic Code Online Search";
            //
            //ToolStripSeparator1
            //
            this.ToolStripSeparator1.Name = "ToolStripSeparator1";
            this.ToolStripSeparator1.Size = new System.Drawing.Size(6, 25);
            //
            //ToolStripSeparator2
            //
            this.ToolStripSeparator2.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.ToolStripSeparator2.Name = "ToolStripSeparator2";
            this.ToolStripSeparator2.Size = new System.Drawing.Size(6, 25);
            //
            //ilToolbar
            //
            this.ilToolbar.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("ilToolbar.ImageStream")));
            this.ilToolbar.TransparentColor = System.Drawing.Color.Transparent;
            this.ilToolbar.Images.SetKeyName(0, "save.gif");
            this.ilToolbar.Images.SetKeyName(1, "exit.gif");
            //
            //PaneCaption1
            //
            this.PaneCaption1.ActiveGradientHighColor = System.Drawing.Color.FromArgb(((int)(((byte)(222)))), ((int)(((byte)(231)))), ((int)(((byte)(255)))));
            this.PaneCaption1.ActiveGradientLowColor = System.Drawing.Color.FromArgb(((int)(((byte)(165)))), ((int)(((byte)(199)))), ((int)(((byte)(255)))));
            this.PaneCaption1.BackColor = System.Drawing.Color.LightBlue;
            this.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.PaneCaption1.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.PaneCaption1.InactiveGradientHighColor = System.Drawing.Color.FromArgb(((int)(((byte)(222)))), ((int)(((byte)(231)))), ((int)(((byte)(255)))));
            this.PaneCaption1.InactiveGradientLowColor = System.Drawing.Color.FromArgb(((int)(((byte)(165)))), ((int)(((byte)(199)))), ((int)(((byte)(255)))));
            this.PaneCaption1.Location = new System.Drawing.Point(0, 49);
            this.PaneCaption1.Name = "PaneCaption1";
            this.PaneCaption1.Size = new System.Drawing.Size(874, 657);
            this.PaneCaption1.TabIndex = 2;
            //
            //tabTranshipmentUpdate
            //
            this.tabTranshipmentUpdate.Controls.Add(this.tpgAmendment);
            this.tabTranshipmentUpdate.Controls.Add(this.tpgHeader);
            this.tabTranshipmentUpdate.Controls.Add(this.tpgCargo);
            this.tabTranshipmentUpdate.Controls.Add(this.tpgTransport);
            this.tabTranshipmentUpdate.Controls.Add(this.tpgParty);
            this.tabTranshipmentUpdate.Controls.Add(this.tpgDocuments);
            this.tabTranshipmentUpdate.Controls.Add(this.tpgItems);
            this.tabTranshipmentUpdate.Controls.Add(this.tpgSummary);
            this.tabTranshipmentUpdate.HotTrack = true;
            this.tabTranshipmentUpdate.ImageList = this.iError;
            this.tabTranshipmentUpdate.Location = new System.Drawing.Point(9, 52);
            this.tabTranshipmentUpdate.Name = "tabTranshipmentUpdate";
            this.tabTranshipmentUpdate.SelectedIndex = 0;
            this.tabTranshipmentUpdate.Size = new System.Drawing.Size(865, 629);
            this.tabTranshipmentUpdate.TabIndex = 3;
            //
            //tpgAmendment
            //
            this.tpgAmendment.BackColor = System.Drawing.Color.White;
            this.tpgAmendment.Controls.Add(this.Update101);
            this.tpgAmendment.Controls.Add(this.Update081);
            this.tpgAmendment.Controls.Add(this.Update071);
            this.tpgAmendment.Location = new System.Drawing.Point(4, 23);
            this.tpgAmendment.Name = "tpgAmendment";
            this.tpgAmendment.Size = new System.Drawing.Size(857, 602);
            this.tpgAmendment.TabIndex = 7;
            this.tpgAmendment.Text = "Amendment  ";
            this.Update071.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.Update071.Location = new System.Drawing.Point(3, 3);
            this.Update071.Name = "Update071";
            this.Update071.Size = new System.Drawing.Size(810, 89);
            this.Update071.TabIndex = 0;
            this.Update081.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.Update081.Location = new System.Drawing.Point(3, 98);
            this.Update081.Name = "Update081";
            this.Update081.Size = new System.Drawing.Size(810, 41);
            this.Update081.TabIndex = 1;
            this.Update101.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.Update101.Location = new System.Drawing.Point(3, 145);
            this.Update101.Name = "Update101";
            this.Update101.Size = new System.Drawing.Size(810, 158);
            this.Update101.TabIndex = 2;
            //
            //tpgHeader
            //
            this.tpgHeader.BackColor = System.Drawing.Color.White;
            this.tpgHeader.Controls.Add(this.Header031);
            this.tpgHeader.Controls.Add(this.Header021);
            this.tpgHeader.Controls.Add(this.Header011);
            this.tpgHeader.Location = new System.Drawing.Point(4, 23);
            this.tpgHeader.Name = "tpgHeader";
            this.tpgHeader.Padding = new System.Windows.Forms.Padding(3);
            this.tpgHeader.Size = new System.Drawing.Size(857, 602);
            this.tpgHeader.TabIndex = 0;
            this.tpgHeader.Text = "Header   ";
            this.tpgHeader.UseVisualStyleBackColor = true;
            //
            //Header031
            //
            this.Header031.ActiveGradientHighColor = System.Drawing.Color.FromArgb(((int)(((byte)(222)))), ((int)(((byte)(231)))), ((int)(((byte)(255)))));
            this.Header031.ActiveGradientLowColor = System.Drawing.Color.FromArgb(((int)(((byte)(165)))), ((int)(((byte)(199)))), ((int)(((byte)(255)))));
            this.Header031.BackColor = System.Drawing.Color.LightBlue;
            this.Header031.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.Header031.InactiveGradientHighColor = System.Drawing.Color.FromArgb(((int)(((byte)(222)))), ((int)(((byte)(231)))), ((int)(((byte)(255)))));
            this.Header031.InactiveGradientLowColor = System.Drawing.Color.FromArgb(((int)(((byte)(165)))), ((int)(((byte)(199)))), ((int)(((byte)(255)))));
            this.Header031.Location = new System.Drawing.Point(3, 226);
            this.Header031.Name = "Header031";
            this.Header031.PermitCustomsProcedureCodes = null;
            this.Header031.PermitCustomsProcessingCodes = null;
            this.Header031.Size = new System.Drawing.Size(851, 352);
            this.Header031.TabIndex = 5;
            //
            //Header021
            //
            this.Header021.ActiveGradientHighColor = System.Drawing.Color.FromArgb(((int)(((byte)(222)))), ((int)(((byte)(231)))), ((int)(((byte)(255)))));
            this.Header021.ActiveGradientLowColor = System.Drawing.Color.FromArgb(((int)(((byte)(165)))), ((int)(((byte)(199)))), ((int)(((byte)(255)))));
            this.Header021.BackColor = System.Drawing.Color.LightBlue;
            this.Header021.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.Header021.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Header021.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Header021.Location = new System.Drawing.Point(6, 130);
            this.Header021.Name = "Header021";
            this.Header021.Size = new System.Drawing.Size(810, 90);
            this.Header021.TabIndex = 1;
            //
            //Header011
            //
            this.Header011.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Header011.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Header011.BackColor = System.Drawing.Color.LightBlue;
            this.Header011.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.Header011.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Header011.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Header011.Location = new System.Drawing.Point(6, 6);
            this.Header011.Name = "Header011";
            this.Header011.PermitCargo = null;
            this.Header011.PermitHeader = null;
            this.Header011.Size = new System.Drawing.Size(810, 118);
            this.Header011.TabIndex = 0;
            this.Header011.UpdateType = null;
            //
            //tpgCargo
            //
            this.tpgCargo.BackColor = System.Drawing.Color.White;
            this.tpgCargo.Controls.Add(this.Cargo02B1);
            this.tpgCargo.Controls.Add(this.Cargo011);
            this.tpgCargo.Controls.Add(this.Container1);
            this.tpgCargo.Location = new System.Drawing.Point(4, 23);
            this.tpgCargo.Name = "tpgCargo";
            this.tpgCargo.Padding = new System.Windows.Forms.Padding(3);
            this.tpgCargo.Size = new System.Drawing.Size(857, 602);
            this.tpgCargo.TabIndex = 1;
            this.tpgCargo.Text = "Cargo   ";
            this.tpgCargo.UseVisualStyleBackColor = true;
            //
            //Cargo02B1
            //
            this.Cargo02B1.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Cargo02B1.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Cargo02B1.BackColor = System.Drawing.Color.LightBlue;
            this.Cargo02B1.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.Cargo02B1.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Cargo02B1.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Cargo02B1.Location = new System.Drawing.Point(6, 341);
            this.Cargo02B1.Name = "Cargo02B1";
            this.Cargo02B1.PermitCargo = null;
            this.Cargo02B1.Size = new System.Drawing.Size(810, 53);
            this.Cargo02B1.TabIndex = 5;
            //
            //Cargo011
            //
            this.Cargo011.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Cargo011.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Cargo011.BackColor = System.Drawing.Color.LightBlue;
            this.Cargo011.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.Cargo011.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Cargo011.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Cargo011.Location = new System.Drawing.Point(6, 3);
            this.Cargo011.Name = "Cargo011";
            this.Cargo011.PermitCargo = null;
            this.Cargo011.Size = new System.Drawing.Size(810, 335);
            this.Cargo011.TabIndex = 4;
            //
            //Container1
            //
            this.Container1.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Container1.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Container1.BackColor = System.Drawing.Color.LightBlue;
            this.Container1.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.Container1.InactiveGradientHighColor = System.Drawing.Color.FromArgb(((int)(((byte)(222)))), ((int)(((byte)(231)))), ((int)(((byte)(255)))));
            this.Container1.InactiveGradientLowColor = System.Drawing.Color.FromArgb(((int)(((byte)(165)))), ((int)(((byte)(199)))), ((int)(((byte)(255)))));
            this.Container1.Location = new System.Drawing.Point(6, 397);
            this.Container1.Name = "Container1";
            this.Container1.PermitContainers = null;
            this.Container1.PermitHeader = null;
            this.Container1.Size = new System.Drawing.Size(810, 200);
            this.Container1.TabIndex = 3;
            //
            //tpgTransport
            //
            this.tpgTransport.BackColor = System.Drawing.Color.White;
            this.tpgTransport.Controls.Add(this.tabTransport);
            this.tpgTransport.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.tpgTransport.Location = new System.Drawing.Point(4, 23);
            this.tpgTransport.Name = "tpgTransport";
            this.tpgTransport.Padding = new System.Windows.Forms.Padding(3);
            this.tpgTransport.Size = new System.Drawing.Size(857, 602);
            this.tpgTransport.TabIndex = 2;
            this.tpgTransport.Text = "Transport   ";
            this.tpgTransport.UseVisualStyleBackColor = true;
            //
            //tabTransport
            //
            this.tabTransport.Controls.Add(this.tpgInwardTransport);
            this.tabTransport.Controls.Add(this.tpgOutwardTransport);
            this.tabTransport.Location = new System.Drawing.Point(6, 6);
            this.tabTransport.Name = "tabTransport";
            this.tabTransport.SelectedIndex = 0;
            this.tabTransport.Size = new System.Drawing.Size(843, 522);
            this.tabTransport.TabIndex = 0;
            //
            //tpgInwardTransport
            //
            this.tpgInwardTransport.Controls.Add(this.InTransport01A1);
            this.tpgInwardTransport.Controls.Add(this.InTransport021);
            this.tpgInwardTransport.Controls.Add(this.InTransport011);
            this.tpgInwardTransport.Location = new System.Drawing.Point(4, 22);
            this.tpgInwardTransport.Name = "tpgInwardTransport";
            this.tpgInwardTransport.Padding = new System.Windows.Forms.Padding(3);
            this.tpgInwardTransport.Size = new System.Drawing.Size(835, 496);
            this.tpgInwardTransport.TabIndex = 0;
            this.tpgInwardTransport.Text = "Inward Transport";
            this.tpgInwardTransport.UseVisualStyleBackColor = true;
            //
            //InTransport01A1
            //
            this.InTransport01A1.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.InTransport01A1.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.InTransport01A1.BackColor = System.Drawing.Color.LightBlue;
            this.InTransport01A1.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.InTransport01A1.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.InTransport01A1.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.InTransport01A1.Location = new System.Drawing.Point(6, 159);
            this.InTransport01A1.Name = "InTransport01A1";
            this.InTransport01A1.PermitHeader = null;
            this.InTransport01A1.PermitTransport = null;
            this.InTransport01A1.Size = new System.Drawing.Size(810, 46);
            this.InTransport01A1.TabIndex = 2;
            //
            //InTransport021
            //
            this.InTransport021.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.InTransport021.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.InTransport021.BackColor = System.Drawing.Color.LightBlue;
            this.InTransport021.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.InTransport021.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.InTransport021.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.InTransport021.Location = new System.Drawing.Point(6, 210);
            this.InTransport021.Name = "InTransport021";
            this.InTransport021.PermitTransport = null;
            this.InTransport021.Size = new System.Drawing.Size(810, 49);
            this.InTransport021.TabIndex = 1;
            //
            //InTransport011
            //
            this.InTransport011.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.InTransport011.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.InTransport011.BackColor = System.Drawing.Color.LightBlue;
            this.InTransport011.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.InTransport011.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.InTransport011.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.InTransport011.Location = new System.Drawing.Point(6, 6);
            this.InTransport011.Name = "InTransport011";
            this.InTransport011.PermitParties = null;
            this.InTransport011.PermitTransport = null;
            this.InTransport011.Size = new System.Drawing.Size(810, 148);
            this.InTransport011.TabIndex = 0;
            //
            //tpgOutwardTransport
            //
            this.tpgOutwardTransport.Controls.Add(this.OutTransport01B1);
            this.tpgOutwardTransport.Controls.Add(this.OutTransport041);
            this.tpgOutwardTransport.Controls.Add(this.OutTransport031);
            this.tpgOutwardTransport.Controls.Add(this.OutTransport021);
            this.tpgOutwardTransport.Controls.Add(this.OutTransport011);
            this.tpgOutwardTransport.Location = new System.Drawing.Point(4, 22);
            this.tpgOutwardTransport.Name = "tpgOutwardTransport";
            this.tpgOutwardTransport.Padding = new System.Windows.Forms.Padding(3);
            this.tpgOutwardTransport.Size = new System.Drawing.Size(835, 496);
            this.tpgOutwardTransport.TabIndex = 1;
            this.tpgOutwardTransport.Text = "Outward Transport";
            this.tpgOutwardTransport.UseVisualStyleBackColor = true;
            //
            //OutTransport01B1
            //
            this.OutTransport01B1.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.OutTransport01B1.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.OutTransport01B1.BackColor = System.Drawing.Color.LightBlue;
            this.OutTransport01B1.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.OutTransport01B1.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.OutTransport01B1.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.OutTransport01B1.Location = new System.Drawing.Point(6, 106);
            this.OutTransport01B1.Name = "OutTransport01B1";
            this.OutTransport01B1.PermitTransport = null;
            this.OutTransport01B1.Size = new System.Drawing.Size(810, 47);
            this.OutTransport01B1.TabIndex = 4;
            //
            //OutTransport041
            //
            this.OutTransport041.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.OutTransport041.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.OutTransport041.BackColor = System.Drawing.Color.LightBlue;
            this.OutTransport041.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.OutTransport041.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.OutTransport041.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.OutTransport041.Location = new System.Drawing.Point(6, 306);
            this.OutTransport041.Name = "OutTransport041";
            this.OutTransport041.Size = new System.Drawing.Size(810, 90);
            this.OutTransport041.TabIndex = 3;
            //
            //OutTransport031
            //
            this.OutTransport031.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.OutTransport031.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.OutTransport031.BackColor = System.Drawing.Color.LightBlue;
            this.OutTransport031.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.OutTransport031.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.OutTransport031.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.OutTransport031.Location = new System.Drawing.Point(6, 208);
            this.OutTransport031.Name = "OutTransport031";
            this.OutTransport031.PermitHeader = null;
            this.OutTransport031.PermitItems = null;
            this.OutTransport031.PermitTransport = null;
            this.OutTransport031.Size = new System.Drawing.Size(810, 92);
            this.OutTransport031.TabIndex = 2;
            //
            //OutTransport021
            //
            this.OutTransport021.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.OutTransport021.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.OutTransport021.BackColor = System.Drawing.Color.LightBlue;
            this.OutTransport021.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.OutTransport021.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.OutTransport021.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.OutTransport021.Location = new System.Drawing.Point(6, 158);
            this.OutTransport021.Name = "OutTransport021";
            this.OutTransport021.PermitTransport = null;
            this.OutTransport021.Size = new System.Drawing.Size(810, 44);
            this.OutTransport021.TabIndex = 1;
            //
            //OutTransport011
            //
            this.OutTransport011.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.OutTransport011.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.OutTransport011.BackColor = System.Drawing.Color.LightBlue;
            this.OutTransport011.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.OutTransport011.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.OutTransport011.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.OutTransport011.Location = new System.Drawing.Point(6, 6);
            this.OutTransport011.Name = "OutTransport011";
            this.OutTransport011.PermitTransport = null;
            this.OutTransport011.Size = new System.Drawing.Size(810, 94);
            this.OutTransport011.TabIndex = 0;
            //
            //tpgParty
            //
            this.tpgParty.BackColor = System.Drawing.Color.White;
            this.tpgParty.Controls.Add(this.tabParty);
            this.tpgParty.Location = new System.Drawing.Point(4, 23);
            this.tpgParty.Name = "tpgParty";
            this.tpgParty.Padding = new System.Windows.Forms.Padding(3);
            this.tpgParty.Size = new System.Drawing.Size(857, 602);
            this.tpgParty.TabIndex = 3;
            this.tpgParty.Text = "Party   ";
            this.tpgParty.UseVisualStyleBackColor = true;
            //
            //tabParty
            //
            this.tabParty.Controls.Add(this.tpgDeclarantParties);
            this.tabParty.Controls.Add(this.tpgInCarrierParties);
            this.tabParty.Controls.Add(this.tpgFreightForwarderParties);
            this.tabParty.Controls.Add(this.tpgOutwardCarrierParties);
            this.tabParty.Controls.Add(this.tpgHandlingAgentParties);
            this.tabParty.ImageList = this.iError;
            this.tabParty.Location = new System.Drawing.Point(6, 6);
            this.tabParty.Name = "tabParty";
            this.tabParty.SelectedIndex = 0;
            this.tabParty.Size = new System.Drawing.Size(845, 482);
            this.tabParty.TabIndex = 0;
            //
            //tpgDeclarantParties
            //
            this.tpgDeclarantParties.BackColor = System.Drawing.Color.White;
            this.tpgDeclarantParties.Controls.Add(this.Party011);
            this.tpgDeclarantParties.Location = new System.Drawing.Point(4, 23);
            this.tpgDeclarantParties.Name = "tpgDeclarantParties";
            this.tpgDeclarantParties.Padding = new System.Windows.Forms.Padding(3);
            this.tpgDeclarantParties.Size = new System.Drawing.Size(837, 455);
            this.tpgDeclarantParties.TabIndex = 0;
            this.tpgDeclarantParties.Text = "Declarant/Declaring Agent";
            this.tpgDeclarantParties.UseVisualStyleBackColor = true;
            //
            //Party011
            //
            this.Party011.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Party011.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Party011.BackColor = System.Drawing.Color.LightBlue;
            this.Party011.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.Party011.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Party011.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Party011.Location = new System.Drawing.Point(6, 6);
            this.Party011.Name = "Party011";
            this.Party011.PermitHeader = null;
            this.Party011.PermitParties = null;
            this.Party011.Size = new System.Drawing.Size(810, 178);
            this.Party011.TabIndex = 0;
            //
            //tpgInCarrierParties
            //
            this.tpgInCarrierParties.BackColor = System.Drawing.Color.White;
            this.tpgInCarrierParties.Controls.Add(this.Party03A1);
            this.tpgInCarrierParties.Location = new System.Drawing.Point(4, 23);
            this.tpgInCarrierParties.Name = "tpgInCarrierParties";
            this.tpgInCarrierParties.Padding = new System.Windows.Forms.Padding(3);
            this.tpgInCarrierParties.Size = new System.Drawing.Size(837, 455);
            this.tpgInCarrierParties.TabIndex = 1;
            this.tpgInCarrierParties.Text = "Inward Carrier/Importer";
            this.tpgInCarrierParties.UseVisualStyleBackColor = true;
            //
            //Party03A1
            //
            this.Party03A1.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Party03A1.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Party03A1.BackColor = System.Drawing.Color.LightBlue;
            this.Party03A1.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.Party03A1.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Party03A1.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Party03A1.Location = new System.Drawing.Point(3, 6);
            this.Party03A1.Name = "Party03A1";
            this.Party03A1.PermitHeader = null;
            this.Party03A1.PermitParties = null;
            this.Party03A1.PermitTransports = null;
            this.Party03A1.Size = new System.Drawing.Size(810, 136);
            this.Party03A1.TabIndex = 0;
            //
            //tpgFreightForwarderParties
            //
            this.tpgFreightForwarderParties.BackColor = System.Drawing.Color.White;
            this.tpgFreightForwarderParties.Controls.Add(this.Party061);
            this.tpgFreightForwarderParties.Location = new System.Drawing.Point(4, 23);
            this.tpgFreightForwarderParties.Name = "tpgFreightForwarderParties";
            this.tpgFreightForwarderParties.Padding = new System.Windows.Forms.Padding(3);
            this.tpgFreightForwarderParties.Size = new System.Drawing.Size(837, 455);
            this.tpgFreightForwarderParties.TabIndex = 2;
            this.tpgFreightForwarderParties.Text = "Freight Forwarder";
            this.tpgFreightForwarderParties.UseVisualStyleBackColor = true;
            //
            //Party061
            //
            this.Party061.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Party061.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Party061.BackColor = System.Drawing.Color.LightBlue;
            this.Party061.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.Party061.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Party061.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Party061.Location = new System.Drawing.Point(6, 6);
            this.Party061.Name = "Party061";
            this.Party061.PermitParties = null;
            this.Party061.Size = new System.Drawing.Size(810, 91);
            this.Party061.TabIndex = 0;
            //
            //tpgOutwardCarrierParties
            //
            this.tpgOutwardCarrierParties.Controls.Add(this.Party02B1);
            this.tpgOutwardCarrierParties.Location = new System.Drawing.Point(4, 23);
            this.tpgOutwardCarrierParties.Name = "tpgOutwardCarrierParties";
            this.tpgOutwardCarrierParties.Size = new System.Drawing.Size(837, 455);
            this.tpgOutwardCarrierParties.TabIndex = 3;
            this.tpgOutwardCarrierParties.Text = "Outward Carrier/Exporter/Consignee";
            this.tpgOutwardCarrierParties.UseVisualStyleBackColor = true;
            //
            //Party02B1
            //
            this.Party02B1.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Party02B1.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Party02B1.BackColor = System.Drawing.Color.LightBlue;
            this.Party02B1.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.Party02B1.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Party02B1.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Party02B1.Location = new System.Drawing.Point(3, 3);
            this.Party02B1.Name = "Party02B1";
            this.Party02B1.Size = new System.Drawing.Size(810, 439);
            this.Party02B1.TabIndex = 0;
            //
            //tpgHandlingAgentParties
            //
            this.tpgHandlingAgentParties.Controls.Add(this.Party052);
            this.tpgHandlingAgentParties.Location = new System.Drawing.Point(4, 23);
            this.tpgHandlingAgentParties.Name = "tpgHandlingAgentParties";
            this.tpgHandlingAgentParties.Size = new System.Drawing.Size(837, 455);
            this.tpgHandlingAgentParties.TabIndex = 4;
            this.tpgHandlingAgentParties.Text = "Handling Agent";
            this.tpgHandlingAgentParties.UseVisualStyleBackColor = true;
            //
            //Party052
            //
            this.Party052.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Party052.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Party052.BackColor = System.Drawing.Color.LightBlue;
            this.Party052.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.Party052.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Party052.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Party052.Location = new System.Drawing.Point(3, 3);
            this.Party052.Name = "Party052";
            this.Party052.PermitParties = null;
            this.Party052.Size = new System.Drawing.Size(810, 90);
            this.Party052.TabIndex = 0;
            //
            //iError
            //
            this.iError.ImageStream = ((System.Windows.Forms.ImageListStreamer)(resources.GetObject("iError.ImageStream")));
            this.iError.TransparentColor = System.Drawing.Color.Transparent;
            this.iError.Images.SetKeyName(0, "Error.bmp");
            //
            //tpgDocuments
            //
            this.tpgDocuments.BackColor = System.Drawing.Color.White;
            this.tpgDocuments.Controls.Add(this.Document011);
            this.tpgDocuments.Location = new System.Drawing.Point(4, 23);
            this.tpgDocuments.Name = "tpgDocuments";
            this.tpgDocuments.Padding = new System.Windows.Forms.Padding(3);
            this.tpgDocuments.Size = new System.Drawing.Size(857, 602);
            this.tpgDocuments.TabIndex = 4;
            this.tpgDocuments.Text = "Documents   ";
            this.tpgDocuments.UseVisualStyleBackColor = true;
            //
            //Document011
            //
            this.Document011.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Document011.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Document011.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.Document011.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Document011.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Document011.Location = new System.Drawing.Point(6, 6);
            this.Document011.Name = "Document011";
            this.Document011.PermitHeader = null;
            this.Document011.PermitLicences = null;
            this.Document011.PermitSupportDocRefs = null;
            this.Document011.Size = new System.Drawing.Size(661, 480);
            this.Document011.TabIndex = 0;
            //
            //tpgItems
            //
            this.tpgItems.BackColor = System.Drawing.Color.White;
            this.tpgItems.Controls.Add(this.tabItem);
            this.tpgItems.Controls.Add(this.ItemList1);
            this.tpgItems.Location = new System.Drawing.Point(4, 23);
            this.tpgItems.Name = "tpgItems";
            this.tpgItems.Padding = new System.Windows.Forms.Padding(3);
            this.tpgItems.Size = new System.Drawing.Size(857, 602);
            this.tpgItems.TabIndex = 6;
            this.tpgItems.Text = "Items   ";
            this.tpgItems.UseVisualStyleBackColor = true;
            //
            //tabItem
            //
            this.tabItem.Controls.Add(this.tpgItemTab1);
            this.tabItem.Controls.Add(this.tpgItemTab2);
            this.tabItem.Controls.Add(this.tpgItemTab3);
            this.tabItem.Controls.Add(this.tpgItemTab4);
            this.tabItem.Controls.Add(this.tpgItemTab5);
            this.tabItem.ImageList = this.iError;
            this.tabItem.Location = new System.Drawing.Point(6, 215);
            this.tabItem.Name = "tabItem";
            this.tabItem.SelectedIndex = 0;
            this.tabItem.Size = new System.Drawing.Size(845, 384);
            this.tabItem.TabIndex = 1;
            //
            //tpgItemTab1
            //
            this.tpgItemTab1.BackColor = System.Drawing.Color.White;
            this.tpgItemTab1.Controls.Add(this.Item01B1);
            this.tpgItemTab1.Controls.Add(this.Item031);
            this.tpgItemTab1.Location = new System.Drawing.Point(4, 23);
            this.tpgItemTab1.Name = "tpgItemTab1";
            this.tpgItemTab1.Padding = new System.Windows.Forms.Padding(3);
            this.tpgItemTab1.Size = new System.Drawing.Size(837, 357);
            this.tpgItemTab1.TabIndex = 0;
            this.tpgItemTab1.Text = "General Info";
            //
            //Item01B1
            //
            this.Item01B1.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Item01B1.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Item01B1.BackColor = System.Drawing.Color.LightBlue;
            this.Item01B1.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.Item01B1.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Item01B1.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Item01B1.ItemsBindingSource = null;
            this.Item01B1.Location = new System.Drawing.Point(3, 5);
            this.Item01B1.Name = "Item01B1";
            this.Item01B1.PermitCurrentItem = null;
            this.Item01B1.PermitHeader = null;
            this.Item01B1.Size = new System.Drawing.Size(817, 275);
            this.Item01B1.TabIndex = 0;
            //
            //Item031
            //
            this.Item031.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Item031.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Item031.BackColor = System.Drawing.Color.LightBlue;
            this.Item031.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.Item031.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Item031.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Item031.Location = new System.Drawing.Point(3, 284);
            this.Item031.Name = "Item031";
            this.Item031.PermitCurrentItem = null;
            this.Item031.Size = new System.Drawing.Size(817, 70);
            this.Item031.TabIndex = 2;
            //
            //tpgItemTab2
            //
            this.tpgItemTab2.BackColor = System.Drawing.Color.White;
            this.tpgItemTab2.Controls.Add(this.Item04A1);
            this.tpgItemTab2.Location = new System.Drawing.Point(4, 23);
            this.tpgItemTab2.Name = "tpgItemTab2";
            this.tpgItemTab2.Padding = new System.Windows.Forms.Padding(3);
            this.tpgItemTab2.Size = new System.Drawing.Size(837, 357);
            this.tpgItemTab2.TabIndex = 1;
            this.tpgItemTab2.Text = "CASC Product Info";
            //
            //Item04A1
            //
            this.Item04A1.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Item04A1.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Item04A1.BackColor = System.Drawing.Color.LightBlue;
            this.Item04A1.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.Item04A1.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Item04A1.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Item04A1.ItemsBindingSource = null;
            this.Item04A1.Location = new System.Drawing.Point(3, 3);
            this.Item04A1.Name = "Item04A1";
            this.Item04A1.PermitCurrentItem = null;
            this.Item04A1.Size = new System.Drawing.Size(810, 352);
            this.Item04A1.TabIndex = 0;
            //
            //tpgItemTab3
            //
            this.tpgItemTab3.BackColor = System.Drawing.Color.White;
            this.tpgItemTab3.Controls.Add(this.Item07A1);
            this.tpgItemTab3.Controls.Add(this.Item091);
            this.tpgItemTab3.Location = new System.Drawing.Point(4, 23);
            this.tpgItemTab3.Name = "tpgItemTab3";
            this.tpgItemTab3.Padding = new System.Windows.Forms.Padding(3);
            this.tpgItemTab3.Size = new System.Drawing.Size(837, 357);
            this.tpgItemTab3.TabIndex = 4;
            this.tpgItemTab3.Text = "Vehicle Info";
            //
            //Item07A1
            //
            this.Item07A1.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Item07A1.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Item07A1.BackColor = System.Drawing.Color.LightBlue;
            this.Item07A1.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.Item07A1.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Item07A1.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Item07A1.ItemsBindingSource = null;
            this.Item07A1.Location = new System.Drawing.Point(3, 6);
            this.Item07A1.Name = "Item07A1";
            this.Item07A1.PermitCurrentItem = null;
            this.Item07A1.Size = new System.Drawing.Size(810, 46);
            this.Item07A1.TabIndex = 2;
            //
            //Item091
            //
            this.Item091.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Item091.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Item091.BackColor = System.Drawing.Color.LightBlue;
            this.Item091.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.Item091.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Item091.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Item091.ItemsBindingSource = null;
            this.Item091.Location = new System.Drawing.Point(3, 58);
            this.Item091.Name = "Item091";
            this.Item091.Size = new System.Drawing.Size(810, 72);
            this.Item091.TabIndex = 1;
            this.Item091.Visible = false;
            //
            //tpgItemTab4
            //
            this.tpgItemTab4.BackColor = System.Drawing.Color.White;
            this.tpgItemTab4.Controls.Add(this.Item051);
            this.tpgItemTab4.Location = new System.Drawing.Point(4, 23);
            this.tpgItemTab4.Name = "tpgItemTab4";
            this.tpgItemTab4.Padding = new System.Windows.Forms.Padding(3);
            this.tpgItemTab4.Size = new System.Drawing.Size(837, 357);
            this.tpgItemTab4.TabIndex = 2;
            this.tpgItemTab4.Text = "Packing";
            //
            //Item051
            //
            this.Item051.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Item051.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Item051.BackColor = System.Drawing.Color.LightBlue;
            this.Item051.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.Item051.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Item051.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Item051.ItemsBindingSource = null;
            this.Item051.Location = new System.Drawing.Point(3, 3);
            this.Item051.Name = "Item051";
            this.Item051.PermitCurrentItem = null;
            this.Item051.Size = new System.Drawing.Size(810, 201);
            this.Item051.TabIndex = 0;
            //
            //tpgItemTab5
            //
            this.tpgItemTab5.BackColor = System.Drawing.Color.White;
            this.tpgItemTab5.Controls.Add(this.CalnoRixCalculator2);
            this.tpgItemTab5.Controls.Add(this.Item06C1);
            this.tpgItemTab5.Controls.Add(this.CalnoRixCalculator1);
            this.tpgItemTab5.Location = new System.Drawing.Point(4, 23);
            this.tpgItemTab5.Name = "tpgItemTab5";
            this.tpgItemTab5.Padding = new System.Windows.Forms.Padding(3);
            this.tpgItemTab5.Size = new System.Drawing.Size(837, 357);
            this.tpgItemTab5.TabIndex = 3;
            this.tpgItemTab5.Text = "Tariff";
            //
            //CalnoRixCalculator2
            //
            this.CalnoRixCalculator2.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.CalnoRixCalculator2.InactiveGradientHighColor = System.Drawing.SystemColors.Control;
            this.CalnoRixCalculator2.InactiveGradientLowColor = System.Drawing.SystemColors.Control;
            this.CalnoRixCalculator2.Location = new System.Drawing.Point(3, 56);
            this.CalnoRixCalculator2.Name = "CalnoRixCalculator2";
            this.CalnoRixCalculator2.Size = new System.Drawing.Size(810, 177);
            this.CalnoRixCalculator2.TabIndex = 5;
            this.CalnoRixCalculator2.UnitPriceAmount = null;
            this.CalnoRixCalculator2.UnitPriceUOM = null;
            this.CalnoRixCalculator2.Visible = false;
            //
            //Item06C1
            //
            this.Item06C1.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Item06C1.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Item06C1.BackColor = System.Drawing.Color.LightBlue;
            this.Item06C1.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.Item06C1.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Item06C1.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Item06C1.ItemsBindingSource = null;
            this.Item06C1.Location = new System.Drawing.Point(3, 6);
            this.Item06C1.Name = "Item06C1";
            this.Item06C1.PermitCurrentItem = null;
            this.Item06C1.Size = new System.Drawing.Size(810, 44);
            this.Item06C1.TabIndex = 4;
            //
            //CalnoRixCalculator1
            //
            this.CalnoRixCalculator1.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.CalnoRixCalculator1.InactiveGradientHighColor = System.Drawing.SystemColors.Control;
            this.CalnoRixCalculator1.InactiveGradientLowColor = System.Drawing.SystemColors.Control;
            this.CalnoRixCalculator1.Location = new System.Drawing.Point(0, 53);
            this.CalnoRixCalculator1.Name = "CalnoRixCalculator1";
            this.CalnoRixCalculator1.Size = new System.Drawing.Size(810, 176);
            this.CalnoRixCalculator1.TabIndex = 1;
            this.CalnoRixCalculator1.UnitPriceAmount = null;
            this.CalnoRixCalculator1.UnitPriceUOM = null;
            this.CalnoRixCalculator1.Visible = false;
            //
            //ItemList1
            //
            this.ItemList1.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.ItemList1.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.ItemList1.BackColor = System.Drawing.Color.LightBlue;
            this.ItemList1.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.ItemList1.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.ItemList1.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.ItemList1.ItemTotalNetWeightKGM = 0.0D;
            this.ItemList1.ItemTotalNetWeightTNE = 0.0D;
            this.ItemList1.Location = new System.Drawing.Point(6, 6);
            this.ItemList1.Name = "ItemList1";
            this.ItemList1.PermitBindingSourceItems = null;
            this.ItemList1.PermitCargo = null;
            this.ItemList1.PermitHeader = null;
            this.ItemList1.PermitItems = null;
            this.ItemList1.Size = new System.Drawing.Size(841, 205);
            this.ItemList1.TabIndex = 0;
            //
            //tpgSummary
            //
            this.tpgSummary.BackColor = System.Drawing.Color.White;
            this.tpgSummary.Controls.Add(this.Remarks011);
            this.tpgSummary.Controls.Add(this.Summary011);
            this.tpgSummary.Location = new System.Drawing.Point(4, 23);
            this.tpgSummary.Name = "tpgSummary";
            this.tpgSummary.Padding = new System.Windows.Forms.Padding(3);
            this.tpgSummary.Size = new System.Drawing.Size(857, 602);
            this.tpgSummary.TabIndex = 7;
            this.tpgSummary.Text = "Summary   ";
            this.tpgSummary.UseVisualStyleBackColor = true;
            //
            //Remarks011
            //
            this.Remarks011.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Remarks011.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Remarks011.BackColor = System.Drawing.Color.LightBlue;
            this.Remarks011.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.Remarks011.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Remarks011.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Remarks011.Location = new System.Drawing.Point(6, 176);
            this.Remarks011.Name = "Remarks011";
            this.Remarks011.PermitHeaderRemarks = null;
            this.Remarks011.RightToLeft = System.Windows.Forms.RightToLeft.Yes;
            this.Remarks011.Size = new System.Drawing.Size(810, 320);
            this.Remarks011.TabIndex = 2;
            //
            //Summary011
            //
            this.Summary011.ActiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Summary011.ActiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Summary011.BackColor = System.Drawing.Color.LightBlue;
            this.Summary011.Font = new System.Drawing.Font("Arial", 8.25F, System.Drawing.FontStyle.Bold);
            this.Summary011.InactiveGradientHighColor = System.Drawing.Color.Lavender;
            this.Summary011.InactiveGradientLowColor = System.Drawing.Color.Lavender;
            this.Summary011.Location = new System.Drawing.Point(6, 6);
            this.Summary011.Name = "Summary011";
            this.Summary011.PermitCargo = null;
            this.Summary011.PermitHeader = null;
            this.Summary011.PermitInvoice = null;
            this.Summary011.PermitItems = null;
            this.Summary011.PermitSummary = null;
            this.Summary011.PermitTransports = null;
            this.Summary011.Size = new System.Drawing.Size(810, 164);
            this.Summary011.SupplierManufacterNameStateInfo = false;
            this.Summary011.TabIndex = 0;
            this.Summary011.TotalNetWeightKGMInfo = 0.0D;
            this.Summary011.TotalNetWeightTNEInfo = 0.0D;
            //
            //statStripInPayment
            //
            this.statStripInPayment.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {this.tsStatusCRNumber, this.tsStatusUserID, this.tsStatusMailboxID, this.tsStatusDateFormat});
            this.statStripInPayment.Location = new System.Drawing.Point(0, 684);
            this.statStripInPayment.Name = "statStripInPayment";
            this.statStripInPayment.Size = new System.Drawing.Size(874, 22);
            this.statStripInPayment.TabIndex = 4;
            this.statStripInPayment.Text = "StatusStrip1";
            //
            //tsStatusCRNumber
            //
            this.tsStatusCRNumber.AutoSize = false;
            this.tsStatusCRNumber.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right;
            this.tsStatusCRNumber.BorderStyle = System.Windows.Forms.Border3DStyle.Etched;
            this.tsStatusCRNumber.Name = "tsStatusCRNumber";
            this.tsStatusCRNumber.Size = new System.Drawing.Size(130, 17);
            //
            //tsStatusUserID
            //
            this.tsStatusUserID.AutoSize = false;
            this.tsStatusUserID.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right;
            this.tsStatusUserID.BorderStyle = System.Windows.Forms.Border3DStyle.Etched;
            this.tsStatusUserID.Name = "tsStatusUserID";
            this.tsStatusUserID.Size = new System.Drawing.Size(130, 17);
            //
            //tsStatusMailboxID
            //
            this.tsStatusMailboxID.AutoSize = false;
            this.tsStatusMailboxID.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right;
            this.tsStatusMailboxID.BorderStyle = System.Windows.Forms.Border3DStyle.Etched;
            this.tsStatusMailboxID.Name = "tsStatusMailboxID";
            this.tsStatusMailboxID.Size = new System.Drawing.Size(130, 17);
            //
            //tsStatusDateFormat
            //
            this.tsStatusDateFormat.AutoSize = false;
            this.tsStatusDateFormat.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right;
            this.tsStatusDateFormat.BorderStyle = System.Windows.Forms.Border3DStyle.Etched;
            this.tsStatusDateFormat.Name = "tsStatusDateFormat";
            this.tsStatusDateFormat.Size = new System.Drawing.Size(130, 17);
            //
            //tsbPrefEstSearch
            //
            this.tsbPrefEstSearch.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right;
            this.tsbPrefEstSearch.Image = ((System.Drawing.Image)(resources.GetObject("find_16")));
            this.tsbPrefEstSearch.Name = "tsbPrefEstSearch";
            this.tsbPrefEstSearch.Size = new System.Drawing.Size(163, 22);
            this.tsbPrefEstSearch.Text = "Pref/Est Code Online Search";
            //
            //frmTranshipmentMovementUpdate
            //
            this.AutoScaleDimensions = new System.Drawing.SizeF(6.0F, 13.0F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(874, 706);
            this.Controls.Add(this.statStripInPayment);
            this.Controls.Add(this.tabTranshipmentUpdate);
            this.Controls.Add(this.PaneCaption1);
            this.Controls.Add(this.tsInPayment);
            this.Controls.Add(this.mnuTranshipmentMovement);
            this.MainMenuStrip = this.mnuTranshipmentMovement;
            this.MaximizeBox = false;
            this.Name = "frmTranshipmentMovementUpdate";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "Transhipment Movement - Update Declaration";
            this.mnuTranshipmentMovement.ResumeLayout(false);
            this.mnuTranshipmentMovement.PerformLayout();
            this.tsInPayment.ResumeLayout(false);
            this.tsInPayment.PerformLayout();
            this.tabTranshipmentUpdate.ResumeLayout(false);
            this.tpgAmendment.ResumeLayout(false);
            this.tpgHeader.ResumeLayout(false);
            this.tpgCargo.ResumeLayout(false);
            this.tpgTransport.ResumeLayout(false);
            this.tabTransport.ResumeLayout(false);
            this.tpgInwardTransport.ResumeLayout(false);
            this.tpgOutwardTransport.ResumeLayout(false);
            this.tpgParty.ResumeLayout(false);
            this.tabParty.ResumeLayout(false);
            this.tpgDeclarantParties.ResumeLayout(false);
            this.tpgInCarrierParties.ResumeLayout(false);
            this.tpgFreightForwarderParties.ResumeLayout(false);
            this.tpgOutwardCarrierParties.ResumeLayout(false);
            this.tpgHandlingAgentParties.ResumeLayout(false);
            this.tpgDocuments.ResumeLayout(false);
            this.tpgItems.ResumeLayout(false);
            this.tabItem.ResumeLayout(false);
            this.tpgItemTab1.ResumeLayout(false);
            this.tpgItemTab2.ResumeLayout(false);
            this.tpgItemTab3.ResumeLayout(false);
            this.tpgItemTab4.ResumeLayout(false);
            this.tpgItemTab5.ResumeLayout(false);
            this.tpgSummary.ResumeLayout(false);
            this.statStripInPayment.ResumeLayout(false);
            this.statStripInPayment.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();
            this.tabTranshipmentUpdate.SelectedIndexChanged += new System.EventHandler(this.tabTranshipmentUpdate_SelectedIndexChanged);
            this.tsbtnSave.Click += new System.EventHandler(this.tsbtnSave_Click);
            this.SaveToolStripMenuItem.Click += new System.EventHandler(this.tsbtnSave_Click);
            this.ExitToolStripMenuItem.Click += new System.EventHandler(this.ExitToolStripMenuItem_Click);
            this.tsbtnExit.Click += new System.EventHandler(this.ExitToolStripMenuItem_Click);
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.frmTranshipmentMovementUpdate_FormClosing);
        }
    }

}
