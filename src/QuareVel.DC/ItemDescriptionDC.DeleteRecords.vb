Imports System
Imports System.Data
Imports System.Data.Odbc
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite

Imports QuareVel.Shared.Structures
Imports System.ComponentModel
Imports QuareVel.Shared.Interfaces
Imports Business.Rules.Base

Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports System.Windows.Forms

Partial Public Class ItemDescriptionDC
    Inherits System.MarshalByRefObject
    Implements IItemDescription

    ''' <summary>
    ''' Deletes the description lines that match all six keys, inside the caller's SQL Server
    ''' transaction. The caller owns tr: its connection must be open, and commit or rollback are
    ''' left to the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As System.Data.SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String, ByVal intSequenceNumber As Integer) Implements IItemDescription.Delete
        Dim cmd As New SqlCommand
        Try
            With cmd
                ' SqlClient refuses to run a command on a connection that has a pending
                ' transaction unless the command is enlisted in it. Both the connection and
                ' the transaction must therefore come from tr.
                .Connection = tr.Connection
                .Transaction = tr
                ' SQL Server binds these parameters by name, not by order. Every placeholder
                ' in this text needs an entry below with exactly the same name.
                .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Description_Type = @Description_Type AND Sequence_Number = @Sequence_Number)"
                ' AddWithValue infers the type from the .NET value: String keys are sent as
                ' Unicode text and Integer keys as int. A Nothing key deletes no rows, because
                ' the filter compares only with =.
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Description_Type", strDescriptionType)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                ' The affected-row count is ignored, so a filter that matches nothing
                ' completes without any message.
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch ex As SqlException
            ' The SqlException is reported here and then rethrown, so the caller can tell
            ' that the delete failed and roll back its transaction.
            mstrErrorMessage = ""
            ' The text is looked up by the SQL Server error number under the "SQLEXPRESS" key,
            ' the same name the configuration uses for SQL Server. A blank result means the
            ' number has no mapped text.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())
            ' Trim makes a lookup that returns only spaces count as no message, so the general
            ' text is shown instead.
            If Len(mstrErrorMessage.Trim()) = 0 Then
                MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Delete Item Description")
            Else
                MessageBox.Show("Item Description - " & mstrErrorMessage, "Delete Item Description")
            End If
            ' LogNoPrompt runs only for members of the Windows built-in Administrators role.
            ' ErrorDatabase.LogException below runs for every caught database error, whatever
            ' the role.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            ' Any other exception goes back to the caller, for example a
            ' NullReferenceException when tr is Nothing.
            Throw (ex)
        End Try

    End Sub

    ''' <summary>
    ''' Same six-key delete, inside the caller's SQLite transaction. The caller commits or rolls
    ''' back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As System.Data.SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String, ByVal intSequenceNumber As Integer) Implements IItemDescription.Delete
        Dim cmd As New SQLiteCommand
        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Description_Type = @Description_Type AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Description_Type", strDescriptionType)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch ex As SQLiteException
            ' SQLite errors show the provider's own message, with no lookup by error number.
            ' The exception is then rethrown, so the caller can roll back its
            ' transaction.
            MessageBox.Show("Item Description - " & ex.Message, "Delete Item Description")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every description line of one job, request number and user, on a connection of
    ''' its own to the configured database. No transaction is used, so the delete takes effect
    ''' as soon as it runs and cannot be undone together with other changes. Callers that need
    ''' that use the overloads that take a transaction.
    ''' </summary>
    Public Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IItemDescription.DeleteRecords
        ' The database type is read on each call, and nothing here caches it.
        Dim dbType As String = CalnoRixRegReader.getDatabaseType()
        Select Case dbType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(dbType, "")
                Dim cn As New MySqlConnection(strConn)
                Dim cmd As New MySqlCommand
                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        ' Allows the delete up to 120 seconds. The transaction overloads keep
                        ' the provider's default timeout.
                        .CommandTimeout = 120
                        ' Connector/NET takes ?-prefixed names. Each placeholder here must
                        ' match a name added below.
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cn.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw (ex)
                Finally
                    cn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(dbType, "")
                Dim cn As New SqlConnection(strConn)
                Dim cmd As New SqlCommand
                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        ' The parameter names must match the @ placeholders above. Values are
                        ' typed from the .NET arguments.
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Delete Item Description")
                    Else
                        MessageBox.Show("Item Description - " & mstrErrorMessage, "Delete Item Description")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw (ex)
                Finally
                    cn.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(dbType, "")
                Dim cn As New SQLiteConnection(strConn)
                Dim cmd As New SQLiteCommand
                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        ' Same 120-second limit as the other two database branches.
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cn.Close()
                Catch ex As SQLiteException
                    ' Shows the provider's message, then logs the error. The exception is not
                    ' rethrown.
                    MessageBox.Show("Item Description - " & ex.Message, "Delete Item Description")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw (ex)
                Finally
                    cn.Close()
                End Try
            Case Else
                ' Reached when the configured type is none of the three names above. Nothing
                ' is deleted and no exception is raised.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Deletes every description line of one job, request number and user inside the caller's
    ''' MySQL transaction. The caller owns tr and decides on commit or rollback.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IItemDescription.DeleteRecords
        Dim cmd As New MySqlCommand
        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch ex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Three-key delete inside the caller's SQL Server transaction. Errors are logged and
    ''' rethrown; the caller shows them.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As System.Data.SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IItemDescription.DeleteRecords
        Dim cmd As New SqlCommand
        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                ' The command uses tr's connection and is enlisted in tr, as SqlClient
                ' requires for a connection with a pending transaction.
                .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch ex As SqlException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Three-key delete inside the caller's SQLite transaction. Errors are logged and
    ''' rethrown; the caller shows them.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As System.Data.SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IItemDescription.DeleteRecords
        Dim cmd As New SQLiteCommand
        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch ex As SQLiteException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

    ''' <summary>
    ''' Narrower than the three-key delete: it removes the lines of every sequence number for
    ''' one item and description type. It runs on a connection of its own with no transaction,
    ''' so it cannot be rolled back with other work.
    ''' </summary>
    Public Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String) Implements IItemDescription.DeleteRecords
        Dim dbType As String = CalnoRixRegReader.getDatabaseType()
        Select Case dbType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(dbType, "")
                Dim cn As New MySqlConnection(strConn)
                Dim cmd As New MySqlCommand
                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        ' Five ?-prefixed placeholders, each matched by a name added below.
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number AND Description_Type = ?Description_Type)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Item_Number", intItemNumber)
                        .Parameters.Add("?Description_Type", strDescriptionType)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cn.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw (ex)
                Finally
                    cn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(dbType, "")
                Dim cn As New SqlConnection(strConn)
                Dim cmd As New SqlCommand
                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        ' Same five-key filter as the MySQL branch, with @ placeholders for
                        ' SqlClient.
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Description_Type = @Description_Type)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Description_Type", strDescriptionType)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Delete Item Description")
                    Else
                        MessageBox.Show("Item Description - " & mstrErrorMessage, "Delete Item Description")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw (ex)
                Finally
                    cn.Close()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(dbType, "")
                Dim cn As New SQLiteConnection(strConn)
                Dim cmd As New SQLiteCommand
                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Description_Type = @Description_Type)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Description_Type", strDescriptionType)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    cn.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("Item Description - " & ex.Message, "Delete Item Description")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw (ex)
                Finally
                    cn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Five-key delete inside the caller's MySQL transaction. The caller owns tr and decides on
    ''' commit or rollback.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String) Implements IItemDescription.DeleteRecords
        Dim cmd As New MySqlCommand
        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number AND Description_Type = ?Description_Type)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Item_Number", intItemNumber)
                .Parameters.Add("?Description_Type", strDescriptionType)
                .ExecuteNonQuery()
            End With
        Catch ex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw (ex)
        End Try

        ' Runs after a normal delete. An exception rethrown above skips it.
        cmd = Nothing

    End Sub
    ''' <summary>
    ''' Five-key delete inside the caller's SQL Server transaction. Errors are logged and
    ''' rethrown, so the caller can show them and roll back instead of committing.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As System.Data.SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String) Implements IItemDescription.DeleteRecords
        Dim cmd As New SqlCommand
        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Description_Type = @Description_Type)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Description_Type", strDescriptionType)
                .ExecuteNonQuery()
            End With
            cmd = Nothing
        Catch ex As SqlException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

End Class
