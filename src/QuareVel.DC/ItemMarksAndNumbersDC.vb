Option Explicit On
Option Strict On

Imports System.Data.OleDb
Imports System.Configuration
Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports CalnoRix.Utilities.CalnoRixRegReader
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports TradEConnectShared.Constants
Imports System.Data.SQLite

Partial Public Class ItemMarksAndNumbersDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers

    ''' <summary>
    ''' Setters in this class never throw for a bad value. Each failure is added to mobjBusErr
    ''' under the field's display name, and the field keeps its previous value, so callers must
    ''' check the collected errors before saving.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As New BusinessErrors

    Private mobjVal As Validation

    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String

    Private mintItemNumber As Integer
    Private mintSequenceNumber As Integer
    Private mstrMarksAndNumbers As String
    Private mbolCompleteIndicator As Boolean
    Private mstrTaskID As String
    Private mdteTimeStamp As Date


    Public Property JobNumber() As String _
        Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.JobNumber
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            ' Nothing and empty text are rejected, and so is anything longer than 12
            ' characters. A value of exactly 12 characters is stored.
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("Job Number")
                End If

                If Value.Length = 0 Then
                    Throw New TradEConnectShared.Errors.ZeroLengthException
                ElseIf Value.Length > 12 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(12)
                End If
                mstrJobNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Job Number", ex.Message)
            End Try
        End Set
    End Property
    Public Property CRNumber() As String _
        Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.CRNumber
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            ' Nothing and empty text are rejected, and so is anything longer than 20
            ' characters.
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("CR Number")
                End If

                If Value.Length = 0 Then
                    Throw New TradEConnectShared.Errors.ZeroLengthException
                ElseIf Value.Length > 20 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(20)
                End If
                mstrCRNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("CR Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property UserID() As String _
        Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.UserID
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            ' Nothing and empty text are rejected, and so is anything longer than 18
            ' characters.
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("User ID")
                End If

                If Value.Length = 0 Then
                    Throw New TradEConnectShared.Errors.ZeroLengthException
                ElseIf Value.Length > 18 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(18)
                End If
                mstrUserID = Value
            Catch ex As Exception
                mobjBusErr.Add("User ID", ex.Message)
            End Try
        End Set
    End Property

    Public Property ItemNumber() As Integer _
        Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.ItemNumber
        Get
            Return mintItemNumber
        End Get
        Set(ByVal Value As Integer)
            Try
                If Value.ToString Is Nothing Then
                    Throw New ArgumentNullException("Item Number")
                End If

                If Value.ToString.Length = 0 Then
                    Throw New TradEConnectShared.Errors.ZeroLengthException
                ElseIf Value.ToString.Length > 2 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(2)
                End If
                mintItemNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Item Number", ex.Message)
            End Try

        End Set
    End Property

    Public Property SequenceNumber() As Integer _
        Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.SequenceNumber
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            Try
                ' The limit counts the characters of the decimal text. 99999 passes, while
                ' 100000 and -10000 are six characters and are rejected. Zero and other
                ' negatives within five characters are accepted.
                If Value.ToString.Length > 5 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(5)
                End If
                mintSequenceNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Sequence Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property MarksAndNumbers() As String _
          Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.MarksAndNumbers
        Get
            Return mstrMarksAndNumbers
        End Get
        Set(ByVal Value As String)
            Try
                ' A Nothing value fails inside ToString, lands in the Catch and is recorded as
                ' a business error. Empty text is accepted, and so is anything up to 17
                ' characters.
                If Value.ToString.Length > 17 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(17)
                End If
                mstrMarksAndNumbers = Value
            Catch ex As Exception
                mobjBusErr.Add("Marks And Numbers", ex.Message)
            End Try
        End Set
    End Property

    Public Property CompleteIndicator() As Boolean _
        Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.CompleteIndicator
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property

    Public Property TaskID() As String _
        Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.TaskID
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            Try
                ' A Nothing value fails on Length and is recorded as a business error. Empty
                ' text is accepted, and so is anything up to 10 characters.
                If Value.Length > 10 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(10)
                End If
                mstrTaskID = Value
            Catch ex As Exception
                mobjBusErr.Add("Task ID", ex.Message)
            End Try
        End Set
    End Property

    Public Property TimeStamp() As Date _
          Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.TimeStamp
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
            mdteTimeStamp = Value
        End Set
    End Property

    Public Function GetBusinessRules() As BusinessErrors _
    Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.GetBusinessRules
        Return Validation.GetBusinessRules(Me)
    End Function

    ''' <summary>
    ''' Returns every row for the given CR number and user, across all job, item and sequence
    ''' numbers.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet _
        Implements QuareVel.Shared.Interfaces.IBaseInterface.LoadProxy

        ' Only the exact strings "MySQL", "SQLEXPRESS" and "SQLite" select a provider. Any
        ' other value shows a configuration message and returns the empty DataSet.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        ' The same DataSet is returned on every path. It is filled on success, and left empty
        ' after a logged database error or an unrecognised database type, so an empty result
        ' does not prove there are no rows.
        Dim ds As New DataSet
        '-----------------------------------------------------------------------------
        '   MySQL
        '-----------------------------------------------------------------------------
        If strDatabaseType = "MySQL" Then

            'create connObject using ConnString
            Dim strConnString As String = getConnString(strDatabaseType, String.Empty)
            Dim connObject As New MySqlConnection(strConnString)

            'create command object
            Dim cmdObject As New MySqlCommand()

            'add data adapter
            Dim daObject As New MySqlDataAdapter(cmdObject)

            Try
                connObject.Open()

                With cmdObject
                    .Connection = connObject
                    ' The timeout is in seconds and is the same 120 in every branch of Load
                    ' and Delete.
                    .CommandTimeout = 120
                    ' MySQL Connector/NET takes ?-prefixed parameter names, while the SQL
                    ' Server and SQLite branches use @.
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With

                daObject.Fill(ds)

                'closing connection
                cmdObject = Nothing
                connObject.Close()

            Catch ex As MySqlException
                ' In Load the two logs are exclusive: administrators log through LogNoPrompt
                ' only, and everyone else through ErrorDatabase only. This branch shows no
                ' message, so the user just gets an empty result.
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                Else
                    'insert record into DB and add record nbr to message
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                End If

            Catch ex As Exception
                Throw ex
            Finally
                connObject.Close()
            End Try

            '-----------------------------------------------------------------------------
            '   SQLEXPRESS
            '-----------------------------------------------------------------------------
        ElseIf strDatabaseType = "SQLEXPRESS" Then

            'create connObject using ConnString
            Dim strConnString As String = getConnString(strDatabaseType, String.Empty)
            Dim connObject As New SqlConnection(strConnString)

            'create command object
            Dim cmdObject As New SqlCommand()

            'add data adapter
            Dim daObject As New SqlDataAdapter(cmdObject)

            Try
                connObject.Open()
                With cmdObject
                    .Connection = connObject
                    .CommandTimeout = 120
                    ' WITH(NOLOCK) reads without taking shared locks, so rows written by
                    ' transactions that are not yet committed can appear in the result.
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)

                End With
                daObject.Fill(ds)

                'closing connection
                cmdObject = Nothing
                connObject.Close()

            Catch ex As SqlException
                'insert record into DB and add record nbr to message

                mstrErrorMessage = ""
                ' The SQL Server error number is looked up for a readable message. A blank
                ' result falls back to the general message below.
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)

                If Len(mstrErrorMessage.Trim) = 0 Then
                    ' This message is shown to every user before logging, including
                    ' administrators.
                    MessageBox.Show("Item Marks And Numbers - Database SQL General Error.  Error has been logged.", _
                            "Load Item Marks And Numbers")
                Else
                    MessageBox.Show("Item Marks And Numbers - " & mstrErrorMessage, "Load Item Marks And Numbers")
                End If

                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                Else
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                End If

            Catch ex As Exception
                Throw ex
            Finally
                connObject.Close()
            End Try

            '-----------------------------------------------------------------------------
            '   SQLite
            '-----------------------------------------------------------------------------
        ElseIf strDatabaseType = "SQLite" Then

            'create connObject using ConnString
            Dim strConnString As String = getConnString(strDatabaseType, String.Empty)
            Dim connObject As New SQLiteConnection(strConnString)

            'create command object
            Dim cmdObject As New SQLiteCommand()

            'add data adapter
            Dim daObject As New SQLiteDataAdapter(cmdObject)

            Try
                connObject.Open()

                With cmdObject
                    .Connection = connObject
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"

                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With

                daObject.Fill(ds)

                'closing connection
                cmdObject = Nothing
                connObject.Close()

            Catch ex As SQLiteException
                'insert record into DB and add record nbr to message
                MessageBox.Show("Item Marks And Numbers - " & ex.Message, "Load Item Marks And Numbers")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                Else
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                End If
            Catch ex As Exception
                Throw ex
            Finally
                connObject.Close()
            End Try
        Else
            MessageBox.Show("Please check configuration.")
        End If
        Return ds
    End Function

    ''' <summary>
    ''' Runs on its own connection with no explicit transaction, so the delete stands alone. Use
    ''' the transaction overloads to group it with other changes.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.Delete

        ' Any value other than the three provider names shows a configuration message and
        ' deletes nothing.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        '-----------------------------------------------------------------------------
        '   MySQL
        '-----------------------------------------------------------------------------
        If strDatabaseType = "MySQL" Then

            'create connObject using ConnString
            Dim strConnString As String = getConnString(strDatabaseType, String.Empty)
            Dim connObject As New MySqlConnection(strConnString)

            'create command object
            Dim cmdObject As New MySqlCommand()

            Try
                connObject.Open()

                With cmdObject
                    .Connection = connObject
                    .CommandTimeout = 120
                    ' All five columns must match. Every matching row is removed, and matching
                    ' none is not an error because the affected-row count is ignored.
                    .CommandText = "DELETE FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS " & _
                                   "WHERE (Job_Number =  ?Job_Number AND " & _
                                        "CR_Number = ?CR_Number AND " & _
                                        "User_ID = ?User_ID AND " & _
                                        "Item_Number = ?Item_Number AND " & _
                                        "Sequence_Number = ?Sequence_Number)"

                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                    .Parameters.Add("?Item_Number", intItemNumber)
                    .Parameters.Add("?Sequence_Number", intSequenceNumber)
                    .ExecuteNonQuery()
                End With

                'closing connection
                cmdObject = Nothing
                connObject.Close()

            Catch ex As MySqlException
                'insert record into DB and add record nbr to message
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ' Unlike Load, the database log is written for every user, and administrators
                ' also get LogNoPrompt.
                TradEConnectDC.ErrorDatabase.LogException(ex)
                Throw

            Catch ex As Exception
                Throw ex
            Finally
                connObject.Close()
            End Try


            '-----------------------------------------------------------------------------
            '   SQLEXPRESS
            '-----------------------------------------------------------------------------
        ElseIf strDatabaseType = "SQLEXPRESS" Then

            'create connObject using ConnString
            Dim strConnString As String = getConnString(strDatabaseType, String.Empty)
            Dim connObject As New SqlConnection(strConnString)

            'create command object
            Dim cmdObject As New SqlCommand()

            Try
                connObject.Open()
                With cmdObject
                    .Connection = connObject
                    .CommandTimeout = 120
                    ' All five columns must match. A delete that matches no row passes
                    ' silently because the affected-row count is ignored.
                    .CommandText = "DELETE FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS " & _
                                   "WHERE (Job_Number =  @Job_Number AND " & _
                                        "CR_Number = @CR_Number AND " & _
                                        "User_ID = @User_ID AND " & _
                                        "Item_Number = @Item_Number AND " & _
                                        "Sequence_Number = @Sequence_Number)"

                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Item_Number", intItemNumber)
                    .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                    .ExecuteNonQuery()


                End With

                'closing connection
                cmdObject = Nothing
                connObject.Close()

            Catch ex As SqlException
                mstrErrorMessage = ""
                ' A blank lookup result for the error number falls back to the general
                ' message.
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Item Marks And Numbers - Database SQL General Error.  Error has been logged.", _
                           "Delete Item Marks And Numbers")
                Else
                    MessageBox.Show("Item Marks And Numbers - " & mstrErrorMessage, "Delete Item Marks And Numbers")
                End If
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)


            Catch ex As Exception
                Throw ex
            Finally
                connObject.Close()
            End Try

            '-----------------------------------------------------------------------------
            '   SQLite
            '-----------------------------------------------------------------------------
        ElseIf strDatabaseType = "SQLite" Then

            'create connObject using ConnString
            Dim strConnString As String = getConnString(strDatabaseType, String.Empty)
            Dim connObject As New SQLiteConnection(strConnString)

            'create command object
            Dim cmdObject As New SQLiteCommand()

            Try
                connObject.Open()

                With cmdObject
                    .Connection = connObject
                    .CommandTimeout = 120
                    ' All five columns must match, and a delete that matches no row is not
                    ' reported.
                    .CommandText = "DELETE FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS " & _
                                    "WHERE (Job_Number =  @Job_Number AND " & _
                                         "CR_Number = @CR_Number AND " & _
                                         "User_ID = @User_ID AND " & _
                                         "Item_Number = @Item_Number AND " & _
                                         "Sequence_Number = @Sequence_Number)"

                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Item_Number", intItemNumber)
                    .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                    .ExecuteNonQuery()
                End With

                'closing connection
                cmdObject = Nothing
                connObject.Close()

            Catch ex As SQLiteException
                ' The raw SQLite message is shown directly, and the database log is written
                ' for every user.
                MessageBox.Show("Item Marks And Numbers - " & ex.Message, "Delete Item Marks And Numbers")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                'insert record into DB and add record nbr to message
                TradEConnectDC.ErrorDatabase.LogException(ex)
            Catch ex As Exception
                Throw ex
            Finally
                connObject.Close()
            End Try
        Else
            MessageBox.Show("Please check configuration.")
        End If

    End Sub

    ''' <summary>
    ''' This has the same five-column match as the standalone Delete, but it runs inside a MySQL
    ''' transaction the caller has already started.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.Delete

        'create command object
        Dim cmdObject As New MySqlCommand()
        Try
            With cmdObject
                ' The command borrows the caller's connection and transaction, so this
                ' overload never opens or closes anything. Commit, rollback and closing stay
                ' with the caller. No CommandTimeout is set, so the provider default applies
                ' instead of the 120 seconds used elsewhere.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS WHERE (Job_Number =  ?Job_Number AND " & _
                                    "CR_Number = ?CR_Number AND " & _
                                    "User_ID = ?User_ID AND " & _
                                    "Item_Number = ?Item_Number AND " & _
                                    "Sequence_Number = ?Sequence_Number)"

                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Item_Number", intItemNumber)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            cmdObject = Nothing
        Catch ex As MySqlException
            'insert record into DB and add record nbr to message
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ' A MySQL failure is logged and rethrown, so the caller can tell that the row was
            ' not deleted and roll back its transaction.
            TradEConnectDC.ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    '   SQLEXPRESS
    '-----------------------------------------------------------------------------
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SqlTransaction, ByVal strJobNumber As String, _
                      ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.Delete

        'create command object
        Dim cmdObject As New SqlCommand()
        Try
            With cmdObject
                ' The connection and transaction belong to the caller; nothing is opened,
                ' closed, committed or rolled back here, and the provider's default timeout
                ' applies.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS WHERE (Job_Number =  @Job_Number AND " & _
                                    "CR_Number = @CR_Number AND " & _
                                    "User_ID = @User_ID AND " & _
                                    "Item_Number = @Item_Number AND " & _
                                    "Sequence_Number = @Sequence_Number)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            cmdObject = Nothing
        Catch ex As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Item Marks And Numbers - Database SQL General Error.  Error has been logged.", _
                       "Delete Item Marks And Numbers")
            Else
                MessageBox.Show("Item Marks And Numbers - " & mstrErrorMessage, "Delete Item Marks And Numbers")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ' A SQL Server failure is shown, logged and rethrown here, so the caller can tell
            ' that the delete failed and roll back its transaction.
            TradEConnectDC.ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    '-----------------------------------------------------------------------------
    '   SQLite
    '-----------------------------------------------------------------------------
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.Delete

        'create command object
        Dim cmdObject As New SQLiteCommand()
        Try
            With cmdObject
                ' The connection and transaction belong to the caller; nothing is opened,
                ' closed, committed or rolled back here.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS WHERE (Job_Number =  @Job_Number AND " & _
                                    "CR_Number = @CR_Number AND " & _
                                    "User_ID = @User_ID AND " & _
                                    "Item_Number = @Item_Number AND " & _
                                    "Sequence_Number = @Sequence_Number)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            cmdObject = Nothing
        Catch ex As SQLiteException
            ' A SQLite failure is shown, logged and rethrown, so the caller knows the delete
            ' failed and can roll back its transaction.
            MessageBox.Show("Item Marks And Numbers - " & ex.Message, "Delete Item Marks And Numbers")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            'insert record into DB and add record nbr to message
            TradEConnectDC.ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class
