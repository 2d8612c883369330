/*
 * Hosts one outward declaration for editing and saving, binding each section page of a tabbed form
 * to the matching part of a shared declaration object and marking every page complete or
 * incomplete. The caller sets the record type and identity values, then calls Bind_Controls, which
 * fixes the XML lookup folder and the shared field-rule, field-change and calculator objects. It
 * then runs Check_Outward_CompleteIndicator, which initialises each section in a fixed order and
 * sets the declaration's message status. Tab-change handlers re-check the page being left, store
 * the party pages' parties back and rebind item sections for the current item. Saving re-runs the
 * full check before calling Save or Update.
 */
using System;
using System.Data;
using System.Windows.Forms;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.ApplicationServices;
using Microsoft.VisualBasic.CompilerServices;
using CalnoRix.Utilities;
using CalnoRix.Windows.Control.Base;
using CalnoRix.Windows.Control.Base.Others;
using CalnoRix.Windows.Control.QuareVel;
using QuareVel.Business.Rules;
using QuareVel.UC;

namespace QuareVel.Outward
{
	/// <summary>
	/// The Outward (OUTDEC) declaration, opened by the main window for a new job number, by the
	/// explorer to edit one and by the permit explorer for a duplicate: the caller hands in the
	/// Outward object, sets RecordType ("New" saves, "Edit" updates), CRNumber, UserID and MailboxID,
	/// and calls Bind_Controls. The sections are those of the Outward update form without its
	/// amendment page.
	/// </summary>
	public partial class frmOutwardDeclaration : Form
	{
		/// <summary>
		/// The declaration every section edits; the caller's object is used directly, so the
		/// sections change the caller's data in place.
		/// </summary>
		private QuareVel.UC.Outward mobjOutward;
		/// <summary>
		/// "New" makes a save call Save and stamps a creation date, "Edit" makes it call Update;
		/// any other value makes a save stop without storing anything.
		/// </summary>
		private string mstrRecordType;
		private string mstrCRNumber;
		private string mstrUserID;
		private string mstrMailboxID;
		/// <summary>
		/// Folder read in Bind_Controls and prefixed to each lookup file name in LoadXMLTable, so
		/// no list can load before Bind_Controls has run.
		/// </summary>
		private string mstrXMLPath;
		/// <summary>
		/// Result of the latest RequiredMandatory call, reset at the start of each call.
		/// </summary>
		private bool mbolRequiredMandatory;
		/// <summary>
		/// Set only after a successful save; FormClosing then closes without asking again.
		/// </summary>
		private bool mbolSaved;
		/// <summary>
		/// True while no browser window from ShowBrowser is open; it starts true so the first
		/// request opens one.
		/// </summary>
		private bool bolfrmBWClosed = true;

		/// <summary>
		/// One field-rule object shared by every section control; its StateChange event drives the
		/// Save menu state through State_Change.
		/// </summary>
		private DeclarationField mobjDeclarationField;
		private DeclarationFieldChanged mobjDeclarationFieldChanged;
		private Calculator mobjCalculator;
		private TradEConnectUC.Configuration mobjConfiguration;
		/// <summary>
		/// Binding source over the declaration's items; the item list and every item section share
		/// it, so moving its current row changes which item they all show.
		/// </summary>
		private BindingSource mbsItems;

		private QuareVel.UC.Header mobjHeader;
		private QuareVel.UC.Cargo mobjCargo;
		private QuareVel.UC.Transports mobjTransports;
		private QuareVel.UC.Parties mobjParties;
		private QuareVel.UC.Certificate mobjCertificate;
		/// <summary>
		/// Item whose completeness Check_Item_CompleteIndicator writes, taken from the binding
		/// source's current row.
		/// </summary>
		private QuareVel.UC.Item mobjCurrentItem;
		private QuareVel.UC.Transport mobjInTransport;
		private QuareVel.UC.Transport mobjOutTransport;
		/// <summary>
		/// Certificate whose lines were last split into the two lists below; CertificateInitialize
		/// compares against it to decide whether to merge those lists back first.
		/// </summary>
		private QuareVel.UC.Certificate mobjBoundCertificate;
		/// <summary>
		/// Certificate lines of any type other than "TRA", edited by Certificate041.
		/// </summary>
		private CertificateDetailsOthersS mobjADDCertificateDetailsOthers;
		private CertificateDetailsOthersS mobjTRACertificateDetailsOthers;

		/// <summary>
		/// Lookup tables, each loaded on first use and then reused for the life of the form.
		/// </summary>
		private DataTable mtblDeclarationType, mtblBGIndicator, mtblCPCProcedureCodeLinkHS, mtblApplicationProductType,
			mtblCertificateType, mtblCargoPackingType, mtblContainerType, mtblContainerSize, mtblTransportMode,
			mtblVesselTypeCode, mtblSupportingDocumentType, mtblLicenseLinkHS, mtblVehicleType, mtblUnitOfMeasurement,
			mtblEngineCapacityCode, mtblDangerousGoodsIndicator, mtblMarkingESDNP, mtblPreferentialIndicator,
			mtblUnitOfMeasurementTNEKGM;

		/// <summary>
		/// Column name lists handed to lookup controls; variants of one lookup list the same
		/// columns with a different first column, for example the party lists lead with short code,
		/// CR number or name.
		/// </summary>
		private static readonly string[] mastrCodeDescription = new string[] { "Code", "Description" };
		private static readonly string[] mastrPartyTraderShortCode = new string[] { "Inhouse_Short_Code", "Company_CR_Number", "Company_Name_1" };
		private static readonly string[] mastrPartyTraderCRNumber = new string[] { "Company_CR_Number", "Inhouse_Short_Code", "Company_Name_1" };
		private static readonly string[] mastrPartyTraderName1 = new string[] { "Company_Name_1", "Inhouse_Short_Code", "Company_CR_Number" };
		private static readonly string[] mastrSingaporePlaceShortCode = new string[] { "Inhouse_Short_Code", "Place_Code", "Place_Description", "Place_Name_Address_1" };
		private static readonly string[] mastrSingaporePlaceCode = new string[] { "Place_Code", "Place_Description", "Place_Name_Address_1" };
		private static readonly string[] mastrSingaporePlaceDescription = new string[] { "Place_Description", "Place_Code", "Place_Name_Address_1" };
		private static readonly string[] mastrInternationalPortCode = new string[] { "Port_Code", "Port_Name" };
		private static readonly string[] mastrInternationalPortName = new string[] { "Port_Name", "Port_Code" };
		private static readonly string[] mastrCountry = new string[] { "Country_Code", "Country_Name" };
		private static readonly string[] mastrCountryName = new string[] { "Country_Name", "Country_Code" };
		private static readonly string[] mastrCurrency = new string[] { "Currency_Code", "Currency_Description", "Country_Code", "Currency_Exchange_Rate" };
		private static readonly string[] mastrHSShortCode = new string[] { "Inhouse_Short_Code", "HS_Code", "Description_1", "Controlled_Indicator" };
		private static readonly string[] mastrHSCode = new string[] { "HS_Code", "Inhouse_Short_Code", "Description_1", "Controlled_Indicator" };
		private static readonly string[] mastrUnitOfMeasurement = new string[] { "UOM_Code", "UOM_Description" };
		private static readonly string[] mastrTextileCategoryCode = new string[] { "Category_Code", "Country", "Desc_1" };

		/// <summary>
		/// Index of the page selected before the latest change on each tab control;
		/// SelectedIndexChanged fires after the change, so these locate the page being left.
		/// </summary>
		private int mintMainTab;
		private int mintTransportTab;
		private int mintPartyTab;
		private int mintItemTab;

