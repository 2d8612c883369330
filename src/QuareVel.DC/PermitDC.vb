Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports QuareVel.Shared.Interfaces
Partial Public Class PermitDC
    Inherits MarshalByRefObject
    Implements IPermit

#Region "Member Variables"
    ''' <summary>
    ''' Inheriting MarshalByRefObject lets instances be used by reference across application domain
    ''' boundaries. mstrErrorMessage holds the last SQL Server message text looked up after a
    ''' failure.
    ''' </summary>
    Private mstrErrorMessage As String = "" ' Error Message
    ''' <summary>
    ''' This collects the setters' validation messages, keyed by field label.
    ''' </summary>
    Private mobjBusErr As New Business.Rules.Base.Errors.BusinessErrors
    Private mobjVal As Business.Rules.Base.Validate.Validation
#End Region

#Region "Properties"

    'Defines a string variable for the Job_Number from the Permit table
    Private mstrJobNumber As String
    'Returns the Job_Number
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            ' A failed check never reaches the caller. The exception is caught, its message is
            ' added to mobjBusErr under "Job Number", and mstrJobNumber keeps its previous value.
            ' For example, a 13-character value raises MaximumLengthException(12) and leaves the
            ' field unchanged. The accepted length is 1 to 12 characters.
            Try
                If Value Is Nothing Then Throw New ArgumentNullException("Job Number")
                If Value.Length = 0 Then Throw New TradEConnectShared.Errors.ZeroLengthException()
                If Value.Length > 12 Then Throw New TradEConnectShared.Errors.MaximumLengthException(12)
                mstrJobNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Job Number", ex.Message)
            End Try
        End Set
    End Property

    Private mstrCRNumber As String ' Parent ID for Permit DC
    'Returns the CR_Number
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            ' The same pattern applies here, with an accepted length of 1 to 20 characters. Errors
            ' are recorded under "CR Number".
            Try
                If Value Is Nothing Then Throw New ArgumentNullException("CR Number")
                If Value.Length = 0 Then Throw New TradEConnectShared.Errors.ZeroLengthException()
                If Value.Length > 20 Then Throw New TradEConnectShared.Errors.MaximumLengthException(20)
                mstrCRNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("CR Number", ex.Message)
            End Try
        End Set
    End Property

    Private mstrUserID As String
    'Returns the User_ID
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            ' The same pattern applies here, with an accepted length of 1 to 18 characters. Errors
            ' are recorded under "User ID".
            Try
                If Value Is Nothing Then Throw New ArgumentNullException("User ID")
                If Value.Length = 0 Then Throw New TradEConnectShared.Errors.ZeroLengthException()
                If Value.Length > 18 Then Throw New TradEConnectShared.Errors.MaximumLengthException(18)
                mstrUserID = Value
            Catch ex As Exception
                mobjBusErr.Add("User ID", ex.Message)
            End Try
        End Set
    End Property

    Private mstrPermitNumber As String ' permit number
    Public Property PermitNumber() As String
        Get
            Return mstrPermitNumber
        End Get
        Set(ByVal Value As String)
            ' Only the upper bound of 11 is checked, so an empty string is accepted. A Nothing
            ' value fails at Value.Length, and that exception is recorded under "Permit Number"
            ' like a length error.
            Try

                If Value.Length > 11 Then Throw New TradEConnectShared.Errors.MaximumLengthException(11)
                mstrPermitNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Permit Number", ex.Message)
            End Try
        End Set
    End Property

    Private mstrCertificateNumber As String 'certificate number
    Public Property CertificateNumber() As String
        Get
            Return mstrCertificateNumber
        End Get
        Set(ByVal Value As String)
            ' Lengths from 0 to 17 are accepted. A Nothing value fails at Value.Length, and the
            ' exception is recorded under "Certificate Number".
            Try
                If Value.Length > 17 Then Throw New TradEConnectShared.Errors.MaximumLengthException(17)
                mstrCertificateNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Certificate Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Dates are not validated. An unset date holds Date's default value, which nothing here tells
    ''' apart from a real one.
    ''' </summary>
    Private mdtePermitApprovalDate As Date ' Permit Approval Date
    Public Property PermitApprovalDate() As Date
        Get
            Return mdtePermitApprovalDate
        End Get
        Set(ByVal Value As Date)
            mdtePermitApprovalDate = Value
        End Set
    End Property

    Private mdteCertificateApprovalDate As Date ' Certificate Approval Date
    Public Property CertificateApprovalDate() As Date
        Get
            Return mdteCertificateApprovalDate
        End Get
        Set(ByVal Value As Date)
            mdteCertificateApprovalDate = Value
        End Set
    End Property
    Private mdteOriginalApprovalDate As Date ' Original Approval Date
    Public Property OriginalApprovalDate() As Date
        Get
            Return mdteOriginalApprovalDate
        End Get
        Set(ByVal Value As Date)
            mdteOriginalApprovalDate = Value
        End Set
    End Property
    Private mdtePermitValidityStartDate As Date ' Permit Validity Start Date
    Public Property PermitValidityStartDate() As Date
        Get
            Return mdtePermitValidityStartDate
        End Get
        Set(ByVal Value As Date)
            mdtePermitValidityStartDate = Value
        End Set
    End Property

    Private mdtePermitValidityEndDate As Date ' Permit Validity End Date
    Public Property PermitValidityEndDate() As Date
        Get
            Return mdtePermitValidityEndDate
        End Get
        Set(ByVal Value As Date)
            mdtePermitValidityEndDate = Value
        End Set
    End Property

    Private mdteCAApprovalDateTime As Date ' Consultant Approval Date Time
    Public Property CAApprovalDateTime() As Date
        Get
            Return mdteCAApprovalDateTime
        End Get
        Set(ByVal Value As Date)
            mdteCAApprovalDateTime = Value
        End Set
    End Property

    Private mdtePermitApprovalDateTime As Date ' Permit Approval Date Time
    Public Property PermitApprovalDateTime() As Date
        Get
            Return mdtePermitApprovalDateTime
        End Get
        Set(ByVal Value As Date)
            mdtePermitApprovalDateTime = Value
        End Set
    End Property

    ''' <summary>
    ''' This is not validated and reads False until set.
    ''' </summary>
    Private mbolCompleteIndicator As Boolean ' Complete Indicator
    Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property

    Private mstrTaskID As String ' Task ID
    Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            ' Lengths from 0 to 10 are accepted. A Nothing value fails at Value.Length, and the
            ' exception is recorded under "Task ID".
            Try
                If Value.Length > 10 Then Throw New TradEConnectShared.Errors.MaximumLengthException(10)
                mstrTaskID = Value
            Catch ex As Exception
                mobjBusErr.Add("Task ID", ex.Message)
            End Try
        End Set
    End Property

    Private mdteTimeStamp As Date ' time stamp of datasend
    Public Property TimeStamp() As Date
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
            mdteTimeStamp = Value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the array reference as given, so later changes the caller makes to that
    ''' array show here. Nothing is accepted.
    ''' </summary>
    Private msCAApprovalCondition() As [Shared].Structures.structPermitApprovalCondition ' CA Approval Condition
    Public Property CAApprovalCondition() As [Shared].Structures.structPermitApprovalCondition()
        Get
            Return msCAApprovalCondition
        End Get
        Set(ByVal Value As [Shared].Structures.structPermitApprovalCondition())
            msCAApprovalCondition = Value
        End Set
    End Property

    Private msREApprovalCondition() As [Shared].Structures.structPermitApprovalCondition ' Regulatory Entity Approval Condition
    Public Property REApprovalCondition() As [Shared].Structures.structPermitApprovalCondition()
        Get
            Return msREApprovalCondition
        End Get
        Set(ByVal Value As [Shared].Structures.structPermitApprovalCondition())
            msREApprovalCondition = Value
        End Set
    End Property

    Private msSCApprovalCondition() As [Shared].Structures.structPermitApprovalCondition ' Supervising Control Approval Condition
    Public Property SCApprovalCondition() As [Shared].Structures.structPermitApprovalCondition()
        Get
            Return msSCApprovalCondition
        End Get
        Set(ByVal Value As [Shared].Structures.structPermitApprovalCondition())
            msSCApprovalCondition = Value
        End Set
    End Property

#End Region

#Region "Constructor"

    ''' <summary>
    ''' No field is set here. Every string property reads Nothing until its setter accepts a value.
    ''' </summary>
    Public Sub New()

    End Sub


