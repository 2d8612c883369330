#Region "Revision History"
' Revision Date 07/08/2008
' To be used with TradEConnect 1.0
'Modifications:-
'1. References to the Item Warning Acknowledgment Sign-on Sign-off Flag are REMOVED from this class.
#End Region

Imports System.Configuration
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Business.Rules.Base.Validate
Imports Business.Rules.Base.Errors
Imports TradEConnectShared.Errors
Imports QuareVel.Shared.Interfaces
Imports MySql.Data.MySqlClient
Imports CalnoRix.Utilities
Imports System.Data.SQLite
Imports TradEConnectDC

Partial Public Class ItemDescriptionDC
    Inherits MarshalByRefObject
    Implements IItemDescription

#Region "Declarations"

    ''' <summary>
    ''' LoadProxy and Delete use this to hold the looked-up SQL Server message. It keeps the
    ''' last message after the call returns.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As New BusinessErrors
    Private mobjVal As Validation
    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mintItemNumber As Integer
    Private mstrDescriptionType As String
    Private mintSequenceNumber As Integer
    Private mstrDescription1 As String
    Private mstrDescription2 As String
    Private mstrDescription3 As String
    Private mstrDescription4 As String
    Private mstrDescription5 As String
    Private mstrDescription6 As String
    Private mstrDescription7 As String
    Private mstrDescription8 As String
    Private mstrDescription9 As String
    Private mstrDescription10 As String
    Private mstrDescription11 As String
    Private mbolCompleteIndicator As Boolean
    Private mstrTaskID As String
    Private mdteTimeStamp As Date

#End Region


#Region "Public Properties"

    ''' <summary>
    ''' No setter in this class throws. A failed check is caught and added to mobjBusErr under
    ''' the field's display name, and the field keeps its previous value. Callers must therefore
    ''' read the collected errors rather than expect an exception.
    ''' </summary>
    Public Property JobNumber() As String Implements [Shared].Interfaces.IItemDescription.JobNumber
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            Try
                ' The Nothing check must come before reading Length, which would otherwise
                ' fail with a NullReferenceException message instead. The order is Nothing,
                ' then empty, then more than 12 characters.
                If Value Is Nothing Then Throw New ArgumentNullException("Job Number")

                If Value.Length = 0 Then Throw New ZeroLengthException

                If Value.Length > 12 Then Throw New MaximumLengthException(12)
                mstrJobNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Job Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property CRNumber() As String Implements [Shared].Interfaces.IItemDescription.CRNumber
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            Try
                ' CR Number is required. Nothing, an empty string or more than 20 characters
                ' is rejected, in that order.
                If Value Is Nothing Then Throw New ArgumentNullException("CR Number")

                If Value.Length = 0 Then Throw New ZeroLengthException

                If Value.Length > 20 Then Throw New MaximumLengthException(20)
                mstrCRNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("CR Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property UserID() As String Implements [Shared].Interfaces.IItemDescription.UserID
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            Try
                ' User ID is required. Nothing, an empty string or more than 18 characters is
                ' rejected, in that order.
                If Value Is Nothing Then Throw New ArgumentNullException("User ID")

                If Value.Length = 0 Then Throw New ZeroLengthException

                If Value.Length > 18 Then Throw New MaximumLengthException(18)
                mstrUserID = Value
            Catch ex As Exception
                mobjBusErr.Add("User ID", ex.Message)
            End Try
        End Set
    End Property

    Public Property ItemNumber() As Integer Implements [Shared].Interfaces.IItemDescription.ItemNumber
        Get
            Return mintItemNumber
        End Get
        Set(ByVal Value As Integer)
            Try
                ' The limit counts the characters of the decimal text, so a minus sign takes
                ' one place. 99 and -9 pass, while 100 and -10 are rejected. A rejected value
                ' leaves the previous item number in place.
                If Value.ToString.Length > 2 Then Throw New MaximumLengthException(2)

                mintItemNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Item Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property DescriptionType() As String Implements [Shared].Interfaces.IItemDescription.DescriptionType
        Get
            Return mstrDescriptionType
        End Get
        Set(ByVal Value As String)
            Try
                ' There is no Nothing check here, unlike the key fields. A Nothing value makes
                ' the Length call throw, and that message is recorded under Description Type.
                ' An empty string is accepted.
                If Value.Length > 3 Then Throw New MaximumLengthException(3)

                mstrDescriptionType = Value
            Catch ex As Exception
                mobjBusErr.Add("Description Type", ex.Message)
            End Try
        End Set
    End Property

    Public Property SequenceNumber() As Integer Implements [Shared].Interfaces.IItemDescription.SequenceNumber
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            Try
                ' This uses the same character count as ItemNumber, with five places. 99999
                ' and -9999 pass, while 100000 and -10000 are rejected.
                If Value.ToString.Length > 5 Then Throw New MaximumLengthException(5)

                mintSequenceNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Sequence Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property Description1() As String Implements [Shared].Interfaces.IItemDescription.Description1
        Get
            Return mstrDescription1
        End Get
        Set(ByVal Value As String)
            Try
                ' The same rule holds for Description1 through Description11. Each line holds
                ' at most 50 characters and may be empty. Nothing is recorded as an error
                ' rather than stored.
                If Value.Length > 50 Then Throw New MaximumLengthException(50)

                mstrDescription1 = Value
            Catch ex As Exception
                mobjBusErr.Add("Description 1", ex.Message)
            End Try
        End Set
    End Property

    Public Property Description2() As String Implements [Shared].Interfaces.IItemDescription.Description2
        Get
            Return mstrDescription2
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 50 Then Throw New MaximumLengthException(50)

                mstrDescription2 = Value
            Catch ex As Exception
                mobjBusErr.Add("Description 2", ex.Message)
            End Try
        End Set
    End Property

    Public Property Description3() As String Implements [Shared].Interfaces.IItemDescription.Description3
        Get
            Return mstrDescription3
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 50 Then Throw New MaximumLengthException(50)

                mstrDescription3 = Value
            Catch ex As Exception
                mobjBusErr.Add("Description 3", ex.Message)
            End Try
        End Set
    End Property

    Public Property Description4() As String Implements [Shared].Interfaces.IItemDescription.Description4
        Get
            Return mstrDescription4
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 50 Then Throw New MaximumLengthException(50)

                mstrDescription4 = Value
            Catch ex As Exception
                mobjBusErr.Add("Description 4", ex.Message)
            End Try
        End Set
    End Property

    Public Property Description5() As String Implements [Shared].Interfaces.IItemDescription.Description5
        Get
            Return mstrDescription5
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 50 Then Throw New MaximumLengthException(50)

                mstrDescription5 = Value
            Catch ex As Exception
                mobjBusErr.Add("Description 5", ex.Message)
            End Try
        End Set
    End Property

    Public Property Description6() As String Implements [Shared].Interfaces.IItemDescription.Description6
        Get
            Return mstrDescription6
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 50 Then Throw New MaximumLengthException(50)

                mstrDescription6 = Value
            Catch ex As Exception
                mobjBusErr.Add("Description 6", ex.Message)
            End Try
        End Set
    End Property

    Public Property Description7() As String Implements [Shared].Interfaces.IItemDescription.Description7
        Get
            Return mstrDescription7
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 50 Then Throw New MaximumLengthException(50)

                mstrDescription7 = Value
            Catch ex As Exception
                mobjBusErr.Add("Description 7", ex.Message)
            End Try
        End Set
    End Property

    Public Property Description8() As String Implements [Shared].Interfaces.IItemDescription.Description8
        Get
            Return mstrDescription8
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 50 Then Throw New MaximumLengthException(50)

                mstrDescription8 = Value
            Catch ex As Exception
                mobjBusErr.Add("Description 8", ex.Message)
            End Try
        End Set
    End Property

    Public Property Description9() As String Implements [Shared].Interfaces.IItemDescription.Description9
        Get
            Return mstrDescription9
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 50 Then Throw New MaximumLengthException(50)

                mstrDescription9 = Value
            Catch ex As Exception
                mobjBusErr.Add("Description 9", ex.Message)
            End Try
        End Set
    End Property

    Public Property Description10() As String Implements [Shared].Interfaces.IItemDescription.Description10
        Get
            Return mstrDescription10
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 50 Then Throw New MaximumLengthException(50)

                mstrDescription10 = Value
            Catch ex As Exception
                mobjBusErr.Add("Description 10", ex.Message)
            End Try
        End Set
    End Property

    Public Property Description11() As String Implements [Shared].Interfaces.IItemDescription.Description11
        Get
            Return mstrDescription11
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 50 Then Throw New MaximumLengthException(50)

                mstrDescription11 = Value
            Catch ex As Exception
                mobjBusErr.Add("Description 11", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Not checked: any value is stored.
    ''' </summary>
    Public Property CompleteIndicator() As Boolean Implements [Shared].Interfaces.IItemDescription.CompleteIndicator
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property

    Public Property TaskID() As String Implements [Shared].Interfaces.IItemDescription.TaskID
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            Try
                ' Task ID is at most 10 characters and may be empty. Nothing is recorded as an
                ' error, as with the description lines.
                If Value.Length > 10 Then Throw New MaximumLengthException(10)

                mstrTaskID = Value
            Catch ex As Exception
                mobjBusErr.Add("Task ID", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Not part of IItemDescription and not checked: the value is kept as given.
    ''' </summary>
    Public Property TimeStamp() As Date
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
            mdteTimeStamp = Value
        End Set
    End Property

#End Region

#Region "Public Methods"

    Public Function GetBusinessRules() As BusinessErrors Implements [Shared].Interfaces.IItemDescription.GetBusinessRules
        Return Validation.GetBusinessRules(Me)
    End Function

    ''' <summary>
    ''' Returns every description row for one CR number and user, across all jobs and items. The
    ''' database type is read again on every call. When a database error is caught or the type
    ''' is not recognised, the DataSet is still returned and no exception is raised. Callers
    ''' therefore cannot rely on an exception to tell a failed read from one that found nothing.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements [Shared].Interfaces.IItemDescription.LoadProxy

        Dim strDatabaseConnection As String
        Dim strCon As String
        Dim mobjCommand As MySqlCommand
        Dim mobjCommand1 As SqlCommand
        Dim mobjCommand2 As SQLiteCommand
        Dim oDataAdapter As MySqlDataAdapter
        Dim oDataAdapter1 As SqlDataAdapter
        Dim oDataAdapter2 As SQLiteDataAdapter
        Dim ds As New DataSet
        strDatabaseConnection = CalnoRixRegReader.getDatabaseType
        Select Case strDatabaseConnection
            Case "MySQL"
                strCon = CalnoRixRegReader.getConnString(strDatabaseConnection, "")
                Dim mobjSQLConnection = New MySqlConnection(strCon)
                mobjCommand = New MySqlCommand
                oDataAdapter = New MySqlDataAdapter(mobjCommand)
                Try
                    mobjSQLConnection.Open()
                    With mobjCommand
                        .Connection = mobjSQLConnection
                        ' The timeout is in seconds. All three database paths use 120, so a
                        ' change belongs in each of them.
                        .CommandTimeout = 120
                        ' Connector/NET takes ?-prefixed markers here. The names given to
                        ' Parameters.Add must match them exactly, prefix included.
                        .CommandText = _
                            "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    oDataAdapter.Fill(ds)
                    mobjCommand = Nothing
                    mobjSQLConnection.Close()

                Catch mySQLException As MySql.Data.MySqlClient.MySqlException
                    ' Only administrators get the extra event log entry, while ErrorDatabase
                    ' logs the error for every user. This branch shows no message box, unlike
                    ' the SQL Server and SQLite branches.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(mySQLException)
                    End If
                    ErrorDatabase.LogException(mySQLException)
                Catch es As Exception
                    ' Any exception that is not a MySqlException goes back to the caller.
                    Throw es
                Finally
                    mobjSQLConnection.Close()
                End Try
            Case "SQLEXPRESS"
                strCon = CalnoRixRegReader.getConnString(strDatabaseConnection, "")
                Dim mobjSQLConnection = New SqlConnection(strCon)
                mobjCommand1 = New SqlCommand
                oDataAdapter1 = New SqlDataAdapter(mobjCommand1)
                Try
                    mobjSQLConnection.Open()
                    With mobjCommand1
                        .Connection = mobjSQLConnection
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks. The load does not
                        ' wait on writers, but it can return rows that another transaction has
                        ' not yet committed.
                        .CommandText = _
                            "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    oDataAdapter1.Fill(ds)
                    mobjCommand1 = Nothing
                    mobjSQLConnection.Close()
                Catch mSQLEXPRESSException As SqlException
                    mstrErrorMessage = ""
                    ' The message text is looked up by SQL Server error number. When the
                    ' lookup yields only blanks, a general message is shown instead.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseConnection, mSQLEXPRESSException.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Load Item Description")
                    Else
                        MessageBox.Show("Item Description - " & mstrErrorMessage, "Load Item Description")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(mSQLEXPRESSException)
                    End If
                    ErrorDatabase.LogException(mSQLEXPRESSException)
                Catch es As Exception
                    Throw es
                Finally
                    mobjSQLConnection.Close()
                End Try
            Case "SQLite"
                strCon = CalnoRixRegReader.getConnString(strDatabaseConnection, "")
                Dim mobjSQLConnection = New SQLiteConnection(strCon)
                mobjCommand2 = New SQLiteCommand
                oDataAdapter2 = New SQLiteDataAdapter(mobjCommand2)
                Try
                    mobjSQLConnection.Open()
                    With mobjCommand2
                        .Connection = mobjSQLConnection
                        .CommandTimeout = 120
                        .CommandText = _
                            "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    oDataAdapter2.Fill(ds)
                    mobjCommand2 = Nothing
                    mobjSQLConnection.Close()
                Catch mSQLiteException As SQLiteException
                    ' SQLite errors show the provider's own message, and no lookup by error
                    ' number is made.
                    MessageBox.Show("Item Description - " & mSQLiteException.Message, "Load Item Description")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(mSQLiteException)
                    End If
                    ErrorDatabase.LogException(mSQLiteException)
                Catch es As Exception
                    Throw es
                Finally
                    mobjSQLConnection.Close()
                End Try
            ' An unrecognised database type only shows a message. No query runs, and an empty
            ' DataSet is returned.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return ds
    End Function

    ''' <summary>
    ''' Removes one description line, matched on all six key columns. If no row matches, nothing
    ''' is deleted and no error is raised. This overload opens and closes its own connection, so
    ''' it cannot take part in a caller's transaction; the overload taking a MySqlTransaction
    ''' does.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String, ByVal intSequenceNumber As Integer) Implements [Shared].Interfaces.IItemDescription.Delete
        Dim strDatabaseConnection As String
        Dim strCon As String
        Dim mobjCommand As MySqlCommand
        Dim mobjCommand1 As SqlCommand
        Dim mobjCommand2 As SQLiteCommand

        strDatabaseConnection = CalnoRixRegReader.getDatabaseType
        Select Case strDatabaseConnection
            Case "MySQL"
                strCon = CalnoRixRegReader.getConnString(strDatabaseConnection, "")
                Dim mobjSQLConnection = New MySqlConnection(strCon)
                mobjCommand = New MySqlCommand
                Try
                    mobjSQLConnection.Open()
                    With mobjCommand
                        .Connection = mobjSQLConnection
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number AND Description_Type = ?Description_Type AND Sequence_Number = ?Sequence_Number)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Item_Number", intItemNumber)
                        .Parameters.Add("?Description_Type", strDescriptionType)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With

                    mobjCommand = Nothing
                    mobjSQLConnection.Close()
                Catch mySQLException As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(mySQLException)
                    End If
                    ErrorDatabase.LogException(mySQLException)
                Catch es As Exception
                    Throw es
                Finally
                    mobjSQLConnection.Close()
                End Try
            Case "SQLEXPRESS"
                strCon = CalnoRixRegReader.getConnString(strDatabaseConnection, "")
                Dim mobjSQLConnection = New SqlConnection(strCon)
                mobjCommand1 = New SqlCommand
                Try
                    mobjSQLConnection.Open()
                    With mobjCommand1
                        .Connection = mobjSQLConnection
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Description_Type = @Description_Type AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Description_Type", strDescriptionType)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    mobjCommand1 = Nothing
                    mobjSQLConnection.Close()
                Catch mSQLEXPRESSException As SqlException
                    mstrErrorMessage = ""
                    ' The message is looked up the same way as in LoadProxy, and blanks fall
                    ' back to the general text.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseConnection, mSQLEXPRESSException.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Delete Item Description")
                    Else
                        MessageBox.Show("Item Description - " & mstrErrorMessage, "Delete Item Description")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(mSQLEXPRESSException)
                    End If
                    ErrorDatabase.LogException(mSQLEXPRESSException)
                Catch es As Exception
                    Throw es
                Finally
                    mobjSQLConnection.Close()
                End Try
            Case "SQLite"
                strCon = CalnoRixRegReader.getConnString(strDatabaseConnection, "")
                Dim mobjSQLConnection = New SQLiteConnection(strCon)
                mobjCommand2 = New SQLiteCommand
                Try
                    mobjSQLConnection.Open()
                    With mobjCommand2
                        .Connection = mobjSQLConnection
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Description_Type = @Description_Type AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Description_Type", strDescriptionType)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    mobjCommand2 = Nothing
                    mobjSQLConnection.Close()
                Catch mSQLiteException As SQLiteException
                    MessageBox.Show("Item Description - " & mSQLiteException.Message, "Delete Item Description")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(mSQLiteException)
                    End If
                    ErrorDatabase.LogException(mSQLiteException)
                Catch es As Exception
                    Throw es
                Finally
                    mobjSQLConnection.Close()
                End Try
            Case Else
                ' With an unrecognised database type, nothing is deleted and only this message
                ' is shown.
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

    ''' <summary>
    ''' Runs inside the caller's MySQL transaction. It borrows tr.Connection and never opens,
    ''' closes, commits or rolls back, so the caller owns the connection and the transaction. No
    ''' CommandTimeout is set here, so the provider's default applies rather than the 120
    ''' seconds used by the other paths. Errors from the delete go back to the caller, which can
    ''' then roll the transaction back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String, ByVal intSequenceNumber As Integer) Implements [Shared].Interfaces.IItemDescription.Delete
        Dim mobjCommand As New MySqlCommand()

        Try
            With mobjCommand
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number AND Description_Type = ?Description_Type AND Sequence_Number = ?Sequence_Number)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Item_Number", intItemNumber)
                .Parameters.Add("?Description_Type", strDescriptionType)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With
            mobjCommand = Nothing
        Catch mySQLException As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(mySQLException)
            End If
            ErrorDatabase.LogException(mySQLException)
            Throw
        Catch es As Exception
            Throw es
        End Try
    End Sub

#End Region

End Class
