Imports System.Data.SqlClient
Imports QuareVel.Shared.Interfaces
Imports CalnoRix.Utilities
Imports TradEConnectDC

Partial Public Class OutwardDC
    Inherits MarshalByRefObject


    Implements IOutward

#Region "Private Constants/Enumerations"

#End Region

#Region "Public Methods"


    ''' <summary>
    ''' Deletes an outward declaration and every record tied to it, for the given job number and CR
    ''' number, on whichever database type is configured. All the deletes share one transaction, so
    ''' either every table is cleared or, after the rollback in the catch blocks, none is. strUserID
    ''' is passed unchanged to each delete.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IOutward.Delete
        ' The type is read on every call and must match one of the Case strings exactly. Any other
        ' value falls through to the configuration message at the end.
        Dim mstrDatabase As String = CalnoRixRegReader.getDatabaseType()
        Select Case mstrDatabase
            Case "MySQL"
                Dim strMySQLConnection As String = CalnoRixRegReader.getConnString(mstrDatabase, "")
                Dim objMySQLConnection As New MySql.Data.MySqlClient.MySqlConnection(strMySQLConnection)
                Dim objMySQLTransaction As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                Dim MySQLCommand As New MySql.Data.MySqlClient.MySqlCommand
                Try
                    objMySQLConnection.Open()
                    ' Every delete below takes this transaction, so they all commit together at
                    ' the end or are all undone by the rollback in the catch blocks.
                    objMySQLTransaction = objMySQLConnection.BeginTransaction

                    'Delete the TradeNetMessage Record.
                    Dim objTradeNetMessageRecord As ITradeNetMessage = New TradeNetMessageDC
                    ' The deletes run in this order inside the transaction, each one against the
                    ' rows for the same job number and CR number. A delete that finds no rows is
                    ' left to the called class.
                    objTradeNetMessageRecord.Delete(objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessageRecord = Nothing

                    'Delete the Declaration Header Record.
                    Dim objDeclarationHeaderRecord As IHeader = New HeaderDC
                    objDeclarationHeaderRecord.Delete(objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objDeclarationHeaderRecord = Nothing

                    'Delete the Declaration HeaderRemarks record.
                    Dim objHeaderRemarksRecords As IHeaderRemarks = New HeaderRemarksDC
                    objHeaderRemarksRecords.DeleteRecords(objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objHeaderRemarksRecords = Nothing

                    'Delete the Declaration Certificate Records.
                    Dim objCertificateRecords As ICertificate = New CertificateDC
                    objCertificateRecords.Delete(objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objCertificateRecords = Nothing

                    'Delete the Declaration Cargo Records.
                    Dim objCargoRecords As ICargo = New CargoDC
                    objCargoRecords.Delete(objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objCargoRecords = Nothing

                    'Delete the Declaration Cargo Transport Equipment Records.
                    Dim objCargoTransportEquipmentRecords As ICargoTransportEquipment = New CargoTransportEquipmentDC
                    objCargoTransportEquipmentRecords.DeleteRecords(objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objCargoTransportEquipmentRecords = Nothing

                    'Delete the Declaration Transport Records.
                    Dim objTransportRecords As ITransport = New TransportDC
                    objTransportRecords.DeleteRecords(objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objTransportRecords = Nothing

                    'Delete the Declaration Party Records.
                    Dim objPartyRecords As IParty = New PartyDC
                    objPartyRecords.DeleteRecords(objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objPartyRecords = Nothing

                    'Delete the Declaration Licence Records.
                    Dim objLicenceRecords As ILicence = New LicenceDC
                    objLicenceRecords.DeleteRecords(objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objLicenceRecords = Nothing

                    'Delete the Declaration SupportingDocRef Records.
                    Dim objSupportingDocRefRecords As ISupportingDocRef = New SupportingDocRefDC
                    objSupportingDocRefRecords.DeleteRecords(objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objSupportingDocRefRecords = Nothing

                    'Delete the Declaration Item Records.
                    Dim objItemRecords As IItem = New ItemDC
                    objItemRecords.DeleteRecords(objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objItemRecords = Nothing

                    'Delete the Declaration Summary Records.
                    Dim objSummaryRecord As ISummary = New SummaryDC
                    objSummaryRecord.Delete(objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objSummaryRecord = Nothing

                    ' Commit is reached only if every delete above returned without throwing. Any
                    ' earlier exception goes to a catch that rolls back instead.
                    objMySQLTransaction.Commit()
                    ' The transaction is cleared right after Commit. If Close then throws, the
                    ' catch sees Nothing and does not call Rollback on a transaction that has
                    ' already committed.
                    objMySQLTransaction = Nothing
                    MySQLCommand = Nothing
                    ' The connection is closed here on success and in each catch on failure. There
                    ' is no Finally, so any new exit path from this Try has to close it too.
                    objMySQLConnection.Close()
                Catch objException As MySql.Data.MySqlClient.MySqlException
                    ' Only administrators get the detailed exception log.
                    ' ErrorDatabase.LogException below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    ' Spawn the error through the isolation layer.
                    Call ErrorDatabase.LogException(objException)
                    ' The transaction is still Nothing when Open or BeginTransaction failed. The
                    ' check keeps Rollback from being called on it in that case.
                    If objMySQLTransaction IsNot Nothing Then objMySQLTransaction.Rollback()
                    objMySQLTransaction = Nothing
                    objMySQLConnection.Close()
                    ' The exception is passed on after logging and rollback, so the caller still
                    ' sees the delete fail.
                    Throw objException
                Catch objException As Exception
                    If objMySQLTransaction IsNot Nothing Then objMySQLTransaction.Rollback()
                    objMySQLTransaction = Nothing
                    objMySQLConnection.Close()
                    Throw objException
                End Try

            ' SQL Server Express branch. It runs the same kind of chain under a SqlTransaction and
            ' adds a user-facing message for database errors.
            Case "SQLEXPRESS"
                Dim strSQLExpressConnection As String = CalnoRixRegReader.getConnString(mstrDatabase, "")
                Dim objSQLExpressConnection As New SqlConnection(strSQLExpressConnection)
                Dim objSQLExpressTransaction As SqlTransaction = Nothing
                Dim SQLExpressCommand As New SqlCommand
                Try
                    objSQLExpressConnection.Open()
                    ' From here on every delete uses this one SqlTransaction. Commit at the end
                    ' makes them all permanent together.
                    objSQLExpressTransaction = objSQLExpressConnection.BeginTransaction

                    'Delete the TradeNetMessage Record.
                    Dim objTradeNetMessageRecord As ITradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessageRecord.Delete(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessageRecord = Nothing

                    'Delete the Declaration Header Record.
                    Dim objDeclarationHeaderRecord As IHeader = New HeaderDC
                    objDeclarationHeaderRecord.Delete(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID)
                    objDeclarationHeaderRecord = Nothing

                    'Delete the Declaration HeaderRemarks record.
                    Dim objHeaderRemarksRecords As IHeaderRemarks = New HeaderRemarksDC
                    objHeaderRemarksRecords.DeleteRecords(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID)
                    objHeaderRemarksRecords = Nothing

                    'Delete the Declaration HeaderCustomsProcedureCode record.
                    Dim objHeaderCustomProcedureCodeRecords As IHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                    ' Customs procedure codes are cleared in the same transaction as the header
                    ' they belong to.
                    objHeaderCustomProcedureCodeRecords.DeleteRecords(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID)
                    objHeaderCustomProcedureCodeRecords = Nothing

                    'Delete the Declaration Certificate Records.
                    Dim objCertificateRecords As ICertificate = New CertificateDC
                    objCertificateRecords.Delete(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID)
                    objCertificateRecords = Nothing

                    'Delete the Declaration Cargo Records.
                    Dim objCargoRecords As ICargo = New CargoDC
                    objCargoRecords.Delete(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID)
                    objCargoRecords = Nothing

                    'Delete the Declaration Cargo Transport Equipment Records.
                    Dim objCargoTransportEquipmentRecords As ICargoTransportEquipment = New CargoTransportEquipmentDC
                    objCargoTransportEquipmentRecords.DeleteRecords(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID)
                    objCargoTransportEquipmentRecords = Nothing

                    'Delete the Declaration Transport Records.
                    Dim objTransportRecords As ITransport = New TransportDC
                    objTransportRecords.DeleteRecords(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID)
                    objTransportRecords = Nothing

                    'Delete the Declaration Party Records.
                    Dim objPartyRecords As IParty = New PartyDC
                    objPartyRecords.DeleteRecords(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID)
                    objPartyRecords = Nothing

                    'Delete the Declaration Licence Records.
                    Dim objLicenceRecords As ILicence = New LicenceDC
                    objLicenceRecords.DeleteRecords(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID)
                    objLicenceRecords = Nothing

                    'Delete the Declaration SupportingDocRef Records.
                    Dim objSupportingDocRefRecords As ISupportingDocRef = New SupportingDocRefDC
                    objSupportingDocRefRecords.DeleteRecords(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID)
                    objSupportingDocRefRecords = Nothing

                    'Delete the Declaration Invoice Records.
                    Dim objInvoiceRecords As IInvoice = New InvoiceDC
                    ' Invoices are cleared before items, inside the same transaction.
                    objInvoiceRecords.DeleteRecords(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID)
                    objInvoiceRecords = Nothing

                    'Delete the Declaration Item Records.
                    Dim objItemRecords As IItem = New ItemDC
                    objItemRecords.DeleteRecords(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID)
                    objItemRecords = Nothing

                    'Delete the Declaration Summary Records.
                    Dim objSummaryRecord As ISummary = New SummaryDC
                    objSummaryRecord.Delete(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID)
                    objSummaryRecord = Nothing

                    objSQLExpressTransaction.Commit()
                    ' Cleared after Commit so that a failure in Close cannot lead to Rollback on a
                    ' committed transaction.
                    objSQLExpressTransaction = Nothing
                    SQLExpressCommand = Nothing
                    objSQLExpressConnection.Close()
                Catch objException As SqlException
                    If objSQLExpressTransaction IsNot Nothing Then objSQLExpressTransaction.Rollback()
                    objSQLExpressTransaction = Nothing
                    mstrErrorMessage = ""
                    ' The server error number is looked up, as a string, in the XML message table.
                    ' A blank or whitespace-only result falls back to the generic text below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The dialog is modal and comes after the rollback, so no transaction
                        ' or locks are held while it is open.
                        MessageBox.Show("Outward - Database SQL General Error.  Error has been logged.", "Delete Outward")
                    Else
                        MessageBox.Show("Outward - " + mstrErrorMessage, "Delete Outward") 'job specs 2534.
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    ' Spawn the error through the isolation layer.
                    Call ErrorDatabase.LogException(objException)
                    objSQLExpressConnection.Close()
                    ' The user has already seen a message for this failure. The caller receives
                    ' the exception only after the dialog has closed.
                    Throw objException
                Catch objException As Exception
                    ' Non-SQL failures roll back without any dialog or log entry, and the caller
                    ' has to report them.
                    If objSQLExpressTransaction IsNot Nothing Then objSQLExpressTransaction.Rollback()
                    objSQLExpressTransaction = Nothing
                    objSQLExpressConnection.Close()
                    Throw objException
                End Try

            ' SQLite branch. It runs the same sequence as SQL Server Express under a
            ' SQLiteTransaction, and shows the error text without any XML lookup.
            Case "SQLite"
                Dim strSQLiteConnection As String = CalnoRixRegReader.getConnString(mstrDatabase, "")
                Dim objSQLiteConnection As New SQLite.SQLiteConnection(strSQLiteConnection)
                Dim objSQLiteTransaction As SQLite.SQLiteTransaction = Nothing
                Dim SQLiteCommand As New SQLite.SQLiteCommand
                Try
                    objSQLiteConnection.Open()
                    ' All deletes below share this SQLite transaction and commit together.
                    objSQLiteTransaction = objSQLiteConnection.BeginTransaction

                    'Delete the TradeNetMessage record.
                    Dim objTradeNetMessageRecord As ITradeNetMessage = New TradeNetMessageDC
                    objTradeNetMessageRecord.Delete(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    objTradeNetMessageRecord = Nothing

                    'Delete the Declaration Header Record.
                    Dim objDeclarationHeaderRecord As IHeader = New HeaderDC
                    objDeclarationHeaderRecord.Delete(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    objDeclarationHeaderRecord = Nothing

                    'Delete the Declaration HeaderRemarks record.
                    Dim objHeaderRemarksRecords As IHeaderRemarks = New HeaderRemarksDC
                    objHeaderRemarksRecords.DeleteRecords(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    objHeaderRemarksRecords = Nothing

                    'Delete the Declaration HeaderCustomsProcedureCode record.
                    Dim objHeaderCustomProcedureCodeRecords As IHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                    objHeaderCustomProcedureCodeRecords.DeleteRecords(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    objHeaderCustomProcedureCodeRecords = Nothing

                    'Delete the Declaration Certificate record.
                    Dim objCertificateRecords As ICertificate = New CertificateDC
                    objCertificateRecords.Delete(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    objCertificateRecords = Nothing

                    'Delete the Declaration Cargo Records.
                    Dim objCargoRecords As ICargo = New CargoDC
                    objCargoRecords.Delete(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    objCargoRecords = Nothing

                    'Delete the Declaration Cargo Transport Equipment Records.
                    Dim objCargoTransportEquipmentRecords As ICargoTransportEquipment = New CargoTransportEquipmentDC
                    objCargoTransportEquipmentRecords.DeleteRecords(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    objCargoTransportEquipmentRecords = Nothing

                    'Delete the Declaration Transport Records.
                    Dim objTransportRecords As ITransport = New TransportDC
                    objTransportRecords.DeleteRecords(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    objTransportRecords = Nothing

                    'Delete the Declaration Party Records.
                    Dim objPartyRecords As IParty = New PartyDC
                    objPartyRecords.DeleteRecords(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    objPartyRecords = Nothing

                    'Delete the Declaration Licence Records.
                    Dim objLicenceRecords As ILicence = New LicenceDC
                    objLicenceRecords.DeleteRecords(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    objLicenceRecords = Nothing

                    'Delete the Declaration SupportingDocRef Records.
                    Dim objSupportingDocRefRecords As ISupportingDocRef = New SupportingDocRefDC
                    objSupportingDocRefRecords.DeleteRecords(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    objSupportingDocRefRecords = Nothing

                    'Delete the Declaration Invoice Records.
                    Dim objInvoiceRecords As IInvoice = New InvoiceDC
                    objInvoiceRecords.DeleteRecords(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    objInvoiceRecords = Nothing

                    'Delete the Declaration Item Records.
                    Dim objItemRecords As IItem = New ItemDC
                    objItemRecords.DeleteRecords(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    objItemRecords = Nothing

                    'Delete the Declaration Summary Records.
                    Dim objSummaryRecord As ISummary = New SummaryDC
                    objSummaryRecord.Delete(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    objSummaryRecord = Nothing

                    objSQLiteTransaction.Commit()
                    ' Cleared after Commit so that a failure in Close cannot lead to Rollback on a
                    ' committed transaction.
                    objSQLiteTransaction = Nothing
                    SQLiteCommand = Nothing
                    objSQLiteConnection.Close()
                Catch objException As SQLite.SQLiteException
                    ' Nothing if the failure came from Open or BeginTransaction.
                    If objSQLiteTransaction IsNot Nothing Then objSQLiteTransaction.Rollback()
                    objSQLiteTransaction = Nothing
                    ' SQLite errors show the library's own message text, and the dialog comes
                    ' after the rollback.
                    MessageBox.Show("Outward - " + objException.Message, "Delete Outward") 'job specs 2534.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    ' Spawn the error through the isolation layer.
                    Call ErrorDatabase.LogException(objException)
                    objSQLiteConnection.Close()
                    Throw objException
                Catch objException As Exception
                    If objSQLiteTransaction IsNot Nothing Then objSQLiteTransaction.Rollback()
                    objSQLiteTransaction = Nothing
                    objSQLiteConnection.Close()
                    Throw objException
                End Try
            ' With an unrecognised database type nothing is deleted, and an error is raised after
            ' the message so that the caller cannot take this for a delete.
            Case Else
                MessageBox.Show("Please check configuration.")
                Throw New InvalidOperationException("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' This overload passes strMessageType only to the message and header deletes. Every other
    ''' table in the chain is still cleared by job number and CR number alone. So remarks,
    ''' certificates, cargo, parties, items, summary and the rest go for the whole declaration, even
    ''' when only one message type is named.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) Implements IOutward.Delete
        Dim mstrDatabase As String = CalnoRixRegReader.getDatabaseType()
        Select Case mstrDatabase
            Case "MySQL"
                Dim strMySQLConnection As String = CalnoRixRegReader.getConnString(mstrDatabase, "")
                Dim objMySQLConnection As New MySql.Data.MySqlClient.MySqlConnection(strMySQLConnection)
                Dim objMySQLTransaction As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                Dim MySQLCommand As New MySql.Data.MySqlClient.MySqlCommand
                Try
                    objMySQLConnection.Open()
                    ' Every delete below, whether or not it takes strMessageType, runs inside this
                    ' one transaction.
                    objMySQLTransaction = objMySQLConnection.BeginTransaction

                    'Delete the TradeNetMessage Record.
                    Dim objTradeNetMessageRecord As ITradeNetMessage = New TradeNetMessageDC
                    ' Only this delete and the header delete below receive strMessageType.
                    objTradeNetMessageRecord.Delete(objMySQLTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTradeNetMessageRecord = Nothing

                    'Delete the Declaration Header Record.
                    Dim objDeclarationHeaderRecord As IHeader = New HeaderDC
                    objDeclarationHeaderRecord.Delete(objMySQLTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objDeclarationHeaderRecord = Nothing

                    'Delete the Declaration HeaderRemarks record.
                    Dim objHeaderRemarksRecords As IHeaderRemarks = New HeaderRemarksDC
                    ' From here on the deletes ignore strMessageType and clear all rows for the
                    ' job number and CR number.
                    objHeaderRemarksRecords.DeleteRecords(objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objHeaderRemarksRecords = Nothing

                    'Delete the Declaration Certificate Records.
                    Dim objCertificateRecords As ICertificate = New CertificateDC
                    objCertificateRecords.Delete(objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objCertificateRecords = Nothing

                    'Delete the Declaration Cargo Records.
                    Dim objCargoRecords As ICargo = New CargoDC
                    objCargoRecords.Delete(objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objCargoRecords = Nothing

                    'Delete the Declaration Cargo Transport Equipment Records.
                    Dim objCargoTransportEquipmentRecords As ICargoTransportEquipment = New CargoTransportEquipmentDC
                    objCargoTransportEquipmentRecords.DeleteRecords(objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objCargoTransportEquipmentRecords = Nothing

                    'Delete the Declaration Transport Records.
                    Dim objTransportRecords As ITransport = New TransportDC
                    objTransportRecords.DeleteRecords(objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objTransportRecords = Nothing

                    'Delete the Declaration Party Records.
                    Dim objPartyRecords As IParty = New PartyDC
                    objPartyRecords.DeleteRecords(objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objPartyRecords = Nothing

                    'Delete the Declaration Licence Records.
                    Dim objLicenceRecords As ILicence = New LicenceDC
                    objLicenceRecords.DeleteRecords(objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objLicenceRecords = Nothing

                    'Delete the Declaration SupportingDocRef Records.
                    Dim objSupportingDocRefRecords As ISupportingDocRef = New SupportingDocRefDC
                    objSupportingDocRefRecords.DeleteRecords(objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objSupportingDocRefRecords = Nothing

                    'Delete the Declaration Item Records.
                    Dim objItemRecords As IItem = New ItemDC
                    objItemRecords.DeleteRecords(objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objItemRecords = Nothing

                    'Delete the Declaration Summary Records.
                    Dim objSummaryRecord As ISummary = New SummaryDC
                    objSummaryRecord.Delete(objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objSummaryRecord = Nothing

                    ' Reached only if every delete above completed, including the message-type
                    ' deletes.
                    objMySQLTransaction.Commit()
                    ' Cleared after Commit so that a failure in Close cannot lead to Rollback on a
                    ' committed transaction.
                    objMySQLTransaction = Nothing
                    MySQLCommand = Nothing
                    objMySQLConnection.Close()
                Catch objException As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    ' Spawn the error through the isolation layer.
                    Call ErrorDatabase.LogException(objException)
                    ' Nothing if Open or BeginTransaction failed, so Rollback is skipped then.
                    If objMySQLTransaction IsNot Nothing Then objMySQLTransaction.Rollback()
                    objMySQLTransaction = Nothing
                    objMySQLConnection.Close()
                    Throw objException
                Catch objException As Exception
                    If objMySQLTransaction IsNot Nothing Then objMySQLTransaction.Rollback()
                    objMySQLTransaction = Nothing
                    objMySQLConnection.Close()
                    Throw objException
                End Try

            Case "SQLEXPRESS"
                Dim strSQLExpressConnection As String = CalnoRixRegReader.getConnString(mstrDatabase, "")
                Dim objSQLExpressConnection As New SqlConnection(strSQLExpressConnection)
                Dim objSQLExpressTransaction As SqlTransaction = Nothing
                Dim SQLExpressCommand As New SqlCommand
                Try
                    objSQLExpressConnection.Open()
                    ' All deletes below share this SqlTransaction, so the message-type deletes and
                    ' the full-declaration deletes commit or roll back as one.
                    objSQLExpressTransaction = objSQLExpressConnection.BeginTransaction

                    'Delete the TradeNetMessage Record.
                    Dim objTradeNetMessageRecord As ITradeNetMessage = New TradeNetMessageDC
                    ' Only this delete and the header delete below are narrowed by strMessageType.
                    objTradeNetMessageRecord.Delete(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTradeNetMessageRecord = Nothing

                    'Delete the Declaration Header Record.
                    Dim objDeclarationHeaderRecord As IHeader = New HeaderDC
                    objDeclarationHeaderRecord.Delete(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objDeclarationHeaderRecord = Nothing

                    'Delete the Declaration HeaderRemarks record.
                    Dim objHeaderRemarksRecords As IHeaderRemarks = New HeaderRemarksDC
                    ' From here on the deletes are by job number and CR number only.
                    objHeaderRemarksRecords.DeleteRecords(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID)
                    objHeaderRemarksRecords = Nothing

                    'Delete the Declaration HeaderCustomsProcedureCode record.
                    Dim objHeaderCustomProcedureCodeRecords As IHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                    objHeaderCustomProcedureCodeRecords.DeleteRecords(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID)
                    objHeaderCustomProcedureCodeRecords = Nothing

                    'Delete the Declaration Certificate Records.
                    Dim objCertificateRecords As ICertificate = New CertificateDC
                    objCertificateRecords.Delete(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID)
                    objCertificateRecords = Nothing

                    'Delete the Declaration Cargo Records.
                    Dim objCargoRecords As ICargo = New CargoDC
                    objCargoRecords.Delete(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID)
                    objCargoRecords = Nothing

                    'Delete the Declaration Cargo Transport Equipment Records.
                    Dim objCargoTransportEquipmentRecords As ICargoTransportEquipment = New CargoTransportEquipmentDC
                    objCargoTransportEquipmentRecords.DeleteRecords(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID)
                    objCargoTransportEquipmentRecords = Nothing

                    'Delete the Declaration Transport Records.
                    Dim objTransportRecords As ITransport = New TransportDC
                    objTransportRecords.DeleteRecords(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID)
                    objTransportRecords = Nothing

                    'Delete the Declaration Party Records.
                    Dim objPartyRecords As IParty = New PartyDC
                    objPartyRecords.DeleteRecords(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID)
                    objPartyRecords = Nothing

                    'Delete the Declaration Licence Records.
                    Dim objLicenceRecords As ILicence = New LicenceDC
                    objLicenceRecords.DeleteRecords(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID)
                    objLicenceRecords = Nothing

                    'Delete the Declaration SupportingDocRef Records.
                    Dim objSupportingDocRefRecords As ISupportingDocRef = New SupportingDocRefDC
                    objSupportingDocRefRecords.DeleteRecords(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID)
                    objSupportingDocRefRecords = Nothing

                    'Delete the Declaration Invoice Records.
                    Dim objInvoiceRecords As IInvoice = New InvoiceDC
                    objInvoiceRecords.DeleteRecords(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID)
                    objInvoiceRecords = Nothing

                    'Delete the Declaration Item Records.
                    Dim objItemRecords As IItem = New ItemDC
                    objItemRecords.DeleteRecords(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID)
                    objItemRecords = Nothing

                    'Delete the Declaration Summary Records.
                    Dim objSummaryRecord As ISummary = New SummaryDC
                    objSummaryRecord.Delete(objSQLExpressTransaction, strJobNumber, strCRNumber, strUserID)
                    objSummaryRecord = Nothing

                    objSQLExpressTransaction.Commit()
                    ' Cleared after Commit so that a failure in Close cannot lead to Rollback on a
                    ' committed transaction.
                    objSQLExpressTransaction = Nothing
                    SQLExpressCommand = Nothing
                    objSQLExpressConnection.Close()
                Catch objException As SqlException
                    If objSQLExpressTransaction IsNot Nothing Then objSQLExpressTransaction.Rollback()
                    objSQLExpressTransaction = Nothing
                    mstrErrorMessage = ""
                    ' Same XML lookup as the three-argument overload, and a blank result falls
                    ' back to the generic text.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The modal dialog comes after the rollback, so no transaction or locks
                        ' are held while it is open.
                        MessageBox.Show("Outward - Database SQL General Error.  Error has been logged.", "Delete Outward")
                    Else
                        MessageBox.Show("Outward - " + mstrErrorMessage, "Delete Outward") 'job specs 2534.
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    ' Spawn the error through the isolation layer.
                    Call ErrorDatabase.LogException(objException)
                    objSQLExpressConnection.Close()
                    ' The user has already been shown a message before the caller receives this
                    ' exception.
                    Throw objException
                Catch objException As Exception
                    If objSQLExpressTransaction IsNot Nothing Then objSQLExpressTransaction.Rollback()
                    objSQLExpressTransaction = Nothing
                    objSQLExpressConnection.Close()
                    Throw objException
                End Try

            Case "SQLite"
                Dim strSQLiteConnection As String = CalnoRixRegReader.getConnString(mstrDatabase, "")
                Dim objSQLiteConnection As New SQLite.SQLiteConnection(strSQLiteConnection)
                Dim objSQLiteTransaction As SQLite.SQLiteTransaction = Nothing
                Dim SQLiteCommand As New SQLite.SQLiteCommand
                Try
                    objSQLiteConnection.Open()
                    ' All deletes below share this SQLite transaction.
                    objSQLiteTransaction = objSQLiteConnection.BeginTransaction

                    'Delete the TradeNetMessage record.
                    Dim objTradeNetMessageRecord As ITradeNetMessage = New TradeNetMessageDC
                    ' Only this delete and the header delete below receive strMessageType.
                    objTradeNetMessageRecord.Delete(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTradeNetMessageRecord = Nothing

                    'Delete the Declaration Header Record.
                    Dim objDeclarationHeaderRecord As IHeader = New HeaderDC
                    objDeclarationHeaderRecord.Delete(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objDeclarationHeaderRecord = Nothing

                    'Delete the Declaration HeaderRemarks record.
                    Dim objHeaderRemarksRecords As IHeaderRemarks = New HeaderRemarksDC
                    ' From here on the deletes ignore strMessageType.
                    objHeaderRemarksRecords.DeleteRecords(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    objHeaderRemarksRecords = Nothing

                    'Delete the Declaration HeaderCustomsProcedureCode record.
                    Dim objHeaderCustomProcedureCodeRecords As IHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                    objHeaderCustomProcedureCodeRecords.DeleteRecords(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    objHeaderCustomProcedureCodeRecords = Nothing

                    'Delete the Declaration Certificate record.
                    Dim objCertificateRecords As ICertificate = New CertificateDC
                    objCertificateRecords.Delete(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    objCertificateRecords = Nothing

                    'Delete the Declaration Cargo Records.
                    Dim objCargoRecords As ICargo = New CargoDC
                    objCargoRecords.Delete(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    objCargoRecords = Nothing

                    'Delete the Declaration Cargo Transport Equipment Records.
                    Dim objCargoTransportEquipmentRecords As ICargoTransportEquipment = New CargoTransportEquipmentDC
                    objCargoTransportEquipmentRecords.DeleteRecords(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    objCargoTransportEquipmentRecords = Nothing

                    'Delete the Declaration Transport Records.
                    Dim objTransportRecords As ITransport = New TransportDC
                    objTransportRecords.DeleteRecords(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    objTransportRecords = Nothing

                    'Delete the Declaration Party Records.
                    Dim objPartyRecords As IParty = New PartyDC
                    objPartyRecords.DeleteRecords(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    objPartyRecords = Nothing

                    'Delete the Declaration Licence Records.
                    Dim objLicenceRecords As ILicence = New LicenceDC
                    objLicenceRecords.DeleteRecords(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    objLicenceRecords = Nothing

                    'Delete the Declaration SupportingDocRef Records.
                    Dim objSupportingDocRefRecords As ISupportingDocRef = New SupportingDocRefDC
                    objSupportingDocRefRecords.DeleteRecords(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    objSupportingDocRefRecords = Nothing

                    'Delete the Declaration Invoice Records.
                    Dim objInvoiceRecords As IInvoice = New InvoiceDC
                    objInvoiceRecords.DeleteRecords(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    objInvoiceRecords = Nothing

                    'Delete the Declaration Item Records.
                    Dim objItemRecords As IItem = New ItemDC
                    objItemRecords.DeleteRecords(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    objItemRecords = Nothing

                    'Delete the Declaration Summary Records.
                    Dim objSummaryRecord As ISummary = New SummaryDC
                    objSummaryRecord.Delete(objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    objSummaryRecord = Nothing

                    objSQLiteTransaction.Commit()
                    ' Cleared after Commit so that a failure in Close cannot lead to Rollback on a
                    ' committed transaction.
                    objSQLiteTransaction = Nothing
                    SQLiteCommand = Nothing
                    objSQLiteConnection.Close()
                Catch objException As SQLite.SQLiteException
                    If objSQLiteTransaction IsNot Nothing Then objSQLiteTransaction.Rollback()
                    objSQLiteTransaction = Nothing
                    ' Shows the library's own error text, after the rollback has run.
                    MessageBox.Show("Outward - " + objException.Message, "Delete Outward") 'job specs 2534.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    ' Spawn the error through the isolation layer.
                    Call ErrorDatabase.LogException(objException)
                    objSQLiteConnection.Close()
                    Throw objException
                Catch objException As Exception
                    ' Non-SQLite failures are rolled back silently and passed to the caller.
                    If objSQLiteTransaction IsNot Nothing Then objSQLiteTransaction.Rollback()
                    objSQLiteTransaction = Nothing
                    objSQLiteConnection.Close()
                    Throw objException
                End Try
            ' No delete runs for an unrecognised database type, and an error is raised after the message.
            Case Else
                MessageBox.Show("Please check configuration.")
                Throw New InvalidOperationException("Please check configuration.")
        End Select
    End Sub

#End Region

#Region " Load "

    ''' <summary>
    ''' Loads the whole declaration by the three keys, each section through its own data class.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As QuareVel.Shared.Structures.structOutward Implements IOutward.Load
        Return Load(strJobNumber, strCRNumber, strUserID, Nothing)
    End Function

    ''' <summary>
    ''' Same, with the message and the header also selected by message type.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As QuareVel.Shared.Structures.structOutward Implements IOutward.Load
        Dim sOutward As New QuareVel.Shared.Structures.structOutward
        With sOutward
            .TradeNetMessage = DeclarationSections.TradeNetMessage(strJobNumber, strCRNumber, strUserID, strMessageType)
            .Header = DeclarationSections.Header(strJobNumber, strCRNumber, strUserID, strMessageType)
            .HeaderRemarks = DeclarationSections.HeaderRemarks(strJobNumber, strCRNumber, strUserID)
            .HeaderCustomsProcedureCode = DeclarationSections.HeaderCustomsProcedureCodes(strJobNumber, strCRNumber, strUserID)
            .Certificate = DeclarationSections.Certificate(strJobNumber, strCRNumber, strUserID)
            .Cargo = DeclarationSections.Cargo(strJobNumber, strCRNumber, strUserID)
            .CargoTransportEquipments = DeclarationSections.CargoTransportEquipments(strJobNumber, strCRNumber, strUserID)
            .Transports = DeclarationSections.Transports(strJobNumber, strCRNumber, strUserID)
            .Parties = DeclarationSections.Parties(strJobNumber, strCRNumber, strUserID)
            .Licences = DeclarationSections.Licences(strJobNumber, strCRNumber, strUserID)
            .SupportingDocumentReferences = DeclarationSections.SupportingDocumentReferences(strJobNumber, strCRNumber, strUserID)
            .Items = DeclarationSections.Items(strJobNumber, strCRNumber, strUserID)
            .Summary = DeclarationSections.Summary(strJobNumber, strCRNumber, strUserID)
        End With
        Return sOutward
    End Function

#End Region

End Class
