Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports MySql.Data
Imports System.Data.SQLite
Imports System.Data.Common

Imports CalnoRix.Utilities.CalnoRixRegReader
Imports CalnoRix.Utilities.CalnoRixString
Imports CalnoRix.Utilities.CalnoRixExceptionEvent
Imports TradEConnectDC

Imports CalnoRix.Utilities.CalnoRixError
Imports System.Windows.Forms

Partial Public Class InPaymentDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IInPayment


#Region "Declaration"

#End Region


#Region "Public Interface"

#Region "List"
    ''' <summary>
    ''' Returns payment messages that match the CR number, user and message type exactly. The
    ''' DataSet is returned even after a handled database error or an unknown database type, so an
    ''' empty result can mean either no matching rows or a failure. When the query runs, Fill adds
    ''' one table named "Table".
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet Implements QuareVel.Shared.Interfaces.IInPayment.LoadRecords
        Dim strDatabaseType As String = getDatabaseType()
        Dim dsTemp As New DataSet

        ' The configured database type string picks the branch. Any value other than these three
        ' shows a message and returns a DataSet with no tables.
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = getConnString(strDatabaseType, "")
                Dim cnSQL As New MySqlConnection(strConnString)
                Dim cmdSQL As New MySqlCommand
                Dim daTemp As New MySqlDataAdapter(cmdSQL)

                Try
                    cnSQL.Open()
                    With cmdSQL
                        .Connection = cnSQL
                        ' The timeout is in seconds, four times the ADO.NET default of 30.
                        .CommandTimeout = 120
                        ' MySQL Connector/NET uses ?name placeholders, and the names added below
                        ' must match them. The other branches use @name.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With
                    daTemp.Fill(dsTemp)
                    cmdSQL = Nothing

                    cnSQL.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnSQL.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = getConnString(strDatabaseType, "")
                Dim cnSQL As New SqlConnection(strConnString)
                Dim cmdSQL As New SqlCommand
                Dim daTemp As New SqlDataAdapter(cmdSQL)

                Try
                    cnSQL.Open()
                    With cmdSQL
                        .Connection = cnSQL
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks. The query is not blocked
                        ' by writers, but it can return rows from uncommitted transactions.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    daTemp.Fill(dsTemp)
                    cmdSQL = Nothing

                    cnSQL.Close()
                Catch ex As SqlException
                    ' Cleared first so that text from an earlier lookup is never shown for this
                    ' error.
                    mstrErrorMessage = ""
                    ' Looks up user-facing text for the SQL Server error number. A blank result
                    ' falls back to the generic message below.
                    mstrErrorMessage = GetXMLMessage(strDatabaseType, ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load Records InPayment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load Records InPayment")
                    End If

                    ' The extra local log is written only for users in the Windows Administrators
                    ' role. ErrorDatabase logging below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnSQL.Close()
                End Try


            Case "SQLite"
                Dim strConnString As String = getConnString(strDatabaseType, "")
                Dim cnSQLite As New SQLiteConnection(strConnString)
                Dim cmdSQLite As New SQLiteCommand
                Dim daTemp As New SQLiteDataAdapter(cmdSQLite)

                Try
                    cnSQLite.Open()
                    With cmdSQLite
                        .Connection = cnSQLite
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    daTemp.Fill(dsTemp)
                    cmdSQLite = Nothing

                    cnSQLite.Close()
                Catch ex As SQLiteException
                    ' SQLite errors show the driver's own message text instead of a lookup by
                    ' error number.
                    MessageBox.Show("In Payment - " & ex.Message, "Load Records InPayment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnSQLite.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        Return dsTemp
    End Function

    ''' <summary>
    ''' Same as the three-argument overload, plus an exact match on Message_Status. An empty status
    ''' matches only rows whose status is empty, not every status.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, _
    ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet Implements QuareVel.Shared.Interfaces.IInPayment.LoadRecords
        Dim strDatabaseType As String = getDatabaseType()
        Dim dsTemp As New DataSet

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = getConnString(strDatabaseType, "")
                Dim cnSQL As New MySqlConnection(strConnString)
                Dim cmdSQL As New MySqlCommand
                Dim daTemp As New MySqlDataAdapter(cmdSQL)

                Try
                    cnSQL.Open()
                    With cmdSQL
                        .Connection = cnSQL
                        .CommandTimeout = 120
                        ' Each added condition narrows the result. Every parameter must be
                        ' supplied, because there is no wildcard or optional filter.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type AND Message_Status =?Message_Status)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Message_Status", strMessageStatus)
                    End With
                    daTemp.Fill(dsTemp)
                    cmdSQL = Nothing

                    cnSQL.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnSQL.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = getConnString(strDatabaseType, "")
                Dim cnSQL As New SqlConnection(strConnString)
                Dim cmdSQL As New SqlCommand
                Dim daTemp As New SqlDataAdapter(cmdSQL)

                Try
                    cnSQL.Open()
                    With cmdSQL
                        .Connection = cnSQL
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With
                    daTemp.Fill(dsTemp)
                    cmdSQL = Nothing

                    cnSQL.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage(strDatabaseType, ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load Records InPayment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load Records InPayment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnSQL.Close()
                End Try

            Case "SQLite"
                Dim strConnString As String = getConnString(strDatabaseType, "")
                Dim cnSQLite As New SQLiteConnection(strConnString)
                Dim cmdSQLite As New SQLiteCommand
                Dim daTemp As New SQLiteDataAdapter(cmdSQLite)

                Try
                    cnSQLite.Open()
                    With cmdSQLite
                        .Connection = cnSQLite
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With
                    daTemp.Fill(dsTemp)
                    cmdSQLite = Nothing

                    cnSQLite.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("In Payment - " & ex.Message, "Load Records InPayment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnSQLite.Close()
                End Try


            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        Return dsTemp
    End Function

    ''' <summary>
    ''' Adds an inclusive range on Date_Created. Only the date part of each bound counts, because
    ''' both are reset to whole days before the query.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, _
        ByVal strMessageType As String, ByVal strMessageStatus As String, _
        ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet Implements QuareVel.Shared.Interfaces.IInPayment.LoadRecords
        Dim strDatabaseType As String = getDatabaseType()
        Dim dsTemp As New DataSet

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = getConnString(strDatabaseType, "")
                Dim cnSQL As New MySqlConnection(strConnString)
                Dim cmdSQL As New MySqlCommand
                Dim daTemp As New MySqlDataAdapter(cmdSQL)

                ' Widens the range to whole days. For example, a call with 5 March 14:30 and 7
                ' March 09:00 searches from 5 March 00:00:00 through 7 March 23:59:59. The
                ' parameters are ByVal, so the caller's values are unchanged. If the from date is
                ' later than the to date, no row matches.
                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                ' The upper bound stops at 23:59:59, so a Date_Created with a fractional second
                ' after that on the last day falls outside the range.
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    cnSQL.Open()
                    With cmdSQL
                        .Connection = cnSQL
                        .CommandTimeout = 120
                        ' The command text is built in pieces. The closing parenthesis in the last
                        ' piece balances the one opened after WHERE, and the separate "AND " keeps
                        ' a space between the status and date conditions.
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
                    daTemp.Fill(dsTemp)
                    cmdSQL = Nothing

                    cnSQL.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnSQL.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = getConnString(strDatabaseType, "")
                Dim cnSQL As New SqlConnection(strConnString)
                Dim cmdSQL As New SqlCommand
                Dim daTemp As New SqlDataAdapter(cmdSQL)

                ' Same whole-day widening as the MySQL branch. It happens before the connection
                ' opens, so the bounds are fixed before any parameter is added.
                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    cnSQL.Open()
                    With cmdSQL
                        .Connection = cnSQL
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status AND Date_Created >= @Date_From AND Date_Created <= @Date_To )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                    End With
                    daTemp.Fill(dsTemp)
                    cmdSQL = Nothing

                    cnSQL.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage(strDatabaseType, ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load Records InPayment")
                    Else
                        MessageBox.Show("In Payment - " & mstrErrorMessage, "Load Records InPayment")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnSQL.Close()
                End Try

            Case "SQLite"
                Dim strConnString As String = getConnString(strDatabaseType, "")
                Dim cnSQLite As New SQLiteConnection(strConnString)
                Dim cmdSQLite As New SQLiteCommand
                Dim daTemp As New SQLiteDataAdapter(cmdSQLite)

                ' Same whole-day widening as the other branches, done here before the parameters
                ' below are created from these values.
                dteDateFrom = New DateTime(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New DateTime(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    cnSQLite.Open()
                    With cmdSQLite
                        .Connection = cnSQLite
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status AND Date_Created >= @Date_From AND Date_Created <= @Date_To )"
                        ' The parameters are built as objects and added afterwards. The effect is
                        ' the same as AddWithValue in the other branches, and each name must match
                        ' a placeholder in the command text.
                        Dim CR_Number As New SQLiteParameter("@CR_Number", strCRNumber)
                        Dim User_ID As New SQLiteParameter("@User_ID", strUserID)
                        Dim Message_Type As New SQLiteParameter("@Message_Type", strMessageType)
                        Dim Message_Status As New SQLiteParameter("@Message_Status", strMessageStatus)
                        Dim DateFrom As New SQLiteParameter("@Date_From", dteDateFrom)
                        Dim DateTo As New SQLiteParameter("@Date_To", dteDateTo)

                        .Parameters.Add(CR_Number)
                        .Parameters.Add(User_ID)
                        .Parameters.Add(Message_Type)
                        .Parameters.Add(Message_Status)
                        .Parameters.Add(DateFrom)
                        .Parameters.Add(DateTo)
                    End With
                    daTemp.Fill(dsTemp)
                    cmdSQLite = Nothing

                    cnSQLite.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("In Payment - " & ex.Message, "Load Records InPayment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnSQLite.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        Return dsTemp
    End Function


#End Region

#End Region

End Class
