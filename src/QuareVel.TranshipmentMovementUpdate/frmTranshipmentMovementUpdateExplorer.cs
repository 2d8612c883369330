using System;
using System.Data;
using System.Windows.Forms;
using QuareVel.DC;

namespace QuareVel.TranshipmentMovementUpdate
{
    /// <summary>
    /// TNPUPD explorer: the amendments and cancellations of transhipment permits, by folder (AME
    /// or CNL, and Partly Completed, Completed, Sent); a double-click opens an update that is not
    /// sent in the editor.
    /// </summary>
    public class frmTranshipmentMovementUpdateExplorer : TranshipmentListForm
    {
        public frmTranshipmentMovementUpdateExplorer()
        {
            Text = "TNPUPD - Transhipment/Movement Update Declaration Explorer";
        }

        public string TaskName { set { mstrTaskName = value; } }

        protected override void LoadTree(TreeNodeCollection objNodes)
        {
            TreeNode objRoot = objNodes.Add("TNPUPD");
            foreach (string strUpdate in new[] { "AME", "CNL" })
                foreach (string strStatus in new[] { "Partly Completed", "Completed", "Sent" })
                    objRoot.Nodes.Add(strUpdate + " - " + strStatus);
        }

        /// <summary>
        /// A folder ("AME" amendment, "CNL" cancellation, and a status) lists its updates; the
        /// TNPUPD root lists every folder under it.
        /// </summary>
        protected override DataTable LoadList(string strNode, DateTime dteDateFrom, DateTime dteDateTo)
        {
            DataSet dsList = new DataSet();
            TranshipmentMovementUpdateDC objDC = new TranshipmentMovementUpdateDC();
            foreach (string strUpdate in new[] { "AME", "CNL" })
                foreach (string strFolder in new[] { "Partly Completed", "Completed", "Sent" })
                    if (strNode == "TNPUPD" || strNode == strUpdate + " - " + strFolder)
                        dsList.Merge(objDC.LoadRecords(mstrCRNumber, mstrUserID, "TNPUPD", strUpdate, strFolder == "Partly Completed" ? "I" : strFolder == "Completed" ? "C" : "S", dteDateFrom, dteDateTo));
            return dsList.Tables.Count == 0 ? new DataTable() : dsList.Tables[0];
        }

        /// <summary>
        /// Opens the amendment in the editor, a cancellation in the cancellation screen; a sent one is
        /// not edited.
        /// </summary>
        protected override void OpenRow(DataGridViewRow objRow)
        {
            if (Convert.ToString(objRow.Cells["Message_Status"].Value) == "S") return;
            string strJobNumber = Convert.ToString(objRow.Cells[0].Value).Trim();
            UC.TranshipmentMovementUpdate objUpdate = new UC.TranshipmentMovementUpdate(strJobNumber, mstrCRNumber, mstrUserID, "TNPUPD");
            objUpdate.LoadRecord(strJobNumber, mstrCRNumber, mstrUserID, "TNPUPD");
            // A cancellation (CNL) opens in the cancellation screen, which updates it as a cancellation.
            if (objUpdate.TranshipmentMovementUpdate.UpdateIndicatorCode == "CNL")
            {
                using (QuareVel.Cancel.frmCancellation frmCancel = new QuareVel.Cancel.frmCancellation(ref objUpdate))
                {
                    frmCancel.UpdateType = "Cancellation";
                    frmCancel.RecordType = "Edit";
                    frmCancel.CRNumber = mstrCRNumber;
                    frmCancel.UserID = mstrUserID;
                    frmCancel.MailboxID = mstrMailboxID;
                    frmCancel.MessageType = "TNPUPD";
                    frmCancel.Bind_Controls();
                    frmCancel.ShowDialog();
                }
                List_Select(mstrCurrentNode);
                return;
            }
            using (frmTranshipmentMovementUpdate frmEdit = new frmTranshipmentMovementUpdate(ref objUpdate))
            {
                frmEdit.RecordType = "Edit";
                frmEdit.CRNumber = mstrCRNumber;
                frmEdit.UserID = mstrUserID;
                frmEdit.MailboxID = mstrMailboxID;
                frmEdit.Bind_Controls();
                frmEdit.ShowDialog();
            }
            List_Select(mstrCurrentNode);
        }
    }
}
