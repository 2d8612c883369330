Option Strict Off
Option Explicit On

Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports CalnoRix.Utilities

Imports System.Data.SqlClient
Imports System.Runtime.Remoting.Messaging
Imports System.Data.Common
Imports Business.Rules.Base

Imports MySql.Data.MySqlClient
Imports System.Data.SQLite

Partial Public Class InPaymentDC
    Inherits MarshalByRefObject
    Implements IInPayment

    ''' <summary>
    ''' The class inherits MarshalByRefObject, so a caller in another application domain works
    ''' through a proxy and every property read or write crosses that boundary. The error text is a
    ''' field rather than a local, so each SQL Server error handler clears and refills it before
    ''' showing it.
    ''' </summary>
    Dim mstrErrorMessage As String = ""
    ' Business Errors
    Dim mobjBusErr As Errors.BusinessErrors
    Dim mobjVal As Validate.Validation

    'data
    Dim msTradeNetMessage As structTradeNetMessage
    Dim msHeader As structHeader
    Dim msHeaderRemark() As structHeaderRemarks
    Dim msHeaderCustomsProcedureCode() As structHeaderCustomsProcedureCode
    Dim msCargo As structCargo
    Dim msCargoTransportEquipment() As structCargoTransportEquipment
    Dim msTransport() As structTransport
    Dim msParty() As structParty
    Dim msLicense() As structLicence
    Dim msSupportingDocumentReference() As structSupportingDocumentReference
    Dim msInvoice() As structInvoice
    Dim msItem() As structItem
    Dim msSummary As structSummary

    ''' <summary>
    ''' The section properties store exactly what they are given. Array sections stay Nothing until
    ''' assigned, and the getters return the same array that was stored.
    ''' </summary>
    Public Property TradeNetMessage() As structTradeNetMessage Implements IInPayment.TradeNetMessage
        Get
            Return msTradeNetMessage
        End Get
        Set(ByVal value As structTradeNetMessage)
            msTradeNetMessage = value
        End Set
    End Property

    Public Property Header() As structHeader Implements IInPayment.Header
        Get
            Return msHeader
        End Get
        Set(ByVal value As structHeader)
            msHeader = value
        End Set
    End Property

    Public Property HeaderRemarks() As structHeaderRemarks() Implements IInPayment.HeaderRemarks
        Get
            Return msHeaderRemark
        End Get
        Set(ByVal value() As structHeaderRemarks)
            msHeaderRemark = value
        End Set
    End Property

    Public Property HeaderCustomsProcedureCode() As structHeaderCustomsProcedureCode() Implements IInPayment.HeaderCustomsProcedureCode
        Get
            Return msHeaderCustomsProcedureCode
        End Get
        Set(ByVal value() As structHeaderCustomsProcedureCode)
            msHeaderCustomsProcedureCode = value
        End Set
    End Property

    Public Property Cargo() As structCargo Implements IInPayment.Cargo
        Get
            Return msCargo
        End Get
        Set(ByVal value As structCargo)
            msCargo = value
        End Set
    End Property

    Public Property CargoTransportEquipments() As structCargoTransportEquipment() Implements IInPayment.CargoTransportEquipments
        Get
            Return msCargoTransportEquipment
        End Get
        Set(ByVal value() As structCargoTransportEquipment)
            msCargoTransportEquipment = value
        End Set
    End Property

    Public Property Transports() As structTransport() Implements IInPayment.Transports
        Get
            Return msTransport
        End Get
        Set(ByVal value() As structTransport)
            msTransport = value
        End Set
    End Property

    Public Property Parties() As structParty() Implements IInPayment.Parties
        Get
            Return msParty
        End Get
        Set(ByVal value() As structParty)
            msParty = value
        End Set
    End Property

    Public Property Licences() As structLicence() Implements IInPayment.Licences
        Get
            Return msLicense
        End Get
        Set(ByVal value() As structLicence)
            msLicense = value
        End Set
    End Property

    Public Property SupportingDocumentReferences() As structSupportingDocumentReference() Implements IInPayment.SupportingDocumentReferences
        Get
            Return msSupportingDocumentReference
        End Get
        Set(ByVal value() As structSupportingDocumentReference)
            msSupportingDocumentReference = value
        End Set
    End Property

    Public Property Invoices() As structInvoice() Implements IInPayment.Invoices
        Get
            Return msInvoice
        End Get
        Set(ByVal value() As structInvoice)
            msInvoice = value
        End Set
    End Property

    Public Property Items() As structItem() Implements IInPayment.Items
        Get
            Return msItem
        End Get
        Set(ByVal value() As structItem)
            msItem = value
        End Set
    End Property

    Public Property Summary() As structSummary Implements IInPayment.Summary
        Get
            Return msSummary
        End Get
        Set(ByVal value As structSummary)
            msSummary = value
        End Set
    End Property

    ' Instantiate Business Rules
    Public Function GetBusinessRules() As Errors.BusinessErrors Implements IInPayment.GetBusinessRules
        ' Validation receives this instance and reads the section properties from it. The sections
        ' must be set before this call, or the rules run against Nothing arrays and default
        ' values.
        Return Validate.Validation.GetBusinessRules(Me)
    End Function

    ''' <summary>
    ''' Returns the header rows that match both the registration number and the user. The backend is
    ''' chosen from configuration on every call. A caller always gets a DataSet back, even when
    ''' nothing was read.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IInPayment.LoadProxy

        Dim DatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        ' Created before the Select so it can be returned on every path. If the database type is
        ' unknown, or a provider error is caught below, the DataSet has no tables. Callers must
        ' check Tables.Count before reading Tables(0).
        Dim dsDataSet As New DataSet

        ' Only the exact values "MySQL", "SQLEXPRESS" and "SQLite" reach a query. Any other value
        ' falls to Case Else.
        Select Case DatabaseType
            Case "MySQL"
                Dim strMySQL As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim myDataConnection As New MySql.Data.MySqlClient.MySqlConnection(strMySQL)
                Dim myMySqlCommand As New MySql.Data.MySqlClient.MySqlCommand
                Dim myDataAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter(myMySqlCommand)
                ' Connect to the database
                Try
                    myDataConnection.Open()
                    ' Attach command to database connection
                    With myMySqlCommand
                        .Connection = myDataConnection
                        .CommandTimeout = 120
                        ' Order records by header passed
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER " & _
                                        "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        ' MySql.Data binds "?name" placeholders. The SQL Server and SQLite
                        ' branches use "@name". A parameter name must use the same prefix as its
                        ' placeholder in CommandText, or it is not bound.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    ' Fill the dataset
                    myDataAdapter.Fill(dsDataSet)
                    myMySqlCommand = Nothing
                    ' Close db connection
                    myDataConnection.Close()
                Catch myException As MySqlException
                    ' The local log entry is written only when the Windows user is in the
                    ' Administrator role. The database log entry on the next line is written for
                    ' every user. The exception is not rethrown, so the caller gets a DataSet with
                    ' no result table.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRixExceptionEvent.LogNoPrompt(myException)
                    ' Log into the database
                    TradEConnectDC.ErrorDatabase.LogException(myException)
                Catch myException As Exception
                    ' Exceptions other than the provider type caught above go back to the caller.
                    Throw myException
                Finally
                    myDataConnection.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strSQLExpress As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(DatabaseType, "")
                ' open connection
                Dim myConnection As New SqlConnection(strSQLExpress)
                Dim myCommand As New SqlCommand
                Dim myAdapter As New SqlDataAdapter(myCommand)
                Try
                    myConnection.Open()

                    ' Attach command to database connection
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' Order records by header passed
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) " & _
                                        "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    ' Fill the dataset
                    myAdapter.Fill(dsDataSet)
                    myCommand = Nothing
                    ' Close db connection
                    myConnection.Close()
                Catch myException As System.Data.SqlClient.SqlException
                    ' Checks for an XML message which maps to sql error code which explains the exception in non-technical terms
                    mstrErrorMessage = ""
                    ' Looks up a plain-language text for the SQL Server error number, for example
                    ' the number 2627 is passed as "2627". An empty or all-blank result falls back
                    ' to the general message on the next line.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", myException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The message box is modal, so the caller is blocked until the user
                        ' dismisses it. The error is then logged and not rethrown.
                        System.Windows.Forms.MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load In Payment")
                    Else
                        System.Windows.Forms.MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRixExceptionEvent.LogNoPrompt(myException)
                    ' Log into the database
                    TradEConnectDC.ErrorDatabase.LogException(myException)
                Catch myException As Exception
                    Throw myException
                Finally
                    myConnection.Close()
                End Try
            Case "SQLite"
                Dim strSQLite As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(DatabaseType, "")
                ' open connection
                Dim myConnection As New SQLiteConnection(strSQLite)
                Dim myCommand As New SQLiteCommand
                Dim myAdapter As New SQLiteDataAdapter(myCommand)
                Try
                    myConnection.Open()

                    ' Attach command to database connection
                    With myCommand
                        .Connection = myConnection
                        ' CommandTimeout is in seconds here as in the other branches. A query
                        ' still running after 120 seconds ends with a provider exception.
                        .CommandTimeout = 120
                        ' Order records by header passed
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER " & _
                                        "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    ' Fill the dataset
                    myAdapter.Fill(dsDataSet)
                    myCommand = Nothing
                    ' Close db connection
                    myConnection.Close()

                Catch myException As SQLiteException
                    ' SQLite errors are not mapped to a friendly text; the provider's own message
                    ' is shown as it is.
                    System.Windows.Forms.MessageBox.Show("In Payment - " & myException.Message, "Load In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRixExceptionEvent.LogNoPrompt(myException)
                    ' Log into the database
                    TradEConnectDC.ErrorDatabase.LogException(myException)
                Catch myException As Exception
                    Throw myException
                Finally
                    myConnection.Close()
                End Try
            Case Else
                ' No query runs here. The caller receives the empty DataSet and sees only this
                ' message.
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select

        Return dsDataSet

    End Function

    ''' <summary>
    ''' Same as the two-argument overload, with Message_Type added as a third required match. All
    ''' three branches add the Message_Type filter and parameter, so a change to the filters must be
    ''' made in each.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet Implements IInPayment.LoadProxy

        Dim DatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Dim dsDataSet As New DataSet

        Select Case DatabaseType
            Case "MySQL"
                Dim strMySQL As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim myDataConnection As New MySql.Data.MySqlClient.MySqlConnection(strMySQL)
                Dim myMySqlCommand As New MySql.Data.MySqlClient.MySqlCommand
                Dim myDataAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter(myMySqlCommand)
                ' Connect to the database
                Try
                    myDataConnection.Open()
                    ' Attach command to database connection
                    With myMySqlCommand
                        .Connection = myDataConnection
                        .CommandTimeout = 120
                        ' Order records by header passed
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER " & _
                                        "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With
                    ' Fill the dataset
                    myDataAdapter.Fill(dsDataSet)
                    myMySqlCommand = Nothing
                    ' Close db connection
                    myDataConnection.Close()
                Catch myException As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRixExceptionEvent.LogNoPrompt(myException)
                    ' Log into the database
                    TradEConnectDC.ErrorDatabase.LogException(myException)
                Catch myException As Exception
                    Throw myException
                Finally
                    myDataConnection.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strSQLExpress As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(DatabaseType, "")
                ' open connection
                Dim myConnection As New SqlConnection(strSQLExpress)
                Dim myCommand As New SqlCommand
                Dim myAdapter As New SqlDataAdapter(myCommand)
                Try
                    myConnection.Open()

                    ' Attach command to database connection
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' Order records by header passed
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) " & _
                                        "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    ' Fill the dataset
                    myAdapter.Fill(dsDataSet)
                    myCommand = Nothing
                    ' Close db connection
                    myConnection.Close()
                Catch myException As System.Data.SqlClient.SqlException
                    ' Checks for an XML message which maps to sql error code which explains the exception in non-technical terms
                    mstrErrorMessage = ""
                    ' As in the other overload, a blank lookup result shows the general text
                    ' instead of an empty message.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", myException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load In Payment")
                    Else
                        System.Windows.Forms.MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRixExceptionEvent.LogNoPrompt(myException)
                    ' Log into the database
                    TradEConnectDC.ErrorDatabase.LogException(myException)
                Catch myException As Exception
                    Throw myException
                Finally
                    myConnection.Close()
                End Try
            Case "SQLite"
                Dim strSQLite As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(DatabaseType, "")
                ' open connection
                Dim myConnection As New SQLiteConnection(strSQLite)
                Dim myCommand As New SQLiteCommand
                Dim myAdapter As New SQLiteDataAdapter(myCommand)
                Try
                    myConnection.Open()

                    ' Attach command to database connection
                    With myCommand
                        .Connection = myConnection
                        .CommandTimeout = 120
                        ' Order records by header passed
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER " & _
                                        "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    ' Fill the dataset
                    myAdapter.Fill(dsDataSet)
                    myCommand = Nothing
                    ' Close db connection
                    myConnection.Close()

                Catch myException As SQLiteException
                    System.Windows.Forms.MessageBox.Show("In Payment - " & myException.Message, "Load In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRixExceptionEvent.LogNoPrompt(myException)
                    ' Log into the database
                    TradEConnectDC.ErrorDatabase.LogException(myException)
                Catch myException As Exception
                    Throw myException
                Finally
                    myConnection.Close()
                End Try
            Case Else
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select

        Return dsDataSet

    End Function

    ''' <summary>
    ''' Removes one declaration: the message record, the header and every section. All of it is done
    ''' in one transaction, so either all rows for the job, registration number and user are gone,
    ''' or none are. Unlike LoadProxy, a failure is rethrown to the caller after rollback.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IInPayment.Delete
        Dim DatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Select Case DatabaseType
            Case "MySQL"
                Dim strMySQL As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim myDataConnection As New MySql.Data.MySqlClient.MySqlConnection(strMySQL)
                ' Starts as Nothing so the handlers can tell whether BeginTransaction was reached.
                ' If Open fails, there is nothing to roll back and the handler skips Rollback.
                Dim myTrans As MySqlTransaction = Nothing
                Dim cmd As New MySqlCommand
                Try
                    myDataConnection.Open()
                    ' Every section class below receives this transaction. Its commands must run
                    ' on the transaction's connection, or they fall outside the single commit and
                    ' rollback.
                    myTrans = myDataConnection.BeginTransaction()

                    ' -------------------------------------------------------
                    'Delete an In Payment record
                    ' -------------------------------------------------------
                    With CType(New TradeNetMessageDC(), ITradeNetMessage)
                        ' Sections held as single values in this class (message, header, cargo,
                        ' summary) are removed through Delete. Sections held as arrays are removed
                        ' through DeleteRecords. A new section must be called inside this Try
                        ' before Commit, or it is not undone when a later step fails.
                        .Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete a Header record
                    ' -------------------------------------------------------
                    With CType(New HeaderDC(), IHeader)
                        .Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete a Header Remarks record
                    ' -------------------------------------------------------
                    With CType(New HeaderRemarksDC(), IHeaderRemarks)
                        .DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete a Cargo record
                    ' -------------------------------------------------------
                    With CType(New CargoDC(), ICargo)
                        .Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete Cargo Transport Equipment records
                    ' -------------------------------------------------------
                    With CType(New CargoTransportEquipmentDC(), ICargoTransportEquipment)
                        .DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete Transport records
                    ' -------------------------------------------------------
                    With CType(New TransportDC(), ITransport)
                        .DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete Party records
                    ' -------------------------------------------------------
                    With CType(New PartyDC(), IParty)
                        .DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete Licence records
                    ' -------------------------------------------------------
                    With CType(New LicenceDC(), ILicence)
                        .DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete Supporting Document Reference Details record
                    ' -------------------------------------------------------
                    With CType(New SupportingDocRefDC(), ISupportingDocRef)
                        .DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete Invoice records
                    ' -------------------------------------------------------
                    With CType(New InvoiceDC(), IInvoice)
                        .DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete Item records
                    ' -------------------------------------------------------
                    With CType(New ItemDC(), IItem)
                        .DeleteRecords(myTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete a Summary record
                    ' -------------------------------------------------------
                    With CType(New SummaryDC(), ISummary)
                        .Delete(myTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' Commit runs only after every section delete has returned without an
                    ' exception. Any earlier failure jumps to a handler that rolls everything
                    ' back.
                    myTrans.Commit()
                    ' Cleared right after Commit so that if Close then throws, the handler sees
                    ' Nothing. It then does not call Rollback on a transaction that has already
                    ' committed.
                    myTrans = Nothing
                    cmd = Nothing
                    'Close db connection
                    myDataConnection.Close()
                Catch myException As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRixExceptionEvent.LogNoPrompt(myException)
                    ' Log into the database
                    TradEConnectDC.ErrorDatabase.LogException(myException)
                    ' Something went wrong
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    myDataConnection.Close()
                    Throw myException
                Catch myException As Exception
                    ' Something went wrong
                    If myTrans IsNot Nothing Then myTrans.Rollback()
                    myTrans = Nothing
                    myDataConnection.Close()
                    ' Any non-provider exception from a section class, for example an error inside
                    ' one of its Delete calls, takes this path. It is rolled back and rethrown the
                    ' same way, but it is not logged here.
                    Throw myException
                Finally
                    myDataConnection.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strSQLExpress As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim dbConnection As New SqlConnection(strSQLExpress)
                Dim dbTrans As SqlTransaction = Nothing
                Dim dbCmd As New SqlCommand
                Try
                    ' Open db connection
                    dbConnection.Open()
                    ' Same transaction rule as the MySQL branch. Each SQL Server section delete
                    ' must enlist in dbTrans, or SqlClient refuses the command while a transaction
                    ' is open on the connection.
                    dbTrans = dbConnection.BeginTransaction

                    ' -------------------------------------------------------
                    'Delete an In Payment record
                    ' -------------------------------------------------------
                    With CType(New TradeNetMessageDC(), ITradeNetMessage)
                        .Delete(dbTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete a Header record
                    ' -------------------------------------------------------
                    With CType(New HeaderDC(), IHeader)
                        .Delete(dbTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete Header Remarks records
                    ' -------------------------------------------------------
                    With CType(New HeaderRemarksDC(), IHeaderRemarks)
                        .DeleteRecords(dbTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete Header Customs Procedure Code records
                    ' -------------------------------------------------------
                    With CType(New HeaderCustomsProcedureCodeDC(), IHeaderCustomsProcedureCode)
                        ' Header customs procedure codes are deleted here with the other header
                        ' sections, inside the same transaction.
                        .DeleteRecords(dbTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete a Cargo record
                    ' -------------------------------------------------------
                    With CType(New CargoDC(), ICargo)
                        .Delete(dbTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete Cargo Transport Equipment records
                    ' -------------------------------------------------------
                    With CType(New CargoTransportEquipmentDC(), ICargoTransportEquipment)
                        .DeleteRecords(dbTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete Transport records
                    ' -------------------------------------------------------
                    With CType(New TransportDC(), ITransport)
                        .DeleteRecords(dbTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete Party records
                    ' -------------------------------------------------------
                    With CType(New PartyDC(), IParty)
                        .DeleteRecords(dbTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete Licence records
                    ' -------------------------------------------------------
                    With CType(New LicenceDC(), ILicence)
                        .DeleteRecords(dbTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete Supporting Document Ref Details record
                    ' -------------------------------------------------------
                    With CType(New SupportingDocRefDC(), ISupportingDocRef)
                        .DeleteRecords(dbTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete Invoice records
                    ' -------------------------------------------------------
                    With CType(New InvoiceDC(), IInvoice)
                        .DeleteRecords(dbTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete Item records
                    ' -------------------------------------------------------
                    With CType(New ItemDC(), IItem)
                        .DeleteRecords(dbTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete a Summary record
                    ' -------------------------------------------------------
                    With CType(New SummaryDC(), ISummary)
                        .Delete(dbTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' Nothing is committed until the summary delete has finished. A failure in any
                    ' earlier section leaves all of this declaration's rows in place.
                    dbTrans.Commit()
                    ' Cleared after Commit so a failure in Close cannot lead the handler to roll
                    ' back a committed transaction.
                    dbTrans = Nothing
                    dbCmd = Nothing
                    'Close db connection
                    dbConnection.Close()
                Catch myException As SqlException
                    ' Checks for an XML message which maps to sql error code which explains the exception in non-technical terms
                    mstrErrorMessage = ""
                    ' The friendly-message lookup and the modal box run before Rollback. The
                    ' transaction and its locks stay open until the user dismisses the message.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", myException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Delete In Payment")
                    Else
                        System.Windows.Forms.MessageBox.Show("In Payment - " & mstrErrorMessage, "Delete In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRixExceptionEvent.LogNoPrompt(myException)
                    ' Log into the database
                    TradEConnectDC.ErrorDatabase.LogException(myException)
                    ' Something went wrong
                    If dbTrans IsNot Nothing Then dbTrans.Rollback()
                    dbTrans = Nothing
                    dbConnection.Close()
                    Throw myException
                Catch myException As Exception
                    ' Something went wrong
                    If dbTrans IsNot Nothing Then dbTrans.Rollback()
                    dbTrans = Nothing
                    dbConnection.Close()
                    Throw myException
                Finally
                    dbConnection.Close()
                End Try
            Case "SQLite"
                Dim strSQLite As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim dbConnection As New SQLiteConnection(strSQLite)
                Dim dbTrans As SQLiteTransaction = Nothing
                Dim sqlCmd As New SQLiteCommand
                Try
                    ' Open db connection
                    dbConnection.Open()
                    ' SQLite holds a write lock on the database file from the first delete until
                    ' Commit or Rollback. Other connections cannot write during that time.
                    dbTrans = dbConnection.BeginTransaction

                    ' -------------------------------------------------------
                    'Delete an In Payment record
                    ' -------------------------------------------------------
                    With CType(New TradeNetMessageDC(), ITradeNetMessage)
                        .Delete(dbTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete a Header record
                    ' -------------------------------------------------------
                    With CType(New HeaderDC(), IHeader)
                        .Delete(dbTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete Header Remarks records
                    ' -------------------------------------------------------
                    With CType(New HeaderRemarksDC(), IHeaderRemarks)
                        .DeleteRecords(dbTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete Header Customs Procedure Code records
                    ' -------------------------------------------------------
                    With CType(New HeaderCustomsProcedureCodeDC(), IHeaderCustomsProcedureCode)
                        .DeleteRecords(dbTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete a Cargo record
                    ' -------------------------------------------------------
                    With CType(New CargoDC(), ICargo)
                        .Delete(dbTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete Cargo Transport Equipment records
                    ' -------------------------------------------------------
                    With CType(New CargoTransportEquipmentDC(), ICargoTransportEquipment)
                        .DeleteRecords(dbTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete Transport records
                    ' -------------------------------------------------------
                    With CType(New TransportDC(), ITransport)
                        .DeleteRecords(dbTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete Party records
                    ' -------------------------------------------------------
                    With CType(New PartyDC(), IParty)
                        .DeleteRecords(dbTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete Licence records
                    ' -------------------------------------------------------
                    With CType(New LicenceDC(), ILicence)
                        .DeleteRecords(dbTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete Supporting Document Ref Details record
                    ' -------------------------------------------------------
                    With CType(New SupportingDocRefDC(), ISupportingDocRef)
                        .DeleteRecords(dbTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete Invoice records
                    ' -------------------------------------------------------
                    With CType(New InvoiceDC(), IInvoice)
                        .DeleteRecords(dbTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete Item records
                    ' -------------------------------------------------------
                    With CType(New ItemDC(), IItem)
                        .DeleteRecords(dbTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' -------------------------------------------------------
                    'Delete a Summary record
                    ' -------------------------------------------------------
                    With CType(New SummaryDC(), ISummary)
                        .Delete(dbTrans, strJobNumber, strCRNumber, strUserID)
                    End With

                    ' All section deletes have returned at this point, so the whole declaration is
                    ' removed in one step.
                    dbTrans.Commit()
                    ' Cleared after Commit for the same reason as in the other branches: a failure
                    ' in Close must not trigger Rollback on a completed transaction.
                    dbTrans = Nothing
                    sqlCmd = Nothing
                    'Close db connection
                    dbConnection.Close()
                Catch myException As SQLiteException
                    ' The raw SQLite message is shown before Rollback. The file stays locked for
                    ' writing until the user closes the box.
                    System.Windows.Forms.MessageBox.Show("In Payment - " & myException.Message, "Delete In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRixExceptionEvent.LogNoPrompt(myException)
                    ' Log into the database
                    TradEConnectDC.ErrorDatabase.LogException(myException)
                    ' Something went wrong
                    If dbTrans IsNot Nothing Then dbTrans.Rollback()
                    dbTrans = Nothing
                    dbConnection.Close()
                    ' Rethrown after rollback and close so the caller can react to the failed
                    ' delete.
                    Throw myException
                Catch myException As Exception
                    ' Something went wrong
                    If dbTrans IsNot Nothing Then dbTrans.Rollback()
                    dbTrans = Nothing
                    dbConnection.Close()
                    Throw myException
                Finally
                    dbConnection.Close()
                End Try
            Case Else
                ' No rows are deleted and no exception is raised. The caller cannot tell this case
                ' from a successful delete except by the message shown.
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select
    End Sub

End Class
