/*
 * Builds the transhipment-movement editor around one update object and binds its tabs. The
 * constructor keeps the update and reads the XML folder. Bind_Controls fills the status strip,
 * creates the shared DeclarationField and DeclarationFieldChanged, stamps new records and binds
 * tab 0 through DoMainTab. DoMainTab maps a main-tab index to an initialiser, which hands each
 * section control the parts of the movement it edits, the shared field objects and lookup lists,
 * and then calls that section's Bind_Controls. Lookup tables and column-name arrays are cached in
 * fields on first use and reused by later tabs. The RequiredMandatory overloads report empty
 * mandatory fields, and Check_Item_CompleteIndicator turns the item tabs' marks into the current
 * item's complete flag.
 */
using System;
using System.Data;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using CalnoRix.Utilities;
using CalnoRix.Windows.Control.Base;
using CalnoRix.Windows.Control.Base.Others;
using CalnoRix.Windows.Control.QuareVel;
using QuareVel.Business.Rules;
using TradEConnectDC;
using TradEConnectShared.Interfaces;

namespace QuareVel.TranshipmentMovementUpdate
{
    /// <summary>
    /// The editor's shell: how the amendment list and the update explorer create it and hand it
    /// an update, and how each tab binds its sections, as the TNPDEC form binds the same sections.
    /// </summary>
    public partial class frmTranshipmentMovementUpdate
    {
        /// <summary>
        /// P/Invoke declaration of the Win32 call that sets the minimum and maximum working-set
        /// sizes of a process.
        /// </summary>
        [DllImport("kernel32.dll")]
        private static extern int SetProcessWorkingSetSize(IntPtr process, IntPtr minimumWorkingSetSize, IntPtr maximumWorkingSetSize);

        // Run-once flags and values of the main tab handler's two static locals.
        private readonly StaticLocalInitFlag mobjPreviousTabIndexInit = new StaticLocalInitFlag();
        private readonly StaticLocalInitFlag mobjPreviousTabNameInit = new StaticLocalInitFlag();
        private int mintPreviousTab;
        private string mstrPreviousTabName;

        /// <summary>
        /// The update being edited. Every initialiser reads its movement parts from here through
        /// DoMainTab.
        /// </summary>
        private UC.TranshipmentMovementUpdate mobjTranshipmentUpdate;
        /// <summary>
        /// One instance, created in Bind_Controls and handed to nearly every section bound here.
        /// Its StateChange event is routed to State_Change.
        /// </summary>
        private DeclarationField mobjDeclarationField;
        /// <summary>
        /// Shared by Item051, Item06C1 and Summary011, so the item and summary sections see the
        /// same change tracker.
        /// </summary>
        private DeclarationFieldChanged mobjDeclarationFieldChanged;
        /// <summary>
        /// One calculator, shared by the tariff section Item06C1 and the CalnoRixCalculator1
        /// control.
        /// </summary>
        private CalnoRix.Windows.Control.QuareVel.Calculator mobjCalculator;
        /// <summary>
        /// Created once by the first ItemsInitialize and kept afterwards; later calls only swap its
        /// DataSource, so CurrentChanged is attached only once.
        /// </summary>
        private BindingSource mbsItems;
        /// <summary>
        /// Set to the declaration header by ItemsInitialize and by SummaryInitialize.
        /// </summary>
        private UC.Header mobjHeader;
        /// <summary>
        /// When null, Check_Item_CompleteIndicator updates no item and only refreshes the item
        /// list.
        /// </summary>
        private UC.Item mobjCurrentItem;
        private UC.HeaderCustomsProcedureCodes mobjHeaderCustomsProcedureCodes;
        /// <summary>
        /// Filled by TransportInitialize through FindTransport. The three inward sections share it,
        /// and the outward sections share mobjOutTransport.
        /// </summary>
        private UC.Transport mobjInTransport;
        private UC.Transport mobjOutTransport;

        /// <summary>
        /// Lookup appends bare file names to this value, so it must end with a directory separator.
        /// </summary>
        private string mstrXMLPath;
        /// <summary>
        /// Only the exact, case-sensitive value "New" makes Bind_Controls stamp a creation date and
        /// declarant ID.
        /// </summary>
        private string mstrRecordType;
        private string mstrCRNumber;
        private string mstrUserID;
        private string mstrMailboxID;
        private string mstrJobNumberRef;
        /// <summary>
        /// Holds the result of whichever RequiredMandatory overload ran last.
        /// </summary>
        private bool mbolRequiredMandatory;
        private bool mbolSaved;
        private bool mbolAtTransport;
        private bool bolfrmBWClosed;
        private double mdblTotalItemNetWeightTNE;
        private double mdblTotalItemNetWeightKGM;

