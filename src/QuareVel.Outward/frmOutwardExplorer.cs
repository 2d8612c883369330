/*
 * Lists OUTDEC declarations for the status chosen in the tree and the range in the two date
 * pickers, and lets the user edit, duplicate or delete them. One BindingSource, rebuilt on every
 * listing, feeds both the grid and the navigator. Edit, duplicate and delete each work on the
 * selected grid rows: they reload the full record by its job number, then call tviewOutward_Select
 * with the last chosen node to refresh the list. The Shown handler depends on the task name and
 * default dates that Bind_Controls sets, so Bind_Controls has to run before the form is shown. Any
 * exception raised in these actions goes to ReportError.
 */
using System;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.ApplicationServices;
using Microsoft.VisualBasic.CompilerServices;
using CalnoRix.Utilities;

namespace QuareVel.Outward
{
	/// <summary>
	/// The Outward declaration (OUTDEC) explorer: the declarations created between two dates,
	/// by status (Partly Completed "I", Completed "C", Sent "S"). TaskName "Edit" opens a
	/// declaration that is not sent yet; "Duplicate" copies a completed or sent one into a new
	/// declaration with a new job number. The main window sets DisplayCRNumber, DisplayUserID,
	/// DisplayMailboxID and TaskName, then calls Bind_Controls.
	/// </summary>
	public partial class frmOutwardExplorer : Form
	{
		/// <summary>
		/// The write-only properties fill these fields. Bind_Controls copies the CR number, user
		/// and mailbox to the status strip, and the declaration dialogs later read them back from
		/// the strip labels, not from these fields.
		/// </summary>
		private string mstrCRNumber;
		private string mstrUserID;
		private string mstrMailboxID;
		private string mstrTaskName;
		/// <summary>
		/// Holds whatever text was last passed to tviewOutward_Select, including the root "OUTDEC".
		/// After a refresh from the root, the grid keeps its earlier rows.
		/// </summary>
		private string mstrCurrentNode;
		/// <summary>
		/// Stays null until the first listing gets past the date checks. Edit and Duplicate test it
		/// before they touch the grid.
		/// </summary>
		private BindingSource mbsOutwards;
		/// <summary>
		/// Loaded on first use in Duplicate and cleared once a duplicate finishes. If an exception
		/// stops a duplicate before that point, the loaded account is reused next time.
		/// </summary>
		private TradEConnectUC.Account mobjAccount;

		public frmOutwardExplorer()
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

		public string TaskName
		{
			set { this.mstrTaskName = value; }
		}

		public void Bind_Controls()
		{
			this.tsStatusCRNumber.Text = this.mstrCRNumber;
			this.tsStatusUserID.Text = this.mstrUserID;
			this.tsStatusMailboxID.Text = this.mstrMailboxID;
			// Node texts also act as the keys of the switch in tviewOutward_Select, so a renamed
			// node needs the same change there.
			TreeNode objNode = this.tviewOutward.Nodes.Add("OUTDEC");
			if (this.mstrTaskName != "Duplicate") objNode.Nodes.Add("Partly Completed");
			objNode.Nodes.Add("Completed");
			objNode.Nodes.Add("Sent");
			this.tviewOutward.ExpandAll();
			this.EditToolStripMenuItem.Visible = this.mstrTaskName != "Duplicate";
			this.ToolStripProgressBar1.Visible = false;
			// The default window runs from three days before now up to now.
			this.dtpDateTo.Value = DateTime.Now;
			this.dtpDateFrom.Value = DateTime.Now.AddDays(-3);
		}

		private void frmOutwardExplorer_Shown(object sender, EventArgs e)
		{
			// In Duplicate mode there is no "Partly Completed" node, so the first listing starts
			// at Completed.
			this.tviewOutward_Select(this.mstrTaskName == "Duplicate" ? "Completed" : "Partly Completed");
		}

		private void tviewOutward_AfterSelect(object sender, TreeViewEventArgs e)
		{
			this.tviewOutward_Select(e.Node.Text);
		}

