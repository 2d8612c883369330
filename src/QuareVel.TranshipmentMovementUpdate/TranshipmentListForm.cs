/*
 * Base form for explorers that pair a folder tree with a list: Bind_Controls asks the subclass for
 * its folders through LoadTree and sets a three-day date range, and Shown lists the first root
 * folder. Every listing goes through List_Select, which checks the two dates, asks the subclass's
 * LoadList for a table and binds it to the grid through a new BindingSource, along with a record
 * count. A tree click is handled on a 100 ms timer tick, not in the click handler. Date changes
 * relist the current folder once the form has been shown. A double-click hands the current row to
 * OpenRow, and any error it throws is shown and logged.
 */
using System;
using System.Data;
using System.Windows.Forms;
using CalnoRix.Utilities;
using CalnoRix.Windows.Control.Base.Others;

namespace QuareVel.TranshipmentMovementUpdate
{
    /// <summary>
    /// What the three lists of this part share, as the explorers of the other parts have it: a
    /// folder tree, a date range (the last three days at first), the list of the selected folder,
    /// and a status strip. Each list says which folders it has, what a folder holds and what a
    /// double-click on a row does.
    /// </summary>
    public abstract class TranshipmentListForm : Form
    {
        protected string mstrCRNumber;
        protected string mstrUserID;
        protected string mstrMailboxID;
        protected string mstrTaskName;
        /// <summary>
        /// Text of the folder last passed to List_Select; a date change relists this folder.
        /// </summary>
        protected string mstrCurrentNode;
        /// <summary>
        /// MinDate() marks "no date chosen" in both fields: dtpDate_ValueChanged stores it when a
        /// picker is cleared, and List_Select tests for it.
        /// </summary>
        private DateTime mdteDateFrom = CalnoRixConstant.MinDate();
        private DateTime mdteDateTo = CalnoRixConstant.MinDate();
        /// <summary>
        /// Set only after Shown has listed the first folder. Until then a date change only stores
        /// the date, so the pickers set in Bind_Controls trigger no listing while mstrCurrentNode
        /// is still null.
        /// </summary>
        private bool mbolLoaded;
        /// <summary>
        /// Set by a tree click and cleared by the tick that lists the clicked node.
        /// </summary>
        private bool mbolTreeClicked;
        /// <summary>
        /// Replaced by each listing that passes the date checks; it stays null until the first one,
        /// and dgvList_DoubleClick checks for that.
        /// </summary>
        protected BindingSource mbsList;

        private System.ComponentModel.IContainer components;
        internal SplitContainer SplitContainer;
        internal TreeView tviewList;
        internal Label Label1;
        internal Label Label2;
        internal CalnoRixNullableDateTimePicker dtpDateFrom;
        internal CalnoRixNullableDateTimePicker dtpDateTo;
        internal Label lblTotalMatch;
        internal Label lblSearchResultInfo;
        internal DataGridView dgvList;
        internal StatusStrip statStrip;
        internal ToolStripStatusLabel tsStatusCRNumber;
        internal ToolStripStatusLabel tsStatusUserID;
        internal ToolStripStatusLabel tsStatusMailboxID;
        internal ToolStripStatusLabel tsStatusDateFormat;
        /// <summary>
        /// Ticks every 100 ms while enabled; the tick handler disables it first, so one click gives
        /// at most one listing.
        /// </summary>
        internal Timer Timer1;

        protected TranshipmentListForm()
        {
            InitializeComponent();
        }

        public string DisplayCRNumber { set { mstrCRNumber = value; } }
        public string DisplayUserID { set { mstrUserID = value; } }
        public string DisplayMailboxID { set { mstrMailboxID = value; } }

        /// <summary>Adds the folders to the tree; the first root is listed when the form shows.</summary>
        protected abstract void LoadTree(TreeNodeCollection objNodes);

        /// <summary>The rows of a folder whose messages fall between the two dates; the first column is the job number.</summary>
        protected abstract DataTable LoadList(string strNode, DateTime dteDateFrom, DateTime dteDateTo);

        /// <summary>What a double-click on a row does; nothing unless a list says so.</summary>
        protected virtual void OpenRow(DataGridViewRow objRow)
        {
        }

        /// <summary>
        /// Call before the form is shown: builds the tree and sets the last three days.
        /// </summary>
        public void Bind_Controls()
        {
            LoadTree(tviewList.Nodes);
            tviewList.ExpandAll();
            // Setting the pickers fires dtpDate_ValueChanged, which stores the dates but does not
            // list, because mbolLoaded is still false.
            dtpDateTo.Value = DateTime.Now;
            dtpDateFrom.Value = DateTime.Now.AddDays(-3);
            // The fields are read back from the pickers, so they keep the time of day. If Now is
            // 14:00 on day 10, the range runs from 14:00 on day 7 to 14:00 on day 10.
            mdteDateTo = Convert.ToDateTime(dtpDateTo.Value);
            mdteDateFrom = Convert.ToDateTime(dtpDateFrom.Value);
        }

