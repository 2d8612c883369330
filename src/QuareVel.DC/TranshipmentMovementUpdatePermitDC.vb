Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Business.Rules.Base.Errors
Imports CalnoRix.Utilities
Imports QuareVel.Shared.Interfaces

Imports MySql.Data
Imports MySql.Data.MySqlClient

Imports System.Data.SQLite

Imports TradEConnectDC

Imports QuareVel.Shared.Structures
Imports QuareVel.DC.TranshipmentMovementDC

''' <summary>
''' Derives from MarshalByRefObject, so a caller that reaches an instance across an
''' application-domain or remoting boundary holds a proxy, and every call, including the property
''' setters, runs on the instance where it was created. Each public member is tied to the
''' ITranshipmentMovementUpdatePermit contract by its own Implements clause, so callers going
''' through the interface reach these methods even though several share a name as overloads.
''' </summary>
Public Class TranshipmentMovementUpdatePermitDC
    Inherits MarshalByRefObject
    Implements ITranshipmentMovementUpdatePermit

#Region " Fields "
    ''' <summary>
    ''' Written only inside the SQL Server catch blocks: it is reset to an empty string and then
    ''' given the text CalnoRixError.GetXMLMessage returns for that error number. It therefore holds
    ''' the message of the most recent SQL Server failure handled by this instance, and the
    ''' message-box logic right after each lookup is its only reader.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As BusinessErrors
    Private mobjVal As Business.Rules.Base.Validate.Validation

    ''' <summary>
    ''' These four fields back the public properties of the same types. Save and both Update
    ''' overloads overwrite all four from the combined structure before any database work begins,
    ''' and the later save calls read them back through the properties, so a value set on a property
    ''' directly is replaced by the next Save or Update.
    ''' </summary>
    Private msTranshipmentMovement As structTranshipmentMovement
    Private msUpdate As structUpdate
    Private msRefund As structRefund
    Private msPermit As structPermit

#End Region

