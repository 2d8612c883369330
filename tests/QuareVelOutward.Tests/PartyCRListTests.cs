using System;
using System.Linq;
using System.Windows.Forms;
using QuareVel.Outward;
using Xunit;
using static QuareVelOutward.Tests.Screens;

namespace QuareVelOutward.Tests
{
	public class PartyCRListTests
	{
		/// <summary>Opens the job from the OUTDEC explorer (the main window's LoadOUTDecExplorer) on its out carrier and exporter page and runs objAction in it.</summary>
		private static void OnExporterPage(string strJobNumber, Action<Form> objAction)
		{
			Exception exFailed = null;
			using (frmOutwardExplorer frmExplorer = new frmOutwardExplorer())
			{
				frmExplorer.DisplayCRNumber = CRNumber;
				frmExplorer.DisplayUserID = UserID;
				frmExplorer.DisplayMailboxID = MailboxID;
				frmExplorer.TaskName = "Edit";
				frmExplorer.Bind_Controls();
				frmExplorer.tviewOutward_Select("Partly Completed");
				DataGridView dgvList = Find<DataGridView>(frmExplorer, "dgvOutwardList");
				dgvList.CurrentCell = dgvList.Rows.Cast<DataGridViewRow>().Single(r => (string)r.Cells["Job_Number"].Value == strJobNumber).Cells[0];
				WithDialogs(() => dgvList.ContextMenuStrip.Items["EditToolStripMenuItem"].PerformClick(), null, frmDetail =>
				{
					try
					{
						Find<TabControl>(frmDetail, "tabOutward").SelectedTab = Find<TabPage>(frmDetail, "tpgParty");
						Find<TabControl>(frmDetail, "tabParty").SelectedTab = Find<TabPage>(frmDetail, "tpgOutwardCarrierParties");
						objAction(frmDetail);
					}
					catch (Exception ex)
					{
						exFailed = ex;
					}
					finally
					{
						if (frmDetail.Visible) frmDetail.Close();
					}
				});
			}
			if (exFailed != null) throw exFailed;
		}

		/// <summary>
		/// Party02C: on a reopened OUTDEC with an exporter, another exporter chosen from the CR
		/// number list (opened while it shows the first) is saved under the account's CR number and
		/// shown when the declaration is opened again.
		/// </summary>
		[Fact]
		public void ExporterChosenFromTheListIsSavedAndShownOnReopening()
		{
			EnsureAccount();
			foreach (string strCode in new[] { "OEOLD", "OENEW" })
				Field("INSERT OR REPLACE INTO ttec_party (Inhouse_Short_Code, Company_CR_Number, Company_Name_1) VALUES (@p0, @p1, @p2)", strCode, strCode + "CR", strCode + " EXPORTER");
			string strJobNumber = NewJobNumber();
			QuareVel.UC.Outward objOutward = new QuareVel.UC.Outward(strJobNumber, CRNumber, UserID);
			objOutward.TradeNetMessage.MessageType = "OUTDEC";
			objOutward.TradeNetMessage.MessageStatus = "I";
			objOutward.TradeNetMessage.DateCreated = DateTime.Now;
			objOutward.Header.MessageType = "OUTDEC";
			objOutward.Header.DeclarationType = "REX";
			objOutward.Parties.Add(new QuareVel.UC.Party { JobNumber = strJobNumber, CRNumber = CRNumber, UserID = UserID, Type = "EX", ShortCode = "OEOLD", PartyCRNumber = "OEOLDCR", PartyName1 = "OEOLD EXPORTER" });
			objOutward.Save();

			OnExporterPage(strJobNumber, frmDetail =>
			{
				ComboBox cmbCRNumber = Find<ComboBox>(frmDetail, "cmbExporterCRNumber");
				Assert.Equal("OEOLDCR", cmbCRNumber.Text);
				typeof(ComboBox).GetMethod("OnDropDown", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(cmbCRNumber, new object[] { EventArgs.Empty });
				cmbCRNumber.SelectedIndex = cmbCRNumber.FindStringExact("OENEWCR");
				Validate(cmbCRNumber);
				Find<ToolStrip>(frmDetail, "tsInPayment").Items["tsbtnSave"].PerformClick();
			});
			Assert.Equal(CRNumber + "/OENEWCR/OENEW EXPORTER", Field("SELECT CR_Number || '/' || Party_CR_Number || '/' || Party_Name_1 FROM TTEC_TED_PARTY WHERE Job_Number = @p0 AND Type = 'EX'", strJobNumber));

			string strShown = null;
			OnExporterPage(strJobNumber, frmDetail => strShown = Find<Control>(frmDetail, "cmbExporterCRNumber").Text + "/" + Find<Control>(frmDetail, "cmbExporterName1").Text);
			Assert.Equal("OENEWCR/OENEW EXPORTER", strShown);
		}
	}
}
