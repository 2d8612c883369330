/*
 * Recomputes the completeness flags on every tab of a transhipment movement update form and marks
 * the message complete ("C") or incomplete ("I"), then saves or updates it and closes the form.
 * The check runs each section in a fixed order: Amendment, Header, Cargo, Transport, Party,
 * Licence, Items, Summary. Each section's Initialize call may replace parts of the shared movement
 * held in mobjTranshipmentUpdate, and later sections read those written-back values. A tab page
 * image index of 0 marks a page that still needs input, and -1 clears the mark; parent tabs
 * combine the marks of their sub-tabs. Closing the form without saving prompts the user, and the
 * "Yes" answer runs the same save path. Three menu handlers share one flag so that only one
 * browser window is open at a time.
 */
using System;
using System.Windows.Forms;

using Microsoft.VisualBasic;
using Microsoft.VisualBasic.ApplicationServices;
using Microsoft.VisualBasic.CompilerServices;

using CalnoRix.Utilities;

using CalnoRix.Windows.Control.Base;
using CalnoRix.Windows.Control.QuareVel;
using System.IO;

namespace QuareVel.TranshipmentMovementUpdate
{
    public partial class frmTranshipmentMovementUpdate
    {
        /// <summary>
        /// Walks the sections in order and sets the image index of each page, then derives the
        /// message status from the eight main tab pages. The mbolRequiredMandatory field is shared
        /// scratch state: each section assigns it, reads it and sets it back to false. Calling this
        /// also re-runs every section's Initialize method, so it changes the movement data as well
        /// as the tab images.
        /// </summary>
        private void Check_TranshipmentMovementUpdate_CompleteIndicator()
        {
            try
            {
                // 5. Amendment
                var objUpdate = mobjTranshipmentUpdate.TranshipmentMovementUpdate;
                // The Initialize methods take some arguments by ref, so each one gets a local copy
                // that is written back afterwards. If the method replaces the object, the new one
                // reaches the movement only through that write-back.
                this.AmendmentInitialize(ref objUpdate,
                    mobjTranshipmentUpdate.TranshipmentMovement.Header,
                    mobjTranshipmentUpdate.TranshipmentMovementUpdate.Amendment,
                    mobjTranshipmentUpdate.TranshipmentMovementUpdate.Amendment.AmendmentReasonsS);
                mobjTranshipmentUpdate.TranshipmentMovementUpdate = objUpdate;

                // The page-level check comes first; the reasons list is inspected only when the
                // page itself passes. Either check alone is enough to flag tab 0.
                mbolRequiredMandatory = RequiredMandatory(tabTranshipmentUpdate.TabPages[0]);
                if (mbolRequiredMandatory)
                {
                    tabTranshipmentUpdate.TabPages[0].ImageIndex = 0;
                }
                else
                {
                    // Only the first amendment reason is looked at. A null or empty list flags the
                    // tab, and so does a first reason whose text has length 0.
                    if (mobjTranshipmentUpdate.TranshipmentMovementUpdate.Amendment.AmendmentReasonsS == null || mobjTranshipmentUpdate.TranshipmentMovementUpdate.Amendment.AmendmentReasonsS.Count == 0)
                    {
                        mbolRequiredMandatory = true;
                    }
                    else if (mobjTranshipmentUpdate.TranshipmentMovementUpdate.Amendment.AmendmentReasonsS[0].Reason.Length == 0)
                    {
                        mbolRequiredMandatory = true;
                    }
                    if (mbolRequiredMandatory)
                    {
                        tabTranshipmentUpdate.TabPages[0].ImageIndex = 0;
                    }
                    else
                    {
                        tabTranshipmentUpdate.TabPages[0].ImageIndex = -1;
                    }
                }
                // Leaves the shared flag false before the next section, which assigns it anew
                // before reading it.
                mbolRequiredMandatory = false;

                // 1. Header
                var objMovement = mobjTranshipmentUpdate.TranshipmentMovement;
                var objHeader = objMovement.Header;
                var objProcedureCodes = objMovement.HeaderCustomsProcedureCodes;
                // Header runs before Cargo, Transport and the later sections, so they receive the
                // header and procedure codes as written back here.
                this.HeaderInitialize(ref objHeader,
                    mobjTranshipmentUpdate.TranshipmentMovement.Cargo,
                    mobjTranshipmentUpdate.TranshipmentMovement.Items,
                    ref objProcedureCodes);
                objMovement.HeaderCustomsProcedureCodes = objProcedureCodes;
                objMovement.Header = objHeader;

                mbolRequiredMandatory = RequiredMandatory(tabTranshipmentUpdate.TabPages[1]);
                if (mbolRequiredMandatory)
                {
                    tabTranshipmentUpdate.TabPages[1].ImageIndex = 0;
                }
                else
                {
                    tabTranshipmentUpdate.TabPages[1].ImageIndex = -1;
                }
                mbolRequiredMandatory = false;

                // 2. Cargo
                objMovement = mobjTranshipmentUpdate.TranshipmentMovement;
                var objCargo = objMovement.Cargo;
                var objCargoTransportEquipments = objMovement.CargoTransportEquipments;
                // Cargo receives the header that was just written back and returns both its cargo
                // object and its transport-equipment collection by ref.
                this.CargoInitialize(ref objCargo,
                    ref objCargoTransportEquipments,
                    mobjTranshipmentUpdate.TranshipmentMovement.Header,
                    mobjTranshipmentUpdate.TranshipmentMovement.Items);
                objMovement.CargoTransportEquipments = objCargoTransportEquipments;
                objMovement.Cargo = objCargo;


                // The cargo tab is flagged when the page check fails or, failing that, when the
                // collection overload of RequiredMandatory reports the transport equipment
                // incomplete.
                mbolRequiredMandatory = RequiredMandatory(tabTranshipmentUpdate.TabPages[2]);
                if (mbolRequiredMandatory)
                {
                    tabTranshipmentUpdate.TabPages[2].ImageIndex = 0;
                }
                else if (RequiredMandatory(mobjTranshipmentUpdate.TranshipmentMovement.CargoTransportEquipments))
                {
                    tabTranshipmentUpdate.TabPages[2].ImageIndex = 0;
                }
                else
                {
                    tabTranshipmentUpdate.TabPages[2].ImageIndex = -1;
                }
                mbolRequiredMandatory = false;

                // 3. Transport
                mbolAtTransport = true;
                objMovement = mobjTranshipmentUpdate.TranshipmentMovement;
                var objTransports = objMovement.Transports;
                // mbolAtTransport is set to true just before this call, and this method never sets
                // it back.
                this.TransportInitialize(ref objTransports,
                    mobjTranshipmentUpdate.TranshipmentMovement.Header,
                    mobjTranshipmentUpdate.TranshipmentMovement.Parties,
                    mobjTranshipmentUpdate.TranshipmentMovement.Cargo,
                    mobjTranshipmentUpdate.TranshipmentMovement.Items);
                objMovement.Transports = objTransports;
                mbolRequiredMandatory = RequiredMandatory(tabTransport.TabPages[0]);
                if (mbolRequiredMandatory)
                {
                    tabTransport.TabPages[0].ImageIndex = 0;
                }
                else
                {
                    tabTransport.TabPages[0].ImageIndex = -1;
                }
                mbolRequiredMandatory = false;

                // The tab index is passed by ref and starts at 1. This method does not read the
                // value it holds after DoTransportTab returns.
                int _TransportIndex = 1;
                objMovement = mobjTranshipmentUpdate.TranshipmentMovement;
                objTransports = objMovement.Transports;
                this.DoTransportTab(ref _TransportIndex,
                    ref objTransports,
                    mobjTranshipmentUpdate.TranshipmentMovement.Header,
                    mobjTranshipmentUpdate.TranshipmentMovement.Parties,
                    mobjTranshipmentUpdate.TranshipmentMovement.Cargo,
                    mobjTranshipmentUpdate.TranshipmentMovement.Items);
                objMovement.Transports = objTransports;
                mbolRequiredMandatory = RequiredMandatory(tabTransport.TabPages[1]);
                if (mbolRequiredMandatory)
                {
                    tabTransport.TabPages[1].ImageIndex = 0;
                }
                else
                {
                    tabTransport.TabPages[1].ImageIndex = -1;
                }
                mbolRequiredMandatory = false;

                // The transport main tab (3) stays clear only when both transport sub-tabs are
                // clear. Example: sub-tab 0 at -1 and sub-tab 1 at 0 gives main tab 3 an image
                // index of 0.
                if (tabTransport.TabPages[0].ImageIndex == -1 & tabTransport.TabPages[1].ImageIndex == -1)
                {
                    tabTranshipmentUpdate.TabPages[3].ImageIndex = -1;
                }
                else
                {
                    tabTranshipmentUpdate.TabPages[3].ImageIndex = 0;
                }

                // 4a. Party
                objMovement = mobjTranshipmentUpdate.TranshipmentMovement;
                var objParties = objMovement.Parties;
                // Parties are initialized after Transports, so they receive the transports as just
                // written back. Each of the five party sub-tabs is then checked on its own.
                this.PartyInitialize(ref objParties,
                    mobjTranshipmentUpdate.TranshipmentMovement.Header,
                    mobjTranshipmentUpdate.TranshipmentMovement.Transports,
                    mobjTranshipmentUpdate.TranshipmentMovement.Cargo);
                objMovement.Parties = objParties;
                mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages[0]);
                if (mbolRequiredMandatory)
                {
                    tabParty.TabPages[0].ImageIndex = 0;
                }
                else
                {
                    tabParty.TabPages[0].ImageIndex = -1;
                }
                mbolRequiredMandatory = false;

                mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages[1]);
                if (mbolRequiredMandatory)
                {
                    tabParty.TabPages[1].ImageIndex = 0;
                }
                else
                {
                    tabParty.TabPages[1].ImageIndex = -1;
                }
                mbolRequiredMandatory = false;

                mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages[2]);
                if (mbolRequiredMandatory)
                {
                    tabParty.TabPages[2].ImageIndex = 0;
                }
                else
                {
                    tabParty.TabPages[2].ImageIndex = -1;
                }
                mbolRequiredMandatory = false;

                mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages[3]);
                if (mbolRequiredMandatory)
                {
                    tabParty.TabPages[3].ImageIndex = 0;
                }
                else
                {
                    tabParty.TabPages[3].ImageIndex = -1;
                }
                mbolRequiredMandatory = false;

                mbolRequiredMandatory = RequiredMandatory(tabParty.TabPages[4]);
                if (mbolRequiredMandatory)
                {
                    tabParty.TabPages[4].ImageIndex = 0;
                }
                else
                {
                    tabParty.TabPages[4].ImageIndex = -1;
                }
                mbolRequiredMandatory = false;

                // The party parent tab stays clear only when all five party sub-tabs are clear.
                if (tabParty.TabPages[0].ImageIndex == -1 & tabParty.TabPages[1].ImageIndex == -1 & tabParty.TabPages[2].ImageIndex == -1 & tabParty.TabPages[3].ImageIndex == -1 & tabParty.TabPages[4].ImageIndex == -1)
                {
                    tabTranshipmentUpdate.TabPages[4].ImageIndex = -1;
                }
                else
                {
                    tabTranshipmentUpdate.TabPages[4].ImageIndex = 0;
                }

                // 4b. Licence
                var objDocumentsHeader = mobjTranshipmentUpdate.TranshipmentMovement.Header;
                objMovement = mobjTranshipmentUpdate.TranshipmentMovement;
                var objLicences = objMovement.Licences;
                // The header is passed by value here; only the licences come back by ref and are
                // written to the movement.
                this.DocumentsInitialize(objDocumentsHeader,
                    ref objLicences,
                    mobjTranshipmentUpdate.TranshipmentMovement.SupportingDocRefs);
                objMovement.Licences = objLicences;
                // As with Cargo, the licence tab is flagged by a failed page check or, if that
                // passes, by incomplete supporting document references.
                mbolRequiredMandatory = RequiredMandatory(tabTranshipmentUpdate.TabPages[5]);
                if (mbolRequiredMandatory)
                {
                    tabTranshipmentUpdate.TabPages[5].ImageIndex = 0;
                }
                else if (RequiredMandatory(mobjTranshipmentUpdate.TranshipmentMovement.SupportingDocRefs))
                {
                    tabTranshipmentUpdate.TabPages[5].ImageIndex = 0;
                }
                else
                {
                    tabTranshipmentUpdate.TabPages[5].ImageIndex = -1;
                }
                mbolRequiredMandatory = false;

                //5. Items
                objMovement = mobjTranshipmentUpdate.TranshipmentMovement;
                var objMovementItems = objMovement.Items;
                // Items are initialized last among the data sections before Summary, so they
                // receive the header, cargo, transports and parties as already updated.
                this.ItemsInitialize(ref objMovementItems,
                    mobjTranshipmentUpdate.TranshipmentMovement.Header,
                    mobjTranshipmentUpdate.TranshipmentMovement.Cargo,
                    mobjTranshipmentUpdate.TranshipmentMovement.Transports,
                    mobjTranshipmentUpdate.TranshipmentMovement.Parties);
                objMovement.Items = objMovementItems;

                // The emptiness test reads the data source of the first item control's binding. A
                // null source and an empty list both flag the items tab without checking any item.
                var objItems = (UC.Items)Item01B1.ItemsBindingSource.DataSource;
                if (objItems != null)
                {
                    if (objItems.Count == 0)
                    {
                        tabTranshipmentUpdate.TabPages[6].ImageIndex = 0;
                    }
                    else
                    {
                        // The loop bound comes from mbsItems, while the per-item data checks index
                        // TranshipmentMovement.Items. That list needs an entry for each position
                        // of mbsItems.
                        for (int _Index = 0, loopTo = mbsItems.Count - 1; _Index <= loopTo; _Index++)
                        {
                            // Moving the binding position selects the item that the following
                            // tab-page and list checks look at. Those checks take no index, so
                            // they depend on this position.
                            mbsItems.Position = _Index;
                            // The HS code check below can only add to this result, never clear it.
                            mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages[0]);
                            if (ItemList1.CheckHSCode_ItemList())
                                mbolRequiredMandatory = true;
                            if (ItemList1.Check_ItemCountryOrigin())
                                mbolRequiredMandatory = true;
                            // An item with no descriptions, or whose first description's
                            // Description1 is null or empty, fails sub-tab 0 even when the page
                            // check passes.
                            if (mobjTranshipmentUpdate.TranshipmentMovement.Items[_Index].ItemDescriptions.Count == 0)
                            {
                                mbolRequiredMandatory = true;
                            }
                            else if (mobjTranshipmentUpdate.TranshipmentMovement.Items[_Index].ItemDescriptions[0].Description1 == null || mobjTranshipmentUpdate.TranshipmentMovement.Items[_Index].ItemDescriptions[0].Description1.Length == 0)
                            {
                                mbolRequiredMandatory = true;
                            }
                            // A failure on sub-tab 0 flags the items tab and leaves the loop at
                            // once. Later items go unchecked, and sub-tabs 1 to 4 keep the images
                            // they had before.
                            if (mbolRequiredMandatory)
                            {
                                tabItem.TabPages[0].ImageIndex = 0;
                                mobjCurrentItem = Item01B1.PermitCurrentItem;
                                tabTranshipmentUpdate.TabPages[6].ImageIndex = 0;
                                break;
                            }
                            else
                            {
                                tabItem.TabPages[0].ImageIndex = -1;
                                mobjCurrentItem = Item01B1.PermitCurrentItem;
                            }
                            // Check_Item_CompleteIndicator is called after each sub-tab check,
                            // with mobjCurrentItem set to the current item of that sub-tab's
                            // control.
                            Check_Item_CompleteIndicator();
                            mbolRequiredMandatory = false;

                            // The strategic goods checks use mobjHeader, not the movement header
                            // passed to the Initialize calls. When the indicator is off, sub-tab 1
                            // is simply cleared.
                            if (mobjHeader.StrategicGoodsIndicator)
                            {
                                // The collection check is the starting value. An empty product
                                // list, or a first product with a null or empty code, can only
                                // turn the result true.
                                mbolRequiredMandatory = RequiredMandatory(mobjTranshipmentUpdate.TranshipmentMovement.Items[_Index].ItemCASCProducts);
                                if (mobjTranshipmentUpdate.TranshipmentMovement.Items[_Index].ItemCASCProducts.Count == 0)
                                {
                                    mbolRequiredMandatory = true;
                                }
                                else if (mobjTranshipmentUpdate.TranshipmentMovement.Items[_Index].ItemCASCProducts[0].CASCProductCode == null || mobjTranshipmentUpdate.TranshipmentMovement.Items[_Index].ItemCASCProducts[0].CASCProductCode.Length == 0)
                                {
                                    mbolRequiredMandatory = true;
                                }
                                // As on sub-tab 0, a failure here flags the items tab and ends the
                                // loop for all remaining items.
                                if (mbolRequiredMandatory)
                                {
                                    tabItem.TabPages[1].ImageIndex = 0;
                                    mobjCurrentItem = Item04A1.PermitCurrentItem;
                                    tabTranshipmentUpdate.TabPages[6].ImageIndex = 0;
                                    break;
                                }
                                else
                                {
                                    tabItem.TabPages[1].ImageIndex = -1;
                                    mobjCurrentItem = Item04A1.PermitCurrentItem;
                                }

                                mbolRequiredMandatory = false;
                                // The additional-details check runs only when the control has a
                                // current item and the item has at least one product. Only the
                                // first product's additionals are checked.
                                if (mobjCurrentItem != null)
                                {
                                    if (mobjTranshipmentUpdate.TranshipmentMovement.Items[_Index].ItemCASCProducts.Count != 0)
                                    {
                                        // The result is true if either the collection overload or
                                        // the grid check on the product control reports missing
                                        // data; a failure breaks out of the loop.
                                        mbolRequiredMandatory = RequiredMandatory(mobjTranshipmentUpdate.TranshipmentMovement.Items[_Index].ItemCASCProducts[0].ItemCASCProductAdditionals);
                                        if (Item04A1.Check_dgvCASCProductAdditional())
                                        {
                                            mbolRequiredMandatory = true;
                                        }
                                        if (mbolRequiredMandatory)
                                        {
                                            tabItem.TabPages[1].ImageIndex = 0;
                                            mobjCurrentItem = Item04A1.PermitCurrentItem;
                                            tabTranshipmentUpdate.TabPages[6].ImageIndex = 0;
                                            break;
                                        }
                                        else
                                        {
                                            tabItem.TabPages[1].ImageIndex = -1;
                                            mobjCurrentItem = Item04A1.PermitCurrentItem;
                                        }
                                    }
                                }
                            }
                            else
                            {
                                // Without strategic goods, sub-tab 1 needs nothing, so it is
                                // cleared and counts as complete in the combined check below.
                                tabItem.TabPages[1].ImageIndex = -1;
                            }
                            Check_Item_CompleteIndicator();
                            mbolRequiredMandatory = false;

                            // Sub-tabs 2 to 4 set their own image but never break out of the loop.
                            // They reach the items main tab only through the combined check at the
                            // end of the iteration.
                            mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages[2]);
                            if (mbolRequiredMandatory)
                            {
                                tabItem.TabPages[2].ImageIndex = 0;
                                mobjCurrentItem = Item07A1.PermitCurrentItem;
                            }
                            else
                            {
                                tabItem.TabPages[2].ImageIndex = -1;
                                mobjCurrentItem = Item07A1.PermitCurrentItem;
                            }
                            Check_Item_CompleteIndicator();
                            mbolRequiredMandatory = false;

                            mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages[3]);
                            // The quantity check can only add to this result, as with the HS code
                            // check above.
                            if (ItemList1.CheckItemQuantity_ItemList())
                                mbolRequiredMandatory = true;
                            if (mbolRequiredMandatory)
                            {
                                tabItem.TabPages[3].ImageIndex = 0;
                                mobjCurrentItem = Item051.PermitCurrentItem;
                            }
                            else
                            {
                                tabItem.TabPages[3].ImageIndex = -1;
                                mobjCurrentItem = Item051.PermitCurrentItem;
                            }
                            Check_Item_CompleteIndicator();
                            mbolRequiredMandatory = false;

                            // The CIF/FOB amount check can only add to the page check, in the same
                            // way as the quantity check above.
                            mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages[4]);
                            if (ItemList1.CheckCIFFOBAmount_ItemList())
                                mbolRequiredMandatory = true;
                            if (mbolRequiredMandatory)
                            {
                                tabItem.TabPages[4].ImageIndex = 0;
                                mobjCurrentItem = Item06C1.PermitCurrentItem;
                            }
                            else
                            {
                                tabItem.TabPages[4].ImageIndex = -1;
                                mobjCurrentItem = Item06C1.PermitCurrentItem;
                            }
                            Check_Item_CompleteIndicator();
                            mbolRequiredMandatory = false;

                            // After each item is fully checked, the items tab reflects all five
                            // item sub-tabs. Only the first item can clear it, so a flag left by an
                            // earlier item stays.
                            if (tabItem.TabPages[0].ImageIndex == -1 & tabItem.TabPages[1].ImageIndex == -1 & tabItem.TabPages[2].ImageIndex == -1 & tabItem.TabPages[3].ImageIndex == -1 & tabItem.TabPages[4].ImageIndex == -1)
                            {
                                // Example with three items: item 0 clean sets tab 6 to -1, item 1
                                // failing sub-tab 3 sets it to 0, and item 2 clean leaves it at 0
                                // because its index is not 0.
                                if (_Index == 0) tabTranshipmentUpdate.TabPages[6].ImageIndex = -1;
                            }
                            else
                            {
                                tabTranshipmentUpdate.TabPages[6].ImageIndex = 0;
                            }
                        }
                    }
                }
                else
                {
                    // A binding with no data source counts as incomplete.
                    tabTranshipmentUpdate.TabPages[6].ImageIndex = 0;
                }

                // 6. Summary
                objMovement = mobjTranshipmentUpdate.TranshipmentMovement;
                var objSummary = objMovement.Summary;
                objHeader = objMovement.Header;
                var objHeaderRemarks = objMovement.HeaderRemarks;
                // Summary takes the header and remarks by ref as well, so its changes to them are
                // written back along with the summary.
                this.SummaryInitialize(ref objSummary,
                    ref objHeader,
                    ref objHeaderRemarks,
                    mobjTranshipmentUpdate.TranshipmentMovement.Items,
                    mobjTranshipmentUpdate.TranshipmentMovement.Transports,
                    mobjTranshipmentUpdate.TranshipmentMovement.Cargo);
                objMovement.HeaderRemarks = objHeaderRemarks;
                objMovement.Header = objHeader;
                objMovement.Summary = objSummary;

                mbolRequiredMandatory = RequiredMandatory(tabTranshipmentUpdate.TabPages[7]);
                if (mbolRequiredMandatory)
                {
                    tabTranshipmentUpdate.TabPages[7].ImageIndex = 0;
                }
                else
                {
                    tabTranshipmentUpdate.TabPages[7].ImageIndex = -1;
                }
                mbolRequiredMandatory = false;

                // Uses the non-short-circuit & operator over all eight main tabs; any tab with an
                // image index other than -1 makes the status "I".
                if (tabTranshipmentUpdate.TabPages[0].ImageIndex == -1 & tabTranshipmentUpdate.TabPages[1].ImageIndex == -1 & tabTranshipmentUpdate.TabPages[2].ImageIndex == -1 & tabTranshipmentUpdate.TabPages[3].ImageIndex == -1 & tabTranshipmentUpdate.TabPages[4].ImageIndex == -1 & tabTranshipmentUpdate.TabPages[5].ImageIndex == -1 & tabTranshipmentUpdate.TabPages[6].ImageIndex == -1 & tabTranshipmentUpdate.TabPages[7].ImageIndex == -1)
                {
                    mobjTranshipmentUpdate.TranshipmentMovement.TradeNetMessage.MessageStatus = "C";
                }
                else
                {
                    mobjTranshipmentUpdate.TranshipmentMovement.TradeNetMessage.MessageStatus = "I";
                }
            }
            catch (Exception ex)
            {
                // Any exception from the checks or Initialize calls is passed on to the caller;
                // the status is left as it was.
                throw ex;
            }
        }

        /// <summary>
        /// Handles a command string carried in the sender, written as "Name=Value". Only the name
        /// "SaveItem" is acted on: "Enable" turns the Save menu item on and any other value turns
        /// it off.
        /// </summary>
        private void State_Change(object sender, EventArgs e)
        {
            bool newState = false;
            string strSender = Conversions.ToString(sender);
            string strName = "";
            string strValue = "";

            newState = false;

            try
            {
                // A blank or whitespace-only sender leaves the name empty, so no case matches and
                // nothing changes.
                if (Strings.Len(Strings.Trim(strSender)) > 0)
                {
                    // InStr returns the 1-based position of the first "=", which is also the
                    // 0-based start of the text after it. Example: "SaveItem=Enable" gives 9, so
                    // the value is "Enable" and the name is the first 8 characters, "SaveItem".
                    strValue = strSender.Substring(Strings.InStr(1, strSender, "=", CompareMethod.Binary));
                    // With no "=" InStr returns 0, so this length becomes -1 and Substring throws.
                    // The catch block below then reports and logs the exception.
                    strName = strSender.Substring(0, Strings.InStr(1, strSender, "=", CompareMethod.Binary) - 1);
                }

                switch (strName)
                {
                    case "SaveItem":
                        {
                            switch (strValue)
                            {
                                case "Enable":
                                    {
                                        newState = true;
                                        break;
                                    }

                                case "Disable":
                                    {
                                        newState = false;
                                        break;
                                    }
                            }
                            // This runs for any value under "SaveItem". An unrecognised value
                            // keeps newState false and disables the menu item.
                            ChangeState_MenuItem("&Save", newState);
                            break;
                        }
                }
                strValue = null;
                strName = null;
            }
            catch (Exception ex)
            {
                // Errors are shown to the user and always logged to the error database. The
                // prompt-free logger is used only when the user is in the Administrator role.
                MessageBox.Show("TradEConnect Error at Cargo01-State_Change: " + ex.Message + ". Error has been logged");
                if (My.MyProject.User.IsInRole(BuiltInRole.Administrator))
                    CalnoRixExceptionEvent.LogNoPrompt(ex);
                TradEConnectDC.ErrorDatabase.LogException(ex);
                ProjectData.ClearProjectError();
            }
            finally
            {
                newState = false;
            }
        }

        private void tabInvoice_Selecting(object sender, TabControlCancelEventArgs e)
        {
        }

        /// <summary>
        /// Saving always recomputes the tab flags and message status first, so the status reflects
        /// the current data.
        /// </summary>
        private void tsbtnSave_Click(object sender, EventArgs e)
        {
            Check_TranshipmentMovementUpdate_CompleteIndicator();
            // Without the declaration indicator the status is forced to "I", whatever the checks
            // found. The closing prompt sets the indicator before calling this handler.
            if (mobjTranshipmentUpdate.TranshipmentMovement.Header.DeclarationIndicator == false)
                mobjTranshipmentUpdate.TranshipmentMovement.TradeNetMessage.MessageStatus = "I";

            // A null record type becomes "", which falls to the default branch. That branch saves
            // nothing and reports failure.
            switch (mstrRecordType ?? "")
            {
                case var @case when @case == "New":
                    {
                        // "New" records are saved and "Edit" records are updated. The message
                        // shown depends on the status left after the forcing step above.
                        mobjTranshipmentUpdate.Save();
                        switch (mobjTranshipmentUpdate.TranshipmentMovement.TradeNetMessage.MessageStatus ?? "")
                        {
                            case var case1 when case1 == "I":
                                {
                                    MessageBox.Show("Partial Saved Successful   " + mobjTranshipmentUpdate.TranshipmentMovement.TradeNetMessage.JobNumber + "/" + mobjTranshipmentUpdate.TranshipmentMovement.TradeNetMessage.MessageType + ".", "Transhipment Movement Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information);
                                    break;
                                }

                            case var case2 when case2 == "C":
                                {
                                    MessageBox.Show("Saved Successful   " + mobjTranshipmentUpdate.TranshipmentMovement.TradeNetMessage.JobNumber + "/" + mobjTranshipmentUpdate.TranshipmentMovement.TradeNetMessage.MessageType + ".", "Transhipment Movement Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information);
                                    break;
                                }
                        }

                        break;
                    }

                case var case3 when case3 == "Edit":
                    {
                        mobjTranshipmentUpdate.Update();
                        switch (mobjTranshipmentUpdate.TranshipmentMovement.TradeNetMessage.MessageStatus ?? "")
                        {
                            case var case4 when case4 == "I":
                                {
                                    MessageBox.Show("Partial Saved Successful   " + mobjTranshipmentUpdate.TranshipmentMovement.TradeNetMessage.JobNumber + "/" + mobjTranshipmentUpdate.TranshipmentMovement.TradeNetMessage.MessageType + ".", "Transhipment Movement Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information);
                                    break;
                                }

                            case var case5 when case5 == "C":
                                {
                                    MessageBox.Show("Saved Successful   " + mobjTranshipmentUpdate.TranshipmentMovement.TradeNetMessage.JobNumber + "/" + mobjTranshipmentUpdate.TranshipmentMovement.TradeNetMessage.MessageType + ".", "Transhipment Movement Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information);
                                    break;
                                }
                        }

                        break;
                    }

                default:
                    {
                        // The form still closes after this message, because mbolSaved is set below
                        // on every branch.
                        MessageBox.Show("Saved Un-successful.", "Transhipment Movement Update - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information);
                        break;
                    }
            }

            // The per-job file name is built from the system directory, the header's job number
            // and a fixed suffix. It is deleted after each save attempt, if it exists.
            if (File.Exists(CalnoRixRegReader.getSystemDirectory() + mobjTranshipmentUpdate.TranshipmentMovement.Header.JobNumber + "-objInvalidHSCode.dat"))
            {
                File.Delete(CalnoRixRegReader.getSystemDirectory() + mobjTranshipmentUpdate.TranshipmentMovement.Header.JobNumber + "-objInvalidHSCode.dat");
            }

            Cursor = Cursors.Default;
            // mbolSaved must be true before Close so that FormClosing skips its save prompt. When
            // this handler is run from that prompt, this also stops the prompt from appearing
            // again.
            mbolSaved = true;
            Close();

            this.FlushMemory();
        }

        /// <summary>
        /// Prompts only while the form is unsaved. Yes saves and closes, No closes without saving,
        /// and Cancel keeps the form open.
        /// </summary>
        private void frmTranshipmentMovementUpdate_FormClosing(object sender, FormClosingEventArgs e)
        {
            if (mbolSaved == false)
            {
                var response = MessageBox.Show("Do you want to SAVE your declaration before you exit?", "Transhipment Movement Update - Exit", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question);
                switch (response)
                {
                    case DialogResult.Yes:
                        {
                            e.Cancel = false;
                            // The indicator is set before saving so the save handler does not
                            // force the status to "I". The status then follows the tab checks.
                            mobjTranshipmentUpdate.TranshipmentMovement.Header.DeclarationIndicator = true;
                            tsbtnSave_Click(tsbtnSave, EventArgs.Empty);
                            break;
                        }

                    // No closes the form without saving and leaves the per-job file in place.
                    case DialogResult.No:
                        {
                            break;
                        }

                    // Cancel deletes the per-job file and keeps the form open.
                    case DialogResult.Cancel:
                        {
                            if (File.Exists(CalnoRixRegReader.getSystemDirectory() + mobjTranshipmentUpdate.TranshipmentMovement.Header.JobNumber + "-objInvalidHSCode.dat"))
                            {
                                File.Delete(CalnoRixRegReader.getSystemDirectory() + mobjTranshipmentUpdate.TranshipmentMovement.Header.JobNumber + "-objInvalidHSCode.dat");
                            }
                            e.Cancel = true;
                            break;
                        }
                }
            }
        }

        /// <summary>
        /// Attached to each browser window's Disposed event so that a new window can be opened once
        /// the current one is gone.
        /// </summary>
        private void frmBWClose(object sender, EventArgs e)
        {
            bolfrmBWClosed = true;
        }

        /// <summary>
        /// The three online-search handlers share bolfrmBWClosed, so only one browser window from
        /// any of them is open at a time. A click while one is open does nothing.
        /// </summary>
        private void HSCodeOnlineSearchToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                if (bolfrmBWClosed == true)
                {
                    var frmBW = new frmWebBrowser("https://www.tradexchange.gov.sg/tradexchange/default.portal?_nfpb=true&_nfls=false&_pageLabel=main_tn&_action=searchHSCA");
                    frmBW.Show();
                    // The flag is cleared only after Show returns. If creating or showing the
                    // window throws, the exception is ignored and the flag stays true, so a later
                    // click can try again.
                    bolfrmBWClosed = false;
                    // The Disposed handler sets the flag back when this window is disposed.
                    frmBW.Disposed += frmBWClose;
                }
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// Follows the same one-window rule as the handler above, opening a different search page.
        /// </summary>
        private void CompanyUENOnlineSearchToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                if (bolfrmBWClosed == true)
                {
                    var frmBW = new frmWebBrowser("http://www.uen.gov.sg/uen/basicSearch.do");
                    frmBW.Show();
                    bolfrmBWClosed = false;
                    frmBW.Disposed += frmBWClose;
                }
            }
            catch (Exception ex)
            {
            }
        }

        /// <summary>
        /// Follows the same one-window rule, sharing the flag with the two search handlers above.
        /// </summary>
        private void TradeExchangeOnlineSearchToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                if (bolfrmBWClosed == true)
                {
                    var frmBW = new frmWebBrowser("https://www.tradexchange.gov.sg/tradexchange/default.portal");
                    frmBW.Show();
                    bolfrmBWClosed = false;
                    frmBW.Disposed += frmBWClose;
                }
            }
            catch (Exception ex)
            {
            }
        }
    }
}