        /// <summary>
        /// Per-lookup caches: Lookup fills each reader and its DataSet once, and the caller keeps
        /// the returned table in the matching mtbl field.
        /// </summary>
        private CalnoRixDataAccess mdaDeclarationType, mdaBGIndicator, mdaCargoPackingType, mdaContainerType, mdaContainerSize,
            mdaTransportMode, mdaVesselTypeCode, mdaSupportingDocumentType, mdaVehicleType, mdaEngineCapacityCode,
            mdaDangerousGoodsIndicator, mdaMarkingESDNP, mdaPreferentialIndicator;
        private DataSet mdsDeclarationType, mdsBGIndicator, mdsCargoPackingType, mdsContainerType, mdsContainerSize,
            mdsTransportMode, mdsVesselTypeCode, mdsSupportingDocumentType, mdsVehicleType, mdsEngineCapacityCode,
            mdsDangerousGoodsIndicator, mdsMarkingESDNP, mdsPreferentialIndicator, mdsCPCProcedureCodeLinkHS;
        private DataTable mtblDeclarationType, mtblBGIndicator, mtblCargoPackingType, mtblContainerType, mtblContainerSize,
            mtblTransportMode, mtblVesselTypeCode, mtblSupportingDocumentType, mtblVehicleType, mtblEngineCapacityCode,
            mtblDangerousGoodsIndicator, mtblMarkingESDNP, mtblPreferentialIndicator, mtblCPCProcedureCodeLinkHS,
            mtblUnitOfMeasurement, mtblUnitOfMeasurementTNEKGM, mtblInvoice;
        /// <summary>
        /// Column-name lists handed to sections next to their tables, each set once on first use.
        /// Some repeat the same columns in another order, such as code first for the code box and
        /// name first for the name box.
        /// </summary>
        private string[] mastrDeclarationType, mastrBGIndicator, mastrPreviousPermitNumber, mastrCargoPackingType,
            mastrSingaporePlaceShortCode, mastrSingaporePlaceCode, mastrSingaporePlaceDescription, mastrTransportMode,
            mastrVesselTypeCode, mastrInternationalPortCode, mastrInternationalPortName, mastrCountry, mastrCountryName,
            mastrPartyTraderShortCode, mastrPartyTraderCRNumber, mastrPartyTraderName1, mastrHSShortCode, mastrHSCode,
            mastrUnitOfMeasurement, mastrUnitOfMeasurementTNEKGM, mastrEngineCapacityCode, mastrDangerousGoodsIndicator,
            mastrMarkingESDNP, mastrPreferentialIndicator, mastrCurrencyExchangeRate, mastrInvoice;
        private ICustomsProcedureCodeLinkHS mobjCPCProcedureCodeLinkHS;

        public frmTranshipmentMovementUpdate(ref UC.TranshipmentMovementUpdate objTranshipmentMovementUpdate)
        {
            InitializeComponent();
            mobjTranshipmentUpdate = objTranshipmentMovementUpdate;
            // The XML folder is read once per form, at construction.
            mstrXMLPath = CalnoRixRegReader.getXMLDirectory();
            mobjCalculator = new CalnoRix.Windows.Control.QuareVel.Calculator();
            // The form starts with this flag set.
            bolfrmBWClosed = true;
        }

        /// <summary>
        /// These setters must run before Bind_Controls, which copies the CR number, user and
        /// mailbox into the status strip and uses RecordType and MailboxID for new records.
        /// </summary>
        public string RecordType { set { mstrRecordType = value; } }
        public string CRNumber { set { mstrCRNumber = value; } }
        public string UserID { set { mstrUserID = value; } }
        public string MailboxID { set { mstrMailboxID = value; } }
        public string JobNumberRef { set { mstrJobNumberRef = value; } }

        /// <summary>
        /// Call after the properties above: binds the Amendment tab; the other tabs bind when
        /// selected. Save follows the declaration indicator, which the Summary tab sets.
        /// </summary>
        public void Bind_Controls()
        {
            tsStatusCRNumber.Text = mstrCRNumber;
            tsStatusUserID.Text = mstrUserID;
            tsStatusMailboxID.Text = mstrMailboxID;
            tsStatusDateFormat.Text = DateTime.Now.ToString();

            // New field objects are made on each call. Sections bound afterwards receive these
            // instances through DeclarationField and DeclarationFieldChanged.
            mobjDeclarationField = new DeclarationField();
            mobjDeclarationField.StateChange += State_Change;
            mobjDeclarationFieldChanged = new DeclarationFieldChanged();

            UC.TranshipmentMovement objMovement = mobjTranshipmentUpdate.TranshipmentMovement;
            // A new record gets the current time as its creation date, and the mailbox ID becomes
            // the declarant ID.
            if (mstrRecordType == "New")
            {
                objMovement.TradeNetMessage.DateCreated = DateTime.Now;
                objMovement.Header.DeclarantID = mstrMailboxID;
            }

            // Tab 0 is the only tab bound here. DoMainTab takes the index by ref, so a local is
            // needed.
            int intTab = 0;
            DoMainTab(ref intTab);

            // ChangeState_MenuItem only ever enables tsbtnSave, so the next line is what disables
            // the button when the indicator is false.
            ChangeState_MenuItem("&Save", objMovement.Header.DeclarationIndicator);
            tsbtnSave.Enabled = objMovement.Header.DeclarationIndicator;
        }

        /// <summary>
        /// Closing validates the active field only, as on Windows; Mono's Close would validate
        /// every field of every section and raise their reminders for fields never entered.
        /// </summary>
        public override bool ValidateChildren()
        {
            return Validate();
        }

