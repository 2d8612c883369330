using System;
using System.Linq;
using System.Windows.Forms;
using QuareVel.TranshipmentMovementUpdate;
using Xunit;
using static TranshipmentUpdate.Tests.Screens;

namespace TranshipmentUpdate.Tests
{
    public class PartyEntryTests
    {
        /// <summary>
        /// A consignee typed on the party page of a new TNPUPD (from LoadAmendmentTNPUPD) is stored
        /// when the amendment is saved from that page.
        /// </summary>
        [Fact]
        public void PartyTypedOnThePageOpenAtSaveIsStored()
        {
            EnsureAccount();
            string strPermitNumber = "TP" + DateTime.Now.ToString("ddHHmmssf");
            string strPermitJob = ReceivePermit(strPermitNumber);
            AmendPermit(strPermitJob, frmEditor =>
            {
                Find<TabControl>(frmEditor, "tabTranshipmentUpdate").SelectedTab = Find<TabPage>(frmEditor, "tpgParty");
                Find<TabControl>(frmEditor, "tabParty").SelectedTab = Find<TabPage>(frmEditor, "tpgOutwardCarrierParties");
                Control ctlName = Find<Control>(frmEditor, "cmbConsigneeName1");
                ctlName.Text = "TNPUPD CONSIGNEE";
                Raise(ctlName, "Validated");
                ((ToolStripButton)Find<ToolStrip>(frmEditor, "tsInPayment").Items["tsbtnSave"]).PerformClick();
            });

            string strJobNumber = Convert.ToString(Field("SELECT Job_Number FROM TTEC_TED_UPDATE WHERE Update_Permit_Number = @p0", strPermitNumber));
            Assert.Equal("TNPUPD CONSIGNEE", Field("SELECT Party_Name_1 FROM TTEC_TED_PARTY WHERE Job_Number = @p0 AND Type = 'CN'", strJobNumber));
        }

        /// <summary>
        /// The Party tab, marked incomplete while the declarant's account has no telephone, is
        /// cleared when the account has one (the declarant panel reads it again on every bind)
        /// and the amendment is saved from the party page.
        /// </summary>
        [Fact]
        public void PartyTabIsClearedWhenThePartiesAreCompletedBeforeSave()
        {
            EnsureAccount();
            Field("UPDATE ttec_account SET Telephone_Number = '' WHERE User_ID = @p0", UserID);
            AmendPermit(ReceivePermit("TQ" + DateTime.Now.ToString("ddHHmmssf")), frmEditor =>
            {
                TabControl tabMain = Find<TabControl>(frmEditor, "tabTranshipmentUpdate");
                tabMain.SelectedTab = Find<TabPage>(frmEditor, "tpgParty");
                Assert.Equal(0, tabMain.SelectedTab.ImageIndex);
                Field("UPDATE ttec_account SET Telephone_Number = '61234567' WHERE User_ID = @p0", UserID);
                ((ToolStripButton)Find<ToolStrip>(frmEditor, "tsInPayment").Items["tsbtnSave"]).PerformClick();
                Assert.All(Find<TabControl>(frmEditor, "tabParty").TabPages.Cast<TabPage>(), t => Assert.Equal(-1, t.ImageIndex));
                Assert.Equal(-1, tabMain.TabPages["tpgParty"].ImageIndex);
            });
        }
    }
}
