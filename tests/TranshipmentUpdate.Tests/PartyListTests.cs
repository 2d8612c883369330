using System;
using System.Linq;
using System.Windows.Forms;
using QuareVel.TranshipmentMovementUpdate;
using Xunit;
using static TranshipmentUpdate.Tests.Screens;

namespace TranshipmentUpdate.Tests
{
    public class PartyListTests
    {
        /// <summary>
        /// On a TNPUPD made from a permit with an importer, another importer chosen from the CR
        /// number list (opened while it shows the permit's) is saved under the account's CR number
        /// and shown when the amendment is reopened from the TNPUPD explorer.
        /// </summary>
        [Fact]
        public void ImporterChosenFromTheListIsSavedAndShownOnReopening()
        {
            EnsureAccount();
            foreach (string strCode in new[] { "TUOLD", "TUNEW" })
                Field("INSERT OR REPLACE INTO ttec_party (Inhouse_Short_Code, Company_CR_Number, Company_Name_1) VALUES (@p0, @p1, @p2)", strCode, strCode + "CR", strCode + " IMPORTER");
            string strPermitNumber = "TL" + DateTime.Now.ToString("ddHHmmssf");
            string strPermitJob = ReceivePermit(strPermitNumber);
            // The importer is open to TNP declarations of type REM, BRE and IGM only.
            Field("UPDATE TTEC_TED_HEADER SET Declaration_Type = 'REM' WHERE Job_Number = @p0", strPermitJob);
            Field("INSERT INTO TTEC_TED_PARTY (Job_Number, CR_Number, User_ID, Type, Short_Code, Party_CR_Number, Party_Name_1) VALUES (@p0, @p1, @p2, 'IM', 'TUOLD', 'TUOLDCR', 'TUOLD IMPORTER')", strPermitJob, CRNumber, UserID);
            AmendPermit(strPermitJob, frmEditor =>
            {
                Find<TabControl>(frmEditor, "tabTranshipmentUpdate").SelectedTab = Find<TabPage>(frmEditor, "tpgParty");
                Find<TabControl>(frmEditor, "tabParty").SelectedTab = Find<TabPage>(frmEditor, "tpgInCarrierParties");
                ComboBox cmbCRNumber = Find<ComboBox>(frmEditor, "cmbImporterCRNumber");
                Assert.Equal("TUOLDCR", cmbCRNumber.Text);
                typeof(ComboBox).GetMethod("OnDropDown", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(cmbCRNumber, new object[] { EventArgs.Empty });
                cmbCRNumber.SelectedIndex = cmbCRNumber.FindStringExact("TUNEWCR");
                Raise(cmbCRNumber, "Validated");
                ((ToolStripButton)Find<ToolStrip>(frmEditor, "tsInPayment").Items["tsbtnSave"]).PerformClick();
            });

            string strJobNumber = Convert.ToString(Field("SELECT Job_Number FROM TTEC_TED_UPDATE WHERE Update_Permit_Number = @p0", strPermitNumber));
            Assert.Equal(CRNumber + "/TUNEWCR/TUNEW IMPORTER", Field("SELECT CR_Number || '/' || Party_CR_Number || '/' || Party_Name_1 FROM TTEC_TED_PARTY WHERE Job_Number = @p0 AND Type = 'IM'", strJobNumber));

            string strShown = null;
            using (frmTranshipmentMovementUpdateExplorer frmExplorer = new frmTranshipmentMovementUpdateExplorer())
            {
                frmExplorer.DisplayCRNumber = CRNumber;
                frmExplorer.DisplayUserID = UserID;
                frmExplorer.DisplayMailboxID = MailboxID;
                frmExplorer.TaskName = "Edit";
                frmExplorer.Bind_Controls();
                frmExplorer.Show();
                Application.DoEvents();
                frmExplorer.List_Select("TNPUPD");
                DataGridView dgvList = Find<DataGridView>(frmExplorer, "dgvList");
                dgvList.CurrentCell = dgvList.Rows.Cast<DataGridViewRow>().First(r => Convert.ToString(r.Cells[0].Value) == strJobNumber).Cells[0];
                WithDialogs(() => Raise(dgvList, "DoubleClick"), frmEditor =>
                {
                    Find<TabControl>(frmEditor, "tabTranshipmentUpdate").SelectedTab = Find<TabPage>(frmEditor, "tpgParty");
                    Find<TabControl>(frmEditor, "tabParty").SelectedTab = Find<TabPage>(frmEditor, "tpgInCarrierParties");
                    strShown = Find<Control>(frmEditor, "cmbImporterCRNumber").Text + "/" + Find<Control>(frmEditor, "cmbImporterName1").Text;
                    frmEditor.Close();
                });
            }
            Assert.Equal("TUNEWCR/TUNEW IMPORTER", strShown);
        }
    }
}
