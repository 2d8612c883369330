#Region " Option Statements "

Option Explicit On
Option Strict On

#End Region

#Region " Imports "

Imports System.Data.Common
Imports CalnoRix.Utilities
Imports TradEConnectShared
Imports TradEConnectShared.Errors
Imports TradEConnectDC

Imports QuareVel.Shared

Imports Business.Rules.Base
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate
Imports System.Windows.Forms

#End Region

''' <summary>
''' Data access for TTEC_TED_HEADER_REMARKS rows, keyed by Job_Number, CR_Number, User_ID and
''' Sequence_Number. Each operation has a standalone form and one form per provider. The
''' standalone form reads the database type and connection string on every call and opens its
''' own connection. The provider forms run on the caller's open transaction and never open,
''' close or commit it. Inheriting MarshalByRefObject lets an instance be used by reference
''' across application-domain or remoting boundaries.
''' </summary>
Public Class HeaderRemarksDC
    Inherits MarshalByRefObject
    Implements [Shared].Interfaces.IHeaderRemarks

#Region " Class Level Variables "

    ''' <summary>
    ''' Scratch space for the text looked up for a SQL Server error number. It is set and read
    ''' only inside the SQL Server catch blocks.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As New BusinessErrors
    Private mobjVal As Validation

    ''' <summary>
    ''' Backing fields for the properties. Save and Update fill them from a structure through
    ''' the setters, so they hold the values of the last row passed to either.
    ''' </summary>
    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mintSequenceNumber As Int32
    Private mstrRemarks As String
    Private mbolCompleteIndicator As Boolean
    Private mstrTaskID As String
    Private mdteTimeStamp As Date

#End Region

#Region " Class Properties "

    ''' <summary>
    ''' Accepts 1 to 12 characters. Nothing, an empty string or a longer value raises inside the
    ''' setter and is handed to mobjBusErr under "Job Number". The field is not assigned in that
    ''' case and keeps its earlier value.
    ''' </summary>
    Public Property JobNumber() As String
        Get
            Return Me.mstrJobNumber
        End Get
        Set(ByVal value As String)
            Try
                If value Is Nothing Then
                    Throw New ArgumentNullException("Job Number")
                Else
                    If value.Length = 0 Then
                        Throw New ZeroLengthException
                    Else
                        If value.Length > 12 Then
                            Throw New MaximumLengthException(12)
                        Else
                            Me.mstrJobNumber = value
                        End If
                    End If
                End If
            Catch ex As Exception
                Me.mobjBusErr.Add("Job Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Accepts 1 to 20 characters. A failure is reported under "CR Number" and leaves the field
    ''' unchanged.
    ''' </summary>
    Public Property CRNumber() As String
        Get
            Return Me.mstrCRNumber
        End Get
        Set(ByVal value As String)
            Try
                If value Is Nothing Then
                    Throw New ArgumentNullException("CR Number")
                Else
                    If value.Length = 0 Then
                        Throw New ZeroLengthException
                    Else
                        If value.Length > 20 Then
                            Throw New MaximumLengthException(20)
                        Else
                            Me.mstrCRNumber = value
                        End If
                    End If
                End If
            Catch ex As Exception
                Me.mobjBusErr.Add("CR Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Accepts 1 to 18 characters. A failure is reported under "User ID" and leaves the field
    ''' unchanged.
    ''' </summary>
    Public Property UserID() As String
        Get
            Return Me.mstrUserID
        End Get
        Set(ByVal value As String)
            Try
                If value Is Nothing Then
                    Throw New ArgumentNullException("User ID")
                Else
                    If value.Length = 0 Then
                        Throw New ZeroLengthException
                    Else
                        If value.Length > 18 Then
                            Throw New MaximumLengthException(18)
                        Else
                            Me.mstrUserID = value
                        End If
                    End If
                End If
            Catch ex As Exception
                Me.mobjBusErr.Add("User ID", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The limit is on the decimal text of the value, not on its size. 0 through 99999 and
    ''' -9999 through -1 are stored. 100000 (six characters) and -10000 (six with the sign) are
    ''' reported under "Sequence Number" and not stored.
    ''' </summary>
    Public Property SequenceNumber() As Int32
        Get
            Return Me.mintSequenceNumber
        End Get
        Set(ByVal value As Int32)
            Try
                If value.ToString Is Nothing Then
                    Throw New ArgumentNullException("Sequence Number")
                Else
                    If value.ToString.Length = 0 Then
                        Throw New ZeroLengthException
                    Else
                        ' ToString of 99999 has 5 characters and passes. ToString of 100000
                        ' has 6 and fails.
                        If value.ToString.Length > 5 Then
                            Throw New MaximumLengthException(5)
                        Else
                            Me.mintSequenceNumber = value
                        End If
                    End If
                End If
            Catch ex As Exception
                Me.mobjBusErr.Add("Sequence Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Accepts up to 512 characters, and empty text is allowed. A Nothing value fails on the
    ''' Length call and takes the same reporting path as an over-length one, so the field keeps
    ''' its earlier value.
    ''' </summary>
    Public Property Remarks() As String
        Get
            Return Me.mstrRemarks
        End Get
        Set(ByVal value As String)
            Try
                ' Length is read straight from value, so Nothing ends up in the Catch rather
                ' than being stored.
                If value.Length > 512 Then
                    Throw New MaximumLengthException(512)
                Else
                    Me.mstrRemarks = value
                End If
            Catch ex As Exception
                Me.mobjBusErr.Add("Remarks", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' No checks. The writing methods turn this into 1 or 0 for the Complete_Indicator column.
    ''' </summary>
    Public Property CompleteIndicator() As Boolean
        Get
            Return Me.mbolCompleteIndicator
        End Get
        Set(ByVal value As Boolean)
            Me.mbolCompleteIndicator = value
        End Set
    End Property

    ''' <summary>
    ''' Accepts up to 10 characters, and empty text is allowed. As with Remarks, Nothing fails
    ''' on Length and is reported instead of stored.
    ''' </summary>
    Public Property TaskID() As String
        Get
            Return Me.mstrTaskID
        End Get
        Set(ByVal value As String)
            Try
                If value.Length > 10 Then
                    Throw New MaximumLengthException(10)
                Else
                    Me.mstrTaskID = value
                End If
            Catch ex As Exception
                Me.mobjBusErr.Add("Task ID", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Stored without checks. Save and Update put Date.Now into Time_Stamp and never this
    ''' value, so setting it has no effect on the database.
    ''' </summary>
    Public Property TimeStamp() As Date
        Get
            Return Me.mdteTimeStamp
        End Get
        Set(ByVal value As Date)
            Me.mdteTimeStamp = value
        End Set
    End Property

#End Region

#Region " Business Methods "

    ''' <summary>
    ''' Passes this instance itself, so the rules see whatever the properties hold at the moment
    ''' of the call.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements Interfaces.IHeaderRemarks.GetBusinessRules

        Return Validation.GetBusinessRules(Me)

    End Function

#Region " Load Proxy "

    ''' <summary>
    ''' Returns every remark for a CR number and user across all jobs; LoadRecords also filters
    ''' by job. This method has no Implements clause and no transaction overload. After a
    ''' database error reported here, or on an unknown database type, the DataSet can come back
    ''' with no tables, so check Tables.Count before using Tables(0).
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.IBaseInterface.LoadProxy

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsItem As DataSet = New DataSet()

        ' Only "MySQL", "SQLEXPRESS" and "SQLite" are handled. Any other value from the
        ' configuration falls through to Case Else.
        Select Case strDatabaseType

            Case "MySQL"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnToDatabase As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                Dim cmdToExecute As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand
                Dim daToDataset As MySql.Data.MySqlClient.MySqlDataAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(cmdToExecute)

                Try
                    cnToDatabase.Open()

                    With cmdToExecute
                        .Connection = cnToDatabase
                        ' Allows 120 seconds. The transactional overloads set no timeout and
                        ' use the provider's default.
                        .CommandTimeout = 120
                        ' MySQL Connector/NET marks parameters with "?" in this text. The
                        ' names given to Parameters.Add must match, prefix included.
                        .CommandText = ("SELECT * FROM TTEC_TED_HEADER_REMARKS WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)")
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With

                    ' Fill leaves a connection it found open still open, which is why Close
                    ' follows.
                    daToDataset.Fill(dsItem)
                    cmdToExecute = Nothing
                    cnToDatabase.Close()

                Catch myException As MySql.Data.MySqlClient.MySqlException
                    ' Only users in the Windows Administrators role get the extra LogNoPrompt
                    ' record. ErrorDatabase.LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(myException)
                    ErrorDatabase.LogException(myException)
                Catch ex As Exception
                    Throw ex

                End Try

            Case "SQLEXPRESS"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnToDatabase As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConnString)
                Dim cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand
                Dim daToDataset As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmdToExecute)

                Try
                    cnToDatabase.Open()

                    With cmdToExecute
                        .Connection = cnToDatabase
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without waiting on locks held by writers. It may
                        ' therefore return rows from a transaction that later rolls back.
                        .CommandText = ("SELECT * FROM TTEC_TED_HEADER_REMARKS WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)")
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    daToDataset.Fill(dsItem)
                    cmdToExecute = Nothing
                    cnToDatabase.Close()

                Catch mySQLEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' GetXMLMessage looks up text for this SQL Server error number. A blank
                    ' result means there is no entry, and the generic message is shown
                    ' instead.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", mySQLEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' MessageBox.Show is modal, so the logging below waits until the user
                        ' dismisses the dialog.
                        MessageBox.Show("Header Remarks - Database SQL General Error.  Error has been logged.", "Load Header Remarks")
                    Else
                        MessageBox.Show("Header Remarks - " & mstrErrorMessage, "Load Header Remarks")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                    ErrorDatabase.LogException(mySQLEx)
                Catch ex As Exception
                    Throw ex

                End Try

            Case "SQLite"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnToDatabase As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConnString)
                Dim cmdToExecute As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
                Dim daToDataset As SQLite.SQLiteDataAdapter = New SQLite.SQLiteDataAdapter(cmdToExecute)

                Try
                    cnToDatabase.Open()

                    With cmdToExecute
                        .Connection = cnToDatabase
                        .CommandTimeout = 120
                        .CommandText = ("SELECT * FROM TTEC_TED_HEADER_REMARKS WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)")
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    daToDataset.Fill(dsItem)
                    cmdToExecute = Nothing
                    cnToDatabase.Close()

                Catch mySQLEx As SQLite.SQLiteException
                    ' SQLite errors show the provider's own message, with no number lookup as
                    ' for SQL Server.
                    MessageBox.Show("Header Remarks - " & mySQLEx.Message, "Load Header Remarks")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                    ErrorDatabase.LogException(mySQLEx)
                Catch ex As Exception
                    Throw ex

                End Try

            ' An unknown database type produces only this dialog. No exception reaches the
            ' caller, and an empty DataSet is returned.
            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

        Return dsItem

    End Function

#End Region

#Region " Delete "

    ''' <summary>
    ''' Deletes the rows matching all four key values, on a connection of its own. When none
    ''' match, nothing is deleted and nothing is reported; the affected-row count from
    ''' ExecuteNonQuery is discarded.
    ''' </summary>
    Public Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) Implements [Shared].Interfaces.IHeaderRemarks.Delete

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseType

            Case "MySQL"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnToDatabase As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                Dim cmdToExecute As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand

                Try
                    cnToDatabase.Open()

                    With cmdToExecute
                        .Connection = cnToDatabase
                        .CommandTimeout = 120
                        .CommandText = ("DELETE FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)")
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With

                    cmdToExecute = Nothing
                    cnToDatabase.Close()

                Catch myException As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(myException)
                    ErrorDatabase.LogException(myException)
                Catch ex As Exception
                    Throw ex

                End Try

            Case "SQLEXPRESS"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnToDatabase As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConnString)
                Dim cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand

                Try
                    cnToDatabase.Open()

                    With cmdToExecute
                        .Connection = cnToDatabase
                        .CommandTimeout = 120
                        ' With AddWithValue, SqlClient infers the parameter types from the
                        ' values: String, Integer.
                        .CommandText = ("DELETE FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)")
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With

                    cmdToExecute = Nothing
                    cnToDatabase.Close()

                Catch mySQLEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", mySQLEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Header Remarks - Database SQL General Error.  Error has been logged.", "Delete Header Remarks")
                    Else
                        MessageBox.Show("Header Remarks - " & mstrErrorMessage, "Delete Header Remarks")
                    End If
                    ' As in the other catch blocks, the extra record is written only for
                    ' administrators, while ErrorDatabase gets every error.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                    ErrorDatabase.LogException(mySQLEx)
                Catch ex As Exception
                    Throw ex

                End Try

            Case "SQLite"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnToDatabase As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConnString)
                Dim cmdToExecute As SQLite.SQLiteCommand = New SQLite.SQLiteCommand

                Try
                    cnToDatabase.Open()

                    With cmdToExecute
                        .Connection = cnToDatabase
                        .CommandTimeout = 120
                        .CommandText = ("DELETE FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)")
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With

                    cmdToExecute = Nothing
                    cnToDatabase.Close()

                Catch mySQLEx As SQLite.SQLiteException
                    MessageBox.Show("Header Remarks - " & mySQLEx.Message, "Delete Header Remarks")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                    ErrorDatabase.LogException(mySQLEx)
                Catch ex As Exception
                    Throw ex

                End Try

            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

