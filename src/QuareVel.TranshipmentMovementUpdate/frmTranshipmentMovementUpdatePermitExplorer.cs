/*
 * Shows the amendment and cancellation update permits (TNPUPT) received between the two dates. The
 * tree has a TNPUPT root with one Received folder. LoadList ignores which node is selected, so the
 * root and Received list the same records.
 */
using System;
using System.Data;
using System.Windows.Forms;
using QuareVel.DC;

namespace QuareVel.TranshipmentMovementUpdate
{
    /// <summary>
    /// TNPUPT explorer: the update permits (amendments) received between the two dates.
    /// </summary>
    public class frmTranshipmentMovementUpdatePermitExplorer : TranshipmentListForm
    {
        public frmTranshipmentMovementUpdatePermitExplorer()
        {
            Text = "TNPUPT - Transhipment/Movement Update Permit Explorer";
        }

        public string TaskName { set { mstrTaskName = value; } }

        protected override void LoadTree(TreeNodeCollection objNodes)
        {
            objNodes.Add("TNPUPT").Nodes.Add("Received");
        }

        protected override DataTable LoadList(string strNode, DateTime dteDateFrom, DateTime dteDateTo)
        {
            // Starts as null and is passed by reference; the list comes from the method's return
            // value.
            DataTable tblPermits = null;
            return new TradeNetMessageDC().LoadInTrayPermitRecords(mstrCRNumber, mstrUserID, "TNPUPT - Transhipment/Movement Update Permit (Amendment/CNL)", "Permit Received From", dteDateFrom, dteDateTo, ref tblPermits);
        }
    }
}
