Imports MySql.Data
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures

Partial Public Class ItemCASCProductDC
    Inherits MarshalByRefObject
    Implements IItemCASCProduct

#Region " Class Data "

#End Region

#Region " IItemCASCProduct Methods "

    ''' <summary>
    ''' Loads one product entry and its additional entries using the caller's SQL Server transaction
    ''' and its connection. This method never opens, commits or closes anything. If no row matches,
    ''' the structure comes back with its default values.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer) As Structures.structItemCASCProduct Implements [Shared].Interfaces.IItemCASCProduct.Load

        Dim cmdLoad As New SqlClient.SqlCommand
        Dim daLoad As New SqlClient.SqlDataAdapter(cmdLoad)
        Dim dsLoad As New DataSet
        Dim strItemCASCProductTableName As String
        Dim drLoadItemCASCProduct As DataRow
        Dim dsLoadChildRecords As DataSet
        Dim drLoadItemCASCProductAdditional As DataRow
        Dim intItemCASCProductAdditionalCount As Integer
        Dim ItemCASCProductAdditional As Interfaces.IItemCASCProductAdditional

        Dim struct As New structItemCASCProduct

        Try
            With cmdLoad
                .Connection = tr.Connection
                .Transaction = tr
                ' NOLOCK reads uncommitted rows from other transactions without waiting on their
                ' locks. The five key columns together pick the entry, and only the first returned
                ' row is used.
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            End With
            daLoad.Fill(dsLoad)
            cmdLoad = Nothing

        Catch exSQL As SqlException
            mstrErrorMessage = ""
            ' Error text is looked up by the SQL Server error number. A blank result falls back to
            ' the general message below.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Item CASC Product - Database SQL General Error.  Error has been logged.", "Load Item CASC Product")
            Else
                MessageBox.Show("Item CASC Product - " & mstrErrorMessage, "Load Item CASC Product")
            End If
            ' Only administrators get the extra log entry. Every user gets the message box and the
            ' database log entry.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exSQL)
            End If
            'Log Error
            ErrorDatabase.LogException(exSQL)
            Return struct

        Catch exc As Exception
            Throw exc

        End Try

        ' Fill names its first table "Table". Looking it up again by that name reaches the same
        ' table as Tables(0).
        With dsLoad
            strItemCASCProductTableName = .Tables(0).TableName
            ' If no row matched, every field of the returned structure, including the additional
            ' entries array, keeps its default value.
            If .Tables(strItemCASCProductTableName).Rows.Count > 0 Then
                drLoadItemCASCProduct = .Tables(strItemCASCProductTableName).Rows(0)
                ' Convert.ToString turns a DBNull column into an empty string. The numeric
                ' conversions below throw on DBNull, so those columns must hold values.
                struct.JobNumber = Convert.ToString(drLoadItemCASCProduct("Job_Number"))
                struct.CRNumber = Convert.ToString(drLoadItemCASCProduct("CR_Number"))
                struct.UserID = Convert.ToString(drLoadItemCASCProduct("User_ID"))
                struct.ItemNumber = Convert.ToInt32(drLoadItemCASCProduct("Item_Number"))
                struct.SequenceNumber = Convert.ToInt32(drLoadItemCASCProduct("Sequence_Number"))
                struct.CASCProductCode = Convert.ToString(drLoadItemCASCProduct("CASC_Product_Code"))
                struct.CASCProductQuantity = Convert.ToDouble(drLoadItemCASCProduct("CASC_Product_Quantity"))
                struct.CASCProductUOM = Convert.ToString(drLoadItemCASCProduct("CASC_Product_UOM"))

                dsLoadChildRecords = Nothing
                ItemCASCProductAdditional = New ItemCASCProductAdditionalDC
                ' Child records are fetched by job, CR, user, item number, sequence number and
                ' product code inside the same transaction, so only this product's lines come back.
                dsLoadChildRecords = ItemCASCProductAdditional.LoadRecords(tr, strJobNumber, strCRNumber, strUserID, intItemNumber, intSequenceNumber, struct.CASCProductCode)
                ItemCASCProductAdditional = Nothing

                ' The upper bound is the row count minus one. For example, 3 child rows give ReDim
                ' (2), which is three slots, and 0 rows give ReDim (-1), which is an empty array.
                ReDim struct.ItemCASCProductAdditionals(dsLoadChildRecords.Tables(0).Rows.Count - 1)
                intItemCASCProductAdditionalCount = 0
                ' Rows are read from the same (first) table of the child set that gives the array
                ' length.
                For Each drLoadItemCASCProductAdditional In dsLoadChildRecords.Tables(0).Rows
                    ' The key fields and the product code of each additional entry are copied from
                    ' the parent row, not from the child row, so every entry carries the parent's
                    ' keys.
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).JobNumber = Convert.ToString(drLoadItemCASCProduct("Job_Number"))
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).CRNumber = Convert.ToString(drLoadItemCASCProduct("CR_Number"))
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).UserID = Convert.ToString(drLoadItemCASCProduct("User_ID"))
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).ItemNumber = Convert.ToInt32(drLoadItemCASCProduct("Item_Number"))
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).SequenceNumber = Convert.ToInt32(drLoadItemCASCProduct("Sequence_Number"))
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).CASCProductCode = Convert.ToString(drLoadItemCASCProduct("CASC_Product_Code"))
                    ' Fields from here on come from the child row itself.
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).AdditionalSequenceNumber = Convert.ToInt32(drLoadItemCASCProductAdditional("Additional_Sequence_Number"))
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).CASCCodeOne = Convert.ToString(drLoadItemCASCProductAdditional("CASC_Code_One"))
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).CASCCodeTwo = Convert.ToString(drLoadItemCASCProductAdditional("CASC_Code_Two"))
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).CASCCodeThree = Convert.ToString(drLoadItemCASCProductAdditional("CASC_Code_Three"))
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).EndUseDescription1 = Convert.ToString(drLoadItemCASCProductAdditional("End_Use_Description_1"))
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).EndUseDescription2 = Convert.ToString(drLoadItemCASCProductAdditional("End_Use_Description_2"))
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).EndUseDescription3 = Convert.ToString(drLoadItemCASCProductAdditional("End_Use_Description_3"))
                    ' A null Complete_Indicator is read as not complete.
                    If IsDBNull(drLoadItemCASCProductAdditional("Complete_Indicator")) Then
                        struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).CompleteIndicator = False
                    Else
                        struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).CompleteIndicator = Convert.ToBoolean(drLoadItemCASCProductAdditional("Complete_Indicator"))
                    End If
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).TaskID = Convert.ToString(drLoadItemCASCProductAdditional("Task_ID"))
                    ' A null Time_Stamp becomes CalnoRixConstant.MinDate() instead of DBNull, so
                    ' callers compare against that value rather than testing for null.
                    If IsDBNull(drLoadItemCASCProductAdditional("Time_Stamp")) Then
                        struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).TimeStamp = CalnoRixConstant.MinDate()
                    Else
                        struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).TimeStamp = Convert.ToDateTime(drLoadItemCASCProductAdditional("Time_Stamp"))
                    End If

                    intItemCASCProductAdditionalCount += 1
                Next
                dsLoadChildRecords = Nothing

                ' The parent's indicator, task and time stamp are filled only after the child
                ' entries. The order matters for nothing else.
                If IsDBNull(drLoadItemCASCProduct("Complete_Indicator")) Then
                    struct.CompleteIndicator = False
                Else
                    struct.CompleteIndicator = Convert.ToBoolean(drLoadItemCASCProduct("Complete_Indicator"))
                End If
                struct.TaskID = Convert.ToString(drLoadItemCASCProduct("Task_ID"))
                If IsDBNull(drLoadItemCASCProduct("Time_Stamp")) Then
                    struct.TimeStamp = CalnoRixConstant.MinDate()
                Else
                    struct.TimeStamp = Convert.ToDateTime(drLoadItemCASCProduct("Time_Stamp"))
                End If
                drLoadItemCASCProduct = Nothing
            End If
        End With
        dsLoad = Nothing

        Return struct

    End Function

    ''' <summary>
    ''' Works the same way as the SQL Server overload, using the caller's SQLite transaction. SQLite
    ''' has no NOLOCK hint, so the query reads within the transaction as written.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer) As Structures.structItemCASCProduct Implements [Shared].Interfaces.IItemCASCProduct.Load

        Dim cmdLoad As New SQLiteCommand
        Dim daLoad As New SQLiteDataAdapter(cmdLoad)
        Dim dsLoad As New DataSet
        Dim strItemCASCProductTableName As String
        Dim drLoadItemCASCProduct As DataRow
        Dim dsLoadChildRecords As DataSet
        Dim drLoadItemCASCProductAdditional As DataRow
        Dim intItemCASCProductAdditionalCount As Integer
        Dim ItemCASCProductAdditional As Interfaces.IItemCASCProductAdditional

        Dim struct As New structItemCASCProduct

        Try
            With cmdLoad
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            End With
            daLoad.Fill(dsLoad)
            cmdLoad = Nothing

        Catch exSQLite As SQLiteException
            ' The SQLite message is shown as it is. No error-number lookup is done for this
            ' provider.
            MessageBox.Show("Item CASC Product - " & exSQLite.Message, "Load Item CASC Product")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exSQLite)
            End If
            'Log Error
            ErrorDatabase.LogException(exSQLite)
            Return struct

        Catch exc As Exception
            Throw exc

        End Try

        With dsLoad
            strItemCASCProductTableName = .Tables(0).TableName
            If .Tables(strItemCASCProductTableName).Rows.Count > 0 Then
                drLoadItemCASCProduct = .Tables(strItemCASCProductTableName).Rows(0)
                struct.JobNumber = Convert.ToString(drLoadItemCASCProduct("Job_Number"))
                struct.CRNumber = Convert.ToString(drLoadItemCASCProduct("CR_Number"))
                struct.UserID = Convert.ToString(drLoadItemCASCProduct("User_ID"))
                struct.ItemNumber = Convert.ToInt32(drLoadItemCASCProduct("Item_Number"))
                struct.SequenceNumber = Convert.ToInt32(drLoadItemCASCProduct("Sequence_Number"))
                struct.CASCProductCode = Convert.ToString(drLoadItemCASCProduct("CASC_Product_Code"))
                struct.CASCProductQuantity = Convert.ToDouble(drLoadItemCASCProduct("CASC_Product_Quantity"))
                struct.CASCProductUOM = Convert.ToString(drLoadItemCASCProduct("CASC_Product_UOM"))

                dsLoadChildRecords = Nothing
                ItemCASCProductAdditional = New ItemCASCProductAdditionalDC
                ' Same child lookup as the SQL Server overload: by item, sequence number and
                ' product code, within the caller's SQLite transaction.
                dsLoadChildRecords = ItemCASCProductAdditional.LoadRecords(tr, strJobNumber, strCRNumber, strUserID, intItemNumber, intSequenceNumber, struct.CASCProductCode)
                ItemCASCProductAdditional = Nothing

                ' Same sizing rule as above. The first table sets the length and supplies the
                ' rows.
                ReDim struct.ItemCASCProductAdditionals(dsLoadChildRecords.Tables(0).Rows.Count - 1)
                intItemCASCProductAdditionalCount = 0
                For Each drLoadItemCASCProductAdditional In dsLoadChildRecords.Tables(0).Rows
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).JobNumber = Convert.ToString(drLoadItemCASCProduct("Job_Number"))
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).CRNumber = Convert.ToString(drLoadItemCASCProduct("CR_Number"))
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).UserID = Convert.ToString(drLoadItemCASCProduct("User_ID"))
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).ItemNumber = Convert.ToInt32(drLoadItemCASCProduct("Item_Number"))
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).SequenceNumber = Convert.ToInt32(drLoadItemCASCProduct("Sequence_Number"))
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).CASCProductCode = Convert.ToString(drLoadItemCASCProduct("CASC_Product_Code"))
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).AdditionalSequenceNumber = Convert.ToInt32(drLoadItemCASCProductAdditional("Additional_Sequence_Number"))
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).CASCCodeOne = Convert.ToString(drLoadItemCASCProductAdditional("CASC_Code_One"))
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).CASCCodeTwo = Convert.ToString(drLoadItemCASCProductAdditional("CASC_Code_Two"))
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).CASCCodeThree = Convert.ToString(drLoadItemCASCProductAdditional("CASC_Code_Three"))
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).EndUseDescription1 = Convert.ToString(drLoadItemCASCProductAdditional("End_Use_Description_1"))
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).EndUseDescription2 = Convert.ToString(drLoadItemCASCProductAdditional("End_Use_Description_2"))
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).EndUseDescription3 = Convert.ToString(drLoadItemCASCProductAdditional("End_Use_Description_3"))
                    If IsDBNull(drLoadItemCASCProductAdditional("Complete_Indicator")) Then
                        struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).CompleteIndicator = False
                    Else
                        struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).CompleteIndicator = Convert.ToBoolean(drLoadItemCASCProductAdditional("Complete_Indicator"))
                    End If
                    struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).TaskID = Convert.ToString(drLoadItemCASCProductAdditional("Task_ID"))
                    If IsDBNull(drLoadItemCASCProductAdditional("Time_Stamp")) Then
                        struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).TimeStamp = CalnoRixConstant.MinDate()
                    Else
                        struct.ItemCASCProductAdditionals(intItemCASCProductAdditionalCount).TimeStamp = Convert.ToDateTime(drLoadItemCASCProductAdditional("Time_Stamp"))
                    End If

                    intItemCASCProductAdditionalCount += 1
                Next
                dsLoadChildRecords = Nothing

                If IsDBNull(drLoadItemCASCProduct("Complete_Indicator")) Then
                    struct.CompleteIndicator = False
                Else
                    struct.CompleteIndicator = Convert.ToBoolean(drLoadItemCASCProduct("Complete_Indicator"))
                End If
                struct.TaskID = Convert.ToString(drLoadItemCASCProduct("Task_ID"))
                If IsDBNull(drLoadItemCASCProduct("Time_Stamp")) Then
                    struct.TimeStamp = CalnoRixConstant.MinDate()
                Else
                    struct.TimeStamp = Convert.ToDateTime(drLoadItemCASCProduct("Time_Stamp"))
                End If
                drLoadItemCASCProduct = Nothing
            End If
        End With
        dsLoad = Nothing

        Return struct

    End Function

#End Region

#Region " IItemCASCProduct Methods - Optional "

    ''' <summary>
    ''' Loads every product entry for a job, CR and user over a new connection of the configured
    ''' database type. It returns an empty DataSet when the type is unknown or nothing matched.
    ''' </summary>
    Public Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements Interfaces.IItemCASCProduct.LoadRecords
        Dim strDBType As String
        Dim ds As DataSet
        'MySql
        Dim cnString As String
        Dim cnMyConnection As MySql.Data.MySqlClient.MySqlConnection
        Dim cmdMysqlLoad As MySql.Data.MySqlClient.MySqlCommand
        Dim daMysqlLoad As MySql.Data.MySqlClient.MySqlDataAdapter
        'SQLEXPRESS
        Dim cnSqlString As String
        Dim cnSqlConnection As System.Data.SqlClient.SqlConnection
        Dim cmdSqlLoad As System.Data.SqlClient.SqlCommand
        Dim daSqlLoad As System.Data.SqlClient.SqlDataAdapter
        'SQLite
        Dim cnSQLiteString As String
        Dim cnSQLiteConnection As System.Data.SQLite.SQLiteConnection
        Dim cmdSQLiteLoad As System.Data.SQLite.SQLiteCommand
        Dim daSQLiteLoad As System.Data.SQLite.SQLiteDataAdapter

        ' The database type string picks the provider branch below. It must match "MySQL",
        ' "SQLEXPRESS" or "SQLite" exactly, including case.
        strDBType = CalnoRixRegReader.getDatabaseType()

        'Initialize
        ds = New DataSet

        Select Case strDBType

            ' MySQL errors are logged only. Unlike the other two providers, no message box is
            ' shown here.
            Case "MySQL"

                'Initialize
                cnString = CalnoRixRegReader.getConnString(strDBType, "")
                cnMyConnection = New MySql.Data.MySqlClient.MySqlConnection(cnString)
                cmdMysqlLoad = New MySql.Data.MySqlClient.MySqlCommand
                daMysqlLoad = New MySql.Data.MySqlClient.MySqlDataAdapter(cmdMysqlLoad)

                Try
                    cnMyConnection.Open()
                    With cmdMysqlLoad
                        .Connection = cnMyConnection
                        ' The timeout is in seconds, so each query may run up to two minutes
                        ' before the provider gives up.
                        .CommandTimeout = 120
                        ' MySql.Data uses "?" as the parameter prefix here. The names added below
                        ' must carry the same prefix as the ones in the text.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    daMysqlLoad.Fill(ds)
                    cmdMysqlLoad = Nothing
                    cnMyConnection.Close()

                Catch exSQL As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    'Log Error
                    ErrorDatabase.LogException(exSQL)

                Catch exc As Exception
                    Throw exc
                Finally
                    cnMyConnection.Close()
                End Try

            Case "SQLEXPRESS"

                'Initialize
                cnSqlString = CalnoRixRegReader.getConnString(strDBType, "")
                cnSqlConnection = New System.Data.SqlClient.SqlConnection(cnSqlString)
                cmdSqlLoad = New System.Data.SqlClient.SqlCommand
                daSqlLoad = New System.Data.SqlClient.SqlDataAdapter(cmdSqlLoad)

                Try
                    cnSqlConnection.Open()
                    With cmdSqlLoad
                        .Connection = cnSqlConnection
                        .CommandTimeout = 120
                        ' This reads without taking shared locks, so rows written by uncommitted
                        ' transactions can appear.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    daSqlLoad.Fill(ds)
                    cmdSqlLoad = Nothing
                    cnSqlConnection.Close()

                Catch exSQL As System.Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' The same lookup by error number as in Load. A blank message falls back to
                    ' the general text.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Item CASC Product - Database SQL General Error.  Error has been logged.", "Load Item CASC Product")
                    Else
                        MessageBox.Show("Item CASC Product - " & mstrErrorMessage, "Load Item CASC Product")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If
                    'Log Error
                    ErrorDatabase.LogException(exSQL)

                Catch exc As Exception
                    Throw exc
                Finally
                    cnSqlConnection.Close()
                End Try

            Case "SQLite"

                'Initialize
                cnSQLiteString = CalnoRixRegReader.getConnString(strDBType, "")
                cnSQLiteConnection = New System.Data.SQLite.SQLiteConnection(cnSQLiteString)
                cmdSQLiteLoad = New System.Data.SQLite.SQLiteCommand
                daSQLiteLoad = New System.Data.SQLite.SQLiteDataAdapter(cmdSQLiteLoad)

                Try
                    'Load DataSet
                    cnSQLiteConnection.Open()
                    With cmdSQLiteLoad
                        .Connection = cnSQLiteConnection
                        .CommandTimeout = 120
                        ' No item or sequence filter is applied. Every entry for the job, CR and
                        ' user is returned.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    daSQLiteLoad.Fill(ds)
                    cmdSQLiteLoad = Nothing
                    cnSQLiteConnection.Close()

                Catch exSQLite As SQLiteException
                    MessageBox.Show("Item CASC Product - " & exSQLite.Message, "Load Item CASC Product")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exSQLite)
                    End If
                    'Log Error
                    ErrorDatabase.LogException(exSQLite)

                Catch exc As Exception
                    Throw exc
                Finally
                    cnSQLiteConnection.Close()
                End Try

            ' An unrecognised type only shows this prompt. No query runs, and the empty DataSet
            ' below is returned.
            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

        ' After a caught database error, the DataSet holds whatever Fill managed to load, possibly
        ' no tables at all. Callers should check Tables.Count before reading Tables(0).
        Return ds

    End Function

    ''' <summary>
    ''' Loads every product entry for a job, CR and user inside the caller's MySQL transaction. The
    ''' connection comes from the transaction and stays open for the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function LoadRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As System.Data.DataSet Implements [Shared].Interfaces.IItemCASCProduct.LoadRecords

        Dim cmdLoadRecords As New MySql.Data.MySqlClient.MySqlCommand
        Dim daLoadRecords As New MySql.Data.MySqlClient.MySqlDataAdapter(cmdLoadRecords)
        Dim dsLoadRecords As New DataSet

        Try
            With cmdLoadRecords
                ' The command must use the transaction's own connection. MySql.Data rejects a
                ' transaction tied to a different connection.
                .Connection = tr.Connection
                .Transaction = tr
                ' There is no command timeout set here, so the provider default applies, unlike
                ' the two-minute limit in the overload above.
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With
            daLoadRecords.Fill(dsLoadRecords)
            cmdLoadRecords = Nothing

        Catch exSQL As MySql.Data.MySqlClient.MySqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", exSQL.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Item CASC Product - Database SQL General Error.  Error has been logged.", "Load Item CASC Product")
            Else
                MessageBox.Show("Item CASC Product - " & mstrErrorMessage, "Load Item CASC Product")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exSQL)
            End If
            'Log Error
            ErrorDatabase.LogException(exSQL)

        Catch exc As Exception
            Throw exc

        End Try

        Return dsLoadRecords

    End Function

#End Region

End Class