		/// <summary>
		/// The object is taken by reference, but only its current value is kept in the field.
		/// </summary>
		public frmOutwardDeclaration(ref QuareVel.UC.Outward objOutward)
		{
			this.InitializeComponent();
			this.mobjOutward = objOutward;
			// The binding source is created before any data exists, so CurrentChanged can fire
			// during the first binding; mbsItems_CurrentChanged guards against that.
			this.mbsItems = new BindingSource();
			this.mbsItems.CurrentChanged += new EventHandler(this.mbsItems_CurrentChanged);
			this.FormClosing += new FormClosingEventHandler(this.frmOutwardDeclaration_FormClosing);
			this.tabOutward.SelectedIndexChanged += new EventHandler(this.tabOutward_SelectedIndexChanged);
			this.tabTransport.SelectedIndexChanged += new EventHandler(this.tabTransport_SelectedIndexChanged);
			this.tabParty.SelectedIndexChanged += new EventHandler(this.tabParty_SelectedIndexChanged);
			this.tabItem.SelectedIndexChanged += new EventHandler(this.tabItem_SelectedIndexChanged);
			this.tsbtnSave.Click += new EventHandler(this.tsbtnSave_Click);
			this.SaveToolStripMenuItem.Click += new EventHandler(this.tsbtnSave_Click);
			this.tsbtnExit.Click += new EventHandler(this.ExitToolStripMenuItem_Click);
			this.ExitToolStripMenuItem.Click += new EventHandler(this.ExitToolStripMenuItem_Click);
			// Opens a fixed online HS code search page in a single browser window, through
			// ShowBrowser.
			this.HSCodeOnlineSearchToolStripMenuItem.Click += (s, e) => this.ShowBrowser("https://www.tradexchange.gov.sg/tradexchange/default.portal?_nfpb=true&_nfls=false&_pageLabel=main_tn&_action=searchHSCA");
			// The toolbar button reuses the menu item's handler by performing a click on it.
			this.tspHSCode.Click += (s, e) => this.HSCodeOnlineSearchToolStripMenuItem.PerformClick();
		}

		public string RecordType
		{
			set { this.mstrRecordType = value; }
		}

		public string CRNumber
		{
			set { this.mstrCRNumber = value; }
		}

		public string UserID
		{
			set { this.mstrUserID = value; }
		}

		public string MailboxID
		{
			set { this.mstrMailboxID = value; }
		}

		/// <summary>
		/// Binds every page to the declaration and marks each page's completeness.
		/// </summary>
		public void Bind_Controls()
		{
			this.tsStatusCRNumber.Text = this.mstrCRNumber;
			this.tsStatusUserID.Text = this.mstrUserID;
			this.tsStatusMailboxID.Text = this.mstrMailboxID;
			// Shows the time at which the form was bound, not a live clock.
			this.tsStatusDateFormat.Text = DateTime.Now.ToString();
			// Must run before Check_Outward_CompleteIndicator, because every LoadXMLTable call
			// joins this folder with a file name.
			this.mstrXMLPath = CalnoRixRegReader.getXMLDirectory();

			this.mobjDeclarationField = new DeclarationField();
			// Subscribed before any section gets this object, so state changes raised while the
			// sections bind already reach the Save menu.
			this.mobjDeclarationField.StateChange += this.State_Change;
			this.mobjDeclarationFieldChanged = new DeclarationFieldChanged();
			this.mobjCalculator = new Calculator();

			if (this.mstrRecordType == "New")
			{
				// Only new records get a creation time; an edited record keeps its stored one.
				this.mobjOutward.TradeNetMessage.DateCreated = DateTime.Now;
			}
			// A blank or all-space declarant falls back to the mailbox ID, so the header page does
			// not start empty for it.
			if (Strings.Len(this.mobjOutward.Header.DeclarantID.Trim()) == 0)
			{
				this.mobjOutward.Header.DeclarantID = this.mstrMailboxID;
			}

			// Binds all pages, marks their completeness and sets the message status; the first
			// page is then shown.
			this.Check_Outward_CompleteIndicator();
			this.tabOutward.SelectTab(0);
		}

		#region " Lists "

		/// <summary>
		/// Returns the cached table when it is already loaded; otherwise reads the XML file in the
		/// lookup folder and returns its first table. Callers store the result back in the same
		/// field, so each file is read once per form.
		/// </summary>
		private DataTable LoadXMLTable(DataTable tblLoaded, string strFileName)
		{
			if (tblLoaded != null) return tblLoaded;
			CalnoRixDataAccess objDataAccess = new CalnoRixDataAccess();
			// Plain concatenation, so the folder value must already end with its separator.
			objDataAccess.XMLFileName = this.mstrXMLPath + strFileName;
			return objDataAccess.GetData().Tables[0];
		}

		#endregion

		#region " Sections "

		/// <summary>
		/// Binds the three header sections to the same header; it also records the header in
		/// mobjHeader, which the item sections read.
		/// </summary>
		private void HeaderInitialize(QuareVel.UC.Header objHeader, QuareVel.UC.Cargo objCargo, QuareVel.UC.Items objItems, HeaderCustomsProcedureCodes objHeaderCustomsProcedureCodes)
		{
			this.mobjHeader = objHeader;
			this.mtblDeclarationType = this.LoadXMLTable(this.mtblDeclarationType, "OUTDeclarationType.xml");
			this.mtblBGIndicator = this.LoadXMLTable(this.mtblBGIndicator, "BankerGuaranteeIndicator.xml");
			// The procedure code table comes from a data call, not an XML file, and is cached here
			// the same way.
			if (this.mtblCPCProcedureCodeLinkHS == null)
			{
				this.mtblCPCProcedureCodeLinkHS = new TradEConnectDC.CustomsProcedureCodeLinkHSDC().LoadCustomsProcedureCode().Tables[0];
			}

			// Header011 gets the cargo and items as well as the header, so its rules can reach
			// those parts.
			this.Header011.PermitHeader = objHeader;
			this.Header011.PermitCargo = objCargo;
			this.Header011.PermitItems = objItems;
			this.Header011.DeclarationTypeCodeDataTable = this.mtblDeclarationType;
			this.Header011.DeclarationTypeCodeDataString = mastrCodeDescription;
			this.Header011.DeclarationField = this.mobjDeclarationField;
			this.Header011.Bind_Controls();

			this.Header021.PermitHeader = objHeader;
			this.Header021.BankerGuaranteeIndicatorDataTable = this.mtblBGIndicator;
			this.Header021.BankerGuaranteeIndicatorDataString = mastrCodeDescription;
			// Column names for the previous-permit lookup, built here instead of in a shared
			// static list.
			this.Header021.PreviousPermitNumberDataString = new string[] { "Permit_Number", "Job_Number" };
			this.Header021.DeclarationField = this.mobjDeclarationField;
			this.Header021.Bind_Controls();

			this.Header031.PermitHeader = objHeader;
			this.Header031.PermitCustomsProcedureCodes = objHeaderCustomsProcedureCodes;
			this.Header031.CustomsProcedureCodeLinkHSDataTable = this.mtblCPCProcedureCodeLinkHS;
			this.Header031.DeclarationField = this.mobjDeclarationField;
			this.Header031.Bind_Controls();
		}

