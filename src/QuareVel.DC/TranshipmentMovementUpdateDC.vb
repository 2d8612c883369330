' Reads, deletes, saves and replaces a record made of five parts (movement, update, refund,
' amendment and header) by calling one data class per part, and also runs its own SELECTs on the
' header and message tables. Each method reads the configured database type and runs one of three
' parallel branches, for MySQL, SQL Server Express or SQLite; any other value only shows a message
' box. Delete, Save and Update begin a transaction and hand it to the update, refund, amendment
' and header calls. They commit only after all five part calls return. Save and Update first copy
' the incoming structure into this instance's fields, and the part calls read them back through
' the properties.
Imports CalnoRix.Utilities
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports System.Data.SqlClient
Imports TradEConnectDC
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports System.Data.Common
Imports System.Windows.Forms
Imports System.Configuration

''' <summary>
''' Derives from MarshalByRefObject, so a caller across an application domain or remoting boundary
''' holds a proxy, and each call runs where the object was created. The five structure fields are
''' per-instance state that Save and both Update overloads overwrite on every call, so one instance
''' shared by two callers at once would mix their parts. The Load, LoadProxy, LoadRecords and
''' LoadAllRecords methods neither read nor change these fields; they work only from their
''' arguments.
''' </summary>
Public Class TranshipmentMovementUpdateDC
    Inherits MarshalByRefObject
    Implements Interfaces.ITranshipmentMovementUpdate

    ''' <summary>
    ''' Holds the display text looked up for the latest SQL Server error. Each SQL Server catch
    ''' block sets it to an empty string and then refills it before choosing which message box to
    ''' show, so text from one failure is never carried into the next message. The MySQL and SQLite
    ''' catch blocks leave it untouched.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As BusinessErrors
    Private mobjVal As Validation
    ''' <summary>
    ''' Backing stores for the five public properties. Save and both Update overloads fill all five
    ''' from the incoming structTranshipmentMovementUpdate before the Select Case runs. They then
    ''' pass each part, read back through its property, to the matching part data class.
    ''' </summary>
    Private msTranshipmentMovement As Structures.structTranshipmentMovement
    Private msUpdate As Structures.structUpdate
    Private msRefund As Structures.structRefund
    Private msAmendment As Structures.structAmendment
    Private msHeader As Structures.structHeader

    ''' <summary>
    ''' Gets or replaces the movement part. Save and Update set it from their argument, then pass it
    ''' to TranshipmentMovementDC.Save, the one part save that is not given the transaction.
    ''' </summary>
    Public Property TranshipmentMovement() As Structures.structTranshipmentMovement Implements Interfaces.ITranshipmentMovementUpdate.TranshipmentMovement
        Get
            Return msTranshipmentMovement
        End Get
        Set(ByVal value As Structures.structTranshipmentMovement)
            msTranshipmentMovement = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the part that the incoming structure calls Update. Save and Update copy
    ''' sTranshipmentMovementUpdate.Update into it and later pass it, with the transaction, to
    ''' UpdateDC.Save.
    ''' </summary>
    Public Property TranshipmentMovementUpdate() As Structures.structUpdate Implements Interfaces.ITranshipmentMovementUpdate.TranshipmentMovementUpdate
        Get
            Return msUpdate
        End Get
        Set(ByVal value As Structures.structUpdate)
            msUpdate = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the refund part that Save and Update copy in. It is later given, together with the
    ''' transaction, to RefundDC.Save.
    ''' </summary>
    Public Property Refund() As Structures.structRefund Implements Interfaces.ITranshipmentMovementUpdate.Refund
        Get
            Return msRefund
        End Get
        Set(ByVal value As Structures.structRefund)
            msRefund = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the amendment part copied in by Save and Update. It is passed with the transaction to
    ''' AmendmentDC.Save, after the refund part.
    ''' </summary>
    Public Property Amendment() As Structures.structAmendment Implements Interfaces.ITranshipmentMovementUpdate.Amendment
        Get
            Return msAmendment
        End Get
        Set(ByVal value As Structures.structAmendment)
            msAmendment = value
        End Set
    End Property

    ''' <summary>
    ''' Holds the header part copied in by Save and Update. It is the last part saved, again with
    ''' the transaction.
    ''' </summary>
    Public Property Header() As Structures.structHeader Implements Interfaces.ITranshipmentMovementUpdate.Header
        Get
            Return msHeader
        End Get
        Set(ByVal value As Structures.structHeader)
            msHeader = value
        End Set
    End Property

    ''' <summary>
    ''' Hands this whole instance, including whatever parts Save or Update last stored in the
    ''' fields, to Validation.GetBusinessRules, and returns its BusinessErrors result unchanged. No
    ''' method in this class calls it before writing, so a caller wanting the checks must call it
    ''' separately.
    ''' </summary>
    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors Implements Interfaces.ITranshipmentMovementUpdate.GetBusinessRules
        Return Business.Rules.Base.Validate.Validation.GetBusinessRules(Me)
    End Function

    ''' <summary>
    ''' Returns the header rows for one CR number and user from TTEC_TED_HEADER, with no message
    ''' type filter. A new DataSet is created first and is what comes back on every return. It is
    ''' empty when the database type is not recognised. When a MySQL, SQL Server or SQLite exception
    ''' is caught, it is logged and not rethrown, so the method returns the DataSet as it stands.
    ''' Only other exception types reach the caller.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements Interfaces.IBaseInterface.LoadProxy
        ' getDatabaseType is called at the start of every method, so the provider branch is chosen
        ' per call. The value must equal one of the three Case strings; any other value runs Case
        ' Else.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        LoadProxy = New DataSet

        Select Case strDatabaseType
            Case "MySQL"
                ' Each branch fetches its own connection string for the database type just read
                ' and opens a fresh connection for this one query. No connection is kept at the
                ' class level.
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New MySqlConnection(strConn)
                Dim cmd As New MySqlCommand
                ' The adapter is built around cmd before the command has any text, parameters or
                ' connection. It keeps a reference to that same command object, so the settings
                ' made in the With block below are what Fill runs.
                Dim da As New MySqlDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        ' CommandTimeout is in seconds, so a query still running after 120 seconds
                        ' is abandoned by the provider. The resulting exception reaches the catch
                        ' blocks below.
                        .CommandTimeout = 120
                        ' The MySQL branch marks named parameters with a question-mark prefix, and
                        ' the names added below use the same prefix. Both keys must match for a
                        ' row to be returned.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    ' The connection is already open, so Fill neither opens nor closes it. The
                    ' rows go into a table the adapter names Table, which is Tables(0) of the
                    ' returned set. When nothing matches, that table still carries the query's
                    ' columns but holds zero rows.
                    da.Fill(LoadProxy)
                    ' Setting cmd to Nothing only drops this local reference; the adapter still
                    ' refers to the same command object.
                    cmd = Nothing
                    cn.Close()
                Catch Ex As MySqlException
                    ' A MySQL error is not shown to the user in this branch. When the current
                    ' user, as seen by My.User, is in the built-in Administrators role,
                    ' CalnoRixExceptionEvent.LogNoPrompt also records it.
                    ' ErrorDatabase.LogException on the next line runs for every user, and neither
                    ' call rethrows.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                Catch Ex As Exception
                    ' Exceptions that are not MySqlException are passed on to the caller. These
                    ' are therefore the only ones that escape this branch.
                    Throw Ex
                End Try
            ' The SQL Server Express branch runs the same query. It differs only in the provider
            ' classes, the at-sign parameter prefix, the NOLOCK table hint and the way errors are
            ' reported.
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SqlConnection(strConn)
                Dim cmd As New SqlCommand
                Dim da As New SqlDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks. A header row being
                        ' written by another open transaction can therefore be returned before
                        ' that transaction commits, but the read does not wait behind the writer.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"

                        ' AddWithValue infers the parameter type from the .NET value, so both keys
                        ' are sent as Unicode string parameters.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    da.Fill(LoadProxy)
                    cmd = Nothing
                    cn.Close()
                Catch Ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, Ex.Number.ToString)
                    ' A lookup result that is blank after Trim selects the general error text.
                    ' Otherwise the looked-up text is shown after the In Payment prefix.
                    ' MessageBox.Show is modal, so logging and the return wait until the user
                    ' closes the box.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load In Payment")
                    Else
                        System.Windows.Forms.MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ' Logging runs after the message box for every SQL Server error. The exception
                    ' is then dropped, and the DataSet is returned as it stands.
                    ErrorDatabase.LogException(Ex)
                Catch Ex As Exception
                    Throw Ex
                End Try
            ' The SQLite branch runs the same query with at-sign parameters. It has no NOLOCK
            ' hint.
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SQLiteConnection(strConn)
                Dim cmd As New SQLiteCommand
                Dim da As New SQLiteDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    da.Fill(LoadProxy)
                    cmd = Nothing
                    cn.Close()
                Catch Ex As SQLiteException
                    ' SQLite errors have no number lookup, so the provider's own message text is
                    ' shown directly after the In Payment prefix. Logging follows, as in the other
                    ' branches.
                    System.Windows.Forms.MessageBox.Show("In Payment - " & Ex.Message, "Load In Payment")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                Catch Ex As Exception
                    Throw Ex
                End Try
            Case Else
                ' For an unrecognised database type, only a generic box is shown. The method then
                ' returns the empty DataSet created at the top, which looks the same to a caller
                ' as a query with no matches.
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select
    End Function


    ''' <summary>
    ''' This overload of LoadProxy narrows the header rows to one Message_Type as well as the CR
    ''' number and user. Its three branches, error handling and return rules match the two-key
    ''' version.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet Implements Interfaces.ITranshipmentMovementUpdate.LoadProxy
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        LoadProxy = New DataSet

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New MySqlConnection(strConn)
                Dim cmd As New MySqlCommand
                Dim da As New MySqlDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        ' The third condition is ANDed with the other two, so only rows whose
                        ' Message_Type equals strMessageType under the column's comparison rules
                        ' are returned.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"

                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With
                    da.Fill(LoadProxy)
                    cmd = Nothing
                    cn.Close()
                Catch Ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                Catch Ex As Exception
                    Throw Ex
                End Try
            ' The SQL Server branch again reads with NOLOCK and reports errors through the number
            ' lookup and a Load In Payment box.
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SqlConnection(strConn)
                Dim cmd As New SqlCommand
                Dim da As New SqlDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    da.Fill(LoadProxy)
                    cmd = Nothing
                    cn.Close()
                Catch Ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, Ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load In Payment")
                    Else
                        System.Windows.Forms.MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                Catch Ex As Exception
                    Throw Ex
                End Try
            ' The SQLite branch of the message-type header query shows the provider message on
            ' error and then logs it.
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SQLiteConnection(strConn)
                Dim cmd As New SQLiteCommand
                Dim da As New SQLiteDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    da.Fill(LoadProxy)
                    cmd = Nothing
                    cn.Close()
                Catch Ex As SQLiteException
                    System.Windows.Forms.MessageBox.Show("In Payment - " & Ex.Message, "Load In Payment")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                Catch Ex As Exception
                    Throw Ex
                End Try
            ' With an unknown database type, no query runs and the empty DataSet comes back.
            Case Else
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select
    End Function

    ''' <summary>
    ''' Removes every part stored under one job number, CR number and user, in the order movement,
    ''' update, refund, amendment, header. The connection is opened only to begin the transaction
    ''' handed to four of the five part calls; this method runs no SQL of its own. Commit happens
    ''' once all five calls return. Any exception rolls back, closes the connection and is rethrown,
    ''' so unlike the query methods, a database error here always reaches the caller.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements Interfaces.ITranshipmentMovementUpdate.Delete
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New MySqlConnection(strConn)
                ' Starting tran at Nothing lets the catch blocks tell whether BeginTransaction was
                ' reached. A failure in cn.Open leaves tran at Nothing, so no Rollback is
                ' attempted.
                Dim tran As MySqlTransaction = Nothing
                Dim oCommand As New MySqlCommand
                Dim objAmendment As Interfaces.IAmendment
                Dim objHeader As Interfaces.IHeader
                Dim objRefund As Interfaces.IRefund
                Dim objTranshipmentMovement As Interfaces.ITranshipmentMovement
                Dim objPmtUpdate As Interfaces.IUpdate

                Try
                    cn.Open()
                    ' The transaction belongs to this method's own connection. The part calls
                    ' below only receive it, and the Commit or Rollback in this method ends it.
                    tran = cn.BeginTransaction()

                    ' The movement part is removed first, and that call is not given tran. If it
                    ' throws, no transaction-bound call has run yet, so the Rollback in the
                    ' handler has no work from the other parts to undo.
                    objTranshipmentMovement = New TranshipmentMovementDC
                    Call objTranshipmentMovement.Delete(strJobNumber, strCRNumber, strUserID)
                    objTranshipmentMovement = Nothing

                    objPmtUpdate = New UpdateDC
                    ' The update, refund, amendment and header parts receive the open transaction
                    ' as an argument; TranshipmentMovementDC has no transaction overload.
                    Call objPmtUpdate.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objPmtUpdate = Nothing

                    objRefund = New RefundDC
                    Call objRefund.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    objAmendment = New AmendmentDC
                    Call objAmendment.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objAmendment = Nothing

                    objHeader = New HeaderDC
                    ' The header call is last. If it throws, the handler still rolls back tran,
                    ' which covers whatever the earlier calls did through that transaction.
                    Call objHeader.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objHeader = Nothing

                    'Complete Transaction
                    tran.Commit()
                    ' Clearing tran after Commit means a handler reached by a later failure, such
                    ' as in cn.Close, skips Rollback. ADO.NET raises an error when Rollback is
                    ' called on a transaction that has already committed.
                    tran = Nothing
                    oCommand = Nothing
                    cn.Close()
                Catch Ex As MySqlException
                    ' MySQL errors are logged, with the extra LogNoPrompt record for
                    ' administrators, and then the transaction is rolled back and the error
                    ' rethrown. No message box is shown in this branch, so any message to the user
                    ' must come from the caller.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    ' By this point, work done through tran has been rolled back and the
                    ' connection closed. The caller then receives the original exception object.
                    Throw Ex
                Catch Ex As Exception
                    ' Other errors roll back any transaction begun, close the connection and
                    ' pass the error up.
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                End Try
            ' The SQL Server branch makes the same five calls in the same order, using a
            ' SqlTransaction. Only error reporting differs: a Delete In Payment box is shown
            ' before logging.
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SqlConnection(strConn)
                Dim tran As SqlTransaction = Nothing
                Dim oCommand As New SqlCommand
                Dim objAmendment As Interfaces.IAmendment
                Dim objHeader As Interfaces.IHeader
                Dim objRefund As Interfaces.IRefund
                Dim objTranshipmentMovement As Interfaces.ITranshipmentMovement
                Dim objPmtUpdate As Interfaces.IUpdate

                Try
                    cn.Open()
                    tran = cn.BeginTransaction()

                    objTranshipmentMovement = New TranshipmentMovementDC
                    Call objTranshipmentMovement.Delete(strJobNumber, strCRNumber, strUserID)
                    objTranshipmentMovement = Nothing

                    objPmtUpdate = New UpdateDC
                    ' The update, refund, amendment and header parts are again handed the transaction.
                    Call objPmtUpdate.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objPmtUpdate = Nothing

                    objRefund = New RefundDC
                    Call objRefund.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    objAmendment = New AmendmentDC
                    Call objAmendment.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objAmendment = Nothing

                    objHeader = New HeaderDC
                    Call objHeader.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objHeader = Nothing

                    'Complete Transaction
                    tran.Commit()
                    tran = Nothing
                    oCommand = Nothing
                    cn.Close()
                Catch Ex As SqlException
                    mstrErrorMessage = ""
                    ' CalnoRixError.GetXMLMessage maps the SQL Server error number to display
                    ' text. A blank result falls back to the general message below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, Ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Delete In Payment")
                    Else
                        System.Windows.Forms.MessageBox.Show("In Payment - " & mstrErrorMessage, "Delete In Payment")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                    ' Rollback comes after the message box and logging. The transaction, and any
                    ' locks taken through it, therefore stay open while the box is on screen.
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                Catch Ex As Exception
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                End Try
            ' The SQLite branch follows the same sequence with a SQLiteTransaction. Errors show
            ' the provider message in a Delete In Payment box before logging, rollback and
            ' rethrow.
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SQLiteConnection(strConn)
                Dim tran As SQLiteTransaction = Nothing
                Dim oCommand As New SQLiteCommand
                Dim objAmendment As Interfaces.IAmendment
                Dim objHeader As Interfaces.IHeader
                Dim objRefund As Interfaces.IRefund
                Dim objTranshipmentMovement As Interfaces.ITranshipmentMovement
                Dim objPmtUpdate As Interfaces.IUpdate

                Try
                    cn.Open()
                    tran = cn.BeginTransaction()

                    objTranshipmentMovement = New TranshipmentMovementDC
                    Call objTranshipmentMovement.Delete(strJobNumber, strCRNumber, strUserID)
                    objTranshipmentMovement = Nothing

                    objPmtUpdate = New UpdateDC
                    Call objPmtUpdate.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objPmtUpdate = Nothing

                    objRefund = New RefundDC
                    Call objRefund.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    objAmendment = New AmendmentDC
                    Call objAmendment.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objAmendment = Nothing

                    objHeader = New HeaderDC
                    Call objHeader.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objHeader = Nothing

                    'Complete Transaction
                    tran.Commit()
                    tran = Nothing
                    oCommand = Nothing
                    cn.Close()
                Catch Ex As SQLiteException
                    System.Windows.Forms.MessageBox.Show("In Payment - " & Ex.Message, "Delete In Payment")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                Catch Ex As Exception
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                End Try
            ' With an unknown database type, nothing is deleted and no exception is raised. The
            ' method returns normally after the box, so a caller cannot tell from the return that
            ' nothing happened.
            Case Else
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select
    End Sub


    ''' <summary>
    ''' This message-type variant of Delete also passes strMessageType to the movement and header
    ''' calls. The update, refund and amendment calls get only the job number, CR number and user,
    ''' exactly as in the three-key Delete. Transaction handling, call order and error handling
    ''' match the three-key version.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) Implements Interfaces.ITranshipmentMovementUpdate.Delete
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New MySqlConnection(strConn)
                Dim tran As MySqlTransaction = Nothing
                Dim oCommand As New MySqlCommand
                Dim objAmendment As Interfaces.IAmendment
                Dim objHeader As Interfaces.IHeader
                Dim objRefund As Interfaces.IRefund
                Dim objTranshipmentMovement As Interfaces.ITranshipmentMovement
                Dim objPmtUpdate As Interfaces.IUpdate

                Try
                    cn.Open()
                    tran = cn.BeginTransaction()

                    objTranshipmentMovement = New TranshipmentMovementDC
                    ' strMessageType goes to the movement delete, which again takes no
                    ' transaction.
                    Call objTranshipmentMovement.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTranshipmentMovement = Nothing

                    objPmtUpdate = New UpdateDC
                    ' No message type reaches the update, refund or amendment deletes; they
                    ' receive the transaction and the three shared keys.
                    Call objPmtUpdate.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objPmtUpdate = Nothing

                    objRefund = New RefundDC
                    Call objRefund.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    objAmendment = New AmendmentDC
                    Call objAmendment.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objAmendment = Nothing

                    objHeader = New HeaderDC
                    ' The header delete is the only call that takes both the transaction and the
                    ' message type.
                    Call objHeader.Delete(tran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeader = Nothing

                    'Complete Transaction
                    tran.Commit()
                    tran = Nothing
                    oCommand = Nothing
                    cn.Close()
                Catch Ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                Catch Ex As Exception
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                End Try
            ' The SQL Server branch repeats the same five calls and shows a Delete In Payment box
            ' built from the error-number lookup.
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SqlConnection(strConn)
                Dim tran As SqlTransaction = Nothing
                Dim oCommand As New SqlCommand
                Dim objAmendment As Interfaces.IAmendment
                Dim objHeader As Interfaces.IHeader
                Dim objRefund As Interfaces.IRefund
                Dim objTranshipmentMovement As Interfaces.ITranshipmentMovement
                Dim objPmtUpdate As Interfaces.IUpdate

                Try
                    cn.Open()
                    tran = cn.BeginTransaction()

                    objTranshipmentMovement = New TranshipmentMovementDC
                    Call objTranshipmentMovement.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTranshipmentMovement = Nothing

                    objPmtUpdate = New UpdateDC
                    Call objPmtUpdate.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objPmtUpdate = Nothing

                    objRefund = New RefundDC
                    Call objRefund.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    objAmendment = New AmendmentDC
                    Call objAmendment.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objAmendment = Nothing

                    objHeader = New HeaderDC
                    Call objHeader.Delete(tran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeader = Nothing

                    'Complete Transaction
                    tran.Commit()
                    tran = Nothing
                    oCommand = Nothing
                    cn.Close()
                Catch Ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, Ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Delete In Payment")
                    Else
                        System.Windows.Forms.MessageBox.Show("In Payment - " & mstrErrorMessage, "Delete In Payment")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                Catch Ex As Exception
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                End Try
            ' The SQLite branch repeats the same calls with a SQLiteTransaction, and any failure
            ' is rolled back and rethrown.
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SQLiteConnection(strConn)
                Dim tran As SQLiteTransaction = Nothing
                Dim oCommand As New SQLiteCommand
                Dim objAmendment As Interfaces.IAmendment
                Dim objHeader As Interfaces.IHeader
                Dim objRefund As Interfaces.IRefund
                Dim objTranshipmentMovement As Interfaces.ITranshipmentMovement
                Dim objPmtUpdate As Interfaces.IUpdate

                Try
                    cn.Open()
                    tran = cn.BeginTransaction()

                    objTranshipmentMovement = New TranshipmentMovementDC
                    Call objTranshipmentMovement.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTranshipmentMovement = Nothing

                    objPmtUpdate = New UpdateDC
                    Call objPmtUpdate.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objPmtUpdate = Nothing

                    objRefund = New RefundDC
                    Call objRefund.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    objAmendment = New AmendmentDC
                    Call objAmendment.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objAmendment = Nothing

                    objHeader = New HeaderDC
                    Call objHeader.Delete(tran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeader = Nothing

                    'Complete Transaction
                    tran.Commit()
                    tran = Nothing
                    oCommand = Nothing
                    cn.Close()
                Catch Ex As SQLiteException
                    System.Windows.Forms.MessageBox.Show("In Payment - " & Ex.Message, "Delete In Payment")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                Catch Ex As Exception
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                End Try
            ' With an unknown database type, no delete is attempted and the method returns after
            ' the box.
            Case Else
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Builds one structTranshipmentMovementUpdate by asking each part data class for its part
    ''' under the same job number, CR number and user. A transaction is begun and later committed,
    ''' but only UpdateDC.Load receives it; the other four loads take just the keys. Any exception
    ''' rolls back and is rethrown, so a partly filled structure is never returned. With an unknown
    ''' database type, the freshly created structure comes back with no parts loaded.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As Structures.structTranshipmentMovementUpdate Implements Interfaces.ITranshipmentMovementUpdate.Load

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        ' Load is the function's return variable. Each part is assigned into it as it arrives, and
        ' its value at End Function is what the caller receives.
        Load = New Structures.structTranshipmentMovementUpdate

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New MySqlConnection(strConn)
                Dim cmd As New MySqlCommand
                Dim da As New MySqlDataAdapter(cmd)
                Dim ds As New DataSet
                Dim tran As MySqlTransaction = Nothing
                Dim objAmendment As Interfaces.IAmendment
                Dim objHeader As Interfaces.IHeader
                Dim objRefund As Interfaces.IRefund
                Dim objTranshipmentMovement As Interfaces.ITranshipmentMovement
                Dim objPmtUpdate As Interfaces.IUpdate

                Try
                    cn.Open()
                    ' The transaction exists so that UpdateDC.Load can be given one. The Commit
                    ' after the five reads ends it.
                    tran = cn.BeginTransaction()

                    'Load Transhipment Movement
                    objTranshipmentMovement = New TranshipmentMovementDC
                    ' The loads run in the order movement, update, refund, amendment, header. The
                    ' first one that throws stops the rest, and the rethrow in the handler means
                    ' the caller gets no structure at all.
                    Load.TranshipmentMovement = objTranshipmentMovement.Load(strJobNumber, strCRNumber, strUserID)
                    objTranshipmentMovement = Nothing
                    'Load Transhipment Movement Update
                    objPmtUpdate = New UpdateDC
                    ' The update load is the only one given tran, so it reads through this
                    ' method's transaction. The other parts are read without it.
                    Load.Update = objPmtUpdate.Load(tran, strJobNumber, strCRNumber, strUserID)
                    objPmtUpdate = Nothing
                    'Load Refund
                    objRefund = New RefundDC
                    Load.Refund = objRefund.Load(strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing
                    'Load Amendment
                    objAmendment = New AmendmentDC
                    Load.Amendment = objAmendment.Load(strJobNumber, strCRNumber, strUserID)
                    objAmendment = Nothing
                    'Load Header 
                    objHeader = New HeaderDC
                    ' The header loads last, by the same three keys and without the transaction.
                    Load.Header = objHeader.Load(strJobNumber, strCRNumber, strUserID)
                    objHeader = Nothing

                    'Complete Transaction
                    tran.Commit()
                    cn.Close()
                Catch Ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                    ds = Nothing
                    ' A Rollback here undoes nothing that the shown calls wrote, but it still ends
                    ' the open transaction before the connection is closed and the error is
                    ' rethrown.
                    If tran IsNot Nothing Then tran.Rollback()
                    cn.Close()
                    Throw Ex
                Catch Ex As Exception
                    ds = Nothing
                    If tran IsNot Nothing Then tran.Rollback()
                    cn.Close()
                    Throw Ex
                End Try
            ' The SQL Server branch of Load makes the same five reads. Errors show a Load In
            ' Payment box, chosen by the error-number lookup, before logging.
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SqlConnection(strConn)
                Dim cmd As New SqlCommand
                Dim da As New SqlDataAdapter(cmd)
                Dim ds As New DataSet
                Dim tran As SqlTransaction = Nothing
                Dim objAmendment As Interfaces.IAmendment
                Dim objHeader As Interfaces.IHeader
                Dim objRefund As Interfaces.IRefund
                Dim objTranshipmentMovement As Interfaces.ITranshipmentMovement
                Dim objPmtUpdate As Interfaces.IUpdate

                Try
                    cn.Open()
                    tran = cn.BeginTransaction()

                    'Load Transhipment Movement
                    objTranshipmentMovement = New TranshipmentMovementDC
                    Load.TranshipmentMovement = objTranshipmentMovement.Load(strJobNumber, strCRNumber, strUserID)
                    objTranshipmentMovement = Nothing
                    'Load Transhipment Movement Update
                    objPmtUpdate = New UpdateDC
                    Load.Update = objPmtUpdate.Load(tran, strJobNumber, strCRNumber, strUserID)
                    objPmtUpdate = Nothing
                    'Load Refund
                    objRefund = New RefundDC
                    Load.Refund = objRefund.Load(strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing
                    'Load Amendment
                    objAmendment = New AmendmentDC
                    Load.Amendment = objAmendment.Load(strJobNumber, strCRNumber, strUserID)
                    objAmendment = Nothing
                    'Load Header 
                    objHeader = New HeaderDC
                    Load.Header = objHeader.Load(strJobNumber, strCRNumber, strUserID)
                    objHeader = Nothing

                    'Complete Transaction
                    tran.Commit()
                    cn.Close()
                Catch Ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, Ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load In Payment")
                    Else
                        System.Windows.Forms.MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                    ds = Nothing
                    If tran IsNot Nothing Then tran.Rollback()
                    cn.Close()
                    Throw Ex
                Catch Ex As Exception
                    ds = Nothing
                    If tran IsNot Nothing Then tran.Rollback()
                    cn.Close()
                    Throw Ex
                End Try
            ' The SQLite branch of Load makes the same five reads. Errors show the provider
            ' message before rollback and rethrow.
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SQLiteConnection(strConn)
                Dim cmd As New SQLiteCommand
                Dim da As New SQLiteDataAdapter(cmd)
                Dim ds As New DataSet
                Dim tran As SQLiteTransaction = Nothing
                Dim objAmendment As Interfaces.IAmendment
                Dim objHeader As Interfaces.IHeader
                Dim objRefund As Interfaces.IRefund
                Dim objTranshipmentMovement As Interfaces.ITranshipmentMovement
                Dim objPmtUpdate As Interfaces.IUpdate

                Try
                    cn.Open()
                    tran = cn.BeginTransaction()

                    'Load Transhipment Movement
                    objTranshipmentMovement = New TranshipmentMovementDC
                    Load.TranshipmentMovement = objTranshipmentMovement.Load(strJobNumber, strCRNumber, strUserID)
                    objTranshipmentMovement = Nothing
                    'Load Transhipment Movement Update
                    objPmtUpdate = New UpdateDC
                    Load.Update = objPmtUpdate.Load(tran, strJobNumber, strCRNumber, strUserID)
                    objPmtUpdate = Nothing
                    'Load Refund
                    objRefund = New RefundDC
                    Load.Refund = objRefund.Load(strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing
                    'Load Amendment
                    objAmendment = New AmendmentDC
                    Load.Amendment = objAmendment.Load(strJobNumber, strCRNumber, strUserID)
                    objAmendment = Nothing
                    'Load Header 
                    objHeader = New HeaderDC
                    Load.Header = objHeader.Load(strJobNumber, strCRNumber, strUserID)
                    objHeader = Nothing

                    'Complete Transaction
                    tran.Commit()
                    cn.Close()
                Catch Ex As SQLiteException
                    System.Windows.Forms.MessageBox.Show("In Payment - " & Ex.Message, "Load In Payment")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                    ds = Nothing
                    If tran IsNot Nothing Then tran.Rollback()
                    cn.Close()
                    Throw Ex
                Catch Ex As Exception
                    ds = Nothing
                    If tran IsNot Nothing Then tran.Rollback()
                    cn.Close()
                    Throw Ex
                End Try
            ' With an unknown database type, the default structure created above is returned after
            ' the box, with none of the part loaders called.
            Case Else
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select
    End Function


    ''' <summary>
    ''' This message-type variant of Load also gives strMessageType to the movement and header
    ''' loads. The update, refund and amendment loads are called with the same arguments whatever
    ''' message type is asked for. The transaction, order and error rules match the three-key Load.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As Structures.structTranshipmentMovementUpdate Implements Interfaces.ITranshipmentMovementUpdate.Load

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Load = New Structures.structTranshipmentMovementUpdate

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New MySqlConnection(strConn)
                Dim cmd As New MySqlCommand
                Dim da As New MySqlDataAdapter(cmd)
                Dim ds As New DataSet
                Dim tran As MySqlTransaction = Nothing
                Dim objAmendment As Interfaces.IAmendment
                Dim objHeader As Interfaces.IHeader
                Dim objRefund As Interfaces.IRefund
                Dim objTranshipmentMovement As Interfaces.ITranshipmentMovement
                Dim objPmtUpdate As Interfaces.IUpdate

                Try
                    cn.Open()
                    tran = cn.BeginTransaction()

                    'Load Transhipment Movement
                    objTranshipmentMovement = New TranshipmentMovementDC
                    ' The movement load receives the message type as a fourth key, and no
                    ' transaction.
                    Load.TranshipmentMovement = objTranshipmentMovement.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTranshipmentMovement = Nothing
                    'Load Transhipment Movement Update
                    objPmtUpdate = New UpdateDC
                    Load.Update = objPmtUpdate.Load(tran, strJobNumber, strCRNumber, strUserID)
                    objPmtUpdate = Nothing
                    'Load Refund
                    objRefund = New RefundDC
                    Load.Refund = objRefund.Load(strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing
                    'Load Amendment
                    objAmendment = New AmendmentDC
                    Load.Amendment = objAmendment.Load(strJobNumber, strCRNumber, strUserID)
                    objAmendment = Nothing
                    'Load Header 
                    objHeader = New HeaderDC
                    ' The header load also receives strMessageType. Together with the movement
                    ' load, these are the only two parts filtered by it.
                    Load.Header = objHeader.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeader = Nothing

                    'Complete Transaction
                    tran.Commit()
                    cn.Close()
                Catch Ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                    ds = Nothing
                    If tran IsNot Nothing Then tran.Rollback()
                    cn.Close()
                    Throw Ex
                Catch Ex As Exception
                    ds = Nothing
                    If tran IsNot Nothing Then tran.Rollback()
                    cn.Close()
                    Throw Ex
                End Try
            ' The SQL Server branch runs the same message-type loads. Error text comes from the
            ' number lookup in a Load In Payment box.
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SqlConnection(strConn)
                Dim cmd As New SqlCommand
                Dim da As New SqlDataAdapter(cmd)
                Dim ds As New DataSet
                Dim tran As SqlTransaction = Nothing
                Dim objAmendment As Interfaces.IAmendment
                Dim objHeader As Interfaces.IHeader
                Dim objRefund As Interfaces.IRefund
                Dim objTranshipmentMovement As Interfaces.ITranshipmentMovement
                Dim objPmtUpdate As Interfaces.IUpdate

                Try
                    cn.Open()
                    tran = cn.BeginTransaction()

                    'Load Transhipment Movement
                    objTranshipmentMovement = New TranshipmentMovementDC
                    Load.TranshipmentMovement = objTranshipmentMovement.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTranshipmentMovement = Nothing
                    'Load Transhipment Movement Update
                    objPmtUpdate = New UpdateDC
                    Load.Update = objPmtUpdate.Load(tran, strJobNumber, strCRNumber, strUserID)
                    objPmtUpdate = Nothing
                    'Load Refund
                    objRefund = New RefundDC
                    Load.Refund = objRefund.Load(strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing
                    'Load Amendment
                    objAmendment = New AmendmentDC
                    Load.Amendment = objAmendment.Load(strJobNumber, strCRNumber, strUserID)
                    objAmendment = Nothing
                    'Load Header 
                    objHeader = New HeaderDC
                    Load.Header = objHeader.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeader = Nothing

                    'Complete Transaction
                    tran.Commit()
                    cn.Close()
                Catch Ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, Ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load In Payment")
                    Else
                        System.Windows.Forms.MessageBox.Show("In Payment - " & mstrErrorMessage, "Load In Payment")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                    ds = Nothing
                    If tran IsNot Nothing Then tran.Rollback()
                    cn.Close()
                    Throw Ex
                Catch Ex As Exception
                    ds = Nothing
                    If tran IsNot Nothing Then tran.Rollback()
                    cn.Close()
                    Throw Ex
                End Try
            ' The SQLite branch runs the same five loads with a SQLiteTransaction, and failures
            ' are rolled back and rethrown.
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SQLiteConnection(strConn)
                Dim cmd As New SQLiteCommand
                Dim da As New SQLiteDataAdapter(cmd)
                Dim ds As New DataSet
                Dim tran As SQLiteTransaction = Nothing
                Dim objAmendment As Interfaces.IAmendment
                Dim objHeader As Interfaces.IHeader
                Dim objRefund As Interfaces.IRefund
                Dim objTranshipmentMovement As Interfaces.ITranshipmentMovement
                Dim objPmtUpdate As Interfaces.IUpdate

                Try
                    cn.Open()
                    tran = cn.BeginTransaction()

                    'Load Transhipment Movement
                    objTranshipmentMovement = New TranshipmentMovementDC
                    Load.TranshipmentMovement = objTranshipmentMovement.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTranshipmentMovement = Nothing
                    'Load Transhipment Movement Update
                    objPmtUpdate = New UpdateDC
                    Load.Update = objPmtUpdate.Load(tran, strJobNumber, strCRNumber, strUserID)
                    objPmtUpdate = Nothing
                    'Load Refund
                    objRefund = New RefundDC
                    Load.Refund = objRefund.Load(strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing
                    'Load Amendment
                    objAmendment = New AmendmentDC
                    Load.Amendment = objAmendment.Load(strJobNumber, strCRNumber, strUserID)
                    objAmendment = Nothing
                    'Load Header 
                    objHeader = New HeaderDC
                    Load.Header = objHeader.Load(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeader = Nothing

                    'Complete Transaction
                    tran.Commit()
                    cn.Close()
                Catch Ex As SQLiteException
                    System.Windows.Forms.MessageBox.Show("In Payment - " & Ex.Message, "Load In Payment")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                    ds = Nothing
                    If tran IsNot Nothing Then tran.Rollback()
                    cn.Close()
                    Throw Ex
                Catch Ex As Exception
                    ds = Nothing
                    If tran IsNot Nothing Then tran.Rollback()
                    cn.Close()
                    Throw Ex
                End Try
            ' With an unknown database type, the empty structure is returned after the
            ' configuration box.
            Case Else
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select

    End Function

    ''' <summary>
    ''' Writes all five parts of one record. The incoming structure is first split into this
    ''' instance's fields. Each part is then passed to its data class's Save in the order movement,
    ''' update, refund, amendment, header, with the transaction going to the last four. They commit
    ''' together only when every call returns. Save does no delete first, so whether existing rows
    ''' are added to or overwritten is decided by the part classes.
    ''' </summary>
    Public Sub Save(ByVal sTranshipmentMovementUpdate As Structures.structTranshipmentMovementUpdate) Implements Interfaces.ITranshipmentMovementUpdate.Save
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        ' The parts are copied before the Select Case, so the fields hold the new values even when
        ' the database type is unknown or a later save fails. A following GetBusinessRules call
        ' sees these values.
        Me.TranshipmentMovement = sTranshipmentMovementUpdate.TranshipmentMovement
        Me.Refund = sTranshipmentMovementUpdate.Refund
        Me.Amendment = sTranshipmentMovementUpdate.Amendment
        Me.Header = sTranshipmentMovementUpdate.Header
        Me.TranshipmentMovementUpdate = sTranshipmentMovementUpdate.Update

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New MySqlConnection(strConn)
                Dim tran As MySqlTransaction = Nothing
                Dim oCommand As New MySqlCommand
                Dim objAmendment As Interfaces.IAmendment
                Dim objHeader As Interfaces.IHeader
                Dim objRefund As Interfaces.IRefund
                Dim objTranshipmentMovement As Interfaces.ITranshipmentMovement
                Dim objPmtUpdate As Interfaces.IUpdate

                Try
                    cn.Open()
                    tran = cn.BeginTransaction()

                    objTranshipmentMovement = New TranshipmentMovementDC
                    ' The movement save runs first and is the only one without tran. If it throws,
                    ' the handler rolls back a transaction through which nothing has been written
                    ' yet.
                    Call objTranshipmentMovement.Save(Me.TranshipmentMovement)
                    objTranshipmentMovement = Nothing

                    objPmtUpdate = New UpdateDC
                    ' UpdateDC.Save receives the part copied from
                    ' sTranshipmentMovementUpdate.Update, read back through the
                    ' TranshipmentMovementUpdate property.
                    Call objPmtUpdate.Save(tran, Me.TranshipmentMovementUpdate)
                    objPmtUpdate = Nothing

                    objRefund = New RefundDC
                    Call objRefund.Save(tran, Me.Refund)
                    objRefund = Nothing

                    objAmendment = New AmendmentDC
                    Call objAmendment.Save(tran, Me.Amendment)
                    objAmendment = Nothing

                    objHeader = New HeaderDC
                    ' The header is saved last. An exception from it rolls back the update, refund
                    ' and amendment work done through tran.
                    Call objHeader.Save(tran, Me.Header)
                    objHeader = Nothing

                    'Complete Transaction
                    tran.Commit()
                    ' Clearing tran and oCommand after Commit only drops local references. The
                    ' connection is closed next, on the success path.
                    tran = Nothing
                    oCommand = Nothing
                    cn.Close()
                Catch Ex As MySqlException
                    ' On a MySQL error, the transaction is rolled back and the error rethrown
                    ' after logging; no message box is shown.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                Catch Ex As Exception
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                End Try
            ' The SQL Server branch of Save makes the same five calls in the same order and shows
            ' a Save In Payment box on a SqlException.
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SqlConnection(strConn)
                Dim tran As SqlTransaction = Nothing
                Dim oCommand As New SqlCommand
                Dim objAmendment As Interfaces.IAmendment
                Dim objHeader As Interfaces.IHeader
                Dim objRefund As Interfaces.IRefund
                Dim objTranshipmentMovement As Interfaces.ITranshipmentMovement
                Dim objPmtUpdate As Interfaces.IUpdate

                Try
                    cn.Open()
                    tran = cn.BeginTransaction()

                    objTranshipmentMovement = New TranshipmentMovementDC
                    Call objTranshipmentMovement.Save(Me.TranshipmentMovement)
                    objTranshipmentMovement = Nothing

                    objPmtUpdate = New UpdateDC
                    Call objPmtUpdate.Save(tran, Me.TranshipmentMovementUpdate)
                    objPmtUpdate = Nothing

                    objRefund = New RefundDC
                    Call objRefund.Save(tran, Me.Refund)
                    objRefund = Nothing

                    objAmendment = New AmendmentDC
                    Call objAmendment.Save(tran, Me.Amendment)
                    objAmendment = Nothing

                    objHeader = New HeaderDC
                    Call objHeader.Save(tran, Me.Header)
                    objHeader = Nothing

                    'Complete Transaction
                    tran.Commit()
                    tran = Nothing
                    oCommand = Nothing
                    cn.Close()
                Catch Ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, Ex.Number.ToString)
                    ' A blank lookup result falls back to the general SQL message under the Save
                    ' In Payment title.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Save In Payment")
                    Else
                        System.Windows.Forms.MessageBox.Show("In Payment - " & mstrErrorMessage, "Save In Payment")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                Catch Ex As Exception
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                End Try
            ' The SQLite branch of Save shows the provider's message under Save In Payment, then
            ' logs, rolls back and rethrows.
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SQLiteConnection(strConn)
                Dim tran As SQLiteTransaction = Nothing
                Dim oCommand As New SQLiteCommand
                Dim objAmendment As Interfaces.IAmendment
                Dim objHeader As Interfaces.IHeader
                Dim objRefund As Interfaces.IRefund
                Dim objTranshipmentMovement As Interfaces.ITranshipmentMovement
                Dim objPmtUpdate As Interfaces.IUpdate

                Try
                    cn.Open()
                    tran = cn.BeginTransaction()

                    objTranshipmentMovement = New TranshipmentMovementDC
                    Call objTranshipmentMovement.Save(Me.TranshipmentMovement)
                    objTranshipmentMovement = Nothing

                    objPmtUpdate = New UpdateDC
                    Call objPmtUpdate.Save(tran, Me.TranshipmentMovementUpdate)
                    objPmtUpdate = Nothing

                    objRefund = New RefundDC
                    Call objRefund.Save(tran, Me.Refund)
                    objRefund = Nothing

                    objAmendment = New AmendmentDC
                    Call objAmendment.Save(tran, Me.Amendment)
                    objAmendment = Nothing

                    objHeader = New HeaderDC
                    Call objHeader.Save(tran, Me.Header)
                    objHeader = Nothing

                    'Complete Transaction
                    tran.Commit()
                    tran = Nothing
                    oCommand = Nothing
                    cn.Close()
                Catch Ex As SQLiteException
                    System.Windows.Forms.MessageBox.Show("In Payment - " & Ex.Message, "Save In Payment")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                Catch Ex As Exception
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                End Try
            ' With an unknown database type, nothing is saved. The fields have already been
            ' overwritten with the incoming parts.
            Case Else
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Replaces a stored record inside one transaction. It deletes all five parts for the given job
    ''' number, CR number and user, then saves the five parts carried by
    ''' sTranshipmentMovementUpdate, using the same call order as Delete and Save. The delete uses
    ''' only the key arguments and the save uses only the structure, so nothing here checks that the
    ''' two describe the same record. The keys are declared ByRef, but this method only reads them.
    ''' </summary>
    Public Sub Update(ByVal sTranshipmentMovementUpdate As Structures.structTranshipmentMovementUpdate, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements Interfaces.ITranshipmentMovementUpdate.Update
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        ' The fields are refreshed before any database work, as in Save, so the save phase below
        ' reads these values through the properties.
        Me.TranshipmentMovement = sTranshipmentMovementUpdate.TranshipmentMovement
        Me.Refund = sTranshipmentMovementUpdate.Refund
        Me.Amendment = sTranshipmentMovementUpdate.Amendment
        Me.Header = sTranshipmentMovementUpdate.Header
        Me.TranshipmentMovementUpdate = sTranshipmentMovementUpdate.Update

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New MySqlConnection(strConn)
                Dim tran As MySqlTransaction = Nothing
                Dim oCommand As New MySqlCommand
                Dim objAmendment As Interfaces.IAmendment
                Dim objHeader As Interfaces.IHeader
                Dim objRefund As Interfaces.IRefund
                Dim objTranshipmentMovement As Interfaces.ITranshipmentMovement
                Dim objPmtUpdate As Interfaces.IUpdate

                Try
                    cn.Open()
                    tran = cn.BeginTransaction()

                    objTranshipmentMovement = New TranshipmentMovementDC
                    ' The delete phase makes the same five calls as the three-key Delete. It
                    ' shares this method's transaction rather than opening another.
                    Call objTranshipmentMovement.Delete(strJobNumber, strCRNumber, strUserID)
                    objTranshipmentMovement = Nothing

                    objPmtUpdate = New UpdateDC
                    Call objPmtUpdate.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objPmtUpdate = Nothing

                    objRefund = New RefundDC
                    Call objRefund.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    objAmendment = New AmendmentDC
                    Call objAmendment.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objAmendment = Nothing

                    objHeader = New HeaderDC
                    Call objHeader.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objHeader = Nothing

                    objTranshipmentMovement = New TranshipmentMovementDC
                    ' The save phase starts only after every delete has returned. An exception
                    ' here rolls back, through tran, the deletes as well as the saves made through
                    ' it.
                    Call objTranshipmentMovement.Save(Me.TranshipmentMovement)
                    objTranshipmentMovement = Nothing

                    objPmtUpdate = New UpdateDC
                    Call objPmtUpdate.Save(tran, Me.TranshipmentMovementUpdate)
                    objPmtUpdate = Nothing

                    objRefund = New RefundDC
                    Call objRefund.Save(tran, Me.Refund)
                    objRefund = Nothing

                    objAmendment = New AmendmentDC
                    Call objAmendment.Save(tran, Me.Amendment)
                    objAmendment = Nothing

                    objHeader = New HeaderDC
                    Call objHeader.Save(tran, Me.Header)
                    objHeader = Nothing

                    'Complete Transaction
                    tran.Commit()
                    ' Both phases are committed together. Clearing tran afterwards keeps a later
                    ' handler from calling Rollback on a transaction that has already committed.
                    tran = Nothing
                    oCommand = Nothing
                    cn.Close()
                Catch Ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                    ' On a MySQL error, logging is followed by Rollback and rethrow. Work done
                    ' through tran in both phases is undone.
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                Catch Ex As Exception
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                End Try
            ' The SQL Server branch of Update deletes and then saves with the same calls,
            ' reporting errors in an Update In Payment box.
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SqlConnection(strConn)
                Dim tran As SqlTransaction = Nothing
                Dim oCommand As New SqlCommand
                Dim objAmendment As Interfaces.IAmendment
                Dim objHeader As Interfaces.IHeader
                Dim objRefund As Interfaces.IRefund
                Dim objTranshipmentMovement As Interfaces.ITranshipmentMovement
                Dim objPmtUpdate As Interfaces.IUpdate

                Try
                    cn.Open()
                    tran = cn.BeginTransaction()

                    objTranshipmentMovement = New TranshipmentMovementDC
                    Call objTranshipmentMovement.Delete(strJobNumber, strCRNumber, strUserID)
                    objTranshipmentMovement = Nothing

                    objPmtUpdate = New UpdateDC
                    Call objPmtUpdate.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objPmtUpdate = Nothing

                    objRefund = New RefundDC
                    Call objRefund.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    objAmendment = New AmendmentDC
                    Call objAmendment.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objAmendment = Nothing

                    objHeader = New HeaderDC
                    Call objHeader.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objHeader = Nothing


                    'Add New Transaction
                    objTranshipmentMovement = New TranshipmentMovementDC
                    Call objTranshipmentMovement.Save(Me.TranshipmentMovement)
                    objTranshipmentMovement = Nothing

                    objPmtUpdate = New UpdateDC
                    Call objPmtUpdate.Save(tran, Me.TranshipmentMovementUpdate)
                    objPmtUpdate = Nothing

                    objRefund = New RefundDC
                    Call objRefund.Save(tran, Me.Refund)
                    objRefund = Nothing

                    objAmendment = New AmendmentDC
                    Call objAmendment.Save(tran, Me.Amendment)
                    objAmendment = Nothing

                    objHeader = New HeaderDC
                    Call objHeader.Save(tran, Me.Header)
                    objHeader = Nothing

                    'Complete Transaction
                    tran.Commit()
                    tran = Nothing
                    oCommand = Nothing
                    cn.Close()
                Catch Ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, Ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Update In Payment")
                    Else
                        System.Windows.Forms.MessageBox.Show("In Payment - " & mstrErrorMessage, "Update In Payment")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                Catch Ex As Exception
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                End Try
            ' The SQLite branch of Update follows the same delete-then-save sequence inside one
            ' SQLiteTransaction.
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SQLiteConnection(strConn)
                Dim tran As SQLiteTransaction = Nothing
                Dim oCommand As New SQLiteCommand
                Dim objAmendment As Interfaces.IAmendment
                Dim objHeader As Interfaces.IHeader
                Dim objRefund As Interfaces.IRefund
                Dim objTranshipmentMovement As Interfaces.ITranshipmentMovement
                Dim objPmtUpdate As Interfaces.IUpdate

                Try
                    cn.Open()
                    tran = cn.BeginTransaction()

                    objTranshipmentMovement = New TranshipmentMovementDC
                    Call objTranshipmentMovement.Delete(strJobNumber, strCRNumber, strUserID)
                    objTranshipmentMovement = Nothing

                    objPmtUpdate = New UpdateDC
                    Call objPmtUpdate.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objPmtUpdate = Nothing

                    objRefund = New RefundDC
                    Call objRefund.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    objAmendment = New AmendmentDC
                    Call objAmendment.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objAmendment = Nothing

                    objHeader = New HeaderDC
                    Call objHeader.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objHeader = Nothing


                    'Add New Transaction
                    objTranshipmentMovement = New TranshipmentMovementDC
                    Call objTranshipmentMovement.Save(Me.TranshipmentMovement)
                    objTranshipmentMovement = Nothing

                    objPmtUpdate = New UpdateDC
                    Call objPmtUpdate.Save(tran, Me.TranshipmentMovementUpdate)
                    objPmtUpdate = Nothing

                    objRefund = New RefundDC
                    Call objRefund.Save(tran, Me.Refund)
                    objRefund = Nothing

                    objAmendment = New AmendmentDC
                    Call objAmendment.Save(tran, Me.Amendment)
                    objAmendment = Nothing

                    objHeader = New HeaderDC
                    Call objHeader.Save(tran, Me.Header)
                    objHeader = Nothing

                    'Complete Transaction
                    tran.Commit()
                    tran = Nothing
                    oCommand = Nothing
                    cn.Close()
                Catch Ex As SQLiteException
                    System.Windows.Forms.MessageBox.Show("In Payment - " & Ex.Message, "Update In Payment")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                Catch Ex As Exception
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                End Try
            ' With an unknown database type, nothing is deleted or saved. The fields still hold
            ' the incoming parts.
            Case Else
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' This message-type variant of Update runs its delete phase like the four-key Delete, passing
    ''' strMessageType to the movement and header deletes. The save phase calls the same Save
    ''' methods with the stored parts and no message type, exactly as in the three-key Update. All
    ''' of this runs inside one transaction that commits only after the last header save.
    ''' </summary>
    Public Sub Update(ByVal sTranshipmentMovementUpdate As Structures.structTranshipmentMovementUpdate, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String) Implements Interfaces.ITranshipmentMovementUpdate.Update
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        Me.TranshipmentMovement = sTranshipmentMovementUpdate.TranshipmentMovement
        Me.Refund = sTranshipmentMovementUpdate.Refund
        Me.Amendment = sTranshipmentMovementUpdate.Amendment
        Me.Header = sTranshipmentMovementUpdate.Header
        Me.TranshipmentMovementUpdate = sTranshipmentMovementUpdate.Update

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New MySqlConnection(strConn)
                Dim tran As MySqlTransaction = Nothing
                Dim oCommand As New MySqlCommand
                Dim objAmendment As Interfaces.IAmendment
                Dim objHeader As Interfaces.IHeader
                Dim objRefund As Interfaces.IRefund
                Dim objTranshipmentMovement As Interfaces.ITranshipmentMovement
                Dim objPmtUpdate As Interfaces.IUpdate

                Try
                    cn.Open()
                    tran = cn.BeginTransaction()

                    objTranshipmentMovement = New TranshipmentMovementDC
                    ' The movement delete receives the message type but not the transaction.
                    Call objTranshipmentMovement.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTranshipmentMovement = Nothing

                    objPmtUpdate = New UpdateDC
                    Call objPmtUpdate.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objPmtUpdate = Nothing

                    objRefund = New RefundDC
                    Call objRefund.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    objAmendment = New AmendmentDC
                    Call objAmendment.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objAmendment = Nothing

                    objHeader = New HeaderDC
                    ' The header delete gets both the transaction and strMessageType, narrowing
                    ' which header rows are removed before the new ones are saved.
                    Call objHeader.Delete(tran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeader = Nothing

                    objTranshipmentMovement = New TranshipmentMovementDC
                    ' The new movement part is saved from the field set at the top of the method,
                    ' again without tran.
                    Call objTranshipmentMovement.Save(Me.TranshipmentMovement)
                    objTranshipmentMovement = Nothing

                    objPmtUpdate = New UpdateDC
                    Call objPmtUpdate.Save(tran, Me.TranshipmentMovementUpdate)
                    objPmtUpdate = Nothing

                    objRefund = New RefundDC
                    Call objRefund.Save(tran, Me.Refund)
                    objRefund = Nothing

                    objAmendment = New AmendmentDC
                    Call objAmendment.Save(tran, Me.Amendment)
                    objAmendment = Nothing

                    objHeader = New HeaderDC
                    Call objHeader.Save(tran, Me.Header)
                    objHeader = Nothing

                    'Complete Transaction
                    tran.Commit()
                    tran = Nothing
                    oCommand = Nothing
                    cn.Close()
                Catch Ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                Catch Ex As Exception
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                End Try
            ' The SQL Server branch repeats the message-type delete followed by the five saves.
            ' Errors are reported under Update In Payment.
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SqlConnection(strConn)
                Dim tran As SqlTransaction = Nothing
                Dim oCommand As New SqlCommand
                Dim objAmendment As Interfaces.IAmendment
                Dim objHeader As Interfaces.IHeader
                Dim objRefund As Interfaces.IRefund
                Dim objTranshipmentMovement As Interfaces.ITranshipmentMovement
                Dim objPmtUpdate As Interfaces.IUpdate

                Try
                    cn.Open()
                    tran = cn.BeginTransaction()

                    objTranshipmentMovement = New TranshipmentMovementDC
                    Call objTranshipmentMovement.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTranshipmentMovement = Nothing

                    objPmtUpdate = New UpdateDC
                    Call objPmtUpdate.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objPmtUpdate = Nothing

                    objRefund = New RefundDC
                    Call objRefund.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    objAmendment = New AmendmentDC
                    Call objAmendment.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objAmendment = Nothing

                    objHeader = New HeaderDC
                    Call objHeader.Delete(tran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeader = Nothing

                    'Add New Transaction
                    objTranshipmentMovement = New TranshipmentMovementDC
                    Call objTranshipmentMovement.Save(Me.TranshipmentMovement)
                    objTranshipmentMovement = Nothing

                    objPmtUpdate = New UpdateDC
                    Call objPmtUpdate.Save(tran, Me.TranshipmentMovementUpdate)
                    objPmtUpdate = Nothing

                    objRefund = New RefundDC
                    Call objRefund.Save(tran, Me.Refund)
                    objRefund = Nothing

                    objAmendment = New AmendmentDC
                    Call objAmendment.Save(tran, Me.Amendment)
                    objAmendment = Nothing

                    objHeader = New HeaderDC
                    Call objHeader.Save(tran, Me.Header)
                    objHeader = Nothing

                    'Complete Transaction
                    tran.Commit()
                    tran = Nothing
                    oCommand = Nothing
                    cn.Close()
                Catch Ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, Ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Update In Payment")
                    Else
                        System.Windows.Forms.MessageBox.Show("In Payment - " & mstrErrorMessage, "Update In Payment")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                Catch Ex As Exception
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                End Try
            ' The SQLite branch repeats the same sequence, so a failure in either phase rolls back
            ' everything done through tran.
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SQLiteConnection(strConn)
                Dim tran As SQLiteTransaction = Nothing
                Dim oCommand As New SQLiteCommand
                Dim objAmendment As Interfaces.IAmendment
                Dim objHeader As Interfaces.IHeader
                Dim objRefund As Interfaces.IRefund
                Dim objTranshipmentMovement As Interfaces.ITranshipmentMovement
                Dim objPmtUpdate As Interfaces.IUpdate

                Try
                    cn.Open()
                    tran = cn.BeginTransaction()

                    objTranshipmentMovement = New TranshipmentMovementDC
                    Call objTranshipmentMovement.Delete(strJobNumber, strCRNumber, strUserID, strMessageType)
                    objTranshipmentMovement = Nothing

                    objPmtUpdate = New UpdateDC
                    Call objPmtUpdate.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objPmtUpdate = Nothing

                    objRefund = New RefundDC
                    Call objRefund.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objRefund = Nothing

                    objAmendment = New AmendmentDC
                    Call objAmendment.Delete(tran, strJobNumber, strCRNumber, strUserID)
                    objAmendment = Nothing

                    objHeader = New HeaderDC
                    Call objHeader.Delete(tran, strJobNumber, strCRNumber, strUserID, strMessageType)
                    objHeader = Nothing

                    'Add New Transaction
                    objTranshipmentMovement = New TranshipmentMovementDC
                    Call objTranshipmentMovement.Save(Me.TranshipmentMovement)
                    objTranshipmentMovement = Nothing

                    objPmtUpdate = New UpdateDC
                    Call objPmtUpdate.Save(tran, Me.TranshipmentMovementUpdate)
                    objPmtUpdate = Nothing

                    objRefund = New RefundDC
                    Call objRefund.Save(tran, Me.Refund)
                    objRefund = Nothing

                    objAmendment = New AmendmentDC
                    Call objAmendment.Save(tran, Me.Amendment)
                    objAmendment = Nothing

                    objHeader = New HeaderDC
                    Call objHeader.Save(tran, Me.Header)
                    objHeader = Nothing

                    'Complete Transaction
                    tran.Commit()
                    tran = Nothing
                    oCommand = Nothing
                    cn.Close()
                Catch Ex As SQLiteException
                    System.Windows.Forms.MessageBox.Show("In Payment - " & Ex.Message, "Update In Payment")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                Catch Ex As Exception
                    If tran IsNot Nothing Then tran.Rollback()
                    tran = Nothing
                    cn.Close()
                    Throw Ex
                End Try
            ' With an unknown database type, the method returns after the box without touching any
            ' part.
            Case Else
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Returns the rows of TTEC_TED_TRADENET_MESSAGE for one CR number, user and message type,
    ''' across all job numbers. Database-specific errors are logged and, for SQL Server and SQLite,
    ''' shown under the title Load Records TranshipmentMovement. They are not rethrown, so the
    ''' caller gets the DataSet as it stands; any other exception is rethrown.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet Implements Interfaces.ITranshipmentMovementUpdate.LoadRecords
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        LoadRecords = New DataSet

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New MySqlConnection(strConn)
                Dim cmd As New MySqlCommand
                Dim da As New MySqlDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        ' Unlike Load and Delete, this query uses no job number, so every message
                        ' of that type for the CR number and user comes back in one table.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"

                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                    End With
                    da.Fill(LoadRecords)
                    cmd = Nothing
                    cn.Close()
                Catch Ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                Catch Ex As Exception
                    Throw Ex
                End Try
            ' The SQL Server branch reads the message table with NOLOCK, so it does not wait for
            ' writers.
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SqlConnection(strConn)
                Dim cmd As New SqlCommand
                Dim da As New SqlDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    da.Fill(LoadRecords)
                    cmd = Nothing
                    cn.Close()
                Catch Ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, Ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load Records TranshipmentMovement")
                    Else
                        System.Windows.Forms.MessageBox.Show("In Payment - " & mstrErrorMessage, "Load Records TranshipmentMovement")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                Catch Ex As Exception
                    Throw Ex
                End Try
            ' The SQLite branch runs the same three-condition query with at-sign parameters.
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SQLiteConnection(strConn)
                Dim cmd As New SQLiteCommand
                Dim da As New SQLiteDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type )"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                    End With
                    da.Fill(LoadRecords)
                    cmd = Nothing
                    cn.Close()
                Catch Ex As SQLiteException
                    System.Windows.Forms.MessageBox.Show("In Payment - " & Ex.Message, "Load Records TranshipmentMovement")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                Catch Ex As Exception
                    Throw Ex
                End Try
            ' With an unknown database type, the empty DataSet created at the top is returned.
            Case Else
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select
    End Function

    ''' <summary>
    ''' Same as the three-argument LoadRecords, but only rows whose Message_Status equals
    ''' strMessageStatus are kept. Error handling and the return rules are identical.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet Implements Interfaces.ITranshipmentMovementUpdate.LoadRecords
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        LoadRecords = New DataSet

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New MySqlConnection(strConn)
                Dim cmd As New MySqlCommand
                Dim da As New MySqlDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        ' All four conditions are ANDed and Message_Status is compared for
                        ' equality, so each call returns rows of a single status.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type AND Message_Status =?Message_Status)"

                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Message_Status", strMessageStatus)
                    End With
                    da.Fill(LoadRecords)
                    cmd = Nothing
                    cn.Close()
                Catch Ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                Catch Ex As Exception
                    Throw Ex
                End Try
            ' The SQL Server branch adds the @Message_Status parameter alongside the three keys.
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SqlConnection(strConn)
                Dim cmd As New SqlCommand
                Dim da As New SqlDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With
                    da.Fill(LoadRecords)
                    cmd = Nothing
                    cn.Close()
                Catch Ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, Ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Load Records TranshipmentMovement")
                    Else
                        System.Windows.Forms.MessageBox.Show("In Payment - " & mstrErrorMessage, "Load Records TranshipmentMovement")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                Catch Ex As Exception
                    Throw Ex
                End Try
            ' The SQLite branch binds the status through AddWithValue like the other keys.
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SQLiteConnection(strConn)
                Dim cmd As New SQLiteCommand
                Dim da As New SQLiteDataAdapter(cmd)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Message_Status = @Message_Status)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                    End With
                    da.Fill(LoadRecords)
                    cmd = Nothing
                    cn.Close()
                Catch Ex As SQLiteException
                    System.Windows.Forms.MessageBox.Show("In Payment - " & Ex.Message, "Load Records TranshipmentMovement")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                Catch Ex As Exception
                    Throw Ex
                End Try
            ' With an unknown database type, no query runs and the DataSet comes back empty.
            Case Else
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select
    End Function

    ''' <summary>
    ''' Returns message rows for one CR number, user, message type and status. Each row's update
    ''' record, found by joining TTEC_TED_UPDATE on CR number, user and job number, must carry the
    ''' given update indicator code. Date_Created must fall within the whole days from dteDateFrom
    ''' to dteDateTo. Only the message table's columns are returned.
    ''' </summary>
    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strUpdateIndicator As String, ByVal strMessageStatus As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet Implements Interfaces.ITranshipmentMovementUpdate.LoadRecords
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        LoadRecords = New DataSet

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New MySqlConnection(strConn)
                Dim cmd As New MySqlCommand
                Dim da As New MySqlDataAdapter(cmd)

                ' The bounds are widened to whole days. A from value at 14:30 becomes 00:00:00 of
                ' that day, and a to value at 09:15 becomes 23:59:59 of its day, so both end days
                ' are fully included. If dteDateFrom falls on a later day than dteDateTo, no row
                ' can meet both comparisons. The parameters are ByVal, so the caller's values are
                ' unchanged.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        ' This is an inner join. A message with no matching TTEC_TED_UPDATE row is
                        ' left out, and a message matching several update rows that carry the
                        ' requested indicator appears once per match.
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_UPDATE b on (a.CR_Number=b.CR_Number and a.User_ID=b.User_ID and a.Job_Number=b.Job_Number) "
                        .CommandText &= "WHERE (a.CR_Number=?CR_Number and a.User_ID=?User_ID and a.Message_Type=?Message_Type AND a.Message_Status=?Message_Status "
                        .CommandText &= "and b.Update_Indicator_Code=?Update_Indicator AND a.Date_Created >= @Date_From AND a.Date_Created <= @Date_To )"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Message_Status", strMessageStatus)
                        .Parameters.Add("?Update_Indicator", strUpdateIndicator)
                        .Parameters.Add("?Date_From", dteDateFrom)
                        .Parameters.Add("?Date_To", dteDateTo)
                    End With
                    da.Fill(LoadRecords)
                    cmd = Nothing
                    cn.Close()
                Catch Ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                Catch Ex As Exception
                    Throw Ex
                End Try
            ' The SQL Server branch widens the dates the same way before opening the connection.
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SqlConnection(strConn)
                Dim cmd As New SqlCommand
                Dim da As New SqlDataAdapter(cmd)

                ' The time part is rebuilt from year, month and day alone, so any time the caller
                ' passed is discarded before the range is applied.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        ' The NOLOCK hint is applied to both joined tables, so neither read waits
                        ' on writers.
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_UPDATE b WITH(NOLOCK) on (a.CR_Number = b.CR_Number and a.User_ID = b.User_ID and a.Job_Number = b.Job_Number) "
                        .CommandText &= "WHERE (a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type AND a.Message_Status = @Message_Status "
                        ' Both date comparisons are inclusive, so a row created at exactly
                        ' 00:00:00 on the first day or 23:59:59 on the last day is returned.
                        .CommandText &= "and b.Update_Indicator_Code = @Update_Indicator AND a.Date_Created >= @Date_From AND a.Date_Created <= @Date_To )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Message_Status", strMessageStatus)
                        .Parameters.AddWithValue("@Update_Indicator", strUpdateIndicator)
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)
                    End With
                    da.Fill(LoadRecords)
                    cmd = Nothing
                    cn.Close()
                Catch Ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, Ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' This overload's SQL Server messages carry a Transhipment Movement Update
                        ' prefix and title rather than In Payment.
                        System.Windows.Forms.MessageBox.Show("Transhipment Movement Update - Database SQL General Error.  Error has been logged.", "Load Records Transhipment Movement Update")
                    Else
                        System.Windows.Forms.MessageBox.Show("Transhipment Movement Update - " & mstrErrorMessage, "Load Records Transhipment Movement Update")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                Catch Ex As Exception
                    Throw Ex
                End Try
            ' The SQLite branch applies the same whole-day widening and join.
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SQLiteConnection(strConn)
                Dim cmd As New SQLiteCommand
                Dim da As New SQLiteDataAdapter(cmd)

                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_UPDATE b on (a.CR_Number = b.CR_Number and a.User_ID = b.User_ID and a.Job_Number = b.Job_Number) "
                        .CommandText &= "WHERE (a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type AND a.Message_Status = @Message_Status "
                        ' In the SQLite text, the indicator placeholder is named
                        ' @Update_Indicator_Code, matching the SQLiteParameter added for it below.
                        .CommandText &= "and b.Update_Indicator_Code = @Update_Indicator_Code AND a.Date_Created >= @Date_From AND a.Date_Created <= @Date_To )"
                        ' The SQLite branch adds explicit SQLiteParameter objects, including the
                        ' two Date values, instead of calling AddWithValue.
                        .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                        .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                        .Parameters.Add(New SQLiteParameter("@Message_Type", strMessageType))
                        .Parameters.Add(New SQLiteParameter("@Message_Status", strMessageStatus))
                        .Parameters.Add(New SQLiteParameter("@Update_Indicator_Code", strUpdateIndicator))
                        .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                        .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))


                    End With
                    da.Fill(LoadRecords)
                    cmd = Nothing
                    cn.Close()
                Catch Ex As SQLiteException
                    System.Windows.Forms.MessageBox.Show("Transhipment Movement Update - " & Ex.Message, "Load Records Transhipment Movement Update")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                Catch Ex As Exception
                    Throw Ex
                End Try
            ' With an unknown database type, the empty DataSet is returned after the configuration
            ' box.
            Case Else
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select
    End Function


    ''' <summary>
    ''' Works like the dated LoadRecords but without the status and update indicator filters. It
    ''' returns message rows of one type for the CR number and user whose Date_Created falls within
    ''' the whole-day range. The join to TTEC_TED_UPDATE is kept, so only messages with at least one
    ''' update row for the same job are returned, once per matching update row.
    ''' </summary>
    Public Function LoadAllRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet Implements Interfaces.ITranshipmentMovementUpdate.LoadAllRecords
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType
        LoadAllRecords = New DataSet

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New MySqlConnection(strConn)
                Dim cmd As New MySqlCommand
                Dim da As New MySqlDataAdapter(cmd)

                ' The from bound moves back to midnight and the to bound forward to 23:59:59 of
                ' its day, so the range is whole days as in LoadRecords.
                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        ' Nothing is read from table b, but the inner join still removes messages
                        ' that have no update row for their job and repeats those that have
                        ' several.
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_UPDATE b on (a.CR_Number=b.CR_Number and a.User_ID=b.User_ID and a.Job_Number=b.Job_Number) "
                        .CommandText &= "WHERE (a.CR_Number=?CR_Number and a.User_ID=?User_ID and a.Message_Type=?Message_Type "
                        .CommandText &= "AND a.Date_Created >= @Date_From AND a.Date_Created <= @Date_To )"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Message_Type", strMessageType)
                        .Parameters.Add("?Date_From", dteDateFrom)
                        .Parameters.Add("?Date_To", dteDateTo)

                    End With
                    da.Fill(LoadAllRecords)
                    cmd = Nothing
                    cn.Close()
                Catch Ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                Catch Ex As Exception
                    Throw Ex
                End Try
            ' The SQL Server branch widens the dates and then queries both tables with NOLOCK.
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SqlConnection(strConn)
                Dim cmd As New SqlCommand
                Dim da As New SqlDataAdapter(cmd)

                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)


                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120

                        ' Each message row can appear more than once if its job has several update
                        ' rows for the same CR number and user.
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_UPDATE b WITH(NOLOCK) on (a.CR_Number = b.CR_Number and a.User_ID = b.User_ID and a.Job_Number = b.Job_Number) "
                        .CommandText &= "WHERE (a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type "
                        .CommandText &= "AND a.Date_Created >= @Date_From AND a.Date_Created <= @Date_To )"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .Parameters.AddWithValue("@Date_From", dteDateFrom)
                        .Parameters.AddWithValue("@Date_To", dteDateTo)

                    End With


                    da.Fill(LoadAllRecords)
                    cmd = Nothing
                    cn.Close()
                Catch Ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, Ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' SQL Server errors here use an In Payment Update prefix and the Load
                        ' Records InPayment Update title.
                        System.Windows.Forms.MessageBox.Show("In Payment Update - Database SQL General Error.  Error has been logged.", "Load Records InPayment Update")
                    Else
                        System.Windows.Forms.MessageBox.Show("In Payment Update - " & mstrErrorMessage, "Load Records InPayment Update")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                Catch Ex As Exception
                    Throw Ex
                End Try
            ' The SQLite branch binds the five values as SQLiteParameter objects after the same
            ' whole-day widening.
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cn As New SQLiteConnection(strConn)
                Dim cmd As New SQLiteCommand
                Dim da As New SQLiteDataAdapter(cmd)

                dteDateFrom = New Date(dteDateFrom.Year, dteDateFrom.Month, dteDateFrom.Day, 0, 0, 0)
                dteDateTo = New Date(dteDateTo.Year, dteDateTo.Month, dteDateTo.Day, 23, 59, 59)

                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "select a.* from TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_UPDATE b on (a.CR_Number = b.CR_Number and a.User_ID = b.User_ID and a.Job_Number = b.Job_Number) "
                        .CommandText &= "WHERE (a.CR_Number = @CR_Number and a.User_ID = @User_ID and a.Message_Type = @Message_Type "
                        .CommandText &= "AND a.Date_Created >= @Date_From AND a.Date_Created <= @Date_To )"
                        .Parameters.Add(New SQLiteParameter("@CR_Number", strCRNumber))
                        .Parameters.Add(New SQLiteParameter("@User_ID", strUserID))
                        .Parameters.Add(New SQLiteParameter("@Message_Type", strMessageType))
                        .Parameters.Add(New SQLiteParameter("@Date_From", dteDateFrom))
                        .Parameters.Add(New SQLiteParameter("@Date_To", dteDateTo))

                    End With
                    da.Fill(LoadAllRecords)
                    cmd = Nothing
                    cn.Close()
                Catch Ex As SQLiteException
                    ' A SQLite error shows the provider message under the same title, is logged,
                    ' and the DataSet is then returned as it stands.
                    System.Windows.Forms.MessageBox.Show("In Payment Update - " & Ex.Message, "Load Records InPayment Update")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(Ex)

                    ErrorDatabase.LogException(Ex)
                Catch Ex As Exception
                    Throw Ex
                End Try
            Case Else
                ' With an unknown database type, no query runs and the empty DataSet created at
                ' the top is returned.
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select
    End Function


End Class