        /// <summary>
        /// Indexes 0 to 7 pick one initialiser each; any other index binds nothing. Each case
        /// copies movement parts into locals because C# cannot pass properties by ref.
        /// </summary>
        private void DoMainTab(ref int iMainTab)
        {
            UC.TranshipmentMovement objMovement = mobjTranshipmentUpdate.TranshipmentMovement;
            UC.Header objHeader = objMovement.Header;
            switch (iMainTab)
            {
                case 0:
                    UC.Update objUpdate = mobjTranshipmentUpdate.TranshipmentMovementUpdate;
                    // The update, its header, its amendment and the amendment's reasons go to the
                    // amendment tab's initialiser.
                    AmendmentInitialize(ref objUpdate, objHeader, objUpdate.Amendment, objUpdate.Amendment.AmendmentReasonsS);
                    break;
                case 1:
                    UC.HeaderCustomsProcedureCodes objCodes = objMovement.HeaderCustomsProcedureCodes;
                    HeaderInitialize(ref objHeader, objMovement.Cargo, objMovement.Items, ref objCodes);
                    break;
                case 2:
                    UC.Cargo objCargo = objMovement.Cargo;
                    UC.CargoTransportEquipments objEquipments = objMovement.CargoTransportEquipments;
                    CargoInitialize(ref objCargo, ref objEquipments, objHeader, objMovement.Items);
                    break;
                case 3:
                    UC.Transports objTransports = objMovement.Transports;
                    TransportInitialize(ref objTransports, objHeader, objMovement.Parties, objMovement.Cargo, objMovement.Items);
                    // Tab 3 binds the inward side inside TransportInitialize and then the outward
                    // side here, so both transport tabs are ready after one call.
                    int intOutward = 1;
                    DoTransportTab(ref intOutward, ref objTransports, objHeader, objMovement.Parties, objMovement.Cargo, objMovement.Items);
                    break;
                case 4:
                    UC.Parties objParties = objMovement.Parties;
                    PartyInitialize(ref objParties, objHeader, objMovement.Transports, objMovement.Cargo);
                    break;
                case 5:
                    UC.Licences objLicences = objMovement.Licences;
                    DocumentsInitialize(objHeader, ref objLicences, objMovement.SupportingDocRefs);
                    break;
                case 6:
                    UC.Items objItems = objMovement.Items;
                    ItemsInitialize(ref objItems, objHeader, objMovement.Cargo, objMovement.Transports, objMovement.Parties);
                    break;
                case 7:
                    UC.Summary objSummary = objMovement.Summary;
                    UC.HeaderRemarksS objRemarks = objMovement.HeaderRemarks;
                    SummaryInitialize(ref objSummary, ref objHeader, ref objRemarks, objMovement.Items, objMovement.Transports, objMovement.Cargo);
                    break;
            }
        }

        private void CargoInitialize(ref UC.Cargo objCargo, ref UC.CargoTransportEquipments objCargoTransportEquipments, UC.Header objHeader, UC.Items objItems)
        {
            // Cargo keys are copied from the header only while the cargo CR number is blank. A
            // cargo that already has a CR number keeps its own job number and user ID.
            if (objCargo.CRNumber.Trim().Length == 0)
            {
                objCargo.CRNumber = objHeader.CRNumber;
                objCargo.JobNumber = objHeader.JobNumber;
                objCargo.UserID = objHeader.UserID;
            }
            // Each lookup table is read from its XML file on the first call only; later calls get
            // the cached table back.
            mtblCargoPackingType = Lookup(ref mdaCargoPackingType, ref mdsCargoPackingType, mtblCargoPackingType, "CargoPackingType.xml");
            // The first name in each array differs by use. For the place lists: short code first,
            // then place code first, then description first.
            if (mastrCargoPackingType == null) mastrCargoPackingType = new string[] { "Code", "Description" };
            if (mastrSingaporePlaceShortCode == null) mastrSingaporePlaceShortCode = new string[] { "Inhouse_Short_Code", "Place_Code", "Place_Description", "Place_Name_Address_1" };
            if (mastrSingaporePlaceCode == null) mastrSingaporePlaceCode = new string[] { "Place_Code", "Place_Description", "Place_Name_Address_1" };
            if (mastrSingaporePlaceDescription == null) mastrSingaporePlaceDescription = new string[] { "Place_Description", "Place_Code", "Place_Name_Address_1" };
            mtblContainerType = Lookup(ref mdaContainerType, ref mdsContainerType, mtblContainerType, "ContainerType.xml");
            mtblContainerSize = Lookup(ref mdaContainerSize, ref mdsContainerSize, mtblContainerSize, "ContainerSize.xml");

            // Each section is given its header, data and lookups first, and Bind_Controls is
            // called after them, as in every block of this file.
            Cargo011.PermitHeader = objHeader;
            Cargo011.PermitCargo = objCargo;
            Cargo011.PermitItems = objItems;
            Cargo011.CargoPackingTypeDataTable = mtblCargoPackingType;
            Cargo011.CargoPackingTypeDataString = mastrCargoPackingType;
            Cargo011.SingaporePlaceShortCodeDataString = mastrSingaporePlaceShortCode;
            Cargo011.SingaporePlaceCodeDataString = mastrSingaporePlaceCode;
            Cargo011.SingaporePlaceDescriptionDataString = mastrSingaporePlaceDescription;
            Cargo011.DeclarationField = mobjDeclarationField;
            Cargo011.Bind_Controls();

            Cargo02B1.PermitHeader = objHeader;
            Cargo02B1.PermitCargo = objCargo;
            Cargo02B1.DeclarationField = mobjDeclarationField;
            Cargo02B1.Bind_Controls();

            Container1.PermitHeader = objHeader;
            Container1.PermitCargo = objCargo;
            Container1.PermitContainers = objCargoTransportEquipments;
            Container1.ContainerTypeDataTable = mtblContainerType;
            Container1.ContainerSizeDataTable = mtblContainerSize;
            Container1.DeclarationField = mobjDeclarationField;
            Container1.Bind_Controls();
        }

        /// <summary>
        /// A lookup list read once from its XML file in the program's XML folder.
        /// </summary>
        private DataTable Lookup(ref CalnoRixDataAccess objAccess, ref DataSet dsData, DataTable tblData, string strFile)
        {
            // The reader is created once, with the file path built from mstrXMLPath plus the file
            // name.
            if (objAccess == null)
            {
                objAccess = new CalnoRixDataAccess();
                objAccess.XMLFileName = mstrXMLPath + strFile;
            }
            // The DataSet is read once; after that the existing one is reused.
            if (dsData == null) dsData = objAccess.GetData();
            // If the caller's cached table is non-null, it is returned unchanged. Otherwise the
            // first table of the set is returned, and the caller must store it, since the table
            // argument is not by ref. On a first call with TransportMode.xml, for example, the
            // reader and set are created and Tables[0] comes back.
            return tblData ?? dsData.Tables[0];
        }

