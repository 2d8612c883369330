#Region " Imports "

Imports MySql.Data.MySqlClient
Imports System.Data.Common
Imports System.Windows.Forms
Imports TradEConnectDC
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.BusinessObjects

#End Region

Partial Public Class InNonPaymentDC
    Inherits MarshalByRefObject
    Implements IInNonPayment

#Region " Class Level Declarations "
#End Region

#Region "Load Records"

    ''' <summary>
    ''' Loads every TTEC_TED_TRADENET_MESSAGE row that matches the company registration number, user
    ''' and message type, from the configured database type.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet Implements IInNonPayment.LoadRecords
        Dim strCurrentDB As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        Dim dsData As New DataSet
        ' The configured type must be one of "MySQL", "SQLEXPRESS" or "SQLite". Any other value
        ' shows a configuration prompt and returns an empty DataSet.
        Select Case strCurrentDB
            Case Is = "MySQL"

                Dim strConn As String

                strConn = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strCurrentDB, "")
                Dim cn As MySqlConnection
                Dim cmd As MySqlCommand
                Dim da As MySqlDataAdapter
                cn = New MySqlConnection(strConn)
                cmd = New MySqlCommand()
                ' The adapter keeps cmd as its SelectCommand, so the connection, text and
                ' parameters set on cmd below still apply when Fill runs.
                da = New MySqlDataAdapter(cmd)

                Try
                    ' The connection is opened here rather than by Fill. Fill then leaves it open,
                    ' which is why Close is called after it.
                    cn.Open()
                    With cmd
                        .Connection = cn
                        ' CommandTimeout is in seconds, so a query running longer than two minutes
                        ' is stopped with a provider exception.
                        .CommandTimeout = 120
                        ' MySQL Connector/NET names parameters with a "?" prefix, while the SQL
                        ' Server and SQLite branches use "@". Values are bound as parameters and
                        ' never joined into the SQL text.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"

                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With
                    ' Fill adds one table named "Table" to dsData, and callers read it as
                    ' Tables(0).
                    da.Fill(dsData)
                    cmd = Nothing
                    cn.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    ' Exceptions not caught above are passed back to the caller, with no message
                    ' box and no logging here.
                    Throw ex
                Finally
                    cn.Close()
                End Try

            Case Is = "SQLEXPRESS"

                Dim strConn As String

                strConn = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strCurrentDB, "")
                Dim cn As SqlClient.SqlConnection
                Dim cmd As SqlClient.SqlCommand
                Dim da As SqlClient.SqlDataAdapter
                cn = New SqlClient.SqlConnection(strConn)
                cmd = New SqlClient.SqlCommand()
                da = New SqlClient.SqlDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks. The query is then not
                        ' blocked by open writes, but it can return rows from transactions that
                        ' later roll back.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    da.Fill(dsData)
                    cmd = Nothing
                    cn.Close()
                Catch ex As SqlClient.SqlException
                    mstrErrorMessage = ""

                    ' Map the SQL Server error number to a user-facing message. A blank result
                    ' falls back to the generic text below.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Non Payment - Database SQL General Error.  Error has been logged.", "Load Records InNonPayment")
                    Else
                        MessageBox.Show("In Non Payment - " & mstrErrorMessage, "Load Records InNonPayment")
                    End If

                    ' The event-log entry is written only for members of the built-in Windows
                    ' Administrators role. ErrorDatabase.LogException below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Close()
                End Try

            Case Is = "SQLite"
                Dim strConn As String

                strConn = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strCurrentDB, "")
                Dim cn As System.Data.SQLite.SQLiteConnection
                Dim cmd As System.Data.SQLite.SQLiteCommand
                Dim da As System.Data.SQLite.SQLiteDataAdapter
                cn = New System.Data.SQLite.SQLiteConnection(strConn)
                cmd = New System.Data.SQLite.SQLiteCommand()
                da = New System.Data.SQLite.SQLiteDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)


                    End With
                    da.Fill(dsData)
                    cmd = Nothing
                    cn.Close()
                Catch ex As System.Data.SQLite.SQLiteException
                    ' SQLite errors show the provider's own message text, with no lookup by error
                    ' number as in the SQL Server branch.
                    MessageBox.Show("In Non Payment - " & ex.Message, "Load Records InNonPayment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' dsData is created before the Select Case and returned on every path that does not
        ' rethrow, so the result is never Nothing. An unrecognised database type or a handled
        ' database error returns a DataSet with no rows loaded.
        Return dsData
    End Function

    ''' <summary>
    ''' Same as the three-argument overload, with an added exact match on Message_Status.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet Implements IInNonPayment.LoadRecords
        Dim strCurrentDB As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        Dim dsData As New DataSet
        Select Case strCurrentDB
            Case Is = "MySQL"
                Dim strConn As String
                strConn = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strCurrentDB, "")
                Dim cn As MySqlConnection
                Dim cmd As MySqlCommand
                Dim da As MySqlDataAdapter
                cn = New MySqlConnection(strConn)
                cmd = New MySqlCommand()
                da = New MySqlDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type AND Message_Status =?Message_Status)"

                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Message_Status", strMessageStatus)


                    End With
                    da.Fill(dsData)
                    cmd = Nothing
                    cn.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Close()
                End Try
            Case Is = "SQLEXPRESS"
                Dim strConn As String
                strConn = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strCurrentDB, "")
                Dim cn As SqlClient.SqlConnection
                Dim cmd As SqlClient.SqlCommand
                Dim da As SqlClient.SqlDataAdapter
                cn = New SqlClient.SqlConnection(strConn)
                cmd = New SqlClient.SqlCommand()
                da = New SqlClient.SqlDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)

                    End With
                    da.Fill(dsData)
                    cmd = Nothing
                    cn.Close()
                Catch ex As SqlClient.SqlException
                    mstrErrorMessage = ""

                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Non Payment - Database SQL General Error.  Error has been logged.", "Load Records InNonPayment")
                    Else
                        MessageBox.Show("In Non Payment - " & mstrErrorMessage, "Load Records InNonPayment")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Close()
                End Try
            Case Is = "SQLite"
                Dim strConn As String
                strConn = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strCurrentDB, "")
                Dim cn As System.Data.SQLite.SQLiteConnection
                Dim cmd As System.Data.SQLite.SQLiteCommand
                Dim da As System.Data.SQLite.SQLiteDataAdapter
                cn = New System.Data.SQLite.SQLiteConnection(strConn)
                cmd = New System.Data.SQLite.SQLiteCommand()
                da = New System.Data.SQLite.SQLiteDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)

                    End With
                    da.Fill(dsData)
                    cmd = Nothing
                    cn.Close()
                Catch ex As System.Data.SQLite.SQLiteException
                    MessageBox.Show("In Non Payment - " & ex.Message, "Load Records InNonPayment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return dsData
    End Function

    ''' <summary>
    ''' Adds a Message_Status match and an inclusive whole-day range on Date_Created. A start day
    ''' later than the end day matches no rows.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet Implements IInNonPayment.LoadRecords
        Dim strCurrentDB As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        Dim dsData As New DataSet
        Select Case strCurrentDB
            Case Is = "MySQL"
                Dim strConn As String
                strConn = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strCurrentDB, "")
                Dim cn As MySqlConnection
                Dim cmd As MySqlCommand
                Dim da As MySqlDataAdapter
                cn = New MySqlConnection(strConn)
                cmd = New MySqlCommand()
                da = New MySqlDataAdapter(cmd)

                ' Widen the range to whole days. The start moves to 00:00:00 and the end to
                ' 23:59:59 of their days, so a call from 14:30 on one day to 09:00 two days later
                ' matches rows created on all three days. Both parameters are ByVal, so the
                ' caller's values stay as they were.
                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type AND Message_Status =?Message_Status "
                        .CommandText &= "AND "
                        .CommandText &= "Date_Created >= ?Date_From AND Date_Created <= ?Date_To )"

                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Message_Status", strMessageStatus)
                        .Parameters.Add("?Date_From", dteDateFrom)
                        .Parameters.Add("?Date_To", dteDateTo)

                    End With
                    da.Fill(dsData)
                    cmd = Nothing
                    cn.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Close()
                End Try
            Case Is = "SQLEXPRESS"
                Dim strConn As String
                strConn = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strCurrentDB, "")
                Dim cn As SqlClient.SqlConnection
                Dim cmd As SqlClient.SqlCommand
                Dim da As SqlClient.SqlDataAdapter
                cn = New SqlClient.SqlConnection(strConn)
                cmd = New SqlClient.SqlCommand()
                da = New SqlClient.SqlDataAdapter(cmd)

                ' Same whole-day widening as the MySQL branch. It is repeated because each branch
                ' binds its own values.
                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE  WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status AND Date_Created >= @Date_From AND Date_Created <= @Date_To )"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)


                    End With
                    da.Fill(dsData)
                    cmd = Nothing
                    cn.Close()
                Catch ex As SqlClient.SqlException
                    mstrErrorMessage = ""

                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Non-Payment - Database SQL General Error.  Error has been logged.", "Load Records In Non-Payment")
                    Else
                        MessageBox.Show("In Non-Payment - " & mstrErrorMessage, "Load Records In Non-Payment")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Close()
                End Try
            Case Is = "SQLite"
                Dim strConn As String
                strConn = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strCurrentDB, "")
                Dim cn As System.Data.SQLite.SQLiteConnection
                Dim cmd As System.Data.SQLite.SQLiteCommand
                Dim da As System.Data.SQLite.SQLiteDataAdapter
                cn = New System.Data.SQLite.SQLiteConnection(strConn)
                cmd = New System.Data.SQLite.SQLiteCommand()
                da = New System.Data.SQLite.SQLiteDataAdapter(cmd)

                ' Same whole-day widening as the other branches. SQLite has no date type, so the
                ' range test compares Date_Created as stored against the bound values as the
                ' provider formats them. Both must use the same representation for the comparison
                ' to follow date order.
                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status AND Date_Created >= @Date_From AND Date_Created <= @Date_To )"

                        ' Parameters are bound by name, so their order in the collection need not
                        ' follow their order in the SQL text.
                        Dim SQLParamCRNumber As New System.Data.SQLite.SQLiteParameter("@CR_Number", strCRNumber)
                        Dim SQLParamUserID As New System.Data.SQLite.SQLiteParameter("@User_ID", strUserID)
                        Dim SQLParamMessageType As New System.Data.SQLite.SQLiteParameter("@Message_Type", strMessageType)
                        Dim SQLParamMessageStatus As New System.Data.SQLite.SQLiteParameter("@Message_Status", strMessageStatus)
                        Dim SQLParamDateFrom As New System.Data.SQLite.SQLiteParameter("@Date_From", dteDateFrom)
                        Dim SQLParamDateTo As New System.Data.SQLite.SQLiteParameter("@Date_To", dteDateTo)

                        .Parameters.Add(SQLParamCRNumber)
                        .Parameters.Add(SQLParamUserID)
                        .Parameters.Add(SQLParamMessageType)
                        .Parameters.Add(SQLParamMessageStatus)
                        .Parameters.Add(SQLParamDateFrom)
                        .Parameters.Add(SQLParamDateTo)
                    End With
                    da.Fill(dsData)
                    cmd = Nothing
                    cn.Close()
                Catch ex As System.Data.SQLite.SQLiteException
                    MessageBox.Show("In Non-Payment - " & ex.Message, "Load Records In Non-Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return dsData
    End Function

#End Region

End Class