#Region " MySql Transaction "

    ''' <summary>
    ''' The same delete inside the caller's MySQL transaction. The command borrows
    ''' tr.Connection, which must already be open, and the row stays deleted only if the caller
    ''' commits.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Delete(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, _
                                 ByVal strJobNumber As String, _
                                 ByVal strCRNumber As String, _
                                 ByVal strUserID As String, _
                                 ByVal intSequenceNumber As Integer) Implements [Shared].Interfaces.IHeaderRemarks.Delete

        Dim cmdToExecute As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand

        Try

            With cmdToExecute
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = ("DELETE FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)")
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With

            cmdToExecute = Nothing

        Catch myException As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(myException)
            ErrorDatabase.LogException(myException)
            Throw
        Catch ex As Exception
            Throw ex

        End Try

    End Sub

#End Region

#Region " SQL Transaction "

    ''' <summary>
    ''' The same delete inside the caller's SQL Server transaction. The command must carry tr,
    ''' because SQL Server refuses commands on a connection with a pending local transaction
    ''' that do not.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Delete(ByVal tr As SqlClient.SqlTransaction, _
                                 ByVal strJobNumber As String, _
                                 ByVal strCRNumber As String, _
                                 ByVal strUserID As String, _
                                 ByVal intSequenceNumber As Integer) Implements [Shared].Interfaces.IHeaderRemarks.Delete

        Dim cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand

        Try

            With cmdToExecute
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = ("DELETE FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)")
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With

            cmdToExecute = Nothing

        Catch mySQLEx As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", mySQLEx.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Header Remarks - Database SQL General Error.  Error has been logged.", "Delete Header Remarks")
            Else
                MessageBox.Show("Header Remarks - " & mstrErrorMessage, "Delete Header Remarks")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
            ErrorDatabase.LogException(mySQLEx)
            Throw
        Catch ex As Exception
            Throw ex

        End Try

    End Sub

#End Region

#Region " SQL Lite Transaction "

    ''' <summary>
    ''' The same delete inside the caller's SQLite transaction. Commit and rollback stay with
    ''' the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Delete(ByVal tr As SQLite.SQLiteTransaction, _
                                 ByVal strJobNumber As String, _
                                 ByVal strCRNumber As String, _
                                 ByVal strUserID As String, _
                                 ByVal intSequenceNumber As Integer) Implements [Shared].Interfaces.IHeaderRemarks.Delete

        Dim cmdToExecute As SQLite.SQLiteCommand = New SQLite.SQLiteCommand

        Try

            With cmdToExecute
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = ("DELETE FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)")
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With

            cmdToExecute = Nothing

        Catch mySQLEx As SQLite.SQLiteException
            MessageBox.Show("Header Remarks - " & mySQLEx.Message, "Delete Header Remarks")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
            ErrorDatabase.LogException(mySQLEx)
            Throw
        Catch ex As Exception
            Throw ex

        End Try

    End Sub

#End Region

#End Region

#Region " DeleteRecords "

    ''' <summary>
    ''' Removes every sequence for one job, CR number and user in a single statement. Matching
    ''' no rows is not an error.
    ''' </summary>
    Public Overloads Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements [Shared].Interfaces.IHeaderRemarks.DeleteRecords

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseType

            Case "MySQL"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnToDatabase As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                Dim cmdToExecute As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand

                Try
                    cnToDatabase.Open()

                    With cmdToExecute
                        .Connection = cnToDatabase
                        .CommandTimeout = 120
                        .CommandText = ("DELETE FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)")
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With

                    cmdToExecute = Nothing
                    cnToDatabase.Close()

                Catch myException As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(myException)
                    ErrorDatabase.LogException(myException)
                Catch ex As Exception
                    Throw ex

                End Try

            Case "SQLEXPRESS"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnToDatabase As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConnString)
                Dim cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand

                Try
                    cnToDatabase.Open()

                    With cmdToExecute
                        .Connection = cnToDatabase
                        .CommandTimeout = 120
                        .CommandText = ("DELETE FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)")
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With

                    cmdToExecute = Nothing
                    cnToDatabase.Close()

                Catch mySQLEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", mySQLEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Header Remarks - Database SQL General Error.  Error has been logged.", "Delete Header Remarks")
                    Else
                        MessageBox.Show("Header Remarks - " & mstrErrorMessage, "Delete Header Remarks")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                    ErrorDatabase.LogException(mySQLEx)
                Catch ex As Exception
                    Throw ex

                End Try

            Case "SQLite"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnToDatabase As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConnString)
                Dim cmdToExecute As SQLite.SQLiteCommand = New SQLite.SQLiteCommand

                Try
                    cnToDatabase.Open()

                    With cmdToExecute
                        .Connection = cnToDatabase
                        .CommandTimeout = 120
                        .CommandText = ("DELETE FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)")
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With

                    cmdToExecute = Nothing
                    cnToDatabase.Close()

                Catch mySQLEx As SQLite.SQLiteException
                    MessageBox.Show("Header Remarks - " & mySQLEx.Message, "Delete Header Remarks")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                    ErrorDatabase.LogException(mySQLEx)
                Catch ex As Exception
                    Throw ex

                End Try

            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

#Region " MySql Transaction "

    ''' <summary>
    ''' Removes all sequences for the key inside the caller's MySQL transaction. The caller
    ''' commits or rolls back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub DeleteRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, _
                                        ByVal strJobNumber As String, _
                                        ByVal strCRNumber As String, _
                                        ByVal strUserID As String) Implements [Shared].Interfaces.IHeaderRemarks.DeleteRecords

        Dim cmdToExecute As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand

        Try

            With cmdToExecute
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = ("DELETE FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)")
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With

            cmdToExecute = Nothing

        Catch myException As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(myException)
            ErrorDatabase.LogException(myException)
            Throw
        Catch ex As Exception
            Throw ex

        End Try

    End Sub

#End Region

#Region " SQL Transaction "

    ''' <summary>
    ''' Removes all sequences for the key inside the caller's SQL Server transaction.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub DeleteRecords(ByVal tr As SqlClient.SqlTransaction, _
                                        ByVal strJobNumber As String, _
                                        ByVal strCRNumber As String, _
                                        ByVal strUserID As String) Implements [Shared].Interfaces.IHeaderRemarks.DeleteRecords

        Dim cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand

        Try

            With cmdToExecute
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = ("DELETE FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)")
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With

            cmdToExecute = Nothing

        Catch mySQLEx As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", mySQLEx.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Header Remarks - Database SQL General Error.  Error has been logged.", "Delete Header Remarks")
            Else
                MessageBox.Show("Header Remarks - " & mstrErrorMessage, "Delete Header Remarks")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
            ErrorDatabase.LogException(mySQLEx)
            Throw
        Catch ex As Exception
            Throw ex

        End Try

    End Sub

#End Region

#Region " SQL Lite Transaction "

    ''' <summary>
    ''' Removes all sequences for the key inside the caller's SQLite transaction.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub DeleteRecords(ByVal tr As SQLite.SQLiteTransaction, _
                                        ByVal strJobNumber As String, _
                                        ByVal strCRNumber As String, _
                                        ByVal strUserID As String) Implements [Shared].Interfaces.IHeaderRemarks.DeleteRecords

        Dim cmdToExecute As SQLite.SQLiteCommand = New SQLite.SQLiteCommand

        Try

            With cmdToExecute
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = ("DELETE FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)")
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With

            cmdToExecute = Nothing

        Catch mySQLEx As SQLite.SQLiteException
            MessageBox.Show("Header Remarks - " & mySQLEx.Message, "Delete Header Remarks")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
            ErrorDatabase.LogException(mySQLEx)
            Throw
        Catch ex As Exception
            Throw ex

        End Try

    End Sub

#End Region

#End Region

