Imports System.Data.SqlClient
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Constants
Imports Business.Rules.Base.Validate
Imports Business.Rules.Base.Errors
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite

Partial Public Class CertificateOfOriginDC
    Inherits MarshalByRefObject
    Implements ICertificateOfOrigin

#Region " Private Properties "

    ''' <summary>
    ''' Holds the parts of one certificate of origin, loads its header rows and deletes it with all
    ''' its related records. The class inherits MarshalByRefObject, so calls across an
    ''' application-domain boundary reach this instance instead of a copy.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As BusinessErrors
    Private mobjVal As Validation
    Private msTradeNetMessage As structTradeNetMessage
    Private msHeader As structHeader
    Private msHeaderRemark() As structHeaderRemarks
    Private msCertificate As structCertificate
    Private msTransport() As structTransport
    Private msParty() As structParty
    Private msSupportingDocumentReference() As structSupportingDocumentReference
    Private msItem() As structItem
    Private msSummary As structSummary
#End Region

#Region " Public Properties "

    Public Property TradeNetMessage() As structTradeNetMessage Implements ICertificateOfOrigin.TradeNetMessage
        Get
            Return msTradeNetMessage
        End Get
        Set(ByVal Value As structTradeNetMessage)
            msTradeNetMessage = Value
        End Set
    End Property

    Public Property Header() As structHeader Implements ICertificateOfOrigin.Header
        Get
            Return msHeader
        End Get
        Set(ByVal Value As structHeader)
            msHeader = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored array itself, so changing elements through the returned array
    ''' changes this object's data as well.
    ''' </summary>
    Public Property HeaderRemarks() As structHeaderRemarks() Implements ICertificateOfOrigin.HeaderRemarks
        Get
            Return msHeaderRemark
        End Get
        Set(ByVal Value() As structHeaderRemarks)
            msHeaderRemark = Value
        End Set
    End Property

    Public Property Certificate() As structCertificate Implements ICertificateOfOrigin.Certificate
        Get
            Return msCertificate
        End Get
        Set(ByVal Value As structCertificate)
            msCertificate = Value
        End Set
    End Property

    Public Property Transports() As structTransport() Implements ICertificateOfOrigin.Transports
        Get
            Return msTransport
        End Get
        Set(ByVal Value() As structTransport)
            msTransport = Value
        End Set
    End Property

    Public Property Parties() As structParty() Implements ICertificateOfOrigin.Parties
        Get
            Return msParty
        End Get
        Set(ByVal Value() As structParty)
            msParty = Value
        End Set
    End Property

    Public Property SupportingDocumentReferences() As structSupportingDocumentReference() Implements ICertificateOfOrigin.SupportingDocumentReferences
        Get
            Return msSupportingDocumentReference
        End Get
        Set(ByVal Value() As structSupportingDocumentReference)
            msSupportingDocumentReference = Value
        End Set
    End Property

    Public Property Items() As structItem() Implements ICertificateOfOrigin.Items
        Get
            Return msItem
        End Get
        Set(ByVal Value() As structItem)
            msItem = Value
        End Set
    End Property

    Public Property Summary() As structSummary Implements ICertificateOfOrigin.Summary
        Get
            Return msSummary
        End Get
        Set(ByVal Value As structSummary)
            msSummary = Value
        End Set
    End Property
