Imports System
Imports System.Data
Imports System.Windows.Forms
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ApplicationServices
Imports MySql
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports QuareVel.Shared.Interfaces

Partial Public Class ItemCASCProductAdditionalDC
    Inherits MarshalByRefObject
    Implements IItemCASCProductAdditional

#Region " Class Members "

#End Region

#Region " Shared/Common Methods using System.Data.SqlClient "

    ''' <summary>
    ''' Returns every row for one line item, across all sequence numbers and product codes. It runs
    ''' on the caller's transaction and connection, so tr must be set and its connection open, and
    ''' the connection is neither opened nor closed here.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As SqlTransaction, ByVal strJobNumber As String, _
                                ByVal strCRNumber As String, ByVal strUserID As String, _
                                ByVal intItemNumber As Integer) As DataSet Implements IItemCASCProductAdditional.LoadRecords
        Dim cmdToExecute As SqlCommand = New SqlCommand
        Dim adapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
        Dim dstTemp As DataSet = New DataSet

        Try
            With cmdToExecute
                .Connection = tr.Connection
                .Transaction = tr
                ' WITH(NOLOCK) lets the read go ahead without waiting on locks, so it can return
                ' rows another transaction has not committed yet.
                .CommandText = "SELECT * " +
                               "FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WITH(NOLOCK) " +
                               "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " +
                               "AND User_ID = @User_ID AND Item_Number = @Item_Number)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
            End With
            ' If the query fails and the error is handled below, the returned DataSet may hold no
            ' tables, so check Tables.Count before reading Tables(0).
            adapter.Fill(dstTemp)
            cmdToExecute = Nothing
        Catch SQLex As SqlException
            mstrErrorMessage = ""
            ' An empty lookup result means no message is stored for this error number, and the
            ' general text is shown instead.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLex.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Item CASC Product Additional - Database SQL General Error." + _
                                "  Error has been logged.", "Load Item CASC Product Additional")
            Else
                MessageBox.Show("Item CASC Product Additional - " + mstrErrorMessage, _
                                "Load Item CASC Product Additional")
            End If
            ' The extra log without a prompt is written only for Windows administrators, while the
            ' database log below is written for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(SQLex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(SQLex)

        Catch ex As Exception
            ' Errors other than database errors reach the caller, and no message box is shown for
            ' them.
            Throw ex
        End Try
        'returning the dataset back to the caller  
        Return dstTemp
    End Function

    ''' <summary>
    ''' SQLite version of the four-key load, run inside the caller's transaction. It has no NOLOCK
    ''' hint because SQLite does not support that syntax.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, _
                                ByVal strCRNumber As String, ByVal strUserID As String, _
                                ByVal intItemNumber As Integer) As DataSet Implements IItemCASCProductAdditional.LoadRecords
        Dim cmdToExecute As SQLiteCommand = New SQLiteCommand
        Dim adapter As SQLiteDataAdapter = New SQLiteDataAdapter(cmdToExecute)
        Dim dstTemp As DataSet = New DataSet

        Try
            With cmdToExecute
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL " +
                    "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
            End With
            adapter.Fill(dstTemp)
            cmdToExecute = Nothing
        Catch SQLitex As SQLiteException
            ' The SQLite text goes straight to the user, because there is no message lookup for
            ' SQLite errors.
            MessageBox.Show("Item CASC Product Additional - " + SQLitex.Message, _
                            "Load Item CASC Product Additional")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(SQLitex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(SQLitex)
        Catch ex As Exception
            Throw ex
        End Try
        'returning the dataset back to the caller  
        Return dstTemp
    End Function

#End Region

#Region " Query Methods by Key "

    ''' <summary>
    ''' Loads at most the rows matching all six key values, opening and closing its own connection.
    ''' The database type read from the registry picks the provider, and it must be exactly "MySQL",
    ''' "SQLEXPRESS" or "SQLite".
    ''' </summary>
    Public Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                                ByVal strUserID As String, ByVal intItemNumber As Integer, _
                                ByVal intSequenceNumber As Integer, ByVal strCASCProductCode As String) As DataSet _
            Implements IItemCASCProductAdditional.LoadRecords
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dstTemp As DataSet = New DataSet

        Select Case strDatabaseType
            Case "MySQL"
                Dim msqconn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim mscnGet As MySqlConnection = New MySqlConnection(msqconn)
                Dim mscmdGet As MySqlCommand = New MySqlCommand
                Dim mysqlAdapter As MySqlDataAdapter = New MySqlDataAdapter(mscmdGet)

                Try
                    mscnGet.Open()
                    With mscmdGet
                        .Connection = mscnGet
                        ' Allows the query up to 120 seconds. The transaction overloads keep the
                        ' provider's default timeout.
                        .CommandTimeout = 120
                        ' MySQL names its parameters with a ? prefix, while SQL Server and SQLite
                        ' use @. Each name in the text must match a parameter added below.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL " +
                            "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID" +
                            " AND Item_Number = ?Item_Number AND Sequence_Number = ?Sequence_Number" +
                            " AND  CASC_Product_Code = ?CASC_Product_Code)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Item_Number", intItemNumber)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                        .Parameters.Add("?CASC_Product_Code", strCASCProductCode)
                    End With
                    mysqlAdapter.Fill(dstTemp)
                    mscmdGet = Nothing
                    ' The connection is closed here after Fill, and again in Finally on any error.
                    mscnGet.Close()
                Catch SQLex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                Finally
                    mscnGet.Close()
                End Try

            Case "SQLEXPRESS"
                Dim connString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqlconn As SqlConnection = New SqlConnection(connString)
                Dim cmdToExecute As SqlCommand = New SqlCommand
                Dim adapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)

                Try
                    sqlconn.Open()
                    With cmdToExecute
                        .Connection = sqlconn
                        .CommandTimeout = 120
                        ' NOLOCK is used only on SQL Server, so this read does not wait on locks
                        ' held by writers.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WITH(NOLOCK) " +
                            "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND " +
                            "User_ID = @User_ID AND Item_Number = @Item_Number AND Sequence_Number = @Sequence_Number" +
                            " AND  CASC_Product_Code = @CASC_Product_Code)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                    End With
                    adapter.Fill(dstTemp)
                    cmdToExecute = Nothing
                    sqlconn.Close()
                Catch SQLex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Item CASC Product Additional - Database SQL General Error." + _
                                        "  Error has been logged.", "Load Item CASC Product Additional")
                    Else
                        MessageBox.Show("Item CASC Product Additional - " + mstrErrorMessage, _
                                        "Load Item CASC Product Additional")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(SQLex)

                Catch ex As Exception
                    Throw ex
                Finally
                    sqlconn.Close()
                End Try

            Case "SQLite"
                Dim sqliteconn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqlitecnGet As SQLiteConnection = New SQLiteConnection(sqliteconn)
                Dim sqlitecmdGet As SQLiteCommand = New SQLiteCommand
                Dim sqliteAdapter As SQLiteDataAdapter = New SQLiteDataAdapter(sqlitecmdGet)

                Try
                    sqlitecnGet.Open()
                    With sqlitecmdGet
                        .Connection = sqlitecnGet
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL " +
                            "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID" +
                            " AND Item_Number = @Item_Number AND Sequence_Number = @Sequence_Number" +
                            " AND  CASC_Product_Code = @CASC_Product_Code)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                    End With
                    sqliteAdapter.Fill(dstTemp)
                    sqlitecmdGet = Nothing
                    sqlitecnGet.Close()
                Catch SQLitex As SQLiteException
                    MessageBox.Show("Item CASC Product Additional - " + SQLitex.Message, _
                                    "Load Item CASC Product Additional")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(SQLitex)
                    End If
                    Call TradEConnectDC.ErrorDatabase.LogException(SQLitex)
                Catch ex As Exception
                    Throw ex
                Finally
                    sqlitecnGet.Close()
                End Try

            ' An unknown database type runs no query, and the caller gets an empty DataSet with no
            ' tables.
            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

        ' On a handled database error, or with an unknown type, this DataSet may be empty, so
        ' check Tables.Count before reading Tables(0).
        Return dstTemp

    End Function

    ''' <summary>
    ''' Six-key load that runs on the caller's MySQL transaction and connection. The caller opens,
    ''' commits and closes them.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, _
                                ByVal strCRNumber As String, ByVal strUserID As String, _
                                ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer, _
                                ByVal strCASCProductCode As String) As DataSet Implements IItemCASCProductAdditional.LoadRecords
        Dim cmdToExecute As MySqlCommand = New MySqlCommand
        Dim adapter As MySqlDataAdapter = New MySqlDataAdapter(cmdToExecute)
        Dim dstTemp As DataSet = New DataSet

        Try
            With cmdToExecute
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL " +
                            "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID" +
                            " AND Item_Number = ?Item_Number AND Sequence_Number = ?Sequence_Number" +
                            " AND CASC_Product_Code = ?CASC_Product_Code)"

                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Item_Number", intItemNumber)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                .Parameters.Add("?CASC_Product_Code", strCASCProductCode)
            End With
            adapter.Fill(dstTemp)
            cmdToExecute = Nothing
        Catch SQLex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(SQLex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(SQLex)
        Catch ex As Exception
            Throw ex
        End Try
        'returning the dataset back to the caller  
        Return dstTemp
    End Function

    ''' <summary>
    ''' Six-key load that runs on the caller's SQL Server transaction. The NOLOCK hint still lets it
    ''' read uncommitted rows from other transactions.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As SqlTransaction, ByVal strJobNumber As String, _
                                ByVal strCRNumber As String, ByVal strUserID As String, _
                                ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer, _
                                ByVal strCASCProductCode As String) As DataSet Implements IItemCASCProductAdditional.LoadRecords
        Dim cmdToExecute As SqlCommand = New SqlCommand
        Dim adapter As SqlDataAdapter = New SqlDataAdapter(cmdToExecute)
        Dim dstTemp As DataSet = New DataSet

        Try
            With cmdToExecute
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * " +
                               "FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WITH(NOLOCK) " +
                               "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " +
                               "AND User_ID = @User_ID AND Item_Number = @Item_Number" +
                               " AND Sequence_Number = @Sequence_Number" +
                               " AND CASC_Product_Code = @CASC_Product_Code)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
            End With
            adapter.Fill(dstTemp)
            cmdToExecute = Nothing
        Catch SQLex As SqlException
            mstrErrorMessage = ""
            ' The lookup uses the "SQLEXPRESS" section with the numeric SQL Server error code, and
            ' a blank result falls back to the general message.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLex.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Item CASC Product Additional - Database SQL General Error." + _
                                "  Error has been logged.", "Load Item CASC Product Additional")
            Else
                MessageBox.Show("Item CASC Product Additional - " + mstrErrorMessage, _
                                "Load Item CASC Product Additional")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(SQLex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(SQLex)

        Catch ex As Exception
            Throw ex
        End Try
        'returning the dataset back to the caller  
        Return dstTemp
    End Function

    ''' <summary>
    ''' Six-key load that runs on the caller's SQLite transaction and connection. tr must be set and
    ''' its connection open.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, _
                                ByVal strCRNumber As String, ByVal strUserID As String, _
                                ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer, _
                                ByVal strCASCProductCode As String) As DataSet Implements IItemCASCProductAdditional.LoadRecords
        Dim cmdToExecute As SQLiteCommand = New SQLiteCommand
        Dim adapter As SQLiteDataAdapter = New SQLiteDataAdapter(cmdToExecute)
        Dim dstTemp As DataSet = New DataSet

        Try
            With cmdToExecute
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL " +
                               "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " + _
                               "AND User_ID = @User_ID AND Item_Number = @Item_Number" +
                               " AND Sequence_Number = @Sequence_Number" +
                               " AND CASC_Product_Code = @CASC_Product_Code)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
            End With
            adapter.Fill(dstTemp)
            cmdToExecute = Nothing
        Catch SQLitex As SQLiteException
            ' The user sees the raw SQLite message, and the exception is then logged.
            MessageBox.Show("Item CASC Product Additional - " + SQLitex.Message, _
                            "Load Item CASC Product Additional")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(SQLitex)
            End If
            Call TradEConnectDC.ErrorDatabase.LogException(SQLitex)
        Catch ex As Exception
            Throw ex
        End Try
        'returning the dataset back to the caller  
        Return dstTemp
    End Function

#End Region

End Class
