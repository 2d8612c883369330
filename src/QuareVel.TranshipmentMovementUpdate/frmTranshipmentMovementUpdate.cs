/*
 * Manages moving between the tabs of a transhipment movement update and binds the amendment and
 * header controls to the shared business objects. When the user leaves a tab, the handler checks
 * that tab's mandatory data and sets its tab page icon: ImageIndex 0 marks the page incomplete and
 * -1 clears the mark. When the Transport or Party tab is left, the handler also rebuilds the
 * movement's Transports or Parties collection from the user controls. Two lazily initialised
 * fields hold the previous tab index and name. AmendmentInitialize and HeaderInitialize hand
 * objects and lookup tables to the user controls, then call Bind_Controls on each control.
 */
using System;
using System.Data;
using System.Windows.Forms;
using System.Data.SQLite;

using QuareVel.UC;
using CalnoRix.Utilities;
using TradEConnectShared.Interfaces;
using CalnoRix.Reports;
using TradEConnectDC;
using QuareVel.Business.Rules;

namespace QuareVel.TranshipmentMovementUpdate
{
    public partial class frmTranshipmentMovementUpdate: Form
    {
        /// <summary>
        /// Runs on every tab change and validates the tab being left, which is named by
        /// mintPreviousTab and mstrPreviousTabName, not the newly selected tab. The new selection
        /// becomes "previous" only at the end of the try block. For example, on a change from index
        /// 4 to index 6, the Party controls get Check_GotFocus, the branch for the previous tab
        /// name runs, and DoMainTab receives 6. After that, 6 is stored as the previous index.
        /// </summary>
        private void tabTranshipmentUpdate_SelectedIndexChanged(object eventSender, System.EventArgs eventArgs)
        {
            // The lock and the State value give one-time initialisation. State 0 means the step
            // has not run, 2 means it is running, and 1 means it is done. The first call seeds
            // mintPreviousTab with the current selection. A re-entry while State is 2 throws
            // IncompleteInitialization. The finally block always sets State to 1, so later calls
            // skip this step. Because the seed is the new index, on the first event the previous
            // index equals the selected index, and the else branch further down runs.
            lock (mobjPreviousTabIndexInit)
            {
                try
                {
                    if (mobjPreviousTabIndexInit.State == 0)
                    {
                        mobjPreviousTabIndexInit.State = 2;
                        mintPreviousTab = tabTranshipmentUpdate.SelectedIndex;
                    }
                    else if (mobjPreviousTabIndexInit.State == 2)
                    {
                        throw new Microsoft.VisualBasic.CompilerServices.IncompleteInitialization();
                    }
                }
                finally
                {
                    mobjPreviousTabIndexInit.State = 1;
                }
            }
            // Uses the same one-time pattern to seed the previous tab name. Reading
            // SelectedTab.Name requires that a tab is selected when the event first fires.
            lock (mobjPreviousTabNameInit)
            {
                try
                {
                    if (mobjPreviousTabNameInit.State == 0)
                    {
                        mobjPreviousTabNameInit.State = 2;
                        mstrPreviousTabName = tabTranshipmentUpdate.SelectedTab.Name;
                    }
                    else if (mobjPreviousTabNameInit.State == 2)
                    {
                        throw new Microsoft.VisualBasic.CompilerServices.IncompleteInitialization();
                    }
                }
                finally
                {
                    mobjPreviousTabNameInit.State = 1;
                }
            }
            // itemsBindingSource is filled only when the Items tab is being left. Both binding
            // source locals are set to null in the finally block.
            System.Windows.Forms.BindingSource itemsBindingSource;
            System.Windows.Forms.BindingSource itemsBindingSource1;
            try
            {
                // Before any validation, the controls of the tab being left get Check_GotFocus,
                // chosen by the previous tab index. Indices 0 and 5 have no such calls here.
                if ((mintPreviousTab == 1))
                {
                    Header021.Check_GotFocus();
                }
                if ((mintPreviousTab == 2))
                {
                    Cargo011.Check_GotFocus();
                }
                if ((mintPreviousTab == 3))
                {
                    OutTransport011.Check_GotFocus();
                    OutTransport031.Check_GotFocus();
                    OutTransport041.Check_GotFocus();
                    InTransport011.Check_GotFocus();
                }
                if ((mintPreviousTab == 4))
                {
                    Party011.Check_GotFocus();
                    Party03A1.Check_GotFocus();
                    Party061.Check_GotFocus();
                    Party052.Check_GotFocus();
                    Party02B1.Check_GotFocus();
                }
                if ((mintPreviousTab == 6))
                {
                    Item01B1.Check_GotFocus();
                }
                // The name-based checks run only when the selection really changed. Each branch
                // follows the same pattern. A true result from RequiredMandatory is treated as
                // missing data and sets icon 0. A false result clears the icon to -1. The shared
                // flag mbolRequiredMandatory is then reset to false, because the next check reuses
                // it.
                if ((tabTranshipmentUpdate.SelectedIndex != mintPreviousTab))
                {
                    if ((mstrPreviousTabName.CompareTo("tpgAmendment") == 0))
                    {
                        mbolRequiredMandatory = RequiredMandatory(tabTranshipmentUpdate.TabPages[mintPreviousTab]);
                        if (mbolRequiredMandatory)
                        {
                            tabTranshipmentUpdate.TabPages[mintPreviousTab].ImageIndex = 0;
                        }
                        else
                        {
                            // Even when the page's controls pass, the amendment needs reasons. A
                            // null reason list, an empty reason list, or an empty Reason text in
                            // the first entry marks the tab incomplete. Only the first reason is
                            // inspected.
                            if ((mobjTranshipmentUpdate.TranshipmentMovementUpdate.Amendment.AmendmentReasonsS == null) || (mobjTranshipmentUpdate.TranshipmentMovementUpdate.Amendment.AmendmentReasonsS.Count == 0))
                            {
                                mbolRequiredMandatory = true;
                            }
                            else if (mobjTranshipmentUpdate.TranshipmentMovementUpdate.Amendment.AmendmentReasonsS[0].Reason.Length == 0)
                            {
                                mbolRequiredMandatory = true;
                            }
                            if (mbolRequiredMandatory)
                            {
                                tabTranshipmentUpdate.TabPages[mintPreviousTab].ImageIndex = 0;
                            }
                            else
                            {
                                tabTranshipmentUpdate.TabPages[mintPreviousTab].ImageIndex = -1;
                            }
                        }
                        // Resets the shared flag so that the next validation starts from false.
                        mbolRequiredMandatory = false;
                    }
                    else if ((mstrPreviousTabName.CompareTo("tpgHeader") == 0))
                    {
                        mbolRequiredMandatory = RequiredMandatory(tabTranshipmentUpdate.TabPages[mintPreviousTab]);
                        if (mbolRequiredMandatory)
                        {
                            tabTranshipmentUpdate.TabPages[mintPreviousTab].ImageIndex = 0;
                        }
                        else
                        {
                            tabTranshipmentUpdate.TabPages[mintPreviousTab].ImageIndex = -1;
                        }
                        mbolRequiredMandatory = false;
                    }
                    else if ((mstrPreviousTabName.CompareTo("tpgCargo") == 0))
                    {
                        mbolRequiredMandatory = RequiredMandatory(tabTranshipmentUpdate.TabPages[mintPreviousTab]);
                        if (mbolRequiredMandatory)
                        {
                            tabTranshipmentUpdate.TabPages[mintPreviousTab].ImageIndex = 0;
                        }
                        else
                        {
                            // Cargo gets a second check on the movement's CargoTransportEquipments
                            // collection. Container1.Check_Container returning true also forces
                            // the incomplete icon, even when the collection check passes.
                            mbolRequiredMandatory = RequiredMandatory(mobjTranshipmentUpdate.TranshipmentMovement.CargoTransportEquipments);
                            if (Container1.Check_Container())
                            {
                                mbolRequiredMandatory = true;
                            }
                            if (mbolRequiredMandatory)
                            {
                                tabTranshipmentUpdate.TabPages[mintPreviousTab].ImageIndex = 0;
                            }
                            else
                            {
                                tabTranshipmentUpdate.TabPages[mintPreviousTab].ImageIndex = -1;
                            }
                        }
                        mbolRequiredMandatory = false;
                    }
                    else if ((mstrPreviousTabName.CompareTo("tpgTransport") == 0))
                    {
                        // Transport has two sub-tabs, each with its own icon. The outer Transport
                        // tab icon is cleared only when both sub-tab icons are -1.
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
                        if (((tabTransport.TabPages[0].ImageIndex == -1)
                                    && (tabTransport.TabPages[1].ImageIndex == -1)))
                        {
                            tabTranshipmentUpdate.TabPages[mintPreviousTab].ImageIndex = -1;
                        }
                        else
                        {
                            tabTranshipmentUpdate.TabPages[mintPreviousTab].ImageIndex = 0;
                        }
                        // Transports is rebuilt each time the tab is left: the list is cleared,
                        // then the inbound transport is added before the outbound one, and null
                        // entries are skipped. Because of the clear, repeated tab changes never
                        // add the same transport twice. The list ends up with zero, one or two
                        // entries.
                        if ((mobjTranshipmentUpdate.TranshipmentMovement.Transports.Count != 0))
                        {
                            mobjTranshipmentUpdate.TranshipmentMovement.Transports.Clear();
                        }
                        if ((InTransport011.PermitTransport != null))
                        {
                            mobjTranshipmentUpdate.TranshipmentMovement.Transports.Add(InTransport011.PermitTransport);
                        }
                        if ((OutTransport011.PermitTransport != null))
                        {
                            mobjTranshipmentUpdate.TranshipmentMovement.Transports.Add(OutTransport011.PermitTransport);
                        }
                    }
                    else if ((mstrPreviousTabName.CompareTo("tpgParty") == 0))
                    {
                        // Party has five sub-tabs, and each is checked separately. The outer Party
                        // tab icon is cleared only when all five sub-tab icons are -1.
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
                        if ((((((tabParty.TabPages[0].ImageIndex == -1)
                                    && (tabParty.TabPages[1].ImageIndex == -1))
                                    && (tabParty.TabPages[2].ImageIndex == -1))
                                    && (tabParty.TabPages[3].ImageIndex == -1))
                                    && (tabParty.TabPages[4].ImageIndex == -1)))
                        {
                            tabTranshipmentUpdate.TabPages[mintPreviousTab].ImageIndex = -1;
                        }
                        else
                        {
                            tabTranshipmentUpdate.TabPages[mintPreviousTab].ImageIndex = 0;
                        }
                        // Parties is cleared and refilled in a fixed order, skipping null entries:
                        // declarant, declaring, in carrier, importer, out carrier, consignee,
                        // ultimate consignee, freight forwarder and handling agent. The result
                        // holds at most nine entries.
                        if ((mobjTranshipmentUpdate.TranshipmentMovement.Parties.Count != 0))
                        {
                            mobjTranshipmentUpdate.TranshipmentMovement.Parties.Clear();
                        }
                        if ((Party011.PermitPartyDeclarant != null))
                        {
                            mobjTranshipmentUpdate.TranshipmentMovement.Parties.Add(Party011.PermitPartyDeclarant);
                        }
                        if ((Party011.PermitPartyDeclaring != null))
                        {
                            mobjTranshipmentUpdate.TranshipmentMovement.Parties.Add(Party011.PermitPartyDeclaring);
                        }
                        if ((Party03A1.PermitPartyInCarrier != null))
                        {
                            mobjTranshipmentUpdate.TranshipmentMovement.Parties.Add(Party03A1.PermitPartyInCarrier);
                        }
                        if ((Party03A1.PermitPartyImporter != null))
                        {
                            mobjTranshipmentUpdate.TranshipmentMovement.Parties.Add(Party03A1.PermitPartyImporter);
                        }
                        if ((Party02B1.PermitPartyOutCarrier != null))
                        {
                            mobjTranshipmentUpdate.TranshipmentMovement.Parties.Add(Party02B1.PermitPartyOutCarrier);
                        }
                        if ((Party02B1.PermitPartyConsignee != null))
                        {
                            mobjTranshipmentUpdate.TranshipmentMovement.Parties.Add(Party02B1.PermitPartyConsignee);
                        }
                        if ((Party02B1.PermitPartyUltimateConsignee != null))
                        {
                            mobjTranshipmentUpdate.TranshipmentMovement.Parties.Add(Party02B1.PermitPartyUltimateConsignee);
                        }
                        if ((Party061.PermitPartyFreightForwarder != null))
                        {
                            mobjTranshipmentUpdate.TranshipmentMovement.Parties.Add(Party061.PermitPartyFreightForwarder);
                        }
                        if ((Party052.PermitPartyHandlingAgent != null))
                        {
                            mobjTranshipmentUpdate.TranshipmentMovement.Parties.Add(Party052.PermitPartyHandlingAgent);
                        }
                    }
                    else if ((mstrPreviousTabName.CompareTo("tpgDocuments") == 0))
                    {
                        // Documents passes only when both the page controls and the movement's
                        // SupportingDocRefs collection pass RequiredMandatory.
                        mbolRequiredMandatory = RequiredMandatory(tabTranshipmentUpdate.TabPages[mintPreviousTab]);
                        if (mbolRequiredMandatory)
                        {
                            tabTranshipmentUpdate.TabPages[mintPreviousTab].ImageIndex = 0;
                        }
                        else
                        {
                            mbolRequiredMandatory = RequiredMandatory(mobjTranshipmentUpdate.TranshipmentMovement.SupportingDocRefs);
                            if (mbolRequiredMandatory)
                            {
                                tabTranshipmentUpdate.TabPages[mintPreviousTab].ImageIndex = 0;
                            }
                            else
                            {
                                tabTranshipmentUpdate.TabPages[mintPreviousTab].ImageIndex = -1;
                            }
                        }
                        mbolRequiredMandatory = false;
                    }
                    else if ((mstrPreviousTabName.CompareTo("tpgItems") == 0))
                    {
                        // The Items binding source from Item01B1 decides whether any items exist.
                        // A null source or a zero count marks the Items tab incomplete without
                        // checking any sub-tab. mbsItems is moved to position 0 before the item
                        // list saves its column layout and its net weight totals in TNE and KGM.
                        itemsBindingSource = Item01B1.ItemsBindingSource;
                        if ((mbsItems != null))
                        {
                            mbsItems.Position = 0;
                        }
                        ItemList1.SavedgvItemListColumns();
                        mdblTotalItemNetWeightTNE = ItemList1.ItemTotalNetWeightTNE;
                        mdblTotalItemNetWeightKGM = ItemList1.ItemTotalNetWeightKGM;
                        if ((itemsBindingSource != null))
                        {
                            if ((itemsBindingSource.Count != 0))
                            {
                                int i = 0;
                                // Walks the items by setting mbsItems.Position to i, so the item
                                // controls show item i while their checks run. Per-item data is
                                // read from Items[i], so this relies on Items and mbsItems having
                                // the same order. The loop breaks at the first item that fails
                                // sub-tab 0 or the strategic goods checks. That leaves mbsItems on
                                // that item and the Items tab icon at 0.
                                for (
                                ; (i
                                 <= (mbsItems.Count - 1)); i = (i + 1))
                                {
                                    mbsItems.Position = i;
                                    // Sub-tab 0 fails when the page check, the HS code check or
                                    // the country of origin check reports missing data.
                                    mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages[0]);
                                    if (ItemList1.CheckHSCode_ItemList())
                                    {
                                        mbolRequiredMandatory = true;
                                    }
                                    if (ItemList1.Check_ItemCountryOrigin())
                                    {
                                        mbolRequiredMandatory = true;
                                    }
                                    // An item also needs at least one description, and the first
                                    // Description1 must be non-null and non-empty.
                                    if ((mobjTranshipmentUpdate.TranshipmentMovement.Items[i].ItemDescriptions.Count == 0))
                                    {
                                        mbolRequiredMandatory = true;
                                    }
                                    else if (((mobjTranshipmentUpdate.TranshipmentMovement.Items[i].ItemDescriptions[0].Description1 == null)
                                                || (mobjTranshipmentUpdate.TranshipmentMovement.Items[i].ItemDescriptions[0].Description1.Length == 0)))
                                    {
                                        mbolRequiredMandatory = true;
                                    }
                                    if (mbolRequiredMandatory)
                                    {
                                        tabItem.TabPages[0].ImageIndex = 0;
                                        mobjCurrentItem = Item01B1.PermitCurrentItem;
                                        tabTranshipmentUpdate.TabPages[mintPreviousTab].ImageIndex = 0;
                                        break;
                                    }
                                    else
                                    {
                                        tabItem.TabPages[0].ImageIndex = -1;
                                        mobjCurrentItem = Item01B1.PermitCurrentItem;
                                    }
                                    // mobjCurrentItem is set from the item control just checked
                                    // before Check_Item_CompleteIndicator runs. The same order
                                    // repeats for each later sub-tab.
                                    Check_Item_CompleteIndicator();
                                    mbolRequiredMandatory = false;

                                    // Strategic goods data is checked only when the header's
                                    // StrategicGoodsIndicator is set. Otherwise sub-tab 1 is
                                    // cleared without any check. When the flag is set, an item
                                    // needs at least one CASC product, and the first product must
                                    // have a non-null CASCProductCode.
                                    if (mobjHeader.StrategicGoodsIndicator)
                                    {
                                        mbolRequiredMandatory = RequiredMandatory(mobjTranshipmentUpdate.TranshipmentMovement.Items[i].ItemCASCProducts);
                                        if ((mobjTranshipmentUpdate.TranshipmentMovement.Items[i].ItemCASCProducts.Count == 0))
                                        {
                                            mbolRequiredMandatory = true;
                                        }
                                        else if ((mobjTranshipmentUpdate.TranshipmentMovement.Items[i].ItemCASCProducts[0].CASCProductCode == null))
                                        {
                                            mbolRequiredMandatory = true;
                                        }
                                        if (mbolRequiredMandatory)
                                        {
                                            tabItem.TabPages[1].ImageIndex = 0;
                                            mobjCurrentItem = Item04A1.PermitCurrentItem;
                                            tabTranshipmentUpdate.TabPages[mintPreviousTab].ImageIndex = 0;
                                            break;
                                        }
                                        else
                                        {
                                            tabItem.TabPages[1].ImageIndex = -1;
                                            mobjCurrentItem = Item04A1.PermitCurrentItem;
                                        }

                                        mbolRequiredMandatory = false;
                                        // The additional-product check runs only when Item04A1
                                        // supplies a current item and the item has at least one
                                        // CASC product. It looks at the first product's
                                        // ItemCASCProductAdditionals collection and at the
                                        // Item04A1 grid check.
                                        if (((mobjCurrentItem != null)
                                                    && (mobjTranshipmentUpdate.TranshipmentMovement.Items[i].ItemCASCProducts.Count != 0)))
                                        {
                                            mbolRequiredMandatory = RequiredMandatory(mobjTranshipmentUpdate.TranshipmentMovement.Items[i].ItemCASCProducts[0].ItemCASCProductAdditionals);
                                            if (Item04A1.Check_dgvCASCProductAdditional())
                                            {
                                                mbolRequiredMandatory = true;
                                            }
                                            if (mbolRequiredMandatory)
                                            {
                                                tabItem.TabPages[1].ImageIndex = 0;
                                                mobjCurrentItem = Item04A1.PermitCurrentItem;
                                                tabTranshipmentUpdate.TabPages[mintPreviousTab].ImageIndex = 0;
                                                break;
                                            }
                                            else
                                            {
                                                tabItem.TabPages[1].ImageIndex = -1;
                                                mobjCurrentItem = Item04A1.PermitCurrentItem;
                                            }
                                        }
                                        Check_Item_CompleteIndicator();
                                        mbolRequiredMandatory = false;
                                    }
                                    else
                                    {
                                        tabItem.TabPages[1].ImageIndex = -1;
                                    }

                                    // Sub-tab 2 relies only on the page check. A failure here, and
                                    // on sub-tabs 3 and 4, sets the icons but does not stop the
                                    // loop.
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

                                    // Sub-tab 3 combines the page check with the item quantity
                                    // check and the alcohol percentage check from ItemList1.
                                    mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages[3]);
                                    if (ItemList1.CheckItemQuantity_ItemList())
                                    {
                                        mbolRequiredMandatory = true;
                                    }
                                    if (ItemList1.Check_ItemAlcoholPercent())
                                    {
                                        mbolRequiredMandatory = true;
                                    }
                                    if (ItemList1.Check_ItemAlcoholPercent())
                                    {
                                        mbolRequiredMandatory = true;
                                    }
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

                                    // Sub-tab 4 combines the page check with the CIF/FOB amount
                                    // check from ItemList1.
                                    mbolRequiredMandatory = RequiredMandatory(tabItem.TabPages[4]);
                                    if (ItemList1.CheckCIFFOBAmount_ItemList())
                                    {
                                        mbolRequiredMandatory = true;
                                    }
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
                                    // The main Items tab icon follows the five sub-tab icons of
                                    // every item checked: only the first item can clear it.
                                    if ((((((tabItem.TabPages[0].ImageIndex == -1)
                                                && (tabItem.TabPages[1].ImageIndex == -1))
                                                && (tabItem.TabPages[2].ImageIndex == -1))
                                                && (tabItem.TabPages[3].ImageIndex == -1))
                                                && (tabItem.TabPages[4].ImageIndex == -1)))
                                    {
                                        if (i == 0) tabTranshipmentUpdate.TabPages[mintPreviousTab].ImageIndex = -1;
                                    }
                                    else
                                    {
                                        tabTranshipmentUpdate.TabPages[mintPreviousTab].ImageIndex = 0;
                                    }
                                }
                            }
                            else
                            {
                                tabTranshipmentUpdate.TabPages[mintPreviousTab].ImageIndex = 0;
                            }
                        }
                        else
                        {
                            tabTranshipmentUpdate.TabPages[mintPreviousTab].ImageIndex = 0;
                        }
                    }
                    else if ((mstrPreviousTabName.CompareTo("tpgSummary") == 0))
                    {
                        mbolRequiredMandatory = RequiredMandatory(tabTranshipmentUpdate.TabPages[mintPreviousTab]);
                        if (mbolRequiredMandatory)
                        {
                            tabTranshipmentUpdate.TabPages[mintPreviousTab].ImageIndex = 0;
                        }
                        else
                        {
                            tabTranshipmentUpdate.TabPages[mintPreviousTab].ImageIndex = -1;
                        }
                        mbolRequiredMandatory = false;
                    }
                }

