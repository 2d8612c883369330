Imports TradEConnectDC
Imports QuareVel.Shared.Enumerations
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures

Imports CalnoRix.Utilities
Imports TradEConnectDC.ErrorDatabase
Imports System.Windows.Forms

Partial Public Class CertificateOfOriginDC
    Inherits MarshalByRefObject
    Implements ICertificateOfOrigin

#Region " Globals "
#End Region

    ''' <summary>
    ''' Returns rows that match all four values exactly. The branch is picked by the database
    ''' type read from settings. When a provider error is handled, or the type is not
    ''' recognised, the DataSet comes back with no tables rather than Nothing. Any other
    ''' exception goes up to the caller.
    ''' </summary>
    Function LoadRecords(ByVal strCRNumber As String,
                         ByVal strUserID As String,
                         ByVal strMessageType As String,
                         ByVal strMessageStatus As String) As DataSet Implements ICertificateOfOrigin.LoadRecords

        Dim strDatabaseType = CalnoRixRegReader.getDatabaseType
        Dim dstPermits As New DataSet

        ' Only the three names below select a database. Every other value falls through to
        ' Case Else.
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conMySQL As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim cmdMySQL As New MySql.Data.MySqlClient.MySqlCommand
                Dim adpMySQL As New MySql.Data.MySqlClient.MySqlDataAdapter(cmdMySQL)
                Try

                    conMySQL.Open()
                    With cmdMySQL
                        .Connection = conMySQL
                        ' Value is in seconds and applies to the single SELECT below.
                        .CommandTimeout = 120
                        .CommandText = "SELECT * " &
                                       "FROM TTEC_TED_TRADENET_MESSAGE " &
                                       "WHERE (CR_Number = ?CR_Number AND " &
                                       "User_ID = ?User_ID AND " &
                                       "Message_Type = ?Message_Type AND " &
                                       "Message_Status =?Message_Status)"
                        ' MySql.Data takes the ?name prefix. The SQL Server and SQLite
                        ' branches use @name.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Message_Status", strMessageStatus)

                        ' Fill adds its result as a table named "Table". The connection is
                        ' already open, so Fill leaves it open and the Close below releases
                        ' it.
                        Call adpMySQL.Fill(dstPermits)
                    End With
                    Call conMySQL.Close()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    Call MessageBox.Show("Certificate Of Origin - " & ex.Message, "Load Records Certificate Of Origin")
                    ' The event log entry is written only when the user is an administrator.
                    ' ErrorDatabase receives the exception for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    Call adpMySQL.Dispose()
                    Call cmdMySQL.Dispose()
                    Call conMySQL.Dispose()
                End Try
            Case "SQLEXPRESS"
                Dim strConn = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim con As New SqlClient.SqlConnection(strConn)
                Dim cmd As New SqlClient.SqlCommand
                Dim adp As New SqlClient.SqlDataAdapter(cmd)

                Try
                    Call con.Open()
                    With cmd
                        .Connection = con
                        .CommandTimeout = 120
                        ' NOLOCK reads without shared locks. The query does not wait on
                        ' writers, but rows from uncommitted transactions can appear in the
                        ' result.
                        .CommandText = "SELECT * " &
                                       "FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) " &
                                       "WHERE (CR_Number = @CR_Number AND " &
                                       "User_ID = @User_ID AND " &
                                       "Message_Type = @Message_Type AND " &
                                       "Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                        Call adp.Fill(dstPermits)
                    End With
                    Call con.Close()
                Catch ex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' The text is looked up by SQL Server error number. A blank result falls
                    ' back to the general message below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        Call MessageBox.Show("Certificate Of Origin - Database SQL General Error.  Error has been logged.", "Load Records Outward")
                    Else
                        Call MessageBox.Show("Certificate Of Origin - " & mstrErrorMessage, "Load Records Outward")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    Call adp.Dispose()
                    Call cmd.Dispose()
                    Call con.Dispose()
                End Try
            Case "SQLite"
                Dim strConn = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim con As New System.Data.SQLite.SQLiteConnection(strConn)
                Dim cmd As New SQLite.SQLiteCommand
                Dim adp As New SQLite.SQLiteDataAdapter(cmd)

                Try

                    Call con.Open()
                    With cmd
                        .Connection = con
                        .CommandTimeout = 120
                        .CommandText = "SELECT * " &
                                       "FROM TTEC_TED_TRADENET_MESSAGE " &
                                       "WHERE (CR_Number = @CR_Number AND " &
                                       "User_ID = @User_ID AND " &
                                       "Message_Type = @Message_Type AND " &
                                       "Message_Status = @Message_Status)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                        Call adp.Fill(dstPermits)
                    End With
                    Call con.Close()
                Catch ex As SQLite.SQLiteException
                    ' SQLite shows the provider's own message text instead of a lookup by
                    ' error number.
                    Call MessageBox.Show("Certificate Of Origin - " & ex.Message, "Load Records Certificate Of Origin")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    Call adp.Dispose()
                    Call cmd.Dispose()
                    Call con.Dispose()
                End Try
            ' An empty or unrecognised database type only prompts the user. The empty DataSet
            ' is still returned.
            Case Else
                Call MessageBox.Show("Please check configuration.")
        End Select

        ' After a handled database error this DataSet may hold no tables. Callers should check
        ' Tables.Count before reading Tables(0).
        Return dstPermits
    End Function

    ''' <summary>
    ''' Same filter as the four-argument overload, with an inclusive Date_Created range added.
    ''' Only the calendar day of each date counts. If From falls after To, no rows match.
    ''' </summary>
    Function LoadRecords(ByVal strCRNumber As String,
                             ByVal strUserID As String,
                             ByVal strMessageType As String,
                             ByVal strMessageStatus As String,
                             ByVal dteDateFrom As Date,
                             ByVal dteDateTo As Date) As DataSet Implements ICertificateOfOrigin.LoadRecords

        Dim strDatabaseType = CalnoRixRegReader.getDatabaseType
        Dim dstPermits As New DataSet

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conMySQL As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim cmdMySQL As New MySql.Data.MySqlClient.MySqlCommand
                Dim adpMySQL As New MySql.Data.MySqlClient.MySqlDataAdapter(cmdMySQL)
                ' Widening to whole days makes both end days fully included. A From of 14:30
                ' becomes 00:00:00 and a To of 09:10 becomes 23:59:59 on the same day. The
                ' dates are ByVal, so the caller's values stay unchanged.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    conMySQL.Open()
                    With cmdMySQL
                        .Connection = conMySQL
                        .CommandTimeout = 120
                        .CommandText = "SELECT * " &
                                       "FROM TTEC_TED_TRADENET_MESSAGE " &
                                       "WHERE (CR_Number = ?CR_Number AND " &
                                       "User_ID = ?User_ID AND " &
                                       "Message_Type = ?Message_Type AND " &
                                       "Message_Status =?Message_Status AND " &
                                       "Date_Created >= ?Date_From AND " &
                                       "Date_Created <= ?Date_To )"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Message_Status", strMessageStatus)
                        ' The widened From and To bind as date values, so the comparison is
                        ' done on Date_Created without string formatting.
                        .Parameters.Add("?Date_From", dteDateFrom)
                        .Parameters.Add("?Date_To", dteDateTo)

                        Call adpMySQL.Fill(dstPermits)
                    End With
                    Call conMySQL.Close()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    Call MessageBox.Show("Certificate Of Origin - " & ex.Message, "Load Records Certificate Of Origin")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    Call adpMySQL.Dispose()
                    Call cmdMySQL.Dispose()
                    Call conMySQL.Dispose()
                End Try
            Case "SQLEXPRESS"
                Dim strConn = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim con As New SqlClient.SqlConnection(strConn)
                Dim cmd As New SqlClient.SqlCommand
                Dim adp As New SqlClient.SqlDataAdapter(cmd)
                ' Same whole-day widening as the MySQL branch, so the range is identical on
                ' every database.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try
                    Call con.Open()
                    With cmd
                        .Connection = con
                        .CommandTimeout = 120
                        .CommandText = "SELECT * " &
                                       "FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) " &
                                       "WHERE (CR_Number = @CR_Number AND " &
                                       "User_ID = @User_ID AND " &
                                       "Message_Type = @Message_Type AND " &
                                       "Message_Status = @Message_Status AND " &
                                       "Date_Created >= @Date_From AND " &
                                       "Date_Created <= @Date_To )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                        Call adp.Fill(dstPermits)
                    End With
                    Call con.Close()
                Catch ex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        Call MessageBox.Show("Certificate of Origin - Database SQL General Error.  Error has been logged.", "Load Records Certificate of Origin")
                    Else
                        Call MessageBox.Show("Certificate of Origin - " & mstrErrorMessage, "Load Records Certificate of Origin")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    Call adp.Dispose()
                    Call cmd.Dispose()
                    Call con.Dispose()
                End Try
            Case "SQLite"
                Dim strConn = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim con As New SQLite.SQLiteConnection(strConn)
                Dim cmd As New SQLite.SQLiteCommand
                Dim adp As New SQLite.SQLiteDataAdapter(cmd)
                ' Same whole-day widening as the other branches.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)
                Try

                    Call con.Open()
                    With cmd
                        .Connection = con
                        .CommandTimeout = 120
                        .CommandText = "SELECT * " &
                                       "FROM TTEC_TED_TRADENET_MESSAGE " &
                                       "WHERE (CR_Number = @CR_Number AND " &
                                       "User_ID = @User_ID AND " &
                                       "Message_Type = @Message_Type AND " &
                                       "Message_Status = @Message_Status AND " &
                                       "Date_Created >= @Date_From AND " &
                                       "Date_Created <= @Date_To )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                        Call adp.Fill(dstPermits)
                    End With
                    Call con.Close()
                Catch ex As SQLite.SQLiteException
                    Call MessageBox.Show("Certificate Of Origin - " & ex.Message, "Load Records Certificate Of Origin")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    Call adp.Dispose()
                    Call cmd.Dispose()
                    Call con.Dispose()
                End Try
            Case Else
                Call MessageBox.Show("Please check configuration.")
        End Select

        ' Same return rule as the four-argument overload: no tables after a handled error or
        ' an unknown database type.
        Return dstPermits
    End Function
End Class
