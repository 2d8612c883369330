Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports System.Data.SqlClient
Imports System.IO
Imports CalnoRix.Utilities
Imports TradEConnectDC

Partial Public Class TranshipmentMovementDC
    Inherits System.MarshalByRefObject
    Implements ITranshipmentMovement

#Region "Interface Implementation"

    ''' <summary>
    ''' Replaces every stored record of one job, keyed by strJobNumber, strCRNumber and strUserID,
    ''' with the contents of sTranshipmentMovement inside one transaction. Either all deletes and
    ''' saves commit together, or the transaction is rolled back and the exception is rethrown to
    ''' the caller.
    ''' </summary>
    Public Sub Update(ByVal sTranshipmentMovement As structTranshipmentMovement, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements QuareVel.Shared.Interfaces.ITranshipmentMovement.Update

        ' The database type chooses both the connection class and the transaction type passed to
        ' every delete and save below.
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        ' The members are filled before the database type is checked. They hold this input even
        ' when Case Else saves nothing.
        TradeNetMessage = sTranshipmentMovement.TradeNetMessage
        Header = sTranshipmentMovement.Header
        HeaderRemarks = sTranshipmentMovement.HeaderRemarks
        HeaderCustomsProcedureCode = sTranshipmentMovement.HeaderCustomsProcedureCode
        Cargo = sTranshipmentMovement.Cargo
        CargoTransportEquipments = sTranshipmentMovement.CargoTransportEquipments
        Transports = sTranshipmentMovement.Transports
        Parties = sTranshipmentMovement.Parties
        Licences = sTranshipmentMovement.Licences
        SupportingDocumentReferences = sTranshipmentMovement.SupportingDocumentReferences
        Items = sTranshipmentMovement.Items
        Summary = sTranshipmentMovement.Summary

        ' The value must match one of the three case labels exactly. Any other value, including
        ' Nothing, goes to Case Else.
        Select Case strDBType
            Case "MySQL"
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim objMySQLConn As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                Dim transactionScope As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                Dim cmd As New MySql.Data.MySqlClient.MySqlCommand

                Try
                    objMySQLConn.Open()
                    transactionScope = objMySQLConn.BeginTransaction
                    Dim intCount As Integer

                    Dim objTradeNetMessage As ITradeNetMessage
                    Dim objHeader As IHeader
                    Dim objHeaderRemarks As IHeaderRemarks
                    Dim objCargo As ICargo
                    Dim objCargoTransportEquipments As ICargoTransportEquipment
                    Dim objTransports As ITransport
                    Dim objParties As IParty
                    Dim objLicences As ILicence
                    Dim objSupportingDocs As ISupportingDocRef
                    Dim objItems As IItem
                    Dim objSummary As ISummary

                    objTradeNetMessage = New TradeNetMessageDC
                    ' Every delete runs before any save, all on the same transaction. That makes
                    ' the whole replacement one unit.
                    objTradeNetMessage.Delete(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessage = Nothing

                    objHeader = New HeaderDC
                    objHeader.Delete(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objHeader = Nothing

                    ' delete the tbltranshipmentheaderremarks records that has the same jobnumber, crnumber and userid
                    objHeaderRemarks = New HeaderRemarksDC
                    objHeaderRemarks.DeleteRecords(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objHeaderRemarks = Nothing

                    'Delete the tblcargo record that has the same jobnumber, crnumber and userid
                    objCargo = New CargoDC
                    objCargo.Delete(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objCargo = Nothing

                    'delete the tblcargotransportequipment record that has the same jobnumber, crnumber and userid
                    objCargoTransportEquipments = New CargoTransportEquipmentDC
                    objCargoTransportEquipments.DeleteRecords(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objCargoTransportEquipments = Nothing

                    'Delete the tbltransport record that has the same jobnumber, crnumber and userid
                    objTransports = New TransportDC
                    objTransports.DeleteRecords(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objTransports = Nothing

                    'delete the tbltranshipmentparty records that has the same jobnumber, crnumber and userid
                    objParties = New PartyDC
                    objParties.DeleteRecords(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objParties = Nothing

                    'delete the tbltranshipmentlicence records that has the same jobnumber, crnumber and userid
                    objLicences = New LicenceDC
                    objLicences.DeleteRecords(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objLicences = Nothing

                    'delete the tbltranshipmentsupportingdocreference records that has the same jobnumber, crnumber and userid
                    objSupportingDocs = New SupportingDocRefDC
                    objSupportingDocs.DeleteRecords(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objSupportingDocs = Nothing

                    'delete the tblitems records that has the same jobnumber, crnumber and userid
                    objItems = New ItemDC
                    objItems.DeleteRecords(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objItems = Nothing


                    'Delete the tblsummary record that has the same jobnumber, crnumber and userid
                    objSummary = New SummaryDC
                    objSummary.Delete(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objSummary = Nothing

                    objTradeNetMessage = New TradeNetMessageDC
                    ' The message row is saved first, before the header and all child records.
                    objTradeNetMessage.Save(transactionScope, TradeNetMessage)
                    objTradeNetMessage = Nothing

                    'call HeaderDC to save the Header
                    objHeader = New HeaderDC
                    objHeader.Save(transactionScope, Header)
                    objHeader = Nothing

                    'call HeaderRemarksDC to save the HeaderRemarks
                    For intCount = 0 To HeaderRemarks.Length - 1
                        objHeaderRemarks = New HeaderRemarksDC
                        objHeaderRemarks.Save(transactionScope, HeaderRemarks(intCount))
                        objHeaderRemarks = Nothing
                    Next

                    'call CargoDC to save the Cargo
                    objCargo = New CargoDC
                    objCargo.Save(transactionScope, Cargo)
                    objCargo = Nothing

                    'call CargoTransportEquipmentDC to save the CargoTransportEquipments
                    For intCount = 0 To CargoTransportEquipments.Length - 1
                        objCargoTransportEquipments = New CargoTransportEquipmentDC
                        objCargoTransportEquipments.Save(transactionScope, CargoTransportEquipments(intCount))
                        objCargoTransportEquipments = Nothing
                    Next intCount

                    'call TransportDC to save the Transports
                    For intCount = 0 To Transports.Length - 1
                        objTransports = New TransportDC
                        objTransports.Save(transactionScope, Transports(intCount))
                        objTransports = Nothing
                    Next


                    'call PartyDC to save the Parties
                    For intCount = 0 To Parties.Length - 1
                        objParties = New PartyDC
                        objParties.Save(transactionScope, Parties(intCount))
                        objParties = Nothing
                    Next

                    'call LicenceDC to save the Licences
                    For intCount = 0 To Licences.Length - 1
                        objLicences = New LicenceDC
                        objLicences.Save(transactionScope, Licences(intCount))
                        objLicences = Nothing
                    Next


                    'call SupportingDocRefDC to save the SupportingDocumentReferences
                    For intCount = 0 To SupportingDocumentReferences.Length - 1
                        objSupportingDocs = New SupportingDocRefDC
                        objSupportingDocs.Save(transactionScope, SupportingDocumentReferences(intCount))
                        objSupportingDocs = Nothing
                    Next

                    'call ItemDC to save the Items
                    For intCount = 0 To Items.Length - 1
                        objItems = New ItemDC
                        objItems.Save(transactionScope, Items(intCount))
                        objItems = Nothing
                    Next

                    'call SummaryDC to save the Summary
                    objSummary = New SummaryDC
                    ' The summary is saved last, after all items, still inside the same
                    ' transaction.
                    objSummary.Save(transactionScope, Summary)
                    objSummary = Nothing

                    ' Nothing is durable before this Commit. An exception thrown by any delete or
                    ' save above leaves the stored job unchanged once the catch rolls back.
                    transactionScope.Commit()
                    transactionScope = Nothing
                    cmd = Nothing
                    objMySQLConn.Close()

                Catch sqlExcept As MySql.Data.MySqlClient.MySqlException
                    ' Event log entry for administrators only. ErrorDatabase.LogException is
                    ' written for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If
                    ErrorDatabase.LogException(sqlExcept)
                    ' Rollback restores the job's previous rows before the exception is rethrown.
                    If transactionScope IsNot Nothing Then transactionScope.Rollback()
                    transactionScope = Nothing
                    objMySQLConn.Close()
                    Throw sqlExcept
                Catch ex As Exception
                    ' Any other failure, such as a failed save or a Nothing array, is rolled back
                    ' and rethrown without a message box.
                    If transactionScope IsNot Nothing Then transactionScope.Rollback()
                    transactionScope = Nothing
                    objMySQLConn.Close()
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim objSQLExpressConn As SqlConnection = New SqlConnection(strConnectionString)
                Dim transactionScope As SqlTransaction = Nothing
                Dim cmd As New SqlCommand

                Try
                    'Open connection 
                    objSQLExpressConn.Open()

                    transactionScope = objSQLExpressConn.BeginTransaction
                    Dim intCount As Integer

                    'define objects
                    Dim objTradeNetMessage As ITradeNetMessage
                    Dim objHeader As IHeader
                    Dim objHeaderRemarks As IHeaderRemarks
                    Dim objHeaderCustomsProcedureCode As IHeaderCustomsProcedureCode
                    Dim objCargo As ICargo
                    Dim objCargoTransportEquipments As ICargoTransportEquipment
                    Dim objTransports As ITransport
                    Dim objParties As IParty
                    Dim objLicences As ILicence
                    Dim objSupportingDocs As ISupportingDocRef
                    Dim objItems As IItem
                    Dim objSummary As ISummary

                    'call TradeNetMessageDC to delete the tbltradenetmessage record that has the same jobnumber, crnumber and userid
                    'Message table is required e.g. for SOABackup file
                    objTradeNetMessage = New TradeNetMessageDC
                    ' All deletes run before any save, so new rows never meet old rows of the same
                    ' job. The deletes use the three key parameters, but each save uses the keys
                    ' carried inside its own record. If the records carry different keys, the old
                    ' rows are still removed and the new ones are stored under the other key.
                    objTradeNetMessage.Delete(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessage = Nothing

                    'call HeaderDC to delete the tblHeader record that has the same jobnumber, crnumber and userid
                    objHeader = New HeaderDC
                    objHeader.Delete(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objHeader = Nothing

                    ' delete the tbltranshipmentheaderremarks records that has the same jobnumber, crnumber and userid
                    objHeaderRemarks = New HeaderRemarksDC
                    objHeaderRemarks.DeleteRecords(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objHeaderRemarks = Nothing

                    ' delete the tbltranshipmentheadercutomsproceduralcode records that has the same jobnumber, crnumber and userid
                    objHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                    objHeaderCustomsProcedureCode.DeleteRecords(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objHeaderCustomsProcedureCode = Nothing

                    'Delete the tblcargo record that has the same jobnumber, crnumber and userid
                    objCargo = New CargoDC
                    objCargo.Delete(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objCargo = Nothing


                    'delete the tblcargotransportequipment record that has the same jobnumber, crnumber and userid
                    objCargoTransportEquipments = New CargoTransportEquipmentDC
                    objCargoTransportEquipments.DeleteRecords(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objCargoTransportEquipments = Nothing

                    'Delete the tbltransport record that has the same jobnumber, crnumber and userid
                    objTransports = New TransportDC
                    objTransports.DeleteRecords(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objTransports = Nothing

                    'delete the tbltranshipmentparty records that has the same jobnumber, crnumber and userid
                    objParties = New PartyDC
                    objParties.DeleteRecords(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objParties = Nothing

                    'delete the tbltranshipmentlicence records that has the same jobnumber, crnumber and userid
                    objLicences = New LicenceDC
                    objLicences.DeleteRecords(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objLicences = Nothing

                    'delete the tbltranshipmentsupportingdocreference records that has the same jobnumber, crnumber and userid
                    objSupportingDocs = New SupportingDocRefDC
                    objSupportingDocs.DeleteRecords(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objSupportingDocs = Nothing

                    'delete the tblitems records that has the same jobnumber, crnumber and userid
                    objItems = New ItemDC
                    objItems.DeleteRecords(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objItems = Nothing

                    'Delete the tblsummary record that has the same jobnumber, crnumber and userid
                    objSummary = New SummaryDC
                    objSummary.Delete(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objSummary = Nothing

                    objTradeNetMessage = New TradeNetMessageDC
                    ' The message row is saved first, before the header and all child records.
                    objTradeNetMessage.Save(transactionScope, TradeNetMessage)
                    objTradeNetMessage = Nothing

                    'call HeaderDC to save the Header
                    objHeader = New HeaderDC
                    objHeader.Save(transactionScope, Header)
                    objHeader = Nothing
                    'call HeaderRemarksDC to save the HeaderRemarks
                    For intCount = 0 To HeaderRemarks.Length - 1
                        objHeaderRemarks = New HeaderRemarksDC
                        ' An entry is skipped when any one of its three keys is Nothing or empty.
                        ' Skipped entries are not saved and are not counted in any way.
                        If HeaderRemarks(intCount).JobNumber Is Nothing Or _
                       HeaderRemarks(intCount).CRNumber Is Nothing Or _
                       HeaderRemarks(intCount).UserID Is Nothing Then
                            Continue For
                        ElseIf HeaderRemarks(intCount).JobNumber = "" Or _
                        HeaderRemarks(intCount).CRNumber = "" Or _
                        HeaderRemarks(intCount).UserID = "" Then
                            Continue For
                        End If
                        ' An entry without a sequence number gets its position plus one. Entries
                        ' whose numbers are 0, 0 and 5 are saved as 1, 2 and 5. A skipped entry
                        ' still uses up its position: if entry 0 is skipped, entry 1 becomes 2.
                        If HeaderRemarks(intCount).SequenceNumber = 0 Then
                            HeaderRemarks(intCount).SequenceNumber = intCount + 1
                        End If
                        objHeaderRemarks.Save(transactionScope, HeaderRemarks(intCount))
                        objHeaderRemarks = Nothing
                    Next

                    'call HeaderCustomsProcedureCodeDC to save the HeaderCustomsProcedureCode
                    For intCount = 0 To HeaderCustomsProcedureCode.Length - 1
                        objHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                        If HeaderCustomsProcedureCode(intCount).JobNumber Is Nothing Or _
                       HeaderCustomsProcedureCode(intCount).CRNumber Is Nothing Or _
                       HeaderCustomsProcedureCode(intCount).UserID Is Nothing Then
                            Continue For
                        ElseIf HeaderCustomsProcedureCode(intCount).JobNumber = "" Or _
                        HeaderCustomsProcedureCode(intCount).CRNumber = "" Or _
                        HeaderCustomsProcedureCode(intCount).UserID = "" Then
                            Continue For
                        End If
                        ' A procedure code at index 4 with SequenceNumber 0 is saved as 5.
                        If HeaderCustomsProcedureCode(intCount).SequenceNumber = 0 Then
                            HeaderCustomsProcedureCode(intCount).SequenceNumber = intCount + 1
                        End If
                        objHeaderCustomsProcedureCode.Save(transactionScope, HeaderCustomsProcedureCode(intCount))
                        objHeaderCustomsProcedureCode = Nothing
                    Next

                    'call CargoDC to save the Cargo
                    objCargo = New CargoDC
                    objCargo.Save(transactionScope, Cargo)
                    objCargo = Nothing


                    'call CargoTransportEquipmentDC to save the CargoTransportEquipments
                    For intCount = 0 To CargoTransportEquipments.Length - 1
                        objCargoTransportEquipments = New CargoTransportEquipmentDC
                        objCargoTransportEquipments.Save(transactionScope, CargoTransportEquipments(intCount))
                        objCargoTransportEquipments = Nothing
                    Next intCount

                    'call TransportDC to save the Transports
                    For intCount = 0 To Transports.Length - 1
                        objTransports = New TransportDC
                        objTransports.Save(transactionScope, Transports(intCount))
                        objTransports = Nothing
                    Next

                    'call PartyDC to save the Parties
                    For intCount = 0 To Parties.Length - 1
                        objParties = New PartyDC
                        objParties.Save(transactionScope, Parties(intCount))
                        objParties = Nothing
                    Next

                    'call LicenceDC to save the Licences
                    For intCount = 0 To Licences.Length - 1
                        objLicences = New LicenceDC
                        If Licences(intCount).JobNumber Is Nothing Or _
                       Licences(intCount).CRNumber Is Nothing Or _
                       Licences(intCount).UserID Is Nothing Then
                            Continue For
                        ElseIf Licences(intCount).JobNumber = "" Or _
                        Licences(intCount).CRNumber = "" Or _
                        Licences(intCount).UserID = "" Then
                            Continue For
                        End If
                        ' A licence at index 1 with SequenceNumber 0 is saved as 2.
                        If Licences(intCount).SequenceNumber = 0 Then
                            Licences(intCount).SequenceNumber = intCount + 1
                        End If
                        objLicences.Save(transactionScope, Licences(intCount))
                        objLicences = Nothing
                    Next

                    'call SupportingDocRefDC to save the SupportingDocumentReferences
                    For intCount = 0 To SupportingDocumentReferences.Length - 1
                        objSupportingDocs = New SupportingDocRefDC
                        If SupportingDocumentReferences(intCount).JobNumber Is Nothing Or _
                       SupportingDocumentReferences(intCount).CRNumber Is Nothing Or _
                       SupportingDocumentReferences(intCount).UserID Is Nothing Then
                            Continue For
                        ElseIf SupportingDocumentReferences(intCount).JobNumber = "" Or _
                        SupportingDocumentReferences(intCount).CRNumber = "" Or _
                        SupportingDocumentReferences(intCount).UserID = "" Then
                            Continue For
                        End If
                        ' A document reference at index 0 with SequenceNumber 0 is saved as 1.
                        If SupportingDocumentReferences(intCount).SequenceNumber = 0 Then
                            SupportingDocumentReferences(intCount).SequenceNumber = intCount + 1
                        End If
                        objSupportingDocs.Save(transactionScope, SupportingDocumentReferences(intCount))
                        objSupportingDocs = Nothing
                    Next

                    'call ItemDC to save the Items
                    For intCount = 0 To Items.Length - 1
                        objItems = New ItemDC
                        ' Unlike the other filtered loops, an item is skipped only when all three
                        ' keys are missing. Missing means all are Nothing, or all compare equal to
                        ' "". A partly filled item, such as JobNumber set and UserID empty, is
                        ' still saved.
                        If Items(intCount).JobNumber Is Nothing And _
                       Items(intCount).CRNumber Is Nothing And _
                       Items(intCount).UserID Is Nothing Then
                            Continue For
                        ElseIf Items(intCount).JobNumber = "" And _
                        Items(intCount).CRNumber = "" And _
                        Items(intCount).UserID = "" Then
                            Continue For
                        End If
                        ' Same numbering as the other loops: an item at index 3 with
                        ' SequenceNumber 0 is saved as 4. Positions of skipped items are not
                        ' reused.
                        If Items(intCount).SequenceNumber = 0 Then
                            Items(intCount).SequenceNumber = intCount + 1
                        End If
                        objItems.Save(transactionScope, Items(intCount))
                        objItems = Nothing
                    Next

                    'call SummaryDC to save the Summary
                    objSummary = New SummaryDC
                    ' The summary is saved last, after all items, still inside the same
                    ' transaction.
                    objSummary.Save(transactionScope, Summary)
                    objSummary = Nothing

                    ' Commit is the single point where the deletes and the new rows become visible
                    ' together.
                    transactionScope.Commit()
                    transactionScope = Nothing
                    cmd = Nothing
                    objSQLExpressConn.Close()

                Catch sqlExcept As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' The text shown to the user is looked up by the SQL Server error number. The
                    ' exception text itself is not shown in this branch.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcept.Number.ToString)
                    ' An empty or whitespace-only lookup result counts as "no message" and falls
                    ' back to the general text.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' MessageBox.Show is modal. Logging, the rollback and the rethrow wait
                        ' until the user closes the dialog, and the transaction stays open
                        ' meanwhile.
                        System.Windows.Forms.MessageBox.Show("Transhipment Movement - Database SQL General Error.  Error has been logged.", "Update Transhipment Movement")
                    Else
                        System.Windows.Forms.MessageBox.Show("Transhipment Movement - " & mstrErrorMessage, "Update Transhipment Movement")
                    End If
                    ' The event log entry is written only when the current Windows user is in the
                    ' Administrators role. ErrorDatabase.LogException below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If
                    ErrorDatabase.LogException(sqlExcept)

                    ' Rollback undoes every delete and save since BeginTransaction, so the job's
                    ' previous rows are left as they were.
                    If transactionScope IsNot Nothing Then transactionScope.Rollback()
                    transactionScope = Nothing
                    objSQLExpressConn.Close()
                    Throw sqlExcept
                Catch ex As Exception
                    'An error occured during the save process.  Rollback the transaction.
                    If transactionScope IsNot Nothing Then transactionScope.Rollback()
                    transactionScope = Nothing
                    objSQLExpressConn.Close()
                    Throw ex
                End Try

            Case "SQLite"
                Dim strConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim objSQLiteConn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConnectionString)
                Dim transactionScope As SQLite.SQLiteTransaction = Nothing
                Dim cmd As New SQLite.SQLiteCommand

                Try

                    'Open connection 
                    objSQLiteConn.Open()
                    'Create transaction obj.
                    transactionScope = objSQLiteConn.BeginTransaction()
                    Dim intCount As Integer
                    'define objects
                    Dim objTradeNetMessage As ITradeNetMessage
                    Dim objHeader As IHeader
                    Dim objHeaderRemarks As IHeaderRemarks
                    Dim objHeaderCustomsProcedureCode As IHeaderCustomsProcedureCode
                    Dim objCargo As ICargo
                    Dim objCargoTransportEquipments As ICargoTransportEquipment
                    Dim objTransports As ITransport
                    Dim objParties As IParty
                    Dim objLicences As ILicence
                    Dim objSupportingDocs As ISupportingDocRef
                    Dim objItems As IItem

                    Dim objSummary As ISummary

                    'Call TradeNetMessageDC to delete the tbltradenetmessage record that has the same jobnumber, crnumber and userid
                    'Message table is required e.g. for SOABackup file

                    objTradeNetMessage = New TradeNetMessageDC
                    ' Every delete runs before any save, all on the same transaction. That makes
                    ' the whole replacement one unit.
                    objTradeNetMessage.Delete(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessage = Nothing

                    'call HeaderDC to delete the tblHeader record that has the same jobnumber, crnumber and userid
                    objHeader = New HeaderDC
                    objHeader.Delete(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objHeader = Nothing

                    ' delete the tbltranshipmentheaderremarks records that has the same jobnumber, crnumber and userid
                    objHeaderRemarks = New HeaderRemarksDC
                    objHeaderRemarks.DeleteRecords(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objHeaderRemarks = Nothing

                    ' delete the tbltranshipmentheadercutomsproceduralcode records that has the same jobnumber, crnumber and userid
                    objHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                    objHeaderCustomsProcedureCode.DeleteRecords(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objHeaderCustomsProcedureCode = Nothing

                    'Delete the tblcargo record that has the same jobnumber, crnumber and userid
                    objCargo = New CargoDC
                    objCargo.Delete(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objCargo = Nothing

                    'delete the tblcargotransportequipment record that has the same jobnumber, crnumber and userid
                    objCargoTransportEquipments = New CargoTransportEquipmentDC
                    objCargoTransportEquipments.DeleteRecords(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objCargoTransportEquipments = Nothing

                    'Delete the tbltransport record that has the same jobnumber, crnumber and userid
                    objTransports = New TransportDC
                    objTransports.DeleteRecords(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objTransports = Nothing

                    'delete the tbltranshipmentparty records that has the same jobnumber, crnumber and userid
                    objParties = New PartyDC
                    objParties.DeleteRecords(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objParties = Nothing

                    'delete the tbltranshipmentlicence records that has the same jobnumber, crnumber and userid
                    objLicences = New LicenceDC
                    objLicences.DeleteRecords(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objLicences = Nothing

                    'delete the tbltranshipmentsupportingdocreference records that has the same jobnumber, crnumber and userid
                    objSupportingDocs = New SupportingDocRefDC
                    objSupportingDocs.DeleteRecords(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objSupportingDocs = Nothing

                    'delete the tblitems records that has the same jobnumber, crnumber and userid
                    objItems = New ItemDC
                    objItems.DeleteRecords(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objItems = Nothing

                    'Delete the tblsummary record that has the same jobnumber, crnumber and userid
                    objSummary = New SummaryDC
                    objSummary.Delete(transactionScope, strJobNumber, strCRNumber, strUserID)
                    objSummary = Nothing

                    objTradeNetMessage = New TradeNetMessageDC
                    ' The message row is saved first, before the header and all child records.
                    objTradeNetMessage.Save(transactionScope, TradeNetMessage)
                    objTradeNetMessage = Nothing

                    'call HeaderDC to save the Header
                    objHeader = New HeaderDC
                    objHeader.Save(transactionScope, Header)
                    objHeader = Nothing

                    'call HeaderRemarksDC to save the HeaderRemarks
                    For intCount = 0 To HeaderRemarks.Length - 1
                        objHeaderRemarks = New HeaderRemarksDC
                        ' Same filter as in the SQL Server Express branch: any one key that is
                        ' Nothing or empty skips the entry.
                        If HeaderRemarks(intCount).JobNumber Is Nothing Or _
                        HeaderRemarks(intCount).CRNumber Is Nothing Or _
                        HeaderRemarks(intCount).UserID Is Nothing Then
                            Continue For
                        ElseIf HeaderRemarks(intCount).JobNumber = "" Or _
                        HeaderRemarks(intCount).CRNumber = "" Or _
                        HeaderRemarks(intCount).UserID = "" Then
                            Continue For
                        End If
                        ' Position plus one is used when no number is set. The third entry (index
                        ' 2) with 0 becomes 3.
                        If HeaderRemarks(intCount).SequenceNumber = 0 Then
                            HeaderRemarks(intCount).SequenceNumber = intCount + 1
                        End If
                        objHeaderRemarks.Save(transactionScope, HeaderRemarks(intCount))
                        objHeaderRemarks = Nothing
                    Next

                    'call HeaderCustomsProcedureCodeDC to save the HeaderCustomsProcedureCode
                    For intCount = 0 To HeaderCustomsProcedureCode.Length - 1
                        objHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                        If HeaderCustomsProcedureCode(intCount).JobNumber Is Nothing Or _
                        HeaderCustomsProcedureCode(intCount).CRNumber Is Nothing Or _
                        HeaderCustomsProcedureCode(intCount).UserID Is Nothing Then
                            Continue For
                        ElseIf HeaderCustomsProcedureCode(intCount).JobNumber = "" Or _
                        HeaderCustomsProcedureCode(intCount).CRNumber = "" Or _
                        HeaderCustomsProcedureCode(intCount).UserID = "" Then
                            Continue For
                        End If
                        If HeaderCustomsProcedureCode(intCount).SequenceNumber = 0 Then
                            HeaderCustomsProcedureCode(intCount).SequenceNumber = intCount + 1
                        End If
                        objHeaderCustomsProcedureCode.Save(transactionScope, HeaderCustomsProcedureCode(intCount))
                        objHeaderCustomsProcedureCode = Nothing
                    Next

                    'call CargoDC to save the Cargo
                    objCargo = New CargoDC
                    objCargo.Save(transactionScope, Cargo)
                    objCargo = Nothing

                    'call CargoTransportEquipmentDC to save the CargoTransportEquipments
                    For intCount = 0 To CargoTransportEquipments.Length - 1
                        objCargoTransportEquipments = New CargoTransportEquipmentDC
                        objCargoTransportEquipments.Save(transactionScope, CargoTransportEquipments(intCount))
                        objCargoTransportEquipments = Nothing
                    Next intCount

                    'call TransportDC to save the Transports
                    For intCount = 0 To Transports.Length - 1
                        objTransports = New TransportDC
                        objTransports.Save(transactionScope, Transports(intCount))
                        objTransports = Nothing
                    Next

                    'call PartyDC to save the Parties
                    For intCount = 0 To Parties.Length - 1
                        objParties = New PartyDC
                        objParties.Save(transactionScope, Parties(intCount))
                        objParties = Nothing
                    Next

                    'call LicenceDC to save the Licences
                    For intCount = 0 To Licences.Length - 1
                        objLicences = New LicenceDC
                        If Licences(intCount).JobNumber Is Nothing Or _
                        Licences(intCount).CRNumber Is Nothing Or _
                        Licences(intCount).UserID Is Nothing Then
                            Continue For
                        ElseIf Licences(intCount).JobNumber = "" Or _
                        Licences(intCount).CRNumber = "" Or _
                        Licences(intCount).UserID = "" Then
                            Continue For
                        End If
                        If Licences(intCount).SequenceNumber = 0 Then
                            Licences(intCount).SequenceNumber = intCount + 1
                        End If
                        objLicences.Save(transactionScope, Licences(intCount))
                        objLicences = Nothing
                    Next

                    'call SupportingDocRefDC to save the SupportingDocumentReferences
                    For intCount = 0 To SupportingDocumentReferences.Length - 1
                        objSupportingDocs = New SupportingDocRefDC
                        If SupportingDocumentReferences(intCount).JobNumber Is Nothing Or _
                        SupportingDocumentReferences(intCount).CRNumber Is Nothing Or _
                        SupportingDocumentReferences(intCount).UserID Is Nothing Then
                            Continue For
                        ElseIf SupportingDocumentReferences(intCount).JobNumber = "" Or _
                        SupportingDocumentReferences(intCount).CRNumber = "" Or _
                        SupportingDocumentReferences(intCount).UserID = "" Then
                            Continue For
                        End If
                        If SupportingDocumentReferences(intCount).SequenceNumber = 0 Then
                            SupportingDocumentReferences(intCount).SequenceNumber = intCount + 1
                        End If
                        objSupportingDocs.Save(transactionScope, SupportingDocumentReferences(intCount))
                        objSupportingDocs = Nothing
                    Next

                    'call ItemDC to save the Items
                    For intCount = 0 To Items.Length - 1
                        objItems = New ItemDC
                        ' An item is skipped only when all three keys are Nothing, or all three
                        ' equal "". Partly filled items are saved.
                        If Items(intCount).JobNumber Is Nothing And _
                        Items(intCount).CRNumber Is Nothing And _
                        Items(intCount).UserID Is Nothing Then
                            Continue For
                        ElseIf Items(intCount).JobNumber = "" And _
                        Items(intCount).CRNumber = "" And _
                        Items(intCount).UserID = "" Then
                            Continue For
                        End If
                        ' Position plus one is used when no number is set. Skipped positions are
                        ' not reused.
                        If Items(intCount).SequenceNumber = 0 Then
                            Items(intCount).SequenceNumber = intCount + 1
                        End If
                        objItems.Save(transactionScope, Items(intCount))
                        objItems = Nothing
                    Next

                    'call SummaryDC to save the Summary
                    objSummary = New SummaryDC
                    ' The summary is saved last, after all items, still inside the same
                    ' transaction.
                    objSummary.Save(transactionScope, Summary)
                    objSummary = Nothing

                    ' Commit is the single point where the deletes and the new rows become visible
                    ' together.
                    transactionScope.Commit()
                    transactionScope = Nothing
                    cmd = Nothing
                    objSQLiteConn.Close()

                Catch sqliteExcept As SQLite.SQLiteException
                    ' SQLite errors are shown to the user with the raw exception message. There is
                    ' no lookup by error number.
                    MessageBox.Show("Transhipment Movement - " & sqliteExcept.Message, "Update Transhipment Movement")
                    ' Event log entry for administrators only. The database log below is written
                    ' for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteExcept)
                    End If
                    ErrorDatabase.LogException(sqliteExcept)
                    ' Rollback restores the job's previous rows before the exception is rethrown.
                    If transactionScope IsNot Nothing Then transactionScope.Rollback()
                    transactionScope = Nothing
                    objSQLiteConn.Close()
                    Throw sqliteExcept
                Catch ex As Exception
                    'An error occured during the save process.  Rollback the transaction.
                    If transactionScope IsNot Nothing Then transactionScope.Rollback()
                    transactionScope = Nothing
                    objSQLiteConn.Close()
                    Throw ex
                End Try
            Case Else
                ' No connection is opened and nothing is deleted or saved. The sub returns
                ' normally, so the caller gets no exception and cannot tell that no save happened.
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub
#End Region

End Class