#Region " Load "

    ''' <summary>
    ''' Reads one remark by its full key and returns it as a structure. If no row matches, the
    ''' structure is returned as created by New, with none of its fields set here.
    ''' </summary>
    Public Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As [Shared].Structures.structHeaderRemarks Implements [Shared].Interfaces.IHeaderRemarks.Load

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsItem As DataSet = New DataSet()
        Dim structItem As [Shared].Structures.structHeaderRemarks = New [Shared].Structures.structHeaderRemarks

        Select Case strDatabaseType

            Case "MySQL"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnToDatabase As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                Dim cmdToExecute As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand
                Dim daToDataset As MySql.Data.MySqlClient.MySqlDataAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(cmdToExecute)

                Try
                    cnToDatabase.Open()

                    With cmdToExecute
                        .Connection = cnToDatabase
                        .CommandTimeout = 120
                        .CommandText = ("SELECT * FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)")
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                    End With

                    daToDataset.Fill(dsItem)
                    cmdToExecute = Nothing
                    cnToDatabase.Close()

                Catch myException As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(myException)
                    ErrorDatabase.LogException(myException)
                Catch ex As Exception
                    Throw ex

                End Try

            Case "SQLEXPRESS"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnToDatabase As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConnString)
                Dim cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand
                Dim daToDataset As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmdToExecute)

                Try
                    cnToDatabase.Open()

                    With cmdToExecute
                        .Connection = cnToDatabase
                        .CommandTimeout = 120
                        ' NOLOCK lets this lookup run without waiting on other writers' locks.
                        ' It can also return a row from a transaction that later rolls back.
                        .CommandText = ("SELECT * FROM TTEC_TED_HEADER_REMARKS WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)")
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                    End With

                    daToDataset.Fill(dsItem)
                    cmdToExecute = Nothing
                    cnToDatabase.Close()

                Catch mySQLEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", mySQLEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Header Remarks - Database SQL General Error.  Error has been logged.", "Load Header Remarks")
                    Else
                        MessageBox.Show("Header Remarks - " & mstrErrorMessage, "Load Header Remarks")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                    ErrorDatabase.LogException(mySQLEx)
                Catch ex As Exception
                    Throw ex

                End Try

            Case "SQLite"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnToDatabase As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConnString)
                Dim cmdToExecute As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
                Dim daToDataset As SQLite.SQLiteDataAdapter = New SQLite.SQLiteDataAdapter(cmdToExecute)

                Try
                    cnToDatabase.Open()

                    With cmdToExecute
                        .Connection = cnToDatabase
                        .CommandTimeout = 120
                        .CommandText = ("SELECT * FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)")
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                    End With

                    daToDataset.Fill(dsItem)
                    cmdToExecute = Nothing
                    cnToDatabase.Close()

                Catch mySQLEx As SQLite.SQLiteException
                    MessageBox.Show("Header Remarks - " & mySQLEx.Message, "Load Header Remarks")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                    ErrorDatabase.LogException(mySQLEx)
                Catch ex As Exception
                    Throw ex

                End Try

            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

        ' Only the first row is copied. Any further rows with the same key values are ignored.
        If dsItem.Tables.Count > 0 AndAlso dsItem.Tables(0).Rows.Count > 0 Then
            With dsItem.Tables(0).Rows(0)
                ' Convert.ToString turns DBNull into an empty string, so a NULL text column
                ' loads as "" and not as Nothing.
                structItem.JobNumber = Convert.ToString(.Item("Job_Number"))
                structItem.CRNumber = Convert.ToString(.Item("CR_Number"))
                structItem.UserID = Convert.ToString(.Item("User_ID"))
                ' Convert.ToInt32 accepts the differing numeric types the providers return for
                ' this column; SQLite, for one, returns 64-bit integers. It throws on a NULL
                ' value.
                structItem.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                structItem.Remarks = Convert.ToString(.Item("Remarks"))
                ' A NULL flag loads as False. Otherwise any non-zero number converts to True,
                ' which matches the 1 or 0 the writers store.
                If IsDBNull(.Item("Complete_Indicator")) Then
                    structItem.CompleteIndicator = False
                Else
                    structItem.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                structItem.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    ' A NULL stamp becomes CalnoRixConstant.MinDate, so the Date field never
                    ' has to hold a database null.
                    structItem.TimeStamp = CalnoRixConstant.MinDate
                Else
                    structItem.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        dsItem = Nothing
        Return structItem

    End Function

#Region " MySql Transaction "

    ''' <summary>
    ''' The same lookup inside the caller's MySQL transaction, so it sees rows this transaction
    ''' has written but not yet committed. No CommandTimeout is set, so the provider's default
    ''' applies.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function Load(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, _
                                   ByVal strJobNumber As String, _
                                   ByVal strCRNumber As String, _
                                   ByVal strUserID As String, _
                                   ByVal intSequenceNumber As Integer) As [Shared].Structures.structHeaderRemarks Implements [Shared].Interfaces.IHeaderRemarks.Load

        Dim cmdToExecute As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand
        Dim daToDataset As New MySql.Data.MySqlClient.MySqlDataAdapter(cmdToExecute)
        Dim dsItem As DataSet = New DataSet()
        Dim structItem As [Shared].Structures.structHeaderRemarks = New [Shared].Structures.structHeaderRemarks

        Try

            With cmdToExecute
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = ("SELECT * FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)")
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
            End With

            daToDataset.Fill(dsItem)
            cmdToExecute = Nothing

        Catch myException As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(myException)
            ErrorDatabase.LogException(myException)
        Catch ex As Exception
            Throw ex

        End Try

        ' Same mapping as the standalone Load: the first row only, DBNull flag as False,
        ' DBNull stamp as CalnoRixConstant.MinDate.
        If dsItem.Tables.Count > 0 AndAlso dsItem.Tables(0).Rows.Count > 0 Then
            With dsItem.Tables(0).Rows(0)
                structItem.JobNumber = Convert.ToString(.Item("Job_Number"))
                structItem.CRNumber = Convert.ToString(.Item("CR_Number"))
                structItem.UserID = Convert.ToString(.Item("User_ID"))
                structItem.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                structItem.Remarks = Convert.ToString(.Item("Remarks"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    structItem.CompleteIndicator = False
                Else
                    structItem.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                structItem.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    structItem.TimeStamp = CalnoRixConstant.MinDate
                Else
                    structItem.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        dsItem = Nothing
        Return structItem

    End Function

#End Region

#Region " SQL Transaction "

    ''' <summary>
    ''' The same lookup inside the caller's SQL Server transaction. Because of NOLOCK,
    ''' uncommitted rows of other transactions can appear as well.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function Load(ByVal tr As SqlClient.SqlTransaction, _
                                   ByVal strJobNumber As String, _
                                   ByVal strCRNumber As String, _
                                   ByVal strUserID As String, _
                                   ByVal intSequenceNumber As Integer) As [Shared].Structures.structHeaderRemarks Implements [Shared].Interfaces.IHeaderRemarks.Load

        Dim cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim daToDataset As New SqlClient.SqlDataAdapter(cmdToExecute)
        Dim dsItem As DataSet = New DataSet()
        Dim structItem As [Shared].Structures.structHeaderRemarks = New [Shared].Structures.structHeaderRemarks

        Try

            With cmdToExecute
                .Connection = tr.Connection
                .Transaction = tr
                ' The NOLOCK hint applies even inside tr. It affects only what other
                ' transactions' locks this read waits for.
                .CommandText = ("SELECT * FROM TTEC_TED_HEADER_REMARKS WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)")
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            End With

            daToDataset.Fill(dsItem)
            cmdToExecute = Nothing

        Catch mySQLEx As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", mySQLEx.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Header Remarks - Database SQL General Error.  Error has been logged.", "Load Header Remarks")
            Else
                MessageBox.Show("Header Remarks - " & mstrErrorMessage, "Load Header Remarks")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
            ErrorDatabase.LogException(mySQLEx)
        Catch ex As Exception
            Throw ex

        End Try

        If dsItem.Tables.Count > 0 AndAlso dsItem.Tables(0).Rows.Count > 0 Then
            With dsItem.Tables(0).Rows(0)
                structItem.JobNumber = Convert.ToString(.Item("Job_Number"))
                structItem.CRNumber = Convert.ToString(.Item("CR_Number"))
                structItem.UserID = Convert.ToString(.Item("User_ID"))
                structItem.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                structItem.Remarks = Convert.ToString(.Item("Remarks"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    structItem.CompleteIndicator = False
                Else
                    structItem.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                structItem.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    structItem.TimeStamp = CalnoRixConstant.MinDate
                Else
                    structItem.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        dsItem = Nothing
        Return structItem

    End Function

#End Region

#Region " SQL Lite Transaction "

    ''' <summary>
    ''' The same lookup inside the caller's SQLite transaction. The row mapping below matches
    ''' the standalone Load.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function Load(ByVal tr As SQLite.SQLiteTransaction, _
                                   ByVal strJobNumber As String, _
                                   ByVal strCRNumber As String, _
                                   ByVal strUserID As String, _
                                   ByVal intSequenceNumber As Integer) As [Shared].Structures.structHeaderRemarks Implements [Shared].Interfaces.IHeaderRemarks.Load

        Dim cmdToExecute As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
        Dim daToDataset As New SQLite.SQLiteDataAdapter(cmdToExecute)
        Dim dsItem As DataSet = New DataSet()
        Dim structItem As [Shared].Structures.structHeaderRemarks = New [Shared].Structures.structHeaderRemarks

        Try

            With cmdToExecute
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = ("SELECT * FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)")
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            End With

            daToDataset.Fill(dsItem)
            cmdToExecute = Nothing

        Catch mySQLEx As SQLite.SQLiteException
            MessageBox.Show("Header Remarks - " & mySQLEx.Message, "Load Header Remarks")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
            ErrorDatabase.LogException(mySQLEx)
        Catch ex As Exception
            Throw ex

        End Try

        If dsItem.Tables.Count > 0 AndAlso dsItem.Tables(0).Rows.Count > 0 Then
            With dsItem.Tables(0).Rows(0)
                structItem.JobNumber = Convert.ToString(.Item("Job_Number"))
                structItem.CRNumber = Convert.ToString(.Item("CR_Number"))
                structItem.UserID = Convert.ToString(.Item("User_ID"))
                structItem.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))
                structItem.Remarks = Convert.ToString(.Item("Remarks"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    structItem.CompleteIndicator = False
                Else
                    structItem.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                structItem.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    structItem.TimeStamp = CalnoRixConstant.MinDate
                Else
                    structItem.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        dsItem = Nothing
        Return structItem

    End Function

#End Region

#End Region

#Region " LoadRecords "

    ''' <summary>
    ''' Returns all remarks for one job, CR number and user, as a DataSet whose first table has
    ''' every column of TTEC_TED_HEADER_REMARKS. SaveRecords and UpdateRecords generate their
    ''' commands from the same SELECT, so this table has the shape they expect back. When
    ''' nothing matches, the table exists but is empty.
    ''' </summary>
    Public Overloads Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements [Shared].Interfaces.IHeaderRemarks.LoadRecords

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Dim dsItem As DataSet = New DataSet()

        Select Case strDatabaseType

            Case "MySQL"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnToDatabase As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                Dim cmdToExecute As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand
                Dim daToDataset As MySql.Data.MySqlClient.MySqlDataAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(cmdToExecute)

                Try
                    cnToDatabase.Open()

                    With cmdToExecute
                        .Connection = cnToDatabase
                        .CommandTimeout = 120
                        .CommandText = ("SELECT * FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)")
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With

                    daToDataset.Fill(dsItem)
                    cmdToExecute = Nothing
                    cnToDatabase.Close()

                Catch myException As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(myException)
                    ErrorDatabase.LogException(myException)
                Catch ex As Exception
                    Throw ex

                End Try

            ' The WHERE matches all three values exactly, so remarks of the same job under
            ' another CR number or user are not returned.
            Case "SQLEXPRESS"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnToDatabase As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConnString)
                Dim cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand
                Dim daToDataset As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter(cmdToExecute)

                Try
                    cnToDatabase.Open()

                    With cmdToExecute
                        .Connection = cnToDatabase
                        .CommandTimeout = 120
                        ' NOLOCK here can return rows from other uncommitted transactions. The
                        ' MySQL and SQLite branches have no such hint.
                        .CommandText = ("SELECT * FROM TTEC_TED_HEADER_REMARKS WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)")
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    daToDataset.Fill(dsItem)
                    cmdToExecute = Nothing
                    cnToDatabase.Close()

                Catch mySQLEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", mySQLEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Header Remarks - Database SQL General Error.  Error has been logged.", "Load Header Remarks")
                    Else
                        MessageBox.Show("Header Remarks - " & mstrErrorMessage, "Load Header Remarks")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                    ErrorDatabase.LogException(mySQLEx)
                Catch ex As Exception
                    Throw ex

                End Try

            Case "SQLite"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnToDatabase As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConnString)
                Dim cmdToExecute As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
                Dim daToDataset As SQLite.SQLiteDataAdapter = New SQLite.SQLiteDataAdapter(cmdToExecute)

                Try
                    cnToDatabase.Open()

                    With cmdToExecute
                        .Connection = cnToDatabase
                        .CommandTimeout = 120
                        .CommandText = ("SELECT * FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)")
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    daToDataset.Fill(dsItem)
                    cmdToExecute = Nothing
                    cnToDatabase.Close()

                Catch mySQLEx As SQLite.SQLiteException
                    MessageBox.Show("Header Remarks - " & mySQLEx.Message, "Load Header Remarks")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                    ErrorDatabase.LogException(mySQLEx)
                Catch ex As Exception
                    Throw ex

                End Try

            ' An unknown database type is reported only by a dialog. The caller still gets a
            ' DataSet, but one with no tables.
            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

        Return dsItem

    End Function

