Imports System.Windows.Forms
Imports TradEConnectDC
Imports QuareVel.Shared
Imports CalnoRix.Utilities
Imports Business.Rules.Base
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures

''' <summary>
''' Data component for certificate of origin approvals. It combines the certificate of origin,
''' its permit and its approval conditions, and sends every call to MySQL, SQL Server Express or
''' SQLite according to the configured database type. Because it inherits MarshalByRefObject, a
''' caller in another application domain works with this instance through a proxy, not a
''' serialized copy. Error paths show message boxes, so calls are expected to come from an
''' interactive desktop session.
''' </summary>
Public Class CertificateOfOriginApprovalDC
    Inherits System.MarshalByRefObject
    Implements ICertificateOfOriginApproval

    ''' <summary>
    ''' Rewritten by every SQL Server catch block before it is read, so it carries nothing
    ''' between calls.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As Errors.BusinessErrors
    Private mobjVal As Validate.Validation

    ''' <summary>
    ''' Certificate of origin part of the approval in hand. Save and Update set it from their
    ''' argument before writing.
    ''' </summary>
    Public Property CertificateOfOrigin() As structCertificateOfOrigin Implements ICertificateOfOriginApproval.CertificateOfOrigin
        Get
            Return msCertificateOfOrigin
        End Get
        Set(ByVal Value As structCertificateOfOrigin)
            msCertificateOfOrigin = Value
        End Set
    End Property

    ''' <summary>
    ''' Approval conditions. The getter returns the stored array itself, so changes to its
    ''' elements change this object's data.
    ''' </summary>
    Public Property PermitApprovalCondition() As structPermitApprovalCondition() Implements ICertificateOfOriginApproval.PermitApprovalCondition
        Get
            Return msPermitApprovalCondition
        End Get
        Set(ByVal Value() As structPermitApprovalCondition)
            msPermitApprovalCondition = Value
        End Set
    End Property

    ''' <summary>
    ''' Permit part of the approval. Save and Update set it from their argument before writing.
    ''' </summary>
    Public Property Permit() As structPermit Implements ICertificateOfOriginApproval.Permit
        Get
            Return msPermit
        End Get
        Set(ByVal Value As structPermit)
            msPermit = Value
        End Set
    End Property

    ''' <summary>
    ''' Validation is given this instance itself, so it sees the property values as they stand
    ''' at the time of the call.
    ''' </summary>
    Public Function GetBusinessRules() As Errors.BusinessErrors Implements ICertificateOfOriginApproval.GetBusinessRules
        Return Validate.Validation.GetBusinessRules(Me)
    End Function

    ''' <summary>
    ''' Backing fields for the three properties. Nothing in this class resets them between
    ''' calls, so they keep the last values set.
    ''' </summary>
    Private msCertificateOfOrigin As structCertificateOfOrigin
    Private msPermit As structPermit
    Private msPermitApprovalCondition() As structPermitApprovalCondition

    '******************
    'Load on Proxy
    '******************
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements ICertificateOfOriginApproval.LoadProxy
        ' Returns every column of the TTEC_TED_HEADER rows for one CR number and user ID. The
        ' database type is read at the start of each call and chooses the provider. The
        ' DataSet is created before the switch, so an unrecognized type, or an error handled
        ' in a catch block, gives back an empty DataSet rather than Nothing.
        Dim strDatabaseName As String = CalnoRixRegReader.getDatabaseType

        LoadProxy = New DataSet

        ' Only the exact strings below select a provider; any other value falls to Case Else.
        Select Case strDatabaseName
            Case "MySQL"
                Dim conn As MySql.Data.MySqlClient.MySqlConnection
                Dim dAdpt As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim cmd As MySql.Data.MySqlClient.MySqlCommand
                Dim strSQL As String

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New MySql.Data.MySqlClient.MySqlConnection(strSQL)
                cmd = New MySql.Data.MySqlClient.MySqlCommand
                dAdpt = New MySql.Data.MySqlClient.MySqlDataAdapter(cmd)

                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        ' 120 seconds for this command, four times the 30-second default of
                        ' ADO.NET commands.
                        .CommandTimeout = 2 * 60
                        ' Connector/NET takes ?name placeholders; the other two branches use
                        ' @name.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With

                    ' Fill adds one table to the DataSet, named "Table" by default, so the
                    ' rows are in Tables(0).
                    dAdpt.Fill(LoadProxy)
                    cmd = Nothing
                    conn.Close()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    '----------------------------
                    'Log error
                    '----------------------------
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim conn As SqlClient.SqlConnection
                Dim dAdpt As SqlClient.SqlDataAdapter
                Dim cmd As SqlClient.SqlCommand
                Dim strSQL As String

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SqlClient.SqlConnection(strSQL)
                cmd = New SqlClient.SqlCommand
                dAdpt = New SqlClient.SqlDataAdapter(cmd)

                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 2 * 60
                        ' WITH(NOLOCK) reads without shared locks. The query is not blocked by
                        ' writers, but it can return rows from transactions that are not yet
                        ' committed or are later rolled back.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        ' AddWithValue infers the SQL type from the .NET value, and a String
                        ' binds as nvarchar.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    dAdpt.Fill(LoadProxy)
                    cmd = Nothing
                    conn.Close()
                Catch ex As SqlClient.SqlException
                    '----------------------------
                    'Log error
                    '----------------------------
                    mstrErrorMessage = ""
                    ' Looks up a user message for this SQL Server error number; when none is
                    ' found the general text is shown instead. The error is not rethrown, so
                    ' the caller gets an empty DataSet.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Certificate Of Origin Approval - Database SQL General Error.  Error " & _
                                                                   "has been logged.", "Load Certificate Of Origin Approval")
                    Else
                        MessageBox.Show("Certificate Of Origin Approval - " & _
                            mstrErrorMessage, "Load Certificate Of Origin Approval")
                    End If
                    ' Only Windows administrators also get the exception logged through
                    ' LogNoPrompt; ErrorDatabase.LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case "SQLite"
                Dim conn As SQLite.SQLiteConnection
                Dim dAdpt As SQLite.SQLiteDataAdapter
                Dim cmd As SQLite.SQLiteCommand
                Dim strSQL As String

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SQLite.SQLiteConnection(strSQL)
                cmd = New SQLite.SQLiteCommand
                dAdpt = New SQLite.SQLiteDataAdapter(cmd)

                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 2 * 60
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    dAdpt.Fill(LoadProxy)
                    cmd = Nothing
                    conn.Close()
                Catch ex As SQLite.SQLiteException
                    ' SQLite errors show the provider's own message text, and no lookup is
                    ' made. The error is not rethrown, so the caller gets an empty DataSet.
                    MessageBox.Show("Certificate Of Origin Approval  - " & ex.Message, "Load Certificate Of Origin Approval")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case Else
                ' Shown when the configured type matches none of the three providers. No query
                ' runs and the DataSet stays empty.
                MessageBox.Show("Please check configuration.")
        End Select

    End Function

    ''' <summary>
    ''' Same as the LoadProxy above, filtered on message type as well.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet Implements ICertificateOfOriginApproval.LoadProxy
        Dim strDatabaseName As String = CalnoRixRegReader.getDatabaseType

        LoadProxy = New DataSet

        Select Case strDatabaseName
            Case "MySQL"
                Dim conn As MySql.Data.MySqlClient.MySqlConnection
                Dim dAdpt As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim cmd As MySql.Data.MySqlClient.MySqlCommand
                Dim strSQL As String

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New MySql.Data.MySqlClient.MySqlConnection(strSQL)
                cmd = New MySql.Data.MySqlClient.MySqlCommand
                dAdpt = New MySql.Data.MySqlClient.MySqlDataAdapter(cmd)

                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 2 * 60
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID " & _
                                                    "AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With

                    dAdpt.Fill(LoadProxy)
                    cmd = Nothing
                    conn.Close()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    '----------------------------
                    'Log error
                    '----------------------------
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim conn As SqlClient.SqlConnection
                Dim dAdpt As SqlClient.SqlDataAdapter
                Dim cmd As SqlClient.SqlCommand
                Dim strSQL As String

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SqlClient.SqlConnection(strSQL)
                cmd = New SqlClient.SqlCommand
                dAdpt = New SqlClient.SqlDataAdapter(cmd)

                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 2 * 60
                        ' NOLOCK read: uncommitted rows can be returned.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID " & _
                                                    "AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With

                    dAdpt.Fill(LoadProxy)
                    cmd = Nothing
                    conn.Close()
                Catch ex As SqlClient.SqlException
                    '----------------------------
                    'Log error
                    '----------------------------
                    mstrErrorMessage = ""
                    ' The message is looked up by error number; the error is not rethrown, and
                    ' the caller gets an empty DataSet.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Certificate Of Origin Approval - Database SQL General Error.  Error " & _
                                                                   "has been logged.", "Load Certificate Of Origin Approval")
                    Else
                        MessageBox.Show("Certificate Of Origin Approval - " & _
                            mstrErrorMessage, "Load Certificate Of Origin Approval")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case "SQLite"
                Dim conn As SQLite.SQLiteConnection
                Dim dAdpt As SQLite.SQLiteDataAdapter
                Dim cmd As SQLite.SQLiteCommand
                Dim strSQL As String

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SQLite.SQLiteConnection(strSQL)
                cmd = New SQLite.SQLiteCommand
                dAdpt = New SQLite.SQLiteDataAdapter(cmd)

                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 2 * 60
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID " & _
                                                    "AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With

                    dAdpt.Fill(LoadProxy)
                    cmd = Nothing
                    conn.Close()
                Catch ex As SQLite.SQLiteException
                    ' The provider message is shown as is, and the caller gets an empty
                    ' DataSet.
                    MessageBox.Show("Certificate Of Origin Approval  - " & ex.Message, "Load Certificate Of Origin Approval")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Function

    ''' <summary>
    ''' Searches message keys for one CR number, narrowed by whichever optional filters are
    ''' non-blank. This overload takes the To date before the From date, while the wider search
    ''' overload takes From first. It returns only job number, CR number, user ID and message
    ''' type.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, _
                            ByVal strPermitApprovalCode As String, ByVal strImporterName As String, _
                            ByVal dtePermitApprovalDateTo As Date, ByVal dtePermitApprovalDateFrom As Date) _
                            As DataSet Implements ICertificateOfOriginApproval.LoadProxy

        Dim strDatabaseName As String = CalnoRixRegReader.getDatabaseType

        LoadProxy = New DataSet

        Select Case strDatabaseName
            Case "MySQL"

            Case "SQLEXPRESS"
                Dim conn As SqlClient.SqlConnection
                Dim cmd As SqlClient.SqlCommand
                Dim dAdpt As SqlClient.SqlDataAdapter
                Dim strSQL, strSqlPermitApprovalDateFrom, strSqlPermitApprovalDateTo As String

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SqlClient.SqlConnection(strSQL)
                cmd = New SqlClient.SqlCommand
                dAdpt = New SqlClient.SqlDataAdapter(cmd)
                strSqlPermitApprovalDateTo = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strSqlPermitApprovalDateFrom = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 2 * 60
                        ' The inner joins mean a message appears only when it has at least one
                        ' approval condition, party and permit row under the same job number,
                        ' CR number and user ID. DISTINCT collapses the joined output back to
                        ' one row per key. For example, two conditions and three parties give
                        ' six joined rows but only one result row.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type " & _
                                                "FROM TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b  WITH(NOLOCK) " & _
                                                "ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID) " & _
                                                "JOIN TTEC_TED_PARTY c  WITH(NOLOCK) ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID) " &
                                                "JOIN TTEC_TED_PERMIT d  WITH(NOLOCK) ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID) " &
                                                "WHERE ("

                        ' The CR number filter is always present, so it follows the opening
                        ' bracket directly. Every optional filter after it must begin with "
                        ' AND ".
                        .CommandText &= "a.CR_Number = @CR_Number"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)

                        ' Len(Trim(x)) is 0 for Nothing as well as for blank text, so passing
                        ' Nothing or spaces leaves a filter out. The untrimmed value is what
                        ' gets bound.
                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If

                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            .Parameters.AddWithValue("@Message_Type", strMessageType)
                        End If

                        ' This is a prefix match: the code gets a trailing %, so "AB" finds
                        ' "AB", "AB1" and "ABX9". A % or _ inside the code also acts as a
                        ' wildcard. SQL Server compares case according to the column
                        ' collation.
                        If Len(Trim(strPermitApprovalCode)) > 0 Then
                            .CommandText &= " AND b.Condition_Code_Description_1 LIKE @Permit_Approval_Code"
                            .Parameters.AddWithValue("@Permit_Approval_Code", strPermitApprovalCode & "%")
                        End If

                        ' Limiting c.Type to IM means a party of another type with the same
                        ' name does not match.
                        If Len(Trim(strImporterName)) > 0 Then
                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = 'IM'"
                            .Parameters.AddWithValue("@Party_Name_1", strImporterName)
                        End If

                        ' The date filter applies only when both ends are set.
                        ' CalnoRixConstant.MinDate in either one means no date limit at all,
                        ' not an open-ended range.
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate And _
                                        dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate Then
                            ' Widen the range to whole days. A From of day 5 at 14:30 and a To
                            ' of day 7 at 09:00 become day 5 00:00:00 to day 7 23:59:59, so
                            ' approvals at any time on those three days match.
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, _
                                                                                        00, 00, 00)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, _
                                                                                 23, 59, 59)

                            .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From" & _
                                                            " AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            ' These are bound after the widening above. Moving them earlier
                            ' would send the raw times.
                            .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                        End If

                        ' Closes the bracket opened after WHERE; it must stay after the last
                        ' optional filter.
                        .CommandText &= ")"
                    End With

                    dAdpt.Fill(LoadProxy)
                    cmd = Nothing
                    conn.Close()
                Catch ex As SqlClient.SqlException
                    '----------------------------
                    'Log error
                    '----------------------------
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Certificate Of Origin Approval - Database SQL General Error.  Error " & _
                                                                   "has been logged.", "Load Certificate Of Origin Approval")
                    Else
                        MessageBox.Show("Certificate Of Origin Approval - " & _
                            mstrErrorMessage, "Load Certificate Of Origin Approval")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case "SQLite"
                Dim conn As SQLite.SQLiteConnection
                Dim dAdpt As SQLite.SQLiteDataAdapter
                Dim cmd As SQLite.SQLiteCommand
                Dim strSQL, strSqlPermitApprovalDateFrom, strSqlPermitApprovalDateTo As String

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SQLite.SQLiteConnection(strSQL)
                cmd = New SQLite.SQLiteCommand
                dAdpt = New SQLite.SQLiteDataAdapter(cmd)
                strSqlPermitApprovalDateTo = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strSqlPermitApprovalDateFrom = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 2 * 60
                        ' Same inner joins and DISTINCT as the SQL Server branch. A message
                        ' without a condition, party or permit row is never returned.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type " & _
                                                "FROM TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b " & _
                                                "ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID) " & _
                                                "JOIN TTEC_TED_PARTY c ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID) " &
                                                "JOIN TTEC_TED_PERMIT d ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID) " &
                                                "WHERE ("

                        ' The CR number opens the bracketed WHERE clause, and each optional
                        ' filter after it starts with " AND ".
                        .CommandText &= "a.CR_Number = @CR_Number"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)

                        ' Nothing and blank text both leave the filter out; the value is bound
                        ' untrimmed.
                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If

                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            .Parameters.AddWithValue("@Message_Type", strMessageType)
                        End If

                        ' Prefix match through the appended %. SQLite's LIKE ignores case for
                        ' ASCII letters by default, so results can differ from the SQL Server
                        ' branch.
                        If Len(Trim(strPermitApprovalCode)) > 0 Then
                            .CommandText &= " AND b.Condition_Code_Description_1 LIKE @Permit_Approval_Code"
                            .Parameters.AddWithValue("@Permit_Approval_Code", strPermitApprovalCode & "%")
                        End If

                        If Len(Trim(strImporterName)) > 0 Then
                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = 'IM'"
                            .Parameters.AddWithValue("@Party_Name_1", strImporterName)
                        End If

                        ' Both dates must differ from CalnoRixConstant.MinDate for any date
                        ' limit to apply.
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate And _
                           dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate Then
                            ' Whole-day range: From drops to midnight and To rises to 23:59:59
                            ' on its own day.
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, _
                                                                                        00, 00, 00)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, _
                                                                                 23, 59, 59)

                            .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From" & _
                                                            " AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            ' Bound from the widened values, so these lines must stay after
                            ' the adjustment.
                            .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                        End If

                        ' Closes the WHERE bracket; it must stay last.
                        .CommandText &= ")"
                    End With

                    dAdpt.Fill(LoadProxy)
                    cmd = Nothing
                    conn.Close()
                Catch ex As SQLite.SQLiteException
                    MessageBox.Show("Certificate Of Origin Approval  - " & ex.Message, "Load Certificate Of Origin Approval")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Function

    ''' <summary>
    ''' Wider search over the same message keys. It adds filters for job number, declaration
    ''' type, party names, flight numbers and vessel names. This overload takes From before To,
    ''' the reverse of the shorter search.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, _
                                ByVal strDeclarationType As String, ByVal strImporterName As String, ByVal strInCarrierAgent As String, ByVal strExporterName As String, _
                                ByVal strOutCarrierAgent As String, ByVal strInFlightNumber As String, ByVal strOutFlightNumber As String, _
                                ByVal strInVesselName As String, ByVal strOutVesselName As String, _
                                ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date) _
                                As DataSet Implements ICertificateOfOriginApproval.LoadProxy

        Dim strDatabaseName As String = CalnoRixRegReader.getDatabaseType

        LoadProxy = New DataSet

        Select Case strDatabaseName
            Case "MySQL"
            Case "SQLEXPRESS"
                Dim conn As SqlClient.SqlConnection
                Dim cmd As SqlClient.SqlCommand
                Dim dAdpt As SqlClient.SqlDataAdapter
                Dim strSQL, strSqlPermitApprovalDateFrom, strSqlPermitApprovalDateTo As String

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SqlClient.SqlConnection(strSQL)
                cmd = New SqlClient.SqlCommand
                dAdpt = New SqlClient.SqlDataAdapter(cmd)
                strSqlPermitApprovalDateTo = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strSqlPermitApprovalDateFrom = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 2 * 60
                        ' Six inner joins. A message is returned only if it also has at least
                        ' one transport row and one header row under the same keys, as well as
                        ' condition, party and permit rows. DISTINCT reduces the joined output
                        ' to one row per message key.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type " & _
                                                "FROM TTEC_TED_TRADENET_MESSAGE a  WITH(NOLOCK) " & _
                                                "JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b WITH(NOLOCK) " & _
                                                "ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID) " & _
                                                "JOIN TTEC_TED_PARTY c  WITH(NOLOCK) ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID) " &
                                                "JOIN TTEC_TED_PERMIT d  WITH(NOLOCK) ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID) " &
                                                "JOIN TTEC_TED_TRANSPORT e  WITH(NOLOCK) ON (a.Job_Number = e.Job_Number AND a.CR_Number = e.CR_Number AND a.User_ID = e.User_ID) " &
                                                "JOIN TTEC_TED_HEADER f  WITH(NOLOCK) ON (a.Job_Number = f.Job_Number AND a.CR_Number = f.CR_Number AND a.User_ID = f.User_ID) " &
                                                "WHERE ("

                        ' The CR number is always required and opens the bracket; the optional
                        ' filters below each begin with " AND ".
                        .CommandText &= "a.CR_Number = @CR_Number"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)

                        ' Each optional filter is skipped when its argument is Nothing or only
                        ' spaces.
                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If

                        ' Only this overload can narrow by job number.
                        If Len(Trim(strJobNumber)) > 0 Then
                            .CommandText &= " AND a.Job_Number = @Job_Number"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        End If

                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            .Parameters.AddWithValue("@Message_Type", strMessageType)
                        End If

                        ' Declaration type comes from the header row joined as f.
                        If Len(Trim(strDeclarationType)) > 0 Then
                            .CommandText &= " AND f.Declaration_Type = @Declaration_Type"
                            .Parameters.AddWithValue("@Declaration_Type", strDeclarationType)
                        End If

                        ' The party type is bound as a parameter here, whereas the shorter
                        ' search writes IM into the SQL as a literal.
                        If Len(Trim(strImporterName)) > 0 Then
                            .CommandText &= ExistsFilter("TTEC_TED_PARTY", " WITH(NOLOCK)", "Party_Name_1", "Type", "IM")
                            .Parameters.AddWithValue("@Party_Name_1_IM", strImporterName)
                            .Parameters.AddWithValue("@Type_IM", "IM")
                        End If

                        If Len(Trim(strExporterName)) > 0 Then
                            .CommandText &= ExistsFilter("TTEC_TED_PARTY", " WITH(NOLOCK)", "Party_Name_1", "Type", "EX")
                            .Parameters.AddWithValue("@Party_Name_1_EX", strExporterName)
                            .Parameters.AddWithValue("@Type_EX", "EX")
                        End If

                        If Len(Trim(strInCarrierAgent)) > 0 Then
                            .CommandText &= ExistsFilter("TTEC_TED_PARTY", " WITH(NOLOCK)", "Party_Name_1", "Type", "CG")
                            .Parameters.AddWithValue("@Party_Name_1_CG", strInCarrierAgent)
                            .Parameters.AddWithValue("@Type_CG", "CA")
                        End If

                        If Len(Trim(strOutCarrierAgent)) > 0 Then
                            .CommandText &= ExistsFilter("TTEC_TED_PARTY", " WITH(NOLOCK)", "Party_Name_1", "Type", "CA")
                            .Parameters.AddWithValue("@Party_Name_1_CA", strOutCarrierAgent)
                            .Parameters.AddWithValue("@Type_CA", "CG")
                        End If

                        If Len(Trim(strInFlightNumber)) > 0 Then
                            .CommandText &= ExistsFilter("TTEC_TED_TRANSPORT", " WITH(NOLOCK)", "Transport_ID", "Direction", "FIN")
                            .Parameters.AddWithValue("@Transport_ID_FIN", strInFlightNumber)
                            .Parameters.AddWithValue("@Direction_FIN", "IN")
                        End If

                        If Len(Trim(strOutFlightNumber)) > 0 Then
                            .CommandText &= ExistsFilter("TTEC_TED_TRANSPORT", " WITH(NOLOCK)", "Transport_ID", "Direction", "FOU")
                            .Parameters.AddWithValue("@Transport_ID_FOU", strOutFlightNumber)
                            .Parameters.AddWithValue("@Direction_FOU", "OU")
                        End If

                        If Len(Trim(strInVesselName)) > 0 Then
                            .CommandText &= ExistsFilter("TTEC_TED_TRANSPORT", " WITH(NOLOCK)", "Vessel_Name", "Direction", "VIN")
                            .Parameters.AddWithValue("@Vessel_Name_VIN", strInVesselName)
                            .Parameters.AddWithValue("@Direction_VIN", "IN")
                        End If

                        If Len(Trim(strOutVesselName)) > 0 Then
                            .CommandText &= ExistsFilter("TTEC_TED_TRANSPORT", " WITH(NOLOCK)", "Vessel_Name", "Direction", "VOU")
                            .Parameters.AddWithValue("@Vessel_Name_VOU", strOutVesselName)
                            .Parameters.AddWithValue("@Direction_VOU", "OU")
                        End If

                        ' A date limit applies only when neither date equals
                        ' CalnoRixConstant.MinDate.
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate And _
                            dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate Then
                            ' Widen to whole days: day 5 at 14:30 becomes day 5 00:00:00, and
                            ' a To of day 7 at 09:00 becomes day 7 23:59:59.
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, _
                                                                                       00, 00, 00)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, _
                                                                             23, 59, 59)

                            .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From" & _
                                                            " AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            ' Bound after the widening, so the whole-day bounds are what the
                            ' query sees.
                            .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                        End If

                        ' Closes the WHERE bracket after the last filter.
                        .CommandText &= ")"
                    End With

                    dAdpt.Fill(LoadProxy)
                    cmd = Nothing
                    conn.Close()
                Catch ex As SqlClient.SqlException
                    '----------------------------
                    'Log error
                    '----------------------------
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Certificate Of Origin - Database SQL General Error.  Error " & _
                                                                   "has been logged.", "Load Certificate Of Origin")
                    Else
                        MessageBox.Show("Certificate Of Origin - " & _
                            mstrErrorMessage, "Load Certificate Of Origin")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case "SQLite"
                Dim conn As SQLite.SQLiteConnection
                Dim dAdpt As SQLite.SQLiteDataAdapter
                Dim cmd As SQLite.SQLiteCommand
                Dim strSQL, strSqlPermitApprovalDateFrom, strSqlPermitApprovalDateTo As String

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SQLite.SQLiteConnection(strSQL)
                cmd = New SQLite.SQLiteCommand
                dAdpt = New SQLite.SQLiteDataAdapter(cmd)
                strSqlPermitApprovalDateTo = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strSqlPermitApprovalDateFrom = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 2 * 60
                        ' Same six inner joins as the SQL Server branch, without lock hints.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type " & _
                                                "FROM TTEC_TED_TRADENET_MESSAGE a " & _
                                                "JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b " & _
                                                "ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID) " & _
                                                "JOIN TTEC_TED_PARTY c ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID) " & _
                                                "JOIN TTEC_TED_PERMIT d ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID) " & _
                                                "JOIN TTEC_TED_TRANSPORT e ON (a.Job_Number = e.Job_Number AND a.CR_Number = e.CR_Number AND a.User_ID = e.User_ID) " & _
                                                "JOIN TTEC_TED_HEADER f ON (a.Job_Number = f.Job_Number AND a.CR_Number = f.CR_Number AND a.User_ID = f.User_ID) " & _
                                                "WHERE ("

                        ' The CR number opens the bracket; later filters start with " AND ".
                        .CommandText &= "a.CR_Number = @CR_Number"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)

                        ' Nothing and blank text both skip the filter.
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

                        ' Declaration type is read from header alias f.
                        If Len(Trim(strDeclarationType)) > 0 Then
                            .CommandText &= " AND f.Declaration_Type = @Declaration_Type"
                            .Parameters.AddWithValue("@Declaration_Type", strDeclarationType)
                        End If

                        ' The party type is bound as a parameter together with the name.
                        If Len(Trim(strImporterName)) > 0 Then
                            .CommandText &= ExistsFilter("TTEC_TED_PARTY", "", "Party_Name_1", "Type", "IM")
                            .Parameters.AddWithValue("@Party_Name_1_IM", strImporterName)
                            .Parameters.AddWithValue("@Type_IM", "IM")
                        End If

                        If Len(Trim(strExporterName)) > 0 Then
                            .CommandText &= ExistsFilter("TTEC_TED_PARTY", "", "Party_Name_1", "Type", "EX")
                            .Parameters.AddWithValue("@Party_Name_1_EX", strExporterName)
                            .Parameters.AddWithValue("@Type_EX", "EX")
                        End If

                        If Len(Trim(strInCarrierAgent)) > 0 Then
                            .CommandText &= ExistsFilter("TTEC_TED_PARTY", "", "Party_Name_1", "Type", "CG")
                            .Parameters.AddWithValue("@Party_Name_1_CG", strInCarrierAgent)
                            .Parameters.AddWithValue("@Type_CG", "CA")
                        End If

                        If Len(Trim(strOutCarrierAgent)) > 0 Then
                            .CommandText &= ExistsFilter("TTEC_TED_PARTY", "", "Party_Name_1", "Type", "CA")
                            .Parameters.AddWithValue("@Party_Name_1_CA", strOutCarrierAgent)
                            .Parameters.AddWithValue("@Type_CA", "CG")
                        End If

                        If Len(Trim(strInFlightNumber)) > 0 Then
                            .CommandText &= ExistsFilter("TTEC_TED_TRANSPORT", "", "Transport_ID", "Direction", "FIN")
                            .Parameters.AddWithValue("@Transport_ID_FIN", strInFlightNumber)
                            .Parameters.AddWithValue("@Direction_FIN", "IN")
                        End If

                        If Len(Trim(strOutFlightNumber)) > 0 Then
                            .CommandText &= ExistsFilter("TTEC_TED_TRANSPORT", "", "Transport_ID", "Direction", "FOU")
                            .Parameters.AddWithValue("@Transport_ID_FOU", strOutFlightNumber)
                            .Parameters.AddWithValue("@Direction_FOU", "OU")
                        End If

                        If Len(Trim(strInVesselName)) > 0 Then
                            .CommandText &= ExistsFilter("TTEC_TED_TRANSPORT", "", "Vessel_Name", "Direction", "VIN")
                            .Parameters.AddWithValue("@Vessel_Name_VIN", strInVesselName)
                            .Parameters.AddWithValue("@Direction_VIN", "IN")
                        End If

                        If Len(Trim(strOutVesselName)) > 0 Then
                            .CommandText &= ExistsFilter("TTEC_TED_TRANSPORT", "", "Vessel_Name", "Direction", "VOU")
                            .Parameters.AddWithValue("@Vessel_Name_VOU", strOutVesselName)
                            .Parameters.AddWithValue("@Direction_VOU", "OU")
                        End If

                        ' Both dates must be set for any date limit.
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate And _
                            dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate Then
                            ' Whole-day range, as in the SQL Server branch.
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, _
                                                                                       00, 00, 00)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, _
                                                                             23, 59, 59)

                            .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From" & _
                                                            " AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            ' Bound after the widening above.
                            .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                        End If

                        ' Closes the WHERE bracket; it must stay last.
                        .CommandText &= ")"
                    End With

                    dAdpt.Fill(LoadProxy)
                    cmd = Nothing
                    conn.Close()
                Catch ex As SQLite.SQLiteException
                    MessageBox.Show("Certificate Of Origin Approval  - " & ex.Message, "Load Certificate Of Origin Approval")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Function

    '******************
    'Delete
    '******************
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, _
                                                ByVal strConditionType As String) Implements ICertificateOfOriginApproval.Delete
        ' Removes the certificate of origin, permit and approval conditions of
        ' strConditionType for the given job number, CR number and user ID, in that order,
        ' inside a transaction opened here. On any error the transaction is rolled back, the
        ' connection closed and the exception rethrown; on SQL Server and SQLite a message box
        ' is shown first. An unrecognized database type shows a prompt and deletes nothing.
        Dim strDatabaseName As String = CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseName
            Case "MySQL"
                Dim conn As MySql.Data.MySqlClient.MySqlConnection
                Dim cmd As MySql.Data.MySqlClient.MySqlCommand
                Dim strSQL As String
                Dim trans As MySql.Data.MySqlClient.MySqlTransaction
                Dim objCertificateOfOrigin As ICertificateOfOrigin
                Dim objPermit As IPermit
                Dim objPermitApprovalCondition As IPermitApprovalCondition

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New MySql.Data.MySqlClient.MySqlConnection(strSQL)
                trans = Nothing
                cmd = New MySql.Data.MySqlClient.MySqlCommand

                Try
                    conn.Open()
                    trans = conn.BeginTransaction
                    objCertificateOfOrigin = New CertificateOfOriginDC
                    objCertificateOfOrigin.Delete(strJobNumber, strCRNumber, strUserID)

                    objCertificateOfOrigin = Nothing
                    objPermit = New PermitDC
                    objPermit.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing
                    objPermitApprovalCondition = New PermitApprovalConditionDC
                    objPermitApprovalCondition.DeleteRecords(trans, strJobNumber, strCRNumber, strUserID, strConditionType)
                    objPermitApprovalCondition = Nothing
                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing
                    conn.Close()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    '----------------------------
                    'Log error
                    '----------------------------
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                Catch ex As Exception
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim conn As SqlClient.SqlConnection
                Dim cmd As SqlClient.SqlCommand
                Dim strSQL As String
                Dim trans As SqlClient.SqlTransaction
                Dim objCertificateOfOrigin As ICertificateOfOrigin
                Dim objPermit As IPermit
                Dim objPermitApprovalCondition As IPermitApprovalCondition

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SqlClient.SqlConnection(strSQL)
                trans = Nothing
                cmd = New SqlClient.SqlCommand

                Try
                    conn.Open()
                    ' The deletes run between this BeginTransaction and the Commit below.
                    trans = conn.BeginTransaction
                    objCertificateOfOrigin = New CertificateOfOriginDC
                    objCertificateOfOrigin.Delete(strJobNumber, strCRNumber, strUserID)
                    objCertificateOfOrigin = Nothing
                    objPermit = New PermitDC
                    objPermit.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing
                    objPermitApprovalCondition = New PermitApprovalConditionDC
                    objPermitApprovalCondition.DeleteRecords(trans, strJobNumber, strCRNumber, strUserID, strConditionType)
                    objPermitApprovalCondition = Nothing
                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing
                    conn.Close()
                Catch ex As SqlClient.SqlException
                    '----------------------------
                    'Log error
                    '----------------------------
                    mstrErrorMessage = ""
                    ' The user sees the SQL Server message before the rollback, and the
                    ' exception is still rethrown afterwards, so callers must handle it too.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Certificate Of Origin Approval - Database SQL General Error.  Error " & _
                                                                   "has been logged.", "Delete Certificate Of Origin Approval")
                    Else
                        MessageBox.Show("Certificate Of Origin Approval - " & _
                                   mstrErrorMessage, "Delete Certificate Of Origin Approval")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                Catch ex As Exception
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try
            Case "SQLite"
                Dim conn As SQLite.SQLiteConnection
                Dim cmd As SQLite.SQLiteCommand
                Dim strSQL As String
                Dim trans As SQLite.SQLiteTransaction
                Dim objCertificateOfOrigin As ICertificateOfOrigin
                Dim objPermit As IPermit
                Dim objPermitApprovalCondition As IPermitApprovalCondition

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SQLite.SQLiteConnection(strSQL)
                trans = Nothing
                cmd = New SQLite.SQLiteCommand

                Try
                    conn.Open()
                    ' The deletes run between this BeginTransaction and the Commit below.
                    trans = conn.BeginTransaction
                    objCertificateOfOrigin = New CertificateOfOriginDC
                    objCertificateOfOrigin.Delete(strJobNumber, strCRNumber, strUserID)
                    objCertificateOfOrigin = Nothing
                    objPermit = New PermitDC
                    objPermit.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing
                    objPermitApprovalCondition = New PermitApprovalConditionDC
                    objPermitApprovalCondition.DeleteRecords(trans, strJobNumber, strCRNumber, strUserID, strConditionType)
                    objPermitApprovalCondition = Nothing

                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing
                    conn.Close()
                Catch ex As SQLite.SQLiteException
                    '----------------------------
                    'Log error
                    '----------------------------
                    MessageBox.Show("Certificate Of Origin Approval  - " & ex.Message, "Delete Certificate Of Origin Approval")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                    ' Roll back and close before rethrowing, so the connection is not left
                    ' open on failure.
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                Catch ex As Exception
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Same as the Delete above, except that the certificate of origin is matched on message
    ''' type too. The permit and conditions are still deleted by job number, CR number and user
    ''' ID.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, _
                                ByVal strConditionType As String, ByVal strMessageType As String) Implements ICertificateOfOriginApproval.Delete
        Dim strDatabaseName As String = CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseName
            Case "MySQL"
                Dim conn As MySql.Data.MySqlClient.MySqlConnection
                Dim cmd As MySql.Data.MySqlClient.MySqlCommand
                Dim strSQL As String
                Dim trans As MySql.Data.MySqlClient.MySqlTransaction
                Dim objCertificateOfOrigin As ICertificateOfOrigin
                Dim objPermit As IPermit
                Dim objPermitApprovalCondition As IPermitApprovalCondition

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New MySql.Data.MySqlClient.MySqlConnection(strSQL)
                trans = Nothing
                cmd = New MySql.Data.MySqlClient.MySqlCommand

                Try
                    conn.Open()
                    trans = conn.BeginTransaction
                    objCertificateOfOrigin = New CertificateOfOriginDC
                    objCertificateOfOrigin.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)

                    objCertificateOfOrigin = Nothing
                    objPermit = New PermitDC
                    objPermit.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing
                    objPermitApprovalCondition = New PermitApprovalConditionDC
                    objPermitApprovalCondition.DeleteRecords(trans, strJobNumber, strCRNumber, strUserID, strConditionType)
                    objPermitApprovalCondition = Nothing
                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing
                    conn.Close()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    '----------------------------
                    'Log error
                    '----------------------------
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                Catch ex As Exception
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim conn As SqlClient.SqlConnection
                Dim cmd As SqlClient.SqlCommand
                Dim strSQL As String
                Dim trans As SqlClient.SqlTransaction
                Dim objCertificateOfOrigin As ICertificateOfOrigin
                Dim objPermit As IPermit
                Dim objPermitApprovalCondition As IPermitApprovalCondition

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SqlClient.SqlConnection(strSQL)
                trans = Nothing
                cmd = New SqlClient.SqlCommand

                Try
                    conn.Open()
                    ' The deletes run between this BeginTransaction and the Commit below.
                    trans = conn.BeginTransaction
                    objCertificateOfOrigin = New CertificateOfOriginDC
                    objCertificateOfOrigin.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objCertificateOfOrigin = Nothing
                    objPermit = New PermitDC
                    objPermit.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing
                    objPermitApprovalCondition = New PermitApprovalConditionDC
                    objPermitApprovalCondition.DeleteRecords(trans, strJobNumber, strCRNumber, strUserID, strConditionType)
                    objPermitApprovalCondition = Nothing
                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing
                    conn.Close()
                Catch ex As SqlClient.SqlException
                    '----------------------------
                    'Log error
                    '----------------------------
                    mstrErrorMessage = ""
                    ' The text is looked up by SQL Server error number. The exception is
                    ' rethrown after the rollback regardless.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Certificate Of Origin Approval - Database SQL General Error.  Error " & _
                                                                   "has been logged.", "Delete Certificate Of Origin Approval")
                    Else
                        MessageBox.Show("Certificate Of Origin Approval - " & _
                                   mstrErrorMessage, "Delete Certificate Of Origin Approval")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                Catch ex As Exception
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try
            Case "SQLite"
                Dim conn As SQLite.SQLiteConnection
                Dim cmd As SQLite.SQLiteCommand
                Dim strSQL As String
                Dim trans As SQLite.SQLiteTransaction
                Dim objCertificateOfOrigin As ICertificateOfOrigin
                Dim objPermit As IPermit
                Dim objPermitApprovalCondition As IPermitApprovalCondition

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SQLite.SQLiteConnection(strSQL)
                trans = Nothing
                cmd = New SQLite.SQLiteCommand

                Try
                    conn.Open()
                    ' The deletes run between this BeginTransaction and the Commit below.
                    trans = conn.BeginTransaction
                    objCertificateOfOrigin = New CertificateOfOriginDC
                    objCertificateOfOrigin.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objCertificateOfOrigin = Nothing
                    objPermit = New PermitDC
                    objPermit.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing
                    objPermitApprovalCondition = New PermitApprovalConditionDC
                    objPermitApprovalCondition.DeleteRecords(trans, strJobNumber, strCRNumber, strUserID, strConditionType)
                    objPermitApprovalCondition = Nothing

                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing
                    conn.Close()
                Catch ex As SQLite.SQLiteException
                    '----------------------------
                    'Log error
                    '----------------------------
                    MessageBox.Show("Certificate Of Origin Approval  - " & ex.Message, "Delete Certificate Of Origin Approval")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)


                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                Catch ex As Exception
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    '******************
    'Load
    '******************
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, _
                                            ByVal strConditionType As String) As structCertificateOfOriginApproval Implements ICertificateOfOriginApproval.Load
        ' Builds one approval for the given keys from three parts: the certificate of origin,
        ' its permit, and the approval conditions of strConditionType. The conditions arrive
        ' as a DataSet, and its first table is copied field by field into the struct array.
        ' Database and other errors roll back, close the connection and rethrow. An
        ' unrecognized database type shows a prompt and returns the struct as newly created.
        Dim strDatabaseName As String = CalnoRixRegReader.getDatabaseType

        Load = New structCertificateOfOriginApproval

        Select Case strDatabaseName
            Case "MySQL"
                Dim conn As MySql.Data.MySqlClient.MySqlConnection
                Dim cmd As MySql.Data.MySqlClient.MySqlCommand
                Dim dAdpt As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim drow As DataRow
                Dim dset As DataSet
                Dim i As Integer
                Dim strSQL As String

                Dim trans As MySql.Data.MySqlClient.MySqlTransaction
                Dim objCertificateOfOrigin As ICertificateOfOrigin
                Dim objPermit As IPermit
                Dim objPermitApprovalCondition As IPermitApprovalCondition

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New MySql.Data.MySqlClient.MySqlConnection(strSQL)
                cmd = New MySql.Data.MySqlClient.MySqlCommand
                dAdpt = New MySql.Data.MySqlClient.MySqlDataAdapter(cmd)
                dset = New DataSet
                i = 0
                trans = Nothing

                Try
                    conn.Open()
                    ' No row is written by this method. The transaction is opened for the
                    ' permit load, and the commit below only ends it before the connection
                    ' closes.
                    trans = conn.BeginTransaction
                    objCertificateOfOrigin = New CertificateOfOriginDC
                    Load.CertificateOfOrigin = objCertificateOfOrigin.Load(strJobNumber, strCRNumber, strUserID)
                    objCertificateOfOrigin = Nothing
                    objPermit = New PermitDC
                    Load.Permit = objPermit.Load(trans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing
                    objPermitApprovalCondition = New PermitApprovalConditionDC
                    ' LoadRecords must return at least one table, because Tables(0) is read
                    ' below without a check.
                    dset = objPermitApprovalCondition.LoadRecords(strJobNumber, strCRNumber, strUserID, strConditionType)
                    objPermitApprovalCondition = Nothing
                    ' Size the array to the row count. With no rows this is ReDim (-1), which
                    ' gives an empty array rather than Nothing, so callers can loop on Length
                    ' without a null check.
                    ReDim Load.PermitApprovalCondition(dset.Tables(0).Rows.Count - 1)
                    ' i tracks the array slot alongside For Each. It starts at the default 0
                    ' and ends at Rows.Count, one past the last slot, so it never runs outside
                    ' the array.
                    For Each drow In dset.Tables(0).Rows
                        ' Convert.ToString turns DBNull into an empty string, so null text
                        ' columns load as "" rather than failing.
                        Load.PermitApprovalCondition(i).AgencyCode = Convert.ToString(drow("Agency_Code"))
                        Load.PermitApprovalCondition(i).UserID = Convert.ToString(drow("User_ID"))
                        ' Convert.ToInt32 throws on a DBNull Sequence_Number. The general
                        ' handler then rolls back and rethrows, so one such row fails the
                        ' whole load.
                        Load.PermitApprovalCondition(i).SequenceNumber = Convert.ToInt32(drow("Sequence_Number"))
                        Load.PermitApprovalCondition(i).CRNumber = Convert.ToString(drow("CR_Number"))
                        Load.PermitApprovalCondition(i).ConditionCodeDescription1 = Convert.ToString(drow("Condition_Code_Description_1"))
                        Load.PermitApprovalCondition(i).ConditionCodeDescription2 = Convert.ToString(drow("Condition_Code_Description_2"))
                        Load.PermitApprovalCondition(i).ConditionCodeDescription3 = Convert.ToString(drow("Condition_Code_Description_3"))
                        Load.PermitApprovalCondition(i).ConditionCodeDescription4 = Convert.ToString(drow("Condition_Code_Description_4"))
                        Load.PermitApprovalCondition(i).JobNumber = Convert.ToString(drow("Job_Number"))
                        Load.PermitApprovalCondition(i).TaskID = Convert.ToString(drow("Task_ID"))
                        ' A null Complete_Indicator reads as not complete. Convert.ToBoolean
                        ' accepts a number, where any non-zero value is True, or the text True
                        ' or False; any other text throws.
                        If IsDBNull(drow("Complete_Indicator")) Then
                            Load.PermitApprovalCondition(i).CompleteIndicator = False
                        Else
                            Load.PermitApprovalCondition(i).CompleteIndicator = Convert.ToBoolean(drow("Complete_Indicator"))
                        End If
                        ' A null Time_Stamp becomes CalnoRixConstant.MinDate, the same value
                        ' the search methods treat as no date. Callers detect a missing time
                        ' stamp by comparing against it.
                        If IsDBNull(drow("Time_Stamp")) Then
                            Load.PermitApprovalCondition(i).TimeStamp = CalnoRixConstant.MinDate
                        Else
                            Load.PermitApprovalCondition(i).TimeStamp = Convert.ToDateTime(drow("Time_Stamp"))
                        End If
                        i += 1
                    Next

                    i = 0
                    dset = Nothing

                    trans.Commit()
                    conn.Close()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    '----------------------------
                    'Log error
                    '----------------------------
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                    dset = Nothing
                    If trans IsNot Nothing Then trans.Rollback()
                    conn.Close()
                    Throw ex
                Catch ex As Exception
                    dset = Nothing
                    If trans IsNot Nothing Then trans.Rollback()
                    conn.Close()
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim conn As SqlClient.SqlConnection
                Dim cmd As SqlClient.SqlCommand
                Dim dAdpt As SqlClient.SqlDataAdapter
                Dim drow As DataRow
                Dim dset As DataSet
                Dim i As Integer
                Dim strSQL As String

                Dim trans As SqlClient.SqlTransaction
                Dim objCertificateOfOrigin As ICertificateOfOrigin
                Dim objPermit As IPermit
                Dim objPermitApprovalCondition As IPermitApprovalCondition

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SqlClient.SqlConnection(strSQL)
                cmd = New SqlClient.SqlCommand
                dAdpt = New SqlClient.SqlDataAdapter(cmd)
                dset = New DataSet
                trans = Nothing

                Try
                    conn.Open()
                    ' Opened for the permit load and committed after all three parts are read;
                    ' nothing is written by this method.
                    trans = conn.BeginTransaction
                    objCertificateOfOrigin = New CertificateOfOriginDC
                    Load.CertificateOfOrigin = objCertificateOfOrigin.Load(strJobNumber, strCRNumber, strUserID)
                    objCertificateOfOrigin = Nothing
                    objPermit = New PermitDC
                    Load.Permit = objPermit.Load(trans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing
                    objPermitApprovalCondition = New PermitApprovalConditionDC
                    ' Tables(0) of this result is read without a check, so at least one table
                    ' must come back.
                    dset = objPermitApprovalCondition.LoadRecords(strJobNumber, strCRNumber, strUserID, strConditionType)
                    objPermitApprovalCondition = Nothing
                    ' Zero rows gives ReDim (-1), an empty array rather than Nothing.
                    ReDim Load.PermitApprovalCondition(dset.Tables(0).Rows.Count - 1)
                    ' i is a new Integer, so it starts at 0 and follows each row into its own
                    ' slot.
                    For Each drow In dset.Tables(0).Rows
                        ' DBNull text columns become "" through Convert.ToString.
                        Load.PermitApprovalCondition(i).AgencyCode = Convert.ToString(drow("Agency_Code"))
                        Load.PermitApprovalCondition(i).UserID = Convert.ToString(drow("User_ID"))
                        ' A DBNull Sequence_Number throws here and fails the whole load
                        ' through the rollback below.
                        Load.PermitApprovalCondition(i).SequenceNumber = Convert.ToInt32(drow("Sequence_Number"))
                        Load.PermitApprovalCondition(i).CRNumber = Convert.ToString(drow("CR_Number"))
                        Load.PermitApprovalCondition(i).ConditionCodeDescription1 = Convert.ToString(drow("Condition_Code_Description_1"))
                        Load.PermitApprovalCondition(i).ConditionCodeDescription2 = Convert.ToString(drow("Condition_Code_Description_2"))
                        Load.PermitApprovalCondition(i).ConditionCodeDescription3 = Convert.ToString(drow("Condition_Code_Description_3"))
                        Load.PermitApprovalCondition(i).ConditionCodeDescription4 = Convert.ToString(drow("Condition_Code_Description_4"))
                        Load.PermitApprovalCondition(i).JobNumber = Convert.ToString(drow("Job_Number"))
                        Load.PermitApprovalCondition(i).TaskID = Convert.ToString(drow("Task_ID"))
                        ' Null means not complete. Non-numeric text other than True or False
                        ' throws.
                        If IsDBNull(drow("Complete_Indicator")) Then
                            Load.PermitApprovalCondition(i).CompleteIndicator = False
                        Else
                            Load.PermitApprovalCondition(i).CompleteIndicator = Convert.ToBoolean(drow("Complete_Indicator"))
                        End If
                        ' Null becomes CalnoRixConstant.MinDate, the shared no-date value.
                        If IsDBNull(drow("Time_Stamp")) Then
                            Load.PermitApprovalCondition(i).TimeStamp = CalnoRixConstant.MinDate
                        Else
                            Load.PermitApprovalCondition(i).TimeStamp = Convert.ToDateTime(drow("Time_Stamp"))
                        End If
                        i += 1
                    Next

                    i = 0
                    dset = Nothing

                    trans.Commit()
                    conn.Close()
                Catch ex As SqlClient.SqlException
                    '----------------------------
                    'Log error
                    '----------------------------
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Certificate Of Origin Approval - Database SQL General Error.  Error " & _
                                                                   "has been logged.", "Load Certificate Of Origin Approval")
                    Else
                        MessageBox.Show("Certificate Of Origin Approval - " & _
                                   mstrErrorMessage, "Load Certificate Of Origin Approval")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                    ' The SQL Server error is shown to the user and logged, and is then still
                    ' rethrown after the rollback.
                    dset = Nothing
                    If trans IsNot Nothing Then trans.Rollback()
                    conn.Close()
                    Throw ex
                Catch ex As Exception
                    dset = Nothing
                    If trans IsNot Nothing Then trans.Rollback()
                    conn.Close()
                    Throw ex
                End Try

            Case "SQLite"
                Dim conn As SQLite.SQLiteConnection
                Dim cmd As SQLite.SQLiteCommand
                Dim dAdpt As SQLite.SQLiteDataAdapter
                Dim drow As DataRow
                Dim dset As DataSet
                Dim i As Integer
                Dim strSQL As String

                Dim trans As SQLite.SQLiteTransaction
                Dim objCertificateOfOrigin As ICertificateOfOrigin
                Dim objPermit As IPermit
                Dim objPermitApprovalCondition As IPermitApprovalCondition

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SQLite.SQLiteConnection(strSQL)
                cmd = New SQLite.SQLiteCommand
                dAdpt = New SQLite.SQLiteDataAdapter(cmd)
                dset = New DataSet
                trans = Nothing

                Try
                    conn.Open()
                    ' The transaction brackets the three reads and writes nothing of its own.
                    trans = conn.BeginTransaction
                    objCertificateOfOrigin = New CertificateOfOriginDC
                    Load.CertificateOfOrigin = objCertificateOfOrigin.Load(strJobNumber, strCRNumber, strUserID)
                    objCertificateOfOrigin = Nothing
                    objPermit = New PermitDC
                    Load.Permit = objPermit.Load(trans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing
                    objPermitApprovalCondition = New PermitApprovalConditionDC
                    ' Tables(0) is read without a check, so at least one table must come back.
                    dset = objPermitApprovalCondition.LoadRecords(strJobNumber, strCRNumber, strUserID, strConditionType)
                    objPermitApprovalCondition = Nothing
                    ' Zero rows gives an empty array, not Nothing.
                    ReDim Load.PermitApprovalCondition(dset.Tables(0).Rows.Count - 1)
                    ' i starts at 0 and ends one past the last slot.
                    For Each drow In dset.Tables(0).Rows
                        Load.PermitApprovalCondition(i).AgencyCode = Convert.ToString(drow("Agency_Code"))
                        Load.PermitApprovalCondition(i).UserID = Convert.ToString(drow("User_ID"))
                        ' A DBNull Sequence_Number throws and fails the whole load.
                        Load.PermitApprovalCondition(i).SequenceNumber = Convert.ToInt32(drow("Sequence_Number"))
                        Load.PermitApprovalCondition(i).CRNumber = Convert.ToString(drow("CR_Number"))
                        Load.PermitApprovalCondition(i).ConditionCodeDescription1 = Convert.ToString(drow("Condition_Code_Description_1"))
                        Load.PermitApprovalCondition(i).ConditionCodeDescription2 = Convert.ToString(drow("Condition_Code_Description_2"))
                        Load.PermitApprovalCondition(i).ConditionCodeDescription3 = Convert.ToString(drow("Condition_Code_Description_3"))
                        Load.PermitApprovalCondition(i).ConditionCodeDescription4 = Convert.ToString(drow("Condition_Code_Description_4"))
                        Load.PermitApprovalCondition(i).JobNumber = Convert.ToString(drow("Job_Number"))
                        Load.PermitApprovalCondition(i).TaskID = Convert.ToString(drow("Task_ID"))
                        ' Null means not complete. Text other than True or False throws.
                        If IsDBNull(drow("Complete_Indicator")) Then
                            Load.PermitApprovalCondition(i).CompleteIndicator = False
                        Else
                            Load.PermitApprovalCondition(i).CompleteIndicator = Convert.ToBoolean(drow("Complete_Indicator"))
                        End If
                        ' Null becomes CalnoRixConstant.MinDate.
                        If IsDBNull(drow("Time_Stamp")) Then
                            Load.PermitApprovalCondition(i).TimeStamp = CalnoRixConstant.MinDate
                        Else
                            Load.PermitApprovalCondition(i).TimeStamp = Convert.ToDateTime(drow("Time_Stamp"))
                        End If
                        i += 1
                    Next

                    i = 0
                    dset = Nothing

                    trans.Commit()
                    conn.Close()
                Catch ex As SQLite.SQLiteException
                    '----------------------------
                    'Log error
                    '----------------------------
                    MessageBox.Show("Certificate Of Origin Approval  - " & ex.Message, "Load Certificate Of Origin Approval")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                    dset = Nothing
                    If trans IsNot Nothing Then trans.Rollback()
                    conn.Close()
                    Throw ex
                Catch ex As Exception
                    dset = Nothing
                    If trans IsNot Nothing Then trans.Rollback()
                    conn.Close()
                    Throw ex
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Function

    ''' <summary>
    ''' Same as the Load above, except that the certificate of origin is looked up by message
    ''' type as well. The permit and conditions are still matched on job number, CR number and
    ''' user ID only.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, _
                                ByVal strConditionType As String, ByVal strMessageType As String _
                                ) As structCertificateOfOriginApproval Implements ICertificateOfOriginApproval.Load
        Dim strDatabaseName As String = CalnoRixRegReader.getDatabaseType

        Load = New structCertificateOfOriginApproval

        Select Case strDatabaseName
            Case "MySQL"
                Dim conn As MySql.Data.MySqlClient.MySqlConnection
                Dim cmd As MySql.Data.MySqlClient.MySqlCommand
                Dim dAdpt As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim drow As DataRow
                Dim dset As DataSet
                Dim i As Integer
                Dim strSQL As String

                Dim trans As MySql.Data.MySqlClient.MySqlTransaction
                Dim objCertificateOfOrigin As ICertificateOfOrigin
                Dim objPermit As IPermit
                Dim objPermitApprovalCondition As IPermitApprovalCondition

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New MySql.Data.MySqlClient.MySqlConnection(strSQL)
                cmd = New MySql.Data.MySqlClient.MySqlCommand
                dAdpt = New MySql.Data.MySqlClient.MySqlDataAdapter(cmd)
                dset = New DataSet
                i = 0
                trans = Nothing

                Try
                    conn.Open()
                    ' The transaction brackets the reads and is committed once the condition
                    ' array is filled.
                    trans = conn.BeginTransaction
                    objCertificateOfOrigin = New CertificateOfOriginDC
                    Load.CertificateOfOrigin = objCertificateOfOrigin.Load(strJobNumber, strCRNumber, strUserID, strMessageType)

                    objCertificateOfOrigin = Nothing
                    objPermit = New PermitDC
                    Load.Permit = objPermit.Load(trans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing
                    objPermitApprovalCondition = New PermitApprovalConditionDC
                    ' Tables(0) of this result is used unchecked.
                    dset = objPermitApprovalCondition.LoadRecords(strJobNumber, strCRNumber, strUserID, strConditionType)
                    objPermitApprovalCondition = Nothing
                    ' With no rows the array is empty, not Nothing.
                    ReDim Load.PermitApprovalCondition(dset.Tables(0).Rows.Count - 1)
                    ' i must start at 0 so each row lands in its own slot.
                    For Each drow In dset.Tables(0).Rows
                        Load.PermitApprovalCondition(i).AgencyCode = Convert.ToString(drow("Agency_Code"))
                        Load.PermitApprovalCondition(i).UserID = Convert.ToString(drow("User_ID"))
                        ' A DBNull Sequence_Number throws and fails the load.
                        Load.PermitApprovalCondition(i).SequenceNumber = Convert.ToInt32(drow("Sequence_Number"))
                        Load.PermitApprovalCondition(i).CRNumber = Convert.ToString(drow("CR_Number"))
                        Load.PermitApprovalCondition(i).ConditionCodeDescription1 = Convert.ToString(drow("Condition_Code_Description_1"))
                        Load.PermitApprovalCondition(i).ConditionCodeDescription2 = Convert.ToString(drow("Condition_Code_Description_2"))
                        Load.PermitApprovalCondition(i).ConditionCodeDescription3 = Convert.ToString(drow("Condition_Code_Description_3"))
                        Load.PermitApprovalCondition(i).ConditionCodeDescription4 = Convert.ToString(drow("Condition_Code_Description_4"))
                        Load.PermitApprovalCondition(i).JobNumber = Convert.ToString(drow("Job_Number"))
                        Load.PermitApprovalCondition(i).TaskID = Convert.ToString(drow("Task_ID"))
                        ' A null value reads as not complete.
                        If IsDBNull(drow("Complete_Indicator")) Then
                            Load.PermitApprovalCondition(i).CompleteIndicator = False
                        Else
                            Load.PermitApprovalCondition(i).CompleteIndicator = Convert.ToBoolean(drow("Complete_Indicator"))
                        End If
                        ' A null value becomes CalnoRixConstant.MinDate.
                        If IsDBNull(drow("Time_Stamp")) Then
                            Load.PermitApprovalCondition(i).TimeStamp = CalnoRixConstant.MinDate
                        Else
                            Load.PermitApprovalCondition(i).TimeStamp = Convert.ToDateTime(drow("Time_Stamp"))
                        End If
                        i += 1
                    Next

                    i = 0
                    dset = Nothing

                    trans.Commit()
                    conn.Close()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    '----------------------------
                    'Log error
                    '----------------------------
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                    dset = Nothing
                    If trans IsNot Nothing Then trans.Rollback()
                    conn.Close()
                    Throw ex
                Catch ex As Exception
                    dset = Nothing
                    If trans IsNot Nothing Then trans.Rollback()
                    conn.Close()
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim conn As SqlClient.SqlConnection
                Dim cmd As SqlClient.SqlCommand
                Dim dAdpt As SqlClient.SqlDataAdapter
                Dim drow As DataRow
                Dim dset As DataSet
                Dim i As Integer
                Dim strSQL As String

                Dim trans As SqlClient.SqlTransaction
                Dim objCertificateOfOrigin As ICertificateOfOrigin
                Dim objPermit As IPermit
                Dim objPermitApprovalCondition As IPermitApprovalCondition

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SqlClient.SqlConnection(strSQL)
                cmd = New SqlClient.SqlCommand
                dAdpt = New SqlClient.SqlDataAdapter(cmd)
                dset = New DataSet
                trans = Nothing

                Try
                    conn.Open()
                    ' The transaction brackets the reads and writes nothing of its own.
                    trans = conn.BeginTransaction
                    objCertificateOfOrigin = New CertificateOfOriginDC
                    Load.CertificateOfOrigin = objCertificateOfOrigin.Load(strJobNumber, strCRNumber, strUserID, strMessageType)

                    objCertificateOfOrigin = Nothing
                    objPermit = New PermitDC
                    Load.Permit = objPermit.Load(trans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing
                    objPermitApprovalCondition = New PermitApprovalConditionDC
                    ' At least one table must come back, because Tables(0) is read without a
                    ' check.
                    dset = objPermitApprovalCondition.LoadRecords(strJobNumber, strCRNumber, strUserID, strConditionType)
                    objPermitApprovalCondition = Nothing
                    ' Zero rows gives an empty array, not Nothing.
                    ReDim Load.PermitApprovalCondition(dset.Tables(0).Rows.Count - 1)
                    ' i starts at the default 0 for a new Integer.
                    For Each drow In dset.Tables(0).Rows
                        Load.PermitApprovalCondition(i).AgencyCode = Convert.ToString(drow("Agency_Code"))
                        Load.PermitApprovalCondition(i).UserID = Convert.ToString(drow("User_ID"))
                        ' A DBNull Sequence_Number throws and fails the load.
                        Load.PermitApprovalCondition(i).SequenceNumber = Convert.ToInt32(drow("Sequence_Number"))
                        Load.PermitApprovalCondition(i).CRNumber = Convert.ToString(drow("CR_Number"))
                        Load.PermitApprovalCondition(i).ConditionCodeDescription1 = Convert.ToString(drow("Condition_Code_Description_1"))
                        Load.PermitApprovalCondition(i).ConditionCodeDescription2 = Convert.ToString(drow("Condition_Code_Description_2"))
                        Load.PermitApprovalCondition(i).ConditionCodeDescription3 = Convert.ToString(drow("Condition_Code_Description_3"))
                        Load.PermitApprovalCondition(i).ConditionCodeDescription4 = Convert.ToString(drow("Condition_Code_Description_4"))
                        Load.PermitApprovalCondition(i).JobNumber = Convert.ToString(drow("Job_Number"))
                        Load.PermitApprovalCondition(i).TaskID = Convert.ToString(drow("Task_ID"))
                        ' A null value reads as not complete. Text other than True or False
                        ' throws.
                        If IsDBNull(drow("Complete_Indicator")) Then
                            Load.PermitApprovalCondition(i).CompleteIndicator = False
                        Else
                            Load.PermitApprovalCondition(i).CompleteIndicator = Convert.ToBoolean(drow("Complete_Indicator"))
                        End If
                        ' A null value becomes CalnoRixConstant.MinDate.
                        If IsDBNull(drow("Time_Stamp")) Then
                            Load.PermitApprovalCondition(i).TimeStamp = CalnoRixConstant.MinDate
                        Else
                            Load.PermitApprovalCondition(i).TimeStamp = Convert.ToDateTime(drow("Time_Stamp"))
                        End If
                        i += 1
                    Next

                    i = 0
                    dset = Nothing

                    trans.Commit()
                    conn.Close()
                Catch ex As SqlClient.SqlException
                    '----------------------------
                    'Log error
                    '----------------------------
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Certificate Of Origin Approval - Database SQL General Error.  Error " & _
                                                                   "has been logged.", "Load Certificate Of Origin Approval")
                    Else
                        MessageBox.Show("Certificate Of Origin Approval - " & _
                                   mstrErrorMessage, "Load Certificate Of Origin Approval")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                    dset = Nothing
                    If trans IsNot Nothing Then trans.Rollback()
                    conn.Close()
                    Throw ex
                Catch ex As Exception
                    dset = Nothing
                    If trans IsNot Nothing Then trans.Rollback()
                    conn.Close()
                    Throw ex
                End Try

            Case "SQLite"
                Dim conn As SQLite.SQLiteConnection
                Dim cmd As SQLite.SQLiteCommand
                Dim dAdpt As SQLite.SQLiteDataAdapter
                Dim drow As DataRow
                Dim dset As DataSet
                Dim i As Integer
                Dim strSQL As String

                Dim trans As SQLite.SQLiteTransaction
                Dim objCertificateOfOrigin As ICertificateOfOrigin
                Dim objPermit As IPermit
                Dim objPermitApprovalCondition As IPermitApprovalCondition

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SQLite.SQLiteConnection(strSQL)
                cmd = New SQLite.SQLiteCommand
                dAdpt = New SQLite.SQLiteDataAdapter(cmd)
                dset = New DataSet
                trans = Nothing

                Try
                    conn.Open()
                    ' The transaction brackets the reads and writes nothing of its own.
                    trans = conn.BeginTransaction
                    objCertificateOfOrigin = New CertificateOfOriginDC
                    Load.CertificateOfOrigin = objCertificateOfOrigin.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objCertificateOfOrigin = Nothing
                    objPermit = New PermitDC
                    Load.Permit = objPermit.Load(trans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing
                    objPermitApprovalCondition = New PermitApprovalConditionDC
                    ' Tables(0) of this result is read without a check.
                    dset = objPermitApprovalCondition.LoadRecords(strJobNumber, strCRNumber, strUserID, strConditionType)
                    objPermitApprovalCondition = Nothing
                    ' Zero rows gives an empty array, not Nothing.
                    ReDim Load.PermitApprovalCondition(dset.Tables(0).Rows.Count - 1)
                    ' i starts at 0 and ends one past the last slot.
                    For Each drow In dset.Tables(0).Rows
                        Load.PermitApprovalCondition(i).AgencyCode = Convert.ToString(drow("Agency_Code"))
                        Load.PermitApprovalCondition(i).UserID = Convert.ToString(drow("User_ID"))
                        ' A DBNull Sequence_Number throws and fails the load.
                        Load.PermitApprovalCondition(i).SequenceNumber = Convert.ToInt32(drow("Sequence_Number"))
                        Load.PermitApprovalCondition(i).CRNumber = Convert.ToString(drow("CR_Number"))
                        Load.PermitApprovalCondition(i).ConditionCodeDescription1 = Convert.ToString(drow("Condition_Code_Description_1"))
                        Load.PermitApprovalCondition(i).ConditionCodeDescription2 = Convert.ToString(drow("Condition_Code_Description_2"))
                        Load.PermitApprovalCondition(i).ConditionCodeDescription3 = Convert.ToString(drow("Condition_Code_Description_3"))
                        Load.PermitApprovalCondition(i).ConditionCodeDescription4 = Convert.ToString(drow("Condition_Code_Description_4"))
                        Load.PermitApprovalCondition(i).JobNumber = Convert.ToString(drow("Job_Number"))
                        Load.PermitApprovalCondition(i).TaskID = Convert.ToString(drow("Task_ID"))
                        ' A null value reads as not complete.
                        If IsDBNull(drow("Complete_Indicator")) Then
                            Load.PermitApprovalCondition(i).CompleteIndicator = False
                        Else
                            Load.PermitApprovalCondition(i).CompleteIndicator = Convert.ToBoolean(drow("Complete_Indicator"))
                        End If
                        ' A null value becomes CalnoRixConstant.MinDate.
                        If IsDBNull(drow("Time_Stamp")) Then
                            Load.PermitApprovalCondition(i).TimeStamp = CalnoRixConstant.MinDate
                        Else
                            Load.PermitApprovalCondition(i).TimeStamp = Convert.ToDateTime(drow("Time_Stamp"))
                        End If
                        i += 1
                    Next

                    i = 0
                    dset = Nothing

                    trans.Commit()
                    conn.Close()
                Catch ex As SQLite.SQLiteException
                    '----------------------------
                    'Log error
                    '----------------------------
                    MessageBox.Show("Certificate Of Origin Approval  - " & ex.Message, "Load Certificate Of Origin Approval")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                    dset = Nothing
                    If trans IsNot Nothing Then trans.Rollback()
                    conn.Close()
                    Throw ex
                Catch ex As Exception
                    dset = Nothing
                    If trans IsNot Nothing Then trans.Rollback()
                    conn.Close()
                    Throw ex

                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Function


    '******************
    'Save
    '******************
    Public Sub Save(ByVal sCertificateOfOriginApproval As structCertificateOfOriginApproval) Implements ICertificateOfOriginApproval.Save
        ' Writes all three parts of an approval: the certificate of origin (on its own
        ' connection, as it has no transaction overload), then in one transaction the permit,
        ' then each approval condition in array order. The parts are first
        ' copied into this object's properties, so they stay readable through those properties
        ' after the call. Errors roll back, close the connection and rethrow.
        Dim strDatabaseName As String = CalnoRixRegReader.getDatabaseType

        ' Set before the database switch, so the properties change even if no write happens.
        CertificateOfOrigin = sCertificateOfOriginApproval.CertificateOfOrigin
        Permit = sCertificateOfOriginApproval.Permit
        ' Arrays are reference types, so this stores the caller's array itself. Later changes
        ' the caller makes to its elements show here too.
        PermitApprovalCondition = sCertificateOfOriginApproval.PermitApprovalCondition

        Select Case strDatabaseName
            Case "MySQL"
                Dim conn As MySql.Data.MySqlClient.MySqlConnection
                Dim cmd As MySql.Data.MySqlClient.MySqlCommand
                Dim strSQL As String
                Dim trans As MySql.Data.MySqlClient.MySqlTransaction
                Dim i As Integer
                Dim objCertificateOfOrigin As ICertificateOfOrigin
                Dim objPermit As IPermit
                Dim objPermitApprovalCondition As IPermitApprovalCondition

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New MySql.Data.MySqlClient.MySqlConnection(strSQL)
                trans = Nothing
                cmd = New MySql.Data.MySqlClient.MySqlCommand

                Try
                    conn.Open()
                    trans = conn.BeginTransaction
                    objCertificateOfOrigin = New CertificateOfOriginDC
                    objCertificateOfOrigin.Save(CertificateOfOrigin)
                    objCertificateOfOrigin = Nothing
                    objPermit = New PermitDC
                    objPermit.Save(trans, Permit)
                    objPermit = Nothing
                    ' PermitApprovalCondition must not be Nothing, or reading Length throws.
                    ' An empty array saves no conditions.
                    For i = 0 To PermitApprovalCondition.Length - 1
                        ' A new PermitApprovalConditionDC is made for each condition, so no
                        ' instance state is shared between rows.
                        objPermitApprovalCondition = New PermitApprovalConditionDC
                        objPermitApprovalCondition.Save(trans, PermitApprovalCondition(i))
                        objPermitApprovalCondition = Nothing
                    Next
                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing
                    conn.Close()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    '----------------------------
                    'Log error
                    '----------------------------
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                Catch ex As Exception
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim conn As SqlClient.SqlConnection
                Dim cmd As SqlClient.SqlCommand
                Dim strSQL As String
                Dim trans As SqlClient.SqlTransaction
                Dim i As Integer
                Dim objCertificateOfOrigin As ICertificateOfOrigin
                Dim objPermit As IPermit
                Dim objPermitApprovalCondition As IPermitApprovalCondition

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SqlClient.SqlConnection(strSQL)
                trans = Nothing
                cmd = New SqlClient.SqlCommand

                Try
                    conn.Open()
                    ' All saves run inside this transaction. A SQL Server error is shown,
                    ' rolled back and rethrown.
                    trans = conn.BeginTransaction
                    objCertificateOfOrigin = New CertificateOfOriginDC
                    objCertificateOfOrigin.Save(CertificateOfOrigin)
                    objCertificateOfOrigin = Nothing
                    objPermit = New PermitDC
                    objPermit.Save(trans, Permit)
                    objPermit = Nothing
                    ' Loops from 0 to Length - 1; an array of Nothing throws and is rolled
                    ' back by the general handler.
                    For i = 0 To PermitApprovalCondition.Length - 1
                        objPermitApprovalCondition = New PermitApprovalConditionDC
                        objPermitApprovalCondition.Save(trans, PermitApprovalCondition(i))
                        objPermitApprovalCondition = Nothing
                    Next
                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing
                    conn.Close()
                Catch ex As SqlClient.SqlException
                    '----------------------------
                    'Log error
                    '----------------------------
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Certificate Of Origin Approval - Database SQL General Error.  Error " & _
                                                                   "has been logged.", "Save Certificate Of Origin Approval")
                    Else
                        MessageBox.Show("Certificate Of Origin Approval - " & _
                               mstrErrorMessage, "Save Certificate Of Origin Approval")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                Catch ex As Exception
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try

            Case "SQLite"
                Dim conn As SQLite.SQLiteConnection
                Dim cmd As SQLite.SQLiteCommand
                Dim strSQL As String
                Dim trans As SQLite.SQLiteTransaction
                Dim i As Integer
                Dim objCertificateOfOrigin As ICertificateOfOrigin
                Dim objPermit As IPermit
                Dim objPermitApprovalCondition As IPermitApprovalCondition

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SQLite.SQLiteConnection(strSQL)
                trans = Nothing
                cmd = New SQLite.SQLiteCommand

                Try
                    conn.Open()
                    ' All saves run inside this SQLite transaction, and any error is rolled
                    ' back and rethrown.
                    trans = conn.BeginTransaction
                    objCertificateOfOrigin = New CertificateOfOriginDC
                    objCertificateOfOrigin.Save(CertificateOfOrigin)
                    objCertificateOfOrigin = Nothing
                    objPermit = New PermitDC
                    objPermit.Save(trans, Permit)
                    objPermit = Nothing

                    ' The array must not be Nothing; an empty array skips the loop.
                    For i = 0 To PermitApprovalCondition.Length - 1
                        objPermitApprovalCondition = New PermitApprovalConditionDC
                        objPermitApprovalCondition.Save(trans, PermitApprovalCondition(i))
                        objPermitApprovalCondition = Nothing
                    Next

                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing
                    conn.Close()
                Catch ex As SQLite.SQLiteException
                    '----------------------------
                    'Log error
                    '----------------------------
                    MessageBox.Show("Certificate Of Origin Approval  - " & ex.Message, "Save Certificate Of Origin Approval")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)


                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                Catch ex As Exception
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    '******************
    'Update
    '******************
    Public Sub Update(ByVal sCertificateOfOriginApproval As structCertificateOfOriginApproval, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByVal strConditionType As String) Implements ICertificateOfOriginApproval.Update
        ' Update replaces the record inside one transaction (the certificate of origin, which
        ' has no transaction overload, commits on its own). It first removes the parts found
        ' under the passed job number, CR number and user ID, then saves the parts held in
        ' sCertificateOfOriginApproval. Conditions go through DeleteRecords for
        ' strConditionType and are then saved one by one from the new array, so pass the
        ' complete set of conditions, not only the changed entries. The key arguments are
        ' ByRef but are never assigned here, so the caller's variables come back unchanged.
        Dim strDatabaseName As String = CalnoRixRegReader.getDatabaseType

        ' These copies happen before the database switch, so the properties change even when
        ' the database type is unrecognized and nothing is written.
        CertificateOfOrigin = sCertificateOfOriginApproval.CertificateOfOrigin
        Permit = sCertificateOfOriginApproval.Permit
        PermitApprovalCondition = sCertificateOfOriginApproval.PermitApprovalCondition

        Select Case strDatabaseName
            Case "MySQL"
                Dim conn As MySql.Data.MySqlClient.MySqlConnection
                Dim cmd As MySql.Data.MySqlClient.MySqlCommand
                Dim strSQL As String
                Dim trans As MySql.Data.MySqlClient.MySqlTransaction
                Dim i As Integer
                Dim objCertificateOfOrigin As ICertificateOfOrigin
                Dim objPermit As IPermit
                Dim objPermitApprovalCondition As IPermitApprovalCondition

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New MySql.Data.MySqlClient.MySqlConnection(strSQL)
                trans = Nothing
                cmd = New MySql.Data.MySqlClient.MySqlCommand

                Try
                    conn.Open()
                    ' The deletes and the saves run between BeginTransaction and Commit. Any
                    ' error rolls the transaction back, closes the connection and rethrows.
                    trans = conn.BeginTransaction
                    'Delete
                    objCertificateOfOrigin = New CertificateOfOriginDC
                    objCertificateOfOrigin.Delete(strJobNumber, strCRNumber, strUserID)
                    objCertificateOfOrigin = Nothing
                    objPermit = New PermitDC
                    objPermit.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing
                    objPermitApprovalCondition = New PermitApprovalConditionDC
                    objPermitApprovalCondition.DeleteRecords(trans, strJobNumber, strCRNumber, strUserID, strConditionType)
                    objPermitApprovalCondition = Nothing
                    'Save
                    objCertificateOfOrigin = New CertificateOfOriginDC
                    objCertificateOfOrigin.Save(CertificateOfOrigin)
                    objCertificateOfOrigin = Nothing
                    objPermit = New PermitDC
                    objPermit.Save(trans, Permit)
                    objPermit = Nothing
                    ' If PermitApprovalCondition is Nothing, reading Length throws after the
                    ' deletes have run; the general handler then rolls back and rethrows. An
                    ' empty array saves no conditions.
                    For i = 0 To PermitApprovalCondition.Length - 1
                        objPermitApprovalCondition = New PermitApprovalConditionDC
                        objPermitApprovalCondition.Save(trans, PermitApprovalCondition(i))
                        objPermitApprovalCondition = Nothing
                    Next
                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing
                    conn.Close()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    '----------------------------
                    'Log error
                    '----------------------------
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                Catch ex As Exception
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim conn As SqlClient.SqlConnection
                Dim cmd As SqlClient.SqlCommand
                Dim strSQL As String
                Dim trans As SqlClient.SqlTransaction
                Dim i As Integer
                Dim objCertificateOfOrigin As ICertificateOfOrigin
                Dim objPermit As IPermit
                Dim objPermitApprovalCondition As IPermitApprovalCondition

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SqlClient.SqlConnection(strSQL)
                trans = Nothing
                cmd = New SqlClient.SqlCommand

                Try
                    conn.Open()
                    ' The permit and condition deletes and saves share this transaction (the
                    ' certificate of origin has no transaction overload and commits on its own).
                    ' On a SQL Server error the user sees a message, then the transaction is
                    ' rolled back and the error is rethrown to the caller.
                    trans = conn.BeginTransaction
                    'Delete
                    objCertificateOfOrigin = New CertificateOfOriginDC
                    objCertificateOfOrigin.Delete(strJobNumber, strCRNumber, strUserID)
                    objCertificateOfOrigin = Nothing
                    objPermit = New PermitDC
                    objPermit.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing
                    objPermitApprovalCondition = New PermitApprovalConditionDC
                    objPermitApprovalCondition.DeleteRecords(trans, strJobNumber, strCRNumber, strUserID, strConditionType)
                    objPermitApprovalCondition = Nothing
                    'Save
                    objCertificateOfOrigin = New CertificateOfOriginDC
                    objCertificateOfOrigin.Save(CertificateOfOrigin)
                    objCertificateOfOrigin = Nothing
                    objPermit = New PermitDC
                    objPermit.Save(trans, Permit)
                    objPermit = Nothing
                    ' The loop covers indexes 0 to Length - 1, so three conditions save slots
                    ' 0, 1 and 2 in array order.
                    For i = 0 To PermitApprovalCondition.Length - 1
                        objPermitApprovalCondition = New PermitApprovalConditionDC
                        objPermitApprovalCondition.Save(trans, PermitApprovalCondition(i))
                        objPermitApprovalCondition = Nothing
                    Next
                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing
                    conn.Close()
                Catch ex As SqlClient.SqlException
                    '----------------------------
                    'Log error
                    '----------------------------
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Certificate Of Origin Approval - Database SQL General Error.  Error " & _
                                                                   "has been logged.", "Update Certificate Of Origin Approval")
                    Else
                        MessageBox.Show("Certificate Of Origin Approval - " & _
                               mstrErrorMessage, "Update Certificate Of Origin Approval")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                Catch ex As Exception
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try

            Case "SQLite"
                Dim conn As SQLite.SQLiteConnection
                Dim cmd As SQLite.SQLiteCommand
                Dim strSQL As String
                Dim trans As SQLite.SQLiteTransaction
                Dim i As Integer
                Dim objCertificateOfOrigin As ICertificateOfOrigin
                Dim objPermit As IPermit
                Dim objPermitApprovalCondition As IPermitApprovalCondition

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SQLite.SQLiteConnection(strSQL)
                trans = Nothing
                cmd = New SQLite.SQLiteCommand

                Try
                    conn.Open()
                    ' Same delete-then-save sequence as the other branches, bounded by this
                    ' transaction.
                    trans = conn.BeginTransaction
                    'Delete
                    objCertificateOfOrigin = New CertificateOfOriginDC
                    objCertificateOfOrigin.Delete(strJobNumber, strCRNumber, strUserID)
                    objCertificateOfOrigin = Nothing
                    objPermit = New PermitDC
                    objPermit.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing
                    objPermitApprovalCondition = New PermitApprovalConditionDC
                    objPermitApprovalCondition.DeleteRecords(trans, strJobNumber, strCRNumber, strUserID, strConditionType)
                    objPermitApprovalCondition = Nothing

                    'Save
                    objCertificateOfOrigin = New CertificateOfOriginDC
                    objCertificateOfOrigin.Save(CertificateOfOrigin)
                    objCertificateOfOrigin = Nothing
                    objPermit = New PermitDC
                    objPermit.Save(trans, Permit)
                    objPermit = Nothing
                    ' The array must not be Nothing; an empty array leaves no conditions saved
                    ' for this record.
                    For i = 0 To PermitApprovalCondition.Length - 1
                        objPermitApprovalCondition = New PermitApprovalConditionDC
                        objPermitApprovalCondition.Save(trans, PermitApprovalCondition(i))
                        objPermitApprovalCondition = Nothing
                    Next

                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing
                    conn.Close()
                Catch ex As SQLite.SQLiteException
                    '----------------------------
                    'Log error
                    '----------------------------
                    MessageBox.Show("Certificate Of Origin Approval  - " & ex.Message, "Update Certificate Of Origin Approval")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)


                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                Catch ex As Exception
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Same replace as the Update above, except that the certificate of origin is deleted by
    ''' message type as well. The permit and condition deletes still match only on job number,
    ''' CR number and user ID.
    ''' </summary>
    Public Sub Update(ByVal sCertificateOfOriginApproval As structCertificateOfOriginApproval, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByVal strConditionType As String, ByVal strMessageType As String) Implements ICertificateOfOriginApproval.Update
        Dim strDatabaseName As String = CalnoRixRegReader.getDatabaseType

        CertificateOfOrigin = sCertificateOfOriginApproval.CertificateOfOrigin
        Permit = sCertificateOfOriginApproval.Permit
        PermitApprovalCondition = sCertificateOfOriginApproval.PermitApprovalCondition

        Select Case strDatabaseName
            Case "MySQL"
                Dim conn As MySql.Data.MySqlClient.MySqlConnection
                Dim cmd As MySql.Data.MySqlClient.MySqlCommand
                Dim strSQL As String
                Dim trans As MySql.Data.MySqlClient.MySqlTransaction
                Dim i As Integer
                Dim objCertificateOfOrigin As ICertificateOfOrigin
                Dim objPermit As IPermit
                Dim objPermitApprovalCondition As IPermitApprovalCondition

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New MySql.Data.MySqlClient.MySqlConnection(strSQL)
                trans = Nothing
                cmd = New MySql.Data.MySqlClient.MySqlCommand

                Try
                    conn.Open()
                    trans = conn.BeginTransaction
                    'Delete
                    objCertificateOfOrigin = New CertificateOfOriginDC
                    objCertificateOfOrigin.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objCertificateOfOrigin = Nothing
                    objPermit = New PermitDC
                    objPermit.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing
                    objPermitApprovalCondition = New PermitApprovalConditionDC
                    objPermitApprovalCondition.DeleteRecords(trans, strJobNumber, strCRNumber, strUserID, strConditionType)
                    objPermitApprovalCondition = Nothing
                    'Save
                    objCertificateOfOrigin = New CertificateOfOriginDC
                    objCertificateOfOrigin.Save(CertificateOfOrigin)
                    objCertificateOfOrigin = Nothing
                    objPermit = New PermitDC
                    objPermit.Save(trans, Permit)
                    objPermit = Nothing
                    For i = 0 To PermitApprovalCondition.Length - 1
                        objPermitApprovalCondition = New PermitApprovalConditionDC
                        objPermitApprovalCondition.Save(trans, PermitApprovalCondition(i))
                        objPermitApprovalCondition = Nothing
                    Next
                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing
                    conn.Close()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    '----------------------------
                    'Log error
                    '----------------------------
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                Catch ex As Exception
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try

            Case "SQLEXPRESS"
                Dim conn As SqlClient.SqlConnection
                Dim cmd As SqlClient.SqlCommand
                Dim strSQL As String
                Dim trans As SqlClient.SqlTransaction
                Dim i As Integer
                Dim objCertificateOfOrigin As ICertificateOfOrigin
                Dim objPermit As IPermit
                Dim objPermitApprovalCondition As IPermitApprovalCondition

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SqlClient.SqlConnection(strSQL)
                trans = Nothing
                cmd = New SqlClient.SqlCommand

                Try
                    conn.Open()
                    ' The permit and condition deletes and saves share this transaction (the
                    ' certificate of origin commits on its own); a failure anywhere rolls it
                    ' back and is rethrown.
                    trans = conn.BeginTransaction
                    'Delete
                    objCertificateOfOrigin = New CertificateOfOriginDC
                    objCertificateOfOrigin.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objCertificateOfOrigin = Nothing
                    objPermit = New PermitDC
                    objPermit.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing
                    objPermitApprovalCondition = New PermitApprovalConditionDC
                    objPermitApprovalCondition.DeleteRecords(trans, strJobNumber, strCRNumber, strUserID, strConditionType)
                    objPermitApprovalCondition = Nothing
                    'Save
                    objCertificateOfOrigin = New CertificateOfOriginDC
                    objCertificateOfOrigin.Save(CertificateOfOrigin)
                    objCertificateOfOrigin = Nothing
                    objPermit = New PermitDC
                    objPermit.Save(trans, Permit)
                    objPermit = Nothing
                    ' Saves every condition in array order, from index 0 to Length - 1.
                    For i = 0 To PermitApprovalCondition.Length - 1
                        objPermitApprovalCondition = New PermitApprovalConditionDC
                        objPermitApprovalCondition.Save(trans, PermitApprovalCondition(i))
                        objPermitApprovalCondition = Nothing
                    Next
                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing
                    conn.Close()
                Catch ex As SqlClient.SqlException
                    '----------------------------
                    'Log error
                    '----------------------------
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Certificate Of Origin Approval - Database SQL General Error.  Error " & _
                                                                   "has been logged.", "Update Certificate Of Origin Approval")
                    Else
                        MessageBox.Show("Certificate Of Origin Approval - " & _
                               mstrErrorMessage, "Update Certificate Of Origin Approval")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                Catch ex As Exception
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try

            Case "SQLite"
                Dim conn As SQLite.SQLiteConnection
                Dim cmd As SQLite.SQLiteCommand
                Dim strSQL As String
                Dim trans As SQLite.SQLiteTransaction
                Dim i As Integer
                Dim objCertificateOfOrigin As ICertificateOfOrigin
                Dim objPermit As IPermit
                Dim objPermitApprovalCondition As IPermitApprovalCondition

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SQLite.SQLiteConnection(strSQL)
                trans = Nothing
                cmd = New SQLite.SQLiteCommand

                Try
                    conn.Open()
                    ' Same sequence as the SQL Server branch, bounded by this SQLite
                    ' transaction.
                    trans = conn.BeginTransaction
                    'Delete
                    objCertificateOfOrigin = New CertificateOfOriginDC
                    objCertificateOfOrigin.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objCertificateOfOrigin = Nothing
                    objPermit = New PermitDC
                    objPermit.Delete(trans, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing
                    objPermitApprovalCondition = New PermitApprovalConditionDC
                    objPermitApprovalCondition.DeleteRecords(trans, strJobNumber, strCRNumber, strUserID, strConditionType)
                    objPermitApprovalCondition = Nothing
                    'Save
                    objCertificateOfOrigin = New CertificateOfOriginDC
                    objCertificateOfOrigin.Save(CertificateOfOrigin)
                    objCertificateOfOrigin = Nothing
                    objPermit = New PermitDC
                    objPermit.Save(trans, Permit)
                    objPermit = Nothing
                    ' The array must not be Nothing; an empty array saves no conditions.
                    For i = 0 To PermitApprovalCondition.Length - 1
                        objPermitApprovalCondition = New PermitApprovalConditionDC
                        objPermitApprovalCondition.Save(trans, PermitApprovalCondition(i))
                        objPermitApprovalCondition = Nothing
                    Next

                    trans.Commit()
                    trans = Nothing
                    cmd = Nothing
                    conn.Close()
                Catch ex As SQLite.SQLiteException
                    '----------------------------
                    'Log error
                    '----------------------------
                    MessageBox.Show("Certificate Of Origin Approval  - " & ex.Message, "Update Certificate Of Origin Approval")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)


                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                Catch ex As Exception
                    If trans IsNot Nothing Then trans.Rollback()
                    trans = Nothing
                    conn.Close()
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Returns all columns of TTEC_TED_TRADENET_MESSAGE for one CR number, user ID and message
    ''' type. Errors caught in the SQL Server and SQLite branches are shown and logged but not
    ''' rethrown, leaving an empty DataSet.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet Implements ICertificateOfOriginApproval.LoadRecords
        Dim strDatabaseName As String = CalnoRixRegReader.getDatabaseType

        LoadRecords = New DataSet

        Select Case strDatabaseName
            Case "MySQL"
                Dim conn As MySql.Data.MySqlClient.MySqlConnection
                Dim dAdpt As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim cmd As MySql.Data.MySqlClient.MySqlCommand
                Dim strSQL As String

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New MySql.Data.MySqlClient.MySqlConnection(strSQL)
                cmd = New MySql.Data.MySqlClient.MySqlCommand
                dAdpt = New MySql.Data.MySqlClient.MySqlDataAdapter(cmd)

                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 2 * 60
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID " & _
                                                    "AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With

                    dAdpt.Fill(LoadRecords)
                    cmd = Nothing
                    conn.Close()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    '----------------------------
                    'Log error
                    '----------------------------
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim conn As SqlClient.SqlConnection
                Dim dAdpt As SqlClient.SqlDataAdapter
                Dim cmd As SqlClient.SqlCommand
                Dim strSQL As String

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SqlClient.SqlConnection(strSQL)
                cmd = New SqlClient.SqlCommand
                dAdpt = New SqlClient.SqlDataAdapter(cmd)

                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 2 * 60
                        ' WITH(NOLOCK) takes no shared locks. The read is not blocked by
                        ' writers, but it can return rows from transactions that are not yet
                        ' committed or are later rolled back.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID " & _
                                                    "AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With

                    dAdpt.Fill(LoadRecords)
                    cmd = Nothing
                    conn.Close()
                Catch ex As SqlClient.SqlException
                    '----------------------------
                    'Log error
                    '----------------------------
                    mstrErrorMessage = ""
                    ' The error is reported here and not rethrown, so the caller receives an
                    ' empty DataSet.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Certificate Of Origin Approval - Database SQL General Error.  Error " & _
                                                                   "has been logged.", "Load Records CertificateOfOriginApproval")
                    Else
                        MessageBox.Show("Certificate Of Origin Approval - " & _
                                   mstrErrorMessage, "Load Records CertificateOfOriginApproval")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case "SQLite"
                Dim conn As SQLite.SQLiteConnection
                Dim cmd As SQLite.SQLiteCommand
                Dim dAdpt As SQLite.SQLiteDataAdapter
                Dim strSQL As String

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SQLite.SQLiteConnection(strSQL)
                cmd = New SQLite.SQLiteCommand
                dAdpt = New SQLite.SQLiteDataAdapter(cmd)

                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 2 * 60
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID " & _
                                                    "AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With

                    dAdpt.Fill(LoadRecords)
                    cmd = Nothing
                    conn.Close()
                Catch ex As SQLite.SQLiteException
                    ' The provider's own message is shown, and the caller receives an empty
                    ' DataSet.
                    MessageBox.Show("Certificate Of Origin Approval  - " & ex.Message, "Load Records Certificate Of Origin Approval")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Function

    ''' <summary>
    ''' As above, but the message must also have exactly the given Message_Status.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, _
                                ByVal strMessageStatus As String) As DataSet Implements ICertificateOfOriginApproval.LoadRecords
        Dim strDatabaseName As String = CalnoRixRegReader.getDatabaseType

        LoadRecords = New DataSet

        Select Case strDatabaseName
            Case "MySQL"
                Dim conn As MySql.Data.MySqlClient.MySqlConnection
                Dim dAdpt As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim cmd As MySql.Data.MySqlClient.MySqlCommand
                Dim strSQL As String

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New MySql.Data.MySqlClient.MySqlConnection(strSQL)
                cmd = New MySql.Data.MySqlClient.MySqlCommand
                dAdpt = New MySql.Data.MySqlClient.MySqlDataAdapter(cmd)

                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 2 * 60
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID " & _
                                                    "AND Message_Type = ?Message_Type AND Message_Status =?Message_Status)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Message_Status", strMessageStatus)
                    End With

                    dAdpt.Fill(LoadRecords)
                    cmd = Nothing
                    conn.Close()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    '----------------------------
                    'Log error
                    '----------------------------
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim conn As SqlClient.SqlConnection
                Dim dAdpt As SqlClient.SqlDataAdapter
                Dim cmd As SqlClient.SqlCommand
                Dim strSQL As String
                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SqlClient.SqlConnection(strSQL)
                cmd = New SqlClient.SqlCommand
                dAdpt = New SqlClient.SqlDataAdapter(cmd)

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 2 * 60
                        ' NOLOCK reads can include uncommitted rows.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID " & _
                                                    "AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With

                    dAdpt.Fill(LoadRecords)
                    cmd = Nothing
                    conn.Close()
                Catch ex As SqlClient.SqlException
                    '----------------------------
                    'Log error
                    '----------------------------
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Certificate Of Origin Approval - Database SQL General Error.  Error " & _
                                                                   "has been logged.", "Load Records CertificateOfOriginApproval")
                    Else
                        MessageBox.Show("Certificate Of Origin Approval - " & _
                                   mstrErrorMessage, "Load Records CertificateOfOriginApproval")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case "SQLite"
                Dim conn As SQLite.SQLiteConnection
                Dim cmd As SQLite.SQLiteCommand
                Dim dAdpt As SQLite.SQLiteDataAdapter
                Dim strSQL As String

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SQLite.SQLiteConnection(strSQL)
                cmd = New SQLite.SQLiteCommand
                dAdpt = New SQLite.SQLiteDataAdapter(cmd)

                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 2 * 60
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID " & _
                                                    "AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With

                    dAdpt.Fill(LoadRecords)
                    cmd = Nothing
                    conn.Close()
                Catch ex As SQLite.SQLiteException
                    MessageBox.Show("Certificate Of Origin Approval  - " & ex.Message, "Load Records Certificate Of Origin Approval")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Function

    ''' <summary>
    ''' Returns messages for one CR number, user ID and message type whose joined permit was
    ''' approved within the date range. Unlike the search overloads there is no MinDate test
    ''' here, so both dates are always applied.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, _
                                ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet Implements ICertificateOfOriginApproval.LoadRecords
        Dim strDatabaseName As String = CalnoRixRegReader.getDatabaseType

        LoadRecords = New DataSet

        Select Case strDatabaseName
            Case "MySQL"
                Dim conn As MySql.Data.MySqlClient.MySqlConnection
                Dim dAdpt As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim cmd As MySql.Data.MySqlClient.MySqlCommand
                Dim strSQL As String

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New MySql.Data.MySqlClient.MySqlConnection(strSQL)
                cmd = New MySql.Data.MySqlClient.MySqlCommand
                dAdpt = New MySql.Data.MySqlClient.MySqlDataAdapter(cmd)

                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, _
                               00, 00, 00)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, _
                                23, 59, 59)

                Try

                    conn.Open()

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 2 * 60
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

                    dAdpt.Fill(LoadRecords)
                    cmd = Nothing
                    conn.Close()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    '----------------------------
                    'Log error
                    '----------------------------
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim conn As SqlClient.SqlConnection
                Dim dAdpt As SqlClient.SqlDataAdapter
                Dim cmd As SqlClient.SqlCommand
                Dim strSQL As String

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SqlClient.SqlConnection(strSQL)
                cmd = New SqlClient.SqlCommand
                dAdpt = New SqlClient.SqlDataAdapter(cmd)

                ' Widen to whole days before binding. A From of day 5 at 14:30 becomes day 5
                ' 00:00:00, and a To of day 7 at 09:00 becomes day 7 23:59:59.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, _
                   00, 00, 00)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, _
                                23, 59, 59)

                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 2 * 60
                        ' Only message columns are returned (a.*), but the join still gives
                        ' one row per matching permit row. A message with two permits in range
                        ' therefore appears twice.
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_PERMIT b WITH(NOLOCK) on "
                        .CommandText &= "(a.CR_Number = b.CR_number "
                        .CommandText &= "and a.Job_Number = b.Job_Number "
                        .CommandText &= "and a.User_ID = b.User_ID) "
                        .CommandText &= "where ("
                        ' Both date bounds are inclusive.
                        .CommandText &= "a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type "
                        .CommandText &= "and b.Permit_Approval_Date >= @DateFrom "
                        .CommandText &= "and b.Permit_Approval_Date <=  @DateTo)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@DateFrom", dteDateFrom)
                        .Parameters.AddWithValue("@DateTo", dteDateTo)
                    End With

                    dAdpt.Fill(LoadRecords)
                    cmd = Nothing
                    conn.Close()
                Catch ex As SqlClient.SqlException
                    '----------------------------
                    'Log error
                    '----------------------------
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Certificate Of Origin Approval - Database SQL General Error.  Error " & _
                                                                   "has been logged.", "Load Records CertificateOfOriginApproval")
                    Else
                        MessageBox.Show("Certificate Of Origin Approval - " & _
                                   mstrErrorMessage, "Load Records CertificateOfOriginApproval")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case "SQLite"
                Dim conn As SQLite.SQLiteConnection
                Dim cmd As SQLite.SQLiteCommand
                Dim dAdpt As SQLite.SQLiteDataAdapter
                Dim strSQL As String

                strSQL = CalnoRixRegReader.getConnString(strDatabaseName)
                conn = New SQLite.SQLiteConnection(strSQL)
                cmd = New SQLite.SQLiteCommand
                dAdpt = New SQLite.SQLiteDataAdapter(cmd)

                ' Whole-day range, as in the SQL Server branch, set before the values are
                ' bound.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, _
                       00, 00, 00)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, _
                                23, 59, 59)

                Try
                    conn.Open()

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 2 * 60
                        ' One row per matching permit row, as in the SQL Server branch.
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT b on "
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

                    dAdpt.Fill(LoadRecords)
                    cmd = Nothing
                    conn.Close()
                Catch ex As SQLite.SQLiteException
                    MessageBox.Show("Certificate Of Origin Approval  - " & ex.Message, "Load Records Certificate Of Origin Approval")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Function
End Class
