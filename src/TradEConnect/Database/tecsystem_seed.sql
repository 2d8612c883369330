-- Rows the start needs: the main window's menu (TTEC_MENU, read by frmMain.LoadMenus for the
-- signed-in account type; frmMain.mnuTradEConnect_Click routes each item by its caption) and the
-- first account, SUPER (account type SPV1, password "super", kept in its CalnoRixPassword form),
-- which sets up the company and the other users.

INSERT INTO ttec_menu (Account_Type, Menu_ID, Menu_Under_ID, Menu_Order, Menu_Caption, Menu_Name, Description, Enabled, Group_Number, Got_Access, For_User_Maintenance) VALUES
('SPV1', 1, NULL, 1, '&File', 'mnuFile', 'File', 1, 1, 1, 0),
('SPV1', 101, 1, 1, '&Change Program Password', 'mnuChangeProgramPassword', 'Change Program Password', 1, 1, 1, 1),
('SPV1', 102, 1, 2, '&Activation Key', 'mnuActivationKey', 'Activation Key', 1, 1, 1, 1),
('SPV1', 103, 1, 3, 'E&xit', 'mnuExit', 'Exit', 1, 1, 1, 0),
('SPV1', 2, NULL, 2, '&Declaration', 'mnuDeclaration', 'Declaration', 1, 2, 1, 0),
('SPV1', 201, 2, 1, '&IPTDEC - In Payment Declaration', 'mnuIPTDEC', 'New - In Payment Declaration', 1, 2, 1, 1),
('SPV1', 202, 2, 2, 'I&NPDEC - In Non Payment Declaration', 'mnuINPDEC', 'New - In Non Payment Declaration', 1, 2, 1, 1),
('SPV1', 203, 2, 3, '&OUTDEC - Outward Declaration', 'mnuOUTDEC', 'New - Outward Declaration', 1, 2, 1, 1),
('SPV1', 204, 2, 4, '&TNPDEC - Transhipment/Movement Declaration', 'mnuTNPDEC', 'New - Transhipment/Movement Declaration', 1, 2, 1, 1),
('SPV1', 205, 2, 5, '&COODEC - Stand-alone Certificate of Origin Declaration', 'mnuCOODEC', 'New - Stand-alone Certificate of Origin Declaration', 1, 2, 1, 1),
('SPV1', 206, 2, 6, '&Update Permit', 'mnuUpdatePermit', 'Update Permit', 1, 2, 1, 0),
('SPV1', 211, 206, 1, '&IPTUPD - In Payment Permit Amendment', 'mnuAmendmentIPTUPD', 'Amendment - In Payment Permit', 1, 2, 1, 1),
('SPV1', 212, 206, 2, 'I&NPUPD - In Non Payment Permit Amendment', 'mnuAmendmentINPUPD', 'Amendment - In Non Payment Permit', 1, 2, 1, 1),
('SPV1', 213, 206, 3, '&OUTUPD - Outward Permit Amendment', 'mnuAmendmentOUTUPD', 'Amendment - Outward Permit', 1, 2, 1, 1),
('SPV1', 214, 206, 4, '&TNPUPD - Transhipment/Movement Permit Amendment', 'mnuAmendmentTNPUPD', 'Amendment - Transhipment/Movement Permit', 1, 2, 1, 1),
('SPV1', 215, 206, 5, '&IPTUPD - In Payment Permit Refund', 'mnuRefundIPTUPD', 'Refund - In Payment Permit', 1, 2, 1, 1),
('SPV1', 216, 206, 6, '&IPTUPD - In Payment Permit Cancellation', 'mnuCancellationIPTUPD', 'Cancellation - In Payment Permit', 1, 2, 1, 1),
('SPV1', 217, 206, 7, 'I&NPUPD - In Non Payment Permit Cancellation', 'mnuCancellationINPUPD', 'Cancellation - In Non Payment Permit', 1, 2, 1, 1),
('SPV1', 218, 206, 8, '&OUTUPD - Outward Permit Cancellation', 'mnuCancellationOUTUPD', 'Cancellation - Outward Permit', 1, 2, 1, 1),
('SPV1', 219, 206, 9, '&TNPUPD - Transhipment Permit Cancellation', 'mnuCancellationTNPUPD', 'Cancellation - Transhipment Permit', 1, 2, 1, 1),
('SPV1', 3, NULL, 3, '&Explorer', 'mnuExplorer', 'Explorer', 1, 3, 1, 0),
('SPV1', 301, 3, 1, 'In Payment Duplicate Declaration/Permit', 'mnuDuplicateIPT', 'Duplicate - In Payment', 1, 3, 1, 1),
('SPV1', 302, 3, 2, 'In Non Payment Duplicate Declaration/Permit', 'mnuDuplicateINP', 'Duplicate - In Non Payment', 1, 3, 1, 1),
('SPV1', 303, 3, 3, 'Transhipment/Movement Duplicate Declaration/Permit', 'mnuDuplicateTNP', 'Duplicate - Transhipment/Movement', 1, 3, 1, 1),
('SPV1', 304, 3, 4, 'Outward Duplicate Declaration/Permit', 'mnuDuplicateOUT', 'Duplicate - Outward', 1, 3, 1, 1),
('SPV1', 4, NULL, 4, '&Communication', 'mnuCommunication', 'Communication', 1, 4, 1, 0),
('SPV1', 401, 4, 1, '&Send', 'mnuSend', 'Communication - Out-Tray', 1, 4, 1, 1),
('SPV1', 402, 4, 2, '&Receive', 'mnuReceive', 'Communication - In-Tray', 1, 4, 1, 1),
('SPV1', 403, 4, 3, '&Mail Exchange Client', 'mnuMailExchange', 'Communication - Mail Exchange Client', 1, 4, 1, 1),
('SPV1', 404, 4, 4, 'Reset &Send Status', 'mnuResetSend', 'Communication - Reset Send Status', 1, 4, 1, 1),
('SPV1', 405, 4, 5, '&In-Tray', 'mnuInTray', 'In-Tray - All Permits/Reply Status', 1, 4, 1, 1),
('SPV1', 406, 4, 6, 'IPT CCP Explorer', 'mnuIPTCCP', 'CCP - In Payment', 1, 4, 1, 1),
('SPV1', 407, 4, 7, 'INP CCP Explorer', 'mnuINPCCP', 'CCP - In Non Payment', 1, 4, 1, 1),
('SPV1', 408, 4, 8, 'TNP CCP Explorer', 'mnuTNPCCP', 'CCP - Transhipment/Movement', 1, 4, 1, 1),
('SPV1', 409, 4, 9, 'OUT CCP Explorer', 'mnuOUTCCP', 'CCP - Outward', 1, 4, 1, 1),
('SPV1', 410, 4, 10, 'COO CCP Explorer', 'mnuCOOCCP', 'CCP - Certificate of Origin', 1, 4, 1, 1),
('SPV1', 411, 4, 11, 'STATUS CCP Explorer', 'mnuSTATUSCCP', 'CCP - Status', 1, 4, 1, 1),
('SPV1', 412, 4, 12, 'CCN Export', 'mnuCCN', 'CCN Export', 1, 4, 1, 1),
('SPV1', 5, NULL, 5, '&Reports', 'mnuReports', 'Reports', 1, 5, 1, 0),
('SPV1', 501, 5, 1, 'GST/Duty Payment', 'mnuGSTDutyPayment', 'Report - GST/Duty Payment', 1, 5, 1, 1),
('SPV1', 502, 5, 2, 'Submitted Declaration', 'mnuSubmittedDeclaration', 'Report - Submitted Declaration', 1, 5, 1, 1),
('SPV1', 503, 5, 3, 'Update', 'mnuUpdateReport', 'Report - Update', 1, 5, 1, 1),
('SPV1', 504, 5, 4, 'Audit Trail', 'mnuAuditTrail', 'Report - Audit Trail', 1, 5, 1, 1),
('SPV1', 505, 5, 5, 'User Statistics', 'mnuUserStatistics', 'Report - User Statistics', 1, 5, 1, 1),
('SPV1', 506, 5, 6, 'Permit Conditions', 'mnuPermitConditions', 'Report - Permit Conditions', 1, 5, 1, 1),
('SPV1', 507, 5, 7, 'Reply Status', 'mnuReplyStatus', 'Report - Reply Status', 1, 5, 1, 1),
('SPV1', 508, 5, 8, 'Customs Common Codes', 'mnuCustomsCommonCodes', 'Report - Customs Common Codes', 1, 5, 1, 1),
('SPV1', 6, NULL, 6, 'C&ode Maintenance', 'mnuCodeMaintenance', 'Code Maintenance', 1, 6, 1, 0),
('SPV1', 601, 6, 1, '&System Configuration', 'mnuSystemConfiguration', 'System Configuration', 1, 6, 1, 1),
('SPV1', 602, 6, 2, '&Party/Trader Profile', 'mnuPartyTraderProfile', 'Party/Trader Profile', 1, 6, 1, 1),
('SPV1', 603, 6, 3, '&Harmonise System Code', 'mnuHarmoniseSystemCode', 'Harmonise System Code', 1, 6, 1, 1),
('SPV1', 604, 6, 4, '&User Profile', 'mnuUserProfile', 'User Profile', 1, 6, 1, 1),
('SPV1', 605, 6, 5, '&Current Exchange Rate', 'mnuCurrentExchangeRate', 'Current Exchange Rate', 1, 6, 1, 1),
('SPV1', 606, 6, 6, '&Old Exchange Rate', 'mnuOldExchangeRate', 'Old Exchange Rate', 1, 6, 1, 1),
('SPV1', 607, 6, 7, '&Country Code', 'mnuCountryCode', 'Country Code', 1, 6, 1, 1),
('SPV1', 608, 6, 8, '&Port Code', 'mnuPortCode', 'Port Code', 1, 6, 1, 1),
('SPV1', 609, 6, 9, 'Singapore &Place Code', 'mnuSingaporePlaceCode', 'Singapore Place Code', 1, 6, 1, 1),
('SPV1', 610, 6, 10, '&Textile Category Code', 'mnuTextileCategoryCode', 'Textile Category Code', 1, 6, 1, 1),
('SPV1', 611, 6, 11, '&Unit of Measurement', 'mnuUnitOfMeasurement', 'Unit of Measurement', 1, 6, 1, 1),
('SPV1', 612, 6, 12, 'Permit &Condition Code', 'mnuPermitConditionCode', 'Permit Condition Code', 1, 6, 1, 1),
('SPV1', 613, 6, 13, 'CA/SC &Product Code', 'mnuCASCProductCode', 'CA/SC Product Code', 1, 6, 1, 1),
('SPV1', 7, NULL, 7, '&Tools', 'mnuTools', 'Tools', 1, 7, 1, 0),
('SPV1', 701, 7, 1, '&Archive/Restore', 'mnuArchiveRestore', 'Archive/Restore', 1, 7, 1, 1),
('SPV1', 711, 701, 1, '&Archive', 'mnuArchive', 'Archive', 1, 7, 1, 0),
('SPV1', 712, 701, 2, '&Restore', 'mnuRestore', 'Restore', 1, 7, 1, 0),
('SPV1', 702, 7, 2, '&Database Backup/Tuning', 'mnuDatabaseBackup', 'Database Backup/Tuning', 1, 7, 1, 1),
('SPV1', 703, 7, 3, '&Deletion By Date', 'mnuDeletionByDate', 'Deletion By Date', 1, 7, 1, 1),
-- Rights without a menu item (their parent, 8, is no menu): the permit explorers' Delete, read by
-- MenuDC.GetRightForDelete and granted on the account-type rights screen.
('SPV1', 801, 8, 1, 'Delete - In Payment Permit/Update Permit', 'mnuDeleteIPT', 'Delete - In Payment Permit/Update Permit', 1, 8, 1, 1),
('SPV1', 802, 8, 2, 'Delete - In Non Payment Permit/Update Permit', 'mnuDeleteINP', 'Delete - In Non Payment Permit/Update Permit', 1, 8, 1, 1),
('SPV1', 803, 8, 3, 'Delete - Outward Permit/Update Permit', 'mnuDeleteOUT', 'Delete - Outward Permit/Update Permit', 1, 8, 1, 1),
('SPV1', 804, 8, 4, 'Delete - Transhipment Permit/Update Permit', 'mnuDeleteTNP', 'Delete - Transhipment Permit/Update Permit', 1, 8, 1, 1),
('SPV1', 805, 8, 5, 'Delete - Certificate of Origin Permit', 'mnuDeleteCOO', 'Delete - Certificate of Origin Permit', 1, 8, 1, 1),
('SPV1', 806, 8, 6, 'Delete - FEEMSG', 'mnuDeleteFEEMSG', 'Delete - FEEMSG', 1, 8, 1, 1);

