-- Declaration tables, written from the SQL that the QuareVel.DC classes run (CertificateDetailsDC
-- and StatusMessageDetailDC name theirs ZENLAVO_TED_*). Appended to tecsystem.sql by the build.

CREATE TABLE TTEC_TED_AMENDMENT (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Number_Of_Amended_Fields INTEGER,
  Permit_Validity_Extension_Indicator BIT,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME
);

CREATE TABLE TTEC_TED_AMENDMENT_REASONS (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Sequence_Number INTEGER,
  Qualifier TEXT,
  Reason TEXT,
  New_Segment BIT,
  Approval_Code TEXT,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME
);

CREATE TABLE TTEC_TED_CARGO (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Cargo_Packing_Type TEXT,
  Release_Location_Short_Code TEXT,
  Release_Location_Code TEXT,
  Release_Location_Name_Address TEXT,
  Release_Location_Category TEXT,
  Receipt_Location_Short_Code TEXT,
  Receipt_Location_Code TEXT,
  Receipt_Location_Name_Address TEXT,
  Receipt_Location_Category TEXT,
  Storage_Location_Short_Code TEXT,
  Storage_Location_Code TEXT,
  Storage_Location_Category TEXT,
  Supply_Indicator BIT,
  Exhibition_Temporary_Import_Period DATETIME,
  Exhibition_Temporary_Import_Period_Start DATETIME,
  Removal_Start_Date DATETIME,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME
);

CREATE TABLE TTEC_TED_CARGO_TRANSPORT_EQUIPMENT (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Sequence_Number INTEGER,
  Equipment_ID TEXT,
  Type_Code TEXT,
  Size_Code TEXT,
  Size_Type_Code TEXT,
  Equipment_Weight_Measure_Numeric INTEGER,
  Transport_Equipment_Seal_ID TEXT,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME
);

CREATE TABLE TTEC_TED_CERTIFICATE (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Application_Product_Type TEXT,
  Entry_Year INTEGER,
  GSP_Donor_Country TEXT,
  Preference_Content_Percent INTEGER,
  Currency_Code TEXT,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME
);

CREATE TABLE TTEC_TED_CERTIFICATE_DETAILS_OTHERS (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Details_Type TEXT,
  Sequence_Number INTEGER,
  Details_Item TEXT,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME
);

CREATE TABLE TTEC_TED_FEE_MESSAGE (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Reference_ID TEXT,
  Fee_Amount REAL,
  Fee_Currency_Code TEXT,
  Fee_Date DATETIME,
  Fee_Remarks_1 TEXT,
  Fee_Remarks_2 TEXT
);

CREATE TABLE TTEC_TED_HEADER (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Message_Type TEXT,
  Message_Reference TEXT,
  UCR_ID TEXT,
  UCR_Date TEXT,
  UCR_Sequence TEXT,
  Declarant_ID TEXT,
  Issuing_Authority_ID TEXT,
  Declaration_Type TEXT,
  Application_Type TEXT,
  Declaration_Indicator BIT,
  Previous_Permit_Number TEXT,
  Certificate_Additional_Information_1 TEXT,
  Certificate_Additional_Information_2 TEXT,
  Certificate_Additional_Information_3 TEXT,
  Certificate_Additional_Information_4 TEXT,
  Certificate_Additional_Information_5 TEXT,
  Additional_Recipient_ID_1 TEXT,
  Additional_Recipient_ID_2 TEXT,
  Additional_Recipient_ID_3 TEXT,
  Banker_Guarantee_Code TEXT,
  Cancellation_Reason_Code TEXT,
  Strategic_Goods_Indicator BIT,
  Seastore_Goods_Indicator BIT,
  With_CO_Indicator BIT,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME,
  Submission_Date_time DATETIME,
  Duty_Exemption_Indicator BIT
);

CREATE TABLE TTEC_TED_HEADER_CUSTOMS_PROCEDURE_CODE (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Sequence_Number INTEGER,
  AdditionalProcedureCode TEXT,
  CustomsProcedureCode TEXT,
  CustomsProcedureShortCode TEXT,
  Description TEXT,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME
);

CREATE TABLE TTEC_TED_HEADER_CUSTOMS_PROCESSING_CODE (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Sequence_Number INTEGER,
  CustomsProcedureCode TEXT,
  Additional_Sequence_Number INTEGER,
  Processing_Code_One TEXT,
  Processing_Code_Two TEXT,
  Processing_Code_Three TEXT,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME
);

CREATE TABLE TTEC_TED_HEADER_REMARKS (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Sequence_Number INTEGER,
  Remarks TEXT,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME
);

