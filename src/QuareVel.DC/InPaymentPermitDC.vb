Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Business.Rules.Base
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports TradEConnectDC
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports CalnoRix.Utilities

''' <summary>
''' Data-access class that loads, searches, saves, updates and deletes an in-payment declaration
''' together with its permit. Every method reads the database type from CalnoRixRegReader and
''' runs the MySQL, SQL Server Express or SQLite branch that matches it. It derives from
''' MarshalByRefObject, so callers in another application domain work through a proxy to this
''' instance instead of a copy.
''' </summary>
Public Class InPaymentPermitDC
    Inherits MarshalByRefObject
    Implements IInPaymentPermit, Business.Rules.Base.Validate.IEntityValidation


#Region "Private Declarations"

    ''' <summary>
    ''' Holds the text looked up for the last SQL Server error. Each catch clears it before the
    ''' lookup so that a message from an earlier failure never shows.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As Errors.BusinessErrors
    Private mobjVal As Validate.Validation

#End Region


#Region " IEntityValidation Members "

    ''' <summary>
    ''' Validation is delegated to the shared Validation class with this instance as the entity,
    ''' so the rules see the current InPayment and Permit values.
    ''' </summary>
    Public Function GetBusinessRules() As Errors.BusinessErrors Implements Business.Rules.Base.Validate.IEntityValidation.GetBusinessRules, IBaseInterface.GetBusinessRules
        Return Validate.Validation.GetBusinessRules(Me)
    End Function


#End Region

#Region " Properties for Header "

    ''' <summary>
    ''' Save and Update assign this from the struct they are given before writing, and then pass
    ''' it to the in-payment data class.
    ''' </summary>
    Public Property InPayment() As QuareVel.Shared.Structures.structInPayment Implements QuareVel.Shared.Interfaces.IInPaymentPermit.InPayment
        Get
            Return msInPayment
        End Get
        Set(ByVal Value As QuareVel.Shared.Structures.structInPayment)
            msInPayment = Value
        End Set
    End Property
    Private msInPayment As structInPayment

#End Region

#Region " Properties for Permit "

    ''' <summary>
    ''' Save and Update assign this from the struct they are given before writing, and then pass
    ''' it to the permit data class.
    ''' </summary>
    Public Property Permit() As QuareVel.Shared.Structures.structPermit Implements QuareVel.Shared.Interfaces.IInPaymentPermit.Permit
        Get
            Return msPermit
        End Get
        Set(ByVal Value As QuareVel.Shared.Structures.structPermit)
            msPermit = Value
        End Set
    End Property
    Private msPermit As structPermit

