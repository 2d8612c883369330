' Data access for a record made of four parts (in-payment, update, refund and permit), stored in
' MySQL, SQL Server Express or SQLite according to the database type CalnoRixRegReader reports.
' Each loading, saving and deleting method reads that type, opens a connection of the matching
' provider, and closes it before returning or rethrowing. The LoadProxy and LoadRecords overloads
' run parameterised queries and return DataSets, dropping database errors after they are logged.
' Load, Save, Delete and Update call InPaymentDC, UpdateDC, RefundDC and PermitDC in that order
' under one transaction and rethrow failures. Save and Update first copy the parts into this
' object's properties, which GetBusinessRules hands to validation.
#Region " Imports "

Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports CalnoRix.Utilities
Imports QuareVel.Shared.Interfaces
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate
Imports QuareVel.Shared.Structures
Imports TradEConnectDC

#End Region

#Region " InPaymentUpdatePermitDC | DC Class | Data Access "

''' <summary>
''' Instances keep state between calls. The four struct fields hold the parts last passed to Save or
''' Update, and mstrErrorMessage holds the last translated SQL Server error. Inheriting
''' MarshalByRefObject lets code in another application domain call an instance through a proxy
''' instead of receiving a copy. The loading, saving and deleting methods each repeat one Select
''' Case over the three database types, so changing a query or a rule in one branch usually needs
''' the same change in the other two.
''' </summary>
Public Class InPaymentUpdatePermitDC
    Inherits MarshalByRefObject
    Implements IInPaymentUpdatePermit

#Region " Class Variables "

    ''' <summary>
    ''' Every SQL Server catch block fills this from CalnoRixError.GetXMLMessage, keyed by
    ''' "SQLEXPRESS" and the SqlException number as text. If the result is blank after trimming, the
    ''' catch shows a fixed general error instead of the stored text. MySQL and SQLite catch blocks
    ''' never touch it, so after such a failure it still holds whatever an earlier SQL Server error
    ''' left.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As BusinessErrors
    Private mobjVal As Validation

    ''' <summary>
    ''' Backing stores for the four record parts. Save and Update fill them through the properties
    ''' from the passed structure, then read them back when calling the part savers. The Load
    ''' methods build and return their own structure and leave these unchanged, and the DataSet
    ''' readers ignore them.
    ''' </summary>
    Private msInPayment As structInPayment
    Private msUpdate As structUpdate
    Private msRefund As structRefund
    Private msPermit As structPermit

#End Region ' End ClassVariables

