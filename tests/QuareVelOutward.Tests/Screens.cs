using System;
using System.Collections.Generic;
using System.Data.SQLite;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace QuareVelOutward.Tests
{
	/// <summary>
	/// Drives the Outward screens as a user does and reads back what they wrote: a test account
	/// with a permit sequence range, message boxes answered by a timer, the database read directly.
	/// </summary>
	internal static class Screens
	{
		internal const string CRNumber = "OUTCR0001";
		internal const string UserID = "OUTUSER";
		internal const string MailboxID = "OUTMBX01";

		internal static object Field(string strSQL, params object[] aobjParameters)
		{
			using (SQLiteConnection objConn = new SQLiteConnection("Data Source=" + Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Database", "tecsystem.db3") + ";Version=3;"))
			{
				objConn.Open();
				using (SQLiteCommand objCmd = new SQLiteCommand(strSQL, objConn))
				{
					for (int intIndex = 0; intIndex < aobjParameters.Length; intIndex++)
					{
						objCmd.Parameters.AddWithValue("@p" + intIndex, aobjParameters[intIndex]);
					}
					return objCmd.ExecuteScalar();
				}
			}
		}

		/// <summary>The account the tests sign in as, with a permit sequence range for new job numbers.</summary>
		internal static void EnsureAccount()
		{
			Field("INSERT OR IGNORE INTO ttec_account (User_ID, Name_1, CR_Number, Mailbox_ID, Mailbox_Type_For_Sequence) VALUES (@p0, 'Outward Tester', @p1, @p2, 'OUT1')", UserID, CRNumber, MailboxID);
			if (Convert.ToInt32(Field("SELECT COUNT(*) FROM ttec_sequence_number WHERE Company_CR_Number = @p0", CRNumber)) == 0)
			{
				Field("INSERT INTO ttec_sequence_number (Company_CR_Number, Account_Number, Sequence_Range_Type, Permit_Start_Sequence, Permit_End_Sequence, Permit_Sequence, Permit_Sequence_Date, "
					+ "Warehouse_Receive_Start_Sequence, Warehouse_Receive_End_Sequence, Warehouse_Receive_Sequence, Warehouse_Receive_Sequence_Date, "
					+ "Warehouse_Release_Start_Sequence, Warehouse_Release_End_Sequence, Warehouse_Release_Sequence, Warehouse_Release_Sequence_Date, "
					+ "Freight_Quotation_Start_Sequence, Freight_Quotation_End_Sequence, Freight_Quotation_Sequence, Freight_Quotation_Sequence_Date, "
					+ "Freight_Booking_Start_Sequence, Freight_Booking_End_Sequence, Freight_Booking_Sequence, Freight_Booking_Sequence_Date, Time_Stamp) "
					+ "VALUES (@p0, 'OUT1', 'OUT1', 1, 9999, 0, @p1, 0, 0, 0, @p1, 0, 0, 0, @p1, 0, 0, 0, @p1, 0, 0, 0, @p1, @p1)", CRNumber, DateTime.Now.Date.AddDays(-1));
			}
		}

		/// <summary>A job number no earlier run has used, unlike the yyyyMMddnnnn of the sequence.</summary>
		internal static string NewJobNumber()
		{
			System.Threading.Thread.Sleep(20);
			return "T" + DateTime.Now.ToString("ddHHmmssfff");
		}

		internal static T Find<T>(Control ctlParent, string strName) where T : Control
		{
			return (T)ctlParent.Controls.Find(strName, true)[0];
		}

		/// <summary>Raises a control's Validated event, as leaving it does.</summary>
		internal static void Validate(Control ctl)
		{
			typeof(Control).GetMethod("OnValidated", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).Invoke(ctl, new object[] { EventArgs.Empty });
		}

		/// <summary>
		/// Runs objAction while a timer answers each message box it opens (by objAnswer, else Yes)
		/// and hands any other modal form to objDialog; returns the message texts in order.
		/// </summary>
		internal static List<string> WithDialogs(Action objAction, Func<string, DialogResult> objAnswer = null, Action<Form> objDialog = null)
		{
			List<string> lstMessages = new List<string>();
			List<Form> lstSeen = new List<Form>();
			Timer tmrDialogs = new Timer();
			tmrDialogs.Interval = 100;
			tmrDialogs.Tick += (s, e) =>
			{
				foreach (Form frmOpen in Application.OpenForms.Cast<Form>().ToArray())
				{
					if (lstSeen.Contains(frmOpen) || !frmOpen.Modal) continue;
					lstSeen.Add(frmOpen);
					if (frmOpen.GetType().Name == "MessageBoxForm")
					{
						// Mono's message box keeps its text in a field, not in a control.
						string strText = Convert.ToString(frmOpen.GetType().GetField("msgbox_text", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(frmOpen));
						lstMessages.Add(strText);
						frmOpen.DialogResult = objAnswer == null ? DialogResult.Yes : objAnswer(strText);
					}
					else if (objDialog != null)
					{
						Form frmDialog = frmOpen;
						frmDialog.BeginInvoke(new Action(() => objDialog(frmDialog)));
					}
				}
			};
			tmrDialogs.Start();
			try
			{
				objAction();
			}
			finally
			{
				tmrDialogs.Stop();
				tmrDialogs.Dispose();
			}
			return lstMessages;
		}
	}
}
