Imports CalnoRix.Utilities
Imports Business.Rules.Base
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports TradEConnectDC

''' <summary>
''' Coordinates outward and permit records as one unit. Each public member reads the configured
''' database type on every call, so a change of configuration applies from the next call onward.
''' Inheriting MarshalByRefObject lets callers in another application domain reach this instance
''' by reference instead of receiving a copy.
''' </summary>
Public Class OutwardPermitDC
    Inherits MarshalByRefObject
    Implements IOutwardPermit

    ''' <summary>
    ''' Holds the text from the last SQL Server error lookup. It is cleared at the start of each
    ''' SqlException catch, and it is shared by every method on this instance.
    ''' </summary>
    Private mstrErrorMessage As String = ""

    Private mobjBusErr As Business.Rules.Base.Errors.BusinessErrors
    Private mobjVal As Business.Rules.Base.Validate.Validation

    ''' <summary>
    ''' Set by Save and Update from their argument before any database work. These are the
    ''' values handed to OutwardDC.Save and PermitDC.Save.
    ''' </summary>
    Private msOutward As Structures.structOutward
    Private msPermit As Structures.structPermit

    ''' <summary>
    ''' Save and Update overwrite this property, so a value assigned here beforehand does not
    ''' survive those calls.
    ''' </summary>
    Public Property Outward() As Structures.structOutward Implements IOutwardPermit.Outward
        Get
            Return msOutward
        End Get
        Set(ByVal value As Structures.structOutward)
            msOutward = value
        End Set
    End Property

    Public Property Permit() As Structures.structPermit Implements IOutwardPermit.Permit
        Get
            Return msPermit
        End Get
        Set(ByVal value As Structures.structPermit)
            msPermit = value
        End Set
    End Property

    ''' <summary>
    ''' Passes this whole object, not a single record, to the shared validator.
    ''' </summary>
    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors Implements IOutwardPermit.GetBusinessRules
        Return Business.Rules.Base.Validate.Validation.GetBusinessRules(Me)
    End Function

    ''' <summary>
    ''' Returns header rows for one CR number and user across all message types. For SQL Server
    ''' and SQLite, a database error is shown to the user and logged, and an empty DataSet is
    ''' returned instead of an exception. MySQL errors are only logged. Any other exception
    ''' propagates. An unrecognised database type also returns an empty DataSet.
    ''' </summary>
    Public Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IOutwardPermit.LoadProxy
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsReturn As New DataSet
        Dim strSQLString As String

        Select Case strDatabaseType
            Case "MySQL"
                Dim objMyConnect As MySql.Data.MySqlClient.MySqlConnection
                Dim objMyCommand As New MySql.Data.MySqlClient.MySqlCommand
                Dim objMyAdapter As MySql.Data.MySqlClient.MySqlDataAdapter

                strSQLString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objMyConnect = New MySql.Data.MySqlClient.MySqlConnection(strSQLString)
                ' The adapter holds the command before its text and parameters are set. Fill
                ' uses the command as it stands when Fill runs.
                objMyAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(objMyCommand)

                Try
                    objMyConnect.Open()
                    With objMyCommand
                        .Connection = objMyConnect
                        ' The timeout is 120 seconds; a query that runs longer raises a
                        ' timeout exception from the provider.
                        .CommandTimeout = 120
                        ' MySQL parameters here use a ? prefix, while the SQL Server and
                        ' SQLite branches use @. The names in the text and in Parameters.Add
                        ' must match.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    ' Fill adds a single table named Table to the DataSet. It is empty when no
                    ' header row matches.
                    objMyAdapter.Fill(dsReturn)
                    objMyCommand = Nothing
                    objMyConnect.Close()
                Catch objSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch objException As Exception
                    Throw objException
                End Try

            Case "SQLEXPRESS"
                Dim objSQLConnect As SqlClient.SqlConnection
                Dim objSQLCommand As New SqlClient.SqlCommand
                Dim objSQLAdapter As SqlClient.SqlDataAdapter

                strSQLString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objSQLConnect = New SqlClient.SqlConnection(strSQLString)
                objSQLAdapter = New SqlClient.SqlDataAdapter(objSQLCommand)

                Try
                    objSQLConnect.Open()
                    With objSQLCommand
                        .Connection = objSQLConnect
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks. A search therefore
                        ' does not wait on open write transactions, but it can return rows
                        ' from transactions that later roll back. The SQLite branch has no
                        ' equivalent hint.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    objSQLAdapter.Fill(dsReturn)
                    objSQLCommand = Nothing
                    objSQLConnect.Close()
                Catch objSQL As SqlClient.SqlException
                    ' Looks up a configured message by the server's error number for the
                    ' SQLEXPRESS type. A blank result falls back to the generic text. The
                    ' message box blocks until dismissed, so this path must run where a dialog
                    ' can be shown.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("Outward - Database SQL General Error.  Error has been logged.", "Load Outward")
                    Else
                        System.Windows.Forms.MessageBox.Show("Outward - " & mstrErrorMessage, "Load Outward")
                    End If
                    ' Only administrators get the extra exception log entry. The ErrorDatabase
                    ' log below is written for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ' After logging, the exception is not rethrown. The method continues and
                    ' returns the DataSet as filled so far, which is normally empty.
                    ErrorDatabase.LogException(objSQL)
                Catch objException As Exception
                    Throw objException
                End Try

            Case "SQLite"
                Dim objLiteConnect As SQLite.SQLiteConnection
                Dim objLiteCommand As New SQLite.SQLiteCommand
                Dim objLiteAdapter As SQLite.SQLiteDataAdapter

                strSQLString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objLiteConnect = New SQLite.SQLiteConnection(strSQLString)
                objLiteAdapter = New SQLite.SQLiteDataAdapter(objLiteCommand)

                Try
                    objLiteConnect.Open()
                    With objLiteCommand
                        .Connection = objLiteConnect
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    objLiteAdapter.Fill(dsReturn)
                    objLiteCommand = Nothing
                    objLiteConnect.Close()
                Catch objSQL As SQLite.SQLiteException
                    ' SQLite errors show the provider's own message text; there is no lookup
                    ' by error number for this branch.
                    System.Windows.Forms.MessageBox.Show("Outward - " & objSQL.Message, "Load Outward")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch objException As Exception
                    Throw objException
                End Try

            ' For an unrecognised configured type, the user is prompted and the empty DataSet
            ' created above is returned.
            Case Else
                'Unknown error
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select

        ' On any handled database error, this is the DataSet as it stood when the exception
        ' was raised.
        Return dsReturn
    End Function

    ''' <summary>
    ''' This overload adds an exact Message_Type condition to the two-key load. An empty
    ''' strMessageType is matched literally against an empty column value; it is not treated as
    ''' meaning any type.
    ''' </summary>
    Public Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet Implements IOutwardPermit.LoadProxy
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsReturn As New DataSet
        Dim strSQLString As String

        Select Case strDatabaseType
            Case "MySQL"
                Dim objMyConnect As MySql.Data.MySqlClient.MySqlConnection
                Dim objMyCommand As New MySql.Data.MySqlClient.MySqlCommand
                Dim objMyAdapter As MySql.Data.MySqlClient.MySqlDataAdapter

                strSQLString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objMyConnect = New MySql.Data.MySqlClient.MySqlConnection(strSQLString)
                objMyAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(objMyCommand)

                Try
                    objMyConnect.Open()
                    With objMyCommand
                        .Connection = objMyConnect
                        .CommandTimeout = 120
                        ' All three conditions are exact matches and all are required.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With
                    objMyAdapter.Fill(dsReturn)
                    objMyCommand = Nothing
                    objMyConnect.Close()
                Catch objSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch objException As Exception
                    Throw objException
                End Try

            Case "SQLEXPRESS"
                Dim objSQLConnect As SqlClient.SqlConnection
                Dim objSQLCommand As New SqlClient.SqlCommand
                Dim objSQLAdapter As SqlClient.SqlDataAdapter

                strSQLString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objSQLConnect = New SqlClient.SqlConnection(strSQLString)
                objSQLAdapter = New SqlClient.SqlDataAdapter(objSQLCommand)

                Try
                    objSQLConnect.Open()
                    With objSQLCommand
                        .Connection = objSQLConnect
                        .CommandTimeout = 120
                        ' NOLOCK behaves as in the two-key overload: it does not wait on
                        ' writers and may see uncommitted rows.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    objSQLAdapter.Fill(dsReturn)
                    objSQLCommand = Nothing
                    objSQLConnect.Close()
                Catch objSQL As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("Outward - Database SQL General Error.  Error has been logged.", "Load Outward")
                    Else
                        System.Windows.Forms.MessageBox.Show("Outward - " & mstrErrorMessage, "Load Outward")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch objException As Exception
                    Throw objException
                End Try

            Case "SQLite"
                Dim objLiteConnect As SQLite.SQLiteConnection
                Dim objLiteCommand As New SQLite.SQLiteCommand
                Dim objLiteAdapter As SQLite.SQLiteDataAdapter

                strSQLString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objLiteConnect = New SQLite.SQLiteConnection(strSQLString)
                objLiteAdapter = New SQLite.SQLiteDataAdapter(objLiteCommand)

                Try
                    objLiteConnect.Open()
                    With objLiteCommand
                        .Connection = objLiteConnect
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    objLiteAdapter.Fill(dsReturn)
                    objLiteCommand = Nothing
                    objLiteConnect.Close()
                Catch objSQL As SQLite.SQLiteException
                    System.Windows.Forms.MessageBox.Show("Outward - " & objSQL.Message, "Load Outward")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch objException As Exception
                    Throw objException
                End Try

            Case Else
                'Unknown error
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select

        Return dsReturn
    End Function

    ''' <summary>
    ''' Search that returns distinct Job_Number, CR_Number, User_ID and Message_Type keys. CR
    ''' number is always required, and every other text filter is skipped when it is Nothing,
    ''' empty or blank. In this overload the date arguments come To before From, the reverse of
    ''' the 15-argument overload, so positional callers must follow that order.
    ''' </summary>
    Public Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitApprovalCode As String, ByVal strImporterName As String, ByVal dtePermitApprovalDateTo As Date, ByVal dtePermitApprovalDateFrom As Date) As DataSet Implements IOutwardPermit.LoadProxy
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsReturn As New DataSet
        Dim strSQLString As String

        Select Case strDatabaseType
            Case "MySQL"
            Case "SQLEXPRESS"
                Dim objSQLConnect As SqlClient.SqlConnection
                Dim objSQLCommand As New SqlClient.SqlCommand
                Dim objSQLAdapter As SqlClient.SqlDataAdapter
                Dim stringFromDate As String
                Dim stringToDate As String

                strSQLString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objSQLConnect = New SqlClient.SqlConnection(strSQLString)
                objSQLAdapter = New SqlClient.SqlDataAdapter(objSQLCommand)

                stringToDate = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                stringFromDate = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    objSQLConnect.Open()
                    With objSQLCommand
                        .Connection = objSQLConnect
                        .CommandTimeout = 120
                        ' These are inner joins. A message is returned only if it has at least
                        ' one approval-condition row, one party row and one permit row with
                        ' the same Job_Number, CR_Number and User_ID. DISTINCT collapses the
                        ' fan-out: 2 condition rows, 3 party rows and 1 permit row give 6
                        ' joined rows but a single result row.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type "
                        .CommandText &= "FROM TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b WITH(NOLOCK) ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID) "
                        .CommandText &= "JOIN TTEC_TED_PARTY c WITH(NOLOCK) ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID) "
                        .CommandText &= "JOIN TTEC_TED_PERMIT d WITH(NOLOCK) ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID) "
                        ' The parenthesis opened here is closed after the last optional
                        ' filter. Each filter below is appended with a leading " AND " so that
                        ' it attaches to the CR_Number condition.
                        .CommandText &= "WHERE ("
                        .CommandText &= "a.CR_Number = @CR_Number"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)

                        ' Len(Trim(...)) is 0 for Nothing, empty or whitespace-only input.
                        ' Such values leave the column unfiltered rather than matching blank
                        ' values.
                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If

                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            .Parameters.AddWithValue("@Message_Type", strMessageType)
                        End If

                        ' This is a prefix match because % is appended to the code. For
                        ' example, "AB" matches any description starting with AB. Only
                        ' Condition_Code_Description_1 is searched.
                        If Len(Trim(strPermitApprovalCode)) > 0 Then
                            .CommandText &= " AND b.Condition_Code_Description_1 LIKE @Condition_Code_Description_1"
                            .Parameters.AddWithValue("@Condition_Code_Description_1", strPermitApprovalCode & "%")
                        End If

                        ' The party must be an importer row (Type IM), and the name must match
                        ' exactly. Both conditions apply to the same party row.
                        If Len(Trim(strImporterName)) > 0 Then
                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = 'IM'"
                            .Parameters.AddWithValue("@Party_Name_1", strImporterName)
                        End If

                        ' The date range applies only when neither bound equals
                        ' CalnoRixConstant.MinDate. If one bound is set and the other is left
                        ' at MinDate, no date condition is added at all.
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate Then
                            ' This widens the range to whole days: From moves to 00:00:00 and
                            ' To to 23:59:59 of their own days. A From at 14:30 and a To at
                            ' 09:15 the next day therefore cover both days in full. A stored
                            ' time later than 23:59:59, such as 23:59:59.5, falls outside the
                            ' range.
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)

                            .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                        End If

                        ' This must stay after every optional filter, because it closes the
                        ' parenthesis opened after WHERE.
                        .CommandText &= ")"

                    End With
                    objSQLAdapter.Fill(dsReturn)
                    objSQLCommand = Nothing
                    objSQLConnect.Close()
                Catch objSQL As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("Outward - Database SQL General Error.  Error has been logged.", "Load Outward")
                    Else
                        System.Windows.Forms.MessageBox.Show("Outward - " & mstrErrorMessage, "Load Outward")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch objException As Exception
                    Throw objException
                End Try

            Case "SQLite"
                Dim objLiteConnect As SQLite.SQLiteConnection
                Dim objLiteCommand As New SQLite.SQLiteCommand
                Dim objLiteAdapter As SQLite.SQLiteDataAdapter
                Dim stringFromDate As String
                Dim stringToDate As String

                strSQLString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objLiteConnect = New SQLite.SQLiteConnection(strSQLString)
                objLiteAdapter = New SQLite.SQLiteDataAdapter(objLiteCommand)

                stringToDate = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                stringFromDate = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    objLiteConnect.Open()
                    With objLiteCommand
                        .Connection = objLiteConnect
                        .CommandTimeout = 120
                        ' This is the same query as the SQL Server branch without
                        ' WITH(NOLOCK), which SQLite does not accept. The joins and DISTINCT
                        ' behave the same way.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type "
                        .CommandText &= "FROM TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID) "
                        .CommandText &= "JOIN TTEC_TED_PARTY c ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID) "
                        .CommandText &= "JOIN TTEC_TED_PERMIT d ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID) "
                        ' The opening parenthesis here pairs with the one appended at the end.
                        ' Optional filters go between the two, each starting with " AND ".
                        .CommandText &= "WHERE ("
                        .CommandText &= "a.CR_Number = @CR_Number"
                        ' SQLite parameters are created as SQLiteParameter objects. Their
                        ' names must match the @ names in the command text exactly.
                        Dim parameter1 As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@CR_Number", strCRNumber)
                        .Parameters.Add(parameter1)

                        ' Blank or Nothing input skips the filter, matching the SQL Server
                        ' branch.
                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            Dim parameter2 As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@User_ID", strUserID)
                            .Parameters.Add(parameter2)
                        End If

                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            Dim parameter3 As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@Message_Type", strMessageType)
                            .Parameters.Add(parameter3)
                        End If

                        ' This is a prefix match on description 1 only, because % is appended
                        ' to the entered code.
                        If Len(Trim(strPermitApprovalCode)) > 0 Then
                            .CommandText &= " AND b.Condition_Code_Description_1 LIKE @Condition_Code_Description_1"
                            Dim parameterC As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@Condition_Code_Description_1", strPermitApprovalCode & "%")
                            .Parameters.Add(parameterC)
                        End If

                        ' The importer filter requires a party row of Type IM with exactly
                        ' this name.
                        If Len(Trim(strImporterName)) > 0 Then
                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = 'IM'"
                            Dim parameter4 As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@Party_Name_1", strImporterName)
                            .Parameters.Add(parameter4)
                        End If

                        ' Dates filter only when neither bound is CalnoRixConstant.MinDate,
                        ' the same rule as the SQL Server branch.
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate Then
                            ' From becomes the start of its day and To becomes 23:59:59 of its
                            ' day, so whole days are included.
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)

                            .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            Dim parameter5 As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            Dim parameter6 As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                            .Parameters.Add(parameter5)
                            .Parameters.Add(parameter6)
                        End If

                        ' This closes the WHERE parenthesis and must remain the last text
                        ' appended.
                        .CommandText &= ")"

                    End With
                    objLiteAdapter.Fill(dsReturn)
                    objLiteCommand = Nothing
                    objLiteConnect.Close()
                Catch objSQL As SQLite.SQLiteException
                    System.Windows.Forms.MessageBox.Show("Outward - " & objSQL.Message, "Load Outward")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch objException As Exception
                    Throw objException
                End Try

            Case Else
                'Unknown error
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select

        Return dsReturn
    End Function

    ''' <summary>
    ''' This wider search also joins transport and header rows. It returns the same four key
    ''' columns as the shorter search overload. CR number is always required, and each other
    ''' non-blank argument adds one AND condition. Here the date arguments come From before To.
    ''' </summary>
    Public Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDeclarationType As String, ByVal strImporterName As String, ByVal strInCarrierAgent As String, ByVal strExporterName As String, ByVal strOutCarrierAgent As String, ByVal strInFlightNumber As String, ByVal strOutFlightNumber As String, ByVal strInVesselName As String, ByVal strOutVesselName As String, ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date) As DataSet Implements IOutwardPermit.LoadProxy
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsReturn As New DataSet
        Dim strSQLString As String

        Select Case strDatabaseType
            Case "MySQL"
            Case "SQLEXPRESS"
                Dim objSQLConnect As SqlClient.SqlConnection
                Dim objSQLCommand As New SqlClient.SqlCommand
                Dim objSQLAdapter As SqlClient.SqlDataAdapter
                Dim stringFromDate As String
                Dim stringToDate As String

                strSQLString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objSQLConnect = New SqlClient.SqlConnection(strSQLString)
                objSQLAdapter = New SqlClient.SqlDataAdapter(objSQLCommand)

                stringToDate = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                stringFromDate = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    objSQLConnect.Open()
                    With objSQLCommand
                        .Connection = objSQLConnect
                        .CommandTimeout = 120
                        ' The key columns and DISTINCT match the shorter search, so callers
                        ' can treat both results alike.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type "
                        .CommandText &= "FROM TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b WITH(NOLOCK) ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID) "
                        .CommandText &= "JOIN TTEC_TED_PARTY c WITH(NOLOCK) ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID) "
                        .CommandText &= "JOIN TTEC_TED_PERMIT d WITH(NOLOCK) ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID) "
                        ' Transport and header are inner joins too. A message with no
                        ' transport row or no header row never appears, even when no transport
                        ' or header filter is given.
                        .CommandText &= "JOIN TTEC_TED_TRANSPORT e WITH(NOLOCK) ON (a.Job_Number = e.Job_Number AND a.CR_Number = e.CR_Number AND a.User_ID = e.User_ID) "
                        ' The header join is needed only for the Declaration_Type filter, but
                        ' as an inner join it also limits every result to messages that have a
                        ' header row.
                        .CommandText &= "JOIN TTEC_TED_HEADER f WITH(NOLOCK) ON (a.Job_Number = f.Job_Number AND a.CR_Number = f.CR_Number AND a.User_ID = f.User_ID) "
                        .CommandText &= "WHERE ("
                        .CommandText &= "a.CR_Number = @CR_Number"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)

                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If

                        ' A blank job number leaves all jobs for the CR number in the result.
                        If Len(Trim(strJobNumber)) > 0 Then
                            .CommandText &= " AND a.Job_Number = @Job_Number"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        End If

                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            .Parameters.AddWithValue("@Message_Type", strMessageType)
                        End If

                        ' Declaration_Type is read from the joined header row (alias f), not
                        ' from the message row.
                        If Len(Trim(strDeclarationType)) > 0 Then
                            .CommandText &= " AND f.Declaration_Type = @Declaration_Type"
                            .Parameters.AddWithValue("@Declaration_Type", strDeclarationType)
                        End If

                        ' Each party filter pairs a name with a Type code. IM is used for the
                        ' importer, EX for the exporter, CG for the inward carrier agent and
                        ' CA for the outward carrier agent.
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

                        ' Transport filters pair a Transport_ID or Vessel_Name with a
                        ' Direction code: IN for inward and OU for outward.
                        If Len(Trim(strInFlightNumber)) > 0 Then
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

                        ' The date range is applied only when neither bound is
                        ' CalnoRixConstant.MinDate. If one bound is missing, the whole date
                        ' condition is dropped.
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate Then
                            ' From is set to 00:00:00 and To to 23:59:59 of their own days. A
                            ' From and To on the same day therefore select that entire day.
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)

                            .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                        End If

                        ' This closes the parenthesis opened after WHERE and must stay after
                        ' every optional filter.
                        .CommandText &= ")"

                    End With
                    objSQLAdapter.Fill(dsReturn)
                    objSQLCommand = Nothing
                    objSQLConnect.Close()
                Catch objSQL As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("Outward - Database SQL General Error.  Error has been logged.", "Load Outward")
                    Else
                        System.Windows.Forms.MessageBox.Show("Outward - " & mstrErrorMessage, "Load Outward")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch objException As Exception
                    Throw objException
                End Try

            Case "SQLite"
                Dim objLiteConnect As SQLite.SQLiteConnection
                Dim objLiteCommand As New SQLite.SQLiteCommand
                Dim objLiteAdapter As SQLite.SQLiteDataAdapter
                Dim stringFromDate As String
                Dim stringToDate As String

                strSQLString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objLiteConnect = New SQLite.SQLiteConnection(strSQLString)
                objLiteAdapter = New SQLite.SQLiteDataAdapter(objLiteCommand)

                stringToDate = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                stringFromDate = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)

                Try
                    objLiteConnect.Open()
                    With objLiteCommand
                        .Connection = objLiteConnect
                        .CommandTimeout = 120
                        ' This matches the SQL Server query without the NOLOCK hints, and the
                        ' inner joins and DISTINCT behave the same way.
                        .CommandText = "Select DISTINCT a.Job_Number, a.CR_Number, a.User_ID, a.Message_Type "
                        .CommandText &= "FROM TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT_APPROVAL_CONDITION b ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID) "
                        .CommandText &= "JOIN TTEC_TED_PARTY c ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number AND a.User_ID = c.User_ID) "
                        .CommandText &= "JOIN TTEC_TED_PERMIT d ON (a.Job_Number = d.Job_Number AND a.CR_Number = d.CR_Number AND a.User_ID = d.User_ID) "
                        ' As in the SQL Server branch, transport and header are inner joins,
                        ' so messages lacking either row are excluded.
                        .CommandText &= "JOIN TTEC_TED_TRANSPORT e ON (a.Job_Number = e.Job_Number AND a.CR_Number = e.CR_Number AND a.User_ID = e.User_ID) "
                        .CommandText &= "JOIN TTEC_TED_HEADER f ON (a.Job_Number = f.Job_Number AND a.CR_Number = f.CR_Number AND a.User_ID = f.User_ID) "
                        .CommandText &= "WHERE ("
                        .CommandText &= "a.CR_Number = @CR_Number"
                        Dim parameter1 As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@CR_Number", strCRNumber)
                        .Parameters.Add(parameter1)

                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            Dim parameter2 As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@User_ID", strUserID)
                            .Parameters.Add(parameter2)
                        End If

                        If Len(Trim(strJobNumber)) > 0 Then
                            .CommandText &= " AND a.Job_Number = @Job_Number"
                            Dim parameter8 As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@Job_Number", strJobNumber)
                            .Parameters.Add(parameter8)
                        End If

                        If Len(Trim(strMessageType)) > 0 Then
                            .CommandText &= " AND a.Message_Type = @Message_Type"
                            Dim parameter3 As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@Message_Type", strMessageType)
                            .Parameters.Add(parameter3)
                        End If

                        ' Declaration_Type comes from the header alias f.
                        If Len(Trim(strDeclarationType)) > 0 Then
                            .CommandText &= " AND f.Declaration_Type = @Declaration_Type"
                            Dim parameterX As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@Declaration_Type", strDeclarationType)
                            .Parameters.Add(parameterX)
                        End If

                        ' Party type codes are the same as the SQL Server branch: IM, EX, CG
                        ' and CA.
                        If Len(Trim(strImporterName)) > 0 Then
                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                            Dim parameter4 As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@Party_Name_1", strImporterName)
                            Dim parameterT4 As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@Type", "IM")

                            .Parameters.Add(parameter4)
                            .Parameters.Add(parameterT4)
                        End If

                        If Len(Trim(strExporterName)) > 0 Then
                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                            Dim parameterE1 As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@Party_Name_1", strExporterName)
                            Dim parameterTE As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@Type", "EX")

                            .Parameters.Add(parameterE1)
                            .Parameters.Add(parameterTE)
                        End If

                        If Len(Trim(strInCarrierAgent)) > 0 Then
                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                            Dim parameterI1 As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@Party_Name_1", strInCarrierAgent)
                            Dim parameterTI As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@Type", "CG")

                            .Parameters.Add(parameterI1)
                            .Parameters.Add(parameterTI)
                        End If

                        If Len(Trim(strOutCarrierAgent)) > 0 Then
                            .CommandText &= " AND c.Party_Name_1 = @Party_Name_1 AND c.Type = @Type"
                            Dim parameter01 As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@Party_Name_1", strOutCarrierAgent)
                            Dim parameterTO As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@Type", "CA")

                            .Parameters.Add(parameter01)
                            .Parameters.Add(parameterTO)
                        End If

                        ' Direction IN marks the inward flight, and OU marks the outward
                        ' flight below.
                        If Len(Trim(strInFlightNumber)) > 0 Then
                            .CommandText &= " AND e.Transport_ID = @Transport_ID AND e.Direction = @Direction"
                            Dim parameter4 As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@Transport_ID", strInFlightNumber)
                            Dim parameterID As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@Direction", "IN")

                            .Parameters.Add(parameter4)
                            .Parameters.Add(parameterID)
                        End If

                        If Len(Trim(strOutFlightNumber)) > 0 Then
                            .CommandText &= " AND e.Transport_ID = @Transport_ID AND e.Direction = @Direction"
                            Dim parameter5 As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@Transport_ID", strOutFlightNumber)
                            Dim parameterOD As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@Direction", "OU")

                            .Parameters.Add(parameter5)
                            .Parameters.Add(parameterOD)
                        End If

                        If Len(Trim(strInVesselName)) > 0 Then
                            .CommandText &= " AND e.Vessel_Name = @Vessel_Name AND e.Direction = @Direction"
                            Dim parameter6 As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@Vessel_Name", strInVesselName)
                            Dim parameterVD As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@Direction", "IN")

                            .Parameters.Add(parameter6)
                            .Parameters.Add(parameterVD)
                        End If

                        If Len(Trim(strOutVesselName)) > 0 Then
                            .CommandText &= " AND e.Vessel_Name = @Vessel_Name AND e.Direction = @Direction"
                            Dim parameter7 As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@Vessel_Name", strOutVesselName)
                            Dim parameterP3 As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@Direction", "OU")

                            .Parameters.Add(parameter7)
                            .Parameters.Add(parameterP3)
                        End If

                        ' The date filter needs both bounds to differ from
                        ' CalnoRixConstant.MinDate.
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate Then
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)

                            .CommandText &= " AND d.Permit_Approval_Date >= @Permit_Approval_Date_From AND d.Permit_Approval_Date <= @Permit_Approval_Date_To"
                            Dim parameter5 As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            Dim parameter6 As SQLite.SQLiteParameter = New SQLite.SQLiteParameter("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                            .Parameters.Add(parameter5)
                            .Parameters.Add(parameter6)
                        End If

                        ' This closes the WHERE parenthesis as the last piece of text.
                        .CommandText &= ")"

                    End With
                    objLiteAdapter.Fill(dsReturn)
                    objLiteCommand = Nothing
                    objLiteConnect.Close()
                Catch objSQL As SQLite.SQLiteException
                    System.Windows.Forms.MessageBox.Show("Outward - " & objSQL.Message, "Load Outward")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch objException As Exception
                    Throw objException
                Finally
                    stringToDate = Nothing
                    stringFromDate = Nothing
                End Try

            Case Else
                'Unknown error
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select

        Return dsReturn
    End Function

    ''' <summary>
    ''' Removes the outward record and then the permit record for the three keys, within a
    ''' transaction opened on this method's own connection. Commit is reached only if both
    ''' Delete calls return. Any exception rolls back that transaction, closes the connection
    ''' and is rethrown to the caller; for SQL Server and SQLite errors this happens after a
    ''' prompt.
    ''' </summary>
    Public Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IOutwardPermit.Delete
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim strConnection As String

        Select Case strDatabaseType
            Case "MySQL"
                Dim objConnect As MySql.Data.MySqlClient.MySqlConnection
                Dim objCommand As New MySql.Data.MySqlClient.MySqlCommand
                Dim objTransaction As MySql.Data.MySqlClient.MySqlTransaction = Nothing

                Dim objOutward As IOutward
                Dim objPermit As IPermit

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnect = New MySql.Data.MySqlClient.MySqlConnection(strConnection)

                Try
                    objConnect.Open()
                    ' Outward is deleted before Permit in every branch and in Update. Keep the
                    ' same order when changing any one branch.
                    objTransaction = objConnect.BeginTransaction
                    objOutward = New OutwardDC
                    objOutward.Delete(strJobNumber, strCRNumber, strUserID)
                    objOutward = Nothing
                    objPermit = New PermitDC
                    objPermit.Delete(objTransaction, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing
                    ' Reached only when both deletes returned without an exception.
                    objTransaction.Commit()
                    objTransaction = Nothing
                    objCommand = Nothing
                    objConnect.Close()
                Catch objSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                    objTransaction.Rollback()
                    objTransaction = Nothing
                    objConnect.Close()
                    Throw objSQL
                Catch objException As Exception
                    ' Any failure rolls back and closes before rethrowing, so the caller never
                    ' receives an open connection from this method.
                    objTransaction.Rollback()
                    objTransaction = Nothing
                    objConnect.Close()
                    Throw objException
                End Try

            Case "SQLEXPRESS"
                Dim objSQLConnect As SqlClient.SqlConnection
                Dim objSQLCommand As New SqlClient.SqlCommand
                Dim objSQLTransaction As SqlClient.SqlTransaction = Nothing

                Dim objOutward As IOutward
                Dim objPermit As IPermit

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objSQLConnect = New SqlClient.SqlConnection(strConnection)

                Try
                    objSQLConnect.Open()
                    ' The transaction starts before either delete and ends with Commit or
                    ' Rollback.
                    objSQLTransaction = objSQLConnect.BeginTransaction
                    objOutward = New OutwardDC
                    objOutward.Delete(strJobNumber, strCRNumber, strUserID)
                    objOutward = Nothing
                    objPermit = New PermitDC
                    objPermit.Delete(objSQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing
                    ' Commit runs only after both Delete calls succeed.
                    objSQLTransaction.Commit()
                    objSQLTransaction = Nothing
                    objSQLCommand = Nothing
                    objSQLConnect.Close()
                Catch objSQL As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("Outward - Database SQL General Error.  Error has been logged.", "Delete Outward")
                    Else
                        System.Windows.Forms.MessageBox.Show("Outward - " & mstrErrorMessage, "Delete Outward")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                    ' Rollback and close follow the prompt and logging. The original exception
                    ' is then rethrown so the caller knows the delete did not commit.
                    objSQLTransaction.Rollback()
                    objSQLTransaction = Nothing
                    objSQLConnect.Close()
                    Throw objSQL
                Catch objException As Exception
                    ' Exceptions other than SqlException skip the prompt but still roll back,
                    ' close and rethrow.
                    objSQLTransaction.Rollback()
                    objSQLTransaction = Nothing
                    objSQLConnect.Close()
                    Throw objException
                End Try

            Case "SQLite"
                Dim objSQLConnect As SQLite.SQLiteConnection
                Dim objSQLCommand As New SQLite.SQLiteCommand
                Dim objSQLTransaction As SQLite.SQLiteTransaction = Nothing

                Dim objOutward As IOutward
                Dim objPermit As IPermit

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objSQLConnect = New SQLite.SQLiteConnection(strConnection)

                Try
                    objSQLConnect.Open()
                    ' The transaction is opened before either delete.
                    objSQLTransaction = objSQLConnect.BeginTransaction
                    objOutward = New OutwardDC
                    objOutward.Delete(strJobNumber, strCRNumber, strUserID)
                    objOutward = Nothing
                    objPermit = New PermitDC
                    objPermit.Delete(objSQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing
                    objSQLTransaction.Commit()
                    objSQLTransaction = Nothing
                    objSQLCommand = Nothing
                    objSQLConnect.Close()
                Catch objSQL As SQLite.SQLiteException
                    System.Windows.Forms.MessageBox.Show("Outward - " & objSQL.Message, "Delete Outward")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                    ' Rollback runs after the SQLite message is shown, and the exception is
                    ' rethrown afterwards.
                    objSQLTransaction.Rollback()
                    objSQLTransaction = Nothing
                    objSQLConnect.Close()
                    Throw objSQL
                Catch objException As Exception
                    objSQLTransaction.Rollback()
                    objSQLTransaction = Nothing
                    objSQLConnect.Close()
                    Throw objException
                End Try

            Case Else
                'Unknown error
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Only the outward delete is narrowed by message type. The permit delete uses the three
    ''' keys alone, so permit rows for the job are removed whatever their message type.
    ''' </summary>
    Public Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) Implements IOutwardPermit.Delete
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim strConnection As String

        Select Case strDatabaseType
            Case "MySQL"
                Dim objConnect As MySql.Data.MySqlClient.MySqlConnection
                Dim objCommand As New MySql.Data.MySqlClient.MySqlCommand
                Dim objTransaction As MySql.Data.MySqlClient.MySqlTransaction = Nothing

                Dim objOutward As IOutward
                Dim objPermit As IPermit

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnect = New MySql.Data.MySqlClient.MySqlConnection(strConnection)

                Try
                    objConnect.Open()
                    objTransaction = objConnect.BeginTransaction
                    objOutward = New OutwardDC
                    ' The message type reaches only the outward delete. The permit delete that
                    ' follows ignores it.
                    objOutward.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objOutward = Nothing
                    objPermit = New PermitDC
                    objPermit.Delete(objTransaction, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing
                    objTransaction.Commit()
                    objTransaction = Nothing
                    objCommand = Nothing
                    objConnect.Close()
                Catch objSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                    objTransaction.Rollback()
                    objTransaction = Nothing
                    objConnect.Close()
                    Throw objSQL
                Catch objException As Exception
                    objTransaction.Rollback()
                    objTransaction = Nothing
                    objConnect.Close()
                    Throw objException
                End Try

            Case "SQLEXPRESS"
                Dim objSQLConnect As SqlClient.SqlConnection
                Dim objSQLCommand As New SqlClient.SqlCommand
                Dim objSQLTransaction As SqlClient.SqlTransaction = Nothing

                Dim objOutward As IOutward
                Dim objPermit As IPermit

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objSQLConnect = New SqlClient.SqlConnection(strConnection)

                Try
                    objSQLConnect.Open()
                    objSQLTransaction = objSQLConnect.BeginTransaction
                    objOutward = New OutwardDC
                    objOutward.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objOutward = Nothing
                    objPermit = New PermitDC
                    objPermit.Delete(objSQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing
                    objSQLTransaction.Commit()
                    objSQLTransaction = Nothing
                    objSQLCommand = Nothing
                    objSQLConnect.Close()
                Catch objSQL As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("Outward - Database SQL General Error.  Error has been logged.", "Delete Outward")
                    Else
                        System.Windows.Forms.MessageBox.Show("Outward - " & mstrErrorMessage, "Delete Outward")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                    objSQLTransaction.Rollback()
                    objSQLTransaction = Nothing
                    objSQLConnect.Close()
                    Throw objSQL
                Catch objException As Exception
                    objSQLTransaction.Rollback()
                    objSQLTransaction = Nothing
                    objSQLConnect.Close()
                    Throw objException
                End Try

            Case "SQLite"
                Dim objSQLConnect As SQLite.SQLiteConnection
                Dim objSQLCommand As New SQLite.SQLiteCommand
                Dim objSQLTransaction As SQLite.SQLiteTransaction = Nothing

                Dim objOutward As IOutward
                Dim objPermit As IPermit

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objSQLConnect = New SQLite.SQLiteConnection(strConnection)

                Try
                    objSQLConnect.Open()
                    objSQLTransaction = objSQLConnect.BeginTransaction
                    objOutward = New OutwardDC
                    ' The outward delete is narrowed by message type; the permit delete below
                    ' is not.
                    objOutward.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objOutward = Nothing
                    objPermit = New PermitDC
                    objPermit.Delete(objSQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing
                    objSQLTransaction.Commit()
                    objSQLTransaction = Nothing
                    objSQLCommand = Nothing
                    objSQLConnect.Close()
                Catch objSQL As SQLite.SQLiteException
                    System.Windows.Forms.MessageBox.Show("Outward - " & objSQL.Message, "Delete Outward")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                    objSQLTransaction.Rollback()
                    objSQLTransaction = Nothing
                    objSQLConnect.Close()
                    Throw objSQL
                Catch objException As Exception
                    objSQLTransaction.Rollback()
                    objSQLTransaction = Nothing
                    objSQLConnect.Close()
                    Throw objException
                End Try

            Case Else
                'Unknown error
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Reads the outward record and the permit record for the three keys into one structure.
    ''' The reads run between BeginTransaction and Commit on this method's own connection. On
    ''' failure the exception is rethrown after rollback, so no partly filled structure is
    ''' returned. An unrecognised database type returns a default structure after the prompt.
    ''' </summary>
    Public Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As Structures.structOutwardPermit Implements IOutwardPermit.Load
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim perRecord As New Structures.structOutwardPermit
        Dim strSQLString As String

        Select Case strDatabaseType
            Case "MySQL"
                Dim objMyConnect As MySql.Data.MySqlClient.MySqlConnection
                Dim objMyCommand As New MySql.Data.MySqlClient.MySqlCommand
                Dim objMyAdapter As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim dsTemp As New Data.DataSet

                Dim objMyTransaction As MySql.Data.MySqlClient.MySqlTransaction = Nothing

                Dim objOutward As IOutward
                Dim objPermit As IPermit

                strSQLString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objMyConnect = New MySql.Data.MySqlClient.MySqlConnection(strSQLString)
                objMyAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(objMyCommand)

                Try
                    objMyConnect.Open()
                    ' The transaction is begun before either read and committed after both.
                    objMyTransaction = objMyConnect.BeginTransaction
                    'Outward Record
                    objOutward = New OutwardDC
                    ' Outward is loaded before Permit. If the permit read throws, the outward
                    ' data already read is dropped along with the exception.
                    perRecord.Outward = objOutward.Load(strJobNumber, strCRNumber, strUserID)
                    objOutward = Nothing
                    'Permit Record
                    objPermit = New PermitDC
                    ' The permit record is always found by the three keys; there is no
                    ' message-type variant.
                    perRecord.Permit = objPermit.Load(strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Commit is reached only when both loads have returned.
                    objMyTransaction.Commit()
                    objMyConnect.Close()
                Catch objSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                    dsTemp = Nothing
                    objMyTransaction.Rollback()
                    objMyConnect.Close()
                    Throw objSQL
                Catch objException As Exception
                    dsTemp = Nothing
                    objMyTransaction.Rollback()
                    objMyConnect.Close()
                    Throw objException
                End Try

            Case "SQLEXPRESS"
                Dim objSQLConnect As SqlClient.SqlConnection
                Dim objSQLCommand As New SqlClient.SqlCommand
                Dim objSQLAdapter As SqlClient.SqlDataAdapter
                Dim dsTemp As New Data.DataSet

                Dim objSQLTransaction As SqlClient.SqlTransaction = Nothing

                Dim objOutward As IOutward
                Dim objPermit As IPermit

                strSQLString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objSQLConnect = New SqlClient.SqlConnection(strSQLString)
                objSQLAdapter = New SqlClient.SqlDataAdapter(objSQLCommand)

                Try
                    objSQLConnect.Open()
                    ' The transaction is opened before both reads and committed after them.
                    objSQLTransaction = objSQLConnect.BeginTransaction
                    'Outward Record
                    objOutward = New OutwardDC
                    perRecord.Outward = objOutward.Load(strJobNumber, strCRNumber, strUserID)
                    objOutward = Nothing
                    'Permit Record
                    objPermit = New PermitDC
                    perRecord.Permit = objPermit.Load(strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    ' Commit is reached only after both loads succeed.
                    objSQLTransaction.Commit()
                    objSQLConnect.Close()
                Catch objSQL As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("Outward Permit - Database SQL General Error.  Error has been logged.", "Load Outward")
                    Else
                        System.Windows.Forms.MessageBox.Show("Outward Permit - " & mstrErrorMessage, "Load Outward")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                    dsTemp = Nothing
                    ' Rollback and close run after the prompt and logging. The exception is
                    ' then rethrown, so the caller receives no record.
                    objSQLTransaction.Rollback()
                    objSQLConnect.Close()
                    Throw objSQL
                Catch objException As Exception
                    dsTemp = Nothing
                    objSQLTransaction.Rollback()
                    objSQLConnect.Close()
                    Throw objException
                End Try

            Case "SQLite"
                Dim objSQLConnect As SQLite.SQLiteConnection
                Dim objSQLCommand As New SQLite.SQLiteCommand
                Dim objSQLAdapter As SQLite.SQLiteDataAdapter
                Dim dsTemp As New Data.DataSet

                Dim objSQLTransaction As SQLite.SQLiteTransaction = Nothing

                Dim objOutward As IOutward
                Dim objPermit As IPermit

                strSQLString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objSQLConnect = New SQLite.SQLiteConnection(strSQLString)
                objSQLAdapter = New SQLite.SQLiteDataAdapter(objSQLCommand)

                Try
                    objSQLConnect.Open()
                    ' Both reads sit between BeginTransaction and Commit, as in the other
                    ' branches.
                    objSQLTransaction = objSQLConnect.BeginTransaction
                    'Outward Record
                    objOutward = New OutwardDC
                    perRecord.Outward = objOutward.Load(strJobNumber, strCRNumber, strUserID)
                    objOutward = Nothing
                    'Permit Record
                    objPermit = New PermitDC
                    perRecord.Permit = objPermit.Load(strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    objSQLTransaction.Commit()
                    objSQLConnect.Close()
                Catch objSQL As SQLite.SQLiteException
                    System.Windows.Forms.MessageBox.Show("Outward Permit - " & objSQL.Message, "Load Outward")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                    dsTemp = Nothing
                    ' Rollback follows the prompt and logging, and the exception is rethrown
                    ' afterwards.
                    objSQLTransaction.Rollback()
                    objSQLConnect.Close()
                    Throw objSQL
                Catch objException As Exception
                    dsTemp = Nothing
                    objSQLTransaction.Rollback()
                    objSQLConnect.Close()
                    Throw objException
                End Try

            Case Else
                'Unknown error
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select

        ' If the type is unrecognised, this is the default structure created at the top.
        Return perRecord
    End Function

    ''' <summary>
    ''' This works like the three-key Load, except that the outward record is also chosen by
    ''' message type. The permit record is still found by the three keys alone.
    ''' </summary>
    Public Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As Structures.structOutwardPermit Implements IOutwardPermit.Load
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim perRecord As New Structures.structOutwardPermit
        Dim strSQLString As String

        Select Case strDatabaseType
            Case "MySQL"
                Dim objMyConnect As MySql.Data.MySqlClient.MySqlConnection
                Dim objMyCommand As New MySql.Data.MySqlClient.MySqlCommand
                Dim objMyAdapter As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim dsTemp As New Data.DataSet

                Dim objMyTransaction As MySql.Data.MySqlClient.MySqlTransaction = Nothing

                Dim objOutward As IOutward
                Dim objPermit As IPermit

                strSQLString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objMyConnect = New MySql.Data.MySqlClient.MySqlConnection(strSQLString)
                objMyAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(objMyCommand)

                Try
                    objMyConnect.Open()
                    objMyTransaction = objMyConnect.BeginTransaction
                    'Outward Record
                    objOutward = New OutwardDC
                    ' Only the outward load receives the message type.
                    perRecord.Outward = objOutward.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objOutward = Nothing
                    'Permit Record
                    objPermit = New PermitDC
                    ' The permit load ignores the message type, so it returns the same permit
                    ' for any type.
                    perRecord.Permit = objPermit.Load(strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    objMyTransaction.Commit()
                    objMyConnect.Close()
                Catch objSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                    dsTemp = Nothing
                    objMyTransaction.Rollback()
                    objMyConnect.Close()
                    Throw objSQL
                Catch objException As Exception
                    dsTemp = Nothing
                    objMyTransaction.Rollback()
                    objMyConnect.Close()
                    Throw objException
                End Try

            Case "SQLEXPRESS"
                Dim objSQLConnect As SqlClient.SqlConnection
                Dim objSQLCommand As New SqlClient.SqlCommand
                Dim objSQLAdapter As SqlClient.SqlDataAdapter
                Dim dsTemp As New Data.DataSet

                Dim objSQLTransaction As SqlClient.SqlTransaction = Nothing

                Dim objOutward As IOutward
                Dim objPermit As IPermit

                strSQLString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objSQLConnect = New SqlClient.SqlConnection(strSQLString)
                objSQLAdapter = New SqlClient.SqlDataAdapter(objSQLCommand)

                Try
                    objSQLConnect.Open()
                    objSQLTransaction = objSQLConnect.BeginTransaction
                    'Outward Record
                    objOutward = New OutwardDC
                    perRecord.Outward = objOutward.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objOutward = Nothing
                    'Permit Record
                    objPermit = New PermitDC
                    perRecord.Permit = objPermit.Load(strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    objSQLTransaction.Commit()
                    objSQLConnect.Close()
                Catch objSQL As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("Outward Permit - Database SQL General Error.  Error has been logged.", "Load Outward")
                    Else
                        System.Windows.Forms.MessageBox.Show("Outward Permit - " & mstrErrorMessage, "Load Outward")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                    dsTemp = Nothing
                    objSQLTransaction.Rollback()
                    objSQLConnect.Close()
                    Throw objSQL
                Catch objException As Exception
                    dsTemp = Nothing
                    objSQLTransaction.Rollback()
                    objSQLConnect.Close()
                    Throw objException
                End Try

            Case "SQLite"
                Dim objSQLConnect As SQLite.SQLiteConnection
                Dim objSQLCommand As New SQLite.SQLiteCommand
                Dim objSQLAdapter As SQLite.SQLiteDataAdapter
                Dim dsTemp As New Data.DataSet

                Dim objSQLTransaction As SQLite.SQLiteTransaction = Nothing

                Dim objOutward As IOutward
                Dim objPermit As IPermit

                strSQLString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objSQLConnect = New SQLite.SQLiteConnection(strSQLString)
                objSQLAdapter = New SQLite.SQLiteDataAdapter(objSQLCommand)

                Try
                    objSQLConnect.Open()
                    objSQLTransaction = objSQLConnect.BeginTransaction
                    'Outward Record
                    objOutward = New OutwardDC
                    perRecord.Outward = objOutward.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objOutward = Nothing
                    'Permit Record
                    objPermit = New PermitDC
                    perRecord.Permit = objPermit.Load(strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    objSQLTransaction.Commit()
                    objSQLConnect.Close()
                Catch objSQL As SQLite.SQLiteException
                    System.Windows.Forms.MessageBox.Show("Outward Permit - " & objSQL.Message, "Load Outward")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                    dsTemp = Nothing
                    objSQLTransaction.Rollback()
                    objSQLConnect.Close()
                    Throw objSQL
                Catch objException As Exception
                    dsTemp = Nothing
                    objSQLTransaction.Rollback()
                    objSQLConnect.Close()
                    Throw objException
                End Try

            Case Else
                'Unknown error
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select

        Return perRecord
    End Function

    ''' <summary>
    ''' Copies both parts of the argument into the Outward and Permit properties before any
    ''' database work. The properties therefore hold these values even if the save fails.
    ''' Outward is saved before Permit, and the commit follows both saves.
    ''' </summary>
    Public Overloads Sub Save(ByVal sOutwardPermit As Structures.structOutwardPermit) Implements IOutwardPermit.Save
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        ' These are assigned before the database type is checked, so they change even when the
        ' type is unrecognised and nothing is saved.
        Outward = sOutwardPermit.Outward
        Permit = sOutwardPermit.Permit
        Dim strConnection As String

        Select Case strDatabaseType
            Case "MySQL"
                Dim objConnect As MySql.Data.MySqlClient.MySqlConnection
                Dim objCommand As New MySql.Data.MySqlClient.MySqlCommand
                Dim objTransaction As MySql.Data.MySqlClient.MySqlTransaction = Nothing

                Dim objOutward As IOutward
                Dim objPermit As IPermit

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnect = New MySql.Data.MySqlClient.MySqlConnection(strConnection)

                Try
                    objConnect.Open()
                    ' The transaction is opened on this connection before either save and
                    ' committed only after both return.
                    objTransaction = objConnect.BeginTransaction
                    objOutward = New OutwardDC
                    objOutward.Save(Outward)
                    objOutward = Nothing
                    objPermit = New PermitDC
                    objPermit.Save(objTransaction, Permit)
                    objPermit = Nothing
                    objTransaction.Commit()
                    objTransaction = Nothing
                    objCommand = Nothing
                    objConnect.Close()
                Catch objSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                    objTransaction.Rollback()
                    objTransaction = Nothing
                    objConnect.Close()
                    Throw objSQL
                Catch objException As Exception
                    objTransaction.Rollback()
                    objTransaction = Nothing
                    objConnect.Close()
                    Throw objException
                End Try

            Case "SQLEXPRESS"
                Dim objSQLConnect As SqlClient.SqlConnection
                Dim objSQLCommand As New SqlClient.SqlCommand
                Dim objSQLTransaction As SqlClient.SqlTransaction = Nothing

                Dim objOutward As IOutward
                Dim objPermit As IPermit

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objSQLConnect = New SqlClient.SqlConnection(strConnection)

                Try
                    objSQLConnect.Open()
                    ' Outward is saved before Permit, and commit is reached only if both
                    ' return without an exception.
                    objSQLTransaction = objSQLConnect.BeginTransaction
                    objOutward = New OutwardDC
                    objOutward.Save(Outward)
                    objOutward = Nothing
                    objPermit = New PermitDC
                    objPermit.Save(objSQLTransaction, Permit)
                    objPermit = Nothing
                    ' This point is not reached when either save throws; the catch rolls back
                    ' instead.
                    objSQLTransaction.Commit()
                    objSQLTransaction = Nothing
                    objSQLCommand = Nothing
                    objSQLConnect.Close()
                Catch objSQL As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("Outward Permit - Database SQL General Error.  Error has been logged.", "Save Outward")
                    Else
                        System.Windows.Forms.MessageBox.Show("Outward Permit - " & mstrErrorMessage, "Save Outward")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                    ' Rollback comes after the prompt and logging. The exception is then
                    ' rethrown so the caller knows the save did not commit.
                    objSQLTransaction.Rollback()
                    objSQLTransaction = Nothing
                    objSQLConnect.Close()
                    Throw objSQL
                Catch objException As Exception
                    objSQLTransaction.Rollback()
                    objSQLTransaction = Nothing
                    objSQLConnect.Close()
                    Throw objException
                End Try

            Case "SQLite"
                Dim objSQLConnect As SQLite.SQLiteConnection
                Dim objSQLCommand As New SQLite.SQLiteCommand
                Dim objSQLTransaction As SQLite.SQLiteTransaction = Nothing

                Dim objOutward As IOutward
                Dim objPermit As IPermit

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objSQLConnect = New SQLite.SQLiteConnection(strConnection)

                Try
                    objSQLConnect.Open()
                    ' The save order and commit rule are the same as in the other branches:
                    ' Outward first, Permit second, then commit.
                    objSQLTransaction = objSQLConnect.BeginTransaction
                    objOutward = New OutwardDC
                    objOutward.Save(Outward)
                    objOutward = Nothing
                    objPermit = New PermitDC
                    objPermit.Save(objSQLTransaction, Permit)
                    objPermit = Nothing
                    objSQLTransaction.Commit()
                    objSQLTransaction = Nothing
                    objSQLCommand = Nothing
                    objSQLConnect.Close()
                Catch objSQL As SQLite.SQLiteException
                    System.Windows.Forms.MessageBox.Show("Outward Permit - " & objSQL.Message, "Save Outward")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                    objSQLTransaction.Rollback()
                    objSQLTransaction = Nothing
                    objSQLConnect.Close()
                    Throw objSQL
                Catch objException As Exception
                    objSQLTransaction.Rollback()
                    objSQLTransaction = Nothing
                    objSQLConnect.Close()
                    Throw objException
                End Try

            Case Else
                'Unknown error
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Update works as delete-then-save. The existing outward and permit rows are found by the
    ''' key arguments, and the records inside sOutwardPermit are then saved. Because old rows
    ''' are located by the arguments and not by the keys inside the structure, the two sets of
    ''' keys may differ, which lets a record move to new keys. The ByRef key arguments are never
    ''' reassigned in this method. The permit delete and save run in this method's transaction, so
    ''' a failed save rolls the permit delete back; OutwardDC has no transaction overload.
    ''' </summary>
    Public Overloads Sub Update(ByVal sOutwardPermit As Structures.structOutwardPermit, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements IOutwardPermit.Update
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Outward = sOutwardPermit.Outward
        Permit = sOutwardPermit.Permit
        Dim strConnection As String

        Select Case strDatabaseType
            Case "MySQL"
                Dim objConnect As MySql.Data.MySqlClient.MySqlConnection
                Dim objCommand As New MySql.Data.MySqlClient.MySqlCommand
                Dim objTransaction As MySql.Data.MySqlClient.MySqlTransaction = Nothing

                Dim objOutward As IOutward
                Dim objPermit As IPermit

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnect = New MySql.Data.MySqlClient.MySqlConnection(strConnection)

                Try
                    objConnect.Open()
                    objTransaction = objConnect.BeginTransaction
                    objOutward = New OutwardDC
                    ' The deletes must come before the saves. If the saves ran first and the
                    ' keys were unchanged, the deletes that followed would target the same
                    ' keys as the rows just written.
                    objOutward.Delete(strJobNumber, strCRNumber, strUserID)
                    objOutward = Nothing
                    objPermit = New PermitDC
                    objPermit.Delete(objTransaction, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    objOutward = New OutwardDC
                    objOutward.Save(Outward)
                    objOutward = Nothing
                    objPermit = New PermitDC
                    objPermit.Save(objTransaction, Permit)
                    objPermit = Nothing

                    objTransaction.Commit()
                    objTransaction = Nothing
                    objCommand = Nothing
                    objConnect.Close()
                Catch objSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                    objTransaction.Rollback()
                    objTransaction = Nothing
                    objConnect.Close()
                    Throw objSQL
                Catch objException As Exception
                    objTransaction.Rollback()
                    objTransaction = Nothing
                    objConnect.Close()
                    Throw objException
                End Try

            Case "SQLEXPRESS"
                Dim objSQLConnect As SqlClient.SqlConnection
                Dim objSQLCommand As New SqlClient.SqlCommand
                Dim objSQLTransaction As SqlClient.SqlTransaction = Nothing

                Dim objOutward As IOutward
                Dim objPermit As IPermit

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objSQLConnect = New SqlClient.SqlConnection(strConnection)

                Try
                    objSQLConnect.Open()
                    objSQLTransaction = objSQLConnect.BeginTransaction
                    objOutward = New OutwardDC
                    ' Delete-then-save order matters here for the same reason as in the MySQL
                    ' branch. Commit follows only after all four calls return.
                    objOutward.Delete(strJobNumber, strCRNumber, strUserID)
                    objOutward = Nothing
                    objPermit = New PermitDC
                    objPermit.Delete(objSQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    objOutward = New OutwardDC
                    objOutward.Save(Outward)
                    objOutward = Nothing
                    objPermit = New PermitDC
                    objPermit.Save(objSQLTransaction, Permit)
                    objPermit = Nothing

                    objSQLTransaction.Commit()
                    objSQLTransaction = Nothing
                    objSQLCommand = Nothing
                    objSQLConnect.Close()
                Catch objSQL As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("Outward - Database SQL General Error.  Error has been logged.", "Update Outward")
                    Else
                        System.Windows.Forms.MessageBox.Show("Outward - " & mstrErrorMessage, "Update Outward")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                    objSQLTransaction.Rollback()
                    objSQLTransaction = Nothing
                    objSQLConnect.Close()
                    Throw objSQL
                Catch objException As Exception
                    objSQLTransaction.Rollback()
                    objSQLTransaction = Nothing
                    objSQLConnect.Close()
                    Throw objException
                End Try

            Case "SQLite"
                Dim objSQLConnect As SQLite.SQLiteConnection
                Dim objSQLCommand As New SQLite.SQLiteCommand
                Dim objSQLTransaction As SQLite.SQLiteTransaction = Nothing

                Dim objOutward As IOutward
                Dim objPermit As IPermit

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objSQLConnect = New SQLite.SQLiteConnection(strConnection)

                Try
                    objSQLConnect.Open()
                    objSQLTransaction = objSQLConnect.BeginTransaction
                    objOutward = New OutwardDC
                    ' The delete-then-save order matches the other branches. Any exception
                    ' from the four calls reaches the catch before the commit.
                    objOutward.Delete(strJobNumber, strCRNumber, strUserID)
                    objOutward = Nothing
                    objPermit = New PermitDC
                    objPermit.Delete(objSQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    'Save New Record
                    objOutward = New OutwardDC
                    objOutward.Save(Outward)
                    objOutward = Nothing
                    objPermit = New PermitDC
                    objPermit.Save(objSQLTransaction, Permit)
                    objPermit = Nothing

                    objSQLTransaction.Commit()
                    objSQLTransaction = Nothing
                    objSQLCommand = Nothing
                    objSQLConnect.Close()
                Catch objSQL As SQLite.SQLiteException
                    System.Windows.Forms.MessageBox.Show("Outward - " & objSQL.Message, "Update Outward")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                    objSQLTransaction.Rollback()
                    objSQLTransaction = Nothing
                    objSQLConnect.Close()
                    Throw objSQL
                Catch objException As Exception
                    objSQLTransaction.Rollback()
                    objSQLTransaction = Nothing
                    objSQLConnect.Close()
                    Throw objException
                End Try

            Case Else
                'Unknown error
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Here only the outward delete is narrowed by message type. The permit delete still uses
    ''' the three keys, so every permit row for the job is removed and then replaced by what
    ''' sOutwardPermit.Permit saves.
    ''' </summary>
    Public Overloads Sub Update(ByVal sOutwardPermit As Structures.structOutwardPermit, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String) Implements IOutwardPermit.Update
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Outward = sOutwardPermit.Outward
        Permit = sOutwardPermit.Permit
        Dim strConnection As String

        Select Case strDatabaseType
            Case "MySQL"
                Dim objConnect As MySql.Data.MySqlClient.MySqlConnection
                Dim objCommand As New MySql.Data.MySqlClient.MySqlCommand
                Dim objTransaction As MySql.Data.MySqlClient.MySqlTransaction = Nothing

                Dim objOutward As IOutward
                Dim objPermit As IPermit

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConnect = New MySql.Data.MySqlClient.MySqlConnection(strConnection)

                Try
                    objConnect.Open()
                    objTransaction = objConnect.BeginTransaction
                    objOutward = New OutwardDC
                    ' The outward delete takes the message type, but the permit delete below
                    ' does not. Keep this asymmetry in mind if the two are ever aligned.
                    objOutward.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objOutward = Nothing
                    objPermit = New PermitDC
                    objPermit.Delete(objTransaction, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    objOutward = New OutwardDC
                    objOutward.Save(Outward)
                    objOutward = Nothing
                    objPermit = New PermitDC
                    objPermit.Save(objTransaction, Permit)
                    objPermit = Nothing

                    objTransaction.Commit()
                    objTransaction = Nothing
                    objCommand = Nothing
                    objConnect.Close()
                Catch objSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                    objTransaction.Rollback()
                    objTransaction = Nothing
                    objConnect.Close()
                    Throw objSQL
                Catch objException As Exception
                    objTransaction.Rollback()
                    objTransaction = Nothing
                    objConnect.Close()
                    Throw objException
                End Try

            Case "SQLEXPRESS"
                Dim objSQLConnect As SqlClient.SqlConnection
                Dim objSQLCommand As New SqlClient.SqlCommand
                Dim objSQLTransaction As SqlClient.SqlTransaction = Nothing

                Dim objOutward As IOutward
                Dim objPermit As IPermit

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objSQLConnect = New SqlClient.SqlConnection(strConnection)

                Try
                    objSQLConnect.Open()
                    objSQLTransaction = objSQLConnect.BeginTransaction
                    objOutward = New OutwardDC
                    objOutward.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objOutward = Nothing
                    objPermit = New PermitDC
                    objPermit.Delete(objSQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    objOutward = New OutwardDC
                    objOutward.Save(Outward)
                    objOutward = Nothing
                    objPermit = New PermitDC
                    objPermit.Save(objSQLTransaction, Permit)
                    objPermit = Nothing

                    objSQLTransaction.Commit()
                    objSQLTransaction = Nothing
                    objSQLCommand = Nothing
                    objSQLConnect.Close()
                Catch objSQL As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("Outward - Database SQL General Error.  Error has been logged.", "Update Outward")
                    Else
                        System.Windows.Forms.MessageBox.Show("Outward - " & mstrErrorMessage, "Update Outward")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                    objSQLTransaction.Rollback()
                    objSQLTransaction = Nothing
                    objSQLConnect.Close()
                    Throw objSQL
                Catch objException As Exception
                    objSQLTransaction.Rollback()
                    objSQLTransaction = Nothing
                    objSQLConnect.Close()
                    Throw objException
                End Try

            Case "SQLite"
                Dim objSQLConnect As SQLite.SQLiteConnection
                Dim objSQLCommand As New SQLite.SQLiteCommand
                Dim objSQLTransaction As SQLite.SQLiteTransaction = Nothing

                Dim objOutward As IOutward
                Dim objPermit As IPermit

                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objSQLConnect = New SQLite.SQLiteConnection(strConnection)

                Try
                    objSQLConnect.Open()
                    objSQLTransaction = objSQLConnect.BeginTransaction
                    objOutward = New OutwardDC
                    objOutward.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objOutward = Nothing
                    objPermit = New PermitDC
                    objPermit.Delete(objSQLTransaction, strJobNumber, strCRNumber, strUserID)
                    objPermit = Nothing

                    'Save New Record
                    objOutward = New OutwardDC
                    objOutward.Save(Outward)
                    objOutward = Nothing
                    objPermit = New PermitDC
                    objPermit.Save(objSQLTransaction, Permit)
                    objPermit = Nothing

                    objSQLTransaction.Commit()
                    objSQLTransaction = Nothing
                    objSQLCommand = Nothing
                    objSQLConnect.Close()
                Catch objSQL As SQLite.SQLiteException
                    System.Windows.Forms.MessageBox.Show("Outward - " & objSQL.Message, "Update Outward")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                    objSQLTransaction.Rollback()
                    objSQLTransaction = Nothing
                    objSQLConnect.Close()
                    Throw objSQL
                Catch objException As Exception
                    objSQLTransaction.Rollback()
                    objSQLTransaction = Nothing
                    objSQLConnect.Close()
                    Throw objException
                End Try

            Case Else
                'Unknown error
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select
    End Sub

#Region "Records"
    ''' <summary>
    ''' Returns all message rows for one CR number, user and message type. Every condition is an
    ''' exact match, and all three are required.
    ''' </summary>
    Public Overloads Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet Implements IOutwardPermit.LoadRecords
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsReturn As New DataSet
        Dim strSQLString As String

        Select Case strDatabaseType
            Case "MySQL"
                Dim objMyConnect As MySql.Data.MySqlClient.MySqlConnection
                Dim objMyCommand As New MySql.Data.MySqlClient.MySqlCommand
                Dim objMyAdapter As MySql.Data.MySqlClient.MySqlDataAdapter

                strSQLString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objMyConnect = New MySql.Data.MySqlClient.MySqlConnection(strSQLString)
                objMyAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(objMyCommand)

                Try
                    objMyConnect.Open()
                    With objMyCommand
                        .Connection = objMyConnect
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With
                    objMyAdapter.Fill(dsReturn)
                    objMyCommand = Nothing
                    objMyConnect.Close()
                Catch objSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch objException As Exception
                    Throw objException
                End Try

            Case "SQLEXPRESS"
                Dim objSQLConnect As SqlClient.SqlConnection
                Dim objSQLCommand As New SqlClient.SqlCommand
                Dim objSQLAdapter As SqlClient.SqlDataAdapter

                strSQLString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objSQLConnect = New SqlClient.SqlConnection(strSQLString)
                objSQLAdapter = New SqlClient.SqlDataAdapter(objSQLCommand)

                Try
                    objSQLConnect.Open()
                    With objSQLCommand
                        .Connection = objSQLConnect
                        .CommandTimeout = 120
                        ' This reads without shared locks, as in the header loads.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    objSQLAdapter.Fill(dsReturn)
                    objSQLCommand = Nothing
                    objSQLConnect.Close()
                Catch objSQL As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("Outward - Database SQL General Error.  Error has been logged.", "Load Records Outward")
                    Else
                        System.Windows.Forms.MessageBox.Show("Outward - " & mstrErrorMessage, "Load Records Outward")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch objException As Exception
                    Throw objException
                End Try

            Case "SQLite"
                Dim objSQLConnect As SQLite.SQLiteConnection
                Dim objSQLCommand As New SQLite.SQLiteCommand
                Dim objSQLAdapter As SQLite.SQLiteDataAdapter

                strSQLString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objSQLConnect = New SQLite.SQLiteConnection(strSQLString)
                objSQLAdapter = New SQLite.SQLiteDataAdapter(objSQLCommand)

                Try
                    objSQLConnect.Open()
                    With objSQLCommand
                        .Connection = objSQLConnect
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    objSQLAdapter.Fill(dsReturn)
                    objSQLCommand = Nothing
                    objSQLConnect.Close()
                Catch objSQL As SQLite.SQLiteException
                    System.Windows.Forms.MessageBox.Show("Outward - " & objSQL.Message, "Load Records Outward")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch objException As Exception
                    Throw objException
                End Try

            Case Else
                'Unknown error
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select

        Return dsReturn
    End Function

    ''' <summary>
    ''' This adds an exact Message_Status condition to the three-key message load.
    ''' </summary>
    Public Overloads Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet Implements IOutwardPermit.LoadRecords
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsReturn As New DataSet
        Dim strSQLString As String

        Select Case strDatabaseType
            Case "MySQL"
                Dim objMyConnect As MySql.Data.MySqlClient.MySqlConnection
                Dim objMyCommand As New MySql.Data.MySqlClient.MySqlCommand
                Dim objMyAdapter As MySql.Data.MySqlClient.MySqlDataAdapter

                strSQLString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objMyConnect = New MySql.Data.MySqlClient.MySqlConnection(strSQLString)
                objMyAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(objMyCommand)

                Try
                    objMyConnect.Open()
                    With objMyCommand
                        .Connection = objMyConnect
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type AND Message_Status =?Message_Status)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Message_Status", strMessageStatus)
                    End With
                    objMyAdapter.Fill(dsReturn)
                    objMyCommand = Nothing
                    objMyConnect.Close()
                Catch objSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch objException As Exception
                    Throw objException
                End Try

            Case "SQLEXPRESS"
                Dim objSQLConnect As SqlClient.SqlConnection
                Dim objSQLCommand As New SqlClient.SqlCommand
                Dim objSQLAdapter As SqlClient.SqlDataAdapter

                strSQLString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objSQLConnect = New SqlClient.SqlConnection(strSQLString)
                objSQLAdapter = New SqlClient.SqlDataAdapter(objSQLCommand)

                Try
                    objSQLConnect.Open()
                    With objSQLCommand
                        .Connection = objSQLConnect
                        .CommandTimeout = 120
                        ' All four conditions are exact and required, and the read uses NOLOCK
                        ' as the other SQL Server loads do.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With
                    objSQLAdapter.Fill(dsReturn)
                    objSQLCommand = Nothing
                    objSQLConnect.Close()
                Catch objSQL As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("Outward Permit - Database SQL General Error.  Error has been logged.", "Load Records Outward")
                    Else
                        System.Windows.Forms.MessageBox.Show("Outward Permit - " & mstrErrorMessage, "Load Records Outward")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch objException As Exception
                    Throw objException
                End Try

            Case "SQLite"
                Dim objSQLConnect As SQLite.SQLiteConnection
                Dim objSQLCommand As New SQLite.SQLiteCommand
                Dim objSQLAdapter As SQLite.SQLiteDataAdapter

                strSQLString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objSQLConnect = New SQLite.SQLiteConnection(strSQLString)
                objSQLAdapter = New SQLite.SQLiteDataAdapter(objSQLCommand)

                Try
                    objSQLConnect.Open()
                    With objSQLCommand
                        .Connection = objSQLConnect
                        .CommandTimeout = 120
                        ' This is the same four exact conditions without the NOLOCK hint.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With
                    objSQLAdapter.Fill(dsReturn)
                    objSQLCommand = Nothing
                    objSQLConnect.Close()
                Catch objSQL As SQLite.SQLiteException
                    System.Windows.Forms.MessageBox.Show("Outward Permit - " & objSQL.Message, "Load Records Outward")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch objException As Exception
                    Throw objException
                End Try

            Case Else
                'Unknown error
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select

        Return dsReturn
    End Function

    ''' <summary>
    ''' Every branch returns message columns only (a.*) for messages whose permit approval date
    ''' lies in the range. Both dates are always normalised and applied, with no MinDate check as in
    ''' the search overloads.
    ''' </summary>
    Public Overloads Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet Implements IOutwardPermit.LoadRecords
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsReturn As New DataSet
        Dim strSQLString As String

        Select Case strDatabaseType
            Case "MySQL"
                Dim objMyConnect As MySql.Data.MySqlClient.MySqlConnection
                Dim objMyCommand As New MySql.Data.MySqlClient.MySqlCommand
                Dim objMyAdapter As MySql.Data.MySqlClient.MySqlDataAdapter

                strSQLString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objMyConnect = New MySql.Data.MySqlClient.MySqlConnection(strSQLString)
                objMyAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(objMyCommand)
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    objMyConnect.Open()
                    With objMyCommand
                        .Connection = objMyConnect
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
                    objMyAdapter.Fill(dsReturn)
                    objMyCommand = Nothing
                    objMyConnect.Close()
                Catch objSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch objException As Exception
                    Throw objException
                End Try

            Case "SQLEXPRESS"
                Dim objSQLConnect As SqlClient.SqlConnection
                Dim objSQLCommand As New SqlClient.SqlCommand
                Dim objSQLAdapter As SqlClient.SqlDataAdapter

                strSQLString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objSQLConnect = New SqlClient.SqlConnection(strSQLString)
                objSQLAdapter = New SqlClient.SqlDataAdapter(objSQLCommand)
                ' Dates are normalised before the Try: From moves to the start of its day and
                ' To to 23:59:59. If From falls on a later day than To, the query returns no
                ' rows.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    objSQLConnect.Open()
                    With objSQLCommand
                        .Connection = objSQLConnect
                        .CommandTimeout = 120
                        ' Selecting a.* gives the DataSet the same columns as the other
                        ' LoadRecords overloads. There is no DISTINCT, so a message joined to
                        ' two permit rows in range appears twice.
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_PERMIT b WITH(NOLOCK) on "
                        .CommandText &= "(a.CR_Number = b.CR_number "
                        .CommandText &= "and a.Job_Number = b.Job_Number "
                        .CommandText &= "and a.User_ID = b.User_ID) "
                        .CommandText &= "where ("
                        .CommandText &= "a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type "
                        ' Both bounds are inclusive. A permit approved exactly at 23:59:59 on
                        ' the To day is included.
                        .CommandText &= "and b.Permit_Approval_Date >= @DateFrom "
                        .CommandText &= "and b.Permit_Approval_Date <=  @DateTo)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@DateFrom", dteDateFrom)
                        .Parameters.AddWithValue("@DateTo", dteDateTo)

                    End With
                    objSQLAdapter.Fill(dsReturn)
                    objSQLCommand = Nothing
                    objSQLConnect.Close()
                Catch objSQL As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("Outward - Database SQL General Error.  Error has been logged.", "Load Records Outward")
                    Else
                        System.Windows.Forms.MessageBox.Show("Outward - " & mstrErrorMessage, "Load Records Outward")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch objException As Exception
                    Throw objException
                End Try

            Case "SQLite"
                Dim objSQLConnect As SQLite.SQLiteConnection
                Dim objSQLCommand As New SQLite.SQLiteCommand
                Dim objSQLAdapter As SQLite.SQLiteDataAdapter

                strSQLString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objSQLConnect = New SQLite.SQLiteConnection(strSQLString)
                objSQLAdapter = New SQLite.SQLiteDataAdapter(objSQLCommand)
                ' Normalisation runs before the Try, so both dates are whole-day bounds by the
                ' time the query runs.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    objSQLConnect.Open()
                    With objSQLCommand
                        .Connection = objSQLConnect
                        .CommandTimeout = 120
                        ' This is the same join and selection as the SQL Server branch without
                        ' NOLOCK, so it likewise has no DISTINCT.
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_PERMIT b on "
                        .CommandText &= "(a.CR_Number = b.CR_number "
                        .CommandText &= "and a.Job_Number = b.Job_Number "
                        .CommandText &= "and a.User_ID = b.User_ID) "
                        .CommandText &= "where ("
                        .CommandText &= "a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type "
                        .CommandText &= "and b.Permit_Approval_Date >= @DateFrom "
                        .CommandText &= "and b.Permit_Approval_Date <=  @DateTo)"
                        ' The parameter names must match the @ names used in the text above.
                        .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", strCRNumber))
                        .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", strUserID))
                        .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", strMessageType))
                        .Parameters.Add(New SQLite.SQLiteParameter("@DateFrom", dteDateFrom))
                        .Parameters.Add(New SQLite.SQLiteParameter("@DateTo", dteDateTo))

                    End With
                    objSQLAdapter.Fill(dsReturn)
                    objSQLCommand = Nothing
                    objSQLConnect.Close()
                Catch objSQL As SQLite.SQLiteException
                    System.Windows.Forms.MessageBox.Show("Outward - " & objSQL.Message, "Load Records Outward")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQL)
                    End If
                    ErrorDatabase.LogException(objSQL)
                Catch objException As Exception
                    Throw objException
                End Try

            Case Else
                'Unknown error
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select

        Return dsReturn
    End Function

#End Region

End Class
