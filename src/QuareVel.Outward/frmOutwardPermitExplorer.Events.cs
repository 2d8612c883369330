/*
 * Event handlers for the Outward permit explorer: they duplicate a selected permit into a new
 * declaration, preview it as a report, delete selected permits, filter by date, search the grid,
 * and save or restore the grid's column layout. Each record action reloads the permit by the job
 * number in the grid's selected row, not from the bound object, and each calls FlushMemory when
 * done. Duplication draws a new job number from the account's daily sequence range, which
 * CreateNewJobNumber advances and saves. Search fills a one-based array of matching row indexes,
 * and btnFindNext_Click steps through it in a cycle. Column layouts are saved on close as
 * comma-separated strings and read back by LoadLastSavedColumns whenever the list is bound.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.ApplicationServices;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using CalnoRix.Utilities;
using QuareVel.Outward.My;

namespace QuareVel.Outward
{
	public partial class frmOutwardPermitExplorer : Form
	{
		/// <summary>
		/// Duplicates the selected permit under a new job number and opens the copy in the
		/// declaration form as a new record. After the dialog closes it writes two audit entries
		/// and offers to duplicate the same permit again. A Yes clears the cached account and
		/// record and calls this handler again, so each repeat reloads the account and draws
		/// another sequence number. Any failure is shown to the user and logged, and nothing is
		/// rethrown.
		/// </summary>
		private void DuplicateToolStripMenuItem_Click(object sender, EventArgs e)
		{
			bool continueDuplicate = false;
			int position = 0;
			string selectedJobNumber = "";
			QuareVel.UC.Outward outward;
			try
			{
				// No current item in the binding source means there is no list or an empty one, so
				// there is nothing to duplicate.
				if (this.mbsOutwards.Current == null) return;
				outward = new QuareVel.UC.Outward();
				// The record is read by the first cell of the first selected row. With no selected
				// row the index throws, and the catch block reports it.
				outward.LoadRecord(Conversions.ToString(this.dgvOutwardList.SelectedRows[0].Cells[0].Value), this.mstrCRNumber, this.mstrUserID, "OUTPMT");
				this.mobjCurrentOutward = outward;
				selectedJobNumber = this.mobjCurrentOutward.Header.JobNumber;
				// The account is loaded on demand. It is needed for the audit trail and by
				// CreateNewJobNumber, which reads its MailboxTypeForSequence.
				if (this.mobjAccount == null)
				{
					this.mobjAccount = new TradEConnectUC.Account(this.tsStatusUserID.Text);
					this.mobjAccount.LoadRecord();
				}
				string originalJobNumber = "";
				if (!continueDuplicate)
				{
					originalJobNumber = selectedJobNumber;
					// The binding position is kept so that a Yes answer at the end can return the
					// list to the duplicated row before the next pass.
					position = this.mbsOutwards.Position;
				}
				// An account with no sequence mailbox type cannot yield a job number, so the
				// handler stops here before the record is copied.
				if (this.mobjAccount != null && Strings.Len(this.mobjAccount.MailboxTypeForSequence.Trim()) == 0)
				{
					this.clExc = new CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.");
					throw this.clExc;
				}
				// The new sequence value is saved inside CreateNewJobNumber. A failure after this
				// line therefore still uses up that number.
				string newJobNumber = this.CreateNewJobNumber();
				QuareVel.UC.Outward duplicate = this.mobjCurrentOutward.DuplicateRecord(newJobNumber, this.mstrCRNumber, this.mstrUserID);
				bool hasInbound = false;
				// Looks for a transport whose direction is exactly "IN", compared
				// case-sensitively.
				foreach (QuareVel.UC.Transport transport in duplicate.Transports)
				{
					if (Operators.CompareString(transport.Direction, "IN", false) == 0)
					{
						hasInbound = true;
					}
				}
				// When the copy has only outbound transports, an inbound one is added with
				// sequence 1 and the first existing transport is renumbered to 2. Its job, CR and
				// user fields are copied from that first transport. If the copy has no transports
				// at all, Transports[0] throws and the catch block reports it.
				if (!hasInbound)
				{
					QuareVel.UC.Transport inboundTransport = new QuareVel.UC.Transport();
					inboundTransport.JobNumber = duplicate.Transports[0].JobNumber;
					inboundTransport.CRNumber = duplicate.Transports[0].CRNumber;
					inboundTransport.UserID = duplicate.Transports[0].UserID;
					inboundTransport.CRNumber = duplicate.Transports[0].CRNumber;
					inboundTransport.Direction = "IN";
					inboundTransport.SequenceNumber = 1;
					duplicate.Transports[0].SequenceNumber = 2;
					duplicate.Transports.Add(inboundTransport);
					inboundTransport = null;
				}
				// MessageReference on the copy points back to the job number it was duplicated
				// from.
				duplicate.Header.MessageReference = selectedJobNumber;
				// MinDate serves as the "no date" value, so the copy does not keep the source's
				// receipt date.
				duplicate.TradeNetMessage.DateReceived = CalnoRixConstant.MinDate();
				// Each container's size-type code is cleared on the copy, and the other equipment
				// fields stay as duplicated.
				if (duplicate.CargoTransportEquipments.Count != 0)
				{
					int lastIndex = checked(duplicate.CargoTransportEquipments.Count - 1);
					for (int i = 0; i <= lastIndex; i = checked(i + 1))
					{
						duplicate.CargoTransportEquipments[i].SizeTypeCode = string.Empty;
					}
				}
				// The form receives the copy by reference and is shown modally with RecordType
				// "New", so the audit and prompt below run only after the user closes it. Its CR
				// number, user and mailbox come from the status-strip labels filled by
				// Bind_Controls.
				frmOutwardDeclaration frmOutwardDeclaration = new frmOutwardDeclaration(ref duplicate);
				frmOutwardDeclaration.RecordType = "New";
				frmOutwardDeclaration.CRNumber = this.tsStatusCRNumber.Text;
				frmOutwardDeclaration.UserID = this.tsStatusUserID.Text;
				frmOutwardDeclaration.MailboxID = this.tsStatusMailboxID.Text;
				frmOutwardDeclaration.Bind_Controls();
				frmOutwardDeclaration.ShowDialog();
				CalnoRix.Reports.Reports reports = new CalnoRix.Reports.Reports();
				// Two audit entries, both under the account's CR number and user, link the source
				// job number to the new one.
				reports.Write_Audit_Trail(this.mobjAccount.CRNumber, this.mobjAccount.UserID, "OUTPMT", "Selected OUTPMT References : " + selectedJobNumber);
				reports.Write_Audit_Trail(this.mobjAccount.CRNumber, this.mobjAccount.UserID, "OUTPMT", "Duplicate OUTPMT Declaration : " + newJobNumber);
				reports = null;
				// On Yes the binding moves back to the duplicated row, the cached objects are
				// released, and the handler calls itself. On No the same objects are released
				// without the repeat. Each Yes adds one more nested call to the stack.
				if (MessageBox.Show("Do you want to continue duplicating same Job Number : " + originalJobNumber + "?", "Duplicate", MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
				{
					continueDuplicate = true;
					this.mbsOutwards.Position = position;
					outward = null;
					this.mobjAccount = null;
					this.mobjCurrentOutward = null;
					duplicate = null;
					frmOutwardDeclaration.Dispose();
					this.FlushMemory();
					this.DuplicateToolStripMenuItem_Click(this.DuplicateToolStripMenuItem, EventArgs.Empty);
				}
				else
				{
					outward = null;
					this.mobjAccount = null;
					this.mobjCurrentOutward = null;
					duplicate = null;
					frmOutwardDeclaration.Dispose();
					this.FlushMemory();
				}
				originalJobNumber = "";
				position = 0;
				continueDuplicate = false;
				this.dgvOutwardList.Refresh();
			}
			catch (Exception ex)
			{
				// The error is shown to the user, written to the local exception log only when the
				// user is in the built-in Administrator role, and written to the error database
				// every time.
				ProjectData.SetProjectError(ex);
				this.Cursor = Cursors.Default;
				MessageBox.Show("TradEConnect Error at DuplicateToolStripMenuItem_Click: " + ex.Message + ". Error has been logged");
				if (QuareVel.Outward.My.MyProject.User.IsInRole(BuiltInRole.Administrator))
				{
					CalnoRixExceptionEvent.LogNoPrompt(ex);
				}
				TradEConnectDC.ErrorDatabase.LogException(ex);
				ProjectData.ClearProjectError();
			}
			finally
			{
				// Placed in finally so the collection also runs after a failure.
				this.FlushMemory();
			}
		}

		/// <summary>
		/// Returns the next job number: eight date digits from StringFormatDateNow followed by a
		/// four-digit zero-padded sequence, 12 characters in all. On the first call of a new day
		/// the sequence restarts at PermitStartSequence; otherwise it continues from the stored
		/// PermitSequence. The stored value and date are updated only after the number passes the
		/// length check. Exceptions go back to the caller.
		/// </summary>
		private string CreateNewJobNumber()
		{
			string jobNumber = "";
			int sequence = 0;
			string sequenceText = "";
			string datePart = "";
			TradEConnectUC.SequenceNumber sequenceNumber;
			try
			{
				if (this.mobjAccount != null && Strings.Len(this.mobjAccount.MailboxTypeForSequence.Trim()) == 0)
				{
					this.clExc = new CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.");
					throw this.clExc;
				}
				// Relies on mobjAccount having been loaded by the caller.
				sequenceNumber = new TradEConnectUC.SequenceNumber(this.tsStatusCRNumber.Text, this.mobjAccount.MailboxTypeForSequence);
				sequenceNumber.LoadRecord();
				// Example: a stored date of today with PermitSequence 41 gives 42. A stored date
				// of an earlier day gives PermitStartSequence and moves the stored date to today.
				if (DateTime.Compare(sequenceNumber.PermitSequenceDate, DateTime.Now.Date) == 0)
				{
					sequence = checked(sequenceNumber.PermitSequence + 1);
				}
				else
				{
					sequenceNumber.PermitSequenceDate = DateTime.Now.Date;
					sequence = sequenceNumber.PermitStartSequence;
				}
				// Example: with PermitEndSequence 500, a computed 501 fails here and nothing is
				// saved, so each later call that day fails the same way.
				if (sequence > sequenceNumber.PermitEndSequence)
				{
					this.clExc = new CalnoRixException("Sequence number range used up for today.  Please check Account Configuration.");
					throw this.clExc;
				}
				datePart = this.StringFormatDateNow();
				// Pads by digit count: 7 becomes "0007", 42 becomes "0042", and 1234 stays "1234".
				// A sequence of five or more digits matches no case and leaves sequenceText empty.
				switch (Strings.Len(sequence.ToString()))
				{
				case 1:
					sequenceText = "000" + sequence.ToString();
					break;
				case 2:
					sequenceText = "00" + sequence.ToString();
					break;
				case 3:
					sequenceText = "0" + sequence.ToString();
					break;
				case 4:
					sequenceText = sequence.ToString();
					break;
				}
				jobNumber = datePart + sequenceText;
				// Example: the date part plus "0042" is 12 characters and passes. The empty
				// sequenceText from a five-digit sequence gives 8 characters and is rejected
				// before anything is saved.
				if (Strings.Len(jobNumber.Trim()) != 12)
				{
					this.clExc = new CalnoRixException("Invalid Job Number. Please check User Profile.");
					throw this.clExc;
				}
				// The sequence is written back only at this point, so a rejected number never
				// consumes a slot.
				sequenceNumber.PermitSequence = sequence;
				sequenceNumber.Update();
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				throw;
			}
			return jobNumber;
		}

		/// <summary>
		/// Builds a four-digit year, a two-digit month and a two-digit day. Month 3 and day 5, for
		/// example, become "03" and "05".
		/// </summary>
		private string StringFormatDateNow()
		{
			string result;
			try
			{
				string month = System.DateTime.Now.Month.ToString();
				string day = System.DateTime.Now.Day.ToString();
				string paddedMonth;
				string paddedDay;
				if (Strings.Len(month) == 1)
				{
					paddedMonth = "0" + month;
				}
				else
				{
					paddedMonth = month;
				}
				if (Strings.Len(day) == 1)
				{
					paddedDay = "0" + day;
				}
				else
				{
					paddedDay = day;
				}
				result = System.DateTime.Now.Year.ToString() + paddedMonth + paddedDay;
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				throw;
			}
			return result;
		}

		/// <summary>
		/// Builds the report data for the selected permit and opens it in a maximized, non-modal
		/// report viewer. Any earlier viewer that is still open is disposed first, so only the
		/// latest preview stays open. Invoices and Permit are passed as new empty objects instead
		/// of loaded data. The same prompt is shown whether the binding source is missing or has no
		/// current item.
		/// </summary>
		private void PrintPreviewToolStripMenuItem_Click(object sender, EventArgs e)
		{
			try
			{
				if (!Information.IsNothing(this.frmRptViewer) && !this.frmRptViewer.IsDisposed)
				{
					this.frmRptViewer.Dispose();
				}
				if (this.mbsOutwards != null)
				{
					if (this.mbsOutwards.Current != null)
					{
						QuareVel.UC.Outward outward = new QuareVel.UC.Outward();
						outward.LoadRecord(Conversions.ToString(this.dgvOutwardList.SelectedRows[0].Cells[0].Value), this.mstrCRNumber, this.mstrUserID, "OUTPMT");
						this.mobjCurrentOutward = outward;
						CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(this.mobjCurrentOutward.Header, this.mobjCurrentOutward.HeaderRemarks, this.mobjCurrentOutward.HeaderCustomsProcedureCodes, this.mobjCurrentOutward.Certificate, this.mobjCurrentOutward.Cargo, this.mobjCurrentOutward.CargoTransportEquipments, this.mobjCurrentOutward.Transports, this.mobjCurrentOutward.Parties, this.mobjCurrentOutward.Licences, this.mobjCurrentOutward.SupportingDocRefs, new QuareVel.UC.Invoices(), this.mobjCurrentOutward.Items, this.mobjCurrentOutward.Summary, new QuareVel.UC.Permit());
						this.frmRptViewer = new CalnoRix.Windows.Control.Base.frmReportViewer("SUMMARY", false);
						this.frmRptViewer.WindowState = FormWindowState.Maximized;
						this.frmRptViewer.Show();
						outward = null;
						this.mobjCurrentOutward = null;
					}
					else
					{
						MessageBox.Show("Please select Job Number from the list before previewing.");
					}
				}
				else
				{
					MessageBox.Show("Please select Job Number from the list before previewing.");
				}
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				MessageBox.Show("TradeConnect Print Preview Error : " + ex.Message + ". Error has been logged");
				if (QuareVel.Outward.My.MyProject.User.IsInRole(BuiltInRole.Administrator))
				{
					CalnoRixExceptionEvent.LogNoPrompt(ex);
				}
				TradEConnectDC.ErrorDatabase.LogException(ex);
				ProjectData.ClearProjectError();
			}
			finally
			{
				this.FlushMemory();
			}
		}

		/// <summary>
		/// Loads and deletes each selected permit after confirmation, one record at a time. It
		/// writes one audit entry per record and steps the progress bar once per record. Job number
		/// and message type are read from the grid columns named "Job_Number" and "Message_Type".
		/// The finally block hides the progress bar even after a failure.
		/// </summary>
		private void BindingNavigatorDeleteItem_Click(object sender, EventArgs e)
		{
			try
			{
				int selectedRowCount = this.dgvOutwardList.Rows.GetRowCount(DataGridViewElementStates.Selected);
				if (selectedRowCount == 0)
				{
					MessageBox.Show("Please select Job Number(s) to delete.", "Delete Outward Permit", MessageBoxButtons.OK, MessageBoxIcon.Exclamation);
				}
				else
				{
					// Only an explicit No cancels, and any other answer proceeds.
					if (MessageBox.Show("Are you sure you want to delete Selected Job Number(s)?", "Delete Outward Permit", MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.No)
					{
						this.ToolStripProgressBar1.Visible = true;
						this.ToolStripProgressBar1.Step = 1;
						this.ToolStripProgressBar1.Value = 0;
						this.ToolStripProgressBar1.Maximum = selectedRowCount;
						int lastIndex = checked(selectedRowCount - 1);
						for (int i = 0; i <= lastIndex; i = checked(i + 1))
						{
							// Maps the i-th selected row to its grid index so its cells can be
							// read by column name.
							int rowIndex = this.dgvOutwardList.Rows.IndexOf(this.dgvOutwardList.SelectedRows[i]);
							string jobNumber = this.dgvOutwardList.Rows[rowIndex].Cells["Job_Number"].FormattedValue.ToString();
							string messageType = this.dgvOutwardList.Rows[rowIndex].Cells["Message_Type"].FormattedValue.ToString();
							this.dgvOutwardList.SelectedRows[i].Selected = true;
							QuareVel.UC.Outward outward = new QuareVel.UC.Outward();
							outward.LoadRecord(jobNumber, this.mstrCRNumber, this.mstrUserID, "OUTPMT");
							outward.Delete();
							CalnoRix.Reports.Reports reports = new CalnoRix.Reports.Reports();
							reports.Write_Audit_Trail(this.mstrCRNumber, this.mstrUserID, "OUTPMT", "Deleted OUTPMT References : " + messageType + "-" + jobNumber);
							reports = null;
							this.ToolStripProgressBar1.PerformStep();
						}
						this.bnOutwardList.Refresh();
						this.dgvOutwardList.Refresh();
						// The folder shown is read again: the tree may have no node selected.
						this.tviewOutwardPMT_Select(this.mstrCurrentNode);
					}
				}
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				MessageBox.Show("TradEConnect Error at BindingNavigatorDeleteItem_Click : " + ex.Message + ". Error has been logged");
				if (QuareVel.Outward.My.MyProject.User.IsInRole(BuiltInRole.Administrator))
				{
					CalnoRixExceptionEvent.LogNoPrompt(ex);
				}
				TradEConnectDC.ErrorDatabase.LogException(ex);
				ProjectData.ClearProjectError();
			}
			finally
			{
				this.ToolStripProgressBar1.Visible = false;
				this.FlushMemory();
			}
		}

		/// <summary>
		/// Runs after the From picker is validated. It moves the tree selection back to the root
		/// node and stores the date. A cleared picker stores MinDate, which tviewOutwardPMT_Select
		/// treats as no date chosen. Conversion errors are swallowed.
		/// </summary>
		private void dtpDateFrom_Validated(object sender, EventArgs e)
		{
			CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker calnorixNullableDateTimePicker = (CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)sender;
			this.tviewOutward.SelectedNode = this.tviewOutward.Nodes[0];
			try
			{
				if (calnorixNullableDateTimePicker.Value != null)
				{
					this.mdteDateFrom = Conversions.ToDate(calnorixNullableDateTimePicker.Value);
				}
				else
				{
					this.mdteDateFrom = CalnoRixConstant.MinDate();
				}
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				ProjectData.ClearProjectError();
			}
		}

		/// <summary>
		/// Does the same as the From handler, but for the end date.
		/// </summary>
		private void dtpDateTo_Validated(object sender, EventArgs e)
		{
			CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker calnorixNullableDateTimePicker = (CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)sender;
			this.tviewOutward.SelectedNode = this.tviewOutward.Nodes[0];
			try
			{
				if (calnorixNullableDateTimePicker.Value != null)
				{
					this.mdteDateTo = Conversions.ToDate(calnorixNullableDateTimePicker.Value);
				}
				else
				{
					this.mdteDateTo = CalnoRixConstant.MinDate();
				}
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				ProjectData.ClearProjectError();
			}
		}

		/// <summary>
		/// The click only sets a flag and starts Timer1. The list loads on the next tick, after the
		/// tree has handled the click and updated SelectedNode.
		/// </summary>
		private void tviewOutward_Click(object sender, EventArgs e)
		{
			this.mbolOutwardPermitClicked = true;
			this.Timer1.Enabled = true;
		}

		/// <summary>
		/// Loads the list for the selected node once per click, then stops the timer so that
		/// further ticks do nothing until the next click.
		/// </summary>
		private void Timer1_Tick(object sender, EventArgs e)
		{
			if (this.mbolOutwardPermitClicked)
			{
				this.mbolOutwardPermitClicked = false;
				if (this.tviewOutward.SelectedNode != null)
				{
					this.tviewOutwardPMT_Select(this.tviewOutward.SelectedNode.Text);
				}
			}
			this.Timer1.Enabled = false;
		}

		/// <summary>
		/// Selects every grid row. With an empty grid the upper bound is -1, so the loop does not
		/// run.
		/// </summary>
		private void SelectAllToolStripMenuItem_Click(object sender, EventArgs e)
		{
			int lastIndex = checked(this.dgvOutwardList.Rows.Count - 1);
			for (int i = 0; i <= lastIndex; i = checked(i + 1))
			{
				this.dgvOutwardList.Rows[i].Selected = true;
			}
		}

		/// <summary>
		/// Sets the To picker's MinDate to the From date so the range cannot be reversed. A cleared
		/// From picker removes that limit and stores MinDate. Once the list has loaded, a change
		/// while the OUTPMT or Received node is current reloads the Received list. The
		/// mbolListLoaded check stops the defaults set in Bind_Controls from loading the list
		/// before the form is shown.
		/// </summary>
		private void dtpDateFrom_ValueChanged(object sender, EventArgs e)
		{
			CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker calnorixNullableDateTimePicker = (CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)sender;
			try
			{
				if (calnorixNullableDateTimePicker.Value != null)
				{
					this.dtpDateTo.MinDate = Conversions.ToDate(this.dtpDateFrom.Value);
					this.mdteDateFrom = Conversions.ToDate(calnorixNullableDateTimePicker.Value);
				}
				else
				{
					this.dtpDateTo.MinDate = DateTimePicker.MinimumDateTime;
					this.mdteDateFrom = CalnoRixConstant.MinDate();
				}
				if (this.mbolListLoaded)
				{
					string currentNode = this.mstrCurrentNode;
					if (Operators.CompareString(currentNode, "OUTPMT", false) == 0)
					{
						this.tviewOutwardPMT_Select("Received");
					}
					else if (Operators.CompareString(currentNode, "Received", false) == 0 | Operators.CompareString(currentNode, "OUTPMT", false) == 0)
					{
						this.tviewOutwardPMT_Select("Received");
					}
				}
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				ProjectData.ClearProjectError();
			}
		}

		/// <summary>
		/// Works like the From handler in reverse: it caps the From picker's MaxDate at the To
		/// date, removes the cap when cleared, and reloads the Received list under the same
		/// conditions.
		/// </summary>
		private void dtpDateTo_ValueChanged(object sender, EventArgs e)
		{
			CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker calnorixNullableDateTimePicker = (CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker)sender;
			try
			{
				if (calnorixNullableDateTimePicker.Value != null)
				{
					this.dtpDateFrom.MaxDate = Conversions.ToDate(this.dtpDateTo.Value);
					this.mdteDateTo = Conversions.ToDate(calnorixNullableDateTimePicker.Value);
				}
				else
				{
					this.dtpDateFrom.MaxDate = DateTimePicker.MaximumDateTime;
					this.mdteDateTo = CalnoRixConstant.MinDate();
				}
				if (this.mbolListLoaded)
				{
					string currentNode = this.mstrCurrentNode;
					if (Operators.CompareString(currentNode, "OUTPMT", false) == 0)
					{
						this.tviewOutwardPMT_Select("Received");
					}
					else if (Operators.CompareString(currentNode, "Received", false) == 0 | Operators.CompareString(currentNode, "OUTPMT", false) == 0)
					{
						this.tviewOutwardPMT_Select("Received");
					}
				}
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				ProjectData.ClearProjectError();
			}
		}

		/// <summary>
		/// Highlights each cell whose text contains the search text, compared case-sensitively, and
		/// records each matching row once in mSearchFoundIndex from index 1. The list is rebound
		/// and the counters reset first, so each search starts fresh. Example: text found in rows 2
		/// and 5 gives mSearchFoundIndex[1] = 2 and [2] = 5, counts two rows, and leaves the
		/// current cell on the last match. Empty text or no match resets the counters and shows a
		/// message.
		/// </summary>
		private void btnSearch_Click(object sender, EventArgs e)
		{
			bool found = false;
			int lastFoundRow = -1;
			try
			{
				this.mSearchFoundRowCount = 0;
				// The array has one slot more than the row count because slot 0 is never filled.
				this.mSearchFoundIndex = new int[checked(this.dgvOutwardList.Rows.Count + 1)];
				if (Strings.Len(this.tspFind.Text.ToString()) > 0)
				{
					if (this.mstrSearchOldValue == null | Strings.Len(this.mstrSearchOldValue) == 0)
					{
						this.mstrSearchOldValue = this.tspFind.Text;
						Array.Clear(this.mSearchFoundIndex, 0, this.dgvOutwardList.Rows.Count);
					}
					if (this.mstrSearchOldValue.CompareTo(this.tspFind.Text) == 1 | this.mstrSearchOldValue.CompareTo(this.tspFind.Text) < 0 | this.mstrSearchOldValue.CompareTo(this.tspFind.Text) == 0)
					{
						this.All_Load_List_Choices();
						this.mSearchRowIndex = 0;
						this.mIntCounter = 0;
						Array.Clear(this.mSearchFoundIndex, 0, this.dgvOutwardList.Rows.Count);
					}
					for (int i = 0; i < this.dgvOutwardList.Rows.Count; i = checked(i + 1))
					{
						// Clears earlier row shading before the matching cells are coloured.
						this.dgvOutwardList.Rows[i].DefaultCellStyle.BackColor = Color.White;
						for (int j = 0; j < this.dgvOutwardList.Rows[i].Cells.Count; j = checked(j + 1))
						{
							DataGridViewCell dataGridViewCell = this.dgvOutwardList.Rows[i].Cells[j];
							// Null and DBNull cells are skipped so that ToString is never called
							// on them.
							if (dataGridViewCell.Value != DBNull.Value && dataGridViewCell.Value != null)
							{
								if (dataGridViewCell.Value.ToString().Contains(this.tspFind.Text))
								{
									dataGridViewCell.Style.BackColor = Color.BurlyWood;
									found = true;
									this.dgvOutwardList.CurrentCell = this.dgvOutwardList.Rows[i].Cells[j];
									this.dgvOutwardList.CurrentCell.Selected = true;
									// lastFoundRow keeps a row with several matching cells from
									// being counted more than once.
									if (lastFoundRow != i)
									{
										this.mSearchRowIndex = checked(this.mSearchRowIndex + 1);
										this.mSearchFoundIndex[this.mSearchRowIndex] = i;
										this.mSearchFoundRowCount = checked(this.mSearchFoundRowCount + 1);
									}
									lastFoundRow = i;
								}
							}
						}
					}
					if (!found)
					{
						this.mSearchFoundRowCount = 0;
						this.mIntCounter = 0;
						this.mstrSearchOldValue = "";
						MessageBox.Show("Search text not found!", "Search");
					}
				}
				else
				{
					this.mSearchFoundRowCount = 0;
					this.mIntCounter = 0;
					this.mstrSearchOldValue = "";
					MessageBox.Show("Search text not found!", "Search");
					this.All_Load_List_Choices();
				}
				// The count shown is of matching rows, not matching cells.
				this.lblTotalMatch.Text = "There were " + Conversions.ToString(this.mSearchFoundRowCount) + " record(s) found.";
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				ProjectData.ClearProjectError();
			}
		}

		/// <summary>
		/// Moves the binding to the next stored match and wraps around. Example with two matches:
		/// the first press goes to mSearchFoundIndex[1] and the second to [2]. The second press
		/// also brings the remaining count to 0, which resets the counter to 0 and the count to the
		/// total, so the third press returns to [1]. Errors are swallowed.
		/// </summary>
		private void btnFindNext_Click(object sender, EventArgs e)
		{
			try
			{
				this.mIntCounter = checked(this.mIntCounter + 1);
				int position = this.mSearchFoundIndex[this.mIntCounter];
				this.mbsOutwards.Position = position;
				this.mSearchFoundRowCount = checked(this.mSearchFoundRowCount - 1);
				if (this.mSearchFoundRowCount == 0)
				{
					this.mIntCounter = 0;
					this.mSearchFoundRowCount = this.mSearchRowIndex;
				}
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				ProjectData.ClearProjectError();
			}
		}

		private void mnuClose_Click(object sender, EventArgs e)
		{
			this.Close();
		}

		/// <summary>
		/// Header clicks, which have a row or column index of -1, are ignored. A right click makes
		/// the clicked cell current and opens ContextMenuStrip1 at the pointer. The pointer
		/// position is the cell's displayed location plus the click offset within the cell.
		/// </summary>
		private void dgvOutwardList_CellMouseClick(object sender, DataGridViewCellMouseEventArgs e)
		{
			if (e.RowIndex == -1)
			{
				return;
			}
			if (e.ColumnIndex == -1)
			{
				return;
			}
			if (e.Button == MouseButtons.Right)
			{
				this.dgvOutwardList.CurrentCell = this.dgvOutwardList[e.ColumnIndex, e.RowIndex];
				this.dgvOutwardList.CurrentCell.Selected = true;
				Point point = this.dgvOutwardList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, true).Location;
				point.X = checked(point.X + e.X);
				point.Y = checked(point.Y + e.Y);
				this.ContextMenuStrip1.Show(this.dgvOutwardList, point);
			}
		}

		/// <summary>
		/// Applies the saved layout. Each entry reads
		/// "displayIndex,name,width,visible,columnIndex"; for example, "03,Exporter,120,True,5"
		/// puts column 5 at display position 3. Entries are sorted as strings, which orders them by
		/// the two-digit display index, so lower positions are set first. A malformed entry throws,
		/// and the exception is rethrown to the caller.
		/// </summary>
		private void LoadLastSavedColumns()
		{
			try
			{
				if (My.MySettings.Default.DataGridViewFormColumnName != null)
				{
					System.Collections.Specialized.StringCollection dataGridViewFormColumnName = My.MySettings.Default.DataGridViewFormColumnName;
					string[] columnSettings = new string[dataGridViewFormColumnName.Count];
					dataGridViewFormColumnName.CopyTo(columnSettings, 0);
					Array.Sort<string>(columnSettings);
					int lastIndex = checked(columnSettings.Length - 1);
					for (int i = 0; i <= lastIndex; i = checked(i + 1))
					{
						string[] parts = columnSettings[i].Split(new char[]
						{
							','
						});
						int columnIndex = int.Parse(parts[4]);
						this.dgvOutwardList.Columns[columnIndex].DisplayIndex = int.Parse(parts[0]);
						this.dgvOutwardList.Columns[columnIndex].Name = parts[1].ToString();
						this.dgvOutwardList.Columns[columnIndex].Width = int.Parse(parts[2]);
						this.dgvOutwardList.Columns[columnIndex].Visible = bool.Parse(parts[3]);
					}
				}
			}
			catch (Exception ex)
			{
				ProjectData.SetProjectError(ex);
				throw;
			}
		}

		/// <summary>
		/// Saves one entry per grid column: the display index as two digits, so string order
		/// matches numeric order, then name, width, visibility and the column's position in the
		/// Columns collection. If the settings file is corrupt, the user may delete it and reload
		/// the settings. Other exceptions are not caught here.
		/// </summary>
		private void frmCCPExplorer_FormClosing(object sender, FormClosingEventArgs e)
		{
			try
			{
				System.Collections.Specialized.StringCollection stringCollection = new System.Collections.Specialized.StringCollection();
				int columnIndex = 0;
				foreach (DataGridViewColumn dataGridViewColumn in this.dgvOutwardList.Columns)
				{
					// columnIndex follows the order of the Columns collection, which is the index
					// LoadLastSavedColumns reads from the fifth field.
					stringCollection.Add(string.Format("{0},{1},{2},{3},{4}", dataGridViewColumn.DisplayIndex.ToString("D2"), dataGridViewColumn.Name.ToString(), dataGridViewColumn.Width, dataGridViewColumn.Visible, columnIndex));
					columnIndex = checked(columnIndex + 1);
				}
				My.MySettings.Default.DataGridViewFormColumnName = stringCollection;
				My.MySettings.Default.Save();
			}
			catch (System.Configuration.ConfigurationException ex)
			{
				ProjectData.SetProjectError(ex);
				string settingsFile = ex.Filename.ToString();
				if (MessageBox.Show("OUTDEC/OUTPMT - Explorer has detected that your user settings file has become corrupted.This may be due to a crash or improper exiting of the program. OUTDEC/OUTPMT - Explorer must reset your user settings in order to continue.\r\n\r\nClick Yes to reset your user settings and continue.\r\n\r\nClick No if you wish to attempt manual repair or to rescue information before proceeding.", "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Hand) == DialogResult.Yes)
				{
					System.IO.File.Delete(settingsFile);
					My.MySettings.Default.Reload();
				}
				ProjectData.ClearProjectError();
			}
		}

		/// <summary>
		/// Returns all user settings, the saved column layout included, to their defaults.
		/// FormClosing still writes the current layout again when the form closes. A corrupt
		/// settings file is handled as in FormClosing.
		/// </summary>
		private void RetoreDefaultsToolStripMenuItem_Click(object sender, EventArgs e)
		{
			try
			{
				My.MySettings.Default.Reset();
			}
			catch (System.Configuration.ConfigurationException ex)
			{
				ProjectData.SetProjectError(ex);
				string settingsFile = ex.Filename.ToString();
				if (MessageBox.Show("OUTDEC/OUTPMT - Explorer has detected that your user settings file has become corrupted.This may be due to a crash or improper exiting of the program. OUTDEC/OUTPMT - Explorer must reset your user settings in order to continue.\r\n\r\nClick Yes to reset your user settings and continue.\r\n\r\nClick No if you wish to attempt manual repair or to rescue information before proceeding.", "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Hand) == DialogResult.Yes)
				{
					System.IO.File.Delete(settingsFile);
					My.MySettings.Default.Reload();
				}
				ProjectData.ClearProjectError();
			}
		}
	}
}