		/// <summary>
		/// Certificate041 edits the additional ("ADD") lines and Certificate051 the transport ("TRA")
		/// lines, each as a list of its own; both are put back into the certificate before it is
		/// bound again, so a save stores what the two grids hold.
		/// </summary>
		private void CertificateInitialize(QuareVel.UC.Certificate objCertificate, QuareVel.UC.Header objHeader)
		{
			// Only when this same certificate object was split on an earlier call are the two
			// edited lists merged back, additional lines first and transport lines after. For
			// lines [TRA, ADD, TRA] the rebuilt list is [ADD, TRA, TRA]. A different object keeps
			// its own lines.
			if (object.ReferenceEquals(objCertificate, this.mobjBoundCertificate))
			{
				objCertificate.CertificateDetailsOthers = new CertificateDetailsOthersS();
				objCertificate.CertificateDetailsOthers.AddRange(this.mobjADDCertificateDetailsOthers);
				objCertificate.CertificateDetailsOthers.AddRange(this.mobjTRACertificateDetailsOthers);
			}
			// A certificate with no job number takes the header's job number, CR number and user
			// ID.
			if (Strings.Len(objCertificate.JobNumber.Trim()) == 0)
			{
				objCertificate.JobNumber = objHeader.JobNumber;
				objCertificate.CRNumber = objHeader.CRNumber;
				objCertificate.UserID = objHeader.UserID;
			}
			// Fresh lists on every call, so Certificate041 and Certificate051 always edit the
			// lists taken from the certificate now being bound.
			this.mobjADDCertificateDetailsOthers = new CertificateDetailsOthersS();
			this.mobjTRACertificateDetailsOthers = new CertificateDetailsOthersS();
			foreach (CertificateDetailsOthers objOthers in objCertificate.CertificateDetailsOthers)
			{
				// Only "TRA" goes to the transport list; every other type, blank included, goes to
				// the additional list.
				if (objOthers.DetailsType == "TRA") this.mobjTRACertificateDetailsOthers.Add(objOthers);
				else this.mobjADDCertificateDetailsOthers.Add(objOthers);
			}
			// Remembered so the next call can merge the grids' lists back before splitting again.
			this.mobjBoundCertificate = objCertificate;

			this.mtblApplicationProductType = this.LoadXMLTable(this.mtblApplicationProductType, "ApplicationProductType.xml");
			this.mtblCertificateType = this.LoadXMLTable(this.mtblCertificateType, "CertificateType.xml");

			this.Certificate011.PermitHeader = objHeader;
			this.Certificate011.PermitCertificate = objCertificate;
			this.Certificate011.ApplicationProductTypeDataTable = this.mtblApplicationProductType;
			this.Certificate011.ApplicationProductTypeDataString = mastrCodeDescription;
			// The donor-country lookup reuses the country column list.
			this.Certificate011.GSPDonorCountryDataString = mastrCountry;
			this.Certificate011.DeclarationField = this.mobjDeclarationField;
			this.Certificate011.Bind_Controls();

			this.Certificate021.PermitHeader = objHeader;
			this.Certificate021.PermitCertificate = objCertificate;
			this.Certificate021.CertificateTypeDataTable = this.mtblCertificateType;
			this.Certificate021.CertificateTypeDataString = mastrCodeDescription;
			this.Certificate021.DeclarationField = this.mobjDeclarationField;
			this.Certificate021.Bind_Controls();

			this.Certificate031.PermitHeader = objHeader;
			this.Certificate031.PermitCertificate = objCertificate;
			this.Certificate031.CurrencyCodeDataString = mastrCurrency;
			this.Certificate031.DeclarationField = this.mobjDeclarationField;
			this.Certificate031.Bind_Controls();

			this.Certificate041.PermitHeader = objHeader;
			this.Certificate041.PermitCertificateDetailsOthers = this.mobjADDCertificateDetailsOthers;
			this.Certificate041.DeclarationField = this.mobjDeclarationField;
			this.Certificate041.Bind_Controls();

			this.Certificate051.PermitHeader = objHeader;
			this.Certificate051.PermitCertificateDetailsOthers = this.mobjTRACertificateDetailsOthers;
			this.Certificate051.DeclarationField = this.mobjDeclarationField;
			this.Certificate051.Bind_Controls();
		}

		private void CargoInitialize(QuareVel.UC.Cargo objCargo, CargoTransportEquipments objCargoTransportEquipments, QuareVel.UC.Header objHeader, QuareVel.UC.Items objItems)
		{
			// A cargo with no CR number takes its keys from the header before binding.
			if (Strings.Len(objCargo.CRNumber.Trim()) == 0)
			{
				objCargo.CRNumber = objHeader.CRNumber;
				objCargo.JobNumber = objHeader.JobNumber;
				objCargo.UserID = objHeader.UserID;
			}
			this.mtblCargoPackingType = this.LoadXMLTable(this.mtblCargoPackingType, "CargoPackingType.xml");
			this.mtblContainerType = this.LoadXMLTable(this.mtblContainerType, "ContainerType.xml");
			this.mtblContainerSize = this.LoadXMLTable(this.mtblContainerSize, "ContainerSize.xml");

			this.Cargo011.PermitHeader = objHeader;
			this.Cargo011.PermitCargo = objCargo;
			this.Cargo011.PermitItems = objItems;
			// Cargo011 reads the declaration's transports directly, not a transport bound by this
			// form.
			this.Cargo011.PermitTransports = this.mobjOutward.Transports;
			this.Cargo011.CargoPackingTypeDataTable = this.mtblCargoPackingType;
			this.Cargo011.CargoPackingTypeDataString = mastrCodeDescription;
			this.Cargo011.SingaporePlaceShortCodeDataString = mastrSingaporePlaceShortCode;
			this.Cargo011.SingaporePlaceCodeDataString = mastrSingaporePlaceCode;
			this.Cargo011.SingaporePlaceDescriptionDataString = mastrSingaporePlaceDescription;
			this.Cargo011.DeclarationField = this.mobjDeclarationField;
			this.Cargo011.Bind_Controls();

			// Container1 edits the transport equipment; its completeness is judged separately
			// through CargoTransportEquipments.RequiredMandatory in the page checks.
			this.Container1.PermitHeader = objHeader;
			this.Container1.PermitCargo = objCargo;
			this.Container1.PermitContainers = objCargoTransportEquipments;
			this.Container1.ContainerTypeDataTable = this.mtblContainerType;
			this.Container1.ContainerSizeDataTable = this.mtblContainerSize;
			this.Container1.DeclarationField = this.mobjDeclarationField;
			this.Container1.Bind_Controls();
		}

		/// <summary>
		/// The transport of one direction ("IN" sequence 1, "OU" sequence 2) as the sections edit it:
		/// a new one when the declaration has none, put into the declaration's transports.
		/// </summary>
		private QuareVel.UC.Transport BoundTransport(QuareVel.UC.Transports objTransports, QuareVel.UC.Header objHeader, string strDirection, int intSequenceNumber)
		{
			// Key from the header values and the direction, for example job "J1", CR "C1", user
			// "U1" and "IN" give "J1C1U1IN".
			string strKey = objHeader.JobNumber + objHeader.CRNumber + objHeader.UserID + strDirection;
			QuareVel.UC.Transport objTransport = objTransports.GetItem(strKey);
			// The object GetItem returned is only filled in when its job number is blank; an
			// existing transport keeps its values and sequence number.
			if (Strings.Len(objTransport.JobNumber.Trim()) == 0)
			{
				objTransport.JobNumber = objHeader.JobNumber;
				objTransport.CRNumber = objHeader.CRNumber;
				objTransport.UserID = objHeader.UserID;
				objTransport.Direction = strDirection;
				objTransport.SequenceNumber = intSequenceNumber;
			}
			// Removing and adding again leaves the collection holding exactly the object returned
			// here, so the sections and the declaration share one instance.
			objTransports.RemoveItem(strKey);
			objTransports.Add(objTransport);
			return objTransport;
		}

		private void TransportInitialize(QuareVel.UC.Transports objTransports, QuareVel.UC.Header objHeader, QuareVel.UC.Parties objParties, QuareVel.UC.Cargo objCargo, QuareVel.UC.Items objItems)
		{
			// Binds the three inward transport sections to the "IN" transport, sequence 1.
			this.mtblTransportMode = this.LoadXMLTable(this.mtblTransportMode, "TransportMode.xml");
			this.mobjInTransport = this.BoundTransport(objTransports, objHeader, "IN", 1);

			this.InTransport011.PermitHeader = objHeader;
			this.InTransport011.PermitParties = objParties;
			this.InTransport011.PermitCargo = objCargo;
			this.InTransport011.PermitTransport = this.mobjInTransport;
			this.InTransport011.TransportModeCodeDataTable = this.mtblTransportMode;
			this.InTransport011.TransportModeCodeDataString = mastrCodeDescription;
			this.InTransport011.PortOfLoadingCodeDataString = mastrInternationalPortCode;
			this.InTransport011.PortOfLoadingNameDataString = mastrInternationalPortName;
			this.InTransport011.DeclarationField = this.mobjDeclarationField;
			this.InTransport011.Bind_Controls();

			this.InTransport01A1.PermitHeader = objHeader;
			this.InTransport01A1.PermitCargo = objCargo;
			this.InTransport01A1.PermitTransport = this.mobjInTransport;
			this.InTransport01A1.DeclarationField = this.mobjDeclarationField;
			this.InTransport01A1.Bind_Controls();

			this.InTransport021.PermitHeader = objHeader;
			this.InTransport021.PermitCargo = objCargo;
			this.InTransport021.PermitTransport = this.mobjInTransport;
			this.InTransport021.DeclarationField = this.mobjDeclarationField;
			this.InTransport021.Bind_Controls();
		}

