Imports CalnoRix.Utilities
Imports System.Data
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms

''' <summary>
''' The three database branches of AccountDC and SingaporePlaceDC, written as in the other data
''' classes: the type comes from getDatabaseType on every call, each call opens and closes its own
''' connection, and a SQL Server or SQLite error is shown and logged, not rethrown.
''' </summary>
Friend Class DCDatabase
    Public Shared Function ToDate(ByVal objValue As Object) As Date
        If IsDBNull(objValue) Then Return CalnoRixConstant.MinDate
        Return Convert.ToDateTime(objValue)
    End Function

    ''' <summary>
    ''' Runs a SELECT. The SQL names its parameters with @, and aobjParameters holds name/value
    ''' pairs. A reported error returns a DataSet with no tables.
    ''' </summary>
    Public Shared Function GetData(ByVal strSubject As String, ByVal strSQL As String, ByVal strCaption As String, ByVal ParamArray aobjParameters() As Object) As DataSet
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        Dim dsTemp As New DataSet
        Select Case strDBType
            Case "MySQL"
                Dim myoConn As New MySqlConnection(CalnoRixRegReader.getConnString(strDBType, ""))
                Dim moSQLComm As New MySqlCommand
                Dim myoDA As New MySqlDataAdapter(moSQLComm)
                Try
                    myoConn.Open()
                    With moSQLComm
                        .Connection = myoConn
                        .CommandText = strSQL.Replace("@", "?")
                        For i As Integer = 0 To aobjParameters.Length - 1 Step 2
                            .Parameters.AddWithValue("?" & aobjParameters(i), aobjParameters(i + 1))
                        Next
                        myoDA.Fill(dsTemp)
                    End With
                    moSQLComm = Nothing
                    myoConn.Close()
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim soSQLConn As New SqlConnection(CalnoRixRegReader.getConnString(strDBType, ""))
                Dim soSQLComm As New SqlCommand
                Dim soADO As New SqlDataAdapter(soSQLComm)
                Try
                    soSQLConn.Open()
                    With soSQLComm
                        .Connection = soSQLConn
                        .CommandTimeout = 120
                        .CommandText = strSQL
                        For i As Integer = 0 To aobjParameters.Length - 1 Step 2
                            .Parameters.AddWithValue("@" & aobjParameters(i), aobjParameters(i + 1))
                        Next
                        soADO.Fill(dsTemp)
                    End With
                    soSQLComm = Nothing
                    soSQLConn.Close()
                Catch ex As SqlException
                    ShowSqlError(ex, strSubject, strCaption)
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLite"
                Dim soSQLiteConn As New SQLiteConnection(CalnoRixRegReader.getConnString(strDBType, ""))
                Dim soSQLiteComm As New SQLiteCommand
                Dim soADO As New SQLiteDataAdapter(soSQLiteComm)
                Try
                    soSQLiteConn.Open()
                    With soSQLiteComm
                        .Connection = soSQLiteConn
                        .CommandTimeout = 120
                        .CommandText = strSQL
                        For i As Integer = 0 To aobjParameters.Length - 1 Step 2
                            .Parameters.AddWithValue("@" & aobjParameters(i), aobjParameters(i + 1))
                        Next
                        soADO.Fill(dsTemp)
                    End With
                    soSQLiteComm = Nothing
                    soSQLiteConn.Close()
                Catch ex As SQLiteException
                    ShowSQLiteError(ex, strSubject, strCaption)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return dsTemp
    End Function

    ''' <summary>
    ''' Runs an INSERT, UPDATE or DELETE, with parameters as in GetData.
    ''' </summary>
    Public Shared Sub Execute(ByVal strSubject As String, ByVal strSQL As String, ByVal strCaption As String, ByVal ParamArray aobjParameters() As Object)
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        Select Case strDBType
            Case "MySQL"
                Dim myoConn As New MySqlConnection(CalnoRixRegReader.getConnString(strDBType, ""))
                Dim moSQLComm As New MySqlCommand
                Try
                    myoConn.Open()
                    With moSQLComm
                        .Connection = myoConn
                        .CommandText = strSQL.Replace("@", "?")
                        For i As Integer = 0 To aobjParameters.Length - 1 Step 2
                            .Parameters.AddWithValue("?" & aobjParameters(i), aobjParameters(i + 1))
                        Next
                        .ExecuteNonQuery()
                    End With
                    moSQLComm = Nothing
                    myoConn.Close()
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim soSQLConn As New SqlConnection(CalnoRixRegReader.getConnString(strDBType, ""))
                Dim soSQLComm As New SqlCommand
                Try
                    soSQLConn.Open()
                    With soSQLComm
                        .Connection = soSQLConn
                        .CommandTimeout = 120
                        .CommandText = strSQL
                        For i As Integer = 0 To aobjParameters.Length - 1 Step 2
                            .Parameters.AddWithValue("@" & aobjParameters(i), aobjParameters(i + 1))
                        Next
                        .ExecuteNonQuery()
                    End With
                    soSQLComm = Nothing
                    soSQLConn.Close()
                Catch ex As SqlException
                    ShowSqlError(ex, strSubject, strCaption)
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLite"
                Dim soSQLiteConn As New SQLiteConnection(CalnoRixRegReader.getConnString(strDBType, ""))
                Dim soSQLiteComm As New SQLiteCommand
                Try
                    soSQLiteConn.Open()
                    With soSQLiteComm
                        .Connection = soSQLiteConn
                        .CommandTimeout = 120
                        .CommandText = strSQL
                        For i As Integer = 0 To aobjParameters.Length - 1 Step 2
                            .Parameters.AddWithValue("@" & aobjParameters(i), aobjParameters(i + 1))
                        Next
                        .ExecuteNonQuery()
                    End With
                    soSQLiteComm = Nothing
                    soSQLiteConn.Close()
                Catch ex As SQLiteException
                    ShowSQLiteError(ex, strSubject, strCaption)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' As in the sibling data classes: the message found for the SQL Server error number, or
    ''' the general one, is shown, and the exception is logged, not rethrown.
    ''' </summary>
    Private Shared Sub ShowSqlError(ByVal ex As SqlException, ByVal strSubject As String, ByVal strCaption As String)
        Dim mstrErrorMessage As String = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
        If Len(mstrErrorMessage.Trim) = 0 Then
            MessageBox.Show(strSubject & " - Database SQL General Error.  Error has been logged.", strCaption)
        Else
            MessageBox.Show(strSubject & " - " & mstrErrorMessage, strCaption)
        End If
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            CalnoRixExceptionEvent.LogNoPrompt(ex)
        End If
        ErrorDatabase.LogException(ex)
    End Sub

    Private Shared Sub ShowSQLiteError(ByVal ex As SQLiteException, ByVal strSubject As String, ByVal strCaption As String)
        MessageBox.Show(strSubject & " - " & ex.Message, strCaption)
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            CalnoRixExceptionEvent.LogNoPrompt(ex)
        End If
        ErrorDatabase.LogException(ex)
    End Sub

End Class
