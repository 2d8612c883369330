' Reads, writes and searches outward declarations together with their update, refund and permit
' records on MySQL, SQL Server Express or SQLite, choosing the branch from the engine name each
' data method fetches from CalnoRixRegReader. Each method opens its own connection. The composite
' Load, Save, Update and Delete pass one transaction to UpdateDC, RefundDC and PermitDC, but call
' OutwardDC with keys or data only. Save and Update first copy the passed structure's four parts
' into this object's fields, and Update deletes the stored parts before saving. Search methods
' return DataSets and log database errors without rethrowing, while write methods roll back and
' rethrow.
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.ApplicationServices
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports QuareVel.Shared
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate

''' <summary>
''' Deriving from MarshalByRefObject means that when an instance is reached across an
''' application-domain or remoting boundary, callers hold a proxy and each call runs in the domain
''' that created the object. That includes the modal message boxes shown on the error paths below.
''' The implemented interface is the contract such callers program against, and every data method
''' here is wired to it through an Implements clause, so a signature change must be made on both
''' sides.
''' </summary>
Public Class OutwardUpdatePermitDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IOutwardUpdatePermit

#Region " Data "

    ''' <summary>
    ''' Scratch holder for the text looked up from a SQL Server error number. It is cleared and
    ''' refilled inside each SQL Server catch block and read only there, right after the lookup.
    ''' Whatever it holds between calls is just the last such lookup, and no other member reads it.
    ''' </summary>
    Private mstrErrorMessage As String = ""

    Private mobjBusErr As BusinessErrors
    Private mobjVal As Validation

    ''' <summary>
    ''' These four fields back the Outward, PermitUpdate, Refund and Permit properties. Save and
    ''' Update overwrite all four from their argument before choosing an engine branch, so after
    ''' either call they hold the parts last passed in, even if the write then failed or the engine
    ''' name was unrecognised. Load never touches them; it builds and returns a separate structure,
    ''' so loading does not change what a later GetBusinessRules call sees through these properties.
    ''' </summary>
    Private msOutward As Structures.structOutward
    Private msUpdate As Structures.structUpdate
    Private msRefund As Structures.structRefund
    Private msPermit As Structures.structPermit

#End Region

#Region " Property "

#Region " Outward "
    Public Property Outward() As Structures.structOutward Implements Interfaces.IOutwardUpdatePermit.Outward
        Get
            Return msOutward
        End Get
        Set(ByVal Value As Structures.structOutward)
            msOutward = Value
        End Set
    End Property
#End Region

#Region " Update "
    ''' <summary>
    ''' Exposed as PermitUpdate on the interface, while the matching member of
    ''' structOutwardUpdatePermit is named Update. Save and Update copy that member into this
    ''' property and then save from it. Load fills the structure's Update member directly without
    ''' passing through here, so keep the two names in mind when wiring callers.
    ''' </summary>
    Public Property PermitUpdate() As Structures.structUpdate Implements Interfaces.IOutwardUpdatePermit.PermitUpdate
        Get
            Return msUpdate
        End Get
        Set(ByVal Value As Structures.structUpdate)
            msUpdate = Value
        End Set
    End Property
#End Region

#Region " Refund "
    Public Property Refund() As Structures.structRefund Implements Interfaces.IOutwardUpdatePermit.Refund
        Get
            Return msRefund
        End Get
        Set(ByVal Value As Structures.structRefund)
            msRefund = Value
        End Set
    End Property
#End Region

#Region " Permit "
    Public Property Permit() As Structures.structPermit Implements Interfaces.IOutwardUpdatePermit.Permit
        Get
            Return msPermit
        End Get
        Set(ByVal Value As Structures.structPermit)
            msPermit = Value
        End Set
    End Property
#End Region

#End Region

#Region " Validate Methods"
    ''' <summary>
    ''' Passes this instance itself, not a copy of its parts, to the shared
    ''' Validation.GetBusinessRules and returns the BusinessErrors it produces unchanged. The
    ''' validator therefore receives the object in whatever state it has at that moment, four part
    ''' properties included. No connection is opened here and no engine name is read.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements Interfaces.IOutwardUpdatePermit.GetBusinessRules
        Return Validation.GetBusinessRules(Me)
    End Function
#End Region

#Region " Data Access Methods "

#Region " Load "

#Region " Load Records from Proxy Database"
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.IBaseInterface.LoadProxy
        ' The engine name is fetched at the start of each call rather than kept on the instance.
        ' Select Case below acts only on the strings MySQL, SQLEXPRESS and SQLite; anything else,
        ' including an empty name, lands in Case Else.
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        Dim myDS As DataSet = New DataSet

        Select Case strDBType
            Case "MySQL"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                ' The adapter is built around the still-empty command, and the connection, text
                ' and parameters are set on that command afterwards. This order works because the
                ' adapter holds a reference to the same command object, and Fill uses the command
                ' as it stands when Fill is called, not when the adapter was constructed.
                Dim conn As MySqlConnection = New MySqlConnection(strConString)
                Dim cmd As MySqlCommand = New MySqlCommand
                Dim da As MySqlDataAdapter = New MySqlDataAdapter(cmd)

                Try
                    ' The connection is opened explicitly before Fill. An adapter given an already
                    ' open connection leaves it open when it finishes, so the Close after Fill is
                    ' what releases the connection on the success path.
                    conn.Open()
                    With cmd
                        .Connection = conn
                        ' A 120-second timeout replaces the provider default, giving a slow query
                        ' two minutes before the provider abandons it with an exception. That
                        ' exception then reaches one of the Catch blocks below, depending on its
                        ' type.
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                        ' Values are bound as named ?-prefixed parameters, the form the MySQL
                        ' provider expects. The CR number and user ID are therefore sent as data
                        ' rather than spliced into the SQL text, and each name must match its
                        ' placeholder in the command text exactly.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With

                    ' Fill runs the SELECT and adds one table to myDS holding the result. When no
                    ' header matches, the table is still added, with its columns but no rows.
                    da.Fill(myDS)
                    cmd = Nothing
                    conn.Close()

                Catch myEX As MySqlException
                    ' Only members of the Windows Administrators role get the extra LogNoPrompt
                    ' record; ErrorDatabase.LogException runs for every user. The MySQL branch
                    ' shows no message and does not rethrow, so the method carries on past the
                    ' Select and returns the DataSet in whatever state Fill left it.
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEX)
                    End If
                    ErrorDatabase.LogException(myEX)
                Catch ex As Exception
                    ' Exceptions other than the provider's own type are rethrown. In that case the
                    ' caller gets the exception instead of a DataSet, and the connection opened
                    ' above is not closed by this branch.
                    Throw ex
                End Try

            ' On SQL Server Express the header is read WITH(NOLOCK). The SELECT takes no shared
            ' locks, so it neither waits for nor blocks writers, and it can return rows written by
            ' transactions that have not yet committed.
            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConString)
                Dim cmd As SqlClient.SqlCommand = New SqlCommand
                Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmd)

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"

                        ' AddWithValue infers each parameter's SQL type from the .NET value:
                        ' strings are sent as nvarchar sized to the value. The @-names must match
                        ' the placeholders in the command text.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    da.Fill(myDS)
                    cmd = Nothing
                    conn.Close()

                Catch myEX As SqlClient.SqlException
                    ' Cleared before the lookup so that, if GetXMLMessage throws, no earlier
                    ' message is left behind in the field.
                    mstrErrorMessage = ""
                    ' The SQL Server error number is converted to text and used, together with the
                    ' SQLEXPRESS engine name, as the key for a configured message.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", myEX.Number.ToString())
                    ' Len of the trimmed text is 0 both for an empty result and for one made only
                    ' of spaces. Either case falls back to the generic message; otherwise the
                    ' looked-up text is shown after the class name.
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("OutwardUpdatePermit - Database SQL General Error.  Error has been logged.", "Load OutwardUpdatePermit")
                    Else
                        MessageBox.Show("OutwardUpdatePermit - " + mstrErrorMessage, "Load OutwardUpdatePermit")
                    End If
                    ' After the user has dismissed the message, the exception is logged and then
                    ' swallowed. Control leaves the Select and the DataSet is returned, possibly
                    ' without the table Fill would have added.
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEX)
                    End If
                    ErrorDatabase.LogException(myEX)
                Catch ex As Exception
                    Throw ex
                End Try

            ' The SQLite branch binds @-named parameters like SQL Server, but has no locking hint.
            ' On error it shows the provider's own Message text instead of a looked-up one.
            Case "SQLite"
                ' Load records from SQLite

                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConString)
                Dim cmd As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
                Dim da As SQLite.SQLiteDataAdapter = New SQLite.SQLiteDataAdapter(cmd)

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)

                    End With

                    da.Fill(myDS)
                    'Free resources
                    cmd = Nothing
                    conn.Close()
                Catch sqliteError As SQLite.SQLiteException
                    ' MessageBox.Show is modal, so the method does not return until the user
                    ' dismisses the box. Logging then follows, and the exception is swallowed as
                    ' in the other branches.
                    MessageBox.Show("OutwardUpdatePermit - " & sqliteError.Message, "Load OutwardUpdatePermit")
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteError)
                    End If
                    ErrorDatabase.LogException(sqliteError)
                Catch ex As Exception
                    Throw ex
                End Try
            ' An unrecognised engine name shows a configuration prompt, logs nothing and returns
            ' the new DataSet with no tables.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' Returned on every path that does not throw, including after a handled database error. An
        ' empty DataSet can therefore mean either that no header matched or that the query failed.
        Return myDS
    End Function

#End Region

#Region " Load Records Header Data from Proxy Database"
    ''' <summary>
    ''' Narrows the header query of the two-argument overload by Message_Type as well. All three
    ''' values are compared for equality, so an empty message type matches only rows whose
    ''' Message_Type is an empty string; it is not treated as a wildcard as blanks are in the
    ''' LoadProxy searches below.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet Implements QuareVel.Shared.Interfaces.IOutwardUpdatePermit.LoadProxy
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()

        Dim myDS As DataSet = New DataSet

        Select Case strDBType
            Case "MySQL"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As MySqlConnection = New MySqlConnection(strConString)
                Dim cmd As MySqlCommand = New MySqlCommand
                Dim da As MySqlDataAdapter = New MySqlDataAdapter(cmd)

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        ' The three conditions sit inside one parenthesised AND, and each ?-name
                        ' in this text has a matching Add call just below.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"

                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With

                    da.Fill(myDS)
                    cmd = Nothing
                    conn.Close()

                Catch myEX As MySqlException
                    ' As in the two-argument overload, a MySQL error is only logged, never shown,
                    ' and the method goes on to return normally.
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEX)
                    End If
                    ErrorDatabase.LogException(myEX)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConString)
                Dim cmd As SqlClient.SqlCommand = New SqlCommand
                Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmd)

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        ' Apart from the parameter calls, the NOLOCK hint on the header table is
                        ' the only difference between this text and the SQLite one.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With

                    da.Fill(myDS)
                    cmd = Nothing
                    conn.Close()

                Catch myEX As SqlClient.SqlException
                    ' Each SQL Server catch in this class runs the same steps in the same order:
                    ' clear the field, look up text by error number, show it, then log. Logging
                    ' therefore happens only after the user has closed the message.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", myEX.Number.ToString())
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("OutwardUpdatePermit - Database SQL General Error.  Error has been logged.", "Load OutwardUpdatePermit")
                    Else
                        MessageBox.Show("OutwardUpdatePermit - " + mstrErrorMessage, "Load OutwardUpdatePermit")
                    End If
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEX)
                    End If
                    ErrorDatabase.LogException(myEX)
                Catch ex As Exception
                    Throw ex
                End Try

            ' SQLite reuses the SQL Server statement without WITH(NOLOCK), binding the same three
            ' @-named values through AddWithValue.
            Case "SQLite"
                ' Load records from SQLite

                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConString)
                Dim cmd As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
                Dim da As SQLite.SQLiteDataAdapter = New SQLite.SQLiteDataAdapter(cmd)

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With

                    da.Fill(myDS)
                    'Free resources
                    cmd = Nothing
                    conn.Close()

                Catch sqliteError As SQLite.SQLiteException
                    ' The raw SQLite message is shown in a modal box. The method waits there, then
                    ' logs the error and returns the DataSet.
                    MessageBox.Show("OutwardUpdatePermit - " & sqliteError.Message, "Load OutwardUpdatePermit")

                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteError)
                    End If
                    ErrorDatabase.LogException(sqliteError)
                Catch ex As Exception
                    Throw ex
                End Try
            ' An unknown engine again gets the configuration prompt and an empty DataSet, with
            ' nothing logged.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return myDS
    End Function