		/// <summary>
		/// Binds the five outward transport sections to the "OU" transport, sequence 2; the
		/// transport mode table is shared with the inward sections and loads only once.
		/// </summary>
		private void OutwardTransportInitialize(QuareVel.UC.Transports objTransports, QuareVel.UC.Header objHeader, QuareVel.UC.Parties objParties, QuareVel.UC.Cargo objCargo, QuareVel.UC.Items objItems)
		{
			this.mtblTransportMode = this.LoadXMLTable(this.mtblTransportMode, "TransportMode.xml");
			this.mtblVesselTypeCode = this.LoadXMLTable(this.mtblVesselTypeCode, "VesselType.xml");
			this.mobjOutTransport = this.BoundTransport(objTransports, objHeader, "OU", 2);

			this.OutTransport011.PermitHeader = objHeader;
			this.OutTransport011.PermitCargo = objCargo;
			this.OutTransport011.PermitParties = objParties;
			this.OutTransport011.PermitItems = objItems;
			this.OutTransport011.PermitTransport = this.mobjOutTransport;
			this.OutTransport011.TransportModeCodeDataTable = this.mtblTransportMode;
			this.OutTransport011.TransportModeCodeDataString = mastrCodeDescription;
			this.OutTransport011.PortOfDischargeCodeDataString = mastrInternationalPortCode;
			this.OutTransport011.PortOfDischargeNameDataString = mastrInternationalPortName;
			this.OutTransport011.DeclarationField = this.mobjDeclarationField;
			this.OutTransport011.Bind_Controls();

			this.OutTransport01B1.PermitHeader = objHeader;
			this.OutTransport01B1.PermitTransport = this.mobjOutTransport;
			this.OutTransport01B1.DeclarationField = this.mobjDeclarationField;
			this.OutTransport01B1.Bind_Controls();

			this.OutTransport041.PermitHeader = objHeader;
			this.OutTransport041.PermitItems = objItems;
			this.OutTransport041.PermitTransport = this.mobjOutTransport;
			this.OutTransport041.PortCodeDataString = mastrInternationalPortCode;
			this.OutTransport041.NextPortNameDataString = mastrInternationalPortName;
			this.OutTransport041.FinalPortNameDataString = mastrInternationalPortName;
			this.OutTransport041.CountryCodeDataString = mastrCountry;
			this.OutTransport041.CountryNameDataString = mastrCountryName;
			this.OutTransport041.DeclarationField = this.mobjDeclarationField;
			this.OutTransport041.Bind_Controls();

			this.OutTransport021.PermitHeader = objHeader;
			this.OutTransport021.PermitCargo = objCargo;
			this.OutTransport021.PermitTransport = this.mobjOutTransport;
			this.OutTransport021.VesselTypeCodeDataTable = this.mtblVesselTypeCode;
			// Vessel type columns are built here, not taken from a shared list.
			this.OutTransport021.VesselTypeCodeDataString = new string[] { "Vessel_Type_Code", "Vessel_Type_Description" };
			this.OutTransport021.DeclarationField = this.mobjDeclarationField;
			this.OutTransport021.Bind_Controls();

			this.OutTransport031.PermitHeader = objHeader;
			this.OutTransport031.PermitItems = objItems;
			this.OutTransport031.PermitTransport = this.mobjOutTransport;
			this.OutTransport031.CountryCodeDataString = mastrCountry;
			this.OutTransport031.CountryNameDataString = mastrCountryName;
			this.OutTransport031.DeclarationField = this.mobjDeclarationField;
			this.OutTransport031.Bind_Controls();
		}

		private void PartyInitialize(QuareVel.UC.Parties objParties, QuareVel.UC.Header objHeader, QuareVel.UC.Transports objTransports, QuareVel.UC.Cargo objCargo, QuareVel.UC.Certificate objCertificate)
		{
			// The configuration is loaded once for the CR number shown in the status bar;
			// Bind_Controls puts that number there first.
			if (this.mobjConfiguration == null)
			{
				this.mobjConfiguration = new TradEConnectUC.Configuration(this.tsStatusCRNumber.Text);
				this.mobjConfiguration.LoadRecord();
			}
			this.Party011.DeclarationField = this.mobjDeclarationField;
			this.Party011.PermitHeader = objHeader;
			this.Party011.Configuration = this.mobjConfiguration;
			this.Party011.PermitParties = objParties;
			this.Party011.PartyShortCodeDataString = mastrPartyTraderShortCode;
			this.Party011.PartyCRNumberDataString = mastrPartyTraderCRNumber;
			this.Party011.PartyNameDataString = mastrPartyTraderName1;
			// The user ID is read from the status bar, set from UserID in Bind_Controls.
			this.Party011.UserID = this.tsStatusUserID.Text;
			this.Party011.Check_State_Fields();
			// Each party page runs its own checks, takes its parties from the collection and then
			// binds; Party061 binds without a field-rule object or a state check.
			this.Party011.GetParty(objParties);
			this.Party011.Bind_Controls();

			this.Party03A1.DeclarationField = this.mobjDeclarationField;
			this.Party03A1.PermitHeader = objHeader;
			this.Party03A1.PermitCargo = objCargo;
			this.Party03A1.PermitParties = objParties;
			this.Party03A1.PermitTransports = objTransports;
			this.Party03A1.PartyShortCodeDataString = mastrPartyTraderShortCode;
			this.Party03A1.PartyCRNumberDataString = mastrPartyTraderCRNumber;
			this.Party03A1.PartyNameDataString = mastrPartyTraderName1;
			this.Party03A1.Check_State_Fields();
			this.Party03A1.GetParty(objParties);
			this.Party03A1.Bind_Controls();

			this.Party061.PermitHeader = objHeader;
			this.Party061.PermitParties = objParties;
			this.Party061.PartyShortCodeDataString = mastrPartyTraderShortCode;
			this.Party061.PartyCRNumberDataString = mastrPartyTraderCRNumber;
			this.Party061.PartyNameDataString = mastrPartyTraderName1;
			this.Party061.GetParty(objParties);
			this.Party061.Bind_Controls();

			this.Party02C1.DeclarationField = this.mobjDeclarationField;
			this.Party02C1.PermitHeader = objHeader;
			this.Party02C1.PermitParties = objParties;
			this.Party02C1.PermitCargo = objCargo;
			this.Party02C1.PermitTransports = objTransports;
			this.Party02C1.PartyShortCodeDataString = mastrPartyTraderShortCode;
			this.Party02C1.PartyCRNumberDataString = mastrPartyTraderCRNumber;
			this.Party02C1.PartyNameDataString = mastrPartyTraderName1;
			this.Party02C1.Check_State_Fields();
			this.Party02C1.GetParty(objParties);
			this.Party02C1.Bind_Controls();

			this.Party041.DeclarationField = this.mobjDeclarationField;
			this.Party041.PermitHeader = objHeader;
			this.Party041.PermitParties = objParties;
			this.Party041.PermitCertificate = objCertificate;
			this.Party041.PartyShortCodeDataString = mastrPartyTraderShortCode;
			this.Party041.PartyCRNumberDataString = mastrPartyTraderCRNumber;
			this.Party041.PartyNameDataString = mastrPartyTraderName1;
			this.Party041.Check_State_Fields();
			this.Party041.GetParty(objParties);
			this.Party041.Bind_Controls();
		}

