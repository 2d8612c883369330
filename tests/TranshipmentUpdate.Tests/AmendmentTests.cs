using System;
using System.Linq;
using System.Windows.Forms;
using QuareVel.TranshipmentMovementUpdate;
using Xunit;
using static TranshipmentUpdate.Tests.Screens;

namespace TranshipmentUpdate.Tests
{
    public class AmendmentTests
    {
        /// <summary>
        /// The amendment list the main window opens (LoadAmendmentTNPUPD) lists a received permit;
        /// a double-click copies it into a new TNPUPD that the editor saves as an amendment of
        /// that permit, and the TNPUPD explorer lists it.
        /// </summary>
        [Fact]
        public void AmendmentOfAPermitIsSavedThroughTheEditor()
        {
            EnsureAccount();
            string strPermitNumber = "TA" + DateTime.Now.ToString("ddHHmmssf");
            string strPermitJob = ReceivePermit(strPermitNumber);
            long lngBefore = Convert.ToInt64(Field("SELECT COUNT(*) FROM TTEC_TED_UPDATE WHERE Update_Permit_Number = @p0", strPermitNumber));

            AmendPermit(strPermitJob, frmEditor =>
            {
                TabControl tabMain = Find<TabControl>(frmEditor, "tabTranshipmentUpdate");
                Assert.Equal(strPermitNumber, Find<TextBox>(frmEditor, "txtPermitNumber").Text);
                tabMain.SelectedIndex = tabMain.TabCount - 1;
                Raise(Find<CheckBox>(frmEditor, "cbxConfirmDeclaration"), "Click");
                ((ToolStripButton)Find<ToolStrip>(frmEditor, "tsInPayment").Items["tsbtnSave"]).PerformClick();
            });

            Assert.Equal(lngBefore + 1, Convert.ToInt64(Field("SELECT COUNT(*) FROM TTEC_TED_UPDATE WHERE Update_Permit_Number = @p0 AND Update_Indicator_Code = 'AME'", strPermitNumber)));
            string strJobNumber = Convert.ToString(Field("SELECT Job_Number FROM TTEC_TED_UPDATE WHERE Update_Permit_Number = @p0 ORDER BY rowid DESC", strPermitNumber));
            Assert.Equal("TNPUPD", Field("SELECT Message_Type FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0", strJobNumber));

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
                Assert.Contains(Find<DataGridView>(frmExplorer, "dgvList").Rows.Cast<DataGridViewRow>(), r => Convert.ToString(r.Cells[0].Value) == strJobNumber);
            }
        }
    }
}