#End Region

#Region " Load Record Data from Proxy Database "

#Region " Load OutwardUpdate Data From Proxy "
    ''' <summary>
    ''' Returns the distinct Job_Number, CR_Number, User_ID and Message_Type combinations from
    ''' TTEC_TED_TRADENET_MESSAGE that also have approval-condition, party and permit rows under the
    ''' same three keys. The CR number is always applied. User ID, message type, approval code and
    ''' importer name are added only when non-blank after trimming, and the approval date range only
    ''' when neither date equals CalnoRixConstant.MinDate(). In this signature the To date precedes
    ''' the From date, the reverse of the next two overloads.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitApprovalCode As String, ByVal strImporterName As String, ByVal dtePermitApprovalDateTo As Date, ByVal dtePermitApprovalDateFrom As Date) As DataSet Implements QuareVel.Shared.Interfaces.IOutwardUpdatePermit.LoadProxy

        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()

        Dim myDS As DataSet = New DataSet

        Select Case strDBType
            Case "MySQL"
                ' Not Yet Implemented
            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConString)
                Dim cmd As SqlClient.SqlCommand = New SqlCommand
                Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmd)

                Dim bEndDate As String = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                Dim bStartDate As String = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)
                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120

                        ' Inner joins on Job_Number, CR_Number and User_ID drop any message that
                        ' lacks a row in the condition, party or permit table. DISTINCT then folds
                        ' together the repeats the joins create. For example, a message with two
                        ' condition rows, three party rows and one permit row gives 2 × 3 × 1 = 6
                        ' joined rows but only one result row.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type FROM TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b WITH(NOLOCK)"
                        .CommandText &= " ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID) "
                        .CommandText &= "JOIN TTEC_TED_PARTY c WITH(NOLOCK) ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID) "
                        .CommandText &= "JOIN TTEC_TED_PERMIT d WITH(NOLOCK) ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID) "
                        ' The WHERE clause opens its parenthesis here, and the closing one is
                        ' appended only after every optional filter. Each filter appended in
                        ' between must therefore start with " AND ".
                        .CommandText &= "WHERE ("

                        'CR_Nummber
                        .CommandText &= "a.CR_Number = @CR_Number"
                        ' The CR number is bound unconditionally, so a blank CR number is searched
                        ' for literally. The optional filters that follow are skipped when blank.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        'user id
                        If Len(Trim(strUserID)) > 0 Then
                            ' Len(Trim(...)) > 0 treats Nothing, empty and all-space input alike
                            ' as absent, because the Visual Basic Trim function returns an empty
                            ' string for Nothing. A value that is present is bound as given, not
                            ' trimmed.
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If

                        'MessageType
                        If Len(Trim(strMessageType)) > 0 Then

                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            .Parameters.AddWithValue("@Message_Type", strMessageType)

                        End If

                        If Len(Trim(strPermitApprovalCode)) > 0 Then

                            ' The approval code filters by prefix: it is bound with % appended, so
                            ' "AB" matches any Condition_Code_Description_1 starting with AB. A %
                            ' or _ inside the code itself also acts as a LIKE wildcard, since
                            ' neither is escaped.
                            .CommandText &= " AND b.Condition_Code_Description_1 LIKE @Condition_Code_Description_1"
                            .Parameters.AddWithValue("@Condition_Code_Description_1", strPermitApprovalCode & "%")

                        End If
                        'Importer Name
                        If Len(Trim(strImporterName)) > 0 Then

                            ' The importer name is matched exactly, and the same party row must
                            ' carry Type 'IM', which is written into the SQL text here rather than
                            ' bound. A message qualifies when at least one of its party rows
                            ' satisfies both conditions.
                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = 'IM'"
                            .Parameters.AddWithValue("@Party_Name_1", strImporterName)

                        End If

                        'Permit Approval Date
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate() And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate() Then
                            ' The range is widened to whole days: From is cut back to 00:00:00 and
                            ' To is moved to 23:59:59, each on its own day. A From of 14:30 and a
                            ' To of 09:15 the next day thus cover both days entirely. Both dates
                            ' must be set; if either equals MinDate, the range is dropped
                            ' altogether rather than left open on one side. Reassigning these
                            ' ByVal parameters leaves the caller's values unchanged.
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)

                            .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                        End If
                        ' Closes the parenthesis opened after WHERE. It has to follow the last
                        ' optional filter for the statement to be well formed.
                        .CommandText &= ")"


                    End With

                    ' Fill adds one table of distinct key rows. When nothing matches, the table is
                    ' present but empty.
                    da.Fill(myDS)
                    cmd = Nothing
                    conn.Close()
                Catch myEx As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", myEx.Number.ToString())
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("Outward Update - Database SQL General Error.  Error has been logged.", "Load Outward Update")
                    Else
                        MessageBox.Show("Outward Update - " + mstrErrorMessage, "Load Outward Update")
                    End If

                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEx)
                    End If
                    ErrorDatabase.LogException(myEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    bEndDate = Nothing
                    bStartDate = Nothing
                End Try

            ' The SQLite version keeps the same joins and filters without NOLOCK and adds each
            ' value as a SQLiteParameter object. Every optional filter behaves as in the SQL
            ' Server branch above.
            Case "SQLite"
                ' Load records from SQLite

                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConString)
                Dim cmd As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
                Dim da As SQLite.SQLiteDataAdapter = New SQLite.SQLiteDataAdapter(cmd)

                Dim bEndDate As String = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                Dim bStartDate As String = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120

                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type FROM TTEC_TED_TRADENET_MESSAGE a "
                        .CommandText &= "JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID) JOIN TTEC_TED_PARTY c ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID) "
                        ' This piece ends in WHERE (, so the CR number condition appended next
                        ' must come directly after it.
                        .CommandText &= "JOIN TTEC_TED_PERMIT d ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID) WHERE ("

                        'CR_Nummber
                        .CommandText &= "a.CR_Number = @CR_Number"
                        .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                        'user id
                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                        End If

                        'MessageType
                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", strMessageType))
                        End If

                        If Len(Trim(strPermitApprovalCode)) > 0 Then

                            .CommandText &= " AND b.Condition_Code_Description_1 LIKE @Condition_Code_Description_1"
                            ' Same prefix search as on SQL Server: the trailing % is added here in
                            ' code, and callers are not expected to supply it.
                            .Parameters.Add(New SQLite.SQLiteParameter("@Condition_Code_Description_1", strPermitApprovalCode & "%"))

                        End If
                        'Importer Name
                        If Len(Trim(strImporterName)) > 0 Then

                            ' As in the SQL Server branch, Type 'IM' is part of the SQL text
                            ' rather than a bound value.
                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = 'IM'"
                            .Parameters.Add(New SQLite.SQLiteParameter("@Party_Name_1", strImporterName))

                        End If

                        'Permit Approval Date
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate() And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate() Then
                            ' Same whole-day widening. SQLite has no dedicated date storage class,
                            ' so these bounds order correctly only when the Date values the
                            ' provider binds and the stored Permit_Approval_Date values share one
                            ' representation.
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)

                            .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            .Parameters.Add(New SQLite.SQLiteParameter("@Permit_Approval_Date_From", dtePermitApprovalDateFrom))
                            .Parameters.Add(New SQLite.SQLiteParameter("@Permit_Approval_Date_To", dtePermitApprovalDateTo))
                        End If
                        .CommandText &= ")"
                    End With

                    da.Fill(myDS)
                    'Free resources
                    cmd = Nothing
                    conn.Close()
                Catch sqliteError As SQLite.SQLiteException
                    ' The SQLite error text is shown as the provider reports it under the Load
                    ' Outward Update caption, then logged, and the DataSet is still returned.
                    MessageBox.Show("Outward Update - " & sqliteError.Message, "Load Outward Update")
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteError)
                    End If
                    ErrorDatabase.LogException(sqliteError)
                Catch ex As Exception
                    Throw ex
                Finally
                    bEndDate = Nothing
                    bStartDate = Nothing
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' Returned on every non-throwing path. Callers reading Tables(0) must first check that a
        ' table exists, because the unrecognised-engine path returns a DataSet with none.
        Return myDS
    End Function
#End Region

#Region " Load OutwardUpdate Data From Proxy "

    ''' <summary>
    ''' The widest search: it returns the same distinct message keys, with transport and header
    ''' tables also joined. Job number, declaration type, importer, exporter, in- and out-carrier
    ''' agent, in- and out-flight number, in- and out-vessel name and the approval date range can
    ''' each narrow the result. Only the CR number is always applied, and every text filter is
    ''' skipped when blank after trimming. Here From precedes To, and the in-carrier agent sits
    ''' between importer and exporter names.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDeclarationType As String, ByVal strImporterName As String, ByVal strInCarrierAgent As String, ByVal strExporterName As String, ByVal strOutCarrierAgent As String, ByVal strInFlightNumber As String, ByVal strOutFlightNumber As String, ByVal strInVesselName As String, ByVal strOutVesselName As String, ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date) As DataSet Implements QuareVel.Shared.Interfaces.IOutwardUpdatePermit.LoadProxy

        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()

        Dim myDS As DataSet = New DataSet

        Select Case strDBType
            Case "MySQL"
                ' Not Yet Implemented
            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConString)
                Dim cmd As SqlClient.SqlCommand = New SqlCommand
                Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmd)

                Dim bEndDate As String = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                Dim bStartDate As String = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)
                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120

                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type FROM TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b WITH(NOLOCK)"
                        .CommandText &= " ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID) "
                        .CommandText &= "JOIN TTEC_TED_PARTY c WITH(NOLOCK) ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID) "
                        .CommandText &= "JOIN TTEC_TED_PERMIT d WITH(NOLOCK) ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID) "
                        ' Joining transport as e and header as f makes both rows required: a
                        ' message with no transport row or no header row under its three keys is
                        ' never returned, whatever filters are given. The condition table b is
                        ' joined too, although no filter here reads it, so at least one condition
                        ' row is also required.
                        .CommandText &= "JOIN TTEC_TED_TRANSPORT e WITH(NOLOCK) ON (a.Job_Number = e.Job_Number AND a.CR_Number = e.CR_Number AND a.User_ID = e.User_ID) "
                        .CommandText &= "JOIN TTEC_TED_HEADER f WITH(NOLOCK) ON (a.Job_Number = f.Job_Number AND a.CR_Number = f.CR_Number AND a.User_ID = f.User_ID) "
                        .CommandText &= "WHERE ("

                        'CR_Nummber
                        .CommandText &= "a.CR_Number = @CR_Number"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        'user id
                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If

                        If Len(Trim(strJobNumber)) > 0 Then
                            ' A job number narrows the result to that single job within the CR
                            ' number, and within the user when one is given.
                            .CommandText &= " AND a.Job_Number = @Job_Number"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        End If

                        'MessageType
                        If Len(Trim(strMessageType)) > 0 Then

                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            .Parameters.AddWithValue("@Message_Type", strMessageType)

                        End If

                        If Len(Trim(strDeclarationType)) > 0 Then
                            ' Declaration type is checked on the joined header row f, which shares
                            ' the message's job number, CR number and user ID.
                            .CommandText &= " AND f.Declaration_Type = @Declaration_Type"
                            .Parameters.AddWithValue("@Declaration_Type", strDeclarationType)
                        End If

                        'Importer Name
                        If Len(Trim(strImporterName)) > 0 Then

                            ' Each party filter pairs a name with its own Type code on the single
                            ' party alias c. The codes are IM for the importer here, EX for the
                            ' exporter, CG for the in-carrier agent and CA for the out-carrier
                            ' agent. A message qualifies when one of its party rows has both the
                            ' name and the code.
                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                            .Parameters.AddWithValue("@Party_Name_1", strImporterName)
                            ' Here the Type code is bound as @Type, whereas the previous overload
                            ' writes 'IM' into the SQL text. Both compare against the same value.
                            .Parameters.AddWithValue("@Type", "IM")

                        End If

                        If Len(Trim(strExporterName)) > 0 Then

                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                            .Parameters.AddWithValue("@Party_Name_1", strExporterName)
                            .Parameters.AddWithValue("@Type", "EX")

                        End If

                        'In CARRIER AGENT
                        If Len(Trim(strInCarrierAgent)) > 0 Then

                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                            .Parameters.AddWithValue("@Party_Name_1", strInCarrierAgent)
                            .Parameters.AddWithValue("@Type", "CG")

                        End If

                        'CARRIER AGENT
                        If Len(Trim(strOutCarrierAgent)) > 0 Then

                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                            .Parameters.AddWithValue("@Party_Name_1", strOutCarrierAgent)
                            .Parameters.AddWithValue("@Type", "CA")

                        End If

                        'Transport ID
                        If Len(Trim(strInFlightNumber)) > 0 Then
                            ' Flight numbers are matched against Transport_ID and vessel names
                            ' against Vessel_Name, each with a Direction of IN for the inward
                            ' value and OU for the outward one. A message qualifies when one
                            ' transport row carries both the identifier and that direction.
                            .CommandText &= " AND e.Transport_ID = @Transport_ID AND e.Direction = @Direction"
                            .Parameters.AddWithValue("@Transport_ID", strInFlightNumber)
                            .Parameters.AddWithValue("@Direction", "IN")
                        End If

                        If Len(Trim(strOutFlightNumber)) > 0 Then
                            .CommandText &= " AND e.Transport_ID = @Transport_ID AND e.Direction = @Direction"
                            .Parameters.AddWithValue("@Transport_ID", strOutFlightNumber)
                            .Parameters.AddWithValue("@Direction", "OU")
                        End If

                        If Len(Trim(strInVesselName)) > 0 Then
                            .CommandText &= " AND e.Vessel_Name = @Vessel_Name AND e.Direction = @Direction"
                            .Parameters.AddWithValue("@Vessel_Name", strInVesselName)
                            .Parameters.AddWithValue("@Direction", "IN")
                        End If

                        If Len(Trim(strOutVesselName)) > 0 Then
                            .CommandText &= " AND e.Vessel_Name = @Vessel_Name AND e.Direction = @Direction"
                            .Parameters.AddWithValue("@Vessel_Name", strOutVesselName)
                            .Parameters.AddWithValue("@Direction", "OU")
                        End If

                        'Permit Approval Date
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate() And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate() Then
                            ' Whole-day widening as before; in this signature From is the earlier
                            ' of the two dates. The range is dropped if either date equals
                            ' MinDate.
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)

                            .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                        End If
                        .CommandText &= ")"


                    End With

                    da.Fill(myDS)
                    cmd = Nothing
                    conn.Close()
                Catch myEx As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", myEx.Number.ToString())
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("Outward Update - Database SQL General Error.  Error has been logged.", "Load Outward Update")
                    Else
                        MessageBox.Show("Outward Update - " + mstrErrorMessage, "Load Outward Update")
                    End If

                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEx)
                    End If
                    ErrorDatabase.LogException(myEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    bEndDate = Nothing
                    bStartDate = Nothing
                End Try

            ' SQLite mirrors the SQL Server joins and filters, binding each value through a new
            ' SQLiteParameter. The statement text differs only in how the join clauses are split
            ' and in having no NOLOCK.
            Case "SQLite"
                ' Load records from SQLite

                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConString)
                Dim cmd As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
                Dim da As SQLite.SQLiteDataAdapter = New SQLite.SQLiteDataAdapter(cmd)

                Dim bEndDate As String = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                Dim bStartDate As String = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120

                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type FROM TTEC_TED_TRADENET_MESSAGE a "
                        .CommandText &= "JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID) JOIN TTEC_TED_PARTY c ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID) "
                        .CommandText &= "JOIN TTEC_TED_PERMIT d ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID) "


                        ' The transport and header joins are appended together, and the piece ends
                        ' with WHERE (, ready for the CR number condition.
                        .CommandText &= "JOIN TTEC_TED_TRANSPORT e ON (a.Job_Number = e.Job_Number AND a.CR_Number = e.CR_Number AND a.User_ID = e.User_ID) JOIN TTEC_TED_HEADER f ON (a.Job_Number = f.Job_Number AND a.CR_Number = f.CR_Number AND a.User_ID = f.User_ID) WHERE ("

                        'CR_Nummber
                        .CommandText &= "a.CR_Number = @CR_Number"
                        .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                        'user id
                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                        End If

                        If Len(Trim(strJobNumber)) > 0 Then
                            .CommandText &= " AND a.Job_Number = @Job_Number"
                            .Parameters.Add(New SQLite.SQLiteParameter("@Job_Number", strJobNumber))
                        End If

                        'MessageType
                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", strMessageType))
                        End If

                        If Len(Trim(strDeclarationType)) > 0 Then
                            .CommandText &= " AND f.Declaration_Type = @Declaration_Type"
                            .Parameters.Add(New SQLite.SQLiteParameter("@Declaration_Type", strDeclarationType))
                        End If

                        'Importer Name
                        If Len(Trim(strImporterName)) > 0 Then

                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                            .Parameters.Add(New SQLite.SQLiteParameter("@Party_Name_1", strImporterName))
                            ' As on SQL Server, the party Type code is bound as @Type alongside
                            ' the name.
                            .Parameters.Add(New SQLite.SQLiteParameter("@Type", "IM"))

                        End If

                        If Len(Trim(strExporterName)) > 0 Then

                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                            .Parameters.Add(New SQLite.SQLiteParameter("@Party_Name_1", strExporterName))
                            .Parameters.Add(New SQLite.SQLiteParameter("@Type", "EX"))

                        End If

                        'In CARRIER AGENT
                        If Len(Trim(strInCarrierAgent)) > 0 Then

                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                            .Parameters.Add(New SQLite.SQLiteParameter("@Party_Name_1", strInCarrierAgent))
                            .Parameters.Add(New SQLite.SQLiteParameter("@Type", "CG"))

                        End If

                        'CARRIER AGENT
                        If Len(Trim(strOutCarrierAgent)) > 0 Then

                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                            .Parameters.Add(New SQLite.SQLiteParameter("@Party_Name_1", strOutCarrierAgent))
                            .Parameters.Add(New SQLite.SQLiteParameter("@Type", "CA"))

                        End If

                        'Transport ID
                        If Len(Trim(strInFlightNumber)) > 0 Then
                            .CommandText &= " AND e.Transport_ID = @Transport_ID AND e.Direction = @Direction"
                            .Parameters.Add(New SQLite.SQLiteParameter("@Transport_ID", strInFlightNumber))
                            ' Direction IN pairs with the inward flight number; the outward block
                            ' below uses OU.
                            .Parameters.Add(New SQLite.SQLiteParameter("@Direction", "IN"))
                        End If

                        If Len(Trim(strOutFlightNumber)) > 0 Then
                            .CommandText &= " AND e.Transport_ID = @Transport_ID AND e.Direction = @Direction"
                            .Parameters.Add(New SQLite.SQLiteParameter("@Transport_ID", strOutFlightNumber))
                            .Parameters.Add(New SQLite.SQLiteParameter("@Direction", "OU"))
                        End If


                        If Len(Trim(strInVesselName)) > 0 Then
                            .CommandText &= " AND e.Vessel_Name = @Vessel_Name AND e.Direction = @Direction"
                            .Parameters.Add(New SQLite.SQLiteParameter("@Vessel_Name", strInVesselName))
                            .Parameters.Add(New SQLite.SQLiteParameter("@Direction", "IN"))
                        End If

                        If Len(Trim(strOutVesselName)) > 0 Then
                            .CommandText &= " AND e.Vessel_Name = @Vessel_Name AND e.Direction = @Direction"
                            .Parameters.Add(New SQLite.SQLiteParameter("@Vessel_Name", strOutVesselName))
                            .Parameters.Add(New SQLite.SQLiteParameter("@Direction", "OU"))
                        End If


                        'Permit Approval Date
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate() And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate() Then
                            ' Same whole-day widening. It carries the same requirement that bound
                            ' and stored dates share one representation on SQLite.
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)

                            .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            .Parameters.Add(New SQLite.SQLiteParameter("@Permit_Approval_Date_From", dtePermitApprovalDateFrom))
                            .Parameters.Add(New SQLite.SQLiteParameter("@Permit_Approval_Date_To", dtePermitApprovalDateTo))
                        End If
                        .CommandText &= ")"
                    End With

                    da.Fill(myDS)
                    'Free resources
                    cmd = Nothing
                    conn.Close()
                Catch sqliteError As SQLite.SQLiteException
                    ' SQLite errors are shown, logged and swallowed, and the DataSet is returned
                    ' below.
                    MessageBox.Show("Outward Update - " & sqliteError.Message, "Load Outward Update")
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteError)
                    End If
                    ErrorDatabase.LogException(sqliteError)
                Catch ex As Exception
                    Throw ex
                Finally
                    bEndDate = Nothing
                    bStartDate = Nothing
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return myDS
    End Function

