Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Constants
Imports QuareVel.Shared.DomainObjects
Imports CalnoRix.Utilities
Imports MySql.Data.MySqlClient
Imports System.Data.sqlclient
Imports System.Data.SQLite
Imports System.Windows.Forms

Partial Public Class ItemDC
    Inherits MarshalByRefObject
    Implements IItem

#Region " Delete Routines "
    ''' <summary>
    ''' Deletes one goods item, chosen by job, CR, user and sequence number, and then its child
    ''' records, all on the caller's MySQL transaction. This method never commits or rolls back; the
    ''' caller owns tr and its connection.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Delete(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, _
                       ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, _
                       ByVal strUserID As String, _
                       ByVal intSequenceNumber As Integer) _
    Implements IItem.Delete

        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand

        Try

            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                ' The "?" placeholders must match the "?" names added below; the MySQL commands
                ' use this prefix, while the SQL Server and SQLite commands use "@".
                .CommandText = "DELETE FROM TTEC_TED_ITEM " & _
                        "WHERE (Job_Number =  ?Job_Number AND " & _
                        "CR_Number = ?CR_Number AND " & _
                        "User_ID = ?User_ID AND " & _
                        "Sequence_Number = ?Sequence_Number)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                ' The affected row count is ignored, so the child deletes below still run when no
                ' item row matched.
                .ExecuteNonQuery()
            End With

        Catch myException As MySqlException

            ' Administrators get an extra log entry through LogNoPrompt; every user's exception
            ' goes to the error database either way.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(myException)
            End If

            ' An exception caught here is logged and rethrown, before any child records are
            ' touched, so the caller can roll back.
            TradEConnectDC.ErrorDatabase.LogException(myException)
            Throw

        Catch generalException As Exception

            ' Any other exception leaves the method here, before any child records are touched.
            Throw generalException

        End Try

        'Always delete the descriptions
        Dim obj As IItemDescription = New ItemDescriptionDC
        ' The description delete takes the extra "GDS" argument only in the single-item deletes;
        ' the all-items deletes call it without one.
        obj.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber, "GDS")
        obj = Nothing

        ' Child records are always deleted after the item row and with the same key values, so
        ' they target the same item.
        Dim objMark As IItemMarksAndNumbers = New ItemMarksAndNumbersDC
        objMark.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
        objMark = Nothing

        'Always delete the cascproduct records
        Dim objCASC As IItemCASCProduct = New ItemCASCProductDC
        objCASC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
        objCASC = Nothing

        'Always delete the certificate record(s)
        Dim objCert As IItemCertificate = New ItemCertificateDC
        objCert.Delete(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
        objCert = Nothing

        cmd = Nothing

    End Sub

    ''' <summary>
    ''' SQL Server form of the single-item delete: same key, same child deletes, same caller-owned
    ''' transaction.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Delete(ByVal tr As SqlTransaction, _
                       ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, _
                       ByVal strUserID As String, _
                       ByVal intSequenceNumber As Integer) _
    Implements IItem.Delete

        Dim cmd As New SqlCommand

        Try

            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM " & _
                        "WHERE (Job_Number =  @Job_Number AND " & _
                        "CR_Number = @CR_Number AND " & _
                        "User_ID = @User_ID AND " & _
                        "Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With

        Catch myException As SqlException

            mstrErrorMessage = ""

            ' The message is looked up by the SQL Server error number under the "SQLEXPRESS" key,
            ' so each error number can have its own user text.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", myException.Number.ToString)

            ' An empty or blank lookup result falls back to the generic text, so the user always
            ' sees a message before the error is logged.
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Item - Database SQL General Error.  Error has been logged.", "Delete Item")
            Else
                MessageBox.Show("Item - " & mstrErrorMessage, "Delete Item")
            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(myException)
            End If

            ' As in the MySQL form, the exception is rethrown before the child deletes below.
            TradEConnectDC.ErrorDatabase.LogException(myException)
            Throw

        Catch generalException As Exception

            Throw generalException

        End Try

        'Always delete the descriptions
        Dim obj As IItemDescription = New ItemDescriptionDC
        obj.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber, "GDS")
        obj = Nothing

        Dim objMark As IItemMarksAndNumbers = New ItemMarksAndNumbersDC
        objMark.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
        objMark = Nothing

        'Always delete the cascproduct records
        Dim objCASC As IItemCASCProduct = New ItemCASCProductDC
        objCASC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
        objCASC = Nothing

        'Always delete the certificate record(s)
        Dim objCert As IItemCertificate = New ItemCertificateDC
        objCert.Delete(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
        objCert = Nothing

        cmd = Nothing

    End Sub

    ''' <summary>
    ''' SQLite form of the single-item delete. The user sees the raw exception message, with no
    ''' lookup by error number.
    ''' </summary>
    <CLSCompliant(False)> _
     Public Overloads Sub Delete(ByVal tr As SQLiteTransaction, _
                        ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String, _
                        ByVal intSequenceNumber As Integer) _
     Implements IItem.Delete

        Dim cmd As New SQLiteCommand

        Try

            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM " & _
                        "WHERE (Job_Number =  @Job_Number AND " & _
                        "CR_Number = @CR_Number AND " & _
                        "User_ID = @User_ID AND " & _
                        "Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With

        Catch myException As SQLiteException

            MessageBox.Show("Item - " & myException.Message, "Delete Item")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(myException)
            End If

            TradEConnectDC.ErrorDatabase.LogException(myException)
            Throw

        Catch generalException As Exception

            ' Non-SQLite exceptions leave before any child records are deleted.
            Throw generalException

        End Try

        'Always delete the descriptions
        Dim obj As IItemDescription = New ItemDescriptionDC
        obj.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber, "GDS")
        obj = Nothing

        Dim objMark As IItemMarksAndNumbers = New ItemMarksAndNumbersDC
        objMark.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
        objMark = Nothing

        'Always delete the cascproduct records
        Dim objCASC As IItemCASCProduct = New ItemCASCProductDC
        objCASC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
        objCASC = Nothing

        'Always delete the certificate record(s)
        Dim objCert As IItemCertificate = New ItemCertificateDC
        objCert.Delete(tr, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
        objCert = Nothing

        cmd = Nothing

    End Sub

    ''' <summary>
    ''' Deletes every item of one declaration, with all their child records, on a connection and
    ''' transaction this method opens itself for the configured database type.
    ''' </summary>
    Public Overloads Sub DeleteRecords(ByVal strJobNumber As String, _
                  ByVal strCRNumber As String, _
                  ByVal strUserID As String) _
    Implements IItem.DeleteRecords


        ' The database type read here picks the provider branch; it must be exactly "MySQL",
        ' "SQLEXPRESS" or "SQLite" to match a case.
        Dim DatabaseType As String = CalnoRixRegReader.getDatabaseType

        Select Case DatabaseType

            Case "MySQL"

                Dim strConnection As String
                strConnection = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim mySQLConn As New MySqlConnection(strConnection)
                Dim mySQLTrans As MySqlTransaction = Nothing
                Dim cmd As New MySqlCommand

                Try

                    mySQLConn.Open()

                    ' Every delete in this branch, including the child deletes, runs on this one
                    ' transaction.
                    mySQLTrans = mySQLConn.BeginTransaction()

                    With cmd
                        .Connection = mySQLTrans.Connection
                        .Transaction = mySQLTrans
                        ' There is no Sequence_Number filter, so every item row for the job, CR
                        ' and user is removed.
                        .CommandText = "DELETE FROM TTEC_TED_ITEM " & _
                                "WHERE (Job_Number =  ?Job_Number AND " & _
                                "CR_Number = ?CR_Number AND " & _
                                "User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With

                    'Delete item description
                    Dim obj As IItemDescription = New ItemDescriptionDC
                    obj.DeleteRecords(mySQLTrans, strJobNumber, strCRNumber, strUserID)
                    obj = Nothing

                    'delete the marks and numbers
                    Dim objMark As IItemMarksAndNumbers = New ItemMarksAndNumbersDC
                    objMark.DeleteRecords(mySQLTrans, strJobNumber, strCRNumber, strUserID)
                    objMark = Nothing

                    'Delete item cascproduct
                    Dim objCASC As IItemCASCProduct = New ItemCASCProductDC
                    objCASC.DeleteRecords(mySQLTrans, strJobNumber, strCRNumber, strUserID)
                    objCASC = Nothing

                    'delete the certificate records for the cascproduct items within this CR
                    Dim objCert As IItemCertificate = New ItemCertificateDC
                    ' In the all-items delete the certificate delete gets the transaction too.
                    objCert.DeleteRecords(mySQLTrans, strJobNumber, strCRNumber, strUserID)
                    objCert = Nothing

                    cmd = Nothing

                    'Close the connection
                    mySQLConn.Close()

                Catch myException As MySqlException

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If

                    ' Rollback below runs before Close because it needs the open connection. It is
                    ' skipped when Open or BeginTransaction failed and the transaction is still
                    ' Nothing.
                    TradEConnectDC.ErrorDatabase.LogException(myException)

                    'rollback the transaction
                    If mySQLTrans IsNot Nothing Then mySQLTrans.Rollback()
                    mySQLTrans = Nothing

                    'close the connection
                    mySQLConn.Close()

                    ' This method rethrows after cleanup, so the caller sees the failure.
                    Throw myException

                Catch generalException As Exception

                    'rollback the transaction
                    If mySQLTrans IsNot Nothing Then mySQLTrans.Rollback()
                    mySQLTrans = Nothing

                    'close the connection
                    mySQLConn.Close()

                    ' Any other exception is also rolled back, closed and rethrown.
                    Throw generalException

                End Try

            Case "SQLEXPRESS"

                Dim strConnection As String
                strConnection = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim sqlConn As New SqlConnection(strConnection)
                Dim sqlTrans As SqlTransaction = Nothing
                Dim cmd As New SqlCommand

                Try

                    sqlConn.Open()

                    ' All deletes in this branch share this transaction.
                    sqlTrans = sqlConn.BeginTransaction()

                    With cmd
                        .Connection = sqlTrans.Connection
                        .Transaction = sqlTrans
                        .CommandText = "DELETE FROM TTEC_TED_ITEM " & _
                                "WHERE (Job_Number =  @Job_Number AND " & _
                                "CR_Number = @CR_Number AND " & _
                                "User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With


                    'Delete item description
                    Dim obj As IItemDescription = New ItemDescriptionDC
                    obj.DeleteRecords(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    obj = Nothing

                    'delete the marks and numbers
                    Dim objMark As IItemMarksAndNumbers = New ItemMarksAndNumbersDC
                    objMark.DeleteRecords(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objMark = Nothing

                    'Delete item cascproduct
                    Dim objCASC As IItemCASCProduct = New ItemCASCProductDC
                    objCASC.DeleteRecords(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objCASC = Nothing

                    'delete the certificate records for the cascproduct items within this CR
                    Dim objCert As IItemCertificate = New ItemCertificateDC
                    objCert.DeleteRecords(sqlTrans, strJobNumber, strCRNumber, strUserID)
                    objCert = Nothing

                    cmd = Nothing

                    'Close the connection
                    sqlConn.Close()

                Catch myException As SqlException

                    mstrErrorMessage = ""

                    ' The user text comes from the same error-number lookup used by the SQL Server
                    ' single-item delete.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", myException.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Item - Database SQL General Error.  Error has been logged.", "Delete Item")
                    Else
                        MessageBox.Show("Item - " & mstrErrorMessage, "Delete Item")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(myException)

                    'rollback the transaction
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing

                    'close the connection
                    sqlConn.Close()

                    Throw myException

                Catch generalException As Exception

                    'rollback the transaction
                    If sqlTrans IsNot Nothing Then sqlTrans.Rollback()
                    sqlTrans = Nothing

                    'close the connection
                    sqlConn.Close()

                    Throw generalException

                End Try

            Case "SQLite"

                Dim strConnection As String
                strConnection = CalnoRixRegReader.getConnString(DatabaseType, "")
                Dim SQLiteConn As New SQLiteConnection(strConnection)
                Dim SQLiteTrans As SQLiteTransaction = Nothing
                Dim cmd As New SQLiteCommand

                Try

                    SQLiteConn.Open()

                    ' All deletes in this branch share this transaction.
                    SQLiteTrans = SQLiteConn.BeginTransaction()

                    With cmd
                        .Connection = SQLiteTrans.Connection
                        .Transaction = SQLiteTrans
                        .CommandText = "DELETE FROM TTEC_TED_ITEM " & _
                                "WHERE (Job_Number =  @Job_Number AND " & _
                                "CR_Number = @CR_Number AND " & _
                                "User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With

                    'Delete item description
                    Dim obj As IItemDescription = New ItemDescriptionDC
                    obj.DeleteRecords(SQLiteTrans, strJobNumber, strCRNumber, strUserID)
                    obj = Nothing

                    'delete the marks and numbers
                    Dim objMark As IItemMarksAndNumbers = New ItemMarksAndNumbersDC
                    objMark.DeleteRecords(SQLiteTrans, strJobNumber, strCRNumber, strUserID)
                    objMark = Nothing

                    'Delete item cascproduct
                    Dim objCASC As IItemCASCProduct = New ItemCASCProductDC
                    objCASC.DeleteRecords(SQLiteTrans, strJobNumber, strCRNumber, strUserID)
                    objCASC = Nothing

                    'delete the certificate records for the cascproduct items within this CR
                    Dim objCert As IItemCertificate = New ItemCertificateDC
                    objCert.DeleteRecords(SQLiteTrans, strJobNumber, strCRNumber, strUserID)
                    objCert = Nothing

                    cmd = Nothing

                    'Close the connection
                    SQLiteConn.Close()

                Catch myException As SQLiteException

                    ' The SQLite branch shows the raw exception message to the user before
                    ' logging, rolling back and rethrowing.
                    MessageBox.Show("Item - " & myException.Message, "Delete Item")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(myException)

                    'rollback the transaction
                    If SQLiteTrans IsNot Nothing Then SQLiteTrans.Rollback()
                    SQLiteTrans = Nothing

                    'close the connection
                    SQLiteConn.Close()

                    Throw myException

                Catch generalException As Exception

                    'rollback the transaction
                    If SQLiteTrans IsNot Nothing Then SQLiteTrans.Rollback()
                    SQLiteTrans = Nothing

                    'close the connection
                    SQLiteConn.Close()

                    Throw generalException

                End Try

            ' An unrecognised database type only shows a message. Nothing is deleted and no
            ' exception is raised, so the caller cannot tell that the delete did not happen.
            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Deletes every item of a declaration on the caller's MySQL transaction. It never commits or
    ''' rolls back; a MySqlException is logged and rethrown before the child deletes.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub DeleteRecords(ByVal tr As MySqlTransaction, _
                              ByVal strJobNumber As String, _
                              ByVal strCRNumber As String, _
                              ByVal strUserID As String) _
    Implements IItem.DeleteRecords

        Dim cmd As New MySql.Data.MySqlClient.MySqlCommand

        Try

            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                ' No Sequence_Number filter: all items for the job, CR and user are removed.
                .CommandText = "DELETE FROM TTEC_TED_ITEM " & _
                        "WHERE (Job_Number =  ?Job_Number AND " & _
                        "CR_Number = ?CR_Number AND " & _
                        "User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With

        Catch myException As MySqlException

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(myException)
            End If

            TradEConnectDC.ErrorDatabase.LogException(myException)
            Throw

        Catch generalException As Exception

            ' Other exceptions leave before any child records are deleted.
            Throw generalException

        End Try

        'delete item description
        Dim obj As IItemDescription = New ItemDescriptionDC
        obj.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
        obj = Nothing

        'delete the marks and numbers
        Dim objMark As IItemMarksAndNumbers = New ItemMarksAndNumbersDC
        objMark.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
        objMark = Nothing

        'delete item cascproduct
        Dim objCASC As IItemCASCProduct = New ItemCASCProductDC
        objCASC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
        objCASC = Nothing

        'delete the certificate records for the cascproduct items within this CR
        Dim objCert As IItemCertificate = New ItemCertificateDC
        objCert.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
        objCert = Nothing

        cmd = Nothing

    End Sub

    ''' <summary>
    ''' SQL Server form of the all-items delete on a caller-owned transaction. An error is logged
    ''' and rethrown; the caller shows it.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub DeleteRecords(ByVal tr As SqlTransaction, _
                          ByVal strJobNumber As String, _
                          ByVal strCRNumber As String, _
                          ByVal strUserID As String) _
    Implements IItem.DeleteRecords

        Dim cmd As New SqlCommand

        Try

            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM " & _
                        "WHERE (Job_Number =  @Job_Number AND " & _
                        "CR_Number = @CR_Number AND " & _
                        "User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With

        Catch myException As SqlException

            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(myException)
            End If

            TradEConnectDC.ErrorDatabase.LogException(myException)
            Throw

        Catch generalException As Exception

            Throw generalException

        End Try

        'delete item description
        Dim obj As IItemDescription = New ItemDescriptionDC
        obj.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
        obj = Nothing

        'delete the marks and numbers
        Dim objMark As IItemMarksAndNumbers = New ItemMarksAndNumbersDC
        objMark.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
        objMark = Nothing

        'delete item cascproduct
        Dim objCASC As IItemCASCProduct = New ItemCASCProductDC
        objCASC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
        objCASC = Nothing

        'delete the certificate records for the cascproduct items within this CR
        Dim objCert As IItemCertificate = New ItemCertificateDC
        objCert.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
        objCert = Nothing

        cmd = Nothing

    End Sub

    ''' <summary>
    ''' SQLite form of the all-items delete on a caller-owned transaction. An error is logged and
    ''' rethrown; the caller shows it.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub DeleteRecords(ByVal tr As SQLiteTransaction, _
                          ByVal strJobNumber As String, _
                          ByVal strCRNumber As String, _
                          ByVal strUserID As String) _
    Implements IItem.DeleteRecords

        Dim cmd As New SQLiteCommand

        Try

            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM " & _
                        "WHERE (Job_Number =  @Job_Number AND " & _
                        "CR_Number = @CR_Number AND " & _
                        "User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With

        Catch myException As SQLiteException

            ' Logged and rethrown: the caller shows the error and rolls back tr.

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(myException)
            End If

            TradEConnectDC.ErrorDatabase.LogException(myException)
            Throw

        Catch generalException As Exception

            ' Other exceptions leave before any child records are deleted.
            Throw generalException

        End Try

        'delete item description
        Dim obj As IItemDescription = New ItemDescriptionDC
        obj.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
        obj = Nothing

        'delete the marks and numbers
        Dim objMark As IItemMarksAndNumbers = New ItemMarksAndNumbersDC
        objMark.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
        objMark = Nothing

        'delete item cascproduct
        Dim objCASC As IItemCASCProduct = New ItemCASCProductDC
        objCASC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
        objCASC = Nothing

        'delete the certificate records for the cascproduct items within this CR
        Dim objCert As IItemCertificate = New ItemCertificateDC
        objCert.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID)
        objCert = Nothing

        cmd = Nothing

    End Sub

#End Region

End Class