#Region " MySql Transaction "

    ''' <summary>
    ''' The same query on the caller's MySQL transaction, so rows inserted earlier in that
    ''' transaction are included.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function LoadRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, _
                                           ByVal strJobNumber As String, _
                                           ByVal strCRNumber As String, _
                                           ByVal strUserID As String) As DataSet Implements [Shared].Interfaces.IHeaderRemarks.LoadRecords

        Dim cmdToExecute As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand
        Dim daToDataset As New MySql.Data.MySqlClient.MySqlDataAdapter(cmdToExecute)
        Dim dsItem As DataSet = New DataSet()

        Try

            With cmdToExecute
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = ("SELECT * FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)")
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With

            daToDataset.Fill(dsItem)
            cmdToExecute = Nothing

        Catch myException As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(myException)
            ErrorDatabase.LogException(myException)
        Catch ex As Exception
            Throw ex

        End Try

        Return dsItem

    End Function

#End Region

#Region " SQL Transaction "

    ''' <summary>
    ''' The same query on the caller's SQL Server transaction, with NOLOCK.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function LoadRecords(ByVal tr As SqlClient.SqlTransaction, _
                                           ByVal strJobNumber As String, _
                                           ByVal strCRNumber As String, _
                                           ByVal strUserID As String) As DataSet Implements [Shared].Interfaces.IHeaderRemarks.LoadRecords

        Dim cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim daToDataset As New SqlClient.SqlDataAdapter(cmdToExecute)
        Dim dsItem As DataSet = New DataSet()

        Try

            With cmdToExecute
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = ("SELECT * FROM TTEC_TED_HEADER_REMARKS WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)")
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With

            daToDataset.Fill(dsItem)
            cmdToExecute = Nothing

        Catch mySQLEx As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", mySQLEx.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Header Remarks - Database SQL General Error.  Error has been logged.", "Load Header Remarks")
            Else
                MessageBox.Show("Header Remarks - " & mstrErrorMessage, "Load Header Remarks")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
            ErrorDatabase.LogException(mySQLEx)
        Catch ex As Exception
            Throw ex

        End Try

        Return dsItem

    End Function

#End Region

#Region " SQL Lite Transaction "

    ''' <summary>
    ''' The same query on the caller's SQLite transaction.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function LoadRecords(ByVal tr As SQLite.SQLiteTransaction, _
                                           ByVal strJobNumber As String, _
                                           ByVal strCRNumber As String, _
                                           ByVal strUserID As String) As DataSet Implements [Shared].Interfaces.IHeaderRemarks.LoadRecords

        Dim cmdToExecute As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
        Dim daToDataset As New SQLite.SQLiteDataAdapter(cmdToExecute)
        Dim dsItem As DataSet = New DataSet()

        Try

            With cmdToExecute
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = ("SELECT * FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)")
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With

            daToDataset.Fill(dsItem)
            cmdToExecute = Nothing

        Catch mySQLEx As SQLite.SQLiteException
            MessageBox.Show("Header Remarks - " & mySQLEx.Message, "Load Header Remarks")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
            ErrorDatabase.LogException(mySQLEx)
        Catch ex As Exception
            Throw ex

        End Try

        Return dsItem

    End Function

#End Region

#End Region

#Region " Save "

    ''' <summary>
    ''' Inserts one new remark from the structure on a connection of its own. The values first
    ''' go through the property setters, which apply the length rules. The INSERT then reads
    ''' them back from the properties rather than from the structure.
    ''' </summary>
    Public Overloads Sub Save(ByVal sHeaderRemarks As [Shared].Structures.structHeaderRemarks) Implements [Shared].Interfaces.IHeaderRemarks.Save

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        ' Copying through the setters applies the 12, 20, 18, 5-digit, 512 and 10 character
        ' limits before any SQL is built.
        Me.JobNumber = sHeaderRemarks.JobNumber
        Me.CRNumber = sHeaderRemarks.CRNumber
        Me.UserID = sHeaderRemarks.UserID
        Me.SequenceNumber = sHeaderRemarks.SequenceNumber
        Me.Remarks = sHeaderRemarks.Remarks
        Me.CompleteIndicator = sHeaderRemarks.CompleteIndicator
        Me.TaskID = sHeaderRemarks.TaskID
        Me.TimeStamp = sHeaderRemarks.TimeStamp

        Select Case strDatabaseType

            Case "MySQL"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnToDatabase As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                Dim cmdToExecute As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand

                Try
                    cnToDatabase.Open()

                    With cmdToExecute
                        .Connection = cnToDatabase
                        .CommandTimeout = 120
                        ' Every column is named, so the insert does not depend on the column
                        ' order in the table.
                        .CommandText = "INSERT INTO TTEC_TED_HEADER_REMARKS ( Job_Number, CR_Number, User_ID, Sequence_Number, Remarks, Complete_Indicator, Task_ID, Time_Stamp) " & _
                                        "VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Sequence_Number, ?Remarks, ?Complete_Indicator, ?Task_ID, ?Time_Stamp)"
                        .Parameters.Add("?Job_Number", Me.JobNumber)
                        .Parameters.Add("?CR_Number", Me.CRNumber)
                        .Parameters.Add("?User_ID", Me.UserID)
                        .Parameters.Add("?Sequence_Number", Me.SequenceNumber)
                        .Parameters.Add("?Remarks", Me.Remarks)
                        If Me.CompleteIndicator Then
                            ' The flag is written as the integer 1 or 0, not as a Boolean, so
                            ' the stored value is the same on all three engines. Load reads
                            ' any non-zero value back as True.
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", Me.TaskID)
                        ' Time_Stamp always records the local clock at the moment of the
                        ' insert. The TimeStamp copied from the structure is never written.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With

                    cmdToExecute = Nothing
                    cnToDatabase.Close()

                Catch mySQLEx As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                    ErrorDatabase.LogException(mySQLEx)
                Catch ex As Exception
                    Throw ex

                End Try

            ' SQL Server branch of the single-row insert. The parameters are named, so their
            ' order need not follow the column list.
            Case "SQLEXPRESS"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnToDatabase As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConnString)
                Dim cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand

                Try
                    cnToDatabase.Open()

                    With cmdToExecute
                        .Connection = cnToDatabase
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_HEADER_REMARKS ( Job_Number, CR_Number, User_ID, Sequence_Number, Remarks, Complete_Indicator, Task_ID, Time_Stamp) " & _
                                        "VALUES ( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, @Remarks, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                        ' With SqlClient, a parameter whose value is Nothing counts as not
                        ' supplied. A property still holding Nothing makes SQL Server reject
                        ' the command instead of storing NULL.
                        .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                        .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                        .Parameters.AddWithValue("@User_ID", Me.UserID)
                        .Parameters.AddWithValue("@Sequence_Number", Me.SequenceNumber)
                        .Parameters.AddWithValue("@Remarks", Me.Remarks)
                        If Me.CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With

                    cmdToExecute = Nothing
                    cnToDatabase.Close()

                Catch mySQLEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", mySQLEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Header Remarks - Database SQL General Error.  Error has been logged.", "Save Header Remarks")
                    Else
                        MessageBox.Show("Header Remarks - " & mstrErrorMessage, "Save Header Remarks")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                    ErrorDatabase.LogException(mySQLEx)
                Catch ex As Exception
                    Throw ex

                End Try

            ' SQLite branch of the single-row insert. System.Data.SQLite takes @-prefixed
            ' names like SqlClient.
            Case "SQLite"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnToDatabase As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConnString)
                Dim cmdToExecute As SQLite.SQLiteCommand = New SQLite.SQLiteCommand

                Try
                    cnToDatabase.Open()

                    With cmdToExecute
                        .Connection = cnToDatabase
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_HEADER_REMARKS ( Job_Number, CR_Number, User_ID, Sequence_Number, Remarks, Complete_Indicator, Task_ID, Time_Stamp) " & _
                                        "VALUES ( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, @Remarks, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                        .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                        .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                        .Parameters.AddWithValue("@User_ID", Me.UserID)
                        .Parameters.AddWithValue("@Sequence_Number", Me.SequenceNumber)
                        .Parameters.AddWithValue("@Remarks", Me.Remarks)
                        If Me.CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With

                    cmdToExecute = Nothing
                    cnToDatabase.Close()

                Catch mySQLEx As SQLite.SQLiteException
                    MessageBox.Show("Header Remarks - " & mySQLEx.Message, "Save Header Remarks")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                    ErrorDatabase.LogException(mySQLEx)
                Catch ex As Exception
                    Throw ex

                End Try

            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