#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Validation receives this whole instance, so the properties should be filled in before rules
    ''' are requested.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements ICertificateOfOrigin.GetBusinessRules

        Return Validation.GetBusinessRules(Me)

    End Function

    ''' <summary>
    ''' Loads the header rows for one CR number belonging to one user, whatever their message type.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements ICertificateOfOrigin.LoadProxy

        ' The configured database type decides which provider, connection string and SQL syntax
        ' are used. Only "MySQL", "SQLEXPRESS" and "SQLite" are handled.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim _dsDatabase As New DataSet
        Dim _objMySQLConnection As MySqlConnection
        Dim _objMySQLCommand As MySqlCommand
        Dim _objMySQLAdapter As MySqlDataAdapter
        Dim _strConnection As String

        Dim _objConnection As SqlConnection
        Dim _objCommand As SqlCommand
        Dim _objAdapter As SqlDataAdapter

        Dim _objSQLiteConnection As SQLiteConnection
        Dim _objSQLiteCommand As SQLiteCommand
        Dim _objSQLiteAdapter As SQLiteDataAdapter

        Select Case strDatabaseType

            Case "MySQL"

                _strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                _objMySQLConnection = New MySqlConnection(_strConnection)
                _objMySQLCommand = New MySqlCommand
                _objMySQLAdapter = New MySqlDataAdapter(_objMySQLCommand)

                Try

                    _objMySQLConnection.Open()

                    With _objMySQLCommand

                        .Connection = _objMySQLConnection
                        ' The timeout is in seconds: 120 allows each command two minutes before it
                        ' fails.
                        .CommandTimeout = 120
                        ' MySQL parameters use the ?name form here, while the SQL Server and
                        ' SQLite branches use @name. The name passed to Parameters.Add has to
                        ' match the placeholder in the text.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)

                    End With

                    ' Fill with no table name puts the rows in a table named "Table", which is
                    ' Tables(0). When nothing matches, that table exists but has zero rows.
                    _objMySQLAdapter.Fill(_dsDatabase)
                    _objMySQLCommand = Nothing
                    _objMySQLConnection.Close()

                Catch SQLExcept As MySqlException

                    ' MySQL errors have no lookup, so the provider's own message text is shown as
                    ' it is, and the caller gets back an empty DataSet.
                    MessageBox.Show("Certificate Of Origin - " + SQLExcept.Message, "Load Certificate Of Origin")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        ' The detailed event entry is written only when the Windows user belongs
                        ' to the local Administrators role.
                        CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
                    End If

                    ' This log entry is written for every database error, whatever the user's
                    ' role.
                    ErrorDatabase.LogException(SQLExcept)

                Catch sysExcept As Exception
                    ' Exceptions that are not from the database provider are not handled here and
                    ' go to the caller.
                    Throw sysExcept
                Finally
                    _objMySQLConnection.Close()
                End Try

            Case "SQLEXPRESS"

                _strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                _objConnection = New SqlConnection(_strConnection)
                _objCommand = New SqlCommand
                _objAdapter = New SqlDataAdapter(_objCommand)

                Try
                    _objConnection.Open()

                    With _objCommand

                        .Connection = _objConnection
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) lets this read go ahead without waiting on other
                        ' transactions. The rows returned may include changes that are not yet
                        ' committed.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)

                    End With

                    _objAdapter.Fill(_dsDatabase)
                    _objCommand = Nothing
                    _objConnection.Close()

                Catch sqlExcept As System.Data.SqlClient.SqlException

                    mstrErrorMessage = ""
                    ' The error number is used as a key into the SQLEXPRESS message list, and the
                    ' field is cleared first so an earlier message cannot be reused.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcept.Number.ToString)

                    ' If no message is found for that number, a general text is shown instead, and
                    ' the error is still logged below.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Certificate Of Origin - Database SQL General Error.  Error has been logged.", "Load Certificate Of Origin")
                    Else
                        MessageBox.Show("Certificate Of Origin - " + mstrErrorMessage, "Load Certificate Of Origin")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If

                    ErrorDatabase.LogException(sqlExcept)

                Catch sysExcept As Exception
                    Throw sysExcept
                Finally
                    _objConnection.Close()
                End Try

            Case "SQLite"

                _strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                _objSQLiteConnection = New SQLiteConnection(_strConnection)
                _objSQLiteCommand = New SQLiteCommand
                _objSQLiteAdapter = New SQLiteDataAdapter(_objSQLiteCommand)

                Try
                    _objSQLiteConnection.Open()

                    With _objSQLiteCommand

                        .Connection = _objSQLiteConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)

                    End With

                    _objSQLiteAdapter.Fill(_dsDatabase)
                    _objSQLiteCommand = Nothing
                    _objSQLiteConnection.Close()

                Catch SQLiteExcept As SQLiteException

                    ' SQLite errors have no lookup, so the provider's own message text is shown as
                    ' it is.
                    MessageBox.Show("Certificate Of Origin - " + SQLiteExcept.Message, "Load Certificate Of Origin")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExcept)
                    End If

                    ErrorDatabase.LogException(SQLiteExcept)

                Catch sysExcept As Exception
                    Throw sysExcept
                Finally
                    _objSQLiteConnection.Close()
                End Try

            Case Else
                ' An unrecognised database type runs no query. The method then returns an empty
                ' DataSet with no tables.
                MessageBox.Show("Please check configuration.")

        End Select

        ' The DataSet is returned even after a database error. The error is logged but not
        ' rethrown, so the caller gets an empty DataSet and cannot tell "no matching header" from
        ' "query failed". Delete, by contrast, rethrows.
        Return _dsDatabase

    End Function

    ''' <summary>
    ''' Same as the two-argument LoadProxy, but also filters on message type. For example, if a CR
    ''' number and user have headers of two message types, the other overload returns two rows and
    ''' this one returns only the matching row.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet Implements ICertificateOfOrigin.LoadProxy

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim _dsDatabase As New DataSet
        Dim _objMySQLConnection As MySqlConnection
        Dim _objMySQLCommand As MySqlCommand
        Dim _objMySQLAdapter As MySqlDataAdapter
        Dim _strConnection As String

        Dim _objConnection As SqlConnection
        Dim _objCommand As SqlCommand
        Dim _objAdapter As SqlDataAdapter

        Dim _objSQLiteConnection As SQLiteConnection
        Dim _objSQLiteCommand As SQLiteCommand
        Dim _objSQLiteAdapter As SQLiteDataAdapter

        Select Case strDatabaseType

            Case "MySQL"

                _strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                _objMySQLConnection = New MySqlConnection(_strConnection)
                _objMySQLCommand = New MySqlCommand
                _objMySQLAdapter = New MySqlDataAdapter(_objMySQLCommand)

                Try

                    _objMySQLConnection.Open()

                    With _objMySQLCommand

                        .Connection = _objMySQLConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)

                    End With

                    _objMySQLAdapter.Fill(_dsDatabase)
                    _objMySQLCommand = Nothing
                    _objMySQLConnection.Close()

                Catch SQLExcept As MySqlException

                    MessageBox.Show("Certificate Of Origin - " + SQLExcept.Message, "Load Certificate Of Origin")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
                    End If

                    ErrorDatabase.LogException(SQLExcept)

                Catch sysExcept As Exception
                    Throw sysExcept
                Finally
                    _objMySQLConnection.Close()
                End Try

            Case "SQLEXPRESS"

                _strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                _objConnection = New SqlConnection(_strConnection)
                _objCommand = New SqlCommand
                _objAdapter = New SqlDataAdapter(_objCommand)

                Try
                    _objConnection.Open()

                    With _objCommand

                        .Connection = _objConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)

                    End With

                    _objAdapter.Fill(_dsDatabase)
                    _objCommand = Nothing
                    _objConnection.Close()

                Catch sqlExcept As System.Data.SqlClient.SqlException

                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcept.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Certificate Of Origin - Database SQL General Error.  Error has been logged.", "Load Certificate Of Origin")
                    Else
                        MessageBox.Show("Certificate Of Origin - " + mstrErrorMessage, "Load Certificate Of Origin")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If

                    ErrorDatabase.LogException(sqlExcept)

                Catch sysExcept As Exception
                    Throw sysExcept
                Finally
                    _objConnection.Close()
                End Try

            Case "SQLite"

                _strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                _objSQLiteConnection = New SQLiteConnection(_strConnection)
                _objSQLiteCommand = New SQLiteCommand
                _objSQLiteAdapter = New SQLiteDataAdapter(_objSQLiteCommand)

                Try
                    _objSQLiteConnection.Open()

                    With _objSQLiteCommand

                        .Connection = _objSQLiteConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)

                    End With

                    _objSQLiteAdapter.Fill(_dsDatabase)
                    _objSQLiteCommand = Nothing
                    _objSQLiteConnection.Close()

                Catch SQLiteExcept As SQLiteException

                    MessageBox.Show("Certificate Of Origin - " + SQLiteExcept.Message, "Load Certificate Of Origin")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExcept)
                    End If

                    ErrorDatabase.LogException(SQLiteExcept)

                Catch sysExcept As Exception
                    Throw sysExcept
                Finally
                    _objSQLiteConnection.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

        Return _dsDatabase

    End Function

    ''' <summary>
    ''' Deletes a certificate of origin and all its related records for the given job number, CR
    ''' number and user inside one transaction. Database errors are logged, the transaction is
    ''' rolled back, and the exception is passed on to the caller.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements ICertificateOfOrigin.Delete

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim _strConnection As String

        Dim _objMySQLConnection As MySqlConnection
        Dim _objMySQLTransaction As MySqlTransaction
        Dim _objMySQLCommand As MySqlCommand

        Dim _objConnection As SqlConnection
        Dim _objTransaction As SqlTransaction
        Dim _objCommand As SqlCommand

        Dim _objSQLiteConnection As SQLiteConnection
        Dim _objSQLiteTransaction As SQLiteTransaction
        Dim _objSQLiteCommand As SQLiteCommand

        Select Case strDatabaseType

            Case "MySQL"

                _strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                _objMySQLConnection = New MySqlConnection(_strConnection)
                ' This is set to Nothing before the Try so both Catch blocks can test whether a
                ' transaction was begun.
                _objMySQLTransaction = Nothing
                _objMySQLCommand = New MySqlCommand

                Try

                    _objMySQLConnection.Open()
                    ' The transaction starts only after Open succeeds. Everything from here to
                    ' Commit is undone together if any step throws.
                    _objMySQLTransaction = _objMySQLConnection.BeginTransaction

                    ' Every child deletion receives the same open transaction, so its statements
                    ' run on this connection and belong to this single unit of work. A child that
                    ' opened its own connection would fall outside the rollback.
                    Dim _trans As ITradeNetMessage = New TradeNetMessageDC
                    _trans.Delete(_objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    _trans = Nothing

                    Dim _hd As IHeader = New HeaderDC
                    _hd.Delete(_objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    _hd = Nothing

                    Dim _hdr As IHeaderRemarks = New HeaderRemarksDC
                    _hdr.DeleteRecords(_objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    _hdr = Nothing

                    Dim _cert As ICertificate = New CertificateDC
                    _cert.Delete(_objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    _cert = Nothing

                    Dim _certd As ICertificateDetails = New CertificateDetailsDC
                    _certd.DeleteRecords(_objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    _certd = Nothing

                    Dim _trnsp As ITransport = New TransportDC
                    _trnsp.DeleteRecords(_objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    _trnsp = Nothing

                    Dim _pty As IParty = New PartyDC
                    _pty.DeleteRecords(_objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    _pty = Nothing

                    Dim _sdr As ISupportingDocRef = New SupportingDocRefDC
                    _sdr.DeleteRecords(_objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    _sdr = Nothing

                    Dim _invoice As IInvoice = New InvoiceDC
                    _invoice.DeleteRecords(_objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    _invoice = Nothing

                    Dim _item As IItem = New ItemDC
                    _item.DeleteRecords(_objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    _item = Nothing

                    Dim _smm As ISummary = New SummaryDC
                    _smm.Delete(_objMySQLTransaction, strJobNumber, strCRNumber, strUserID)
                    _smm = Nothing

                    ' Commit is reached only after every child deletion has returned without an
                    ' exception. Any failure before this point rolls back all of them, so the
                    ' certificate is either removed entirely or left as it was.
                    _objMySQLTransaction.Commit()
                    _objMySQLTransaction = Nothing
                    _objMySQLCommand = Nothing
                    _objMySQLConnection.Close()

                Catch SQLExcept As MySqlException

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
                    End If

                    ErrorDatabase.LogException(SQLExcept)
                    ' The transaction is still Nothing here if Open or BeginTransaction threw. The
                    ' check keeps Rollback from being called on a transaction that was never
                    ' started.
                    If _objMySQLTransaction IsNot Nothing Then _objMySQLTransaction.Rollback()
                    _objMySQLTransaction = Nothing
                    ' The connection is closed after the rollback, never before, because closing
                    ' first would leave nothing to roll back on. Close on a connection that never
                    ' opened does not throw.
                    _objMySQLConnection.Close()

                    ' After rollback and logging, the database error is rethrown so the caller
                    ' knows the certificate was not deleted.
                    Throw SQLExcept

                Catch sysExcept As Exception

                    If _objMySQLTransaction IsNot Nothing Then _objMySQLTransaction.Rollback()
                    _objMySQLTransaction = Nothing
                    _objMySQLConnection.Close()

                    Throw sysExcept

                End Try
            Case "SQLEXPRESS"
                _strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                _objConnection = New SqlConnection(_strConnection)
                _objTransaction = Nothing
                _objCommand = New SqlCommand

                Try

                    _objConnection.Open()
                    _objTransaction = _objConnection.BeginTransaction

                    Dim _trans As ITradeNetMessage = New TradeNetMessageDC
                    _trans.Delete(_objTransaction, strJobNumber, strCRNumber, strUserID)
                    _trans = Nothing


                    Dim _hd As IHeader = New HeaderDC
                    _hd.Delete(_objTransaction, strJobNumber, strCRNumber, strUserID)
                    _hd = Nothing

                    Dim _hdr As IHeaderRemarks = New HeaderRemarksDC
                    _hdr.DeleteRecords(_objTransaction, strJobNumber, strCRNumber, strUserID)
                    _hdr = Nothing

                    Dim _cert As ICertificate = New CertificateDC
                    _cert.Delete(_objTransaction, strJobNumber, strCRNumber, strUserID)
                    _cert = Nothing

                    Dim _certd As ICertificateDetails = New CertificateDetailsDC
                    _certd.DeleteRecords(_objTransaction, strJobNumber, strCRNumber, strUserID)
                    _certd = Nothing

                    Dim _trnsp As ITransport = New TransportDC
                    _trnsp.DeleteRecords(_objTransaction, strJobNumber, strCRNumber, strUserID)
                    _trnsp = Nothing

                    Dim _pty As IParty = New PartyDC
                    _pty.DeleteRecords(_objTransaction, strJobNumber, strCRNumber, strUserID)
                    _pty = Nothing

                    Dim _sdr As ISupportingDocRef = New SupportingDocRefDC
                    _sdr.DeleteRecords(_objTransaction, strJobNumber, strCRNumber, strUserID)
                    _sdr = Nothing

                    Dim _invoice As IInvoice = New InvoiceDC
                    _invoice.DeleteRecords(_objTransaction, strJobNumber, strCRNumber, strUserID)
                    _invoice = Nothing

                    Dim _item As IItem = New ItemDC
                    _item.DeleteRecords(_objTransaction, strJobNumber, strCRNumber, strUserID)
                    _item = Nothing

                    Dim _smm As ISummary = New SummaryDC
                    _smm.Delete(_objTransaction, strJobNumber, strCRNumber, strUserID)
                    _smm = Nothing

                    _objTransaction.Commit()
                    _objTransaction = Nothing
                    _objCommand = Nothing
                    _objConnection.Close()

                Catch sqlExcept As System.Data.SqlClient.SqlException

                    ' The message lookup and display here work the same way as in LoadProxy, but
                    ' under the Delete caption.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcept.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Certificate Of Origin - Database SQL General Error.  Error has been logged.", "Delete Certificate Of Origin")
                    Else
                        MessageBox.Show("Certificate Of Origin - " + mstrErrorMessage, "Delete Certificate Of Origin")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If

                    ErrorDatabase.LogException(sqlExcept)
                    If _objTransaction IsNot Nothing Then _objTransaction.Rollback()
                    _objTransaction = Nothing
                    _objConnection.Close()

                    Throw sqlExcept

                Catch sysExcept As Exception

                    If _objTransaction IsNot Nothing Then _objTransaction.Rollback()
                    _objTransaction = Nothing
                    _objConnection.Close()

                    Throw sysExcept

                End Try
            Case "SQLite"

                _strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                _objSQLiteConnection = New SQLiteConnection(_strConnection)
                _objSQLiteTransaction = Nothing
                _objSQLiteCommand = New SQLiteCommand

                Try

                    _objSQLiteConnection.Open()
                    _objSQLiteTransaction = _objSQLiteConnection.BeginTransaction

                    Dim _trans As ITradeNetMessage = New TradeNetMessageDC
                    _trans.Delete(_objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    _trans = Nothing

                    Dim _hd As IHeader = New HeaderDC
                    _hd.Delete(_objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    _hd = Nothing

                    Dim _hdr As IHeaderRemarks = New HeaderRemarksDC
                    _hdr.DeleteRecords(_objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    _hdr = Nothing

                    Dim _cert As ICertificate = New CertificateDC
                    _cert.Delete(_objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    _cert = Nothing

                    Dim _certd As ICertificateDetails = New CertificateDetailsDC
                    _certd.DeleteRecords(_objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    _certd = Nothing

                    Dim _trnsp As ITransport = New TransportDC
                    _trnsp.DeleteRecords(_objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    _trnsp = Nothing

                    Dim _pty As IParty = New PartyDC
                    _pty.DeleteRecords(_objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    _pty = Nothing

                    Dim _sdr As ISupportingDocRef = New SupportingDocRefDC
                    _sdr.DeleteRecords(_objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    _sdr = Nothing

                    Dim _invoice As IInvoice = New InvoiceDC
                    _invoice.DeleteRecords(_objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    _invoice = Nothing

                    Dim _item As IItem = New ItemDC
                    _item.DeleteRecords(_objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    _item = Nothing

                    Dim _smm As ISummary = New SummaryDC
                    _smm.Delete(_objSQLiteTransaction, strJobNumber, strCRNumber, strUserID)
                    _smm = Nothing

                    _objSQLiteTransaction.Commit()
                    _objSQLiteTransaction = Nothing
                    _objSQLiteCommand = Nothing
                    _objSQLiteConnection.Close()

                Catch SQLiteExcept As SQLiteException

                    ' The SQLite message is shown before rollback, so the dialog appears while the
                    ' transaction is still open.
                    MessageBox.Show("Certificate Of Origin - " + SQLiteExcept.Message, "Delete Certificate Of Origin")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExcept)
                    End If

                    ErrorDatabase.LogException(SQLiteExcept)
                    If _objSQLiteTransaction IsNot Nothing Then _objSQLiteTransaction.Rollback()
                    _objSQLiteTransaction = Nothing
                    _objSQLiteConnection.Close()

                    Throw SQLiteExcept

                Catch sysExcept As Exception

                    If _objSQLiteTransaction IsNot Nothing Then _objSQLiteTransaction.Rollback()
                    _objSQLiteTransaction = Nothing
                    _objSQLiteConnection.Close()

                    Throw sysExcept

                End Try

            Case Else
                ' With an unrecognised database type nothing is deleted and no exception is
                ' raised, so the caller cannot tell this from a successful delete.
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

#End Region

End Class
