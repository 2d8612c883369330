using System.Collections.Generic;
using System.Windows.Forms;
using QuareVel.Outward;
using Xunit;
using static QuareVelOutward.Tests.Screens;

namespace QuareVelOutward.Tests
{
	public class OutwardExitTests
	{
		/// <summary>
		/// Exit from a new OUTDEC, as the main window's LoadOUTDEC opens it, asks whether to save
		/// and saves it: those are the only messages, after every page has been visited.
		/// </summary>
		[Fact]
		public void ExitAsksToSaveAndSavesWithNoOtherMessage()
		{
			EnsureAccount();
			string strJobNumber = NewJobNumber();
			QuareVel.UC.Outward objOutward = new QuareVel.UC.Outward(strJobNumber, CRNumber, UserID);
			objOutward.TradeNetMessage.MessageType = "OUTDEC";
			objOutward.Header.MessageType = "OUTDEC";
			frmOutwardDeclaration frmDeclaration = new frmOutwardDeclaration(ref objOutward);
			frmDeclaration.RecordType = "New";
			frmDeclaration.CRNumber = CRNumber;
			frmDeclaration.UserID = UserID;
			frmDeclaration.MailboxID = MailboxID;
			frmDeclaration.Bind_Controls();
			List<string> lstMessages = WithDialogs(() =>
			{
				frmDeclaration.Show();
				TabControl tabOutward = Find<TabControl>(frmDeclaration, "tabOutward");
				for (int intTab = 0; intTab < tabOutward.TabCount; intTab++)
				{
					tabOutward.SelectedIndex = intTab;
					Application.DoEvents();
				}
				Find<ToolStrip>(frmDeclaration, "tsInPayment").Items["tsbtnExit"].PerformClick();
			});

			Assert.True(frmDeclaration.IsDisposed);
			Assert.Equal(new[] { "Do you want to SAVE your declaration before you exit?", "Partial Saved Successful   " + strJobNumber + "/OUTDEC." }, lstMessages);
			Assert.Equal("OUTDEC", Field("SELECT Message_Type FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0", strJobNumber));
		}
	}
}