#End Region

#Region "Create Business Methods"

    'Business rules (Pre-Load)
    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors _
        Implements IPermit.GetBusinessRules
        Return Business.Rules.Base.Validate.Validation.GetBusinessRules(Me)
    End Function

#End Region

#Region "Load Proxy"
    ''' <summary>
    ''' Returns every TTEC_TED_PERMIT row whose CR_Number and User_ID both match. A provider
    ''' exception is logged and swallowed, and an unknown database type only shows a message. In
    ''' those cases the caller gets an empty or partly filled DataSet and cannot tell a failure from
    ''' "no rows". All other exceptions are rethrown.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IBaseInterface.LoadProxy
        'Declare variables
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType
        Dim objDataSet As New DataSet
        ' The case strings must match exactly what getDatabaseType returns. Any other value falls
        ' to Case Else.
        Select Case strDBType
            Case "MySQL"
                Dim strSQLConnect As String = CalnoRixRegReader.getConnString(strDBType, "")
                ' Create the connection
                Dim objSQLDB As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(strSQLConnect)
                ' Create the command
                Dim objCommand As New MySql.Data.MySqlClient.MySqlCommand()
                Dim objAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter(objCommand)
                Try
                    objSQLDB.Open()
                    With objCommand
                        .Connection = objSQLDB
                        ' The timeout is in seconds, four times the usual 30-second provider
                        ' default.
                        .CommandTimeout = 120
                        ' MySQL Connector/NET uses ?name placeholders, while the SQL Server and
                        ' SQLite branches use @name. Each Parameters name must match its
                        ' placeholder.
                        .CommandText = "SELECT * FROM TTEC_TED_PERMIT WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    objAdapter.Fill(objDataSet)
                    objCommand = Nothing
                    objSQLDB.Close()
                Catch exc As MySql.Data.MySqlClient.MySqlException
                    ' The local exception log is written only when the Windows user is in the
                    ' Administrators role. ErrorDatabase.LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exc)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exc)
                Catch exc As Exception
                    Throw exc
                Finally
                    objSQLDB.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strSQLConnect As String = CalnoRixRegReader.getConnString(strDBType, "")
                ' Create the connection
                Dim objSQLDB As SqlClient.SqlConnection = New SqlClient.SqlConnection(strSQLConnect)
                ' Create the command
                Dim objCommand As New SqlClient.SqlCommand()
                Dim objAdapter As New SqlClient.SqlDataAdapter(objCommand)
                Try
                    objSQLDB.Open()
                    With objCommand
                        .Connection = objSQLDB
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) is used only on SQL Server. The read does not wait on other
                        ' writers' locks and can return rows they have not committed.
                        .CommandText = "SELECT * FROM TTEC_TED_PERMIT WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    objAdapter.Fill(objDataSet)
                    objCommand = Nothing
                    objSQLDB.Close()
                Catch exc As SqlClient.SqlException
                    ' Clearing the field first means that, if GetXMLMessage throws, the field is
                    ' left empty rather than holding an earlier error's text.
                    mstrErrorMessage = ""
                    ' The text is looked up by SQL Server error number. An empty or blank result
                    ' falls back to the general message below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDBType, exc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Permit - Database SQL General Error.  Error has been logged.", "Load Permit")
                    Else
                        MessageBox.Show("Permit - " & mstrErrorMessage, "Load Permit")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exc)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exc)
                Catch exc As Exception
                    Throw exc
                Finally
                    objSQLDB.Close()
                End Try
            Case "SQLite"
                Dim strSQLConnect As String = CalnoRixRegReader.getConnString(strDBType, "")
                ' Create the connection
                Dim objSQLDB As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strSQLConnect)
                ' Create the command
                Dim objCommand As New SQLite.SQLiteCommand()
                Dim objAdapter As New SQLite.SQLiteDataAdapter(objCommand)
                Try
                    objSQLDB.Open()
                    With objCommand
                        .Connection = objSQLDB
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_PERMIT WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    objAdapter.Fill(objDataSet)
                    objCommand = Nothing
                    objSQLDB.Close()
                Catch exc As SQLite.SQLiteException
                    ' SQLite errors show the provider's own message text, with no lookup.
                    MessageBox.Show("Permit - " & exc.Message, "Load Permit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exc)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exc)
                Catch exc As Exception
                    Throw exc
                Finally
                    objSQLDB.Close()
                End Try
            Case Else
                ' This is shown for any database type other than the three above. Nothing is read,
                ' and the returned DataSet is empty.
                MessageBox.Show("Please check configuration.")
        End Select
        Return objDataSet
    End Function
#End Region
    'Delete records in the Permit database
#Region "Delete"
    ''' <summary>
    ''' Deletes the permit row matching all three keys on a connection of its own, then its approval
    ''' conditions of each kind. A missing row is not an error, because ExecuteNonQuery's count is
    ''' ignored. Provider exceptions are reported and logged but not rethrown.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) _
    Implements IPermit.Delete
        'Delete records given the unique identifier
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType
        Select Case strDBType
            Case "MySQL"
                Dim strSQLConnect As String = CalnoRixRegReader.getConnString(strDBType, "")
                ' Create the connection
                Dim objSQLDB As MySql.Data.MySqlClient.MySqlConnection = New MySql.Data.MySqlClient.MySqlConnection(strSQLConnect)
                ' Create the command
                Dim objCommand As New MySql.Data.MySqlClient.MySqlCommand()
                Try
                    objSQLDB.Open()
                    With objCommand
                        .Connection = objSQLDB
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_PERMIT WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    ' Conditions are deleted only after the permit delete has run without
                    ' throwing, so a failed permit delete leaves them untouched. They receive the
                    ' keys but not this connection.
                    Dim objPermitApprovalConditionDC As IPermitApprovalCondition = New PermitApprovalConditionDC
                    objPermitApprovalConditionDC.DeleteRecords(strJobNumber, strCRNumber, strUserID, "CAA")
                    objPermitApprovalConditionDC = New PermitApprovalConditionDC
                    objPermitApprovalConditionDC.DeleteRecords(strJobNumber, strCRNumber, strUserID, "REF")
                    objPermitApprovalConditionDC = New PermitApprovalConditionDC
                    objPermitApprovalConditionDC.DeleteRecords(strJobNumber, strCRNumber, strUserID, "SCA")
                    objCommand = Nothing
                    objSQLDB.Close()
                Catch exc As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exc)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exc)
                Catch exc As Exception
                    Throw exc
                Finally
                    objSQLDB.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strSQLConnect As String = CalnoRixRegReader.getConnString(strDBType, "")
                ' Create the connection
                Dim objSQLDB As SqlClient.SqlConnection = New SqlClient.SqlConnection(strSQLConnect)
                ' Create the command
                Dim objCommand As New SqlClient.SqlCommand()
                Try
                    objSQLDB.Open()
                    With objCommand
                        .Connection = objSQLDB
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_PERMIT WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    Dim objPermitApprovalConditionDC As IPermitApprovalCondition = New PermitApprovalConditionDC
                    objPermitApprovalConditionDC.DeleteRecords(strJobNumber, strCRNumber, strUserID, "CAA")
                    objPermitApprovalConditionDC = New PermitApprovalConditionDC
                    objPermitApprovalConditionDC.DeleteRecords(strJobNumber, strCRNumber, strUserID, "REF")
                    objPermitApprovalConditionDC = New PermitApprovalConditionDC
                    objPermitApprovalConditionDC.DeleteRecords(strJobNumber, strCRNumber, strUserID, "SCA")
                    objCommand = Nothing
                    objSQLDB.Close()
                Catch exc As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDBType, exc.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Permit - Database SQL General Error.  Error has been logged.", "Delete Permit")
                    Else
                        MessageBox.Show("Permit - " & mstrErrorMessage, "Delete Permit")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exc)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exc)
                Catch exc As Exception
                    Throw exc
                Finally
                    objSQLDB.Close()
                End Try
            Case "SQLite"
                Dim strSQLConnect As String = CalnoRixRegReader.getConnString(strDBType, "")
                ' Create the connection
                Dim objSQLDB As SQLite.SQLiteConnection = New SQLite.SQLiteConnection(strSQLConnect)
                ' Create the command
                Dim objCommand As New SQLite.SQLiteCommand()
                Try
                    objSQLDB.Open()
                    With objCommand
                        .Connection = objSQLDB
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_PERMIT WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    Dim objPermitApprovalConditionDC As IPermitApprovalCondition = New PermitApprovalConditionDC
                    objPermitApprovalConditionDC.DeleteRecords(strJobNumber, strCRNumber, strUserID, "CAA")
                    objPermitApprovalConditionDC = New PermitApprovalConditionDC
                    objPermitApprovalConditionDC.DeleteRecords(strJobNumber, strCRNumber, strUserID, "REF")
                    objPermitApprovalConditionDC = New PermitApprovalConditionDC
                    objPermitApprovalConditionDC.DeleteRecords(strJobNumber, strCRNumber, strUserID, "SCA")
                    objCommand = Nothing
                    objSQLDB.Close()
                Catch exc As SQLite.SQLiteException
                    MessageBox.Show("Permit - " & exc.Message, "Delete Permit")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exc)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(exc)
                Catch exc As Exception
                    Throw exc
                Finally
                    objSQLDB.Close()
                End Try
            Case Else
                ' For an unknown database type nothing is deleted and no exception is raised.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    <System.CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IPermit.Delete

        ' The caller owns tr and its connection. This overload never commits, rolls back or closes
        ' either, so tr must still be active when it is called. No CommandTimeout is set here, so
        ' the provider default applies.
        Dim objCommand As New MySql.Data.MySqlClient.MySqlCommand
        Try
            With objCommand
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_PERMIT WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
                ' The condition rows are deleted only after the permit row, with a new
                ' PermitApprovalConditionDC for each of "CAA", "REF" and "SCA", within tr.
                Dim objPermitApprovalConditionDC As IPermitApprovalCondition = New PermitApprovalConditionDC
                objPermitApprovalConditionDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, "CAA")
                objPermitApprovalConditionDC = New PermitApprovalConditionDC
                objPermitApprovalConditionDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, "REF")
                objPermitApprovalConditionDC = New PermitApprovalConditionDC
                objPermitApprovalConditionDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, "SCA")
            End With
            objCommand = Nothing
        Catch exc As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exc)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exc)
            Throw
        Catch exc As Exception
            Throw exc
        End Try


    End Sub
    <System.CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IPermit.Delete

        ' Same contract as the MySQL overload: tr must be active, and the caller commits or rolls
        ' back.
        Dim objCommand As New SqlClient.SqlCommand
        Try
            With objCommand
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_PERMIT WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
                Dim objPermitApprovalConditionDC As IPermitApprovalCondition = New PermitApprovalConditionDC
                objPermitApprovalConditionDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, "CAA")
                objPermitApprovalConditionDC = New PermitApprovalConditionDC
                objPermitApprovalConditionDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, "REF")
                objPermitApprovalConditionDC = New PermitApprovalConditionDC
                objPermitApprovalConditionDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, "SCA")
            End With
            objCommand = Nothing
        Catch exc As SqlClient.SqlException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exc)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exc)
            Throw
        Catch exc As Exception
            Throw exc
        End Try


    End Sub
    <System.CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements IPermit.Delete

        ' Same contract as the other transaction overloads: tr must be active, and the caller
        ' commits or rolls back.
        Dim objCommand As New SQLite.SQLiteCommand
        Try
            With objCommand
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_PERMIT WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
                Dim objPermitApprovalConditionDC As IPermitApprovalCondition = New PermitApprovalConditionDC
                objPermitApprovalConditionDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, "CAA")
                objPermitApprovalConditionDC = New PermitApprovalConditionDC
                objPermitApprovalConditionDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, "REF")
                objPermitApprovalConditionDC = New PermitApprovalConditionDC
                objPermitApprovalConditionDC.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, "SCA")
            End With
            objCommand = Nothing
        Catch exc As SQLite.SQLiteException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(exc)
            End If
            TradEConnectDC.ErrorDatabase.LogException(exc)
            Throw
        Catch exc As Exception
            Throw exc
        End Try


    End Sub
#End Region

End Class
