using System.Drawing;
using System.Windows.Forms;
using CalnoRix.Windows.Control.Base.Others;

namespace QuareVel.Outward
{
	partial class frmOutwardPermitExplorer
	{
		private System.ComponentModel.IContainer components = null;

		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null)
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.SplitContainer1 = new SplitContainer();
			this.tviewOutward = new TreeView();
			this.pnlDates = new Panel();
			this.Label1 = new Label();
			this.dtpDateFrom = new CalnoRixNullableDateTimePicker();
			this.Label2 = new Label();
			this.dtpDateTo = new CalnoRixNullableDateTimePicker();
			this.lblTotalMatch = new Label();
			this.dgvOutwardList = new DataGridView();
			this.bnOutwardList = new BindingNavigator(true);
			this.ToolStripLabel1 = new ToolStripLabel();
			this.tspFind = new ToolStripTextBox();
			this.btnSearch = new ToolStripButton();
			this.btnFindNext = new ToolStripButton();
			this.statStripOutward = new StatusStrip();
			this.tsStatusCRNumber = new ToolStripStatusLabel();
			this.tsStatusUserID = new ToolStripStatusLabel();
			this.tsStatusMailboxID = new ToolStripStatusLabel();
			this.ToolStripProgressBar1 = new ToolStripProgressBar();
			this.ContextMenuStrip1 = new ContextMenuStrip(this.components);
			this.DuplicateToolStripMenuItem = new ToolStripMenuItem();
			this.MnuPrintPreview = new ToolStripMenuItem();
			this.DeleteToolStripMenuItem = new ToolStripMenuItem();
			this.SelectAllToolStripMenuItem = new ToolStripMenuItem();
			this.RetoreDefaultsToolStripMenuItem = new ToolStripMenuItem();
			this.mnuClose = new ToolStripMenuItem();
			this.Timer1 = new Timer(this.components);
			this.SplitContainer1.Panel1.SuspendLayout();
			this.SplitContainer1.Panel2.SuspendLayout();
			this.SplitContainer1.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.dgvOutwardList)).BeginInit();
			this.SuspendLayout();
			//
			// tree and list
			//
			this.SplitContainer1.Dock = DockStyle.Fill;
			this.SplitContainer1.Size = new Size(1000, 578);
			this.SplitContainer1.FixedPanel = FixedPanel.Panel1;
			this.SplitContainer1.SplitterDistance = 180;
			this.SplitContainer1.Panel1.Controls.Add(this.tviewOutward);
			this.SplitContainer1.Panel2.Controls.Add(this.dgvOutwardList);
			this.SplitContainer1.Panel2.Controls.Add(this.bnOutwardList);
			this.SplitContainer1.Panel2.Controls.Add(this.pnlDates);
			this.tviewOutward.Dock = DockStyle.Fill;
			this.tviewOutward.Name = "tviewOutward";
			this.tviewOutward.HideSelection = false;
			this.tviewOutward.Click += new System.EventHandler(this.tviewOutward_Click);
			this.pnlDates.Dock = DockStyle.Top;
			this.pnlDates.Height = 32;
			this.pnlDates.Controls.AddRange(new Control[] { this.Label1, this.dtpDateFrom, this.Label2, this.dtpDateTo, this.lblTotalMatch });
			this.Label1.Text = "Date From :";
			this.Label1.SetBounds(5, 8, 70, 16);
			this.dtpDateFrom.Name = "dtpDateFrom";
			this.dtpDateFrom.SetBounds(78, 5, 200, 20);
			this.dtpDateFrom.ValueChanged += new System.EventHandler(this.dtpDateFrom_ValueChanged);
			this.dtpDateFrom.Validated += new System.EventHandler(this.dtpDateFrom_Validated);
			this.Label2.Text = "Date To :";
			this.Label2.SetBounds(290, 8, 60, 16);
			this.dtpDateTo.Name = "dtpDateTo";
			this.dtpDateTo.SetBounds(352, 5, 200, 20);
			this.dtpDateTo.ValueChanged += new System.EventHandler(this.dtpDateTo_ValueChanged);
			this.dtpDateTo.Validated += new System.EventHandler(this.dtpDateTo_Validated);
			this.lblTotalMatch.SetBounds(570, 8, 300, 16);
			this.dgvOutwardList.Dock = DockStyle.Fill;
			this.dgvOutwardList.Name = "dgvOutwardList";
			this.dgvOutwardList.AllowUserToAddRows = false;
			this.dgvOutwardList.ReadOnly = true;
			this.dgvOutwardList.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
			this.dgvOutwardList.ContextMenuStrip = this.ContextMenuStrip1;
			this.dgvOutwardList.CellMouseClick += new DataGridViewCellMouseEventHandler(this.dgvOutwardList_CellMouseClick);
			this.dgvOutwardList.DoubleClick += new System.EventHandler(this.dgvOutwardList_DoubleClick);
			//
			// navigator: its delete button deletes the selected permits from the database
			//
			this.bnOutwardList.Name = "bnOutwardList";
			this.BindingNavigatorDeleteItem = this.bnOutwardList.DeleteItem;
			this.bnOutwardList.DeleteItem = null;
			this.BindingNavigatorDeleteItem.Enabled = true;
			this.BindingNavigatorDeleteItem.Click += new System.EventHandler(this.BindingNavigatorDeleteItem_Click);
			this.bnOutwardList.AddNewItem.Visible = false;
			this.ToolStripLabel1.Text = "Find :";
			this.tspFind.Name = "tspFind";
			this.btnSearch.Text = "Search";
			this.btnSearch.Click += new System.EventHandler(this.btnSearch_Click);
			this.btnFindNext.Text = "Find Next";
			this.btnFindNext.Click += new System.EventHandler(this.btnFindNext_Click);
			this.bnOutwardList.Items.AddRange(new ToolStripItem[] { new ToolStripSeparator(), this.ToolStripLabel1, this.tspFind, this.btnSearch, this.btnFindNext });
			//
			// status strip
			//
			this.statStripOutward.Items.AddRange(new ToolStripItem[] { this.tsStatusCRNumber, this.tsStatusUserID, this.tsStatusMailboxID, this.ToolStripProgressBar1 });
			this.tsStatusCRNumber.Name = "tsStatusCRNumber";
			this.tsStatusUserID.Name = "tsStatusUserID";
			this.tsStatusMailboxID.Name = "tsStatusMailboxID";
			//
			// context menu
			//
			this.ContextMenuStrip1.Items.AddRange(new ToolStripItem[] { this.DuplicateToolStripMenuItem, this.MnuPrintPreview, this.DeleteToolStripMenuItem, new ToolStripSeparator(), this.SelectAllToolStripMenuItem, this.RetoreDefaultsToolStripMenuItem, new ToolStripSeparator(), this.mnuClose });
			this.DuplicateToolStripMenuItem.Name = "DuplicateToolStripMenuItem";
			this.DuplicateToolStripMenuItem.Text = "&Duplicate";
			this.DuplicateToolStripMenuItem.Click += new System.EventHandler(this.DuplicateToolStripMenuItem_Click);
			this.MnuPrintPreview.Text = "Print Pre&view";
			this.MnuPrintPreview.Click += new System.EventHandler(this.PrintPreviewToolStripMenuItem_Click);
			this.DeleteToolStripMenuItem.Text = "De&lete";
			this.DeleteToolStripMenuItem.Click += new System.EventHandler(this.BindingNavigatorDeleteItem_Click);
			this.SelectAllToolStripMenuItem.Text = "Select &All";
			this.SelectAllToolStripMenuItem.Click += new System.EventHandler(this.SelectAllToolStripMenuItem_Click);
			this.RetoreDefaultsToolStripMenuItem.Text = "&Restore Default Columns";
			this.RetoreDefaultsToolStripMenuItem.Click += new System.EventHandler(this.RetoreDefaultsToolStripMenuItem_Click);
			this.mnuClose.Text = "&Close";
			this.mnuClose.Click += new System.EventHandler(this.mnuClose_Click);
			this.Timer1.Interval = 100;
			this.Timer1.Tick += new System.EventHandler(this.Timer1_Tick);
			//
			// frmOutwardPermitExplorer
			//
			this.ClientSize = new Size(1000, 600);
			this.Controls.Add(this.SplitContainer1);
			this.Controls.Add(this.statStripOutward);
			this.Name = "frmOutwardPermitExplorer";
			this.StartPosition = FormStartPosition.CenterScreen;
			this.Text = "OUTPMT - Explorer";
			this.Shown += new System.EventHandler(this.frmOutwardPermitExplorer_Shown);
			this.FormClosing += new FormClosingEventHandler(this.frmCCPExplorer_FormClosing);
			this.SplitContainer1.Panel1.ResumeLayout(false);
			this.SplitContainer1.Panel2.ResumeLayout(false);
			this.SplitContainer1.Panel2.PerformLayout();
			this.SplitContainer1.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.dgvOutwardList)).EndInit();
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		internal SplitContainer SplitContainer1;
		internal TreeView tviewOutward;
		internal Panel pnlDates;
		internal Label Label1;
		internal Label Label2;
		internal CalnoRixNullableDateTimePicker dtpDateFrom;
		internal CalnoRixNullableDateTimePicker dtpDateTo;
		internal Label lblTotalMatch;
		internal DataGridView dgvOutwardList;
		internal BindingNavigator bnOutwardList;
		internal ToolStripItem BindingNavigatorDeleteItem;
		internal ToolStripLabel ToolStripLabel1;
		internal ToolStripTextBox tspFind;
		internal ToolStripButton btnSearch;
		internal ToolStripButton btnFindNext;
		internal StatusStrip statStripOutward;
		internal ToolStripStatusLabel tsStatusCRNumber;
		internal ToolStripStatusLabel tsStatusUserID;
		internal ToolStripStatusLabel tsStatusMailboxID;
		internal ToolStripProgressBar ToolStripProgressBar1;
		internal ContextMenuStrip ContextMenuStrip1;
		internal ToolStripMenuItem DuplicateToolStripMenuItem;
		internal ToolStripMenuItem MnuPrintPreview;
		internal ToolStripMenuItem DeleteToolStripMenuItem;
		internal ToolStripMenuItem SelectAllToolStripMenuItem;
		internal ToolStripMenuItem RetoreDefaultsToolStripMenuItem;
		internal ToolStripMenuItem mnuClose;
		internal Timer Timer1;
	}
}