#End Region

#Region " Load OutwardUpdate Data From Proxy "

    ''' <summary>
    ''' Returns distinct message keys that have both an update row and a permit row under the same
    ''' job number, CR number and user ID. The result can be narrowed by user, job number, message
    ''' type, a job number reference compared with the update's Task_ID, and the permit approval
    ''' date range. In this signature From precedes To, and the CR number is always applied.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitNumber As String, ByVal strJobNumberReference As String, ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date) As DataSet Implements QuareVel.Shared.Interfaces.IOutwardUpdatePermit.LoadProxy

        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()

        Dim myDS As DataSet = New DataSet

        Select Case strDBType
            Case "MySQL"
                ' Not Yet Implemented
            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConString)
                Dim cmd As SqlClient.SqlCommand = New SqlCommand
                Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmd)

                Dim bEndDate As String = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                Dim bStartDate As String = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)
                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120

                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type FROM TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK)"
                        ' In this search b is TTEC_TED_UPDATE and c is TTEC_TED_PERMIT, so the
                        ' approval dates further down are read from c rather than from d as in the
                        ' other searches. The inner joins exclude any message that lacks either
                        ' row.
                        .CommandText &= " JOIN TTEC_TED_UPDATE b WITH(NOLOCK) ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID) "
                        .CommandText &= "JOIN TTEC_TED_PERMIT c WITH(NOLOCK) ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID) WHERE ("

                        'CR_Nummber
                        .CommandText &= "a.CR_Number = @CR_Number"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        'user id
                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If

                        If Len(Trim(strJobNumber)) > 0 Then
                            .CommandText &= " AND a.Job_Number = @Job_Number"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        End If

                        'MessageType
                        If Len(Trim(strMessageType)) > 0 Then

                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            .Parameters.AddWithValue("@Message_Type", strMessageType)

                        End If

                        'Job Number Reference
                        If Len(Trim(strJobNumberReference)) > 0 Then
                            .CommandText &= " AND b.Task_ID = @Task_ID"
                            ' The reference is compared without its first two characters: Mid from
                            ' position 3 turns "AB1234" into "1234". A reference of one or two
                            ' characters passes the blank test yet becomes an empty string, which
                            ' then matches only an empty Task_ID.
                            .Parameters.AddWithValue("@Task_ID", Mid(strJobNumberReference, 3))
                        End If

                        'Permit Approval Date
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate() And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate() Then
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)

                            ' Approval dates here come from the permit alias c. They are widened
                            ' to whole days and applied only when neither date equals MinDate.
                            .CommandText &= " AND c.Permit_Approval_Date >= @Permit_Approval_Date_From AND c.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                        End If
                        .CommandText &= ")"


                    End With

                    da.Fill(myDS)
                    cmd = Nothing
                    conn.Close()
                Catch myEx As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", myEx.Number.ToString())
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        ' Errors in this search are shown under the Load Outward Update caption
                        ' and swallowed, like the other searches.
                        MessageBox.Show("Outward Update - Database SQL General Error.  Error has been logged.", "Load Outward Update")
                    Else
                        MessageBox.Show("Outward Update - " + mstrErrorMessage, "Load Outward Update")
                    End If

                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEx)
                    End If
                    ErrorDatabase.LogException(myEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    bEndDate = Nothing
                    bStartDate = Nothing
                End Try

            ' The SQLite branch builds the same update and permit joins in two string pieces and
            ' applies the same optional filters with SQLiteParameter objects.
            Case "SQLite"
                ' Load records from SQLite

                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConString)
                Dim cmd As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
                Dim da As SQLite.SQLiteDataAdapter = New SQLite.SQLiteDataAdapter(cmd)

                Dim bEndDate As String = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                Dim bStartDate As String = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120


                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type FROM TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_UPDATE b ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID)"
                        .CommandText &= " JOIN TTEC_TED_PERMIT c ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID) WHERE ("

                        'CR_Nummber
                        .CommandText &= "a.CR_Number = @CR_Number"
                        .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                        'user id
                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                        End If

                        If Len(Trim(strJobNumber)) > 0 Then
                            .CommandText &= " AND a.Job_Number = @Job_Number"
                            .Parameters.Add(New SQLite.SQLiteParameter("@Job_Number", strJobNumber))
                        End If

                        'MessageType
                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", strMessageType))
                        End If

                        'Job Number Reference
                        If Len(Trim(strJobNumberReference)) > 0 Then
                            .CommandText &= " AND b.Task_ID = @Task_ID"
                            ' The same two-character strip as on SQL Server, so both engines
                            ' compare the same Task_ID text.
                            .Parameters.Add(New SQLite.SQLiteParameter("@Task_ID", Mid(strJobNumberReference, 3)))
                        End If

                        'Permit Approval Date
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate() And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate() Then
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            ' Whole-day bounds on c.Permit_Approval_Date, under the same SQLite
                            ' date-representation requirement noted for the earlier searches.
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)

                            .CommandText &= " AND c.Permit_Approval_Date >= @Permit_Approval_Date_From AND c.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            .Parameters.Add(New SQLite.SQLiteParameter("@Permit_Approval_Date_From", dtePermitApprovalDateFrom))
                            .Parameters.Add(New SQLite.SQLiteParameter("@Permit_Approval_Date_To", dtePermitApprovalDateTo))
                        End If
                        .CommandText &= ")"
                    End With

                    da.Fill(myDS)
                    'Free resources
                    cmd = Nothing
                    conn.Close()
                Catch sqliteError As SQLite.SQLiteException
                    MessageBox.Show("Outward Update - " & sqliteError.Message, "Load Outward Update")
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteError)
                    End If
                    ErrorDatabase.LogException(sqliteError)
                Catch ex As Exception
                    Throw ex
                Finally
                    bEndDate = Nothing
                    bStartDate = Nothing
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' Returned on every non-throwing path; an unrecognised engine gives a DataSet with no
        ' tables.
        Return myDS
    End Function

#End Region

#End Region

#End Region

#Region " Delete "
    ''' <summary>
    ''' Removes one job's outward, update, refund and permit parts by job number, CR number and user
    ''' ID. The update, refund and permit deletes share one transaction, committed only after all
    ''' three succeed and rolled back if any throws. OutwardDC.Delete runs first and receives
    ''' neither this connection nor the transaction, so that rollback does not reach it. Failures
    ''' are rethrown after the rollback and close.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) _
         Implements Interfaces.IOutwardUpdatePermit.Delete
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()

        Select Case strDBType
            Case "MySQL"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As MySqlConnection = New MySqlConnection(strConString)
                ' Declared before the Try so that the Catch blocks can roll it back.
                Dim trans As MySqlTransaction = Nothing
                Dim cmd As MySqlCommand = New MySqlCommand

                Try
                    conn.Open()
                    ' One transaction is begun on this connection and handed to the update, refund
                    ' and permit deletes below as their first argument. Their commands must run
                    ' under that transaction for the Commit and Rollback here to cover them.
                    trans = conn.BeginTransaction()

                    Dim myOW As Interfaces.IOutward
                    myOW = New OutwardDC()
                    ' Called with keys only, so this delete runs outside the transaction begun
                    ' above.
                    myOW.Delete(strJobNumber, strCRNumber, strUserID)
                    myOW = Nothing

                    Dim myU As Interfaces.IUpdate
                    myU = New UpdateDC()
                    myU.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myU = Nothing

                    Dim myRFD As Interfaces.IRefund
                    myRFD = New RefundDC()
                    myRFD.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myRFD = Nothing

                    Dim myPMT As Interfaces.IPermit
                    myPMT = New PermitDC()
                    myPMT.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myPMT = Nothing

                    ' Commit makes the three transactional deletes permanent together, and only
                    ' once all of them have returned without throwing.
                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing

                    conn.Close()

                Catch myEX As MySqlException
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEX)
                    End If
                    ErrorDatabase.LogException(myEX)
                    ' Rollback undoes whatever the update, refund and permit deletes did under the
                    ' transaction. The connection is then closed and the same exception rethrown,
                    ' so the caller sees the failure.
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw myEX
                Catch ex As Exception
                    ' Exceptions of any other type get the same rollback, close and rethrow, but
                    ' no logging.
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConString)
                Dim trans As SqlClient.SqlTransaction = Nothing
                Dim cmd As SqlClient.SqlCommand = New SqlCommand
                Try
                    conn.Open()
                    trans = conn.BeginTransaction()

                    Dim myOW As Interfaces.IOutward
                    myOW = New OutwardDC()
                    myOW.Delete(strJobNumber, strCRNumber, strUserID)
                    myOW = Nothing

                    Dim myU As Interfaces.IUpdate
                    myU = New UpdateDC()
                    myU.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myU = Nothing

                    Dim myRFD As Interfaces.IRefund
                    myRFD = New RefundDC()
                    myRFD.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myRFD = Nothing

                    Dim myPMT As Interfaces.IPermit
                    myPMT = New PermitDC()
                    myPMT.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myPMT = Nothing

                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing

                    conn.Close()

                Catch myEX As SqlClient.SqlException
                    ' The SQL Server branch runs the same four deletes in the same order under a
                    ' SqlTransaction. On failure it first shows the looked-up error text.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", myEX.Number.ToString())
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("OutwardUpdatePermit - Database SQL General Error.  Error has been logged.", "Delete OutwardUpdatePermit")
                    Else
                        MessageBox.Show("OutwardUpdatePermit - " + mstrErrorMessage, "Delete OutwardUpdatePermit")
                    End If
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEX)
                    End If
                    ErrorDatabase.LogException(myEX)

                    ' The modal message box comes before Rollback, so the transaction stays open,
                    ' and its deletes uncommitted, until the user dismisses it.
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw myEX

                Catch ex As Exception
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try

            ' SQLite follows the same order: the outward delete without the transaction, then
            ' update, refund and permit under one SQLiteTransaction.
            Case "SQLite"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConString)
                Dim trans As SQLite.SQLiteTransaction = Nothing
                Dim cmd As SQLite.SQLiteCommand = New SQLite.SQLiteCommand

                Try
                    conn.Open()
                    trans = conn.BeginTransaction()

                    Dim myOW As Interfaces.IOutward
                    myOW = New OutwardDC()
                    myOW.Delete(strJobNumber, strCRNumber, strUserID)
                    myOW = Nothing

                    Dim myU As Interfaces.IUpdate
                    myU = New UpdateDC()
                    myU.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myU = Nothing

                    Dim myRFD As Interfaces.IRefund
                    myRFD = New RefundDC()
                    myRFD.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myRFD = Nothing

                    Dim myPMT As Interfaces.IPermit
                    myPMT = New PermitDC()
                    myPMT.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myPMT = Nothing

                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing
                    conn.Close()
                Catch sqliteError As SQLite.SQLiteException
                    MessageBox.Show("OutwardUpdatePermit - " & sqliteError.Message, "Delete OutwardUpdatePermit")
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteError)
                    End If
                    ErrorDatabase.LogException(sqliteError)

                    ' Same rollback, close and rethrow, after the SQLite message and logging.
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw sqliteError
                Catch ex As Exception
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try
            ' An unrecognised engine name deletes nothing. The user sees the configuration prompt,
            ' and the method returns normally instead of throwing.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

    ''' <summary>
    ''' Same as the three-key Delete except that the outward delete is also narrowed by message
    ''' type. The update, refund and permit deletes still match on job number, CR number and user ID
    ''' alone, so they remove those parts whatever the message type.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) _
       Implements Interfaces.IOutwardUpdatePermit.Delete
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()

        Select Case strDBType
            Case "MySQL"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As MySqlConnection = New MySqlConnection(strConString)
                Dim trans As MySqlTransaction = Nothing
                Dim cmd As MySqlCommand = New MySqlCommand

                Try
                    conn.Open()
                    trans = conn.BeginTransaction()

                    Dim myOW As Interfaces.IOutward
                    myOW = New OutwardDC()
                    ' Only this call receives the message type.
                    myOW.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    myOW = Nothing

                    Dim myU As Interfaces.IUpdate
                    myU = New UpdateDC()
                    myU.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myU = Nothing

                    Dim myRFD As Interfaces.IRefund
                    myRFD = New RefundDC()
                    myRFD.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myRFD = Nothing

                    Dim myPMT As Interfaces.IPermit
                    myPMT = New PermitDC()
                    myPMT.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myPMT = Nothing

                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing

                    conn.Close()

                Catch myEX As MySqlException
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEX)
                    End If
                    ErrorDatabase.LogException(myEX)
                    ' Rollback covers the three transactional deletes; the outward delete above is
                    ' not part of it.
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw myEX
                Catch ex As Exception
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConString)
                Dim trans As SqlClient.SqlTransaction = Nothing
                Dim cmd As SqlClient.SqlCommand = New SqlCommand
                Try
                    conn.Open()
                    trans = conn.BeginTransaction()

                    Dim myOW As Interfaces.IOutward
                    myOW = New OutwardDC()
                    myOW.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    myOW = Nothing

                    Dim myU As Interfaces.IUpdate
                    myU = New UpdateDC()
                    myU.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myU = Nothing

                    Dim myRFD As Interfaces.IRefund
                    myRFD = New RefundDC()
                    myRFD.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myRFD = Nothing

                    Dim myPMT As Interfaces.IPermit
                    myPMT = New PermitDC()
                    myPMT.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myPMT = Nothing

                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing

                    conn.Close()

                Catch myEX As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", myEX.Number.ToString())
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("OutwardUpdatePermit - Database SQL General Error.  Error has been logged.", "Delete OutwardUpdatePermit")
                    Else
                        MessageBox.Show("OutwardUpdatePermit - " + mstrErrorMessage, "Delete OutwardUpdatePermit")
                    End If
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEX)
                    End If
                    ErrorDatabase.LogException(myEX)

                    ' Rollback comes after the modal message box, as in the three-key Delete.
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw myEX

                Catch ex As Exception
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try

            Case "SQLite"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConString)
                Dim trans As SQLite.SQLiteTransaction = Nothing
                Dim cmd As SQLite.SQLiteCommand = New SQLite.SQLiteCommand

                Try
                    conn.Open()
                    trans = conn.BeginTransaction()

                    Dim myOW As Interfaces.IOutward
                    myOW = New OutwardDC()
                    ' SQLite likewise narrows only the outward delete by message type.
                    myOW.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    myOW = Nothing

                    Dim myU As Interfaces.IUpdate
                    myU = New UpdateDC()
                    myU.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myU = Nothing

                    Dim myRFD As Interfaces.IRefund
                    myRFD = New RefundDC()
                    myRFD.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myRFD = Nothing

                    Dim myPMT As Interfaces.IPermit
                    myPMT = New PermitDC()
                    myPMT.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myPMT = Nothing

                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing
                    conn.Close()
                Catch sqliteError As SQLite.SQLiteException
                    MessageBox.Show("OutwardUpdatePermit - " & sqliteError.Message, "Delete OutwardUpdatePermit")
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteError)
                    End If
                    ErrorDatabase.LogException(sqliteError)

                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw sqliteError
                Catch ex As Exception
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try
            ' Nothing is deleted for an unrecognised engine name.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub
#End Region

#Region " Load "

    ''' <summary>
    ''' Builds one structOutwardUpdatePermit for a job, CR number and user by loading its four parts
    ''' in turn. The outward part comes through OutwardDC with keys only; update, refund and permit
    ''' come through a transaction that is committed once all three have loaded. A database error
    ''' rolls back and rethrows, and an unrecognised engine returns the structure as initialised,
    ''' with no part loaded.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As Structures.structOutwardUpdatePermit _
           Implements Interfaces.IOutwardUpdatePermit.Load
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()

        ' Initialised to Nothing and then filled member by member. It leaves the method only
        ' through the Return at the end.
        Dim pstructOutwardUpdatePermit As Structures.structOutwardUpdatePermit = Nothing

        Select Case strDBType
            Case "MySQL"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As MySqlConnection = New MySqlConnection(strConString)
                Dim cmd As MySqlCommand = New MySqlCommand
                Dim da As MySqlDataAdapter = New MySqlDataAdapter(cmd)
                Dim myDS As New DataSet
                Dim trans As MySqlTransaction = Nothing

                Try
                    conn.Open()
                    ' The transaction spans the update, refund and permit loads so that each can
                    ' run its query under it. Commit at the end closes that unit of work once all
                    ' three loads have returned.
                    trans = conn.BeginTransaction()


                    Dim myOutwardDCWK As Interfaces.IOutward
                    myOutwardDCWK = New OutwardDC
                    ' Loaded by keys alone, outside the transaction.
                    pstructOutwardUpdatePermit.Outward = myOutwardDCWK.Load(strJobNumber, strCRNumber, strUserID)
                    myOutwardDCWK = Nothing

                    Dim myPermitUpdateDCWK As Interfaces.IUpdate
                    myPermitUpdateDCWK = New UpdateDC
                    ' Stored in the structure's Update member, which Save and Update later copy
                    ' into the PermitUpdate property.
                    pstructOutwardUpdatePermit.Update = myPermitUpdateDCWK.Load(trans, strJobNumber, strCRNumber, strUserID)
                    myPermitUpdateDCWK = Nothing

                    Dim myRefundDCWK As Interfaces.IRefund
                    myRefundDCWK = New RefundDC
                    pstructOutwardUpdatePermit.Refund = myRefundDCWK.Load(trans, strJobNumber, strCRNumber, strUserID)
                    myRefundDCWK = Nothing

                    Dim myPermitDCWK As Interfaces.IPermit
                    myPermitDCWK = New PermitDC
                    pstructOutwardUpdatePermit.Permit = myPermitDCWK.Load(trans, strJobNumber, strCRNumber, strUserID)
                    myPermitDCWK = Nothing

                    ' Reached only when all three transactional loads have returned; any exception
                    ' before this jumps to the rollback in the Catch blocks.
                    trans.Commit()
                    conn.Close()
                Catch myEX As MySqlException
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEX)
                    End If
                    ErrorDatabase.LogException(myEX)

                    myDS = Nothing
                    ' Rollback ends the transaction before the exception is rethrown, and the
                    ' partly filled structure is never returned to the caller.
                    trans.Rollback()
                    conn.Close()
                    Throw myEX
                Catch ex As Exception
                    myDS = Nothing
                    trans.Rollback()
                    conn.Close()
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConString)
                Dim cmd As SqlClient.SqlCommand = New SqlCommand
                Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmd)
                Dim myDS As New DataSet
                Dim trans As SqlClient.SqlTransaction = Nothing
                Try
                    conn.Open()
                    trans = conn.BeginTransaction()

                    Dim myOutwardDCWK As Interfaces.IOutward
                    myOutwardDCWK = New OutwardDC
                    pstructOutwardUpdatePermit.Outward = myOutwardDCWK.Load(strJobNumber, strCRNumber, strUserID)
                    myOutwardDCWK = Nothing

                    Dim myPermitUpdateDCWK As Interfaces.IUpdate
                    myPermitUpdateDCWK = New UpdateDC
                    pstructOutwardUpdatePermit.Update = myPermitUpdateDCWK.Load(trans, strJobNumber, strCRNumber, strUserID)
                    myPermitUpdateDCWK = Nothing

                    Dim myRefundDCWK As Interfaces.IRefund
                    myRefundDCWK = New RefundDC
                    pstructOutwardUpdatePermit.Refund = myRefundDCWK.Load(trans, strJobNumber, strCRNumber, strUserID)
                    myRefundDCWK = Nothing

                    Dim myPermitDCWK As Interfaces.IPermit
                    myPermitDCWK = New PermitDC
                    pstructOutwardUpdatePermit.Permit = myPermitDCWK.Load(trans, strJobNumber, strCRNumber, strUserID)
                    myPermitDCWK = Nothing

                    trans.Commit()
                    conn.Close()
                Catch myEX As SqlClient.SqlException
                    ' The SQL Server catch shows the looked-up text under the Load
                    ' OutwardUpdatePermit caption, then rolls back and rethrows.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", myEX.Number.ToString())
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("OutwardUpdatePermit - Database SQL General Error.  Error has been logged.", "Load OutwardUpdatePermit")
                    Else
                        MessageBox.Show("OutwardUpdatePermit - " + mstrErrorMessage, "Load OutwardUpdatePermit")
                    End If
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEX)
                    End If
                    ErrorDatabase.LogException(myEX)

                    myDS = Nothing
                    trans.Rollback()
                    conn.Close()
                    Throw myEX
                Catch ex As Exception
                    myDS = Nothing
                    trans.Rollback()
                    conn.Close()
                    Throw ex
                End Try

            ' SQLite runs the same four loads in the same order under a SQLiteTransaction.
            Case "SQLite"
                ' Load records from SQLite

                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConString)
                Dim cmd As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
                Dim da As SQLite.SQLiteDataAdapter = New SQLite.SQLiteDataAdapter(cmd)
                Dim myDS As New DataSet
                Dim trans As SQLite.SQLiteTransaction = Nothing
                Try
                    conn.Open()
                    trans = conn.BeginTransaction()

                    Dim myOutwardDCWK As Interfaces.IOutward
                    myOutwardDCWK = New OutwardDC
                    pstructOutwardUpdatePermit.Outward = myOutwardDCWK.Load(strJobNumber, strCRNumber, strUserID)
                    myOutwardDCWK = Nothing

                    Dim myPermitUpdateDCWK As Interfaces.IUpdate
                    myPermitUpdateDCWK = New UpdateDC
                    pstructOutwardUpdatePermit.Update = myPermitUpdateDCWK.Load(trans, strJobNumber, strCRNumber, strUserID)
                    myPermitUpdateDCWK = Nothing

                    Dim myRefundDCWK As Interfaces.IRefund
                    myRefundDCWK = New RefundDC
                    pstructOutwardUpdatePermit.Refund = myRefundDCWK.Load(trans, strJobNumber, strCRNumber, strUserID)
                    myRefundDCWK = Nothing

                    Dim myPermitDCWK As Interfaces.IPermit
                    myPermitDCWK = New PermitDC
                    pstructOutwardUpdatePermit.Permit = myPermitDCWK.Load(trans, strJobNumber, strCRNumber, strUserID)
                    myPermitDCWK = Nothing

                    trans.Commit()
                    conn.Close()

                Catch sqliteError As SQLite.SQLiteException
                    MessageBox.Show("OutwardUpdatePermit - " & sqliteError.Message, "Load OutwardUpdatePermit")
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteError)
                    End If
                    ErrorDatabase.LogException(sqliteError)

                    myDS = Nothing
                    ' Rolled back after the modal message and logging, then rethrown.
                    trans.Rollback()
                    conn.Close()
                    Throw sqliteError
                Catch ex As Exception
                    myDS = Nothing
                    trans.Rollback()
                    conn.Close()
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' Reached only on the success paths and the unrecognised-engine path, since every failure
        ' rethrows inside its branch.
        Return pstructOutwardUpdatePermit

    End Function

    ''' <summary>
    ''' Same as the three-key Load except that the outward part is loaded by message type as well.
    ''' Update, refund and permit are still loaded by job number, CR number and user ID only.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As Structures.structOutwardUpdatePermit _
           Implements Interfaces.IOutwardUpdatePermit.Load
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()

        Dim pstructOutwardUpdatePermit As Structures.structOutwardUpdatePermit = Nothing

        Select Case strDBType
            Case "MySQL"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As MySqlConnection = New MySqlConnection(strConString)
                Dim cmd As MySqlCommand = New MySqlCommand
                Dim da As MySqlDataAdapter = New MySqlDataAdapter(cmd)
                Dim myDS As New DataSet
                Dim trans As MySqlTransaction = Nothing

                Try
                    conn.Open()
                    trans = conn.BeginTransaction()


                    Dim myOutwardDCWK As Interfaces.IOutward
                    myOutwardDCWK = New OutwardDC
                    ' Only the outward load is narrowed by message type.
                    pstructOutwardUpdatePermit.Outward = myOutwardDCWK.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    myOutwardDCWK = Nothing

                    Dim myPermitUpdateDCWK As Interfaces.IUpdate
                    myPermitUpdateDCWK = New UpdateDC
                    pstructOutwardUpdatePermit.Update = myPermitUpdateDCWK.Load(trans, strJobNumber, strCRNumber, strUserID)
                    myPermitUpdateDCWK = Nothing

                    Dim myRefundDCWK As Interfaces.IRefund
                    myRefundDCWK = New RefundDC
                    pstructOutwardUpdatePermit.Refund = myRefundDCWK.Load(trans, strJobNumber, strCRNumber, strUserID)
                    myRefundDCWK = Nothing

                    Dim myPermitDCWK As Interfaces.IPermit
                    myPermitDCWK = New PermitDC
                    pstructOutwardUpdatePermit.Permit = myPermitDCWK.Load(trans, strJobNumber, strCRNumber, strUserID)
                    myPermitDCWK = Nothing

                    trans.Commit()
                    conn.Close()
                Catch myEX As MySqlException
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEX)
                    End If
                    ErrorDatabase.LogException(myEX)

                    myDS = Nothing
                    trans.Rollback()
                    conn.Close()
                    Throw myEX
                Catch ex As Exception
                    myDS = Nothing
                    trans.Rollback()
                    conn.Close()
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConString)
                Dim cmd As SqlClient.SqlCommand = New SqlCommand
                Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmd)
                Dim myDS As New DataSet
                Dim trans As SqlClient.SqlTransaction = Nothing
                Try
                    conn.Open()
                    trans = conn.BeginTransaction()

                    Dim myOutwardDCWK As Interfaces.IOutward
                    myOutwardDCWK = New OutwardDC
                    pstructOutwardUpdatePermit.Outward = myOutwardDCWK.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    myOutwardDCWK = Nothing

                    Dim myPermitUpdateDCWK As Interfaces.IUpdate
                    myPermitUpdateDCWK = New UpdateDC
                    pstructOutwardUpdatePermit.Update = myPermitUpdateDCWK.Load(trans, strJobNumber, strCRNumber, strUserID)
                    myPermitUpdateDCWK = Nothing

                    Dim myRefundDCWK As Interfaces.IRefund
                    myRefundDCWK = New RefundDC
                    pstructOutwardUpdatePermit.Refund = myRefundDCWK.Load(trans, strJobNumber, strCRNumber, strUserID)
                    myRefundDCWK = Nothing

                    Dim myPermitDCWK As Interfaces.IPermit
                    myPermitDCWK = New PermitDC
                    pstructOutwardUpdatePermit.Permit = myPermitDCWK.Load(trans, strJobNumber, strCRNumber, strUserID)
                    myPermitDCWK = Nothing

                    trans.Commit()
                    conn.Close()
                Catch myEX As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", myEX.Number.ToString())
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("OutwardUpdatePermit - Database SQL General Error.  Error has been logged.", "Load OutwardUpdatePermit")
                    Else
                        MessageBox.Show("OutwardUpdatePermit - " + mstrErrorMessage, "Load OutwardUpdatePermit")
                    End If
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEX)
                    End If
                    ErrorDatabase.LogException(myEX)

                    myDS = Nothing
                    trans.Rollback()
                    conn.Close()
                    Throw myEX
                Catch ex As Exception
                    myDS = Nothing
                    trans.Rollback()
                    conn.Close()
                    Throw ex
                End Try

            Case "SQLite"
                ' Load records from SQLite

                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConString)
                Dim cmd As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
                Dim da As SQLite.SQLiteDataAdapter = New SQLite.SQLiteDataAdapter(cmd)
                Dim myDS As New DataSet
                Dim trans As SQLite.SQLiteTransaction = Nothing
                Try
                    conn.Open()
                    trans = conn.BeginTransaction()

                    Dim myOutwardDCWK As Interfaces.IOutward
                    myOutwardDCWK = New OutwardDC
                    pstructOutwardUpdatePermit.Outward = myOutwardDCWK.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    myOutwardDCWK = Nothing

                    Dim myPermitUpdateDCWK As Interfaces.IUpdate
                    myPermitUpdateDCWK = New UpdateDC
                    pstructOutwardUpdatePermit.Update = myPermitUpdateDCWK.Load(trans, strJobNumber, strCRNumber, strUserID)
                    myPermitUpdateDCWK = Nothing

                    Dim myRefundDCWK As Interfaces.IRefund
                    myRefundDCWK = New RefundDC
                    pstructOutwardUpdatePermit.Refund = myRefundDCWK.Load(trans, strJobNumber, strCRNumber, strUserID)
                    myRefundDCWK = Nothing

                    Dim myPermitDCWK As Interfaces.IPermit
                    myPermitDCWK = New PermitDC
                    pstructOutwardUpdatePermit.Permit = myPermitDCWK.Load(trans, strJobNumber, strCRNumber, strUserID)
                    myPermitDCWK = Nothing

                    trans.Commit()
                    conn.Close()

                Catch sqliteError As SQLite.SQLiteException
                    MessageBox.Show("OutwardUpdatePermit - " & sqliteError.Message, "Load OutwardUpdatePermit")
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteError)
                    End If
                    ErrorDatabase.LogException(sqliteError)

                    myDS = Nothing
                    trans.Rollback()
                    conn.Close()
                    Throw sqliteError
                Catch ex As Exception
                    myDS = Nothing
                    trans.Rollback()
                    conn.Close()
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' Returned after any of the three engines succeeds, or as initialised when the engine name
        ' is unrecognised.
        Return pstructOutwardUpdatePermit

    End Function