		/// <summary>Lists the declarations of the chosen status created between the two dates.</summary>
		public void tviewOutward_Select(string tvSelectedText)
		{
			// Stored before the switch, so choosing the root also replaces the node that refreshes
			// use.
			this.mstrCurrentNode = tvSelectedText;
			string strStatus;
			switch (tvSelectedText)
			{
				case "Partly Completed": strStatus = "I"; break;
				case "Completed": strStatus = "C"; break;
				case "Sent": strStatus = "S"; break;
				default: return;
			}
			// The pickers accept null, which means the user has cleared a date.
			if (this.dtpDateFrom.Value == null || this.dtpDateTo.Value == null)
			{
				MessageBox.Show("Please select 'Date From' and 'Date To'.", "Outward", MessageBoxButtons.OK, MessageBoxIcon.Error);
				return;
			}
			DateTime dteDateFrom = Conversions.ToDate(this.dtpDateFrom.Value);
			DateTime dteDateTo = Conversions.ToDate(this.dtpDateTo.Value);
			// Equal dates pass this check; only a From date later than the To date is refused.
			if (dteDateTo < dteDateFrom)
			{
				MessageBox.Show("'Date From' should be earlier or equal 'Date To'", "Outward", MessageBoxButtons.OK, MessageBoxIcon.Error);
				return;
			}

			this.Cursor = Cursors.WaitCursor;
			this.ToolStripProgressBar1.Visible = true;
			// The collection receives the status code and the date range, and the progress bar is
			// passed to it by reference.
			QuareVel.UC.Outwards objOutwards = new QuareVel.UC.Outwards(this.mstrCRNumber, this.mstrUserID, "OUTDEC", strStatus, dteDateFrom, dteDateTo, ref this.ToolStripProgressBar1);
			this.mbsOutwards = new BindingSource(objOutwards, null);
			// Columns are rebuilt on every listing, and automatic generation is off, so only these
			// eight appear. Their Name values are the keys that Cells["Job_Number"] and
			// Cells["Message_Status"] use elsewhere.
			this.dgvOutwardList.AutoGenerateColumns = false;
			this.dgvOutwardList.Columns.Clear();
			this.AddColumn("Job_Number", "Job Number", "HeaderJobNumber");
			this.AddColumn("Message_Type", "Message Type", "HeaderMessageType");
			this.AddColumn("Declaration_Type", "Declaration Type", "HeaderDeclarationType");
			this.AddColumn("User_ID", "User ID", "HeaderUserID");
			this.AddColumn("Exporter", "Exporter", "HeaderExporterName");
			this.AddColumn("Out_Vessel_Flight", "Out Vessel / Flight", "HeaderOutVesselName");
			this.AddColumn("Message_Status", "Message Status", "TradeNetMessageStatus");
			this.AddColumn("Message_Reference", "Message Reference", "HeaderMessageReference");
			this.dgvOutwardList.DataSource = this.mbsOutwards;
			this.bnOutwardList.BindingSource = this.mbsOutwards;
			this.ToolStripProgressBar1.Visible = false;
			this.Cursor = Cursors.Default;
		}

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

		private QuareVel.UC.Outward SelectedOutward()
		{
			QuareVel.UC.Outward objOutward = new QuareVel.UC.Outward();
			// Uses the first selected row. With no selected row the index throws, and the caller's
			// catch reports it.
			objOutward.LoadRecord(Conversions.ToString(this.dgvOutwardList.SelectedRows[0].Cells["Job_Number"].Value), this.mstrCRNumber, this.mstrUserID, "OUTDEC");
			return objOutward;
		}

		/// <summary>Opens the chosen declaration for editing; a sent one stays closed.</summary>
		private void dgvOutwardList_DoubleClick(object sender, EventArgs e)
		{
			try
			{
				// In Duplicate mode, double-clicking and Edit both duplicate instead of editing.
				if (this.mstrTaskName == "Duplicate")
				{
					this.DuplicateToolStripMenuItem_Click(this.DuplicateToolStripMenuItem, EventArgs.Empty);
					return;
				}
				if (this.mbsOutwards == null || this.mbsOutwards.Current == null) return;
				// A Sent row is ignored without any message. The status text comes from the
				// TradeNetMessageStatus column.
				if (Conversions.ToString(this.dgvOutwardList.SelectedRows[0].Cells["Message_Status"].Value) == "S") return;
				QuareVel.UC.Outward objOutward = this.SelectedOutward();
				using (frmOutwardDeclaration frmDeclaration = new frmOutwardDeclaration(ref objOutward))
				{
					frmDeclaration.RecordType = "Edit";
					frmDeclaration.CRNumber = this.tsStatusCRNumber.Text;
					frmDeclaration.UserID = this.tsStatusUserID.Text;
					frmDeclaration.MailboxID = this.tsStatusMailboxID.Text;
					frmDeclaration.Bind_Controls();
					frmDeclaration.ShowDialog();
				}
				// Reloads the list once the dialog closes, so the grid shows any saved changes.
				this.tviewOutward_Select(this.mstrCurrentNode);
			}
			catch (Exception ex)
			{
				this.ReportError("dgvOutwardList_DoubleClick", ex);
			}
		}