#Region " Properties "

    ''' <summary>
    ''' The in-payment part. Save and Update set it and pass it to InPaymentDC.Save, which is the
    ''' one part saver called without the transaction object.
    ''' </summary>
    Public Property InPayment() As structInPayment Implements IInPaymentUpdatePermit.InPayment
        Get
            Return msInPayment
        End Get
        Set(ByVal value As structInPayment)
            msInPayment = value
        End Set
    End Property

    ''' <summary>
    ''' Holds what the combined structure calls Update. Save and Update hand it to UpdateDC.Save
    ''' together with the open transaction.
    ''' </summary>
    Public Property PermitUpdate() As structUpdate Implements IInPaymentUpdatePermit.PermitUpdate
        Get
            Return msUpdate
        End Get
        Set(ByVal value As structUpdate)
            msUpdate = value
        End Set
    End Property

    ''' <summary>
    ''' The refund part, saved third through RefundDC.Save with the transaction.
    ''' </summary>
    Public Property Refund() As structRefund Implements IInPaymentUpdatePermit.Refund
        Get
            Return msRefund
        End Get
        Set(ByVal value As structRefund)
            msRefund = value
        End Set
    End Property

    ''' <summary>
    ''' The permit part, saved last of the four through PermitDC.Save. The commit follows directly
    ''' after that save.
    ''' </summary>
    Public Property Permit() As structPermit Implements IInPaymentUpdatePermit.Permit
        Get
            Return msPermit
        End Get
        Set(ByVal value As structPermit)
            msPermit = value
        End Set
    End Property

#End Region

#Region " Methods "

#Region " GetBusinessRules "

    ''' <summary>
    ''' Runs the shared business-rule check on this whole object. The parts it sees are whatever the
    ''' four properties hold at call time: normally those set by the last Save or Update, or values
    ''' the caller assigned directly.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements IInPaymentUpdatePermit.GetBusinessRules

        Return Validation.GetBusinessRules(Me)
    End Function

#End Region

#Region " Load "

#Region " Load "

    ''' <summary>
    ''' Returns every TTEC_TED_HEADER row whose CR_Number and User_ID equal the arguments exactly.
    ''' The DataSet is never Nothing. It is empty when nothing matches, when the database type is
    ''' unknown, or when a database error was caught, logged and dropped. Only exceptions that are
    ''' not provider database exceptions reach the caller, so a caller cannot tell a failed read
    ''' from a read that found no rows.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IInPaymentUpdatePermit.LoadProxy

        ' Create Instance of Connection and Command Object
        Dim databaseType As String
        ' Read on each call, so a configuration change applies to the next call. A value that
        ' matches none of the three Case labels falls to Case Else.
        databaseType = CalnoRixRegReader.getDatabaseType()
        ' Created before the Select so that every path, Case Else included, returns a real
        ' DataSet. Callers check its tables or row counts rather than testing for Nothing.
        Dim mydataset As New DataSet
        Select Case databaseType
            Case "MySQL" ' My SQl

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New MySqlConnection(connstring)
                Dim mySqlcomm As New MySqlCommand
                ' The adapter is bound to this command before the command is configured. It keeps
                ' the same object as its select command, so the connection, text and parameters
                ' set in the With block are what Fill later runs.
                Dim mySqlAdapter As New MySqlDataAdapter(mySqlcomm)
                Try
                    'Open database connection.
                    conn.Open()

                    ' Define Command Object Properties
                    With mySqlcomm
                        .Connection = conn
                        ' Seconds the query may run. A timeout surfaces as a provider exception
                        ' and goes through the same catch block as any other database error, which
                        ' here means it is logged and dropped.
                        .CommandTimeout = 120
                        ' Both keys are plain equalities. An empty User ID argument therefore does
                        ' not widen the search to all users; it matches only rows that store that
                        ' same empty value.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                        ' The MySQL connector uses ?-prefixed names, which match the placeholders
                        ' in the text above. The SQL Server and SQLite branches use @ instead, so
                        ' the text and the parameter names must be changed together within each
                        ' branch.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With

                    ' Fill adds one table, named Table by default, with every column of the
                    ' matched rows. When nothing matches, the table is present but has no rows, so
                    ' callers can read Tables(0) whenever the query ran.
                    mySqlAdapter.Fill(mydataset)
                    ' Drops only this local reference; the adapter still holds the command.
                    mySqlcomm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch mySqlExc As MySqlException

                    ' Administrators also get an unprompted entry through CalnoRixExceptionEvent,
                    ' while ErrorDatabase logs the error for every user. This branch shows no
                    ' dialog and does not rethrow, so the caller receives the DataSet as Fill left
                    ' it, usually empty.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySqlExc)
                    ErrorDatabase.LogException(mySqlExc)

                Catch exc As Exception

                    ' Exceptions that are not MySqlException go back to the caller, and the
                    ' Finally closes the connection first.
                    Throw exc

                Finally
                    ' Runs on success as well, after the explicit Close above. Closing an ADO.NET
                    ' connection that is already closed has no further effect.
                    conn.Close()
                End Try

            ' SQL Server Express branch. The query is the same as for MySQL, and error numbers are
            ' translated into text for the user.
            Case "SQLEXPRESS"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SqlConnection(connstring)
                Dim sqlcomm As New SqlCommand
                Dim sqlAdapter As New SqlDataAdapter(sqlcomm)
                Try
                    'Open database connection.
                    conn.Open()

                    ' Define Command Object Properties
                    With sqlcomm
                        .Connection = conn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks. The query does not wait
                        ' behind writers, but it can return rows from transactions that have not
                        ' yet committed.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"

                        ' AddWithValue takes the parameter type from the .NET value, so both
                        ' strings are sent as Unicode text parameters.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    sqlAdapter.Fill(mydataset)
                    sqlcomm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch sqlExc As SqlException

                    ' Cleared before the lookup so that text from an earlier failure on this
                    ' instance cannot carry over to this one.
                    mstrErrorMessage = ""

                    ' Collect all general validation rule error messages.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExc.Number.ToString)

                    ' When GetXMLMessage returns nothing usable for this error number, the fixed
                    ' general text is shown. Otherwise the stored text is shown after the
                    ' InPaymentUpdatePermit prefix. Either way the same caption is used.
                    If Len(mstrErrorMessage.Trim) = 0 Then

                        MessageBox.Show("InPaymentUpdatePermit - Database SQL General Error.  Error has been logged.", "Load InPaymentUpdatePermit")

                    Else

                        MessageBox.Show("InPaymentUpdatePermit - " & mstrErrorMessage, "Load InPaymentUpdatePermit")

                    End If

                    ' The dialog is modal, so this logging and the ErrorDatabase entry below wait
                    ' until the user closes it.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlExc)

                    ' Logged, then dropped. There is no rethrow, so the empty DataSet is returned.
                    ErrorDatabase.LogException(sqlExc)

                Catch exc As Exception

                    Throw exc

                Finally
                    conn.Close()
                End Try

            ' SQLite branch. The text is the same with @ placeholders and no lock hint, since
            ' SQLite does not accept WITH(NOLOCK).
            Case "SQLite"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SQLiteConnection(connstring)
                Dim sqlcomm As New SQLiteCommand
                Dim sqlAdapter As New SQLiteDataAdapter(sqlcomm)

                Try
                    'Open database connection.
                    conn.Open()

                    ' Define Command Object Properties
                    With sqlcomm
                        .Connection = conn
                        ' Kept at 120 seconds, as for the other two providers.
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    ' Fill keeps the already-open connection open. It is closed on the next
                    ' lines, and by the Finally when an exception occurs.
                    sqlAdapter.Fill(mydataset)
                    sqlcomm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch SQLiteExc As SQLiteException

                    ' SQLite errors get no message lookup. The provider's own message text is
                    ' shown after the prefix.
                    MessageBox.Show("InPaymentUpdatePermit - " & SQLiteExc.Message, "Load InPaymentUpdatePermit")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)

                    ' Logged and dropped, as in the other two branches.
                    ErrorDatabase.LogException(SQLiteExc)

                Catch exc As Exception

                    Throw exc

                Finally
                    conn.Close()
                End Try

            Case Else
                ' Unknown database type: no connection is opened, a prompt asks for the
                ' configuration to be checked, and the empty DataSet is returned.
                MessageBox.Show("Please check configuration.")
        End Select
        ' Return the DataSet
        Return mydataset
    End Function

    ''' <summary>
    ''' Header read narrowed by Message_Type as a third exact match. All three arguments are always
    ''' bound and compared. Unlike the search overloads further down, blank values are not skipped,
    ''' so an empty message type finds only rows storing that empty value rather than rows of every
    ''' type. Error handling matches the two-key overload: database errors are logged and dropped,
    ''' and an empty DataSet comes back.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, _
                              ByVal strUserID As String, _
                              ByVal strMessageType As String) As DataSet Implements IInPaymentUpdatePermit.LoadProxy

        ' Create Instance of Connection and Command Object
        Dim databaseType As String
        databaseType = CalnoRixRegReader.getDatabaseType()
        Dim mydataset As New DataSet
        Select Case databaseType
            Case "MySQL" ' My SQl

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New MySqlConnection(connstring)
                Dim mySqlcomm As New MySqlCommand
                Dim mySqlAdapter As New MySqlDataAdapter(mySqlcomm)
                Try
                    'Open database connection.
                    conn.Open()

                    ' Define Command Object Properties
                    With mySqlcomm
                        .Connection = conn
                        .CommandTimeout = 120
                        ' Three equalities joined by AND. Each ?name in the text needs a parameter
                        ' added below, or the query fails and the catch leaves the DataSet empty.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        ' Binding is by name, so the order of these Add calls does not have to
                        ' follow the order of the placeholders in the text.
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With

                    ' Fill Connection
                    mySqlAdapter.Fill(mydataset)
                    mySqlcomm = Nothing
                    ' Close Connection
                    'Close database connection.
                    conn.Close()

                Catch mySqlExc As MySqlException

                    ' As in the two-key overload, MySQL failures are logged but neither shown nor
                    ' rethrown.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySqlExc)
                    ErrorDatabase.LogException(mySqlExc)

                Catch exc As Exception

                    Throw exc

                Finally
                    conn.Close()
                End Try

            Case "SQLEXPRESS"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SqlConnection(connstring)
                Dim sqlcomm As New SqlCommand
                Dim sqlAdapter As New SqlDataAdapter(sqlcomm)
                Try
                    'Open database connection.
                    conn.Open()

                    ' Define Command Object Properties
                    With sqlcomm
                        .Connection = conn
                        .CommandTimeout = 120
                        ' Adds the Message_Type match to the SQL Server text; the NOLOCK hint
                        ' behaves as in the two-key read.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With

                    sqlAdapter.Fill(mydataset)
                    sqlcomm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch sqlExc As SqlException

                    mstrErrorMessage = ""

                    ' Collect all general validation rule error messages.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExc.Number.ToString)

                    ' Both dialogs carry the caption Load InPaymentUpdatePermit; only the body
                    ' differs between the stored text and the general message.
                    If Len(mstrErrorMessage.Trim) = 0 Then

                        MessageBox.Show("InPaymentUpdatePermit - Database SQL General Error.  Error has been logged.", "Load InPaymentUpdatePermit")

                    Else

                        MessageBox.Show("InPaymentUpdatePermit - " & mstrErrorMessage, "Load InPaymentUpdatePermit")

                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlExc)

                    ' Not rethrown, so callers of this overload also see an empty DataSet after a
                    ' SQL Server error.
                    ErrorDatabase.LogException(sqlExc)

                Catch exc As Exception

                    Throw exc

                Finally
                    conn.Close()
                End Try

            Case "SQLite"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SQLiteConnection(connstring)
                Dim sqlcomm As New SQLiteCommand
                Dim sqlAdapter As New SQLiteDataAdapter(sqlcomm)

                Try

                    'Open database connection.
                    conn.Open()

                    ' Define Command Object Properties
                    With sqlcomm
                        .Connection = conn
                        .CommandTimeout = 120
                        ' SQLite form of the same three-key query. The AddWithValue calls below
                        ' supply every @name used here.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With

                    sqlAdapter.Fill(mydataset)
                    sqlcomm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch SQLiteExc As SQLiteException

                    ' The raw SQLite message is shown, then logged and dropped.
                    MessageBox.Show("InPaymentUpdatePermit - " & SQLiteExc.Message, "Load InPaymentUpdatePermit")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)

                    ErrorDatabase.LogException(SQLiteExc)

                Catch exc As Exception

                    Throw exc

                Finally
                    conn.Close()
                End Try

            Case Else
                ' Unknown type: prompt only, and the empty DataSet is returned.
                MessageBox.Show("Please check configuration.")
        End Select
        ' Return the DataSet
        Return mydataset
    End Function

#End Region

    ''' <summary>
    ''' Searches trade messages that have a permit approval condition b, a party c and a permit d,
    ''' returning distinct Job_Number, CR_Number, User_ID and Message_Type rows. CR number always
    ''' applies. User, message type, approval code prefix, importer name and an approval date range
    ''' are added only when supplied. In this overload the To date comes before the From date in the
    ''' parameter list, unlike the later searches. The MySQL branch runs no query.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, _
                      ByVal strUserID As String, _
                      ByVal strMessageType As String, _
                      ByVal strPermitApprovalCode As String, _
                      ByVal strImporterName As String, _
                      ByVal dtePermitApprovalDateTo As Date, _
                      ByVal dtePermitApprovalDateFrom As Date) As DataSet _
      Implements IInPaymentUpdatePermit.LoadProxy

        ' Create Instance of Connection and Command Object
        Dim databaseType As String
        ' Only the SQLEXPRESS and SQLite branches build a query in this overload.
        databaseType = CalnoRixRegReader.getDatabaseType()
        Dim mydataset As New DataSet
        Select Case databaseType
            ' Reaching this case returns the empty DataSet with no prompt, unlike Case Else. A
            ' MySQL configuration therefore looks exactly like a search with no hits.
            Case "MySQL"
                ' My SQL
                ' We do not have MySQL database client utility for this object.

            Case "SQLEXPRESS"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SqlConnection(connstring)
                Dim sqlcomm As New SqlCommand
                Dim sqlAdapter As New SqlDataAdapter(sqlcomm)
                Dim strDateFrom As String
                Dim strDateTo As String

                strDateTo = CalnoRix.Utilities.CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strDateFrom = CalnoRix.Utilities.CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)
                Try
                    'Open database connection.
                    conn.Open()

                    ' Define Command Object Properties
                    With sqlcomm
                        .Connection = conn
                        ' The text joins message a to condition b, party c and permit d with inner
                        ' joins on the three shared keys. A message appears only if it has at
                        ' least one row in each of those tables, even when no filter touches that
                        ' table. DISTINCT removes the duplicates the joins create: three condition
                        ' rows and two party rows for one message give six joined rows but one
                        ' result row.
                        .CommandTimeout = 120
                        ' Set command text for processing.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, " & _
                                        "a.Message_Type FROM TTEC_TED_TRADENET_MESSAGE a " & _
                                         "WITH(NOLOCK) JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b WITH(NOLOCK) ON " & _
                                         "(a.Job_Number = b.Job_Number AND " & _
                                         "a.CR_Number = b.CR_Number AND " & _
                                         "a.User_ID = b.User_ID) " & _
                                         "JOIN TTEC_TED_PARTY c WITH(NOLOCK) ON " & _
                                         "(a.Job_Number = c.Job_Number AND " & _
                                         "a.CR_Number = c.CR_Number AND " & _
                                         "a.User_ID = c.User_ID) " & _
                                         "JOIN TTEC_TED_PERMIT d WITH(NOLOCK) ON " & _
                                         "(a.Job_Number = d.Job_Number AND " & _
                                         "a.CR_Number = d.CR_Number AND " & _
                                         "a.User_ID = d.User_ID) " & _
                                         "WHERE ("

                        ' CR_Number is the one condition that is always present. It opens the
                        ' parenthesised WHERE list, so every optional piece below can start with
                        ' AND, and the closing parenthesis appended after them ends the list. A
                        ' blank CR number is still bound, and it matches only rows that hold that
                        ' blank value.
                        .CommandText = .CommandText & "a.CR_Number = @CR_Number"
                        ' SQL Server binds by name, so this value pairs with @CR_Number wherever
                        ' the placeholder sits in the text.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)

                        ' Process entry only if strUserID is filled.
                        If Len(Trim(strUserID)) > 0 Then
                            ' Len(Trim(...)) treats Nothing, an empty string and an all-space
                            ' string alike, so any of them leaves users unfiltered. A non-blank
                            ' value is bound untrimmed, so " ABC " is compared with its spaces.
                            .CommandText = .CommandText & " AND a.User_ID = @User_ID"
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If

                        ' Process entry only if strMessageType is filled.
                        If Len(Trim(strMessageType)) > 0 Then
                            ' Filters on the message row a itself; a blank message type keeps
                            ' every type.
                            .CommandText = .CommandText & " AND a.Message_Type = @Message_Type"
                            .Parameters.AddWithValue("@Message_Type", strMessageType)
                        End If

                        ' Process entry only if strPermitApproval is filled.
                        If Len(Trim(strPermitApprovalCode)) > 0 Then
                            ' Prefix match on the condition's first description column. The %
                            ' appended to the bound value means code CC finds descriptions that
                            ' start with CC, such as CC01 or CC itself.
                            .CommandText = .CommandText & " AND b.Condition_Code_Description_1 LIKE @Condition_Code_Description_1"
                            .Parameters.AddWithValue("@Condition_Code_Description_1", strPermitApprovalCode & "%")
                        End If

                        ' Process entry only if strImporterName is filled.
                        If Len(Trim(strImporterName)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & " AND c.Party_Name_1 = @Party_Name_1" & " AND c.Type = 'IM'"
                            ' The importer filter tests the joined party row c directly, with type
                            ' IM written into the text. The same party row must carry both this
                            ' name and type IM. The name is an exact match, not a prefix.
                            .Parameters.AddWithValue("@Party_Name_1", strImporterName)
                        End If

                        ' Process entry only if dtePermitApprovalDate is filled.
                        If dtePermitApprovalDateTo <> (CalnoRixConstant.MinDate) And dtePermitApprovalDateFrom <> (CalnoRixConstant.MinDate) Then
                            ' From moves to 00:00:00 and To to 23:59:59 of their own days before
                            ' binding, so a From of 08:00 and a To of 17:00 on one day still cover
                            ' that whole day. Because To precedes From in this overload's
                            ' parameters, a caller who swaps them gets an empty result whenever
                            ' the two days differ.
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                            ' Append search to command text.
                            .CommandText = .CommandText & " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            ' Bound as DateTime values, so the comparison does not depend on any
                            ' text date format.
                            .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)

                        End If

                        ' End command text property.
                        .CommandText = .CommandText & ")"

                    End With

                    ' Fill Connection
                    sqlAdapter.Fill(mydataset)
                    sqlcomm = Nothing
                    ' Close Connection
                    'Close database connection.
                    conn.Close()

                Catch sqlExc As SqlException

                    ' SQL Server errors in this search are translated, shown, logged and then
                    ' dropped; the caller gets an empty DataSet.
                    mstrErrorMessage = ""

                    ' Collect all general validation rule error messages.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExc.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment Update - Database SQL General Error.  Error has been logged.", "Load In Non-Payment")
                    Else
                        MessageBox.Show("In Payment Update - " & mstrErrorMessage, "Load In Payment Update")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlExc)
                    ErrorDatabase.LogException(sqlExc)

                Catch exc As Exception

                    Throw exc

                Finally
                    conn.Close()
                End Try


            ' SQLite version of the same search. Joins and filters are identical, with no lock
            ' hints, and parameters are created as SQLiteParameter objects.
            Case "SQLite"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SQLiteConnection(connstring)
                Dim sqlcomm As New SQLiteCommand
                Dim sqlAdapter As New SQLiteDataAdapter(sqlcomm)
                Dim strDateFrom As String
                Dim strDateTo As String

                strDateTo = CalnoRix.Utilities.CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strDateFrom = CalnoRix.Utilities.CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    'Open database connection.
                    conn.Open()

                    ' Define Command Object Properties
                    With sqlcomm
                        .Connection = conn
                        .CommandTimeout = 120
                        ' Set command text for processing.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, " & _
                                        "a.Message_Type FROM TTEC_TED_TRADENET_MESSAGE a " & _
                                         "JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b ON " & _
                                         "(a.Job_Number = b.Job_Number AND " & _
                                         "a.CR_Number = b.CR_Number AND " & _
                                         "a.User_ID = b.User_ID) " & _
                                         "JOIN TTEC_TED_PARTY c ON " & _
                                         "(a.Job_Number = c.Job_Number AND " & _
                                         "a.CR_Number = c.CR_Number AND " & _
                                         "a.User_ID = c.User_ID) " & _
                                         "JOIN TTEC_TED_PERMIT d ON " & _
                                         "(a.Job_Number = d.Job_Number AND " & _
                                         "a.CR_Number = d.CR_Number AND " & _
                                         "a.User_ID = d.User_ID) " & _
                                         "WHERE ("

                        .CommandText = .CommandText & "a.CR_Number = @CR_Number"
                        ' An explicit SQLiteParameter does what AddWithValue does in other
                        ' branches; its type is inferred from the value.
                        .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))

                        ' Process entry only if strUserID is filled.
                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText = .CommandText & " AND a.User_ID = @User_ID"
                            .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                        End If

                        ' Process entry only if strMessageType is filled.
                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText = .CommandText & " AND a.Message_Type = @Message_Type"
                            .Parameters.Add(New SQLiteParameter("@Message_Type", strMessageType))
                        End If

                        ' Process entry only if strPermitApproval is filled.
                        If Len(Trim(strPermitApprovalCode)) > 0 Then
                            .CommandText = .CommandText & " AND b.Condition_Code_Description_1 LIKE @Condition_Code_Description_1"
                            ' Same prefix match as the SQL Server branch: the bound value ends in
                            ' %.
                            .Parameters.Add(New SQLiteParameter("@Condition_Code_Description_1", strPermitApprovalCode & "%"))
                        End If

                        ' Process entry only if strImporterName is filled.
                        If Len(Trim(strImporterName)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & " AND c.Party_Name_1 = @Party_Name_1" & " AND c.Type = 'IM'"
                            ' The importer name and type IM are again both tested on the joined
                            ' party row c.
                            .Parameters.Add(New SQLiteParameter("@Party_Name_1", strImporterName))
                        End If

                        ' Process entry only if dtePermitApprovalDate is filled.
                        If dtePermitApprovalDateTo <> (CalnoRixConstant.MinDate) And dtePermitApprovalDateFrom <> (CalnoRixConstant.MinDate) Then
                            ' Whole-day widening as in the SQL Server branch. The range is
                            ' applied only when neither date equals CalnoRixConstant.MinDate,
                            ' so callers clear the date filter by passing that constant for
                            ' either end.
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                            ' Append search to command text.
                            .CommandText = .CommandText & " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            .Parameters.Add(New SQLiteParameter("@Permit_Approval_Date_From", dtePermitApprovalDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Permit_Approval_Date_To", dtePermitApprovalDateTo))
                        End If

                        ' End command text property.
                        .CommandText = .CommandText & ")"

                    End With

                    ' Fill runs the finished text. The result table has only the four selected
                    ' columns.
                    sqlAdapter.Fill(mydataset)
                    sqlcomm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch SQLiteExc As SQLiteException

                    ' The raw provider message is shown, logged, then dropped; the empty DataSet
                    ' is returned.
                    MessageBox.Show("In Payment Update - " & SQLiteExc.Message, "Load In Payment Update")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)

                    ErrorDatabase.LogException(SQLiteExc)

                Catch exc As Exception

                    Throw exc

                Finally
                    conn.Close()
                End Try

            ' Unknown type: prompt and empty DataSet.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' Return the DataSet
        Return mydataset
    End Function

    ''' <summary>
    ''' Broader search that also joins transport e and header f. Optional filters cover job number,
    ''' message type, declaration type, four party roles, inbound and outbound flight numbers and
    ''' vessel names, and a permit approval date range. Each party or transport filter adds its own
    ''' ExistsFilter fragment plus two suffixed parameters, so any mix of them can be set together
    ''' without name clashes. Here From comes before To, and the CR number is always required.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, _
              ByVal strJobNumber As String, _
              ByVal strUserID As String, _
              ByVal strMessageType As String, _
              ByVal strDeclarationType As String, _
              ByVal strImporterName As String, _
              ByVal strInCarrierAgent As String, _
              ByVal strExporterName As String, _
              ByVal strOutCarrierAgent As String, _
              ByVal strInFlightNumber As String, _
              ByVal strOutFlightNumber As String, _
              ByVal strInVesselName As String, _
              ByVal strOutVesselName As String, _
              ByVal dtePermitApprovalDateFrom As Date, _
              ByVal dtePermitApprovalDateTo As Date) As DataSet _
      Implements IInPaymentUpdatePermit.LoadProxy

        ' Create Instance of Connection and Command Object
        Dim databaseType As String
        databaseType = CalnoRixRegReader.getDatabaseType()
        Dim mydataset As New DataSet
        Select Case databaseType
            ' No query runs for MySQL; the empty DataSet is returned without a prompt.
            Case "MySQL"
                ' My SQL
                ' We do not have MySQL database client utility for this object.

            Case "SQLEXPRESS"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SqlConnection(connstring)
                Dim sqlcomm As New SqlCommand
                Dim sqlAdapter As New SqlDataAdapter(sqlcomm)
                Dim strDateFrom As String
                Dim strDateTo As String

                strDateTo = CalnoRix.Utilities.CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strDateFrom = CalnoRix.Utilities.CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)
                Try
                    'Open database connection.
                    conn.Open()

                    ' Define Command Object Properties
                    With sqlcomm
                        .Connection = conn
                        ' The base text below adds inner joins to transport e and header f. A
                        ' message missing either row never appears, and DISTINCT reduces a message
                        ' with several transport rows back to one result row.
                        .CommandTimeout = 120
                        ' Set command text for processing.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, " & _
                                        "a.Message_Type FROM TTEC_TED_TRADENET_MESSAGE a " & _
                                         "WITH(NOLOCK) JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b WITH(NOLOCK) ON " & _
                                         "(a.Job_Number = b.Job_Number AND " & _
                                         "a.CR_Number = b.CR_Number AND " & _
                                         "a.User_ID = b.User_ID) " & _
                                         "JOIN TTEC_TED_PARTY c WITH(NOLOCK) ON " & _
                                         "(a.Job_Number = c.Job_Number AND " & _
                                         "a.CR_Number = c.CR_Number AND " & _
                                         "a.User_ID = c.User_ID) " & _
                                         "JOIN TTEC_TED_PERMIT d WITH(NOLOCK) ON " & _
                                         "(a.Job_Number = d.Job_Number AND " & _
                                         "a.CR_Number = d.CR_Number AND " & _
                                         "a.User_ID = d.User_ID) " & _
                                         "JOIN TTEC_TED_TRANSPORT e WITH(NOLOCK) ON " & _
                                         "(a.Job_Number = e.Job_Number AND " & _
                                         "a.CR_Number = e.CR_Number AND " & _
                                         "a.User_ID = e.User_ID) " & _
                                         "JOIN TTEC_TED_HEADER f WITH(NOLOCK) ON " & _
                                         "(a.Job_Number = f.Job_Number AND " & _
                                         "a.CR_Number = f.CR_Number AND " & _
                                         "a.User_ID = f.User_ID) " & _
                                         "WHERE ("

                        ' The mandatory CR number opens the WHERE list, and each optional piece
                        ' after it begins with AND.
                        .CommandText = .CommandText & "a.CR_Number = @CR_Number"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)

                        ' Process entry only if strUserID is filled.
                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText = .CommandText & " AND a.User_ID = @User_ID"
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If

                        ' 20091204 add Job_Number condition
                        ' Process entry only if strJobNumber is filled.
                        If Len(Trim(strJobNumber)) > 0 Then
                            ' Narrows the search to one job when a job number is given; a blank or
                            ' all-space value keeps every job under the CR number.
                            .CommandText = .CommandText & " AND a.Job_Number = @Job_Number"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        End If

                        ' Process entry only if strMessageType is filled.
                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText = .CommandText & " AND a.Message_Type = @Message_Type"
                            .Parameters.AddWithValue("@Message_Type", strMessageType)
                        End If

                        ' Process entry only if strDeclarationType is filled.
                        If Len(Trim(strDeclarationType)) > 0 Then
                            ' Declaration type is read from the header row f, which is why
                            ' TTEC_TED_HEADER is part of this join.
                            .CommandText = .CommandText & " AND f.Declaration_Type = @Declaration_Type"
                            .Parameters.AddWithValue("@Declaration_Type", strDeclarationType)
                        End If

                        ' Process entry only if strImporterName is filled.
                        If Len(Trim(strImporterName)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_PARTY", " WITH(NOLOCK)", "Party_Name_1", "Type", "IM")
                            ' Parameter names are built from the column names and suffix passed to
                            ' ExistsFilter just above: Party_Name_1 and Type with IM give
                            ' @Party_Name_1_IM and @Type_IM.
                            .Parameters.AddWithValue("@Party_Name_1_IM", strImporterName)
                            ' The party type code is bound as a parameter here. The shorter
                            ' search writes its code into the text instead; both compare it
                            ' with the party row's Type.
                            .Parameters.AddWithValue("@Type_IM", "IM")
                        End If

                        ' Process entry only if strExporterName is filled.
                        If Len(Trim(strExporterName)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_PARTY", " WITH(NOLOCK)", "Party_Name_1", "Type", "EX")
                            ' Exporter filter: same shape, with suffix EX and bound party type EX.
                            .Parameters.AddWithValue("@Party_Name_1_EX", strExporterName)
                            .Parameters.AddWithValue("@Type_EX", "EX")
                        End If

                        ' Process entry only if strInCarrierAgent is filled.
                        If Len(Trim(strInCarrierAgent)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_PARTY", " WITH(NOLOCK)", "Party_Name_1", "Type", "CG")
                            ' Inbound carrier agent: the suffix and the bound party type are both
                            ' CG.
                            .Parameters.AddWithValue("@Party_Name_1_CG", strInCarrierAgent)
                            .Parameters.AddWithValue("@Type_CG", "CG")
                        End If

                        ' Process entry only if strOutCarrierAgent is filled.
                        If Len(Trim(strOutCarrierAgent)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_PARTY", " WITH(NOLOCK)", "Party_Name_1", "Type", "CA")
                            ' Outbound carrier agent: the suffix and the bound party type are both
                            ' CA.
                            .Parameters.AddWithValue("@Party_Name_1_CA", strOutCarrierAgent)
                            .Parameters.AddWithValue("@Type_CA", "CA")
                        End If

                        ' Process entry only if strInFlightNumber is filled.
                        If Len(Trim(strInFlightNumber)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_TRANSPORT", " WITH(NOLOCK)", "Transport_ID", "Direction", "FIN")
                            ' Transport filters use three-letter suffixes, while Direction is
                            ' bound as two letters. FIN binds IN and VIN also binds IN, yet the
                            ' names @Direction_FIN and @Direction_VIN stay distinct, so an inbound
                            ' flight and an inbound vessel can be searched together.
                            .Parameters.AddWithValue("@Transport_ID_FIN", strInFlightNumber)
                            .Parameters.AddWithValue("@Direction_FIN", "IN")
                        End If

                        ' Process entry only if strOutFlightNumber is filled.
                        If Len(Trim(strOutFlightNumber)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_TRANSPORT", " WITH(NOLOCK)", "Transport_ID", "Direction", "FOU")
                            ' Outbound flight number, matched against Transport_ID: suffix FOU,
                            ' Direction OU.
                            .Parameters.AddWithValue("@Transport_ID_FOU", strOutFlightNumber)
                            .Parameters.AddWithValue("@Direction_FOU", "OU")
                        End If

                        ' Process entry only if strInVesselName is filled.
                        If Len(Trim(strInVesselName)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_TRANSPORT", " WITH(NOLOCK)", "Vessel_Name", "Direction", "VIN")
                            .Parameters.AddWithValue("@Vessel_Name_VIN", strInVesselName)
                            ' Vessel filters test the Vessel_Name together with the Direction
                            ' code, so an inbound vessel name does not match an outbound
                            ' transport row.
                            .Parameters.AddWithValue("@Direction_VIN", "IN")
                        End If

                        ' Process entry only if strOutVesselName is filled.
                        If Len(Trim(strOutVesselName)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_TRANSPORT", " WITH(NOLOCK)", "Vessel_Name", "Direction", "VOU")
                            ' Outbound vessel name: suffix VOU, Direction OU, mirroring the
                            ' inbound vessel filter above.
                            .Parameters.AddWithValue("@Vessel_Name_VOU", strOutVesselName)
                            .Parameters.AddWithValue("@Direction_VOU", "OU")
                        End If

                        ' Process entry only if dtePermitApprovalDate is filled.
                        If dtePermitApprovalDateTo <> (CalnoRixConstant.MinDate) And dtePermitApprovalDateFrom <> (CalnoRixConstant.MinDate) Then
                            ' From is moved to the start of its day and To to 23:59:59 of its
                            ' day, making both ends inclusive by calendar day. Passing
                            ' CalnoRixConstant.MinDate for either date skips the whole
                            ' condition, not just that end.
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                            ' Append search to command text.
                            .CommandText = .CommandText & " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            ' Bound after the widening, so the parameters carry 00:00:00 and
                            ' 23:59:59 rather than the caller's times.
                            .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)

                        End If

                        ' End command text property.
                        .CommandText = .CommandText & ")"

                    End With

                    ' Fill Connection
                    sqlAdapter.Fill(mydataset)
                    sqlcomm = Nothing
                    ' Close Connection
                    'Close database connection.
                    conn.Close()

                Catch sqlExc As SqlException

                    ' Same translation path as the other SQL Server catch blocks; the search then
                    ' returns an empty DataSet.
                    mstrErrorMessage = ""

                    ' Collect all general validation rule error messages.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExc.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment Update - Database SQL General Error.  Error has been logged.", "Load In Non-Payment")
                    Else
                        MessageBox.Show("In Payment Update - " & mstrErrorMessage, "Load In Payment Update")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlExc)
                    ' After logging, the exception is not rethrown.
                    ErrorDatabase.LogException(sqlExc)

                Catch exc As Exception

                    Throw exc

                Finally
                    conn.Close()
                End Try


            ' SQLite variant of the broader search. Filters and suffixes match the SQL Server
            ' branch.
            Case "SQLite"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SQLiteConnection(connstring)
                Dim sqlcomm As New SQLiteCommand
                Dim sqlAdapter As New SQLiteDataAdapter(sqlcomm)
                Dim strDateFrom As String
                Dim strDateTo As String

                strDateTo = CalnoRix.Utilities.CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strDateFrom = CalnoRix.Utilities.CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    'Open database connection.
                    conn.Open()

                    ' Define Command Object Properties
                    With sqlcomm
                        ' Same six-table join as the SQL Server text, without NOLOCK hints.
                        .Connection = conn
                        .CommandTimeout = 120
                        ' Set command text for processing.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, " & _
                                        "a.Message_Type FROM TTEC_TED_TRADENET_MESSAGE a " & _
                                         "JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b ON " & _
                                         "(a.Job_Number = b.Job_Number AND " & _
                                         "a.CR_Number = b.CR_Number AND " & _
                                         "a.User_ID = b.User_ID) " & _
                                         "JOIN TTEC_TED_PARTY c ON " & _
                                         "(a.Job_Number = c.Job_Number AND " & _
                                         "a.CR_Number = c.CR_Number AND " & _
                                         "a.User_ID = c.User_ID) " & _
                                         "JOIN TTEC_TED_PERMIT d ON " & _
                                         "(a.Job_Number = d.Job_Number AND " & _
                                         "a.CR_Number = d.CR_Number AND " & _
                                         "a.User_ID = d.User_ID) " & _
                                         "JOIN TTEC_TED_TRANSPORT e ON " & _
                                         "(a.Job_Number = e.Job_Number AND " & _
                                         "a.CR_Number = e.CR_Number AND " & _
                                         "a.User_ID = e.User_ID) " & _
                                         "JOIN TTEC_TED_HEADER f ON " & _
                                         "(a.Job_Number = f.Job_Number AND " & _
                                         "a.CR_Number = f.CR_Number AND " & _
                                         "a.User_ID = f.User_ID) " & _
                                         "WHERE ("

                        .CommandText = .CommandText & "a.CR_Number = @CR_Number"
                        .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))

                        ' Process entry only if strUserID is filled.
                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText = .CommandText & " AND a.User_ID = @User_ID"
                            .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                        End If

                        ' 20091204 add Job_Number condition
                        ' Process entry only if strJobNumber is filled.
                        If Len(Trim(strJobNumber)) > 0 Then
                            .CommandText = .CommandText & " AND a.Job_Number = @Job_Number"
                            ' Job number filter, as in the SQL Server branch; a blank value leaves
                            ' it out.
                            .Parameters.Add(New SQLiteParameter("@Job_Number", strJobNumber))
                        End If


                        ' Process entry only if strMessageType is filled.
                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText = .CommandText & " AND a.Message_Type = @Message_Type"
                            .Parameters.Add(New SQLiteParameter("@Message_Type", strMessageType))
                        End If

                        ' Process entry only if strDeclarationType is filled.
                        If Len(Trim(strDeclarationType)) > 0 Then
                            .CommandText = .CommandText & " AND f.Declaration_Type = @Declaration_Type"
                            ' Declaration type again comes from header row f.
                            .Parameters.Add(New SQLiteParameter("@Declaration_Type", strDeclarationType))
                        End If

                        ' Process entry only if strImporterName is filled.
                        If Len(Trim(strImporterName)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_PARTY", "", "Party_Name_1", "Type", "IM")
                            ' An empty hint string goes to ExistsFilter because SQLite has no
                            ' table lock hints. The parameter names follow the same
                            ' column-plus-suffix pattern as in the SQL Server branch.
                            .Parameters.Add(New SQLiteParameter("@Party_Name_1_IM", strImporterName))
                            .Parameters.Add(New SQLiteParameter("@Type_IM", "IM"))
                        End If

                        ' Process entry only if strExporterName is filled.
                        If Len(Trim(strExporterName)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_PARTY", "", "Party_Name_1", "Type", "EX")
                            .Parameters.Add(New SQLiteParameter("@Party_Name_1_EX", strExporterName))
                            .Parameters.Add(New SQLiteParameter("@Type_EX", "EX"))
                        End If

                        ' Process entry only if strInCarrierAgent is filled.
                        If Len(Trim(strInCarrierAgent)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_PARTY", "", "Party_Name_1", "Type", "CG")
                            .Parameters.Add(New SQLiteParameter("@Party_Name_1_CG", strInCarrierAgent))
                            .Parameters.Add(New SQLiteParameter("@Type_CG", "CG"))
                        End If

                        ' Process entry only if strOutCarrierAgent is filled.
                        If Len(Trim(strOutCarrierAgent)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_PARTY", "", "Party_Name_1", "Type", "CA")
                            .Parameters.Add(New SQLiteParameter("@Party_Name_1_CA", strOutCarrierAgent))
                            .Parameters.Add(New SQLiteParameter("@Type_CA", "CA"))
                        End If

                        ' Process entry only if strInFlightNumber is filled.
                        If Len(Trim(strInFlightNumber)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_TRANSPORT", "", "Transport_ID", "Direction", "FIN")
                            ' Flight and vessel filters reuse the FIN, FOU, VIN and VOU suffixes,
                            ' binding IN or OU as the Direction.
                            .Parameters.Add(New SQLiteParameter("@Transport_ID_FIN", strInFlightNumber))
                            .Parameters.Add(New SQLiteParameter("@Direction_FIN", "IN"))
                        End If

                        ' Process entry only if strOutFlightNumber is filled.
                        If Len(Trim(strOutFlightNumber)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_TRANSPORT", "", "Transport_ID", "Direction", "FOU")
                            .Parameters.Add(New SQLiteParameter("@Transport_ID_FOU", strOutFlightNumber))
                            .Parameters.Add(New SQLiteParameter("@Direction_FOU", "OU"))
                        End If

                        ' Process entry only if strInVesselName is filled.
                        If Len(Trim(strInVesselName)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_TRANSPORT", "", "Vessel_Name", "Direction", "VIN")
                            .Parameters.Add(New SQLiteParameter("@Vessel_Name_VIN", strInVesselName))
                            .Parameters.Add(New SQLiteParameter("@Direction_VIN", "IN"))
                        End If

                        ' Process entry only if strOutVesselName is filled.
                        If Len(Trim(strOutVesselName)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_TRANSPORT", "", "Vessel_Name", "Direction", "VOU")
                            .Parameters.Add(New SQLiteParameter("@Vessel_Name_VOU", strOutVesselName))
                            .Parameters.Add(New SQLiteParameter("@Direction_VOU", "OU"))
                        End If

                        ' Process entry only if dtePermitApprovalDate is filled.
                        If dtePermitApprovalDateTo <> (CalnoRixConstant.MinDate) And dtePermitApprovalDateFrom <> (CalnoRixConstant.MinDate) Then
                            ' These assignments overwrite the ByVal parameters, so only this
                            ' method's copies change; the caller's Date values stay as passed.
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                            ' Append search to command text.
                            .CommandText = .CommandText & " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            .Parameters.Add(New SQLiteParameter("@Permit_Approval_Date_From", dtePermitApprovalDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Permit_Approval_Date_To", dtePermitApprovalDateTo))
                        End If

                        ' End command text property.
                        .CommandText = .CommandText & ")"

                    End With

                    ' Runs the assembled SELECT DISTINCT. The result has the same four columns
                    ' whichever filters were used.
                    sqlAdapter.Fill(mydataset)
                    sqlcomm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch SQLiteExc As SQLiteException

                    ' SQLite failure: the message is shown, logged and dropped.
                    MessageBox.Show("In Payment Update - " & SQLiteExc.Message, "Load In Payment Update")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)

                    ErrorDatabase.LogException(SQLiteExc)

                Catch exc As Exception

                    Throw exc

                Finally
                    conn.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' Return the DataSet
        Return mydataset
    End Function

    ''' <summary>
    ''' Searches messages joined to update rows b and permit rows c on the three shared keys,
    ''' returning distinct Job_Number, CR_Number, User_ID and Message_Type rows. CR number always
    ''' applies. User, job number, message type, a job number reference compared with the update's
    ''' Task_ID, and a permit approval date range are optional. From comes before To here. MySQL
    ''' runs no query.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, _
                              ByVal strJobNumber As String, _
                              ByVal strUserID As String, _
                              ByVal strMessageType As String, _
                              ByVal strPermitNumber As String, _
                              ByVal strJobNumberReference As String, _
                              ByVal dtePermitApprovalDateFrom As Date, _
                              ByVal dtePermitApprovalDateTo As Date) As DataSet _
              Implements IInPaymentUpdatePermit.LoadProxy
        ' Create Instance of Connection and Command Object
        Dim databaseType As String
        databaseType = CalnoRixRegReader.getDatabaseType()
        Dim mydataset As New DataSet
        Select Case databaseType
            Case "MySQL"
                ' My SQL
                ' We do not have MySQL database client utility for this object.

            Case "SQLEXPRESS"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SqlConnection(connstring)
                Dim sqlcomm As New SqlCommand
                Dim sqlAdapter As New SqlDataAdapter(sqlcomm)
                Dim strDateFrom As String
                Dim strDateTo As String

                strDateTo = CalnoRix.Utilities.CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strDateFrom = CalnoRix.Utilities.CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)
                Try
                    'Open database connection.
                    conn.Open()

                    ' Define Command Object Properties
                    With sqlcomm
                        .Connection = conn
                        ' Only two tables are joined here: TTEC_TED_UPDATE as b and
                        ' TTEC_TED_PERMIT as c. The aliases therefore differ from the other
                        ' searches, and the date condition below refers to c.
                        .CommandTimeout = 120
                        ' Set command text for processing.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, " & _
                                        "a.Message_Type FROM TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) " & _
                                         "JOIN TTEC_TED_UPDATE b WITH(NOLOCK) ON " & _
                                         "(a.Job_Number = b.Job_Number AND " & _
                                         "a.CR_Number = b.CR_Number AND " & _
                                         "a.User_ID = b.User_ID) " & _
                                         "JOIN TTEC_TED_PERMIT c WITH(NOLOCK) ON " & _
                                         "(a.Job_Number = c.Job_Number AND " & _
                                         "a.CR_Number = c.CR_Number AND " & _
                                         "a.User_ID = c.User_ID) " & _
                                         "WHERE ("

                        .CommandText = .CommandText & "a.CR_Number = @CR_Number"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)

                        ' Process entry only if strUserID is filled.
                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText = .CommandText & " AND a.User_ID = @User_ID"
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If

                        ' 20091204 add Job Number condition
                        ' Process entry only if strJobNumber is filled.
                        If Len(Trim(strJobNumber)) > 0 Then
                            .CommandText = .CommandText & " AND a.Job_Number = @Job_Number"
                            ' Job number filter; a blank value keeps every job under the CR
                            ' number.
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        End If

                        ' Process entry only if strMessageType is filled.
                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText = .CommandText & " AND a.Message_Type = @Message_Type"
                            .Parameters.AddWithValue("@Message_Type", strMessageType)
                        End If

                        ' Process entry only if strJobNumberReference is filled.
                        If Len(Trim(strJobNumberReference)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & " AND b.Task_ID = @Task_ID"
                            ' Mid(..., 3) drops the first two characters before binding, so a
                            ' reference AB12345 is compared with Task_ID 12345. A reference of one
                            ' or two characters leaves an empty string, which matches only Task_ID
                            ' values holding that empty string.
                            .Parameters.AddWithValue("@Task_ID", Mid(strJobNumberReference, 3))
                        End If

                        ' Process entry only if dtePermitApprovalDate is filled.
                        If dtePermitApprovalDateTo <> (CalnoRixConstant.MinDate) And dtePermitApprovalDateFrom <> (CalnoRixConstant.MinDate) Then
                            ' Both bounds are widened to whole days. A From of 14:30 becomes
                            ' 00:00:00 of its day and a To of 09:15 becomes 23:59:59 of its
                            ' day, so a same-day pair covers the entire day. The test above
                            ' adds the range only when both dates differ from
                            ' CalnoRixConstant.MinDate; one date alone leaves permit dates
                            ' unfiltered.
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                            ' Append search to command text.
                            .CommandText = .CommandText & " AND c.Permit_Approval_Date >= @Permit_Approval_Date_From AND c.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            ' The range is tested on permit row c; the other searches test alias
                            ' d.
                            .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                        End If

                        ' End command text property.
                        .CommandText = .CommandText & ")"

                    End With

                    ' Fill Connection
                    sqlAdapter.Fill(mydataset)
                    sqlcomm = Nothing
                    ' Close Connection
                    'Close database connection.
                    conn.Close()

                Catch sqlExc As SqlException

                    ' SQL Server failure: translated, shown, logged and dropped.
                    mstrErrorMessage = ""

                    ' Collect all general validation rule error messages.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExc.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In-Payment Update - Database SQL General Error.  Error has been logged.", "Load In-Payment Update")
                    Else
                        MessageBox.Show("In-Payment Update - " & mstrErrorMessage, "Load In-Payment Update")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlExc)
                    ErrorDatabase.LogException(sqlExc)

                Catch exc As Exception

                    Throw exc

                Finally
                    conn.Close()
                End Try

            ' SQLite variant of the update search.
            Case "SQLite"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SQLiteConnection(connstring)
                Dim sqlcomm As New SQLiteCommand
                Dim sqlAdapter As New SQLiteDataAdapter(sqlcomm)
                Dim strDateFrom As String
                Dim strDateTo As String

                strDateTo = CalnoRix.Utilities.CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strDateFrom = CalnoRix.Utilities.CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    'Open database connection.
                    conn.Open()

                    ' Define Command Object Properties
                    With sqlcomm
                        .Connection = conn
                        ' Same update and permit joins as the SQL Server text, without hints.
                        .CommandTimeout = 120
                        ' Set command text for processing.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, " & _
                                        "a.Message_Type FROM TTEC_TED_TRADENET_MESSAGE a " & _
                                         "JOIN TTEC_TED_UPDATE b ON " & _
                                         "(a.Job_Number = b.Job_Number AND " & _
                                         "a.CR_Number = b.CR_Number AND " & _
                                         "a.User_ID = b.User_ID) " & _
                                         "JOIN TTEC_TED_PERMIT c ON " & _
                                         "(a.Job_Number = c.Job_Number AND " & _
                                         "a.CR_Number = c.CR_Number AND " & _
                                         "a.User_ID = c.User_ID) " & _
                                         "WHERE ("

                        .CommandText = .CommandText & "a.CR_Number = @CR_Number"
                        .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))

                        ' Process entry only if strUserID is filled.
                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText = .CommandText & " AND a.User_ID = @User_ID"
                            .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                        End If

                        ' 20091204 add Job Number condition
                        ' Process entry only if strJobNumber is filled.
                        If Len(Trim(strJobNumber)) > 0 Then
                            .CommandText = .CommandText & " AND a.Job_Number = @Job_Number"
                            .Parameters.Add(New SQLiteParameter("@Job_Number", strJobNumber))
                        End If

                        ' Process entry only if strMessageType is filled.
                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText = .CommandText & " AND a.Message_Type = @Message_Type"
                            .Parameters.Add(New SQLiteParameter("@Message_Type", strMessageType))
                        End If

                        ' Process entry only if strJobNumberReference is filled.
                        If Len(Trim(strJobNumberReference)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & " AND b.Task_ID = @Task_ID"
                            ' Same two-character strip as the SQL Server branch before matching
                            ' Task_ID.
                            .Parameters.Add(New SQLiteParameter("@Task_ID", Mid(strJobNumberReference, 3)))
                        End If

                        ' Process entry only if dtePermitApprovalDate is filled.
                        If dtePermitApprovalDateTo <> (CalnoRixConstant.MinDate) And dtePermitApprovalDateFrom <> (CalnoRixConstant.MinDate) Then
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                            ' Append search to command text.
                            .CommandText = .CommandText & " AND c.Permit_Approval_Date >= @Permit_Approval_Date_From AND c.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            .Parameters.Add(New SQLiteParameter("@Permit_Approval_Date_From", dtePermitApprovalDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Permit_Approval_Date_To", dtePermitApprovalDateTo))
                        End If

                        ' End command text property.
                        .CommandText = .CommandText & ")"

                    End With

                    ' Runs the finished query. DISTINCT gives at most one row per message key.
                    sqlAdapter.Fill(mydataset)
                    sqlcomm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch SQLiteExc As SQLiteException

                    ' The raw SQLite message is shown, then logged and dropped.
                    MessageBox.Show("In-Payment Update - " & SQLiteExc.Message, "Load In-Payment Update")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)

                    ErrorDatabase.LogException(SQLiteExc)

                Catch exc As Exception

                    Throw exc

                Finally
                    conn.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' Return the DataSet
        Return mydataset
    End Function

    ''' <summary>
    ''' Permit-oriented search over message, condition, party, permit, transport and header rows,
    ''' with an invoice join added only when a supplier or manufacturer name is given. CR number
    ''' always applies. Job number, permit number, importer, exporter, supplier, inbound and
    ''' outbound flights and vessels, and a permit approval date range are each optional. Party and
    ''' transport filters use ExistsFilter fragments with suffixed parameters, as in the broader
    ''' search. From comes before To.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, _
                      ByVal strJobNumber As String, _
                      ByVal strUserID As String, _
                      ByVal strPermitNumber As String, _
                      ByVal strImporterName As String, _
                      ByVal strExporterName As String, _
                      ByVal strSupplierManufacturerName As String, _
                      ByVal strInFlightNumber As String, _
                      ByVal strOutFlightNumber As String, _
                      ByVal strInVesselName As String, _
                      ByVal strOutVesselName As String, _
                      ByVal dtePermitApprovalDateFrom As Date, _
                      ByVal dtePermitApprovalDateTo As Date) As DataSet _
              Implements IInPaymentUpdatePermit.LoadProxy
        ' Create Instance of Connection and Command Object
        Dim databaseType As String
        databaseType = CalnoRixRegReader.getDatabaseType()
        Dim mydataset As New DataSet
        Select Case databaseType
            Case "MySQL"
                ' My SQL
                ' We do not have MySQL database client utility for this object.

            Case "SQLEXPRESS"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SqlConnection(connstring)
                Dim sqlcomm As New SqlCommand
                Dim sqlAdapter As New SqlDataAdapter(sqlcomm)
                Dim strDateFrom As String
                Dim strDateTo As String

                strDateTo = CalnoRix.Utilities.CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strDateFrom = CalnoRix.Utilities.CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)
                Try
                    'Open database connection.
                    conn.Open()

                    ' Define Command Object Properties
                    With sqlcomm
                        .Connection = conn
                        ' The invoice table g is joined only when it is filtered. Its condition
                        ' below refers to alias g, and an inner join on g would also drop every
                        ' message without an invoice row, even when no supplier is being sought.
                        .CommandTimeout = 120

                        ' Add a table if importer-supplier-manufacturer is not blank.
                        If Len(Trim(strSupplierManufacturerName)) > 0 Then
                            ' Set command text for processing.
                            .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, " & _
                                            "a.Message_Type FROM TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) " & _
                                             "JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b WITH(NOLOCK) ON " & _
                                             "(a.Job_Number = b.Job_Number AND " & _
                                             "a.CR_Number = b.CR_Number AND " & _
                                             "a.User_ID = b.User_ID) " & _
                                             "JOIN TTEC_TED_PARTY c WITH(NOLOCK) ON " & _
                                             "(a.Job_Number = c.Job_Number AND " & _
                                             "a.CR_Number = c.CR_Number AND " & _
                                             "a.User_ID = c.User_ID) " & _
                                             "JOIN TTEC_TED_PERMIT d WITH(NOLOCK) ON " & _
                                             "(a.Job_Number = d.Job_Number AND " & _
                                             "a.CR_Number = d.CR_Number AND " & _
                                             "a.User_ID = d.User_ID) " & _
                                             "JOIN TTEC_TED_TRANSPORT e WITH(NOLOCK) ON " & _
                                             "(a.Job_Number = e.Job_Number AND " & _
                                             "a.CR_Number = e.CR_Number AND " & _
                                             "a.User_ID = e.User_ID) " & _
                                             "JOIN TTEC_TED_HEADER f WITH(NOLOCK) ON " & _
                                             "(a.Job_Number = f.Job_Number AND " & _
                                             "a.CR_Number = f.CR_Number AND " & _
                                             "a.User_ID = f.User_ID) " & _
                                             "JOIN TTEC_TED_INVOICE g WITH(NOLOCK) ON " & _
                                             "(a.Job_Number = g.Job_Number AND " & _
                                             "a.CR_Number = g.CR_Number AND " & _
                                             "a.User_ID = g.User_ID) " & _
                                             "WHERE ("
                        Else

                            ' Set command text for processing.
                            .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, " & _
                                            "a.Message_Type FROM TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) " & _
                                             "JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b WITH(NOLOCK) ON " & _
                                             "(a.Job_Number = b.Job_Number AND " & _
                                             "a.CR_Number = b.CR_Number AND " & _
                                             "a.User_ID = b.User_ID) " & _
                                             "JOIN TTEC_TED_PARTY c WITH(NOLOCK) ON " & _
                                             "(a.Job_Number = c.Job_Number AND " & _
                                             "a.CR_Number = c.CR_Number AND " & _
                                             "a.User_ID = c.User_ID) " & _
                                             "JOIN TTEC_TED_PERMIT d WITH(NOLOCK) ON " & _
                                             "(a.Job_Number = d.Job_Number AND " & _
                                             "a.CR_Number = d.CR_Number AND " & _
                                             "a.User_ID = d.User_ID) " & _
                                             "JOIN TTEC_TED_TRANSPORT e WITH(NOLOCK) ON " & _
                                             "(a.Job_Number = e.Job_Number AND " & _
                                             "a.CR_Number = e.CR_Number AND " & _
                                             "a.User_ID = e.User_ID) " & _
                                             "JOIN TTEC_TED_HEADER f WITH(NOLOCK) ON " & _
                                             "(a.Job_Number = f.Job_Number AND " & _
                                             "a.CR_Number = f.CR_Number AND " & _
                                             "a.User_ID = f.User_ID) " & _
                                             "WHERE ("
                        End If

                        ' Both base texts end in WHERE (, so the appending below works unchanged
                        ' whichever text was chosen.
                        .CommandText = .CommandText & "a.CR_Number = @CR_Number"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)

                        ' Process entry only if strUserID is filled.
                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText = .CommandText & " AND a.User_ID = @User_ID"
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If

                        ' Process entry only if strJobNumber is filled.
                        If Len(Trim(strJobNumber)) > 0 Then
                            .CommandText = .CommandText & " AND a.Job_Number = @Job_Number"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        End If

                        ' Process entry only if strPermitNumber is filled.
                        If Len(Trim(strPermitNumber)) > 0 Then
                            ' Exact match on the permit row d.
                            .CommandText = .CommandText & " AND d.Permit_Number = @Permit_Number"
                            .Parameters.AddWithValue("@Permit_Number", strPermitNumber)
                        End If

                        ' Process entry only if strImporterName is filled.
                        If Len(Trim(strImporterName)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_PARTY", " WITH(NOLOCK)", "Party_Name_1", "Type", "IM")
                            .Parameters.AddWithValue("@Party_Name_1_IM", strImporterName)
                            .Parameters.AddWithValue("@Type_IM", "IM")
                        End If

                        ' Process entry only if strExporterName is filled.
                        If Len(Trim(strExporterName)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_PARTY", " WITH(NOLOCK)", "Party_Name_1", "Type", "EX")
                            .Parameters.AddWithValue("@Party_Name_1_EX", strExporterName)
                            .Parameters.AddWithValue("@Type_EX", "EX")
                        End If

                        ' Process entry only if strSupplierManufacturerName is filled.
                        If Len(Trim(strSupplierManufacturerName)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & " AND g.Supplier_Manufacturer_Name_1 = @Supplier_Manufacturer_Name_1"
                            ' Refers to alias g, which is present only because the same test chose
                            ' the longer base text above. Both tests must stay identical, or the
                            ' text names an alias that is not joined.
                            .Parameters.AddWithValue("@Supplier_Manufacturer_Name_1", strSupplierManufacturerName)
                        End If

                        ' Process entry only if strInFlightNumber is filled.
                        If Len(Trim(strInFlightNumber)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_TRANSPORT", " WITH(NOLOCK)", "Transport_ID", "Direction", "FIN")
                            ' Inbound flight: suffix FIN, Direction bound as IN.
                            .Parameters.AddWithValue("@Transport_ID_FIN", strInFlightNumber)
                            .Parameters.AddWithValue("@Direction_FIN", "IN")
                        End If

                        ' Process entry only if strOutFlightNumber is filled.
                        If Len(Trim(strOutFlightNumber)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_TRANSPORT", " WITH(NOLOCK)", "Transport_ID", "Direction", "FOU")
                            .Parameters.AddWithValue("@Transport_ID_FOU", strOutFlightNumber)
                            .Parameters.AddWithValue("@Direction_FOU", "OU")
                        End If

                        ' Process entry only if strInVesselName is filled.
                        If Len(Trim(strInVesselName)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_TRANSPORT", " WITH(NOLOCK)", "Vessel_Name", "Direction", "VIN")
                            .Parameters.AddWithValue("@Vessel_Name_VIN", strInVesselName)
                            .Parameters.AddWithValue("@Direction_VIN", "IN")
                        End If

                        ' Process entry only if strOutVesselName is filled.
                        If Len(Trim(strOutVesselName)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_TRANSPORT", " WITH(NOLOCK)", "Vessel_Name", "Direction", "VOU")
                            .Parameters.AddWithValue("@Vessel_Name_VOU", strOutVesselName)
                            .Parameters.AddWithValue("@Direction_VOU", "OU")
                        End If

                        ' Process entry only if dtePermitApprovalDate is filled.
                        If dtePermitApprovalDateTo <> (CalnoRixConstant.MinDate) And dtePermitApprovalDateFrom <> (CalnoRixConstant.MinDate) Then
                            ' From and To are widened to cover whole days: 00:00:00 on the
                            ' From day and 23:59:59 on the To day. The condition is added only
                            ' when both dates differ from CalnoRixConstant.MinDate.
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                            ' Append search to command text.
                            .CommandText = .CommandText & " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            ' Parameters are bound after the widening to whole days.
                            .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                        End If

                        ' End command text property.
                        .CommandText = .CommandText & ")"

                    End With

                    ' Fill Connection
                    sqlAdapter.Fill(mydataset)
                    sqlcomm = Nothing
                    ' Close Connection
                    'Close database connection.
                    conn.Close()

                Catch sqlExc As SqlException

                    ' SQL Server error path: translated text or the general message, then a log
                    ' entry, with no rethrow.
                    mstrErrorMessage = ""

                    ' Collect all general validation rule error messages.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExc.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment Update - Database SQL General Error.  Error has been logged.", "Load In Non-Payment")
                    Else
                        MessageBox.Show("In Payment Update - " & mstrErrorMessage, "Load In Payment Update")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlExc)
                    ErrorDatabase.LogException(sqlExc)

                Catch exc As Exception

                    Throw exc

                Finally
                    conn.Close()
                End Try


            ' SQLite variant, with the same invoice-join choice and filters.
            Case "SQLite"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SQLiteConnection(connstring)
                Dim sqlcomm As New SQLiteCommand
                Dim sqlAdapter As New SQLiteDataAdapter(sqlcomm)
                Dim strDateFrom As String
                Dim strDateTo As String

                strDateTo = CalnoRix.Utilities.CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strDateFrom = CalnoRix.Utilities.CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    'Open database connection.
                    conn.Open()

                    ' Define Command Object Properties
                    With sqlcomm
                        .Connection = conn
                        ' The same supplier test picks the base text here, so alias g exists
                        ' exactly when its condition is appended.
                        .CommandTimeout = 120

                        ' Add a table if importer-supplier-manufacturer is not blank.
                        If Len(Trim(strSupplierManufacturerName)) > 0 Then
                            ' Set command text for processing.
                            .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, " & _
                                            "a.Message_Type FROM TTEC_TED_TRADENET_MESSAGE a " & _
                                             "JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b ON " & _
                                             "(a.Job_Number = b.Job_Number AND " & _
                                             "a.CR_Number = b.CR_Number AND " & _
                                             "a.User_ID = b.User_ID) " & _
                                             "JOIN TTEC_TED_PARTY c ON " & _
                                             "(a.Job_Number = c.Job_Number AND " & _
                                             "a.CR_Number = c.CR_Number AND " & _
                                             "a.User_ID = c.User_ID) " & _
                                             "JOIN TTEC_TED_PERMIT d ON " & _
                                             "(a.Job_Number = d.Job_Number AND " & _
                                             "a.CR_Number = d.CR_Number AND " & _
                                             "a.User_ID = d.User_ID) " & _
                                             "JOIN TTEC_TED_TRANSPORT e ON " & _
                                             "(a.Job_Number = e.Job_Number AND " & _
                                             "a.CR_Number = e.CR_Number AND " & _
                                             "a.User_ID = e.User_ID) " & _
                                             "JOIN TTEC_TED_HEADER f ON " & _
                                             "(a.Job_Number = f.Job_Number AND " & _
                                             "a.CR_Number = f.CR_Number AND " & _
                                             "a.User_ID = f.User_ID) " & _
                                             "JOIN TTEC_TED_INVOICE g ON " & _
                                             "(a.Job_Number = g.Job_Number AND " & _
                                             "a.CR_Number = g.CR_Number AND " & _
                                             "a.User_ID = g.User_ID) " & _
                                             "WHERE ("
                        Else
                            ' Set command text for processing.
                            .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, " & _
                                            "a.Message_Type FROM TTEC_TED_TRADENET_MESSAGE a " & _
                                             "JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b ON " & _
                                             "(a.Job_Number = b.Job_Number AND " & _
                                             "a.CR_Number = b.CR_Number AND " & _
                                             "a.User_ID = b.User_ID) " & _
                                             "JOIN TTEC_TED_PARTY c ON " & _
                                             "(a.Job_Number = c.Job_Number AND " & _
                                             "a.CR_Number = c.CR_Number AND " & _
                                             "a.User_ID = c.User_ID) " & _
                                             "JOIN TTEC_TED_PERMIT d ON " & _
                                             "(a.Job_Number = d.Job_Number AND " & _
                                             "a.CR_Number = d.CR_Number AND " & _
                                             "a.User_ID = d.User_ID) " & _
                                             "JOIN TTEC_TED_TRANSPORT e ON " & _
                                             "(a.Job_Number = e.Job_Number AND " & _
                                             "a.CR_Number = e.CR_Number AND " & _
                                             "a.User_ID = e.User_ID) " & _
                                             "JOIN TTEC_TED_HEADER f ON " & _
                                             "(a.Job_Number = f.Job_Number AND " & _
                                             "a.CR_Number = f.CR_Number AND " & _
                                             "a.User_ID = f.User_ID) " & _
                                             "WHERE ("
                        End If

                        .CommandText = .CommandText & "a.CR_Number = @CR_Number"
                        .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))

                        ' Process entry only if strUserID is filled.
                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText = .CommandText & " AND a.User_ID = @User_ID"
                            .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                        End If

                        ' Process entry only if strJobNumber is filled.
                        If Len(Trim(strJobNumber)) > 0 Then
                            .CommandText = .CommandText & " AND a.Job_Number = @Job_Number"
                            .Parameters.Add(New SQLiteParameter("@Job_Number", strJobNumber))
                        End If

                        ' Process entry only if strPermitNumber is filled.
                        If Len(Trim(strPermitNumber)) > 0 Then
                            ' Permit number is matched on row d, as in the SQL Server branch.
                            .CommandText = .CommandText & " AND d.Permit_Number = @Permit_Number"
                            .Parameters.Add(New SQLiteParameter("@Permit_Number", strPermitNumber))
                        End If

                        ' Process entry only if strImporterName is filled.
                        If Len(Trim(strImporterName)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_PARTY", "", "Party_Name_1", "Type", "IM")
                            .Parameters.Add(New SQLiteParameter("@Party_Name_1_IM", strImporterName))
                            .Parameters.Add(New SQLiteParameter("@Type_IM", "IM"))
                        End If

                        ' Process entry only if strExporterName is filled.
                        If Len(Trim(strExporterName)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_PARTY", "", "Party_Name_1", "Type", "EX")
                            .Parameters.Add(New SQLiteParameter("@Party_Name_1_EX", strExporterName))
                            .Parameters.Add(New SQLiteParameter("@Type_EX", "EX"))
                        End If

                        ' Process entry only if strSupplierManufacturerName is filled.
                        If Len(Trim(strSupplierManufacturerName)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & " AND g.Supplier_Manufacturer_Name_1 = @Supplier_Manufacturer_Name_1"
                            ' Uses alias g, which was joined above only under this same condition.
                            .Parameters.Add(New SQLiteParameter("@Supplier_Manufacturer_Name_1", strSupplierManufacturerName))
                        End If

                        ' Process entry only if strInFlightNumber is filled.
                        If Len(Trim(strInFlightNumber)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_TRANSPORT", "", "Transport_ID", "Direction", "FIN")
                            .Parameters.Add(New SQLiteParameter("@Transport_ID_FIN", strInFlightNumber))
                            .Parameters.Add(New SQLiteParameter("@Direction_FIN", "IN"))
                        End If

                        ' Process entry only if strOutFlightNumber is filled.
                        If Len(Trim(strOutFlightNumber)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_TRANSPORT", "", "Transport_ID", "Direction", "FOU")
                            .Parameters.Add(New SQLiteParameter("@Transport_ID_FOU", strOutFlightNumber))
                            .Parameters.Add(New SQLiteParameter("@Direction_FOU", "OU"))
                        End If

                        ' Process entry only if strInVesselName is filled.
                        If Len(Trim(strInVesselName)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_TRANSPORT", "", "Vessel_Name", "Direction", "VIN")
                            .Parameters.Add(New SQLiteParameter("@Vessel_Name_VIN", strInVesselName))
                            .Parameters.Add(New SQLiteParameter("@Direction_VIN", "IN"))
                        End If

                        ' Process entry only if strOutVesselName is filled.
                        If Len(Trim(strOutVesselName)) > 0 Then
                            ' Append search to command text.
                            .CommandText = .CommandText & ExistsFilter("TTEC_TED_TRANSPORT", "", "Vessel_Name", "Direction", "VOU")
                            .Parameters.Add(New SQLiteParameter("@Vessel_Name_VOU", strOutVesselName))
                            .Parameters.Add(New SQLiteParameter("@Direction_VOU", "OU"))
                        End If

                        ' Process entry only if dtePermitApprovalDate is filled.
                        If dtePermitApprovalDateTo <> (CalnoRixConstant.MinDate) And dtePermitApprovalDateFrom <> (CalnoRixConstant.MinDate) Then
                            ' Whole-day range as above. A To date alone or a From date alone
                            ' does not filter anything, because the test requires both to
                            ' differ from CalnoRixConstant.MinDate.
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                            ' Append search to command text.
                            .CommandText = .CommandText & " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            ' Bound after widening, like the SQL Server branch.
                            .Parameters.Add(New SQLiteParameter("@Permit_Approval_Date_From", dtePermitApprovalDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Permit_Approval_Date_To", dtePermitApprovalDateTo))
                        End If

                        ' End command text property.
                        .CommandText = .CommandText & ")"

                    End With

                    ' Returns distinct message keys. The result is empty when any inner-joined
                    ' table has no matching row.
                    sqlAdapter.Fill(mydataset)
                    sqlcomm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch SQLiteExc As SQLiteException

                    ' The raw SQLite message is shown and logged, with no rethrow.
                    MessageBox.Show("In Payment Update - " & SQLiteExc.Message, "Load In Payment Update")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)

                    ErrorDatabase.LogException(SQLiteExc)

                Catch exc As Exception

                    Throw exc

                Finally
                    conn.Close()
                End Try

            Case Else
                ' Unknown type: prompt and empty DataSet.
                MessageBox.Show("Please check configuration.")
        End Select
        ' Return the DataSet
        Return mydataset
    End Function

#End Region

#Region " Delete "

    ''' <summary>
    ''' Removes the in-payment, update, refund and permit records for one job number, CR number and
    ''' user. A connection and transaction are opened for the configured type. The update, refund
    ''' and permit deletes receive that transaction; the in-payment delete is called with the keys
    ''' alone. Any exception rolls the transaction back, closes the connection and is rethrown. An
    ''' unknown database type shows a prompt and returns without deleting anything.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, _
                      ByVal strCRNumber As String, _
                      ByVal strUserID As String) Implements IInPaymentUpdatePermit.Delete

        ' Create Instance of Connection and Command Object
        Dim databaseType As String
        Dim intRowsAffected As Integer
        databaseType = CalnoRixRegReader.getDatabaseType()
        Select Case databaseType
            Case "MySQL" 'MySql
                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New MySqlConnection(connstring)
                ' Starts as Nothing so the catch blocks can tell whether BeginTransaction ran
                ' before they call Rollback.
                Dim mySqlTrans As MySqlTransaction
                mySqlTrans = Nothing
                Dim mySqlComm As New MySqlCommand

                Try

                    'Open database connection.
                    conn.Open()

                    ' Begin Transaction.
                    mySqlTrans = conn.BeginTransaction

                    ' Called first, with the three keys only and without the transaction.
                    Dim objInPayment As IInPayment = New InPaymentDC()
                    objInPayment.Delete(strJobNumber, strCRNumber, strUserID)
                    objInPayment = Nothing

                    Dim objUpdate As IUpdate = New UpdateDC()
                    ' This delete and the next two receive mySqlTrans, tying them to the
                    ' transaction begun above.
                    objUpdate.Delete(mySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As IRefund = New RefundDC()
                    objRefund.Delete(mySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As IPermit = New PermitDC()
                    ' Permit records go last. Every branch deletes in the order in-payment,
                    ' update, refund, permit.
                    objPermit.Delete(mySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Commit transaction.
                    mySqlTrans.Commit()
                    ' Cleared right after Commit. If the Close below throws, the catch then finds
                    ' Nothing and does not try to roll back a transaction that has already
                    ' committed.
                    mySqlTrans = Nothing

                    ' Close Connection
                    mySqlComm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch mySqlExc As MySqlException
                    ' Log exception.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySqlExc)
                    ' MySQL errors are logged but not shown to the user, unlike the SQL Server and
                    ' SQLite branches. Rollback, close and rethrow follow.
                    ErrorDatabase.LogException(mySqlExc)

                    ' Rollback transaction.
                    If mySqlTrans IsNot Nothing Then mySqlTrans.Rollback()
                    mySqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw mySqlExc

                Catch exc As Exception
                    ' Rollback transaction.
                    If mySqlTrans IsNot Nothing Then mySqlTrans.Rollback()
                    mySqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw exc

                End Try

            ' SQL Server branch of the same four-part delete.
            Case "SQLEXPRESS"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SqlConnection(connstring)
                ' Stays Nothing until BeginTransaction succeeds, for the rollback test in the
                ' catch blocks.
                Dim sqlTrans As SqlTransaction = Nothing
                Dim sqlComm As New SqlCommand
                Try

                    'Open database connection.
                    conn.Open()

                    ' Begin Transaction.
                    sqlTrans = conn.BeginTransaction

                    Dim objInPayment As IInPayment = New InPaymentDC()
                    objInPayment.Delete(strJobNumber, strCRNumber, strUserID)
                    objInPayment = Nothing

                    Dim objUpdate As IUpdate = New UpdateDC()
                    objUpdate.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As IRefund = New RefundDC()
                    objRefund.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As IPermit = New PermitDC()
                    objPermit.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Commit transaction.
                    sqlTrans.Commit()
                    sqlTrans = Nothing

                    ' Close Connection
                    sqlComm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch sqlExc As SqlException

                    ' Here the error is translated and shown, then logged. The transaction is then
                    ' rolled back and the exception rethrown to the caller.
                    mstrErrorMessage = ""

                    ' Collect all general validation rule error messages.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExc.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then

                        MessageBox.Show("InPaymentUpdatePermit - Database SQL General Error.  Error has been logged.", "Delete InPaymentUpdatePermit")

                    Else

                        MessageBox.Show("InPaymentUpdatePermit - " & mstrErrorMessage, "Delete InPaymentUpdatePermit")

                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlExc)
                    ' Log exception.
                    ErrorDatabase.LogException(sqlExc)

                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw sqlExc

                Catch exc As Exception
                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw exc

                End Try

            ' SQLite branch of the same delete.
            Case "SQLite"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SQLiteConnection(connstring)
                Dim sqlTrans As SQLiteTransaction = Nothing
                Dim sqlComm As New SQLiteCommand

                Try

                    'Open database connection.
                    conn.Open()

                    ' Begin Transaction.
                    sqlTrans = conn.BeginTransaction

                    Dim objInPayment As IInPayment = New InPaymentDC()
                    objInPayment.Delete(strJobNumber, strCRNumber, strUserID)
                    objInPayment = Nothing

                    Dim objUpdate As IUpdate = New UpdateDC()
                    objUpdate.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As IRefund = New RefundDC()
                    objRefund.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As IPermit = New PermitDC()
                    objPermit.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Commit transaction.
                    sqlTrans.Commit()
                    sqlTrans = Nothing

                    ' Close Connection
                    sqlComm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch SQLiteExc As SQLiteException

                    ' The modal dialog comes before the rollback, so the transaction stays open
                    ' until the user dismisses it.
                    MessageBox.Show("InPaymentUpdatePermit - " & SQLiteExc.Message, "Delete InPaymentUpdatePermit")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)

                    ' Log exception.
                    ErrorDatabase.LogException(SQLiteExc)

                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw SQLiteExc

                Catch exc As Exception
                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw exc

                End Try

            ' Unknown type: nothing is deleted and nothing is thrown, so the caller sees the same
            ' outcome as a success.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Same as the three-key Delete, except that the in-payment delete also receives
    ''' strMessageType. The update, refund and permit deletes still get only job number, CR number
    ''' and user, so the message type plays no part in them.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, _
                      ByVal strCRNumber As String, _
                      ByVal strUserID As String, _
                      ByVal strMessageType As String) Implements IInPaymentUpdatePermit.Delete

        ' Create Instance of Connection and Command Object
        Dim databaseType As String
        Dim intRowsAffected As Integer
        databaseType = CalnoRixRegReader.getDatabaseType()
        Select Case databaseType
            Case "MySQL" 'MySql
                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New MySqlConnection(connstring)
                Dim mySqlTrans As MySqlTransaction
                mySqlTrans = Nothing
                Dim mySqlComm As New MySqlCommand

                Try

                    'Open database connection.
                    conn.Open()

                    ' Begin Transaction.
                    mySqlTrans = conn.BeginTransaction

                    Dim objInPayment As IInPayment = New InPaymentDC()
                    ' The only call in this method that uses strMessageType.
                    objInPayment.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInPayment = Nothing

                    Dim objUpdate As IUpdate = New UpdateDC()
                    objUpdate.Delete(mySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As IRefund = New RefundDC()
                    objRefund.Delete(mySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As IPermit = New PermitDC()
                    objPermit.Delete(mySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Commit transaction.
                    mySqlTrans.Commit()
                    ' Cleared after commit, for the same rollback test as in the three-key Delete.
                    mySqlTrans = Nothing

                    ' Close Connection
                    mySqlComm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch mySqlExc As MySqlException
                    ' Log exception.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySqlExc)
                    ErrorDatabase.LogException(mySqlExc)

                    ' Rollback transaction.
                    If mySqlTrans IsNot Nothing Then mySqlTrans.Rollback()
                    mySqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw mySqlExc

                Catch exc As Exception
                    ' Rollback transaction.
                    If mySqlTrans IsNot Nothing Then mySqlTrans.Rollback()
                    mySqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw exc

                End Try

            ' SQL Server branch; the calls are the same as in the MySQL branch.
            Case "SQLEXPRESS"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SqlConnection(connstring)
                Dim sqlTrans As SqlTransaction = Nothing
                Dim sqlComm As New SqlCommand
                Try

                    'Open database connection.
                    conn.Open()

                    ' Begin Transaction.
                    sqlTrans = conn.BeginTransaction

                    Dim objInPayment As IInPayment = New InPaymentDC()
                    ' The message type is passed to the in-payment delete only.
                    objInPayment.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInPayment = Nothing

                    Dim objUpdate As IUpdate = New UpdateDC()
                    objUpdate.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As IRefund = New RefundDC()
                    objRefund.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As IPermit = New PermitDC()
                    objPermit.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Commit transaction.
                    sqlTrans.Commit()
                    sqlTrans = Nothing

                    ' Close Connection
                    sqlComm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch sqlExc As SqlException

                    mstrErrorMessage = ""

                    ' Collect all general validation rule error messages.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExc.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then

                        MessageBox.Show("InPaymentUpdatePermit - Database SQL General Error.  Error has been logged.", "Delete InPaymentUpdatePermit")

                    Else

                        MessageBox.Show("InPaymentUpdatePermit - " & mstrErrorMessage, "Delete InPaymentUpdatePermit")

                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlExc)
                    ' Log exception.
                    ErrorDatabase.LogException(sqlExc)

                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw sqlExc

                Catch exc As Exception
                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw exc

                End Try

            ' SQLite branch with the same calls.
            Case "SQLite"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SQLiteConnection(connstring)
                Dim sqlTrans As SQLiteTransaction = Nothing
                Dim sqlComm As New SQLiteCommand

                Try

                    'Open database connection.
                    conn.Open()

                    ' Begin Transaction.
                    sqlTrans = conn.BeginTransaction

                    Dim objInPayment As IInPayment = New InPaymentDC()
                    ' Here too, the message type reaches only the in-payment delete.
                    objInPayment.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInPayment = Nothing

                    Dim objUpdate As IUpdate = New UpdateDC()
                    objUpdate.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As IRefund = New RefundDC()
                    objRefund.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As IPermit = New PermitDC()
                    objPermit.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Commit transaction.
                    sqlTrans.Commit()
                    sqlTrans = Nothing

                    ' Close Connection
                    sqlComm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch SQLiteExc As SQLiteException

                    MessageBox.Show("InPaymentUpdatePermit - " & SQLiteExc.Message, "Delete InPaymentUpdatePermit")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)

                    ' Log exception.
                    ErrorDatabase.LogException(SQLiteExc)

                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw SQLiteExc

                Catch exc As Exception
                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw exc

                End Try

            ' Unknown type: nothing is deleted and no exception is raised.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

#End Region

#Region " Load Structure "

    ''' <summary>
    ''' Builds one structInPaymentUpdatePermit by loading each part for the given job number, CR
    ''' number and user. The in-payment part is loaded through InPaymentDC without the transaction;
    ''' update, refund and permit are loaded with it. The transaction is committed after the four
    ''' reads. Errors roll back, close the connection and rethrow. An unknown database type returns
    ''' the structure as New created it, with no part loaded.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, _
                         ByVal strCRNumber As String, _
                         ByVal strUserID As String) As structInPaymentUpdatePermit Implements IInPaymentUpdatePermit.Load

        ' Create Instance of Connection and Command Object
        Dim databaseType As String
        databaseType = CalnoRixRegReader.getDatabaseType()
        ' Created before the Select so that Case Else still returns a value, with no part loaded.
        Dim sInPaymentUpdatePermit As New structInPaymentUpdatePermit
        Select Case databaseType
            Case "MySQL" ' My SQL

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New MySqlConnection(connstring)
                Dim mySqlComm As New MySqlCommand
                Dim mySqlAdapter As New MySqlDataAdapter(mySqlComm)
                Dim mydataset As New DataSet
                Dim mySqlTrans As MySqlTransaction = Nothing

                Try

                    'Open database connection.
                    conn.Open()

                    ' Begin Transaction.
                    mySqlTrans = conn.BeginTransaction

                    Dim objInPayment As IInPayment = New InPaymentDC()
                    ' Each call fills one member of the structure. In-payment is loaded by the
                    ' three keys, without the transaction.
                    sInPaymentUpdatePermit.InPayment = objInPayment.Load(strJobNumber, strCRNumber, strUserID)
                    objInPayment = Nothing

                    Dim objUpdate As IUpdate = New UpdateDC()
                    ' The update, refund and permit loads receive mySqlTrans.
                    sInPaymentUpdatePermit.Update = objUpdate.Load(mySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As IRefund = New RefundDC()
                    sInPaymentUpdatePermit.Refund = objRefund.Load(mySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As IPermit = New PermitDC()
                    sInPaymentUpdatePermit.Permit = objPermit.Load(mySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Commit transaction.
                    mySqlTrans.Commit()

                    'Close database connection.
                    conn.Close()

                Catch mySqlExc As MySqlException
                    ' Log exception.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySqlExc)
                    ' MySQL load errors are logged and rethrown after rollback, but no dialog is
                    ' shown.
                    ErrorDatabase.LogException(mySqlExc)

                    mydataset = Nothing

                    ' Rollback transaction.
                    If mySqlTrans IsNot Nothing Then mySqlTrans.Rollback()

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw mySqlExc

                Catch exc As Exception

                    mydataset = Nothing

                    ' Rollback transaction.
                    If mySqlTrans IsNot Nothing Then mySqlTrans.Rollback()

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw exc

                End Try

            ' SQL Server branch of the four-part load.
            Case "SQLEXPRESS"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SqlConnection(connstring)
                Dim sqlComm As New SqlCommand
                Dim sqlAdapter As New SqlDataAdapter(sqlComm)
                Dim mydataset As New DataSet
                Dim sqlTrans As SqlTransaction = Nothing

                Try

                    'Open database connection.
                    conn.Open()

                    ' Begin Transaction.
                    sqlTrans = conn.BeginTransaction

                    Dim objInPayment As IInPayment = New InPaymentDC()
                    sInPaymentUpdatePermit.InPayment = objInPayment.Load(strJobNumber, strCRNumber, strUserID)
                    objInPayment = Nothing

                    Dim objUpdate As IUpdate = New UpdateDC()
                    sInPaymentUpdatePermit.Update = objUpdate.Load(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As IRefund = New RefundDC()
                    sInPaymentUpdatePermit.Refund = objRefund.Load(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As IPermit = New PermitDC()
                    sInPaymentUpdatePermit.Permit = objPermit.Load(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Commit transaction.
                    sqlTrans.Commit()

                    'Close database connection.
                    conn.Close()

                Catch sqlExc As SqlException

                    ' The translated message is shown before logging, rollback and rethrow.
                    mstrErrorMessage = ""

                    ' Collect all general validation rule error messages.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExc.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then

                        MessageBox.Show("InPaymentUpdatePermit - Database SQL General Error.  Error has been logged.", "Load InPaymentUpdatePermit")

                    Else

                        MessageBox.Show("InPaymentUpdatePermit - " & mstrErrorMessage, "Load InPaymentUpdatePermit")

                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlExc)
                    ' Log exception.
                    ErrorDatabase.LogException(sqlExc)

                    mydataset = Nothing

                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw sqlExc

                Catch exc As Exception

                    mydataset = Nothing

                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw exc

                End Try

            ' SQLite branch of the four-part load.
            Case "SQLite"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SQLiteConnection(connstring)
                Dim sqlComm As New SQLiteCommand
                Dim sqlAdapter As New SQLiteDataAdapter(sqlComm)
                Dim mydataset As New DataSet
                Dim sqlTrans As SQLiteTransaction = Nothing

                Try

                    'Open database connection.
                    conn.Open()

                    ' Begin Transaction.
                    sqlTrans = conn.BeginTransaction

                    Dim objInPayment As IInPayment = New InPaymentDC()
                    sInPaymentUpdatePermit.InPayment = objInPayment.Load(strJobNumber, strCRNumber, strUserID)
                    objInPayment = Nothing

                    Dim objUpdate As IUpdate = New UpdateDC()
                    sInPaymentUpdatePermit.Update = objUpdate.Load(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As IRefund = New RefundDC()
                    sInPaymentUpdatePermit.Refund = objRefund.Load(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As IPermit = New PermitDC()
                    sInPaymentUpdatePermit.Permit = objPermit.Load(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Commit transaction.
                    sqlTrans.Commit()

                    'Close database connection.
                    conn.Close()

                Catch SQLiteExc As SQLiteException

                    ' The raw SQLite message is shown, followed by logging, rollback and rethrow.
                    MessageBox.Show("InPaymentUpdatePermit - " & SQLiteExc.Message, "Load InPaymentUpdatePermit")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)

                    ' Log exception.
                    ErrorDatabase.LogException(SQLiteExc)

                    mydataset = Nothing

                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw SQLiteExc

                Catch exc As Exception

                    mydataset = Nothing

                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw exc

                End Try

            ' Unknown type: a prompt is shown, and the structure is returned as New created it.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' Return the structure
        Return sInPaymentUpdatePermit
    End Function

    ''' <summary>
    ''' As the three-key Load, except that the in-payment part is loaded by job number, CR number,
    ''' user and message type. Update, refund and permit are still loaded by the first three keys.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, _
                         ByVal strCRNumber As String, _
                         ByVal strUserID As String, _
                         ByVal strMessageType As String) As structInPaymentUpdatePermit Implements IInPaymentUpdatePermit.Load

        ' Create Instance of Connection and Command Object
        Dim databaseType As String
        databaseType = CalnoRixRegReader.getDatabaseType()
        Dim sInPaymentUpdatePermit As New structInPaymentUpdatePermit
        Select Case databaseType
            Case "MySQL" ' My SQL

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New MySqlConnection(connstring)
                Dim mySqlComm As New MySqlCommand
                Dim mySqlAdapter As New MySqlDataAdapter(mySqlComm)
                Dim mydataset As New DataSet
                Dim mySqlTrans As MySqlTransaction = Nothing

                Try

                    'Open database connection.
                    conn.Open()

                    ' Begin Transaction.
                    mySqlTrans = conn.BeginTransaction

                    Dim objInPayment As IInPayment = New InPaymentDC()
                    ' The only load in this method that takes strMessageType.
                    sInPaymentUpdatePermit.InPayment = objInPayment.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInPayment = Nothing

                    Dim objUpdate As IUpdate = New UpdateDC()
                    sInPaymentUpdatePermit.Update = objUpdate.Load(mySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As IRefund = New RefundDC()
                    sInPaymentUpdatePermit.Refund = objRefund.Load(mySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As IPermit = New PermitDC()
                    sInPaymentUpdatePermit.Permit = objPermit.Load(mySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Commit transaction.
                    mySqlTrans.Commit()

                    'Close database connection.
                    conn.Close()

                Catch mySqlExc As MySqlException
                    ' Log exception.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySqlExc)
                    ErrorDatabase.LogException(mySqlExc)

                    mydataset = Nothing

                    ' Rollback transaction.
                    If mySqlTrans IsNot Nothing Then mySqlTrans.Rollback()

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw mySqlExc

                Catch exc As Exception

                    mydataset = Nothing

                    ' Rollback transaction.
                    If mySqlTrans IsNot Nothing Then mySqlTrans.Rollback()

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw exc

                End Try

            Case "SQLEXPRESS"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SqlConnection(connstring)
                Dim sqlComm As New SqlCommand
                Dim sqlAdapter As New SqlDataAdapter(sqlComm)
                Dim mydataset As New DataSet
                Dim sqlTrans As SqlTransaction = Nothing

                Try

                    'Open database connection.
                    conn.Open()

                    ' Begin Transaction.
                    sqlTrans = conn.BeginTransaction

                    Dim objInPayment As IInPayment = New InPaymentDC()
                    ' The message type reaches only the in-payment load.
                    sInPaymentUpdatePermit.InPayment = objInPayment.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInPayment = Nothing

                    Dim objUpdate As IUpdate = New UpdateDC()
                    sInPaymentUpdatePermit.Update = objUpdate.Load(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As IRefund = New RefundDC()
                    sInPaymentUpdatePermit.Refund = objRefund.Load(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As IPermit = New PermitDC()
                    sInPaymentUpdatePermit.Permit = objPermit.Load(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Commit transaction.
                    sqlTrans.Commit()

                    'Close database connection.
                    conn.Close()

                Catch sqlExc As SqlException

                    mstrErrorMessage = ""

                    ' Collect all general validation rule error messages.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExc.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then

                        MessageBox.Show("InPaymentUpdatePermit - Database SQL General Error.  Error has been logged.", "Load InPaymentUpdatePermit")

                    Else

                        MessageBox.Show("InPaymentUpdatePermit - " & mstrErrorMessage, "Load InPaymentUpdatePermit")

                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlExc)
                    ' Log exception.
                    ErrorDatabase.LogException(sqlExc)

                    mydataset = Nothing

                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw sqlExc

                Catch exc As Exception

                    mydataset = Nothing

                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw exc

                End Try

            Case "SQLite"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SQLiteConnection(connstring)
                Dim sqlComm As New SQLiteCommand
                Dim sqlAdapter As New SQLiteDataAdapter(sqlComm)
                Dim mydataset As New DataSet
                Dim sqlTrans As SQLiteTransaction = Nothing

                Try

                    'Open database connection.
                    conn.Open()

                    ' Begin Transaction.
                    sqlTrans = conn.BeginTransaction

                    Dim objInPayment As IInPayment = New InPaymentDC()
                    ' As in the other branches, only the in-payment load is narrowed by message
                    ' type.
                    sInPaymentUpdatePermit.InPayment = objInPayment.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInPayment = Nothing

                    Dim objUpdate As IUpdate = New UpdateDC()
                    sInPaymentUpdatePermit.Update = objUpdate.Load(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As IRefund = New RefundDC()
                    sInPaymentUpdatePermit.Refund = objRefund.Load(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As IPermit = New PermitDC()
                    sInPaymentUpdatePermit.Permit = objPermit.Load(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Commit transaction.
                    sqlTrans.Commit()

                    'Close database connection.
                    conn.Close()

                Catch SQLiteExc As SQLiteException

                    MessageBox.Show("InPaymentUpdatePermit - " & SQLiteExc.Message, "Load InPaymentUpdatePermit")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)

                    ' Log exception.
                    ErrorDatabase.LogException(SQLiteExc)

                    mydataset = Nothing

                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw SQLiteExc

                Catch exc As Exception

                    mydataset = Nothing

                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw exc

                End Try

            ' Unknown type: the empty structure is returned.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' Return the structure
        Return sInPaymentUpdatePermit
    End Function

#End Region

#Region " Save "

    ''' <summary>
    ''' Writes all four parts of the structure. They are first copied into this object's properties,
    ''' then saved in the order in-payment, update, refund, permit inside one transaction, which is
    ''' committed after the permit save. Any exception rolls back, closes the connection and is
    ''' rethrown. An unknown database type saves nothing and raises nothing.
    ''' </summary>
    Public Sub Save(ByVal sInPaymentUpdatePermit As structInPaymentUpdatePermit) Implements IInPaymentUpdatePermit.Save
        ' Create Instance of Connection and Command Object

        Dim databaseType As String
        Dim intRowsAffected As Integer

        databaseType = CalnoRixRegReader.getDatabaseType()

        ' Copied before the Select, so the properties hold the new parts even if the save then
        ' fails or the type is unknown. GetBusinessRules sees these values afterwards.
        Me.InPayment = sInPaymentUpdatePermit.InPayment
        Me.PermitUpdate = sInPaymentUpdatePermit.Update
        Me.Refund = sInPaymentUpdatePermit.Refund
        Me.Permit = sInPaymentUpdatePermit.Permit

        Select Case databaseType
            Case "MySQL" ' My SQL

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New MySqlConnection(connstring)
                Dim mySqlTrans As MySqlTransaction
                mySqlTrans = Nothing
                Dim mySqlComm As New MySqlCommand

                Try

                    'Open database connection.
                    conn.Open()

                    ' Begin Transaction.
                    mySqlTrans = conn.BeginTransaction

                    Dim objInPayment As IInPayment = New InPaymentDC()
                    objInPayment.Save(Me.InPayment)
                    objInPayment = Nothing

                    Dim objUpdate As IUpdate = New UpdateDC()
                    ' PermitUpdate holds the structure's Update member, assigned above.
                    objUpdate.Save(mySqlTrans, Me.PermitUpdate)
                    objUpdate = Nothing

                    Dim objRefund As IRefund = New RefundDC()
                    objRefund.Save(mySqlTrans, Me.Refund)
                    objRefund = Nothing

                    Dim objPermit As IPermit = New PermitDC()
                    ' The update, refund and permit saves receive the transaction object. The
                    ' in-payment save, which has no such overload, is passed only its structure.
                    objPermit.Save(mySqlTrans, Me.Permit)
                    objPermit = Nothing

                    ' Commit transaction.
                    mySqlTrans.Commit()
                    ' Cleared after Commit, so a failure in the Close below does not trigger a
                    ' rollback of committed work.
                    mySqlTrans = Nothing

                    ' Close Connection
                    mySqlComm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch mySqlExc As MySqlException

                    ' Log exception.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySqlExc)
                    ' Logged without a dialog, then rolled back and rethrown.
                    ErrorDatabase.LogException(mySqlExc)

                    ' Rollback transaction.
                    If mySqlTrans IsNot Nothing Then mySqlTrans.Rollback()
                    mySqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw mySqlExc

                Catch exc As Exception
                    ' Rollback transaction.
                    If mySqlTrans IsNot Nothing Then mySqlTrans.Rollback()
                    mySqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw exc

                End Try

            ' SQL Server branch of the same four saves.
            Case "SQLEXPRESS"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SqlConnection(connstring)
                Dim sqlTrans As SqlTransaction = Nothing
                Dim sqlComm As New SqlCommand

                Try

                    'Open database connection.
                    conn.Open()

                    ' Begin Transaction.
                    sqlTrans = conn.BeginTransaction

                    Dim objInPayment As IInPayment = New InPaymentDC()
                    objInPayment.Save(Me.InPayment)
                    objInPayment = Nothing

                    Dim objUpdate As IUpdate = New UpdateDC()
                    objUpdate.Save(sqlTrans, Me.PermitUpdate)
                    objUpdate = Nothing

                    Dim objRefund As IRefund = New RefundDC()
                    objRefund.Save(sqlTrans, Me.Refund)
                    objRefund = Nothing

                    ' Of the four saves, all but the in-payment one are handed sqlTrans.
                    Dim objPermit As IPermit = New PermitDC()
                    objPermit.Save(sqlTrans, Me.Permit)
                    objPermit = Nothing

                    ' Commit transaction.
                    sqlTrans.Commit()
                    sqlTrans = Nothing

                    ' Close Connection
                    sqlComm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch sqlExc As SqlException

                    ' The translated text or the general message is shown, then the error is
                    ' logged, rolled back and rethrown.
                    mstrErrorMessage = ""

                    ' Collect all general validation rule error messages.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExc.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then

                        MessageBox.Show("InPaymentUpdatePermit - Database SQL General Error.  Error has been logged.", "Save InPaymentUpdatePermit")

                    Else

                        MessageBox.Show("InPaymentUpdatePermit - " & mstrErrorMessage, "Save InPaymentUpdatePermit")

                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlExc)
                    ' Log exception.
                    ErrorDatabase.LogException(sqlExc)

                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw sqlExc

                Catch exc As Exception
                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw exc

                End Try

            ' SQLite branch of the four saves.
            Case "SQLite"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SQLiteConnection(connstring)
                Dim sqlTrans As SQLiteTransaction = Nothing
                Dim sqlComm As New SQLiteCommand

                Try

                    'Open database connection.
                    conn.Open()

                    ' Begin Transaction.
                    sqlTrans = conn.BeginTransaction

                    Dim objInPayment As IInPayment = New InPaymentDC()
                    objInPayment.Save(Me.InPayment)
                    objInPayment = Nothing

                    Dim objUpdate As IUpdate = New UpdateDC()
                    objUpdate.Save(sqlTrans, Me.PermitUpdate)
                    objUpdate = Nothing

                    Dim objRefund As IRefund = New RefundDC()
                    objRefund.Save(sqlTrans, Me.Refund)
                    objRefund = Nothing

                    Dim objPermit As IPermit = New PermitDC()
                    objPermit.Save(sqlTrans, Me.Permit)
                    objPermit = Nothing

                    ' Commit transaction.
                    sqlTrans.Commit()
                    sqlTrans = Nothing

                    ' Close Connection
                    sqlComm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch SQLiteExc As SQLiteException

                    ' The raw SQLite message is shown before the rollback and rethrow.
                    MessageBox.Show("InPaymentUpdatePermit - " & SQLiteExc.Message, "Save InPaymentUpdatePermit")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)

                    ' Log exception.
                    ErrorDatabase.LogException(SQLiteExc)

                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw SQLiteExc

                Catch exc As Exception
                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw exc

                End Try

            ' Unknown type: nothing is saved and no exception is raised.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

#End Region

#Region " Update "

    ''' <summary>
    ''' Replaces the stored record for the given keys. Inside one transaction it deletes the
    ''' in-payment, update, refund and permit records selected by the key arguments, then saves the
    ''' four parts of the passed structure in the same order. The keys are ByRef but only read here;
    ''' the saves receive only the structure parts. Errors roll back and rethrow, so a failed save
    ''' does not leave the deletes committed by this transaction.
    ''' </summary>
    Public Sub Update(ByVal sInPaymentUpdatePermit As structInPaymentUpdatePermit, _
                      ByRef strJobNumber As String, _
                      ByRef strCRNumber As String, _
                      ByRef strUserID As String) Implements IInPaymentUpdatePermit.Update

        ' Create Instance of Connection and Command Object

        Dim databaseType As String
        Dim intRowsAffected As Integer

        databaseType = CalnoRixRegReader.getDatabaseType()

        ' The four parts are copied into the properties before any database work, as in Save.
        Me.InPayment = sInPaymentUpdatePermit.InPayment

        Me.PermitUpdate = sInPaymentUpdatePermit.Update

        Me.Refund = sInPaymentUpdatePermit.Refund

        Me.Permit = sInPaymentUpdatePermit.Permit

        Select Case databaseType
            Case "MySQL" ' My SQL

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New MySqlConnection(connstring)
                Dim mySqlTrans As MySqlTransaction
                mySqlTrans = Nothing
                Dim mySqlComm As New MySqlCommand

                Try

                    'Open database connection.
                    conn.Open()

                    ' Begin Transaction.
                    mySqlTrans = conn.BeginTransaction

                    ' Remove the existing records.
                    Dim objInPayment As IInPayment = New InPaymentDC()
                    ' All four deletes run before any save starts. The deletes use the key
                    ' arguments; the saves use only the structure parts.
                    objInPayment.Delete(strJobNumber, strCRNumber, strUserID)
                    objInPayment = Nothing

                    Dim objUpdate As IUpdate = New UpdateDC()
                    objUpdate.Delete(mySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As IRefund = New RefundDC()
                    objRefund.Delete(mySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As IPermit = New PermitDC()
                    objPermit.Delete(mySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Place the new values
                    Dim objInPayment2 As IInPayment = New InPaymentDC()
                    ' New InPaymentDC, UpdateDC, RefundDC and PermitDC objects serve the saves;
                    ' the objects used for the deletes were released above.
                    objInPayment2.Save(Me.InPayment)
                    objInPayment2 = Nothing

                    Dim objUpdate2 As IUpdate = New UpdateDC()
                    objUpdate2.Save(mySqlTrans, Me.PermitUpdate)
                    objUpdate2 = Nothing

                    Dim objRefund2 As IRefund = New RefundDC()
                    objRefund2.Save(mySqlTrans, Me.Refund)
                    objRefund2 = Nothing

                    Dim objPermit2 As IPermit = New PermitDC()
                    ' As in Save, the update, refund and permit writes are given the
                    ' transaction; the in-payment save takes its structure alone.
                    objPermit2.Save(mySqlTrans, Me.Permit)
                    objPermit2 = Nothing

                    ' Commit transaction.
                    mySqlTrans.Commit()
                    ' Cleared after commit, for the rollback test in the catch blocks.
                    mySqlTrans = Nothing

                    ' Close Connection
                    mySqlComm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch mySqlExc As MySqlException
                    ' Log exception.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySqlExc)
                    ' Logged without a dialog, then rolled back and rethrown.
                    ErrorDatabase.LogException(mySqlExc)

                    ' Rollback transaction.
                    If mySqlTrans IsNot Nothing Then mySqlTrans.Rollback()
                    mySqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw mySqlExc

                Catch exc As Exception
                    ' Rollback transaction.
                    If mySqlTrans IsNot Nothing Then mySqlTrans.Rollback()
                    mySqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw exc

                End Try

            ' SQL Server branch: delete four parts, save four parts, commit.
            Case "SQLEXPRESS"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SqlConnection(connstring)
                Dim sqlTrans As SqlTransaction = Nothing
                Dim sqlComm As New SqlCommand

                Try

                    'Open database connection.
                    conn.Open()

                    ' Begin Transaction.
                    sqlTrans = conn.BeginTransaction

                    ' Remove the existing records.
                    Dim objInPayment As IInPayment = New InPaymentDC()
                    ' Deletes by the key arguments; the in-payment delete again receives no
                    ' transaction.
                    objInPayment.Delete(strJobNumber, strCRNumber, strUserID)
                    objInPayment = Nothing

                    Dim objUpdate As IUpdate = New UpdateDC()
                    objUpdate.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As IRefund = New RefundDC()
                    objRefund.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As IPermit = New PermitDC()
                    objPermit.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Place the new values
                    Dim objInPayment2 As IInPayment = New InPaymentDC()
                    ' Saves run in the same order as the deletes.
                    objInPayment2.Save(Me.InPayment)
                    objInPayment2 = Nothing

                    Dim objUpdate2 As IUpdate = New UpdateDC()
                    objUpdate2.Save(sqlTrans, Me.PermitUpdate)
                    objUpdate2 = Nothing

                    Dim objRefund2 As IRefund = New RefundDC()
                    objRefund2.Save(sqlTrans, Me.Refund)
                    objRefund2 = Nothing

                    Dim objPermit2 As IPermit = New PermitDC()
                    objPermit2.Save(sqlTrans, Me.Permit)
                    objPermit2 = Nothing

                    ' Commit transaction.
                    sqlTrans.Commit()
                    sqlTrans = Nothing

                    ' Close Connection
                    sqlComm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch sqlExc As SqlException

                    ' The translated or general message is shown, then the error is logged, rolled
                    ' back and rethrown.
                    mstrErrorMessage = ""

                    ' Collect all general validation rule error messages.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExc.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then

                        MessageBox.Show("InPaymentUpdatePermit - Database SQL General Error.  Error has been logged.", "Update InPaymentUpdatePermit")

                    Else

                        MessageBox.Show("InPaymentUpdatePermit - " & mstrErrorMessage, "Update InPaymentUpdatePermit")

                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlExc)
                    ' Log exception.
                    ErrorDatabase.LogException(sqlExc)

                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw sqlExc

                Catch exc As Exception
                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw exc

                End Try

            ' SQLite branch of the replace.
            Case "SQLite"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SQLiteConnection(connstring)
                Dim sqlTrans As SQLiteTransaction = Nothing
                Dim sqlComm As New SQLiteCommand

                Try

                    'Open database connection.
                    conn.Open()

                    ' Begin Transaction.
                    sqlTrans = conn.BeginTransaction

                    ' Remove the existing records.
                    Dim objInPayment As IInPayment = New InPaymentDC()
                    ' Same four deletes by key as in the other branches.
                    objInPayment.Delete(strJobNumber, strCRNumber, strUserID)
                    objInPayment = Nothing

                    Dim objUpdate As IUpdate = New UpdateDC()
                    objUpdate.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As IRefund = New RefundDC()
                    objRefund.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As IPermit = New PermitDC()
                    objPermit.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Place the new values
                    Dim objInPayment2 As IInPayment = New InPaymentDC()
                    objInPayment2.Save(Me.InPayment)
                    objInPayment2 = Nothing

                    Dim objUpdate2 As IUpdate = New UpdateDC()
                    objUpdate2.Save(sqlTrans, Me.PermitUpdate)
                    objUpdate2 = Nothing

                    Dim objRefund2 As IRefund = New RefundDC()
                    objRefund2.Save(sqlTrans, Me.Refund)
                    objRefund2 = Nothing

                    Dim objPermit2 As IPermit = New PermitDC()
                    objPermit2.Save(sqlTrans, Me.Permit)
                    objPermit2 = Nothing

                    ' Commit transaction.
                    sqlTrans.Commit()
                    sqlTrans = Nothing

                    ' Close Connection
                    sqlComm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch SQLiteExc As SQLiteException

                    ' The message is shown before the rollback, so the transaction stays open
                    ' while the dialog is up.
                    MessageBox.Show("InPaymentUpdatePermit - " & SQLiteExc.Message, "Update InPaymentUpdatePermit")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)

                    ' Log exception.
                    ErrorDatabase.LogException(SQLiteExc)

                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw SQLiteExc

                Catch exc As Exception
                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw exc

                End Try

            ' Unknown type: nothing is replaced and no exception is raised.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Same replace as the four-argument Update, except that the in-payment delete is narrowed by
    ''' strMessageType. The update, refund and permit deletes and all four saves take exactly the
    ''' arguments they take there.
    ''' </summary>
    Public Sub Update(ByVal sInPaymentUpdatePermit As structInPaymentUpdatePermit, _
                      ByRef strJobNumber As String, _
                      ByRef strCRNumber As String, _
                      ByRef strUserID As String, _
                      ByRef strMessageType As String) Implements IInPaymentUpdatePermit.Update

        ' Create Instance of Connection and Command Object

        Dim databaseType As String
        Dim intRowsAffected As Integer

        databaseType = CalnoRixRegReader.getDatabaseType()

        Me.InPayment = sInPaymentUpdatePermit.InPayment

        Me.PermitUpdate = sInPaymentUpdatePermit.Update

        Me.Refund = sInPaymentUpdatePermit.Refund

        Me.Permit = sInPaymentUpdatePermit.Permit

        Select Case databaseType
            Case "MySQL" ' My SQL

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New MySqlConnection(connstring)
                Dim mySqlTrans As MySqlTransaction
                mySqlTrans = Nothing
                Dim mySqlComm As New MySqlCommand

                Try

                    'Open database connection.
                    conn.Open()

                    ' Begin Transaction.
                    mySqlTrans = conn.BeginTransaction

                    ' Remove the existing records.
                    Dim objInPayment As IInPayment = New InPaymentDC()
                    ' Only the in-payment delete is narrowed by strMessageType.
                    objInPayment.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInPayment = Nothing

                    Dim objUpdate As IUpdate = New UpdateDC()
                    objUpdate.Delete(mySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As IRefund = New RefundDC()
                    objRefund.Delete(mySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As IPermit = New PermitDC()
                    objPermit.Delete(mySqlTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Place the new values
                    Dim objInPayment2 As IInPayment = New InPaymentDC()
                    ' The saves take only the structure parts; the message type argument plays no
                    ' part in them.
                    objInPayment2.Save(Me.InPayment)
                    objInPayment2 = Nothing

                    Dim objUpdate2 As IUpdate = New UpdateDC()
                    objUpdate2.Save(mySqlTrans, Me.PermitUpdate)
                    objUpdate2 = Nothing

                    Dim objRefund2 As IRefund = New RefundDC()
                    objRefund2.Save(mySqlTrans, Me.Refund)
                    objRefund2 = Nothing

                    Dim objPermit2 As IPermit = New PermitDC()
                    objPermit2.Save(mySqlTrans, Me.Permit)
                    objPermit2 = Nothing

                    ' Commit transaction.
                    mySqlTrans.Commit()
                    mySqlTrans = Nothing

                    ' Close Connection
                    mySqlComm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch mySqlExc As MySqlException
                    ' Log exception.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySqlExc)
                    ErrorDatabase.LogException(mySqlExc)

                    ' Rollback transaction.
                    If mySqlTrans IsNot Nothing Then mySqlTrans.Rollback()
                    mySqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw mySqlExc

                Catch exc As Exception
                    ' Rollback transaction.
                    If mySqlTrans IsNot Nothing Then mySqlTrans.Rollback()
                    mySqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw exc

                End Try

            Case "SQLEXPRESS"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SqlConnection(connstring)
                Dim sqlTrans As SqlTransaction = Nothing
                Dim sqlComm As New SqlCommand

                Try

                    'Open database connection.
                    conn.Open()

                    ' Begin Transaction.
                    sqlTrans = conn.BeginTransaction

                    ' Remove the existing records.
                    Dim objInPayment As IInPayment = New InPaymentDC()
                    ' The message type again narrows only the in-payment delete.
                    objInPayment.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInPayment = Nothing

                    Dim objUpdate As IUpdate = New UpdateDC()
                    objUpdate.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As IRefund = New RefundDC()
                    objRefund.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As IPermit = New PermitDC()
                    objPermit.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Place the new values
                    Dim objInPayment2 As IInPayment = New InPaymentDC()
                    objInPayment2.Save(Me.InPayment)
                    objInPayment2 = Nothing

                    Dim objUpdate2 As IUpdate = New UpdateDC()
                    objUpdate2.Save(sqlTrans, Me.PermitUpdate)
                    objUpdate2 = Nothing

                    Dim objRefund2 As IRefund = New RefundDC()
                    objRefund2.Save(sqlTrans, Me.Refund)
                    objRefund2 = Nothing

                    Dim objPermit2 As IPermit = New PermitDC()
                    objPermit2.Save(sqlTrans, Me.Permit)
                    objPermit2 = Nothing

                    ' Commit transaction.
                    sqlTrans.Commit()
                    sqlTrans = Nothing

                    ' Close Connection
                    sqlComm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch sqlExc As SqlException

                    mstrErrorMessage = ""

                    ' Collect all general validation rule error messages.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExc.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then

                        MessageBox.Show("InPaymentUpdatePermit - Database SQL General Error.  Error has been logged.", "Update InPaymentUpdatePermit")

                    Else

                        MessageBox.Show("InPaymentUpdatePermit - " & mstrErrorMessage, "Update InPaymentUpdatePermit")

                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlExc)
                    ' Log exception.
                    ErrorDatabase.LogException(sqlExc)

                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw sqlExc

                Catch exc As Exception
                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw exc

                End Try

            Case "SQLite"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SQLiteConnection(connstring)
                Dim sqlTrans As SQLiteTransaction = Nothing
                Dim sqlComm As New SQLiteCommand

                Try

                    'Open database connection.
                    conn.Open()

                    ' Begin Transaction.
                    sqlTrans = conn.BeginTransaction

                    ' Remove the existing records.
                    Dim objInPayment As IInPayment = New InPaymentDC()
                    ' As in the other branches, the message type narrows only this first delete.
                    objInPayment.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInPayment = Nothing

                    Dim objUpdate As IUpdate = New UpdateDC()
                    objUpdate.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As IRefund = New RefundDC()
                    objRefund.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As IPermit = New PermitDC()
                    objPermit.Delete(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Place the new values
                    Dim objInPayment2 As IInPayment = New InPaymentDC()
                    objInPayment2.Save(Me.InPayment)
                    objInPayment2 = Nothing

                    Dim objUpdate2 As IUpdate = New UpdateDC()
                    objUpdate2.Save(sqlTrans, Me.PermitUpdate)
                    objUpdate2 = Nothing

                    Dim objRefund2 As IRefund = New RefundDC()
                    objRefund2.Save(sqlTrans, Me.Refund)
                    objRefund2 = Nothing

                    Dim objPermit2 As IPermit = New PermitDC()
                    objPermit2.Save(sqlTrans, Me.Permit)
                    objPermit2 = Nothing

                    ' Commit transaction.
                    sqlTrans.Commit()
                    sqlTrans = Nothing

                    ' Close Connection
                    sqlComm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch SQLiteExc As SQLiteException

                    MessageBox.Show("InPaymentUpdatePermit - " & SQLiteExc.Message, "Update InPaymentUpdatePermit")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)

                    ' Log exception.
                    ErrorDatabase.LogException(SQLiteExc)

                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw SQLiteExc

                Catch exc As Exception
                    ' Rollback transaction.
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing

                    ' Close connection.
                    conn.Close()

                    ' Rethrow exception to service/user interface level.
                    Throw exc

                End Try

            ' Unknown type: nothing is replaced and no exception is raised.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

#End Region

#Region " Load Records "

    ''' <summary>
    ''' Reads every TTEC_TED_TRADENET_MESSAGE row for one CR number, user and message type, all
    ''' matched exactly. Database errors are logged and dropped and an empty DataSet is returned, as
    ''' in the header readers.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, _
                                ByVal strUserID As String, _
                                ByVal strMessageType As String) As DataSet Implements IInPaymentUpdatePermit.LoadRecords

        ' Create Instance of Connection and Command Object
        Dim databaseType As String
        databaseType = CalnoRixRegReader.getDatabaseType()
        Dim mydataset As New DataSet
        Select Case databaseType
            Case "MySQL" ' My SQL

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New MySqlConnection(connstring)
                Dim mySqlcomm As New MySqlCommand
                Dim mySqlAdapter As New MySqlDataAdapter(mySqlcomm)
                Try
                    'Open database connection.
                    conn.Open()

                    ' Define Command Object Properties
                    With mySqlcomm
                        .Connection = conn
                        .CommandTimeout = 120
                        ' Three exact matches; none is skipped when blank.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With

                    mySqlAdapter.Fill(mydataset)
                    mySqlcomm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch mySqlExc As MySqlException

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySqlExc)
                    ErrorDatabase.LogException(mySqlExc)

                Catch exc As Exception

                    Throw exc

                Finally
                    conn.Close()
                End Try

            Case "SQLEXPRESS"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SqlConnection(connstring)
                Dim sqlcomm As New SqlCommand
                Dim sqlAdapter As New SqlDataAdapter(sqlcomm)
                Try
                    'Open database connection.
                    conn.Open()

                    ' Define Command Object Properties
                    With sqlcomm
                        .Connection = conn
                        .CommandTimeout = 120
                        ' The space before the closing parenthesis is only layout.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With

                    sqlAdapter.Fill(mydataset)
                    sqlcomm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch sqlExc As SqlException

                    mstrErrorMessage = ""

                    ' Collect all general validation rule error messages.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExc.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then

                        MessageBox.Show("InPaymentUpdatePermit - Database SQL General Error.  Error has been logged.", "Load Records InPaymentUpdatePermit")

                    Else

                        MessageBox.Show("InPaymentUpdatePermit - " & mstrErrorMessage, "Load Records InPaymentUpdatePermit")

                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlExc)

                    ErrorDatabase.LogException(sqlExc)

                Catch exc As Exception

                    Throw exc

                Finally
                    conn.Close()
                End Try

            Case "SQLite"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SQLiteConnection(connstring)
                Dim sqlcomm As New SQLiteCommand
                Dim sqlAdapter As New SQLiteDataAdapter(sqlcomm)

                Try
                    'Open database connection.
                    conn.Open()

                    ' Define Command Object Properties
                    With sqlcomm
                        .Connection = conn
                        .CommandTimeout = 120
                        ' SQLite text with the same three keys.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With

                    sqlAdapter.Fill(mydataset)
                    sqlcomm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch SQLiteExc As SQLiteException

                    MessageBox.Show("InPaymentUpdatePermit - " & SQLiteExc.Message, "Load Records InPaymentUpdatePermit")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)

                    ErrorDatabase.LogException(SQLiteExc)

                Catch exc As Exception

                    Throw exc

                Finally
                    conn.Close()
                End Try

            ' Unknown type: prompt and empty DataSet.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' Return the DataSet
        Return mydataset
    End Function

    ''' <summary>
    ''' Like the three-argument LoadRecords, with Message_Status added as a fourth exact match.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, _
                                ByVal strUserID As String, _
                                ByVal strMessageType As String, _
                                ByVal strMessageStatus As String) As DataSet Implements IInPaymentUpdatePermit.LoadRecords

        ' Create Instance of Connection and Command Object
        Dim databaseType As String
        databaseType = CalnoRixRegReader.getDatabaseType()
        Dim mydataset As New DataSet
        Select Case databaseType
            Case "MySQL" ' My SQL

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New MySqlConnection(connstring)
                Dim mySqlcomm As New MySqlCommand
                Dim mySqlAdapter As New MySqlDataAdapter(mySqlcomm)
                Try
                    'Open database connection.
                    conn.Open()

                    ' Define Command Object Properties
                    With mySqlcomm
                        .Connection = conn
                        .CommandTimeout = 120
                        ' Four exact conditions; a blank status matches only rows storing that
                        ' blank value.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type AND Message_Status =?Message_Status)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Message_Status", strMessageStatus)
                    End With

                    mySqlAdapter.Fill(mydataset)
                    mySqlcomm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch mySqlExc As MySqlException

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySqlExc)
                    ErrorDatabase.LogException(mySqlExc)

                Catch exc As Exception

                    Throw exc

                Finally
                    conn.Close()
                End Try

            Case "SQLEXPRESS"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SqlConnection(connstring)
                Dim sqlcomm As New SqlCommand
                Dim sqlAdapter As New SqlDataAdapter(sqlcomm)
                Try
                    'Open database connection.
                    conn.Open()

                    ' Define Command Object Properties
                    With sqlcomm
                        .Connection = conn
                        .CommandTimeout = 120
                        ' Same four conditions with the NOLOCK hint.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With

                    sqlAdapter.Fill(mydataset)
                    sqlcomm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch sqlExc As SqlException

                    mstrErrorMessage = ""

                    ' Collect all general validation rule error messages.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExc.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then

                        MessageBox.Show("InPaymentUpdatePermit - Database SQL General Error.  Error has been logged.", "Load Records InPaymentUpdatePermit")

                    Else

                        MessageBox.Show("InPaymentUpdatePermit - " & mstrErrorMessage, "Load Records InPaymentUpdatePermit")

                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlExc)

                    ErrorDatabase.LogException(sqlExc)

                Catch exc As Exception

                    Throw exc

                Finally
                    conn.Close()
                End Try

            Case "SQLite"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SQLiteConnection(connstring)
                Dim sqlcomm As New SQLiteCommand
                Dim sqlAdapter As New SQLiteDataAdapter(sqlcomm)

                Try
                    'Open database connection.
                    conn.Open()

                    ' Define Command Object Properties
                    With sqlcomm
                        .Connection = conn
                        .CommandTimeout = 120
                        ' SQLite text with the same four conditions.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With

                    sqlAdapter.Fill(mydataset)
                    sqlcomm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch SQLiteExc As SQLiteException

                    MessageBox.Show("InPaymentUpdatePermit - " & SQLiteExc.Message, "Load Records InPaymentUpdatePermit")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)

                    ErrorDatabase.LogException(SQLiteExc)

                Catch exc As Exception

                    Throw exc

                Finally
                    conn.Close()
                End Try

            ' Unknown type: prompt and empty DataSet.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' Return the DataSet
        Return mydataset
    End Function

    ''' <summary>
    ''' Joins message rows with permit b and update c for one CR number, user and message type. It
    ''' keeps rows whose update has the given indicator code and whose permit approval date falls in
    ''' the whole-day range from dteDateFrom to dteDateTo. Unlike the searches, every condition is
    ''' always applied. The SQL Server and SQLite branches return only message columns (a.*); the
    ''' MySQL branch selects every column of all three tables.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, _
                                ByVal strUserID As String, _
                                ByVal strMessageType As String, _
                                ByVal strUpdateIndicator As String, _
                                ByVal dteDateFrom As Date, _
                                ByVal dteDateTo As Date) As DataSet Implements IInPaymentUpdatePermit.LoadRecords

        ' Create Instance of Connection and Command Object
        Dim databaseType As String
        databaseType = CalnoRixRegReader.getDatabaseType()
        Dim mydataset As New DataSet
        Select Case databaseType
            Case "MySQL" ' My SQL

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New MySqlConnection(connstring)
                Dim mySqlcomm As New MySqlCommand
                Dim mySqlAdapter As New MySqlDataAdapter(mySqlcomm)

                ' This overload always applies the date range; it has no
                ' CalnoRixConstant.MinDate test like the searches. The bounds are widened
                ' first, so 10:00 on the From day becomes 00:00:00 and 10:00 on the To day
                ' becomes 23:59:59. Widening happens before Try, so the bounds are already set
                ' when the query text is built.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    'Open database connection.
                    conn.Open()

                    ' Define Command Object Properties
                    With mySqlcomm
                        .Connection = conn
                        .CommandTimeout = 120
                        ' Both joined tables share one ON clause, placed after the second JOIN,
                        ' which holds all six key equalities.
                        .CommandText = "select * from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT b JOIN TTEC_TED_UPDATE c on "
                        .CommandText = .CommandText & "(a.CR_number = b.CR_number "
                        .CommandText = .CommandText & "and a.Job_Number = b.Job_Number "
                        .CommandText = .CommandText & "and a.User_ID = b.User_ID "
                        .CommandText = .CommandText & "and a.CR_Number = c.CR_number "
                        .CommandText = .CommandText & "and a.Job_Number = c.Job_Number "
                        .CommandText = .CommandText & "and a.User_ID = c.User_ID) "
                        .CommandText = .CommandText & "where ("
                        ' Every condition is always present, so blank arguments match only blank
                        ' values.
                        .CommandText = .CommandText & "a.CR_Number = ?CR_Number and a.User_ID = ?User_ID and a.Message_Type = ?Message_Type "
                        .CommandText = .CommandText & "and c.Update_Indicator_Code = ?Update_Indicator_Code "
                        .CommandText = .CommandText & "and b.Permit_Approval_Date >= ?Date_From "
                        .CommandText = .CommandText & "and b.Permit_Approval_Date <=  ?Date_To)"

                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Update_Indicator_Code", strUpdateIndicator)
                        ' The bounds widened before Try are bound here.
                        .Parameters.Add("?Date_From", dteDateFrom)
                        .Parameters.Add("?Date_To", dteDateTo)
                    End With

                    mySqlAdapter.Fill(mydataset)
                    mySqlcomm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch mySqlExc As MySqlException

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySqlExc)
                    ErrorDatabase.LogException(mySqlExc)

                Catch exc As Exception

                    Throw exc

                Finally
                    conn.Close()
                End Try

            Case "SQLEXPRESS"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SqlConnection(connstring)
                Dim sqlcomm As New SqlCommand
                Dim sqlAdapter As New SqlDataAdapter(sqlcomm)

                ' Same whole-day widening as the MySQL branch, repeated in this branch.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    'Open database connection.
                    conn.Open()

                    ' Define Command Object Properties
                    With sqlcomm
                        .Connection = conn
                        .CommandTimeout = 120
                        ' SELECT a.* returns only message columns here; the MySQL branch's SELECT
                        ' * also brings back the permit and update columns.
                        .CommandText = "SELECT a.* FROM TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_PERMIT b WITH(NOLOCK) "
                        .CommandText = .CommandText & "ON (a.CR_Number = b.CR_Number "
                        .CommandText = .CommandText & "AND a.Job_Number = b.Job_Number "
                        .CommandText = .CommandText & "AND a.User_ID = b.User_ID) "
                        .CommandText = .CommandText & "JOIN TTEC_TED_UPDATE c "
                        .CommandText = .CommandText & "ON (a.CR_Number = c.CR_Number "
                        .CommandText = .CommandText & "AND a.Job_Number = c.Job_Number "
                        .CommandText = .CommandText & "AND a.User_ID = c.User_ID) "
                        .CommandText = .CommandText & "WHERE ("
                        .CommandText = .CommandText & "a.CR_Number = @CR_Number AND a.User_ID = @User_ID AND a.Message_Type = @Message_Type "
                        ' The update indicator is tested on update row c, and the date range on
                        ' permit row b.
                        .CommandText = .CommandText & "AND c.Update_Indicator_Code = @Update_Indicator_Code "
                        .CommandText = .CommandText & "AND b.Permit_Approval_Date >= @Date_From "
                        .CommandText = .CommandText & "AND b.Permit_Approval_Date <=  @Date_To)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Update_Indicator_Code", strUpdateIndicator)
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                    End With

                    sqlAdapter.Fill(mydataset)
                    sqlcomm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch sqlExc As SqlException

                    ' The provider's raw message is shown first, then the translated or general
                    ' text, so a SQL Server failure here produces two dialogs before logging.
                    MessageBox.Show("at sqlExc.Message is : " & sqlExc.Message)

                    mstrErrorMessage = ""

                    ' Collect all general validation rule error messages.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExc.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then

                        MessageBox.Show("InPaymentUpdatePermit - Database SQL General Error.  Error has been logged.", "Load Records InPaymentUpdatePermit")

                    Else

                        MessageBox.Show("InPaymentUpdatePermit - " & mstrErrorMessage, "Load Records InPaymentUpdatePermit")

                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlExc)

                    ErrorDatabase.LogException(sqlExc)

                Catch exc As Exception

                    ' Non-database exceptions here show their message before being rethrown.
                    MessageBox.Show("at exc.Message is : " & exc.Message)

                    Throw exc

                Finally
                    conn.Close()
                End Try

            Case "SQLite"

                Dim connstring As String = CalnoRixRegReader.getConnString(databaseType, "")
                Dim conn As New SQLiteConnection(connstring)
                Dim sqlcomm As New SQLiteCommand
                Dim sqlAdapter As New SQLiteDataAdapter(sqlcomm)

                ' The same whole-day widening applies for SQLite.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    'Open database connection.
                    conn.Open()

                    ' Define Command Object Properties
                    With sqlcomm
                        .Connection = conn
                        .CommandTimeout = 120
                        ' The SQLite text matches the SQL Server one, without hints.
                        .CommandText = "SELECT a.* FROM TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT b "
                        .CommandText = .CommandText & "ON (a.CR_Number = b.CR_Number "
                        .CommandText = .CommandText & "AND a.Job_Number = b.Job_Number "
                        .CommandText = .CommandText & "AND a.User_ID = b.User_ID) "
                        .CommandText = .CommandText & "JOIN TTEC_TED_UPDATE c "
                        .CommandText = .CommandText & "ON (a.CR_Number = c.CR_Number "
                        .CommandText = .CommandText & "AND a.Job_Number = c.Job_Number "
                        .CommandText = .CommandText & "AND a.User_ID = c.User_ID) "
                        .CommandText = .CommandText & "WHERE ("
                        .CommandText = .CommandText & "a.CR_Number = @CR_Number AND a.User_ID = @User_ID AND a.Message_Type = @Message_Type "
                        .CommandText = .CommandText & "AND c.Update_Indicator_Code = @Update_Indicator_Code "
                        .CommandText = .CommandText & "AND b.Permit_Approval_Date >= @Date_From "
                        .CommandText = .CommandText & "AND b.Permit_Approval_Date <=  @Date_To)"

                        .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                        .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                        .Parameters.Add(New SQLiteParameter("@Message_Type", strMessageType))
                        .Parameters.Add(New SQLiteParameter("@Update_Indicator_Code", strUpdateIndicator))
                        .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                        .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                    End With

                    sqlAdapter.Fill(mydataset)
                    sqlcomm = Nothing

                    'Close database connection.
                    conn.Close()

                Catch SQLiteExc As SQLiteException

                    ' The raw SQLite message is shown and logged, with no rethrow.
                    MessageBox.Show("InPaymentUpdatePermit - " & SQLiteExc.Message, "Load Records InPaymentUpdatePermit")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLiteExc)

                    ErrorDatabase.LogException(SQLiteExc)

                Catch exc As Exception

                    ' Non-database exceptions are shown, then rethrown.
                    MessageBox.Show("at exc.Message is : " & exc.Message)

                    Throw exc

                Finally
                    conn.Close()
                End Try

            Case Else
                ' Unknown type: prompt and empty DataSet.
                MessageBox.Show("Please check configuration.")
        End Select
        ' Return the DataSet
        Return mydataset
    End Function

#End Region

#End Region

End Class

#End Region