                else
                {
                    // This branch runs when the selected index equals the stored previous index,
                    // as on the first event after seeding. It checks tab page 0 and the amendment
                    // reasons, using the same rules as the amendment branch. The result is written
                    // to the icon of mintPreviousTab, which here equals the selected index.
                    mbolRequiredMandatory = RequiredMandatory(tabTranshipmentUpdate.TabPages[0]);
                    if (mbolRequiredMandatory)
                    {
                        tabTranshipmentUpdate.TabPages[mintPreviousTab].ImageIndex = 0;
                    }
                    else
                    {
                        // A null reason list, an empty reason list, or an empty first Reason marks
                        // the page incomplete here as well.
                        if ((mobjTranshipmentUpdate.TranshipmentMovementUpdate.Amendment.AmendmentReasonsS == null) || (mobjTranshipmentUpdate.TranshipmentMovementUpdate.Amendment.AmendmentReasonsS.Count == 0))
                        {
                            mbolRequiredMandatory = true;
                        }
                        else if (mobjTranshipmentUpdate.TranshipmentMovementUpdate.Amendment.AmendmentReasonsS[0].Reason.Length == 0)
                        {
                            mbolRequiredMandatory = true;
                        }
                        if (mbolRequiredMandatory)
                        {
                            tabTranshipmentUpdate.TabPages[mintPreviousTab].ImageIndex = 0;
                        }
                        else
                        {
                            tabTranshipmentUpdate.TabPages[mintPreviousTab].ImageIndex = -1;
                        }
                    }
                    mbolRequiredMandatory = false;
                }
                // DoMainTab receives any selected index other than 0, passed by ref. When index 0
                // is selected, the Save menu item and the toolbar Save button are disabled
                // instead.
                if ((tabTranshipmentUpdate.SelectedIndex != 0))
                {
                    int selectedIndex = tabTranshipmentUpdate.SelectedIndex;
                    this.DoMainTab(ref selectedIndex);
                }
                else
                {
                    this.ChangeState_MenuItem("&Save", false);
                    tsbtnSave.Enabled = false;
                }
                // These are updated only when everything above succeeded. If an exception occurs,
                // they keep their old values, so the next tab change validates the same previous
                // tab again.
                mintPreviousTab = tabTranshipmentUpdate.SelectedIndex;
                mstrPreviousTabName = tabTranshipmentUpdate.SelectedTab.Name;
            }
            catch (System.Exception ex)
            {
                // Exceptions end here and are not rethrown. The user sees a message box. Logging
                // without a prompt happens only for users in the Administrator role, and every
                // exception is logged to ErrorDatabase. SetProjectError and ClearProjectError
                // bracket the handling.
                Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex);
                System.Exception exc = ex;
                System.Windows.Forms.MessageBox.Show(("TradEConnect Error:tabTranshipmentMovement_SelectedIndexChanged " + (exc.Message + ". Error has been logged")));
                if (QuareVel.TranshipmentMovementUpdate.My.MyProject.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator))
                {
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exc);
                }
                TradEConnectDC.ErrorDatabase.LogException(exc);
                Microsoft.VisualBasic.CompilerServices.ProjectData.ClearProjectError();
            }
            finally
            {
                itemsBindingSource = null;
                itemsBindingSource1 = null;
            }
        }

        /// <summary>
        /// Passes one set of header, update, amendment and amendment reasons objects to three
        /// amendment controls. Each control gets all its properties before its own Bind_Controls
        /// call. The job number reference comes from mstrJobNumberRef, so that field has to be set
        /// before this method runs. objUpdate is passed by ref but is not reassigned here.
        /// </summary>
        private void AmendmentInitialize(ref Update objUpdate, Header objHeader, Amendment objAmendment, AmendmentReasonsS objAmendmentReasonsS)
        {
            Update071.PermitHeader = objHeader;
            Update071.PermitUpdate = objUpdate;
            Update071.PermitAmendment = objAmendment;
            Update071.JobNumberReference = this.mstrJobNumberRef;
            Update071.Bind_Controls();
            Update081.PermitAmendment = objAmendment;
            Update081.Bind_Controls();
            Update101.PermitHeader = objHeader;
            Update101.PermitAmendmentReasons = objAmendmentReasonsS;
            Update101.Bind_Controls();
        }

        /// <summary>
        /// Keeps the customs procedure codes in a field, then loads the lookup data the header
        /// controls need. The declaration type and banker guarantee tables, and the three
        /// column-name arrays, are created only while their fields are null, so later calls reuse
        /// them.
        /// </summary>
        private void HeaderInitialize(ref Header objHeader, Cargo objCargo, Items objItems, ref HeaderCustomsProcedureCodes objHeaderCustomsProcedureCodes)
        {
            try
            {
                this.mobjHeaderCustomsProcedureCodes = objHeaderCustomsProcedureCodes;
                if ((this.mdaDeclarationType == null))
                {
                    this.mdaDeclarationType = new CalnoRix.Utilities.CalnoRixDataAccess();
                    // The file name is appended directly to mstrXMLPath, so that path needs its
                    // trailing separator for the file to be found.
                    this.mdaDeclarationType.XMLFileName = (this.mstrXMLPath + "TNPDeclarationType.xml");
                }
                if ((this.mdsDeclarationType == null))
                {
                    // GetData runs only once per form. After that, the cached DataSet supplies
                    // Tables[0] for the control binding.
                    this.mdsDeclarationType = this.mdaDeclarationType.GetData();
                }
                if ((this.mtblDeclarationType == null))
                {
                    this.mtblDeclarationType = this.mdsDeclarationType.Tables[0];
                }
                if ((this.mastrDeclarationType == null))
                {
                    // These column names go to Header011 along with the declaration type table.
                    this.mastrDeclarationType = new string[] {
                            "Code",
                            "Description"};
                }
                if ((this.mdaBGIndicator == null))
                {
                    this.mdaBGIndicator = new CalnoRix.Utilities.CalnoRixDataAccess();
                    this.mdaBGIndicator.XMLFileName = (this.mstrXMLPath + "BankerGuaranteeIndicator.xml");
                }
                if ((this.mdsBGIndicator == null))
                {
                    this.mdsBGIndicator = this.mdaBGIndicator.GetData();
                }
                if ((this.mtblBGIndicator == null))
                {
                    this.mtblBGIndicator = this.mdsBGIndicator.Tables[0];
                }
                if ((this.mastrBGIndicator == null))
                {
                    this.mastrBGIndicator = new string[] {
                            "Code",
                            "Description"};
                }
                // Only column names are prepared for the previous permit number. No table is
                // loaded for it in this method.
                if ((this.mastrPreviousPermitNumber == null))
                {
                    this.mastrPreviousPermitNumber = new string[] {
                            "Permit_Number",
                            "Job_Number"};
                }

                // Header011 gets the header, cargo and items objects, the declaration type lookup
                // and the declaration field object before it binds.
                Header011.PermitHeader = objHeader;
                Header011.PermitCargo = objCargo;
                Header011.PermitItems = objItems;
                Header011.DeclarationTypeCodeDataTable = this.mtblDeclarationType;
                Header011.DeclarationTypeCodeDataString = this.mastrDeclarationType;
                Header011.DeclarationField = this.mobjDeclarationField;
                Header011.Bind_Controls();

                // Header021 shares the same header object, so values edited in either control
                // update the same Header instance.
                Header021.PermitHeader = objHeader;
                Header021.BankerGuaranteeIndicatorDataTable = this.mtblBGIndicator;
                Header021.BankerGuaranteeIndicatorDataString = this.mastrBGIndicator;
                Header021.PreviousPermitNumberDataString = this.mastrPreviousPermitNumber;
                Header021.DeclarationField = this.mobjDeclarationField;
                Header021.Bind_Controls();

                // Unlike the cached lookups, the customs procedure code data is loaded again on
                // every call. The data-access object is released right after loading, and only the
                // first table is kept and passed to Header031.
                this.mobjCPCProcedureCodeLinkHS = new TradEConnectDC.CustomsProcedureCodeLinkHSDC();
                this.mdsCPCProcedureCodeLinkHS = this.mobjCPCProcedureCodeLinkHS.LoadCustomsProcedureCode();
                mobjCPCProcedureCodeLinkHS = null;
                this.mtblCPCProcedureCodeLinkHS = this.mdsCPCProcedureCodeLinkHS.Tables[0];

                Header031.PermitHeader = objHeader;
                Header031.PermitCustomsProcedureCodes = objHeaderCustomsProcedureCodes;
                Header031.CustomsProcedureCodeLinkHSDataTable = this.mtblCPCProcedureCodeLinkHS;
                Header031.DeclarationField = this.mobjDeclarationField;
                Header031.Bind_Controls();
            }
            catch (System.Exception ex)
            {
                // The exception goes back to the caller after SetProjectError records it. Unlike
                // the tab handler, this method shows no message and writes no log.
                Microsoft.VisualBasic.CompilerServices.ProjectData.SetProjectError(ex);
                System.Exception exc = ex;
                throw exc;
            }
        }
    }
}