		/// <summary>
		/// Puts the parties that the five party pages hold back into the declaration, each under
		/// its type code.
		/// </summary>
		private void StoreParties()
		{
			// Ten type codes are removed and the ten parties held by the pages are added back; a
			// page that returns null for a party leaves that type absent. Keys join job number, CR
			// number, user ID and type, as "J1C1U1DT".
			QuareVel.UC.Parties objParties = this.mobjOutward.Parties;
			string strKey = this.mobjOutward.Header.JobNumber + this.mobjOutward.Header.CRNumber + this.mobjOutward.Header.UserID;
			foreach (string strType in new string[] { "DT", "AE", "CG", "IM", "FW", "CA", "EX", "CN", "UC", "MF" })
			{
				objParties.RemoveItem(strKey + strType);
			}
			foreach (QuareVel.UC.Party objParty in new QuareVel.UC.Party[] {
				this.Party011.PermitPartyDeclarant, this.Party011.PermitPartyDeclaring,
				this.Party03A1.PermitPartyInCarrier, this.Party03A1.PermitPartyImporter,
				this.Party061.PermitPartyFreightForwarder,
				this.Party02C1.PermitPartyOutCarrier, this.Party02C1.PermitPartyExporter, this.Party02C1.PermitPartyConsignee, this.Party02C1.PermitPartyUltimateConsignee,
				this.Party041.PermitPartyManufacturer })
			{
				// Null parties are skipped, so an empty slot removes that party from the
				// declaration.
				if (objParty != null) objParties.Add(objParty);
			}
		}

		private void DocumentsInitialize(QuareVel.UC.Header objHeader, Licences objLicences, SupportingDocRefs objSupportingDocRefs)
		{
			this.mtblSupportingDocumentType = this.LoadXMLTable(this.mtblSupportingDocumentType, "SupportingDocumentType.xml");
			if (this.mtblLicenseLinkHS == null)
			{
				// The licence table comes from a data call and is cached on first use.
				this.mtblLicenseLinkHS = new TradEConnectDC.LicenseLinkHSDC().LoadLicenseCode().Tables[0];
			}
			this.Document011.PermitHeader = objHeader;
			this.Document011.LicenseLinkHSDataTable = this.mtblLicenseLinkHS;
			this.Document011.PermitLicences = objLicences;
			this.Document011.PermitSupportDocRefs = objSupportingDocRefs;
			this.Document011.DocumentTypeDataTable = this.mtblSupportingDocumentType;
			this.Document011.Bind_Controls();
		}

		private void ItemsInitialize(QuareVel.UC.Items objItems, QuareVel.UC.Header objHeader, QuareVel.UC.Cargo objCargo, QuareVel.UC.Transports objTransports, QuareVel.UC.Parties objParties, QuareVel.UC.Certificate objCertificate)
		{
			// The header, cargo, transports, parties and certificate are kept in fields because
			// DoItemTab later binds sections without these arguments.
			this.mobjHeader = objHeader;
			this.mobjCargo = objCargo;
			this.mobjTransports = objTransports;
			this.mobjParties = objParties;
			this.mobjCertificate = objCertificate;

			// Setting the data source and MoveFirst can raise CurrentChanged; on the first binding
			// it does nothing because Item01B1 has no header yet.
			this.mbsItems.DataSource = objItems;
			this.ItemList1.PermitBindingSourceItems = this.mbsItems;
			this.ItemList1.DeclarationField = this.mobjDeclarationField;
			this.ItemList1.PermitHeader = objHeader;
			this.ItemList1.PermitCargo = objCargo;
			this.ItemList1.Bind_Controls();
			this.mbsItems.MoveFirst();

			// Every item section shares the same binding source, so all follow the item the list
			// selects.
			this.Item01B1.ItemsBindingSource = this.mbsItems;
			this.Item031.ItemsBindingSource = this.mbsItems;
			this.Item04A1.ItemsBindingSource = this.mbsItems;
			this.Item051.ItemsBindingSource = this.mbsItems;
			this.Item06C1.ItemsBindingSource = this.mbsItems;
			this.Item071.ItemsBindingSource = this.mbsItems;
			this.Item101.ItemsBindingSource = this.mbsItems;
			this.Item111.ItemsBindingSource = this.mbsItems;
			this.Item121.ItemsBindingSource = this.mbsItems;

			// The other item tabs bind to the current item, so only once there is one.
			int intTabs = objItems.Count == 0 ? 1 : this.tabItem.TabPages.Count;
			for (int intTab = 0; intTab < intTabs; intTab++)
			{
				this.DoItemTab(intTab);
			}
			this.tabItem.SelectTab(0);
		}

		/// <summary>
		/// Binds the sections of one item tab for the current item, loading that tab's lookup
		/// tables as needed.
		/// </summary>
		private void DoItemTab(int intItemTab)
		{
			switch (intItemTab)
			{
				case 0:
					this.Item01B1.HSShortCodeDataString = mastrHSShortCode;
					this.Item01B1.HSCodeDataString = mastrHSCode;
					this.Item01B1.CountryDataString = mastrCountry;
					this.Item01B1.PermitHeader = this.mobjHeader;
					this.Item01B1.PermitCargo = this.mobjCargo;
					this.Item01B1.DeclarationField = this.mobjDeclarationField;
					// Tab 0 sections are handed a null binding source by reference, unlike the
					// other tabs.
					BindingSource bsNone = null;
					this.Item01B1.Bind_Controls(ref bsNone);
					this.Item031.PermitHeader = this.mobjHeader;
					this.Item031.PermitTransports = this.mobjTransports;
					this.Item031.DeclarationField = this.mobjDeclarationField;
					this.Item031.Bind_Controls(ref bsNone);
					break;
				case 1:
					this.mtblVehicleType = this.LoadXMLTable(this.mtblVehicleType, "VehicleType.xml");
					// With no current item the product lookup uses an empty short code.
					QuareVel.UC.Item objItem = this.mbsItems.Current as QuareVel.UC.Item;
					this.Item04A1.PermitHeader = this.mobjHeader;
					this.Item04A1.PermitCargo = this.mobjCargo;
					this.Item04A1.VehicleTypeDataTable = this.mtblVehicleType;
					// Loaded again on each call, because it depends on the current item's short
					// code.
					this.Item04A1.CASCProductLinkHSDataTable = new TradEConnectDC.CASCProductLinkHSDC().LoadProxyByInhouseShortCode1(objItem == null ? "" : objItem.ShortCode).Tables[0];
					if (this.mtblUnitOfMeasurement == null) this.mtblUnitOfMeasurement = new TradEConnectDC.UnitOfMeasurementDC().LoadProxy().Tables[0];
					this.Item04A1.UnitOfMeasurementDataTable = this.mtblUnitOfMeasurement;
					this.Item04A1.DeclarationField = this.mobjDeclarationField;
					this.Item04A1.Bind_Controls(ref this.mbsItems);
					break;
				case 2:
					this.mtblEngineCapacityCode = this.LoadXMLTable(this.mtblEngineCapacityCode, "EngineCapacityCode.xml");
					this.Item071.PermitHeader = this.mobjHeader;
					this.Item071.DeclarationField = this.mobjDeclarationField;
					this.Item071.EngineCapacityCodeDataTable = this.mtblEngineCapacityCode;
					this.Item071.EngineCapacityCodeDataString = mastrCodeDescription;
					this.Item071.Bind_Controls(ref this.mbsItems);
					break;
				case 3:
					this.mtblDangerousGoodsIndicator = this.LoadXMLTable(this.mtblDangerousGoodsIndicator, "DangerousGoodsIndicator.xml");
					this.mtblMarkingESDNP = this.LoadXMLTable(this.mtblMarkingESDNP, "Marking.xml");
					this.mtblPreferentialIndicator = this.LoadXMLTable(this.mtblPreferentialIndicator, "PreferentialIndicator.xml");
					this.Item051.PermitHeader = this.mobjHeader;
					this.Item051.PermitCargo = this.mobjCargo;
					this.Item051.UnitOfMeasurementDataString = mastrUnitOfMeasurement;
					this.Item051.MarkingDataTable = this.mtblMarkingESDNP;
					this.Item051.MarkingDataString = mastrCodeDescription;
					this.Item051.DGIndicatorDataTable = this.mtblDangerousGoodsIndicator;
					this.Item051.DGIndicatorDataString = mastrCodeDescription;
					this.Item051.PreferentialIndicatorDataTable = this.mtblPreferentialIndicator;
					this.Item051.PreferentialIndicatorDataString = mastrCodeDescription;
					this.Item051.DeclarationField = this.mobjDeclarationField;
					this.Item051.DeclarationFieldChanged = this.mobjDeclarationFieldChanged;
					this.Item051.Bind_Controls(ref this.mbsItems);
					break;
				case 4:
					this.Item06C1.PermitHeader = this.mobjHeader;
					this.Item06C1.PermitCargo = this.mobjCargo;
					this.Item06C1.Calculator = this.mobjCalculator;
					this.Item06C1.DeclarationField = this.mobjDeclarationField;
					this.Item06C1.DeclarationFieldChanged = this.mobjDeclarationFieldChanged;
					this.Item06C1.Bind_Controls(ref this.mbsItems);
					// The calculator control is given the header's message type and the same
					// Calculator object used by Item06C1.
					this.CalnoRixCalculator1.PermitHeaderMessageType = this.mobjHeader.MessageType;
					this.CalnoRixCalculator1.Calculator = this.mobjCalculator;
					break;
				case 5:
					this.Item101.PermitHeader = this.mobjHeader;
					this.Item101.PermitCertificate = this.mobjCertificate;
					this.Item101.UnitOfMeasurementDataString = mastrUnitOfMeasurement;
					this.Item101.DeclarationField = this.mobjDeclarationField;
					this.Item101.Bind_Controls(ref this.mbsItems);
					this.Item111.PermitHeader = this.mobjHeader;
					this.Item111.DeclarationField = this.mobjDeclarationField;
					this.Item111.Bind_Controls(ref this.mbsItems);
					this.Item121.PermitHeader = this.mobjHeader;
					this.Item121.PermitCertificate = this.mobjCertificate;
					this.Item121.HSCodeDataString = mastrHSCode;
					this.Item121.TextileCategoryCodeDataString = mastrTextileCategoryCode;
					this.Item121.UnitOfMeasurementDataString = mastrUnitOfMeasurement;
					this.Item121.DeclarationField = this.mobjDeclarationField;
					this.Item121.Bind_Controls(ref this.mbsItems);
					break;
			}
		}