CREATE TABLE TTEC_TED_INVOICE (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Invoice_Number TEXT,
  Invoice_Date DATETIME,
  Invoice_Date_Text TEXT,
  Ad_Valorem_Rate_Indicator BIT,
  Supplier_Importer_Relationship_Other_Than_Ordinary BIT,
  Supplier_Manufacturer_Code TEXT,
  Supplier_Manufacturer_Short_Code TEXT,
  Supplier_Manufacturer_Name_1 TEXT,
  Supplier_Manufacturer_Name_2 TEXT,
  Supplier_Manufacturer_Name_3 TEXT,
  Unit_Price_Term_Type TEXT,
  Total_Invoice_Amount REAL,
  Total_Invoice_Currency_Code TEXT,
  Total_Invoice_Exchange_Rate REAL,
  Optional_Item_Charge_Amount REAL,
  Optional_Item_Charge_Currency_Code TEXT,
  Optional_Item_Charge_Exchange_Rate REAL,
  Freight_Charge_Amount REAL,
  Freight_Charge_Currency_Code TEXT,
  Freight_Charge_Exchange_Rate REAL,
  Freight_Charge_Percent REAL,
  Insurance_Charge_Amount REAL,
  Insurance_Charge_Currency_Code TEXT,
  Insurance_Charge_Exchange_Rate REAL,
  Insurance_Charge_Percent REAL,
  Other_Taxable_Charge_Amount REAL,
  Other_Taxable_Charge_Currency_Code TEXT,
  Other_Taxable_Charge_Exchange_Rate REAL,
  Other_Taxable_Charge_Percent REAL,
  Other_Taxable_Commission_Charge_Amount REAL,
  Other_Taxable_Commission_Charge_Currency_Code TEXT,
  Other_Taxable_Commission_Charge_Exchange_Rate REAL,
  Other_Taxable_Commission_Charge_Percent REAL,
  Other_Taxable_Discount_Charge_Amount REAL,
  Other_Taxable_Discount_Charge_Currency_Code TEXT,
  Other_Taxable_Discount_Charge_Exchange_Rate REAL,
  Other_Taxable_Discount_Charge_Percent REAL,
  Other_Taxable_Others_Charge_Amount REAL,
  Other_Taxable_Others_Charge_Currency_Code TEXT,
  Other_Taxable_Others_Charge_Exchange_Rate REAL,
  Other_Taxable_Others_Charge_Percent REAL,
  FOB_Amount REAL,
  CAndF_Amount REAL,
  CIF_Amount REAL,
  Custom_Value REAL,
  Use_Invoice_Indicator BIT,
  Vehicle_Indicator BIT,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME,
  Sequence_Number INTEGER
);

CREATE TABLE TTEC_TED_ITEM (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Sequence_Number INTEGER,
  HS_Code TEXT,
  Short_Code TEXT,
  HS_Type TEXT,
  Duty_Rate_Type TEXT,
  Dutiable_Indicator BIT,
  Controlled_Indicator BIT,
  Item_Quantity REAL,
  Item_UOM TEXT,
  Total_Dutiable_Quantity REAL,
  Total_Dutiable_UOM TEXT,
  Dutiable_Quantity REAL,
  Dutiable_UOM TEXT,
  Alcohol_Percent_Quantity REAL,
  Alcohol_Percent_UOM TEXT,
  Country_Origin TEXT,
  CIF_FOB_Amount REAL,
  Last_Selling_Price_Amount REAL,
  Unit_Price_Amount REAL,
  Unit_Price_Currency_Code TEXT,
  Unit_Price_Exchange_Rate REAL,
  Optional_Item_Charge_Amount REAL,
  Optional_Item_Charge_Currency_Code TEXT,
  Optional_Item_Charge_Exchange_Rate REAL,
  Brand_Name TEXT,
  Model_Description TEXT,
  Dangerous_Goods_Indicator TEXT,
  Outer_Pack_Quantity INTEGER,
  Outer_Pack_UOM TEXT,
  In_Pack_Quantity INTEGER,
  In_Pack_UOM TEXT,
  Inner_Pack_Quantity INTEGER,
  Inner_Pack_UOM TEXT,
  Inmost_Pack_Quantity INTEGER,
  Inmost_Pack_UOM TEXT,
  Current_Lot_Number TEXT,
  Previous_Lot_Number TEXT,
  Marking TEXT,
  InMAWBOUCROBL_Number TEXT,
  OutMAWBOUCROBL_Number TEXT,
  InHAWBHUCRHBL_Number TEXT,
  OutHAWBHUCRHBL_Number TEXT,
  Item_Invoice_Number TEXT,
  Engine_Capacity_Value REAL,
  Engine_Capacity_Code TEXT,
  Vehicle_Type TEXT,
  Vehicle_Registration_Number TEXT,
  Original_Registration_Date DATETIME,
  Preferential_Code TEXT,
  Goods_Services_Tax_Percent INTEGER,
  Goods_Services_Tax_Amount REAL,
  Excise_Duty_Rate_Value REAL,
  Excise_Duty_Rate_UOM TEXT,
  Excise_Duty_Rate_Amount REAL,
  Customs_Duty_Rate_Value REAL,
  Customs_Duty_Rate_UOM TEXT,
  Customs_Duty_Rate_Amount REAL,
  Goods_Services_Tax_Refund_Amount REAL,
  Excise_Duty_Refund_Amount REAL,
  Customs_Duty_Refund_Amount REAL,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME,
  Other_Tax_Rate_Value REAL,
  Other_Tax_Rate_UOM TEXT,
  Other_Tax_Amount REAL,
  Other_Tax_Refund_Amount REAL,
  Item_CertficateCDS_Indicator BIT
);