        /// <summary>
        /// Lists the folder between the two dates; both must be chosen, From first.
        /// </summary>
        public void List_Select(string strNode)
        {
            // Stored before validation, so a later date change relists this folder even if this
            // call stops at an error.
            mstrCurrentNode = strNode;
            string strMessage = null;
            // The checks run in order and the first match wins. With both dates at MinDate, the
            // third test is false (the dates are equal, not less), so the fourth message is shown;
            // with From after To, the third one is.
            if (mdteDateTo == CalnoRixConstant.MinDate() && mdteDateFrom != CalnoRixConstant.MinDate())
                strMessage = "Please select 'Date To'.";
            else if (mdteDateFrom == CalnoRixConstant.MinDate() && mdteDateTo != CalnoRixConstant.MinDate())
                strMessage = "Please select 'Date From'.";
            else if (mdteDateTo < mdteDateFrom)
                strMessage = "'Date FROM' should be earlier or equal 'Date TO'";
            else if (mdteDateFrom == CalnoRixConstant.MinDate() && mdteDateTo == CalnoRixConstant.MinDate())
                strMessage = "Please select 'Date From' and 'Date To'.";
            if (strMessage != null)
            {
                MessageBox.Show(strMessage, Text, MessageBoxButtons.OK, MessageBoxIcon.Error);
                return;
            }

            // The empty data member binds the whole table, and the count label and the "No records
            // found." label follow the new source.
            mbsList = new BindingSource(LoadList(strNode, mdteDateFrom, mdteDateTo), "");
            dgvList.DataSource = mbsList;
            lblTotalMatch.Text = "There were " + mbsList.Count + " record(s) found.";
            lblSearchResultInfo.Visible = (mbsList.Count == 0);
        }

        private void TranshipmentListForm_Load(object sender, EventArgs e)
        {
            tsStatusCRNumber.Text = mstrCRNumber;
            tsStatusUserID.Text = mstrUserID;
            tsStatusMailboxID.Text = mstrMailboxID;
            tsStatusDateFormat.Text = DateTime.Now.ToString();
        }

        private void TranshipmentListForm_Shown(object sender, EventArgs e)
        {
            // Lists by the first root's text. With an empty tree nothing is listed, but the form
            // still counts as loaded.
            if (tviewList.Nodes.Count != 0) List_Select(tviewList.Nodes[0].Text);
            mbolLoaded = true;
        }

        private void tviewList_Click(object sender, EventArgs e)
        {
            mbolTreeClicked = true;
            // The listing runs on the next timer tick, which reads SelectedNode, not in this
            // handler.
            Timer1.Enabled = true;
        }

        private void Timer1_Tick(object sender, EventArgs e)
        {
            Timer1.Enabled = false;
            // A tick with no pending click or no selected node only stops the timer.
            if (mbolTreeClicked && tviewList.SelectedNode != null)
            {
                mbolTreeClicked = false;
                List_Select(tviewList.SelectedNode.Text);
            }
        }

        private void dtpDate_ValueChanged(object sender, EventArgs e)
        {
            CalnoRixNullableDateTimePicker dtp = (CalnoRixNullableDateTimePicker)sender;
            // A cleared picker is stored as MinDate(), which List_Select reports as a missing
            // date.
            DateTime dteValue = dtp.Value == null ? CalnoRixConstant.MinDate() : Convert.ToDateTime(dtp.Value);
            // Both pickers share this handler, and any sender other than dtpDateFrom counts as
            // Date To.
            if (dtp == dtpDateFrom) mdteDateFrom = dteValue; else mdteDateTo = dteValue;
            if (mbolLoaded) List_Select(mstrCurrentNode);
        }

        private void dgvList_DoubleClick(object sender, EventArgs e)
        {
            // Does nothing before the first listing, on an empty list, or when the grid has no
            // current row.
            if (mbsList == null || mbsList.Current == null || dgvList.CurrentRow == null) return;
            try
            {
                OpenRow(dgvList.CurrentRow);
            }
            catch (Exception ex)
            {
                // Resets the cursor in case OpenRow changed it before it failed.
                Cursor = Cursors.Default;
                MessageBox.Show("TradEConnect Error at dgvList_DoubleClick: " + ex.Message + ". Error has been logged");
                TradEConnectDC.ErrorDatabase.LogException(ex);
            }
        }

        protected override void Dispose(bool disposing)
        {
            // The container owns Timer1, so disposing it stops and releases the timer.
            if (disposing && components != null) components.Dispose();
            base.Dispose(disposing);
        }

