using System.Drawing;
using System.Windows.Forms;
using CalnoRix.Windows.Control.Base.Others;

namespace QuareVel.Outward
{
	partial class frmOutwardExplorer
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
			this.dgvOutwardList = new DataGridView();
			this.bnOutwardList = new BindingNavigator(true);
			this.statStripOutward = new StatusStrip();
			this.tsStatusCRNumber = new ToolStripStatusLabel();
			this.tsStatusUserID = new ToolStripStatusLabel();
			this.tsStatusMailboxID = new ToolStripStatusLabel();
			this.ToolStripProgressBar1 = new ToolStripProgressBar();
			this.ContextMenuStrip1 = new ContextMenuStrip(this.components);
			this.DuplicateToolStripMenuItem = new ToolStripMenuItem();
			this.EditToolStripMenuItem = new ToolStripMenuItem();
			this.DeleteToolStripMenuItem = new ToolStripMenuItem();
			this.mnuClose = new ToolStripMenuItem();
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
			this.tviewOutward.AfterSelect += new TreeViewEventHandler(this.tviewOutward_AfterSelect);
			this.pnlDates.Dock = DockStyle.Top;
			this.pnlDates.Height = 32;
			this.pnlDates.Controls.AddRange(new Control[] { this.Label1, this.dtpDateFrom, this.Label2, this.dtpDateTo });
			this.Label1.Text = "Date From :";
			this.Label1.SetBounds(5, 8, 70, 16);
			this.dtpDateFrom.Name = "dtpDateFrom";
			this.dtpDateFrom.SetBounds(78, 5, 200, 20);
			this.Label2.Text = "Date To :";
			this.Label2.SetBounds(290, 8, 60, 16);
			this.dtpDateTo.Name = "dtpDateTo";
			this.dtpDateTo.SetBounds(352, 5, 200, 20);
			this.dgvOutwardList.Dock = DockStyle.Fill;
			this.dgvOutwardList.Name = "dgvOutwardList";
			this.dgvOutwardList.AllowUserToAddRows = false;
			this.dgvOutwardList.ReadOnly = true;
			this.dgvOutwardList.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
			this.dgvOutwardList.ContextMenuStrip = this.ContextMenuStrip1;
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
			this.ContextMenuStrip1.Items.AddRange(new ToolStripItem[] { this.EditToolStripMenuItem, this.DuplicateToolStripMenuItem, this.DeleteToolStripMenuItem, new ToolStripSeparator(), this.mnuClose });
			this.DuplicateToolStripMenuItem.Name = "DuplicateToolStripMenuItem";
			this.DuplicateToolStripMenuItem.Text = "&Duplicate";
			this.DuplicateToolStripMenuItem.Click += new System.EventHandler(this.DuplicateToolStripMenuItem_Click);
			this.EditToolStripMenuItem.Name = "EditToolStripMenuItem";
			this.EditToolStripMenuItem.Text = "&Edit";
			this.EditToolStripMenuItem.Click += new System.EventHandler(this.dgvOutwardList_DoubleClick);
			this.DeleteToolStripMenuItem.Text = "De&lete";
			this.DeleteToolStripMenuItem.Click += new System.EventHandler(this.BindingNavigatorDeleteItem_Click);
			this.mnuClose.Text = "&Close";
			this.mnuClose.Click += new System.EventHandler(this.mnuClose_Click);
			//
			// frmOutwardExplorer
			//
			this.ClientSize = new Size(1000, 600);
			this.Controls.Add(this.SplitContainer1);
			this.Controls.Add(this.statStripOutward);
			this.Name = "frmOutwardExplorer";
			this.StartPosition = FormStartPosition.CenterScreen;
			this.Text = "OUTDEC - Explorer";
			this.Shown += new System.EventHandler(this.frmOutwardExplorer_Shown);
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
		internal DataGridView dgvOutwardList;
		internal BindingNavigator bnOutwardList;
		internal ToolStripItem BindingNavigatorDeleteItem;
		internal StatusStrip statStripOutward;
		internal ToolStripStatusLabel tsStatusCRNumber;
		internal ToolStripStatusLabel tsStatusUserID;
		internal ToolStripStatusLabel tsStatusMailboxID;
		internal ToolStripProgressBar ToolStripProgressBar1;
		internal ContextMenuStrip ContextMenuStrip1;
		internal ToolStripMenuItem DuplicateToolStripMenuItem;
		internal ToolStripMenuItem EditToolStripMenuItem;
		internal ToolStripMenuItem DeleteToolStripMenuItem;
		internal ToolStripMenuItem mnuClose;
	}
}