#Region " MySql Transaction "

    ''' <summary>
    ''' Insert inside the caller's MySQL transaction. A later rollback by the caller discards
    ''' the row.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Save(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, _
                               ByVal sHeaderRemarks As [Shared].Structures.structHeaderRemarks) Implements [Shared].Interfaces.IHeaderRemarks.Save

        Dim cmdToExecute As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand

        Me.JobNumber = sHeaderRemarks.JobNumber
        Me.CRNumber = sHeaderRemarks.CRNumber
        Me.UserID = sHeaderRemarks.UserID
        Me.SequenceNumber = sHeaderRemarks.SequenceNumber
        Me.Remarks = sHeaderRemarks.Remarks
        Me.CompleteIndicator = sHeaderRemarks.CompleteIndicator
        Me.TaskID = sHeaderRemarks.TaskID
        Me.TimeStamp = sHeaderRemarks.TimeStamp

        Try

            With cmdToExecute
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_HEADER_REMARKS ( Job_Number, CR_Number, User_ID, Sequence_Number, Remarks, Complete_Indicator, Task_ID, Time_Stamp) " & _
                                "VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Sequence_Number, ?Remarks, ?Complete_Indicator, ?Task_ID, ?Time_Stamp)"
                .Parameters.Add("?Job_Number", Me.JobNumber)
                .Parameters.Add("?CR_Number", Me.CRNumber)
                .Parameters.Add("?User_ID", Me.UserID)
                .Parameters.Add("?Sequence_Number", Me.SequenceNumber)
                .Parameters.Add("?Remarks", Me.Remarks)
                If Me.CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", Me.TaskID)
                .Parameters.Add("?Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With

            cmdToExecute = Nothing

        Catch mySQLEx As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
            ErrorDatabase.LogException(mySQLEx)
            Throw
        Catch ex As Exception
            Throw ex

        End Try

    End Sub

#End Region

#Region " SQL Transaction "

    ''' <summary>
    ''' Insert inside the caller's SQL Server transaction. Time_Stamp again comes from Date.Now.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Save(ByVal tr As SqlClient.SqlTransaction, _
                               ByVal sHeaderRemarks As [Shared].Structures.structHeaderRemarks) Implements [Shared].Interfaces.IHeaderRemarks.Save

        Dim cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand

        Me.JobNumber = sHeaderRemarks.JobNumber
        Me.CRNumber = sHeaderRemarks.CRNumber
        Me.UserID = sHeaderRemarks.UserID
        Me.SequenceNumber = sHeaderRemarks.SequenceNumber
        Me.Remarks = sHeaderRemarks.Remarks
        Me.CompleteIndicator = sHeaderRemarks.CompleteIndicator
        Me.TaskID = sHeaderRemarks.TaskID
        Me.TimeStamp = sHeaderRemarks.TimeStamp

        Try

            With cmdToExecute
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_HEADER_REMARKS ( Job_Number, CR_Number, User_ID, Sequence_Number, Remarks, Complete_Indicator, Task_ID, Time_Stamp) " & _
                                "VALUES ( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, @Remarks, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                .Parameters.AddWithValue("@User_ID", Me.UserID)
                .Parameters.AddWithValue("@Sequence_Number", Me.SequenceNumber)
                .Parameters.AddWithValue("@Remarks", Me.Remarks)
                If Me.CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With

            cmdToExecute = Nothing

        Catch mySQLEx As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", mySQLEx.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Header Remarks - Database SQL General Error.  Error has been logged.", "Save Header Remarks")
            Else
                MessageBox.Show("Header Remarks - " & mstrErrorMessage, "Save Header Remarks")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
            ErrorDatabase.LogException(mySQLEx)
            Throw
        Catch ex As Exception
            Throw ex

        End Try

    End Sub

#End Region

#Region " SQL Lite Transaction "

    ''' <summary>
    ''' Insert inside the caller's SQLite transaction. The caller commits or rolls back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Save(ByVal tr As SQLite.SQLiteTransaction, _
                               ByVal sHeaderRemarks As [Shared].Structures.structHeaderRemarks) Implements [Shared].Interfaces.IHeaderRemarks.Save

        Dim cmdToExecute As SQLite.SQLiteCommand = New SQLite.SQLiteCommand

        Me.JobNumber = sHeaderRemarks.JobNumber
        Me.CRNumber = sHeaderRemarks.CRNumber
        Me.UserID = sHeaderRemarks.UserID
        Me.SequenceNumber = sHeaderRemarks.SequenceNumber
        Me.Remarks = sHeaderRemarks.Remarks
        Me.CompleteIndicator = sHeaderRemarks.CompleteIndicator
        Me.TaskID = sHeaderRemarks.TaskID
        Me.TimeStamp = sHeaderRemarks.TimeStamp

        Try

            With cmdToExecute
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_HEADER_REMARKS ( Job_Number, CR_Number, User_ID, Sequence_Number, Remarks, Complete_Indicator, Task_ID, Time_Stamp) " & _
                                "VALUES ( @Job_Number, @CR_Number, @User_ID, @Sequence_Number, @Remarks, @Complete_Indicator, @Task_ID, @Time_Stamp)"
                .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                .Parameters.AddWithValue("@User_ID", Me.UserID)
                .Parameters.AddWithValue("@Sequence_Number", Me.SequenceNumber)
                .Parameters.AddWithValue("@Remarks", Me.Remarks)
                If Me.CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With

            cmdToExecute = Nothing

        Catch mySQLEx As SQLite.SQLiteException
            MessageBox.Show("Header Remarks - " & mySQLEx.Message, "Save Header Remarks")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
            ErrorDatabase.LogException(mySQLEx)
            Throw
        Catch ex As Exception
            Throw ex

        End Try

    End Sub

#End Region

#End Region

#Region " SaveRecords "

    ''' <summary>
    ''' Inserts the added rows of the DataSet in one transaction that commits all of them or
    ''' none. The key parameters are ByRef but are only read. They shape the builder's SELECT
    ''' and do not filter rows. strErrorMessage is cleared first. On failure it gets the
    ''' exception text; when there are no changes it gets a fixed message. On an unknown
    ''' database type it keeps whatever the caller passed in, and the result is False.
    ''' </summary>
    Public Overloads Function SaveRecords(ByVal dsItem As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements [Shared].Interfaces.IHeaderRemarks.SaveRecords

        ' The return value is only whether this count ends above zero. Three added rows give 3
        ' and True. A change set that holds only modified rows gives an empty Added selection:
        ' Update writes 0 rows, the transaction commits, strErrorMessage stays empty, and the
        ' result is False although nothing failed.
        Dim intInsItem As Integer = 0
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseType

            Case "MySQL"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim cmdToExecute As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand
                Dim cnToDatabase As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                Dim daToDataset As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim trToSQL As MySql.Data.MySqlClient.MySqlTransaction = Nothing

                strErrorMessage = ""

                ' GetChanges returns a copy holding only the changed rows, or Nothing when
                ' there are none. All work below is done on that copy. The rows in the
                ' caller's DataSet therefore keep their Added state even after a successful
                ' save.
                dsItem = dsItem.GetChanges
                If Not dsItem Is Nothing Then

                    Try
                        cnToDatabase.Open()

                        With cmdToExecute
                            .Connection = cnToDatabase
                            .CommandTimeout = 120
                            ' This SELECT is executed only for its schema. The builder reads
                            ' the table and column metadata from it to generate the INSERT.
                            ' Its WHERE clause does not limit the write, so an added row with
                            ' other key values is still inserted.
                            .CommandText = ("SELECT * FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)")
                            .Parameters.Add("?Job_Number", strJobNumber)
                            .Parameters.Add("?CR_Number", strCRNumber)
                            .Parameters.Add("?User_ID", strUserID)
                        End With

                        daToDataset = New MySql.Data.MySqlClient.MySqlDataAdapter(cmdToExecute)
                        ' cb is never referred to again, but it is still needed. Constructing
                        ' it attaches the command builder to the adapter, and that is what
                        ' gives Update an INSERT command to run. Without this line Update has
                        ' no insert command for the added rows.
                        Dim cb As MySql.Data.MySqlClient.MySqlCommandBuilder = New MySql.Data.MySqlClient.MySqlCommandBuilder(daToDataset)
                        trToSQL = cnToDatabase.BeginTransaction
                        ' The builder's generated INSERT takes its connection and transaction
                        ' from this select command. The transaction must therefore be assigned
                        ' here, after BeginTransaction and before Update. SQL Server also
                        ' refuses a command on a connection with a pending local transaction
                        ' unless the command carries that transaction.
                        cmdToExecute.Transaction = trToSQL
                        ' Only rows in the Added state are sent, so modified or deleted rows
                        ' in the change set are ignored here. UpdateRecords is the call that
                        ' also writes modified rows. Update returns the number of rows
                        ' written, e.g. 3 for three added rows.
                        intInsItem += daToDataset.Update(dsItem.Tables(0).Select("", "", DataViewRowState.Added))

                        ' A row error anywhere in the change set discards the whole batch. The
                        ' transaction is rolled back and the count reset to zero, so a partial
                        ' insert is never committed.
                        If dsItem.HasErrors Then
                            trToSQL.Rollback()
                            intInsItem = 0
                        Else
                            trToSQL.Commit()
                        End If

                    Catch mySQLEx As MySql.Data.MySqlClient.MySqlException
                        intInsItem = 0
                        If trToSQL IsNot Nothing Then trToSQL.Rollback()
                        strErrorMessage = mySQLEx.Message
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                        ErrorDatabase.LogException(mySQLEx)
                    Catch ex As Exception
                        intInsItem = 0
                        If trToSQL IsNot Nothing Then trToSQL.Rollback()
                        strErrorMessage = ex.Message

                    Finally
                        ' Runs on every path through the Try, so the connection is closed
                        ' whether the batch committed or was rolled back.
                        cnToDatabase.Close()

                    End Try

                Else

                    ' An unchanged DataSet is not treated as an error. No connection is
                    ' opened, this message is returned, and the result is False.
                    strErrorMessage = "No changes were contained in the DataSet."

                End If

            Case "SQLEXPRESS"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand
                Dim cnToDatabase As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConnString)
                Dim daToDataset As SqlClient.SqlDataAdapter
                Dim trToSQL As SqlClient.SqlTransaction = Nothing

                strErrorMessage = ""

                dsItem = dsItem.GetChanges
                If Not dsItem Is Nothing Then

                    Try
                        cnToDatabase.Open()

                        With cmdToExecute
                            .Connection = cnToDatabase
                            .CommandTimeout = 120
                            ' The builder only needs this SELECT's schema, so it carries no
                            ' NOLOCK hint, unlike the plain reads.
                            .CommandText = ("SELECT * FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)")
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With

                        ' The adapter is created only after the command text and parameters
                        ' are set, so the builder derives its INSERT from this exact SELECT.
                        daToDataset = New SqlClient.SqlDataAdapter(cmdToExecute)
                        Dim cb As SqlClient.SqlCommandBuilder = New SqlClient.SqlCommandBuilder(daToDataset)
                        ' The transaction starts only after the connection has opened and the
                        ' command is prepared. Everything Update writes falls inside it.
                        trToSQL = cnToDatabase.BeginTransaction
                        cmdToExecute.Transaction = trToSQL
                        intInsItem += daToDataset.Update(dsItem.Tables(0).Select("", "", DataViewRowState.Added))

                        ' Row errors cancel the whole insert batch.
                        If dsItem.HasErrors Then
                            trToSQL.Rollback()
                            intInsItem = 0
                        Else
                            trToSQL.Commit()
                        End If

                    Catch mySQLEx As SqlClient.SqlException
                        mstrErrorMessage = ""
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", mySQLEx.Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("Header Remarks - Database SQL General Error.  Error has been logged.", "Save Header Remarks")
                        Else
                            MessageBox.Show("Header Remarks - " & mstrErrorMessage, "Save Header Remarks")
                        End If
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                        ErrorDatabase.LogException(mySQLEx)
                        intInsItem = 0
                        If trToSQL IsNot Nothing Then trToSQL.Rollback()
                        strErrorMessage = mySQLEx.Message

                    Catch ex As Exception
                        intInsItem = 0
                        If trToSQL IsNot Nothing Then trToSQL.Rollback()
                        strErrorMessage = ex.Message

                    Finally
                        cnToDatabase.Close()

                    End Try

                Else

                    strErrorMessage = "No changes were contained in the DataSet."

                End If

            Case "SQLite"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim cmdToExecute As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
                Dim cnToDatabase As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConnString)
                Dim daToDataset As SQLite.SQLiteDataAdapter
                Dim trToSQL As SQLite.SQLiteTransaction = Nothing

                strErrorMessage = ""

                dsItem = dsItem.GetChanges
                If Not dsItem Is Nothing Then

                    Try
                        cnToDatabase.Open()

                        With cmdToExecute
                            .Connection = cnToDatabase
                            .CommandTimeout = 120
                            ' Metadata-only SELECT for the SQLite command builder. The key
                            ' values do not restrict which added rows are inserted.
                            .CommandText = ("SELECT * FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)")
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With

                        daToDataset = New SQLite.SQLiteDataAdapter(cmdToExecute)
                        Dim cb As SQLite.SQLiteCommandBuilder = New SQLite.SQLiteCommandBuilder(daToDataset)
                        ' Begun on the same connection as the select command, so the generated
                        ' INSERT joins it once the next line assigns it.
                        trToSQL = cnToDatabase.BeginTransaction
                        cmdToExecute.Transaction = trToSQL
                        intInsItem += daToDataset.Update(dsItem.Tables(0).Select("", "", DataViewRowState.Added))

                        ' One row error rolls back every row of the batch.
                        If dsItem.HasErrors Then
                            trToSQL.Rollback()
                            intInsItem = 0
                        Else
                            trToSQL.Commit()
                        End If

                    Catch mySQLEx As SQLite.SQLiteException
                        MessageBox.Show("Header Remarks - " & mySQLEx.Message, "Save Header Remarks")
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                        ErrorDatabase.LogException(mySQLEx)
                        intInsItem = 0
                        If trToSQL IsNot Nothing Then trToSQL.Rollback()
                        strErrorMessage = mySQLEx.Message

                    Catch ex As Exception
                        intInsItem = 0
                        If trToSQL IsNot Nothing Then trToSQL.Rollback()
                        strErrorMessage = ex.Message

                    Finally
                        cnToDatabase.Close()

                    End Try

                Else

                    strErrorMessage = "No changes were contained in the DataSet."

                End If

            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

        ' True only when at least one added row was written and committed.
        Return intInsItem > 0

    End Function

