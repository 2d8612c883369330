Imports QuareVel.Shared
Imports TradEConnectDC
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports QuareVel.Shared.Interfaces
Imports System.Security.Permissions
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Windows.Forms
Imports CalnoRix.Utilities.CalnoRixRegReader
Imports CalnoRix.Utilities.CalnoRixExceptionEvent
Imports CalnoRix.Utilities.CalnoRixError
Partial Public Class TradeNetMessageDC
    Inherits System.MarshalByRefObject
    Implements ITradeNetMessage

#Region "Public Methods"

    ''' <summary>
    ''' Loads message rows for one job and CR number whose permit row has the given permit number
    ''' and whose header row has the given message type. Only the message table's columns are
    ''' returned.
    ''' </summary>
    Public Function LoadPreviousPermitRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPreviousPermitNo As String) As DataSet Implements ITradeNetMessage.LoadPreviousPermitRecords

        '****************************************************************
        'Purpose: Load TradeNetMessage based on JobNumber and CRNumber 
        '         and MessageInstructionType matching with previous permit instruction

        'Inputs: strJobNumber, strCRNumber, strMessageInstructionType, strPreviousPermitNumber
        'Returns: DataSet
        '****************************************************************

        Dim strDatabase As String

        'sets the database type based on the registry value
        strDatabase = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        ' The result is created before the engine check, so every path returns a DataSet and never
        ' Nothing. This includes an unrecognised engine and a database error that is caught and
        ' logged.
        LoadPreviousPermitRecords = New DataSet

        ' The engine name from the registry must match one of the Case strings. Any other value
        ' only shows the configuration prompt and runs no query.
        Select Case strDatabase
            Case "MySQL"

            Case "SQLEXPRESS"
                Dim Conn As SqlConnection
                Dim Cmd As SqlCommand
                Dim DA As SqlDataAdapter

                Dim strConnectionString As String
                strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabase, "")
                Conn = New SqlConnection(strConnectionString)
                Cmd = New SqlCommand
                DA = New SqlDataAdapter(Cmd)

                Try
                    Conn.Open()
                    With Cmd
                        .Connection = Conn
                        ' This timeout is in seconds and applies to this one command only. It does
                        ' not change the time allowed to open the connection.
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks, so the result can
                        ' include uncommitted rows and is not held up by open write transactions
                        ' on these three tables.
                        .CommandText = "SELECT a.* FROM TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) " & _
                                       " INNER JOIN TTEC_TED_PERMIT b WITH(NOLOCK)" & _
                                       " ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number ) " & _
                                       " INNER JOIN ttec_ted_header c WITH(NOLOCK)" & _
                                       " ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number ) " & _
                                       " WHERE ( a.Job_Number = @Job_Number AND a.CR_Number = @CR_Number AND b.Permit_Number = @Permit_Number AND c.Message_Type = @Message_Type)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Permit_Number", strPreviousPermitNo)

                    End With

                    DA.Fill(LoadPreviousPermitRecords)
                    Cmd = Nothing
                    ' Fill leaves a connection that was already open still open, so it has to be
                    ' closed here. When Fill fails, the database error handler below closes it.
                    Conn.Close()
                Catch ex As SqlException
                    Conn.Close()

                    mstrErrorMessage = ""
                    ' The SQL Server error number is used to look up a friendly message. An empty
                    ' or blank result falls back to the generic text, so the user always sees a
                    ' dialog.
                    mstrErrorMessage = GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("TradeNet Message" & " - " & "Database SQL General Error.  Error has been logged.", "Load TradeNetMessage")
                    Else
                        MessageBox.Show("TradeNet Message" & " - " & mstrErrorMessage, "Load TradeNetMessage")
                    End If

                    ' The extra silent log entry is written only when the current Windows user is
                    ' in the Administrators role. ErrorDatabase.LogException below runs for every
                    ' database error.
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        LogNoPrompt(ex)
                    End If

                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    ' Only exceptions from the database client are handled here. Anything else
                    ' goes back to the caller, and no dialog is shown.
                    Throw ex
                Finally
                    Conn.Close()
                End Try

            Case "SQLite"

                Dim Conn As SQLiteConnection
                Dim Cmd As SQLiteCommand
                Dim DA As SQLiteDataAdapter

                Dim strConnectionString As String
                strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabase, "")
                Conn = New SQLiteConnection(strConnectionString)
                Cmd = New SQLiteCommand
                DA = New SQLiteDataAdapter(Cmd)

                Try
                    Conn.Open()
                    With Cmd
                        .Connection = Conn
                        .CommandTimeout = 120
                        ' Unlike the SQL Server text, this query has no lock hints. A message row
                        ' only comes back if a permit row and a header row exist for the same
                        ' Job_Number and CR_Number, and it appears once for each such matching
                        ' pair.
                        .CommandText = "SELECT a.* FROM TTEC_TED_TRADENET_MESSAGE a " & _
                                       " INNER JOIN TTEC_TED_PERMIT b" & _
                                       " ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number) " & _
                                       " INNER JOIN ttec_ted_header c" & _
                                       " ON (a.Job_Number = c.Job_Number AND a.CR_Number = c.CR_Number) " & _
                                       " WHERE ( a.Job_Number = @Job_Number AND a.CR_Number = @CR_Number AND b.Permit_Number = @Permit_Number AND c.Message_Type = @Message_Type)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Permit_Number", strPreviousPermitNo)

                    End With

                    DA.Fill(LoadPreviousPermitRecords)
                    Cmd = Nothing
                    Conn.Close()
                Catch ex As SQLiteException
                    Conn.Close()

                    ' SQLite errors are not mapped by number, so the user sees the provider's own
                    ' message text.
                    MessageBox.Show("TradeNet Message" & " - " & ex.Message, "Load TradeNetMessage")

                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        LogNoPrompt(ex)
                    End If

                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    Conn.Close()
                End Try
            ' No database work is done here, and the empty DataSet is returned.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Function
    ''' <summary>
    ''' Loads every message row stored for one user and message type, across all jobs.
    ''' </summary>
    Public Function Load_By_Message_Type(ByVal strUserID As String, ByVal strMessageType As String) As DataSet Implements ITradeNetMessage.Load_By_Message_Type
        Dim strDatabase As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Load_By_Message_Type = New DataSet
        Dim udtStruct As Structures.structTradeNetMessage
        udtStruct = New Structures.structTradeNetMessage

        Select Case strDatabase
            Case "MySQL"
                Dim Conn As MySqlConnection
                Dim Cmd As MySqlCommand
                Dim DA As MySqlDataAdapter

                Dim strConnectionString As String
                strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabase, "")
                Conn = New MySqlConnection(strConnectionString)
                Cmd = New MySqlCommand
                DA = New MySqlDataAdapter(Cmd)

                Try
                    Conn.Open()
                    With Cmd
                        .Connection = Conn
                        .CommandTimeout = 120
                        ' Connector/NET accepts ?name as the parameter marker, so the names added
                        ' below must keep the ? prefix to bind.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)

                    End With

                    DA.Fill(Load_By_Message_Type)
                    Cmd = Nothing
                    Conn.Close()
                Catch ex As MySqlException
                    Conn.Close()
                    MessageBox.Show("TradeNet Message" & " - " & ex.Message, "Load TradeNet Message")
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        LogNoPrompt(ex)
                    End If

                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    Conn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim Conn As SqlConnection
                Dim Cmd As SqlCommand
                Dim DA As SqlDataAdapter

                Dim strConnectionString As String
                strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabase, "")
                Conn = New SqlConnection(strConnectionString)
                Cmd = New SqlCommand
                DA = New SqlDataAdapter(Cmd)

                Try
                    Conn.Open()
                    With Cmd
                        .Connection = Conn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (User_ID = @User_ID AND Message_Type = @Message_Type)"

                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)

                    End With

                    DA.Fill(Load_By_Message_Type)
                    Cmd = Nothing
                    Conn.Close()
                Catch ex As SqlException
                    Conn.Close()

                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("TradeNet Message" & " - " & "Database SQL General Error.  Error has been logged.", "Load TradeNet Message")
                    Else
                        MessageBox.Show("TradeNet Message" & " - " & mstrErrorMessage, "Load TradeNet Message")
                    End If

                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        LogNoPrompt(ex)
                    End If

                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    Conn.Close()
                End Try

            Case "SQLite"

                Dim Conn As SQLiteConnection
                Dim Cmd As SQLiteCommand
                Dim DA As SQLiteDataAdapter

                Dim strConnectionString As String
                strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabase, "")
                Conn = New SQLiteConnection(strConnectionString)
                Cmd = New SQLiteCommand
                DA = New SQLiteDataAdapter(Cmd)

                Try
                    Conn.Open()
                    With Cmd
                        .Connection = Conn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (User_ID = @User_ID AND Message_Type = @Message_Type)"

                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)

                    End With

                    DA.Fill(Load_By_Message_Type)
                    Cmd = Nothing
                    Conn.Close()
                Catch ex As SQLiteException
                    Conn.Close()
                    MessageBox.Show("TradeNet Message" & " - " & ex.Message, "Load TradeNet Message")
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        LogNoPrompt(ex)
                    End If

                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    Conn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Function
    ''' <summary>
    ''' Deletes the stored messages for one job, CR number, user and message type. Nothing is
    ''' returned, so the caller cannot tell whether any row was removed.
    ''' </summary>
    Public Sub Delete_By_Message_Type(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) Implements ITradeNetMessage.Delete_By_Message_Type

        'sets the database type based on the registry value
        Dim strDatabase As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        Select Case strDatabase
            Case "MySQL"
                Dim Conn As MySqlConnection
                Dim Cmd As MySqlCommand

                Dim strConnectionString As String
                strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabase, "")
                Conn = New MySqlConnection(strConnectionString)
                Cmd = New MySqlCommand

                Try
                    Conn.Open()
                    With Cmd
                        .Connection = Conn
                        .CommandTimeout = 120
                        ' Every row that matches all four values is removed. When no row matches,
                        ' the statement still succeeds, and the affected row count is not returned
                        ' to the caller.
                        .CommandText = "DELETE FROM TTEC_TED_TRADENET_MESSAGE WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"

                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .ExecuteNonQuery()

                    End With

                    Cmd = Nothing
                    Conn.Close()
                Catch ex As MySqlException
                    Conn.Close()
                    ' A MySQL delete error is logged without showing a dialog.
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        LogNoPrompt(ex)
                    End If

                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    Conn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim Conn As SqlConnection
                Dim Cmd As SqlCommand

                Dim strConnectionString As String
                strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabase, "")
                Conn = New SqlConnection(strConnectionString)
                Cmd = New SqlCommand

                Try
                    Conn.Open()
                    With Cmd
                        .Connection = Conn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_TRADENET_MESSAGE WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .ExecuteNonQuery()

                    End With

                    Cmd = Nothing
                    Conn.Close()
                Catch ex As SqlException
                    Conn.Close()

                    mstrErrorMessage = ""
                    ' The lookup is the same as when loading. A blank result shows the generic
                    ' text instead.
                    mstrErrorMessage = GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("TradeNet Message" & " - " & "Database SQL General Error.  Error has been logged.", "Delete TradeNet Message")
                    Else
                        MessageBox.Show("TradeNet Message" & " - " & mstrErrorMessage, "Delete TradeNet Message")
                    End If

                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        LogNoPrompt(ex)
                    End If

                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    Conn.Close()
                End Try

            Case "SQLite"

                Dim Conn As SQLiteConnection
                Dim Cmd As SQLiteCommand

                Dim strConnectionString As String
                strConnectionString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabase, "")
                Conn = New SQLiteConnection(strConnectionString)
                Cmd = New SQLiteCommand

                Try
                    Conn.Open()
                    With Cmd
                        .Connection = Conn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_TRADENET_MESSAGE WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .ExecuteNonQuery()

                    End With

                    Cmd = Nothing
                    Conn.Close()
                Catch ex As SQLiteException
                    Conn.Close()

                    ' The provider's message is shown as is, because no number-based lookup is
                    ' used for SQLite.
                    MessageBox.Show("TradeNet Message" & " - " & ex.Message, "Delete TradeNet Message")
                    If My.User.IsInRole(BuiltInRole.Administrator) Then
                        LogNoPrompt(ex)
                    End If

                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    Conn.Close()
                End Try
            ' No delete is attempted when the engine name is not recognised.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

#End Region

End Class
