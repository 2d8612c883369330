using System;
using System.Diagnostics;
using System.Windows.Forms;
using CalnoRix.Windows.Control.Base;
using CalnoRix.Windows.Control.QuareVel;
using CreateXML;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;

namespace QuareVel.TranshipmentMovementUpdate
{
    public partial class frmTranshipmentMovementUpdate : Form
    {
        private void tspStrategicGoods_Click(object sender, EventArgs e)
        {
            try
            {
                if (bolfrmBWClosed)
                {
                    var searchURL = "https://www.tradexchange.gov.sg/tradexchange/default.portal?_nfpb=true&_nfls=false&_pageLabel=main_tn&_action=searchSTGC";
                    var frmWebBrowser = new frmWebBrowser(searchURL);
                    frmWebBrowser.Show();
                    bolfrmBWClosed = false;
                    frmWebBrowser.Disposed += new EventHandler(frmBWClose);
                }
            }
            catch (Exception ex)
            {
            }
        }

        private void tsbPrefEstSearch_Click(object sender, EventArgs e)
        {
            try
            {
                if (bolfrmBWClosed)
                {
                    var searchURL = "http://www.ava.gov.sg/Resources/PrdCodesForTradeNet/";
                    var frmWebBrowser = new frmWebBrowser(searchURL);
                    frmWebBrowser.Show();
                    bolfrmBWClosed = false;
                    frmWebBrowser.Disposed += new EventHandler(frmBWClose);
                }
            }
            catch (Exception ex)
            {
            }
        }

        public void FlushMemory()
        {
            try
            {
                GC.Collect();
                GC.WaitForPendingFinalizers();
                if (Environment.OSVersion.Platform == PlatformID.Win32NT)
                {
                    SetProcessWorkingSetSize(Process.GetCurrentProcess().Handle, -1, -1);
                    foreach (Process pr in Process.GetProcessesByName("TradeConnect"))
                    {
                        SetProcessWorkingSetSize(pr.Handle, -1, -1);
                    }
                }
            }
            catch (Exception ex)
            {
            }
        }
    }

}
