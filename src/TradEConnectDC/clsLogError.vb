' Writes an exception into an APPLICATION_ERRORS table through MySQL, SQL Server or SQLite,
' whichever the registry-read database type names. LogErrorDC.Save opens a fresh connection for
' each call, runs one parameterised INSERT, and closes the connection on every path. Each branch
' handles its own provider's failures differently: MySQL rethrows, SQL Server shows a message and
' stops, and SQLite shows a message and then calls ErrorDatabase.LogException.
' ErrorDatabase.LogException is the wrapper that calls Save and shows any exception that escapes
' it instead of passing it on.
Imports TradEConnectShared
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports TradEConnectShared.Interfaces
Imports CalnoRix.Utilities

''' <summary>
''' DebuggerStepThrough makes the debugger step over this class's code, and MarshalByRefObject lets
''' callers in another application domain use an instance through a proxy.
''' </summary>
<DebuggerStepThrough()>
Public Class LogErrorDC
    Inherits MarshalByRefObject
    Implements ILogError

    ''' <summary>
    ''' Set only in the SQLEXPRESS error path, where it holds the lookup text for the failing SQL
    ''' error number.
    ''' </summary>
    Private mstrErrorMessage As String = ""

    ''' <summary>
    ''' The exception's message, source and stack trace are stored along with the current Windows
    ''' account and the local time. Nothing is returned, so a caller learns of a failure only
    ''' through a rethrow or a message box.
    ''' </summary>
    Public Sub Save(ByVal exc As System.Exception) Implements ILogError.Save
        ' Only the exact strings "MySQL", "SQLEXPRESS" and "SQLite" are matched. Any other value
        ' falls through to Case Else and nothing is logged.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        Select Case strDatabaseType
            Case "MySQL"
                Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
                Dim cn As MySql.Data.MySqlClient.MySqlConnection
                Dim strConnstring As String = CalnoRixRegReader.getConnString(strDatabaseType, "tecerror")
                cn = New MySql.Data.MySqlClient.MySqlConnection(strConnstring)

                Try

                    cn.Open()
                    With cmd
                        .Connection = cn
                        ' MySQL Connector marks parameters with a leading "?", while the other two
                        ' branches use "@".
                        .CommandText = "INSERT INTO APPLICATION_ERRORS " & _
                                        "(User_ID, Error_Message, Error_Time, Error_Source, Stack_Trace) " & _
                                        "VALUES " & _
                                        "(?User_ID, ?Error_Message, ?Error_Time, ?Error_Source, ?Stack_Trace)"

                        ' Records the account running the process, not any application-level
                        ' login.
                        .Parameters.Add("?User_ID", System.Security.Principal.WindowsIdentity.GetCurrent().Name)
                        .Parameters.Add("?Error_Message", exc.Message)
                        .Parameters.Add("?Error_Time", Date.Now)
                        .Parameters.Add("?Error_Source", exc.Source)
                        ' VB string "=" treats Nothing as equal to "", so an exception that was
                        ' created but never thrown also gets DBNull here.
                        If exc.StackTrace = "" Then
                            .Parameters.Add("?Stack_Trace", DBNull.Value)
                        Else
                            .Parameters.Add("?Stack_Trace", exc.StackTrace)
                        End If
                        .ExecuteNonQuery()
                    End With

                    cn.Close()

                    cn = Nothing
                    cmd = Nothing

                Catch sqlex As MySql.Data.MySqlClient.MySqlException

                    ' This runs whether Open or the INSERT failed, so the connection is released
                    ' before the error leaves the method.
                    cn.Close()
                    cn = Nothing

                    cmd = Nothing

                    ' The error goes back to the caller; when that caller is
                    ' ErrorDatabase.LogException, it ends up in a message box.
                    Throw sqlex

                Catch ex As Exception

                    cn.Close()
                    cn = Nothing

                    cmd = Nothing

                    Throw ex

                End Try

            Case "SQLEXPRESS"
                Dim cmd As New SqlCommand
                Dim cn As SqlConnection

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "tecerror")
                cn = New SqlConnection(strConnString)

                Try

                    cn.Open()
                    With cmd
                        .Connection = cn
                        ' The command gets 120 seconds before it times out.
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO APPLICATION_ERRORS " & _
                                        "(User_ID, Error_Message, Error_Time, Error_Source, Stack_Trace) " & _
                                        "VALUES " & _
                                        "(@User_ID, @Error_Message, @Error_Time, @Error_Source, @Stack_Trace)"

                        .Parameters.AddWithValue("@User_ID", System.Security.Principal.WindowsIdentity.GetCurrent().Name)
                        .Parameters.AddWithValue("@Error_Message", exc.Message)
                        .Parameters.AddWithValue("@Error_Time", Date.Now)

                        If exc.Source = "" Then
                            .Parameters.AddWithValue("@Error_Source", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Error_Source", exc.Source)
                        End If

                        If exc.StackTrace = "" Then
                            .Parameters.AddWithValue("@Stack_Trace", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Stack_Trace", exc.StackTrace)
                        End If

                        .ExecuteNonQuery()
                    End With

                    cn.Close()

                    cn = Nothing
                    cmd = Nothing

                Catch sqlex As SqlException

                    ' SqlException is caught before the general Exception clause, so SQL Server
                    ' errors are reported here and never rethrown.
                    cn.Close()
                    cn = Nothing

                    cmd = Nothing

                    ' The field is cleared first so that text from an earlier failure on this
                    ' instance cannot be shown.
                    mstrErrorMessage = ""

                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlex.Number.ToString)

                    ' When the lookup for this error number gives back only blank text, a generic
                    ' message is shown instead. Either way the SqlException is also passed to
                    ' LogNoPrompt.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Log Error - Database SQL General Error.  Error has been logged.", "Save Log Error")
                        CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    Else
                        MessageBox.Show("Log Error - " & mstrErrorMessage, "Save Log Error")
                        CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If

                    ' Leaves Save at once, so the caller sees a normal return.
                    Exit Sub

                Catch ex As Exception

                    ' Non-SQL failures, such as a bad connection string, are rethrown unchanged to
                    ' the caller.
                    cn.Close()
                    cn = Nothing

                    cmd = Nothing

                    Throw ex

                End Try

            Case "SQLite"

                Dim cmd As New System.Data.SQLite.SQLiteCommand
                Dim cn As System.Data.SQLite.SQLiteConnection

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "tecerror")
                cn = New System.Data.SQLite.SQLiteConnection(strConnString)

                Try

                    cn.Open()

                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO APPLICATION_ERRORS " & _
                                        "(User_ID, Error_Message, Error_Time, Error_Source, Stack_Trace) " & _
                                        "VALUES " & _
                                        "(@User_ID, @Error_Message, @Error_Time, @Error_Source, @Stack_Trace)"

                        .Parameters.AddWithValue("@User_ID", System.Security.Principal.WindowsIdentity.GetCurrent().Name)
                        .Parameters.AddWithValue("@Error_Message", exc.Message)
                        .Parameters.AddWithValue("@Error_Time", Date.Now)

                        If exc.Source = "" Then
                            .Parameters.AddWithValue("@Error_Source", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Error_Source", exc.Source)
                        End If

                        If exc.StackTrace = "" Then
                            .Parameters.AddWithValue("@Stack_Trace", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Stack_Trace", exc.StackTrace)
                        End If

                        .ExecuteNonQuery()
                    End With

                    cn.Close()

                    cn = Nothing
                    cmd = Nothing

                Catch sqlex As System.Data.SQLite.SQLiteException

                    ' An SQLite failure closes the connection, shows the provider's message, and
                    ' passes the exception to LogNoPrompt only when the user is in the
                    ' Administrators role.
                    cn.Close()
                    cn = Nothing

                    cmd = Nothing

                    MessageBox.Show("Log Error - " & sqlex.Message, "Save Log Error")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If

                    ' Hands the SQLite exception to ErrorDatabase.LogException, which creates a
                    ' new LogErrorDC and calls Save with the same database type.
                    ErrorDatabase.LogException(sqlex)

                Catch ex As Exception

                    cn.Close()
                    cn = Nothing

                    cmd = Nothing

                    Throw ex

                End Try

            Case Else

                ' Nothing is written to any database in this case; the user only sees the prompt.
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

End Class

''' <summary>
''' A shared entry point, so callers do not need to create a LogErrorDC or catch its errors.
''' </summary>
Public Class ErrorDatabase
    Public Shared Sub LogException(ByVal exc As System.Exception)

        Try
            ' A new instance is made for each call; the class keeps no state between calls apart
            ' from its message field.
            Dim log As ILogError = New LogErrorDC
            log.Save(exc)
            log = Nothing
            Exit Sub
        Catch ex As Exception
            ' Any exception that escapes Save is shown and then swallowed, so LogException never
            ' throws to its caller.
            MessageBox.Show("TradEConnect Error,Details : " & ex.Message, "ErrorDatabase.DC")
        End Try
    End Sub
End Class