		private void SummaryInitialize(QuareVel.UC.Summary objSummary, QuareVel.UC.Header objHeader, HeaderRemarksS objHeaderRemarks, QuareVel.UC.Items objItems, QuareVel.UC.Transports objTransports, QuareVel.UC.Cargo objCargo)
		{
			if (this.mtblUnitOfMeasurementTNEKGM == null)
			{
				// Only units "TNE" and "KGM" are loaded into this table, and only once.
				this.mtblUnitOfMeasurementTNEKGM = new TradEConnectDC.UnitOfMeasurementDC().LoadRecords("TNE", "KGM").Tables[0];
			}
			// The summary is bound to the items, transports and cargo as well as its own data, and
			// gets the field-change object the item sections also use.
			this.Summary011.PermitSummary = objSummary;
			this.Summary011.PermitTransports = objTransports;
			this.Summary011.PermitItems = objItems;
			this.Summary011.PermitCargo = objCargo;
			this.Summary011.PermitHeader = objHeader;
			this.Summary011.DeclarationField = this.mobjDeclarationField;
			this.Summary011.DeclarationFieldChanged = this.mobjDeclarationFieldChanged;
			this.Summary011.UnitOfMeasurementDataString = mastrUnitOfMeasurement;
			this.Summary011.UnitOfMeasurementDataTableTNEKGM = this.mtblUnitOfMeasurementTNEKGM;
			this.Summary011.UnitOfMeasurementDataStringTNEKGM = mastrUnitOfMeasurement;
			this.Summary011.Bind_Controls();

			this.Remarks011.PermitHeader = objHeader;
			this.Remarks011.PermitHeaderRemarks = objHeaderRemarks;
			this.Remarks011.Bind_Controls();
		}

		#endregion

		#region " Completeness "

		/// <summary>
		/// Binds each page and marks it complete (image -1) or not (image 0) by its mandatory
		/// fields; the declaration is complete ("C") only when every page is, else partial ("I").
		/// </summary>
		private void Check_Outward_CompleteIndicator()
		{
			// Order matters: each section is bound just before its page is checked, and
			// StoreParties runs after the party pages are bound so it reads what they now hold.
			QuareVel.UC.Outward objOutward = this.mobjOutward;

			this.HeaderInitialize(objOutward.Header, objOutward.Cargo, objOutward.Items, objOutward.HeaderCustomsProcedureCodes);
			this.SetImage(this.tabOutward.TabPages[0], this.RequiredMandatory(this.tabOutward.TabPages[0]));

			// Without the certificate indicator, a new empty certificate replaces the current one
			// on every check, so no certificate data from earlier remains.
			if (!objOutward.Header.WithCOIndicator)
			{
				objOutward.Certificate = new QuareVel.UC.Certificate();
				objOutward.Certificate.CertificateDetails = new CertificateDetailsS();
				objOutward.Certificate.CertificateDetailsOthers = new CertificateDetailsOthersS();
			}
			this.CertificateInitialize(objOutward.Certificate, objOutward.Header);
			this.SetImage(this.tabOutward.TabPages[1], this.RequiredMandatory(this.tabOutward.TabPages[1]));

			this.CargoInitialize(objOutward.Cargo, objOutward.CargoTransportEquipments, objOutward.Header, objOutward.Items);
			// The cargo page is incomplete if a mandatory field is empty or the transport
			// equipment lacks a mandatory value.
			this.SetImage(this.tabOutward.TabPages[2], this.RequiredMandatory(this.tabOutward.TabPages[2]) || objOutward.CargoTransportEquipments.RequiredMandatory());

			this.TransportInitialize(objOutward.Transports, objOutward.Header, objOutward.Parties, objOutward.Cargo, objOutward.Items);
			this.OutwardTransportInitialize(objOutward.Transports, objOutward.Header, objOutward.Parties, objOutward.Cargo, objOutward.Items);
			// The transport and party pages take their state from their sub-pages, each of which
			// is marked too.
			this.SetImage(this.tabOutward.TabPages[3], this.CheckSubTabs(this.tabTransport));

			this.PartyInitialize(objOutward.Parties, objOutward.Header, objOutward.Transports, objOutward.Cargo, objOutward.Certificate);
			this.StoreParties();
			// The party page is also incomplete when the consignee address check on Party02C1
			// returns true.
			this.SetImage(this.tabOutward.TabPages[4], this.CheckSubTabs(this.tabParty) || this.Party02C1.CheckConsigeeAddress());

			this.DocumentsInitialize(objOutward.Header, objOutward.Licences, objOutward.SupportingDocRefs);
			this.SetImage(this.tabOutward.TabPages[5], this.RequiredMandatory(this.tabOutward.TabPages[5]) || objOutward.SupportingDocRefs.RequiredMandatory());

			this.ItemsInitialize(objOutward.Items, objOutward.Header, objOutward.Cargo, objOutward.Transports, objOutward.Parties, objOutward.Certificate);
			// A declaration with no items has an incomplete items page.
			this.SetImage(this.tabOutward.TabPages[6], objOutward.Items.Count == 0 || this.CheckItems());

			this.SummaryInitialize(objOutward.Summary, objOutward.Header, objOutward.HeaderRemarks, objOutward.Items, objOutward.Transports, objOutward.Cargo);
			this.SetImage(this.tabOutward.TabPages[7], this.RequiredMandatory(this.tabOutward.TabPages[7]));

			// Complete only when no main page carries image 0; one incomplete page makes the
			// status "I".
			bool bolComplete = true;
			foreach (TabPage tpgPage in this.tabOutward.TabPages)
			{
				if (tpgPage.ImageIndex != -1) bolComplete = false;
			}
			objOutward.TradeNetMessage.MessageStatus = bolComplete ? "C" : "I";
		}