#End Region

    ''' <summary>
    ''' Returns the header rows for one CR number and user. Both values must match exactly; a
    ''' blank argument is not skipped but compared as an empty value.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As System.Data.DataSet Implements QuareVel.Shared.Interfaces.IInPaymentPermit.LoadProxy

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsData As New DataSet
        Dim strConn As String

        ' Both the configured type and each Case literal are upper-cased, so "mysql", "MySql"
        ' and "MYSQL" all pick the same branch. Delete, Load, Save and Update compare with
        ' exact case instead, so a value accepted here can still reach their Case Else.
        Select Case strDatabaseType.ToUpper
            Case "MySQL".ToUpper
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnMySql As MySqlConnection = New MySqlConnection(strConn)
                Dim cmdMySql As MySqlCommand = New MySqlCommand()
                Dim daMySql As MySqlDataAdapter = New MySqlDataAdapter(cmdMySql)
                Try
                    cnnMySql.Open()

                    With cmdMySql
                        .Connection = cnnMySql
                        ' A query that runs longer than 120 seconds is stopped by the provider
                        ' and ends in an exception instead of waiting without limit.
                        .CommandTimeout = 120

                        ' MySQL Connector/NET names parameters with a "?" prefix. The SQL
                        ' Server and SQLite branches use "@".
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)

                    End With
                    ' Fill leaves an already-open connection open, so the Close below is what
                    ' releases it on the success path.
                    daMySql.Fill(dsData)
                    cmdMySql = Nothing
                    cnnMySql.Close()
                    ' When no row matches, the caller gets a DataSet with an empty table
                    ' rather than Nothing. Nothing comes back only from the error paths and
                    ' Case Else.
                    Return dsData

                Catch ex As MySqlException
                    ' The no-prompt event log entry is written only when the Windows user is
                    ' in the built-in Administrators role. The ErrorDatabase entry on the next
                    ' line is written for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    Return Nothing
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS".ToUpper
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSqlServer As SqlConnection = New SqlConnection(strConn)
                Dim cmdSqlServer As SqlCommand = New SqlCommand()
                Dim daSqlServer As SqlDataAdapter = New SqlDataAdapter(cmdSqlServer)
                Try
                    cnnSqlServer.Open()

                    With cmdSqlServer
                        .Connection = cnnSqlServer
                        .CommandTimeout = 120

                        ' WITH(NOLOCK) reads without taking shared locks. The query is not
                        ' blocked by writers, but it can return rows from transactions that
                        ' have not been committed yet.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) " & _
                                        "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        ' AddWithValue takes the parameter type from the .NET value, so a
                        ' String is sent as nvarchar.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)

                    End With
                    daSqlServer.Fill(dsData)
                    cmdSqlServer = Nothing
                    cnnSqlServer.Close()
                    Return dsData

                Catch ex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' The SQL Server error number is the lookup key into the XML message file.
                    ' The same number always yields the same user text.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    ' A blank lookup result means the number has no entry, so a general
                    ' message is shown instead. The details still go to the error log below.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", _
                                        "Load In Payment")
                    Else
                        ' The looked-up text is shown with an "In Payment - " prefix under the
                        ' operation's caption, so the user can tell which screen failed.
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ' The exception is logged to the error database on every failure, whether
                    ' or not the administrator log entry above was written.
                    ErrorDatabase.LogException(ex)
                    ' Database errors are shown and logged here and not rethrown, so the
                    ' caller must test the result for Nothing.
                    Return Nothing
                Catch ex As Exception
                    ' Any other exception is rethrown without a message box, so only provider
                    ' errors are reported to the user from inside this method.
                    Throw ex
                End Try

            Case "SQLite".ToUpper
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSqLite As SQLiteConnection = New SQLiteConnection(strConn)
                Dim cmdSqLite As SQLiteCommand = New SQLiteCommand()
                Dim daSqLite As SQLiteDataAdapter = New SQLiteDataAdapter(cmdSqLite)

                Try
                    cnnSqLite.Open()

                    With cmdSqLite
                        .Connection = cnnSqLite
                        ' Same 120-second limit as the other branches, so a switch between
                        ' databases does not change how long a search may run.
                        .CommandTimeout = 120

                        ' SQLite has no NOLOCK hint, so this text differs from the SQL Server
                        ' query only by that clause.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER " & _
                                        "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)

                    End With
                    daSqLite.Fill(dsData)
                    cmdSqLite = Nothing
                    cnnSqLite.Close()
                    Return dsData

                Catch ex As SQLiteException
                    MessageBox.Show("In Payment - " & ex.Message, "Load In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    Return Nothing
                Catch ex As Exception
                    Throw ex
                End Try

            ' An unrecognised database type shows a configuration message and returns Nothing,
            ' the same result as a database error.
            Case Else
                MessageBox.Show("Please check configuration.")
                Return Nothing

        End Select

        Return dsData
    End Function

    ''' <summary>
    ''' Same header lookup as the two-key overload, narrowed to one message type. All three
    ''' values must match exactly.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, _
                                ByVal strMessageType As String) As System.Data.DataSet Implements QuareVel.Shared.Interfaces.IInPaymentPermit.LoadProxy

        'Comment  : LoadProxy for DataSet


        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsData As New DataSet
        Dim strConn As String
        Select Case strDatabaseType.ToUpper
            Case "MySQL".ToUpper
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnMySql As MySqlConnection = New MySqlConnection(strConn)
                Dim cmdMySql As MySqlCommand = New MySqlCommand()
                Dim daMySql As MySqlDataAdapter = New MySqlDataAdapter(cmdMySql)
                Try
                    cnnMySql.Open()

                    With cmdMySql
                        .Connection = cnnMySql
                        .CommandTimeout = 120

                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number " & _
                                        "AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)

                    End With
                    daMySql.Fill(dsData)
                    cmdMySql = Nothing
                    cnnMySql.Close()
                    Return dsData

                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    Return Nothing
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLEXPRESS".ToUpper
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSqlServer As SqlConnection = New SqlConnection(strConn)
                Dim cmdSqlServer As SqlCommand = New SqlCommand()
                Dim daSqlServer As SqlDataAdapter = New SqlDataAdapter(cmdSqlServer)
                Try
                    cnnSqlServer.Open()

                    With cmdSqlServer
                        .Connection = cnnSqlServer
                        .CommandTimeout = 120

                        ' Same dirty-read hint as the other SQL Server reads. A header that
                        ' another session is still writing can appear here.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) " & _
                                        "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)

                    End With
                    daSqlServer.Fill(dsData)
                    cmdSqlServer = Nothing
                    cnnSqlServer.Close()
                    Return dsData

                Catch ex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", _
                                        "Load In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    Return Nothing
                Catch ex As Exception
                    Throw ex
                End Try

            Case "SQLite".ToUpper
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSqLite As SQLiteConnection = New SQLiteConnection(strConn)
                Dim cmdSqLite As SQLiteCommand = New SQLiteCommand()
                Dim daSqLite As SQLiteDataAdapter = New SQLiteDataAdapter(cmdSqLite)

                Try
                    cnnSqLite.Open()

                    With cmdSqLite
                        .Connection = cnnSqLite
                        .CommandTimeout = 120

                        .CommandText = "SELECT * FROM TTEC_TED_HEADER " & _
                                        "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)

                    End With
                    daSqLite.Fill(dsData)
                    cmdSqLite = Nothing
                    cnnSqLite.Close()
                    Return dsData

                Catch ex As SQLiteException
                    MessageBox.Show("In Payment - " & ex.Message, "Load In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    Return Nothing
                Catch ex As Exception
                    Throw ex
                End Try

            Case Else
                ' An unrecognised type yields Nothing after a prompt, so callers cannot tell a
                ' configuration fault from a database error by the return value.
                MessageBox.Show("Please check configuration.")
                Return Nothing

        End Select

        Return dsData
    End Function

    ''' <summary>
    ''' Searches jobs for one CR number, with optional filters on user, message type, approval
    ''' condition prefix, importer name and approval-date range. Blank or whitespace-only
    ''' strings and MinDate dates switch a filter off.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, _
                                ByVal strMessageType As String, _
                                    ByVal strPermitApprovalCode As String, _
                                    ByVal strImporterName As String, _
                                    ByVal dtePermitApprovalDateTo As Date, _
                                    ByVal dtePermitApprovalDateFrom As Date) As System.Data.DataSet Implements QuareVel.Shared.Interfaces.IInPaymentPermit.LoadProxy
        'Comment  : LoadProxy for DataSet

        Dim strDateTo As String
        Dim strDateFrom As String
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsData As New DataSet
        Dim strConn As String
        Select Case strDatabaseType.ToUpper
            Case "MySQL".ToUpper

            Case "SQLEXPRESS".ToUpper
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSqlServer As SqlConnection = New SqlConnection(strConn)
                Dim cmdSqlServer As SqlCommand = New SqlCommand()
                Dim daSqlServer As SqlDataAdapter = New SqlDataAdapter(cmdSqlServer)

                strDateTo = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strDateFrom = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)
                Try
                    cnnSqlServer.Open()

                    With cmdSqlServer
                        .Connection = cnnSqlServer
                        .CommandTimeout = 120

                        ' Every join is an inner join, so a job is returned only when it has
                        ' at least one approval condition, party and permit row. Because one
                        ' job can match several condition and party rows, DISTINCT collapses
                        ' the result to one row per job, CR, user and message type.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type FROM" & _
                                        " TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b WITH(NOLOCK)" & _
                                        " ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID)" & _
                                        " JOIN TTEC_TED_PARTY c WITH(NOLOCK)" & _
                                        " ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID)" & _
                                        " JOIN TTEC_TED_PERMIT d WITH(NOLOCK)" & _
                                        " ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID)" & _
                                        " WHERE ("

                        ' The CR number clause is always written first and is always required.
                        ' Each optional clause below therefore starts with " AND", and none of
                        ' them can become the first term after "WHERE (".
                        .CommandText &= "a.CR_Number = @CR_Number"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)

                        ' Trim makes a value of spaces count as blank, so "   " adds no user
                        ' filter.
                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If

                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            .Parameters.AddWithValue("@Message_Type", strMessageType)
                        End If

                        If Len(Trim(strPermitApprovalCode)) > 0 Then
                            .CommandText &= " AND b.Condition_Code_Description_1 LIKE @Condition_Code_Description_1"
                            ' The trailing "%" makes this a prefix match. A code of "AB"
                            ' matches descriptions "AB", "AB1" and "ABC DEF" but not "XAB".
                            .Parameters.AddWithValue("@Condition_Code_Description_1", strPermitApprovalCode & "%")
                        End If

                        If Len(Trim(strImporterName)) > 0 Then
                            ' The importer name must match Party_Name_1 exactly, and only on
                            ' party rows of type 'IM'.
                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = 'IM'"
                            .Parameters.AddWithValue("@Party_Name_1", strImporterName)
                        End If

                        ' The approval-date window is applied only when both dates differ from
                        ' CalnoRixConstant.MinDate. Passing MinDate for either one drops the
                        ' date filter entirely rather than leaving one side open.
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate And _
                            dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate Then
                            ' From is moved back to midnight, so a From of 3 March 14:20
                            ' starts the range at 3 March 00:00:00.
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            ' To is moved forward to 23:59:59, so a To of 5 March 09:00 ends
                            ' the range at 5 March 23:59:59. With the >= and <= tests, whole
                            ' days from 3 to 5 March are included.
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                            .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"

                            ' The adjusted dates are sent as typed parameters, not as
                            ' formatted strings, so the server compares them as date values.
                            .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                        End If

                        ' Closes the bracket opened after WHERE. Every optional clause must be
                        ' appended before this line.
                        .CommandText &= ")"
                    End With
                    daSqlServer.Fill(dsData)
                    cmdSqlServer = Nothing
                    cnnSqlServer.Close()
                    Return dsData

                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", _
                                        "Load In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    Return Nothing
                Catch ex As Exception
                    Throw ex
                End Try

            ' The SQLite branch builds the same query and filters as SQL Server, without the
            ' NOLOCK hints.
            Case "SQLite".ToUpper
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim CnnSqLite As SQLiteConnection = New SQLiteConnection(strConn)
                Dim cmdSqLite As SQLiteCommand = New SQLiteCommand()
                Dim daSqLite As SQLiteDataAdapter = New SQLiteDataAdapter(cmdSqLite)

                strDateTo = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strDateFrom = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)
                Try
                    CnnSqLite.Open()

                    With cmdSqLite
                        .Connection = CnnSqLite
                        .CommandTimeout = 120

                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type FROM" & _
                                        " TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b" & _
                                        " ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID)" & _
                                        " JOIN TTEC_TED_PARTY c" & _
                                        " ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID)" & _
                                        " JOIN TTEC_TED_PERMIT d" & _
                                        " ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID)" & _
                                        " WHERE ("

                        .CommandText &= "a.CR_Number = @CR_Number"
                        ' SQLite parameters are created explicitly and then added, with the
                        ' same "@" names the command text uses.
                        Dim p1 As New SQLiteParameter("@CR_Number", strCRNumber)
                        .Parameters.Add(p1)

                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            Dim p2 As New SQLiteParameter("@User_ID", strUserID)
                            .Parameters.Add(p2)
                        End If

                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            Dim p3 As New SQLiteParameter("@Message_Type", strMessageType)
                            .Parameters.Add(p3)
                        End If

                        If Len(Trim(strPermitApprovalCode)) > 0 Then
                            .CommandText &= " AND b.Condition_Code_Description_1 LIKE @Condition_Code_Description_1"
                            ' Same prefix rule as the SQL Server branch: the pattern is the
                            ' code followed by "%".
                            Dim p7 As New SQLiteParameter("@Condition_Code_Description_1", strPermitApprovalCode & "%")
                            .Parameters.Add(p7)
                        End If

                        If Len(Trim(strImporterName)) > 0 Then
                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = 'IM'"
                            Dim p4 As New SQLiteParameter("@Party_Name_1", strImporterName)
                            .Parameters.Add(p4)
                        End If

                        ' Same rule: the date window applies only when neither date is
                        ' MinDate.
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate And _
                            dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate Then
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                            .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            Dim p5 As New SQLiteParameter("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            Dim p6 As New SQLiteParameter("@Permit_Approval_Date_To", dtePermitApprovalDateTo)

                            .Parameters.Add(p5)
                            .Parameters.Add(p6)
                        End If

                        .CommandText &= ")"
                    End With
                    daSqLite.Fill(dsData)
                    cmdSqLite = Nothing
                    CnnSqLite.Close()
                    Return dsData
                Catch ex As SQLiteException
                    MessageBox.Show("In Payment - " & ex.Message, "Load In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    Return Nothing
                Catch ex As Exception
                    Throw ex
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
                Return Nothing

        End Select

        Return dsData
    End Function

    ''' <summary>
    ''' Wider search for one CR number that also filters by job number, declaration type,
    ''' importer, exporter, carrier agents, flight numbers, vessel names and approval-date
    ''' range. Blank or whitespace-only strings and MinDate dates turn a filter off.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strJobNumber As String, _
                              ByVal strUserID As String, ByVal strMessageType As String, _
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
                                    ByVal dtePermitApprovalDateTo As Date) As System.Data.DataSet Implements QuareVel.Shared.Interfaces.IInPaymentPermit.LoadProxy
        'Comment  : LoadProxy for DataSet


        Dim strDateTo As String
        Dim strDateFrom As String
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsData As New DataSet
        Dim strConn As String
        Select Case strDatabaseType.ToUpper
            Case "MySQL".ToUpper

            Case "SQLEXPRESS".ToUpper
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSqlServer As SqlConnection = New SqlConnection(strConn)
                Dim cmdSqlServer As SqlCommand = New SqlCommand()
                Dim daSqlServer As SqlDataAdapter = New SqlDataAdapter(cmdSqlServer)
                strDateTo = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strDateFrom = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)
                Try
                    cnnSqlServer.Open()

                    With cmdSqlServer
                        .Connection = cnnSqlServer
                        .CommandTimeout = 120

                        ' The inner joins to the transport and header tables mean a job
                        ' without a transport row or header row is never returned, even when
                        ' no transport or declaration filter is set.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type FROM" & _
                                        " TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b WITH(NOLOCK)" & _
                                        " ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID)" & _
                                        " JOIN TTEC_TED_PARTY c WITH(NOLOCK)" & _
                                        " ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID)" & _
                                        " JOIN TTEC_TED_PERMIT d WITH(NOLOCK)" & _
                                        " ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID)" & _
                                        " JOIN TTEC_TED_TRANSPORT e WITH(NOLOCK)" & _
                                        " ON (a.Job_Number = e.Job_Number AND a.CR_Number = e.CR_Number AND a.User_ID = e.User_ID)" & _
                                        " JOIN TTEC_TED_HEADER f WITH(NOLOCK)" & _
                                        " ON (a.Job_Number = f.Job_Number AND a.CR_Number = f.CR_Number AND a.User_ID = f.User_ID)" & _
                                        " WHERE ("

                        ' The CR number is always the first condition, so each optional clause
                        ' that follows can begin with " AND".
                        .CommandText &= "a.CR_Number = @CR_Number"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)

                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If

                        If Len(Trim(strJobNumber)) > 0 Then
                            ' The job number narrows the search to a single job when it is
                            ' supplied.
                            .CommandText &= " AND a.Job_Number = @Job_Number"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        End If

                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            .Parameters.AddWithValue("@Message_Type", strMessageType)
                        End If

                        If Len(Trim(strDeclarationType)) > 0 Then
                            ' The declaration type is read from the header table (alias f),
                            ' not from the message table.
                            .CommandText &= " AND f.Declaration_Type = @Declaration_Type"
                            .Parameters.AddWithValue("@Declaration_Type", strDeclarationType)
                        End If

                        If Len(Trim(strImporterName)) > 0 Then
                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                            .Parameters.AddWithValue("@Party_Name_1", strImporterName)
                            .Parameters.AddWithValue("@Type", "IM")
                        End If

                        If Len(Trim(strExporterName)) > 0 Then
                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                            .Parameters.AddWithValue("@Party_Name_1", strExporterName)
                            .Parameters.AddWithValue("@Type", "EX")
                        End If

                        If Len(Trim(strInCarrierAgent)) > 0 Then
                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                            .Parameters.AddWithValue("@Party_Name_1", strInCarrierAgent)
                            .Parameters.AddWithValue("@Type", "CG")
                        End If

                        If Len(Trim(strOutCarrierAgent)) > 0 Then
                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                            .Parameters.AddWithValue("@Party_Name_1", strOutCarrierAgent)
                            .Parameters.AddWithValue("@Type", "CA")
                        End If

                        If Len(Trim(strInFlightNumber)) > 0 Then
                            ' The inbound flight number is matched against Transport_ID on
                            ' transport rows whose direction is "IN".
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

                        ' Both dates must be set for the window to apply, the same rule as the
                        ' shorter search.
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate And _
                            dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate Then
                            ' From is moved to 00:00:00 of its day, so the first day of the
                            ' window is included in full.
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            ' To is moved to 23:59:59 of its day, so the last day of the
                            ' window is included in full.
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                            .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"

                            .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                        End If

                        .CommandText &= ")"

                    End With
                    daSqlServer.Fill(dsData)
                    cmdSqlServer = Nothing
                    cnnSqlServer.Close()
                    Return dsData

                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", _
                                        "Load In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    Return Nothing
                Catch ex As Exception
                    Throw ex
                End Try

            ' The SQLite branch mirrors the SQL Server query without NOLOCK.
            Case "SQLite".ToUpper
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim CnnSqLite As SQLiteConnection = New SQLiteConnection(strConn)
                Dim cmdSqLite As SQLiteCommand = New SQLiteCommand()
                Dim daSqLite As SQLiteDataAdapter = New SQLiteDataAdapter(cmdSqLite)

                strDateTo = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strDateFrom = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)
                Try
                    CnnSqLite.Open()

                    With cmdSqLite
                        .Connection = CnnSqLite
                        .CommandTimeout = 120

                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type FROM" & _
                                        " TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b" & _
                                        " ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID)" & _
                                        " JOIN TTEC_TED_PARTY c" & _
                                        " ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID)" & _
                                        " JOIN TTEC_TED_PERMIT d" & _
                                        " ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID)" & _
                                        " JOIN TTEC_TED_TRANSPORT e" & _
                                        " ON (a.Job_Number = e.Job_Number AND a.CR_Number = e.CR_Number AND a.User_ID = e.User_ID)" & _
                                        " JOIN TTEC_TED_HEADER f" & _
                                        " ON (a.Job_Number = f.Job_Number AND a.CR_Number = f.CR_Number AND a.User_ID = f.User_ID)" & _
                                        " WHERE ("

                        .CommandText &= "a.CR_Number = @CR_Number"
                        ' The CR parameter is always added, so the query never runs without a
                        ' CR filter.
                        Dim p1 As New SQLiteParameter("@CR_Number", strCRNumber)
                        .Parameters.Add(p1)

                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            Dim p2 As New SQLiteParameter("@User_ID", strUserID)
                            .Parameters.Add(p2)
                        End If

                        If Len(Trim(strJobNumber)) > 0 Then
                            .CommandText &= " AND a.Job_Number = @Job_Number"
                            Dim p7 As New SQLiteParameter("@Job_Number", strJobNumber)
                            .Parameters.Add(p7)
                        End If

                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            Dim p3 As New SQLiteParameter("@Message_Type", strMessageType)
                            .Parameters.Add(p3)
                        End If

                        If Len(Trim(strDeclarationType)) > 0 Then
                            ' As in the SQL Server branch, the declaration type filter targets
                            ' the header table.
                            .CommandText &= " AND f.Declaration_Type = @Declaration_Type"
                            Dim p8 As New SQLiteParameter("@Declaration_Type", strDeclarationType)
                            .Parameters.Add(p8)
                        End If

                        If Len(Trim(strImporterName)) > 0 Then
                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                            Dim p4 As New SQLiteParameter("@Party_Name_1", strImporterName)
                            Dim p10 As New SQLiteParameter("@Type", "IM")
                            .Parameters.Add(p4)
                            .Parameters.Add(p10)
                        End If

                        If Len(Trim(strExporterName)) > 0 Then
                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                            Dim p12 As New SQLiteParameter("@Party_Name_1", strExporterName)
                            Dim p13 As New SQLiteParameter("@Type", "EX")
                            .Parameters.Add(p12)
                            .Parameters.Add(p13)
                        End If

                        If Len(Trim(strInCarrierAgent)) > 0 Then
                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                            Dim p14 As New SQLiteParameter("@Party_Name_1", strInCarrierAgent)
                            Dim p15 As New SQLiteParameter("@Type", "CG")
                            .Parameters.Add(p14)
                            .Parameters.Add(p15)
                        End If

                        If Len(Trim(strOutCarrierAgent)) > 0 Then
                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                            Dim p16 As New SQLiteParameter("@Party_Name_1", strOutCarrierAgent)
                            Dim p17 As New SQLiteParameter("@Type", "CA")
                            .Parameters.Add(p16)
                            .Parameters.Add(p17)
                        End If

                        If Len(Trim(strInFlightNumber)) > 0 Then
                            .CommandText &= " AND e.Transport_ID = @Transport_ID AND e.Direction = @Direction"
                            Dim p18 As New SQLiteParameter("@Transport_ID", strInFlightNumber)
                            Dim p19 As New SQLiteParameter("@Direction", "IN")
                            .Parameters.Add(p18)
                            .Parameters.Add(p19)
                        End If

                        If Len(Trim(strOutFlightNumber)) > 0 Then
                            .CommandText &= " AND e.Transport_ID = @Transport_ID AND e.Direction = @Direction"
                            Dim p20 As New SQLiteParameter("@Transport_ID", strOutFlightNumber)
                            Dim p21 As New SQLiteParameter("@Direction", "OU")
                            .Parameters.Add(p20)
                            .Parameters.Add(p21)
                        End If

                        If Len(Trim(strInVesselName)) > 0 Then
                            .CommandText &= " AND e.Vessel_Name = @Vessel_Name AND e.Direction = @Direction"
                            Dim p22 As New SQLiteParameter("@Vessel_Name", strInVesselName)
                            Dim p23 As New SQLiteParameter("@Direction", "IN")
                            .Parameters.Add(p22)
                            .Parameters.Add(p23)
                        End If

                        If Len(Trim(strOutVesselName)) > 0 Then
                            .CommandText &= " AND e.Vessel_Name = @Vessel_Name AND e.Direction = @Direction"
                            Dim p24 As New SQLiteParameter("@Vessel_Name", strOutVesselName)
                            Dim p25 As New SQLiteParameter("@Direction", "OU")
                            .Parameters.Add(p24)
                            .Parameters.Add(p25)
                        End If


                        ' Both dates must be set for the window to apply.
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate And _
                            dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate Then
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                            .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            Dim p26 As New SQLiteParameter("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            Dim p27 As New SQLiteParameter("@Permit_Approval_Date_To", dtePermitApprovalDateTo)

                            .Parameters.Add(p26)
                            .Parameters.Add(p27)
                        End If

                        .CommandText &= ")"

                    End With
                    ' When no job matches, the caller gets an empty table; Nothing is returned
                    ' only on an error.
                    daSqLite.Fill(dsData)
                    cmdSqLite = Nothing
                    CnnSqLite.Close()
                    Return dsData
                Catch ex As SQLiteException
                    MessageBox.Show("In Payment - " & ex.Message, "Load In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    Return Nothing
                Catch ex As Exception
                    Throw ex
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
                Return Nothing

        End Select

        Return dsData
    End Function

    ''' <summary>
    ''' Deletes the in-payment record and the permit for one job, CR number and user.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, ByVal strUserID As String) Implements QuareVel.Shared.Interfaces.IInPaymentPermit.Delete
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim strConn As String
        ' Unlike the searches, this Select compares the configured type with its exact case
        ' and no ToUpper. The stored value must read "MySQL", "SQLEXPRESS" or "SQLite"
        ' exactly. Any other spelling falls to Case Else, which only shows a message: nothing
        ' is deleted and no exception reaches the caller.
        Select Case strDatabaseType
            Case "MySQL"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnMySql As MySqlConnection = New MySqlConnection(strConn)
                Dim TraMySql As MySqlTransaction = Nothing
                Dim cmdMySql As MySqlCommand = New MySqlCommand()
                Try
                    cnnMySql.Open()
                    'BeginTrans
                    TraMySql = cnnMySql.BeginTransaction
                    ' BeginTransaction has just opened a transaction on this method's own
                    ' connection, before either data class is called.
                    Dim _objInPaymentDC As IInPayment = New DC.InPaymentDC
                    With _objInPaymentDC
                        ' The in-payment record is deleted before the permit. It has no
                        ' transaction overload and receives only the three keys; the permit
                        ' delete below is handed this transaction.
                        .Delete(strJobNumber, strCRNumber, strUserID)
                    End With
                    _objInPaymentDC = Nothing

                    Dim _objPermitDC As IPermit = New DC.PermitDC
                    With _objPermitDC
                        .Delete(TraMySql, strJobNumber, strCRNumber, strUserID)
                    End With
                    _objPermitDC = Nothing

                    ' The commit is reached only when both deletes return without an
                    ' exception.
                    TraMySql.Commit()

                    TraMySql = Nothing
                    cmdMySql = Nothing

                    cnnMySql.Close()

                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    If TraMySql IsNot Nothing Then TraMySql.Rollback()
                    TraMySql = Nothing
                    cnnMySql.Close()
                    Throw ex
                Catch ex As Exception
                    ' On any other exception the transaction is rolled back, the connection is
                    ' closed and the exception is rethrown, without a message box.
                    If TraMySql IsNot Nothing Then TraMySql.Rollback()
                    TraMySql = Nothing
                    cnnMySql.Close()
                    Throw ex
                End Try
            ' Same two deletes in the same order as the MySQL branch.
            Case "SQLEXPRESS"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSqlServer As SqlConnection = New SqlConnection(strConn)
                Dim TrnSqlServer As SqlTransaction = Nothing
                Dim cmdSqlServer As SqlCommand = New SqlCommand()
                Try
                    cnnSqlServer.Open()
                    'BeginTrans
                    TrnSqlServer = cnnSqlServer.BeginTransaction

                    ' The in-payment delete runs first here as well, so both branches follow
                    ' the same order.
                    Dim _objInPaymentDC As IInPayment = New DC.InPaymentDC
                    With _objInPaymentDC
                        .Delete(strJobNumber, strCRNumber, strUserID)
                    End With
                    _objInPaymentDC = Nothing

                    Dim _objPermitDC As IPermit = New DC.PermitDC
                    With _objPermitDC

                        .Delete(TrnSqlServer, strJobNumber, strCRNumber, strUserID)
                    End With
                    _objPermitDC = Nothing

                    ' The commit is reached only after both deletes return.
                    TrnSqlServer.Commit()

                    TrnSqlServer = Nothing
                    cmdSqlServer = Nothing
                    cnnSqlServer.Close()
                Catch ex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", _
                                        "Delete In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Delete In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    ' Unlike the reads, which return Nothing, a failed delete rolls back and
                    ' rethrows after the message and log, so the caller always sees the
                    ' failure.
                    If TrnSqlServer IsNot Nothing Then TrnSqlServer.Rollback()
                    TrnSqlServer = Nothing
                    cnnSqlServer.Close()
                    Throw ex
                Catch ex As Exception
                    If TrnSqlServer IsNot Nothing Then TrnSqlServer.Rollback()
                    TrnSqlServer = Nothing
                    cnnSqlServer.Close()
                    Throw ex
                End Try
            ' The SQLite branch runs the same two deletes in the same order.
            Case "SQLite"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSqLite As SQLiteConnection = New SQLiteConnection(strConn)
                Dim TrnSqLite As SQLiteTransaction = Nothing
                Dim cmdSqLite As SQLiteCommand = New SQLiteCommand()
                Try
                    cnnSqLite.Open()
                    'BeginTrans
                    TrnSqLite = cnnSqLite.BeginTransaction
                    Dim _objInPaymentDC As IInPayment = New DC.InPaymentDC
                    With _objInPaymentDC
                        .Delete(strJobNumber, strCRNumber, strUserID)
                    End With
                    _objInPaymentDC = Nothing

                    Dim _objPermitDC As IPermit = New DC.PermitDC
                    With _objPermitDC
                        .Delete(TrnSqLite, strJobNumber, strCRNumber, strUserID)
                    End With
                    _objPermitDC = Nothing

                    TrnSqLite.Commit()

                    TrnSqLite = Nothing
                    cmdSqLite = Nothing
                    cnnSqLite.Close()
                Catch ex As SQLiteException
                    ' SQLite errors show the provider's own message, since the XML lookup is
                    ' keyed by SQL Server error numbers.
                    MessageBox.Show("In Payment - " & ex.Message, "Delete In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    If TrnSqLite IsNot Nothing Then TrnSqLite.Rollback()
                    TrnSqLite = Nothing
                    cnnSqLite.Close()
                    Throw ex
                Catch ex As Exception
                    ' Any other exception rolls back, closes the connection and rethrows.
                    If TrnSqLite IsNot Nothing Then TrnSqLite.Rollback()
                    TrnSqLite = Nothing
                    cnnSqLite.Close()
                    Throw ex
                End Try
            ' An unknown type only shows a message: nothing is deleted and the caller gets no
            ' exception.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

    ''' <summary>
    ''' Deletes the in-payment record for one message type together with every permit under the
    ''' same job, CR and user.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, ByVal strUserID As String, _
                        ByVal strMessageType As String) Implements QuareVel.Shared.Interfaces.IInPaymentPermit.Delete

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim strConn As String
        Select Case strDatabaseType
            Case "MySQL"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnMySql As MySqlConnection = New MySqlConnection(strConn)
                Dim TraMySql As MySqlTransaction = Nothing
                Dim cmdMySql As MySqlCommand = New MySqlCommand()
                Try
                    cnnMySql.Open()
                    'BeginTrans
                    TraMySql = cnnMySql.BeginTransaction
                    Dim _objInPaymentDC As IInPayment = New DC.InPaymentDC
                    With _objInPaymentDC
                        ' The message type narrows only the in-payment delete. The permit
                        ' delete that follows takes job, CR and user, so it removes permits
                        ' under those keys whatever their message type.
                        .Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    End With
                    _objInPaymentDC = Nothing

                    Dim _objPermitDC As IPermit = New DC.PermitDC
                    With _objPermitDC
                        .Delete(TraMySql, strJobNumber, strCRNumber, strUserID)
                    End With
                    _objPermitDC = Nothing

                    TraMySql.Commit()

                    TraMySql = Nothing
                    cmdMySql = Nothing

                    cnnMySql.Close()

                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    If TraMySql IsNot Nothing Then TraMySql.Rollback()
                    TraMySql = Nothing
                    cnnMySql.Close()
                    Throw ex
                Catch ex As Exception
                    If TraMySql IsNot Nothing Then TraMySql.Rollback()
                    TraMySql = Nothing
                    cnnMySql.Close()
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSqlServer As SqlConnection = New SqlConnection(strConn)
                Dim TrnSqlServer As SqlTransaction = Nothing
                Dim cmdSqlServer As SqlCommand = New SqlCommand()
                Try
                    cnnSqlServer.Open()
                    'BeginTrans
                    TrnSqlServer = cnnSqlServer.BeginTransaction

                    Dim _objInPaymentDC As IInPayment = New DC.InPaymentDC
                    With _objInPaymentDC
                        ' Only the in-payment delete gets the message type.
                        .Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    End With
                    _objInPaymentDC = Nothing

                    Dim _objPermitDC As IPermit = New DC.PermitDC
                    With _objPermitDC
                        .Delete(TrnSqlServer, strJobNumber, strCRNumber, strUserID)
                    End With
                    _objPermitDC = Nothing

                    TrnSqlServer.Commit()

                    TrnSqlServer = Nothing
                    cmdSqlServer = Nothing
                    cnnSqlServer.Close()
                Catch ex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", _
                                        "Delete In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Delete In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    If TrnSqlServer IsNot Nothing Then TrnSqlServer.Rollback()
                    TrnSqlServer = Nothing
                    cnnSqlServer.Close()
                    Throw ex
                Catch ex As Exception
                    If TrnSqlServer IsNot Nothing Then TrnSqlServer.Rollback()
                    TrnSqlServer = Nothing
                    cnnSqlServer.Close()
                    Throw ex
                End Try
            Case "SQLite"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSqlite As SQLiteConnection = New SQLiteConnection(strConn)
                Dim TraSqlite As SQLiteTransaction = Nothing
                Dim cmdSqlite As SQLiteCommand = New SQLiteCommand()
                Try
                    cnnSqlite.Open()
                    'BeginTrans
                    TraSqlite = cnnSqlite.BeginTransaction
                    Dim _objInPaymentDC As IInPayment = New DC.InPaymentDC
                    With _objInPaymentDC
                        ' As in the other branches, the message type reaches only the
                        ' in-payment delete.
                        .Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    End With
                    _objInPaymentDC = Nothing

                    Dim _objPermitDC As IPermit = New DC.PermitDC
                    With _objPermitDC
                        .Delete(TraSqlite, strJobNumber, strCRNumber, strUserID)
                    End With
                    _objPermitDC = Nothing

                    TraSqlite.Commit()

                    TraSqlite = Nothing
                    cmdSqlite = Nothing

                    cnnSqlite.Close()

                Catch ex As SQLiteException
                    MessageBox.Show("In Payment - " & ex.Message, "Delete In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    If TraSqlite IsNot Nothing Then TraSqlite.Rollback()
                    TraSqlite = Nothing
                    cnnSqlite.Close()
                    Throw ex
                Catch ex As Exception
                    If TraSqlite IsNot Nothing Then TraSqlite.Rollback()
                    TraSqlite = Nothing
                    cnnSqlite.Close()
                    Throw ex
                End Try
            Case Else
                ' An unknown type deletes nothing and raises nothing; only the message is
                ' shown.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Loads the in-payment record and the permit for one job, CR number and user into a single
    ''' struct.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String) As QuareVel.Shared.Structures.structInPaymentPermit Implements QuareVel.Shared.Interfaces.IInPaymentPermit.Load
        Dim sHeaderList As New structInPaymentPermit
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim strConn As String
        Select Case strDatabaseType
            Case "MySQL"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnMySql As New MySqlConnection(strConn)
                Dim cmdMySql As MySqlCommand = New MySqlCommand()
                Dim daMySql As MySqlDataAdapter = New MySqlDataAdapter(cmdMySql)
                Dim dsDataSet As DataSet = New DataSet()
                Dim TraMySql As MySqlTransaction = Nothing
                Try
                    cnnMySql.Open()

                    TraMySql = cnnMySql.BeginTransaction
                    Dim _objInPaymentDC As IInPayment = New InPaymentDC
                    ' The in-payment part is filled first, then the permit. A failure in
                    ' either call skips the commit and goes to the catch below.
                    sHeaderList.InPayment = _objInPaymentDC.Load(strJobNumber, strCRNumber, strUserID)
                    _objInPaymentDC = Nothing
                    Dim _objPermitDC As IPermit = New DC.PermitDC
                    ' The permit is read with the same three keys as the in-payment record.
                    sHeaderList.Permit = _objPermitDC.Load(strJobNumber, strCRNumber, strUserID)
                    _objPermitDC = Nothing

                    ' Nothing is written between BeginTransaction and Commit, so committing
                    ' only ends the transaction that was opened on this connection.
                    TraMySql.Commit()
                    cnnMySql.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    dsDataSet = Nothing
                    If TraMySql IsNot Nothing Then TraMySql.Rollback()
                    cnnMySql.Close()
                    Throw ex
                Catch Ex As Exception
                    dsDataSet = Nothing
                    If TraMySql IsNot Nothing Then TraMySql.Rollback()
                    cnnMySql.Close()
                    Throw Ex
                End Try
            Case "SQLEXPRESS"

                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSqlServer As New SqlConnection(strConn)
                Dim cmdSqlServer As SqlCommand = New SqlCommand()
                Dim daSqlServer As SqlDataAdapter = New SqlDataAdapter(cmdSqlServer)
                Dim dsDataSet As DataSet = New DataSet()
                Dim TraSqlServer As SqlTransaction = Nothing
                Try
                    cnnSqlServer.Open()

                    TraSqlServer = cnnSqlServer.BeginTransaction
                    Dim _objInPaymentDC As IInPayment = New InPaymentDC
                    ' Same two loads, in the same order, as the MySQL branch.
                    sHeaderList.InPayment = _objInPaymentDC.Load(strJobNumber, strCRNumber, strUserID)
                    _objInPaymentDC = Nothing
                    Dim _objPermitDC As IPermit = New DC.PermitDC
                    sHeaderList.Permit = _objPermitDC.Load(strJobNumber, strCRNumber, strUserID)
                    _objPermitDC = Nothing

                    TraSqlServer.Commit()
                    cnnSqlServer.Close()
                Catch ex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", _
                                        "Load In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    dsDataSet = Nothing
                    ' After the message and log, the transaction is rolled back and the
                    ' exception rethrown, so a failed load never returns a half-filled struct.
                    If TraSqlServer IsNot Nothing Then TraSqlServer.Rollback()
                    cnnSqlServer.Close()
                    Throw ex
                Catch Ex As Exception
                    dsDataSet = Nothing
                    If TraSqlServer IsNot Nothing Then TraSqlServer.Rollback()
                    cnnSqlServer.Close()
                    Throw Ex
                End Try
            Case "SQLite"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSqLite As SQLiteConnection = New SQLiteConnection(strConn)
                Dim cmdSqLite As SQLiteCommand = New SQLiteCommand()
                Dim daSqLite As SQLiteDataAdapter = New SQLiteDataAdapter(cmdSqLite)
                Dim dsDataSet As DataSet = New DataSet()
                Dim TrnSqLite As SQLiteTransaction = Nothing
                Try
                    cnnSqLite.Open()

                    TrnSqLite = cnnSqLite.BeginTransaction
                    Dim _objInPaymentDC As IInPayment = New InPaymentDC
                    ' The SQLite branch loads the in-payment record first, then the permit.
                    sHeaderList.InPayment = _objInPaymentDC.Load(strJobNumber, strCRNumber, strUserID)
                    _objInPaymentDC = Nothing
                    Dim _objPermitDC As IPermit = New DC.PermitDC
                    sHeaderList.Permit = _objPermitDC.Load(strJobNumber, strCRNumber, strUserID)
                    _objPermitDC = Nothing

                    TrnSqLite.Commit()
                    cnnSqLite.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("In Payment - " & ex.Message, "Load In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    dsDataSet = Nothing
                    If TrnSqLite IsNot Nothing Then TrnSqLite.Rollback()
                    cnnSqLite.Close()
                    Throw ex
                Catch Ex As Exception
                    dsDataSet = Nothing
                    If TrnSqLite IsNot Nothing Then TrnSqLite.Rollback()
                    cnnSqLite.Close()
                    Throw Ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' On an unknown database type a message is shown and the struct is returned with its
        ' members at their defaults. Callers get no Nothing and no exception to tell this
        ' apart from a real load.
        Return sHeaderList
    End Function

    ''' <summary>
    ''' Same as the three-key Load, with the in-payment record narrowed to one message type.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String, ByVal strMessageType As String) As QuareVel.Shared.Structures.structInPaymentPermit Implements QuareVel.Shared.Interfaces.IInPaymentPermit.Load

        Dim sHeaderList As New structInPaymentPermit
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim strConn As String
        Select Case strDatabaseType
            Case "MySQL"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnMySql As New MySqlConnection(strConn)
                Dim cmdMySql As MySqlCommand = New MySqlCommand()
                Dim daMySql As MySqlDataAdapter = New MySqlDataAdapter(cmdMySql)
                Dim dsDataSet As DataSet = New DataSet()
                Dim TraMySql As MySqlTransaction = Nothing
                Try
                    cnnMySql.Open()

                    TraMySql = cnnMySql.BeginTransaction
                    Dim _objInPaymentDC As IInPayment = New InPaymentDC
                    ' Only this call receives the message type.
                    sHeaderList.InPayment = _objInPaymentDC.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    _objInPaymentDC = Nothing
                    Dim _objPermitDC As IPermit = New DC.PermitDC
                    ' The permit is loaded by job, CR and user only. The message type narrows
                    ' just the in-payment part, so the same permit comes back for every
                    ' message type under those keys.
                    sHeaderList.Permit = _objPermitDC.Load(strJobNumber, strCRNumber, strUserID)
                    _objPermitDC = Nothing

                    TraMySql.Commit()
                    cnnMySql.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    dsDataSet = Nothing
                    If TraMySql IsNot Nothing Then TraMySql.Rollback()
                    cnnMySql.Close()
                    Throw ex
                Catch Ex As Exception
                    dsDataSet = Nothing
                    If TraMySql IsNot Nothing Then TraMySql.Rollback()
                    cnnMySql.Close()
                    Throw Ex
                End Try
            Case "SQLEXPRESS"

                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSqlServer As New SqlConnection(strConn)
                Dim cmdSqlServer As SqlCommand = New SqlCommand()
                Dim daSqlServer As SqlDataAdapter = New SqlDataAdapter(cmdSqlServer)
                Dim dsDataSet As DataSet = New DataSet()
                Dim TraSqlServer As SqlTransaction = Nothing
                Try
                    cnnSqlServer.Open()

                    TraSqlServer = cnnSqlServer.BeginTransaction
                    Dim _objInPaymentDC As IInPayment = New InPaymentDC
                    sHeaderList.InPayment = _objInPaymentDC.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    _objInPaymentDC = Nothing
                    Dim _objPermitDC As IPermit = New DC.PermitDC
                    sHeaderList.Permit = _objPermitDC.Load(strJobNumber, strCRNumber, strUserID)
                    _objPermitDC = Nothing

                    TraSqlServer.Commit()
                    cnnSqlServer.Close()
                Catch ex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", _
                                        "Load In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    dsDataSet = Nothing
                    If TraSqlServer IsNot Nothing Then TraSqlServer.Rollback()
                    cnnSqlServer.Close()
                    Throw ex
                Catch Ex As Exception
                    dsDataSet = Nothing
                    If TraSqlServer IsNot Nothing Then TraSqlServer.Rollback()
                    cnnSqlServer.Close()
                    Throw Ex
                End Try
            Case "SQLite"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSqLite As SQLiteConnection = New SQLiteConnection(strConn)
                Dim cmdSqLite As SQLiteCommand = New SQLiteCommand()
                Dim daSqLite As SQLiteDataAdapter = New SQLiteDataAdapter(cmdSqLite)
                Dim dsDataSet As DataSet = New DataSet()
                Dim TrnSqLite As SQLiteTransaction = Nothing
                Try
                    cnnSqLite.Open()

                    TrnSqLite = cnnSqLite.BeginTransaction
                    Dim _objInPaymentDC As IInPayment = New InPaymentDC
                    sHeaderList.InPayment = _objInPaymentDC.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    _objInPaymentDC = Nothing
                    Dim _objPermitDC As IPermit = New DC.PermitDC
                    sHeaderList.Permit = _objPermitDC.Load(strJobNumber, strCRNumber, strUserID)
                    _objPermitDC = Nothing

                    TrnSqLite.Commit()
                    cnnSqLite.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("In Payment - " & ex.Message, "Load In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    dsDataSet = Nothing
                    If TrnSqLite IsNot Nothing Then TrnSqLite.Rollback()
                    cnnSqLite.Close()
                    Throw ex
                Catch Ex As Exception
                    dsDataSet = Nothing
                    If TrnSqLite IsNot Nothing Then TrnSqLite.Rollback()
                    cnnSqLite.Close()
                    Throw Ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' On an unknown database type the struct is returned empty after the configuration
        ' message.
        Return sHeaderList
    End Function

    ''' <summary>
    ''' Saves the in-payment record and its permit. The in-payment part is written first.
    ''' </summary>
    Public Sub Save(ByVal sInPaymentPermit As structInPaymentPermit) Implements QuareVel.Shared.Interfaces.IInPaymentPermit.Save
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        ' The parts are copied into the InPayment and Permit properties before any connection
        ' is opened. The properties therefore hold this struct even when the save then fails.
        Me.InPayment = sInPaymentPermit.InPayment
        Me.Permit = sInPaymentPermit.Permit
        Dim strConn As String
        Select Case strDatabaseType
            Case "MySQL"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnMySql As MySqlConnection = New MySqlConnection(strConn)
                Dim TraMySql As MySqlTransaction = Nothing
                Dim cmdMySql As MySqlCommand = New MySqlCommand()
                Try
                    cnnMySql.Open()
                    'BeginTrans
                    TraMySql = cnnMySql.BeginTransaction
                    'Insert In payment Here

                    Dim _objInPaymentDC As IInPayment = New DC.InPaymentDC
                    With _objInPaymentDC
                        ' The in-payment record is saved before the permit.
                        .Save(Me.InPayment)
                    End With
                    _objInPaymentDC = Nothing

                    'Insert Permit Here

                    Dim _objPermitDC As IPermit = New DC.PermitDC
                    With _objPermitDC
                        .Save(TraMySql, Me.Permit)
                    End With
                    _objPermitDC = Nothing

                    ' The commit is reached only when both saves return.
                    TraMySql.Commit()

                    TraMySql = Nothing
                    cmdMySql = Nothing

                    cnnMySql.Close()

                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    If TraMySql IsNot Nothing Then TraMySql.Rollback()
                    TraMySql = Nothing
                    cnnMySql.Close()
                    Throw ex
                Catch ex As Exception
                    ' Any failure rolls back, closes the connection and rethrows, so the
                    ' caller always learns that the save failed.
                    If TraMySql IsNot Nothing Then TraMySql.Rollback()
                    TraMySql = Nothing
                    cnnMySql.Close()
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSqlServer As SqlConnection = New SqlConnection(strConn)
                Dim TrnSqlServer As SqlTransaction = Nothing
                Dim cmdSqlServer As SqlCommand = New SqlCommand()
                Try
                    cnnSqlServer.Open()
                    'BeginTrans
                    TrnSqlServer = cnnSqlServer.BeginTransaction
                    'Insert In payment Here

                    Dim _objInPaymentDC As IInPayment = New DC.InPaymentDC
                    With _objInPaymentDC
                        ' Same order as the MySQL branch: in-payment first, then permit.
                        .Save(Me.InPayment)
                    End With
                    _objInPaymentDC = Nothing

                    'Insert Permit Here

                    Dim _objPermitDC As IPermit = New DC.PermitDC
                    With _objPermitDC
                        .Save(TrnSqlServer, Me.Permit)
                    End With
                    _objPermitDC = Nothing

                    TrnSqlServer.Commit()

                    TrnSqlServer = Nothing
                    cmdSqlServer = Nothing
                    cnnSqlServer.Close()
                Catch ex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", _
                                        "Save In Payment")
                    Else
                        ' The XML text for this error number is shown under the "Save In
                        ' Payment" caption.
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Save In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    ' After the message and log, the save is rolled back and the exception
                    ' rethrown.
                    If TrnSqlServer IsNot Nothing Then TrnSqlServer.Rollback()
                    TrnSqlServer = Nothing
                    cnnSqlServer.Close()
                    Throw ex
                Catch ex As Exception
                    If TrnSqlServer IsNot Nothing Then TrnSqlServer.Rollback()
                    TrnSqlServer = Nothing
                    cnnSqlServer.Close()

                    Throw ex
                End Try
            Case "SQLite"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSqLite As SQLiteConnection = New SQLiteConnection(strConn)
                Dim TrnSqLite As SQLiteTransaction = Nothing
                Dim cmdSqLite As SQLiteCommand = New SQLiteCommand()
                Try
                    cnnSqLite.Open()
                    'BeginTrans
                    TrnSqLite = cnnSqLite.BeginTransaction
                    'Insert In payment Here

                    Dim _objInPaymentDC As IInPayment = New DC.InPaymentDC
                    With _objInPaymentDC
                        ' The SQLite branch saves the in-payment record first as well.
                        .Save(Me.InPayment)
                    End With
                    _objInPaymentDC = Nothing

                    'Insert Permit Here

                    Dim _objPermitDC As IPermit = New DC.PermitDC
                    With _objPermitDC
                        .Save(TrnSqLite, Me.Permit)
                    End With
                    _objPermitDC = Nothing

                    TrnSqLite.Commit()

                    TrnSqLite = Nothing
                    cmdSqLite = Nothing

                    cnnSqLite.Close()
                Catch ex As SQLiteException
                    ' SQLite errors show the provider message, since the XML lookup is keyed
                    ' by SQL Server error numbers.
                    MessageBox.Show("In Payment - " & ex.Message, "Save In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    If TrnSqLite IsNot Nothing Then TrnSqLite.Rollback()
                    TrnSqLite = Nothing
                    cnnSqLite.Close()
                    Throw ex
                Catch ex As Exception
                    If TrnSqLite IsNot Nothing Then TrnSqLite.Rollback()
                    TrnSqLite = Nothing
                    cnnSqLite.Close()

                    Throw ex
                End Try
            Case Else
                ' An unknown database type saves nothing and raises nothing.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Replaces the stored in-payment record and permit: both are deleted under the given keys,
    ''' then both are saved from the struct. The ByRef keys are not changed by this method.
    ''' </summary>
    Public Sub Update(ByVal sInPaymentPermit As structInPaymentPermit, ByRef strJobNumber As String, _
                        ByRef strCRNumber As String, ByRef strUserID As String) Implements QuareVel.Shared.Interfaces.IInPaymentPermit.Update
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        ' The parts are stored in the properties before any database work, so they keep the
        ' new values even if the update fails.
        Me.InPayment = sInPaymentPermit.InPayment
        Me.Permit = sInPaymentPermit.Permit
        Dim strConn As String
        Select Case strDatabaseType
            Case "MySQL"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnMySql As MySqlConnection = New MySqlConnection(strConn)
                Dim TraMySql As MySqlTransaction = Nothing
                Dim cmdMySql As MySqlCommand = New MySqlCommand()
                Try
                    cnnMySql.Open()
                    'BeginTrans
                    TraMySql = cnnMySql.BeginTransaction

                    Dim _objInPaymentDC As IInPayment = New DC.InPaymentDC
                    With _objInPaymentDC
                        ' The old rows are found by the keys passed as arguments, not by the
                        ' keys inside sInPaymentPermit. If the two differ, the rows under the
                        ' argument keys are removed and the struct's contents are inserted
                        ' under the struct's own keys.
                        .Delete(strJobNumber, strCRNumber, strUserID)
                    End With
                    _objInPaymentDC = Nothing

                    Dim _objPermitDC As IPermit = New DC.PermitDC
                    With _objPermitDC
                        ' The permit is deleted right after the in-payment record, before
                        ' anything is inserted.
                        .Delete(TraMySql, strJobNumber, strCRNumber, strUserID)
                    End With
                    _objPermitDC = Nothing

                    'Insert In payment Here

                    _objInPaymentDC = New DC.InPaymentDC
                    With _objInPaymentDC
                        ' The new rows are written only after both deletes have returned, so
                        ' the insert never meets the rows it replaces under the same keys.
                        .Save(Me.InPayment)
                    End With
                    _objInPaymentDC = Nothing

                    'Insert Permit Here

                    _objPermitDC = New DC.PermitDC
                    With _objPermitDC
                        ' The permit is saved last. The commit on the next step is reached
                        ' only if all four calls return.
                        .Save(TraMySql, Me.Permit)
                    End With
                    _objPermitDC = Nothing

                    TraMySql.Commit()

                    TraMySql = Nothing
                    cmdMySql = Nothing

                    cnnMySql.Close()

                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    If TraMySql IsNot Nothing Then TraMySql.Rollback()
                    TraMySql = Nothing
                    cnnMySql.Close()
                    Throw ex
                Catch ex As Exception

                    If TraMySql IsNot Nothing Then TraMySql.Rollback()
                    TraMySql = Nothing
                    cnnMySql.Close()
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSqlServer As SqlConnection = New SqlConnection(strConn)
                Dim TrnSqlServer As SqlTransaction = Nothing
                Dim cmdSqlServer As SqlCommand = New SqlCommand()
                Try
                    cnnSqlServer.Open()
                    'BeginTrans
                    TrnSqlServer = cnnSqlServer.BeginTransaction

                    Dim _objInPaymentDC As IInPayment = New DC.InPaymentDC
                    With _objInPaymentDC
                        ' Same delete-then-save order as the MySQL branch.
                        .Delete(strJobNumber, strCRNumber, strUserID)
                    End With
                    _objInPaymentDC = Nothing

                    Dim _objPermitDC As IPermit = New DC.PermitDC
                    With _objPermitDC
                        .Delete(TrnSqlServer, strJobNumber, strCRNumber, strUserID)
                    End With
                    _objPermitDC = Nothing

                    'Insert In payment Here

                    _objInPaymentDC = New DC.InPaymentDC
                    With _objInPaymentDC
                        ' The struct's in-payment record is inserted only after both deletes
                        ' have returned.
                        .Save(Me.InPayment)
                    End With
                    _objInPaymentDC = Nothing

                    'Insert Permit Here

                    _objPermitDC = New DC.PermitDC
                    With _objPermitDC
                        .Save(TrnSqlServer, Me.Permit)
                    End With
                    _objPermitDC = Nothing

                    TrnSqlServer.Commit()

                    TrnSqlServer = Nothing
                    cmdSqlServer = Nothing
                    cnnSqlServer.Close()
                Catch ex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", _
                                        "Update In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Update In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    ' Any SQL Server error rolls back and rethrows after the message and log.
                    If TrnSqlServer IsNot Nothing Then TrnSqlServer.Rollback()
                    TrnSqlServer = Nothing
                    cnnSqlServer.Close()
                    Throw ex
                Catch ex As Exception
                    If TrnSqlServer IsNot Nothing Then TrnSqlServer.Rollback()
                    TrnSqlServer = Nothing
                    cnnSqlServer.Close()
                    Throw ex
                End Try
            Case "SQLite"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSqLite As SQLiteConnection = New SQLiteConnection(strConn)
                Dim TrnSqLite As SQLiteTransaction = Nothing
                Dim cmdSqLite As SQLiteCommand = New SQLiteCommand()
                Try
                    cnnSqLite.Open()
                    'BeginTrans
                    TrnSqLite = cnnSqLite.BeginTransaction

                    Dim _objInPaymentDC As IInPayment = New DC.InPaymentDC
                    With _objInPaymentDC
                        ' The SQLite branch deletes under the passed keys, then inserts the
                        ' struct's contents.
                        .Delete(strJobNumber, strCRNumber, strUserID)
                    End With
                    _objInPaymentDC = Nothing

                    Dim _objPermitDC As IPermit = New DC.PermitDC
                    With _objPermitDC
                        .Delete(TrnSqLite, strJobNumber, strCRNumber, strUserID)
                    End With
                    _objPermitDC = Nothing

                    'Insert In payment Here

                    _objInPaymentDC = New DC.InPaymentDC
                    With _objInPaymentDC
                        .Save(Me.InPayment)
                    End With
                    _objInPaymentDC = Nothing

                    'Insert Permit Here

                    _objPermitDC = New DC.PermitDC
                    With _objPermitDC
                        .Save(TrnSqLite, Me.Permit)
                    End With
                    _objPermitDC = Nothing

                    TrnSqLite.Commit()

                    TrnSqLite = Nothing
                    cmdSqLite = Nothing

                    cnnSqLite.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("In Payment - " & ex.Message, "Update In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    If TrnSqLite IsNot Nothing Then TrnSqLite.Rollback()
                    TrnSqLite = Nothing
                    cnnSqLite.Close()
                    Throw ex
                Catch ex As Exception
                    If TrnSqLite IsNot Nothing Then TrnSqLite.Rollback()
                    TrnSqLite = Nothing
                    cnnSqLite.Close()
                    Throw ex
                End Try
            Case Else
                ' An unknown type changes nothing and raises nothing.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Replaces the in-payment record for one message type and every permit under the same job,
    ''' CR and user with the contents of the struct.
    ''' </summary>
    Public Sub Update(ByVal sInPaymentPermit As structInPaymentPermit, ByRef strJobNumber As String, _
                        ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String) Implements QuareVel.Shared.Interfaces.IInPaymentPermit.Update
        'Comment  : Delete previous record and Insert New Record
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Me.InPayment = sInPaymentPermit.InPayment
        Me.Permit = sInPaymentPermit.Permit
        Dim strConn As String
        Select Case strDatabaseType
            Case "MySQL"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnMySql As MySqlConnection = New MySqlConnection(strConn)
                Dim TraMySql As MySqlTransaction = Nothing
                Dim cmdMySql As MySqlCommand = New MySqlCommand()
                Try
                    cnnMySql.Open()
                    'BeginTrans
                    TraMySql = cnnMySql.BeginTransaction

                    Dim _objInPaymentDC As IInPayment = New DC.InPaymentDC
                    With _objInPaymentDC
                        ' Only the in-payment delete is narrowed by message type. The permit
                        ' delete below still uses job, CR and user alone, so every permit
                        ' under those keys is removed and then replaced by the single permit
                        ' in the struct.
                        .Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    End With
                    _objInPaymentDC = Nothing

                    Dim _objPermitDC As IPermit = New DC.PermitDC
                    With _objPermitDC
                        .Delete(TraMySql, strJobNumber, strCRNumber, strUserID)
                    End With
                    _objPermitDC = Nothing

                    'Insert In payment Here

                    _objInPaymentDC = New DC.InPaymentDC
                    With _objInPaymentDC
                        .Save(Me.InPayment)
                    End With
                    _objInPaymentDC = Nothing

                    'Insert Permit Here

                    _objPermitDC = New DC.PermitDC
                    With _objPermitDC
                        .Save(TraMySql, Me.Permit)
                    End With
                    _objPermitDC = Nothing

                    TraMySql.Commit()

                    TraMySql = Nothing
                    cmdMySql = Nothing

                    cnnMySql.Close()

                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    If TraMySql IsNot Nothing Then TraMySql.Rollback()
                    TraMySql = Nothing
                    cnnMySql.Close()
                    Throw ex
                Catch ex As Exception

                    If TraMySql IsNot Nothing Then TraMySql.Rollback()
                    TraMySql = Nothing
                    cnnMySql.Close()
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSqlServer As SqlConnection = New SqlConnection(strConn)
                Dim TrnSqlServer As SqlTransaction = Nothing
                Dim cmdSqlServer As SqlCommand = New SqlCommand()
                Try
                    cnnSqlServer.Open()
                    'BeginTrans
                    TrnSqlServer = cnnSqlServer.BeginTransaction

                    Dim _objInPaymentDC As IInPayment = New DC.InPaymentDC
                    With _objInPaymentDC
                        ' The message type narrows only the in-payment delete, as in the MySQL
                        ' branch.
                        .Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    End With
                    _objInPaymentDC = Nothing

                    Dim _objPermitDC As IPermit = New DC.PermitDC
                    With _objPermitDC
                        .Delete(TrnSqlServer, strJobNumber, strCRNumber, strUserID)
                    End With
                    _objPermitDC = Nothing

                    'Insert In payment Here

                    _objInPaymentDC = New DC.InPaymentDC
                    With _objInPaymentDC
                        .Save(Me.InPayment)
                    End With
                    _objInPaymentDC = Nothing

                    'Insert Permit Here

                    _objPermitDC = New DC.PermitDC
                    With _objPermitDC
                        .Save(TrnSqlServer, Me.Permit)
                    End With
                    _objPermitDC = Nothing

                    TrnSqlServer.Commit()

                    TrnSqlServer = Nothing
                    cmdSqlServer = Nothing
                    cnnSqlServer.Close()
                Catch ex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", _
                                        "Update In Payment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Update In Payment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    If TrnSqlServer IsNot Nothing Then TrnSqlServer.Rollback()
                    TrnSqlServer = Nothing
                    cnnSqlServer.Close()
                    Throw ex
                Catch ex As Exception
                    If TrnSqlServer IsNot Nothing Then TrnSqlServer.Rollback()
                    TrnSqlServer = Nothing
                    cnnSqlServer.Close()
                    Throw ex
                End Try
            Case "SQLite"
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSql As SQLiteConnection = New SQLiteConnection(strConn)
                Dim TraSql As SQLiteTransaction = Nothing
                Dim cmdSql As SQLiteCommand = New SQLiteCommand()
                Try
                    cnnSql.Open()
                    'BeginTrans
                    TraSql = cnnSql.BeginTransaction

                    Dim _objInPaymentDC As IInPayment = New DC.InPaymentDC
                    With _objInPaymentDC
                        ' As in the other branches, only the in-payment delete uses the
                        ' message type.
                        .Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    End With
                    _objInPaymentDC = Nothing

                    Dim _objPermitDC As IPermit = New DC.PermitDC
                    With _objPermitDC
                        .Delete(TraSql, strJobNumber, strCRNumber, strUserID)
                    End With
                    _objPermitDC = Nothing

                    'Insert In payment Here

                    _objInPaymentDC = New DC.InPaymentDC
                    With _objInPaymentDC
                        .Save(Me.InPayment)
                    End With
                    _objInPaymentDC = Nothing

                    'Insert Permit Here

                    _objPermitDC = New DC.PermitDC
                    With _objPermitDC
                        .Save(TraSql, Me.Permit)
                    End With
                    _objPermitDC = Nothing

                    TraSql.Commit()

                    TraSql = Nothing
                    cmdSql = Nothing

                    cnnSql.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("In Payment - " & ex.Message, "Update In Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    If TraSql IsNot Nothing Then TraSql.Rollback()
                    TraSql = Nothing
                    cnnSql.Close()
                    Throw ex
                Catch ex As Exception
                    If TraSql IsNot Nothing Then TraSql.Rollback()
                    TraSql = Nothing
                    cnnSql.Close()
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Returns the message rows for one CR number, user and message type. All three values must
    ''' match exactly; blank values are compared, not skipped.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, _
                  ByVal strMessageType As String) As System.Data.DataSet Implements QuareVel.Shared.Interfaces.IInPaymentPermit.LoadRecords
        'Comment  : LoadRecords
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsData As New DataSet
        Dim strConn As String
        Select Case strDatabaseType.ToUpper
            Case "MySQL".ToUpper
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnMySql As MySqlConnection = New MySqlConnection(strConn)
                Dim cmdMySql As MySqlCommand = New MySqlCommand()
                Dim daMySql As MySqlDataAdapter = New MySqlDataAdapter(cmdMySql)
                Try
                    cnnMySql.Open()

                    With cmdMySql
                        .Connection = cnnMySql
                        .CommandTimeout = 120

                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number " & _
                                        "AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)

                    End With
                    daMySql.Fill(dsData)
                    cmdMySql = Nothing
                    cnnMySql.Close()
                    Return dsData

                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    Return Nothing
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS".ToUpper
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSqlServer As SqlConnection = New SqlConnection(strConn)
                Dim cmdSqlServer As SqlCommand = New SqlCommand()
                Dim daSqlServer As SqlDataAdapter = New SqlDataAdapter(cmdSqlServer)

                Try
                    cnnSqlServer.Open()

                    With cmdSqlServer
                        .Connection = cnnSqlServer
                        .CommandTimeout = 120

                        ' Dirty read as elsewhere, so messages from uncommitted transactions
                        ' can appear.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) " & _
                                           "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID " & _
                                           "AND Message_Type = @Message_Type )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)

                    End With
                    daSqlServer.Fill(dsData)
                    cmdSqlServer = Nothing
                    cnnSqlServer.Close()
                    Return dsData
                Catch ex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", _
                                        "Load Records InPayment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load Records InPayment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    Return Nothing
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLite".ToUpper
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSql As SQLiteConnection = New SQLiteConnection(strConn)
                Dim cmdSql As SQLiteCommand = New SQLiteCommand()
                Dim daSql As SQLiteDataAdapter = New SQLiteDataAdapter(cmdSql)
                Try
                    cnnSql.Open()

                    With cmdSql
                        .Connection = cnnSql
                        .CommandTimeout = 120

                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE " & _
                                           "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID " & _
                                           "AND Message_Type = @Message_Type )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)

                    End With
                    daSql.Fill(dsData)
                    cmdSql = Nothing
                    cnnSql.Close()
                    Return dsData

                Catch ex As SQLiteException
                    MessageBox.Show("In Payment - " & ex.Message, "Load Records InPayment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    Return Nothing
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
                Return Nothing
        End Select
        Return dsData
    End Function

    ''' <summary>
    ''' Same as the three-key LoadRecords, narrowed further to one message status.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, _
                  ByVal strMessageType As String, ByVal strMessageStatus As String) As System.Data.DataSet Implements QuareVel.Shared.Interfaces.IInPaymentPermit.LoadRecords
        'Comment  : Load Record
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsData As New DataSet
        Dim strConn As String
        Select Case strDatabaseType.ToUpper
            Case "MySQL".ToUpper
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnMySql As MySqlConnection = New MySqlConnection(strConn)
                Dim cmdMySql As MySqlCommand = New MySqlCommand()
                Dim daMySql As MySqlDataAdapter = New MySqlDataAdapter(cmdMySql)
                Try
                    cnnMySql.Open()

                    With cmdMySql
                        .Connection = cnnMySql
                        .CommandTimeout = 120

                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number " & _
                                        "AND User_ID = ?User_ID AND Message_Type = ?Message_Type AND Message_Status =?Message_Status)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Message_Status", strMessageStatus)

                    End With
                    daMySql.Fill(dsData)
                    cmdMySql = Nothing
                    cnnMySql.Close()
                    Return dsData

                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    Return Nothing
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS".ToUpper
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSqlServer As SqlConnection = New SqlConnection(strConn)
                Dim cmdSqlServer As SqlCommand = New SqlCommand()
                Dim daSqlServer As SqlDataAdapter = New SqlDataAdapter(cmdSqlServer)

                Try
                    cnnSqlServer.Open()

                    With cmdSqlServer
                        .Connection = cnnSqlServer
                        .CommandTimeout = 120

                        ' All four values must match exactly. No filter is dropped when its
                        ' value is blank.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) " & _
                                           "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID " & _
                                           "AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)

                    End With
                    daSqlServer.Fill(dsData)
                    cmdSqlServer = Nothing
                    cnnSqlServer.Close()
                    Return dsData
                Catch ex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", _
                                        "Load Records InPayment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load Records InPayment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    Return Nothing
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLite".ToUpper
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSql As SQLiteConnection = New SQLiteConnection(strConn)
                Dim cmdSql As SQLiteCommand = New SQLiteCommand()
                Dim daSql As SQLiteDataAdapter = New SQLiteDataAdapter(cmdSql)
                Try
                    cnnSql.Open()

                    With cmdSql
                        .Connection = cnnSql
                        .CommandTimeout = 120

                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE " & _
                                           "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID " & _
                                           "AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)

                    End With
                    daSql.Fill(dsData)
                    cmdSql = Nothing
                    cnnSql.Close()
                    Return dsData

                Catch ex As SQLiteException
                    MessageBox.Show("In Payment - " & ex.Message, "Load Records InPayment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    Return Nothing
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
                Return Nothing
        End Select
        Return dsData
    End Function
    ''' <summary>
    ''' Returns the message rows for one CR number, user and message type whose permit was
    ''' approved within a whole-day date range.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, _
                    ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As System.Data.DataSet Implements QuareVel.Shared.Interfaces.IInPaymentPermit.LoadRecords
        'Comment  : Load Records
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsData As New DataSet
        Dim strConn As String
        Select Case strDatabaseType.ToUpper
            Case "MySQL".ToUpper
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnMySql As MySqlConnection = New MySqlConnection(strConn)
                Dim cmdMySql As MySqlCommand = New MySqlCommand()
                Dim daMySql As MySqlDataAdapter = New MySqlDataAdapter(cmdMySql)
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    cnnMySql.Open()

                    With cmdMySql
                        .Connection = cnnMySql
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
                    daMySql.Fill(dsData)
                    cmdMySql = Nothing
                    cnnMySql.Close()
                    Return dsData

                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    Return Nothing
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS".ToUpper
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSqlServer As SqlConnection = New SqlConnection(strConn)
                Dim cmdSqlServer As SqlCommand = New SqlCommand()
                Dim daSqlServer As SqlDataAdapter = New SqlDataAdapter(cmdSqlServer)
                ' Both dates are normalised with no MinDate check, unlike the search methods,
                ' so this overload always filters by approval date. The caller has to pass a
                ' real From and To.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    cnnSqlServer.Open()

                    With cmdSqlServer
                        .Connection = cnnSqlServer
                        .CommandTimeout = 120

                        ' Only the message columns (a.*) are returned. The inner join to the
                        ' permit table drops any message that has no permit row, and it
                        ' repeats a message once for each of its permits that falls inside the
                        ' date range.
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_PERMIT b WITH(NOLOCK) on "
                        .CommandText &= "(a.CR_Number = b.CR_number "
                        .CommandText &= "and a.Job_Number = b.Job_Number "
                        .CommandText &= "and a.User_ID = b.User_ID) "

                        .CommandText &= "where ("
                        ' CR number, user and message type are always required here. No clause
                        ' is optional.
                        .CommandText &= "a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type "
                        .CommandText &= "and b.Permit_Approval_Date >= @DateFrom "
                        .CommandText &= "and b.Permit_Approval_Date <=  @DateTo)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@DateFrom", dteDateFrom)
                        .Parameters.AddWithValue("@DateTo", dteDateTo)

                    End With
                    daSqlServer.Fill(dsData)
                    cmdSqlServer = Nothing
                    cnnSqlServer.Close()
                    Return dsData

                Catch ex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", _
                                        "Load Records InPayment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load Records InPayment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    Return Nothing
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLite".ToUpper
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSql As SQLiteConnection = New SQLiteConnection(strConn)
                Dim cmdSql As SQLiteCommand = New SQLiteCommand()
                Dim daSql As SQLiteDataAdapter = New SQLiteDataAdapter(cmdSql)
                ' The SQLite branch normalises both dates in the same way before building the
                ' query.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    cnnSql.Open()

                    With cmdSql
                        .Connection = cnnSql
                        .CommandTimeout = 120

                        ' Same join and filters as SQL Server, without NOLOCK.
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT b on "
                        .CommandText &= "(a.CR_Number = b.CR_number "
                        .CommandText &= "and a.Job_Number = b.Job_Number "
                        .CommandText &= "and a.User_ID = b.User_ID) "

                        .CommandText &= "where ("
                        .CommandText &= "a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type "
                        .CommandText &= "and b.Permit_Approval_Date >= @DateFrom "
                        .CommandText &= "and b.Permit_Approval_Date <=  @DateTo)"

                        Dim p1 As New SQLiteParameter("@CR_Number", strCRNumber)
                        Dim p4 As New SQLiteParameter("@User_ID", strUserID)
                        Dim p3 As New SQLiteParameter("@Message_Type", strMessageType)
                        Dim p2 As New SQLiteParameter("@DateFrom", dteDateFrom)
                        Dim p5 As New SQLiteParameter("@DateTo", dteDateTo)

                        .Parameters.Add(p1)
                        .Parameters.Add(p4)
                        .Parameters.Add(p3)
                        .Parameters.Add(p2)
                        .Parameters.Add(p5)

                    End With
                    daSql.Fill(dsData)
                    cmdSql = Nothing
                    cnnSql.Close()
                    Return dsData

                Catch ex As SQLiteException
                    MessageBox.Show("In Payment - " & ex.Message, "Load Records InPayment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    Return Nothing
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
                Return Nothing
        End Select
        Return dsData
    End Function

    ''' <summary>
    ''' Searches jobs for one CR number by user, message type, permit condition text and
    ''' approval-date range. Blank or whitespace-only strings and MinDate dates switch a filter
    ''' off.
    ''' </summary>
    Public Function LoadPermitRecords(ByVal strCRNumber As String, ByVal strUserID As String, _
                                ByVal strMessageType As String, _
                                ByVal strPermitConditionCode As String, _
                                ByVal dteDateFrom As Date, _
                                ByVal dteDateTo As Date) As System.Data.DataSet Implements QuareVel.Shared.Interfaces.IInPaymentPermit.LoadPermitRecords
        'Comment  : LoadPermitRecords
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsData As New DataSet
        Dim strConn As String
        Select Case strDatabaseType.ToUpper
            Case "MySQL".ToUpper
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnMySql As MySqlConnection = New MySqlConnection(strConn)
                Dim cmdMySql As MySqlCommand = New MySqlCommand()
                Dim daMySql As MySqlDataAdapter = New MySqlDataAdapter(cmdMySql)
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    cnnMySql.Open()

                    With cmdMySql
                        .Connection = cnnMySql
                        .CommandTimeout = 120

                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type FROM" & _
                                       " TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b" & _
                                       " ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID)" & _
                                       " JOIN TTEC_TED_PARTY c" & _
                                       " ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID)" & _
                                       " JOIN TTEC_TED_PERMIT d" & _
                                       " ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID)" & _
                                       " JOIN TTEC_TED_TRANSPORT e" & _
                                       " ON (a.Job_Number = e.Job_Number AND a.CR_Number = e.CR_Number AND a.User_ID = e.User_ID)" & _
                                       " JOIN TTEC_TED_HEADER f" & _
                                       " ON (a.Job_Number = f.Job_Number AND a.CR_Number = f.CR_Number AND a.User_ID = f.User_ID)" & _
                                       " JOIN TTEC_TED_INVOICE g" & _
                                       " ON (a.Job_Number = g.Job_Number AND a.CR_Number = g.CR_Number AND a.User_ID = g.User_ID)" & _
                                       " WHERE (a.CR_Number = ?CR_Number"

                        .Parameters.Add("?CR_Number", strCRNumber)
                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = ?User_ID"
                            .Parameters.Add("?User_ID", strUserID)
                        End If
                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = ?Message_Type"
                            .Parameters.Add("?Message_Type", strMessageType)
                        End If
                        If dteDateTo <> CalnoRixConstant.MinDate And _
                          dteDateFrom <> CalnoRixConstant.MinDate Then
                            .CommandText &= " AND d.Permit_Approval_Date >= ?Permit_Approval_Date_From AND d.Permit_Approval_Date <= ?Permit_Approval_Date_To"
                            .Parameters.Add("?Permit_Approval_Date_From", dteDateFrom)
                            .Parameters.Add("?Permit_Approval_Date_To", dteDateTo)
                        End If
                        If Len(Trim(strPermitConditionCode)) > 0 Then
                            .CommandText &= " AND b.Condition_Code_Description_1 like ?Condition_Code_Description_1"
                            .Parameters.Add("?Condition_Code_Description_1", "%" & strPermitConditionCode & "%")
                        End If
                        .CommandText &= ")"

                    End With
                    daMySql.Fill(dsData)
                    cmdMySql = Nothing
                    cnnMySql.Close()
                    Return dsData

                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    Return Nothing
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS".ToUpper
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSqlServer As SqlConnection = New SqlConnection(strConn)
                Dim cmdSqlServer As SqlCommand = New SqlCommand()
                Dim daSqlServer As SqlDataAdapter = New SqlDataAdapter(cmdSqlServer)
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    cnnSqlServer.Open()

                    With cmdSqlServer
                        .Connection = cnnSqlServer
                        .CommandTimeout = 120
                        ' The invoice join is added on top of the LoadProxy search joins, so a
                        ' job with no invoice row is never returned.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type FROM" & _
                                       " TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b WITH(NOLOCK)" & _
                                       " ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID)" & _
                                       " JOIN TTEC_TED_PARTY c WITH(NOLOCK)" & _
                                       " ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID)" & _
                                       " JOIN TTEC_TED_PERMIT d WITH(NOLOCK)" & _
                                       " ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID)" & _
                                       " JOIN TTEC_TED_TRANSPORT e WITH(NOLOCK)" & _
                                       " ON (a.Job_Number = e.Job_Number AND a.CR_Number = e.CR_Number AND a.User_ID = e.User_ID)" & _
                                       " JOIN TTEC_TED_HEADER f WITH(NOLOCK)" & _
                                       " ON (a.Job_Number = f.Job_Number AND a.CR_Number = f.CR_Number AND a.User_ID = f.User_ID)" & _
                                       " JOIN TTEC_TED_INVOICE g WITH(NOLOCK)" & _
                                       " ON (a.Job_Number = g.Job_Number AND a.CR_Number = g.CR_Number AND a.User_ID = g.User_ID)" & _
                                       " WHERE ("

                        ' The CR number clause comes first and is always present.
                        .CommandText &= "a.CR_Number = @CR_Number"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)

                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If

                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            .Parameters.AddWithValue("@Message_Type", strMessageType)
                        End If

                        ' The date window is added only when neither date equals MinDate.
                        If dteDateTo <> CalnoRixConstant.MinDate And _
                          dteDateFrom <> CalnoRixConstant.MinDate Then
                            dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                            dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                            .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"

                            .Parameters.AddWithValue("@Permit_Approval_Date_From", dteDateFrom)
                            .Parameters.AddWithValue("@Permit_Approval_Date_To", dteDateTo)
                        End If
                        If Len(Trim(strPermitConditionCode)) > 0 Then
                            .CommandText &= " AND b.Condition_Code_Description_1 like @Condition_Code_Description_1"
                            ' Here the code is wrapped in "%" on both sides, so it matches
                            ' anywhere in the description. "12" matches "12A", "A12" and
                            ' "X12Y". The LoadProxy search uses a prefix match instead.
                            .Parameters.AddWithValue("@Condition_Code_Description_1", "%" & strPermitConditionCode & "%")
                        End If
                        ' Closes the bracket opened after WHERE, so every optional clause must
                        ' come before it.
                        .CommandText &= ")"
                    End With
                    daSqlServer.Fill(dsData)
                    cmdSqlServer = Nothing
                    cnnSqlServer.Close()
                    Return dsData
                Catch ex As SqlClient.SqlException
                    MessageBox.Show("at sqlExc.Message is : " & ex.Message)
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment Permit - Database SQL General Error.  Error has been logged.", _
                                        "Load Permit Records InPaymentPermit")
                    Else
                        MessageBox.Show("In Payment Permit - " & mstrErrorMessage, "Load Permit Records InPaymentPermit")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    Return Nothing
                Catch ex As Exception
                    MessageBox.Show("at exc.Message is : " & ex.Message)
                    Throw ex
                End Try
            Case "SQLite".ToUpper
                strConn = CalnoRixRegReader.getConnString(strDatabaseType)
                Dim cnnSqLite As SQLiteConnection = New SQLiteConnection(strConn)
                Dim cmdSqLite As SQLiteCommand = New SQLiteCommand()
                Dim daSqLite As SQLiteDataAdapter = New SQLiteDataAdapter(cmdSqLite)
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    cnnSqLite.Open()

                    With cmdSqLite

                        .Connection = cnnSqLite
                        .CommandTimeout = 120
                        ' The SQLite branch has the same seven-table join without the NOLOCK
                        ' hints.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type FROM" & _
                                       " TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b" & _
                                       " ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID)" & _
                                       " JOIN TTEC_TED_PARTY c" & _
                                       " ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID)" & _
                                       " JOIN TTEC_TED_PERMIT d" & _
                                       " ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID)" & _
                                       " JOIN TTEC_TED_TRANSPORT e" & _
                                       " ON (a.Job_Number = e.Job_Number AND a.CR_Number = e.CR_Number AND a.User_ID = e.User_ID)" & _
                                       " JOIN TTEC_TED_HEADER f" & _
                                       " ON (a.Job_Number = f.Job_Number AND a.CR_Number = f.CR_Number AND a.User_ID = f.User_ID)" & _
                                       " JOIN TTEC_TED_INVOICE g" & _
                                       " ON (a.Job_Number = g.Job_Number AND a.CR_Number = g.CR_Number AND a.User_ID = g.User_ID)" & _
                                       " WHERE ("

                        .CommandText &= "a.CR_Number = @CR_Number"
                        Dim p1 As New SQLiteParameter("@CR_Number", strCRNumber)
                        .Parameters.Add(p1)

                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            Dim p2 As New SQLiteParameter("@User_ID", strUserID)
                            .Parameters.Add(p2)
                        End If

                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            Dim p3 As New SQLiteParameter("@Message_Type", strMessageType)
                            .Parameters.Add(p3)
                        End If
                        If dteDateTo <> CalnoRixConstant.MinDate And _
                         dteDateFrom <> CalnoRixConstant.MinDate Then
                            dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                            dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                            .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            Dim p13 As New SQLiteParameter("@Permit_Approval_Date_From", dteDateFrom)
                            Dim p14 As New SQLiteParameter("@Permit_Approval_Date_To", dteDateTo)

                            .Parameters.Add(p13)
                            .Parameters.Add(p14)
                        End If

                        ' Same substring match as the SQL Server branch, with "%" on both
                        ' sides.
                        If Len(Trim(strPermitConditionCode)) > 0 Then
                            .CommandText &= " AND b.Condition_Code_Description_1 like @Condition_Code_Description_1"
                            Dim p12 As New SQLiteParameter("@Condition_Code_Description_1", "%" & strPermitConditionCode & "%")
                            .Parameters.Add(p12)
                        End If
                        .CommandText &= ")"
                    End With
                    daSqLite.Fill(dsData)
                    cmdSqLite = Nothing
                    cnnSqLite.Close()
                    Return dsData
                Catch ex As SQLiteException
                    ' SQLite errors show the provider's own message under the permit-records
                    ' caption.
                    MessageBox.Show("In Payment Permit - " & ex.Message, "Load Permit Records InPaymentPermit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    Return Nothing
                Catch ex As Exception
                    MessageBox.Show("at exc.Message is : " & ex.Message)
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
                Return Nothing
        End Select
        Return dsData
    End Function

End Class
