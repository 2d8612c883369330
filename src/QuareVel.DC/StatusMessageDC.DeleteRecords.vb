#Region " Option Statements "

Option Explicit On
Option Strict On

#End Region

#Region " Imports Statements "

Imports CalnoRix.Utilities

Imports MySql.Data.MySqlClient

Imports TradEConnectDC

Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces

Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms

#End Region

Partial Public Class StatusMessageDC
    Inherits MarshalByRefObject
    Implements IStatusMessage

#Region " Private Member Declarations "

#End Region

#Region " Interface Member Functions "

#Region " Delete Member Functions "

    ''' <summary>
    ''' Removes one message, picked by its sequence number, and then its detail rows, both on
    ''' the caller's SQLite transaction so they commit or roll back together. tr must already
    ''' hold an open connection, because the command takes its connection from tr.
    ''' </summary>
    <CLSCompliant(False)> Public Sub Delete(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) Implements IStatusMessage.Delete

        Dim cmdDataSet As SQLiteCommand = New SQLiteCommand

        Try
            With cmdDataSet
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_STATUS_MESSAGE " & _
                 "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                ' A key with no matching row deletes nothing and raises no error, and the
                ' detail delete still runs.
                .ExecuteNonQuery()
            End With

            ' Detail rows are deleted after the parent row, on the same transaction and with
            ' the same key values, including the sequence number.
            Dim dcStatusMessageDetail As IStatusMessageDetail = New DC.StatusMessageDetailDC
            dcStatusMessageDetail.Delete(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
            dcStatusMessageDetail = Nothing

            cmdDataSet = Nothing
        Catch ex As SQLiteException
            MessageBox.Show("Status Message - " & ex.Message, "Delete Status Message")
            ' The extra log entry is written only when the user runs in the Windows
            ' Administrator role. The error database entry is written for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#Region " DeleteRecords Member Functions "

    ''' <summary>
    ''' Removes all of a user's messages for one job and change request, with no sequence
    ''' number. Each step uses its own connection, outside any transaction.
    ''' </summary>
    Public Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, _
     ByVal strUserID As String) Implements IStatusMessage.DeleteRecords

        ' The type string must match a case exactly, including letter case. Any other value
        ' deletes nothing.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Select Case strDatabaseType

            Case "MySQL" 'MySQL

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim pCONN As New MySqlConnection(strConnString)
                Dim pCMD As New MySqlCommand

                Try
                    pCONN.Open()
                    With pCMD
                        .Connection = pCONN
                        .CommandTimeout = 120 'Set timeout to 2 minutes.
                        .CommandText = "DELETE FROM TTEC_TED_STATUS_MESSAGE " & _
                         "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        ' The MySQL provider binds these names by their ? prefix, so each name
                        ' must match its marker in the command text.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With

                    pCMD = Nothing
                    ' The connection is closed here, so the parent delete is already in effect
                    ' before the detail delete starts. If the detail delete fails, the parent
                    ' rows stay deleted.
                    pCONN.Close()

                    Dim dcStatusMessageDetail As IStatusMessageDetail = New DC.StatusMessageDetailDC
                    ' The overload without a transaction is used, so the detail rows are
                    ' deleted on a separate connection.
                    dcStatusMessageDetail.DeleteRecords(strJobNumber, strCRNumber, strUserID)
                    dcStatusMessageDetail = Nothing

                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    pCONN.Close()
                End Try


            Case "SQLEXPRESS" 'SQL Express

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnPermit As New SqlConnection(strConnString)
                Dim cmdDataSet As New SqlCommand

                Try
                    cnPermit.Open()
                    With cmdDataSet
                        .Connection = cnPermit
                        .CommandTimeout = 120 'Set timeout to 2 minutes.
                        .CommandText = "DELETE FROM TTEC_TED_STATUS_MESSAGE " & _
                         "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With

                    cmdDataSet = Nothing
                    cnPermit.Close()

                    Dim dcStatusMessageDetail As IStatusMessageDetail = New DC.StatusMessageDetailDC
                    dcStatusMessageDetail.DeleteRecords(strJobNumber, strCRNumber, strUserID)
                    dcStatusMessageDetail = Nothing

                Catch ex As SqlException
                    mstrErrorMessage = ""
                    ' The SQL Server error number picks a user message. A blank result falls
                    ' back to the general text below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Status Message - Database SQL General Error.  Error has been logged.", "Delete Status Message")
                    Else
                        MessageBox.Show("Status Message - " & mstrErrorMessage, "Delete Status Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnPermit.Close()
                End Try


            Case "SQLite" 'SQLite

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnPermit As New SQLiteConnection(strConnString)
                Dim cmdDataSet As New SQLiteCommand

                Try
                    cnPermit.Open()
                    With cmdDataSet
                        .Connection = cnPermit
                        .CommandTimeout = 120 'Set timeout to 2 minutes.
                        .CommandText = "DELETE FROM TTEC_TED_STATUS_MESSAGE " & _
                         "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With

                    cmdDataSet = Nothing
                    cnPermit.Close()

                    Dim dcStatusMessageDetail As IStatusMessageDetail = New DC.StatusMessageDetailDC
                    dcStatusMessageDetail.DeleteRecords(strJobNumber, strCRNumber, strUserID)
                    dcStatusMessageDetail = Nothing

                Catch ex As SQLiteException
                    MessageBox.Show("Status Message - " & ex.Message, "Delete Status Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnPermit.Close()
                End Try

            Case Else
                ' Nothing is deleted and no exception is raised when the type is not
                ' recognised.
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Does the same delete as the MySQL case above, but on the caller's transaction, so parent
    ''' and detail rows commit or roll back together. tr must have an open connection.
    ''' </summary>
    <CLSCompliant(False)> Public Sub DeleteRecords(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, _
     ByVal strCRNumber As String, ByVal strUserID As String) Implements IStatusMessage.DeleteRecords

        Dim cmdDataSet As MySqlCommand = New MySqlCommand

        Try
            With cmdDataSet
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_STATUS_MESSAGE " & _
                 "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With

            cmdDataSet = Nothing

            Dim dcStatusMessageDetail As IStatusMessageDetail = New DC.StatusMessageDetailDC
            dcStatusMessageDetail.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
            dcStatusMessageDetail = Nothing

        Catch ex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Does the SQL Server delete on the caller's transaction. Errors are logged and raised again
    ''' for the caller to show and roll back.
    ''' </summary>
    <CLSCompliant(False)> Public Sub DeleteRecords(ByVal tr As SqlTransaction, ByVal strJobNumber As String, _
     ByVal strCRNumber As String, ByVal strUserID As String) Implements IStatusMessage.DeleteRecords

        Dim cmdDataSet As SqlCommand = New SqlCommand

        Try
            With cmdDataSet
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_STATUS_MESSAGE " & _
                 "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With

            cmdDataSet = Nothing

            Dim dcStatusMessageDetail As IStatusMessageDetail = New DC.StatusMessageDetailDC
            dcStatusMessageDetail.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
            dcStatusMessageDetail = Nothing

        Catch ex As SqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Does the SQLite delete on the caller's transaction. Errors are logged and raised again
    ''' for the caller to show and roll back.
    ''' </summary>
    <CLSCompliant(False)> Public Sub DeleteRecords(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, _
     ByVal strCRNumber As String, ByVal strUserID As String) Implements IStatusMessage.DeleteRecords

        Dim cmdDataSet As SQLiteCommand = New SQLiteCommand

        Try
            With cmdDataSet
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_STATUS_MESSAGE " & _
                 "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With

            cmdDataSet = Nothing

            Dim dcStatusMessageDetail As IStatusMessageDetail = New DC.StatusMessageDetailDC
            dcStatusMessageDetail.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
            dcStatusMessageDetail = Nothing

        Catch ex As SQLiteException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#End Region

End Class
