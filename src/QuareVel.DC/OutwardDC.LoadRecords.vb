Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports QuareVel.Shared
Imports TradEConnectDC
Imports Business.Rules.Base
Imports QuareVel.DC.ModMain
Imports CalnoRix.Utilities

Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports System.Security.Cryptography
Imports System.Data.SQLite

Imports TradEConnectShared.CTradeNETMessageTypes


Partial Public Class OutwardDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IOutward

#Region "Variable"

#End Region

#Region "Methods"

#Region "Load Records"

    ''' <summary>
    ''' Returns every column of the message rows whose record number, user and message type all
    ''' match exactly. No status or date filter is applied.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As System.Data.DataSet Implements Interfaces.IOutward.LoadRecords

        ' Selects the provider branch. Only "MySQL", "SQLEXPRESS" and "SQLite" are handled.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        ' The DataSet is created before any branch, so callers always get a DataSet and never
        ' Nothing. After a handled database error, or when the configured type is unrecognised, it
        ' is returned as it stands.
        LoadRecords = New System.Data.DataSet

        If strDatabaseType = "MySQL" Then
            Dim mySqlConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
            Dim mySqlConn As New MySqlConnection(mySqlConnString)
            Dim mySqlComm As New MySqlCommand
            ' The adapter keeps a reference to this command object, so the connection, text and
            ' parameters set inside the Try are what Fill runs.
            Dim adapter = New MySqlDataAdapter(mySqlComm)


            Try

                mySqlConn.Open()

                With mySqlComm
                    .Connection = mySqlConn
                    ' The query may run for up to 120 seconds before the provider raises a
                    ' timeout.
                    .CommandTimeout = 120
                    ' MySQL marks parameters with ?, so the names added below keep the ? prefix.
                    ' The SQL Server and SQLite branches use @, and each command text must match
                    ' its own parameter names.
                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE " &
                                   "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID" &
                                   " AND Message_Type = ?Message_Type)"

                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    .Parameters.Add("?Message_Type", strMessageType)

                End With

                adapter.Fill(LoadRecords)

                mySqlComm = Nothing
                mySqlConn.Close()

            Catch ex As MySqlException

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)

                Exit Function
            Catch ex As Exception
                Throw ex
            Finally
                mySqlConn.Close()
            End Try

        ElseIf strDatabaseType = "SQLEXPRESS" Then

            Dim myConnSqlString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

            Dim myConn As New System.Data.SqlClient.SqlConnection(myConnSqlString)
            Dim myComm As New System.Data.SqlClient.SqlCommand
            Dim adapter = New SqlClient.SqlDataAdapter(myComm)

            Try

                myConn.Open()
                With myComm
                    .Connection = myConn
                    .CommandTimeout = 120
                    ' WITH(NOLOCK) is SQL Server syntax and appears only in this branch. It reads
                    ' without waiting on locks, so rows from transactions not yet committed can
                    ' appear. The MySQL and SQLite queries must not carry it.
                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) " &
                                    "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID" &
                                    " AND Message_Type = @Message_Type )"

                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Message_Type", strMessageType)

                End With


                adapter.Fill(LoadRecords)

                myComm = Nothing
                myConn.Close()

            Catch ex As SqlException

                mstrErrorMessage = ""
                ' The text is looked up by database type and SQL Server error number. A blank
                ' result falls back to the general message below.
                mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, ex.Number.ToString())

                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Outward - Database SQL General Error.  Error has been logged.", "Load Records OutwardDC")
                Else
                    MessageBox.Show("Outward - " & mstrErrorMessage, "Load Records Outward")
                End If
                ' Only users in the local Administrators role get the LogNoPrompt entry.
                ' ErrorDatabase logs every caught error whatever the role.
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)

                ' Returns the DataSet created above instead of raising, so the caller sees no
                ' exception for a SQL Server error, only the message box.
                Exit Function
            Catch ex As Exception
                ' Any exception that is not a SqlException goes up to the caller.
                Throw ex
            Finally
                myConn.Close()
            End Try


        ElseIf strDatabaseType = "SQLite" Then

            Dim myConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

            Dim myConn As New SQLiteConnection(myConnString)
            Dim myComm As New SQLiteCommand
            Dim adapter = New SQLiteDataAdapter(myComm)

            Try

                myConn.Open()
                With myComm
                    .Connection = myConn
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE " &
                                   "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID" &
                                   " AND Message_Type = @Message_Type )"

                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Message_Type", strMessageType)

                End With

                adapter.Fill(LoadRecords)

                myComm = Nothing
                myConn.Close()

            Catch ex As SQLiteException
                ' SQLite errors show the provider's own message text; there is no lookup by error
                ' number.
                MessageBox.Show("Outward - " & ex.Message, "Load Records Outward")

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)

                Exit Function
            Catch ex As Exception
                Throw ex
            Finally
                myConn.Close()
            End Try

        Else
            ' An unrecognised database type only shows this prompt, and the empty DataSet is
            ' returned.
            MessageBox.Show("Please check configuration.")
        End If


    End Function

    ''' <summary>
    ''' Like the three-argument overload, but the row's Message_Status must also equal the given
    ''' status.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As System.Data.DataSet Implements QuareVel.Shared.Interfaces.IOutward.LoadRecords

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        LoadRecords = New System.Data.DataSet

        If strDatabaseType = "MySQL" Then
            Dim mySqlConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
            Dim mySqlConn As New MySqlConnection(mySqlConnString)
            Dim mySqlComm As New MySqlCommand
            Dim adapter = New MySqlDataAdapter(mySqlComm)


            Try

                mySqlConn.Open()

                With mySqlComm
                    .Connection = mySqlConn
                    .CommandTimeout = 120
                    ' Message_Status is compared for exact equality, the same as the other three
                    ' columns.
                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE " &
                                   "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type AND Message_Status =?Message_Status)"

                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    .Parameters.Add("?Message_Type", strMessageType)
                    .Parameters.Add("?Message_Status", strMessageStatus)

                End With

                adapter.Fill(LoadRecords)

                mySqlComm = Nothing
                mySqlConn.Close()

            Catch ex As MySqlException

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)

                Exit Function
            Catch ex As Exception
                Throw ex
            Finally
                mySqlConn.Close()
            End Try

        ElseIf strDatabaseType = "SQLEXPRESS" Then

            Dim myConnSqlString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

            Dim myConn As New System.Data.SqlClient.SqlConnection(myConnSqlString)
            Dim myComm As New System.Data.SqlClient.SqlCommand
            Dim adapter = New SqlClient.SqlDataAdapter(myComm)

            Try

                myConn.Open()
                With myComm
                    .Connection = myConn
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) " &
                                   "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"

                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Message_Type", strMessageType)
                    .Parameters.AddWithValue("@Message_Status", strMessageStatus)


                End With

                adapter.Fill(LoadRecords)

                myComm = Nothing
                myConn.Close()

            Catch ex As SqlException


                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, ex.Number.ToString())

                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Outward - Database SQL General Error.  Error has been logged.", "Load Records Outward")
                Else
                    MessageBox.Show("Outward - " & mstrErrorMessage, "Load Records Outward")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)

                Exit Function
            Catch ex As Exception
                Throw ex
            Finally
                myConn.Close()
            End Try


        ElseIf strDatabaseType = "SQLite" Then

            Dim myConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

            Dim myConn As New SQLiteConnection(myConnString)
            Dim myComm As New SQLiteCommand
            Dim adapter = New SQLiteDataAdapter(myComm)

            Try

                myConn.Open()
                With myComm
                    .Connection = myConn
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"

                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Message_Type", strMessageType)
                    .Parameters.AddWithValue("@Message_Status", strMessageStatus)

                End With

                adapter.Fill(LoadRecords)

                myComm = Nothing
                myConn.Close()

            Catch ex As SQLiteException
                MessageBox.Show("Outward - " & ex.Message, "Load Records Outward")

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)

                Exit Function
            Catch ex As Exception
                Throw ex
            Finally
                myConn.Close()
            End Try

        Else
            MessageBox.Show("Please check configuration.")
        End If


    End Function

    ''' <summary>
    ''' Like the status overload, and Date_Created must also fall inside the whole-day range between
    ''' the two dates, with both ends inclusive.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As System.Data.DataSet Implements QuareVel.Shared.Interfaces.IOutward.LoadRecords

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        LoadRecords = New System.Data.DataSet

        If strDatabaseType = "MySQL" Then
            Dim mySqlConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
            Dim mySqlConn As New MySqlConnection(mySqlConnString)
            Dim mySqlComm As New MySqlCommand
            Dim adapter = New MySqlDataAdapter(mySqlComm)

            ' Both bounds are widened to whole days so the inclusive range covers every row
            ' created from the start of the From day to the last second of the To day. A From time
            ' of 14:30 becomes 00:00:00 and a To time of 09:15 becomes 23:59:59 on their own
            ' dates. If the To day falls before the From day, no row can match.
            dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
            dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

            Try

                mySqlConn.Open()

                With mySqlComm
                    .Connection = mySqlConn
                    .CommandTimeout = 120
                    ' Both date comparisons are inclusive, so the widened 00:00:00 and 23:59:59
                    ' bounds are themselves included.
                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE " &
                                   "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID" &
                                   " AND Message_Type = ?Message_Type AND Message_Status =?Message_Status" &
                                   " AND Date_Created >= ?Date_From AND Date_Created <= ?Date_To )"

                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    .Parameters.Add("?Message_Type", strMessageType)
                    .Parameters.Add("?Message_Status", strMessageStatus)
                    .Parameters.Add("?Date_From", dteDateFrom)
                    .Parameters.Add("?Date_To", dteDateTo)

                End With

                adapter.Fill(LoadRecords)

                mySqlComm = Nothing
                mySqlConn.Close()

            Catch ex As MySqlException

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)

                Exit Function
            Catch ex As Exception
                Throw ex
            Finally
                mySqlConn.Close()
            End Try

        ElseIf strDatabaseType = "SQLEXPRESS" Then

            Dim myConnSqlString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

            Dim myConn As New System.Data.SqlClient.SqlConnection(myConnSqlString)
            Dim myComm As New System.Data.SqlClient.SqlCommand
            Dim adapter = New SqlClient.SqlDataAdapter(myComm)

            ' Same whole-day widening as the MySQL branch. It must run before the values are bound
            ' to @Date_From and @Date_To below.
            dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
            dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

            Try

                myConn.Open()
                With myComm
                    .Connection = myConn
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) " &
                                   "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID" &
                                   " AND Message_Type = @Message_Type AND Message_Status = @Message_Status" &
                                   " AND Date_Created >= @Date_From AND Date_Created <= @Date_To )"

                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Message_Type", strMessageType)
                    .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    .Parameters.AddWithValue("@Date_From", dteDateFrom)
                    .Parameters.AddWithValue("@Date_To", dteDateTo)

                End With

                adapter.Fill(LoadRecords)

                myComm = Nothing
                myConn.Close()

            Catch ex As SqlException

                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, ex.Number.ToString())

                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Outward - Database SQL General Error.  Error has been logged.", "Load Records Outward")
                Else
                    MessageBox.Show("Outward - " & mstrErrorMessage, "Load Records Outward")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)

                Exit Function
            Catch ex As Exception
                Throw ex
            Finally
                myConn.Close()
            End Try


        ElseIf strDatabaseType = "SQLite" Then

            Dim myConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

            Dim myConn As New SQLiteConnection(myConnString)
            Dim myComm As New SQLiteCommand
            Dim adapter = New SQLiteDataAdapter(myComm)

            ' Same whole-day widening as the other branches, done before the SQLiteParameter
            ' objects capture the values.
            dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
            dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

            Try

                myConn.Open()
                With myComm
                    .Connection = myConn
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE " &
                                   "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID" &
                                   " AND Message_Type = @Message_Type AND Message_Status = @Message_Status" &
                                   " AND Date_Created >= @Date_From AND Date_Created <= @Date_To )"

                    .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                    .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                    .Parameters.Add(New SQLiteParameter("@Message_Type", strMessageType))
                    .Parameters.Add(New SQLiteParameter("@Message_Status", strMessageStatus))
                    ' The widened dates from above are bound here, not the values the caller
                    ' passed.
                    .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                    .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))

                End With

                adapter.Fill(LoadRecords)

                myComm = Nothing
                myConn.Close()

            Catch ex As SQLiteException
                MessageBox.Show("Outward - " & ex.Message, "Load Records Outward")

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)

                Exit Function
            Catch ex As Exception
                Throw ex
            Finally
                myConn.Close()
            End Try

        Else
            MessageBox.Show("Please check configuration.")
        End If


    End Function

#End Region

#End Region

End Class