        /// <summary>
        /// Finds the stored inward ("in") and outward ("ou") transports, or starts them from the
        /// header, loads the lookups both sides use and binds the inward side.
        /// </summary>
        private void TransportInitialize(ref UC.Transports objTransports, UC.Header objHeader, UC.Parties objParties, UC.Cargo objCargo, UC.Items objItems)
        {
            // Inward transports use key suffix "in" and sequence 1; outward ones use "ou" and
            // sequence 2.
            mobjInTransport = FindTransport(objTransports, objHeader, "in", 1);
            mobjOutTransport = FindTransport(objTransports, objHeader, "ou", 2);
            mtblTransportMode = Lookup(ref mdaTransportMode, ref mdsTransportMode, mtblTransportMode, "TransportMode.xml");
            if (mastrTransportMode == null) mastrTransportMode = new string[] { "Code", "Description" };
            mtblVesselTypeCode = Lookup(ref mdaVesselTypeCode, ref mdsVesselTypeCode, mtblVesselTypeCode, "VesselType.xml");
            if (mastrVesselTypeCode == null) mastrVesselTypeCode = new string[] { "Vessel_Type_Code", "Vessel_Type_Description" };
            if (mastrInternationalPortCode == null) mastrInternationalPortCode = new string[] { "Port_Code", "Port_Name" };
            if (mastrInternationalPortName == null) mastrInternationalPortName = new string[] { "Port_Name", "Port_Code" };
            if (mastrCountry == null) mastrCountry = new string[] { "Country_Code", "Country_Name" };
            if (mastrCountryName == null) mastrCountryName = new string[] { "Country_Name", "Country_Code" };
            // Only the inward side is bound here; DoMainTab binds the outward side right after.
            int intInward = 0;
            DoTransportTab(ref intInward, ref objTransports, objHeader, objParties, objCargo, objItems);
        }

        private UC.Transport FindTransport(UC.Transports objTransports, UC.Header objHeader, string strDirection, int intSequence)
        {
            UC.Transport objTransport = null;
            // Transports are keyed as job number + CR number + user ID + direction. With job "J1",
            // CR "C9" and user "U2", the inward key is "J1C9U2in". An empty collection skips the
            // lookup.
            if (objTransports.Count != 0)
                objTransport = objTransports.GetItem(objHeader.JobNumber + objHeader.CRNumber + objHeader.UserID + strDirection);
            if (objTransport == null)
            {
                // A transport not found is built from the header, with Direction upper-cased ("IN"
                // or "OU"). This method does not add it to objTransports.
                objTransport = new UC.Transport();
                objTransport.JobNumber = objHeader.JobNumber;
                objTransport.CRNumber = objHeader.CRNumber;
                objTransport.UserID = objHeader.UserID;
                objTransport.Direction = strDirection.ToUpper();
                objTransport.SequenceNumber = intSequence;
            }
            return objTransport;
        }

        /// <summary>
        /// Binds the sections of transport tab 0 (inward) or 1 (outward).
        /// </summary>
        private void DoTransportTab(ref int iTransportTab, ref UC.Transports objTransports, UC.Header objHeader, UC.Parties objParties, UC.Cargo objCargo, UC.Items objItems)
        {
            // 0 binds the three inward sections and 1 binds the five outward sections; any other
            // value binds nothing.
            if (iTransportTab == 0)
            {
                // All three inward sections get the same mobjInTransport, so edits on any of them
                // land on one transport.
                InTransport011.PermitTransport = mobjInTransport;
                InTransport011.PermitHeader = objHeader;
                InTransport011.PermitParties = objParties;
                InTransport011.PermitCargo = objCargo;
                InTransport011.TransportModeCodeDataTable = mtblTransportMode;
                InTransport011.TransportModeCodeDataString = mastrTransportMode;
                // Loading ports use the international port code and name lists.
                InTransport011.PortOfLoadingCodeDataString = mastrInternationalPortCode;
                InTransport011.PortOfLoadingNameDataString = mastrInternationalPortName;
                InTransport011.DeclarationField = mobjDeclarationField;
                InTransport011.Bind_Controls();

                InTransport01A1.PermitHeader = objHeader;
                InTransport01A1.PermitCargo = objCargo;
                InTransport01A1.PermitTransport = mobjInTransport;
                InTransport01A1.DeclarationField = mobjDeclarationField;
                InTransport01A1.Bind_Controls();

                InTransport021.PermitHeader = objHeader;
                InTransport021.PermitCargo = objCargo;
                InTransport021.PermitTransport = mobjInTransport;
                InTransport021.DeclarationField = mobjDeclarationField;
                InTransport021.Bind_Controls();
            }
            else if (iTransportTab == 1)
            {
                // The outward sections share mobjOutTransport. Discharge, next and final ports use
                // the international port lists, and the country lists are shared with
                // OutTransport041 and OutTransport031.
                OutTransport011.PermitTransport = mobjOutTransport;
                OutTransport011.PermitHeader = objHeader;
                OutTransport011.PermitCargo = objCargo;
                OutTransport011.PermitParties = objParties;
                OutTransport011.PermitItems = objItems;
                OutTransport011.TransportModeCodeDataTable = mtblTransportMode;
                OutTransport011.TransportModeCodeDataString = mastrTransportMode;
                OutTransport011.PortOfDischargeCodeDataString = mastrInternationalPortCode;
                OutTransport011.PortOfDischargeNameDataString = mastrInternationalPortName;
                OutTransport011.DeclarationField = mobjDeclarationField;
                OutTransport011.Bind_Controls();

                OutTransport01B1.PermitHeader = objHeader;
                OutTransport01B1.PermitTransport = mobjOutTransport;
                OutTransport01B1.DeclarationField = mobjDeclarationField;
                OutTransport01B1.Bind_Controls();

                OutTransport041.DeclarationField = mobjDeclarationField;
                OutTransport041.PermitHeader = objHeader;
                OutTransport041.PermitItems = objItems;
                OutTransport041.PermitTransport = mobjOutTransport;
                OutTransport041.PortCodeDataString = mastrInternationalPortCode;
                OutTransport041.NextPortNameDataString = mastrInternationalPortName;
                OutTransport041.FinalPortNameDataString = mastrInternationalPortName;
                OutTransport041.CountryCodeDataString = mastrCountry;
                OutTransport041.CountryNameDataString = mastrCountryName;
                OutTransport041.Bind_Controls();

                OutTransport021.PermitHeader = objHeader;
                OutTransport021.PermitCargo = objCargo;
                OutTransport021.PermitTransport = mobjOutTransport;
                OutTransport021.VesselTypeCodeDataTable = mtblVesselTypeCode;
                OutTransport021.VesselTypeCodeDataString = mastrVesselTypeCode;
                OutTransport021.DeclarationField = mobjDeclarationField;
                OutTransport021.Bind_Controls();

                OutTransport031.PermitHeader = objHeader;
                OutTransport031.PermitItems = objItems;
                OutTransport031.PermitTransport = mobjOutTransport;
                OutTransport031.CountryCodeDataString = mastrCountry;
                OutTransport031.CountryNameDataString = mastrCountryName;
                OutTransport031.DeclarationField = mobjDeclarationField;
                OutTransport031.Bind_Controls();
            }
        }

