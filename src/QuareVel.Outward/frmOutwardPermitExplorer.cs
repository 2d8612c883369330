/*
 * Holds the explorer's state, builds its tree and grid, and loads permits for the chosen date
 * range. The caller's property values reach the status-strip labels through Bind_Controls, and the
 * other handlers read the CR number and user back from those labels or from the fields. The first
 * load runs when the form is shown, and only after that can date changes reload the list.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using CalnoRix.Utilities;
using CalnoRix.Windows.Control.Base;

namespace QuareVel.Outward
{
	/// <summary>
	/// The Outward permit (OUTPMT) explorer: the permits received between two approval dates,
	/// which can be previewed, deleted, or duplicated into a new Outward declaration. The main
	/// window sets DisplayCRNumber, DisplayUserID, DisplayMailboxID, TaskName and
	/// DisplayAccountType, then calls Bind_Controls.
	/// </summary>
	public partial class frmOutwardPermitExplorer : Form
	{
		private string mstrCRNumber;
		private string mstrUserID;
		private string mstrMailboxID;
		private string mstrTaskName;
		private string mstrAccountType;
		private string mstrCurrentNode;
		private bool mbolListLoaded;
		private bool mbolOutwardPermitClicked;
		/// <summary>
		/// MinDate stands for a date not yet chosen, and tviewOutwardPMT_Select treats it as
		/// missing.
		/// </summary>
		private DateTime mdteDateFrom = CalnoRixConstant.MinDate();
		private DateTime mdteDateTo = CalnoRixConstant.MinDate();

		/// <summary>
		/// Shared by the grid, the navigator and the handlers that read the current permit, and
		/// replaced on each load.
		/// </summary>
		private BindingSource mbsOutwards;
		private QuareVel.UC.Outward mobjCurrentOutward;
		/// <summary>
		/// Loaded on demand by the duplicate handler and cleared after each pass.
		/// </summary>
		private TradEConnectUC.Account mobjAccount;
		private CalnoRixException clExc;
		private frmReportViewer frmRptViewer;

		private string mstrSearchOldValue = "";
		/// <summary>
		/// One-based list of the grid row indexes that matched the last search; slot 0 is unused.
		/// </summary>
		private int[] mSearchFoundIndex = new int[2];
		private int mSearchFoundRowCount;
		private int mSearchRowIndex;
		private int mIntCounter;

		public frmOutwardPermitExplorer()
		{
			this.InitializeComponent();
		}

		public string DisplayCRNumber
		{
			set { this.mstrCRNumber = value; }
		}

		public string DisplayUserID
		{
			set { this.mstrUserID = value; }
		}

		public string DisplayMailboxID
		{
			set { this.mstrMailboxID = value; }
		}

		/// <summary>"Edit" or "Duplicate"; a double click duplicates the permit in "Duplicate".</summary>
		public string TaskName
		{
			set { this.mstrTaskName = value; }
		}

		/// <summary>The account type whose menu rights decide whether permits may be deleted.</summary>
		public string DisplayAccountType
		{
			set { this.mstrAccountType = value; }
		}

		/// <summary>
		/// Must run after the properties are set, because it copies them to the status strip that
		/// the duplicate and job-number code read. The tree gets an OUTPMT root with a Received
		/// child. The default range runs from three days ago up to now. Setting the pickers raises
		/// their change events, but nothing loads yet because mbolListLoaded is still false.
		/// </summary>
		public void Bind_Controls()
		{
			this.tsStatusCRNumber.Text = this.mstrCRNumber;
			this.tsStatusUserID.Text = this.mstrUserID;
			this.tsStatusMailboxID.Text = this.mstrMailboxID;
			this.tviewOutward.Nodes.Add("OUTPMT").Nodes.Add("Received");
			this.tviewOutward.ExpandAll();
			// mbsOutwards is still null at this point, so the grid stays unbound until the form is
			// shown.
			this.All_Load_List_Choices();
			this.ToolStripProgressBar1.Visible = false;
			this.DuplicateToolStripMenuItem.Enabled = true;
			this.dtpDateTo.Value = DateTime.Now;
			this.dtpDateFrom.Value = DateTime.Now.AddDays(-3);
			this.mdteDateTo = Conversions.ToDate(this.dtpDateTo.Value);
			this.mdteDateFrom = Conversions.ToDate(this.dtpDateFrom.Value);
		}

		/// <summary>
		/// The first load happens here, and the flag set afterwards lets later date changes reload
		/// the list.
		/// </summary>
		private void frmOutwardPermitExplorer_Shown(object sender, EventArgs e)
		{
			this.tviewOutwardPMT_Select("OUTPMT");
			this.mbolListLoaded = true;
		}

		/// <summary>Lists the permits approved between the two dates.</summary>
		public void tviewOutwardPMT_Select(string tvSelectedText)
		{
			// Stored so that delete and date changes can reload the same folder.
			this.mstrCurrentNode = tvSelectedText;
			string strDateError = null;
			// Checks in this order: only From set, only To set, range reversed, neither set.
			// Example: a chosen From with a cleared To shows "Please select 'Date To'." and loads
			// nothing.
			if (this.mdteDateTo == CalnoRixConstant.MinDate() && this.mdteDateFrom != CalnoRixConstant.MinDate()) strDateError = "Please select 'Date To'.";
			else if (this.mdteDateFrom == CalnoRixConstant.MinDate() && this.mdteDateTo != CalnoRixConstant.MinDate()) strDateError = "Please select 'Date From'.";
			else if (this.mdteDateTo < this.mdteDateFrom) strDateError = "'Date From' should be earlier or equal 'Date To'";
			else if (this.mdteDateFrom == CalnoRixConstant.MinDate()) strDateError = "Please select 'Date From' and 'Date To'.";
			if (strDateError != null)
			{
				MessageBox.Show(strDateError, "Outward", MessageBoxButtons.OK, MessageBoxIcon.Error);
				return;
			}

			// Delete rights are read for the account type on every load, and they control both the
			// menu item and the navigator button.
			bool bolDeleteAccess = new TradEConnectDC.MenuDC().GetRightForDelete(this.mstrAccountType, "Delete - Outward Permit/Update Permit");
			this.DeleteToolStripMenuItem.Enabled = bolDeleteAccess;
			this.BindingNavigatorDeleteItem.Visible = bolDeleteAccess;
			this.DuplicateToolStripMenuItem.Enabled = true;

			this.Cursor = Cursors.WaitCursor;
			this.ToolStripProgressBar1.Visible = true;
			// The progress bar is passed by reference so the permit loader can report progress on
			// it.
			QuareVel.UC.OutwardPermits objPermits = new QuareVel.UC.OutwardPermits(this.mstrCRNumber, this.mstrUserID, "OUTPMT", this.mdteDateFrom, this.mdteDateTo, ref this.ToolStripProgressBar1);
			this.mbsOutwards = new BindingSource(objPermits, null);
			// The grid is unbound before its columns are rebuilt.
			this.dgvOutwardList.DataSource = null;
			this.New_Load_List_Choices();
			this.ToolStripProgressBar1.Visible = false;
			this.Cursor = Cursors.Default;
		}

		private void New_Load_List_Choices()
		{
			this.dgvOutwardList.AutoGenerateColumns = false;
			this.dgvOutwardList.Columns.Clear();
			this.AddColumn("Job_Number", "Job Number", "HeaderJobNumber");
			this.AddColumn("Message_Type", "Message Type", "HeaderMessageType");
			this.AddColumn("Declaration_Type", "Declaration Type", "HeaderDeclarationType");
			this.AddColumn("Permit_Number", "Permit Number", "HeaderPermitNumber");
			this.AddColumn("User_ID", "User ID", "HeaderUserID");
			this.AddColumn("Exporter", "Exporter", "HeaderExporterPartyName1");
			this.AddColumn("Message_Status", "Message Status", "TradeNetMessageStatus");
			this.dgvOutwardList.DataSource = this.mbsOutwards;
			this.bnOutwardList.BindingSource = this.mbsOutwards;
			// The saved layout is applied only when the list has rows.
			if (this.mbsOutwards != null && this.mbsOutwards.Count != 0) this.LoadLastSavedColumns();
		}

		/// <summary>
		/// Adds a read-only, automatically sorted text column bound to the given property.
		/// </summary>
		private void AddColumn(string strName, string strHeaderText, string strDataPropertyName)
		{
			DataGridViewTextBoxColumn col = new DataGridViewTextBoxColumn();
			col.Name = strName;
			col.HeaderText = strHeaderText;
			col.DataPropertyName = strDataPropertyName;
			col.ReadOnly = true;
			col.SortMode = DataGridViewColumnSortMode.Automatic;
			this.dgvOutwardList.Columns.Add(col);
		}

		/// <summary>Binds the list again, keeping the columns, after a search or a delete.</summary>
		private void All_Load_List_Choices()
		{
			this.dgvOutwardList.DataSource = null;
			this.dgvOutwardList.DataSource = this.mbsOutwards;
			this.bnOutwardList.BindingSource = this.mbsOutwards;
			if (this.mbsOutwards != null && this.mbsOutwards.Count != 0) this.LoadLastSavedColumns();
			this.dgvOutwardList.Refresh();
		}

		private void dgvOutwardList_DoubleClick(object sender, EventArgs e)
		{
			if (this.mstrTaskName == "Duplicate")
			{
				this.DuplicateToolStripMenuItem_Click(this.DuplicateToolStripMenuItem, EventArgs.Empty);
			}
		}

		/// <summary>
		/// Forces a full collection and waits for finalizers. The handlers call it after releasing
		/// their objects.
		/// </summary>
		public void FlushMemory()
		{
			GC.Collect();
			GC.WaitForPendingFinalizers();
		}
	}
}
