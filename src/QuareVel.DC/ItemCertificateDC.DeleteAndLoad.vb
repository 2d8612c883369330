Imports System
Imports System.EventArgs
Imports System.Exception
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports System.Runtime.Remoting.Contexts
Imports System.Windows.Forms
Imports System.Data
Imports System.Data.SqlTypes
Imports MySql.Data
Imports MySql.Data.Types
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports Microsoft.VisualBasic.ApplicationServices
Imports QuareVel.Shared.Interfaces
Imports CalnoRix.Utilities.CalnoRixRegReader


Partial Public Class ItemCertificateDC
    Inherits System.MarshalByRefObject
    Implements IItemCertificate

#Region "local variables"

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Deletes the certificate rows of one item (job, CR number, user and item number) inside the
    ''' caller's SQL Server transaction. It runs on the transaction's own connection and never
    ''' commits or rolls back; the caller owns both.
    ''' </summary>
    <CLSCompliant(False)>
    Overloads Sub Delete(ByVal tr As System.Data.SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer) Implements IItemCertificate.Delete
        Dim cmdWrite As New SqlCommand

            Try

                With cmdWrite
                    .Connection = tr.Connection
                    ' SqlClient refuses to run a command on a connection with a pending local
                    ' transaction unless the command is enlisted in that same transaction.
                    .Transaction = tr
                    .CommandText = "DELETE FROM TTEC_TED_ITEM_CERTIFICATE WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Item_Number", intItemNumber)


                    .ExecuteNonQuery()
                End With
                cmdWrite = Nothing
            Catch SQLexc As System.Data.SqlClient.SqlException
                ' Logged and rethrown: the caller shows the error and rolls back tr.
                ' The extra prompt-free log is written only for administrators.
                ' ErrorDatabase.LogException runs for every user.
                If My.User.IsInRole(BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLexc)

                ErrorDatabase.LogException(SQLexc)
                Throw

            Catch ex As System.Exception
                Throw ex
            End Try

    End Sub
    ''' <summary>
    ''' SQLite form of the single-item delete. The same ownership rules apply: the caller's
    ''' connection and transaction are used, and there is no commit here.
    ''' </summary>
    <CLSCompliant(False)>
    Overloads Sub Delete(ByVal tr As System.Data.SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer) Implements IItemCertificate.Delete
        Dim cmdWrite As New SQLiteCommand

        Try
           
            With cmdWrite
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_CERTIFICATE WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)


                .ExecuteNonQuery()
            End With
            cmdWrite = Nothing
        Catch SQLliteexc As System.Data.SQLite.SQLiteException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLliteexc)

            ErrorDatabase.LogException(SQLliteexc)
            Throw

        Catch ex As System.Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the certificate rows of every item for the job, CR number and user, because there is
    ''' no Item_Number filter. It opens its own connection, so the delete is not part of any caller
    ''' transaction and takes effect as soon as it runs.
    ''' </summary>
    Public Overloads Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IItemCertificate.DeleteRecords
        Dim strDataBaseType As String = getDatabaseType()

        ' The configured type must be one of these three strings. Any other value only shows the
        ' configuration message and deletes nothing.
        If strDataBaseType = "MySQL" Then
            Dim strConn As String
            Dim cmdWrite As MySqlCommand
            Dim myConnection As MySqlConnection

            strConn = getConnString(strDataBaseType, "")
            myConnection = New MySqlConnection(strConn)
            cmdWrite = New MySqlCommand

            Try
                myConnection.Open()
                With cmdWrite
                    .Connection = myConnection
                    ' The 120-second timeout is set only on the paths that open their own
                    ' connection. The transactional overloads keep the provider's default.
                    .CommandTimeout = 120
                    ' This MySQL command marks its named parameters with "?", while the SQL Server
                    ' and SQLite commands use "@". The names in the text and in Parameters must
                    ' use the same prefix.
                    .CommandText = "DELETE FROM TTEC_TED_ITEM_CERTIFICATE WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                  

                    .ExecuteNonQuery()
                End With
                cmdWrite = Nothing
                myConnection.Close()
            Catch SQLexc As MySqlException

                If My.User.IsInRole(BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLexc)

                ErrorDatabase.LogException(SQLexc)

            Catch ex As System.Exception
                Throw ex
            Finally
                myConnection.Close()
            End Try
        ElseIf strDataBaseType = "SQLEXPRESS" Then
            Dim strConn As String
            Dim cmdWrite As SqlCommand
            Dim sqlConnection As SqlConnection

            strConn = getConnString(strDataBaseType, "")
            sqlConnection = New SqlConnection(strConn)
            cmdWrite = New SqlCommand

            Try
                sqlConnection.Open()
                With cmdWrite
                    .Connection = sqlConnection
                    .CommandTimeout = 120
                    .CommandText = "DELETE FROM TTEC_TED_ITEM_CERTIFICATE WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)

                    .ExecuteNonQuery()
                End With
                cmdWrite = Nothing
                sqlConnection.Close()
            Catch SQLexc As System.Data.SqlClient.SqlException
                Dim msg As String = ""
                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexc.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    msg = "Item Certificate - Database SQL General Error.  Error has been logged."
                Else
                    msg = "Item Certificate - " & mstrErrorMessage
                End If
                MessageBox.Show(msg, "Delete Item Certificate")

                If My.User.IsInRole(BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLexc)

                ErrorDatabase.LogException(SQLexc)

            Catch ex As System.Exception
                Throw ex
            Finally
                sqlConnection.Close()
            End Try
        ElseIf strDataBaseType = "SQLite" Then
            Dim strConn As String
            Dim cmdWrite As SQLiteCommand
            Dim sqlConnection As SQLiteConnection

            strConn = getConnString(strDataBaseType, "")
            sqlConnection = New SQLiteConnection(strConn)
            cmdWrite = New SQLiteCommand

            Try
                sqlConnection.Open()
                With cmdWrite
                    .Connection = sqlConnection
                    .CommandTimeout = 120
                    .CommandText = "DELETE FROM TTEC_TED_ITEM_CERTIFICATE WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)

                    .ExecuteNonQuery()
                End With
                cmdWrite = Nothing
                sqlConnection.Close()
            Catch SQLliteexc As System.Data.SQLite.SQLiteException
                Dim msg As String = ""
                msg = "Item Certificate - " & SQLliteexc.Message
                MessageBox.Show(msg, "Delete Item Certificate")

                If My.User.IsInRole(BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLliteexc)

                ErrorDatabase.LogException(SQLliteexc)

            Catch ex As System.Exception
                Throw ex
            Finally
                sqlConnection.Close()
            End Try
        Else
            ' Nothing is deleted and no exception is raised, so the caller cannot tell this case
            ' from a delete that succeeded.
            System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End If
    End Sub
    ''' <summary>
    ''' All-items delete inside the caller's MySQL transaction. It uses tr.Connection and never
    ''' commits, rolls back or closes.
    ''' </summary>
    <CLSCompliant(False)>
    Overloads Sub DeleteRecords(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IItemCertificate.DeleteRecords
        Dim cmdWrite As New MySqlCommand

        Try

            With cmdWrite
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_CERTIFICATE WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)

                .ExecuteNonQuery()
            End With
            cmdWrite = Nothing
        Catch SQLexc As MySqlException

            If My.User.IsInRole(BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLexc)

            ErrorDatabase.LogException(SQLexc)
            Throw

        Catch ex As System.Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' All-items delete inside the caller's SQL Server transaction. Error handling is the same as
    ''' for the single-item delete: SqlException is logged and passed back with anything else.
    ''' </summary>
    <CLSCompliant(False)>
    Overloads Sub DeleteRecords(ByVal tr As System.Data.SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IItemCertificate.DeleteRecords
        Dim cmdWrite As New SqlCommand

            Try

                With cmdWrite
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "DELETE FROM TTEC_TED_ITEM_CERTIFICATE WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)


                    .ExecuteNonQuery()
                End With
                cmdWrite = Nothing
            Catch SQLexc As System.Data.SqlClient.SqlException
                ' Logged and rethrown: the caller shows the error and rolls back tr.
                If My.User.IsInRole(BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLexc)

                ErrorDatabase.LogException(SQLexc)
                Throw

            Catch ex As System.Exception
                Throw ex
            End Try

    End Sub
    ''' <summary>
    ''' All-items delete inside the caller's SQLite transaction, with no commit or close here.
    ''' </summary>
    <CLSCompliant(False)>
    Overloads Sub DeleteRecords(ByVal tr As System.Data.SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IItemCertificate.DeleteRecords
        Dim cmdWrite As New SQLiteCommand

        Try

            With cmdWrite
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_CERTIFICATE WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)

                .ExecuteNonQuery()
            End With
            cmdWrite.Dispose()
            cmdWrite = Nothing
        Catch SQLliteexc As System.Data.SQLite.SQLiteException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLliteexc)

            ErrorDatabase.LogException(SQLliteexc)
            Throw

        Catch ex As System.Exception
            Throw ex
        Finally
            If cmdWrite IsNot Nothing Then cmdWrite.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Returns every certificate row for the job, CR number and user, across all items. The DataSet
    ''' is always returned, never Nothing. It has no tables when the database type is unrecognised
    ''' or when a handled database error stops Fill, so callers should check Tables.Count before
    ''' reading Tables(0).
    ''' </summary>
    Public Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As System.Data.DataSet Implements IItemCertificate.LoadRecords
        Dim strDataBaseType As String = getDatabaseType()
        Dim returnValue As New DataSet

        If strDataBaseType = "MySQL" Then
            Dim strConn As String
            Dim cmdWrite As MySqlCommand
            Dim myConnection As MySqlConnection
            Dim myDataAdapter As MySqlDataAdapter

            strConn = getConnString(strDataBaseType, "")
            myConnection = New MySqlConnection(strConn)
            cmdWrite = New MySqlCommand
            ' The adapter is built around the command before the command is configured. This works
            ' because Fill reads the connection, text and parameters only when it runs.
            myDataAdapter = New MySqlDataAdapter(cmdWrite)
            Try
                myConnection.Open()
                With cmdWrite
                    .Connection = myConnection
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM_CERTIFICATE WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                    .Parameters.Add("?Job_Number", strJobNumber)
                    .Parameters.Add("?CR_Number", strCRNumber)
                    .Parameters.Add("?User_ID", strUserID)
                End With
                ' Fill leaves an already-open connection open, so the explicit Close below is what
                ' releases it. The result goes into a table named "Table".
                myDataAdapter.Fill(returnValue)
                cmdWrite = Nothing
                myConnection.Close()
            Catch SQLexc As MySqlException
                If My.User.IsInRole(BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLexc)

                ErrorDatabase.LogException(SQLexc)

            Catch ex As System.Exception
                Throw ex
            Finally
                myConnection.Close()
            End Try
        ElseIf strDataBaseType = "SQLEXPRESS" Then
            Dim strConn As String
            Dim cmdWrite As SqlCommand
            Dim sqlConnection As SqlConnection
            Dim myDataAdapter As SqlDataAdapter

            strConn = getConnString(strDataBaseType, "")
            sqlConnection = New SqlConnection(strConn)
            cmdWrite = New SqlCommand
            myDataAdapter = New SqlDataAdapter(cmdWrite)

            Try
                sqlConnection.Open()
                With cmdWrite
                    .Connection = sqlConnection
                    .CommandTimeout = 120
                    ' NOLOCK reads uncommitted data. Rows written or deleted by another open
                    ' transaction, such as a transactional DeleteRecords not yet committed, can
                    ' appear in or vanish from this result.
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM_CERTIFICATE WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                myDataAdapter.Fill(returnValue)
                cmdWrite = Nothing
                sqlConnection.Close()
            Catch SQLexc As System.Data.SqlClient.SqlException
                Dim msg As String = ""
                mstrErrorMessage = ""
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLexc.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    msg = "Item - Database SQL General Error.  Error has been logged."
                Else
                    msg = "Item - " & mstrErrorMessage
                End If
                MessageBox.Show(msg, "Load Item")

                If My.User.IsInRole(BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLexc)

                ErrorDatabase.LogException(SQLexc)

            Catch ex As System.Exception
                Throw ex
            Finally
                sqlConnection.Close()
            End Try
        ElseIf strDataBaseType = "SQLite" Then
            Dim strConn As String
            Dim cmdWrite As SQLiteCommand
            Dim sqlConnection As SQLiteConnection
            Dim myDataAdapter As SQLiteDataAdapter

            strConn = getConnString(strDataBaseType, "")
            sqlConnection = New SQLiteConnection(strConn)
            cmdWrite = New SQLiteCommand
            myDataAdapter = New SQLiteDataAdapter(cmdWrite)

            Try
                sqlConnection.Open()
                With cmdWrite
                    .Connection = sqlConnection
                    .CommandTimeout = 120
                    .CommandText = "SELECT * FROM TTEC_TED_ITEM_CERTIFICATE WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                End With
                myDataAdapter.Fill(returnValue)
                cmdWrite = Nothing
                sqlConnection.Close()
            Catch SQLliteexc As System.Data.SQLite.SQLiteException
                Dim msg As String = ""
                msg = "Item - " & SQLliteexc.Message
                MessageBox.Show(msg, "Load Item")

                If My.User.IsInRole(BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(SQLliteexc)

                ErrorDatabase.LogException(SQLliteexc)

            Catch ex As System.Exception
                Throw ex
            Finally
                sqlConnection.Close()
            End Try
        Else
            ' Nothing is loaded in this case, and an empty DataSet with no tables is returned.
            System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End If

        Return returnValue
    End Function

#End Region

#Region " Load "

    ''' <summary>
    ''' The certificate of one item, with its certificate ("CDS") descriptions. An item with no
    ''' certificate row gives an empty structure.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer) As QuareVel.Shared.Structures.structItemCertificate Implements IItemCertificate.Load
        Dim sItemCertificate As New QuareVel.Shared.Structures.structItemCertificate
        Dim dsRecords As DataSet = LoadRecords(strJobNumber, strCRNumber, strUserID)
        If dsRecords.Tables.Count = 0 Then Return sItemCertificate
        For Each drRecord As DataRow In dsRecords.Tables(0).Rows
            If Convert.ToInt32(drRecord("Item_Number")) <> intItemNumber Then Continue For
            With sItemCertificate
                .JobNumber = Convert.ToString(drRecord("Job_Number"))
                .CRNumber = Convert.ToString(drRecord("CR_Number"))
                .UserID = Convert.ToString(drRecord("User_ID"))
                .ItemNumber = intItemNumber
                .ItemCertificateQuantity = Convert.ToDouble(drRecord("Item_Certificate_Quantity"))
                .ItemCertificateUOM = Convert.ToString(drRecord("Item_Certificate_UOM"))
                .ItemValue = Convert.ToDouble(drRecord("Item_Value"))
                .CIFFOBAmount = Convert.ToDouble(drRecord("CIF_FOB_Amount"))
                .ManufacturingCostDate = If(IsDBNull(drRecord("Manufacturing_Cost_Date")), CalnoRixConstant.MinDate, Convert.ToDateTime(drRecord("Manufacturing_Cost_Date")))
                .TextileCategoryCode = Convert.ToString(drRecord("Textile_Category_Code"))
                .TextileQuotaQuantity = Convert.ToDouble(drRecord("Textile_Quota_Quantity"))
                .TextileQuotaUOM = Convert.ToString(drRecord("Textile_Quota_UOM"))
                .ItemInvoiceNumber = Convert.ToString(drRecord("Item_Invoice_Number"))
                .ItemInvoiceDate = If(IsDBNull(drRecord("Item_Invoice_Date")), CalnoRixConstant.MinDate, Convert.ToDateTime(drRecord("Item_Invoice_Date")))
                .OriginCriterion1 = Convert.ToString(drRecord("Origin_Criterion_1"))
                .OriginCriterion2 = Convert.ToString(drRecord("Origin_Criterion_2"))
                .OriginCriterion3 = Convert.ToString(drRecord("Origin_Criterion_3"))
                .CertificateHSCode = Convert.ToString(drRecord("Certificate_HS_Code"))
                .ContentPercent = Convert.ToInt32(drRecord("Content_Percent"))
                .CompleteIndicator = Not IsDBNull(drRecord("Complete_Indicator")) AndAlso Convert.ToBoolean(drRecord("Complete_Indicator"))
                .TaskID = Convert.ToString(drRecord("Task_ID"))
                .TimeStamp = If(IsDBNull(drRecord("Time_Stamp")), CalnoRixConstant.MinDate, Convert.ToDateTime(drRecord("Time_Stamp")))
            End With
            Dim objDescription As IItemDescription = New ItemCertificateDescriptionDC
            Dim lstDescriptions As New List(Of QuareVel.Shared.Structures.structItemDescription)
            Dim dsDescriptions As DataSet = objDescription.LoadRecords(strJobNumber, strCRNumber, strUserID, intItemNumber, "CDS")
            If dsDescriptions.Tables.Count > 0 Then
                For Each drDescription As DataRow In dsDescriptions.Tables(0).Rows
                    lstDescriptions.Add(objDescription.Load(strJobNumber, strCRNumber, strUserID, intItemNumber, "CDS", Convert.ToInt32(drDescription("Sequence_Number"))))
                Next
            End If
            sItemCertificate.ItemDescriptions = lstDescriptions.ToArray
            Exit For
        Next
        Return sItemCertificate
    End Function

    ''' <summary>
    ''' The transaction forms read outside the caller's transaction, as ItemDC does for the certificate.
    ''' </summary>
    Public Function Load(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer) As QuareVel.Shared.Structures.structItemCertificate Implements IItemCertificate.Load
        Return Load(strJobNumber, strCRNumber, strUserID, intItemNumber)
    End Function

    Public Function Load(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer) As QuareVel.Shared.Structures.structItemCertificate Implements IItemCertificate.Load
        Return Load(strJobNumber, strCRNumber, strUserID, intItemNumber)
    End Function

    Public Function Load(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer) As QuareVel.Shared.Structures.structItemCertificate Implements IItemCertificate.Load
        Return Load(strJobNumber, strCRNumber, strUserID, intItemNumber)
    End Function

#End Region

End Class
