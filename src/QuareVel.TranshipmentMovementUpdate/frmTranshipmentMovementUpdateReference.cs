/*
 * Lists the received permits (TNPPMT) and update permits (TNPUPT) that a new TNPUPD can be made
 * from, one root node each. Opening a row first loads the account, once per form, and takes a job
 * number from its sequence range. It then copies the chosen permit's declaration under that number
 * into a new update and opens the update editor in New mode. Two audit entries are written before
 * the editor is shown, and the list is reloaded after the editor closes.
 */
using System;
using System.Data;
using System.Windows.Forms;
using QuareVel.DC;

namespace QuareVel.TranshipmentMovementUpdate
{
    /// <summary>
    /// TNPUPD references: the received permits (TNPPMT) and amendment permits (TNPUPT) a new
    /// amendment can be made from. A double-click copies the permit's declaration under a new job
    /// number into a new TNPUPD and opens it in the editor.
    /// </summary>
    public class frmTranshipmentMovementUpdateReference : TranshipmentListForm
    {
        /// <summary>
        /// Loaded on the first opened row and reused after that; CreateNewJobNumber reads it, so it
        /// must be loaded before a job number is drawn.
        /// </summary>
        private TradEConnectUC.Account mobjAccount;

        public frmTranshipmentMovementUpdateReference()
        {
            Text = "TNPUPD - Transhipment/Movement Permit References";
        }

        protected override void LoadTree(TreeNodeCollection objNodes)
        {
            objNodes.Add("TNPPMT");
            objNodes.Add("TNPUPT");
        }

        protected override DataTable LoadList(string strNode, DateTime dteDateFrom, DateTime dteDateTo)
        {
            // Any node other than TNPUPT, including the TNPPMT root, lists the original permits.
            string strMessageType = strNode == "TNPUPT" ? "TNPUPT - Transhipment/Movement Update Permit (Amendment/CNL)" : "TNPPMT - Transhipment/Movement Permit";
            DataTable tblPermits = null;
            return new TradeNetMessageDC().LoadInTrayPermitRecords(mstrCRNumber, mstrUserID, strMessageType, "Permit Received From", dteDateFrom, dteDateTo, ref tblPermits);
        }

        protected override void OpenRow(DataGridViewRow objRow)
        {
            string strPermitJobNumber = Convert.ToString(objRow.Cells[0].Value).Trim();
            // Picks the permit class used to load the row: exactly "TNPUPT" loads an update
            // permit, and any other value is treated as TNPPMT.
            string strMessageType = Convert.ToString(objRow.Cells["Message_Type"].Value).Trim();

            if (mobjAccount == null)
            {
                mobjAccount = new TradEConnectUC.Account(mstrUserID);
                mobjAccount.LoadRecord();
            }
            // An account with an empty sequence type fails here, before a job number is drawn or
            // an update is built.
            if (mobjAccount.MailboxTypeForSequence.Trim().Length == 0)
                throw new CalnoRix.Utilities.CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.");
            string strJobNumber = CreateNewJobNumber();

            UC.TranshipmentMovementUpdate objUpdate = new UC.TranshipmentMovementUpdate(strJobNumber, mstrCRNumber, mstrUserID, "TNPUPD");
            if (strMessageType == "TNPUPT")
            {
                UC.TranshipmentMovementUpdatePermit objPermit = new UC.TranshipmentMovementUpdatePermit();
                objPermit.LoadRecord(strPermitJobNumber, mstrCRNumber, mstrUserID, "TNPUPT");
                objUpdate.TranshipmentMovementUpdate.UpdatePermitNumber = objPermit.Permit.PermitNumber;
                // Each amendment of an update permit numbers one above it: a permit with request
                // number 2 gives a new update with request 3.
                objUpdate.TranshipmentMovementUpdate.UpdateRequestNumber = objPermit.UpdateTranshipmentMovement.UpdateRequestNumber + 1;
                // The copy under the new job number replaces the update's declaration, so the
                // permit fields set above sit on the update object, not on the copied declaration.
                objUpdate.TranshipmentMovement = objPermit.DuplicateRecord(strJobNumber);
            }
            else
            {
                UC.TranshipmentMovementPermit objPermit = new UC.TranshipmentMovementPermit();
                objPermit.LoadRecord(strPermitJobNumber, mstrCRNumber, mstrUserID, "TNPPMT");
                objUpdate.TranshipmentMovementUpdate.UpdatePermitNumber = objPermit.Permit.PermitNumber;
                // An update made from an original permit is the first request.
                objUpdate.TranshipmentMovementUpdate.UpdateRequestNumber = 1;
                objUpdate.TranshipmentMovement = objPermit.DuplicateRecord(strJobNumber);
            }
            // The copy keeps the permit's message type, so it is reset to TNPUPD in both places.
            objUpdate.TranshipmentMovement.TradeNetMessage.MessageType = "TNPUPD";
            objUpdate.TranshipmentMovement.Header.MessageType = "TNPUPD";
            // Every copied equipment line starts with an empty size type code.
            foreach (UC.CargoTransportEquipment objEquipment in objUpdate.TranshipmentMovement.CargoTransportEquipments)
                objEquipment.SizeTypeCode = string.Empty;

            using (frmTranshipmentMovementUpdate frmUpdate = new frmTranshipmentMovementUpdate(ref objUpdate))
            {
                frmUpdate.RecordType = "New";
                frmUpdate.CRNumber = mstrCRNumber;
                frmUpdate.UserID = mstrUserID;
                frmUpdate.MailboxID = mstrMailboxID;
                // Keeps the source permit's job number with the new update.
                frmUpdate.JobNumberRef = strPermitJobNumber;
                frmUpdate.Bind_Controls();

                // The audit entries are written before ShowDialog, so they are recorded whether or
                // not the user saves the new update.
                CalnoRix.Reports.Reports objReports = new CalnoRix.Reports.Reports();
                objReports.Write_Audit_Trail(mstrCRNumber, mstrUserID, "TNPUPD", "Selected TNPUPD References : " + strPermitJobNumber);
                objReports.Write_Audit_Trail(mstrCRNumber, mstrUserID, "TNPUPD", "Created New TNPUPD Declaration : " + strJobNumber);

                frmUpdate.ShowDialog();
            }
            // Reloads the current node after the editor closes.
            List_Select(mstrCurrentNode);
        }

        /// <summary>The next job number of the account's sequence range (SequenceNumber.NextJobNumber).</summary>
        private string CreateNewJobNumber()
        {
            // The sequence is keyed by the CR number and the account's mailbox type for sequence;
            // mobjAccount must already be loaded, as OpenRow ensures.
            return new TradEConnectUC.SequenceNumber(mstrCRNumber, mobjAccount.MailboxTypeForSequence).NextJobNumber();
        }
    }
}
