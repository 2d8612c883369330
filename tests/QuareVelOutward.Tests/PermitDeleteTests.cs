using System;
using System.Linq;
using System.Windows.Forms;
using QuareVel.Outward;
using Xunit;
using static QuareVelOutward.Tests.Screens;

namespace QuareVelOutward.Tests
{
	public class PermitDeleteTests
	{
		/// <summary>A permit received now for a new job; returns the job number.</summary>
		private static string ReceivedPermit()
		{
			string strJobNumber = NewJobNumber();
			QuareVel.UC.Outward objPermitOutward = new QuareVel.UC.Outward(strJobNumber, CRNumber, UserID);
			objPermitOutward.TradeNetMessage.MessageType = "OUTPMT";
			objPermitOutward.Header.MessageType = "OUTPMT";
			objPermitOutward.TradeNetMessage.MessageStatus = "R";
			objPermitOutward.Save();
			QuareVel.UC.Permit objPermit = new QuareVel.UC.Permit(strJobNumber, CRNumber, UserID);
			objPermit.PermitNumber = "P" + strJobNumber.Substring(2);
			objPermit.PermitApprovalDate = DateTime.Now;
			objPermit.Save();
			return strJobNumber;
		}

		/// <summary>
		/// Delete in the OUTPMT explorer, shown as the main window's LoadOUTPmtExplorer shows it (no
		/// folder selected in its tree), takes the deleted permit off the list and keeps the other.
		/// </summary>
		[Fact]
		public void DeleteReadsTheListAgain()
		{
			EnsureAccount();
			string strKept = ReceivedPermit();
			string strDeleted = ReceivedPermit();
			using (frmOutwardPermitExplorer frmExplorer = new frmOutwardPermitExplorer())
			{
				frmExplorer.DisplayCRNumber = CRNumber;
				frmExplorer.DisplayUserID = UserID;
				frmExplorer.DisplayMailboxID = MailboxID;
				frmExplorer.TaskName = "Edit";
				frmExplorer.DisplayAccountType = "SPV1";
				frmExplorer.Bind_Controls();
				frmExplorer.Show();
				Application.DoEvents();
				DataGridView dgvList = Find<DataGridView>(frmExplorer, "dgvOutwardList");
				DataGridViewRow rowJob = dgvList.Rows.Cast<DataGridViewRow>().Single(r => (string)r.Cells["Job_Number"].Value == strDeleted);
				dgvList.ClearSelection();
				dgvList.CurrentCell = rowJob.Cells[0];
				rowJob.Selected = true;
				WithDialogs(() =>
				{
					dgvList.ContextMenuStrip.Items.Cast<ToolStripItem>().Single(i => i.Text == "De&lete").PerformClick();
					for (int intTick = 1; intTick <= 5; intTick++)
					{
						System.Threading.Thread.Sleep(50);
						Application.DoEvents();
					}
				});
				string[] astrListed = dgvList.Rows.Cast<DataGridViewRow>().Select(r => (string)r.Cells["Job_Number"].Value).ToArray();
				Assert.DoesNotContain(strDeleted, astrListed);
				Assert.Contains(strKept, astrListed);
			}
			Assert.Equal(0L, Field("SELECT COUNT(*) FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0", strDeleted));
		}

		/// <summary>A search for the first listed permit's job number counts that row.</summary>
		[Fact]
		public void SearchCountsAMatchInTheFirstRow()
		{
			EnsureAccount();
			ReceivedPermit();
			using (frmOutwardPermitExplorer frmExplorer = new frmOutwardPermitExplorer())
			{
				frmExplorer.DisplayCRNumber = CRNumber;
				frmExplorer.DisplayUserID = UserID;
				frmExplorer.TaskName = "Edit";
				frmExplorer.Bind_Controls();
				frmExplorer.Show();
				Application.DoEvents();
				Func<string, object> Member = strName => typeof(frmOutwardPermitExplorer).GetField(strName, System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(frmExplorer);
				((ToolStripItem)Member("tspFind")).Text = (string)Find<DataGridView>(frmExplorer, "dgvOutwardList").Rows[0].Cells["Job_Number"].Value;
				WithDialogs(() => ((ToolStripItem)Member("btnSearch")).PerformClick());
				Assert.Equal("There were 1 record(s) found.", ((Label)Member("lblTotalMatch")).Text);
			}
		}
	}
}
