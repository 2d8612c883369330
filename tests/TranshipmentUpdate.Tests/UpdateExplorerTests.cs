/*
 * Saves a cancellation update, then opens the update explorer once per folder and checks that the
 * new job number appears in the first column of that folder's list. The Explorer helper gives each
 * form the same test identity and the Edit task before binding and showing it, and selects the
 * folder only after that. Each form is disposed after its check, so the two folder checks never
 * share a form.
 */
using System;
using System.Linq;
using System.Windows.Forms;
using QuareVel.TranshipmentMovementUpdate;
using Xunit;
using static TranshipmentUpdate.Tests.Screens;

namespace TranshipmentUpdate.Tests
{
    /// <summary>
    /// The TNPUPD explorer of the main window (LoadTNPUpdExplorer).
    /// </summary>
    public class UpdateExplorerTests
    {
        private static frmTranshipmentMovementUpdateExplorer Explorer(string strFolder)
        {
            frmTranshipmentMovementUpdateExplorer frmExplorer = new frmTranshipmentMovementUpdateExplorer();
            frmExplorer.DisplayCRNumber = CRNumber;
            frmExplorer.DisplayUserID = UserID;
            frmExplorer.DisplayMailboxID = MailboxID;
            frmExplorer.TaskName = "Edit";
            frmExplorer.Bind_Controls();
            frmExplorer.Show();
            // Processes pending window messages after Show, so the form has handled them before a
            // folder is selected.
            Application.DoEvents();
            frmExplorer.List_Select(strFolder);
            return frmExplorer;
        }

        /// <summary>
        /// A cancellation, as the cancellation form of the main window saves it (CNL, Completed),
        /// is listed in the CNL - Completed folder and under the TNPUPD root.
        /// </summary>
        [Fact]
        public void CancellationIsListed()
        {
            EnsureAccount();
            string strJobNumber = NewJobNumber();
            QuareVel.UC.TranshipmentMovementUpdate objCancellation = new QuareVel.UC.TranshipmentMovementUpdate(strJobNumber, CRNumber, UserID);
            objCancellation.TranshipmentMovement.TradeNetMessage.MessageType = "TNPUPD";
            objCancellation.TranshipmentMovement.Header.MessageType = "TNPUPD";
            // The CNL indicator here and the C status below are what the test expects to place
            // this record in the CNL - Completed folder.
            objCancellation.TranshipmentMovementUpdate.UpdateIndicatorCode = "CNL";
            objCancellation.TranshipmentMovementUpdate.UpdatePermitNumber = "TC" + strJobNumber;
            objCancellation.TranshipmentMovement.TradeNetMessage.DateCreated = DateTime.Now;
            objCancellation.TranshipmentMovement.TradeNetMessage.MessageStatus = "C";
            objCancellation.Save();

            // Builds a separate explorer form for each folder rather than reselecting on one form.
            foreach (string strFolder in new[] { "CNL - Completed", "TNPUPD" })
                using (frmTranshipmentMovementUpdateExplorer frmExplorer = Explorer(strFolder))
                    Assert.Contains(Find<DataGridView>(frmExplorer, "dgvList").Rows.Cast<DataGridViewRow>(), r => Convert.ToString(r.Cells[0].Value) == strJobNumber);
        }
    }
}
