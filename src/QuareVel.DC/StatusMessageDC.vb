Imports System.ComponentModel
Imports QuareVel.Shared.Interfaces
Imports System.Security
Imports System.Security.Permissions
Imports System.Security.Principal
Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports Business.Rules.Base
Imports Business.Rules.Base.Convert
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate
Imports TradEConnectShared.Errors
Imports TradEConnectDC
Imports QuareVel.Shared.Structures

Partial Public Class StatusMessageDC
    Inherits MarshalByRefObject
    Implements IStatusMessage
#Region "Class Variables"

    ''' <summary>
    ''' Holds one status message row, keyed by job number, CR number, user ID and sequence
    ''' number, with a length rule for each field. The setters never throw to the caller. A
    ''' rejected value is recorded in mobjBusErr under the field's display name, and the field
    ''' keeps its previous value, so GetBusinessRules is where rejected input shows up.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As New BusinessErrors
    Private mobjVal As Validation
    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mintSequenceNumber As Integer
    Private mstrStatusType As String
    Private mstrErrorID As String
    Private mstrConditionCode As String
    Private mstrMessageDescription1 As String
    Private mstrMessageDescription2 As String
    Private mintErrorSequence As Integer
    Private mstrErrorTrace1 As String
    Private mstrErrorTrace2 As String
    Private mstrErrorTrace3 As String
    Private mbolCompleteIndicator As Boolean
    Private mstrTaskID As String
    Private mdteTimeStamp As DateTime
    Private sStatusMessageDetail() As structStatusMessageDetail

#End Region

#Region " Constructor "

    Public Sub New()

    End Sub

#End Region

#Region " Properties "

    Public Property JobNumber() As String Implements IStatusMessage.JobNumber
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            ' A required key part of 1 to 12 characters. Nothing, empty and over-long values
            ' are recorded in mobjBusErr, and mstrJobNumber keeps its earlier value.
            Try
                If Value Is Nothing Then Throw New ArgumentNullException("Job Number")
                If Value.Length = 0 Then Throw New ZeroLengthException
                If Value.Length > 12 Then Throw New MaximumLengthException(12)
                mstrJobNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Job Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property CRNumber() As String Implements IStatusMessage.CRNumber
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            ' A required key part of 1 to 20 characters. Failures are recorded the same way as
            ' for JobNumber.
            Try
                If Value Is Nothing Then Throw New ArgumentNullException("CR Number")
                If Value.Length = 0 Then Throw New ZeroLengthException
                If Value.Length > 20 Then Throw New MaximumLengthException(20)
                mstrCRNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("CR Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property UserID() As String Implements IStatusMessage.UserID
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            ' A required key part of 1 to 18 characters. Failures are recorded the same way as
            ' for JobNumber.
            Try
                If Value Is Nothing Then Throw New ArgumentNullException("User ID")
                If Value.Length = 0 Then Throw New ZeroLengthException
                If Value.Length > 18 Then Throw New MaximumLengthException(18)
                mstrUserID = Value
            Catch ex As Exception
                mobjBusErr.Add("User ID", ex.Message)
            End Try
        End Set
    End Property

    Public Property SequenceNumber() As Integer Implements IStatusMessage.SequenceNumber
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            Try
                If Value.ToString Is Nothing Then Throw New ArgumentNullException("Sequence Number")
                If Value.ToString.Length = 0 Then Throw New ZeroLengthException
                ' The limit counts the characters of the decimal text, so 99999 passes and
                ' 100000 (six characters) is rejected. A minus sign counts too, so -9999
                ' passes and -10000 is rejected.
                If Value.ToString.Length > 5 Then Throw New MaximumLengthException(5)
                mintSequenceNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Sequence Number", ex.Message)
            End Try
        End Set
    End Property


    Public Property StatusType() As String Implements IStatusMessage.StatusType
        Get
            Return mstrStatusType
        End Get
        Set(ByVal Value As String)
            Try
                ' There is no null or empty check, so an empty string is accepted. Nothing
                ' fails on .Length and is recorded under "Status Type" like a length error.
                If Value.Length > 2 Then Throw New MaximumLengthException(2)
                mstrStatusType = Value
            Catch ex As Exception
                mobjBusErr.Add("Status Type", ex.Message)
            End Try
        End Set
    End Property

    Public Property ErrorID() As String Implements IStatusMessage.ErrorID
        Get
            Return mstrErrorID
        End Get
        Set(ByVal Value As String)
            Try
                ' At most 8 characters and empty is accepted. Nothing is recorded as an error
                ' through the .Length call.
                If Value.Length > 8 Then Throw New MaximumLengthException(8)
                mstrErrorID = Value
            Catch ex As Exception
                mobjBusErr.Add("Error ID", ex.Message)
            End Try
        End Set
    End Property

    Public Property ConditionCode() As String Implements IStatusMessage.ConditionCode
        Get
            Return mstrConditionCode
        End Get
        Set(ByVal Value As String)
            Try
                ' At most 4 characters and empty is accepted. Nothing is recorded as an error
                ' through the .Length call.
                If Value.Length > 4 Then Throw New MaximumLengthException(4)
                mstrConditionCode = Value
            Catch ex As Exception
                mobjBusErr.Add("Condition Code", ex.Message)
            End Try
        End Set
    End Property

    Public Property MessageDescription1() As String Implements IStatusMessage.MessageDescription1
        Get
            Return mstrMessageDescription1
        End Get
        Set(ByVal Value As String)
            Try
                ' At most 512 characters, the same limit as MessageDescription2 and the three
                ' ErrorTrace fields. Empty is accepted.
                If Value.Length > 512 Then Throw New MaximumLengthException(512)
                mstrMessageDescription1 = Value
            Catch ex As Exception
                mobjBusErr.Add("Message Description 1", ex.Message)
            End Try
        End Set
    End Property

    Public Property MessageDescription2() As String Implements IStatusMessage.MessageDescription2
        Get
            Return mstrMessageDescription2
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 512 Then Throw New MaximumLengthException(512)
                mstrMessageDescription2 = Value
            Catch ex As Exception
                mobjBusErr.Add("Message Description 2", ex.Message)
            End Try
        End Set
    End Property

    Public Property ErrorSequence() As Integer Implements IStatusMessage.ErrorSequence
        Get
            Return mintErrorSequence
        End Get
        Set(ByVal Value As Integer)
            Try
                ' Counted on the decimal text: 9999 and -999 pass, while 10000 and -1000 are
                ' rejected.
                If Value.ToString.Length > 4 Then Throw New MaximumLengthException(4)
                mintErrorSequence = Value
            Catch ex As Exception
                mobjBusErr.Add("Error Sequence", ex.Message)
            End Try
        End Set
    End Property

    Public Property ErrorTrace1() As String Implements IStatusMessage.ErrorTrace1
        Get
            Return mstrErrorTrace1
        End Get
        Set(ByVal Value As String)
            Try
                ' At most 512 characters and empty is accepted. Nothing is recorded as an
                ' error under "Error Trace 1".
                If Value.Length > 512 Then Throw New MaximumLengthException(512)
                mstrErrorTrace1 = Value
            Catch ex As Exception
                mobjBusErr.Add("Error Trace 1", ex.Message)
            End Try
        End Set
    End Property

    Public Property ErrorTrace2() As String Implements IStatusMessage.ErrorTrace2
        Get
            Return mstrErrorTrace2
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 512 Then Throw New MaximumLengthException(512)
                mstrErrorTrace2 = Value
            Catch ex As Exception
                mobjBusErr.Add("Error Trace 2", ex.Message)
            End Try
        End Set
    End Property

    Public Property ErrorTrace3() As String Implements IStatusMessage.ErrorTrace3
        Get
            Return mstrErrorTrace3
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 512 Then Throw New MaximumLengthException(512)
                mstrErrorTrace3 = Value
            Catch ex As Exception
                mobjBusErr.Add("Error Trace 3", ex.Message)
            End Try
        End Set
    End Property

    Public Property CompleteIndicator() As Boolean Implements IStatusMessage.CompleteIndicator
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property

    Public Property TaskID() As String Implements IStatusMessage.TaskID
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            Try
                ' At most 10 characters and empty is accepted. Nothing is recorded as an error
                ' under "Task ID".
                If Value.Length > 10 Then Throw New MaximumLengthException(10)
                mstrTaskID = Value
            Catch ex As Exception
                mobjBusErr.Add("Task ID", ex.Message)
            End Try
        End Set
    End Property

    Public Property TimeStamp() As DateTime Implements IStatusMessage.TimeStamp
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As DateTime)
            mdteTimeStamp = Value
        End Set
    End Property

    Public Property StatusMessageDetail() As structStatusMessageDetail() Implements IStatusMessage.StatusMessageDetail
        Get
            Return sStatusMessageDetail
        End Get
        Set(ByVal Value As structStatusMessageDetail())
            ' The array is stored by reference, so changes the caller makes to it afterwards
            ' are seen through this property.
            sStatusMessageDetail = Value
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Collects the rule violations for this instance, including those recorded by the setters.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements IStatusMessage.GetBusinessRules


        ' Validate the object
        Return Validation.GetBusinessRules(Me)

    End Function

    ''' <summary>
    ''' Returns every status message row for one CR number and user ID, from the database type
    ''' named in the configuration. On a database error the error is logged and the DataSet is
    ''' still returned, holding only what was filled before the failure, so an empty result does
    ''' not prove there are no messages. Other exceptions propagate.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IStatusMessage.LoadProxy
        'Returns a dataset

        Dim ds As DataSet

        Dim strDBType As String
        ' Create instance of connection

        strDBType = CalnoRixRegReader.getDatabaseType()

        ' Create instance of Dataset
        ds = New DataSet

        Select Case strDBType

            Case "MySQL"

                Dim command As MySql.Data.MySqlClient.MySqlCommand
                Dim adapter As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim cn As MySql.Data.MySqlClient.MySqlConnection
                Dim strconnection As String

                ' Create instances of Command and Adapter
                strconnection = CalnoRixRegReader.getConnString(strDBType, "")
                cn = New MySql.Data.MySqlClient.MySqlConnection(strconnection)
                command = New MySql.Data.MySqlClient.MySqlCommand
                adapter = New MySql.Data.MySqlClient.MySqlDataAdapter(command)
                ' Start error handling
                Try
                    ' Open Connection
                    cn.Open()
                    ' Build SQL statement
                    With command
                        .Connection = cn
                        ' 120 seconds per statement, the same limit in every branch of both
                        ' LoadProxy and this Delete.
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE " & _
                            "WHERE (CR_Number = ?CR_Number AND " & _
                            "User_ID = ?User_ID)"

                        ' MySql.Data takes the ? prefix here. These names must match the ?
                        ' markers in CommandText exactly, while the SQL Server and SQLite
                        ' branches use @.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With

                    ' Execute SQL statement
                    adapter.Fill(ds)
                    ' Destroy command object
                    command = Nothing

                    ' Close connection
                    cn.Close()

                    ' Catch sql related error
                Catch ex As MySql.Data.MySqlClient.MySqlException

                    ' MySQL errors show no message box and are only logged. The LogNoPrompt
                    ' entry is written only for administrators, while
                    ' ErrorDatabase.LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    Call ErrorDatabase.LogException(ex)

                    ' Continue error handling
                Catch ex As Exception

                    ' Re-throw error
                    Throw ex

                Finally
                    cn.Close()
                End Try

            Case "SQLEXPRESS"

                Dim command As SqlClient.SqlCommand
                Dim adapter As SqlClient.SqlDataAdapter
                Dim cn As SqlClient.SqlConnection
                Dim strconnection As String

                ' Create instances of Command and Adapter
                strconnection = CalnoRixRegReader.getConnString(strDBType, "")
                cn = New SqlClient.SqlConnection(strconnection)
                command = New SqlClient.SqlCommand
                adapter = New SqlClient.SqlDataAdapter(command)
                ' Start error handling
                Try
                    ' Open Connection
                    cn.Open()
                    ' Build SQL statement
                    With command
                        .Connection = cn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks, so rows changed by
                        ' transactions not yet committed, such as a Delete in progress, can be
                        ' returned.
                        .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE WITH(NOLOCK) " & _
                            "WHERE (CR_Number = @CR_Number AND " & _
                            "User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    ' Execute SQL statement
                    adapter.Fill(ds)
                    ' Destroy command object
                    command = Nothing

                    ' Close connection
                    cn.Close()

                    ' Catch sql related error
                Catch ex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' The text is looked up by SQL Server error number. A blank or
                    ' whitespace-only result falls back to the general message.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDBType, ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Status Message - Database SQL General Error.  Error has been logged.", _
                                    "Load Status Message", _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Exclamation)
                    Else
                        MessageBox.Show("Status Message - " & mstrErrorMessage, _
                                  "Load Status Message", _
                                  MessageBoxButtons.OK, _
                                  MessageBoxIcon.Exclamation)
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    Call ErrorDatabase.LogException(ex)

                    ' Continue error handling
                Catch ex As Exception

                    ' Re-throw error
                    Throw ex

                Finally
                    cn.Close()
                End Try

            Case "SQLite"

                Dim command As SQLite.SQLiteCommand
                Dim adapter As SQLite.SQLiteDataAdapter
                Dim cn As SQLite.SQLiteConnection
                Dim strconnection As String

                ' Create instances of Command and Adapter
                strconnection = CalnoRixRegReader.getConnString(strDBType, "")
                cn = New SQLite.SQLiteConnection(strconnection)
                command = New SQLite.SQLiteCommand
                adapter = New SQLite.SQLiteDataAdapter(command)
                ' Start error handling
                Try
                    ' Open Connection
                    cn.Open()
                    ' Build SQL statement
                    With command
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_STATUS_MESSAGE " & _
                            "WHERE (CR_Number = @CR_Number AND " & _
                            "User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    ' Execute SQL statement
                    adapter.Fill(ds)
                    ' Destroy command object
                    command = Nothing

                    ' Close connection
                    cn.Close()

                    ' Catch sql related error
                Catch ex As SQLite.SQLiteException
                    ' SQLite errors show the provider's own message text, with no lookup by
                    ' error number.
                    MessageBox.Show("Status Message - " & ex.Message, _
                                          "Load Status Message", _
                                          MessageBoxButtons.OK, _
                                          MessageBoxIcon.Exclamation)
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)

                    ' Continue error handling
                Catch ex As Exception

                    ' Re-throw error
                    Throw ex

                Finally
                    cn.Close()
                End Try

            ' An unrecognised or missing database type shows a prompt and returns the empty
            ' DataSet without touching any database.
            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

        'Loads the dataset with StatusMessage table
        Return ds

    End Function

    ''' <summary>
    ''' Deletes one status message, matched on all four key parts, and its detail rows, on its
    ''' own connection and transaction. Database errors are logged and not rethrown, and the
    ''' method returns normally after them. SQL Server and SQLite also show a message box. Other
    ''' exceptions propagate.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, _
                              ByVal strCRNumber As String, _
                              ByVal strUserID As String, _
                              ByVal intSequenceNumber As Integer) Implements IStatusMessage.Delete

        Dim strDBType As String

        ' Read the configured database type
        strDBType = CalnoRixRegReader.getDatabaseType()

        Select Case strDBType
            Case "MySQL"

                Dim command As MySql.Data.MySqlClient.MySqlCommand
                Dim cn As MySql.Data.MySqlClient.MySqlConnection
                Dim strconnection As String

                ' Create instance of Database connection
                strconnection = CalnoRixRegReader.getConnString(strDBType, "")
                cn = New MySql.Data.MySqlClient.MySqlConnection(strconnection)
                command = New MySql.Data.MySqlClient.MySqlCommand

                ' Start error handling
                Dim tr As MySql.Data.MySqlClient.MySqlTransaction
                tr = Nothing
                Try

                    ' Open connection
                    cn.Open()

                    ' Start transaction
                    tr = cn.BeginTransaction

                    ' Build SQL statement
                    With command
                        .Connection = cn
                        .CommandTimeout = 120
                        ' A key that matches no row deletes nothing and raises no error. The
                        ' detail delete and the commit still run.
                        .CommandText = "DELETE FROM TTEC_TED_STATUS_MESSAGE " & _
                                        "WHERE (Job_Number =  ?Job_Number AND " & _
                                                "CR_Number = ?CR_Number AND " & _
                                                "User_ID = ?User_ID AND " & _
                                                "Sequence_Number = ?Sequence_Number)"

                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)

                        ' Execute SQL statement
                        .ExecuteNonQuery()
                    End With

                    ' Delete StatusMessageDetail(s)
                    Dim sdetail As IStatusMessageDetail
                    sdetail = New StatusMessageDetailDC
                    ' The detail delete receives the open transaction so it can join the
                    ' header delete. The commit below is reached only after both statements
                    ' succeed.
                    sdetail.Delete(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                    sdetail = Nothing

                    ' Commit transaction
                    tr.Commit()

                    tr = Nothing
                    command = Nothing
                    ' Close connection
                    cn.Close()

                    ' Catch sql related error
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    ErrorDatabase.LogException(ex)
                    'Continue error handling
                Catch ex As Exception

                    ' Re-throw error
                    Throw ex

                Finally
                    cn.Close()
                End Try
            Case "SQLEXPRESS"


                Dim command As SqlClient.SqlCommand
                Dim cn As SqlClient.SqlConnection
                Dim strconnection As String

                ' Create instance of Database connection
                strconnection = CalnoRixRegReader.getConnString(strDBType, "")
                cn = New SqlClient.SqlConnection(strconnection)
                command = New SqlClient.SqlCommand

                ' Start error handling
                Dim tr As SqlClient.SqlTransaction
                tr = Nothing
                Try

                    ' Open connection
                    cn.Open()

                    ' Start transaction
                    tr = cn.BeginTransaction

                    ' Build SQL statement
                    With command
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_STATUS_MESSAGE " & _
                                        "WHERE (Job_Number =  @Job_Number AND " & _
                                                "CR_Number = @CR_Number AND " & _
                                                "User_ID = @User_ID AND " & _
                                                "Sequence_Number = @Sequence_Number)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                        ' Execute SQL statement
                        .ExecuteNonQuery()
                    End With

                    ' Delete StatusMessageDetail(s)
                    Dim sdetail As IStatusMessageDetail
                    sdetail = New StatusMessageDetailDC
                    sdetail.Delete(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                    sdetail = Nothing

                    ' Commit transaction
                    tr.Commit()

                    tr = Nothing
                    command = Nothing
                    ' Close connection
                    cn.Close()

                    ' Catch sql related error
                Catch ex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDBType, ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Status Message - Database SQL General Error.  Error has been logged.", _
                                           "Delete Status Message")
                    Else
                        MessageBox.Show("Status Message - " & mstrErrorMessage, _
                                         "Delete Status Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                    'Continue error handling
                Catch ex As Exception

                    ' Re-throw error
                    Throw ex

                Finally
                    cn.Close()
                End Try

            Case "SQLite"

                Dim command As SQLite.SQLiteCommand
                Dim cn As SQLite.SQLiteConnection
                Dim strconnection As String

                ' Create instance of Database connection
                strconnection = CalnoRixRegReader.getConnString(strDBType, "")
                cn = New SQLite.SQLiteConnection(strconnection)
                command = New SQLite.SQLiteCommand

                ' Start error handling
                Dim tr As SQLite.SQLiteTransaction
                tr = Nothing
                Try

                    ' Open connection
                    cn.Open()

                    ' Start transaction
                    tr = cn.BeginTransaction

                    ' Build SQL statement
                    With command
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_STATUS_MESSAGE " & _
                                        "WHERE (Job_Number =  @Job_Number AND " & _
                                                "CR_Number = @CR_Number AND " & _
                                                "User_ID = @User_ID AND " & _
                                                "Sequence_Number = @Sequence_Number)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                        ' Execute SQL statement
                        .ExecuteNonQuery()
                    End With

                    ' Delete StatusMessageDetail(s)
                    Dim sdetail As IStatusMessageDetail
                    sdetail = New StatusMessageDetailDC
                    sdetail.Delete(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                    sdetail = Nothing

                    ' Commit transaction
                    tr.Commit()

                    tr = Nothing
                    command = Nothing
                    ' Close connection
                    cn.Close()

                    ' Catch sql related error
                Catch ex As SQLite.SQLiteException
                    MessageBox.Show("Status Message - " & ex.Message, _
                                         "Delete Status Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                    'Continue error handling
                Catch ex As Exception

                    ' Re-throw error
                    Throw ex

                Finally
                    cn.Close()
                End Try

            ' An unrecognised or missing database type shows a prompt, deletes nothing and
            ' raises no exception.
            Case Else

                MessageBox.Show("Please check configuration.")

        End Select
    End Sub

    ''' <summary>
    ''' Runs inside a transaction the caller owns. It neither opens, commits, rolls back nor
    ''' closes anything, so the caller must finish the transaction. tr must not be Nothing,
    ''' because its Connection is read at once.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, _
                            ByVal strJobNumber As String, _
                                ByVal strCRNumber As String, _
                                ByVal strUserID As String, _
                                ByVal intSequenceNumber As Integer) Implements IStatusMessage.Delete

        ' Create instances of Database objects
        Dim command As New MySql.Data.MySqlClient.MySqlCommand

        ' Start error handling
        Try

            ' Delete StatusMessage
            With command
                ' No CommandTimeout is set here, so the provider's default applies rather than
                ' the 120 seconds used by the self-contained Delete.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_STATUS_MESSAGE " & _
                            "WHERE (Job_Number =  ?Job_Number AND " & _
                                    "CR_Number = ?CR_Number AND " & _
                                    "User_ID = ?User_ID AND " & _
                                    "Sequence_Number = ?Sequence_Number)"

                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)

                ' Execute SQL statement
                .ExecuteNonQuery()
            End With

            ' Delete StatusMessageDetail(s)
            Dim sdetail As IStatusMessageDetail
            sdetail = New StatusMessageDetailDC
            ' The caller's transaction is passed on, so the detail rows are removed in the
            ' same unit of work as the header row.
            sdetail.Delete(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
            sdetail = Nothing


            command = Nothing

            ' Catch sql related error
        Catch ex As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception

            ' Re-throw error
            Throw ex

        End Try

    End Sub
    ''' <summary>
    ''' Runs inside a transaction the caller owns. It neither opens, commits, rolls back nor
    ''' closes anything, so the caller must finish the transaction. tr must not be Nothing,
    ''' because its Connection is read at once.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SqlClient.SqlTransaction, _
                        ByVal strJobNumber As String, _
                            ByVal strCRNumber As String, _
                            ByVal strUserID As String, _
                            ByVal intSequenceNumber As Integer) Implements IStatusMessage.Delete

        ' Create instances of Database objects
        Dim command As New SqlClient.SqlCommand

        ' Start error handling
        Try

            ' Delete StatusMessage
            With command
                ' No CommandTimeout is set here, so the provider's default applies rather than
                ' the 120 seconds used by the self-contained Delete.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_STATUS_MESSAGE " & _
                            "WHERE (Job_Number =  @Job_Number AND " & _
                                    "CR_Number = @CR_Number AND " & _
                                    "User_ID = @User_ID AND " & _
                                    "Sequence_Number = @Sequence_Number)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                ' Execute SQL statement
                .ExecuteNonQuery()
            End With

            ' Delete StatusMessageDetail(s)
            Dim sdetail As IStatusMessageDetail
            sdetail = New StatusMessageDetailDC
            sdetail.Delete(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
            sdetail = Nothing


            command = Nothing

            ' Catch sql related error
        Catch ex As SqlClient.SqlException
            mstrErrorMessage = ""
            ' This overload reads no configuration, so it passes the same type name that the
            ' SQLEXPRESS branches pass.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Status Message - Database SQL General Error.  Error has been logged.", _
                           "Delete Status Message")
            Else
                MessageBox.Show("Status Message - " & mstrErrorMessage, _
                         "Delete Status Message")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception

            ' Re-throw error
            Throw ex

        End Try

    End Sub

#End Region

End Class