#End Region

#Region " Save "
    ''' <summary>
    ''' Saves all four parts of the passed structure. The update, refund and permit saves receive the
    ''' transaction object; OutwardDC has no transaction overload.
    ''' </summary>
    Public Sub Save(ByVal sOutwardUpdatePermit As Structures.structOutwardUpdatePermit) _
        Implements Interfaces.IOutwardUpdatePermit.Save
        ' The engine name is read first, but the four parts are copied into this object before a
        ' branch is chosen, so even an unrecognised engine leaves them set.
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()

        ' Every save below reads its part back through these properties rather than from the
        ' argument, so within one call the fields and what is written always agree.
        Outward = sOutwardUpdatePermit.Outward
        PermitUpdate = sOutwardUpdatePermit.Update
        Refund = sOutwardUpdatePermit.Refund
        Permit = sOutwardUpdatePermit.Permit

        Select Case strDBType
            Case "MySQL"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As MySqlConnection = New MySqlConnection(strConString)
                Dim trans As MySqlTransaction = Nothing
                Dim cmd As MySqlCommand = New MySqlCommand

                Try
                    conn.Open()
                    ' The update, refund and permit saves share this transaction and are committed
                    ' together.
                    trans = conn.BeginTransaction()

                    Dim myOW As Interfaces.IOutward
                    myOW = New OutwardDC()
                    ' Saved first, with the part alone, so the rollback below covers only the
                    ' three saves that receive trans.
                    myOW.Save(Outward)
                    myOW = Nothing

                    Dim myU As Interfaces.IUpdate
                    myU = New UpdateDC()
                    myU.Save(trans, PermitUpdate)
                    myU = Nothing

                    Dim myRFD As Interfaces.IRefund
                    myRFD = New RefundDC()
                    myRFD.Save(trans, Refund)
                    myRFD = Nothing

                    Dim myPMT As Interfaces.IPermit
                    myPMT = New PermitDC()
                    myPMT.Save(trans, Permit)
                    myPMT = Nothing

                    ' Commit runs only after all three transactional saves have returned without
                    ' throwing.
                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing

                    conn.Close()

                Catch myEX As MySqlException
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEX)
                    End If
                    ErrorDatabase.LogException(myEX)
                    ' On a MySQL error the failure is logged, the transaction rolled back and the
                    ' connection closed. The original exception is then rethrown to the caller.
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw myEX
                Catch ex As Exception
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try
            ' The SQL Server branch runs the same four saves in the same order under a
            ' SqlTransaction.
            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConString)
                Dim trans As SqlClient.SqlTransaction = Nothing
                Dim cmd As SqlClient.SqlCommand = New SqlCommand
                Try
                    conn.Open()
                    trans = conn.BeginTransaction()

                    Dim myOW As Interfaces.IOutward
                    myOW = New OutwardDC()
                    myOW.Save(Outward)
                    myOW = Nothing

                    Dim myU As Interfaces.IUpdate
                    myU = New UpdateDC()
                    myU.Save(trans, PermitUpdate)
                    myU = Nothing

                    Dim myRFD As Interfaces.IRefund
                    myRFD = New RefundDC()
                    myRFD.Save(trans, Refund)
                    myRFD = Nothing

                    Dim myPMT As Interfaces.IPermit
                    myPMT = New PermitDC()
                    myPMT.Save(trans, Permit)
                    myPMT = Nothing

                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing

                    conn.Close()

                Catch myEX As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", myEX.Number.ToString())
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("OutwardUpdatePermit - Database SQL General Error.  Error has been logged.", "Save OutwardUpdatePermit")
                    Else
                        MessageBox.Show("OutwardUpdatePermit - " + mstrErrorMessage, "Save OutwardUpdatePermit")
                    End If
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEX)
                    End If
                    ErrorDatabase.LogException(myEX)

                    ' Rollback follows the modal error message, so the transaction stays open
                    ' until the user dismisses it; the exception is then rethrown.
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw myEX

                Catch ex As Exception
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try
            Case "SQLite"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConString)
                Dim trans As SQLite.SQLiteTransaction = Nothing
                Dim cmd As SQLite.SQLiteCommand = New SQLite.SQLiteCommand

                Try
                    conn.Open()
                    ' One transaction for the update, refund and permit saves on this SQLite connection.
                    trans = conn.BeginTransaction()

                    ' Saved outside the SQLite transaction, before the three saves it covers.
                    Dim myOW As Interfaces.IOutward
                    myOW = New OutwardDC()
                    myOW.Save(Outward)
                    myOW = Nothing

                    Dim myU As Interfaces.IUpdate
                    myU = New UpdateDC()
                    myU.Save(trans, PermitUpdate)
                    myU = Nothing

                    Dim myRFD As Interfaces.IRefund
                    myRFD = New RefundDC()
                    myRFD.Save(trans, Refund)
                    myRFD = Nothing

                    Dim myPMT As Interfaces.IPermit
                    myPMT = New PermitDC()
                    myPMT.Save(trans, Permit)
                    myPMT = Nothing

                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing
                    conn.Close()
                Catch sqliteError As SQLite.SQLiteException
                    MessageBox.Show("OutwardUpdatePermit - " & sqliteError.Message, "Save OutwardUpdatePermit")
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteError)
                    End If
                    ErrorDatabase.LogException(sqliteError)

                    ' Same rollback, close and rethrow as in the other branches.
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw sqliteError
                Catch ex As Exception
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try
            ' No part is written for an unrecognised engine, although the four fields already hold
            ' the new structure.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub
#End Region

#Region " Update "
    ''' <summary>
    ''' Replaces a stored record: it deletes the outward, update, refund and permit parts found
    ''' under the given job number, CR number and user ID, then saves the four parts of the passed
    ''' structure. The keys used for deleting come only from the arguments, and everything saved
    ''' comes only from the structure. When the structure carries different keys, the old record is
    ''' removed and the new one is stored under its own keys.
    ''' </summary>
    Public Sub Update(ByVal sOutwardUpdatePermit As Structures.structOutwardUpdatePermit, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) _
      Implements Interfaces.IOutwardUpdatePermit.Update
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()

        ' As in Save, the four fields are set before the engine check.
        Outward = sOutwardUpdatePermit.Outward
        PermitUpdate = sOutwardUpdatePermit.Update
        Refund = sOutwardUpdatePermit.Refund
        Permit = sOutwardUpdatePermit.Permit

        Select Case strDBType
            Case "MySQL"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As MySqlConnection = New MySqlConnection(strConString)
                Dim trans As MySqlTransaction = Nothing
                Dim cmd As MySqlCommand = New MySqlCommand

                Try
                    conn.Open()
                    ' One transaction covers the update, refund and permit deletes and the
                    ' matching saves that follow, six calls in all. A failure in any of them rolls
                    ' back all six together.
                    trans = conn.BeginTransaction()

                    Dim myOW As Interfaces.IOutward
                    myOW = New OutwardDC()
                    ' The outward delete receives keys only and so runs outside the transaction,
                    ' as does the outward save further down.
                    myOW.Delete(strJobNumber, strCRNumber, strUserID)
                    myOW = Nothing

                    Dim myU As Interfaces.IUpdate
                    myU = New UpdateDC()
                    myU.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myU = Nothing

                    Dim myRFD As Interfaces.IRefund
                    myRFD = New RefundDC()
                    myRFD.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myRFD = Nothing

                    Dim myPMT As Interfaces.IPermit
                    myPMT = New PermitDC()
                    myPMT.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myPMT = Nothing

                    ' Saves start only after all four deletes have finished. In the other order,
                    ' the deletes would remove the parts just written whenever the structure's
                    ' keys equal the arguments.
                    myOW = New OutwardDC()
                    myOW.Save(Outward)
                    myOW = Nothing

                    myU = New UpdateDC()
                    myU.Save(trans, PermitUpdate)
                    myU = Nothing

                    myRFD = New RefundDC()
                    myRFD.Save(trans, Refund)
                    myRFD = Nothing

                    myPMT = New PermitDC()
                    myPMT.Save(trans, Permit)
                    myPMT = Nothing

                    ' Commit makes the three transactional deletes and the three transactional
                    ' saves permanent together.
                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing

                    conn.Close()

                Catch myEX As MySqlException
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEX)
                    End If
                    ErrorDatabase.LogException(myEX)
                    ' Rollback restores the update, refund and permit parts deleted earlier in
                    ' this call, and the exception is then rethrown.
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw myEX
                Catch ex As Exception
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConString)
                Dim trans As SqlClient.SqlTransaction = Nothing
                Dim cmd As SqlClient.SqlCommand = New SqlCommand
                Try
                    conn.Open()
                    trans = conn.BeginTransaction()

                    Dim myOW As Interfaces.IOutward
                    myOW = New OutwardDC()
                    myOW.Delete(strJobNumber, strCRNumber, strUserID)
                    myOW = Nothing

                    Dim myU As Interfaces.IUpdate
                    myU = New UpdateDC()
                    myU.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myU = Nothing

                    Dim myRFD As Interfaces.IRefund
                    myRFD = New RefundDC()
                    myRFD.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myRFD = Nothing

                    Dim myPMT As Interfaces.IPermit
                    myPMT = New PermitDC()
                    myPMT.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myPMT = Nothing

                    myOW = New OutwardDC()
                    myOW.Save(Outward)
                    myOW = Nothing

                    myU = New UpdateDC()
                    myU.Save(trans, PermitUpdate)
                    myU = Nothing

                    myRFD = New RefundDC()
                    myRFD.Save(trans, Refund)
                    myRFD = Nothing

                    myPMT = New PermitDC()
                    myPMT.Save(trans, Permit)
                    myPMT = Nothing

                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing

                    conn.Close()

                Catch myEX As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", myEX.Number.ToString())
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("OutwardUpdatePermit - Database SQL General Error.  Error has been logged.", "Update OutwardUpdatePermit")
                    Else
                        MessageBox.Show("OutwardUpdatePermit - " + mstrErrorMessage, "Update OutwardUpdatePermit")
                    End If
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEX)
                    End If
                    ErrorDatabase.LogException(myEX)

                    ' The modal message comes before Rollback, so the deletes and saves made under
                    ' the transaction stay uncommitted until the user responds.
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw myEX

                Catch ex As Exception
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try
            Case "SQLite"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConString)
                Dim trans As SQLite.SQLiteTransaction = Nothing
                Dim cmd As SQLite.SQLiteCommand = New SQLite.SQLiteCommand

                Try
                    conn.Open()
                    ' SQLite follows the same delete-then-save sequence under one
                    ' SQLiteTransaction.
                    trans = conn.BeginTransaction()

                    Dim myOW As Interfaces.IOutward
                    myOW = New OutwardDC()
                    myOW.Delete(strJobNumber, strCRNumber, strUserID)
                    myOW = Nothing

                    Dim myU As Interfaces.IUpdate
                    myU = New UpdateDC()
                    myU.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myU = Nothing

                    Dim myRFD As Interfaces.IRefund
                    myRFD = New RefundDC()
                    myRFD.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myRFD = Nothing

                    Dim myPMT As Interfaces.IPermit
                    myPMT = New PermitDC()
                    myPMT.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myPMT = Nothing

                    ' The outward save is again made without the transaction, after every delete.
                    myOW = New OutwardDC()
                    myOW.Save(Outward)
                    myOW = Nothing

                    myU = New UpdateDC()
                    myU.Save(trans, PermitUpdate)
                    myU = Nothing

                    myRFD = New RefundDC()
                    myRFD.Save(trans, Refund)
                    myRFD = Nothing

                    myPMT = New PermitDC()
                    myPMT.Save(trans, Permit)
                    myPMT = Nothing

                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing
                    conn.Close()
                Catch sqliteError As SQLite.SQLiteException
                    MessageBox.Show("OutwardUpdatePermit - " & sqliteError.Message, "Update OutwardUpdatePermit")
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteError)
                    End If
                    ErrorDatabase.LogException(sqliteError)

                    ' Rolled back and rethrown after the modal message and logging.
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw sqliteError
                Catch ex As Exception
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try
            ' With an unrecognised engine nothing is deleted or saved, though the four fields have
            ' already been replaced.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

    ''' <summary>
    ''' Message-type variant of Update: only the outward delete is narrowed by strMessageType. The
    ''' update, refund and permit deletes and all four saves behave exactly as in the four-argument
    ''' Update.
    ''' </summary>
    Public Sub Update(ByVal sOutwardUpdatePermit As Structures.structOutwardUpdatePermit, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String) _
     Implements Interfaces.IOutwardUpdatePermit.Update
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()

        Outward = sOutwardUpdatePermit.Outward
        PermitUpdate = sOutwardUpdatePermit.Update
        Refund = sOutwardUpdatePermit.Refund
        Permit = sOutwardUpdatePermit.Permit

        Select Case strDBType
            Case "MySQL"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As MySqlConnection = New MySqlConnection(strConString)
                Dim trans As MySqlTransaction = Nothing
                Dim cmd As MySqlCommand = New MySqlCommand

                Try
                    conn.Open()
                    trans = conn.BeginTransaction()

                    Dim myOW As Interfaces.IOutward
                    myOW = New OutwardDC()
                    ' The message type reaches only this outward delete.
                    myOW.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    myOW = Nothing

                    Dim myU As Interfaces.IUpdate
                    myU = New UpdateDC()
                    myU.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myU = Nothing

                    Dim myRFD As Interfaces.IRefund
                    myRFD = New RefundDC()
                    myRFD.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myRFD = Nothing

                    Dim myPMT As Interfaces.IPermit
                    myPMT = New PermitDC()
                    myPMT.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myPMT = Nothing

                    ' Saves again begin only after all four deletes, for the same reason as in the
                    ' four-argument Update.
                    myOW = New OutwardDC()
                    myOW.Save(Outward)
                    myOW = Nothing

                    myU = New UpdateDC()
                    myU.Save(trans, PermitUpdate)
                    myU = Nothing

                    myRFD = New RefundDC()
                    myRFD.Save(trans, Refund)
                    myRFD = Nothing

                    myPMT = New PermitDC()
                    myPMT.Save(trans, Permit)
                    myPMT = Nothing

                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing

                    conn.Close()

                Catch myEX As MySqlException
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEX)
                    End If
                    ErrorDatabase.LogException(myEX)
                    ' Rollback undoes the transactional deletes and saves, and the exception is
                    ' rethrown unchanged.
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw myEX
                Catch ex As Exception
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConString)
                Dim trans As SqlClient.SqlTransaction = Nothing
                Dim cmd As SqlClient.SqlCommand = New SqlCommand
                Try
                    conn.Open()
                    trans = conn.BeginTransaction()

                    Dim myOW As Interfaces.IOutward
                    myOW = New OutwardDC()
                    myOW.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    myOW = Nothing

                    Dim myU As Interfaces.IUpdate
                    myU = New UpdateDC()
                    myU.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myU = Nothing

                    Dim myRFD As Interfaces.IRefund
                    myRFD = New RefundDC()
                    myRFD.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myRFD = Nothing

                    Dim myPMT As Interfaces.IPermit
                    myPMT = New PermitDC()
                    myPMT.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myPMT = Nothing

                    myOW = New OutwardDC()
                    myOW.Save(Outward)
                    myOW = Nothing

                    myU = New UpdateDC()
                    myU.Save(trans, PermitUpdate)
                    myU = Nothing

                    myRFD = New RefundDC()
                    myRFD.Save(trans, Refund)
                    myRFD = Nothing

                    myPMT = New PermitDC()
                    myPMT.Save(trans, Permit)
                    myPMT = Nothing

                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing

                    conn.Close()

                Catch myEX As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", myEX.Number.ToString())
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("OutwardUpdatePermit - Database SQL General Error.  Error has been logged.", "Update OutwardUpdatePermit")
                    Else
                        MessageBox.Show("OutwardUpdatePermit - " + mstrErrorMessage, "Update OutwardUpdatePermit")
                    End If
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEX)
                    End If
                    ErrorDatabase.LogException(myEX)

                    ' As elsewhere, Rollback waits until the user closes the modal message.
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw myEX

                Catch ex As Exception
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try

            Case "SQLite"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConString)
                Dim trans As SQLite.SQLiteTransaction = Nothing
                Dim cmd As SQLite.SQLiteCommand = New SQLite.SQLiteCommand

                Try
                    conn.Open()
                    trans = conn.BeginTransaction()

                    Dim myOW As Interfaces.IOutward
                    myOW = New OutwardDC()
                    myOW.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    myOW = Nothing

                    Dim myU As Interfaces.IUpdate
                    myU = New UpdateDC()
                    myU.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myU = Nothing

                    Dim myRFD As Interfaces.IRefund
                    myRFD = New RefundDC()
                    myRFD.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myRFD = Nothing

                    Dim myPMT As Interfaces.IPermit
                    myPMT = New PermitDC()
                    myPMT.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    myPMT = Nothing

                    myOW = New OutwardDC()
                    myOW.Save(Outward)
                    myOW = Nothing

                    myU = New UpdateDC()
                    myU.Save(trans, PermitUpdate)
                    myU = Nothing

                    myRFD = New RefundDC()
                    myRFD.Save(trans, Refund)
                    myRFD = Nothing

                    myPMT = New PermitDC()
                    myPMT.Save(trans, Permit)
                    myPMT = Nothing

                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing
                    conn.Close()
                Catch sqliteError As SQLite.SQLiteException
                    MessageBox.Show("OutwardUpdatePermit - " & sqliteError.Message, "Update OutwardUpdatePermit")
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteError)
                    End If
                    ErrorDatabase.LogException(sqliteError)

                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw sqliteError
                Catch ex As Exception
                    trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try
            ' Nothing is deleted or saved when the engine name is unrecognised.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub
