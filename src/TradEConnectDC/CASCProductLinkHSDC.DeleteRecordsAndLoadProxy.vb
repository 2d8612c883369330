Option Strict On

Imports TradEConnectShared
Imports CalnoRix.Utilities
Imports CalnoRix.Utilities.Text
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports MySql.Data

Partial Public Class CASCProductLinkHSDC
    Inherits MarshalByRefObject
    Implements Interfaces.ICASCProductLinkHS

#Region "Private Method"

    ''' <summary>
    ''' Deletes every link row for one short code on SQL Server, inside the caller's transaction.
    ''' The caller owns commit, rollback and closing the connection, and a code with no rows deletes
    ''' nothing without error.
    ''' </summary>
    <CLSCompliant(False)> Public Sub DeleteRecords(ByVal tr As SqlClient.SqlTransaction, _
                                                 ByVal strInhouseShortCode As String) Implements Interfaces.ICASCProductLinkHS.DeleteRecords

        Dim cmd As New SqlCommand

        Try
            With cmd
                ' The command borrows the transaction's connection so it runs in the same session;
                ' a transaction already committed or rolled back gives Nothing here.
                .Connection = tr.Connection
                .Transaction = tr
                ' Equality never matches NULL, so rows with no short code are never removed by
                ' this statement.
                .CommandText = "DELETE " & _
                                "FROM TTEC_CASC_PRODUCT_CODE_LINK_HS " & _
                              "WHERE (Inhouse_Short_Code =  @Inhouse_Short_Code)"
                .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)

                .ExecuteNonQuery()
            End With
        Catch SQLex As SqlException
            ' Logged and rethrown: the caller shows the error and rolls back its transaction.
            ' Only administrators get the extra prompt-less log; ErrorDatabase records the error
            ' for every user.
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLex)
            End If
            ErrorDatabase.LogException(SQLex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
        cmd = Nothing

    End Sub

    ''' <summary>
    ''' SQLite version of the same delete.
    ''' </summary>
    <CLSCompliant(False)> Public Sub DeleteRecords(ByVal tr As SQLiteTransaction, _
                                                      ByVal strInhouseShortCode As String) Implements Interfaces.ICASCProductLinkHS.DeleteRecords

        Dim cmd As New SQLiteCommand

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE " & _
                                "FROM TTEC_CASC_PRODUCT_CODE_LINK_HS " & _
                              "WHERE (Inhouse_Short_Code =  @Inhouse_Short_Code)"
                .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)

                .ExecuteNonQuery()
            End With
        Catch ex As SQLiteException
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
        cmd = Nothing

    End Sub

    ''' <summary>
    ''' MySQL delete against the older tariff edition's table, run in the caller's transaction.
    ''' </summary>
    <CLSCompliant(False)> Public Sub DeleteRecordsOld(ByVal tr As MySqlClient.MySqlTransaction, _
                                                        ByVal strInhouseShortCode As String) Implements Interfaces.ICASCProductLinkHS.DeleteRecordsOld

        Dim cmd As New MySqlClient.MySqlCommand

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE " & _
                                "FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_AHTN2017 " & _
                              "WHERE (Inhouse_Short_Code =  ?Inhouse_Short_Code)"
                ' The name must carry the same ? prefix as the placeholder in the statement, or
                ' the value is not bound.
                .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)

                .ExecuteNonQuery()
            End With
        Catch ex As SqlException
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try
        cmd = Nothing

    End Sub

    ''' <summary>
    ''' SQL Server delete against the older tariff edition's table; errors are handled as in
    ''' DeleteRecords.
    ''' </summary>
    <CLSCompliant(False)> Public Sub DeleteRecordsOld(ByVal tr As SqlClient.SqlTransaction, _
                                                  ByVal strInhouseShortCode As String) Implements Interfaces.ICASCProductLinkHS.DeleteRecordsOld

        Dim cmd As New SqlCommand

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE " & _
                                "FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_AHTN2017 " & _
                              "WHERE (Inhouse_Short_Code =  @Inhouse_Short_Code)"
                .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)

                .ExecuteNonQuery()
            End With
        Catch SQLex As SqlException
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLex)
            End If
            ErrorDatabase.LogException(SQLex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
        cmd = Nothing

    End Sub

    ''' <summary>
    ''' SQLite delete against the older tariff edition's table; the caller owns the transaction.
    ''' </summary>
    <CLSCompliant(False)> Public Sub DeleteRecordsOld(ByVal tr As SQLiteTransaction, _
                                                      ByVal strInhouseShortCode As String) Implements Interfaces.ICASCProductLinkHS.DeleteRecordsOld

        Dim cmd As New SQLiteCommand

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE " & _
                                "FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_AHTN2017 " & _
                              "WHERE (Inhouse_Short_Code =  @Inhouse_Short_Code)"
                .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)

                .ExecuteNonQuery()
            End With
        Catch ex As SQLiteException
            If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
        cmd = Nothing

    End Sub

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Loads every link row. The backend is read per call, so a configuration change applies to the
    ''' next load. Returns Nothing for an unknown type, and after a reported SQL Server or SQLite
    ''' error the DataSet has no tables.
    ''' </summary>
    Public Function LoadProxy() As DataSet Implements Interfaces.ICASCProductLinkHS.LoadProxy

        Dim info As String
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType

        Dim dsData As New DataSet

        ' The labels must match the configured type string exactly, including case.
        Select Case strDBType
            Case "MySQL"
                info = CalnoRixRegReader.getConnString(strDBType)
                Dim conn As New MySqlClient.MySqlConnection(info)

                Dim cmd As New MySqlClient.MySqlCommand

                ' The adapter keeps a reference to cmd, so the connection and text set below are
                ' what Fill uses.
                Dim da As New MySqlClient.MySqlDataAdapter(cmd)

                Try
                    ' Opened by hand, so Fill leaves the connection open and the explicit Close
                    ' after it is needed.
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE_LINK_HS"
                    End With
                    da.Fill(dsData)
                    cmd = Nothing
                    conn.Close()
                Catch SQLex As MySql.Data.MySqlClient.MySqlException
                    Throw SQLex
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try
            Case "SQLEXPRESS"
                info = CalnoRixRegReader.getConnString(strDBType)
                Dim conn As New SqlClient.SqlConnection(info)

                Dim cmd As New SqlClient.SqlCommand

                Dim da As New SqlClient.SqlDataAdapter(cmd)

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        ' 120 seconds instead of the provider default of 30, to allow the whole
                        ' table to be read.
                        .CommandTimeout = 120
                        ' NOLOCK reads without waiting on writers' locks and may return rows from
                        ' transactions not yet committed.
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE_LINK_HS WITH(NOLOCK)"
                    End With
                    da.Fill(dsData)
                    cmd = Nothing
                    conn.Close()
                Catch SQLex As SqlException
                    mstrErrorMessage = ""

                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLex.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CASC Product Code Link HS - Database SQL General Error.  Error has been logged.", "Load CASC Product Code Link HS")
                    Else
                        MessageBox.Show("CASC Product Code Link HS - " & mstrErrorMessage, "Load CASC Product Codes Link HS")
                    End If
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try
            Case "SQLite"
                info = CalnoRixRegReader.getConnString(strDBType)
                Dim conn As New SQLiteConnection(info)

                Dim cmd As New SQLiteCommand

                Dim da As New SQLiteDataAdapter(cmd)

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE_LINK_HS"
                    End With
                    da.Fill(dsData)
                    cmd = Nothing
                    conn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("CASC Product Code Link HS - " & ex.Message, "Load CASC Product Codes Link HS")
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
                ' Callers get Nothing rather than an empty DataSet and must test for it before
                ' touching Tables.
                dsData = Nothing
        End Select

        Return dsData

    End Function


    ''' <summary>
    ''' Same flow and error handling as LoadProxy, reading the older tariff edition's table.
    ''' </summary>
    Public Function LoadProxyOld() As DataSet Implements Interfaces.ICASCProductLinkHS.LoadProxyOld

        Dim info As String
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType

        Dim dsData As New DataSet

        Select Case strDBType
            Case "MySQL"
                info = CalnoRixRegReader.getConnString(strDBType)
                Dim conn As New MySqlClient.MySqlConnection(info)

                Dim cmd As New MySqlClient.MySqlCommand

                Dim da As New MySqlClient.MySqlDataAdapter(cmd)

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_AHTN2017"
                    End With
                    da.Fill(dsData)
                    cmd = Nothing
                    conn.Close()
                Catch SQLex As MySql.Data.MySqlClient.MySqlException
                    Throw SQLex
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try
            Case "SQLEXPRESS"
                info = CalnoRixRegReader.getConnString(strDBType)
                Dim conn As New SqlClient.SqlConnection(info)

                Dim cmd As New SqlClient.SqlCommand

                Dim da As New SqlClient.SqlDataAdapter(cmd)

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        ' The same NOLOCK read rule applies to the older table.
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_AHTN2017 WITH(NOLOCK)"
                    End With
                    da.Fill(dsData)
                    cmd = Nothing
                    conn.Close()
                Catch SQLex As SqlException
                    mstrErrorMessage = ""

                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLex.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CASC Product Code Link HS - Database SQL General Error.  Error has been logged.", "Load CASC Product Code Link HS")
                    Else
                        MessageBox.Show("CASC Product Code Link HS - " & mstrErrorMessage, "Load CASC Product Codes Link HS")
                    End If
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try
            Case "SQLite"
                info = CalnoRixRegReader.getConnString(strDBType)
                Dim conn As New SQLiteConnection(info)

                Dim cmd As New SQLiteCommand

                Dim da As New SQLiteDataAdapter(cmd)

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_AHTN2017"
                    End With
                    da.Fill(dsData)
                    cmd = Nothing
                    conn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("CASC Product Code Link HS - " & ex.Message, "Load CASC Product Codes Link HS")
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
                dsData = Nothing
        End Select

        Return dsData

    End Function

    ''' <summary>
    ''' Loads the links for one short code. No match gives one table with zero rows, while an
    ''' unknown database type gives Nothing.
    ''' </summary>
    Public Function LoadProxyByInhouseShortCode(strInhouseShortCode As String) As DataSet Implements Interfaces.ICASCProductLinkHS.LoadProxyByInhouseShortCode

        Dim info As String
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType

        Dim dsData As New DataSet

        Select Case strDBType
            Case "MySQL"
                info = CalnoRixRegReader.getConnString(strDBType)
                Dim conn As New MySqlClient.MySqlConnection(info)

                Dim cmd As New MySqlClient.MySqlCommand

                Dim da As New MySqlClient.MySqlDataAdapter(cmd)

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE_LINK_HS WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code)"
                        ' The ? prefix must match the placeholder in the statement.
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                    End With
                    da.Fill(dsData)
                    cmd = Nothing
                    conn.Close()
                Catch SQLex As MySql.Data.MySqlClient.MySqlException
                    Throw SQLex
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try
            Case "SQLEXPRESS"
                info = CalnoRixRegReader.getConnString(strDBType)
                Dim conn As New SqlClient.SqlConnection(info)

                Dim cmd As New SqlClient.SqlCommand

                Dim da As New SqlClient.SqlDataAdapter(cmd)

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        ' With NOLOCK, rows being deleted in another uncommitted transaction can
                        ' still appear.
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE_LINK_HS WITH(NOLOCK) WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                    End With
                    da.Fill(dsData)
                    cmd = Nothing
                    conn.Close()
                Catch SQLex As SqlException
                    mstrErrorMessage = ""

                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLex.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CASC Product Code Link HS - Database SQL General Error.  Error has been logged.", "Load CASC Product Code Link HS")
                    Else
                        MessageBox.Show("CASC Product Code Link HS - " & mstrErrorMessage, "Load CASC Product Codes Link HS")
                    End If
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try
            Case "SQLite"
                info = CalnoRixRegReader.getConnString(strDBType)
                Dim conn As New SQLiteConnection(info)

                Dim cmd As New SQLiteCommand

                Dim da As New SQLiteDataAdapter(cmd)

                Try
                    conn.Open()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE_LINK_HS WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                    End With
                    da.Fill(dsData)
                    cmd = Nothing
                    conn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("CASC Product Code Link HS - " & ex.Message, "Load CASC Product Codes Link HS")
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
                dsData = Nothing
        End Select

        Return dsData

    End Function

#End Region

End Class
