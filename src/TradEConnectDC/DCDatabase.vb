Imports CalnoRix.Utilities
Imports System.Data
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms

''' <summary>
''' The three database branches of AccountDC and SingaporePlaceDC, as the other data classes run
''' them: the type comes from getDatabaseType on every call, each call opens and closes its own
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
        Dim dsTemp As New DataSet
        Run(strSubject, strSQL, strCaption, aobjParameters, Sub(objComm, objAdapter)
                                                                objAdapter.SelectCommand = objComm
                                                                objAdapter.Fill(dsTemp)
                                                            End Sub)
        Return dsTemp
    End Function

    ''' <summary>
    ''' Runs an INSERT, UPDATE or DELETE, with parameters as in GetData.
    ''' </summary>
    Public Shared Sub Execute(ByVal strSubject As String, ByVal strSQL As String, ByVal strCaption As String, ByVal ParamArray aobjParameters() As Object)
        Run(strSubject, strSQL, strCaption, aobjParameters, Sub(objComm, objAdapter) objComm.ExecuteNonQuery())
    End Sub

    ''' <summary>
    ''' Opens a connection of the configured type, hands objWork the command with its parameters
    ''' (MySQL names them with ?) and an adapter of the same type, and closes it. A SQL Server or
    ''' SQLite error is shown and logged; any other is rethrown.
    ''' </summary>
    Private Shared Sub Run(ByVal strSubject As String, ByVal strSQL As String, ByVal strCaption As String, ByVal aobjParameters() As Object, _
                           ByVal objWork As Action(Of Common.DbCommand, Common.DbDataAdapter))
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        Dim objConn As Common.DbConnection
        Dim objAdapter As Common.DbDataAdapter
        Dim strPrefix As String = "@"
        Select Case strDBType
            Case "MySQL"
                objConn = New MySqlConnection(CalnoRixRegReader.getConnString(strDBType, ""))
                objAdapter = New MySqlDataAdapter
                strSQL = strSQL.Replace("@", "?")
                strPrefix = "?"
            Case "SQLEXPRESS"
                objConn = New SqlConnection(CalnoRixRegReader.getConnString(strDBType, ""))
                objAdapter = New SqlDataAdapter
            Case "SQLite"
                objConn = New SQLiteConnection(CalnoRixRegReader.getConnString(strDBType, ""))
                objAdapter = New SQLiteDataAdapter
            Case Else
                MessageBox.Show("Please check configuration.")
                Exit Sub
        End Select
        Try
            Using objConn
                objConn.Open()
                Dim objComm As Common.DbCommand = objConn.CreateCommand
                objComm.CommandText = strSQL
                If strPrefix = "@" Then objComm.CommandTimeout = 120
                For i As Integer = 0 To aobjParameters.Length - 1 Step 2
                    Dim objParameter As Common.DbParameter = objComm.CreateParameter
                    objParameter.ParameterName = strPrefix & aobjParameters(i)
                    objParameter.Value = aobjParameters(i + 1)
                    objComm.Parameters.Add(objParameter)
                Next
                objWork(objComm, objAdapter)
            End Using
        Catch ex As SqlException
            ShowSqlError(ex, strSubject, strCaption)
        Catch ex As SQLiteException
            ShowSQLiteError(ex, strSubject, strCaption)
        End Try
    End Sub

    ''' <summary>
    ''' As in the sibling data classes: the message found for the SQL Server error number, or
    ''' the general one, is shown, and the exception is logged, not rethrown.
    ''' </summary>
    Friend Shared Sub ShowSqlError(ByVal ex As SqlException, ByVal strSubject As String, ByVal strCaption As String)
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
        ShowSQLiteError(ex, strSubject & " - " & ex.Message, strCaption, MessageBoxIcon.None)
    End Sub

    ''' <summary>
    ''' A save's SQLite error: a constraint failure (the code is already there) is shown as the
    ''' given duplicate-code message, any other error with the provider's own message; both are
    ''' logged.
    ''' </summary>
    Friend Shared Sub ShowSQLiteSaveError(ByVal ex As SQLiteException, ByVal strDuplicate As String, ByVal strSubject As String, ByVal strCaption As String)
        If ex.ResultCode = SQLiteErrorCode.Constraint Then
            ShowSQLiteError(ex, strDuplicate, strCaption, MessageBoxIcon.Error)
        Else
            ShowSQLiteError(ex, strSubject, strCaption)
        End If
    End Sub

    Private Shared Sub ShowSQLiteError(ByVal ex As SQLiteException, ByVal strMessage As String, ByVal strCaption As String, ByVal enmIcon As MessageBoxIcon)
        MessageBox.Show(strMessage, strCaption, MessageBoxButtons.OK, enmIcon)
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
            CalnoRixExceptionEvent.LogNoPrompt(ex)
        End If
        ErrorDatabase.LogException(ex)
    End Sub

End Class
