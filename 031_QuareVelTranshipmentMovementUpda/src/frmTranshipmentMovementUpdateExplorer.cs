using System;
using System.Data;
using System.Windows.Forms;
using QuareVel.DC;

namespace QuareVel.TranshipmentMovementUpdate
{
    /// <summary>
    /// TNPUPD explorer: the amendments of transhipment permits, by folder (Partly Completed,
    /// Completed, Sent); a double-click opens an amendment that is not sent in the editor.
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
            objRoot.Nodes.Add("Partly Completed");
            objRoot.Nodes.Add("Completed");
            objRoot.Nodes.Add("Sent");
        }

        /// <summary>The TNPUPD root lists every folder under it.</summary>
        protected override DataTable LoadList(string strNode, DateTime dteDateFrom, DateTime dteDateTo)
        {
            DataSet dsList = new DataSet();
            TranshipmentMovementUpdateDC objDC = new TranshipmentMovementUpdateDC();
            foreach (string strFolder in strNode == "TNPUPD" ? new[] { "Partly Completed", "Completed", "Sent" } : new[] { strNode })
            {
                string strStatus = strFolder == "Partly Completed" ? "I" : strFolder == "Completed" ? "C" : strFolder == "Sent" ? "S" : null;
                if (strStatus != null)
                    dsList.Merge(objDC.LoadRecords(mstrCRNumber, mstrUserID, "TNPUPD", "AME", strStatus, dteDateFrom, dteDateTo));
            }
            return dsList.Tables.Count == 0 ? new DataTable() : dsList.Tables[0];
        }

        /// <summary>
        /// Opens the amendment in the editor; a sent one is not edited.
        /// </summary>
        protected override void OpenRow(DataGridViewRow objRow)
        {
            if (Convert.ToString(objRow.Cells["Message_Status"].Value) == "S") return;
            string strJobNumber = Convert.ToString(objRow.Cells[0].Value).Trim();
            UC.TranshipmentMovementUpdate objUpdate = new UC.TranshipmentMovementUpdate(strJobNumber, mstrCRNumber, mstrUserID, "TNPUPD");
            objUpdate.LoadRecord(strJobNumber, mstrCRNumber, mstrUserID, "TNPUPD");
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