#Region " MySql Transaction "

    ''' <summary>
    ''' Batch insert inside the caller's MySQL transaction. On success nothing is committed
    ''' here; committing is left to the owner of tr. On a row error this call rolls tr back
    ''' itself. That also undoes any earlier work the caller did in the same transaction, and tr
    ''' cannot be committed afterwards.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function SaveRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, _
                                           ByVal dsHeaderRemarks As DataSet, _
                                           ByRef strJobNumber As String, _
                                           ByRef strCRNumber As String, _
                                           ByRef strUserID As String, _
                                           ByRef strErrorMessage As String) As Boolean Implements [Shared].Interfaces.IHeaderRemarks.SaveRecords

        Dim cmdToExecute As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand
        Dim daToDataset As MySql.Data.MySqlClient.MySqlDataAdapter
        Dim intInsItem As Integer = 0

        strErrorMessage = ""
        ' The parameter is replaced by the change-set copy, so the caller's DataSet object and
        ' its row states stay as they were.
        dsHeaderRemarks = dsHeaderRemarks.GetChanges
        If Not dsHeaderRemarks Is Nothing Then

            Try
                With cmdToExecute
                    .Connection = tr.Connection
                    ' Assigned before the adapter and builder are created, so the generated
                    ' INSERT also runs inside tr.
                    .Transaction = tr
                    .CommandText = ("SELECT * FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)")
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With

                daToDataset = New MySql.Data.MySqlClient.MySqlDataAdapter(cmdToExecute)
                Dim cb As MySql.Data.MySqlClient.MySqlCommandBuilder = New MySql.Data.MySqlClient.MySqlCommandBuilder(daToDataset)
                intInsItem += daToDataset.Update(dsHeaderRemarks.Tables(0).Select("", "", DataViewRowState.Added))
                ' There is no Commit on the success path because the caller owns tr. Only a
                ' failure ends the transaction here.
                If dsHeaderRemarks.HasErrors Then
                    tr.Rollback()
                    intInsItem = 0
                End If

            Catch mySQLEx As MySql.Data.MySqlClient.MySqlException
                intInsItem = 0
                tr.Rollback()
                strErrorMessage = mySQLEx.Message
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                ErrorDatabase.LogException(mySQLEx)
            Catch ex As Exception
                intInsItem = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try

        Else

            strErrorMessage = "No changes were contained in the DataSet."

        End If

        Return intInsItem > 0

    End Function

#End Region

#Region " SQL Transaction "

    ''' <summary>
    ''' SQL Server version of the transactional batch insert. The caller commits on success. A
    ''' row error or exception rolls back the caller's whole transaction inside this call.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function SaveRecords(ByVal tr As SqlClient.SqlTransaction, _
                                           ByVal dsHeaderRemarks As DataSet, _
                                           ByRef strJobNumber As String, _
                                           ByRef strCRNumber As String, _
                                           ByRef strUserID As String, _
                                           ByRef strErrorMessage As String) As Boolean Implements [Shared].Interfaces.IHeaderRemarks.SaveRecords

        Dim cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim daToDataset As SqlClient.SqlDataAdapter
        Dim intInsItem As Integer = 0

        strErrorMessage = ""
        dsHeaderRemarks = dsHeaderRemarks.GetChanges
        If Not dsHeaderRemarks Is Nothing Then

            Try
                With cmdToExecute
                    .Connection = tr.Connection
                    .Transaction = tr
                    ' No NOLOCK hint here. The SELECT only supplies the schema from which the
                    ' builder generates the INSERT.
                    .CommandText = ("SELECT * FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)")
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With

                daToDataset = New SqlClient.SqlDataAdapter(cmdToExecute)
                Dim cb As SqlClient.SqlCommandBuilder = New SqlClient.SqlCommandBuilder(daToDataset)
                intInsItem += daToDataset.Update(dsHeaderRemarks.Tables(0).Select("", "", DataViewRowState.Added))
                If dsHeaderRemarks.HasErrors Then
                    tr.Rollback()
                    intInsItem = 0
                End If

            Catch mySQLEx As SqlClient.SqlException
                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", mySQLEx.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Header Remarks - Database SQL General Error.  Error has been logged.", "Save Header Remarks")
                Else
                    MessageBox.Show("Header Remarks - " & mstrErrorMessage, "Save Header Remarks")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                ErrorDatabase.LogException(mySQLEx)
                intInsItem = 0
                tr.Rollback()
                strErrorMessage = mySQLEx.Message
            Catch ex As Exception
                intInsItem = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try

        Else

            strErrorMessage = "No changes were contained in the DataSet."

        End If

        Return intInsItem > 0

    End Function

#End Region

#Region " SQL Lite Transaction "

    ''' <summary>
    ''' SQLite version of the transactional batch insert. Same ownership rules: no commit here,
    ''' and a rollback of the caller's transaction on a row error or exception.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function SaveRecords(ByVal tr As SQLite.SQLiteTransaction, _
                                       ByVal dsHeaderRemarks As DataSet, _
                                       ByRef strJobNumber As String, _
                                       ByRef strCRNumber As String, _
                                       ByRef strUserID As String, _
                                       ByRef strErrorMessage As String) As Boolean Implements [Shared].Interfaces.IHeaderRemarks.SaveRecords

        Dim cmdToExecute As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
        Dim daToDataset As SQLite.SQLiteDataAdapter
        Dim intInsItem As Integer = 0

        strErrorMessage = ""
        dsHeaderRemarks = dsHeaderRemarks.GetChanges
        If Not dsHeaderRemarks Is Nothing Then

            Try
                With cmdToExecute
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = ("SELECT * FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)")
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With

                daToDataset = New SQLite.SQLiteDataAdapter(cmdToExecute)
                Dim cb As SQLite.SQLiteCommandBuilder = New SQLite.SQLiteCommandBuilder(daToDataset)
                intInsItem += daToDataset.Update(dsHeaderRemarks.Tables(0).Select("", "", DataViewRowState.Added))
                If dsHeaderRemarks.HasErrors Then
                    tr.Rollback()
                    intInsItem = 0
                End If

            Catch mySQLEx As SQLite.SQLiteException
                MessageBox.Show("Header Remarks - " & mySQLEx.Message, "Save Header Remarks")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                ErrorDatabase.LogException(mySQLEx)
                intInsItem = 0
                tr.Rollback()
                strErrorMessage = mySQLEx.Message
            Catch ex As Exception
                intInsItem = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try

        Else

            strErrorMessage = "No changes were contained in the DataSet."

        End If

        Return intInsItem > 0

    End Function

#End Region

#End Region

#Region " Update "

    ''' <summary>
    ''' Rewrites Remarks, Complete_Indicator, Task_ID and Time_Stamp of the row named by the
    ''' four key parameters. The key fields inside sHeaderRemarks pass through the setters but
    ''' never reach the SQL, so this call cannot change a row's key. The key parameters are
    ''' ByRef but only read. If no row matches, nothing changes and nothing is reported, because
    ''' the affected-row count is discarded.
    ''' </summary>
    Public Overloads Sub Update(ByVal sHeaderRemarks As [Shared].Structures.structHeaderRemarks, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer) Implements [Shared].Interfaces.IHeaderRemarks.Update

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        ' Each assignment runs that property's checks before the connection is opened.
        Me.JobNumber = sHeaderRemarks.JobNumber
        Me.CRNumber = sHeaderRemarks.CRNumber
        Me.UserID = sHeaderRemarks.UserID
        Me.SequenceNumber = sHeaderRemarks.SequenceNumber
        Me.Remarks = sHeaderRemarks.Remarks
        Me.CompleteIndicator = sHeaderRemarks.CompleteIndicator
        Me.TaskID = sHeaderRemarks.TaskID
        Me.TimeStamp = sHeaderRemarks.TimeStamp

        Select Case strDatabaseType

            Case "MySQL"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnToDatabase As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                Dim cmdToExecute As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand

                Try
                    cnToDatabase.Open()

                    With cmdToExecute
                        .Connection = cnToDatabase
                        .CommandTimeout = 120
                        ' Remarks, Complete_Indicator, Task_ID and Time_Stamp are all
                        ' overwritten. Any that the structure leaves empty become empty in the
                        ' row.
                        .CommandText = "UPDATE TTEC_TED_HEADER_REMARKS SET Remarks = ?Remarks, Complete_Indicator = ?Complete_Indicator, Task_ID = ?Task_ID, Time_Stamp = ?Time_Stamp " & _
                                        "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                        .Parameters.Add("?Remarks", Me.Remarks)
                        If Me.CompleteIndicator Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", Me.TaskID)
                        ' Time_Stamp is refreshed to the local clock on every update. The
                        ' TimeStamp carried in the structure is not written.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        ' The WHERE values come from the parameters, not from the structure. A
                        ' structure whose keys differ from the parameters still updates the
                        ' row the parameters name.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With

                    cmdToExecute = Nothing
                    cnToDatabase.Close()

                Catch mySQLEx As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                    ErrorDatabase.LogException(mySQLEx)
                Catch ex As Exception
                    Throw ex

                End Try

            Case "SQLEXPRESS"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnToDatabase As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConnString)
                Dim cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand

                Try
                    cnToDatabase.Open()

                    With cmdToExecute
                        .Connection = cnToDatabase
                        .CommandTimeout = 120
                        ' The same statement for SQL Server. Parameter names must match the @
                        ' names in the text.
                        .CommandText = "UPDATE TTEC_TED_HEADER_REMARKS SET Remarks = @Remarks, Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp " & _
                                        "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Remarks", Me.Remarks)
                        If Me.CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With

                    cmdToExecute = Nothing
                    cnToDatabase.Close()

                Catch mySQLEx As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", mySQLEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Header Remarks - Database SQL General Error.  Error has been logged.", "Update Header Remarks")
                    Else
                        MessageBox.Show("Header Remarks - " & mstrErrorMessage, "Update Header Remarks")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                    ErrorDatabase.LogException(mySQLEx)
                Catch ex As Exception
                    Throw ex

                End Try

            Case "SQLite"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnToDatabase As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConnString)
                Dim cmdToExecute As SQLite.SQLiteCommand = New SQLite.SQLiteCommand

                Try
                    cnToDatabase.Open()

                    With cmdToExecute
                        .Connection = cnToDatabase
                        .CommandTimeout = 120
                        ' The same statement for SQLite.
                        .CommandText = "UPDATE TTEC_TED_HEADER_REMARKS SET Remarks = @Remarks, Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp " & _
                                        "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Remarks", Me.Remarks)
                        If Me.CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With

                    cmdToExecute = Nothing
                    cnToDatabase.Close()

                Catch mySQLEx As SQLite.SQLiteException
                    MessageBox.Show("Header Remarks - " & mySQLEx.Message, "Update Header Remarks")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                    ErrorDatabase.LogException(mySQLEx)
                Catch ex As Exception
                    Throw ex

                End Try

            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

