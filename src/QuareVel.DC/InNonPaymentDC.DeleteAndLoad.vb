Imports System.Data.SqlClient
Imports System.Data.SqlTypes
Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports QuareVel.[Shared]
Imports TradEConnectDC.ErrorDatabase
Imports QuareVel.[Shared].Interfaces
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite

Partial Public Class InNonPaymentDC
    Inherits MarshalByRefObject
    Implements IInNonPayment

#Region "Variables"
#End Region

#Region "Delete"
    ''' <summary>
    ''' Removes every record of one declaration, keyed by job number and CR number, within a single
    ''' transaction. The database type is read from the registry. A failure rolls back all deletes
    ''' so far and is rethrown to the caller.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                      ByVal strUserID As String, ByVal strMessageType As String) _
          Implements IInNonPayment.Delete
        ' Only "MySQL", "SQLEXPRESS" and "SQLite" lead to a delete. Any other value falls through
        ' to Case Else.
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType
        Select Case strDBType
            Case "MySQL"
                Dim strMySQLConnection As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conMySQL As New MySql.Data.MySqlClient.MySqlConnection(strMySQLConnection)
                Dim transMySQL As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                Dim comMySql As New MySql.Data.MySqlClient.MySqlCommand
                Try
                    conMySQL.Open()
                    ' Every DC call below receives this transaction, so their deletes are
                    ' committed or rolled back together.
                    transMySQL = conMySQL.BeginTransaction
                    Dim tradenetmessage As ITradeNetMessage = New TradeNetMessageDC
                    ' Only the message and header deletes take the message type. The other deletes
                    ' match on job number, CR number and user ID alone.
                    tradenetmessage.Delete(transMySQL, strJobNumber, strCRNumber, strUserID, strMessageType)
                    tradenetmessage = Nothing
                    Dim header As IHeader = New HeaderDC
                    header.Delete(transMySQL, strJobNumber, strCRNumber, strUserID, strMessageType)
                    header = Nothing
                    Dim headerremarks As IHeaderRemarks = New HeaderRemarksDC
                    headerremarks.DeleteRecords(transMySQL, strJobNumber, strCRNumber, strUserID)
                    headerremarks = Nothing
                    Dim cargo As ICargo = New CargoDC
                    cargo.Delete(transMySQL, strJobNumber, strCRNumber, strUserID)
                    cargo = Nothing
                    Dim cargooptsDC As ICargoTransportEquipment = New CargoTransportEquipmentDC
                    cargooptsDC.DeleteRecords(transMySQL, strJobNumber, strCRNumber, strUserID)
                    cargooptsDC = Nothing
                    Dim transport As ITransport = New TransportDC
                    transport.DeleteRecords(transMySQL, strJobNumber, strCRNumber, strUserID)
                    transport = Nothing
                    Dim party As IParty = New PartyDC
                    party.DeleteRecords(transMySQL, strJobNumber, strCRNumber, strUserID)
                    party = Nothing
                    Dim licence As ILicence = New LicenceDC
                    licence.DeleteRecords(transMySQL, strJobNumber, strCRNumber, strUserID)
                    licence = Nothing
                    Dim supportingdocref As ISupportingDocRef = New SupportingDocRefDC
                    supportingdocref.DeleteRecords(transMySQL, strJobNumber, strCRNumber, strUserID)
                    supportingdocref = Nothing
                    Dim invoice As IInvoice = New InvoiceDC
                    invoice.DeleteRecords(transMySQL, strJobNumber, strCRNumber, strUserID)
                    invoice = Nothing
                    Dim item As IItem = New ItemDC
                    item.DeleteRecords(transMySQL, strJobNumber, strCRNumber, strUserID)
                    item = Nothing
                    Dim licsummaryDC As ISummary = New SummaryDC
                    licsummaryDC.Delete(transMySQL, strJobNumber, strCRNumber, strUserID)
                    licsummaryDC = Nothing
                    ' Commit is reached only after every delete above has returned without
                    ' throwing.
                    transMySQL.Commit()
                    transMySQL = Nothing
                    comMySql = Nothing
                    conMySQL.Close()
                Catch myex As MySqlException
                    ' The event log entry is written only for users in the Windows Administrator
                    ' role. LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myex)
                    End If
                    LogException(myex)
                    ' Logging happens before the rollback, so the error is recorded even if the
                    ' rollback itself throws.
                    If transMySQL IsNot Nothing Then transMySQL.Rollback()
                    transMySQL = Nothing
                    conMySQL.Close()
                    Throw myex
                Catch ex As Exception
                    If transMySQL IsNot Nothing Then transMySQL.Rollback()
                    transMySQL = Nothing
                    conMySQL.Close()
                    Throw ex
                End Try

            ' Same sequence of deletes as the MySQL branch, run on a SQL Server connection and
            ' transaction.
            Case "SQLEXPRESS"

                Dim strSQLConnection As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conSQL As New SqlClient.SqlConnection(strSQLConnection)
                Dim transSQL As SqlClient.SqlTransaction = Nothing
                Dim comSql As New SqlClient.SqlCommand
                Try
                    conSQL.Open()
                    transSQL = conSQL.BeginTransaction
                    Dim tradenetmessage As ITradeNetMessage = New TradeNetMessageDC
                    tradenetmessage.Delete(transSQL, strJobNumber, strCRNumber, strUserID, strMessageType)
                    tradenetmessage = Nothing
                    Dim header As IHeader = New HeaderDC
                    header.Delete(transSQL, strJobNumber, strCRNumber, strUserID, strMessageType)
                    header = Nothing
                    Dim headerremarks As IHeaderRemarks = New HeaderRemarksDC
                    headerremarks.DeleteRecords(transSQL, strJobNumber, strCRNumber, strUserID)
                    headerremarks = Nothing
                    ' Customs procedure code records of the header are removed inside the same
                    ' transaction as the header.
                    Dim headercustomsproceduredc As IHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                    headercustomsproceduredc.DeleteRecords(transSQL, strJobNumber, strCRNumber, strUserID)
                    headercustomsproceduredc = Nothing
                    Dim cargo As ICargo = New CargoDC
                    cargo.Delete(transSQL, strJobNumber, strCRNumber, strUserID)
                    cargo = Nothing
                    Dim cargooptsDC As ICargoTransportEquipment = New CargoTransportEquipmentDC
                    cargooptsDC.DeleteRecords(transSQL, strJobNumber, strCRNumber, strUserID)
                    cargooptsDC = Nothing
                    Dim transport As ITransport = New TransportDC
                    transport.DeleteRecords(transSQL, strJobNumber, strCRNumber, strUserID)
                    transport = Nothing
                    Dim party As IParty = New PartyDC
                    party.DeleteRecords(transSQL, strJobNumber, strCRNumber, strUserID)
                    party = Nothing
                    Dim licence As ILicence = New LicenceDC
                    licence.DeleteRecords(transSQL, strJobNumber, strCRNumber, strUserID)
                    licence = Nothing
                    Dim supportingdocref As ISupportingDocRef = New SupportingDocRefDC
                    supportingdocref.DeleteRecords(transSQL, strJobNumber, strCRNumber, strUserID)
                    supportingdocref = Nothing
                    Dim invoice As IInvoice = New InvoiceDC
                    invoice.DeleteRecords(transSQL, strJobNumber, strCRNumber, strUserID)
                    invoice = Nothing
                    Dim item As IItem = New ItemDC
                    item.DeleteRecords(transSQL, strJobNumber, strCRNumber, strUserID)
                    item = Nothing
                    Dim summary As ISummary = New SummaryDC
                    summary.Delete(transSQL, strJobNumber, strCRNumber, strUserID)
                    summary = Nothing
                    ' Commit is reached only after every delete above has returned without
                    ' throwing.
                    transSQL.Commit()
                    transSQL = Nothing
                    comSql = Nothing
                    conSQL.Close()
                Catch sqlex As SqlException
                    mstrErrorMessage = ""
                    ' The lookup key is the SQL Server error number as text. For example, Number
                    ' 2627 is passed as "2627".
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlex.Number.ToString)


                    ' An empty or blank lookup result falls back to the general message. The user
                    ' sees the message box before logging and rollback run.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Non Payment - Database SQL General Error.  Error has been logged.", "Delete In Non Payment")
                    Else
                        MessageBox.Show("In Non Payment - " + mstrErrorMessage, "Delete In Non Payment")
                    End If

                    ' The event log entry is written only for users in the Windows Administrator
                    ' role. LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    LogException(sqlex)
                    If transSQL IsNot Nothing Then transSQL.Rollback()
                    transSQL = Nothing
                    conSQL.Close()
                    Throw sqlex
                Catch ex As Exception
                    If transSQL IsNot Nothing Then transSQL.Rollback()
                    transSQL = Nothing
                    conSQL.Close()
                    Throw ex
                End Try

            ' Same sequence of deletes as the SQL Server branch, run on a SQLite connection and
            ' transaction.
            Case "SQLite"
                Dim strsqliteconnection As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim consqlite As New System.Data.SQLite.SQLiteConnection(strsqliteconnection)
                Dim transSqlite As System.Data.SQLite.SQLiteTransaction = Nothing
                Dim comSqlite As New System.Data.SQLite.SQLiteCommand
                Try
                    consqlite.Open()
                    transSqlite = consqlite.BeginTransaction
                    Dim tradenetmessage As ITradeNetMessage = New TradeNetMessageDC
                    tradenetmessage.Delete(transSqlite, strJobNumber, strCRNumber, strUserID, strMessageType)
                    tradenetmessage = Nothing
                    Dim header As IHeader = New HeaderDC
                    header.Delete(transSqlite, strJobNumber, strCRNumber, strUserID, strMessageType)
                    header = Nothing
                    Dim headerremarks As IHeaderRemarks = New HeaderRemarksDC
                    headerremarks.DeleteRecords(transSqlite, strJobNumber, strCRNumber, strUserID)
                    headerremarks = Nothing
                    Dim headercustomsproceduredc As IHeaderCustomsProcedureCode = New HeaderCustomsProcedureCodeDC
                    headercustomsproceduredc.DeleteRecords(transSqlite, strJobNumber, strCRNumber, strUserID)
                    headercustomsproceduredc = Nothing
                    Dim cargo As ICargo = New CargoDC
                    cargo.Delete(transSqlite, strJobNumber, strCRNumber, strUserID)
                    cargo = Nothing
                    Dim cargooptsDC As ICargoTransportEquipment = New CargoTransportEquipmentDC
                    cargooptsDC.DeleteRecords(transSqlite, strJobNumber, strCRNumber, strUserID)
                    cargooptsDC = Nothing
                    Dim transport As ITransport = New TransportDC
                    transport.DeleteRecords(transSqlite, strJobNumber, strCRNumber, strUserID)
                    transport = Nothing
                    Dim party As IParty = New PartyDC
                    party.DeleteRecords(transSqlite, strJobNumber, strCRNumber, strUserID)
                    party = Nothing
                    Dim licence As ILicence = New LicenceDC
                    licence.DeleteRecords(transSqlite, strJobNumber, strCRNumber, strUserID)
                    licence = Nothing
                    Dim supportingdocref As ISupportingDocRef = New SupportingDocRefDC
                    supportingdocref.DeleteRecords(transSqlite, strJobNumber, strCRNumber, strUserID)
                    supportingdocref = Nothing
                    Dim invoice As IInvoice = New InvoiceDC
                    invoice.DeleteRecords(transSqlite, strJobNumber, strCRNumber, strUserID)
                    invoice = Nothing
                    Dim item As IItem = New ItemDC
                    item.DeleteRecords(transSqlite, strJobNumber, strCRNumber, strUserID)
                    item = Nothing
                    Dim summary As ISummary = New SummaryDC
                    summary.Delete(transSqlite, strJobNumber, strCRNumber, strUserID)
                    summary = Nothing
                    ' Commit is reached only after every delete above has returned without
                    ' throwing.
                    transSqlite.Commit()
                    transSqlite = Nothing
                    comSqlite = Nothing
                    consqlite.Close()
                Catch myex As System.Data.SQLite.SQLiteException
                    ' SQLite errors show the provider's own message text, with no lookup by error
                    ' number.
                    MessageBox.Show("In Non Payment - " & myex.Message, "Delete In Non Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myex)
                    End If
                    LogException(myex)
                    If transSqlite IsNot Nothing Then transSqlite.Rollback()
                    transSqlite = Nothing
                    consqlite.Close()
                    Throw myex
                Catch ex As Exception
                    If transSqlite IsNot Nothing Then transSqlite.Rollback()
                    transSqlite = Nothing
                    consqlite.Close()
                    Throw ex
                End Try
            ' No connection is opened and nothing is deleted. The sub returns normally after the
            ' message, so the caller receives no exception.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
#End Region

#Region " Load "

    ''' <summary>
    ''' Loads the whole declaration by the three keys, each section through its own data class.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As QuareVel.Shared.Structures.structInNonPayment Implements IInNonPayment.Load
        Return Load(strJobNumber, strCRNumber, strUserID, Nothing)
    End Function

    ''' <summary>
    ''' Same, with the message and the header also selected by message type.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As QuareVel.Shared.Structures.structInNonPayment Implements IInNonPayment.Load
        Dim sInNonPayment As New QuareVel.Shared.Structures.structInNonPayment
        With sInNonPayment
            .TradeNetMessage = DeclarationSections.TradeNetMessage(strJobNumber, strCRNumber, strUserID, strMessageType)
            .Header = DeclarationSections.Header(strJobNumber, strCRNumber, strUserID, strMessageType)
            .HeaderRemarks = DeclarationSections.HeaderRemarks(strJobNumber, strCRNumber, strUserID)
            .HeaderCustomsProcedureCode = DeclarationSections.HeaderCustomsProcedureCodes(strJobNumber, strCRNumber, strUserID)
            .Cargo = DeclarationSections.Cargo(strJobNumber, strCRNumber, strUserID)
            .CargoTransportEquipments = DeclarationSections.CargoTransportEquipments(strJobNumber, strCRNumber, strUserID)
            .Transports = DeclarationSections.Transports(strJobNumber, strCRNumber, strUserID)
            .Parties = DeclarationSections.Parties(strJobNumber, strCRNumber, strUserID)
            .Licences = DeclarationSections.Licences(strJobNumber, strCRNumber, strUserID)
            .SupportingDocumentReferences = DeclarationSections.SupportingDocumentReferences(strJobNumber, strCRNumber, strUserID)
            .Invoices = DeclarationSections.Invoices(strJobNumber, strCRNumber, strUserID)
            .Items = DeclarationSections.Items(strJobNumber, strCRNumber, strUserID)
            .Summary = DeclarationSections.Summary(strJobNumber, strCRNumber, strUserID)
        End With
        Return sInNonPayment
    End Function

#End Region

End Class
