/*
 * xUnit tests that drive the outward declaration and explorer forms through their controls, the
 * way the main window opens them, and then read the stored rows back with Field queries. The
 * helpers build Outward objects, open declaration and explorer forms, and save declarations
 * straight through Save. ChooseAndClick selects a job's row and fires one of its context menu
 * items under WithDialogs. It answers No to any "continue duplicating" prompt and Yes to every
 * other prompt, and hands any form that opens to the test's callback.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using CalnoRix.Windows.Control.Base;
using QuareVel.Outward;
using Xunit;
using static QuareVelOutward.Tests.Screens;

namespace QuareVelOutward.Tests
{
	public class OutwardTests
	{
		/// <summary>
		/// xUnit builds a new instance for each fact, so EnsureAccount runs before every test.
		/// </summary>
		public OutwardTests()
		{
			EnsureAccount();
		}

		/// <summary>A new OUTDEC as the main window's LoadOUTDEC makes it.</summary>
		private static QuareVel.UC.Outward NewOutward(string strJobNumber, string strMessageType)
		{
			QuareVel.UC.Outward objOutward = new QuareVel.UC.Outward(strJobNumber, CRNumber, UserID);
			// Both message types are set to the same value, so one call makes either an OUTDEC or
			// an OUTPMT.
			objOutward.TradeNetMessage.MessageType = strMessageType;
			objOutward.Header.MessageType = strMessageType;
			return objOutward;
		}

		private static ToolStripItem SaveButton(Form frmDeclaration)
		{
			return Find<ToolStrip>(frmDeclaration, "tsInPayment").Items["tsbtnSave"];
		}

		private static frmOutwardDeclaration OpenDeclaration(QuareVel.UC.Outward objOutward, string strRecordType)
		{
			// The form is returned bound but not shown; the caller shows it and disposes it.
			frmOutwardDeclaration frmDeclaration = new frmOutwardDeclaration(ref objOutward);
			frmDeclaration.RecordType = strRecordType;
			frmDeclaration.CRNumber = CRNumber;
			frmDeclaration.UserID = UserID;
			frmDeclaration.MailboxID = MailboxID;
			frmDeclaration.Bind_Controls();
			return frmDeclaration;
		}

		private static frmOutwardExplorer OpenExplorer(string strTaskName, string strNode)
		{
			frmOutwardExplorer frmExplorer = new frmOutwardExplorer();
			frmExplorer.DisplayCRNumber = CRNumber;
			frmExplorer.DisplayUserID = UserID;
			frmExplorer.DisplayMailboxID = MailboxID;
			frmExplorer.TaskName = strTaskName;
			frmExplorer.Bind_Controls();
			// Selecting the node loads the explorer's list, which ChooseAndClick then searches.
			frmExplorer.tviewOutward_Select(strNode);
			return frmExplorer;
		}

		/// <summary>Chooses the job's row in an explorer's list and clicks a menu item of its context menu.</summary>
		private static bool ChooseAndClick(Form frmExplorer, string strJobNumber, string strMenuItem, Action<Form> objDialog)
		{
			DataGridView dgvList = Find<DataGridView>(frmExplorer, "dgvOutwardList");
			// Single throws unless the job appears exactly once in the list, so a missing or
			// duplicated row fails the test here.
			DataGridViewRow rowJob = dgvList.Rows.Cast<DataGridViewRow>().Single(r => (string)r.Cells["Job_Number"].Value == strJobNumber);
			dgvList.CurrentCell = rowJob.Cells[0];
			bool bolOpened = false;
			// bolOpened turns true only if the menu item opened a form, which the callback then
			// works on.
			WithDialogs(() => dgvList.ContextMenuStrip.Items[strMenuItem].PerformClick(),
				strText => strText.Contains("continue duplicating") ? DialogResult.No : DialogResult.Yes,
				frmDialog => { bolOpened = true; objDialog(frmDialog); });
			return bolOpened;
		}

		/// <summary>A declaration saved as the main window saves a new one, with the given status.</summary>
		private static string SavedDeclaration(string strStatus)
		{
			string strJobNumber = NewJobNumber();
			QuareVel.UC.Outward objOutward = NewOutward(strJobNumber, "OUTDEC");
			// REX is the value the duplicate test expects to find on the copy.
			objOutward.Header.DeclarationType = "REX";
			objOutward.TradeNetMessage.DateCreated = DateTime.Now;
			objOutward.TradeNetMessage.MessageStatus = strStatus;
			// Saved through the object, without any form, so the explorer tests start from a
			// stored row with the given status.
			objOutward.Save();
			return strJobNumber;
		}

		/// <summary>
		/// A declaration typed on the Header tab and saved is stored as a partial OUTDEC and is
		/// listed by the explorer the main window opens.
		/// </summary>
		[Fact]
		public void NewDeclarationIsSavedAndListed()
		{
			string strJobNumber = NewJobNumber();
			using (frmOutwardDeclaration frmDeclaration = OpenDeclaration(NewOutward(strJobNumber, "OUTDEC"), "New"))
			{
				frmDeclaration.Show();
				CalnoRixComboBox cmbDeclarationType = Find<CalnoRixComboBox>(frmDeclaration, "cmbDeclarationType");
				cmbDeclarationType.Text = "BKT";
				Validate(cmbDeclarationType);
				WithDialogs(() => SaveButton(frmDeclaration).PerformClick());
			}

			Assert.Equal("OUTDEC", Field("SELECT Message_Type FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0", strJobNumber));
			// Saving from the form stores the partial status "I", the status the explorer's Partly
			// Completed node is expected to list.
			Assert.Equal("I", Field("SELECT Message_Status FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0", strJobNumber));
			Assert.Equal("BKT", Field("SELECT Declaration_Type FROM TTEC_TED_HEADER WHERE Job_Number = @p0", strJobNumber));

			using (frmOutwardExplorer frmExplorer = new frmOutwardExplorer())
			{
				frmExplorer.DisplayCRNumber = CRNumber;
				frmExplorer.DisplayUserID = UserID;
				frmExplorer.DisplayMailboxID = MailboxID;
				frmExplorer.TaskName = "Edit";
				frmExplorer.Bind_Controls();
				frmExplorer.tviewOutward_Select("Partly Completed");
				Assert.Contains(Find<DataGridView>(frmExplorer, "dgvOutwardList").Rows.Cast<DataGridViewRow>(), r => (string)r.Cells["Job_Number"].Value == strJobNumber);
			}
		}

		/// <summary>
		/// A received permit duplicated from the OUTPMT explorer becomes a new declaration under the
		/// next job number of the account's range, referring to the permit's job.
		/// </summary>
		[Fact]
		public void PermitIsDuplicatedToNewDeclaration()
		{
			string strPermitJob = NewJobNumber();
			QuareVel.UC.Outward objPermitOutward = NewOutward(strPermitJob, "OUTPMT");
			objPermitOutward.Header.DeclarationType = "DRT";
			objPermitOutward.TradeNetMessage.MessageStatus = "R";
			QuareVel.UC.Transport objOutTransport = new QuareVel.UC.Transport();
			objOutTransport.JobNumber = strPermitJob;
			objOutTransport.CRNumber = CRNumber;
			objOutTransport.UserID = UserID;
			objOutTransport.Direction = "OU";
			objOutTransport.SequenceNumber = 1;
			objOutTransport.TransportModeCode = "1";
			objPermitOutward.Transports.Add(objOutTransport);
			objPermitOutward.Save();
			QuareVel.UC.Permit objPermit = new QuareVel.UC.Permit(strPermitJob, CRNumber, UserID);
			// The permit number is "P" plus the job number from its third character: job "AB1234"
			// gives "P1234".
			objPermit.PermitNumber = "P" + strPermitJob.Substring(2);
			objPermit.PermitApprovalDate = DateTime.Now;
			objPermit.Save();
			// Reads the account's permit sequence before duplicating, to predict the job number
			// the duplicate will take.
			int intBefore = Convert.ToInt32(Field("SELECT Permit_Sequence FROM ttec_sequence_number WHERE Company_CR_Number = @p0", CRNumber));
			// The predicted job is today's date as yyyyMMdd plus four digits: the stored sequence
			// plus one if the sequence date is today, otherwise 1. A sequence of 7 dated today
			// gives today's date followed by 0008, and a sequence dated earlier gives 0001.
			string strNewJob = DateTime.Now.ToString("yyyyMMdd") + (DateTime.Now.Date == Convert.ToDateTime(Field("SELECT Permit_Sequence_Date FROM ttec_sequence_number WHERE Company_CR_Number = @p0", CRNumber)).Date ? intBefore + 1 : 1).ToString("D4");

			System.Collections.Generic.List<string> lstMessages = null;
			using (frmOutwardPermitExplorer frmExplorer = new frmOutwardPermitExplorer())
			{
				frmExplorer.DisplayCRNumber = CRNumber;
				frmExplorer.DisplayUserID = UserID;
				frmExplorer.DisplayMailboxID = MailboxID;
				frmExplorer.TaskName = "Edit";
				frmExplorer.DisplayAccountType = "SPV1";
				frmExplorer.Bind_Controls();
				frmExplorer.tviewOutwardPMT_Select("OUTPMT");
				DataGridViewRow rowPermit = Find<DataGridView>(frmExplorer, "dgvOutwardList").Rows.Cast<DataGridViewRow>().Single(r => (string)r.Cells["Job_Number"].Value == strPermitJob);
				// Only the permit's row is selected and made current, so the duplicate acts on it
				// and not on another received permit.
				Find<DataGridView>(frmExplorer, "dgvOutwardList").ClearSelection();
				rowPermit.Selected = true;
				Find<DataGridView>(frmExplorer, "dgvOutwardList").CurrentCell = rowPermit.Cells[0];
				// Declines the "continue duplicating" prompt and saves the duplicate form; every
				// message shown is collected.
				lstMessages = WithDialogs(() => Find<DataGridView>(frmExplorer, "dgvOutwardList").ContextMenuStrip.Items["DuplicateToolStripMenuItem"].PerformClick(),
					strText => strText.Contains("continue duplicating") ? DialogResult.No : DialogResult.Yes,
					frmDialog => SaveButton(frmDialog).PerformClick());
			}

			// On failure, all the collected messages are shown, joined, to show which job number
			// was used instead.
			Assert.True(lstMessages.Any(m => m.Contains(strNewJob)), string.Join(" | ", lstMessages));
			Assert.Equal("OUTDEC", Field("SELECT Message_Type FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0", strNewJob));
			Assert.Equal("DRT", Field("SELECT Declaration_Type FROM TTEC_TED_HEADER WHERE Job_Number = @p0", strNewJob));
			// The new declaration refers back to the permit's job.
			Assert.Equal(strPermitJob, Field("SELECT Message_Reference FROM TTEC_TED_HEADER WHERE Job_Number = @p0", strNewJob));
		}

		/// <summary>
		/// The OUTDEC explorer opens a partly completed declaration for editing and saves the change
		/// over it; a sent one is not opened.
		/// </summary>
		[Fact]
		public void ExplorerEditsUnsentDeclarationsOnly()
		{
			string strJobNumber = SavedDeclaration("I");
			using (frmOutwardExplorer frmExplorer = OpenExplorer("Edit", "Partly Completed"))
			{
				Assert.True(ChooseAndClick(frmExplorer, strJobNumber, "EditToolStripMenuItem", frmDialog =>
				{
					CalnoRixComboBox cmbDeclarationType = Find<CalnoRixComboBox>(frmDialog, "cmbDeclarationType");
					cmbDeclarationType.Text = "BKT";
					Validate(cmbDeclarationType);
					SaveButton(frmDialog).PerformClick();
				}));
			}
			Assert.Equal("BKT", Field("SELECT Declaration_Type FROM TTEC_TED_HEADER WHERE Job_Number = @p0", strJobNumber));
			// A single header row shows the edit overwrote the stored declaration rather than
			// adding one.
			Assert.Equal(1L, Field("SELECT COUNT(*) FROM TTEC_TED_HEADER WHERE Job_Number = @p0", strJobNumber));

			string strSentJob = SavedDeclaration("S");
			using (frmOutwardExplorer frmExplorer = OpenExplorer("Edit", "Sent"))
			{
				// A sent declaration must not open; Close only runs if a form opens anyway, so the
				// test does not hang on it.
				Assert.False(ChooseAndClick(frmExplorer, strSentJob, "EditToolStripMenuItem", frmDialog => frmDialog.Close()));
			}
		}

		/// <summary>
		/// The duplicate explorer (the main window's LoadDuplicateOUTDECPMTExplorer) copies a
		/// completed declaration into a new one under the next job number, referring to the original.
		/// </summary>
		[Fact]
		public void CompletedDeclarationIsDuplicated()
		{
			string strJobNumber = SavedDeclaration("C");
			using (frmOutwardExplorer frmExplorer = OpenExplorer("Duplicate", "Completed"))
			{
				Assert.True(ChooseAndClick(frmExplorer, strJobNumber, "DuplicateToolStripMenuItem", frmDialog => SaveButton(frmDialog).PerformClick()));
			}
			// The copy is found as the header that refers to the original job and has a different
			// job number.
			object objNewJob = Field("SELECT Job_Number FROM TTEC_TED_HEADER WHERE Message_Reference = @p0 AND Job_Number <> @p0", strJobNumber);
			Assert.NotNull(objNewJob);
			// The declaration type saved by SavedDeclaration is carried into the copy.
			Assert.Equal("REX", Field("SELECT Declaration_Type FROM TTEC_TED_HEADER WHERE Job_Number = @p0", objNewJob));
			Assert.Equal("OUTDEC", Field("SELECT Message_Type FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0", objNewJob));
		}

		/// <summary>
		/// The certificate's additional (ADD) and transport (TRA) lines, edited on two grids of their
		/// own, are both stored when the declaration is saved.
		/// </summary>
		[Fact]
		public void CertificateLinesOfBothKindsAreSaved()
		{
			string strJobNumber = NewJobNumber();
			QuareVel.UC.Outward objOutward = NewOutward(strJobNumber, "OUTDEC");
			objOutward.Header.WithCOIndicator = true;
			foreach (string strType in new string[] { "ADD", "TRA" })
			{
				QuareVel.UC.CertificateDetailsOthers objLine = new QuareVel.UC.CertificateDetailsOthers();
				objLine.JobNumber = strJobNumber;
				objLine.CRNumber = CRNumber;
				objLine.UserID = UserID;
				objLine.DetailsType = strType;
				// Both lines share sequence number 1 and differ only in DetailsType, so each check
				// below filters by Details_Type.
				objLine.SequenceNumber = 1;
				objLine.DetailsItem = strType + " LINE";
				objOutward.Certificate.CertificateDetailsOthers.Add(objLine);
			}
			using (frmOutwardDeclaration frmDeclaration = OpenDeclaration(objOutward, "New"))
			{
				frmDeclaration.Show();
				// The lines are added before the form opens, so saving must store lines that came
				// from the object and were never typed on the grids.
				WithDialogs(() => SaveButton(frmDeclaration).PerformClick());
			}
			Assert.Equal("ADD LINE", Field("SELECT Details_Item FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS WHERE Job_Number = @p0 AND Details_Type = 'ADD'", strJobNumber));
			Assert.Equal("TRA LINE", Field("SELECT Details_Item FROM TTEC_TED_CERTIFICATE_DETAILS_OTHERS WHERE Job_Number = @p0 AND Details_Type = 'TRA'", strJobNumber));
		}
	}
}