CREATE TABLE TTEC_TED_ITEM_CASC_PRODUCT (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Item_Number INTEGER,
  Sequence_Number INTEGER,
  CASC_Product_Code TEXT,
  CASC_Product_Quantity REAL,
  CASC_Product_UOM TEXT,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME
);

CREATE TABLE TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Item_Number INTEGER,
  Sequence_Number INTEGER,
  CASC_Product_Code TEXT,
  Additional_Sequence_Number INTEGER,
  CASC_Code_One TEXT,
  CASC_Code_Two TEXT,
  CASC_Code_Three TEXT,
  End_Use_Description_1 TEXT,
  End_Use_Description_2 TEXT,
  End_Use_Description_3 TEXT,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME
);

CREATE TABLE TTEC_TED_ITEM_CERTIFICATE (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Item_Number INTEGER,
  Item_Certificate_Quantity REAL,
  Item_Certificate_UOM TEXT,
  Item_Value REAL,
  CIF_FOB_Amount REAL,
  Manufacturing_Cost_Date DATETIME,
  Textile_Category_Code TEXT,
  Textile_Quota_Quantity REAL,
  Textile_Quota_UOM TEXT,
  Item_Invoice_Number TEXT,
  Item_Invoice_Date DATETIME,
  Origin_Criterion_1 TEXT,
  Origin_Criterion_2 TEXT,
  Origin_Criterion_3 TEXT,
  Certificate_HS_Code TEXT,
  Content_Percent INTEGER,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME
);

CREATE TABLE TTEC_TED_ITEM_DESCRIPTION (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Item_Number INTEGER,
  Description_Type TEXT,
  Sequence_Number INTEGER,
  Description_1 TEXT,
  Description_2 TEXT,
  Description_3 TEXT,
  Description_4 TEXT,
  Description_5 TEXT,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME,
  Description_6 TEXT,
  Description_7 TEXT,
  Description_8 TEXT,
  Description_9 TEXT,
  Description_10 TEXT,
  Description_11 TEXT
);

CREATE TABLE TTEC_TED_ITEM_MARKS_AND_NUMBERS (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Item_Number INTEGER,
  Sequence_Number INTEGER,
  Marks_And_Numbers TEXT,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME
);

CREATE TABLE TTEC_TED_LICENCE (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Sequence_Number INTEGER,
  ID_Number TEXT,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME
);

CREATE TABLE TTEC_TED_PARTY (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Type TEXT,
  IC_Number TEXT,
  Name_1 TEXT,
  Name_2 TEXT,
  Name_3 TEXT,
  Telephone_Number TEXT,
  Party_CR_Number TEXT,
  Party_Name_1 TEXT,
  Party_Name_2 TEXT,
  Party_Name_3 TEXT,
  Party_Address_1 TEXT,
  Party_Address_2 TEXT,
  Party_Address_3 TEXT,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME,
  Short_Code TEXT,
  City_Name TEXT,
  Country_Subentity_Code TEXT,
  Country_Subentity TEXT,
  Postal_Zone TEXT,
  Country_Code TEXT
);

CREATE TABLE TTEC_TED_PERMIT (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Permit_Number TEXT,
  Certificate_Number TEXT,
  Permit_Approval_Date DATETIME,
  Certificate_Approval_Date DATETIME,
  Original_Approval_Date DATETIME,
  Permit_Validity_Start_Date DATETIME,
  Permit_Validity_End_Date DATETIME,
  CA_Approval_Date_Time DATETIME,
  Permit_Approval_Date_Time DATETIME,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME
);

CREATE TABLE TTEC_TED_PERMIT_APPROVAL_CONDITION (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Condition_Type TEXT,
  Sequence_Number INTEGER,
  Agency_Code TEXT,
  Condition_Code_Description_1 TEXT,
  Condition_Code_Description_2 TEXT,
  Condition_Code_Description_3 TEXT,
  Condition_Code_Description_4 TEXT,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME,
  Condition_Code TEXT,
  Condition_Code_Description_5 TEXT,
  Condition_Code_Description_6 TEXT,
  Condition_Code_Description_7 TEXT
);

