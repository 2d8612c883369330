using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;

namespace TranshipmentUpdate.Tests
{
    /// <summary>
    /// Drives the transhipment update screens as a user does and reads back what they wrote.
    /// </summary>
    internal static class Screens
    {
        internal const string CRNumber = "TNPCR0002";
        internal const string UserID = "TNPUPDUSER";
        internal const string MailboxID = "MBX02";

        internal static object Field(string strSQL, params object[] aobjParameters)
        {
            using (SQLiteConnection objConn = new SQLiteConnection("Data Source=" + Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", "tecsystem.db3") + ";Version=3;"))
            {
                objConn.Open();
                using (SQLiteCommand objCmd = new SQLiteCommand(strSQL, objConn))
                {
                    for (int intIndex = 0; intIndex < aobjParameters.Length; intIndex++)
                        objCmd.Parameters.AddWithValue("@p" + intIndex, aobjParameters[intIndex]);
                    return objCmd.ExecuteScalar();
                }
            }
        }

        /// <summary>The declarant's account and its permit number range, made once per database.</summary>
        internal static void EnsureAccount()
        {
            Field("INSERT OR IGNORE INTO ttec_account (User_ID, Name_1, CR_Number, Mailbox_ID, Mailbox_Type_For_Sequence, Nationality, IC_Number, Role, Account_Type_For_Menu) VALUES (@p0, 'Transhipment Declarant', @p1, @p2, 'TNP', 'SG', '1234567', 'SPV', 'SPV1')", UserID, CRNumber, MailboxID);
            if (Convert.ToInt64(Field("SELECT COUNT(*) FROM ttec_sequence_number WHERE Company_CR_Number = @p0", CRNumber)) == 0)
                Field("INSERT INTO ttec_sequence_number VALUES (@p0, 'TNP', 'TNP', 1, 9999, 0, @p1, 1, 9999, 0, @p1, 1, 9999, 0, @p1, 1, 9999, 0, @p1, 1, 9999, 0, @p1, @p1)", CRNumber, DateTime.Now.Date.AddDays(-1));
        }

        /// <summary>A job number no earlier run has used (12 characters, as the program's).</summary>
        internal static string NewJobNumber()
        {
            return DateTime.Now.ToString("MMddHHmmssff");
        }

        /// <summary>
        /// A transhipment permit received now: the declaration as TNPPMT, status R, and its permit.
        /// </summary>
        internal static string ReceivePermit(string strPermitNumber)
        {
            string strJobNumber = NewJobNumber();
            QuareVel.UC.TranshipmentMovement objPermit = new QuareVel.UC.TranshipmentMovement(strJobNumber, CRNumber, UserID, "TNPPMT");
            objPermit.TradeNetMessage.MessageType = "TNPPMT";
            objPermit.Header.MessageType = "TNPPMT";
            objPermit.TradeNetMessage.MessageStatus = "R";
            objPermit.TradeNetMessage.DateReceived = DateTime.Now;
            objPermit.Save();
            Field("INSERT INTO TTEC_TED_PERMIT (Job_Number, CR_Number, User_ID, Permit_Number, Permit_Approval_Date) VALUES (@p0, @p1, @p2, @p3, @p4)", strJobNumber, CRNumber, UserID, strPermitNumber, DateTime.Now);
            return strJobNumber;
        }

        /// <summary>
        /// Opens the amendment list the main window opens (LoadAmendmentTNPUPD) and double-clicks
        /// the permit, handing the new TNPUPD editor to objEditor.
        /// </summary>
        internal static void AmendPermit(string strPermitJob, Action<Form> objEditor)
        {
            using (QuareVel.TranshipmentMovementUpdate.frmTranshipmentMovementUpdateReference frmReference = new QuareVel.TranshipmentMovementUpdate.frmTranshipmentMovementUpdateReference())
            {
                frmReference.DisplayCRNumber = CRNumber;
                frmReference.DisplayUserID = UserID;
                frmReference.DisplayMailboxID = MailboxID;
                frmReference.Bind_Controls();
                frmReference.Show();
                Application.DoEvents();
                frmReference.List_Select("TNPPMT");
                DataGridView dgvList = Find<DataGridView>(frmReference, "dgvList");
                dgvList.CurrentCell = dgvList.Rows.Cast<DataGridViewRow>().First(r => Convert.ToString(r.Cells[0].Value) == strPermitJob).Cells[0];
                WithDialogs(() => Raise(dgvList, "DoubleClick"), objEditor);
            }
        }

        internal static T Find<T>(Control ctlParent, string strName) where T : Control
        {
            return (T)ctlParent.Controls.Find(strName, true)[0];
        }

        internal static void Raise(Control ctl, string strEvent)
        {
            typeof(Control).GetMethod("On" + strEvent, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(ctl, new object[] { EventArgs.Empty });
        }

        /// <summary>
        /// Runs objAction while a timer answers each message box it opens (Yes/OK) and hands any
        /// other modal form to objHandler; returns the message boxes' texts, in order.
        /// </summary>
        internal static List<string> WithDialogs(Action objAction, Action<Form> objHandler)
        {
            List<string> lstMessages = new List<string>();
            List<Form> lstSeen = new List<Form>();
            Exception exHandler = null;
            Timer tmrDialogs = new Timer { Interval = 100 };
            tmrDialogs.Tick += (s, e) =>
            {
                foreach (Form frmOpen in Application.OpenForms.Cast<Form>().ToArray())
                {
                    if (lstSeen.Contains(frmOpen) || !frmOpen.Modal) continue;
                    lstSeen.Add(frmOpen);
                    if (frmOpen.GetType().Name == "MessageBoxForm")
                    {
                        FieldInfo objText = frmOpen.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
                        lstMessages.Add(objText == null ? frmOpen.Text : Convert.ToString(objText.GetValue(frmOpen)));
                        frmOpen.DialogResult = DialogResult.Yes;
                    }
                    else
                    {
                        Form frmDialog = frmOpen;
                        frmDialog.BeginInvoke(new Action(() =>
                        {
                            try { objHandler(frmDialog); }
                            catch (Exception ex) { exHandler = ex; frmDialog.Close(); }
                        }));
                    }
                }
            };
            tmrDialogs.Start();
            try { objAction(); }
            finally { tmrDialogs.Stop(); tmrDialogs.Dispose(); }
            if (exHandler != null) throw new Exception("Dialog: " + exHandler.Message + " after " + string.Join(", ", lstMessages), exHandler);
            return lstMessages;
        }
    }
}