#Region " MySql Transaction "

    ''' <summary>
    ''' Update of one row inside the caller's MySQL transaction. The change is kept only if the
    ''' caller commits tr.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Update(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, _
                                 ByVal sHeaderRemarks As [Shared].Structures.structHeaderRemarks, _
                                 ByRef strJobNumber As String, _
                                 ByRef strCRNumber As String, _
                                 ByRef strUserID As String, _
                                 ByRef intSequenceNumber As Integer) Implements [Shared].Interfaces.IHeaderRemarks.Update

        Dim cmdToExecute As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand

        Me.JobNumber = sHeaderRemarks.JobNumber
        Me.CRNumber = sHeaderRemarks.CRNumber
        Me.UserID = sHeaderRemarks.UserID
        Me.SequenceNumber = sHeaderRemarks.SequenceNumber
        Me.Remarks = sHeaderRemarks.Remarks
        Me.CompleteIndicator = sHeaderRemarks.CompleteIndicator
        Me.TaskID = sHeaderRemarks.TaskID
        Me.TimeStamp = sHeaderRemarks.TimeStamp

        Try

            With cmdToExecute
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_HEADER_REMARKS SET Remarks = ?Remarks, Complete_Indicator = ?Complete_Indicator, Task_ID = ?Task_ID, Time_Stamp = ?Time_Stamp " & _
                                "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Sequence_Number = ?Sequence_Number)"
                .Parameters.Add("?Remarks", Me.Remarks)
                If Me.CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", Me.TaskID)
                .Parameters.Add("?Time_Stamp", Date.Now)
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With

            cmdToExecute = Nothing

        Catch mySQLEx As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
            ErrorDatabase.LogException(mySQLEx)
            Throw
        Catch ex As Exception
            Throw ex

        End Try

    End Sub

#End Region

#Region " SQL Transaction "

    ''' <summary>
    ''' Update of one row inside the caller's SQL Server transaction. No commit or rollback
    ''' happens here.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Update(ByVal tr As SqlClient.SqlTransaction, _
                                 ByVal sHeaderRemarks As [Shared].Structures.structHeaderRemarks, _
                                 ByRef strJobNumber As String, _
                                 ByRef strCRNumber As String, _
                                 ByRef strUserID As String, _
                                 ByRef intSequenceNumber As Integer) Implements [Shared].Interfaces.IHeaderRemarks.Update

        Dim cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand

        Me.JobNumber = sHeaderRemarks.JobNumber
        Me.CRNumber = sHeaderRemarks.CRNumber
        Me.UserID = sHeaderRemarks.UserID
        Me.SequenceNumber = sHeaderRemarks.SequenceNumber
        Me.Remarks = sHeaderRemarks.Remarks
        Me.CompleteIndicator = sHeaderRemarks.CompleteIndicator
        Me.TaskID = sHeaderRemarks.TaskID
        Me.TimeStamp = sHeaderRemarks.TimeStamp

        Try

            With cmdToExecute
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_HEADER_REMARKS SET Remarks = @Remarks, Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp " & _
                                "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Remarks", Me.Remarks)
                If Me.CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With

            cmdToExecute = Nothing

        Catch mySQLEx As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", mySQLEx.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Header Remarks - Database SQL General Error.  Error has been logged.", "Update Header Remarks")
            Else
                MessageBox.Show("Header Remarks - " & mstrErrorMessage, "Update Header Remarks")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
            ErrorDatabase.LogException(mySQLEx)
            Throw
        Catch ex As Exception
            Throw ex

        End Try

    End Sub

#End Region