CREATE TABLE TTEC_TED_REFUND (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Refund_Reference_Number TEXT,
  Reason_Code TEXT,
  Reason_1 TEXT,
  Reason_2 TEXT,
  Reason_3 TEXT,
  Reason_4 TEXT,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME
);

CREATE TABLE TTEC_TED_STATUS_HEADER (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Status_Type TEXT,
  Permit_Number TEXT,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME
);

CREATE TABLE TTEC_TED_STATUS_MESSAGE (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Sequence_Number INTEGER,
  Status_Type TEXT,
  Error_ID INTEGER,
  Message_Description_1 TEXT,
  Message_Description_2 TEXT,
  Error_Sequence INTEGER,
  Error_Trace_1 TEXT,
  Error_Trace_2 TEXT,
  Error_Trace_3 TEXT,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME,
  Condition_Code TEXT
);

CREATE TABLE TTEC_TED_SUMMARY (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Number_Of_Items INTEGER,
  Total_CIF_FOB_Amount REAL,
  Total_Outer_Pack_Value REAL,
  Total_Outer_Pack_UOM TEXT,
  Total_Gross_Weight_Value REAL,
  Total_Gross_Weight_UOM TEXT,
  Total_Goods_Services_Tax_Amount REAL,
  Total_Excise_Duty_Amount REAL,
  Total_Customs_Duty_Amount REAL,
  Total_Amount_Payable REAL,
  Total_Goods_Services_Tax_Refund_Amount REAL,
  Total_Excise_Duty_Refund_Amount REAL,
  Total_Customs_Duty_Refund_Amount REAL,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME,
  Total_Other_Tax_Amount REAL,
  Total_Other_Tax_Refund_Amount REAL
);

CREATE TABLE TTEC_TED_SUPPORTING_DOC_REF (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Sequence_Number INTEGER,
  Document_ID TEXT,
  File_Name TEXT,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME
);

CREATE TABLE TTEC_TED_TRADENET_MESSAGE (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Message_Type TEXT,
  Message_Status TEXT,
  Document_Status TEXT,
  Date_Received DATETIME,
  Date_Created DATETIME,
  Sent_Interchange_Number TEXT,
  Received_Interchange_Number TEXT,
  Date_Submitted DATETIME,
  Date_Last_Saved DATETIME,
  Task_ID TEXT,
  Time_Stamp DATETIME,
  Permit_Print_Indicator BIT
);

CREATE TABLE TTEC_TED_TRANSPORT (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Direction TEXT,
  Arrival_date DATETIME,
  Departure_date DATETIME,
  Sequence_Number INTEGER,
  Transport_Mode_Code TEXT,
  Transport_ID TEXT,
  Vessel_Name TEXT,
  MAWBOUCROBL_Number TEXT,
  Vessel_Location_Short_Code TEXT,
  Vessel_Location_Code TEXT,
  Vessel_Location_Name TEXT,
  Loading_Port TEXT,
  Vessel_Type TEXT,
  Net_Register_Tonnage REAL,
  Vessel_Nationality TEXT,
  Towing_Vessel_ID TEXT,
  Towing_Vessel_Name TEXT,
  Loading_Next_Port TEXT,
  Loading_Final_Port TEXT,
  Discharge_Port TEXT,
  Final_Destination_Country TEXT,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME
);

CREATE TABLE TTEC_TED_UPDATE (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Update_Indicator_Code TEXT,
  Update_Request_Number INTEGER,
  Update_Permit_Number TEXT,
  Replacement_Permit_Number TEXT,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME,
  Certificate_Number TEXT
);

CREATE TABLE TTEC_TED_UPDATE_PERMIT_SC_INFORMATION (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Sequence_Number INTEGER,
  Update_Summary_Code_1 TEXT,
  Update_Summary_Code_2 TEXT,
  Update_Summary_Code_3 TEXT,
  Update_Summary_Code_4 TEXT,
  Update_Summary_Code_5 TEXT,
  Update_Type TEXT,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME
);

CREATE TABLE ZENLAVO_TED_CERTIFICATE_DETAILS (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Sequence_Number INTEGER,
  Certificate_Type TEXT,
  Copies_Numeric INTEGER,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME
);

-- The permit lists of TradeNetMessageDC read the certificate details under the TTEC_ name.
CREATE VIEW TTEC_TED_CERTIFICATE_DETAILS AS SELECT * FROM ZENLAVO_TED_CERTIFICATE_DETAILS;

CREATE TABLE ZENLAVO_TED_STATUS_MESSAGE_DETAIL (
  Job_Number TEXT,
  CR_Number TEXT,
  User_ID TEXT,
  Error_ID INTEGER,
  Sequence_Number INTEGER,
  Error_Trace TEXT,
  Complete_Indicator BIT,
  Task_ID TEXT,
  Time_Stamp DATETIME
);