-- The other account types the account screens offer (XML/AccountType*.xml) start with the same menu;
-- the account-type rights screen narrows it.
INSERT INTO ttec_menu (Account_Type, Menu_ID, Menu_Under_ID, Menu_Order, Menu_Caption, Menu_Name, Description, Enabled, Group_Number, Got_Access, For_User_Maintenance)
SELECT t.Account_Type, Menu_ID, Menu_Under_ID, Menu_Order, Menu_Caption, Menu_Name, Description, Enabled, Group_Number, Got_Access, For_User_Maintenance
FROM ttec_menu, (SELECT 'ADMIN' AS Account_Type UNION SELECT 'SPV2' UNION SELECT 'GEN1' UNION SELECT 'GEN2') t
WHERE ttec_menu.Account_Type = 'SPV1';

INSERT INTO ttec_account (User_ID, Name_1, Password, Password_Change_Date, Password_Change_Count, Role, Account_Type_For_Menu, CR_Number, Mailbox_ID, Mailbox_Type_For_Sequence, Serial_Key, User_Login_Status) VALUES
('SUPER', 'Supervisor', 'c9Gxsbwdq/uX8hbYl7eWjkSwZFeSDwDy3Gwe074lrUw=', '2024-01-01 00:00:00', 0, 'SPV', 'SPV1', '', '', '', '', 0);