#Region " SQL Lite Transaction "

    ''' <summary>
    ''' Update of one row inside the caller's SQLite transaction. The caller decides whether the
    ''' change is kept.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Update(ByVal tr As SQLite.SQLiteTransaction, _
                                 ByVal sHeaderRemarks As [Shared].Structures.structHeaderRemarks, _
                                 ByRef strJobNumber As String, _
                                 ByRef strCRNumber As String, _
                                 ByRef strUserID As String, _
                                 ByRef intSequenceNumber As Integer) Implements [Shared].Interfaces.IHeaderRemarks.Update

        Dim cmdToExecute As SQLite.SQLiteCommand = New SQLite.SQLiteCommand

        Me.JobNumber = sHeaderRemarks.JobNumber
        Me.CRNumber = sHeaderRemarks.CRNumber
        Me.UserID = sHeaderRemarks.UserID
        Me.SequenceNumber = sHeaderRemarks.SequenceNumber
        Me.Remarks = sHeaderRemarks.Remarks
        Me.CompleteIndicator = sHeaderRemarks.CompleteIndicator
        Me.TaskID = sHeaderRemarks.TaskID
        Me.TimeStamp = sHeaderRemarks.TimeStamp

        Try

            With cmdToExecute
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_HEADER_REMARKS SET Remarks = @Remarks, Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp " & _
                                "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Remarks", Me.Remarks)
                If Me.CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With

            cmdToExecute = Nothing

        Catch mySQLEx As SQLite.SQLiteException
            MessageBox.Show("Header Remarks - " & mySQLEx.Message, "Update Header Remarks")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
            ErrorDatabase.LogException(mySQLEx)
            Throw
        Catch ex As Exception
            Throw ex

        End Try

    End Sub

#End Region

#End Region

#Region " UpdateRecords "

    ''' <summary>
    ''' Like SaveRecords, but it writes both added and modified rows in one transaction.
    ''' Modified rows go through a builder-generated UPDATE. The builder can build that UPDATE
    ''' only if the SELECT returns a primary key or unique column. The generated WHERE compares
    ''' the row's original values, so a row changed in the database since it was loaded matches
    ''' nothing. Update then raises a concurrency exception, which ends as a rollback, False and
    ''' the exception text.
    ''' </summary>
    Public Overloads Function UpdateRecords(ByVal dsHeaderRemarks As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements [Shared].Interfaces.IHeaderRemarks.UpdateRecords

        Dim intInsItem As Integer = 0
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseType

            Case "MySQL"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim cmdToExecute As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand
                Dim cnToDatabase As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                Dim daToDataset As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim trToSQL As MySql.Data.MySqlClient.MySqlTransaction = Nothing

                strErrorMessage = ""

                ' Works on the change-set copy. After a successful call the caller's rows
                ' still show as Added or Modified.
                dsHeaderRemarks = dsHeaderRemarks.GetChanges
                If Not dsHeaderRemarks Is Nothing Then

                    Try
                        cnToDatabase.Open()

                        With cmdToExecute
                            .Connection = cnToDatabase
                            .CommandTimeout = 120
                            .CommandText = ("SELECT * FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)")
                            .Parameters.Add("?Job_Number", strJobNumber)
                            .Parameters.Add("?CR_Number", strCRNumber)
                            .Parameters.Add("?User_ID", strUserID)
                        End With

                        daToDataset = New MySql.Data.MySqlClient.MySqlDataAdapter(cmdToExecute)
                        ' Needed even though cb is not read again. It supplies both the INSERT
                        ' and the UPDATE that Update uses for the selected rows.
                        Dim cb As MySql.Data.MySqlClient.MySqlCommandBuilder = New MySql.Data.MySqlClient.MySqlCommandBuilder(daToDataset)
                        trToSQL = cnToDatabase.BeginTransaction
                        ' Must be set before Update so the builder's INSERT and UPDATE
                        ' commands join trToSQL.
                        cmdToExecute.Transaction = trToSQL
                        ' Added Or ModifiedCurrent selects new rows and the current version of
                        ' edited rows. Deleted rows are excluded, so removals must go through
                        ' Delete or DeleteRecords.
                        intInsItem += daToDataset.Update(dsHeaderRemarks.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        ' A single row error rolls back every insert and update in the batch.
                        If dsHeaderRemarks.HasErrors Then
                            trToSQL.Rollback()
                            intInsItem = 0
                        Else
                            trToSQL.Commit()
                        End If

                    Catch mySQLEx As MySql.Data.MySqlClient.MySqlException
                        intInsItem = 0
                        If trToSQL IsNot Nothing Then trToSQL.Rollback()
                        strErrorMessage = mySQLEx.Message
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                        ErrorDatabase.LogException(mySQLEx)
                    Catch ex As Exception
                        intInsItem = 0
                        If trToSQL IsNot Nothing Then trToSQL.Rollback()
                        strErrorMessage = ex.Message

                    Finally
                        cnToDatabase.Close()

                    End Try

                Else

                    ' Returned with False when the DataSet holds no added, modified or deleted
                    ' rows.
                    strErrorMessage = "No changes were contained in the DataSet."

                End If

            Case "SQLEXPRESS"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand
                Dim cnToDatabase As SqlClient.SqlConnection = New SqlClient.SqlConnection(strConnString)
                Dim daToDataset As SqlClient.SqlDataAdapter
                Dim trToSQL As SqlClient.SqlTransaction = Nothing

                strErrorMessage = ""

                dsHeaderRemarks = dsHeaderRemarks.GetChanges
                If Not dsHeaderRemarks Is Nothing Then

                    Try
                        cnToDatabase.Open()

                        With cmdToExecute
                            .Connection = cnToDatabase
                            .CommandTimeout = 120
                            ' Schema source for both the generated INSERT and UPDATE. The key
                            ' parameters do not restrict which rows are written.
                            .CommandText = ("SELECT * FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)")
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With

                        daToDataset = New SqlClient.SqlDataAdapter(cmdToExecute)
                        Dim cb As SqlClient.SqlCommandBuilder = New SqlClient.SqlCommandBuilder(daToDataset)
                        trToSQL = cnToDatabase.BeginTransaction
                        cmdToExecute.Transaction = trToSQL
                        ' Writes new rows and the current values of edited ones in the order
                        ' the selection returns them, all inside trToSQL.
                        intInsItem += daToDataset.Update(dsHeaderRemarks.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        If dsHeaderRemarks.HasErrors Then
                            trToSQL.Rollback()
                            intInsItem = 0
                        Else
                            trToSQL.Commit()
                        End If

                    Catch mySQLEx As SqlClient.SqlException
                        mstrErrorMessage = ""
                        mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", mySQLEx.Number.ToString)
                        If Len(mstrErrorMessage.Trim) = 0 Then
                            MessageBox.Show("Header Remarks - Database SQL General Error.  Error has been logged.", "Update Header Remarks")
                        Else
                            MessageBox.Show("Header Remarks - " & mstrErrorMessage, "Update Header Remarks")
                        End If
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                        ErrorDatabase.LogException(mySQLEx)
                        intInsItem = 0
                        If trToSQL IsNot Nothing Then trToSQL.Rollback()
                        strErrorMessage = mySQLEx.Message

                    Catch ex As Exception
                        intInsItem = 0
                        If trToSQL IsNot Nothing Then trToSQL.Rollback()
                        strErrorMessage = ex.Message

                    Finally
                        ' The connection is closed on every path, after either the commit or
                        ' the rollback.
                        cnToDatabase.Close()

                    End Try

                Else

                    strErrorMessage = "No changes were contained in the DataSet."

                End If

            Case "SQLite"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim cmdToExecute As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
                Dim cnToDatabase As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strConnString)
                Dim daToDataset As SQLite.SQLiteDataAdapter
                Dim trToSQL As SQLite.SQLiteTransaction = Nothing

                strErrorMessage = ""

                dsHeaderRemarks = dsHeaderRemarks.GetChanges
                If Not dsHeaderRemarks Is Nothing Then

                    Try
                        cnToDatabase.Open()

                        With cmdToExecute
                            .Connection = cnToDatabase
                            .CommandTimeout = 120
                            ' The builder takes the table and column names from this SELECT to
                            ' generate the SQLite INSERT and UPDATE.
                            .CommandText = ("SELECT * FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)")
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                            .Parameters.AddWithValue("@CR_Number", strCRNumber)
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End With

                        daToDataset = New SQLite.SQLiteDataAdapter(cmdToExecute)
                        Dim cb As SQLite.SQLiteCommandBuilder = New SQLite.SQLiteCommandBuilder(daToDataset)
                        trToSQL = cnToDatabase.BeginTransaction
                        cmdToExecute.Transaction = trToSQL
                        ' Inserts added rows and updates modified ones. A modified row whose
                        ' original values no longer match the table raises a concurrency
                        ' exception.
                        intInsItem += daToDataset.Update(dsHeaderRemarks.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                        If dsHeaderRemarks.HasErrors Then
                            trToSQL.Rollback()
                            intInsItem = 0
                        Else
                            trToSQL.Commit()
                        End If

                    Catch mySQLEx As SQLite.SQLiteException
                        MessageBox.Show("Header Remarks - " & mySQLEx.Message, "Update Header Remarks")
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                        ErrorDatabase.LogException(mySQLEx)
                        intInsItem = 0
                        If trToSQL IsNot Nothing Then trToSQL.Rollback()
                        strErrorMessage = mySQLEx.Message

                    Catch ex As Exception
                        intInsItem = 0
                        If trToSQL IsNot Nothing Then trToSQL.Rollback()
                        strErrorMessage = ex.Message

                    Finally
                        cnToDatabase.Close()

                    End Try

                Else

                    strErrorMessage = "No changes were contained in the DataSet."

                End If

            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

        ' True when at least one added or modified row was written and committed. An unknown
        ' database type gives False.
        Return intInsItem > 0

    End Function

#Region " MySql Transaction "

    ''' <summary>
    ''' Added and modified rows written inside the caller's MySQL transaction. Success leaves tr
    ''' open for the caller to commit. A row error rolls it back here, together with the
    ''' caller's earlier work in it.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Function UpdateRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, _
                                             ByVal dsHeaderRemarks As DataSet, _
                                             ByRef strJobNumber As String, _
                                             ByRef strCRNumber As String, _
                                             ByRef strUserID As String, _
                                             ByRef strErrorMessage As String) As Boolean Implements [Shared].Interfaces.IHeaderRemarks.UpdateRecords

        Dim cmdToExecute As MySql.Data.MySqlClient.MySqlCommand = New MySql.Data.MySqlClient.MySqlCommand
        Dim daToDataset As MySql.Data.MySqlClient.MySqlDataAdapter
        Dim intInsItem As Integer = 0

        strErrorMessage = ""
        dsHeaderRemarks = dsHeaderRemarks.GetChanges
        If Not dsHeaderRemarks Is Nothing Then

            Try
                With cmdToExecute
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = ("SELECT * FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)")
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With

                daToDataset = New MySql.Data.MySqlClient.MySqlDataAdapter(cmdToExecute)
                Dim cb As MySql.Data.MySqlClient.MySqlCommandBuilder = New MySql.Data.MySqlClient.MySqlCommandBuilder(daToDataset)
                ' Added and modified rows are written in the caller's transaction. Nothing is
                ' committed here.
                intInsItem += daToDataset.Update(dsHeaderRemarks.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                If dsHeaderRemarks.HasErrors Then
                    tr.Rollback()
                    intInsItem = 0
                End If

            Catch mySQLEx As MySql.Data.MySqlClient.MySqlException
                intInsItem = 0
                tr.Rollback()
                strErrorMessage = mySQLEx.Message
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                ErrorDatabase.LogException(mySQLEx)
            Catch ex As Exception
                intInsItem = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try

        Else

            strErrorMessage = "No changes were contained in the DataSet."

        End If

        Return intInsItem > 0

    End Function

#End Region

#Region " SQL Transaction "

    ''' <summary>
    ''' SQL Server form of the transactional batch write. The same commit and rollback ownership
    ''' applies as in the MySQL form.
    ''' </summary>
    Public Overloads Function UpdateRecords(ByVal tr As SqlClient.SqlTransaction, _
                                             ByVal dsHeaderRemarks As DataSet, _
                                             ByRef strJobNumber As String, _
                                             ByRef strCRNumber As String, _
                                             ByRef strUserID As String, _
                                             ByRef strErrorMessage As String) As Boolean Implements [Shared].Interfaces.IHeaderRemarks.UpdateRecords

        Dim cmdToExecute As SqlClient.SqlCommand = New SqlClient.SqlCommand
        Dim daToDataset As SqlClient.SqlDataAdapter
        Dim intInsItem As Integer = 0

        strErrorMessage = ""
        dsHeaderRemarks = dsHeaderRemarks.GetChanges
        If Not dsHeaderRemarks Is Nothing Then

            Try
                With cmdToExecute
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = ("SELECT * FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)")
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With

                daToDataset = New SqlClient.SqlDataAdapter(cmdToExecute)
                Dim cb As SqlClient.SqlCommandBuilder = New SqlClient.SqlCommandBuilder(daToDataset)
                ' Runs inside tr because the select command carries it. The builder's UPDATE
                ' compares original values.
                intInsItem += daToDataset.Update(dsHeaderRemarks.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                If dsHeaderRemarks.HasErrors Then
                    tr.Rollback()
                    intInsItem = 0
                End If

            Catch mySQLEx As SqlClient.SqlException
                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", mySQLEx.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Header Remarks - Database SQL General Error.  Error has been logged.", "Update Header Remarks")
                Else
                    MessageBox.Show("Header Remarks - " & mstrErrorMessage, "Update Header Remarks")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                ErrorDatabase.LogException(mySQLEx)
                intInsItem = 0
                tr.Rollback()
                strErrorMessage = mySQLEx.Message
            Catch ex As Exception
                intInsItem = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try

        Else

            strErrorMessage = "No changes were contained in the DataSet."

        End If

        Return intInsItem > 0

    End Function

#End Region

#Region " SQL Lite Transaction "

    ''' <summary>
    ''' SQLite form of the transactional batch write. The caller commits; a row error or
    ''' exception rolls the caller's transaction back inside this call.
    ''' </summary>
    Public Overloads Function UpdateRecords(ByVal tr As SQLite.SQLiteTransaction, _
                                       ByVal dsHeaderRemarks As DataSet, _
                                       ByRef strJobNumber As String, _
                                       ByRef strCRNumber As String, _
                                       ByRef strUserID As String, _
                                       ByRef strErrorMessage As String) As Boolean Implements [Shared].Interfaces.IHeaderRemarks.UpdateRecords

        Dim cmdToExecute As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
        Dim daToDataset As SQLite.SQLiteDataAdapter
        Dim intInsItem As Integer = 0

        strErrorMessage = ""
        dsHeaderRemarks = dsHeaderRemarks.GetChanges
        If Not dsHeaderRemarks Is Nothing Then

            Try
                With cmdToExecute
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = ("SELECT * FROM TTEC_TED_HEADER_REMARKS WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)")
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With

                daToDataset = New SQLite.SQLiteDataAdapter(cmdToExecute)
                Dim cb As SQLite.SQLiteCommandBuilder = New SQLite.SQLiteCommandBuilder(daToDataset)
                ' Writes added and modified rows in the caller's SQLite transaction.
                intInsItem += daToDataset.Update(dsHeaderRemarks.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                If dsHeaderRemarks.HasErrors Then
                    tr.Rollback()
                    intInsItem = 0
                End If

            Catch mySQLEx As SQLite.SQLiteException
                MessageBox.Show("Header Remarks - " & mySQLEx.Message, "Update Header Remarks")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(mySQLEx)
                ErrorDatabase.LogException(mySQLEx)
                intInsItem = 0
                tr.Rollback()
                strErrorMessage = mySQLEx.Message
            Catch ex As Exception
                intInsItem = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try

        Else

            strErrorMessage = "No changes were contained in the DataSet."

        End If

        Return intInsItem > 0

    End Function

#End Region

#End Region

#End Region

End Class
