Imports TradEConnectShared
Imports TradEConnectShared.Interfaces
Imports System.Data
Imports System.Data.OleDb
Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite

Partial Public Class CASCProductLinkHSDC
    Inherits MarshalByRefObject
    Implements ICASCProductLinkHS

#Region "Variables"

#End Region

#Region " ICASCProductLinkHS Implementations "

    ''' <summary>
    ''' Returns the matching rows from TTEC_CASC_PRODUCT_CODE_LINK_HS as four columns. No match
    ''' gives a table with no rows. An unknown database type returns Nothing. A SQL Server or SQLite
    ''' database error is shown and logged, not thrown, and the DataSet comes back with whatever
    ''' Fill loaded.
    ''' </summary>
    Public Function LoadProxyByInhouseShortCode1(ByVal strInhouseShortCode As String) As System.Data.DataSet Implements ICASCProductLinkHS.LoadProxyByInhouseShortCode1
        Dim strDatabaseType As String
        strDatabaseType = CalnoRixRegReader.getDatabaseType()
        Dim ds As New DataSet
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnection As String
                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MySqlConn As New MySqlConnection(strConnection)
                Dim MySqlCmd As New MySqlCommand
                Dim MySqlDa As New MySqlDataAdapter(MySqlCmd)
                Try
                    MySqlConn.Open()

                    With MySqlCmd
                        .Connection = MySqlConn
                        ' CASC_Desc1 joins code and description with a pipe, so code "A1" and
                        ' description "Widget" give "A1|Widget". A NULL description makes
                        ' CASC_Desc1 NULL. Each branch uses its own engine's concatenation but
                        ' keeps the same column names and order, so callers see one shape.
                        .CommandText = "SELECT CONCAT(CASC_Product_Code, '|', Description_1) AS CASC_Desc1, Inhouse_Short_Code, CASC_Product_Code, CASC_Product_UOM FROM TTEC_CASC_PRODUCT_CODE_LINK_HS WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code)"
                        ' MySQL parameters take the "?" prefix, while the other branches use "@".
                        ' The short code is always bound as a value and never spliced into the SQL
                        ' text.
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                    End With

                    ' The connection is already open, so Fill leaves it open and the Close below
                    ' is still needed.
                    MySqlDa.Fill(ds)
                    MySqlCmd = Nothing
                    MySqlConn.Close()
                Catch SqlEx As MySqlException
                    Throw SqlEx
                Catch ex As Exception
                    Throw ex
                Finally
                    MySqlConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnection As String
                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim Sqlconn As New SqlConnection(strConnection)
                Dim Sqlcmd As New SqlCommand
                Dim SqlDa As New SqlDataAdapter(Sqlcmd)
                Try
                    Sqlconn.Open()
                    With Sqlcmd
                        .Connection = Sqlconn
                        ' Allows 120 seconds before the command times out. The MySQL branch does
                        ' not set this and keeps the provider's default.
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks, so rows from uncommitted
                        ' transactions can appear.
                        .CommandText = "SELECT CASC_Product_Code + '|' + Description_1 AS CASC_Desc1, Inhouse_Short_Code, CASC_Product_Code, CASC_Product_UOM FROM TTEC_CASC_PRODUCT_CODE_LINK_HS WITH(NOLOCK) WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                    End With
                    SqlDa.Fill(ds)
                    Sqlcmd = Nothing
                    Sqlconn.Close()
                Catch SqlExcept As SqlException
                    mstrErrorMessage = ""
                    ' Looks up the display text for this SQL Server error number. A blank result
                    ' falls back to the general message below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlExcept.Number.ToString())
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("CASC Product Code Link HS - Database SQL General Error.  Error has been logged.", "Load CASC Product Code Link HS")
                    Else
                        MessageBox.Show("CASC Product Code Link HS - " & mstrErrorMessage, "Load CASC Product Codes Link HS")
                    End If
                    ' Only a Windows administrator's session writes to CalnoRixExceptionEvent, but
                    ' ErrorDatabase.LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcept)
                    End If
                    ErrorDatabase.LogException(SqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    Sqlconn.Close()
                End Try
            Case "SQLite"
                Dim strConnection As String
                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqlConn As New SQLiteConnection(strConnection)
                Dim sqlCmd As New SQLiteCommand
                Dim sqlDa As New SQLiteDataAdapter(sqlCmd)
                Try
                    sqlConn.Open()
                    With sqlCmd
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT CASC_Product_Code || '|' || Description_1 AS CASC_Desc1, Inhouse_Short_Code, CASC_Product_Code, CASC_Product_UOM FROM TTEC_CASC_PRODUCT_CODE_LINK_HS WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                    End With
                    sqlDa.Fill(ds)
                    sqlCmd = Nothing
                    sqlConn.Close()
                Catch sqlExcept As SQLiteException
                    ' SQLite errors show the provider's own message, because no error-number
                    ' lookup is done here.
                    MessageBox.Show("CASC Product Code Link HS - " & sqlExcept.Message, "Load CASC Product Codes Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If
                    ErrorDatabase.LogException(sqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try
            Case Else
                ' The message box appears before returning, so callers must handle a Nothing
                ' result for an unrecognised database type.
                MessageBox.Show("Please check configuration.")
                ds = Nothing
        End Select

        Return ds
    End Function

    ''' <summary>
    ''' Reads TTEC_CASC_PRODUCT_CODE_LINK_HS_AHTN2017 with SELECT *. The columns therefore follow
    ''' that table's definition, not the four-column shape of the other lookups. Errors, empty
    ''' results and unknown database types are handled the same way as in
    ''' LoadProxyByInhouseShortCode1.
    ''' </summary>
    Public Function LoadProxyByInhouseShortCodeOld(ByVal strInhouseShortCode As String) As System.Data.DataSet Implements ICASCProductLinkHS.LoadProxyByInhouseShortCodeOld
        Dim strDatabaseType As String
        strDatabaseType = CalnoRixRegReader.getDatabaseType()
        Dim ds As New DataSet
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnection As String
                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MySqlConn As New MySqlConnection(strConnection)
                Dim MySqlCmd As New MySqlCommand
                Dim MySqlDa As New MySqlDataAdapter(MySqlCmd)
                Try
                    MySqlConn.Open()

                    With MySqlCmd
                        .Connection = MySqlConn
                        ' SELECT * means any column added to or dropped from this table changes
                        ' what callers receive.
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_AHTN2017 WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code)"
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                    End With

                    MySqlDa.Fill(ds)
                    MySqlCmd = Nothing
                    MySqlConn.Close()
                Catch SqlEx As MySqlException
                    Throw SqlEx
                Catch ex As Exception
                    Throw ex
                Finally
                    MySqlConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnection As String
                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim Sqlconn As New SqlConnection(strConnection)
                Dim Sqlcmd As New SqlCommand
                Dim SqlDa As New SqlDataAdapter(Sqlcmd)
                Try
                    Sqlconn.Open()
                    With Sqlcmd
                        .Connection = Sqlconn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_AHTN2017 WITH(NOLOCK) WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                    End With
                    SqlDa.Fill(ds)
                    Sqlcmd = Nothing
                    Sqlconn.Close()
                Catch SqlExcept As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlExcept.Number.ToString())
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("CASC Product Code Link HS - Database SQL General Error.  Error has been logged.", "Load CASC Product Code Link HS")
                    Else
                        MessageBox.Show("CASC Product Code Link HS - " & mstrErrorMessage, "Load CASC Product Codes Link HS")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcept)
                    End If
                    ErrorDatabase.LogException(SqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    Sqlconn.Close()
                End Try
            Case "SQLite"
                Dim strConnection As String
                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqlConn As New SQLiteConnection(strConnection)
                Dim sqlCmd As New SQLiteCommand
                Dim sqlDa As New SQLiteDataAdapter(sqlCmd)
                Try
                    sqlConn.Open()
                    With sqlCmd
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_AHTN2017 WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                    End With
                    sqlDa.Fill(ds)
                    sqlCmd = Nothing
                    sqlConn.Close()
                Catch sqlExcept As SQLiteException
                    MessageBox.Show("CASC Product Code Link HS - " & sqlExcept.Message, "Load CASC Product Codes Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If
                    ErrorDatabase.LogException(sqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
                ds = Nothing
        End Select

        Return ds
    End Function

    ''' <summary>
    ''' Returns the same four columns as LoadProxyByInhouseShortCode1, including the pipe-joined
    ''' CASC_Desc1, but reads them from TTEC_CASC_PRODUCT_CODE_LINK_HS_AHTN2017.
    ''' </summary>
    Public Function LoadProxyByInhouseShortCode1Old(ByVal strInhouseShortCode As String) As System.Data.DataSet Implements ICASCProductLinkHS.LoadProxyByInhouseShortCode1Old
        Dim strDatabaseType As String
        strDatabaseType = CalnoRixRegReader.getDatabaseType()
        Dim ds As New DataSet
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnection As String
                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MySqlConn As New MySqlConnection(strConnection)
                Dim MySqlCmd As New MySqlCommand
                Dim MySqlDa As New MySqlDataAdapter(MySqlCmd)
                Try
                    MySqlConn.Open()

                    With MySqlCmd
                        .Connection = MySqlConn
                        ' The column list must stay in step with LoadProxyByInhouseShortCode1 so
                        ' both lookups keep the same shape.
                        .CommandText = "SELECT CONCAT(CASC_Product_Code, '|', Description_1) AS CASC_Desc1, Inhouse_Short_Code, CASC_Product_Code, CASC_Product_UOM FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_AHTN2017 WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code)"
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                    End With

                    MySqlDa.Fill(ds)
                    MySqlCmd = Nothing
                    MySqlConn.Close()
                Catch SqlEx As MySqlException
                    Throw SqlEx
                Catch ex As Exception
                    Throw ex
                Finally
                    MySqlConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnection As String
                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim Sqlconn As New SqlConnection(strConnection)
                Dim Sqlcmd As New SqlCommand
                Dim SqlDa As New SqlDataAdapter(Sqlcmd)
                Try
                    Sqlconn.Open()
                    With Sqlcmd
                        .Connection = Sqlconn
                        .CommandTimeout = 120
                        ' SQL Server "+" yields NULL when Description_1 is NULL, matching CONCAT
                        ' in the MySQL branch and "||" in the SQLite branch.
                        .CommandText = "SELECT CASC_Product_Code + '|' + Description_1 AS CASC_Desc1, Inhouse_Short_Code, CASC_Product_Code, CASC_Product_UOM FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_AHTN2017 WITH(NOLOCK) WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                    End With
                    SqlDa.Fill(ds)
                    Sqlcmd = Nothing
                    Sqlconn.Close()
                Catch SqlExcept As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlExcept.Number.ToString())
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("CASC Product Code Link HS - Database SQL General Error.  Error has been logged.", "Load CASC Product Code Link HS")
                    Else
                        MessageBox.Show("CASC Product Code Link HS - " & mstrErrorMessage, "Load CASC Product Codes Link HS")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SqlExcept)
                    End If
                    ErrorDatabase.LogException(SqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    Sqlconn.Close()
                End Try
            Case "SQLite"
                Dim strConnection As String
                strConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqlConn As New SQLiteConnection(strConnection)
                Dim sqlCmd As New SQLiteCommand
                Dim sqlDa As New SQLiteDataAdapter(sqlCmd)
                Try
                    sqlConn.Open()
                    With sqlCmd
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT CASC_Product_Code || '|' || Description_1 AS CASC_Desc1, Inhouse_Short_Code, CASC_Product_Code, CASC_Product_UOM FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_AHTN2017 WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                    End With
                    sqlDa.Fill(ds)
                    sqlCmd = Nothing
                    sqlConn.Close()
                Catch sqlExcept As SQLiteException
                    MessageBox.Show("CASC Product Code Link HS - " & sqlExcept.Message, "Load CASC Product Codes Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If
                    ErrorDatabase.LogException(sqlExcept)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
                ds = Nothing
        End Select

        Return ds
    End Function

#End Region

End Class