        /// <summary>
        /// Hands each party section the parties of the declaration and binds the five party tabs.
        /// </summary>
        private void PartyInitialize(ref UC.Parties objParties, UC.Header objHeader, UC.Transports objTransports, UC.Cargo objCargo)
        {
            // The three trader lists hold the same three columns, with the searched column first:
            // short code, CR number or company name.
            if (mastrPartyTraderShortCode == null) mastrPartyTraderShortCode = new string[] { "Inhouse_Short_Code", "Company_CR_Number", "Company_Name_1" };
            if (mastrPartyTraderCRNumber == null) mastrPartyTraderCRNumber = new string[] { "Company_CR_Number", "Inhouse_Short_Code", "Company_Name_1" };
            if (mastrPartyTraderName1 == null) mastrPartyTraderName1 = new string[] { "Company_Name_1", "Inhouse_Short_Code", "Company_CR_Number" };

            // The parties the pages hold go back into the amendment first, as leaving a party page
            // puts them: a party typed on the page still open is not replaced by a blank one.
            objParties.PutBack(objHeader.JobNumber + objHeader.CRNumber + objHeader.UserID, Party011.PermitPartyDeclarant, Party011.PermitPartyDeclaring, Party03A1.PermitPartyInCarrier, Party03A1.PermitPartyImporter,
                Party02B1.PermitPartyOutCarrier, Party02B1.PermitPartyConsignee, Party02B1.PermitPartyUltimateConsignee, Party061.PermitPartyFreightForwarder, Party052.PermitPartyHandlingAgent);

            // Only Party011 runs Check_State_Fields; it does so after receiving the shared field
            // object and header and before it reads its party.
            Party011.DeclarationField = mobjDeclarationField;
            Party011.PermitHeader = objHeader;
            Party011.Check_State_Fields();
            // Each party section calls GetParty on the collection that PutBack has just refreshed,
            // before it receives the collection and its lookups and binds.
            Party011.GetParty(objParties);
            Party011.PermitParties = objParties;
            Party011.PartyShortCodeDataString = mastrPartyTraderShortCode;
            Party011.PartyCRNumberDataString = mastrPartyTraderCRNumber;
            Party011.PartyNameDataString = mastrPartyTraderName1;
            Party011.UserID = mstrUserID;
            Party011.Bind_Controls();

            Party03A1.PermitHeader = objHeader;
            Party03A1.GetParty(objParties);
            Party03A1.PermitParties = objParties;
            Party03A1.PermitTransports = objTransports;
            Party03A1.PermitCargo = objCargo;
            Party03A1.PartyShortCodeDataString = mastrPartyTraderShortCode;
            Party03A1.PartyCRNumberDataString = mastrPartyTraderCRNumber;
            Party03A1.PartyNameDataString = mastrPartyTraderName1;
            Party03A1.DeclarationField = mobjDeclarationField;
            Party03A1.Bind_Controls();

            Party061.PermitHeader = objHeader;
            Party061.GetParty(objParties);
            Party061.PermitParties = objParties;
            Party061.PartyShortCodeDataString = mastrPartyTraderShortCode;
            Party061.PartyCRNumberDataString = mastrPartyTraderCRNumber;
            Party061.PartyNameDataString = mastrPartyTraderName1;
            Party061.Bind_Controls();

            Party02B1.PermitHeader = objHeader;
            Party02B1.GetParty(objParties);
            Party02B1.PermitTransports = objTransports;
            Party02B1.PermitCargo = objCargo;
            Party02B1.PermitParties = objParties;
            Party02B1.PartyShortCodeDataString = mastrPartyTraderShortCode;
            Party02B1.PartyCRNumberDataString = mastrPartyTraderCRNumber;
            Party02B1.PartyNameDataString = mastrPartyTraderName1;
            Party02B1.Bind_Controls();

            Party052.PermitHeader = objHeader;
            Party052.GetParty(objParties);
            Party052.PermitParties = objParties;
            Party052.PermitTransports = objTransports;
            Party052.PermitCargo = objCargo;
            Party052.PartyShortCodeDataString = mastrPartyTraderShortCode;
            Party052.PartyCRNumberDataString = mastrPartyTraderCRNumber;
            Party052.PartyNameDataString = mastrPartyTraderName1;
            Party052.Bind_Controls();
        }