#Region " Properties "

	''' <summary>
	''' Holds the movement part that Save and both Update overloads hand to
	''' TranshipmentMovementDC.Save; it is filled from the combined structure's TranshipmentMovement
	''' member at the start of those methods.
	''' </summary>
	Public Property TranshipmentMovement() As structTranshipmentMovement Implements ITranshipmentMovementUpdatePermit.TranshipmentMovement
		Get
			Return msTranshipmentMovement
		End Get
		Set(ByVal Value As structTranshipmentMovement)
			msTranshipmentMovement = Value
		End Set
	End Property

	''' <summary>
	''' Stores the combined structure's Update member under a different name, because a property
	''' called Update would clash with this class's own Update overloads; Save and both Update
	''' methods pass it to UpdateDC.Save.
	''' </summary>
	Public Property PermitUpdate() As structUpdate Implements ITranshipmentMovementUpdatePermit.PermitUpdate
		Get
			Return msUpdate
		End Get
		Set(ByVal Value As structUpdate)
			msUpdate = Value
		End Set
	End Property

    ''' <summary>
    ''' Filled from the combined structure's Refund member at the start of Save and Update, then
    ''' written by RefundDC.Save after the update part and before the permit part.
    ''' </summary>
    Public Property Refund() As structRefund Implements ITranshipmentMovementUpdatePermit.Refund
        Get
            Return msRefund
        End Get
        Set(ByVal Value As structRefund)
            msRefund = Value
        End Set
    End Property

	''' <summary>
	''' Filled from the combined structure's Permit member and written last by PermitDC.Save,
	''' immediately before the transaction is committed.
	''' </summary>
	Public Property Permit() As structPermit Implements ITranshipmentMovementUpdatePermit.Permit
		Get
			Return msPermit
		End Get
		Set(ByVal Value As structPermit)
			msPermit = Value
		End Set
	End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Check if this action is permitted by Business Rules
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements ITranshipmentMovementUpdatePermit.GetBusinessRules

        '-----------------------
        'Business Rule Checking
        '-----------------------
        Return Business.Rules.Base.Validate.Validation.GetBusinessRules(Me)
    End Function

    ''' <summary>
    ''' Load All Records that match the parameters specified.
    ''' </summary>
    Public Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IBaseInterface.LoadProxy

        ' Returns every TTEC_TED_HEADER row, with all its columns, whose CR number and user ID
        ' both match exactly. The database type is read on each call and never cached, so a change
        ' in what getDatabaseType returns takes effect on the next call without recreating this
        ' object.
        Dim strDatabaseType As String
        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        ' Assigning to the function name sets the return value before any branch runs, so every
        ' way out of the method returns a DataSet object instead of Nothing, including Case Else
        ' and a database exception that is logged and swallowed. In those cases the DataSet has no
        ' tables, so a caller should check Tables.Count before reading Tables(0).
        LoadProxy = New DataSet

        ' The value is compared with three exact literals. Any other value, including an empty
        ' one, falls into Case Else, which shows a message box and returns the empty DataSet
        ' without raising an error the caller could catch.
        Select Case strDatabaseType
            Case "MySQL"

                ' MySQL branch. Each Case declares its own provider objects, and every branch of
                ' every query method repeats the same pattern: build the connection string, create
                ' the connection, create a command, and create an adapter bound to that command.
                Dim objDataAdapter As MySqlDataAdapter
                Dim objCommand As MySqlCommand = Nothing
                Dim objConnection As MySqlConnection
                Dim myStr As String

                myStr = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New MySqlConnection(myStr)
                objCommand = New MySqlCommand
                ' The adapter keeps a reference to this command object, so the connection, text,
                ' timeout and parameters set later in the With block are exactly what Fill
                ' executes.
                objDataAdapter = New MySqlDataAdapter(objCommand)
                Try
                    ' The connection is opened before Fill, so the adapter leaves it open
                    ' afterwards instead of opening and closing it itself; that is why Close is
                    ' called explicitly once Fill returns.
                    objConnection.Open()

                    With objCommand
                        .Connection = objConnection
                        ' Gives the query up to 120 seconds to finish before the provider stops
                        ' waiting; the same limit is set on every command in this class.
                        .CommandTimeout = 120
                        ' MySQL uses ?name placeholders where the SQL Server and SQLite branches
                        ' use @name. The values are bound as parameters rather than pasted into
                        ' the text, so quotes or other characters in a CR number or user ID are
                        ' compared literally and never read as SQL.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With

                    ' Fill adds one DataTable, named "Table" by default, holding zero or more
                    ' rows. Matching is exact on both columns, so an empty-string argument matches
                    ' only rows whose column holds an empty string.
                    objDataAdapter.Fill(LoadProxy)
                    objCommand = Nothing
                    objConnection.Close()
                Catch SQLex As MySqlException
                    ' The prompt-free event-log entry is written only when the current Windows
                    ' user belongs to the built-in Administrators role; the
                    ' ErrorDatabase.LogException call below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                End Try

            ' SQL Server branch, chosen when the configured type is "SQLEXPRESS". Unlike the MySQL
            ' branch, a database error here is also shown to the user in a message box before it
            ' is logged.
            Case "SQLEXPRESS"

                Dim objDataAdapter As SqlClient.SqlDataAdapter
                Dim objCommand As SqlClient.SqlCommand
                Dim objConnection As SqlClient.SqlConnection
                Dim myStr As String

                myStr = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SqlClient.SqlConnection(myStr)
                objCommand = New SqlClient.SqlCommand
                objDataAdapter = New SqlClient.SqlDataAdapter(objCommand)

                Try
                    objConnection.Open()

                    With objCommand
                        .Connection = objConnection
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) makes SQL Server read without taking shared locks, so this
                        ' query does not wait behind sessions that are writing these rows, but it
                        ' can return changes those sessions later roll back.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        ' AddWithValue infers each parameter's type from the .NET value passed in,
                        ' so both strings are sent as nvarchar values.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    objDataAdapter.Fill(LoadProxy)
                    objCommand = Nothing
                    objConnection.Close()
                Catch SQLex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' The SQL Server error number, turned into a string, is the key looked up for
                    ' this database type; the check below treats a blank result as having no
                    ' specific text for that number.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SQLex.Number.ToString)
                    ' Blank or whitespace-only text produces the general "Database SQL General
                    ' Error" wording; otherwise the looked-up text is shown after the class-name
                    ' prefix, under the Load caption.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("TranshipmentMovementUpdatePermit - Database SQL General Error.  Error has been logged.", "Load TranshipmentMovementUpdatePermit")
                    Else
                        MessageBox.Show("TranshipmentMovementUpdatePermit - " & mstrErrorMessage, "Load TranshipmentMovementUpdatePermit")
                    End If

                    ' Same two-level logging as the MySQL branch: an event-log entry only for
                    ' administrators, and an ErrorDatabase entry for every user. The exception is
                    ' not rethrown, so the empty DataSet is returned.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                End Try

            ' SQLite branch. On failure the user sees the provider's own exception message
            ' directly, with no lookup by error number.
            Case "SQLite"

                Dim objDataAdapter As SQLiteDataAdapter
                Dim objCommand As SQLiteCommand
                Dim objConnection As SQLiteConnection
                Dim myStr As String

                myStr = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SQLiteConnection(myStr)
                objCommand = New SQLiteCommand
                objDataAdapter = New SQLiteDataAdapter(objCommand)

                Try
                    objConnection.Open()

                    With objCommand
                        .Connection = objConnection
                        .CommandTimeout = 120
                        ' The SQLite text matches the SQL Server query except for the NOLOCK hint,
                        ' which SQLite does not support; the same @name parameters work with both
                        ' providers.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    objDataAdapter.Fill(LoadProxy)
                    objCommand = Nothing
                    objConnection.Close()
                Catch SQLliteex As SQLiteException
                    ' The SQLite exception message is shown, logged at the same two levels, and
                    ' then swallowed like the database errors of the other engines.
                    MessageBox.Show("TranshipmentMovementUpdatePermit - " & SQLliteex.Message, "Load TranshipmentMovementUpdatePermit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLliteex)
                    ErrorDatabase.LogException(SQLliteex)
                Catch ex As Exception
                    Throw ex
                End Try
            ' Reached when the configured type matches none of the three engines: nothing is
            ' queried, a configuration prompt is shown, and the caller gets the empty DataSet
            ' created above.
            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

    End Function

    ''' <summary>
    ''' Load All Records that match the parameters specified.
    ''' </summary>
    Public Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet Implements ITranshipmentMovementUpdatePermit.LoadProxy

        ' Same header lookup as the two-argument overload with Message_Type added as a third exact
        ' match, so it returns a subset of that overload's rows. For example, CR "C1", user "U1"
        ' and type "T" return only the C1/U1 header rows whose Message_Type is "T".
        Dim strDatabaseType As String
        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        LoadProxy = New DataSet

        Select Case strDatabaseType
            Case "MySQL"

                Dim objDataAdapter As MySqlDataAdapter
                Dim objCommand As MySqlCommand = Nothing
                Dim objConnection As MySqlConnection
                Dim myStr As String

                myStr = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New MySqlConnection(myStr)
                objCommand = New MySqlCommand
                objDataAdapter = New MySqlDataAdapter(objCommand)
                Try
                    objConnection.Open()

                    With objCommand
                        .Connection = objConnection
                        .CommandTimeout = 120
                        ' All three conditions are joined with AND, and a blank message type
                        ' matches only rows whose Message_Type is blank; it does not widen the
                        ' search to every type.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With

                    objDataAdapter.Fill(LoadProxy)
                    objCommand = Nothing
                    objConnection.Close()
                Catch SQLex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"

                Dim objDataAdapter As SqlClient.SqlDataAdapter
                Dim objCommand As SqlClient.SqlCommand
                Dim objConnection As SqlClient.SqlConnection
                Dim myStr As String

                myStr = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SqlClient.SqlConnection(myStr)
                objCommand = New SqlClient.SqlCommand
                objDataAdapter = New SqlClient.SqlDataAdapter(objCommand)

                Try
                    objConnection.Open()

                    With objCommand
                        .Connection = objConnection
                        .CommandTimeout = 120
                        ' Same NOLOCK read on TTEC_TED_HEADER as the first overload. SqlClient
                        ' binds the three parameters by name, so their order in the collection
                        ' does not have to follow their order in the text.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    objDataAdapter.Fill(LoadProxy)
                    objCommand = Nothing
                    objConnection.Close()
                Catch SQLex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SQLex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("TranshipmentMovementUpdatePermit - Database SQL General Error.  Error has been logged.", "Load TranshipmentMovementUpdatePermit")
                    Else
                        MessageBox.Show("TranshipmentMovementUpdatePermit - " & mstrErrorMessage, "Load TranshipmentMovementUpdatePermit")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"

                Dim objDataAdapter As SQLiteDataAdapter
                Dim objCommand As SQLiteCommand
                Dim objConnection As SQLiteConnection
                Dim myStr As String

                myStr = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SQLiteConnection(myStr)
                objCommand = New SQLiteCommand
                objDataAdapter = New SQLiteDataAdapter(objCommand)

                Try
                    objConnection.Open()

                    With objCommand
                        .Connection = objConnection
                        .CommandTimeout = 120
                        ' Differs from the SQL Server text only by the missing NOLOCK hint; the
                        ' parameters carry the same three values.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With

                    objDataAdapter.Fill(LoadProxy)
                    objCommand = Nothing
                    objConnection.Close()
                Catch SQLliteex As SQLiteException
                    ' SQLite failures show the raw provider message under the Load caption, are
                    ' logged at both levels, and are swallowed, so the caller again receives the
                    ' empty DataSet.
                    MessageBox.Show("TranshipmentMovementUpdatePermit - " & SQLliteex.Message, "Load TranshipmentMovementUpdatePermit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLliteex)
                    ErrorDatabase.LogException(SQLliteex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else

                ' Any unrecognised database type returns the empty DataSet after the configuration
                ' prompt, as in every other query method.
                MessageBox.Show("Please check configuration.")

        End Select

    End Function

    ''' <summary>
    ''' Load All Records that match the parameters specified.
    ''' </summary>
    Public Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitApprovalCode As String, ByVal strImporterName As String, _
    ByVal dtePermitApprovalDateTo As Date, ByVal dtePermitApprovalDateFrom As Date) As DataSet Implements ITranshipmentMovementUpdatePermit.LoadProxy

        ' Search that returns DISTINCT job, CR, user and message-type keys for messages that have
        ' permit-approval conditions, parties and permits. Only the CR number is always applied;
        ' the user, message type, approval-code prefix and importer filters are added only when
        ' their argument is non-blank, and the date range only when both dates are set. The To
        ' date is declared before the From date in this overload's parameter list, the reverse of
        ' the fifteen-argument overload.
        Dim strDatabaseType As String
        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        LoadProxy = New DataSet

        Select Case strDatabaseType
            Case "MySQL"

            Case "SQLEXPRESS"

                Dim objDataAdapter As SqlClient.SqlDataAdapter
                Dim objCommand As SqlClient.SqlCommand
                Dim objConnection As SqlClient.SqlConnection
                Dim myStr As String

                myStr = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SqlClient.SqlConnection(myStr)
                objCommand = New SqlClient.SqlCommand
                objDataAdapter = New SqlClient.SqlDataAdapter(objCommand)

                Dim strFromDate As String
                Dim strToDate As String
                strFromDate = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strToDate = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    objConnection.Open()

                    With objCommand
                        .Connection = objConnection
                        .CommandTimeout = 120
                        ' The inner joins keep only messages that have at least one row in each of
                        ' the condition, party and permit tables for the same job, CR and user,
                        ' even when no filter touches those tables. One message can join to many
                        ' such rows, so DISTINCT collapses the result to one row per key and
                        ' message type.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type" &
                                " FROM TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b WITH(NOLOCK)" &
                                " ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID)" &
                                " JOIN TTEC_TED_PARTY c WITH(NOLOCK) ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID)" &
                                " JOIN TTEC_TED_PERMIT d WITH(NOLOCK) ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID)" &
                                " WHERE ("

                        ' The CR condition is always present and opens the bracket begun by "WHERE
                        ' (". Every later filter starts with " AND ", so the ")" appended at the
                        ' end completes a valid clause whichever filters are added.
                        .CommandText &= "a.CR_Number = @CR_Number"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)

                        ' Trim$ turns Nothing into an empty string, so a Nothing, empty or
                        ' all-space argument skips its filter. Worked example: CR "C1", user "U1"
                        ' and every other string blank give the clause WHERE (a.CR_Number =
                        ' @CR_Number AND a.User_ID = @User_ID).
                        If Len(Trim$(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If

                        If Len(Trim$(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            .Parameters.AddWithValue("@Message_Type", strMessageType)
                        End If

                        If Len(Trim$(strPermitApprovalCode)) > 0 Then
                            .CommandText &= " AND b.Condition_Code_Description_1 LIKE @Permit_Approval_Code"
                            ' The appended % turns this into a prefix match on the first condition
                            ' description: "AB" matches "AB" and "AB-01" but not "XAB". Any % or _
                            ' inside the caller's text also acts as a wildcard.
                            .Parameters.AddWithValue("@Permit_Approval_Code", strPermitApprovalCode & "%")
                        End If

                        If Len(Trim$(strImporterName)) > 0 Then
                            ' Restricts the joined party alias c to rows with this exact name and
                            ' the type code 'IM'. The code is written into the SQL text here but
                            ' bound as a parameter in the fifteen-argument overload.
                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = 'IM'"
                            .Parameters.AddWithValue("@Party_Name_1", strImporterName)
                        End If

                        ' The date range is applied only when both dates differ from
                        ' CalnoRixConstant.MinDate(). If only one date is set, no date condition
                        ' is added and permits from every date match the other filters.
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate() And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate() Then
                            ' Widens the range to whole days. A From value of day D at 14:20
                            ' becomes D 00:00:00 and a To value of day E at 09:05 becomes E
                            ' 23:59:59, so a permit approved at E 18:00 is included. If D falls
                            ' after E, no row can meet both bounds and the result is empty.
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)

                            ' The two dates are bound as DateTime parameters rather than formatted
                            ' into the text, so the comparison with d.Permit_Approval_Date does
                            ' not depend on any date-string format.
                            .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                        End If

                        .CommandText &= ")"
                    End With

                    ' Fill runs the assembled text once; the returned table holds only the four
                    ' key columns named in the SELECT, not full message rows.
                    objDataAdapter.Fill(LoadProxy)
                    objCommand = Nothing
                    objConnection.Close()
                Catch SQLex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SQLex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Transhipment Movement - Database SQL General Error.  Error has been logged.", "Load Transhipment Movement")
                    Else
                        MessageBox.Show("Transhipment Movement - " & mstrErrorMessage, "Load Transhipment Movement")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                Finally
                    strFromDate = Nothing
                    strToDate = Nothing
                End Try

            ' SQLite form of the same search: identical joins and filters without NOLOCK hints,
            ' with each value added as an explicit SQLiteParameter built from a name and a value.
            Case "SQLite"

                Dim objDataAdapter As SQLiteDataAdapter
                Dim objCommand As SQLiteCommand
                Dim objConnection As SQLiteConnection
                Dim myStr As String

                myStr = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SQLiteConnection(myStr)
                objCommand = New SQLiteCommand
                objDataAdapter = New SQLiteDataAdapter(objCommand)

                Dim strFromDate As String
                Dim strToDate As String
                strFromDate = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strToDate = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    objConnection.Open()

                    With objCommand
                        .Connection = objConnection
                        .CommandTimeout = 120
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type" &
                                " FROM TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b" &
                                " ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID)" &
                                " JOIN TTEC_TED_PARTY c ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID)" &
                                " JOIN TTEC_TED_PERMIT d ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID)" &
                                " WHERE ("

                        .CommandText &= "a.CR_Number = @CR_Number"
                        .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))

                        If Len(Trim$(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                        End If

                        If Len(Trim$(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            .Parameters.Add(New SQLiteParameter("@Message_Type", strMessageType))
                        End If

                        If Len(Trim$(strPermitApprovalCode)) > 0 Then
                            .CommandText &= " AND b.Condition_Code_Description_1 LIKE @Permit_Approval_Code"
                            ' SQLite's LIKE ignores case for ASCII letters by default, so here
                            ' "ab" also matches "AB-01". In the SQL Server branch, case handling
                            ' follows the column's collation.
                            .Parameters.Add(New SQLiteParameter("@Permit_Approval_Code", strPermitApprovalCode & "%"))
                        End If

                        If Len(Trim$(strImporterName)) > 0 Then
                            ' Same importer restriction as the SQL Server branch: one party row in
                            ' c must have this exact name and type 'IM'.
                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = 'IM'"
                            .Parameters.Add(New SQLiteParameter("@Party_Name_1", strImporterName))
                        End If

                        ' As in the SQL Server branch, the date condition is added only when
                        ' neither date equals CalnoRixConstant.MinDate(), and both ends are then
                        ' stretched to the start and end of their days.
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate() And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate() Then
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)

                            .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            .Parameters.Add(New SQLiteParameter("@Permit_Approval_Date_From", dtePermitApprovalDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Permit_Approval_Date_To", dtePermitApprovalDateTo))
                        End If

                        .CommandText &= ")"
                    End With

                    ' The assembled command is run once; as in the SQL Server branch, the result
                    ' has the four key columns only.
                    objDataAdapter.Fill(LoadProxy)
                    objCommand = Nothing
                    objConnection.Close()

                Catch SQLliteex As SQLiteException
                    ' SQLite failures show the provider's message under the "Load Transhipment
                    ' Movement" caption, are logged, and are swallowed, so the caller receives the
                    ' empty DataSet.
                    MessageBox.Show("Transhipment Movement - " & SQLliteex.Message, "Load Transhipment Movement")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLliteex)
                    ErrorDatabase.LogException(SQLliteex)
                Catch ex As Exception
                    Throw ex
                Finally
                    strFromDate = Nothing
                    strToDate = Nothing

                End Try
            Case Else

                ' With an unrecognised type the search never runs, and the empty DataSet is
                ' returned after the configuration prompt.
                MessageBox.Show("Please check configuration.")

        End Select

    End Function

    ''' <summary>
    ''' Load All Records that match the parameters specified.
    ''' </summary>
    Public Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, _
                                        ByVal strDeclarationType As String, ByVal strImporterName As String, ByVal strInCarrierAgent As String, ByVal strExporterName As String, _
                                        ByVal strOutCarrierAgent As String, ByVal strInFlightNumber As String, ByVal strOutFlightNumber As String, ByVal strInVesselName As String, _
                                        ByVal strOutVesselName As String, ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date) As DataSet _
                                        Implements ITranshipmentMovementUpdatePermit.LoadProxy

        ' Wider search over the same message keys. On top of the CR number it can filter by user,
        ' job number, message type, declaration type, importer, exporter, in and out carrier
        ' agents, in and out flight numbers, in and out vessel names, and a permit-approval date
        ' range. Each string filter is added only when its argument is non-blank, and the dates
        ' are declared From before To, the reverse of the seven-argument overload.
        Dim strDatabaseType As String
        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        LoadProxy = New DataSet

        Select Case strDatabaseType
            Case "MySQL"

            Case "SQLEXPRESS"

                Dim objDataAdapter As SqlClient.SqlDataAdapter
                Dim objCommand As SqlClient.SqlCommand
                Dim objConnection As SqlClient.SqlConnection
                Dim myStr As String

                myStr = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SqlClient.SqlConnection(myStr)
                objCommand = New SqlClient.SqlCommand
                objDataAdapter = New SqlClient.SqlDataAdapter(objCommand)

                Dim strFromDate As String
                Dim strToDate As String
                strFromDate = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strToDate = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    objConnection.Open()

                    With objCommand
                        .Connection = objConnection
                        .CommandTimeout = 120
                        ' Six-table inner join: besides conditions, parties and permits, each
                        ' message also needs a transport row and a header row for the same job, CR
                        ' and user. A message missing any of these child rows never appears, and
                        ' DISTINCT folds the many combinations of joined rows back to one row per
                        ' key and message type.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type" &
                                        " FROM TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b WITH(NOLOCK)" &
                                        " ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID)" &
                                        " JOIN TTEC_TED_PARTY c WITH(NOLOCK) ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID)" &
                                        " JOIN TTEC_TED_PERMIT d WITH(NOLOCK) ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID)" &
                                        " JOIN TTEC_TED_TRANSPORT e WITH(NOLOCK) ON (a.Job_Number = e.Job_Number AND a.CR_Number = e.CR_Number AND a.User_ID = e.User_ID)" &
                                        " JOIN TTEC_TED_HEADER f WITH(NOLOCK) ON (a.Job_Number = f.Job_Number AND a.CR_Number = f.CR_Number AND a.User_ID = f.User_ID)" &
                                        " WHERE ("

                        ' As in the other searches, the CR condition is the fixed first term
                        ' inside the bracket, and every optional term below starts with " AND ".
                        .CommandText &= "a.CR_Number = @CR_Number"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)

                        If Len(Trim$(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If

                        ' The job number is matched exactly on the message row; together with CR
                        ' and user it narrows the result to the message types of a single job.
                        If Len(Trim$(strJobNumber)) > 0 Then
                            .CommandText &= " AND a.Job_Number = @Job_Number"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        End If

                        If Len(Trim$(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            .Parameters.AddWithValue("@Message_Type", strMessageType)
                        End If

                        If Len(Trim$(strDeclarationType)) > 0 Then
                            ' The declaration type is read from the joined header f, so this
                            ' filter compares the header row's value and not a column of the
                            ' message row.
                            .CommandText &= " AND f.Declaration_Type = @Declaration_Type"
                            .Parameters.AddWithValue("@Declaration_Type", strDeclarationType)
                        End If

                        If Len(Trim$(strImporterName)) > 0 Then
                            ' The importer filter constrains the joined alias c itself, so one
                            ' party row must carry both this name and the type bound as "IM".
                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                            .Parameters.AddWithValue("@Party_Name_1", strImporterName)
                            .Parameters.AddWithValue("@Type", "IM")
                        End If

                        If Len(Trim$(strExporterName)) > 0 Then
                            ' The exporter and both carrier-agent checks use EXISTS subqueries
                            ' with their own aliases px1 to px3 instead of alias c. When the
                            ' importer filter has already tied c to one row, a second condition on
                            ' c would need a single party row to hold two names and types at once;
                            ' each EXISTS instead looks for its own party row on the same job, CR
                            ' and user.
                            .CommandText &= " AND EXISTS (SELECT 1 FROM TTEC_TED_PARTY px1 WITH(NOLOCK) WHERE px1.Job_Number = a.Job_Number AND px1.CR_Number = a.CR_Number AND px1.User_ID = a.User_ID AND px1.Party_Name_1 = @Exporter_Name AND px1.Type = @Exporter_Type)"
                            .Parameters.AddWithValue("@Exporter_Name", strExporterName)
                            .Parameters.AddWithValue("@Exporter_Type", "EX")
                        End If

                        If Len(Trim$(strInCarrierAgent)) > 0 Then
                            ' The in-carrier agent is matched against party rows of type "CG", and
                            ' the out-carrier agent below against type "CA"; the codes are bound
                            ' as parameters just like the names.
                            .CommandText &= " AND EXISTS (SELECT 1 FROM TTEC_TED_PARTY px2 WITH(NOLOCK) WHERE px2.Job_Number = a.Job_Number AND px2.CR_Number = a.CR_Number AND px2.User_ID = a.User_ID AND px2.Party_Name_1 = @In_Carrier_Name AND px2.Type = @In_Carrier_Type)"
                            .Parameters.AddWithValue("@In_Carrier_Name", strInCarrierAgent)
                            .Parameters.AddWithValue("@In_Carrier_Type", "CG")
                        End If

                        If Len(Trim$(strOutCarrierAgent)) > 0 Then
                            .CommandText &= " AND EXISTS (SELECT 1 FROM TTEC_TED_PARTY px3 WITH(NOLOCK) WHERE px3.Job_Number = a.Job_Number AND px3.CR_Number = a.CR_Number AND px3.User_ID = a.User_ID AND px3.Party_Name_1 = @Out_Carrier_Name AND px3.Type = @Out_Carrier_Type)"
                            .Parameters.AddWithValue("@Out_Carrier_Name", strOutCarrierAgent)
                            .Parameters.AddWithValue("@Out_Carrier_Type", "CA")
                        End If

                        If Len(Trim$(strInFlightNumber)) > 0 Then
                            ' The flight filter matches Transport_ID on the joined transport alias
                            ' e together with direction "IN". Because e is one transport row per
                            ' joined combination, the identifier and the direction must sit on the
                            ' same row.
                            .CommandText &= " AND e.Transport_ID = @Transport_ID AND e.Direction = @Direction"
                            .Parameters.AddWithValue("@Transport_ID", strInFlightNumber)
                            .Parameters.AddWithValue("@Direction", "IN")
                        End If

                        If Len(Trim$(strOutFlightNumber)) > 0 Then
                            ' The outbound flight uses the same two conditions on alias e, with
                            ' the direction bound as "OU".
                            .CommandText &= " AND e.Transport_ID = @Transport_ID AND e.Direction = @Direction"
                            .Parameters.AddWithValue("@Transport_ID", strOutFlightNumber)
                            .Parameters.AddWithValue("@Direction", "OU")
                        End If

                        If Len(Trim$(strInVesselName)) > 0 Then
                            ' The vessel filters compare Vessel_Name on the same transport alias
                            ' e, paired with "IN" for the inbound vessel and "OU" for the outbound
                            ' one.
                            .CommandText &= " AND e.Vessel_Name = @Vessel_Name AND e.Direction = @Direction"
                            .Parameters.AddWithValue("@Vessel_Name", strInVesselName)
                            .Parameters.AddWithValue("@Direction", "IN")
                        End If

                        If Len(Trim$(strOutVesselName)) > 0 Then
                            .CommandText &= " AND e.Vessel_Name = @Vessel_Name AND e.Direction = @Direction"
                            .Parameters.AddWithValue("@Vessel_Name", strOutVesselName)
                            .Parameters.AddWithValue("@Direction", "OU")
                        End If

                        ' The date range needs both dates set to something other than
                        ' CalnoRixConstant.MinDate(). A From date with no To date, or the reverse,
                        ' adds no date condition.
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate() And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate() Then
                            ' Example: a From value of day D at 08:30 becomes D 00:00:00 and a To
                            ' value of day E at 17:00 becomes E 23:59:59, so both end days are
                            ' searched in full against d.Permit_Approval_Date.
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)

                            .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                        End If

                        ' Closes the bracket opened after WHERE. All the filters above are joined
                        ' with AND, so every one supplied must hold for a message to be returned.
                        .CommandText &= ")"
                    End With

                    ' One table of the four key columns is returned; DISTINCT means the same key
                    ' and message type never appears twice however many transport or party rows
                    ' matched.
                    objDataAdapter.Fill(LoadProxy)
                    objCommand = Nothing
                    objConnection.Close()
                Catch SQLex As SqlClient.SqlException
                    ' SQL Server failures here are reported under the "Transhipment Movement
                    ' Update" caption and are logged and swallowed like those of the other query
                    ' overloads.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SQLex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Transhipment Movement Update - Database SQL General Error.  Error has been logged.", "Load Transhipment Movement Update")
                    Else
                        MessageBox.Show("Transhipment Movement Update - " & mstrErrorMessage, "Load Transhipment Movement Update")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                Finally
                    strFromDate = Nothing
                    strToDate = Nothing
                End Try

            ' SQLite form of the fifteen-argument search, with the same six joins without hints
            ' and with explicit SQLiteParameter objects.
            Case "SQLite"

                Dim objDataAdapter As SQLiteDataAdapter
                Dim objCommand As SQLiteCommand
                Dim objConnection As SQLiteConnection
                Dim myStr As String

                myStr = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SQLiteConnection(myStr)
                objCommand = New SQLiteCommand
                objDataAdapter = New SQLiteDataAdapter(objCommand)

                Dim strFromDate As String
                Dim strToDate As String
                strFromDate = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strToDate = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    objConnection.Open()

                    With objCommand
                        .Connection = objConnection
                        .CommandTimeout = 120
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type" &
                            " FROM TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b" &
                            " ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID)" &
                            " JOIN TTEC_TED_PARTY c ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID)" &
                            " JOIN TTEC_TED_PERMIT d ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID)" &
                            " JOIN TTEC_TED_TRANSPORT e ON (a.Job_Number = e.Job_Number AND a.CR_Number = e.CR_Number AND a.User_ID = e.User_ID)" &
                            " JOIN TTEC_TED_HEADER f ON (a.Job_Number = f.Job_Number AND a.CR_Number = f.CR_Number AND a.User_ID = f.User_ID)" &
                            " WHERE ("

                        .CommandText &= "a.CR_Number = @CR_Number"
                        .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))

                        If Len(Trim$(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                        End If

                        If Len(Trim$(strJobNumber)) > 0 Then
                            .CommandText &= " AND a.Job_Number = @Job_Number"
                            .Parameters.Add(New SQLiteParameter("@Job_Number", strJobNumber))
                        End If

                        If Len(Trim$(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            .Parameters.Add(New SQLiteParameter("@Message_Type", strMessageType))
                        End If

                        If Len(Trim$(strDeclarationType)) > 0 Then
                            .CommandText &= " AND f.Declaration_Type = @Declaration_Type"
                            .Parameters.Add(New SQLiteParameter("@Declaration_Type", strDeclarationType))
                        End If

                        If Len(Trim$(strImporterName)) > 0 Then
                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                            .Parameters.Add(New SQLiteParameter("@Party_Name_1", strImporterName))
                            .Parameters.Add(New SQLiteParameter("@Type", "IM"))
                        End If

                        If Len(Trim$(strExporterName)) > 0 Then
                            ' Same EXISTS pattern as the SQL Server branch, so the exporter and
                            ' carrier names are each checked against their own TTEC_TED_PARTY row.
                            .CommandText &= " AND EXISTS (SELECT 1 FROM TTEC_TED_PARTY px1 WHERE px1.Job_Number = a.Job_Number AND px1.CR_Number = a.CR_Number AND px1.User_ID = a.User_ID AND px1.Party_Name_1 = @Exporter_Name AND px1.Type = @Exporter_Type)"
                            .Parameters.Add(New SQLiteParameter("@Exporter_Name", strExporterName))
                            .Parameters.Add(New SQLiteParameter("@Exporter_Type", "EX"))
                        End If

                        If Len(Trim$(strInCarrierAgent)) > 0 Then
                            .CommandText &= " AND EXISTS (SELECT 1 FROM TTEC_TED_PARTY px2 WHERE px2.Job_Number = a.Job_Number AND px2.CR_Number = a.CR_Number AND px2.User_ID = a.User_ID AND px2.Party_Name_1 = @In_Carrier_Name AND px2.Type = @In_Carrier_Type)"
                            .Parameters.Add(New SQLiteParameter("@In_Carrier_Name", strInCarrierAgent))
                            .Parameters.Add(New SQLiteParameter("@In_Carrier_Type", "CG"))
                        End If

                        If Len(Trim$(strOutCarrierAgent)) > 0 Then
                            .CommandText &= " AND EXISTS (SELECT 1 FROM TTEC_TED_PARTY px3 WHERE px3.Job_Number = a.Job_Number AND px3.CR_Number = a.CR_Number AND px3.User_ID = a.User_ID AND px3.Party_Name_1 = @Out_Carrier_Name AND px3.Type = @Out_Carrier_Type)"
                            .Parameters.Add(New SQLiteParameter("@Out_Carrier_Name", strOutCarrierAgent))
                            .Parameters.Add(New SQLiteParameter("@Out_Carrier_Type", "CA"))
                        End If

                        ' The transport filters use alias e exactly as in the SQL Server branch,
                        ' with the direction codes "IN" and "OU".
                        If Len(Trim$(strInFlightNumber)) > 0 Then
                            .CommandText &= " AND e.Transport_ID = @Transport_ID AND e.Direction = @Direction"
                            .Parameters.Add(New SQLiteParameter("@Transport_ID", strInFlightNumber))
                            .Parameters.Add(New SQLiteParameter("@Direction", "IN"))
                        End If

                        If Len(Trim$(strOutFlightNumber)) > 0 Then
                            .CommandText &= " AND e.Transport_ID = @Transport_ID AND e.Direction = @Direction"
                            .Parameters.Add(New SQLiteParameter("@Transport_ID", strOutFlightNumber))
                            .Parameters.Add(New SQLiteParameter("@Direction", "OU"))
                        End If

                        If Len(Trim$(strInVesselName)) > 0 Then
                            .CommandText &= " AND e.Vessel_Name = @Vessel_Name AND e.Direction = @Direction"
                            .Parameters.Add(New SQLiteParameter("@Vessel_Name", strInVesselName))
                            .Parameters.Add(New SQLiteParameter("@Direction", "IN"))
                        End If

                        If Len(Trim$(strOutVesselName)) > 0 Then
                            .CommandText &= " AND e.Vessel_Name = @Vessel_Name AND e.Direction = @Direction"
                            .Parameters.Add(New SQLiteParameter("@Vessel_Name", strOutVesselName))
                            .Parameters.Add(New SQLiteParameter("@Direction", "OU"))
                        End If

                        ' Same whole-day widening as in the SQL Server branch, applied to
                        ' d.Permit_Approval_Date through SQLiteParameter values, and only when
                        ' both dates differ from CalnoRixConstant.MinDate().
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate() And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate() Then
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)

                            .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            .Parameters.Add(New SQLiteParameter("@Permit_Approval_Date_From", dtePermitApprovalDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Permit_Approval_Date_To", dtePermitApprovalDateTo))
                        End If

                        .CommandText &= ")"
                    End With

                    objDataAdapter.Fill(LoadProxy)
                    objCommand = Nothing
                    objConnection.Close()

                Catch SQLliteex As SQLiteException
                    ' SQLite failures show the provider's message under the "Load Transhipment
                    ' Movement Update" caption, are logged at both levels, and leave the caller
                    ' with the empty DataSet.
                    MessageBox.Show("Transhipment Movement Update - " & SQLliteex.Message, "Load Transhipment Movement Update")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLliteex)
                    ErrorDatabase.LogException(SQLliteex)
                Catch ex As Exception
                    Throw ex
                Finally
                    strFromDate = Nothing
                    strToDate = Nothing

                End Try
            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

    End Function

    ''' <summary>
    ''' Load All Records that match the parameters specified.
    ''' </summary>
    Public Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, _
    ByVal strPermitNumber As String, ByVal strJobNumberReference As String, ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date) As DataSet _
    Implements ITranshipmentMovementUpdatePermit.LoadProxy

        ' Search over messages that have both update and permit rows. The CR number is always
        ' applied; user, job number, message type and a task ID taken from the job-number
        ' reference are added only when non-blank, and a permit-approval date range is added when
        ' both dates are set. The result is DISTINCT job, CR, user and message-type keys.
        Dim strDatabaseType As String
        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        LoadProxy = New DataSet

        Select Case strDatabaseType
            Case "MySQL"

            Case "SQLEXPRESS"

                Dim objDataAdapter As SqlClient.SqlDataAdapter
                Dim objCommand As SqlClient.SqlCommand
                Dim objConnection As SqlClient.SqlConnection
                Dim myStr As String

                myStr = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SqlClient.SqlConnection(myStr)
                objCommand = New SqlClient.SqlCommand
                objDataAdapter = New SqlClient.SqlDataAdapter(objCommand)

                Dim strFromDate As String
                Dim strToDate As String
                strFromDate = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strToDate = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    objConnection.Open()

                    With objCommand
                        .Connection = objConnection
                        .CommandTimeout = 120
                        ' Joins TTEC_TED_UPDATE as b and TTEC_TED_PERMIT as c, so the aliases
                        ' differ from the other searches: here c is the permit table, not the
                        ' party table. Messages lacking either child row drop out, and DISTINCT
                        ' folds several update or permit rows back into one key row.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type" &
                                                            " FROM TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_UPDATE b WITH(NOLOCK)" &
                                                            " ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID)" &
                                                            " JOIN TTEC_TED_PERMIT c WITH(NOLOCK) ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID)" &
                                                            " WHERE ("

                        .CommandText &= "a.CR_Number = @CR_Number"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)

                        If Len(Trim$(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If

                        If Len(Trim$(strJobNumber)) > 0 Then
                            .CommandText &= " AND a.Job_Number = @Job_Number"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        End If

                        If Len(Trim$(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            .Parameters.AddWithValue("@Message_Type", strMessageType)
                        End If

                        ' The blank check uses the trimmed reference, but Mid$ below works on the
                        ' untrimmed value.
                        If Len(Trim$(strJobNumberReference)) > 0 Then
                            .CommandText &= " AND b.Task_ID = @Task_ID"
                            ' Mid$ from position 3 keeps everything from the third character
                            ' onward and drops the first two: "TM00123" becomes "00123". A one- or
                            ' two-character reference passes the blank check but yields "", so
                            ' Task_ID is then compared with an empty string.
                            .Parameters.AddWithValue("@Task_ID", Mid$(strJobNumberReference, 3))
                        End If

                        ' The range is skipped unless both dates differ from
                        ' CalnoRixConstant.MinDate(). When it applies, From becomes 00:00:00 and
                        ' To becomes 23:59:59 of their days.
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate() And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate() Then
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)

                            ' The date range is applied to the permit alias c, matching this
                            ' overload's join order.
                            .CommandText &= " AND c.Permit_Approval_Date >= @Permit_Approval_Date_From AND c.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                        End If

                        .CommandText &= ")"
                    End With

                    ' Fill returns the four key columns once per distinct combination, as in the
                    ' other search overloads.
                    objDataAdapter.Fill(LoadProxy)
                    objCommand = Nothing
                    objConnection.Close()
                Catch SQLex As SqlClient.SqlException
                    ' SQL Server failures are reported under the "Transhipment Movement Update"
                    ' caption, logged, and swallowed, so the caller receives the empty DataSet.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SQLex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Transhipment Movement Update - Database SQL General Error.  Error has been logged.", "Load Transhipment Movement Update")
                    Else
                        MessageBox.Show("Transhipment Movement Update - " & mstrErrorMessage, "Load Transhipment Movement Update")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                Finally
                    strFromDate = Nothing
                    strToDate = Nothing
                End Try

            ' SQLite form of the update-and-permit search, with the same two joins, filters and
            ' Task_ID derivation, and no NOLOCK hints.
            Case "SQLite"

                Dim objDataAdapter As SQLiteDataAdapter
                Dim objCommand As SQLiteCommand
                Dim objConnection As SQLiteConnection
                Dim myStr As String

                myStr = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SQLiteConnection(myStr)
                objCommand = New SQLiteCommand
                objDataAdapter = New SQLiteDataAdapter(objCommand)

                Dim strFromDate As String
                Dim strToDate As String
                strFromDate = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strToDate = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    objConnection.Open()

                    With objCommand
                        .Connection = objConnection
                        .CommandTimeout = 120
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type" &
                                        " FROM TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_UPDATE b ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID)" &
                                        " JOIN TTEC_TED_PERMIT c ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID)" &
                                        " WHERE ("

                        .CommandText &= "a.CR_Number = @CR_Number"
                        .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))

                        If Len(Trim$(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                        End If

                        If Len(Trim$(strJobNumber)) > 0 Then
                            .CommandText &= " AND a.Job_Number = @Job_Number"
                            .Parameters.Add(New SQLiteParameter("@Job_Number", strJobNumber))
                        End If

                        If Len(Trim$(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            .Parameters.Add(New SQLiteParameter("@Message_Type", strMessageType))
                        End If

                        If Len(Trim$(strJobNumberReference)) > 0 Then
                            .CommandText &= " AND b.Task_ID = @Task_ID"
                            ' Same Mid$ derivation as the SQL Server branch: the first two
                            ' characters of the reference are dropped before the comparison with
                            ' b.Task_ID.
                            .Parameters.Add(New SQLiteParameter("@Task_ID", Mid$(strJobNumberReference, 3)))
                        End If

                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate() And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate() Then
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)

                            ' The range again uses alias c, which in this query is
                            ' TTEC_TED_PERMIT.
                            .CommandText &= " AND c.Permit_Approval_Date >= @Permit_Approval_Date_From AND c.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            .Parameters.Add(New SQLiteParameter("@Permit_Approval_Date_From", dtePermitApprovalDateFrom))
                            .Parameters.Add(New SQLiteParameter("@Permit_Approval_Date_To", dtePermitApprovalDateTo))
                        End If

                        .CommandText &= ")"
                    End With

                    objDataAdapter.Fill(LoadProxy)
                    objCommand = Nothing
                    objConnection.Close()

                Catch SQLliteex As SQLiteException
                    ' SQLite failures show the provider's message, are logged, and are swallowed,
                    ' leaving the caller with the empty DataSet.
                    MessageBox.Show("Transhipment Movement Update - " & SQLliteex.Message, "Load Transhipment Movement Update")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLliteex)
                    ErrorDatabase.LogException(SQLliteex)
                Catch ex As Exception
                    Throw ex
                Finally
                    strFromDate = Nothing
                    strToDate = Nothing

                End Try
            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

    End Function

    ''' <summary>
    ''' Delete record based on unique key.
    ''' </summary>
    Public Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements ITranshipmentMovementUpdatePermit.Delete

        ' Removes one movement and its update, refund and permit records identified by job, CR and
        ' user. The transaction opened here is passed to the three child deletes, and Commit runs
        ' only after all four calls return; any exception rolls that transaction back, closes the
        ' connection and is rethrown with Throw, so the caller sees the original exception.
        Dim strDatabaseType As String
        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        Select Case strDatabaseType
            Case "MySQL"

                Dim strConnection As String
                Dim objCommand As MySqlCommand
                Dim objConnection As MySqlConnection

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New MySqlConnection(strConnection)
                ' Declared as Nothing outside the Try so the catch blocks can tell whether
                ' BeginTransaction was reached: if Open fails, transRecord is still Nothing and
                ' Rollback is skipped.
                Dim transRecord As MySqlTransaction = Nothing
                objCommand = New MySqlCommand

                Try
                    objConnection.Open()
                    transRecord = objConnection.BeginTransaction()

                    'Delete child record first before delete parent record
                    Dim objDelete As ITranshipmentMovement = New TranshipmentMovementDC
                    objDelete.Delete(strJobNumber, strCRNumber, strUserID)
                    objDelete = Nothing

                    Dim objDeleteUpdate As IUpdate = New UpdateDC
                    ' UpdateDC, RefundDC and PermitDC receive transRecord together with the same
                    ' three key values, so their deletes become permanent only when Commit runs
                    ' below.
                    objDeleteUpdate.Delete(transRecord, strJobNumber, strCRNumber, strUserID)
                    objDeleteUpdate = Nothing

                    Dim objDeleteRefund As IRefund = New RefundDC
                    objDeleteRefund.Delete(transRecord, strJobNumber, strCRNumber, strUserID)
                    objDeleteRefund = Nothing

                    Dim objDeletePermit As IPermit = New PermitDC
                    objDeletePermit.Delete(transRecord, strJobNumber, strCRNumber, strUserID)
                    objDeletePermit = Nothing

                    ' Reached only when all four deletes returned without throwing. Clearing
                    ' transRecord straight after Commit means that if Close then fails, the catch
                    ' blocks find Nothing and do not try to roll back a transaction that is
                    ' already committed.
                    transRecord.Commit()
                    transRecord = Nothing
                    objCommand = Nothing
                    objConnection.Close()

                Catch SQLex As MySqlException
                    ' MySQL failures are logged, with the event log written only for
                    ' administrators, then rolled back if a transaction exists, the connection is
                    ' closed, and Throw passes the same exception on to the caller.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ErrorDatabase.LogException(SQLex)
                    If transRecord IsNot Nothing Then transRecord.Rollback()
                    transRecord = Nothing
                    objConnection.Close()

                    Throw

                Catch ex As Exception
                    ' Any other exception, for example one raised inside a child data class, gets
                    ' the same rollback and Close without being logged here, and is then rethrown.
                    If transRecord IsNot Nothing Then transRecord.Rollback()
                    transRecord = Nothing
                    objConnection.Close()

                    Throw

                End Try

            ' SQL Server branch of the same cascade, with an SqlTransaction passed to the three
            ' child data classes.
            Case "SQLEXPRESS"

                Dim strConnection As String
                Dim objCommand As SqlClient.SqlCommand
                Dim objConnection As SqlClient.SqlConnection

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SqlClient.SqlConnection(strConnection)
                Dim tranRecord As Data.SqlClient.SqlTransaction = Nothing
                objCommand = New SqlClient.SqlCommand

                Try
                    objConnection.Open()
                    tranRecord = objConnection.BeginTransaction()

                    'Delete child record first before delete parent record
                    Dim objDelete As ITranshipmentMovement = New TranshipmentMovementDC
                    objDelete.Delete(strJobNumber, strCRNumber, strUserID)
                    objDelete = Nothing

                    Dim objDeleteUpdate As IUpdate = New UpdateDC
                    objDeleteUpdate.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeleteUpdate = Nothing

                    Dim objDeleteRefund As IRefund = New RefundDC
                    objDeleteRefund.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeleteRefund = Nothing

                    Dim objDeletePermit As IPermit = New PermitDC
                    objDeletePermit.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeletePermit = Nothing

                    tranRecord.Commit()
                    tranRecord = Nothing
                    objCommand = Nothing
                    objConnection.Close()

                Catch SQLex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' A SQL Server failure shows a message box under the Delete caption, is
                    ' logged, rolled back and closed, and is then rethrown, so the user sees the
                    ' box and the caller still receives the exception.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SQLex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("TranshipmentMovementUpdatePermit - Database SQL General Error.  Error has been logged.", "Delete TranshipmentMovementUpdatePermit")
                    Else
                        MessageBox.Show("TranshipmentMovementUpdatePermit - " & mstrErrorMessage, "Delete TranshipmentMovementUpdatePermit")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    ErrorDatabase.LogException(SQLex)
                    If tranRecord IsNot Nothing Then tranRecord.Rollback()
                    tranRecord = Nothing
                    objConnection.Close()

                    Throw

                Catch ex As Exception
                    If tranRecord IsNot Nothing Then tranRecord.Rollback()
                    tranRecord = Nothing
                    objConnection.Close()

                    Throw

                End Try

            ' SQLite branch of the same cascade, with an SQLiteTransaction passed to the child
            ' deletes.
            Case "SQLite"

                Dim strConnection As String
                Dim objCommand As SQLiteCommand
                Dim objConnection As SQLiteConnection

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SQLiteConnection(strConnection)
                Dim tranRecord As SQLiteTransaction = Nothing
                objCommand = New SQLiteCommand

                Try
                    objConnection.Open()
                    tranRecord = objConnection.BeginTransaction()

                    'Delete child record first before delete parent record
                    Dim objDelete As ITranshipmentMovement = New TranshipmentMovementDC
                    objDelete.Delete(strJobNumber, strCRNumber, strUserID)
                    objDelete = Nothing

                    Dim objDeleteUpdate As IUpdate = New UpdateDC
                    objDeleteUpdate.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeleteUpdate = Nothing

                    Dim objDeleteRefund As IRefund = New RefundDC
                    objDeleteRefund.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeleteRefund = Nothing

                    Dim objDeletePermit As IPermit = New PermitDC
                    objDeletePermit.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeletePermit = Nothing

                    tranRecord.Commit()
                    tranRecord = Nothing
                    objCommand = Nothing
                    objConnection.Close()

                Catch SQLliteex As SQLiteException
                    ' SQLite failures show the provider's message under the Delete caption, then
                    ' follow the same log, rollback, close and rethrow order as the other engines.
                    MessageBox.Show("TranshipmentMovementUpdatePermit - " & SQLliteex.Message, "Delete TranshipmentMovementUpdatePermit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLliteex)
                    ErrorDatabase.LogException(SQLliteex)
                    If tranRecord IsNot Nothing Then tranRecord.Rollback()
                    tranRecord = Nothing
                    objConnection.Close()

                    Throw

                Catch ex As Exception
                    If tranRecord IsNot Nothing Then tranRecord.Rollback()
                    tranRecord = Nothing
                    objConnection.Close()

                    Throw

                End Try

            ' With an unrecognised type nothing is deleted and no exception is raised, so the
            ' caller returns normally after the configuration prompt.
            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Delete record based on unique key.
    ''' </summary>
    Public Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) Implements ITranshipmentMovementUpdatePermit.Delete

        ' Same cascade as the three-key Delete, except that the message type is passed only to the
        ' movement delete. The update, refund and permit deletes receive job, CR and user alone,
        ' exactly as in the three-key overload.
        Dim strDatabaseType As String
        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        Select Case strDatabaseType
            Case "MySQL"

                Dim strConnection As String
                Dim objCommand As MySqlCommand
                Dim objConnection As MySqlConnection

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New MySqlConnection(strConnection)
                Dim transRecord As MySqlTransaction = Nothing
                objCommand = New MySqlCommand

                Try
                    objConnection.Open()
                    transRecord = objConnection.BeginTransaction()

                    'Delete child record first before delete parent record
                    Dim objDelete As ITranshipmentMovement = New TranshipmentMovementDC
                    ' Calls the four-argument Delete on ITranshipmentMovement, so the message type
                    ' reaches the movement data class while the child calls below never see it.
                    objDelete.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objDelete = Nothing

                    Dim objDeleteUpdate As IUpdate = New UpdateDC
                    objDeleteUpdate.Delete(transRecord, strJobNumber, strCRNumber, strUserID)
                    objDeleteUpdate = Nothing

                    Dim objDeleteRefund As IRefund = New RefundDC
                    objDeleteRefund.Delete(transRecord, strJobNumber, strCRNumber, strUserID)
                    objDeleteRefund = Nothing

                    Dim objDeletePermit As IPermit = New PermitDC
                    objDeletePermit.Delete(transRecord, strJobNumber, strCRNumber, strUserID)
                    objDeletePermit = Nothing

                    ' As in the three-key Delete, Commit runs only after all four calls return,
                    ' and the reference is cleared at once so a failing Close cannot lead to a
                    ' rollback.
                    transRecord.Commit()
                    transRecord = Nothing
                    objCommand = Nothing
                    objConnection.Close()

                Catch SQLex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ErrorDatabase.LogException(SQLex)
                    If transRecord IsNot Nothing Then transRecord.Rollback()
                    transRecord = Nothing
                    objConnection.Close()

                    Throw

                Catch ex As Exception
                    If transRecord IsNot Nothing Then transRecord.Rollback()
                    transRecord = Nothing
                    objConnection.Close()

                    Throw

                End Try

            Case "SQLEXPRESS"

                Dim strConnection As String
                Dim objCommand As SqlClient.SqlCommand
                Dim objConnection As SqlClient.SqlConnection

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SqlClient.SqlConnection(strConnection)
                Dim tranRecord As Data.SqlClient.SqlTransaction = Nothing
                objCommand = New SqlClient.SqlCommand

                Try
                    objConnection.Open()
                    tranRecord = objConnection.BeginTransaction()

                    'Delete child record first before delete parent record
                    Dim objDelete As ITranshipmentMovement = New TranshipmentMovementDC
                    objDelete.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objDelete = Nothing

                    Dim objDeleteUpdate As IUpdate = New UpdateDC
                    objDeleteUpdate.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeleteUpdate = Nothing

                    Dim objDeleteRefund As IRefund = New RefundDC
                    objDeleteRefund.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeleteRefund = Nothing

                    Dim objDeletePermit As IPermit = New PermitDC
                    objDeletePermit.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeletePermit = Nothing

                    tranRecord.Commit()
                    tranRecord = Nothing
                    objCommand = Nothing
                    objConnection.Close()

                Catch SQLex As SqlClient.SqlException
                    ' SQL Server failures show a message box, are logged, rolled back and closed,
                    ' and are rethrown to the caller.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SQLex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("TranshipmentMovementUpdatePermit - Database SQL General Error.  Error has been logged.", "Delete TranshipmentMovementUpdatePermit")
                    Else
                        MessageBox.Show("TranshipmentMovementUpdatePermit - " & mstrErrorMessage, "Delete TranshipmentMovementUpdatePermit")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    ErrorDatabase.LogException(SQLex)
                    If tranRecord IsNot Nothing Then tranRecord.Rollback()
                    tranRecord = Nothing
                    objConnection.Close()

                    Throw

                Catch ex As Exception
                    If tranRecord IsNot Nothing Then tranRecord.Rollback()
                    tranRecord = Nothing
                    objConnection.Close()

                    Throw

                End Try

            Case "SQLite"

                Dim strConnection As String
                Dim objCommand As SQLiteCommand
                Dim objConnection As SQLiteConnection

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SQLiteConnection(strConnection)
                Dim tranRecord As SQLiteTransaction = Nothing
                objCommand = New SQLiteCommand

                Try
                    objConnection.Open()
                    tranRecord = objConnection.BeginTransaction()

                    'Delete child record first before delete parent record
                    Dim objDelete As ITranshipmentMovement = New TranshipmentMovementDC
                    objDelete.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objDelete = Nothing

                    Dim objDeleteUpdate As IUpdate = New UpdateDC
                    objDeleteUpdate.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeleteUpdate = Nothing

                    Dim objDeleteRefund As IRefund = New RefundDC
                    objDeleteRefund.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeleteRefund = Nothing

                    Dim objDeletePermit As IPermit = New PermitDC
                    objDeletePermit.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeletePermit = Nothing

                    tranRecord.Commit()
                    tranRecord = Nothing
                    objCommand = Nothing
                    objConnection.Close()

                Catch SQLliteex As SQLiteException
                    ' SQLite failures show the provider's message, then are logged, rolled back,
                    ' closed and rethrown.
                    MessageBox.Show("TranshipmentMovementUpdatePermit - " & SQLliteex.Message, "Delete TranshipmentMovementUpdatePermit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLliteex)
                    ErrorDatabase.LogException(SQLliteex)
                    If tranRecord IsNot Nothing Then tranRecord.Rollback()
                    tranRecord = Nothing
                    objConnection.Close()

                    Throw

                Catch ex As Exception
                    If tranRecord IsNot Nothing Then tranRecord.Rollback()
                    tranRecord = Nothing
                    objConnection.Close()

                    Throw

                End Try

            ' Nothing is deleted for an unrecognised type, and the method returns normally after
            ' the prompt.
            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Load One Record that match the unique key.
    ''' </summary>
    Public Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structTranshipmentMovementUpdatePermit Implements ITranshipmentMovementUpdatePermit.Load

        ' Builds one combined structure from four reads on the same job, CR and user: the movement
        ' through TranshipmentMovementDC, and the update, refund and permit parts through their
        ' data classes, which receive a transaction opened here. Any exception rolls back, closes
        ' and is rethrown with Throw; an unrecognised database type returns the structure with
        ' every member at its default.
        Dim strDatabaseType As String
        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        ' Starting from Nothing gives every member of the combined structure its default value,
        ' and members keep those defaults when no branch fills them.
        Dim sTranshipmentMovementUpdatePermit As structTranshipmentMovementUpdatePermit = Nothing

        Select Case strDatabaseType
            Case "MySQL"

                Dim strConnection As String
                Dim objCommand As MySqlCommand
                Dim objConnection As MySqlConnection
                Dim objDataAdapter As MySqlDataAdapter
                Dim objDataSet As DataSet

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New MySqlConnection(strConnection)
                objCommand = New MySqlCommand
                objDataAdapter = New MySqlDataAdapter(objCommand)
                objDataSet = New DataSet
                Dim Trans As MySqlTransaction = Nothing
                Try
                    objConnection.Open()
                    ' The transaction is committed after the reads without this method writing
                    ' anything; the three child loads take it as their first argument.
                    Trans = objConnection.BeginTransaction()
                    Dim objLoad As ITranshipmentMovement = New TranshipmentMovementDC
                    ' The movement part is read with the three key values alone, while the three
                    ' later loads also receive Trans.
                    sTranshipmentMovementUpdatePermit.TranshipmentMovement = objLoad.Load(strJobNumber, strCRNumber, strUserID)
                    objLoad = Nothing

                    Dim objLoaduPDATE As IUpdate = New UpdateDC
                    ' The UpdateDC result goes into the structure's Update member, which Save and
                    ' Update later copy into the PermitUpdate property.
                    sTranshipmentMovementUpdatePermit.Update = objLoaduPDATE.Load(Trans, strJobNumber, strCRNumber, strUserID)
                    objLoaduPDATE = Nothing

                    Dim objLoadRefund As IRefund = New RefundDC
                    sTranshipmentMovementUpdatePermit.Refund = objLoadRefund.Load(Trans, strJobNumber, strCRNumber, strUserID)
                    objLoadRefund = Nothing

                    Dim objLoadPermit As IPermit = New PermitDC
                    sTranshipmentMovementUpdatePermit.Permit = objLoadPermit.Load(Trans, strJobNumber, strCRNumber, strUserID)
                    objLoadPermit = Nothing
                    ' Commit and Close follow the fourth read; the filled structure is returned
                    ' after End Select.
                    Trans.Commit()
                    objConnection.Close()

                Catch SQLex As MySqlException
                    ' MySQL failures are logged, the transaction is rolled back if it was started,
                    ' the connection is closed, and the exception is rethrown, so a failed load
                    ' never returns a partly filled structure.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ErrorDatabase.LogException(SQLex)

                    objDataSet = Nothing
                    If Trans IsNot Nothing Then Trans.Rollback()
                    objConnection.Close()

                    Throw

                Catch ex As Exception
                    ' Other exceptions get the same rollback and Close, without logging here,
                    ' before being rethrown.
                    objDataSet = Nothing
                    If Trans IsNot Nothing Then Trans.Rollback()
                    objConnection.Close()


                    Throw
                End Try

            ' SQL Server branch of the same four reads, sharing one SqlTransaction.
            Case "SQLEXPRESS"

                Dim strConnection As String
                Dim objCommand As SqlClient.SqlCommand
                Dim objConnection As SqlClient.SqlConnection
                Dim objDataAdapter As SqlClient.SqlDataAdapter
                Dim objDataSet As DataSet

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SqlClient.SqlConnection(strConnection)
                objCommand = New SqlClient.SqlCommand
                objDataAdapter = New SqlClient.SqlDataAdapter(objCommand)
                objDataSet = New DataSet
                Dim trans As Data.SqlClient.SqlTransaction = Nothing
                Try
                    objConnection.Open()
                    trans = objConnection.BeginTransaction()

                    Dim objLoad As ITranshipmentMovement = New TranshipmentMovementDC
                    sTranshipmentMovementUpdatePermit.TranshipmentMovement = objLoad.Load(strJobNumber, strCRNumber, strUserID)
                    objLoad = Nothing

                    Dim objLoaduPDATE As IUpdate = New UpdateDC
                    sTranshipmentMovementUpdatePermit.Update = objLoaduPDATE.Load(trans, strJobNumber, strCRNumber, strUserID)
                    objLoaduPDATE = Nothing

                    Dim objLoadRefund As IRefund = New RefundDC
                    sTranshipmentMovementUpdatePermit.Refund = objLoadRefund.Load(trans, strJobNumber, strCRNumber, strUserID)
                    objLoadRefund = Nothing

                    Dim objLoadPermit As IPermit = New PermitDC
                    sTranshipmentMovementUpdatePermit.Permit = objLoadPermit.Load(trans, strJobNumber, strCRNumber, strUserID)
                    objLoadPermit = Nothing
                    trans.Commit()
                    objConnection.Close()

                Catch SQLex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' SQL Server failures show a message box under the Load caption, are logged,
                    ' rolled back and closed, and are rethrown.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SQLex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("TranshipmentMovementUpdatePermit - Database SQL General Error.  Error has been logged.", "Load TranshipmentMovementUpdatePermit")
                    Else
                        MessageBox.Show("TranshipmentMovementUpdatePermit - " & mstrErrorMessage, "Load TranshipmentMovementUpdatePermit")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    ErrorDatabase.LogException(SQLex)

                    objDataSet = Nothing
                    If trans IsNot Nothing Then trans.Rollback()
                    objConnection.Close()

                    Throw

                Catch ex As Exception
                    objDataSet = Nothing
                    If trans IsNot Nothing Then trans.Rollback()
                    objConnection.Close()


                    Throw
                End Try

            ' SQLite branch of the same four reads, sharing one SQLiteTransaction.
            Case "SQLite"

                Dim strConnection As String
                Dim objCommand As SQLiteCommand
                Dim objConnection As SQLiteConnection
                Dim objDataAdapter As SQLiteDataAdapter
                Dim objDataSet As DataSet

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SQLiteConnection(strConnection)
                objCommand = New SQLiteCommand
                objDataAdapter = New SQLiteDataAdapter(objCommand)
                objDataSet = New DataSet
                Dim trans As SQLiteTransaction = Nothing
                Try
                    objConnection.Open()
                    trans = objConnection.BeginTransaction()
                    Dim objLoad As ITranshipmentMovement = New TranshipmentMovementDC
                    sTranshipmentMovementUpdatePermit.TranshipmentMovement = objLoad.Load(strJobNumber, strCRNumber, strUserID)
                    objLoad = Nothing

                    Dim objLoaduPDATE As IUpdate = New UpdateDC
                    sTranshipmentMovementUpdatePermit.Update = objLoaduPDATE.Load(trans, strJobNumber, strCRNumber, strUserID)
                    objLoaduPDATE = Nothing

                    Dim objLoadRefund As IRefund = New RefundDC
                    sTranshipmentMovementUpdatePermit.Refund = objLoadRefund.Load(trans, strJobNumber, strCRNumber, strUserID)
                    objLoadRefund = Nothing

                    Dim objLoadPermit As IPermit = New PermitDC
                    sTranshipmentMovementUpdatePermit.Permit = objLoadPermit.Load(trans, strJobNumber, strCRNumber, strUserID)
                    objLoadPermit = Nothing
                    trans.Commit()
                    objConnection.Close()

                Catch SQLliteex As SQLiteException
                    ' SQLite failures show the provider's message, are logged, rolled back and
                    ' closed, and are rethrown.
                    MessageBox.Show("TranshipmentMovementUpdatePermit - " & SQLliteex.Message, "Load TranshipmentMovementUpdatePermit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLliteex)
                    ErrorDatabase.LogException(SQLliteex)

                    objDataSet = Nothing
                    If trans IsNot Nothing Then trans.Rollback()
                    objConnection.Close()

                    Throw

                Catch ex As Exception
                    objDataSet = Nothing
                    If trans IsNot Nothing Then trans.Rollback()
                    objConnection.Close()

                    Throw

                End Try
            ' For an unrecognised type no read happens, and the structure goes back to the caller
            ' with every member at its default.
            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

        ' Reached only when a branch finished without an exception, or when Case Else ran.
        Return sTranshipmentMovementUpdatePermit

    End Function

    ''' <summary>
    ''' Load One Record that match the unique key.
    ''' </summary>
    Public Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As structTranshipmentMovementUpdatePermit Implements ITranshipmentMovementUpdatePermit.Load

        ' Same four-part read as the three-key Load, except that the movement part is read for one
        ' message type; the update, refund and permit parts are still read by job, CR and user
        ' alone.
        Dim strDatabaseType As String
        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        Dim sTranshipmentMovementUpdatePermit As structTranshipmentMovementUpdatePermit = Nothing

        Select Case strDatabaseType
            Case "MySQL"

                Dim strConnection As String
                Dim objCommand As MySqlCommand
                Dim objConnection As MySqlConnection
                Dim objDataAdapter As MySqlDataAdapter
                Dim objDataSet As DataSet

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New MySqlConnection(strConnection)
                objCommand = New MySqlCommand
                objDataAdapter = New MySqlDataAdapter(objCommand)
                objDataSet = New DataSet
                Dim Trans As MySqlTransaction = Nothing
                Try
                    objConnection.Open()
                    Trans = objConnection.BeginTransaction()

                    Dim objLoad As ITranshipmentMovement = New TranshipmentMovementDC
                    ' Only this call receives the message type; it goes to the four-argument Load
                    ' on ITranshipmentMovement.
                    sTranshipmentMovementUpdatePermit.TranshipmentMovement = objLoad.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objLoad = Nothing

                    Dim objLoaduPDATE As IUpdate = New UpdateDC
                    sTranshipmentMovementUpdatePermit.Update = objLoaduPDATE.Load(Trans, strJobNumber, strCRNumber, strUserID)
                    objLoaduPDATE = Nothing

                    Dim objLoadRefund As IRefund = New RefundDC
                    sTranshipmentMovementUpdatePermit.Refund = objLoadRefund.Load(Trans, strJobNumber, strCRNumber, strUserID)
                    objLoadRefund = Nothing

                    Dim objLoadPermit As IPermit = New PermitDC
                    sTranshipmentMovementUpdatePermit.Permit = objLoadPermit.Load(Trans, strJobNumber, strCRNumber, strUserID)
                    objLoadPermit = Nothing
                    ' Commit and Close follow the fourth read, as in the three-key overload.
                    Trans.Commit()
                    objConnection.Close()

                Catch SQLex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ErrorDatabase.LogException(SQLex)

                    objDataSet = Nothing
                    If Trans IsNot Nothing Then Trans.Rollback()
                    objConnection.Close()

                    Throw

                Catch ex As Exception
                    objDataSet = Nothing
                    If Trans IsNot Nothing Then Trans.Rollback()
                    objConnection.Close()


                    Throw
                End Try

            Case "SQLEXPRESS"

                Dim strConnection As String
                Dim objCommand As SqlClient.SqlCommand
                Dim objConnection As SqlClient.SqlConnection
                Dim objDataAdapter As SqlClient.SqlDataAdapter
                Dim objDataSet As DataSet

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SqlClient.SqlConnection(strConnection)
                objCommand = New SqlClient.SqlCommand
                objDataAdapter = New SqlClient.SqlDataAdapter(objCommand)
                objDataSet = New DataSet
                Dim trans As Data.SqlClient.SqlTransaction = Nothing
                Try
                    objConnection.Open()
                    trans = objConnection.BeginTransaction()

                    Dim objLoad As ITranshipmentMovement = New TranshipmentMovementDC
                    sTranshipmentMovementUpdatePermit.TranshipmentMovement = objLoad.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objLoad = Nothing

                    Dim objLoaduPDATE As IUpdate = New UpdateDC
                    sTranshipmentMovementUpdatePermit.Update = objLoaduPDATE.Load(trans, strJobNumber, strCRNumber, strUserID)
                    objLoaduPDATE = Nothing

                    Dim objLoadRefund As IRefund = New RefundDC
                    sTranshipmentMovementUpdatePermit.Refund = objLoadRefund.Load(trans, strJobNumber, strCRNumber, strUserID)
                    objLoadRefund = Nothing

                    Dim objLoadPermit As IPermit = New PermitDC
                    sTranshipmentMovementUpdatePermit.Permit = objLoadPermit.Load(trans, strJobNumber, strCRNumber, strUserID)
                    objLoadPermit = Nothing
                    trans.Commit()
                    objConnection.Close()

                Catch SQLex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' SQL Server failures show a message box, are logged, rolled back and closed,
                    ' and are rethrown to the caller.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SQLex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("TranshipmentMovementUpdatePermit - Database SQL General Error.  Error has been logged.", "Load TranshipmentMovementUpdatePermit")
                    Else
                        MessageBox.Show("TranshipmentMovementUpdatePermit - " & mstrErrorMessage, "Load TranshipmentMovementUpdatePermit")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    ErrorDatabase.LogException(SQLex)

                    objDataSet = Nothing
                    If trans IsNot Nothing Then trans.Rollback()
                    objConnection.Close()

                    Throw

                Catch ex As Exception
                    objDataSet = Nothing
                    If trans IsNot Nothing Then trans.Rollback()
                    objConnection.Close()


                    Throw
                End Try

            Case "SQLite"

                Dim strConnection As String
                Dim objCommand As SQLiteCommand
                Dim objConnection As SQLiteConnection
                Dim objDataAdapter As SQLiteDataAdapter
                Dim objDataSet As DataSet

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SQLiteConnection(strConnection)
                objCommand = New SQLiteCommand
                objDataAdapter = New SQLiteDataAdapter(objCommand)
                objDataSet = New DataSet
                Dim trans As SQLiteTransaction = Nothing
                Try
                    objConnection.Open()
                    trans = objConnection.BeginTransaction()

                    Dim objLoad As ITranshipmentMovement = New TranshipmentMovementDC
                    sTranshipmentMovementUpdatePermit.TranshipmentMovement = objLoad.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objLoad = Nothing

                    Dim objLoaduPDATE As IUpdate = New UpdateDC
                    sTranshipmentMovementUpdatePermit.Update = objLoaduPDATE.Load(trans, strJobNumber, strCRNumber, strUserID)
                    objLoaduPDATE = Nothing

                    Dim objLoadRefund As IRefund = New RefundDC
                    sTranshipmentMovementUpdatePermit.Refund = objLoadRefund.Load(trans, strJobNumber, strCRNumber, strUserID)
                    objLoadRefund = Nothing

                    Dim objLoadPermit As IPermit = New PermitDC
                    sTranshipmentMovementUpdatePermit.Permit = objLoadPermit.Load(trans, strJobNumber, strCRNumber, strUserID)
                    objLoadPermit = Nothing
                    trans.Commit()
                    objConnection.Close()

                Catch SQLliteex As SQLiteException
                    ' SQLite failures show the provider's message, are logged, rolled back and
                    ' closed, and are rethrown.
                    MessageBox.Show("TranshipmentMovementUpdatePermit - " & SQLliteex.Message, "Load TranshipmentMovementUpdatePermit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLliteex)
                    ErrorDatabase.LogException(SQLliteex)

                    objDataSet = Nothing
                    If trans IsNot Nothing Then trans.Rollback()
                    objConnection.Close()

                    Throw

                Catch ex As Exception
                    objDataSet = Nothing
                    If trans IsNot Nothing Then trans.Rollback()
                    objConnection.Close()

                    Throw

                End Try
            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

        ' The structure is returned filled on success, or with every member at its default when
        ' the database type was not recognised.
        Return sTranshipmentMovementUpdatePermit
    End Function

    ''' <summary>
    ''' Save records.
    ''' </summary>
    Public Sub Save(ByVal sTranshipmentMovementUpdatePermit As structTranshipmentMovementUpdatePermit) Implements ITranshipmentMovementUpdatePermit.Save

        ' Writes the four parts of the combined structure in a fixed order: movement, update,
        ' refund, then permit. The last three are written through the transaction opened here;
        ' Commit follows the permit save, and any exception rolls back, closes the connection and
        ' is rethrown.
        Dim strDatabaseType As String
        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        ' The properties are set before the Select and outside any Try, so they hold the new
        ' values even if the save later fails or the database type is not recognised.
        TranshipmentMovement = sTranshipmentMovementUpdatePermit.TranshipmentMovement
        ' The structure's Update member is stored in PermitUpdate, which is what UpdateDC.Save
        ' receives below.
        PermitUpdate = sTranshipmentMovementUpdatePermit.Update
        Refund = sTranshipmentMovementUpdatePermit.Refund
        Permit = sTranshipmentMovementUpdatePermit.Permit

        Select Case strDatabaseType
            Case "MySQL"

                Dim strConnection As String
                Dim objCommand As MySqlCommand
                Dim objConnection As MySqlConnection

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New MySqlConnection(strConnection)
                Dim transRecord As MySqlTransaction = Nothing
                objCommand = New MySqlCommand

                Try
                    objConnection.Open()
                    transRecord = objConnection.BeginTransaction()

                    Dim objSave As ITranshipmentMovement = New TranshipmentMovementDC
                    ' The movement is saved from the TranshipmentMovement property just assigned,
                    ' which at this point holds the same value as the argument's member.
                    objSave.Save(TranshipmentMovement)
                    objSave = Nothing

                    Dim objSaveUpdate As IUpdate = New UpdateDC
                    ' The update part is written next, then the refund and the permit, each read
                    ' from the property copied from the argument above.
                    objSaveUpdate.Save(transRecord, PermitUpdate)
                    objSaveUpdate = Nothing

                    Dim objSaveRefund As IRefund = New RefundDC
                    objSaveRefund.Save(transRecord, Refund)
                    objSaveRefund = Nothing

                    Dim objSavePermit As IPermit = New PermitDC
                    ' The update, refund and permit saves are given the transaction object opened
                    ' above; TranshipmentMovementDC has no transaction overload.
                    objSavePermit.Save(transRecord, Permit)
                    objSavePermit = Nothing

                    ' Commit only after the permit save returns; transRecord is cleared at once so
                    ' that a failure in Close does not lead the catch blocks to roll back a
                    ' committed transaction.
                    transRecord.Commit()
                    transRecord = Nothing
                    objCommand = Nothing
                    objConnection.Close()

                Catch SQLex As MySqlException

                    ' MySQL failures are logged, with the event log written only for
                    ' administrators, then rolled back, closed and rethrown with Throw.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ErrorDatabase.LogException(SQLex)
                    If transRecord IsNot Nothing Then transRecord.Rollback()
                    transRecord = Nothing
                    objConnection.Close()

                    Throw

                Catch ex As Exception
                    ' Other exceptions, such as one raised inside a child save, get the same
                    ' rollback and Close without logging here, and are rethrown.
                    If transRecord IsNot Nothing Then transRecord.Rollback()
                    transRecord = Nothing
                    objConnection.Close()

                    Throw

                End Try

            ' SQL Server branch of the same four saves, sharing one SqlTransaction for the update,
            ' refund and permit parts.
            Case "SQLEXPRESS"

                Dim strConnection As String
                Dim objCommand As SqlClient.SqlCommand
                Dim objConnection As SqlClient.SqlConnection

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SqlClient.SqlConnection(strConnection)
                Dim tranRecord As Data.SqlClient.SqlTransaction = Nothing
                objCommand = New SqlClient.SqlCommand

                Try
                    objConnection.Open()
                    tranRecord = objConnection.BeginTransaction()

                    Dim objSave As ITranshipmentMovement = New TranshipmentMovementDC
                    objSave.Save(TranshipmentMovement)
                    objSave = Nothing

                    Dim objSaveUpdate As IUpdate = New UpdateDC
                    objSaveUpdate.Save(tranRecord, PermitUpdate)
                    objSaveUpdate = Nothing

                    Dim objSaveRefund As IRefund = New RefundDC
                    objSaveRefund.Save(tranRecord, Refund)
                    objSaveRefund = Nothing

                    Dim objSavePermit As IPermit = New PermitDC
                    objSavePermit.Save(tranRecord, Permit)
                    objSavePermit = Nothing

                    tranRecord.Commit()
                    tranRecord = Nothing
                    objCommand = Nothing
                    objConnection.Close()

                Catch SQLex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' SQL Server failures show a message box under the Save caption, are logged,
                    ' rolled back and closed, and are rethrown to the caller.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SQLex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("TranshipmentMovementUpdatePermit - Database SQL General Error.  Error has been logged.", "Save TranshipmentMovementUpdatePermit")
                    Else
                        MessageBox.Show("TranshipmentMovementUpdatePermit - " & mstrErrorMessage, "Save TranshipmentMovementUpdatePermit")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    ErrorDatabase.LogException(SQLex)
                    If tranRecord IsNot Nothing Then tranRecord.Rollback()
                    tranRecord = Nothing
                    objConnection.Close()

                    Throw

                Catch ex As Exception
                    If tranRecord IsNot Nothing Then tranRecord.Rollback()
                    tranRecord = Nothing
                    objConnection.Close()

                    Throw

                End Try

            ' SQLite branch of the same save order, sharing one SQLiteTransaction.
            Case "SQLite"

                Dim strConnection As String
                Dim objCommand As SQLiteCommand
                Dim objConnection As SQLiteConnection

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SQLiteConnection(strConnection)
                Dim tranRecord As SQLiteTransaction = Nothing
                objCommand = New SQLiteCommand

                Try
                    objConnection.Open()
                    tranRecord = objConnection.BeginTransaction()

                    Dim objSave As ITranshipmentMovement = New TranshipmentMovementDC
                    objSave.Save(TranshipmentMovement)
                    objSave = Nothing

                    Dim objSaveUpdate As IUpdate = New UpdateDC
                    objSaveUpdate.Save(tranRecord, PermitUpdate)
                    objSaveUpdate = Nothing

                    Dim objSaveRefund As IRefund = New RefundDC
                    objSaveRefund.Save(tranRecord, Refund)
                    objSaveRefund = Nothing

                    Dim objSavePermit As IPermit = New PermitDC
                    objSavePermit.Save(tranRecord, Permit)
                    objSavePermit = Nothing

                    tranRecord.Commit()
                    tranRecord = Nothing
                    objCommand = Nothing
                    objConnection.Close()

                Catch SQLliteex As SQLiteException
                    ' SQLite failures show the provider's message under the Save caption, then are
                    ' logged, rolled back, closed and rethrown.
                    MessageBox.Show("TranshipmentMovementUpdatePermit - " & SQLliteex.Message, "Save TranshipmentMovementUpdatePermit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLliteex)
                    ErrorDatabase.LogException(SQLliteex)
                    If tranRecord IsNot Nothing Then tranRecord.Rollback()
                    tranRecord = Nothing
                    objConnection.Close()

                    Throw

                Catch ex As Exception
                    If tranRecord IsNot Nothing Then tranRecord.Rollback()
                    tranRecord = Nothing
                    objConnection.Close()

                    Throw

                End Try
            ' Nothing is written for an unrecognised type, yet the four properties already hold
            ' the values copied from the argument.
            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Update one record.
    ''' </summary>
    Public Overloads Sub Update(ByVal sTranshipmentMovementUpdatePermit As structTranshipmentMovementUpdatePermit, _
            ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements ITranshipmentMovementUpdatePermit.Update

        ' Replaces a record set: first deletes the movement, update, refund and permit rows found
        ' under the job, CR and user arguments, then saves the four parts of the structure, with
        ' the child deletes and saves all passed the one transaction opened here. The rows written
        ' come from the structure, not from the key arguments, which are declared ByRef but only
        ' read.
        Dim strDatabaseType As String
        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        ' As in Save, the four properties are overwritten before any database work and keep the
        ' new values whether or not the update succeeds.
        TranshipmentMovement = sTranshipmentMovementUpdatePermit.TranshipmentMovement
        PermitUpdate = sTranshipmentMovementUpdatePermit.Update
        Refund = sTranshipmentMovementUpdatePermit.Refund
        Permit = sTranshipmentMovementUpdatePermit.Permit


        Select Case strDatabaseType
            Case "MySQL"

                Dim strConnection As String
                Dim objCommand As MySqlCommand
                Dim objConnection As MySqlConnection


                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New MySqlConnection(strConnection)
                Dim tranRecord As MySqlTransaction = Nothing
                objCommand = New MySqlCommand

                Try
                    objConnection.Open()
                    tranRecord = objConnection.BeginTransaction()

                    'Delete child record first before delete parent record
                    Dim objDelete As ITranshipmentMovement = New TranshipmentMovementDC
                    ' The delete phase uses the same order and key values as the three-key Delete
                    ' method.
                    objDelete.Delete(strJobNumber, strCRNumber, strUserID)
                    objDelete = Nothing

                    Dim objDeleteUpdate As IUpdate = New UpdateDC
                    objDeleteUpdate.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeleteUpdate = Nothing

                    Dim objDeleteRefund As IRefund = New RefundDC
                    objDeleteRefund.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeleteRefund = Nothing

                    Dim objDeletePermit As IPermit = New PermitDC
                    objDeletePermit.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeletePermit = Nothing

                    Dim objSave As ITranshipmentMovement = New TranshipmentMovementDC
                    ' The save phase starts only after all four deletes have returned, and
                    ' recreates the rows from the values copied into the properties.
                    objSave.Save(TranshipmentMovement)
                    objSave = Nothing

                    Dim objSaveUpdate As IUpdate = New UpdateDC
                    objSaveUpdate.Save(tranRecord, PermitUpdate)
                    objSaveUpdate = Nothing

                    Dim objSaveRefund As IRefund = New RefundDC
                    objSaveRefund.Save(tranRecord, Refund)
                    objSaveRefund = Nothing

                    Dim objSavePermit As IPermit = New PermitDC
                    objSavePermit.Save(tranRecord, Permit)
                    objSavePermit = Nothing

                    ' A single Commit after both phases means that a failure in any child save
                    ' also undoes the child deletes that ran before it in this transaction.
                    tranRecord.Commit()
                    tranRecord = Nothing
                    objCommand = Nothing
                    objConnection.Close()

                Catch SQLex As MySqlException
                    ' MySQL failures are logged, rolled back, closed and rethrown, in the same
                    ' order used by Save and Delete.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ErrorDatabase.LogException(SQLex)
                    If tranRecord IsNot Nothing Then tranRecord.Rollback()
                    tranRecord = Nothing
                    objConnection.Close()

                    Throw

                Catch ex As Exception
                    ' Other exceptions get the same rollback and Close, then Throw passes them to
                    ' the caller unchanged.
                    If tranRecord IsNot Nothing Then tranRecord.Rollback()
                    tranRecord = Nothing
                    objConnection.Close()

                    Throw
                End Try

            ' SQL Server branch of the same delete-then-save sequence.
            Case "SQLEXPRESS"

                Dim strConnection As String
                Dim objCommand As SqlClient.SqlCommand
                Dim objConnection As SqlClient.SqlConnection

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SqlClient.SqlConnection(strConnection)
                Dim tranRecord As Data.SqlClient.SqlTransaction = Nothing
                objCommand = New SqlClient.SqlCommand

                Try
                    objConnection.Open()
                    tranRecord = objConnection.BeginTransaction()

                    'Delete child record first before delete parent record
                    Dim objDelete As ITranshipmentMovement = New TranshipmentMovementDC
                    objDelete.Delete(strJobNumber, strCRNumber, strUserID)
                    objDelete = Nothing

                    Dim objDeleteUpdate As IUpdate = New UpdateDC
                    objDeleteUpdate.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeleteUpdate = Nothing

                    Dim objDeleteRefund As IRefund = New RefundDC
                    objDeleteRefund.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeleteRefund = Nothing

                    Dim objDeletePermit As IPermit = New PermitDC
                    objDeletePermit.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeletePermit = Nothing

                    Dim objSave As ITranshipmentMovement = New TranshipmentMovementDC
                    objSave.Save(TranshipmentMovement)
                    objSave = Nothing

                    Dim objSaveUpdate As IUpdate = New UpdateDC
                    objSaveUpdate.Save(tranRecord, PermitUpdate)
                    objSaveUpdate = Nothing

                    Dim objSaveRefund As IRefund = New RefundDC
                    objSaveRefund.Save(tranRecord, Refund)
                    objSaveRefund = Nothing

                    Dim objSavePermit As IPermit = New PermitDC
                    objSavePermit.Save(tranRecord, Permit)
                    objSavePermit = Nothing

                    tranRecord.Commit()
                    tranRecord = Nothing
                    objCommand = Nothing
                    objConnection.Close()

                Catch SQLex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' SQL Server failures show a message box under the Update caption, are logged,
                    ' rolled back and closed, and are rethrown.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SQLex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("TranshipmentMovementUpdatePermit - Database SQL General Error.  Error has been logged.", "Update TranshipmentMovementUpdatePermit")
                    Else
                        MessageBox.Show("TranshipmentMovementUpdatePermit - " & mstrErrorMessage, "Update TranshipmentMovementUpdatePermit")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    ErrorDatabase.LogException(SQLex)
                    If tranRecord IsNot Nothing Then tranRecord.Rollback()
                    tranRecord = Nothing
                    objConnection.Close()

                    Throw

                Catch ex As Exception
                    If tranRecord IsNot Nothing Then tranRecord.Rollback()
                    tranRecord = Nothing
                    objConnection.Close()

                    Throw
                End Try

            ' SQLite branch of the same delete-then-save sequence.
            Case "SQLite"

                Dim strConnection As String
                Dim objCommand As SQLiteCommand
                Dim objConnection As SQLiteConnection

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SQLiteConnection(strConnection)
                Dim tranRecord As SQLiteTransaction = Nothing
                objCommand = New SQLiteCommand

                Try
                    objConnection.Open()
                    tranRecord = objConnection.BeginTransaction()

                    'Delete child record first before delete parent record
                    Dim objDelete As ITranshipmentMovement = New TranshipmentMovementDC
                    objDelete.Delete(strJobNumber, strCRNumber, strUserID)
                    objDelete = Nothing

                    Dim objDeleteUpdate As IUpdate = New UpdateDC
                    objDeleteUpdate.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeleteUpdate = Nothing

                    Dim objDeleteRefund As IRefund = New RefundDC
                    objDeleteRefund.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeleteRefund = Nothing

                    Dim objDeletePermit As IPermit = New PermitDC
                    objDeletePermit.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeletePermit = Nothing

                    Dim objSave As ITranshipmentMovement = New TranshipmentMovementDC
                    objSave.Save(TranshipmentMovement)
                    objSave = Nothing

                    Dim objSaveUpdate As IUpdate = New UpdateDC
                    objSaveUpdate.Save(tranRecord, PermitUpdate)
                    objSaveUpdate = Nothing

                    Dim objSaveRefund As IRefund = New RefundDC
                    objSaveRefund.Save(tranRecord, Refund)
                    objSaveRefund = Nothing

                    Dim objSavePermit As IPermit = New PermitDC
                    objSavePermit.Save(tranRecord, Permit)
                    objSavePermit = Nothing

                    tranRecord.Commit()
                    tranRecord = Nothing
                    objCommand = Nothing
                    objConnection.Close()

                Catch SQLliteex As SQLiteException
                    ' SQLite failures show the provider's message under the Update caption, then
                    ' are logged, rolled back, closed and rethrown.
                    MessageBox.Show("TranshipmentMovementUpdatePermit - " & SQLliteex.Message, "Update TranshipmentMovementUpdatePermit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLliteex)
                    ErrorDatabase.LogException(SQLliteex)
                    If tranRecord IsNot Nothing Then tranRecord.Rollback()
                    tranRecord = Nothing
                    objConnection.Close()

                    Throw

                Catch ex As Exception

                    If tranRecord IsNot Nothing Then tranRecord.Rollback()
                    tranRecord = Nothing
                    objConnection.Close()

                    Throw
                End Try
            ' Nothing is deleted or written for an unrecognised type, though the properties
            ' already hold the structure's parts.
            Case Else

                MessageBox.Show("Please check configuration.")

        End Select
    End Sub

    ''' <summary>
    ''' Update one record.
    ''' </summary>
    Public Overloads Sub Update(ByVal sTranshipmentMovementUpdatePermit As structTranshipmentMovementUpdatePermit, _
            ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String) Implements ITranshipmentMovementUpdatePermit.Update

        ' Same delete-then-save as the four-argument Update, except that the movement delete
        ' receives the message type as well; the update, refund and permit deletes still use job,
        ' CR and user alone.
        Dim strDatabaseType As String
        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        TranshipmentMovement = sTranshipmentMovementUpdatePermit.TranshipmentMovement
        PermitUpdate = sTranshipmentMovementUpdatePermit.Update
        Refund = sTranshipmentMovementUpdatePermit.Refund
        Permit = sTranshipmentMovementUpdatePermit.Permit


        Select Case strDatabaseType
            Case "MySQL"

                Dim strConnection As String
                Dim objCommand As MySqlCommand
                Dim objConnection As MySqlConnection


                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New MySqlConnection(strConnection)
                Dim tranRecord As MySqlTransaction = Nothing
                objCommand = New MySqlCommand

                Try
                    objConnection.Open()
                    tranRecord = objConnection.BeginTransaction()

                    'Delete child record first before delete parent record
                    Dim objDelete As ITranshipmentMovement = New TranshipmentMovementDC
                    ' Only the movement delete is narrowed by message type; the save phase below
                    ' is identical to the other Update overload.
                    objDelete.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objDelete = Nothing

                    Dim objDeleteUpdate As IUpdate = New UpdateDC
                    objDeleteUpdate.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeleteUpdate = Nothing

                    Dim objDeleteRefund As IRefund = New RefundDC
                    objDeleteRefund.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeleteRefund = Nothing

                    Dim objDeletePermit As IPermit = New PermitDC
                    objDeletePermit.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeletePermit = Nothing

                    Dim objSave As ITranshipmentMovement = New TranshipmentMovementDC
                    objSave.Save(TranshipmentMovement)
                    objSave = Nothing

                    Dim objSaveUpdate As IUpdate = New UpdateDC
                    objSaveUpdate.Save(tranRecord, PermitUpdate)
                    objSaveUpdate = Nothing

                    Dim objSaveRefund As IRefund = New RefundDC
                    objSaveRefund.Save(tranRecord, Refund)
                    objSaveRefund = Nothing

                    Dim objSavePermit As IPermit = New PermitDC
                    objSavePermit.Save(tranRecord, Permit)
                    objSavePermit = Nothing

                    ' One Commit covers the transactional deletes and saves of both phases, as in
                    ' the other overload.
                    tranRecord.Commit()
                    tranRecord = Nothing
                    objCommand = Nothing
                    objConnection.Close()

                Catch SQLex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ErrorDatabase.LogException(SQLex)
                    If tranRecord IsNot Nothing Then tranRecord.Rollback()
                    tranRecord = Nothing
                    objConnection.Close()

                    Throw

                Catch ex As Exception
                    If tranRecord IsNot Nothing Then tranRecord.Rollback()
                    tranRecord = Nothing
                    objConnection.Close()

                    Throw
                End Try

            Case "SQLEXPRESS"

                Dim strConnection As String
                Dim objCommand As SqlClient.SqlCommand
                Dim objConnection As SqlClient.SqlConnection

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SqlClient.SqlConnection(strConnection)
                Dim tranRecord As Data.SqlClient.SqlTransaction = Nothing
                objCommand = New SqlClient.SqlCommand

                Try
                    objConnection.Open()
                    tranRecord = objConnection.BeginTransaction()

                    'Delete child record first before delete parent record
                    Dim objDelete As ITranshipmentMovement = New TranshipmentMovementDC
                    objDelete.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objDelete = Nothing

                    Dim objDeleteUpdate As IUpdate = New UpdateDC
                    objDeleteUpdate.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeleteUpdate = Nothing

                    Dim objDeleteRefund As IRefund = New RefundDC
                    objDeleteRefund.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeleteRefund = Nothing

                    Dim objDeletePermit As IPermit = New PermitDC
                    objDeletePermit.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeletePermit = Nothing

                    Dim objSave As ITranshipmentMovement = New TranshipmentMovementDC
                    objSave.Save(TranshipmentMovement)
                    objSave = Nothing

                    Dim objSaveUpdate As IUpdate = New UpdateDC
                    objSaveUpdate.Save(tranRecord, PermitUpdate)
                    objSaveUpdate = Nothing

                    Dim objSaveRefund As IRefund = New RefundDC
                    objSaveRefund.Save(tranRecord, Refund)
                    objSaveRefund = Nothing

                    Dim objSavePermit As IPermit = New PermitDC
                    objSavePermit.Save(tranRecord, Permit)
                    objSavePermit = Nothing

                    tranRecord.Commit()
                    tranRecord = Nothing
                    objCommand = Nothing
                    objConnection.Close()

                Catch SQLex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' SQL Server failures show a message box, are logged, rolled back and closed,
                    ' and are rethrown.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SQLex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("TranshipmentMovementUpdatePermit - Database SQL General Error.  Error has been logged.", "Update TranshipmentMovementUpdatePermit")
                    Else
                        MessageBox.Show("TranshipmentMovementUpdatePermit - " & mstrErrorMessage, "Update TranshipmentMovementUpdatePermit")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    ErrorDatabase.LogException(SQLex)
                    If tranRecord IsNot Nothing Then tranRecord.Rollback()
                    tranRecord = Nothing
                    objConnection.Close()

                    Throw

                Catch ex As Exception
                    If tranRecord IsNot Nothing Then tranRecord.Rollback()
                    tranRecord = Nothing
                    objConnection.Close()

                    Throw
                End Try

            Case "SQLite"

                Dim strConnection As String
                Dim objCommand As SQLiteCommand
                Dim objConnection As SQLiteConnection

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SQLiteConnection(strConnection)
                Dim tranRecord As SQLiteTransaction = Nothing
                objCommand = New SQLiteCommand

                Try
                    objConnection.Open()
                    tranRecord = objConnection.BeginTransaction()

                    'Delete child record first before delete parent record
                    Dim objDelete As ITranshipmentMovement = New TranshipmentMovementDC
                    objDelete.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objDelete = Nothing

                    Dim objDeleteUpdate As IUpdate = New UpdateDC
                    objDeleteUpdate.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeleteUpdate = Nothing

                    Dim objDeleteRefund As IRefund = New RefundDC
                    objDeleteRefund.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeleteRefund = Nothing

                    Dim objDeletePermit As IPermit = New PermitDC
                    objDeletePermit.Delete(tranRecord, strJobNumber, strCRNumber, strUserID)
                    objDeletePermit = Nothing

                    Dim objSave As ITranshipmentMovement = New TranshipmentMovementDC
                    objSave.Save(TranshipmentMovement)
                    objSave = Nothing

                    Dim objSaveUpdate As IUpdate = New UpdateDC
                    objSaveUpdate.Save(tranRecord, PermitUpdate)
                    objSaveUpdate = Nothing

                    Dim objSaveRefund As IRefund = New RefundDC
                    objSaveRefund.Save(tranRecord, Refund)
                    objSaveRefund = Nothing

                    Dim objSavePermit As IPermit = New PermitDC
                    objSavePermit.Save(tranRecord, Permit)
                    objSavePermit = Nothing

                    tranRecord.Commit()
                    tranRecord = Nothing
                    objCommand = Nothing
                    objConnection.Close()

                Catch SQLliteex As SQLiteException
                    ' SQLite failures show the provider's message, then are logged, rolled back,
                    ' closed and rethrown.
                    MessageBox.Show("TranshipmentMovementUpdatePermit - " & SQLliteex.Message, "Update TranshipmentMovementUpdatePermit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLliteex)
                    ErrorDatabase.LogException(SQLliteex)
                    If tranRecord IsNot Nothing Then tranRecord.Rollback()
                    tranRecord = Nothing
                    objConnection.Close()

                    Throw

                Catch ex As Exception

                    If tranRecord IsNot Nothing Then tranRecord.Rollback()
                    tranRecord = Nothing
                    objConnection.Close()

                    Throw
                End Try
            Case Else

                ' For an unrecognised type the method returns normally after the prompt, with
                ' nothing changed in the database.
                MessageBox.Show("Please check configuration.")

        End Select
    End Sub

    ''' <summary>
    ''' Returns full TTEC_TED_TRADENET_MESSAGE rows, with all columns, for an exact CR number, user
    ''' and message type. Error handling follows LoadProxy: database errors are logged and
    ''' swallowed, other exceptions are rethrown, and the DataSet created below is always returned.
    ''' </summary>
    Public Overloads Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet Implements ITranshipmentMovementUpdatePermit.LoadRecords

        Dim strDatabaseType As String
        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        ' Created before the Select, so a swallowed error or an unknown database type still
        ' returns a DataSet object, one with no tables.
        LoadRecords = New DataSet

        Select Case strDatabaseType
            Case "MySQL"

                Dim objDataAdapter As MySqlDataAdapter
                Dim objCommand As MySqlCommand
                Dim objConnection As MySqlConnection
                Dim myStr As String

                myStr = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New MySqlConnection(myStr)
                objCommand = New MySqlCommand
                objDataAdapter = New MySqlDataAdapter(objCommand)
                Try
                    objConnection.Open()

                    With objCommand
                        .Connection = objConnection
                        .CommandTimeout = 120
                        ' All three conditions are exact and joined with AND; a blank argument
                        ' matches only blank column values.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With

                    ' Fill adds one table of the matching message rows, which may be empty.
                    objDataAdapter.Fill(LoadRecords)
                    objCommand = Nothing
                    objConnection.Close()
                Catch SQLex As MySqlException
                    ' MySQL failures are logged and not rethrown, so the caller cannot tell them
                    ' apart from an empty result.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"

                Dim objDataAdapter As SqlClient.SqlDataAdapter
                Dim objCommand As SqlClient.SqlCommand
                Dim objConnection As SqlClient.SqlConnection
                Dim myStr As String

                myStr = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SqlClient.SqlConnection(myStr)
                objCommand = New SqlClient.SqlCommand
                objDataAdapter = New SqlClient.SqlDataAdapter(objCommand)

                Try
                    objConnection.Open()

                    With objCommand
                        .Connection = objConnection
                        .CommandTimeout = 120
                        ' Same lookup with the NOLOCK hint, so the read does not wait on writers
                        ' but may see uncommitted changes.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    objDataAdapter.Fill(LoadRecords)
                    objCommand = Nothing
                    objConnection.Close()
                Catch SQLex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' SQL Server failures show the looked-up or general message under the "Load
                    ' Records" caption, and are logged and swallowed.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SQLex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("TranshipmentMovementUpdatePermit - Database SQL General Error.  Error has been logged.", "Load Records TranshipmentMovementUpdatePermit")
                    Else
                        MessageBox.Show("TranshipmentMovementUpdatePermit - " & mstrErrorMessage, "Load Records TranshipmentMovementUpdatePermit")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"

                Dim objDataAdapter As SQLiteDataAdapter
                Dim objCommand As SQLiteCommand
                Dim objConnection As SQLiteConnection
                Dim myStr As String

                myStr = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SQLiteConnection(myStr)
                objCommand = New SQLiteCommand
                objDataAdapter = New SQLiteDataAdapter(objCommand)

                Try
                    objConnection.Open()

                    With objCommand
                        .Connection = objConnection
                        .CommandTimeout = 120
                        ' SQLite text without the NOLOCK hint, with the same three @name
                        ' parameters.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    objDataAdapter.Fill(LoadRecords)
                    objCommand = Nothing
                    objConnection.Close()
                Catch SQLliteex As SQLiteException
                    ' SQLite failures show the provider's message, are logged, and are swallowed.
                    MessageBox.Show("TranshipmentMovementUpdatePermit - " & SQLliteex.Message, "Load Records TranshipmentMovementUpdatePermit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLliteex)
                    ErrorDatabase.LogException(SQLliteex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

    End Function

    ''' <summary>
    ''' Same message lookup as the three-argument LoadRecords, with Message_Status as a fourth exact
    ''' match; for example CR "C1", user "U1", type "T" and status "S" return only messages meeting
    ''' all four.
    ''' </summary>
    Public Overloads Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet Implements ITranshipmentMovementUpdatePermit.LoadRecords

        Dim strDatabaseType As String
        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        LoadRecords = New DataSet

        Select Case strDatabaseType
            Case "MySQL"

                Dim objDataAdapter As MySqlDataAdapter
                Dim objCommand As MySqlCommand
                Dim objConnection As MySqlConnection
                Dim myStr As String

                myStr = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New MySqlConnection(myStr)
                objCommand = New MySqlCommand
                objDataAdapter = New MySqlDataAdapter(objCommand)

                Try
                    objConnection.Open()

                    With objCommand
                        .Connection = objConnection
                        .CommandTimeout = 120
                        ' The four conditions are joined with AND, and the parameters are bound in
                        ' the same order as their placeholders.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type AND Message_Status =?Message_Status)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Message_Status", strMessageStatus)

                    End With

                    objDataAdapter.Fill(LoadRecords)
                    objCommand = Nothing
                    objConnection.Close()
                Catch SQLex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ' As in the other overloads, a MySQL error is logged and the caller receives a
                    ' DataSet that is empty or partly filled.
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"

                Dim objDataAdapter As SqlClient.SqlDataAdapter
                Dim objCommand As SqlClient.SqlCommand
                Dim objConnection As SqlClient.SqlConnection
                Dim myStr As String

                myStr = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SqlClient.SqlConnection(myStr)
                objCommand = New SqlClient.SqlCommand
                objDataAdapter = New SqlClient.SqlDataAdapter(objCommand)

                Try
                    objConnection.Open()

                    With objCommand
                        .Connection = objConnection
                        .CommandTimeout = 120
                        ' Same four-condition lookup with the NOLOCK hint on the message table.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With

                    objDataAdapter.Fill(LoadRecords)
                    objCommand = Nothing
                    objConnection.Close()
                Catch SQLex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SQLex.Number.ToString)
                    ' A blank looked-up text falls back to the general wording; either way the
                    ' error is logged and not rethrown.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("TranshipmentMovementUpdatePermit - Database SQL General Error.  Error has been logged.", "Load Records TranshipmentMovementUpdatePermit")
                    Else
                        MessageBox.Show("TranshipmentMovementUpdatePermit - " & mstrErrorMessage, "Load Records TranshipmentMovementUpdatePermit")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"

                Dim objDataAdapter As SQLiteDataAdapter
                Dim objCommand As SQLiteCommand
                Dim objConnection As SQLiteConnection
                Dim myStr As String

                myStr = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SQLiteConnection(myStr)
                objCommand = New SQLiteCommand
                objDataAdapter = New SQLiteDataAdapter(objCommand)

                Try
                    objConnection.Open()

                    With objCommand
                        .Connection = objConnection
                        .CommandTimeout = 120
                        ' SQLite text without the hint and with the same four parameters.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With
                    objDataAdapter.Fill(LoadRecords)
                    objCommand = Nothing
                    objConnection.Close()
                Catch SQLliteex As SQLiteException
                    ' SQLite failures show the provider's message, are logged, and are swallowed,
                    ' so the caller gets the empty DataSet.
                    MessageBox.Show("TranshipmentMovementUpdatePermit - " & SQLliteex.Message, "Load Records TranshipmentMovementUpdatePermit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLliteex)
                    ErrorDatabase.LogException(SQLliteex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

    End Function


    ''' <summary>
    ''' Returns full message rows for an exact CR number, user and message type whose joined permit
    ''' row has an approval date inside the range. Unlike the LoadProxy searches, there is no
    ''' CalnoRixConstant.MinDate() check here, so the date bounds are applied on every call.
    ''' </summary>
    Public Overloads Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet Implements ITranshipmentMovementUpdatePermit.LoadRecords

        Dim strDatabaseType As String
        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        LoadRecords = New DataSet

        Select Case strDatabaseType
            Case "MySQL"

                Dim objDataAdapter As MySqlDataAdapter
                Dim objCommand As MySqlCommand
                Dim objConnection As MySqlConnection
                Dim myStr As String

                myStr = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New MySqlConnection(myStr)
                objCommand = New MySqlCommand
                objDataAdapter = New MySqlDataAdapter(objCommand)

                ' Both ends are widened to whole days before the Try: day D at 14:20 becomes D
                ' 00:00:00 and day E at 09:05 becomes E 23:59:59, so every permit approved on D or
                ' E is inside the range.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    objConnection.Open()

                    With objCommand
                        .Connection = objConnection
                        .CommandTimeout = 120
                        ' a.* returns only the message columns. There is no DISTINCT, so each
                        ' matching permit row yields its own result row for the same message.
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT b on "
                        .CommandText &= "(a.CR_Number = b.CR_number "
                        .CommandText &= "and a.Job_Number = b.Job_Number "
                        .CommandText &= "and a.User_ID = b.User_ID) "
                        .CommandText &= "where ("
                        .CommandText &= "a.CR_Number = ?CR_Number and a.User_ID = ?User_ID and a.Message_Type = ?Message_Type "
                        ' Both bounds are inclusive and are compared with b.Permit_Approval_Date
                        ' from the joined permit row.
                        .CommandText &= "and b.Permit_Approval_Date >= ?DateFrom "
                        .CommandText &= "and b.Permit_Approval_Date <= ?DateTo)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        ' The dates are bound as Date values rather than formatted into the SQL
                        ' text.
                        .Parameters.Add("?DateFrom", dteDateFrom)
                        .Parameters.Add("?DateTo", dteDateTo)
                    End With

                    objDataAdapter.Fill(LoadRecords)
                    objCommand = Nothing
                    objConnection.Close()
                Catch SQLex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ' MySQL failures are logged and swallowed, like the other query methods.
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS"

                Dim objDataAdapter As SqlClient.SqlDataAdapter
                Dim objCommand As SqlClient.SqlCommand
                Dim objConnection As SqlClient.SqlConnection
                Dim myStr As String

                myStr = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SqlClient.SqlConnection(myStr)
                objCommand = New SqlClient.SqlCommand
                objDataAdapter = New SqlClient.SqlDataAdapter(objCommand)

                ' Same whole-day widening as the MySQL branch, done before the connection is
                ' opened.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    objConnection.Open()

                    With objCommand
                        .Connection = objConnection
                        .CommandTimeout = 120
                        ' Same join with NOLOCK hints on both tables, so the read does not wait on
                        ' writers and may include uncommitted changes.
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_PERMIT b WITH(NOLOCK) on "
                        .CommandText &= "(a.CR_Number = b.CR_number "
                        .CommandText &= "and a.Job_Number = b.Job_Number "
                        .CommandText &= "and a.User_ID = b.User_ID) "
                        .CommandText &= "where ("
                        .CommandText &= "a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type "
                        .CommandText &= "and b.Permit_Approval_Date >= @DateFrom "
                        .CommandText &= "and b.Permit_Approval_Date <=  @DateTo)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        ' AddWithValue sends the two Date values as SQL Server datetime
                        ' parameters.
                        .Parameters.AddWithValue("@DateFrom", dteDateFrom)
                        .Parameters.AddWithValue("@DateTo", dteDateTo)
                    End With
                    objDataAdapter.Fill(LoadRecords)
                    objCommand = Nothing
                    objConnection.Close()
                Catch SQLex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, SQLex.Number.ToString)
                    ' SQL Server failures show the looked-up or general message, are logged, and
                    ' are not rethrown.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("TranshipmentMovementUpdatePermit - Database SQL General Error.  Error has been logged.", "Load Records TranshipmentMovementUpdatePermit")
                    Else
                        MessageBox.Show("TranshipmentMovementUpdatePermit - " & mstrErrorMessage, "Load Records TranshipmentMovementUpdatePermit")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite"

                Dim objDataAdapter As SQLiteDataAdapter
                Dim objCommand As SQLiteCommand
                Dim objConnection As SQLiteConnection
                Dim myStr As String

                myStr = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnection = New SQLiteConnection(myStr)
                objCommand = New SQLiteCommand
                objDataAdapter = New SQLiteDataAdapter(objCommand)

                ' Same whole-day widening, applied before the SQLite command is built.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    objConnection.Open()

                    With objCommand
                        .Connection = objConnection
                        .CommandTimeout = 120
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT b on "
                        .CommandText &= "(a.CR_Number = b.CR_number "
                        .CommandText &= "and a.Job_Number = b.Job_Number "
                        .CommandText &= "and a.User_ID = b.User_ID) "
                        .CommandText &= "where ("
                        .CommandText &= "a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type "
                        ' SQLite uses @Date_From and @Date_To here where the SQL Server branch
                        ' uses @DateFrom and @DateTo; a placeholder only has to match the
                        ' parameter name inside the same command.
                        .CommandText &= "and b.Permit_Approval_Date >= @Date_From "
                        .CommandText &= "and b.Permit_Approval_Date <=  @Date_To)"
                        .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                        .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                        .Parameters.Add(New SQLiteParameter("@Message_Type", strMessageType))
                        .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                        .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))
                    End With
                    objDataAdapter.Fill(LoadRecords)
                    objCommand = Nothing
                    objConnection.Close()
                Catch SQLliteex As SQLiteException
                    ' SQLite failures show the provider's message, are logged, and are swallowed,
                    ' leaving the empty DataSet.
                    MessageBox.Show("TranshipmentMovementUpdatePermit - " & SQLliteex.Message, "Load Records TranshipmentMovementUpdatePermit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLliteex)
                    ErrorDatabase.LogException(SQLliteex)
                Catch ex As Exception
                    Throw ex
                End Try
            ' For an unrecognised type no query runs, and the empty DataSet created above is
            ' returned after the configuration prompt.
            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

    End Function

#End Region

End Class
