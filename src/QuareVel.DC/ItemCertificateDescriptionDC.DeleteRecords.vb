Imports System
Imports TradEConnectDC
Imports TradEConnectDC.ErrorDatabase
Imports CalnoRix.Utilities.CalnoRixError
Imports CalnoRix.Utilities
Imports QuareVel.Shared
Imports QuareVel.Shared.Enumerations
Imports MySql.Data.MySqlClient

Partial Public Class ItemCertificateDescriptionDC
    Inherits MarshalByRefObject
    Implements Interfaces.IItemDescription

#Region "Local Variables"

#Region "Private"

#End Region

#End Region

#Region "Public Interface"

#Region "Methods"

    ''' <summary>
    ''' Three-key delete on a connection of its own, for whichever database type is configured.
    ''' The connection is opened here for this one statement.
    ''' </summary>
    Public Sub DeleteRecords(ByVal strJobNumber As String, _
                             ByVal strCRNumber As String, _
                             ByVal strUserID As String) Implements Interfaces.IItemDescription.DeleteRecords

        Dim strDatabaseType As String
        strDatabaseType = CalnoRixRegReader.getDatabaseType

        ' The configured type must equal one of the three case labels. Any other value only
        ' shows a configuration message and deletes nothing.
        Select Case strDatabaseType
            Case Is = "MySQL"

                Dim strMySQLConnection As String
                Dim conMySQL As MySqlConnection
                Dim cmdUpdateMySQL As MySqlCommand

                strMySQLConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                conMySQL = New MySqlConnection(strMySQLConnection)
                cmdUpdateMySQL = New MySqlCommand

                Try

                    conMySQL.Open()

                    With cmdUpdateMySQL
                        .Connection = conMySQL
                        ' Allows up to 120 seconds. The transaction overloads leave the
                        ' provider's default timeout in place.
                        .CommandTimeout = 120
                        ' Deletes every description row for the job, CR number and user,
                        ' whatever its item number or description type. No matching rows is
                        ' not an error, and the affected-row count from ExecuteNonQuery is
                        ' discarded. MySQL Connector/NET takes the ?-prefixed names used here,
                        ' which must match the names added below.
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION " & _
                                       "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)

                        .ExecuteNonQuery()

                    End With

                    cmdUpdateMySQL = Nothing
                    conMySQL.Close()

                Catch myException As MySqlException

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If

                    Call ErrorDatabase.LogException(myException)

                Catch ex As Exception
                    Throw ex
                Finally
                    conMySQL.Close()
                End Try

            Case Is = "SQLEXPRESS"

                Dim strConnectionString As String
                Dim conTrans As SqlClient.SqlConnection
                Dim cmdUpdateTrans As SqlClient.SqlCommand

                strConnectionString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                conTrans = New SqlClient.SqlConnection(strConnectionString)
                cmdUpdateTrans = New SqlClient.SqlCommand

                Try

                    conTrans.Open()

                    With cmdUpdateTrans
                        .Connection = conTrans
                        .CommandTimeout = 120
                        ' Same three-key filter as the MySQL branch, with @-prefixed names for
                        ' SqlClient.
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION " & _
                                       "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                        ' AddWithValue infers each parameter's type from the value, so these
                        ' strings are sent as Unicode text.
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)

                        .ExecuteNonQuery()
                    End With

                    cmdUpdateTrans = Nothing
                    conTrans.Close()

                Catch myException As SqlClient.SqlException

                    ' Cleared first so that text left from an earlier failure on this instance
                    ' is never shown for a new one.
                    mstrErrorMessage = ""
                    ' The SQL Server error number is looked up under the "SQLEXPRESS" key to
                    ' get text the user can read. A blank result means no text is mapped for
                    ' that number, and the general message below is shown instead.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", myException.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Delete Item Description")
                    Else
                        MessageBox.Show("Item Description - " & mstrErrorMessage, "Delete Item Description")
                    End If

                    ' The extra prompt-free log entry is written only for users in the Windows
                    ' Administrators role. ErrorDatabase.LogException below runs for every
                    ' user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If

                    ' The exception is not rethrown after it is shown and logged, so the
                    ' caller returns normally with no sign that the delete failed.
                    Call ErrorDatabase.LogException(myException)

                Catch ex As Exception
                    Throw ex
                Finally
                    conTrans.Close()
                End Try

            Case Is = "SQLite"

                Dim strConnectionString As String
                Dim conTrans As SQLite.SQLiteConnection
                Dim cmdUpdateTrans As SQLite.SQLiteCommand

                strConnectionString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                conTrans = New SQLite.SQLiteConnection(strConnectionString)
                cmdUpdateTrans = New SQLite.SQLiteCommand

                Try

                    conTrans.Open()

                    With cmdUpdateTrans
                        .Connection = conTrans
                        .CommandTimeout = 120
                        ' System.Data.SQLite accepts the same @-prefixed names as SqlClient,
                        ' so this statement text matches the SQL Server branch.
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION " & _
                                       "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)

                        .ExecuteNonQuery()
                    End With

                    cmdUpdateTrans = Nothing
                    conTrans.Close()

                Catch myException As SQLite.SQLiteException
                    ' SQLite errors get no number lookup. The provider's own message is shown
                    ' as it is.
                    MessageBox.Show("Item Description - " & myException.Message, "Delete Item Description")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If

                    Call ErrorDatabase.LogException(myException)
                Catch ex As Exception
                    Throw ex
                Finally
                    conTrans.Close()
                End Try

            Case Else

                ' Reached when the configured type matches none of the three providers.
                ' Nothing is deleted and nothing is logged.
                MessageBox.Show("Please check configuration.")

        End Select
    End Sub

    ''' <summary>
    ''' Three-key delete inside a MySQL transaction the caller has already begun. It uses the
    ''' same statement text as the standalone MySQL branch.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As MySqlTransaction, _
                             ByVal strJobNumber As String, _
                             ByVal strCRNumber As String, _
                             ByVal strUserID As String) Implements Interfaces.IItemDescription.DeleteRecords
        'this function deletes a record.  This gets called independently
        Dim cmdUpdateTrans As MySqlCommand = New MySqlCommand

        Try

            With cmdUpdateTrans
                ' The command joins the caller's transaction through tr.Connection and tr. tr
                ' must not be Nothing and its connection must already be open. This method
                ' does not commit, roll back or close anything; the caller owns all three.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION " & _
                               "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)

                .ExecuteNonQuery()
            End With

            cmdUpdateTrans = Nothing

        Catch myException As MySqlException

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(myException)
            End If

            Call ErrorDatabase.LogException(myException)
            Throw

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Three-key delete inside a SQL Server transaction the caller has already begun. An error is
    ''' logged and passed back; the caller shows it and rolls back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As SqlClient.SqlTransaction, _
                             ByVal strJobNumber As String, _
                             ByVal strCRNumber As String, _
                             ByVal strUserID As String) Implements Interfaces.IItemDescription.DeleteRecords
        'this function deletes a record.  This gets called independently

        Dim cmdUpdateTrans As SqlClient.SqlCommand = New SqlClient.SqlCommand

        Try

            With cmdUpdateTrans
                .Connection = tr.Connection
                ' SqlClient will not run a command on a connection that has a pending local
                ' transaction unless the command's Transaction is that same transaction. So
                ' both the connection and the transaction are taken from tr.
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION " & _
                               "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)

                .ExecuteNonQuery()
            End With

            cmdUpdateTrans = Nothing

        Catch myException As SqlClient.SqlException

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(myException)
            End If

            ' The exception is passed back, so that the caller does not commit.
            Call ErrorDatabase.LogException(myException)
            Throw

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Three-key delete inside a SQLite transaction the caller has already begun. An error is
    ''' logged and passed back; the caller shows it and rolls back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As SQLite.SQLiteTransaction, _
                             ByVal strJobNumber As String, _
                             ByVal strCRNumber As String, _
                             ByVal strUserID As String) Implements Interfaces.IItemDescription.DeleteRecords
        'this function deletes a record.  This gets called independently

        Dim cmdUpdateTrans As SQLite.SQLiteCommand = New SQLite.SQLiteCommand

        Try

            With cmdUpdateTrans
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION " & _
                               "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)

                .ExecuteNonQuery()
            End With

            cmdUpdateTrans.Dispose()
            cmdUpdateTrans = Nothing

        Catch myException As SQLite.SQLiteException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(myException)
            End If

            ' The exception is passed back, so that the caller does not commit.
            Call ErrorDatabase.LogException(myException)
            Throw
        Catch ex As Exception
            Throw ex
        Finally
            If cmdUpdateTrans IsNot Nothing Then cmdUpdateTrans.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Narrower delete that also has to match one item number and one description type. Rows
    ''' for other items or types under the same job, CR number and user are kept.
    ''' </summary>
    Public Sub DeleteRecords(ByVal strJobNumber As String, _
                             ByVal strCRNumber As String, _
                             ByVal strUserID As String, _
                             ByVal intItemNumber As Integer, _
                             ByVal strDescriptionType As String) Implements Interfaces.IItemDescription.DeleteRecords

        Dim strDatabaseType As String
        strDatabaseType = CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseType
            Case Is = "MySQL"

                Dim strMySQLConnection As String
                Dim conMySQL As MySqlConnection
                Dim cmdUpdateMySQL As MySqlCommand

                strMySQLConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                conMySQL = New MySqlConnection(strMySQLConnection)
                cmdUpdateMySQL = New MySqlCommand

                Try

                    conMySQL.Open()

                    With cmdUpdateMySQL
                        .Connection = conMySQL
                        .CommandTimeout = 120
                        ' All five keys must match. Whether a description type that differs
                        ' only in letter case matches depends on the column's collation in
                        ' each database.
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION " & _
                                       "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number AND Description_Type = ?Description_Type)"

                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Item_Number", intItemNumber)
                        .Parameters.Add("?Description_Type", strDescriptionType)

                        .ExecuteNonQuery()

                    End With

                    cmdUpdateMySQL = Nothing
                    conMySQL.Close()

                Catch myException As MySqlException

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If

                    Call ErrorDatabase.LogException(myException)

                Catch ex As Exception
                    Throw ex
                Finally
                    conMySQL.Close()
                End Try

            Case Is = "SQLEXPRESS"

                Dim strConnectionString As String
                Dim conTrans As SqlClient.SqlConnection
                Dim cmdUpdateTrans As SqlClient.SqlCommand

                strConnectionString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                conTrans = New SqlClient.SqlConnection(strConnectionString)
                cmdUpdateTrans = New SqlClient.SqlCommand

                Try

                    conTrans.Open()

                    With cmdUpdateTrans
                        .Connection = conTrans
                        .CommandTimeout = 120
                        ' Same five-key filter as the MySQL branch. The parameter names must
                        ' match those added below.
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION " & _
                                       "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Description_Type = @Description_Type)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        ' The item number is added as an Integer value, so the provider sends
                        ' it as an integer parameter.
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Description_Type", strDescriptionType)

                        .ExecuteNonQuery()
                    End With

                    cmdUpdateTrans = Nothing
                    conTrans.Close()

                Catch myException As SqlClient.SqlException

                    mstrErrorMessage = ""
                    ' The lookup key is the error number as text. A blank result falls back to
                    ' the general message.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", myException.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Delete Item Description")
                    Else
                        MessageBox.Show("Item Description - " & mstrErrorMessage, "Delete Item Description")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If

                    Call ErrorDatabase.LogException(myException)

                Catch ex As Exception
                    Throw ex
                Finally
                    conTrans.Close()
                End Try

            Case Is = "SQLite"

                Dim strConnectionString As String
                Dim conTrans As SQLite.SQLiteConnection
                Dim cmdUpdateTrans As SQLite.SQLiteCommand

                strConnectionString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                conTrans = New SQLite.SQLiteConnection(strConnectionString)
                cmdUpdateTrans = New SQLite.SQLiteCommand

                Try

                    conTrans.Open()

                    With cmdUpdateTrans
                        .Connection = conTrans
                        .CommandTimeout = 120
                        ' Same five-key statement as the SQL Server branch, with the same
                        ' @-prefixed names.
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION " & _
                                       "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Description_Type = @Description_Type)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Description_Type", strDescriptionType)

                        .ExecuteNonQuery()
                    End With

                    cmdUpdateTrans = Nothing
                    conTrans.Close()

                Catch myException As SQLite.SQLiteException
                    ' As in the three-key SQLite branch, the provider's message is shown and
                    ' the error is logged without being rethrown.
                    MessageBox.Show("Item Description - " & myException.Message, "Delete Item Description")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If

                    Call ErrorDatabase.LogException(myException)
                Catch ex As Exception
                    Throw ex
                Finally
                    conTrans.Close()
                End Try

            Case Else

                ' An unrecognised database type deletes nothing here as well, and it is not
                ' logged.
                MessageBox.Show("Please check configuration.")

        End Select
    End Sub

    ''' <summary>
    ''' Five-key delete inside a MySQL transaction the caller has already begun. No timeout is
    ''' set here.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As MySqlTransaction, _
                             ByVal strJobNumber As String, _
                             ByVal strCRNumber As String, _
                             ByVal strUserID As String, _
                             ByVal intItemNumber As Integer, _
                             ByVal strDescriptionType As String) Implements Interfaces.IItemDescription.DeleteRecords
        'this function deletes a record.  This gets called independently
        Dim cmdUpdateTrans As MySqlCommand = New MySqlCommand

        Try

            With cmdUpdateTrans
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION " & _
                               "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number AND Description_Type = ?Description_Type)"

                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Item_Number", intItemNumber)
                .Parameters.Add("?Description_Type", strDescriptionType)

                .ExecuteNonQuery()
            End With

        Catch myException As MySqlException

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(myException)
            End If

            Call ErrorDatabase.LogException(myException)
            Throw

        Catch ex As Exception
            Throw ex
        End Try

        cmdUpdateTrans = Nothing

    End Sub

    ''' <summary>
    ''' Five-key delete inside a SQL Server transaction the caller has already begun. Errors are
    ''' shown, logged and passed back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As SqlClient.SqlTransaction, _
                             ByVal strJobNumber As String, _
                             ByVal strCRNumber As String, _
                             ByVal strUserID As String, _
                             ByVal intItemNumber As Integer, _
                             ByVal strDescriptionType As String) Implements Interfaces.IItemDescription.DeleteRecords
        'this function deletes a record.  This gets called independently

        Dim cmdUpdateTrans As SqlClient.SqlCommand = New SqlClient.SqlCommand

        Try

            With cmdUpdateTrans
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION " & _
                               "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Description_Type = @Description_Type)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Description_Type", strDescriptionType)

                .ExecuteNonQuery()
            End With

            cmdUpdateTrans = Nothing

        Catch myException As SqlClient.SqlException

            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", myException.Number.ToString)

            ' Same lookup and blank-text fallback as the standalone SQL Server branch.
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Delete Item Description")
            Else
                MessageBox.Show("Item Description - " & mstrErrorMessage, "Delete Item Description")
            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(myException)
            End If

            Call ErrorDatabase.LogException(myException)
            Throw

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Five-key delete inside a SQLite transaction the caller has already begun. An error is
    ''' shown, logged and passed back, so that the caller can roll back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As SQLite.SQLiteTransaction, _
                             ByVal strJobNumber As String, _
                             ByVal strCRNumber As String, _
                             ByVal strUserID As String, _
                             ByVal intItemNumber As Integer, _
                             ByVal strDescriptionType As String) Implements Interfaces.IItemDescription.DeleteRecords
        'this function deletes a record.  This gets called independently

        Dim cmdUpdateTrans As SQLite.SQLiteCommand = New SQLite.SQLiteCommand

        Try

            With cmdUpdateTrans
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION " & _
                               "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Description_Type = @Description_Type)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Description_Type", strDescriptionType)

                .ExecuteNonQuery()
            End With

            cmdUpdateTrans = Nothing

        Catch myException As SQLite.SQLiteException
            ' The message comes straight from the provider and is not looked up. The handler
            ' then logs and passes the error back.
            MessageBox.Show("Item Description - " & myException.Message, "Delete Item Description")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(myException)
            End If

            Call ErrorDatabase.LogException(myException)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#End Region

End Class