#End Region

#Region " Load Records : LoadRecord "

    ''' <summary>
    ''' Returns all columns of every TTEC_TED_TRADENET_MESSAGE row whose CR number, user ID and
    ''' message type all equal the arguments. None of the three is optional, unlike in the LoadProxy
    ''' searches, so a blank value matches only blank columns.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet Implements QuareVel.Shared.Interfaces.IOutwardUpdatePermit.LoadRecords
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()

        Dim myDS As DataSet = New DataSet

        Select Case strDBType
            Case "MySQL"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As MySqlConnection = New MySqlConnection(strConString)
                Dim cmd As MySqlCommand = New MySqlCommand
                Dim da As MySqlDataAdapter = New MySqlDataAdapter(cmd)

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        ' A plain equality filter on the message table alone, with no joins, so a
                        ' message is returned whether or not it has permit or party rows.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)

                    End With

                    da.Fill(myDS)
                    cmd = Nothing
                    conn.Close()

                Catch myEX As MySqlException
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEX)
                    End If
                    ' MySQL errors are logged and swallowed, and the DataSet is returned.
                    ErrorDatabase.LogException(myEX)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConString)
                Dim cmd As SqlClient.SqlCommand = New SqlCommand
                Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmd)

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        ' SQL Server reads the message table WITH(NOLOCK), using the same
                        ' exact-match filter.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With

                    da.Fill(myDS)
                    cmd = Nothing
                    conn.Close()

                Catch myEX As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", myEX.Number.ToString())
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("OutwardUpdatePermit - Database SQL General Error.  Error has been logged.", "Load Records OutwardUpdatePermit")
                    Else
                        MessageBox.Show("OutwardUpdatePermit - " + mstrErrorMessage, "Load Records OutwardUpdatePermit")
                    End If
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEX)
                    End If
                    ErrorDatabase.LogException(myEX)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConString)
                Dim cmd As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
                Dim da As SQLite.SQLiteDataAdapter = New SQLite.SQLiteDataAdapter(cmd)

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        ' SQLite binds these values with AddWithValue rather than building
                        ' SQLiteParameter objects as the searches do; both bind by name.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With

                    da.Fill(myDS)
                    'Free resources
                    cmd = Nothing
                    conn.Close()
                Catch sqliteError As SQLite.SQLiteException
                    ' The SQLite message is shown under the Load Records OutwardUpdatePermit
                    ' caption, then logged, and the DataSet is still returned.
                    MessageBox.Show("OutwardUpdatePermit - " & sqliteError.Message, "Load Records OutwardUpdatePermit")
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteError)
                    End If
                    ErrorDatabase.LogException(sqliteError)

                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' Returned on every non-throwing path. Check for a table before reading rows, since the
        ' unrecognised-engine path leaves the DataSet without one.
        Return myDS
    End Function


    ''' <summary>
    ''' Same as the three-filter LoadRecords, with Message_Status added as a fourth exact match, so
    ''' only messages in that status are returned.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet Implements QuareVel.Shared.Interfaces.IOutwardUpdatePermit.LoadRecords
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()

        Dim myDS As DataSet = New DataSet

        Select Case strDBType
            Case "MySQL"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As MySqlConnection = New MySqlConnection(strConString)
                Dim cmd As MySqlCommand = New MySqlCommand
                Dim da As MySqlDataAdapter = New MySqlDataAdapter(cmd)

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type AND Message_Status =?Message_Status)"

                        ' Four ?-named parameters, one for each placeholder in the text above,
                        ' bound by name.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Message_Status", strMessageStatus)
                    End With

                    da.Fill(myDS)
                    cmd = Nothing
                    conn.Close()

                Catch myEX As MySqlException
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEX)
                    End If
                    ErrorDatabase.LogException(myEX)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConString)
                Dim cmd As SqlClient.SqlCommand = New SqlCommand
                Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmd)

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        ' NOLOCK again applies to the single message table read here.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With

                    da.Fill(myDS)
                    cmd = Nothing
                    conn.Close()

                Catch myEX As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", myEX.Number.ToString())
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("OutwardUpdatePermit - Database SQL General Error.  Error has been logged.", "Load Records OutwardUpdatePermit")
                    Else
                        MessageBox.Show("OutwardUpdatePermit - " + mstrErrorMessage, "Load Records OutwardUpdatePermit")
                    End If
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEX)
                    End If
                    ErrorDatabase.LogException(myEX)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConString)
                Dim cmd As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
                Dim da As SQLite.SQLiteDataAdapter = New SQLite.SQLiteDataAdapter(cmd)

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        ' SQLite uses the same four-condition text as SQL Server, without the
                        ' locking hint.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With

                    da.Fill(myDS)
                    'Free resources
                    cmd = Nothing
                    conn.Close()
                Catch sqliteError As SQLite.SQLiteException
                    MessageBox.Show("OutwardUpdatePermit - " & sqliteError.Message, "Load Records OutwardUpdatePermit")
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteError)
                    End If
                    ErrorDatabase.LogException(sqliteError)

                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return myDS
    End Function


    ''' <summary>
    ''' Returns message rows, with the message table's columns only, for messages that have a permit
    ''' row whose approval date falls within the given whole-day range. There is no DISTINCT, so a
    ''' message with three permit rows in range appears three times. Unlike the LoadProxy searches,
    ''' the date range is always applied, and MinDate is not treated as absent.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet Implements QuareVel.Shared.Interfaces.IOutwardUpdatePermit.LoadRecords
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()

        Dim myDS As DataSet = New DataSet

        Select Case strDBType
            Case "MySQL"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As MySqlConnection = New MySqlConnection(strConString)
                Dim cmd As MySqlCommand = New MySqlCommand
                Dim da As MySqlDataAdapter = New MySqlDataAdapter(cmd)

                'set the end date from 00:00:00 to  23:59:59.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                ' A From of 14:30 on one day becomes 00:00:00 that day, and a To of 08:00 three
                ' days later becomes 23:59:59 of that later day, so four whole days are covered.
                ' If From falls after To, no row can satisfy both bounds.
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120

                        ' Joins each message to its permit rows on the three keys, so a message
                        ' without a permit row is never returned.
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT b on "
                        .CommandText &= "(a.CR_Number = b.CR_number "
                        .CommandText &= "and a.Job_Number = b.Job_Number "
                        .CommandText &= "and a.User_ID = b.User_ID) "
                        .CommandText &= "where (a.CR_Number = ?CR_Number and a.User_ID = ?User_ID and a.Message_Type = ?Message_Type "
                        .CommandText &= "and b.Permit_Approval_Date >= ?DateFrom "
                        .CommandText &= "and b.Permit_Approval_Date <= ?DateTo)"

                        ' The parameters are added in a different order from their placeholders in
                        ' the text. The MySQL provider binds them by name, so the order has no
                        ' effect.
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?DateFrom", dteDateFrom)
                        .Parameters.Add("?DateTo", dteDateTo)

                    End With

                    da.Fill(myDS)
                    cmd = Nothing
                    conn.Close()

                Catch myEX As MySqlException
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEX)
                    End If
                    ErrorDatabase.LogException(myEX)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConString)
                Dim cmd As SqlClient.SqlCommand = New SqlCommand
                Dim da As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmd)

                'set the end date from 00:00:00 to  23:59:59.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                ' The same whole-day widening for the SQL Server branch, done before the
                ' connection is opened.
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120

                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_PERMIT b WITH(NOLOCK) on "
                        .CommandText &= "(a.CR_Number = b.CR_number "
                        .CommandText &= "and a.Job_Number = b.Job_Number "
                        .CommandText &= "and a.User_ID = b.User_ID) "
                        .CommandText &= "where ("
                        .CommandText &= "a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type "
                        .CommandText &= "and b.Permit_Approval_Date >= @DateFrom "
                        ' Both ends of the range are inclusive, so a permit approved at exactly
                        ' 23:59:59 on the last day is still returned.
                        .CommandText &= "and b.Permit_Approval_Date <=  @DateTo)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@DateFrom", dteDateFrom)
                        .Parameters.AddWithValue("@DateTo", dteDateTo)

                    End With

                    da.Fill(myDS)
                    cmd = Nothing
                    conn.Close()

                Catch myEX As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", myEX.Number.ToString())
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("OutwardUpdatePermit - Database SQL General Error.  Error has been logged.", "Load Records OutwardUpdatePermit")
                    Else
                        MessageBox.Show("OutwardUpdatePermit - " + mstrErrorMessage, "Load Records OutwardUpdatePermit")
                    End If
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEX)
                    End If
                    ErrorDatabase.LogException(myEX)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"
                Dim strConString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim conn As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConString)
                Dim cmd As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
                Dim da As SQLite.SQLiteDataAdapter = New SQLite.SQLiteDataAdapter(cmd)

                'set the end date from 00:00:00 to  23:59:59.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                ' The same widening for SQLite. Comparing these bound Date values with
                ' Permit_Approval_Date works only when both share one representation.
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120

                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT b on "
                        .CommandText &= "(a.CR_Number = b.CR_number "
                        .CommandText &= "and a.Job_Number = b.Job_Number "
                        .CommandText &= "and a.User_ID = b.User_ID) "
                        .CommandText &= "where ("
                        .CommandText &= "a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type "
                        .CommandText &= "and b.Permit_Approval_Date >= @Date_From "
                        ' SQLite names its date placeholders @Date_From and @Date_To, unlike
                        ' @DateFrom and @DateTo on SQL Server. Each must match the SQLiteParameter
                        ' name added below.
                        .CommandText &= "and b.Permit_Approval_Date <=  @Date_To)"

                        .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                        .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                        .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", strMessageType))
                        .Parameters.Add(New SQLite.SQLiteParameter("@Date_From", dteDateFrom))
                        .Parameters.Add(New SQLite.SQLiteParameter("@Date_To", dteDateTo))

                    End With

                    da.Fill(myDS)
                    'Free resources
                    cmd = Nothing
                    conn.Close()
                Catch sqliteError As SQLite.SQLiteException
                    MessageBox.Show("OutwardUpdatePermit - " & sqliteError.Message, "Load Records OutwardUpdatePermit")
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqliteError)
                    End If
                    ErrorDatabase.LogException(sqliteError)

                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                ' An unrecognised engine returns a DataSet without tables.
                MessageBox.Show("Please check configuration.")
        End Select
        ' The last return point: callers get the DataSet whether the query ran, failed with a
        ' logged database error, or was never attempted.
        Return myDS
    End Function

#End Region

#End Region

End Class