        [System.Diagnostics.DebuggerStepThrough()]
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.SplitContainer = new SplitContainer();
            this.tviewList = new TreeView();
            this.Label1 = new Label();
            this.Label2 = new Label();
            this.dtpDateFrom = new CalnoRixNullableDateTimePicker();
            this.dtpDateTo = new CalnoRixNullableDateTimePicker();
            this.lblTotalMatch = new Label();
            this.lblSearchResultInfo = new Label();
            this.dgvList = new DataGridView();
            this.statStrip = new StatusStrip();
            this.tsStatusCRNumber = new ToolStripStatusLabel();
            this.tsStatusUserID = new ToolStripStatusLabel();
            this.tsStatusMailboxID = new ToolStripStatusLabel();
            this.tsStatusDateFormat = new ToolStripStatusLabel();
            this.Timer1 = new Timer(this.components);
            this.SplitContainer.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.dgvList)).BeginInit();
            this.SuspendLayout();
            //
            //SplitContainer: the tree, and the dates over the list
            //
            this.SplitContainer.Dock = DockStyle.Fill;
            this.SplitContainer.Name = "SplitContainer";
            this.SplitContainer.FixedPanel = FixedPanel.Panel1;
            this.SplitContainer.Size = new System.Drawing.Size(1000, 625);
            this.SplitContainer.SplitterDistance = 180;
            this.SplitContainer.Panel1.Controls.Add(this.tviewList);
            this.SplitContainer.Panel2.Controls.Add(this.lblSearchResultInfo);
            this.SplitContainer.Panel2.Controls.Add(this.dgvList);
            this.SplitContainer.Panel2.Controls.Add(this.lblTotalMatch);
            this.SplitContainer.Panel2.Controls.Add(this.dtpDateTo);
            this.SplitContainer.Panel2.Controls.Add(this.Label2);
            this.SplitContainer.Panel2.Controls.Add(this.dtpDateFrom);
            this.SplitContainer.Panel2.Controls.Add(this.Label1);
            this.tviewList.Dock = DockStyle.Fill;
            this.tviewList.HideSelection = false;
            this.tviewList.Name = "tviewList";
            this.Label1.AutoSize = true;
            this.Label1.Location = new System.Drawing.Point(8, 12);
            this.Label1.Text = "Date From";
            this.dtpDateFrom.Location = new System.Drawing.Point(75, 8);
            this.dtpDateFrom.Format = DateTimePickerFormat.Short;
            this.dtpDateFrom.Name = "dtpDateFrom";
            this.dtpDateFrom.Size = new System.Drawing.Size(110, 20);
            this.Label2.AutoSize = true;
            this.Label2.Location = new System.Drawing.Point(200, 12);
            this.Label2.Text = "Date To";
            this.dtpDateTo.Location = new System.Drawing.Point(255, 8);
            this.dtpDateTo.Format = DateTimePickerFormat.Short;
            this.dtpDateTo.Name = "dtpDateTo";
            this.dtpDateTo.Size = new System.Drawing.Size(110, 20);
            this.lblTotalMatch.AutoSize = true;
            this.lblTotalMatch.Location = new System.Drawing.Point(390, 12);
            this.lblTotalMatch.Name = "lblTotalMatch";
            this.dgvList.AllowUserToAddRows = false;
            this.dgvList.AllowUserToDeleteRows = false;
            this.dgvList.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            this.dgvList.Location = new System.Drawing.Point(4, 36);
            this.dgvList.Name = "dgvList";
            this.dgvList.ReadOnly = true;
            this.dgvList.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            this.dgvList.Size = new System.Drawing.Size(790, 560);
            this.lblSearchResultInfo.AutoSize = true;
            this.lblSearchResultInfo.Location = new System.Drawing.Point(20, 80);
            this.lblSearchResultInfo.Name = "lblSearchResultInfo";
            this.lblSearchResultInfo.Text = "No records found.";
            this.lblSearchResultInfo.Visible = false;
            //
            //statStrip
            //
            this.statStrip.Items.AddRange(new ToolStripItem[] { this.tsStatusCRNumber, this.tsStatusUserID, this.tsStatusMailboxID, this.tsStatusDateFormat });
            this.statStrip.Name = "statStrip";
            this.Timer1.Interval = 100;
            //
            //Form
            //
            this.ClientSize = new System.Drawing.Size(1000, 650);
            this.Controls.Add(this.SplitContainer);
            this.Controls.Add(this.statStrip);
            this.StartPosition = FormStartPosition.CenterScreen;
            this.SplitContainer.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.dgvList)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
            this.Load += new EventHandler(this.TranshipmentListForm_Load);
            this.Shown += new EventHandler(this.TranshipmentListForm_Shown);
            this.tviewList.Click += new EventHandler(this.tviewList_Click);
            this.Timer1.Tick += new EventHandler(this.Timer1_Tick);
            this.dtpDateFrom.ValueChanged += new EventHandler(this.dtpDate_ValueChanged);
            this.dtpDateTo.ValueChanged += new EventHandler(this.dtpDate_ValueChanged);
            this.dgvList.DoubleClick += new EventHandler(this.dgvList_DoubleClick);
        }
    }
}