        private void DocumentsInitialize(UC.Header objHeader, ref UC.Licences objLicences, UC.SupportingDocRefs objSupportingDocRefs)
        {
            // The document-type lookup is cached like the others, but the licence-to-HS table
            // below is loaded anew each time this tab initialises.
            mtblSupportingDocumentType = Lookup(ref mdaSupportingDocumentType, ref mdsSupportingDocumentType, mtblSupportingDocumentType, "SupportingDocumentType.xml");
            Document011.PermitHeader = objHeader;
            Document011.LicenseLinkHSDataTable = new LicenseLinkHSDC().LoadLicenseCode().Tables[0];
            Document011.PermitLicences = objLicences;
            Document011.PermitSupportDocRefs = objSupportingDocRefs;
            Document011.DocumentTypeDataTable = mtblSupportingDocumentType;
            Document011.Bind_Controls();
        }

        /// <summary>
        /// Binds the item list and the five item tabs to the items of the declaration.
        /// </summary>
        private void ItemsInitialize(ref UC.Items objItems, UC.Header objHeader, UC.Cargo objCargo, UC.Transports objTransports, UC.Parties objParties)
        {
            mobjHeader = objHeader;
            if (mastrUnitOfMeasurement == null) mastrUnitOfMeasurement = new string[] { "UOM_Code", "UOM_Description" };
            // The binding source and its CurrentChanged handler are created once; repeat calls
            // only swap the item collection.
            if (mbsItems == null)
            {
                mbsItems = new BindingSource();
                mbsItems.CurrentChanged += mbsItems_CurrentChanged;
            }
            // Swapping the DataSource can raise CurrentChanged. On the first call the handler
            // returns early, because Item01B1.PermitHeader is set further down.
            mbsItems.DataSource = objItems;

            ItemList1.PermitBindingSourceItems = mbsItems;
            ItemList1.DeclarationField = mobjDeclarationField;
            ItemList1.PermitHeader = objHeader;
            ItemList1.PermitCargo = objCargo;
            ItemList1.Bind_Controls();
            // After the item list binds, the first item becomes current; the sections below read
            // mbsItems.Current.
            mbsItems.MoveFirst();

            // All seven item sections share one binding source, so they follow the same current
            // item.
            Item01B1.ItemsBindingSource = mbsItems;
            Item031.ItemsBindingSource = mbsItems;
            Item04A1.ItemsBindingSource = mbsItems;
            Item051.ItemsBindingSource = mbsItems;
            Item06C1.ItemsBindingSource = mbsItems;
            Item07A1.ItemsBindingSource = mbsItems;
            Item091.ItemsBindingSource = mbsItems;

            // General information
            if (mastrHSShortCode == null) mastrHSShortCode = new string[] { "Inhouse_Short_Code", "HS_Code", "Description_1", "Controlled_Indicator" };
            if (mastrHSCode == null) mastrHSCode = new string[] { "HS_Code", "Inhouse_Short_Code", "Description_1", "Controlled_Indicator" };
            if (mastrCountry == null) mastrCountry = new string[] { "Country_Code", "Country_Name" };
            Item01B1.HSShortCodeDataString = mastrHSShortCode;
            Item01B1.HSCodeDataString = mastrHSCode;
            Item01B1.CountryDataString = mastrCountry;
            Item01B1.PermitHeader = objHeader;
            Item01B1.PermitCargo = objCargo;
            Item01B1.DeclarationField = mobjDeclarationField;
            // bsNone is a null source passed by ref to the sections that get no binding source
            // through Bind_Controls.
            BindingSource bsNone = null;
            Item01B1.Bind_Controls(ref bsNone);
            Item031.PermitHeader = objHeader;
            Item031.PermitTransports = objTransports;
            Item031.DeclarationField = mobjDeclarationField;
            Item031.Bind_Controls(ref bsNone);
            Item091.PermitHeader = objHeader;

            // CASC products, for the current item
            mtblVehicleType = Lookup(ref mdaVehicleType, ref mdsVehicleType, mtblVehicleType, "VehicleType.xml");
            // With no items, Current is null: Item04A1 is not bound and the unit-of-measurement
            // table is not loaded on this call.
            UC.Item objCurrent = mbsItems.Current as UC.Item;
            if (objCurrent != null)
            {
                // The unit-of-measurement table is loaded once and then reused.
                if (mtblUnitOfMeasurement == null)
                    mtblUnitOfMeasurement = ((IBaseInterface)new UnitOfMeasurementDC()).LoadProxy().Tables[0];
                Item04A1.PermitHeader = objHeader;
                Item04A1.PermitCargo = objCargo;
                Item04A1.VehicleTypeDataTable = mtblVehicleType;
                // The CASC product links are loaded for the current item's short code each time
                // this method runs.
                Item04A1.CASCProductLinkHSDataTable = new CASCProductLinkHSDC().LoadProxyByInhouseShortCode(objCurrent.ShortCode).Tables[0];
                Item04A1.UnitOfMeasurementDataTable = mtblUnitOfMeasurement;
                Item04A1.DeclarationField = mobjDeclarationField;
                Item04A1.Bind_Controls(ref mbsItems);
            }

            // Additional CASC products
            mtblEngineCapacityCode = Lookup(ref mdaEngineCapacityCode, ref mdsEngineCapacityCode, mtblEngineCapacityCode, "EngineCapacityCode.xml");
            if (mastrEngineCapacityCode == null) mastrEngineCapacityCode = new string[] { "Code", "Description" };
            Item07A1.PermitHeader = objHeader;
            Item07A1.DeclarationField = mobjDeclarationField;
            Item07A1.EngineCapacityCodeDataTable = mtblEngineCapacityCode;
            Item07A1.EngineCapacityCodeDataString = mastrEngineCapacityCode;
            Item07A1.Bind_Controls(ref mbsItems);

            // Packing
            mtblDangerousGoodsIndicator = Lookup(ref mdaDangerousGoodsIndicator, ref mdsDangerousGoodsIndicator, mtblDangerousGoodsIndicator, "DangerousGoodsIndicator.xml");
            mtblMarkingESDNP = Lookup(ref mdaMarkingESDNP, ref mdsMarkingESDNP, mtblMarkingESDNP, "Marking.xml");
            mtblPreferentialIndicator = Lookup(ref mdaPreferentialIndicator, ref mdsPreferentialIndicator, mtblPreferentialIndicator, "PreferentialIndicator.xml");
            if (mastrDangerousGoodsIndicator == null) mastrDangerousGoodsIndicator = new string[] { "Code", "Description" };
            if (mastrMarkingESDNP == null) mastrMarkingESDNP = new string[] { "Code", "Description" };
            if (mastrPreferentialIndicator == null) mastrPreferentialIndicator = new string[] { "Code", "Description" };
            Item051.PermitHeader = objHeader;
            Item051.PermitCargo = objCargo;
            Item051.UnitOfMeasurementDataString = mastrUnitOfMeasurement;
            Item051.MarkingDataTable = mtblMarkingESDNP;
            Item051.MarkingDataString = mastrMarkingESDNP;
            Item051.DGIndicatorDataTable = mtblDangerousGoodsIndicator;
            Item051.DGIndicatorDataString = mastrDangerousGoodsIndicator;
            Item051.PreferentialIndicatorDataTable = mtblPreferentialIndicator;
            Item051.PreferentialIndicatorDataString = mastrPreferentialIndicator;
            Item051.DeclarationField = mobjDeclarationField;
            Item051.DeclarationFieldChanged = mobjDeclarationFieldChanged;
            Item051.Bind_Controls(ref mbsItems);

            // Tariff, at the GST rate of the company's configuration
            if (mastrCurrencyExchangeRate == null) mastrCurrencyExchangeRate = new string[] { "Currency_Code", "Currency_Description", "Country_Code", "Currency_Exchange_Rate" };
            // The company configuration is loaded for the header's CR number on each call.
            TradEConnectShared.Structures.structConfiguration sConfiguration = new ConfigurationDC().LoadRecord(objHeader.CRNumber);
            Item06C1.PermitHeader = objHeader;
            Item06C1.Calculator = mobjCalculator;
            Item06C1.InvoiceDataTable = mtblInvoice;
            Item06C1.InvoiceDataString = mastrInvoice;
            Item06C1.CurrencyDataString = mastrCurrencyExchangeRate;
            Item06C1.UnitOfMeasurementDataString = mastrUnitOfMeasurement;
            Item06C1.DeclarationField = mobjDeclarationField;
            Item06C1.DeclarationFieldChanged = mobjDeclarationFieldChanged;
            // The configured rate is a percentage and is passed as a fraction string: a GSTRate of
            // 9 becomes 0.09, which Conversions.ToString turns into "0.09".
            Item06C1.GSTRate = Conversions.ToString(sConfiguration.GSTRate / 100.0);
            Item06C1.Bind_Controls(ref mbsItems);
            CalnoRixCalculator1.Calculator = mobjCalculator;

            // The item tabs always reopen on their first page.
            tabItem.SelectTab(0);
        }