		/// <summary>Copies the chosen declaration into a new one under a new job number.</summary>
		private void DuplicateToolStripMenuItem_Click(object sender, EventArgs e)
		{
			try
			{
				if (this.mbsOutwards == null || this.mbsOutwards.Current == null) return;
				QuareVel.UC.Outward objCurrent = this.SelectedOutward();
				// The source job number is kept so it can be written as the copy's
				// MessageReference and into the first audit entry.
				string strOriginalJobNumber = objCurrent.Header.JobNumber;
				if (this.mobjAccount == null)
				{
					this.mobjAccount = new TradEConnectUC.Account(this.tsStatusUserID.Text);
					this.mobjAccount.LoadRecord();
				}
				string strJobNumber = this.CreateNewJobNumber();
				QuareVel.UC.Outward objDuplicate = objCurrent.DuplicateRecord(strJobNumber, this.mstrCRNumber, this.mstrUserID);
				objDuplicate.Header.MessageReference = strOriginalJobNumber;
				// Every equipment line of the copy starts with an empty size-type code.
				foreach (QuareVel.UC.CargoTransportEquipment objEquipment in objDuplicate.CargoTransportEquipments)
				{
					objEquipment.SizeTypeCode = string.Empty;
				}
				using (frmOutwardDeclaration frmDeclaration = new frmOutwardDeclaration(ref objDuplicate))
				{
					frmDeclaration.RecordType = "New";
					frmDeclaration.CRNumber = this.tsStatusCRNumber.Text;
					frmDeclaration.UserID = this.tsStatusUserID.Text;
					frmDeclaration.MailboxID = this.tsStatusMailboxID.Text;
					frmDeclaration.Bind_Controls();
					frmDeclaration.ShowDialog();
				}
				// Both audit entries are written after the dialog closes, whatever the dialog's
				// result.
				CalnoRix.Reports.Reports objReports = new CalnoRix.Reports.Reports();
				objReports.Write_Audit_Trail(this.mobjAccount.CRNumber, this.mobjAccount.UserID, "OUTDEC", "Selected OUTDEC References : " + strOriginalJobNumber);
				objReports.Write_Audit_Trail(this.mobjAccount.CRNumber, this.mobjAccount.UserID, "OUTDEC", "Duplicate OUTDEC Declaration : " + strJobNumber);
				this.mobjAccount = null;
				this.tviewOutward_Select(this.mstrCurrentNode);
			}
			catch (Exception ex)
			{
				this.ReportError("DuplicateToolStripMenuItem_Click", ex);
			}
		}

		/// <summary>The next job number of the account's sequence range (SequenceNumber.NextJobNumber).</summary>
		private string CreateNewJobNumber()
		{
			// A value that is empty or only whitespace counts as no range. The exception ends the
			// duplicate before any dialog opens, and ReportError shows it.
			if (Strings.Len(this.mobjAccount.MailboxTypeForSequence.Trim()) == 0)
			{
				throw new CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.");
			}
			return new TradEConnectUC.SequenceNumber(this.tsStatusCRNumber.Text, this.mobjAccount.MailboxTypeForSequence).NextJobNumber();
		}

		private void BindingNavigatorDeleteItem_Click(object sender, EventArgs e)
		{
			try
			{
				if (this.dgvOutwardList.SelectedRows.Count == 0)
				{
					MessageBox.Show("Please select Job Number(s) to delete.", "Delete Outward Declaration", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
					return;
				}
				if (MessageBox.Show("Are you sure you want to delete Selected Job Number(s)?", "Delete Outward Declaration", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.No) return;
				// Each row is loaded, deleted and audited one at a time. If a row throws, the loop
				// stops: earlier rows stay deleted and the list is not refreshed.
				foreach (DataGridViewRow row in this.dgvOutwardList.SelectedRows)
				{
					string strJobNumber = Conversions.ToString(row.Cells["Job_Number"].Value);
					QuareVel.UC.Outward objOutward = new QuareVel.UC.Outward();
					objOutward.LoadRecord(strJobNumber, this.mstrCRNumber, this.mstrUserID, "OUTDEC");
					objOutward.Delete();
					// The audit text puts "OUTDEC-" in front of the job number.
					new CalnoRix.Reports.Reports().Write_Audit_Trail(this.mstrCRNumber, this.mstrUserID, "OUTDEC", "Deleted OUTDEC References : OUTDEC-" + strJobNumber);
				}
				this.tviewOutward_Select(this.mstrCurrentNode);
			}
			catch (Exception ex)
			{
				this.ReportError("BindingNavigatorDeleteItem_Click", ex);
			}
		}

		private void mnuClose_Click(object sender, EventArgs e)
		{
			this.Close();
		}

		private void ReportError(string strWhere, Exception ex)
		{
			// Restores the cursor, because the failure may have happened while a listing had set
			// the wait cursor.
			this.Cursor = Cursors.Default;
			MessageBox.Show("TradEConnect Error at " + strWhere + " : " + ex.Message + ". Error has been logged");
			// Administrators also get a LogNoPrompt entry; every user's error goes to the error
			// database.
			if (QuareVel.Outward.My.MyProject.User.IsInRole(BuiltInRole.Administrator))
			{
				CalnoRixExceptionEvent.LogNoPrompt(ex);
			}
			TradEConnectDC.ErrorDatabase.LogException(ex);
		}
	}
}