		/// <summary>
		/// Image 0 marks a page incomplete; -1 shows no image.
		/// </summary>
		private void SetImage(TabPage tpgPage, bool bolIncomplete)
		{
			tpgPage.ImageIndex = bolIncomplete ? 0 : -1;
		}

		/// <summary>Marks each page of a sub tab control and returns whether any is incomplete.</summary>
		private bool CheckSubTabs(TabControl tabSub)
		{
			bool bolIncomplete = false;
			foreach (TabPage tpgPage in tabSub.TabPages)
			{
				bool bolPage = this.RequiredMandatory(tpgPage);
				this.SetImage(tpgPage, bolPage);
				bolIncomplete |= bolPage;
			}
			return bolIncomplete;
		}

		/// <summary>
		/// The item rules: each item needs a valid HS code and origin country and a description,
		/// strategic goods their CASC product, certificate goods their certificate description.
		/// </summary>
		private bool CheckItems()
		{
			// The item list checks cover HS code, origin country, quantity and CIF/FOB amount; any
			// one reporting a problem marks the items incomplete.
			bool bolIncomplete = this.ItemList1.CheckHSCode_ItemList() || this.ItemList1.Check_ItemCountryOrigin()
				|| this.ItemList1.CheckItemQuantity_ItemList() || this.ItemList1.CheckCIFFOBAmount_ItemList();
			foreach (QuareVel.UC.Item objItem in this.mobjOutward.Items)
			{
				// Without the certificate indicator each item's certificate descriptions are
				// replaced with an empty set, so this check also clears data.
				if (!this.mobjHeader.WithCOIndicator) objItem.ItemCertificate.ItemDescriptions = new ItemCertificateDescriptions();
				// The first description's Description1 must be filled; later descriptions are not
				// checked.
				if (objItem.ItemDescriptions.Count == 0 || string.IsNullOrEmpty(objItem.ItemDescriptions[0].Description1)) bolIncomplete = true;
				// With strategic goods, an item also needs at least one CASC product, whose first
				// entry needs a code, and neither the products nor that entry's additionals may
				// lack mandatory values.
				if (this.mobjHeader.StrategicGoodsIndicator && (objItem.ItemCASCProducts.Count == 0 || objItem.ItemCASCProducts.RequiredMandatory()
					|| string.IsNullOrEmpty(objItem.ItemCASCProducts[0].CASCProductCode) || objItem.ItemCASCProducts[0].ItemCASCProductAdditionals.RequiredMandatory())) bolIncomplete = true;
				if (this.mobjHeader.WithCOIndicator && (objItem.ItemCertificate.ItemDescriptions.Count == 0 || string.IsNullOrEmpty(objItem.ItemCertificate.ItemDescriptions[0].Description1))) bolIncomplete = true;
			}
			return bolIncomplete;
		}

		/// <summary>
		/// True when a mandatory field on one of the page's sections (direct children of each
		/// PaneCaption, one level into a GroupBox or Panel) is still empty.
		/// </summary>
		private bool RequiredMandatory(TabPage tpgPage)
		{
			// Only controls directly inside a PaneCaption, and one level into a GroupBox or Panel
			// there, are examined; other controls on the page are not.
			this.mbolRequiredMandatory = false;
			foreach (Control ctlSection in tpgPage.Controls)
			{
				if (!(ctlSection is PaneCaption)) continue;
				foreach (Control ctl in ctlSection.Controls)
				{
					// The first empty mandatory field ends the search and returns true.
					if (this.MandatoryEmpty(ctl)) return this.mbolRequiredMandatory = true;
					if (ctl is GroupBox || ctl is Panel)
					{
						foreach (Control ctlChild in ctl.Controls)
						{
							if (this.MandatoryEmpty(ctlChild)) return this.mbolRequiredMandatory = true;
						}
					}
				}
			}
			return this.mbolRequiredMandatory;
		}

		/// <summary>
		/// The first type that matches decides the result; a non-mandatory control never counts as
		/// empty.
		/// </summary>
		private bool MandatoryEmpty(Control ctl)
		{
			if (ctl is CalnoRixComboBox) return ((CalnoRixComboBox)ctl).Mandatory && ctl.Text == "";
			if (ctl is CalnoRixMaskedTextBox) return ((CalnoRixMaskedTextBox)ctl).Mandatory && ctl.Text == "";
			if (ctl is CalnoRixTextBox) return ((CalnoRixTextBox)ctl).Mandatory && ctl.Text == "";
			// A numeric box counts as empty when its value is zero; Val reads the leading number,
			// so "", "0.00" and text with no leading digits all give 0.
			if (ctl is CalnoRixNumericTextBox) return ((CalnoRixNumericTextBox)ctl).Mandatory && Conversion.Val(ctl.Text) == 0;
			if (ctl is CalnoRixNullableDateTimePicker)
			{
				CalnoRixNullableDateTimePicker dtp = (CalnoRixNullableDateTimePicker)ctl;
				// A mandatory date counts as empty when null or equal to either minimum date.
				return dtp.Mandatory && (dtp.Value == null || Conversions.ToDate(dtp.Value) == CalnoRixConstant.MinDate() || Conversions.ToDate(dtp.Value) == DateTime.MinValue);
			}
			return false;
		}

		/// <summary>
		/// The current item is complete only when every item tab is unmarked; EndEdit commits the
		/// change and the list refreshes its indicators.
		/// </summary>
		private void Check_Item_CompleteIndicator()
		{
			bool bolComplete = true;
			foreach (TabPage tpgPage in this.tabItem.TabPages)
			{
				if (tpgPage.ImageIndex != -1) bolComplete = false;
			}
			if (this.mobjCurrentItem != null)
			{
				this.mobjCurrentItem.CompleteIndicator = bolComplete;
				this.mbsItems.EndEdit();
			}
			this.ItemList1.Refresh_CompleteIndicator();
		}

		#endregion

		#region " Tabs "

		/// <summary>Marks the main page being left by the checks Check_Outward_CompleteIndicator runs for it.</summary>
		private void tabOutward_SelectedIndexChanged(object sender, EventArgs e)
		{
			// The page left is found through mintMainTab, which still holds the old index until
			// the end of the block.
			try
			{
				TabPage tpgOld = this.tabOutward.TabPages[this.mintMainTab];
				bool bolIncomplete = this.RequiredMandatory(tpgOld);
				switch (tpgOld.Name)
				{
					case "tpgCargo":
						bolIncomplete |= this.mobjOutward.CargoTransportEquipments.RequiredMandatory();
						break;
					case "tpgTransport":
						// For transport, parties and items the sub-page or item result replaces
						// the page's own field check.
						bolIncomplete = this.CheckSubTabs(this.tabTransport);
						break;
					case "tpgParty":
						// Parties are stored before the check, so leaving the party page keeps the
						// declaration's parties in line with the pages.
						this.StoreParties();
						bolIncomplete = this.CheckSubTabs(this.tabParty);
						break;
					case "tpgDocuments":
						bolIncomplete |= this.mobjOutward.SupportingDocRefs.RequiredMandatory();
						break;
					case "tpgItems":
						bolIncomplete = this.mobjOutward.Items.Count == 0 || this.CheckItems();
						break;
				}
				this.SetImage(tpgOld, bolIncomplete);
				// Updated only after the old page is marked; an exception above leaves the old
				// index in place.
				this.mintMainTab = this.tabOutward.SelectedIndex;
				// The summary is bound again as it is shown: its totals follow the items, and the gross
				// weight unit the outward transport mode sets is the one the user sees and saves.
				if (this.tabOutward.SelectedTab == this.tpgSummary)
				{
					QuareVel.UC.Outward objOutward = this.mobjOutward;
					this.SummaryInitialize(objOutward.Summary, objOutward.Header, objOutward.HeaderRemarks, objOutward.Items, objOutward.Transports, objOutward.Cargo);
				}
			}
			catch (Exception ex)
			{
				this.ReportError("tabOutward_SelectedIndexChanged", ex);
			}
		}

