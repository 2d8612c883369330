Option Strict On
Option Explicit On

Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports CalnoRix.Utilities

Partial Public Class ItemCertificateDescriptionDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IItemDescription

#Region " Load Methods "

    ''' <summary>
    ''' Reads every row for one job, certificate request and user. It opens and closes its own
    ''' connection, chosen by the configured database type. Handled database errors are shown and
    ''' logged rather than thrown, so the caller still gets a DataSet. That DataSet may hold no
    ''' tables.
    ''' </summary>
    Public Function LoadRecords(ByVal strJobNumber As String, _
         ByVal strCRNumber As String, ByVal strUserID As String) As DataSet _
         Implements QuareVel.Shared.Interfaces.IItemDescription.LoadRecords

        ' The returned string must match one of the Case labels below exactly. Any other value
        ' falls through to the configuration prompt.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim ds As New DataSet

        Select Case strDatabaseType
            Case "MySQL"
                Dim connectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New MySqlConnection(connectionString)
                Dim CMD As New MySqlCommand
                ' The adapter keeps a reference to this command, so the connection, text and
                ' parameters set afterwards still apply when Fill runs.
                Dim da As New MySqlDataAdapter(CMD)

                Try
                    cn.Open()
                    With CMD
                        .Connection = cn
                        ' The timeout is 120 seconds. The transaction overloads set none, so the
                        ' provider default applies there.
                        .CommandTimeout = 120
                        ' MySQL parameters use the ?name prefix, while the SQL Server and SQLite
                        ' branches use @name. Keep the placeholder and the Parameters.Add name
                        ' identical when editing.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number = ?Job_Number " & _
                                  "AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    ' Fill adds one table to ds, holding the columns returned by SELECT *. If no
                    ' rows match, the table is still added but is empty.
                    da.Fill(ds)
                    CMD = Nothing
                    cn.Close()
                Catch sqlex As MySqlException
                    ' Only users in the local Administrators role get the extra LogNoPrompt entry.
                    ' The ErrorDatabase log on the next line is written for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    TradEConnectDC.ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim connectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SqlConnection(connectionString)
                Dim CMD As New SqlCommand
                Dim da As New SqlDataAdapter(CMD)

                Try
                    cn.Open()

                    With CMD
                        .Connection = cn
                        .CommandTimeout = 120
                        ' With the NOLOCK table hint, SQL Server takes no shared locks for this
                        ' read. Rows from transactions that are still uncommitted can therefore be
                        ' returned.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WITH(NOLOCK) WHERE (Job_Number = @Job_Number " & _
                                  "AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                        ' AddWithValue infers each parameter type from the .NET value. A String
                        ' maps to nvarchar, and in the item overloads an Integer maps to int.
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    da.Fill(ds)
                    CMD = Nothing
                    cn.Close()
                Catch sqlex As SqlException
                    mstrErrorMessage = ""
                    ' The message is looked up by the numeric SQL Server error code, for example
                    ' "2627" for error 2627. If the lookup gives an empty or blank string, the
                    ' general message below is shown instead.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlex.Number.ToString)

                    ' Trim makes a message made only of spaces count as empty, so the user still
                    ' sees the general text.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Load Item Description")
                    Else
                        MessageBox.Show("Item Description - " & mstrErrorMessage, "Load Item Description")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    TradEConnectDC.ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Close()
                End Try

            Case "SQLite"

                Dim connectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SQLiteConnection(connectionString)
                Dim CMD As New SQLiteCommand
                Dim da As New SQLiteDataAdapter(CMD)

                Try
                    cn.Open()

                    With CMD
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number = @Job_Number " & _
                                  "AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    da.Fill(ds)
                    CMD = Nothing
                    cn.Close()
                Catch liteex As SQLiteException
                    ' SQLite errors have no message lookup, so the provider's own message text is
                    ' shown as it is.
                    MessageBox.Show("Item Description - " & liteex.Message, "Load Item Description")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(liteex)
                    TradEConnectDC.ErrorDatabase.LogException(liteex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Close()
                End Try

            ' No query runs here. The empty DataSet created above is returned with no tables.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select


        ' Callers should check ds.Tables.Count before reading Tables(0). It is zero for an unknown
        ' database type, and it may be zero after a handled error.
        Return ds

    End Function

    ''' <summary>
    ''' This overload runs inside the caller's open MySQL transaction. It never opens, closes or
    ''' commits the connection, because the caller owns both the connection and the transaction.
    ''' </summary>
    <CLSCompliant(False)> _
Public Function LoadRecords(ByVal tr As MySqlTransaction, _
     ByVal strJobNumber As String, ByVal strCRNumber As String, _
     ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.IItemDescription.LoadRecords

        Dim CMD As New MySqlCommand
        Dim da As New MySqlDataAdapter(CMD)
        Dim ds As New DataSet

        Try
            With CMD
                ' The command must use the transaction's own connection. The provider rejects a
                ' command whose Transaction belongs to a different connection.
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number = ?Job_Number " & _
                            "AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With

            da.Fill(ds)
            CMD = Nothing

        Catch sqlex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlex)
            TradEConnectDC.ErrorDatabase.LogException(sqlex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' This overload runs inside the caller's SQL Server transaction. The connection stays open
    ''' after the call, and the NOLOCK hint still applies within the transaction.
    ''' </summary>
    <CLSCompliant(False)> _
Public Function LoadRecords(ByVal tr As SqlTransaction, _
     ByVal strJobNumber As String, ByVal strCRNumber As String, _
     ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.IItemDescription.LoadRecords

        Dim CMD As New SqlCommand
        Dim da As New SqlDataAdapter(CMD)
        Dim ds As New DataSet

        Try
            With CMD
                .Connection = tr.Connection
                .Transaction = tr

                ' The filter is the same as in the stand-alone SQL Server query. Keep the two
                ' texts in step when the columns or the filter change.
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WITH(NOLOCK) WHERE (Job_Number = @Job_Number " & _
                            "AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With

            da.Fill(ds)
            CMD = Nothing

        Catch sqlex As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlex.Number.ToString)

            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Load Item Description")
            Else
                MessageBox.Show("Item Description - " & mstrErrorMessage, "Load Item Description")
            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlex)
            TradEConnectDC.ErrorDatabase.LogException(sqlex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' This overload runs inside the caller's SQLite transaction. It leaves the connection and the
    ''' transaction as it found them.
    ''' </summary>
    <CLSCompliant(False)> _
Public Function LoadRecords(ByVal tr As SQLiteTransaction, _
     ByVal strJobNumber As String, ByVal strCRNumber As String, _
     ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.IItemDescription.LoadRecords

        Dim CMD As New SQLiteCommand
        Dim da As New SQLiteDataAdapter(CMD)
        Dim ds As New DataSet

        Try
            With CMD
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number = @Job_Number " & _
                            "AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With

            da.Fill(ds)
            CMD = Nothing

        Catch liteex As SQLiteException
            MessageBox.Show("Item Description - " & liteex.Message, "Load Item Description")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(liteex)
            TradEConnectDC.ErrorDatabase.LogException(liteex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' This overload narrows the read to one item number and one description type, on top of the
    ''' job, request and user filter. It follows the same per-database branching and the same error
    ''' handling as the three-key overload.
    ''' </summary>
    Public Function LoadRecords(ByVal strJobNumber As String, _
     ByVal strCRNumber As String, ByVal strUserID As String, _
     ByVal intItemNumber As Integer, ByVal strDescriptionType As String) As DataSet _
     Implements QuareVel.Shared.Interfaces.IItemDescription.LoadRecords

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim ds As New DataSet

        Select Case strDatabaseType
            Case "MySQL"
                Dim connectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New MySqlConnection(connectionString)
                Dim CMD As New MySqlCommand
                Dim da As New MySqlDataAdapter(CMD)

                Try
                    cn.Open()
                    With CMD
                        .Connection = cn
                        .CommandTimeout = 120
                        ' All five conditions are joined with AND. A row appears only if it
                        ' matches every key exactly, so a null or mismatched description type
                        ' returns no rows.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number = ?Job_Number " & _
                                  "AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number AND " & _
                                  "Description_Type = ?Description_Type)"

                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        ' The item number is passed as an Integer. The comparison with Item_Number
                        ' is therefore numeric, not text.
                        .Parameters.Add("?Item_Number", intItemNumber)
                        .Parameters.Add("?Description_Type", strDescriptionType)
                    End With
                    da.Fill(ds)
                    CMD = Nothing
                    cn.Close()
                Catch sqlex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    TradEConnectDC.ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim connectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SqlConnection(connectionString)
                Dim CMD As New SqlCommand
                Dim da As New SqlDataAdapter(CMD)

                Try
                    cn.Open()

                    With CMD
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WITH(NOLOCK) WHERE (Job_Number = @Job_Number " & _
                                  "AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number " & _
                                  "AND Description_Type = @Description_Type)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Description_Type", strDescriptionType)
                    End With
                    da.Fill(ds)
                    CMD = Nothing
                    cn.Close()
                Catch sqlex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlex.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Load Item Description")
                    Else
                        MessageBox.Show("Item Description - " & mstrErrorMessage, "Load Item Description")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    TradEConnectDC.ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Close()
                End Try

            Case "SQLite"

                Dim connectionString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SQLiteConnection(connectionString)
                Dim CMD As New SQLiteCommand
                Dim da As New SQLiteDataAdapter(CMD)

                Try
                    cn.Open()

                    With CMD
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number = @Job_Number " & _
                                  "AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number " & _
                                  "AND Description_Type = @Description_Type)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Description_Type", strDescriptionType)
                    End With
                    da.Fill(ds)
                    CMD = Nothing
                    cn.Close()
                Catch liteex As SQLiteException
                    MessageBox.Show("Item Description - " & liteex.Message, "Load Item Description")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(liteex)
                    TradEConnectDC.ErrorDatabase.LogException(liteex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Close()
                End Try

            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

        Return ds
    End Function

    ''' <summary>
    ''' This overload adds the item and description-type filter, inside the caller's MySQL
    ''' transaction. The connection and the transaction stay under the caller's control.
    ''' </summary>
    <CLSCompliant(False)> _
Public Function LoadRecords(ByVal tr As MySqlTransaction, _
    ByVal strJobNumber As String, ByVal strCRNumber As String, _
    ByVal strUserID As String, ByVal intItemNumber As Integer, _
    ByVal strDescriptionType As String) As DataSet Implements QuareVel.Shared.Interfaces.IItemDescription.LoadRecords

        Dim CMD As New MySqlCommand
        Dim da As New MySqlDataAdapter(CMD)
        Dim ds As New DataSet

        Try
            With CMD
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number = ?Job_Number " & _
                            "AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number " & _
                            "AND Description_Type = ?Description_Type)"

                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Item_Number", intItemNumber)
                .Parameters.Add("?Description_Type", strDescriptionType)
            End With

            da.Fill(ds)
            CMD = Nothing

        Catch sqlex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlex)
            TradEConnectDC.ErrorDatabase.LogException(sqlex)
            Throw
        Catch ex As Exception
            Throw ex
        Finally
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' This overload adds the item and description-type filter, inside the caller's SQL Server
    ''' transaction. SQL Server errors are shown, logged and rethrown.
    ''' </summary>
    <CLSCompliant(False)> _
Public Function LoadRecords(ByVal tr As SqlTransaction, _
    ByVal strJobNumber As String, ByVal strCRNumber As String, _
    ByVal strUserID As String, ByVal intItemNumber As Integer, _
    ByVal strDescriptionType As String) As DataSet Implements QuareVel.Shared.Interfaces.IItemDescription.LoadRecords

        Dim CMD As New SqlCommand
        Dim da As New SqlDataAdapter(CMD)
        Dim ds As New DataSet

        Try
            With CMD
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WITH(NOLOCK) WHERE (Job_Number = @Job_Number " & _
                            "AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number " & _
                            "AND Description_Type = @Description_Type)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Description_Type", strDescriptionType)
            End With

            da.Fill(ds)
            CMD = Nothing

        Catch sqlex As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlex.Number.ToString)

            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Load Item Description")
            Else
                MessageBox.Show("Item Description - " & mstrErrorMessage, "Load Item Description")
            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(sqlex)
            TradEConnectDC.ErrorDatabase.LogException(sqlex)
            Throw
        Catch ex As Exception
            Throw ex
        Finally
        End Try

        Return ds
    End Function

    ''' <summary>
    ''' This overload adds the item and description-type filter, inside the caller's SQLite
    ''' transaction. SQLite errors are shown with the provider message and then logged.
    ''' </summary>
    <CLSCompliant(False)> _
Public Function LoadRecords(ByVal tr As SQLiteTransaction, _
    ByVal strJobNumber As String, ByVal strCRNumber As String, _
    ByVal strUserID As String, ByVal intItemNumber As Integer, _
    ByVal strDescriptionType As String) As DataSet Implements QuareVel.Shared.Interfaces.IItemDescription.LoadRecords

        Dim CMD As New SQLiteCommand
        Dim da As New SQLiteDataAdapter(CMD)
        Dim ds As New DataSet

        Try
            With CMD
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number = @Job_Number " & _
                            "AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number " & _
                            "AND Description_Type = @Description_Type)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Description_Type", strDescriptionType)
            End With

            da.Fill(ds)
            CMD = Nothing
        Catch liteex As SQLiteException
            MessageBox.Show("Item Description - " & liteex.Message, "Load Item Description")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(liteex)
            TradEConnectDC.ErrorDatabase.LogException(liteex)
            Throw
        Catch ex As Exception
            Throw ex
        Finally
        End Try

        Return ds
    End Function

#End Region

End Class