        /// <summary>
        /// Another item chosen: the sections that hold the current item are bound to it.
        /// </summary>
        private void mbsItems_CurrentChanged(object sender, EventArgs e)
        {
            // Returns before ItemsInitialize has given Item01B1 a header, and when the item list
            // is empty.
            if (Item01B1.PermitHeader == null || mbsItems.Current == null) return;
            // Of the item sections, only these four are rebound for the newly current item, and
            // then the list's sequence numbers are updated.
            BindingSource bsNone = null;
            Item01B1.Bind_Controls(ref bsNone);
            Item031.Bind_Controls(ref bsNone);
            Item051.Bind_Controls(ref mbsItems);
            Item06C1.Bind_Controls(ref mbsItems);
            ItemList1.UpdateSequenceNumber();
        }

        private void SummaryInitialize(ref UC.Summary objSummary, ref UC.Header objHeader, ref UC.HeaderRemarksS objHeaderRemarks, UC.Items objItems, UC.Transports objTransports, UC.Cargo objCargo)
        {
            mobjHeader = objHeader;
            if (mastrUnitOfMeasurement == null) mastrUnitOfMeasurement = new string[] { "UOM_Code", "UOM_Description" };
            // Only the TNE and KGM units are loaded, once, for the summary's weight fields.
            if (mtblUnitOfMeasurementTNEKGM == null)
                mtblUnitOfMeasurementTNEKGM = new UnitOfMeasurementDC().LoadRecords("TNE", "KGM").Tables[0];
            if (mastrUnitOfMeasurementTNEKGM == null) mastrUnitOfMeasurementTNEKGM = new string[] { "UOM_Code", "UOM_Description" };

            Summary011.PermitSummary = objSummary;
            Summary011.PermitTransports = objTransports;
            Summary011.PermitItems = objItems;
            Summary011.PermitCargo = objCargo;
            Summary011.PermitHeader = objHeader;
            Summary011.DeclarationField = mobjDeclarationField;
            Summary011.DeclarationFieldChanged = mobjDeclarationFieldChanged;
            Summary011.UnitOfMeasurementDataString = mastrUnitOfMeasurement;
            Summary011.UnitOfMeasurementDataTableTNEKGM = mtblUnitOfMeasurementTNEKGM;
            Summary011.UnitOfMeasurementDataStringTNEKGM = mastrUnitOfMeasurementTNEKGM;
            // The totals are handed over as they stand at binding time.
            Summary011.TotalNetWeightTNEInfo = mdblTotalItemNetWeightTNE;
            Summary011.TotalNetWeightKGMInfo = mdblTotalItemNetWeightKGM;
            Summary011.Bind_Controls();

            Remarks011.PermitHeader = objHeader;
            Remarks011.PermitHeaderRemarks = objHeaderRemarks;
            Remarks011.Bind_Controls();
        }

