' Reads, deletes, saves and replaces a record set of four parts keyed by job number, CR number and
' user ID: an InNonPayment part handled by InNonPaymentDC, and update, refund and permit parts
' handled by UpdateDC, RefundDC and PermitDC. Each method except GetBusinessRules asks
' CalnoRixRegReader for the database type and runs its "MySQL", "SQLEXPRESS" or "SQLite" branch on
' a connection opened for that call. LoadProxy and LoadRecords return a DataSet, logging provider
' exceptions instead of rethrowing them. Delete, Load, Save and Update call the part classes under
' one transaction and roll back and rethrow on failure. Save and Update first copy the parts into
' the properties that the saves read.
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Windows.Forms


''' <summary>
''' Inherits MarshalByRefObject, so a caller in another application domain works through a proxy to
''' this one instance rather than a serialized copy. The four properties it sets in Save and Update
''' therefore stay on the instance the proxy points to. Every public method carries an Implements
''' clause for IInNonPaymentUpdatePermit, so callers holding that interface reach each overload.
''' </summary>
Public Class InNonPaymentUpdatePermitDC
    Inherits System.MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IInNonPaymentUpdatePermit
    ''' <summary>
    ''' Holds the text looked up for the last SQL Server error number in a SqlException catch. Each
    ''' such catch sets it to "" before the lookup, so if the lookup itself throws, no text from an
    ''' earlier call is left in it.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As Business.Rules.Base.Errors.BusinessErrors
    Private mobjVal As Business.Rules.Base.Validate.Validation
    ''' <summary>
    ''' Backing fields for the four public properties. Save and both Update overloads overwrite all
    ''' four from the incoming structure before any database work, and their save calls pass these
    ''' properties rather than the structure parameter.
    ''' </summary>
    Private msInNonPayment As QuareVel.Shared.Structures.structInNonPayment
    Private msUpdate As QuareVel.Shared.Structures.structUpdate
    Private msRefund As QuareVel.Shared.Structures.structRefund
    Private msPermit As QuareVel.Shared.Structures.structPermit

    ''' <summary>
    ''' The InNonPayment part that Save and Update hand to InNonPaymentDC.Save. A caller may set it
    ''' directly, but Save and Update replace it with the structure's InNonPayment member before
    ''' writing.
    ''' </summary>
    Public Property InNonPayment() As QuareVel.Shared.Structures.structInNonPayment
        Get
            Return msInNonPayment
        End Get
        Set(ByVal Value As QuareVel.Shared.Structures.structInNonPayment)
            msInNonPayment = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps to the structure's Update member. A property named Update could not sit beside the
    ''' Update methods of this class, because VB does not overload a property with a method of the
    ''' same name.
    ''' </summary>
    Public Property PermitUpdate() As QuareVel.Shared.Structures.structUpdate
        Get
            Return msUpdate
        End Get
        Set(ByVal Value As QuareVel.Shared.Structures.structUpdate)
            msUpdate = Value
        End Set
    End Property

    ''' <summary>
    ''' The refund part that Save and Update pass to RefundDC.Save together with the open
    ''' transaction.
    ''' </summary>
    Public Property Refund() As QuareVel.Shared.Structures.structRefund
        Get
            Return msRefund
        End Get
        Set(ByVal Value As QuareVel.Shared.Structures.structRefund)
            msRefund = Value
        End Set
    End Property

    ''' <summary>
    ''' The permit part that Save and Update pass to PermitDC.Save as the last write before the
    ''' commit.
    ''' </summary>
    Public Property Permit() As QuareVel.Shared.Structures.structPermit
        Get
            Return msPermit
        End Get
        Set(ByVal Value As QuareVel.Shared.Structures.structPermit)
            msPermit = Value
        End Set
    End Property


    ''' <summary>
    ''' Passes this whole instance to Validation.GetBusinessRules and returns the BusinessErrors it
    ''' produces. The four properties are part of what it receives, so they hold whatever the last
    ''' Save, Update or direct set put there. This is the one method here that does not read the
    ''' database type.
    ''' </summary>
    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors Implements QuareVel.Shared.Interfaces.IInNonPaymentUpdatePermit.GetBusinessRules
        Return Business.Rules.Base.Validate.Validation.GetBusinessRules(Me)
    End Function

    ''' <summary>
    ''' Returns the TTEC_TED_HEADER rows whose CR_Number and User_ID both equal the arguments
    ''' exactly, as a table in a new DataSet. A blank argument is compared as given, so it matches
    ''' only blank column values. A provider exception is logged, and shown on SQL Server and
    ''' SQLite, but not rethrown; the caller then gets the DataSet as it stood, which has no table
    ''' if the failure came before Fill. Any other exception reaches the caller.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.IInNonPaymentUpdatePermit.LoadProxy
        ' The returned string must equal "MySQL", "SQLEXPRESS" or "SQLite" as written in the cases
        ' below. Any other value falls to Case Else, and the empty DataSet is returned.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        ' Created before the Select so that every path, including Case Else and a logged database
        ' exception, has a non-null DataSet to return.
        Dim objDataSet As New DataSet

        Select Case strDatabaseType

            Case "MySQL"
                '----------------------------------------------------------------------------------------------------------------------
                'MySQL
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                ' The connection is built from the connection string for this type but is not
                ' opened until inside the Try, so an Open failure is caught there too.
                Dim objConn As MySqlConnection = New MySqlConnection(strconnstring)
                Dim objCmd As MySqlCommand = New MySqlCommand
                ' The adapter is bound to objCmd before the command is configured. It keeps the
                ' command reference, so the connection, text and parameters set below are what
                ' Fill runs.
                Dim objAdapter As New MySqlDataAdapter(objCmd)

                Try
                    ' Fill would open a closed connection itself and close it again afterwards.
                    ' Opening it here keeps it open until the explicit Close, and the Finally
                    ' closes it on every way out of the Try.
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        ' CommandTimeout is in seconds, so 120 lets the query run for up to two
                        ' minutes before the provider raises an error.
                        .CommandTimeout = 120
                        ' MySQL parameter names use the ? prefix and must match the names added
                        ' below. The values travel as parameters, not as text pasted into the SQL.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With

                    ' Fill adds a table to objDataSet holding all matching rows. With no match,
                    ' that table still exists but has zero rows.
                    objAdapter.Fill(objDataSet)

                    ' Drops only this local reference. The adapter still holds the command until
                    ' the method ends.
                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As MySqlException
                    ' LogNoPrompt runs only when the current user is in the built-in
                    ' Administrators role. LogException below runs whatever the role, so this
                    ' catch logs the error in both cases.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    ' The MySqlException stops here. Nothing is rethrown, so control leaves
                    ' through the Finally and the method returns objDataSet as far as it was
                    ' filled.
                    Call ErrorDatabase.LogException(objSQLExcept)
                Catch ex As Exception
                    ' Exceptions that are not MySqlException go to the caller after the Finally
                    ' has closed the connection.
                    Throw ex 'Throw exception to outer layer
                Finally
                    ' Runs on success, after the logged database exception and before a rethrow,
                    ' so this branch's connection is closed on each of those exits.
                    objConn.Close()
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case "SQLEXPRESS"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLExpress
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                ' SQL Server branch: SqlClient classes and @-prefixed parameter names, otherwise
                ' the same flow as the MySQL branch.
                Dim objConn As SqlConnection = New SqlConnection(strconnstring)
                Dim objCmd As SqlCommand = New SqlCommand
                ' As in the MySQL branch, the adapter takes the command before it is configured
                ' and runs it as set below.
                Dim objAdapter As New SqlDataAdapter(objCmd)

                Try
                    ' Open is inside the Try, so a failure to connect is handled by the
                    ' SqlException catch and logged rather than thrown.
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks. Rows written by another
                        ' connection's uncommitted transaction can appear in the result, and this
                        ' read does not wait for that transaction.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        ' AddWithValue infers the parameter type from the .NET value. Here both
                        ' values are String, so both are sent as Unicode text.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    ' Fills the single result table. The caller reads it as the first table of the
                    ' returned DataSet.
                    objAdapter.Fill(objDataSet)

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As SqlException
                    mstrErrorMessage = ""
                    ' The message is looked up by database type and by the SqlException's Number
                    ' written as decimal text. For example, a Number of 50000 is passed as
                    ' "50000".
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(strDatabaseType, objSQLExcept.Number.ToString)
                    ' A blank lookup result falls back to a generic text. Otherwise the looked-up
                    ' text follows the class-name prefix. In both cases a message box is shown
                    ' before logging.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("InNonPaymentUpdatePermit - Database SQL General Error.  Error has been logged.", "Load InNonPaymentUpdatePermit")
                    Else
                        MessageBox.Show("InNonPaymentUpdatePermit - " + mstrErrorMessage, "Load InNonPaymentUpdatePermit")
                    End If
                    ' Same logging rule as the MySQL branch: LogNoPrompt for administrators, then
                    ' LogException for every caller.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    ' As in the MySQL branch, the SqlException is not rethrown, and the DataSet is
                    ' returned after the Finally.
                    Call ErrorDatabase.LogException(objSQLExcept)
                Catch ex As Exception
                    Throw ex 'Throw exception to outer layer
                Finally
                    ' Closes the connection on success, after the logged error and before a
                    ' rethrow.
                    objConn.Close()
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case "SQLite"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLite
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                ' SQLite branch: System.Data.SQLite classes with @ names, and no table hint.
                Dim objConn As System.Data.SQLite.SQLiteConnection = New System.Data.SQLite.SQLiteConnection(strconnstring)
                Dim objCmd As System.Data.SQLite.SQLiteCommand = New System.Data.SQLite.SQLiteCommand
                Dim objAdapter As New System.Data.SQLite.SQLiteDataAdapter(objCmd)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' Same text as the SQL Server query without WITH(NOLOCK), which SQLite
                        ' does not accept.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    ' As in the other branches, Fill builds one table. It is empty when no row
                    ' matches.
                    objAdapter.Fill(objDataSet)

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As System.Data.SQLite.SQLiteException
                    ' SQLite errors show the provider's own message text directly. There is no
                    ' lookup by error number as in the SQL Server branch.
                    MessageBox.Show("InNonPaymentUpdatePermit - " + objSQLExcept.Message, "Load InNonPaymentUpdatePermit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    ' The SQLiteException ends here, and the method goes on to return the DataSet.
                    Call ErrorDatabase.LogException(objSQLExcept)
                Catch ex As Exception
                    Throw ex 'Throw exception to outer layer
                Finally
                    objConn.Close()
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case Else
                ' Reached when the configured type matches none of the three cases. Nothing is
                ' queried, no exception is raised, and the empty DataSet is returned.
                MessageBox.Show("Please check configuration.")

        End Select

        ' Assigning to the function name sets the return value. The same objDataSet goes back from
        ' every branch.
        LoadProxy = objDataSet

    End Function

    ''' <summary>
    ''' Same lookup as the two-argument overload with Message_Type as a third exact-match column, so
    ''' the result is a subset of that overload's rows for the same CR number and user. Error
    ''' handling is the same: provider exceptions are logged and the DataSet is returned.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet Implements QuareVel.Shared.Interfaces.IInNonPaymentUpdatePermit.LoadProxy
        ' Read on each call, and the branch is chosen from it exactly as in the overload above.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim objDataSet As New DataSet

        Select Case strDatabaseType

            Case "MySQL"
                '----------------------------------------------------------------------------------------------------------------------
                'MySQL
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As MySqlConnection = New MySqlConnection(strconnstring)
                Dim objCmd As MySqlCommand = New MySqlCommand
                Dim objAdapter As New MySqlDataAdapter(objCmd)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' All three conditions are ANDed, so a row must match the CR number, the
                        ' user and the message type.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        ' The parameter names match the ?-prefixed names in the text. A
                        ' Message_Type parameter without a matching name in the text would not
                        ' filter anything.
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With

                    objAdapter.Fill(objDataSet)

                    objCmd = Nothing

                    ' Closes before leaving the Try. The Finally repeats the close for the error
                    ' paths.
                    objConn.Close()

                Catch objSQLExcept As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    ' The MySqlException is logged and not rethrown, so the caller cannot tell an
                    ' error from an empty result except by the logs.
                    Call ErrorDatabase.LogException(objSQLExcept)
                Catch ex As Exception
                    Throw ex 'Throw exception to outer layer
                Finally
                    objConn.Close()
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case "SQLEXPRESS"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLExpress
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As SqlConnection = New SqlConnection(strconnstring)
                Dim objCmd As SqlCommand = New SqlCommand
                Dim objAdapter As New SqlDataAdapter(objCmd)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' NOLOCK again: uncommitted rows from other transactions can be read.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        ' Three string parameters, each inferred as Unicode text by AddWithValue.
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With

                    ' The result table holds the full TTEC_TED_HEADER columns, because the query
                    ' selects *.
                    objAdapter.Fill(objDataSet)

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As SqlException
                    mstrErrorMessage = ""
                    ' Same message lookup by error number as in the two-argument overload.
                    ' mstrErrorMessage is cleared first.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(strDatabaseType, objSQLExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("InNonPaymentUpdatePermit - Database SQL General Error.  Error has been logged.", "Load InNonPaymentUpdatePermit")
                    Else
                        MessageBox.Show("InNonPaymentUpdatePermit - " + mstrErrorMessage, "Load InNonPaymentUpdatePermit")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                Catch ex As Exception
                    ' Non-database exceptions reach the caller once the Finally has closed the
                    ' connection.
                    Throw ex 'Throw exception to outer layer
                Finally
                    objConn.Close()
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case "SQLite"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLite
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As System.Data.SQLite.SQLiteConnection = New System.Data.SQLite.SQLiteConnection(strconnstring)
                Dim objCmd As System.Data.SQLite.SQLiteCommand = New System.Data.SQLite.SQLiteCommand
                Dim objAdapter As New System.Data.SQLite.SQLiteDataAdapter(objCmd)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' Matches the SQL Server text minus the NOLOCK hint, with the same @
                        ' names.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With

                    ' Fills the one result table from SQLite.
                    objAdapter.Fill(objDataSet)

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As System.Data.SQLite.SQLiteException
                    ' Shows the SQLite message text, then logs it. The method still returns the
                    ' DataSet.
                    MessageBox.Show("InNonPaymentUpdatePermit - " + objSQLExcept.Message, "Load InNonPaymentUpdatePermit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                Catch ex As Exception
                    Throw ex 'Throw exception to outer layer
                Finally
                    objConn.Close()
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case Else
                ' An unrecognised type again yields the empty DataSet with only a message box.
                MessageBox.Show("Please check configuration.")

        End Select

        ' Returns the DataSet built in whichever branch ran.
        LoadProxy = objDataSet

    End Function

    ''' <summary>
    ''' Searches distinct message keys (Job_Number, CR_Number, User_ID, Message_Type) from
    ''' TTEC_TED_TRADENET_MESSAGE that have matching approval-condition, party and permit rows. The
    ''' CR number is always applied. A blank or Nothing user, message type, approval code or
    ''' importer name adds no condition. The date parameters come To first, then From, unlike the
    ''' later search overloads, so callers must pass them in that order.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitApprovalCode As String, ByVal strImporterName As String, ByVal dtePermitApprovalDateTo As Date, ByVal dtePermitApprovalDateFrom As Date) As DataSet Implements QuareVel.Shared.Interfaces.IInNonPaymentUpdatePermit.LoadProxy
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim objDataSet As New DataSet

        Select Case strDatabaseType

            Case "MySQL"
                '----------------------------------------------------------------------------------------------------------------------
                'MySQL
                '----------------------------------------------------------------------------------------------------------------------

                '----------------------------------------------------------------------------------------------------------------------
            Case "SQLEXPRESS"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLExpress
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As SqlConnection = New SqlConnection(strconnstring)
                Dim objCmd As SqlCommand = New SqlCommand
                Dim objAdapter As New SqlDataAdapter(objCmd)
                Dim strDateFrom As String
                Dim strDateTo As String

                strDateTo = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strDateFrom = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' Inner joins: a message with no row in any one of the three joined tables
                        ' is left out even when no optional filter is given. DISTINCT folds the
                        ' duplicates that several related rows produce. For example, 2 condition
                        ' rows, 3 party rows and 1 permit row give 6 joined rows but one result
                        ' row.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type FROM TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b WITH(NOLOCK) ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID) JOIN TTEC_TED_PARTY c WITH(NOLOCK) ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID) JOIN TTEC_TED_PERMIT d WITH(NOLOCK) ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID) WHERE ("
                        ' The CR condition comes first and is always present, so the clause never
                        ' starts with AND. Each optional condition below appends " AND ..." with
                        ' its leading space.
                        .CommandText &= "a.CR_Number = @CR_Number"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)

                        ' Len(Trim(x)) > 0 treats Nothing, empty and all-space strings as no
                        ' filter. The parameter still gets the untrimmed value, so " U1 " is
                        ' compared with its spaces.
                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If

                        ' The message type is added only when it is not blank. With it left out,
                        ' messages of every type for the CR number come back.
                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            .Parameters.AddWithValue("@Message_Type", strMessageType)
                        End If

                        ' The code is matched as a prefix of Condition_Code_Description_1. "AB"
                        ' becomes "AB%" and matches "AB", "AB1" or "ABX". A % or _ inside the
                        ' given code also acts as a wildcard.
                        If Len(Trim(strPermitApprovalCode)) > 0 Then
                            .CommandText &= " AND b.Condition_Code_Description_1 LIKE @Condition_Code_Description_1"
                            ' The % is added to the parameter value, not to the SQL text, so the
                            ' LIKE pattern still travels as a parameter.
                            .Parameters.AddWithValue("@Condition_Code_Description_1", strPermitApprovalCode & "%")
                        End If

                        If Len(Trim(strImporterName)) > 0 Then
                            ' Binds the joined party row to type 'IM' and the given name exactly.
                            ' With DISTINCT, a message qualifies if any of its party rows is an IM
                            ' party with that name.
                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = 'IM'"
                            .Parameters.AddWithValue("@Party_Name_1", strImporterName)
                        End If

                        ' The date filter is added only when both bounds differ from
                        ' CalnoRixConstant.MinDate. If either bound is left at MinDate, dates are
                        ' ignored altogether rather than used as an open-ended range. VB And
                        ' evaluates both sides; both are plain comparisons, so that has no side
                        ' effect.
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate Then
                            ' Widens the range to whole days. A From at 14:30 moves back to
                            ' 00:00:00 of its day, and a To at 09:15 moves forward to 23:59:59 of
                            ' its day, so approvals at any time on both end days match. If From
                            ' falls on a later day than To, no row can meet both bounds.
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                            ' The date bounds apply to the joined permit row d. A message with
                            ' several permit rows qualifies if any one of them falls in range.
                            .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            ' The parameter is the normalised Date value, so SqlClient sends a
                            ' date-time rather than text.
                            .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                        End If

                        ' Closes the parenthesis opened at the end of the base SELECT text. Every
                        ' filter must be appended before this line.
                        .CommandText &= ")"

                    End With

                    ' Fill puts the result in objDataSet as one table, with one row per distinct
                    ' message key.
                    objAdapter.Fill(objDataSet)

                    objCmd = Nothing

                    ' Closed on success. The Finally closes again on the error paths.
                    objConn.Close()

                Catch objSQLExcept As SqlException
                    mstrErrorMessage = ""
                    ' Same number-based message lookup as the other SQL Server catches. This
                    ' overload's titles read "In Non-Payment Update".
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(strDatabaseType, objSQLExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Non-Payment Update - Database SQL General Error.  Error has been logged.", "Load In Non-Payment Update")
                    Else
                        MessageBox.Show("In Non-Payment Update - " + mstrErrorMessage, "Load In Non-Payment Update")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    ' Logged and not rethrown: the caller gets the DataSet, which is empty if the
                    ' error came before Fill.
                    Call ErrorDatabase.LogException(objSQLExcept)
                Catch ex As Exception
                    Throw ex 'Throw exception to outer layer
                Finally
                    objConn.Close()
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case "SQLite"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLite
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                ' SQLite version of the same search, with the same joins and filters and no table
                ' hints.
                Dim objConn As System.Data.SQLite.SQLiteConnection = New System.Data.SQLite.SQLiteConnection(strconnstring)
                Dim objCmd As System.Data.SQLite.SQLiteCommand = New System.Data.SQLite.SQLiteCommand
                Dim objAdapter As New System.Data.SQLite.SQLiteDataAdapter(objCmd)
                Dim strDateFrom As String
                Dim strDateTo As String

                strDateTo = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strDateFrom = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' Same joins and DISTINCT as the SQL Server text. Only the NOLOCK hints
                        ' are absent.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type FROM TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID) JOIN TTEC_TED_PARTY c ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID) JOIN TTEC_TED_PERMIT d ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID) WHERE ("
                        .CommandText &= "a.CR_Number = @CR_Number"
                        ' The SQLite branches build SQLiteParameter objects explicitly. The names
                        ' must still match the @ names in this branch's text.
                        .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@CR_Number", strCRNumber))

                        ' Same blank-means-no-filter test as the SQL Server branch, with the
                        ' untrimmed value bound.
                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@User_ID", strUserID))
                        End If

                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Message_Type", strMessageType))
                        End If

                        If Len(Trim(strPermitApprovalCode)) > 0 Then
                            .CommandText &= " AND b.Condition_Code_Description_1 LIKE @Condition_Code_Description_1"
                            ' Prefix match, as on SQL Server: the value with % appended is the
                            ' LIKE pattern.
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Condition_Code_Description_1", strPermitApprovalCode & "%"))
                        End If

                        If Len(Trim(strImporterName)) > 0 Then
                            ' Type 'IM' is written into the SQL text. Only the name is a
                            ' parameter.
                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = 'IM'"
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Party_Name_1", strImporterName))
                        End If

                        ' Same whole-day widening and MinDate rule as the SQL Server branch.
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate Then
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                            .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Permit_Approval_Date_From", dtePermitApprovalDateFrom))
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Permit_Approval_Date_To", dtePermitApprovalDateTo))
                        End If

                        ' Closes the WHERE parenthesis after the last optional filter.
                        .CommandText &= ")"

                    End With

                    ' One table of distinct message keys, empty when nothing matches.
                    objAdapter.Fill(objDataSet)

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As System.Data.SQLite.SQLiteException
                    ' SQLite message shown as is, then logged, and the search returns what was
                    ' filled.
                    MessageBox.Show("In Non-Payment Update - " + objSQLExcept.Message, "Load In Non-Payment Update")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                Catch ex As Exception
                    Throw ex 'Throw exception to outer layer
                Finally
                    objConn.Close()
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case Else
                ' No search runs for an unrecognised type, and the empty DataSet is returned.
                MessageBox.Show("Please check configuration.")

        End Select

        LoadProxy = objDataSet

    End Function

    ''' <summary>
    ''' Wider search over message keys. It also joins transport (e) and header (f) rows, so a
    ''' message needs at least one row in each of five related tables to appear. Job number and
    ''' declaration type are exact filters. Each party and transport name adds a fragment from
    ''' ExistsFilter with its own suffixed parameter pair. The date parameters come From, then To,
    ''' here.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDeclarationType As String, ByVal strImporterName As String, ByVal strInCarrierAgent As String, ByVal strExporterName As String, ByVal strOutCarrierAgent As String, ByVal strInFlightNumber As String, ByVal strOutFlightNumber As String, ByVal strInVesselName As String, ByVal strOutVesselName As String, ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date) As DataSet Implements QuareVel.Shared.Interfaces.IInNonPaymentUpdatePermit.LoadProxy
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim objDataSet As New DataSet

        Select Case strDatabaseType

            Case "MySQL"
                '----------------------------------------------------------------------------------------------------------------------
                'MySQL
                '----------------------------------------------------------------------------------------------------------------------

                '----------------------------------------------------------------------------------------------------------------------
            Case "SQLEXPRESS"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLExpress
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As SqlConnection = New SqlConnection(strconnstring)
                Dim objCmd As SqlCommand = New SqlCommand
                Dim objAdapter As New SqlDataAdapter(objCmd)
                Dim strDateFrom As String
                Dim strDateTo As String

                strDateTo = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strDateFrom = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' Six inner joins on the same three keys. DISTINCT collapses the row
                        ' combinations to one row per message key. For example, 2 party and 2
                        ' transport rows give 4 joined rows for one message but a single result
                        ' row.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type FROM TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b WITH(NOLOCK) ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID) JOIN TTEC_TED_PARTY c WITH(NOLOCK) ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID) JOIN TTEC_TED_PERMIT d WITH(NOLOCK) ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID) JOIN TTEC_TED_TRANSPORT e WITH(NOLOCK) ON (a.Job_Number = e.Job_Number AND a.CR_Number = e.CR_Number AND a.User_ID = e.User_ID) JOIN TTEC_TED_HEADER f WITH(NOLOCK) ON (a.Job_Number = f.Job_Number AND a.CR_Number = f.CR_Number AND a.User_ID = f.User_ID) WHERE ("
                        ' The CR number condition is mandatory, and every optional condition after
                        ' it begins with " AND ".
                        .CommandText &= "a.CR_Number = @CR_Number"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)

                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If

                        ' The job number is an exact match on the message row. A blank value
                        ' searches all jobs for the CR number.
                        If Len(Trim(strJobNumber)) > 0 Then
                            .CommandText &= " AND a.Job_Number = @Job_Number"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        End If

                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            .Parameters.AddWithValue("@Message_Type", strMessageType)
                        End If

                        ' The declaration type is tested on the joined header row f. Any header
                        ' row of the message with that type qualifies it.
                        If Len(Trim(strDeclarationType)) > 0 Then
                            .CommandText &= " AND f.Declaration_Type = @Declaration_Type"
                            .Parameters.AddWithValue("@Declaration_Type", strDeclarationType)
                        End If

                        If Len(Trim(strImporterName)) > 0 Then
                            ' ExistsFilter receives the table, the hint text, two column names and
                            ' a suffix, and its result is appended to the WHERE text. The two
                            ' parameters added next carry that same suffix (_IM here), which keeps
                            ' each party filter's values apart from the others'.
                            .CommandText &= ExistsFilter("TTEC_TED_PARTY", " WITH(NOLOCK)", "Party_Name_1", "Type", "IM")
                            .Parameters.AddWithValue("@Party_Name_1_IM", strImporterName)
                            ' The party type value is fixed in code. Only the name comes from the
                            ' caller.
                            .Parameters.AddWithValue("@Type_IM", "IM")
                        End If

                        ' The exporter name pairs with party type EX on a party row of the message.
                        If Len(Trim(strExporterName)) > 0 Then
                            .CommandText &= ExistsFilter("TTEC_TED_PARTY", " WITH(NOLOCK)", "Party_Name_1", "Type", "EX")
                            .Parameters.AddWithValue("@Party_Name_1_EX", strExporterName)
                            .Parameters.AddWithValue("@Type_EX", "EX")
                        End If

                        If Len(Trim(strInCarrierAgent)) > 0 Then
                            ' Carrier-agent filters use party type "CG" for strInCarrierAgent and
                            ' "CA" for strOutCarrierAgent, each under its own suffix.
                            .CommandText &= ExistsFilter("TTEC_TED_PARTY", " WITH(NOLOCK)", "Party_Name_1", "Type", "CG")
                            .Parameters.AddWithValue("@Party_Name_1_CG", strInCarrierAgent)
                            .Parameters.AddWithValue("@Type_CG", "CG")
                        End If

                        If Len(Trim(strOutCarrierAgent)) > 0 Then
                            ' Each party filter is added on its own. With importer, exporter and
                            ' both agents given, four fragments and eight parameters are appended,
                            ' ANDed together.
                            .CommandText &= ExistsFilter("TTEC_TED_PARTY", " WITH(NOLOCK)", "Party_Name_1", "Type", "CA")
                            .Parameters.AddWithValue("@Party_Name_1_CA", strOutCarrierAgent)
                            .Parameters.AddWithValue("@Type_CA", "CA")
                        End If

                        If Len(Trim(strInFlightNumber)) > 0 Then
                            ' For transport filters the suffix and the Direction value differ:
                            ' suffix "FIN" pairs with Direction "IN", and "FOU" with "OU". Two
                            ' filters can hold the same Direction value under distinct names, for
                            ' example @Direction_FIN and @Direction_VIN both hold "IN".
                            .CommandText &= ExistsFilter("TTEC_TED_TRANSPORT", " WITH(NOLOCK)", "Transport_ID", "Direction", "FIN")
                            .Parameters.AddWithValue("@Transport_ID_FIN", strInFlightNumber)
                            .Parameters.AddWithValue("@Direction_FIN", "IN")
                        End If

                        If Len(Trim(strOutFlightNumber)) > 0 Then
                            ' The outbound flight filter binds Direction "OU" under the _FOU
                            ' names.
                            .CommandText &= ExistsFilter("TTEC_TED_TRANSPORT", " WITH(NOLOCK)", "Transport_ID", "Direction", "FOU")
                            .Parameters.AddWithValue("@Transport_ID_FOU", strOutFlightNumber)
                            .Parameters.AddWithValue("@Direction_FOU", "OU")
                        End If

                        If Len(Trim(strInVesselName)) > 0 Then
                            ' Vessel filters test Vessel_Name instead of Transport_ID, with
                            ' suffixes "VIN" and "VOU" and Direction "IN" and "OU".
                            .CommandText &= ExistsFilter("TTEC_TED_TRANSPORT", " WITH(NOLOCK)", "Vessel_Name", "Direction", "VIN")
                            .Parameters.AddWithValue("@Vessel_Name_VIN", strInVesselName)
                            .Parameters.AddWithValue("@Direction_VIN", "IN")
                        End If

                        If Len(Trim(strOutVesselName)) > 0 Then
                            ' The outbound vessel filter binds Direction "OU" under the _VOU
                            ' names.
                            .CommandText &= ExistsFilter("TTEC_TED_TRANSPORT", " WITH(NOLOCK)", "Vessel_Name", "Direction", "VOU")
                            .Parameters.AddWithValue("@Vessel_Name_VOU", strOutVesselName)
                            .Parameters.AddWithValue("@Direction_VOU", "OU")
                        End If

                        ' Same MinDate rule and whole-day widening as the shorter search. Both
                        ' bounds must be set for the range to apply.
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate Then
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                            ' The range is tested on the permit row d, as in the shorter search.
                            .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                        End If

                        ' Closes the WHERE parenthesis once all optional filters are in place.
                        .CommandText &= ")"

                    End With

                    ' Fills one table of distinct message keys.
                    objAdapter.Fill(objDataSet)

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As SqlException
                    mstrErrorMessage = ""
                    ' The SQL Server error number selects the text shown. A blank result gives the
                    ' generic message.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(strDatabaseType, objSQLExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Non-Payment Update - Database SQL General Error.  Error has been logged.", "Load In Non-Payment Update")
                    Else
                        MessageBox.Show("In Non-Payment Update - " + mstrErrorMessage, "Load In Non-Payment Update")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    ' Logged without rethrow, so the caller receives the DataSet as filled.
                    Call ErrorDatabase.LogException(objSQLExcept)
                Catch ex As Exception
                    Throw ex 'Throw exception to outer layer
                Finally
                    objConn.Close()
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case "SQLite"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLite
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As System.Data.SQLite.SQLiteConnection = New System.Data.SQLite.SQLiteConnection(strconnstring)
                Dim objCmd As System.Data.SQLite.SQLiteCommand = New System.Data.SQLite.SQLiteCommand
                Dim objAdapter As New System.Data.SQLite.SQLiteDataAdapter(objCmd)
                Dim strDateFrom As String
                Dim strDateTo As String

                strDateTo = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strDateFrom = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' Same five joins as the SQL Server text, without NOLOCK hints.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type FROM TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID) JOIN TTEC_TED_PARTY c ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID) JOIN TTEC_TED_PERMIT d ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID) JOIN TTEC_TED_TRANSPORT e ON (a.Job_Number = e.Job_Number AND a.CR_Number = e.CR_Number AND a.User_ID = e.User_ID) JOIN TTEC_TED_HEADER f ON (a.Job_Number = f.Job_Number AND a.CR_Number = f.CR_Number AND a.User_ID = f.User_ID) WHERE ("
                        .CommandText &= "a.CR_Number = @CR_Number"
                        .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@CR_Number", strCRNumber))

                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@User_ID", strUserID))
                        End If

                        ' Exact job-number filter. It is skipped when the value is blank or
                        ' Nothing.
                        If Len(Trim(strJobNumber)) > 0 Then
                            .CommandText &= " AND a.Job_Number = @Job_Number"
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Job_Number", strJobNumber))
                        End If


                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Message_Type", strMessageType))
                        End If

                        ' The declaration type is tested on header row f, as on SQL Server.
                        If Len(Trim(strDeclarationType)) > 0 Then
                            .CommandText &= " AND f.Declaration_Type = @Declaration_Type"
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Declaration_Type", strDeclarationType))
                        End If

                        If Len(Trim(strImporterName)) > 0 Then
                            ' The SQLite calls pass an empty hint because SQLite does not accept
                            ' WITH(NOLOCK). The suffixes and parameter pairs are the same as on
                            ' SQL Server.
                            .CommandText &= ExistsFilter("TTEC_TED_PARTY", "", "Party_Name_1", "Type", "IM")
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Party_Name_1_IM", strImporterName))
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Type_IM", "IM"))
                        End If

                        If Len(Trim(strExporterName)) > 0 Then
                            ' Exporter filter under the _EX names with type "EX".
                            .CommandText &= ExistsFilter("TTEC_TED_PARTY", "", "Party_Name_1", "Type", "EX")
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Party_Name_1_EX", strExporterName))
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Type_EX", "EX"))
                        End If

                        If Len(Trim(strInCarrierAgent)) > 0 Then
                            .CommandText &= ExistsFilter("TTEC_TED_PARTY", "", "Party_Name_1", "Type", "CG")
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Party_Name_1_CG", strInCarrierAgent))
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Type_CG", "CG"))
                        End If

                        If Len(Trim(strOutCarrierAgent)) > 0 Then
                            .CommandText &= ExistsFilter("TTEC_TED_PARTY", "", "Party_Name_1", "Type", "CA")
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Party_Name_1_CA", strOutCarrierAgent))
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Type_CA", "CA"))
                        End If

                        ' The transport filters pair an ID or vessel name with Direction IN or OU
                        ' on a transport row of the message.
                        If Len(Trim(strInFlightNumber)) > 0 Then
                            .CommandText &= ExistsFilter("TTEC_TED_TRANSPORT", "", "Transport_ID", "Direction", "FIN")
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Transport_ID_FIN", strInFlightNumber))
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Direction_FIN", "IN"))
                        End If

                        If Len(Trim(strOutFlightNumber)) > 0 Then
                            ' The outbound flight filter binds "OU" under the _FOU names, as on
                            ' SQL Server.
                            .CommandText &= ExistsFilter("TTEC_TED_TRANSPORT", "", "Transport_ID", "Direction", "FOU")
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Transport_ID_FOU", strOutFlightNumber))
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Direction_FOU", "OU"))
                        End If

                        If Len(Trim(strInVesselName)) > 0 Then
                            .CommandText &= ExistsFilter("TTEC_TED_TRANSPORT", "", "Vessel_Name", "Direction", "VIN")
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Vessel_Name_VIN", strInVesselName))
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Direction_VIN", "IN"))
                        End If

                        If Len(Trim(strOutVesselName)) > 0 Then
                            ' The outbound vessel filter binds "OU" under the _VOU names.
                            .CommandText &= ExistsFilter("TTEC_TED_TRANSPORT", "", "Vessel_Name", "Direction", "VOU")
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Vessel_Name_VOU", strOutVesselName))
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Direction_VOU", "OU"))
                        End If

                        ' The date range applies only when neither bound is MinDate, widened to
                        ' whole days.
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate Then
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                            .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Permit_Approval_Date_From", dtePermitApprovalDateFrom))
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Permit_Approval_Date_To", dtePermitApprovalDateTo))
                        End If

                        ' Closes the WHERE parenthesis.
                        .CommandText &= ")"

                    End With

                    objAdapter.Fill(objDataSet)

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As System.Data.SQLite.SQLiteException
                    ' Shows the SQLite message, logs it, and returns the DataSet without
                    ' rethrowing.
                    MessageBox.Show("In Non-Payment Update - " + objSQLExcept.Message, "Load In Non-Payment Update")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                Catch ex As Exception
                    Throw ex 'Throw exception to outer layer
                Finally
                    objConn.Close()
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case Else
                ' No query runs for an unrecognised database type.
                MessageBox.Show("Please check configuration.")

        End Select

        LoadProxy = objDataSet

    End Function
    ''' <summary>
    ''' Searches message keys that have matching update (b) and permit (c) rows. The filters are
    ''' exact user, job number and message type, a task ID taken from strJobNumberReference, and the
    ''' optional whole-day permit approval date range. The CR number is mandatory. As in the other
    ''' searches, provider exceptions are logged and the DataSet is returned.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitNumber As String, ByVal strJobNumberReference As String, ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date) As DataSet Implements QuareVel.Shared.Interfaces.IInNonPaymentUpdatePermit.LoadProxy
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim objDataSet As New DataSet

        Select Case strDatabaseType

            Case "MySQL"
                '----------------------------------------------------------------------------------------------------------------------
                'MySQL
                '----------------------------------------------------------------------------------------------------------------------

                '----------------------------------------------------------------------------------------------------------------------
            Case "SQLEXPRESS"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLExpress
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As SqlConnection = New SqlConnection(strconnstring)
                Dim objCmd As SqlCommand = New SqlCommand
                Dim objAdapter As New SqlDataAdapter(objCmd)
                Dim strDateFrom As String
                Dim strDateTo As String

                strDateTo = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strDateFrom = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' Inner joins mean a message needs at least one update row and one permit
                        ' row. DISTINCT folds the combinations: for example, 2 update rows and 2
                        ' permit rows give 4 joined rows but one result row.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type FROM TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_UPDATE b WITH(NOLOCK) ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID) JOIN TTEC_TED_PERMIT c WITH(NOLOCK) ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID) WHERE ("
                        .CommandText &= "a.CR_Number = @CR_Number"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)

                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If

                        ' Exact job-number filter, skipped when the value is blank.
                        If Len(Trim(strJobNumber)) > 0 Then
                            .CommandText &= " AND a.Job_Number = @Job_Number"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        End If

                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            .Parameters.AddWithValue("@Message_Type", strMessageType)
                        End If

                        If Len(Trim(strJobNumberReference)) > 0 Then
                            ' Task_ID is compared with strJobNumberReference minus its first two
                            ' characters. Mid(x, 3) starts at the third character, so "XY12345"
                            ' gives "12345". A reference one or two characters long passes the
                            ' blank test but yields "", so only an empty Task_ID could match.
                            .CommandText &= " AND b.Task_ID = @Task_ID"
                            .Parameters.AddWithValue("@Task_ID", Mid(strJobNumberReference, 3))
                        End If

                        ' Both bounds must differ from MinDate, and then they are widened to
                        ' 00:00:00 and 23:59:59 of their days.
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate Then
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                            ' The alias for the permit table is c in this query, not d as in the
                            ' other searches.
                            .CommandText &= " AND c.Permit_Approval_Date >= @Permit_Approval_Date_From AND c.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                        End If

                        .CommandText &= ")"

                    End With

                    ' Fills one table of distinct message keys from the message, update and permit
                    ' tables.
                    objAdapter.Fill(objDataSet)

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As SqlException
                    mstrErrorMessage = ""
                    ' Same error-number lookup and message box as the other SQL Server catches.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(strDatabaseType, objSQLExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Non-Payment Update - Database SQL General Error.  Error has been logged.", "Load In Non-Payment Update")
                    Else
                        MessageBox.Show("In Non-Payment Update - " + mstrErrorMessage, "Load In Non-Payment Update")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    ' Logged and not rethrown, so the method returns the DataSet.
                    Call ErrorDatabase.LogException(objSQLExcept)
                Catch ex As Exception
                    Throw ex 'Throw exception to outer layer
                Finally
                    objConn.Close()
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case "SQLite"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLite
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As System.Data.SQLite.SQLiteConnection = New System.Data.SQLite.SQLiteConnection(strconnstring)
                Dim objCmd As System.Data.SQLite.SQLiteCommand = New System.Data.SQLite.SQLiteCommand
                Dim objAdapter As New System.Data.SQLite.SQLiteDataAdapter(objCmd)
                Dim strDateFrom As String
                Dim strDateTo As String

                strDateTo = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strDateFrom = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' Same joins as the SQL Server text, without NOLOCK hints.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type FROM TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_UPDATE b ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID) JOIN TTEC_TED_PERMIT c ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID) WHERE ("
                        .CommandText &= "a.CR_Number = @CR_Number"
                        .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@CR_Number", strCRNumber))

                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@User_ID", strUserID))
                        End If

                        If Len(Trim(strJobNumber)) > 0 Then
                            .CommandText &= " AND a.Job_Number = @Job_Number"
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Job_Number", strJobNumber))
                        End If


                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Message_Type", strMessageType))
                        End If

                        If Len(Trim(strJobNumberReference)) > 0 Then
                            .CommandText &= " AND b.Task_ID = @Task_ID"
                            ' Same Mid(x, 3) rule as the SQL Server branch: the first two
                            ' characters are dropped before the comparison.
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Task_ID", Mid(strJobNumberReference, 3)))
                        End If

                        ' Same MinDate test and whole-day widening, applied to permit row c.
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate Then
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                            .CommandText &= " AND c.Permit_Approval_Date >= @Permit_Approval_Date_From AND c.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Permit_Approval_Date_From", dtePermitApprovalDateFrom))
                            .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Permit_Approval_Date_To", dtePermitApprovalDateTo))
                        End If

                        ' Closes the WHERE parenthesis.
                        .CommandText &= ")"

                    End With

                    objAdapter.Fill(objDataSet)

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As System.Data.SQLite.SQLiteException
                    ' Shows the SQLite message, logs it, and continues to return the DataSet.
                    MessageBox.Show("In Non-Payment Update - " + objSQLExcept.Message, "Load In Non-Payment Update")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                Catch ex As Exception
                    Throw ex 'Throw exception to outer layer
                Finally
                    objConn.Close()
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case Else
                ' For an unrecognised type the empty DataSet is returned.
                MessageBox.Show("Please check configuration.")

        End Select

        LoadProxy = objDataSet

    End Function

    ''' <summary>
    ''' Removes the four parts for one job number, CR number and user. The InNonPayment delete is
    ''' called without the transaction, and the update, refund and permit deletes are handed
    ''' objTrans. Note the key order here is job number, CR number, user, unlike LoadProxy. Any
    ''' exception rolls back the transaction, closes the connection and is rethrown, so the caller
    ''' learns of every failure.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements QuareVel.Shared.Interfaces.IInNonPaymentUpdatePermit.Delete
        ' Picks the branch. Case Else deletes nothing.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseType

            Case "MySQL"
                '----------------------------------------------------------------------------------------------------------------------
                'MySQL
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As MySqlConnection = New MySqlConnection(strconnstring)
                ' Declared as Nothing outside the Try so the catches can tell whether
                ' BeginTransaction was reached. A failed Open leaves it Nothing, and the rollback
                ' is skipped.
                Dim objTrans As MySqlTransaction = Nothing
                Dim objCmd As MySqlCommand = New MySqlCommand

                Try
                    objConn.Open()

                    ' Begun on this method's own connection. The part classes receive it as a
                    ' parameter and do not get the connection directly.
                    objTrans = objConn.BeginTransaction()

                    Dim objInNonPayment As QuareVel.Shared.Interfaces.IInNonPayment = New QuareVel.DC.InNonPaymentDC
                    ' Called first and without objTrans, before any of the transaction-bound
                    ' deletes.
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID)
                    objInNonPayment = Nothing

                    Dim objUpdate As QuareVel.Shared.Interfaces.IUpdate = New QuareVel.DC.UpdateDC
                    ' The update, refund and permit deletes run in that order under objTrans. An
                    ' exception in one skips those after it and the commit.
                    objUpdate.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As QuareVel.Shared.Interfaces.IRefund = New QuareVel.DC.RefundDC
                    objRefund.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As QuareVel.Shared.Interfaces.IPermit = New QuareVel.DC.PermitDC
                    objPermit.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Reached only after all four delete calls have returned without an exception.
                    objTrans.Commit()
                    ' Clearing the reference after the commit means that if Close then throws, the
                    ' catch sees Nothing and does not roll back a transaction that is already
                    ' committed.
                    objTrans = Nothing

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                    ' Rolls back the transaction-bound deletes made before the failure, then
                    ' closes and rethrows the MySqlException to the caller.
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw objSQLExcept 'Throw exception to outer layer
                Catch ex As Exception
                    ' Other exceptions get the same rollback and close but are not logged here
                    ' before the rethrow.
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw ex 'Throw exception to outer layer
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case "SQLEXPRESS"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLExpress
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As SqlConnection = New SqlConnection(strconnstring)
                Dim objTrans As SqlTransaction = Nothing
                Dim objCmd As SqlCommand = New SqlCommand

                Try
                    ' Open is inside the Try, so a connection failure reaches the catches with
                    ' objTrans still Nothing.
                    objConn.Open()

                    objTrans = objConn.BeginTransaction()

                    Dim objInNonPayment As QuareVel.Shared.Interfaces.IInNonPayment = New QuareVel.DC.InNonPaymentDC
                    ' The InNonPayment delete is again called without the transaction, before the
                    ' three transaction-bound deletes.
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID)
                    objInNonPayment = Nothing

                    Dim objUpdate As QuareVel.Shared.Interfaces.IUpdate = New QuareVel.DC.UpdateDC
                    ' The update, refund and permit deletes share objTrans, so the rollback in the
                    ' catch covers all three.
                    objUpdate.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As QuareVel.Shared.Interfaces.IRefund = New QuareVel.DC.RefundDC
                    objRefund.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As QuareVel.Shared.Interfaces.IPermit = New QuareVel.DC.PermitDC
                    objPermit.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Commits once all three transaction-bound deletes have succeeded.
                    objTrans.Commit()
                    ' Cleared so that a failure in Close does not trigger a rollback of a
                    ' committed transaction.
                    objTrans = Nothing

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As SqlException
                    mstrErrorMessage = ""
                    ' Shows the looked-up or generic message first, logs it, then rolls back and
                    ' rethrows, unlike the load queries that return after logging.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(strDatabaseType, objSQLExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("InNonPaymentUpdatePermit - Database SQL General Error.  Error has been logged.", "Delete InNonPaymentUpdatePermit")
                    Else
                        MessageBox.Show("InNonPaymentUpdatePermit - " + mstrErrorMessage, "Delete InNonPaymentUpdatePermit")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                    ' The rollback is skipped if the failure came before BeginTransaction or after
                    ' the commit.
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw objSQLExcept 'Throw exception to outer layer
                Catch ex As Exception
                    ' Non-database exceptions: rollback if a transaction is live, close, rethrow.
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw ex 'Throw exception to outer layer
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case "SQLite"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLite
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As System.Data.SQLite.SQLiteConnection = New System.Data.SQLite.SQLiteConnection(strconnstring)
                Dim objTrans As System.Data.SQLite.SQLiteTransaction = Nothing
                Dim objCmd As System.Data.SQLite.SQLiteCommand = New System.Data.SQLite.SQLiteCommand

                Try
                    objConn.Open()

                    ' SQLite transaction on this call's connection. It is passed to the update,
                    ' refund and permit deletes.
                    objTrans = objConn.BeginTransaction()

                    Dim objInNonPayment As QuareVel.Shared.Interfaces.IInNonPayment = New QuareVel.DC.InNonPaymentDC
                    ' Called without objTrans, as in the other branches.
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID)
                    objInNonPayment = Nothing

                    Dim objUpdate As QuareVel.Shared.Interfaces.IUpdate = New QuareVel.DC.UpdateDC
                    objUpdate.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As QuareVel.Shared.Interfaces.IRefund = New QuareVel.DC.RefundDC
                    objRefund.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As QuareVel.Shared.Interfaces.IPermit = New QuareVel.DC.PermitDC
                    objPermit.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Commits the transaction-bound deletes. The reference is cleared right after.
                    objTrans.Commit()
                    objTrans = Nothing

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As System.Data.SQLite.SQLiteException
                    ' Shows the SQLite message, logs it, rolls back and rethrows.
                    MessageBox.Show("InNonPaymentUpdatePermit - " + objSQLExcept.Message, "Delete InNonPaymentUpdatePermit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw objSQLExcept 'Throw exception to outer layer
                Catch ex As Exception
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw ex 'Throw exception to outer layer
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case Else
                ' With an unrecognised type nothing is deleted and no exception is raised. The
                ' message box is the only sign.
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Same sequence as the three-key Delete, except that strMessageType is passed only to the
    ''' InNonPayment delete. The update, refund and permit deletes still use job number, CR number
    ''' and user alone, so they remove those parts whatever the message type.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) Implements QuareVel.Shared.Interfaces.IInNonPaymentUpdatePermit.Delete
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseType

            Case "MySQL"
                '----------------------------------------------------------------------------------------------------------------------
                'MySQL
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As MySqlConnection = New MySqlConnection(strconnstring)
                Dim objTrans As MySqlTransaction = Nothing
                Dim objCmd As MySqlCommand = New MySqlCommand

                Try
                    objConn.Open()

                    objTrans = objConn.BeginTransaction()

                    Dim objInNonPayment As QuareVel.Shared.Interfaces.IInNonPayment = New QuareVel.DC.InNonPaymentDC
                    ' The only call in this method that takes the message type.
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInNonPayment = Nothing

                    Dim objUpdate As QuareVel.Shared.Interfaces.IUpdate = New QuareVel.DC.UpdateDC
                    ' No message type here: the update, refund and permit rows for the three keys
                    ' are deleted regardless of type.
                    objUpdate.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As QuareVel.Shared.Interfaces.IRefund = New QuareVel.DC.RefundDC
                    objRefund.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As QuareVel.Shared.Interfaces.IPermit = New QuareVel.DC.PermitDC
                    objPermit.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Commits the three transaction-bound deletes together.
                    objTrans.Commit()
                    objTrans = Nothing

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                    ' Rolls back the deletes bound to objTrans, then rethrows after closing.
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw objSQLExcept 'Throw exception to outer layer
                Catch ex As Exception
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw ex 'Throw exception to outer layer
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case "SQLEXPRESS"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLExpress
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As SqlConnection = New SqlConnection(strconnstring)
                Dim objTrans As SqlTransaction = Nothing
                Dim objCmd As SqlCommand = New SqlCommand

                Try
                    objConn.Open()

                    objTrans = objConn.BeginTransaction()

                    Dim objInNonPayment As QuareVel.Shared.Interfaces.IInNonPayment = New QuareVel.DC.InNonPaymentDC
                    ' Message type narrows the InNonPayment delete only.
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInNonPayment = Nothing

                    Dim objUpdate As QuareVel.Shared.Interfaces.IUpdate = New QuareVel.DC.UpdateDC
                    objUpdate.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As QuareVel.Shared.Interfaces.IRefund = New QuareVel.DC.RefundDC
                    objRefund.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As QuareVel.Shared.Interfaces.IPermit = New QuareVel.DC.PermitDC
                    objPermit.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Commit, then clear the reference so a Close failure does not roll back.
                    objTrans.Commit()
                    objTrans = Nothing

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As SqlException
                    mstrErrorMessage = ""
                    ' Same error-number lookup and message box as the other SQL Server catches,
                    ' followed by rollback and rethrow.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(strDatabaseType, objSQLExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("InNonPaymentUpdatePermit - Database SQL General Error.  Error has been logged.", "Delete InNonPaymentUpdatePermit")
                    Else
                        MessageBox.Show("InNonPaymentUpdatePermit - " + mstrErrorMessage, "Delete InNonPaymentUpdatePermit")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw objSQLExcept 'Throw exception to outer layer
                Catch ex As Exception
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw ex 'Throw exception to outer layer
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case "SQLite"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLite
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As System.Data.SQLite.SQLiteConnection = New System.Data.SQLite.SQLiteConnection(strconnstring)
                Dim objTrans As System.Data.SQLite.SQLiteTransaction = Nothing
                Dim objCmd As System.Data.SQLite.SQLiteCommand = New System.Data.SQLite.SQLiteCommand

                Try
                    objConn.Open()

                    objTrans = objConn.BeginTransaction()

                    Dim objInNonPayment As QuareVel.Shared.Interfaces.IInNonPayment = New QuareVel.DC.InNonPaymentDC
                    ' Message type narrows the InNonPayment delete only, as on the other
                    ' databases.
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInNonPayment = Nothing

                    Dim objUpdate As QuareVel.Shared.Interfaces.IUpdate = New QuareVel.DC.UpdateDC
                    objUpdate.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As QuareVel.Shared.Interfaces.IRefund = New QuareVel.DC.RefundDC
                    objRefund.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As QuareVel.Shared.Interfaces.IPermit = New QuareVel.DC.PermitDC
                    objPermit.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Commits the SQLite transaction once all four deletes have returned.
                    objTrans.Commit()
                    objTrans = Nothing

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As System.Data.SQLite.SQLiteException
                    ' Shows the SQLite message, logs it, rolls back and rethrows.
                    MessageBox.Show("InNonPaymentUpdatePermit - " + objSQLExcept.Message, "Delete InNonPaymentUpdatePermit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw objSQLExcept 'Throw exception to outer layer
                Catch ex As Exception
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw ex 'Throw exception to outer layer
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case Else
                ' Nothing is deleted for an unrecognised type.
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Builds one structInNonPaymentUpdatePermit by loading the four parts for the same three keys.
    ''' The InNonPayment part loads without the transaction, and the update, refund and permit parts
    ''' load with it, before the commit. Any exception is rethrown, so a partly filled structure
    ''' never reaches the caller. For an unrecognised type the caller gets the structure as first
    ''' created, with none of its parts loaded.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As QuareVel.Shared.Structures.structInNonPaymentUpdatePermit Implements QuareVel.Shared.Interfaces.IInNonPaymentUpdatePermit.Load
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        ' Created before the Select so Case Else still returns a structure.
        Dim sInNonPaymentUpdatePermit As New QuareVel.Shared.Structures.structInNonPaymentUpdatePermit

        Select Case strDatabaseType

            Case "MySQL"
                '----------------------------------------------------------------------------------------------------------------------
                'MySQL
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As MySqlConnection = New MySqlConnection(strconnstring)
                Dim objCmd As MySqlCommand = New MySqlCommand
                Dim objAdapter As New MySqlDataAdapter(objCmd)
                Dim objDataSet As New DataSet
                ' Nothing until BeginTransaction succeeds, so the catch can skip the rollback
                ' after an Open failure.
                Dim objTrans As MySqlTransaction = Nothing

                Try
                    objConn.Open()

                    objTrans = objConn.BeginTransaction()

                    Dim objInNonPayment As QuareVel.Shared.Interfaces.IInNonPayment = New QuareVel.DC.InNonPaymentDC
                    ' Called with the three keys and no transaction. It fills the InNonPayment
                    ' member of the result.
                    sInNonPaymentUpdatePermit.InNonPayment = objInNonPayment.Load(strJobNumber, strCRNumber, strUserID)
                    objInNonPayment = Nothing

                    Dim objUpdate As QuareVel.Shared.Interfaces.IUpdate = New QuareVel.DC.UpdateDC
                    ' The update, refund and permit loads take objTrans first, then the same three
                    ' keys, and each fills its own member.
                    sInNonPaymentUpdatePermit.Update = objUpdate.Load(objTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As QuareVel.Shared.Interfaces.IRefund = New QuareVel.DC.RefundDC
                    sInNonPaymentUpdatePermit.Refund = objRefund.Load(objTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As QuareVel.Shared.Interfaces.IPermit = New QuareVel.DC.PermitDC
                    sInNonPaymentUpdatePermit.Permit = objPermit.Load(objTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Ends the transaction that the three part loads ran under. The structure is
                    ' already complete at this point.
                    objTrans.Commit()

                    objConn.Close()

                Catch objSQLExcept As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                    objDataSet = Nothing
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objConn.Close()
                    ' Rethrown after the rollback and close, so the caller gets the exception
                    ' instead of a structure.
                    Throw objSQLExcept 'Throw exception to outer layer
                Catch ex As Exception
                    objDataSet = Nothing
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objConn.Close()
                    Throw ex 'Throw exception to outer layer
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case "SQLEXPRESS"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLExpress
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As SqlConnection = New SqlConnection(strconnstring)
                Dim objCmd As SqlCommand = New SqlCommand
                Dim objAdapter As New SqlDataAdapter(objCmd)
                Dim objDataSet As New DataSet
                Dim objTrans As SqlTransaction = Nothing

                Try
                    objConn.Open()

                    objTrans = objConn.BeginTransaction()

                    Dim objInNonPayment As QuareVel.Shared.Interfaces.IInNonPayment = New QuareVel.DC.InNonPaymentDC
                    ' The InNonPayment load takes no transaction, as in the MySQL branch.
                    sInNonPaymentUpdatePermit.InNonPayment = objInNonPayment.Load(strJobNumber, strCRNumber, strUserID)
                    objInNonPayment = Nothing

                    Dim objUpdate As QuareVel.Shared.Interfaces.IUpdate = New QuareVel.DC.UpdateDC
                    ' The update, refund and permit loads share objTrans.
                    sInNonPaymentUpdatePermit.Update = objUpdate.Load(objTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As QuareVel.Shared.Interfaces.IRefund = New QuareVel.DC.RefundDC
                    sInNonPaymentUpdatePermit.Refund = objRefund.Load(objTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As QuareVel.Shared.Interfaces.IPermit = New QuareVel.DC.PermitDC
                    sInNonPaymentUpdatePermit.Permit = objPermit.Load(objTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Commits the read transaction once all four members are filled.
                    objTrans.Commit()

                    objConn.Close()

                Catch objSQLExcept As SqlException
                    mstrErrorMessage = ""
                    ' Same number-based message lookup as the other SQL Server catches, then
                    ' rollback, close and rethrow.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(strDatabaseType, objSQLExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("InNonPaymentUpdatePermit - Database SQL General Error.  Error has been logged.", "Load InNonPaymentUpdatePermit")
                    Else
                        MessageBox.Show("InNonPaymentUpdatePermit - " + mstrErrorMessage, "Load InNonPaymentUpdatePermit")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                    objDataSet = Nothing
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objConn.Close()
                    Throw objSQLExcept 'Throw exception to outer layer
                Catch ex As Exception
                    objDataSet = Nothing
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objConn.Close()
                    Throw ex 'Throw exception to outer layer
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case "SQLite"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLite
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As System.Data.SQLite.SQLiteConnection = New System.Data.SQLite.SQLiteConnection(strconnstring)
                Dim objCmd As System.Data.SQLite.SQLiteCommand = New System.Data.SQLite.SQLiteCommand
                Dim objAdapter As New System.Data.SQLite.SQLiteDataAdapter(objCmd)
                Dim objDataSet As New DataSet
                Dim objTrans As System.Data.SQLite.SQLiteTransaction = Nothing

                Try
                    objConn.Open()

                    objTrans = objConn.BeginTransaction()

                    Dim objInNonPayment As QuareVel.Shared.Interfaces.IInNonPayment = New QuareVel.DC.InNonPaymentDC
                    ' Same order of part loads as the other branches: InNonPayment, update,
                    ' refund, permit.
                    sInNonPaymentUpdatePermit.InNonPayment = objInNonPayment.Load(strJobNumber, strCRNumber, strUserID)
                    objInNonPayment = Nothing

                    Dim objUpdate As QuareVel.Shared.Interfaces.IUpdate = New QuareVel.DC.UpdateDC
                    sInNonPaymentUpdatePermit.Update = objUpdate.Load(objTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As QuareVel.Shared.Interfaces.IRefund = New QuareVel.DC.RefundDC
                    sInNonPaymentUpdatePermit.Refund = objRefund.Load(objTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As QuareVel.Shared.Interfaces.IPermit = New QuareVel.DC.PermitDC
                    sInNonPaymentUpdatePermit.Permit = objPermit.Load(objTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Ends the SQLite transaction after the four loads.
                    objTrans.Commit()

                    objConn.Close()

                Catch objSQLExcept As System.Data.SQLite.SQLiteException
                    ' Shows the SQLite message, then logs, rolls back and rethrows.
                    MessageBox.Show("InNonPaymentUpdatePermit - " + objSQLExcept.Message, "Load InNonPaymentUpdatePermit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                    objDataSet = Nothing
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objConn.Close()
                    Throw objSQLExcept 'Throw exception to outer layer
                Catch ex As Exception
                    objDataSet = Nothing
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objConn.Close()
                    Throw ex 'Throw exception to outer layer
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case Else
                ' The structure stays as created and is returned with only the message box shown.
                MessageBox.Show("Please check configuration.")

        End Select

        ' Returns the filled structure, or the default one when Case Else ran.
        Load = sInNonPaymentUpdatePermit

    End Function

    ''' <summary>
    ''' Same as the three-key Load, except that strMessageType narrows only the InNonPayment load.
    ''' The update, refund and permit parts come from the three keys alone, so they are the same
    ''' whatever message type is passed.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As QuareVel.Shared.Structures.structInNonPaymentUpdatePermit Implements QuareVel.Shared.Interfaces.IInNonPaymentUpdatePermit.Load
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim sInNonPaymentUpdatePermit As New QuareVel.Shared.Structures.structInNonPaymentUpdatePermit

        Select Case strDatabaseType

            Case "MySQL"
                '----------------------------------------------------------------------------------------------------------------------
                'MySQL
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As MySqlConnection = New MySqlConnection(strconnstring)
                Dim objCmd As MySqlCommand = New MySqlCommand
                Dim objAdapter As New MySqlDataAdapter(objCmd)
                Dim objDataSet As New DataSet
                Dim objTrans As MySqlTransaction = Nothing

                Try
                    objConn.Open()

                    objTrans = objConn.BeginTransaction()

                    Dim objInNonPayment As QuareVel.Shared.Interfaces.IInNonPayment = New QuareVel.DC.InNonPaymentDC
                    ' The only load in this method that receives the message type.
                    sInNonPaymentUpdatePermit.InNonPayment = objInNonPayment.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInNonPayment = Nothing

                    Dim objUpdate As QuareVel.Shared.Interfaces.IUpdate = New QuareVel.DC.UpdateDC
                    ' No message type for the update, refund and permit loads.
                    sInNonPaymentUpdatePermit.Update = objUpdate.Load(objTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As QuareVel.Shared.Interfaces.IRefund = New QuareVel.DC.RefundDC
                    sInNonPaymentUpdatePermit.Refund = objRefund.Load(objTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As QuareVel.Shared.Interfaces.IPermit = New QuareVel.DC.PermitDC
                    sInNonPaymentUpdatePermit.Permit = objPermit.Load(objTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Commits once all four parts are loaded.
                    objTrans.Commit()

                    objConn.Close()

                Catch objSQLExcept As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                    objDataSet = Nothing
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objConn.Close()
                    Throw objSQLExcept 'Throw exception to outer layer
                Catch ex As Exception
                    objDataSet = Nothing
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objConn.Close()
                    Throw ex 'Throw exception to outer layer
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case "SQLEXPRESS"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLExpress
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As SqlConnection = New SqlConnection(strconnstring)
                Dim objCmd As SqlCommand = New SqlCommand
                Dim objAdapter As New SqlDataAdapter(objCmd)
                Dim objDataSet As New DataSet
                Dim objTrans As SqlTransaction = Nothing

                Try
                    objConn.Open()

                    objTrans = objConn.BeginTransaction()

                    Dim objInNonPayment As QuareVel.Shared.Interfaces.IInNonPayment = New QuareVel.DC.InNonPaymentDC
                    ' Message type goes to the InNonPayment load only, as in the MySQL branch.
                    sInNonPaymentUpdatePermit.InNonPayment = objInNonPayment.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInNonPayment = Nothing

                    Dim objUpdate As QuareVel.Shared.Interfaces.IUpdate = New QuareVel.DC.UpdateDC
                    sInNonPaymentUpdatePermit.Update = objUpdate.Load(objTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As QuareVel.Shared.Interfaces.IRefund = New QuareVel.DC.RefundDC
                    sInNonPaymentUpdatePermit.Refund = objRefund.Load(objTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As QuareVel.Shared.Interfaces.IPermit = New QuareVel.DC.PermitDC
                    sInNonPaymentUpdatePermit.Permit = objPermit.Load(objTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Ends the transaction after the fourth load.
                    objTrans.Commit()

                    objConn.Close()

                Catch objSQLExcept As SqlException
                    mstrErrorMessage = ""
                    ' Shows the looked-up or generic message, logs it, then rolls back and
                    ' rethrows.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(strDatabaseType, objSQLExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("InNonPaymentUpdatePermit - Database SQL General Error.  Error has been logged.", "Load InNonPaymentUpdatePermit")
                    Else
                        MessageBox.Show("InNonPaymentUpdatePermit - " + mstrErrorMessage, "Load InNonPaymentUpdatePermit")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                    objDataSet = Nothing
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objConn.Close()
                    Throw objSQLExcept 'Throw exception to outer layer
                Catch ex As Exception
                    objDataSet = Nothing
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objConn.Close()
                    Throw ex 'Throw exception to outer layer
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case "SQLite"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLite
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As System.Data.SQLite.SQLiteConnection = New System.Data.SQLite.SQLiteConnection(strconnstring)
                Dim objCmd As System.Data.SQLite.SQLiteCommand = New System.Data.SQLite.SQLiteCommand
                Dim objAdapter As New System.Data.SQLite.SQLiteDataAdapter(objCmd)
                Dim objDataSet As New DataSet
                Dim objTrans As System.Data.SQLite.SQLiteTransaction = Nothing

                Try
                    objConn.Open()

                    objTrans = objConn.BeginTransaction()

                    Dim objInNonPayment As QuareVel.Shared.Interfaces.IInNonPayment = New QuareVel.DC.InNonPaymentDC
                    ' Message type again only for the InNonPayment load.
                    sInNonPaymentUpdatePermit.InNonPayment = objInNonPayment.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInNonPayment = Nothing

                    Dim objUpdate As QuareVel.Shared.Interfaces.IUpdate = New QuareVel.DC.UpdateDC
                    sInNonPaymentUpdatePermit.Update = objUpdate.Load(objTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As QuareVel.Shared.Interfaces.IRefund = New QuareVel.DC.RefundDC
                    sInNonPaymentUpdatePermit.Refund = objRefund.Load(objTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As QuareVel.Shared.Interfaces.IPermit = New QuareVel.DC.PermitDC
                    sInNonPaymentUpdatePermit.Permit = objPermit.Load(objTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Ends the SQLite transaction.
                    objTrans.Commit()

                    objConn.Close()

                Catch objSQLExcept As System.Data.SQLite.SQLiteException
                    MessageBox.Show("InNonPaymentUpdatePermit - " + objSQLExcept.Message, "Load InNonPaymentUpdatePermit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                    objDataSet = Nothing
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objConn.Close()
                    Throw objSQLExcept 'Throw exception to outer layer
                Catch ex As Exception
                    objDataSet = Nothing
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objConn.Close()
                    Throw ex 'Throw exception to outer layer
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case Else
                ' The unloaded structure is returned for an unrecognised type.
                MessageBox.Show("Please check configuration.")

        End Select

        ' Returns the structure built by the branch that ran.
        Load = sInNonPaymentUpdatePermit

    End Function

    ''' <summary>
    ''' Copies the four parts into the properties, then saves the InNonPayment, update, refund and
    ''' permit parts in that order and commits. The properties are set before the Select, so they
    ''' hold the new parts even when the database work then fails, or when the type is unrecognised
    ''' and nothing is saved.
    ''' </summary>
    Public Sub Save(ByVal sInNonPaymentUpdatePermit As QuareVel.Shared.Structures.structInNonPaymentUpdatePermit) Implements QuareVel.Shared.Interfaces.IInNonPaymentUpdatePermit.Save
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        ' These four assignments are the state the save calls below read. Changing the order of
        ' the saves does not change which values are written.
        InNonPayment = sInNonPaymentUpdatePermit.InNonPayment
        PermitUpdate = sInNonPaymentUpdatePermit.Update
        Refund = sInNonPaymentUpdatePermit.Refund
        Permit = sInNonPaymentUpdatePermit.Permit

        Select Case strDatabaseType

            Case "MySQL"
                '----------------------------------------------------------------------------------------------------------------------
                'MySQL
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As MySqlConnection = New MySqlConnection(strconnstring)
                Dim objTrans As MySqlTransaction = Nothing
                Dim objCmd As MySqlCommand = New MySqlCommand

                Try
                    objConn.Open()

                    ' Begun before any save call. A failure in Open leaves objTrans Nothing, so no
                    ' rollback is attempted.
                    objTrans = objConn.BeginTransaction()

                    ' The header save is handed only its part, with no transaction (InNonPaymentDC
                    ' has no such overload). The update, refund and permit saves receive objTrans.
                    Dim objInNonPayment As QuareVel.Shared.Interfaces.IInNonPayment = New QuareVel.DC.InNonPaymentDC
                    ' Passes the InNonPayment property, just filled from the structure.
                    objInNonPayment.Save(InNonPayment)
                    objInNonPayment = Nothing

                    Dim objUpdate As QuareVel.Shared.Interfaces.IUpdate = New QuareVel.DC.UpdateDC
                    ' PermitUpdate carries the structure's Update member.
                    objUpdate.Save(objTrans, PermitUpdate)
                    objUpdate = Nothing

                    Dim objRefund As QuareVel.Shared.Interfaces.IRefund = New QuareVel.DC.RefundDC
                    ' The refund part is saved third, under the same transaction.
                    objRefund.Save(objTrans, Refund)
                    objRefund = Nothing

                    Dim objPermit As QuareVel.Shared.Interfaces.IPermit = New QuareVel.DC.PermitDC
                    ' The update, refund and permit saves are the writes in this method that are
                    ' bound to objTrans. They are therefore the writes the commit below finalises
                    ' and the rollback in the catch blocks reverts.
                    objPermit.Save(objTrans, Permit)
                    objPermit = Nothing

                    ' Commits the update, refund and permit saves made under objTrans.
                    objTrans.Commit()
                    objTrans = Nothing

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                    ' Rolls back the transaction-bound saves made before the failure, then closes
                    ' and rethrows.
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw objSQLExcept 'Throw exception to outer layer
                Catch ex As Exception
                    ' Other exceptions: the same rollback and close, with no logging here, then a
                    ' rethrow.
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw ex 'Throw exception to outer layer
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case "SQLEXPRESS"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLExpress
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As SqlConnection = New SqlConnection(strconnstring)
                Dim objTrans As SqlTransaction = Nothing
                Dim objCmd As SqlCommand = New SqlCommand

                Try
                    objConn.Open()

                    ' Transaction for the update, refund and permit saves on this call's
                    ' connection.
                    objTrans = objConn.BeginTransaction()

                    Dim objInNonPayment As QuareVel.Shared.Interfaces.IInNonPayment = New QuareVel.DC.InNonPaymentDC
                    ' The header save takes only its part; the update, refund and permit saves
                    ' are handed objTrans.
                    objInNonPayment.Save(InNonPayment)
                    objInNonPayment = Nothing

                    Dim objUpdate As QuareVel.Shared.Interfaces.IUpdate = New QuareVel.DC.UpdateDC
                    ' Update part saved under objTrans, then refund, then permit.
                    objUpdate.Save(objTrans, PermitUpdate)
                    objUpdate = Nothing

                    Dim objRefund As QuareVel.Shared.Interfaces.IRefund = New QuareVel.DC.RefundDC
                    objRefund.Save(objTrans, Refund)
                    objRefund = Nothing

                    Dim objPermit As QuareVel.Shared.Interfaces.IPermit = New QuareVel.DC.PermitDC
                    objPermit.Save(objTrans, Permit)
                    objPermit = Nothing

                    ' Commits the three transaction-bound saves together once all four calls have
                    ' returned.
                    objTrans.Commit()
                    ' Cleared so a failure in Close does not try to roll back a committed
                    ' transaction.
                    objTrans = Nothing

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As SqlException
                    mstrErrorMessage = ""
                    ' Same error-number lookup and message box as the other SQL Server catches,
                    ' then rollback, close and rethrow.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(strDatabaseType, objSQLExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("InNonPaymentUpdatePermit - Database SQL General Error.  Error has been logged.", "Save InNonPaymentUpdatePermit")
                    Else
                        MessageBox.Show("InNonPaymentUpdatePermit - " + mstrErrorMessage, "Save InNonPaymentUpdatePermit")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw objSQLExcept 'Throw exception to outer layer
                Catch ex As Exception
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw ex 'Throw exception to outer layer
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case "SQLite"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLite
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As System.Data.SQLite.SQLiteConnection = New System.Data.SQLite.SQLiteConnection(strconnstring)
                Dim objTrans As System.Data.SQLite.SQLiteTransaction = Nothing
                Dim objCmd As System.Data.SQLite.SQLiteCommand = New System.Data.SQLite.SQLiteCommand

                Try
                    objConn.Open()

                    ' SQLite transaction for the update, refund and permit saves.
                    objTrans = objConn.BeginTransaction()

                    Dim objInNonPayment As QuareVel.Shared.Interfaces.IInNonPayment = New QuareVel.DC.InNonPaymentDC
                    ' The InNonPayment part is saved first and without objTrans, as in the other
                    ' branches.
                    objInNonPayment.Save(InNonPayment)
                    objInNonPayment = Nothing

                    Dim objUpdate As QuareVel.Shared.Interfaces.IUpdate = New QuareVel.DC.UpdateDC
                    objUpdate.Save(objTrans, PermitUpdate)
                    objUpdate = Nothing

                    Dim objRefund As QuareVel.Shared.Interfaces.IRefund = New QuareVel.DC.RefundDC
                    objRefund.Save(objTrans, Refund)
                    objRefund = Nothing

                    Dim objPermit As QuareVel.Shared.Interfaces.IPermit = New QuareVel.DC.PermitDC
                    ' As in the other branches, the update, refund and permit saves are bound to
                    ' objTrans.
                    objPermit.Save(objTrans, Permit)
                    objPermit = Nothing

                    ' Commits the SQLite transaction after the permit save.
                    objTrans.Commit()
                    objTrans = Nothing

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As System.Data.SQLite.SQLiteException
                    ' Shows the SQLite message, logs it, rolls back and rethrows.
                    MessageBox.Show("InNonPaymentUpdatePermit - " + objSQLExcept.Message, "Save InNonPaymentUpdatePermit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw objSQLExcept 'Throw exception to outer layer
                Catch ex As Exception
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw ex 'Throw exception to outer layer
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case Else
                ' For an unrecognised type nothing is saved, but the four properties already hold
                ' the new parts.
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Replaces the stored parts for the given keys. It deletes all four parts by strJobNumber,
    ''' strCRNumber and strUserID, then saves the four parts from the structure, before a single
    ''' commit. The delete keys come from the arguments and the saved data from the structure; the
    ''' method does not compare them. The key arguments are ByRef but are not assigned here, so the
    ''' caller's variables come back unchanged.
    ''' </summary>
    Public Sub Update(ByVal sInNonPaymentUpdatePermit As QuareVel.Shared.Structures.structInNonPaymentUpdatePermit, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements QuareVel.Shared.Interfaces.IInNonPaymentUpdatePermit.Update
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        ' Set before any database work, so after a failure the properties still hold the
        ' structure's parts.
        InNonPayment = sInNonPaymentUpdatePermit.InNonPayment
        PermitUpdate = sInNonPaymentUpdatePermit.Update
        Refund = sInNonPaymentUpdatePermit.Refund
        Permit = sInNonPaymentUpdatePermit.Permit

        Select Case strDatabaseType

            Case "MySQL"
                '----------------------------------------------------------------------------------------------------------------------
                'MySQL
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As MySqlConnection = New MySqlConnection(strconnstring)
                Dim objTrans As MySqlTransaction = Nothing
                Dim objCmd As MySqlCommand = New MySqlCommand

                Try
                    objConn.Open()

                    objTrans = objConn.BeginTransaction()

                    Dim objInNonPayment As QuareVel.Shared.Interfaces.IInNonPayment = New QuareVel.DC.InNonPaymentDC
                    ' The delete half comes first, in the same order and with the same transaction
                    ' use as Delete.
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID)
                    objInNonPayment = Nothing

                    Dim objUpdate As QuareVel.Shared.Interfaces.IUpdate = New QuareVel.DC.UpdateDC
                    ' The update, refund and permit deletes are bound to objTrans, like the saves
                    ' that follow.
                    objUpdate.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As QuareVel.Shared.Interfaces.IRefund = New QuareVel.DC.RefundDC
                    objRefund.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As QuareVel.Shared.Interfaces.IPermit = New QuareVel.DC.PermitDC
                    objPermit.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Fresh part objects are created for the save half, because the delete-half
                    ' references were set to Nothing.
                    objInNonPayment = New QuareVel.DC.InNonPaymentDC
                    ' The InNonPayment save is called without objTrans, after its delete.
                    objInNonPayment.Save(InNonPayment)
                    objInNonPayment = Nothing

                    objUpdate = New QuareVel.DC.UpdateDC
                    objUpdate.Save(objTrans, PermitUpdate)
                    objUpdate = Nothing

                    objRefund = New QuareVel.DC.RefundDC
                    objRefund.Save(objTrans, Refund)
                    objRefund = Nothing

                    objPermit = New QuareVel.DC.PermitDC
                    ' The update, refund and permit saves are the writes in the save half that
                    ' are handed objTrans.
                    objPermit.Save(objTrans, Permit)
                    objPermit = Nothing

                    ' A single commit covers both the transaction-bound deletes and saves.
                    objTrans.Commit()
                    objTrans = Nothing

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                    ' The rollback reverts the transaction-bound deletes and saves together,
                    ' then the exception goes to the caller.
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw objSQLExcept 'Throw exception to outer layer
                Catch ex As Exception
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw ex 'Throw exception to outer layer
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case "SQLEXPRESS"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLExpress
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As SqlConnection = New SqlConnection(strconnstring)
                Dim objTrans As SqlTransaction = Nothing
                Dim objCmd As SqlCommand = New SqlCommand

                Try
                    objConn.Open()

                    objTrans = objConn.BeginTransaction()

                    Dim objInNonPayment As QuareVel.Shared.Interfaces.IInNonPayment = New QuareVel.DC.InNonPaymentDC
                    ' The InNonPayment delete is called without the transaction, before the three
                    ' transaction-bound deletes.
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID)
                    objInNonPayment = Nothing

                    Dim objUpdate As QuareVel.Shared.Interfaces.IUpdate = New QuareVel.DC.UpdateDC
                    objUpdate.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As QuareVel.Shared.Interfaces.IRefund = New QuareVel.DC.RefundDC
                    objRefund.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As QuareVel.Shared.Interfaces.IPermit = New QuareVel.DC.PermitDC
                    objPermit.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    objInNonPayment = New QuareVel.DC.InNonPaymentDC
                    ' The save half starts after the four deletes, with new part objects.
                    objInNonPayment.Save(InNonPayment)
                    objInNonPayment = Nothing

                    objUpdate = New QuareVel.DC.UpdateDC
                    ' The update, refund and permit saves share objTrans with the deletes.
                    objUpdate.Save(objTrans, PermitUpdate)
                    objUpdate = Nothing

                    objRefund = New QuareVel.DC.RefundDC
                    objRefund.Save(objTrans, Refund)
                    objRefund = Nothing

                    objPermit = New QuareVel.DC.PermitDC
                    objPermit.Save(objTrans, Permit)
                    objPermit = Nothing

                    ' One commit for the three transaction-bound deletes and the three
                    ' transaction-bound saves.
                    objTrans.Commit()
                    objTrans = Nothing

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As SqlException
                    mstrErrorMessage = ""
                    ' Same number-based message lookup as the other SQL Server catches. The
                    ' rollback then reverts the transaction-bound deletes and saves together.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(strDatabaseType, objSQLExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("InNonPaymentUpdatePermit - Database SQL General Error.  Error has been logged.", "Update InNonPaymentUpdatePermit")
                    Else
                        MessageBox.Show("InNonPaymentUpdatePermit - " + mstrErrorMessage, "Update InNonPaymentUpdatePermit")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw objSQLExcept 'Throw exception to outer layer
                Catch ex As Exception
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw ex 'Throw exception to outer layer
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case "SQLite"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLite
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As System.Data.SQLite.SQLiteConnection = New System.Data.SQLite.SQLiteConnection(strconnstring)
                Dim objTrans As System.Data.SQLite.SQLiteTransaction = Nothing
                Dim objCmd As System.Data.SQLite.SQLiteCommand = New System.Data.SQLite.SQLiteCommand

                Try
                    objConn.Open()

                    objTrans = objConn.BeginTransaction()

                    Dim objInNonPayment As QuareVel.Shared.Interfaces.IInNonPayment = New QuareVel.DC.InNonPaymentDC
                    ' The same delete-then-save order as the other branches, on SQLite.
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID)
                    objInNonPayment = Nothing

                    Dim objUpdate As QuareVel.Shared.Interfaces.IUpdate = New QuareVel.DC.UpdateDC
                    objUpdate.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As QuareVel.Shared.Interfaces.IRefund = New QuareVel.DC.RefundDC
                    objRefund.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As QuareVel.Shared.Interfaces.IPermit = New QuareVel.DC.PermitDC
                    objPermit.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    objInNonPayment = New QuareVel.DC.InNonPaymentDC
                    ' The save half begins after the four deletes have returned.
                    objInNonPayment.Save(InNonPayment)
                    objInNonPayment = Nothing

                    objUpdate = New QuareVel.DC.UpdateDC
                    objUpdate.Save(objTrans, PermitUpdate)
                    objUpdate = Nothing

                    objRefund = New QuareVel.DC.RefundDC
                    objRefund.Save(objTrans, Refund)
                    objRefund = Nothing

                    objPermit = New QuareVel.DC.PermitDC
                    objPermit.Save(objTrans, Permit)
                    objPermit = Nothing

                    ' Commits the transaction-bound deletes and saves as one unit.
                    objTrans.Commit()
                    objTrans = Nothing

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As System.Data.SQLite.SQLiteException
                    ' Shows the SQLite message, logs it, rolls back the transaction-bound deletes
                    ' and saves, and rethrows.
                    MessageBox.Show("InNonPaymentUpdatePermit - " + objSQLExcept.Message, "Update InNonPaymentUpdatePermit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw objSQLExcept 'Throw exception to outer layer
                Catch ex As Exception
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw ex 'Throw exception to outer layer
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case Else
                ' For an unrecognised type nothing is deleted or saved, but the properties already
                ' hold the structure's parts.
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' As the four-argument Update, but strMessageType narrows only the InNonPayment delete. The
    ''' other three deletes and all four saves ignore it. strMessageType is ByRef as well and is
    ''' left unchanged.
    ''' </summary>
    Public Sub Update(ByVal sInNonPaymentUpdatePermit As QuareVel.Shared.Structures.structInNonPaymentUpdatePermit, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String) Implements QuareVel.Shared.Interfaces.IInNonPaymentUpdatePermit.Update
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        InNonPayment = sInNonPaymentUpdatePermit.InNonPayment
        PermitUpdate = sInNonPaymentUpdatePermit.Update
        Refund = sInNonPaymentUpdatePermit.Refund
        Permit = sInNonPaymentUpdatePermit.Permit

        Select Case strDatabaseType

            Case "MySQL"
                '----------------------------------------------------------------------------------------------------------------------
                'MySQL
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As MySqlConnection = New MySqlConnection(strconnstring)
                Dim objTrans As MySqlTransaction = Nothing
                Dim objCmd As MySqlCommand = New MySqlCommand

                Try
                    objConn.Open()

                    objTrans = objConn.BeginTransaction()

                    Dim objInNonPayment As QuareVel.Shared.Interfaces.IInNonPayment = New QuareVel.DC.InNonPaymentDC
                    ' The only call in this method that takes the message type.
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInNonPayment = Nothing

                    Dim objUpdate As QuareVel.Shared.Interfaces.IUpdate = New QuareVel.DC.UpdateDC
                    ' The update, refund and permit deletes ignore the message type and remove
                    ' those parts for the three keys.
                    objUpdate.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As QuareVel.Shared.Interfaces.IRefund = New QuareVel.DC.RefundDC
                    objRefund.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As QuareVel.Shared.Interfaces.IPermit = New QuareVel.DC.PermitDC
                    objPermit.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    objInNonPayment = New QuareVel.DC.InNonPaymentDC
                    ' The save half uses the properties set from the structure at the top of the
                    ' method.
                    objInNonPayment.Save(InNonPayment)
                    objInNonPayment = Nothing

                    objUpdate = New QuareVel.DC.UpdateDC
                    objUpdate.Save(objTrans, PermitUpdate)
                    objUpdate = Nothing

                    objRefund = New QuareVel.DC.RefundDC
                    objRefund.Save(objTrans, Refund)
                    objRefund = Nothing

                    objPermit = New QuareVel.DC.PermitDC
                    objPermit.Save(objTrans, Permit)
                    objPermit = Nothing

                    ' One commit for both halves.
                    objTrans.Commit()
                    objTrans = Nothing

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw objSQLExcept 'Throw exception to outer layer
                Catch ex As Exception
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw ex 'Throw exception to outer layer
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case "SQLEXPRESS"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLExpress
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As SqlConnection = New SqlConnection(strconnstring)
                Dim objTrans As SqlTransaction = Nothing
                Dim objCmd As SqlCommand = New SqlCommand

                Try
                    objConn.Open()

                    objTrans = objConn.BeginTransaction()

                    Dim objInNonPayment As QuareVel.Shared.Interfaces.IInNonPayment = New QuareVel.DC.InNonPaymentDC
                    ' Message type narrows the InNonPayment delete only.
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInNonPayment = Nothing

                    Dim objUpdate As QuareVel.Shared.Interfaces.IUpdate = New QuareVel.DC.UpdateDC
                    objUpdate.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As QuareVel.Shared.Interfaces.IRefund = New QuareVel.DC.RefundDC
                    objRefund.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As QuareVel.Shared.Interfaces.IPermit = New QuareVel.DC.PermitDC
                    objPermit.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    objInNonPayment = New QuareVel.DC.InNonPaymentDC
                    ' The InNonPayment save without a transaction, then the three saves under
                    ' objTrans.
                    objInNonPayment.Save(InNonPayment)
                    objInNonPayment = Nothing

                    objUpdate = New QuareVel.DC.UpdateDC
                    objUpdate.Save(objTrans, PermitUpdate)
                    objUpdate = Nothing

                    objRefund = New QuareVel.DC.RefundDC
                    objRefund.Save(objTrans, Refund)
                    objRefund = Nothing

                    objPermit = New QuareVel.DC.PermitDC
                    objPermit.Save(objTrans, Permit)
                    objPermit = Nothing

                    ' Commits the transaction-bound deletes and saves together.
                    objTrans.Commit()
                    objTrans = Nothing

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As SqlException
                    mstrErrorMessage = ""
                    ' Same error-number lookup as the other SQL Server catches, then rollback,
                    ' close and rethrow.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(strDatabaseType, objSQLExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("InNonPaymentUpdatePermit - Database SQL General Error.  Error has been logged.", "Update InNonPaymentUpdatePermit")
                    Else
                        MessageBox.Show("InNonPaymentUpdatePermit - " + mstrErrorMessage, "Update InNonPaymentUpdatePermit")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw objSQLExcept 'Throw exception to outer layer
                Catch ex As Exception
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw ex 'Throw exception to outer layer
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case "SQLite"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLite
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As System.Data.SQLite.SQLiteConnection = New System.Data.SQLite.SQLiteConnection(strconnstring)
                Dim objTrans As System.Data.SQLite.SQLiteTransaction = Nothing
                Dim objCmd As System.Data.SQLite.SQLiteCommand = New System.Data.SQLite.SQLiteCommand

                Try
                    objConn.Open()

                    objTrans = objConn.BeginTransaction()

                    Dim objInNonPayment As QuareVel.Shared.Interfaces.IInNonPayment = New QuareVel.DC.InNonPaymentDC
                    ' Message type again only for the InNonPayment delete.
                    objInNonPayment.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objInNonPayment = Nothing

                    Dim objUpdate As QuareVel.Shared.Interfaces.IUpdate = New QuareVel.DC.UpdateDC
                    objUpdate.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objUpdate = Nothing

                    Dim objRefund As QuareVel.Shared.Interfaces.IRefund = New QuareVel.DC.RefundDC
                    objRefund.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    Dim objPermit As QuareVel.Shared.Interfaces.IPermit = New QuareVel.DC.PermitDC
                    objPermit.Delete(objTrans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    objInNonPayment = New QuareVel.DC.InNonPaymentDC
                    objInNonPayment.Save(InNonPayment)
                    objInNonPayment = Nothing

                    objUpdate = New QuareVel.DC.UpdateDC
                    objUpdate.Save(objTrans, PermitUpdate)
                    objUpdate = Nothing

                    objRefund = New QuareVel.DC.RefundDC
                    objRefund.Save(objTrans, Refund)
                    objRefund = Nothing

                    objPermit = New QuareVel.DC.PermitDC
                    objPermit.Save(objTrans, Permit)
                    objPermit = Nothing

                    ' Commits the SQLite transaction after the last save.
                    objTrans.Commit()
                    objTrans = Nothing

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As System.Data.SQLite.SQLiteException
                    ' Shows the SQLite message, logs it, rolls back and rethrows.
                    MessageBox.Show("InNonPaymentUpdatePermit - " + objSQLExcept.Message, "Update InNonPaymentUpdatePermit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw objSQLExcept 'Throw exception to outer layer
                Catch ex As Exception
                    If objTrans IsNot Nothing Then objTrans.Rollback()
                    objTrans = Nothing
                    objConn.Close()
                    Throw ex 'Throw exception to outer layer
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case Else
                ' Nothing is deleted or saved for an unrecognised type.
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Returns TTEC_TED_TRADENET_MESSAGE rows matching CR number, user and message type exactly.
    ''' Unlike the search overloads of LoadProxy, every argument is applied as given, so a blank
    ''' argument matches only blank column values. Error handling is as in LoadProxy: provider
    ''' exceptions are logged, and the DataSet is returned as far as it was filled.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet Implements QuareVel.Shared.Interfaces.IInNonPaymentUpdatePermit.LoadRecords
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim objDataSet As New DataSet

        Select Case strDatabaseType

            Case "MySQL"
                '----------------------------------------------------------------------------------------------------------------------
                'MySQL
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As MySqlConnection = New MySqlConnection(strconnstring)
                Dim objCmd As MySqlCommand = New MySqlCommand
                Dim objAdapter As New MySqlDataAdapter(objCmd)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' Selects all message columns, not only the key columns that the LoadProxy
                        ' searches return.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With

                    ' Fills one table. It is empty when no message matches.
                    objAdapter.Fill(objDataSet)

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    ' Logged and not rethrown. The caller gets the DataSet.
                    Call ErrorDatabase.LogException(objSQLExcept)
                Catch ex As Exception
                    Throw ex 'Throw exception to outer layer
                Finally
                    objConn.Close()
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case "SQLEXPRESS"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLExpress
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As SqlConnection = New SqlConnection(strconnstring)
                Dim objCmd As SqlCommand = New SqlCommand
                Dim objAdapter As New SqlDataAdapter(objCmd)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' The space before the closing parenthesis has no effect on the query.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With

                    ' One table of full message rows.
                    objAdapter.Fill(objDataSet)

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As SqlException
                    mstrErrorMessage = ""
                    ' Same error-number lookup and message box as the other SQL Server catches.
                    ' Nothing is rethrown.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(strDatabaseType, objSQLExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("InNonPaymentUpdatePermit - Database SQL General Error.  Error has been logged.", "Load Records InNonPaymentUpdatePermit")
                    Else
                        MessageBox.Show("InNonPaymentUpdatePermit - " + mstrErrorMessage, "Load Records InNonPaymentUpdatePermit")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                Catch ex As Exception
                    Throw ex 'Throw exception to outer layer
                Finally
                    objConn.Close()
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case "SQLite"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLite
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As System.Data.SQLite.SQLiteConnection = New System.Data.SQLite.SQLiteConnection(strconnstring)
                Dim objCmd As System.Data.SQLite.SQLiteCommand = New System.Data.SQLite.SQLiteCommand
                Dim objAdapter As New System.Data.SQLite.SQLiteDataAdapter(objCmd)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' Same query as on SQL Server, without the hint.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With

                    objAdapter.Fill(objDataSet)

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As System.Data.SQLite.SQLiteException
                    ' Shows the SQLite message and logs it. The method then returns the DataSet.
                    MessageBox.Show("InNonPaymentUpdatePermit - " + objSQLExcept.Message, "Load Records InNonPaymentUpdatePermit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                Catch ex As Exception
                    Throw ex 'Throw exception to outer layer
                Finally
                    objConn.Close()
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case Else
                ' The empty DataSet is returned for an unrecognised type.
                MessageBox.Show("Please check configuration.")

        End Select

        ' Returns the DataSet from whichever branch ran.
        LoadRecords = objDataSet

    End Function

    ''' <summary>
    ''' As the three-argument LoadRecords, with Message_Status as a fourth exact-match column. Its
    ''' rows are therefore a subset of that overload's rows for the same first three arguments.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet Implements QuareVel.Shared.Interfaces.IInNonPaymentUpdatePermit.LoadRecords
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim objDataSet As New DataSet

        Select Case strDatabaseType

            Case "MySQL"
                '----------------------------------------------------------------------------------------------------------------------
                'MySQL
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As MySqlConnection = New MySqlConnection(strconnstring)
                Dim objCmd As MySqlCommand = New MySqlCommand
                Dim objAdapter As New MySqlDataAdapter(objCmd)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' Four ANDed exact matches. The missing space after "=" before
                        ' ?Message_Status does not change the query.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type AND Message_Status =?Message_Status)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Message_Status", strMessageStatus)
                    End With

                    ' Fills one table of matching message rows.
                    objAdapter.Fill(objDataSet)

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    ' Logged without rethrow. The DataSet is returned.
                    Call ErrorDatabase.LogException(objSQLExcept)
                Catch ex As Exception
                    Throw ex 'Throw exception to outer layer
                Finally
                    objConn.Close()
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case "SQLEXPRESS"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLExpress
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As SqlConnection = New SqlConnection(strconnstring)
                Dim objCmd As SqlCommand = New SqlCommand
                Dim objAdapter As New SqlDataAdapter(objCmd)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' NOLOCK read with four exact-match conditions.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        ' All four values are strings, sent as Unicode text by AddWithValue.
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With

                    objAdapter.Fill(objDataSet)

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As SqlException
                    mstrErrorMessage = ""
                    ' Same error-number lookup as the other SQL Server catches. Nothing is
                    ' rethrown.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(strDatabaseType, objSQLExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("InNonPaymentUpdatePermit - Database SQL General Error.  Error has been logged.", "Load Records InNonPaymentUpdatePermit")
                    Else
                        MessageBox.Show("InNonPaymentUpdatePermit - " + mstrErrorMessage, "Load Records InNonPaymentUpdatePermit")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                Catch ex As Exception
                    Throw ex 'Throw exception to outer layer
                Finally
                    objConn.Close()
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case "SQLite"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLite
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As System.Data.SQLite.SQLiteConnection = New System.Data.SQLite.SQLiteConnection(strconnstring)
                Dim objCmd As System.Data.SQLite.SQLiteCommand = New System.Data.SQLite.SQLiteCommand
                Dim objAdapter As New System.Data.SQLite.SQLiteDataAdapter(objCmd)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' Same four conditions as on SQL Server, without the hint.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With

                    objAdapter.Fill(objDataSet)

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As System.Data.SQLite.SQLiteException
                    ' Shows the SQLite message and logs it. The DataSet is still returned.
                    MessageBox.Show("InNonPaymentUpdatePermit - " + objSQLExcept.Message, "Load Records InNonPaymentUpdatePermit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                Catch ex As Exception
                    Throw ex 'Throw exception to outer layer
                Finally
                    objConn.Close()
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case Else
                ' No query runs for an unrecognised type.
                MessageBox.Show("Please check configuration.")

        End Select

        LoadRecords = objDataSet

    End Function

    ''' <summary>
    ''' Returns full message rows (a.*) for the CR number, user and message type whose joined permit
    ''' row has a Permit_Approval_Date within the whole-day range. The range is always applied;
    ''' there is no MinDate shortcut as in LoadProxy. Without DISTINCT, a message with several
    ''' permit rows in range appears once per such row; for example, 2 permit rows in range give 2
    ''' copies of the message row.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet Implements QuareVel.Shared.Interfaces.IInNonPaymentUpdatePermit.LoadRecords
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim objDataSet As New DataSet

        Select Case strDatabaseType

            Case "MySQL"
                '----------------------------------------------------------------------------------------------------------------------
                'MySQL
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As MySqlConnection = New MySqlConnection(strconnstring)
                Dim objCmd As MySqlCommand = New MySqlCommand
                Dim objAdapter As New MySqlDataAdapter(objCmd)

                ' Normalised before the Try. These are ByVal copies, so the caller's dates are
                ' untouched. For example, a From at 08:00 becomes 00:00:00 and a To at 17:45
                ' becomes 23:59:59 of the same days. If From falls on a later day than To, the
                ' query returns no rows.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' Inner join: a message without a matching permit row is excluded.
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT b on "
                        .CommandText &= "(a.CR_Number = b.CR_number "
                        .CommandText &= "and a.Job_Number = b.Job_Number "
                        .CommandText &= "and a.User_ID = b.User_ID) "
                        ' The three exact-match conditions and the date range are all mandatory
                        ' here.
                        .CommandText &= "where (a.CR_Number = ?CR_Number and a.User_ID = ?User_ID and a.Message_Type = ?Message_Type "
                        .CommandText &= "and b.Permit_Approval_Date >= ?DateFrom "
                        .CommandText &= "and b.Permit_Approval_Date <= ?DateTo)"
                        ' The parameters are named, so adding User_ID before CR_Number does not
                        ' change which value binds to which placeholder.
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?Message_Type", strMessageType)
                        ' The bounds are passed as Date values, not formatted text.
                        .Parameters.Add("?DateFrom", dteDateFrom)
                        .Parameters.Add("?DateTo", dteDateTo)
                    End With

                    ' Fills one table of message rows, with possible repeats as described for this
                    ' method.
                    objAdapter.Fill(objDataSet)

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    ' Logged without rethrow. The caller gets the DataSet.
                    Call ErrorDatabase.LogException(objSQLExcept)
                Catch ex As Exception
                    Throw ex 'Throw exception to outer layer
                Finally
                    objConn.Close()
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case "SQLEXPRESS"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLExpress
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As SqlConnection = New SqlConnection(strconnstring)
                Dim objCmd As SqlCommand = New SqlCommand
                Dim objAdapter As New SqlDataAdapter(objCmd)

                ' Same whole-day normalisation as the MySQL branch, done before the connection
                ' opens.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' Both tables are read with NOLOCK, so uncommitted rows of either can
                        ' appear.
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_PERMIT b WITH(NOLOCK) on "
                        .CommandText &= "(a.CR_Number = b.CR_number "
                        .CommandText &= "and a.Job_Number = b.Job_Number "
                        .CommandText &= "and a.User_ID = b.User_ID) "
                        .CommandText &= "where ("
                        .CommandText &= "a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type "
                        .CommandText &= "and b.Permit_Approval_Date >= @DateFrom "
                        .CommandText &= "and b.Permit_Approval_Date <= @DateTo)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        ' AddWithValue infers date-time parameters from the Date values.
                        .Parameters.AddWithValue("@DateFrom", dteDateFrom)
                        .Parameters.AddWithValue("@DateTo", dteDateTo)
                    End With

                    objAdapter.Fill(objDataSet)

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As SqlException
                    mstrErrorMessage = ""
                    ' Same error-number lookup and message box as the other SQL Server catches.
                    ' Nothing is rethrown.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(strDatabaseType, objSQLExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("InNonPaymentUpdatePermit - Database SQL General Error.  Error has been logged.", "Load Records InNonPaymentUpdatePermit")
                    Else
                        MessageBox.Show("InNonPaymentUpdatePermit - " + mstrErrorMessage, "Load Records InNonPaymentUpdatePermit")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                Catch ex As Exception
                    Throw ex 'Throw exception to outer layer
                Finally
                    objConn.Close()
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case "SQLite"
                '----------------------------------------------------------------------------------------------------------------------
                'SQLite
                '----------------------------------------------------------------------------------------------------------------------
                Dim strconnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As System.Data.SQLite.SQLiteConnection = New System.Data.SQLite.SQLiteConnection(strconnstring)
                Dim objCmd As System.Data.SQLite.SQLiteCommand = New System.Data.SQLite.SQLiteCommand
                Dim objAdapter As New System.Data.SQLite.SQLiteDataAdapter(objCmd)

                ' Same whole-day normalisation, before the SQLite connection opens.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT b on "
                        .CommandText &= "(a.CR_Number = b.CR_number "
                        .CommandText &= "and a.Job_Number = b.Job_Number "
                        .CommandText &= "and a.User_ID = b.User_ID) "
                        .CommandText &= "where ("
                        .CommandText &= "a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type "
                        ' @Date_From and @Date_To differ from the SQL Server names. Within each
                        ' branch the parameter names must match that branch's own SQL text.
                        .CommandText &= "and b.Permit_Approval_Date >= @Date_From "
                        .CommandText &= "and b.Permit_Approval_Date <= @Date_To)"

                        .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                        .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@User_ID", strUserID))
                        .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Message_Type", strMessageType))
                        ' The SQLiteParameter names here must match @Date_From and @Date_To in the
                        ' text.
                        .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Date_From", dteDateFrom))
                        .Parameters.Add(New System.Data.SQLite.SQLiteParameter("@Date_To", dteDateTo))
                    End With

                    ' Fills one table, with one row per message and in-range permit pair.
                    objAdapter.Fill(objDataSet)

                    objCmd = Nothing

                    objConn.Close()

                Catch objSQLExcept As System.Data.SQLite.SQLiteException
                    ' Shows the SQLite message and logs it. The DataSet is still returned.
                    MessageBox.Show("InNonPaymentUpdatePermit - " + objSQLExcept.Message, "Load Records InNonPaymentUpdatePermit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If
                    Call ErrorDatabase.LogException(objSQLExcept)
                Catch ex As Exception
                    Throw ex 'Throw exception to outer layer
                Finally
                    objConn.Close()
                End Try
                '----------------------------------------------------------------------------------------------------------------------

            Case Else
                ' The empty DataSet is returned for an unrecognised type.
                MessageBox.Show("Please check configuration.")

        End Select

        ' Returns the DataSet from the branch that ran.
        LoadRecords = objDataSet

    End Function

End Class
