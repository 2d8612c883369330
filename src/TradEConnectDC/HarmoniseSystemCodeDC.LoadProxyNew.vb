Imports TradEConnectShared.Helpers
Imports TradEConnectShared.Entities
Imports TradEConnectShared.Interfaces
Imports CalnoRix.Utilities
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite

Partial Public Class HarmoniseSystemCodeDC
    Inherits MarshalByRefObject
    Implements IHarmoniseSystemCode

#Region "New HarmoniseSystemCode Methods"
    ''' <summary>
    ''' Returns every row whose Inhouse_Short_Code differs from the argument. Rows with a NULL
    ''' Inhouse_Short_Code are also left out, because NULL &lt;&gt; x is never true in SQL. The
    ''' database type is read from the registry on each call. SQL Server and SQLite database errors
    ''' are shown and logged, not thrown. Any other exception reaches the caller.
    ''' </summary>
    Public Function LoadProxyNew(strInhouseShortCode As String) As DataSet Implements IHarmoniseSystemCode.LoadProxyNew
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        Dim RtnDataSet As DataSet = New DataSet
        Select Case strDBType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim mySqlConnection As MySqlConnection = New MySqlConnection(strConnString)
                Dim mySqlCommand As MySqlCommand = New MySqlCommand
                Dim sqlAdapter1 As New MySqlDataAdapter(mySqlCommand)
                Try
                    mySqlConnection.Open()
                    With mySqlCommand
                        .Connection = mySqlConnection
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE_AHTN2022 " &
                                     "WHERE (Inhouse_Short_Code <> ?Inhouse_Short_Code)"

                        .Parameters.Add("?Inhouse_Short_Code", MySqlDbType.VarChar, 10)
                        .Parameters("?Inhouse_Short_Code").Value = strInhouseShortCode
                    End With
                    sqlAdapter1.Fill(RtnDataSet)
                    mySqlCommand = Nothing
                    mySqlConnection.Close()
                Catch sqlexp As MySqlException
                    Throw sqlexp
                Catch ex As Exception
                    Throw ex
                Finally
                    mySqlConnection.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim sqlConnection As SqlConnection = New SqlConnection(strConnString)
                Dim sqlCommand As SqlCommand = New SqlCommand
                Dim sqlAdapter1 As New SqlDataAdapter(sqlCommand)
                Try
                    sqlConnection.Open()
                    With sqlCommand
                        .Connection = sqlConnection
                        ' Raised from the 30-second default so a full-table read is not cut off
                        ' early.
                        .CommandTimeout = 120
                        ' NOLOCK reads without shared locks, so the result may include uncommitted
                        ' rows. In return, the read is not blocked by writers.
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE_AHTN2022 WITH(NOLOCK) " &
                                     "WHERE (Inhouse_Short_Code <> @Inhouse_Short_Code)"
                        ' SqlClient trims a longer string to the declared size of 10. An
                        ' 11-character code is therefore compared by its first 10 characters.
                        .Parameters.Add("@Inhouse_Short_Code", SqlDbType.VarChar, 10)
                        .Parameters("@Inhouse_Short_Code").Value = strInhouseShortCode
                    End With
                    sqlAdapter1.Fill(RtnDataSet)
                    sqlCommand = Nothing
                    sqlConnection.Close()
                Catch sqlexp As SqlException
                    mstrErrorMessage = ""
                    ' Looks up a display message for the SQL Server error number. A blank result
                    ' means no mapping exists, and the generic text is shown instead.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlexp.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Harmonise System Code - Database SQL General Error.  Error has been logged.", "Load Harmonise System Code")
                    Else
                        MessageBox.Show("Harmonise System Code - " + mstrErrorMessage, "Load Harmonise System Code")
                    End If
                    ' Only administrators get the extra event log. ErrorDatabase.LogException runs
                    ' for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlexp)
                    End If
                    ErrorDatabase.LogException(sqlexp)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConnection.Close()
                End Try
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim sqlConnection As SQLiteConnection = New SQLiteConnection(strConnString)
                Dim sqlCommand As SQLiteCommand = New SQLiteCommand
                Dim sqlAdapter1 As New SQLiteDataAdapter(sqlCommand)
                Try
                    sqlConnection.Open()
                    With sqlCommand
                        .Connection = sqlConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE_AHTN2022 " &
                                     "WHERE (Inhouse_Short_Code <> @Inhouse_Short_Code)"

                        ' The SQLite parameter is built from the value alone, with no declared
                        ' size. Unlike the VarChar(10) parameters, no length limit is applied
                        ' here.
                        Dim sqlParameter1 As New SQLiteParameter("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.Add(sqlParameter1)
                    End With
                    sqlAdapter1.Fill(RtnDataSet)
                    sqlCommand = Nothing
                    sqlConnection.Close()
                Catch sqlexp As SQLiteException
                    MessageBox.Show("Harmonise System Code - " + sqlexp.Message, "Load Harmonise System Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlexp)
                    End If
                    ErrorDatabase.LogException(sqlexp)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConnection.Close()
                End Try
            ' The registry value must match one of the three strings above. Otherwise nothing is
            ' queried and an empty DataSet is returned.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' After a handled database error this is still returned, empty or partly filled, so
        ' callers cannot tell a failure from "no rows".
        Return RtnDataSet
    End Function

    ''' <summary>
    ''' Same flow and error handling as LoadProxyNew, but matches HS_Code exactly.
    ''' </summary>
    Public Function LoadProxyByCodeNew(strHSCode As String) As DataSet Implements IHarmoniseSystemCode.LoadProxyByCodeNew
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        Dim RtnDataSet As DataSet = New DataSet
        Select Case strDBType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim mySqlConnection As MySqlConnection = New MySqlConnection(strConnString)
                Dim mySqlCommand As MySqlCommand = New MySqlCommand
                Dim sqlAdapter1 As New MySqlDataAdapter(mySqlCommand)
                Try
                    mySqlConnection.Open()
                    With mySqlCommand
                        .Connection = mySqlConnection
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE_AHTN2022 " &
                                     "WHERE (HS_Code = ?HS_Code)"

                        ' MySQL Connector/NET accepts the ? prefix for named parameters, so this
                        ' name must match the placeholder in the command text.
                        .Parameters.Add("?HS_Code", strHSCode)
                    End With
                    sqlAdapter1.Fill(RtnDataSet)
                    mySqlCommand = Nothing
                    mySqlConnection.Close()
                Catch sqlexp As MySqlException
                    Throw sqlexp
                Catch ex As Exception
                    Throw ex
                Finally
                    mySqlConnection.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim sqlConnection As SqlConnection = New SqlConnection(strConnString)
                Dim sqlCommand As SqlCommand = New SqlCommand
                Dim sqlAdapter1 As New SqlDataAdapter(sqlCommand)
                Try
                    sqlConnection.Open()
                    With sqlCommand
                        .Connection = sqlConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE_AHTN2022 WITH(NOLOCK) " &
                                     "WHERE (HS_Code = @HS_Code)"
                        ' AddWithValue infers NVarChar from a .NET string. This differs from the
                        ' explicit VarChar(10) used in LoadProxyNew.
                        .Parameters.AddWithValue("@HS_Code", strHSCode)
                    End With
                    sqlAdapter1.Fill(RtnDataSet)
                    sqlCommand = Nothing
                    sqlConnection.Close()
                Catch sqlexp As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlexp.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Harmonise System Code - Database SQL General Error.  Error has been logged.", "Load Harmonise System Code")
                    Else
                        MessageBox.Show("Harmonise System Code - " + mstrErrorMessage, "Load Harmonise System Code")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlexp)
                    End If
                    ErrorDatabase.LogException(sqlexp)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConnection.Close()
                End Try
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim sqlConnection As SQLiteConnection = New SQLiteConnection(strConnString)
                Dim sqlCommand As SQLiteCommand = New SQLiteCommand
                Dim sqlAdapter1 As New SQLiteDataAdapter(sqlCommand)
                Try
                    sqlConnection.Open()
                    With sqlCommand
                        .Connection = sqlConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE_AHTN2022 " &
                                     "WHERE (HS_Code = @HS_Code)"

                        .Parameters.AddWithValue("@HS_Code", strHSCode)
                    End With
                    sqlAdapter1.Fill(RtnDataSet)
                    sqlCommand = Nothing
                    sqlConnection.Close()
                Catch sqlexp As SQLiteException
                    MessageBox.Show("Harmonise System Code - " + sqlexp.Message, "Load Harmonise System Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlexp)
                    End If
                    ErrorDatabase.LogException(sqlexp)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConnection.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return RtnDataSet
    End Function

#End Region

End Class