        /// <summary>
        /// The current item is complete when none of the five item tabs is marked.
        /// </summary>
        private void Check_Item_CompleteIndicator()
        {
            bool bolComplete = true;
            // Covers the first five item tab pages, so tabItem needs at least five pages. A page
            // with ImageIndex -1 shows no mark; any other index marks it and makes the item
            // incomplete. For example, tab 2 at ImageIndex 0 gives false.
            for (int intTab = 0; intTab <= 4; intTab++)
                if (tabItem.TabPages[intTab].ImageIndex != -1) bolComplete = false;
            if (mobjCurrentItem != null)
            {
                mobjCurrentItem.CompleteIndicator = bolComplete;
                // Commits the flag to the current item through the binding source.
                mbsItems.EndEdit();
            }
            // The list's indicators are refreshed even when there is no current item.
            ItemList1.Refresh_CompleteIndicator();
        }

        private void ChangeState_MenuItem(string strMenuItem, bool bolEnabled)
        {
            // Searches only the second menu level and matches the exact text, mnemonic included
            // (for example "&Save"). Every top-level item must be a ToolStripMenuItem, or the
            // loop's cast throws.
            foreach (ToolStripMenuItem menuItem in mnuTranshipmentMovement.Items)
                foreach (ToolStripItem cMenuItem in menuItem.DropDownItems)
                    if (cMenuItem.Text == strMenuItem) cMenuItem.Enabled = bolEnabled;
            // Only enables the toolbar Save button; callers disable it themselves, as
            // Bind_Controls does.
            if (bolEnabled) tsbtnSave.Enabled = true;
        }

        private void ExitToolStripMenuItem_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// True when a mandatory field of the tab page's sections is empty.
        /// </summary>
        private bool RequiredMandatory(TabPage tabpageControl)
        {
            // Reset on each call; the result is also left in the field.
            mbolRequiredMandatory = false;
            // Every control placed directly on the page must be a PaneCaption, or the loop's cast
            // throws.
            foreach (PaneCaption objPane in tabpageControl.Controls)
            {
                foreach (Control c in objPane.Controls)
                {
                    // The first empty mandatory control found ends the search with true. Inside a
                    // pane, direct children are checked, then GroupBox children (including
                    // mandatory check boxes with empty Text), then Panel children, where only
                    // combo boxes are checked.
                    if (IsEmptyMandatory(c)) return mbolRequiredMandatory = true;
                    if (c is GroupBox)
                        foreach (Control gbC in c.Controls)
                            if (IsEmptyMandatory(gbC) || (gbC is CalnoRixCheckBox && ((CalnoRixCheckBox)gbC).Mandatory && gbC.Text == ""))
                                return mbolRequiredMandatory = true;
                    if (c is Panel)
                        foreach (Control pnlC in c.Controls)
                            if (pnlC is CalnoRixComboBox && IsEmptyMandatory(pnlC)) return mbolRequiredMandatory = true;
                }
            }
            return mbolRequiredMandatory;
        }

        private static bool IsEmptyMandatory(Control c)
        {
            // Text controls count as empty only when their text is exactly "".
            if (c is CalnoRixComboBox) return ((CalnoRixComboBox)c).Mandatory && c.Text == "";
            if (c is CalnoRixMaskedTextBox) return ((CalnoRixMaskedTextBox)c).Mandatory && c.Text == "";
            if (c is CalnoRixTextBox) return ((CalnoRixTextBox)c).Mandatory && c.Text == "";
            // A numeric box is empty when Val of its text is 0, so "0", "" and "abc" all count as
            // empty.
            if (c is CalnoRixNumericTextBox) return ((CalnoRixNumericTextBox)c).Mandatory && Conversion.Val(c.Text) == 0;
            if (c is CalnoRixNullableDateTimePicker)
            {
                CalnoRixNullableDateTimePicker dtp = (CalnoRixNullableDateTimePicker)c;
                // A date counts as empty when it is null, the library's MinDate or
                // DateTime.MinValue.
                return dtp.Mandatory && (dtp.Value == null || Conversions.ToDate(dtp.Value) == CalnoRixConstant.MinDate() || Conversions.ToDate(dtp.Value) == DateTime.MinValue);
            }
            // Control types not listed here are never reported.
            return false;
        }

        /// <summary>
        /// The equipment, document and CASC overloads defer to the collection's own check and
        /// record the result in mbolRequiredMandatory.
        /// </summary>
        private bool RequiredMandatory(UC.CargoTransportEquipments objCargoTransportEquipments)
        {
            return mbolRequiredMandatory = objCargoTransportEquipments.RequiredMandatory();
        }

        private bool RequiredMandatory(UC.SupportingDocRefs objSupportingDocRefs)
        {
            return mbolRequiredMandatory = objSupportingDocRefs.RequiredMandatory();
        }

        private bool RequiredMandatory(UC.ItemCASCProducts objItemCASCProducts)
        {
            return mbolRequiredMandatory = objItemCASCProducts.RequiredMandatory();
        }

        private bool RequiredMandatory(UC.ItemCASCProductAdditionals objItemCASCProductAdditionals)
        {
            return mbolRequiredMandatory = objItemCASCProductAdditionals.RequiredMandatory();
        }
    }
}
