using System.Windows.Forms;
using CalnoRix.Windows.Control.Base;
using QuareVel.Outward;
using Xunit;
using static QuareVelOutward.Tests.Screens;

namespace QuareVelOutward.Tests
{
	public class GrossWeightTests
	{
		/// <summary>
		/// The Summary page of a new OUTDEC (the main window's LoadOUTDEC) shows the gross weight unit
		/// that the outward transport mode sets (tonnes by sea), and that unit is the one saved.
		/// </summary>
		[Fact]
		public void GrossWeightUnitShownOnTheSummaryIsTheOneSaved()
		{
			EnsureAccount();
			string strJobNumber = NewJobNumber();
			QuareVel.UC.Outward objOutward = new QuareVel.UC.Outward(strJobNumber, CRNumber, UserID);
			objOutward.TradeNetMessage.MessageType = "OUTDEC";
			objOutward.Header.MessageType = "OUTDEC";
			using (frmOutwardDeclaration frmDeclaration = new frmOutwardDeclaration(ref objOutward))
			{
				frmDeclaration.RecordType = "New";
				frmDeclaration.CRNumber = CRNumber;
				frmDeclaration.UserID = UserID;
				frmDeclaration.MailboxID = MailboxID;
				frmDeclaration.Bind_Controls();
				frmDeclaration.Show();
				TabControl tabMain = Find<TabControl>(frmDeclaration, "tabOutward");
				tabMain.SelectedIndex = 3;
				Find<TabControl>(frmDeclaration, "tabTransport").SelectedIndex = 1;
				CalnoRixComboBox cmbMode = Find<CalnoRixComboBox>(Find<Control>(frmDeclaration, "OutTransport011"), "cmbTransportMode");
				cmbMode.Text = "1";
				Validate(cmbMode);
				tabMain.SelectedIndex = 7;

				Control cmbUnit = Find<Control>(frmDeclaration, "cmbTotalGrossWeight");
				Assert.Equal("TNE", cmbUnit.Text);
				Assert.False(cmbUnit.Enabled);
				WithDialogs(() => Find<ToolStrip>(frmDeclaration, "tsInPayment").Items["tsbtnSave"].PerformClick());
			}
			Assert.Equal("TNE", Field("SELECT Total_Gross_Weight_UOM FROM TTEC_TED_SUMMARY WHERE Job_Number = @p0", strJobNumber));
		}
	}
}