		private void tabTransport_SelectedIndexChanged(object sender, EventArgs e)
		{
			// Marks the transport sub-page being left and then records the new index; no exception
			// handling here.
			this.SetImage(this.tabTransport.TabPages[this.mintTransportTab], this.RequiredMandatory(this.tabTransport.TabPages[this.mintTransportTab]));
			this.mintTransportTab = this.tabTransport.SelectedIndex;
		}

		private void tabParty_SelectedIndexChanged(object sender, EventArgs e)
		{
			try
			{
				TabPage tpgOld = this.tabParty.TabPages[this.mintPartyTab];
				// The consignee address check applies only when the page left is the outward
				// carrier page.
				this.SetImage(tpgOld, this.RequiredMandatory(tpgOld) || (tpgOld == this.tpgOutwardCarrierParties && this.Party02C1.CheckConsigeeAddress()));
				this.StoreParties();
				this.mintPartyTab = this.tabParty.SelectedIndex;
			}
			catch (Exception ex)
			{
				this.ReportError("tabParty_SelectedIndexChanged", ex);
			}
		}

		private void tabItem_SelectedIndexChanged(object sender, EventArgs e)
		{
			try
			{
				if (this.mbsItems.Count != 0)
				{
					this.mobjCurrentItem = this.mbsItems.Current as QuareVel.UC.Item;
					this.SetImage(this.tabItem.TabPages[this.mintItemTab], this.RequiredMandatory(this.tabItem.TabPages[this.mintItemTab]));
					// Marks the tab left and writes the current item's completeness before binding
					// the newly selected tab for that item.
					this.Check_Item_CompleteIndicator();
				}
				this.mintItemTab = this.tabItem.SelectedIndex;
				if (this.mbsItems.Count != 0) this.DoItemTab(this.mintItemTab);
			}
			catch (Exception ex)
			{
				this.ReportError("tabItem_SelectedIndexChanged", ex);
			}
		}

		/// <summary>Another item chosen: its sections are bound again.</summary>
		private void mbsItems_CurrentChanged(object sender, EventArgs e)
		{
			try
			{
				// Until DoItemTab(0) has given Item01B1 its header, moves of the binding source
				// are ignored.
				if (this.Item01B1.PermitHeader == null) return;
				this.mobjCurrentItem = this.mbsItems.Current as QuareVel.UC.Item;
				if (this.mobjCurrentItem == null) return;
				// Every tab is rebound for the newly selected item, then the list renumbers and
				// the item's completeness is rewritten.
				for (int intTab = 0; intTab < this.tabItem.TabPages.Count; intTab++)
				{
					this.DoItemTab(intTab);
				}
				this.ItemList1.UpdateSequenceNumber();
				this.Check_Item_CompleteIndicator();
			}
			catch (Exception ex)
			{
				this.ReportError("mbsItems_CurrentChanged", ex);
			}
		}

		#endregion

		#region " Save and close "

		private void tsbtnSave_Click(object sender, EventArgs e)
		{
			try
			{
				// Validates the focused control first, so its pending value reaches the
				// declaration before the full check.
				this.Validate();
				// Rebinds every page and recomputes the status before storing.
				this.Check_Outward_CompleteIndicator();
				// A declaration that is not marked ready is saved as partial ("I").
				if (!this.mobjOutward.Header.DeclarationIndicator)
				{
					this.mobjOutward.TradeNetMessage.MessageStatus = "I";
				}
				switch (this.mstrRecordType)
				{
					case "New":
						this.mobjOutward.Save();
						break;
					case "Edit":
						this.mobjOutward.Update();
						break;
					default:
						// An unknown record type stores nothing and leaves mbolSaved false, so
						// closing still asks to save.
						MessageBox.Show("Saved Un-successful.", "Outward - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information);
						return;
				}
				// The message reports a complete or partial save with the job number and message
				// type.
				MessageBox.Show((this.mobjOutward.TradeNetMessage.MessageStatus == "C" ? "Saved Successful   " : "Partial Saved Successful   ") + this.mobjOutward.TradeNetMessage.JobNumber + "/" + this.mobjOutward.TradeNetMessage.MessageType + ".", "Outward - Declaration", MessageBoxButtons.OK, MessageBoxIcon.Information);
				// Set before Close so FormClosing does not ask again.
				this.mbolSaved = true;
				this.Close();
			}
			catch (Exception ex)
			{
				this.ReportError("tsbtnSave_Click", ex);
			}
			finally
			{
				// Restores the default cursor whether the save worked or failed.
				this.Cursor = Cursors.Default;
			}
		}

		private void ExitToolStripMenuItem_Click(object sender, EventArgs e)
		{
			this.Close();
		}

		/// <summary>
		/// Closing validates the focused control only, as on Windows (FocusedValidation).
		/// </summary>
		public override bool ValidateChildren()
		{
			return FocusedValidation.ValidateFocusedChild(this, () => base.ValidateChildren());
		}

		/// <summary>
		/// Yes marks the declaration ready and saves it, No closes without saving, Cancel stays.
		/// </summary>
		private void frmOutwardDeclaration_FormClosing(object sender, FormClosingEventArgs e)
		{
			// A form already saved closes without a prompt.
			if (this.mbolSaved) return;
			DialogResult result = MessageBox.Show("Do you want to SAVE your declaration before you exit?", "Outward - Exit", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question);
			if (result == DialogResult.Yes)
			{
				// Choosing Yes marks the declaration ready, so the save keeps status "C" when
				// every page is complete.
				this.mobjOutward.Header.DeclarationIndicator = true;
				this.tsbtnSave_Click(this.tsbtnSave, EventArgs.Empty);
				// If the save failed, mbolSaved stays false and the form stays open.
				e.Cancel = !this.mbolSaved;
			}
			else if (result == DialogResult.Cancel)
			{
				e.Cancel = true;
			}
		}

		/// <summary>"SaveItem=Enable"/"SaveItem=Disable" from the declaration field rules.</summary>
		private void State_Change(object sender, EventArgs e)
		{
			// The sender carries the state text, for example "SaveItem=Enable"; Substring(9) drops
			// the nine characters of "SaveItem=" and leaves "Enable", which enables.
			string strChgTo = Conversions.ToString(sender);
			if (strChgTo.StartsWith("SaveItem="))
			{
				this.ChangeState_MenuItem("&Save", strChgTo.Substring(9) == "Enable");
			}
		}

		private void ChangeState_MenuItem(string strMenuItem, bool bolEnabled)
		{
			// Every drop-down entry whose text is the given caption, "&Save" here, is enabled or
			// disabled; only top-level menu items are searched.
			foreach (ToolStripMenuItem item in this.mnuOutward.Items)
			{
				foreach (ToolStripItem pitem in item.DropDownItems)
				{
					if (pitem.Text == strMenuItem) pitem.Enabled = bolEnabled;
				}
			}
			if (bolEnabled) this.tsbtnSave.Enabled = true;
		}

		private void ShowBrowser(string strUrl)
		{
			// A second request while a browser window is open does nothing.
			if (!this.bolfrmBWClosed) return;
			frmWebBrowser frmBrowser = new frmWebBrowser(strUrl);
			// The flag resets when the window is disposed, so a new one can open after it closes.
			frmBrowser.Disposed += (s, e) => this.bolfrmBWClosed = true;
			this.bolfrmBWClosed = false;
			frmBrowser.Show();
		}

		private void ReportError(string strWhere, Exception ex)
		{
			// The user always sees the message; the exception goes to the event log only for
			// administrators, and always to the error database.
			MessageBox.Show("TradEConnect Error:" + strWhere + " " + ex.Message + ". Error has been logged");
			if (QuareVel.Outward.My.MyProject.User.IsInRole(BuiltInRole.Administrator))
			{
				CalnoRixExceptionEvent.LogNoPrompt(ex);
			}
			TradEConnectDC.ErrorDatabase.LogException(ex);
		}

		#endregion
	}
}
