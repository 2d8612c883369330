Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures

Imports CalnoRix.Utilities
Imports CalnoRix.Utilities.CalnoRixConfiguration
Imports CalnoRix.Utilities.CalnoRixRegReader
Imports CalnoRix.Utilities.CalnoRixEncryption
Imports CalnoRix.Utilities.CalnoRixDate

Imports TradEConnectDC.ErrorDatabase

Imports Business.Rules.Base.Validate
Imports Business.Rules.Base.Errors

Imports System.Data
Imports System.Windows.Forms

''' <summary>
''' Facade that treats a transhipment movement and its permit as one unit for load, save, update and
''' delete, and also serves trade-message lookups. Every public method reads the database type from
''' configuration on each call and runs the MySQL, SQL Server Express ("SQLEXPRESS") or SQLite
''' branch. Any other value shows a configuration message and does nothing else. The class inherits
''' MarshalByRefObject so it can be called by reference across application domains.
''' </summary>
Public Class TranshipmentMovementPermitDC

    Inherits System.MarshalByRefObject
    Implements ITranshipmentMovementPermit

#Region " Private Declarations  "

    ''' <summary>
    ''' Holds the last SQL Server error text looked up by error number. It is cleared at each
    ''' failure and used only to pick the text of the dialog.
    ''' </summary>
    Private mstrErrorMessage As String = ""

    Private mobjBusErr As BusinessErrors
    Private mobjVal As Validation

    ''' <summary>
    ''' Set by Save and Update from the combined structure before any database work. These fields
    ''' keep the last values passed in even when that save fails.
    ''' </summary>
    Private msTranshipmentMovement As structTranshipmentMovement
    Private msPermit As structPermit

#End Region

#Region " Constructor  "
    Public Sub New()

    End Sub
#End Region

#Region " Public Properties   "

    ''' <summary>
    ''' This is the movement part most recently given to Save or Update, or set directly.
    ''' </summary>
    Public Property TranshipmentMovement() As structTranshipmentMovement
        Get
            Return msTranshipmentMovement
        End Get
        Set(ByVal Value As structTranshipmentMovement)
            msTranshipmentMovement = Value
        End Set
    End Property

    ''' <summary>
    ''' This is the permit part most recently given to Save or Update, or set directly.
    ''' </summary>
    Public Property Permit() As structPermit
        Get
            Return msPermit
        End Get
        Set(ByVal Value As structPermit)
            msPermit = Value
        End Set
    End Property

    ''' <summary>
    ''' Delegates to Validation.GetBusinessRules with this instance as the subject.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements IBaseInterface.GetBusinessRules
        Return Validation.GetBusinessRules(Me)
    End Function


#End Region

#Region " Public Methods    "

    ''' <summary>
    ''' Loads header rows for one CR number and user. The DataSet is created before branching, so
    ''' callers never get Nothing. It comes back empty for an unknown database type, and empty or
    ''' partial when a SQL Server or SQLite error is caught and reported.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IBaseInterface.LoadProxy

        Dim strDatabaseType As String

        strDatabaseType = CalnoRixRegReader.getDatabaseType
        ' The DataSet exists before any branch runs and is returned as-is when nothing fills it.
        LoadProxy = New DataSet

        If strDatabaseType = "MySQL" Then

            Dim dbConnectString As String
            Dim dbConnection As MySql.Data.MySqlClient.MySqlConnection
            Dim dbCommand As MySql.Data.MySqlClient.MySqlCommand
            Dim dbAdapter As MySql.Data.MySqlClient.MySqlDataAdapter

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnection = New MySql.Data.MySqlClient.MySqlConnection(dbConnectString)
            dbCommand = New MySql.Data.MySqlClient.MySqlCommand
            dbAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(dbCommand)

            Try

                dbConnection.Open()

                With dbCommand
                    .Connection = dbConnection
                    ' Each command may run for 120 seconds, above the 30-second ADO.NET default.
                    .CommandTimeout = 120
                    ' Connector/NET parameters are marked with ? in this branch; the SQL Server
                    ' and SQLite branches use @.
                    .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With

                ' Fill adds a table named Table by default, holding every header column.
                dbAdapter.Fill(LoadProxy)
                dbCommand = Nothing
                dbConnection.Close()

            Catch oExcept As MySql.Data.MySqlClient.MySqlException

                ' Only users in the built-in Administrators role get the extra event-log entry.
                ' The error-database log on the next step runs for everyone.
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)

            Catch oExcept As Exception

                Throw oExcept

            End Try

        ElseIf strDatabaseType = "SQLEXPRESS" Then

            Dim dbConnectString As String
            Dim dbConnectionSql As SqlClient.SqlConnection
            Dim dbCommandSql As SqlClient.SqlCommand
            Dim dbAdapterSql As SqlClient.SqlDataAdapter

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnectionSql = New SqlClient.SqlConnection(dbConnectString)
            dbCommandSql = New SqlClient.SqlCommand
            dbAdapterSql = New SqlClient.SqlDataAdapter(dbCommandSql)

            Try

                dbConnectionSql.Open()

                With dbCommandSql
                    .Connection = dbConnectionSql
                    .CommandTimeout = 120
                    ' WITH(NOLOCK) reads without waiting on locks held by writers. The result can
                    ' therefore include rows from transactions that have not committed yet.
                    .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With

                dbAdapterSql.Fill(LoadProxy)
                dbCommandSql = Nothing
                dbConnectionSql.Close()

            Catch oExcept As SqlClient.SqlException

                mstrErrorMessage = ""
                ' SQL Server errors are translated by error number through
                ' CalnoRixError.GetXMLMessage. When that gives nothing but blanks, a generic text
                ' is shown. The exception is not rethrown, so the caller sees only the dialog and
                ' whatever rows were filled.
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", oExcept.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Transhipment Movement Permit - Database SQL General Error.  Error has been logged.", "Load Transhipment Movement Permit")
                Else
                    MessageBox.Show("Transhipment Movement Permit - " & mstrErrorMessage, "Load Transhipment Movement Permit")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)

            Catch oExcept As Exception

                Throw oExcept

            End Try

        ElseIf strDatabaseType = "SQLite" Then

            Dim dbConnectString As String
            Dim dbConnection As SQLite.SQLiteConnection
            Dim dbCommand As SQLite.SQLiteCommand
            Dim dbAdapter As SQLite.SQLiteDataAdapter

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnection = New SQLite.SQLiteConnection(dbConnectString)
            dbCommand = New SQLite.SQLiteCommand
            dbAdapter = New SQLite.SQLiteDataAdapter(dbCommand)

            Try

                dbConnection.Open()

                With dbCommand
                    .Connection = dbConnection
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With

                dbAdapter.Fill(LoadProxy)
                dbCommand = Nothing
                dbConnection.Close()

            Catch oExcept As SQLite.SQLiteException

                ' SQLite errors show the provider's own message text; this branch has no
                ' number-to-text mapping.
                MessageBox.Show("Transhipment Movement Permit - " & oExcept.Message, "Load Transhipment Movement Permit")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)

            Catch oExcept As Exception

                Throw oExcept

            End Try

        Else
            ' For an unknown database type the user is told to check configuration, and the empty
            ' DataSet is returned.
            MessageBox.Show("Please check configuration.")
        End If

    End Function

    ''' <summary>
    ''' Same as the two-key overload, plus an exact match on message type.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, _
                                      ByVal strMessageType As String) As DataSet Implements ITranshipmentMovementPermit.LoadProxy

        Dim strDatabaseType As String

        strDatabaseType = CalnoRixRegReader.getDatabaseType
        LoadProxy = New DataSet

        If strDatabaseType = "MySQL" Then

            Dim dbConnectString As String
            Dim dbConnection As MySql.Data.MySqlClient.MySqlConnection
            Dim dbCommand As MySql.Data.MySqlClient.MySqlCommand
            Dim dbAdapter As MySql.Data.MySqlClient.MySqlDataAdapter

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnection = New MySql.Data.MySqlClient.MySqlConnection(dbConnectString)
            dbCommand = New MySql.Data.MySqlClient.MySqlCommand
            dbAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(dbCommand)

            Try

                dbConnection.Open()

                With dbCommand
                    .Connection = dbConnection
                    .CommandTimeout = 120
                    ' All three keys must match exactly; a blank message type matches only blank
                    ' values.
                    .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    .Parameters.Add("?Message_Type", strMessageType)
                End With

                dbAdapter.Fill(LoadProxy)
                dbCommand = Nothing
                dbConnection.Close()

            Catch oExcept As MySql.Data.MySqlClient.MySqlException

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)

            Catch oExcept As Exception

                Throw oExcept

            End Try

        ElseIf strDatabaseType = "SQLEXPRESS" Then

            Dim dbConnectString As String
            Dim dbConnectionSql As SqlClient.SqlConnection
            Dim dbCommandSql As SqlClient.SqlCommand
            Dim dbAdapterSql As SqlClient.SqlDataAdapter

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnectionSql = New SqlClient.SqlConnection(dbConnectString)
            dbCommandSql = New SqlClient.SqlCommand
            dbAdapterSql = New SqlClient.SqlDataAdapter(dbCommandSql)

            Try

                dbConnectionSql.Open()

                With dbCommandSql
                    .Connection = dbConnectionSql
                    .CommandTimeout = 120
                    ' NOLOCK again reads without waiting on writers, so uncommitted header rows
                    ' may appear.
                    .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Message_Type", strMessageType)
                End With

                dbAdapterSql.Fill(LoadProxy)
                dbCommandSql = Nothing
                dbConnectionSql.Close()

            Catch oExcept As SqlClient.SqlException

                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", oExcept.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Transhipment Movement Permit - Database SQL General Error.  Error has been logged.", "Load Transhipment Movement Permit")
                Else
                    MessageBox.Show("Transhipment Movement Permit - " & mstrErrorMessage, "Load Transhipment Movement Permit")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)

            Catch oExcept As Exception

                Throw oExcept

            End Try

        ElseIf strDatabaseType = "SQLite" Then

            Dim dbConnectString As String
            Dim dbConnection As SQLite.SQLiteConnection
            Dim dbCommand As SQLite.SQLiteCommand
            Dim dbAdapter As SQLite.SQLiteDataAdapter

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnection = New SQLite.SQLiteConnection(dbConnectString)
            dbCommand = New SQLite.SQLiteCommand
            dbAdapter = New SQLite.SQLiteDataAdapter(dbCommand)

            Try

                dbConnection.Open()

                With dbCommand
                    .Connection = dbConnection
                    .CommandTimeout = 120
                    ' SQLite has no table hints, so this branch runs the same filter without
                    ' NOLOCK.
                    .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Message_Type", strMessageType)
                End With

                dbAdapter.Fill(LoadProxy)
                dbCommand = Nothing
                dbConnection.Close()

            Catch oExcept As SQLite.SQLiteException

                MessageBox.Show("Transhipment Movement Permit - " & oExcept.Message, "Load Transhipment Movement Permit")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)

            Catch oExcept As Exception

                Throw oExcept

            End Try

        Else
            MessageBox.Show("Please check configuration.")
        End If

    End Function

    ''' <summary>
    ''' Searches trade-message keys for one CR number with optional filters on user, message type,
    ''' approval code prefix, importer name and approval date range. The dates arrive To first and
    ''' then From, the reverse of the order in the longer search overload.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, _
                                      ByVal strMessageType As String, _
                                      ByVal strPermitApprovalCode As String, _
                                      ByVal strImporterName As String, _
                                      ByVal dtePermitApprovalDateTo As Date, _
                                      ByVal dtePermitApprovalDateFrom As Date) As DataSet Implements ITranshipmentMovementPermit.LoadProxy

        Dim strDatabaseType As String

        strDatabaseType = CalnoRixRegReader.getDatabaseType
        LoadProxy = New DataSet

        If strDatabaseType = "MySQL" Then

        ElseIf strDatabaseType = "SQLEXPRESS" Then

            Dim dbConnectString As String
            Dim dbConnectionSql As SqlClient.SqlConnection
            Dim dbCommandSql As SqlClient.SqlCommand
            Dim dbAdapterSql As SqlClient.SqlDataAdapter

            Dim strPermitApprovalDateTo As String
            Dim strPermitApprovalDateFrom As String
            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnectionSql = New SqlClient.SqlConnection(dbConnectString)
            dbCommandSql = New SqlClient.SqlCommand
            dbAdapterSql = New SqlClient.SqlDataAdapter(dbCommandSql)

            strPermitApprovalDateTo = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
            strPermitApprovalDateFrom = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)
            Try

                dbConnectionSql.Open()

                With dbCommandSql
                    .Connection = dbConnectionSql
                    .CommandTimeout = 120
                    ' DISTINCT is needed because the joined tables can hold several rows for one
                    ' message, for example several approval conditions or several parties. Without
                    ' it, each message would appear once per matching combination. Only the four
                    ' key columns come back, so the result identifies messages but carries none of
                    ' their other columns.
                    .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type"
                    ' These are inner joins. A message with no approval-condition, party or permit
                    ' row sharing its job number, CR number and user is never returned, even when
                    ' no criterion touches that table.
                    .CommandText &= " FROM TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b WITH(NOLOCK)"
                    .CommandText &= " ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID)"
                    .CommandText &= " JOIN TTEC_TED_PARTY c WITH(NOLOCK) ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID)"
                    .CommandText &= " JOIN TTEC_TED_PERMIT d WITH(NOLOCK) ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID)"
                    .CommandText &= " WHERE ("
                    ' The CR number is always part of the filter, even when it is blank. Every
                    ' other criterion is appended only when it has a value.
                    .CommandText &= "a.CR_Number = @CR_Number"
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)

                    ' Blank or whitespace-only criteria are skipped. VB Trim turns Nothing into an
                    ' empty string, so Nothing is skipped too. Each clause that is added is joined
                    ' with AND and narrows the result.
                    If Len(Trim(strUserID)) > 0 Then
                        .CommandText &= " AND a.User_ID = @User_ID"
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End If

                    If Len(Trim(strMessageType)) > 0 Then
                        .CommandText &= " AND a.Message_Type = @Message_Type"
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End If

                    If Len(Trim(strPermitApprovalCode)) > 0 Then
                        .CommandText &= " AND b.Condition_Code_Description_1 LIKE @Permit_Approval_Code"
                        ' This is a prefix match: a code of "AB" is sent as "AB%" and matches any
                        ' first condition description that begins with AB. A percent sign or
                        ' underscore inside the user's value also acts as a wildcard.
                        .Parameters.AddWithValue("@Permit_Approval_Code", strPermitApprovalCode & "%")
                    End If

                    If Len(Trim(strImporterName)) > 0 Then
                        ' The importer name must match exactly, unlike the approval code. It is
                        ' checked only against party rows whose Type is IM.
                        .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = 'IM'"
                        .Parameters.AddWithValue("@Party_Name_1", strImporterName)
                    End If

                    ' The date range applies only when both ends differ from
                    ' CalnoRixConstant.MinDate(). Leaving either end at that value drops the date
                    ' filter entirely; it does not make the range open-ended on one side.
                    If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate() And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate() Then

                        ' Both ends are widened to whole days, so a From and a To on the same day
                        ' cover that entire day. A From at 14:30 becomes 00:00:00 of its day, and
                        ' a To at 09:15 becomes 23:59:59 of its day. A row stamped after 23:59:59
                        ' on the last day, such as 23:59:59.5, falls outside the range.
                        dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                        dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                        .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                        .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                        .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)

                    End If

                    ' This closes the parenthesis opened after WHERE. Every optional clause must
                    ' be appended before this line.
                    .CommandText &= ")"
                End With

                ' Provider errors caught below are shown and logged but not rethrown. A failed
                ' search therefore returns the empty DataSet created at the start of the method,
                ' not an exception.
                dbAdapterSql.Fill(LoadProxy)
                dbCommandSql = Nothing
                dbConnectionSql.Close()

            Catch oExcept As SqlClient.SqlException

                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", oExcept.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Transhipment Movement - Database SQL General Error.  Error has been logged.", "Load Transhipment Movement")
                Else
                    MessageBox.Show("Transhipment Movement - " & mstrErrorMessage, "Load Transhipment Movement")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)

            Catch oExcept As Exception

                Throw oExcept

            Finally
                strPermitApprovalDateFrom = Nothing
                strPermitApprovalDateTo = Nothing

            End Try

        ElseIf strDatabaseType = "SQLite" Then

            Dim dbConnectString As String
            Dim dbConnection As SQLite.SQLiteConnection
            Dim dbCommand As SQLite.SQLiteCommand
            Dim dbAdapter As SQLite.SQLiteDataAdapter

            Dim strPermitApprovalDateTo As String
            Dim strPermitApprovalDateFrom As String
            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnection = New SQLite.SQLiteConnection(dbConnectString)
            dbCommand = New SQLite.SQLiteCommand
            dbAdapter = New SQLite.SQLiteDataAdapter(dbCommand)

            strPermitApprovalDateTo = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
            strPermitApprovalDateFrom = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)
            Try

                dbConnection.Open()

                ' Same search as the SQL Server branch. SQLite has no table hints, so the joins
                ' run without NOLOCK.
                With dbCommand
                    .Connection = dbConnection
                    .CommandTimeout = 120
                    .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type"
                    .CommandText &= " FROM TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b"
                    .CommandText &= " ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID)"
                    .CommandText &= " JOIN TTEC_TED_PARTY c ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID)"
                    .CommandText &= " JOIN TTEC_TED_PERMIT d ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID)"
                    .CommandText &= " WHERE ("
                    .CommandText &= "a.CR_Number = @CR_Number"
                    .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))

                    ' Blank or whitespace-only criteria, and Nothing, are skipped here too.
                    If Len(Trim(strUserID)) > 0 Then
                        .CommandText &= " AND a.User_ID = @User_ID"
                        .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                    End If

                    If Len(Trim(strMessageType)) > 0 Then
                        .CommandText &= " AND a.Message_Type = @Message_Type"
                        .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", strMessageType))
                    End If

                    If Len(Trim(strPermitApprovalCode)) > 0 Then
                        .CommandText &= " AND b.Condition_Code_Description_1 LIKE @Permit_Approval_Code"
                        ' Prefix match: "AB" is sent as "AB%".
                        .Parameters.Add(New SQLite.SQLiteParameter("@Permit_Approval_Code", strPermitApprovalCode & "%"))
                    End If

                    If Len(Trim(strImporterName)) > 0 Then
                        ' The importer name must match exactly on a party row of type IM.
                        .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = 'IM'"
                        .Parameters.Add(New SQLite.SQLiteParameter("@Party_Name_1", strImporterName))
                    End If

                    ' The range applies only when neither end equals CalnoRixConstant.MinDate().
                    ' Both ends are then widened to 00:00:00 and 23:59:59 of their days.
                    If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate() And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate() Then

                        dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                        dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                        .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                        .Parameters.Add(New SQLite.SQLiteParameter("@Permit_Approval_Date_From", dtePermitApprovalDateFrom))
                        .Parameters.Add(New SQLite.SQLiteParameter("@Permit_Approval_Date_To", dtePermitApprovalDateTo))

                    End If

                    .CommandText &= ")"
                End With

                ' SQLite errors are reported and logged below but not rethrown, so a failed search
                ' returns the empty DataSet.
                dbAdapter.Fill(LoadProxy)
                dbCommand = Nothing
                dbConnection.Close()

            Catch oExcept As SQLite.SQLiteException
                MessageBox.Show("Transhipment Movement - " & oExcept.Message, "Load Transhipment Movement")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)

            Catch oExcept As Exception

                Throw oExcept

            Finally
                strPermitApprovalDateFrom = Nothing
                strPermitApprovalDateTo = Nothing

            End Try

        Else
            MessageBox.Show("Please check configuration.")
        End If

    End Function

    ''' <summary>
    ''' This is the broadest search. The CR number is always required. Any non-blank criteria among
    ''' job number, user, message type, declaration type, party name by role and transport by
    ''' direction are added, plus an optional approval date range. Unlike the shorter search, the
    ''' date parameters arrive From first and then To.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, _
                                      ByVal strMessageType As String, ByVal strDeclarationType As String, _
                                      ByVal strImporterName As String, ByVal strInCarrierAgent As String, _
                                      ByVal strExporterName As String, ByVal strOutCarrierAgent As String, _
                                      ByVal strInFlightNumber As String, ByVal strOutFlightNumber As String, _
                                      ByVal strInVesselName As String, ByVal strOutVesselName As String, _
                                      ByVal dtePermitApprovalDateFrom As Date, _
                                      ByVal dtePermitApprovalDateTo As Date) As DataSet Implements ITranshipmentMovementPermit.LoadProxy

        Dim strDatabaseType As String

        strDatabaseType = CalnoRixRegReader.getDatabaseType
        LoadProxy = New DataSet

        If strDatabaseType = "MySQL" Then

        ElseIf strDatabaseType = "SQLEXPRESS" Then

            Dim dbConnectString As String
            Dim dbConnectionSql As SqlClient.SqlConnection
            Dim dbCommandSql As SqlClient.SqlCommand
            Dim dbAdapterSql As SqlClient.SqlDataAdapter

            Dim strPermitApprovalDateTo As String
            Dim strPermitApprovalDateFrom As String
            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnectionSql = New SqlClient.SqlConnection(dbConnectString)
            dbCommandSql = New SqlClient.SqlCommand
            dbAdapterSql = New SqlClient.SqlDataAdapter(dbCommandSql)

            strPermitApprovalDateTo = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
            strPermitApprovalDateFrom = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)
            Try

                dbConnectionSql.Open()

                With dbCommandSql
                    .Connection = dbConnectionSql
                    .CommandTimeout = 120
                    .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type"
                    .CommandText &= " FROM TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b WITH(NOLOCK)"
                    .CommandText &= " ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID)"
                    .CommandText &= " JOIN TTEC_TED_PARTY c WITH(NOLOCK) ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID)"
                    .CommandText &= " JOIN TTEC_TED_PERMIT d WITH(NOLOCK) ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID)"
                    ' The transport and header tables are also inner-joined. A message lacking
                    ' either row never appears, and the extra joins multiply the candidate rows
                    ' before DISTINCT collapses them.
                    .CommandText &= " JOIN TTEC_TED_TRANSPORT e WITH(NOLOCK) ON (a.Job_Number = e.Job_Number AND a.CR_Number = e.CR_Number AND a.User_ID = e.User_ID)"
                    .CommandText &= " JOIN TTEC_TED_HEADER f WITH(NOLOCK) ON (a.Job_Number = f.Job_Number AND a.CR_Number = f.CR_Number AND a.User_ID = f.User_ID)"
                    .CommandText &= " WHERE ("
                    .CommandText &= "a.CR_Number = @CR_Number"
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)

                    If Len(Trim(strUserID)) > 0 Then
                        .CommandText &= " AND a.User_ID = @User_ID"
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End If

                    If Len(Trim(strJobNumber)) > 0 Then
                        .CommandText &= " AND a.Job_Number = @Job_Number"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    End If

                    If Len(Trim(strMessageType)) > 0 Then
                        .CommandText &= " AND a.Message_Type = @Message_Type"
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End If

                    If Len(Trim(strDeclarationType)) > 0 Then
                        ' The declaration type is read from the header row, not from the message
                        ' row.
                        .CommandText &= " AND f.Declaration_Type = @Declaration_Type"
                        .Parameters.AddWithValue("@Declaration_Type", strDeclarationType)
                    End If

                    If Len(Trim(strImporterName)) > 0 Then
                        ' The importer criterion needs an exact party name on a party row of type
                        ' IM.
                        .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                        .Parameters.AddWithValue("@Party_Name_1", strImporterName)
                        .Parameters.AddWithValue("@Type", "IM")
                    End If

                    If Len(Trim(strExporterName)) > 0 Then
                        ' The exporter criterion matches party rows of type EX.
                        .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                        .Parameters.AddWithValue("@Party_Name_1", strExporterName)
                        .Parameters.AddWithValue("@Type", "EX")
                    End If

                    If Len(Trim(strInCarrierAgent)) > 0 Then
                        ' The inward carrier agent criterion matches party rows of type CG.
                        .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                        .Parameters.AddWithValue("@Party_Name_1", strInCarrierAgent)
                        .Parameters.AddWithValue("@Type", "CG")
                    End If

                    If Len(Trim(strOutCarrierAgent)) > 0 Then
                        ' The outward carrier agent criterion matches party rows of type CA.
                        .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                        .Parameters.AddWithValue("@Party_Name_1", strOutCarrierAgent)
                        .Parameters.AddWithValue("@Type", "CA")
                    End If

                    If Len(Trim(strInFlightNumber)) > 0 Then
                        ' The inward flight number is compared with Transport_ID on transport rows
                        ' whose direction is IN.
                        .CommandText &= " AND e.Transport_ID = @Transport_ID AND e.Direction = @Direction"
                        .Parameters.AddWithValue("@Transport_ID", strInFlightNumber)
                        .Parameters.AddWithValue("@Direction", "IN")
                    End If

                    If Len(Trim(strOutFlightNumber)) > 0 Then
                        ' The outward flight number is compared with Transport_ID on transport
                        ' rows whose direction is OU.
                        .CommandText &= " AND e.Transport_ID = @Transport_ID AND e.Direction = @Direction"
                        .Parameters.AddWithValue("@Transport_ID", strOutFlightNumber)
                        .Parameters.AddWithValue("@Direction", "OU")
                    End If

                    If Len(Trim(strInVesselName)) > 0 Then
                        ' The inward vessel name must equal Vessel_Name exactly on a transport row
                        ' whose direction is IN.
                        .CommandText &= " AND e.Vessel_Name = @Vessel_Name AND e.Direction = @Direction"
                        .Parameters.AddWithValue("@Vessel_Name", strInVesselName)
                        .Parameters.AddWithValue("@Direction", "IN")
                    End If

                    If Len(Trim(strOutVesselName)) > 0 Then
                        ' The outward vessel name must equal Vessel_Name exactly on a transport
                        ' row whose direction is OU.
                        .CommandText &= " AND e.Vessel_Name = @Vessel_Name AND e.Direction = @Direction"
                        .Parameters.AddWithValue("@Vessel_Name", strOutVesselName)
                        .Parameters.AddWithValue("@Direction", "OU")
                    End If

                    ' As in the shorter search, the range is used only when both ends are set. A
                    ' From at 08:00 becomes 00:00:00 and a To at 17:00 becomes 23:59:59 of their
                    ' own days.
                    If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate() And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate() Then

                        dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                        dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                        .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                        .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                        .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)

                    End If

                    ' Every optional clause must be appended before this closing parenthesis.
                    .CommandText &= ")"
                End With

                dbAdapterSql.Fill(LoadProxy)
                dbCommandSql = Nothing
                dbConnectionSql.Close()

            Catch oExcept As SqlClient.SqlException

                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", oExcept.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Transhipment Movement - Database SQL General Error.  Error has been logged.", "Load Transhipment Movement")
                Else
                    MessageBox.Show("Transhipment Movement - " & mstrErrorMessage, "Load Transhipment Movement")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)

            Catch oExcept As Exception

                Throw oExcept

            Finally
                strPermitApprovalDateFrom = Nothing
                strPermitApprovalDateTo = Nothing

            End Try

        ElseIf strDatabaseType = "SQLite" Then

            Dim dbConnectString As String
            Dim dbConnection As SQLite.SQLiteConnection
            Dim dbCommand As SQLite.SQLiteCommand
            Dim dbAdapter As SQLite.SQLiteDataAdapter

            Dim strPermitApprovalDateTo As String
            Dim strPermitApprovalDateFrom As String
            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnection = New SQLite.SQLiteConnection(dbConnectString)
            dbCommand = New SQLite.SQLiteCommand
            dbAdapter = New SQLite.SQLiteDataAdapter(dbCommand)

            strPermitApprovalDateTo = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
            strPermitApprovalDateFrom = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)
            Try

                dbConnection.Open()

                With dbCommand
                    .Connection = dbConnection
                    .CommandTimeout = 120
                    ' Same broad search as the SQL Server branch, without the NOLOCK hints SQLite
                    ' does not accept.
                    .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type"
                    .CommandText &= " FROM TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b"
                    .CommandText &= " ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID)"
                    .CommandText &= " JOIN TTEC_TED_PARTY c ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID)"
                    .CommandText &= " JOIN TTEC_TED_PERMIT d ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID)"
                    .CommandText &= " JOIN TTEC_TED_TRANSPORT e ON (a.Job_Number = e.Job_Number AND a.CR_Number = e.CR_Number AND a.User_ID = e.User_ID)"
                    .CommandText &= " JOIN TTEC_TED_HEADER f ON (a.Job_Number = f.Job_Number AND a.CR_Number = f.CR_Number AND a.User_ID = f.User_ID)"
                    .CommandText &= " WHERE ("
                    .CommandText &= "a.CR_Number = @CR_Number"
                    .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))

                    If Len(Trim(strUserID)) > 0 Then
                        .CommandText &= " AND a.User_ID = @User_ID"
                        .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                    End If

                    If Len(Trim(strJobNumber)) > 0 Then
                        .CommandText &= " AND a.Job_Number = @Job_Number"
                        .Parameters.Add(New SQLite.SQLiteParameter("@Job_Number", strJobNumber))
                    End If

                    If Len(Trim(strMessageType)) > 0 Then
                        .CommandText &= " AND a.Message_Type = @Message_Type"
                        .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", strMessageType))
                    End If

                    ' The declaration type comes from the header row.
                    If Len(Trim(strDeclarationType)) > 0 Then
                        .CommandText &= " AND f.Declaration_Type = @Declaration_Type"
                        .Parameters.Add(New SQLite.SQLiteParameter("@Declaration_Type", strDeclarationType))
                    End If

                    ' The importer uses party type IM, the exporter EX, the inward carrier agent
                    ' CG and the outward carrier agent CA.
                    If Len(Trim(strImporterName)) > 0 Then
                        .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                        .Parameters.Add(New SQLite.SQLiteParameter("@Party_Name_1", strImporterName))
                        .Parameters.Add(New SQLite.SQLiteParameter("@Type", "IM"))
                    End If

                    If Len(Trim(strExporterName)) > 0 Then
                        .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                        .Parameters.Add(New SQLite.SQLiteParameter("@Party_Name_1", strExporterName))
                        .Parameters.Add(New SQLite.SQLiteParameter("@Type", "EX"))
                    End If

                    If Len(Trim(strInCarrierAgent)) > 0 Then
                        .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                        .Parameters.Add(New SQLite.SQLiteParameter("@Party_Name_1", strInCarrierAgent))
                        .Parameters.Add(New SQLite.SQLiteParameter("@Type", "CG"))
                    End If

                    If Len(Trim(strOutCarrierAgent)) > 0 Then
                        .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                        .Parameters.Add(New SQLite.SQLiteParameter("@Party_Name_1", strOutCarrierAgent))
                        .Parameters.Add(New SQLite.SQLiteParameter("@Type", "CA"))
                    End If

                    ' Flight numbers are compared with Transport_ID, and vessel names with
                    ' Vessel_Name. Inward criteria need direction IN and outward criteria need
                    ' direction OU.
                    If Len(Trim(strInFlightNumber)) > 0 Then
                        .CommandText &= " AND e.Transport_ID = @Transport_ID AND e.Direction = @Direction"
                        .Parameters.Add(New SQLite.SQLiteParameter("@Transport_ID", strInFlightNumber))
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

                    ' Both ends must differ from CalnoRixConstant.MinDate() for the range to
                    ' apply.
                    If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate() And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate() Then

                        dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                        dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                        .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                        .Parameters.Add(New SQLite.SQLiteParameter("@Permit_Approval_Date_From", dtePermitApprovalDateFrom))
                        .Parameters.Add(New SQLite.SQLiteParameter("@Permit_Approval_Date_To", dtePermitApprovalDateTo))

                    End If

                    .CommandText &= ")"
                End With

                dbAdapter.Fill(LoadProxy)
                dbCommand = Nothing
                dbConnection.Close()

            Catch oExcept As SQLite.SQLiteException
                MessageBox.Show("Transhipment Movement - " & oExcept.Message, "Load Transhipment Movement")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)

            Catch oExcept As Exception

                Throw oExcept

            Finally
                strPermitApprovalDateFrom = Nothing
                strPermitApprovalDateTo = Nothing

            End Try

        Else
            MessageBox.Show("Please check configuration.")
        End If

    End Function

    ''' <summary>
    ''' Removes a whole transhipment movement permit identified by job number, CR number and user.
    ''' In the SQL Server and SQLite branches, trade-message rows go first. The movement rows
    ''' follow, and the permit record goes last. On failure the transaction is rolled back, the
    ''' connection is closed and the exception is rethrown, so callers must handle errors. The load
    ''' functions, by contrast, report and swallow provider errors.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                      ByVal strUserID As String) Implements ITranshipmentMovementPermit.Delete

        Dim strDatabaseType As String

        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        If strDatabaseType = "MySQL" Then

            Dim dbConnectString As String
            Dim dbConnection As MySql.Data.MySqlClient.MySqlConnection
            Dim dbTransaction As MySql.Data.MySqlClient.MySqlTransaction
            Dim dbCommand As MySql.Data.MySqlClient.MySqlCommand

            Dim oPermitDC As IPermit
            Dim oTranshipmentMovementDC As ITranshipmentMovement

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnection = New MySql.Data.MySqlClient.MySqlConnection(dbConnectString)

            dbTransaction = Nothing
            dbCommand = New MySql.Data.MySqlClient.MySqlCommand

            Try

                dbConnection.Open()
                ' The commit happens only after every delete call has returned. An exception from
                ' any of them reaches the catch blocks, which roll back and rethrow.
                dbTransaction = dbConnection.BeginTransaction

                oTranshipmentMovementDC = New TranshipmentMovementDC
                oTranshipmentMovementDC.Delete(strJobNumber, strCRNumber, strUserID)
                oTranshipmentMovementDC = Nothing

                oPermitDC = New PermitDC
                'Delete the Permit record
                oPermitDC.Delete(dbTransaction, strJobNumber, strCRNumber, strUserID)
                oPermitDC = Nothing

                dbTransaction.Commit()
                dbTransaction = Nothing
                dbCommand = Nothing
                dbConnection.Close()

            Catch oExcept As MySql.Data.MySqlClient.MySqlException

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)
                ' Logging happens first, then rollback and close, and then the same exception is
                ' rethrown to the caller.
                dbTransaction.Rollback()
                dbTransaction = Nothing
                dbConnection.Close()

                Throw oExcept

            Catch oExcept As Exception

                ' Any other exception, such as one raised inside a child delete, is rolled back
                ' and rethrown without a message box.
                dbTransaction.Rollback()
                dbTransaction = Nothing
                dbConnection.Close()

                Throw oExcept
            End Try

        ElseIf strDatabaseType = "SQLEXPRESS" Then

            Dim dbConnectString As String
            Dim dbConnectionSql As SqlClient.SqlConnection
            Dim dbTransactionSql As SqlClient.SqlTransaction
            Dim dbCommandSql As SqlClient.SqlCommand

            Dim oPermitDC As IPermit
            Dim oTradeNetMessageDC As ITradeNetMessage
            Dim oTranshipmentMovementDC As ITranshipmentMovement

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnectionSql = New SqlClient.SqlConnection(dbConnectString)

            dbTransactionSql = Nothing
            dbCommandSql = New SqlClient.SqlCommand

            Try

                dbConnectionSql.Open()
                dbTransactionSql = dbConnectionSql.BeginTransaction

                ' Trade-message rows are removed first, ahead of the movement and permit rows they
                ' share keys with.
                oTradeNetMessageDC = New TradeNetMessageDC
                'Delete the TradeNetMessage record
                oTradeNetMessageDC.Delete(dbTransactionSql, strJobNumber, strCRNumber, strUserID)
                oTradeNetMessageDC = Nothing

                oTranshipmentMovementDC = New TranshipmentMovementDC
                oTranshipmentMovementDC.Delete(strJobNumber, strCRNumber, strUserID)
                oTranshipmentMovementDC = Nothing

                oPermitDC = New PermitDC
                'Delete the Permit record
                oPermitDC.Delete(dbTransactionSql, strJobNumber, strCRNumber, strUserID)
                oPermitDC = Nothing

                dbTransactionSql.Commit()
                dbTransactionSql = Nothing
                dbCommandSql = Nothing
                dbConnectionSql.Close()

            Catch oExcept As SqlClient.SqlException

                ' The error number is translated to display text. When the lookup returns only
                ' blanks, a generic text is shown, and the exception is still logged and rethrown
                ' below.
                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", oExcept.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Transhipment Movement Permit - Database SQL General Error.  Error has been logged.", "Delete Transhipment Movement Permit")
                Else
                    MessageBox.Show("Transhipment Movement Permit - " & mstrErrorMessage, "Delete Transhipment Movement Permit")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)
                dbTransactionSql.Rollback()
                dbTransactionSql = Nothing
                dbConnectionSql.Close()

                Throw oExcept

            Catch oExcept As Exception

                dbTransactionSql.Rollback()
                dbTransactionSql = Nothing
                dbConnectionSql.Close()

                Throw oExcept
            End Try

        ElseIf strDatabaseType = "SQLite" Then

            Dim dbConnectString As String
            Dim dbConnection As SQLite.SQLiteConnection
            Dim dbTransaction As SQLite.SQLiteTransaction
            Dim dbCommand As SQLite.SQLiteCommand

            Dim oPermitDC As IPermit
            Dim oTradeNetMessageDC As ITradeNetMessage
            Dim oTranshipmentMovementDC As ITranshipmentMovement

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnection = New SQLite.SQLiteConnection(dbConnectString)

            dbTransaction = Nothing
            dbCommand = New SQLite.SQLiteCommand

            Try

                dbConnection.Open()
                dbTransaction = dbConnection.BeginTransaction

                ' The trade-message rows go before the movement and the permit, as in the SQL
                ' Server branch.
                oTradeNetMessageDC = New TradeNetMessageDC
                'Delete the TradeNetMessage record
                oTradeNetMessageDC.Delete(dbTransaction, strJobNumber, strCRNumber, strUserID)
                oTradeNetMessageDC = Nothing

                oTranshipmentMovementDC = New TranshipmentMovementDC
                oTranshipmentMovementDC.Delete(strJobNumber, strCRNumber, strUserID)
                oTranshipmentMovementDC = Nothing

                oPermitDC = New PermitDC
                'Delete the Permit record
                oPermitDC.Delete(dbTransaction, strJobNumber, strCRNumber, strUserID)
                oPermitDC = Nothing

                dbTransaction.Commit()
                dbTransaction = Nothing
                dbCommand = Nothing
                dbConnection.Close()

            Catch oExcept As SQLite.SQLiteException

                MessageBox.Show("Transhipment Movement Permit - " & oExcept.Message, "Delete Transhipment Movement Permit")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)
                dbTransaction.Rollback()
                dbTransaction = Nothing
                dbConnection.Close()

                Throw oExcept

            Catch oExcept As Exception

                dbTransaction.Rollback()
                dbTransaction = Nothing
                dbConnection.Close()

                Throw oExcept
            End Try

        Else
            MessageBox.Show("Please check configuration.")
        End If
    End Sub

    ''' <summary>
    ''' Same as the three-key Delete, but the message type is passed on. It narrows the movement
    ''' delete, and in the SQL Server and SQLite branches the trade-message delete too. The permit
    ''' delete always uses job number, CR number and user only.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                     ByVal strUserID As String, ByVal strMessageType As String) Implements ITranshipmentMovementPermit.Delete

        Dim strDatabaseType As String

        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        If strDatabaseType = "MySQL" Then

            Dim dbConnectString As String
            Dim dbConnection As MySql.Data.MySqlClient.MySqlConnection
            Dim dbTransaction As MySql.Data.MySqlClient.MySqlTransaction
            Dim dbCommand As MySql.Data.MySqlClient.MySqlCommand

            Dim oPermitDC As IPermit
            Dim oTranshipmentMovementDC As ITranshipmentMovement

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnection = New MySql.Data.MySqlClient.MySqlConnection(dbConnectString)

            dbTransaction = Nothing
            dbCommand = New MySql.Data.MySqlClient.MySqlCommand

            Try

                dbConnection.Open()
                dbTransaction = dbConnection.BeginTransaction

                oTranshipmentMovementDC = New TranshipmentMovementDC
                oTranshipmentMovementDC.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                oTranshipmentMovementDC = Nothing

                oPermitDC = New PermitDC
                'Delete the Permit record
                oPermitDC.Delete(dbTransaction, strJobNumber, strCRNumber, strUserID)
                oPermitDC = Nothing

                dbTransaction.Commit()
                dbTransaction = Nothing
                dbCommand = Nothing
                dbConnection.Close()

            Catch oExcept As MySql.Data.MySqlClient.MySqlException

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)
                dbTransaction.Rollback()
                dbTransaction = Nothing
                dbConnection.Close()

                Throw oExcept

            Catch oExcept As Exception

                dbTransaction.Rollback()
                dbTransaction = Nothing
                dbConnection.Close()

                Throw oExcept
            End Try

        ElseIf strDatabaseType = "SQLEXPRESS" Then

            Dim dbConnectString As String
            Dim dbConnectionSql As SqlClient.SqlConnection
            Dim dbTransactionSql As SqlClient.SqlTransaction
            Dim dbCommandSql As SqlClient.SqlCommand

            Dim oPermitDC As IPermit
            Dim oTradeNetMessageDC As ITradeNetMessage
            Dim oTranshipmentMovementDC As ITranshipmentMovement

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnectionSql = New SqlClient.SqlConnection(dbConnectString)

            dbTransactionSql = Nothing
            dbCommandSql = New SqlClient.SqlCommand

            Try

                dbConnectionSql.Open()
                dbTransactionSql = dbConnectionSql.BeginTransaction

                ' The trade-message and movement deletes take the message type; the permit
                ' delete below uses the three keys.
                oTradeNetMessageDC = New TradeNetMessageDC
                'Delete the TradeNetMessage record
                oTradeNetMessageDC.Delete(dbTransactionSql, strJobNumber, strCRNumber, strUserID, strMessageType)
                oTradeNetMessageDC = Nothing

                oTranshipmentMovementDC = New TranshipmentMovementDC
                oTranshipmentMovementDC.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                oTranshipmentMovementDC = Nothing

                oPermitDC = New PermitDC
                'Delete the Permit record
                oPermitDC.Delete(dbTransactionSql, strJobNumber, strCRNumber, strUserID)
                oPermitDC = Nothing

                dbTransactionSql.Commit()
                dbTransactionSql = Nothing
                dbCommandSql = Nothing
                dbConnectionSql.Close()

            Catch oExcept As SqlClient.SqlException

                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", oExcept.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Transhipment Movement Permit - Database SQL General Error.  Error has been logged.", "Delete Transhipment Movement Permit")
                Else
                    MessageBox.Show("Transhipment Movement Permit - " & mstrErrorMessage, "Delete Transhipment Movement Permit")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)
                dbTransactionSql.Rollback()
                dbTransactionSql = Nothing
                dbConnectionSql.Close()

                Throw oExcept

            Catch oExcept As Exception

                dbTransactionSql.Rollback()
                dbTransactionSql = Nothing
                dbConnectionSql.Close()

                Throw oExcept
            End Try
        ElseIf strDatabaseType = "SQLite" Then

            Dim dbConnectString As String
            Dim dbConnection As SQLite.SQLiteConnection
            Dim dbTransaction As SQLite.SQLiteTransaction
            Dim dbCommand As SQLite.SQLiteCommand

            Dim oPermitDC As IPermit
            Dim oTradeNetMessageDC As ITradeNetMessage
            Dim oTranshipmentMovementDC As ITranshipmentMovement

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnection = New SQLite.SQLiteConnection(dbConnectString)

            dbTransaction = Nothing
            dbCommand = New SQLite.SQLiteCommand

            Try

                dbConnection.Open()
                dbTransaction = dbConnection.BeginTransaction

                ' The trade-message and movement deletes take the message type; the permit
                ' delete below uses the three keys.
                oTradeNetMessageDC = New TradeNetMessageDC
                'Delete the TradeNetMessage record
                oTradeNetMessageDC.Delete(dbTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                oTradeNetMessageDC = Nothing

                oTranshipmentMovementDC = New TranshipmentMovementDC
                oTranshipmentMovementDC.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                oTranshipmentMovementDC = Nothing

                oPermitDC = New PermitDC
                'Delete the Permit record
                oPermitDC.Delete(dbTransaction, strJobNumber, strCRNumber, strUserID)
                oPermitDC = Nothing

                dbTransaction.Commit()
                dbTransaction = Nothing
                dbCommand = Nothing
                dbConnection.Close()

            Catch oExcept As SQLite.SQLiteException

                MessageBox.Show("Transhipment Movement Permit - " & oExcept.Message, "Delete Transhipment Movement Permit")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)
                dbTransaction.Rollback()
                dbTransaction = Nothing
                dbConnection.Close()

                Throw oExcept

            Catch oExcept As Exception

                dbTransaction.Rollback()
                dbTransaction = Nothing
                dbConnection.Close()

                Throw oExcept
            End Try
        Else
            MessageBox.Show("Please check configuration.")
        End If
    End Sub

    ''' <summary>
    ''' Builds the combined structure from the movement and permit loaders for one job number, CR
    ''' number and user. An unknown database type returns the fresh, empty structure after the
    ''' configuration message. Errors are rolled back and rethrown, so no partly filled structure
    ''' reaches the caller.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                     ByVal strUserID As String) As structTranshipmentMovementPermit _
                     Implements ITranshipmentMovementPermit.Load

        Dim strDatabaseType As String

        strDatabaseType = CalnoRixRegReader.getDatabaseType()
        ' The structure is created before branching, so every path that does not throw returns
        ' this instance.
        Load = New structTranshipmentMovementPermit

        If strDatabaseType = "MySQL" Then

            Dim dbConnectString As String
            Dim dbConnection As MySql.Data.MySqlClient.MySqlConnection
            Dim dbCommand As MySql.Data.MySqlClient.MySqlCommand
            Dim dbAdapter As MySql.Data.MySqlClient.MySqlDataAdapter
            Dim dbDataset As DataSet
            Dim dbTransaction As MySql.Data.MySqlClient.MySqlTransaction

            Dim oPermitDC As IPermit
            Dim oTranshipmentMovementDC As ITranshipmentMovement

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnection = New MySql.Data.MySqlClient.MySqlConnection(dbConnectString)
            dbCommand = New MySql.Data.MySqlClient.MySqlCommand
            dbAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(dbCommand)
            dbDataset = New DataSet
            dbTransaction = Nothing

            Try

                dbConnection.Open()
                dbTransaction = dbConnection.BeginTransaction

                oTranshipmentMovementDC = New TranshipmentMovementDC
                ' The movement is loaded before the permit. If either loader throws, the exception
                ' propagates and nothing is returned.
                Load.TranshipmentMovement = oTranshipmentMovementDC.Load(strJobNumber, strCRNumber, strUserID)
                oTranshipmentMovementDC = Nothing

                oPermitDC = New PermitDC
                Load.Permit = oPermitDC.Load(strJobNumber, strCRNumber, strUserID)
                oPermitDC = Nothing

                ' The commit comes after both loads have returned.
                dbTransaction.Commit()
                dbConnection.Close()

            Catch oExcept As MySql.Data.MySqlClient.MySqlException
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)
                dbDataset = Nothing
                dbTransaction.Rollback()
                dbConnection.Close()

                Throw oExcept

            Catch oExcept As Exception
                dbDataset = Nothing
                dbTransaction.Rollback()
                dbConnection.Close()

                Throw oExcept
            End Try

        ElseIf strDatabaseType = "SQLEXPRESS" Then

            Dim dbConnectString As String
            Dim dbConnectionSql As SqlClient.SqlConnection
            Dim dbCommandSql As SqlClient.SqlCommand
            Dim dbAdapterSql As SqlClient.SqlDataAdapter
            Dim dbDataset As DataSet
            Dim dbTransactionSql As SqlClient.SqlTransaction

            Dim oPermitDC As IPermit
            Dim oTranshipmentMovementDC As ITranshipmentMovement

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnectionSql = New SqlClient.SqlConnection(dbConnectString)
            dbCommandSql = New SqlClient.SqlCommand
            dbAdapterSql = New SqlClient.SqlDataAdapter(dbCommandSql)
            dbDataset = New DataSet
            dbTransactionSql = Nothing

            Try

                dbConnectionSql.Open()
                dbTransactionSql = dbConnectionSql.BeginTransaction

                oTranshipmentMovementDC = New TranshipmentMovementDC
                Load.TranshipmentMovement = oTranshipmentMovementDC.Load(strJobNumber, strCRNumber, strUserID)
                oTranshipmentMovementDC = Nothing

                oPermitDC = New PermitDC
                Load.Permit = oPermitDC.Load(strJobNumber, strCRNumber, strUserID)
                oPermitDC = Nothing

                dbTransactionSql.Commit()
                dbConnectionSql.Close()

            Catch oExcept As SqlClient.SqlException

                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", oExcept.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Transhipment Movement Permit - Database SQL General Error.  Error has been logged.", "Load Transhipment Movement Permit")
                Else
                    MessageBox.Show("Transhipment Movement Permit - " & mstrErrorMessage, "Load Transhipment Movement Permit")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)
                dbDataset = Nothing
                dbTransactionSql.Rollback()
                dbConnectionSql.Close()

                Throw oExcept

            Catch oExcept As Exception
                dbDataset = Nothing
                dbTransactionSql.Rollback()
                dbConnectionSql.Close()

                Throw oExcept
            End Try

        ElseIf strDatabaseType = "SQLite" Then

            Dim dbConnectString As String
            Dim dbConnection As SQLite.SQLiteConnection
            Dim dbCommand As SQLite.SQLiteCommand
            Dim dbAdapter As SQLite.SQLiteDataAdapter
            Dim dbDataset As DataSet
            Dim dbTransaction As SQLite.SQLiteTransaction

            Dim oPermitDC As IPermit
            Dim oTranshipmentMovementDC As ITranshipmentMovement

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnection = New SQLite.SQLiteConnection(dbConnectString)
            dbCommand = New SQLite.SQLiteCommand
            dbAdapter = New SQLite.SQLiteDataAdapter(dbCommand)
            dbDataset = New DataSet
            dbTransaction = Nothing

            Try

                dbConnection.Open()
                dbTransaction = dbConnection.BeginTransaction

                oTranshipmentMovementDC = New TranshipmentMovementDC
                Load.TranshipmentMovement = oTranshipmentMovementDC.Load(strJobNumber, strCRNumber, strUserID)
                oTranshipmentMovementDC = Nothing

                oPermitDC = New PermitDC
                Load.Permit = oPermitDC.Load(strJobNumber, strCRNumber, strUserID)
                oPermitDC = Nothing

                dbTransaction.Commit()
                dbConnection.Close()

            Catch oExcept As SQLite.SQLiteException
                MessageBox.Show("Transhipment Movement Permit - " & oExcept.Message, "Load Transhipment Movement Permit")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)
                dbDataset = Nothing
                dbTransaction.Rollback()
                dbConnection.Close()

                Throw oExcept

            Catch oExcept As Exception
                dbDataset = Nothing
                dbTransaction.Rollback()
                dbConnection.Close()

                Throw oExcept
            End Try
        Else
            MessageBox.Show("Please check configuration.")
        End If

    End Function

    ''' <summary>
    ''' Same as the three-key Load, but the message type is passed to the movement loader only. The
    ''' permit is loaded by job number, CR number and user.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                     ByVal strUserID As String, ByVal strMessageType As String) As structTranshipmentMovementPermit _
                     Implements ITranshipmentMovementPermit.Load

        Dim strDatabaseType As String

        strDatabaseType = CalnoRixRegReader.getDatabaseType()
        Load = New structTranshipmentMovementPermit

        If strDatabaseType = "MySQL" Then

            Dim dbConnectString As String
            Dim dbConnection As MySql.Data.MySqlClient.MySqlConnection
            Dim dbCommand As MySql.Data.MySqlClient.MySqlCommand
            Dim dbAdapter As MySql.Data.MySqlClient.MySqlDataAdapter
            Dim dbDataset As DataSet
            Dim dbTransaction As MySql.Data.MySqlClient.MySqlTransaction

            Dim oPermitDC As IPermit
            Dim oTranshipmentMovementDC As ITranshipmentMovement

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnection = New MySql.Data.MySqlClient.MySqlConnection(dbConnectString)
            dbCommand = New MySql.Data.MySqlClient.MySqlCommand
            dbAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(dbCommand)
            dbDataset = New DataSet
            dbTransaction = Nothing

            Try

                dbConnection.Open()
                dbTransaction = dbConnection.BeginTransaction

                oTranshipmentMovementDC = New TranshipmentMovementDC
                ' Only the movement load is narrowed by message type.
                Load.TranshipmentMovement = oTranshipmentMovementDC.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                oTranshipmentMovementDC = Nothing

                oPermitDC = New PermitDC
                Load.Permit = oPermitDC.Load(strJobNumber, strCRNumber, strUserID)
                oPermitDC = Nothing

                dbTransaction.Commit()
                dbConnection.Close()

            Catch oExcept As MySql.Data.MySqlClient.MySqlException
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)
                dbDataset = Nothing
                dbTransaction.Rollback()
                dbConnection.Close()

                Throw oExcept

            Catch oExcept As Exception
                dbDataset = Nothing
                dbTransaction.Rollback()
                dbConnection.Close()

                Throw oExcept
            End Try

        ElseIf strDatabaseType = "SQLEXPRESS" Then

            Dim dbConnectString As String
            Dim dbConnectionSql As SqlClient.SqlConnection
            Dim dbCommandSql As SqlClient.SqlCommand
            Dim dbAdapterSql As SqlClient.SqlDataAdapter
            Dim dbDataset As DataSet
            Dim dbTransactionSql As SqlClient.SqlTransaction

            Dim oPermitDC As IPermit
            Dim oTranshipmentMovementDC As ITranshipmentMovement

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnectionSql = New SqlClient.SqlConnection(dbConnectString)
            dbCommandSql = New SqlClient.SqlCommand
            dbAdapterSql = New SqlClient.SqlDataAdapter(dbCommandSql)
            dbDataset = New DataSet
            dbTransactionSql = Nothing

            Try

                dbConnectionSql.Open()
                dbTransactionSql = dbConnectionSql.BeginTransaction

                oTranshipmentMovementDC = New TranshipmentMovementDC
                Load.TranshipmentMovement = oTranshipmentMovementDC.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                oTranshipmentMovementDC = Nothing

                oPermitDC = New PermitDC
                Load.Permit = oPermitDC.Load(strJobNumber, strCRNumber, strUserID)
                oPermitDC = Nothing

                dbTransactionSql.Commit()
                dbConnectionSql.Close()

            Catch oExcept As SqlClient.SqlException

                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", oExcept.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Transhipment Movement Permit - Database SQL General Error.  Error has been logged.", "Load Transhipment Movement Permit")
                Else
                    MessageBox.Show("Transhipment Movement Permit - " & mstrErrorMessage, "Load Transhipment Movement Permit")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)
                dbDataset = Nothing
                dbTransactionSql.Rollback()
                dbConnectionSql.Close()

                Throw oExcept

            Catch oExcept As Exception
                dbDataset = Nothing
                dbTransactionSql.Rollback()
                dbConnectionSql.Close()

                Throw oExcept
            End Try

        ElseIf strDatabaseType = "SQLite" Then

            Dim dbConnectString As String
            Dim dbConnection As SQLite.SQLiteConnection
            Dim dbCommand As SQLite.SQLiteCommand
            Dim dbAdapter As SQLite.SQLiteDataAdapter
            Dim dbDataset As DataSet
            Dim dbTransaction As SQLite.SQLiteTransaction

            Dim oPermitDC As IPermit
            Dim oTranshipmentMovementDC As ITranshipmentMovement

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnection = New SQLite.SQLiteConnection(dbConnectString)
            dbCommand = New SQLite.SQLiteCommand
            dbAdapter = New SQLite.SQLiteDataAdapter(dbCommand)
            dbDataset = New DataSet
            dbTransaction = Nothing

            Try

                dbConnection.Open()
                dbTransaction = dbConnection.BeginTransaction

                oTranshipmentMovementDC = New TranshipmentMovementDC
                Load.TranshipmentMovement = oTranshipmentMovementDC.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                oTranshipmentMovementDC = Nothing

                oPermitDC = New PermitDC
                Load.Permit = oPermitDC.Load(strJobNumber, strCRNumber, strUserID)
                oPermitDC = Nothing

                dbTransaction.Commit()
                dbConnection.Close()

            Catch oExcept As SQLite.SQLiteException
                MessageBox.Show("Transhipment Movement Permit - " & oExcept.Message, "Load Transhipment Movement Permit")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)
                dbDataset = Nothing
                dbTransaction.Rollback()
                dbConnection.Close()

                Throw oExcept

            Catch oExcept As Exception
                dbDataset = Nothing
                dbTransaction.Rollback()
                dbConnection.Close()

                Throw oExcept
            End Try
        Else
            MessageBox.Show("Please check configuration.")
        End If

    End Function

    ''' <summary>
    ''' Saves both parts of the combined structure, the movement first and then the permit. The
    ''' parts are copied into the properties before the database type is checked, so the properties
    ''' change even when the type is unknown and nothing is saved.
    ''' </summary>
    Public Sub Save(ByVal sTranshipmentMovement As structTranshipmentMovementPermit) Implements ITranshipmentMovementPermit.Save

        Dim strDatabaseType As String

        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        ' The branches save these property values, not the argument directly.
        Me.TranshipmentMovement = sTranshipmentMovement.TranshipmentMovement
        Me.Permit = sTranshipmentMovement.Permit

        If strDatabaseType = "MySQL" Then

            Dim dbConnectString As String
            Dim dbConnection As MySql.Data.MySqlClient.MySqlConnection
            Dim dbCommand As MySql.Data.MySqlClient.MySqlCommand
            Dim dbTransaction As MySql.Data.MySqlClient.MySqlTransaction

            Dim oPermitDC As IPermit
            Dim oTranshipmentMovementDC As ITranshipmentMovement

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnection = New MySql.Data.MySqlClient.MySqlConnection(dbConnectString)

            dbTransaction = Nothing
            dbCommand = New MySql.Data.MySqlClient.MySqlCommand

            Try

                dbConnection.Open()
                dbTransaction = dbConnection.BeginTransaction

                oTranshipmentMovementDC = New TranshipmentMovementDC
                'Save the TranshipmentMovement record
                oTranshipmentMovementDC.Save(Me.TranshipmentMovement)
                oTranshipmentMovementDC = Nothing

                oPermitDC = New PermitDC
                'Save the Permit record
                oPermitDC.Save(dbTransaction, Me.Permit)
                oPermitDC = Nothing

                ' The commit comes after both saves. A failure in either save rolls back and
                ' rethrows.
                dbTransaction.Commit()
                dbTransaction = Nothing
                dbCommand = Nothing
                dbConnection.Close()

            Catch oExcept As MySql.Data.MySqlClient.MySqlException

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)
                dbTransaction.Rollback()
                dbTransaction = Nothing
                dbConnection.Close()

                Throw oExcept

            Catch oExcept As Exception
                dbTransaction.Rollback()
                dbTransaction = Nothing
                dbConnection.Close()

                Throw oExcept
            End Try

        ElseIf strDatabaseType = "SQLEXPRESS" Then

            Dim dbConnectString As String
            Dim dbConnectionSql As SqlClient.SqlConnection
            Dim dbCommandSql As SqlClient.SqlCommand
            Dim dbTransactionSql As SqlClient.SqlTransaction

            Dim oPermitDC As IPermit
            Dim oTranshipmentMovementDC As ITranshipmentMovement

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnectionSql = New SqlClient.SqlConnection(dbConnectString)

            dbTransactionSql = Nothing
            dbCommandSql = New SqlClient.SqlCommand

            Try

                dbConnectionSql.Open()
                dbTransactionSql = dbConnectionSql.BeginTransaction

                oTranshipmentMovementDC = New TranshipmentMovementDC
                'Save the TranshipmentMovement record
                oTranshipmentMovementDC.Save(Me.TranshipmentMovement)
                oTranshipmentMovementDC = Nothing

                oPermitDC = New PermitDC
                'Save the Permit record
                oPermitDC.Save(dbTransactionSql, Me.Permit)
                oPermitDC = Nothing


                dbTransactionSql.Commit()
                dbTransactionSql = Nothing
                dbCommandSql = Nothing
                dbConnectionSql.Close()

            Catch oExcept As SqlClient.SqlException

                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", oExcept.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Transhipment Movement Permit - Database SQL General Error.  Error has been logged.", "Save Transhipment Movement Permit")
                Else
                    MessageBox.Show("Transhipment Movement Permit - " & mstrErrorMessage, "Save Transhipment Movement Permit")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)
                dbTransactionSql.Rollback()
                dbTransactionSql = Nothing
                dbConnectionSql.Close()

                Throw oExcept

            Catch oExcept As Exception
                dbTransactionSql.Rollback()
                dbTransactionSql = Nothing
                dbConnectionSql.Close()

                Throw oExcept
            End Try

        ElseIf strDatabaseType = "SQLite" Then

            Dim dbConnectString As String
            Dim dbConnection As SQLite.SQLiteConnection
            Dim dbCommand As SQLite.SQLiteCommand
            Dim dbTransaction As SQLite.SQLiteTransaction

            Dim oPermitDC As IPermit
            Dim oTranshipmentMovementDC As ITranshipmentMovement

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnection = New SQLite.SQLiteConnection(dbConnectString)

            dbTransaction = Nothing
            dbCommand = New SQLite.SQLiteCommand

            Try

                dbConnection.Open()
                dbTransaction = dbConnection.BeginTransaction

                oTranshipmentMovementDC = New TranshipmentMovementDC
                'Save the TranshipmentMovement record
                oTranshipmentMovementDC.Save(Me.TranshipmentMovement)
                oTranshipmentMovementDC = Nothing

                oPermitDC = New PermitDC
                'Save the Permit record
                oPermitDC.Save(dbTransaction, Me.Permit)
                oPermitDC = Nothing

                dbTransaction.Commit()
                dbTransaction = Nothing
                dbCommand = Nothing
                dbConnection.Close()

            Catch oExcept As SQLite.SQLiteException
                MessageBox.Show("Transhipment Movement Permit - " & oExcept.Message, "Save Transhipment Movement Permit")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)
                dbTransaction.Rollback()
                dbTransaction = Nothing
                dbConnection.Close()

                Throw oExcept

            Catch oExcept As Exception
                dbTransaction.Rollback()
                dbTransaction = Nothing
                dbConnection.Close()

                Throw oExcept
            End Try

        Else
            MessageBox.Show("Please check configuration.")
        End If

    End Sub

    ''' <summary>
    ''' Update works as delete-then-save. Rows at the given job number, CR number and user are
    ''' removed, and then the two parts of the structure are saved. The arguments choose what is
    ''' removed while the structure supplies what is written, so a key changed inside the structure
    ''' moves the record to the new key. Trade-message rows are not touched. The key arguments are
    ''' ByRef but are never assigned here, so the caller's values come back unchanged.
    ''' </summary>
    Public Sub Update(ByVal sTranshipmentMovement As structTranshipmentMovementPermit, _
                      ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements ITranshipmentMovementPermit.Update

        Dim strDatabaseType As String

        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        Me.TranshipmentMovement = sTranshipmentMovement.TranshipmentMovement
        Me.Permit = sTranshipmentMovement.Permit

        If strDatabaseType = "MySQL" Then

            Dim dbConnectString As String
            Dim dbConnection As MySql.Data.MySqlClient.MySqlConnection
            Dim dbCommand As MySql.Data.MySqlClient.MySqlCommand
            Dim dbTransaction As MySql.Data.MySqlClient.MySqlTransaction

            Dim oPermitDC As IPermit
            Dim oTranshipmentMovementDC As ITranshipmentMovement

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnection = New MySql.Data.MySqlClient.MySqlConnection(dbConnectString)

            dbTransaction = Nothing
            dbCommand = New MySql.Data.MySqlClient.MySqlCommand

            Try

                dbConnection.Open()
                dbTransaction = dbConnection.BeginTransaction

                oTranshipmentMovementDC = New TranshipmentMovementDC
                ' Both deletes must run before both saves. With unchanged keys, saving first would
                ' let the deletes remove the rows just written.
                oTranshipmentMovementDC.Delete(strJobNumber, strCRNumber, strUserID)
                oTranshipmentMovementDC = Nothing

                'Delete the Permit record
                oPermitDC = New PermitDC
                oPermitDC.Delete(dbTransaction, strJobNumber, strCRNumber, strUserID)
                oPermitDC = Nothing

                'Save the TranshipmentMovement record
                oTranshipmentMovementDC = New TranshipmentMovementDC
                oTranshipmentMovementDC.Save(Me.TranshipmentMovement)
                oTranshipmentMovementDC = Nothing

                'Save the Permit record
                oPermitDC = New PermitDC
                oPermitDC.Save(dbTransaction, Me.Permit)
                oPermitDC = Nothing

                ' The commit follows the second save. An exception from any of the four steps goes
                ' to the catch blocks, which roll back and rethrow.
                dbTransaction.Commit()
                dbTransaction = Nothing
                dbCommand = Nothing
                dbConnection.Close()

            Catch oExcept As MySql.Data.MySqlClient.MySqlException

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)
                dbTransaction.Rollback()
                dbTransaction = Nothing
                dbConnection.Close()

                Throw oExcept

            Catch oExcept As Exception
                dbTransaction.Rollback()
                dbTransaction = Nothing
                dbConnection.Close()

                Throw oExcept
            End Try

        ElseIf strDatabaseType = "SQLEXPRESS" Then

            Dim dbConnectString As String
            Dim dbConnectionSql As SqlClient.SqlConnection
            Dim dbCommandSql As SqlClient.SqlCommand
            Dim dbTransactionSql As SqlClient.SqlTransaction

            Dim oPermitDC As IPermit
            Dim oTranshipmentMovementDC As ITranshipmentMovement

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnectionSql = New SqlClient.SqlConnection(dbConnectString)

            dbTransactionSql = Nothing
            dbCommandSql = New SqlClient.SqlCommand

            Try

                dbConnectionSql.Open()
                dbTransactionSql = dbConnectionSql.BeginTransaction

                oTranshipmentMovementDC = New TranshipmentMovementDC
                oTranshipmentMovementDC.Delete(strJobNumber, strCRNumber, strUserID)
                oTranshipmentMovementDC = Nothing

                'Delete the Permit record
                oPermitDC = New PermitDC
                oPermitDC.Delete(dbTransactionSql, strJobNumber, strCRNumber, strUserID)
                oPermitDC = Nothing

                'Save the TranshipmentMovement record
                oTranshipmentMovementDC = New TranshipmentMovementDC
                oTranshipmentMovementDC.Save(Me.TranshipmentMovement)
                oTranshipmentMovementDC = Nothing

                'Save the Permit record
                oPermitDC = New PermitDC
                oPermitDC.Save(dbTransactionSql, Me.Permit)
                oPermitDC = Nothing


                dbTransactionSql.Commit()
                dbTransactionSql = Nothing
                dbCommandSql = Nothing
                dbConnectionSql.Close()

            Catch oExcept As SqlClient.SqlException

                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", oExcept.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Transhipment Movement Permit - Database SQL General Error.  Error has been logged.", "Update Transhipment Movement Permit")
                Else
                    MessageBox.Show("Transhipment Movement Permit - " & mstrErrorMessage, "Update Transhipment Movement Permit")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)
                dbTransactionSql.Rollback()
                dbTransactionSql = Nothing
                dbConnectionSql.Close()

                Throw oExcept

            Catch oExcept As Exception
                dbTransactionSql.Rollback()
                dbTransactionSql = Nothing
                dbConnectionSql.Close()

                Throw oExcept
            End Try
        ElseIf strDatabaseType = "SQLite" Then

            Dim dbConnectString As String
            Dim dbConnection As SQLite.SQLiteConnection
            Dim dbCommand As SQLite.SQLiteCommand
            Dim dbTransaction As SQLite.SQLiteTransaction

            Dim oPermitDC As IPermit
            Dim oTranshipmentMovementDC As ITranshipmentMovement

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnection = New SQLite.SQLiteConnection(dbConnectString)

            dbTransaction = Nothing
            dbCommand = New SQLite.SQLiteCommand

            Try

                dbConnection.Open()
                dbTransaction = dbConnection.BeginTransaction

                oTranshipmentMovementDC = New TranshipmentMovementDC
                oTranshipmentMovementDC.Delete(strJobNumber, strCRNumber, strUserID)
                oTranshipmentMovementDC = Nothing

                'Delete the Permit record
                oPermitDC = New PermitDC
                oPermitDC.Delete(dbTransaction, strJobNumber, strCRNumber, strUserID)
                oPermitDC = Nothing

                'Save the TranshipmentMovement record
                oTranshipmentMovementDC = New TranshipmentMovementDC
                oTranshipmentMovementDC.Save(Me.TranshipmentMovement)
                oTranshipmentMovementDC = Nothing

                'Save the Permit record
                oPermitDC = New PermitDC
                oPermitDC.Save(dbTransaction, Me.Permit)
                oPermitDC = Nothing


                dbTransaction.Commit()
                dbTransaction = Nothing
                dbCommand = Nothing
                dbConnection.Close()

            Catch oExcept As SQLite.SQLiteException
                MessageBox.Show("Transhipment Movement Permit - " & oExcept.Message, "Update Transhipment Movement Permit")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)
                dbTransaction.Rollback()
                dbTransaction = Nothing
                dbConnection.Close()

                Throw oExcept

            Catch oExcept As Exception
                dbTransaction.Rollback()
                dbTransaction = Nothing
                dbConnection.Close()

                Throw oExcept
            End Try
        Else
            MessageBox.Show("Please check configuration.")
        End If

    End Sub

    ''' <summary>
    ''' Same delete-then-save as the four-argument Update. The message type narrows only the
    ''' movement delete; the permit delete and both saves ignore it.
    ''' </summary>
    Public Sub Update(ByVal sTranshipmentMovement As structTranshipmentMovementPermit, _
                      ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String) Implements ITranshipmentMovementPermit.Update

        Dim strDatabaseType As String

        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        Me.TranshipmentMovement = sTranshipmentMovement.TranshipmentMovement
        Me.Permit = sTranshipmentMovement.Permit

        If strDatabaseType = "MySQL" Then

            Dim dbConnectString As String
            Dim dbConnection As MySql.Data.MySqlClient.MySqlConnection
            Dim dbCommand As MySql.Data.MySqlClient.MySqlCommand
            Dim dbTransaction As MySql.Data.MySqlClient.MySqlTransaction

            Dim oPermitDC As IPermit
            Dim oTranshipmentMovementDC As ITranshipmentMovement

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnection = New MySql.Data.MySqlClient.MySqlConnection(dbConnectString)

            dbTransaction = Nothing
            dbCommand = New MySql.Data.MySqlClient.MySqlCommand

            Try

                dbConnection.Open()
                dbTransaction = dbConnection.BeginTransaction

                ' Message type limits which movement rows are removed. The permit record below is
                ' removed by job number, CR number and user alone.
                oTranshipmentMovementDC = New TranshipmentMovementDC
                oTranshipmentMovementDC.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                oTranshipmentMovementDC = Nothing

                'Delete the Permit record
                oPermitDC = New PermitDC
                oPermitDC.Delete(dbTransaction, strJobNumber, strCRNumber, strUserID)
                oPermitDC = Nothing

                'Save the TranshipmentMovement record
                oTranshipmentMovementDC = New TranshipmentMovementDC
                oTranshipmentMovementDC.Save(Me.TranshipmentMovement)
                oTranshipmentMovementDC = Nothing

                'Save the Permit record
                oPermitDC = New PermitDC
                oPermitDC.Save(dbTransaction, Me.Permit)
                oPermitDC = Nothing

                dbTransaction.Commit()
                dbTransaction = Nothing
                dbCommand = Nothing
                dbConnection.Close()

            Catch oExcept As MySql.Data.MySqlClient.MySqlException

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)
                dbTransaction.Rollback()
                dbTransaction = Nothing
                dbConnection.Close()

                Throw oExcept

            Catch oExcept As Exception
                dbTransaction.Rollback()
                dbTransaction = Nothing
                dbConnection.Close()

                Throw oExcept
            End Try

        ElseIf strDatabaseType = "SQLEXPRESS" Then

            Dim dbConnectString As String
            Dim dbConnectionSql As SqlClient.SqlConnection
            Dim dbCommandSql As SqlClient.SqlCommand
            Dim dbTransactionSql As SqlClient.SqlTransaction

            Dim oPermitDC As IPermit
            Dim oTranshipmentMovementDC As ITranshipmentMovement

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnectionSql = New SqlClient.SqlConnection(dbConnectString)

            dbTransactionSql = Nothing
            dbCommandSql = New SqlClient.SqlCommand

            Try

                dbConnectionSql.Open()
                dbTransactionSql = dbConnectionSql.BeginTransaction

                'Delete TranshipmentMovement records
                oTranshipmentMovementDC = New TranshipmentMovementDC
                oTranshipmentMovementDC.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                oTranshipmentMovementDC = Nothing

                'Delete the Permit record
                oPermitDC = New PermitDC
                oPermitDC.Delete(dbTransactionSql, strJobNumber, strCRNumber, strUserID)
                oPermitDC = Nothing

                'Save the TranshipmentMovement record
                oTranshipmentMovementDC = New TranshipmentMovementDC
                oTranshipmentMovementDC.Save(Me.TranshipmentMovement)
                oTranshipmentMovementDC = Nothing

                'Save the Permit record
                oPermitDC = New PermitDC
                oPermitDC.Save(dbTransactionSql, Me.Permit)
                oPermitDC = Nothing


                dbTransactionSql.Commit()
                dbTransactionSql = Nothing
                dbCommandSql = Nothing
                dbConnectionSql.Close()

            Catch oExcept As SqlClient.SqlException

                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", oExcept.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Transhipment Movement Permit - Database SQL General Error.  Error has been logged.", "Update Transhipment Movement Permit")
                Else
                    MessageBox.Show("Transhipment Movement Permit - " & mstrErrorMessage, "Update Transhipment Movement Permit")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)
                dbTransactionSql.Rollback()
                dbTransactionSql = Nothing
                dbConnectionSql.Close()

                Throw oExcept

            Catch oExcept As Exception
                dbTransactionSql.Rollback()
                dbTransactionSql = Nothing
                dbConnectionSql.Close()

                Throw oExcept
            End Try
        ElseIf strDatabaseType = "SQLite" Then

            Dim dbConnectString As String
            Dim dbConnection As SQLite.SQLiteConnection
            Dim dbCommand As SQLite.SQLiteCommand
            Dim dbTransaction As SQLite.SQLiteTransaction

            Dim oPermitDC As IPermit
            Dim oTranshipmentMovementDC As ITranshipmentMovement

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnection = New SQLite.SQLiteConnection(dbConnectString)

            dbTransaction = Nothing
            dbCommand = New SQLite.SQLiteCommand

            Try

                dbConnection.Open()
                dbTransaction = dbConnection.BeginTransaction

                oTranshipmentMovementDC = New TranshipmentMovementDC
                oTranshipmentMovementDC.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                oTranshipmentMovementDC = Nothing

                'Delete the Permit record
                oPermitDC = New PermitDC
                oPermitDC.Delete(dbTransaction, strJobNumber, strCRNumber, strUserID)
                oPermitDC = Nothing

                'Save the TranshipmentMovement record
                oTranshipmentMovementDC = New TranshipmentMovementDC
                oTranshipmentMovementDC.Save(Me.TranshipmentMovement)
                oTranshipmentMovementDC = Nothing

                'Save the Permit record
                oPermitDC = New PermitDC
                oPermitDC.Save(dbTransaction, Me.Permit)
                oPermitDC = Nothing

                dbTransaction.Commit()
                dbTransaction = Nothing
                dbCommand = Nothing
                dbConnection.Close()

            Catch oExcept As SQLite.SQLiteException
                MessageBox.Show("Transhipment Movement Permit - " & oExcept.Message, "Update Transhipment Movement Permit")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)
                dbTransaction.Rollback()
                dbTransaction = Nothing
                dbConnection.Close()

                Throw oExcept

            Catch oExcept As Exception
                dbTransaction.Rollback()
                dbTransaction = Nothing
                dbConnection.Close()

                Throw oExcept
            End Try
        Else
            MessageBox.Show("Please check configuration.")
        End If

    End Sub


    ''' <summary>
    ''' Returns every trade-message row for one CR number, user and message type. All three must
    ''' match exactly; unlike the searches, blank values are not skipped. For an unknown database
    ''' type, or when a SQL Server or SQLite error is caught and reported, the empty DataSet is
    ''' returned.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, _
                                    ByVal strMessageType As String) As DataSet Implements ITranshipmentMovementPermit.LoadRecords

        Dim strDatabaseType As String

        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        ' The DataSet is created up front, so every path that does not throw returns a non-null
        ' result.
        LoadRecords = New DataSet


        If strDatabaseType = "MySQL" Then

            Dim dbConnectString As String
            Dim dbConnection As MySql.Data.MySqlClient.MySqlConnection
            Dim dbCommand As MySql.Data.MySqlClient.MySqlCommand
            Dim dbAdapter As MySql.Data.MySqlClient.MySqlDataAdapter

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnection = New MySql.Data.MySqlClient.MySqlConnection(dbConnectString)
            dbCommand = New MySql.Data.MySqlClient.MySqlCommand
            dbAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(dbCommand)

            Try

                dbConnection.Open()

                With dbCommand
                    .Connection = dbConnection
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    .Parameters.Add("?Message_Type", strMessageType)
                End With

                dbAdapter.Fill(LoadRecords)
                dbCommand = Nothing
                dbConnection.Close()

            Catch oExcept As MySql.Data.MySqlClient.MySqlException

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If
                TradEConnectDC.ErrorDatabase.LogException(oExcept)

            Catch oExcept As Exception

                Throw oExcept

            End Try

        ElseIf strDatabaseType = "SQLEXPRESS" Then

            Dim dbConnectString As String
            Dim dbConnection As SqlClient.SqlConnection
            Dim dbCommand As SqlClient.SqlCommand
            Dim dbAdapter As SqlClient.SqlDataAdapter

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnection = New SqlClient.SqlConnection(dbConnectString)
            dbCommand = New SqlClient.SqlCommand
            dbAdapter = New SqlClient.SqlDataAdapter(dbCommand)

            Try

                dbConnection.Open()

                With dbCommand
                    .Connection = dbConnection
                    .CommandTimeout = 120
                    ' NOLOCK lets this read see trade-message rows that are not yet committed.
                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Message_Type", strMessageType)
                End With

                dbAdapter.Fill(LoadRecords)
                dbCommand = Nothing
                dbConnection.Close()

            Catch oExcept As SqlClient.SqlException

                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", oExcept.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    ' The error number is mapped to text, with a generic fallback. The exception
                    ' is then logged and swallowed.
                    MessageBox.Show("Transhipment Movement Permit - Database SQL General Error.  Error has been logged.", "Load Records TranshipmentMovement")
                Else
                    MessageBox.Show("Transhipment Movement Permit - " & mstrErrorMessage, "Load Records TranshipmentMovement")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If

                TradEConnectDC.ErrorDatabase.LogException(oExcept)

            Catch oExcept As Exception

                Throw oExcept

            End Try

        ElseIf strDatabaseType = "SQLite" Then

            Dim dbConnectString As String
            Dim dbConnection As SQLite.SQLiteConnection
            Dim dbCommand As SQLite.SQLiteCommand
            Dim dbAdapter As SQLite.SQLiteDataAdapter

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnection = New SQLite.SQLiteConnection(dbConnectString)
            dbCommand = New SQLite.SQLiteCommand
            dbAdapter = New SQLite.SQLiteDataAdapter(dbCommand)

            Try

                dbConnection.Open()

                With dbCommand
                    .Connection = dbConnection
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Message_Type", strMessageType)
                End With

                dbAdapter.Fill(LoadRecords)
                dbCommand = Nothing
                dbConnection.Close()

            Catch oExcept As SQLite.SQLiteException

                MessageBox.Show("Transhipment Movement Permit - " & oExcept.Message, "Load Records TranshipmentMovement")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If
                TradEConnectDC.ErrorDatabase.LogException(oExcept)

            Catch oExcept As Exception

                Throw oExcept

            End Try

        Else
            MessageBox.Show("Please check configuration.")
        End If

    End Function

    ''' <summary>
    ''' Same as the three-argument LoadRecords, with an exact match on message status added.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, _
                                    ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet Implements ITranshipmentMovementPermit.LoadRecords

        Dim strDatabaseType As String

        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        LoadRecords = New DataSet
        If strDatabaseType = "MySQL" Then

            Dim dbConnectString As String
            Dim dbConnection As MySql.Data.MySqlClient.MySqlConnection
            Dim dbCommand As MySql.Data.MySqlClient.MySqlCommand
            Dim dbAdapter As MySql.Data.MySqlClient.MySqlDataAdapter

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnection = New MySql.Data.MySqlClient.MySqlConnection(dbConnectString)
            dbCommand = New MySql.Data.MySqlClient.MySqlCommand
            dbAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(dbCommand)

            Try

                dbConnection.Open()

                With dbCommand
                    .Connection = dbConnection
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type AND Message_Status =?Message_Status)"
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    .Parameters.Add("?Message_Type", strMessageType)
                    .Parameters.Add("?Message_Status", strMessageStatus)
                End With

                dbAdapter.Fill(LoadRecords)
                dbCommand = Nothing
                dbConnection.Close()

            Catch oExcept As MySql.Data.MySqlClient.MySqlException

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If
                TradEConnectDC.ErrorDatabase.LogException(oExcept)

            Catch oExcept As Exception

                Throw oExcept

            End Try

        ElseIf strDatabaseType = "SQLEXPRESS" Then

            Dim dbConnectString As String
            Dim dbConnection As SqlClient.SqlConnection
            Dim dbCommand As SqlClient.SqlCommand
            Dim dbAdapter As SqlClient.SqlDataAdapter

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnection = New SqlClient.SqlConnection(dbConnectString)
            dbCommand = New SqlClient.SqlCommand
            dbAdapter = New SqlClient.SqlDataAdapter(dbCommand)

            Try

                dbConnection.Open()

                With dbCommand
                    .Connection = dbConnection
                    .CommandTimeout = 120
                    ' All four values must match exactly, and NOLOCK lets uncommitted rows appear.
                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Message_Type", strMessageType)
                    .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                End With

                dbAdapter.Fill(LoadRecords)
                dbCommand = Nothing
                dbConnection.Close()

            Catch oExcept As SqlClient.SqlException

                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", oExcept.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Transhipment Movement Permit - Database SQL General Error.  Error has been logged.", "Load Records TranshipmentMovement")
                Else
                    MessageBox.Show("Transhipment Movement Permit - " & mstrErrorMessage, "Load Records TranshipmentMovement")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If
                TradEConnectDC.ErrorDatabase.LogException(oExcept)

            Catch oExcept As Exception

                Throw oExcept

            End Try

        ElseIf strDatabaseType = "SQLite" Then

            Dim dbConnectString As String
            Dim dbConnection As SQLite.SQLiteConnection
            Dim dbCommand As SQLite.SQLiteCommand
            Dim dbAdapter As SQLite.SQLiteDataAdapter

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnection = New SQLite.SQLiteConnection(dbConnectString)
            dbCommand = New SQLite.SQLiteCommand
            dbAdapter = New SQLite.SQLiteDataAdapter(dbCommand)

            Try

                dbConnection.Open()

                With dbCommand
                    .Connection = dbConnection
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Message_Type", strMessageType)
                    .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                End With

                dbAdapter.Fill(LoadRecords)
                dbCommand = Nothing
                dbConnection.Close()

            Catch oExcept As SQLite.SQLiteException

                MessageBox.Show("Transhipment Movement Permit - " & oExcept.Message, "Load Records TranshipmentMovement")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If
                TradEConnectDC.ErrorDatabase.LogException(oExcept)

            Catch oExcept As Exception

                Throw oExcept

            End Try

        Else
            MessageBox.Show("Please check configuration.")
        End If

    End Function

    ''' <summary>
    ''' Returns trade-message rows for one CR number, user and message type whose permit approval
    ''' date falls within the given days. Unlike the searches, a CalnoRixConstant.MinDate() bound is
    ''' not read as "no range"; it is used as given.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, _
                                    ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet Implements ITranshipmentMovementPermit.LoadRecords

        Dim strDatabaseType As String

        strDatabaseType = CalnoRixRegReader.getDatabaseType()

        LoadRecords = New DataSet
        If strDatabaseType = "MySQL" Then

            Dim dbConnectString As String
            Dim dbConnection As MySql.Data.MySqlClient.MySqlConnection
            Dim dbCommand As MySql.Data.MySqlClient.MySqlCommand
            Dim dbAdapter As MySql.Data.MySqlClient.MySqlDataAdapter

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnection = New MySql.Data.MySqlClient.MySqlConnection(dbConnectString)
            dbCommand = New MySql.Data.MySqlClient.MySqlCommand
            dbAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(dbCommand)

            ' The bounds are widened to whole days before the query: a From at 10:45 becomes
            ' 00:00:00, and a To at 16:20 becomes 23:59:59 of its day.
            dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
            dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

            Try

                dbConnection.Open()

                With dbCommand
                    .Connection = dbConnection
                    .CommandTimeout = 120
                    .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT b on "
                    .CommandText &= "(a.CR_Number = b.CR_number "
                    .CommandText &= "and a.Job_Number = b.Job_Number "
                    .CommandText &= "and a.User_ID = b.User_ID) "
                    .CommandText &= "where (a.CR_Number = ?CR_Number and a.User_ID = ?User_ID and a.Message_Type = ?Message_Type "
                    .CommandText &= "and b.Permit_Approval_Date >= ?DateFrom "
                    .CommandText &= "and b.Permit_Approval_Date <= ?DateTo)"
                    .Parameters.Add("?User_ID", strUserID)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?Message_Type", strMessageType)
                    .Parameters.Add("?DateFrom", dteDateFrom)
                    .Parameters.Add("?DateTo", dteDateTo)

                End With

                dbAdapter.Fill(LoadRecords)
                dbCommand = Nothing
                dbConnection.Close()

            Catch oExcept As MySql.Data.MySqlClient.MySqlException

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If
                TradEConnectDC.ErrorDatabase.LogException(oExcept)

            Catch oExcept As Exception

                Throw oExcept

            End Try

        ElseIf strDatabaseType = "SQLEXPRESS" Then

            Dim dbConnectString As String
            Dim dbConnectionSQL As SqlClient.SqlConnection
            Dim dbCommandSQL As SqlClient.SqlCommand
            Dim dbAdapterSQL As SqlClient.SqlDataAdapter

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnectionSQL = New SqlClient.SqlConnection(dbConnectString)
            dbCommandSQL = New SqlClient.SqlCommand
            dbAdapterSQL = New SqlClient.SqlDataAdapter(dbCommandSQL)

            ' Widening happens before the connection opens, so the same whole-day bounds reach the
            ' query. A From and a To on the same day cover that whole day.
            dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
            dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

            Try

                dbConnectionSQL.Open()

                With dbCommandSQL
                    .Connection = dbConnectionSQL
                    .CommandTimeout = 120
                    ' Only the message columns (a.*) are returned. There is no DISTINCT, so a
                    ' message joined to several permit rows with the same keys appears once per
                    ' matching permit row.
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
                    .Parameters.AddWithValue("@DateFrom", dteDateFrom)
                    .Parameters.AddWithValue("@DateTo", dteDateTo)

                End With

                dbAdapterSQL.Fill(LoadRecords)
                dbCommandSQL = Nothing
                dbConnectionSQL.Close()

            Catch oExcept As SqlClient.SqlException

                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", oExcept.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Transhipment Movement Permit - Database SQL General Error.  Error has been logged.", "Load Records TranshipmentMovement")
                Else
                    MessageBox.Show("Transhipment Movement Permit - " & mstrErrorMessage, "Load Records TranshipmentMovement")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If
                TradEConnectDC.ErrorDatabase.LogException(oExcept)

            Catch oExcept As Exception

                Throw oExcept

            End Try

        ElseIf strDatabaseType = "SQLite" Then

            Dim dbConnectString As String
            Dim dbConnectionSQLite As SQLite.SQLiteConnection
            Dim dbCommandSQLite As SQLite.SQLiteCommand
            Dim dbAdapterSQLite As SQLite.SQLiteDataAdapter

            dbConnectString = CalnoRixRegReader.getConnString(strDatabaseType, "")
            dbConnectionSQLite = New SQLite.SQLiteConnection(dbConnectString)
            dbCommandSQLite = New SQLite.SQLiteCommand
            dbAdapterSQLite = New SQLite.SQLiteDataAdapter(dbCommandSQLite)

            ' The bounds are widened to 00:00:00 and 23:59:59 here too.
            dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
            dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

            Try

                dbConnectionSQLite.Open()

                With dbCommandSQLite
                    .Connection = dbConnectionSQLite
                    .CommandTimeout = 120
                    ' Same join and filter as the SQL Server branch, without the NOLOCK hints.
                    .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT b on "
                    .CommandText &= "(a.CR_Number = b.CR_number "
                    .CommandText &= "and a.Job_Number = b.Job_Number "
                    .CommandText &= "and a.User_ID = b.User_ID) "
                    .CommandText &= "where ("
                    .CommandText &= "a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type "
                    .CommandText &= "and b.Permit_Approval_Date >= @Date_From "
                    .CommandText &= "and b.Permit_Approval_Date <=  @Date_To)"
                    .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                    .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                    .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", strMessageType))
                    .Parameters.Add(New SQLite.SQLiteParameter("@Date_From", dteDateFrom))
                    .Parameters.Add(New SQLite.SQLiteParameter("@Date_To", dteDateTo))
                End With

                dbAdapterSQLite.Fill(LoadRecords)
                dbCommandSQLite = Nothing
                dbConnectionSQLite.Close()

            Catch oExcept As SQLite.SQLiteException

                ' SQLite errors show the provider's own text, are logged, and are not rethrown.
                MessageBox.Show("Transhipment Movement Permit - " & oExcept.Message, "Load Records TranshipmentMovement")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                End If
                TradEConnectDC.ErrorDatabase.LogException(oExcept)

            Catch oExcept As Exception

                Throw oExcept

            End Try

        Else
            MessageBox.Show("Please check configuration.")
        End If

    End Function


#End Region

End Class
