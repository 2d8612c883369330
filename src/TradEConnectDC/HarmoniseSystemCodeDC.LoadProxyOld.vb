Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports CalnoRix.Utilities

Partial Public Class HarmoniseSystemCodeDC
    Inherits System.MarshalByRefObject
    Implements TradEConnectShared.Interfaces.IHarmoniseSystemCode

#Region "Harmonise System Code"

    ''' <summary>
    ''' Loads every row of the 2017 table into a new DataSet, using the provider chosen by the
    ''' configured database type. An unknown type shows a message and returns a DataSet with no
    ''' tables.
    ''' </summary>
    Public Function LoadProxyOld() As System.Data.DataSet Implements TradEConnectShared.Interfaces.IHarmoniseSystemCode.LoadProxyOld

        Dim strDBType As String
        ' This string alone decides which provider, connection string and SQL dialect are used for
        ' the call.
        strDBType = CalnoRixRegReader.getDatabaseType

        Dim oDS As New System.Data.DataSet

        'mySQL DB
        'SQL Server DB
        'SQLITE DB
        Select Case strDBType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBType, "")

                Dim oConnection As New MySqlConnection(strConnString)
                Dim oComm As New MySqlCommand
                Dim oAdapter As New MySqlDataAdapter(oComm)

                Try
                    ' The connection is opened explicitly, so Fill leaves it open and the Close
                    ' below is what releases it on success.
                    oConnection.Open()

                    With oComm
                        .Connection = oConnection
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE_AHTN2017"
                    End With
                    ' Fill with no table name creates a table named "Table", so callers find the
                    ' rows in Tables(0).
                    oAdapter.Fill(oDS)

                    oComm = Nothing
                    oConnection.Close()
                Catch ex As MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                Finally
                    oConnection.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBType, "")

                Dim oConnection As New SqlConnection(strConnString)
                Dim oComm As New SqlCommand
                Dim oAdapter As New SqlDataAdapter(oComm)

                Try
                    oConnection.Open()

                    With oComm
                        .Connection = oConnection
                        ' The limit is 120 seconds for this query. The MySQL branch sets no
                        ' timeout and keeps the provider default.
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE_AHTN2017"
                    End With
                    oAdapter.Fill(oDS)

                    oComm = Nothing
                    oConnection.Close()
                Catch sqlExcept As SqlException
                    mstrErrorMessage = ""
                    ' Looks up display text by the SQL Server error number. An empty result falls
                    ' back to the generic message below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Harmonise System Code - Database SQL General Error.  Error has been logged.", "Load Harmonise System Code")
                    Else
                        MessageBox.Show("Harmonise System Code - " & mstrErrorMessage, "Load Harmonise System Code")
                    End If

                    ' Only administrators get the LogNoPrompt entry. ErrorDatabase.LogException
                    ' runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If
                    ' The SqlException is reported and logged but not rethrown. The method goes on
                    ' to return oDS, which does not hold the result of the failed query.
                    ErrorDatabase.LogException(sqlExcept)

                Catch ex As Exception
                    Throw ex
                Finally
                    oConnection.Close()
                End Try

            Case "SQLite"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBType, "")

                Dim oConnection As New SQLiteConnection(strConnString)
                Dim oComm As New SQLiteCommand
                Dim oAdapter As New SQLiteDataAdapter(oComm)

                Try
                    oConnection.Open()

                    With oComm
                        .Connection = oConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE_AHTN2017"
                    End With
                    oAdapter.Fill(oDS)

                    oComm = Nothing
                    oConnection.Close()
                Catch ex As SQLiteException
                    ' SQLite errors have no number lookup, so the provider's own message text is
                    ' shown.
                    MessageBox.Show("Harmonise System Code - " & ex.Message, "Load Harmonise System Code")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' As with SQL Server, the SQLiteException is not rethrown, and the caller
                    ' still receives oDS.
                    ErrorDatabase.LogException(ex)

                Catch ex As Exception
                    Throw ex
                Finally
                    oConnection.Close()
                End Try

            ' Only "MySQL", "SQLEXPRESS" and "SQLite" are handled. Any other configured value
            ' leaves oDS with no tables.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        Return oDS
    End Function

    ''' <summary>
    ''' Same three database branches as the parameterless overload, but the 2017 table is filtered
    ''' by the in-house short code.
    ''' </summary>
    Public Function LoadProxyOld(ByVal strInhouseShortCode As String) As System.Data.DataSet Implements TradEConnectShared.Interfaces.IHarmoniseSystemCode.LoadProxyOld

        Dim strDBType As String
        strDBType = CalnoRixRegReader.getDatabaseType

        Dim oDS As New System.Data.DataSet

        'mySQL DB
        'SQL Server DB
        'SQLITE DB
        Select Case strDBType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBType, "")

                Dim oConnection As New MySqlConnection(strConnString)
                Dim oComm As New MySqlCommand
                Dim oAdapter As New MySqlDataAdapter(oComm)

                Try
                    oConnection.Open()

                    With oComm
                        .Connection = oConnection
                        ' Rows whose Inhouse_Short_Code equals the argument are left out and every
                        ' other row is returned. For example, passing "A1" returns all rows except
                        ' those coded "A1". Rows with a NULL Inhouse_Short_Code are also left out,
                        ' because NULL <> value is never true in SQL.
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE_AHTN2017 WHERE (Inhouse_Short_Code <> ?Inhouse_Short_Code)"
                        .Parameters.Add("?Inhouse_Short_Code", MySqlDbType.VarChar, 10)
                        .Parameters("?Inhouse_Short_Code").Value = strInhouseShortCode
                    End With
                    oAdapter.Fill(oDS)

                    oComm = Nothing
                    oConnection.Close()
                Catch ex As MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                Finally
                    oConnection.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBType, "")

                Dim oConnection As New SqlConnection(strConnString)
                Dim oComm As New SqlCommand
                Dim oAdapter As New SqlDataAdapter(oComm)

                Try
                    oConnection.Open()

                    With oComm
                        .Connection = oConnection
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) is T-SQL only, so it appears only in the SQL Server branch.
                        ' It reads without taking shared locks, which means the result can include
                        ' rows from transactions not yet committed.
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE_AHTN2017 WITH(NOLOCK) WHERE (Inhouse_Short_Code <> @Inhouse_Short_Code)"
                        ' With Size 10, SqlClient sends at most the first 10 characters of the
                        ' value. A longer short code is compared in truncated form.
                        .Parameters.Add("@Inhouse_Short_Code", SqlDbType.VarChar, 10)
                        .Parameters("@Inhouse_Short_Code").Value = strInhouseShortCode
                    End With
                    oAdapter.Fill(oDS)

                    oComm = Nothing
                    oConnection.Close()
                Catch sqlExcept As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Harmonise System Code - Database SQL General Error.  Error has been logged.", "Load Harmonise System Code")
                    Else
                        MessageBox.Show("Harmonise System Code - " & mstrErrorMessage, "Load Harmonise System Code")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If
                    ErrorDatabase.LogException(sqlExcept)

                Catch ex As Exception
                    Throw ex
                Finally
                    oConnection.Close()
                End Try

            Case "SQLite"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBType, "")

                Dim oConnection As New SQLiteConnection(strConnString)
                Dim oComm As New SQLiteCommand
                Dim oAdapter As New SQLiteDataAdapter(oComm)

                Try
                    oConnection.Open()

                    With oComm
                        .Connection = oConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE_AHTN2017 WHERE (Inhouse_Short_Code <> @Inhouse_Short_Code)"
                        ' The parameter is built from name and value only, so its type is inferred
                        ' from the String argument.
                        Dim prmNext As New SQLiteParameter("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.Add(prmNext)

                    End With
                    oAdapter.Fill(oDS)

                    oComm = Nothing
                    oConnection.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("Harmonise System Code - " & ex.Message, "Load Harmonise System Code")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)

                Catch ex As Exception
                    Throw ex
                Finally
                    oConnection.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        Return oDS
    End Function

    ''' <summary>
    ''' Returns the 2017 rows whose HS_Code exactly equals the argument. The DataSet holds one
    ''' table, which is empty when nothing matches.
    ''' </summary>
    Public Function LoadProxyByCodeOld(ByVal strHSCode As String) As System.Data.DataSet Implements TradEConnectShared.Interfaces.IHarmoniseSystemCode.LoadProxyByCodeOld

        Dim strDBType As String
        strDBType = CalnoRixRegReader.getDatabaseType

        Dim oDS As New System.Data.DataSet

        'mySQL DB
        'SQL Server DB
        'SQLITE DB
        Select Case strDBType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBType, "")

                Dim oConnection As New MySqlConnection(strConnString)
                Dim oComm As New MySqlCommand
                Dim oAdapter As New MySqlDataAdapter(oComm)

                Try
                    oConnection.Open()

                    With oComm
                        .Connection = oConnection
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE_AHTN2017 WHERE (HS_Code = ?HS_Code)"
                        ' The MySQL branch names parameters with a ? prefix, and the SQL Server
                        ' and SQLite branches use @. The name in CommandText must match the name
                        ' added to Parameters.
                        .Parameters.Add("?HS_Code", strHSCode)
                    End With
                    oAdapter.Fill(oDS)

                    oComm = Nothing
                    oConnection.Close()
                Catch ex As MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                Finally
                    oConnection.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBType, "")

                Dim oConnection As New SqlConnection(strConnString)
                Dim oComm As New SqlCommand
                Dim oAdapter As New SqlDataAdapter(oComm)

                Try
                    oConnection.Open()

                    With oComm
                        .Connection = oConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE_AHTN2017 WITH(NOLOCK) WHERE (HS_Code = @HS_Code)"
                        ' AddWithValue infers the parameter type from the .NET String, so it is
                        ' sent as NVarChar with no fixed size.
                        .Parameters.AddWithValue("@HS_Code", strHSCode)
                    End With
                    oAdapter.Fill(oDS)

                    oComm = Nothing
                    oConnection.Close()
                Catch sqlExcept As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Harmonise System Code - Database SQL General Error.  Error has been logged.", "Load Harmonise System Code")
                    Else
                        MessageBox.Show("Harmonise System Code - " & mstrErrorMessage, "Load Harmonise System Code")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If
                    ErrorDatabase.LogException(sqlExcept)

                Catch ex As Exception
                    Throw ex
                Finally
                    oConnection.Close()
                End Try

            Case "SQLite"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBType, "")

                Dim oConnection As New SQLiteConnection(strConnString)
                Dim oComm As New SQLiteCommand
                Dim oAdapter As New SQLiteDataAdapter(oComm)

                Try
                    oConnection.Open()

                    With oComm
                        .Connection = oConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE_AHTN2017 WHERE (HS_Code = @HS_Code)"
                        .Parameters.AddWithValue("@HS_Code", strHSCode)
                    End With
                    oAdapter.Fill(oDS)

                    oComm = Nothing
                    oConnection.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("Harmonise System Code - " & ex.Message, "Load Harmonise System Code")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)

                Catch ex As Exception
                    Throw ex
                Finally
                    oConnection.Close()
                End Try

            Case Else
                ' Same fallback as the other loads: a message, then a DataSet with no tables.
                MessageBox.Show("Please check configuration.")
        End Select

        Return oDS
    End Function

    ''' <summary>
    ''' This is the only load method in this class bound to IHarmoniseSystemCode. It reads the 2022
    ''' table, while the methods marked Old read the 2017 table.
    ''' </summary>
    Public Function LoadProxyNew() As DataSet Implements TradEConnectShared.Interfaces.IHarmoniseSystemCode.LoadProxyNew

        Dim strDBType As String
        strDBType = CalnoRixRegReader.getDatabaseType

        Dim oDS As New System.Data.DataSet

        'mySQL DB
        'SQL Server DB
        'SQLITE DB
        Select Case strDBType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBType, "")

                Dim oConnection As New MySqlConnection(strConnString)
                Dim oComm As New MySqlCommand
                Dim oAdapter As New MySqlDataAdapter(oComm)

                Try
                    oConnection.Open()

                    With oComm
                        .Connection = oConnection
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE_AHTN2022"
                    End With
                    oAdapter.Fill(oDS)

                    oComm = Nothing
                    oConnection.Close()
                Catch ex As MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                Finally
                    oConnection.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBType, "")

                Dim oConnection As New SqlConnection(strConnString)
                Dim oComm As New SqlCommand
                Dim oAdapter As New SqlDataAdapter(oComm)

                Try
                    oConnection.Open()

                    With oComm
                        .Connection = oConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE_AHTN2022"
                    End With
                    oAdapter.Fill(oDS)

                    oComm = Nothing
                    oConnection.Close()
                Catch sqlExcept As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Harmonise System Code - Database SQL General Error.  Error has been logged.", "Load Harmonise System Code")
                    Else
                        MessageBox.Show("Harmonise System Code - " & mstrErrorMessage, "Load Harmonise System Code")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If
                    ErrorDatabase.LogException(sqlExcept)

                Catch ex As Exception
                    Throw ex
                Finally
                    oConnection.Close()
                End Try

            Case "SQLite"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDBType, "")

                Dim oConnection As New SQLiteConnection(strConnString)
                Dim oComm As New SQLiteCommand
                Dim oAdapter As New SQLiteDataAdapter(oComm)

                Try
                    oConnection.Open()

                    With oComm
                        .Connection = oConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE_AHTN2022"
                    End With
                    oAdapter.Fill(oDS)

                    oComm = Nothing
                    oConnection.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("Harmonise System Code - " & ex.Message, "Load Harmonise System Code")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)

                Catch ex As Exception
                    Throw ex
                Finally
                    oConnection.Close()
                End Try

            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        Return oDS
    End Function

#End Region

End Class
