Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports TradEConnectDC

Imports QuareVel.Shared.Interfaces
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate

Partial Public Class TradeNetMessageDC
    Inherits MarshalByRefObject
    Implements ITradeNetMessage

#Region "Member Variables"

    'Error Handling Property (Mandatory)
    Private mstrErrorMessage As String = ""

    'Errors Collection
    Private mobjBusErr As New BusinessErrors

    'Create the business rules property
    Private mobjVal As Validation

    'Business Properties
    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrMessageType As String
    Private mstrMessageStatus As String
    Private mstrDocumentStatus As String
    Private mstrSentInterchangeNumber As String
    Private mstrReceivedInterchangeNumber As String
    Private mdteDateCreated As DateTime
    Private mdteDateSubmitted As DateTime
    Private mdteDateReceived As DateTime
    Private mdteDateLastSaved As DateTime
    Private mbolPermitPrintIndicator As Boolean
    Private mstrTaskID As String
    Private mdteTimeStamp As DateTime

#End Region

#Region "Constructor"

    Public Sub New()

    End Sub

#End Region

#Region "Properties"


    Public Property JobNumber() As String Implements ITradeNetMessage.JobNumber
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal value As String)
            Try
                ' Null, empty and over-length values are rejected and the previous value is kept.
                ' The error is recorded under "Job Number" instead of being thrown. Valid length
                ' is 1 to 12.
                If value Is Nothing Then
                    Throw New ArgumentNullException("Job Number")
                ElseIf value.Length = 0 Then
                    Throw New TradEConnectShared.Errors.ZeroLengthException()
                ElseIf value.Length > 12 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(12)
                End If
                mstrJobNumber = value
            Catch ex As Exception
                mobjBusErr.Add("Job Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property CRNumber() As String Implements ITradeNetMessage.CRNumber
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal value As String)
            Try
                ' Same rule as JobNumber, with a valid length of 1 to 20.
                If value Is Nothing Then
                    Throw New ArgumentNullException("CR Number")
                ElseIf value.Length = 0 Then
                    Throw New TradEConnectShared.Errors.ZeroLengthException()
                ElseIf value.Length > 20 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(20)
                End If
                mstrCRNumber = value
            Catch ex As Exception
                mobjBusErr.Add("CR Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property UserID() As String Implements ITradeNetMessage.UserID
        Get
            Return mstrUserID
        End Get
        Set(ByVal value As String)
            Try
                ' Same rule as JobNumber, with a valid length of 1 to 18.
                If value Is Nothing Then
                    Throw New ArgumentNullException("User ID")
                ElseIf value.Length = 0 Then
                    Throw New TradEConnectShared.Errors.ZeroLengthException()
                ElseIf value.Length > 18 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(18)
                End If
                mstrUserID = value
            Catch ex As Exception
                mobjBusErr.Add("User ID", ex.Message)
            End Try
        End Set
    End Property

    Public Property MessageType() As String Implements ITradeNetMessage.MessageType
        Get
            Return mstrMessageType
        End Get
        Set(ByVal value As String)
            Try
                ' Unlike the identifier fields, an empty string is accepted and stored. A null
                ' value fails at .Length, goes to the same Catch as an over-length value, and is
                ' not stored. The limit is 7 characters.
                If value.Length > 7 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(7)
                End If
                mstrMessageType = value
            Catch ex As Exception
                mobjBusErr.Add("Message Type", ex.Message)
            End Try
        End Set
    End Property

    Public Property MessageStatus() As String Implements ITradeNetMessage.MessageStatus
        Get
            Return mstrMessageStatus
        End Get
        Set(ByVal value As String)
            Try
                ' Up to 2 characters, and empty is allowed. Null and over-length values are
                ' handled as in MessageType.
                If value.Length > 2 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(2)
                End If
                mstrMessageStatus = value
            Catch ex As Exception
                mobjBusErr.Add("Message Status", ex.Message)
            End Try
        End Set
    End Property

    Public Property DocumentStatus() As String Implements ITradeNetMessage.DocumentStatus
        Get
            Return mstrDocumentStatus
        End Get
        Set(ByVal value As String)
            Try
                ' Up to 2 characters, and empty is allowed. Null and over-length values are
                ' handled as in MessageType.
                If value.Length > 2 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(2)
                End If
                mstrDocumentStatus = value
            Catch ex As Exception
                mobjBusErr.Add("Document Status", ex.Message)
            End Try
        End Set
    End Property

    Public Property SentInterchangeNumber() As String Implements ITradeNetMessage.SentInterchangeNumber
        Get
            Return mstrSentInterchangeNumber
        End Get
        Set(ByVal value As String)
            Try
                ' Up to 14 characters, and empty is allowed. Null and over-length values are
                ' handled as in MessageType.
                If value.Length > 14 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(14)
                End If
                mstrSentInterchangeNumber = value
            Catch ex As Exception
                mobjBusErr.Add("Sent Interchange Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property ReceivedInterchangeNumber() As String Implements ITradeNetMessage.ReceivedInterchangeNumber
        Get
            Return mstrReceivedInterchangeNumber
        End Get
        Set(ByVal value As String)
            Try
                ' Up to 14 characters, and empty is allowed. Null and over-length values are
                ' handled as in MessageType.
                If value.Length > 14 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(14)
                End If
                mstrReceivedInterchangeNumber = value
            Catch ex As Exception
                mobjBusErr.Add("Received Interchange Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The date properties take any value without checks. A date that is never set stays at
    ''' DateTime.MinValue.
    ''' </summary>
    Public Property DateCreated() As DateTime Implements ITradeNetMessage.DateCreated
        Get
            Return mdteDateCreated
        End Get
        Set(ByVal value As DateTime)
            mdteDateCreated = value
        End Set
    End Property

    Public Property DateSubmitted() As DateTime Implements ITradeNetMessage.DateSubmitted
        Get
            Return mdteDateSubmitted
        End Get
        Set(ByVal value As DateTime)
            mdteDateSubmitted = value
        End Set
    End Property

    Public Property DateReceived() As DateTime Implements ITradeNetMessage.DateReceived
        Get
            Return mdteDateReceived
        End Get
        Set(ByVal value As DateTime)
            mdteDateReceived = value
        End Set
    End Property

    Public Property DateLastSaved() As DateTime Implements ITradeNetMessage.DateLastSaved
        Get
            Return mdteDateLastSaved
        End Get
        Set(ByVal value As DateTime)
            mdteDateLastSaved = value
        End Set
    End Property

    Public Property TaskID() As String Implements ITradeNetMessage.TaskID
        Get
            Return mstrTaskID
        End Get
        Set(ByVal value As String)
            Try
                ' Up to 10 characters, and empty is allowed. Null and over-length values are
                ' handled as in MessageType.
                If value.Length > 10 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(10)
                End If
                mstrTaskID = value
            Catch ex As Exception
                mobjBusErr.Add("Task ID", ex.Message)
            End Try
        End Set
    End Property

    Public Property TimeStamp() As DateTime Implements ITradeNetMessage.TimeStamp
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal value As DateTime)
            mdteTimeStamp = value
        End Set
    End Property

    Public Property PermitPrintIndicator() As Boolean Implements ITradeNetMessage.PermitPrintIndicator
        Get
            Return mbolPermitPrintIndicator
        End Get
        Set(ByVal value As Boolean)
            mbolPermitPrintIndicator = value
        End Set
    End Property

#End Region

#Region "CRUD"
    Public Function GetBusinessRules() As BusinessErrors Implements ITradeNetMessage.GetBusinessRules
        GetBusinessRules = Validation.GetBusinessRules(Me)

    End Function

    ''' <summary>
    ''' Loads message rows that match both the CR number and the user ID exactly. No other filters
    ''' are applied.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IBaseInterface.LoadProxy

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim objDS As New DataSet
        ' When the database type is not recognised, or when a database error is caught, the result
        ' is the empty DataSet created above. Callers cannot tell either case apart from a query
        ' that found no rows.
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objMySQLConnection As MySqlConnection = New MySqlConnection(strConnString)
                Dim objMySQLCommand As MySqlCommand = New MySqlCommand()
                Dim objMySQLDataAdapter As MySqlDataAdapter = New MySqlDataAdapter(objMySQLCommand)
                Try
                    objMySQLConnection.Open()
                    With objMySQLCommand
                        .Connection = objMySQLConnection
                        ' 120 seconds for the command to run. This is independent of how long the
                        ' connection takes to open.
                        .CommandTimeout = 120
                        ' MySQL Connector/NET binds "?name" placeholders here, while SQL Server
                        ' and SQLite use "@name". Keep the prefix matching the provider if this
                        ' text is changed.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    objMySQLDataAdapter.Fill(objDS)
                    objMySQLCommand = Nothing
                    objMySQLConnection.Close()
                Catch objSQLException As MySqlException
                    ' Only administrators get the extra LogNoPrompt entry.
                    ' ErrorDatabase.LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQLException)
                    End If
                    ErrorDatabase.LogException(objSQLException)
                Catch ex As Exception
                    ' Errors other than the provider exception caught above are not shown or
                    ' logged here. They reach the caller.
                    Throw ex
                Finally
                    objMySQLConnection.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objSQLConnection As SqlConnection = New SqlConnection(strConnString)
                Dim objSQLCommand As SqlCommand = New SqlCommand()
                Dim objSQLDataAdapter As SqlDataAdapter = New SqlDataAdapter(objSQLCommand)
                Try
                    objSQLConnection.Open()
                    With objSQLCommand
                        .Connection = objSQLConnection
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks. Rows from uncommitted
                        ' transactions can therefore appear in the result.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    objSQLDataAdapter.Fill(objDS)
                    objSQLCommand = Nothing
                    objSQLConnection.Close()
                Catch objSQLException As SqlException
                    mstrErrorMessage = ""
                    ' The SQL Server error number is looked up for a user-facing text. A blank
                    ' lookup falls back to the generic message below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQLException.Number.ToString())
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("TradeNet Message - Database SQL General Error.  Error has been logged.", "Load TradeNet Message")
                    Else
                        MessageBox.Show("TradeNet Message - " + mstrErrorMessage, "Load TradeNet Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQLException)
                    End If
                    ErrorDatabase.LogException(objSQLException)
                Catch ex As Exception
                    Throw ex
                Finally
                    objSQLConnection.Close()
                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objSQLiteConnection As SQLiteConnection = New SQLiteConnection(strConnString)
                Dim objSQLiteCommand As SQLiteCommand = New SQLiteCommand()
                Dim objSQLiteDataAdapter As SQLiteDataAdapter = New SQLiteDataAdapter(objSQLiteCommand)
                Try
                    objSQLiteConnection.Open()
                    With objSQLiteCommand
                        .Connection = objSQLiteConnection
                        .CommandTimeout = 120
                        ' SQLite has no NOLOCK hint, so this is the plain form of the SQL Server
                        ' query.
                        .CommandText = "SELECT * FROM TTEC_TED_TRADENET_MESSAGE WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    objSQLiteDataAdapter.Fill(objDS)
                    objSQLiteCommand = Nothing
                    objSQLiteConnection.Close()
                Catch objSQLException As SQLiteException
                    ' SQLite errors show the provider's own message text in the dialog. No lookup
                    ' table is used for them.
                    MessageBox.Show("TradeNet Message - " + objSQLException.Message, "Load TradeNet Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQLException)
                    End If
                    ErrorDatabase.LogException(objSQLException)
                Catch ex As Exception
                    Throw ex
                Finally
                    objSQLiteConnection.Close()
                End Try
            ' Shows a dialog and returns an empty DataSet.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        LoadProxy = objDS
    End Function

    ''' <summary>
    ''' Loads messages joined with their permit updates. The CR number is always a filter; user,
    ''' job, message family, job reference and permit number are used only when non-blank, and
    ''' the permit approval date range only when neither end is CalnoRixConstant.MinDate.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String,
                              ByVal strMessageType As String, ByVal strPermitNumber As String,
                              ByVal strJobNumberReference As String, ByVal dtePermitApprovalDateFrom As Date,
                              ByVal dtePermitApprovalDateTo As Date) As DataSet Implements ITradeNetMessage.LoadProxy

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim objDS As New DataSet
        Select Case strDatabaseType
            Case "MySQL"

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objSQLConnection As SqlConnection = New SqlConnection(strConnString)
                Dim objSQLCommand As SqlCommand = New SqlCommand()
                Dim objSQLDataAdapter As SqlDataAdapter = New SqlDataAdapter(objSQLCommand)
                Dim strApprovalDateTo, strApprovalDateFrom As String
                strApprovalDateTo = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strApprovalDateFrom = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)
                Try
                    objSQLConnection.Open()
                    With objSQLCommand
                        .Connection = objSQLConnection
                        .CommandTimeout = 120
                        ' DISTINCT * spans the columns of both tables. It only collapses joined
                        ' rows that match in every column of message and update alike.
                        .CommandText = "Select DISTINCT * FROM TTEC_TED_TRADENET_MESSAGE a WITH(NOLOCK) JOIN TTEC_TED_UPDATE b WITH(NOLOCK) " +
                                       "ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID) " +
                                       "WHERE ("
                        ' The CR number condition is always added, even when blank, and it comes
                        ' first. That lets every optional clause below begin with " AND". The
                        ' closing ")" added after them pairs with the "WHERE (" above.
                        .CommandText &= "a.CR_Number = @CR_Number"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        ' Each optional filter is added only when its value is non-blank after
                        ' trimming. The untrimmed value is what gets bound. For example, " U1 "
                        ' adds the clause but matches only " U1 ". The clause text and its
                        ' parameter are always added together, so names and placeholders stay
                        ' paired.
                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If
                        If Len(Trim(strJobNumber)) > 0 Then
                            .CommandText &= " AND a.Job_Number = @Job_Number"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        End If
                        If Len(Trim(strMessageType)) > 0 Then
                            ' Only the first three characters choose the message family. For
                            ' example, "IPTUPD" gives "IPT", which matches both IPTUPD and IPTUPT.
                            ' A prefix not listed here adds no clause, so every message type is
                            ' returned. "ALL" is narrower than no filter, because it keeps only
                            ' these eight types.
                            Select Case Mid(strMessageType, 1, 3)
                                Case "ALL"
                                    .CommandText &= " AND (a.Message_Type = 'IPTUPD' OR a.Message_Type = 'IPTUPT' " +
                                                    "OR a.Message_Type = 'INPUPD' OR a.Message_Type = 'INPUPT' " +
                                                    "OR a.Message_Type = 'OUTUPD' OR a.Message_Type = 'OUTUPT' " +
                                                    "OR a.Message_Type = 'TNPUPD' OR a.Message_Type = 'TNPUPT')"
                                Case "IPT"
                                    .CommandText &= " AND (a.Message_Type = 'IPTUPD' OR a.Message_Type = 'IPTUPT')"
                                Case "INP"
                                    .CommandText &= " AND (a.Message_Type = 'INPUPD' OR a.Message_Type = 'INPUPT')"
                                Case "OUT"
                                    .CommandText &= " AND (a.Message_Type = 'OUTUPD' OR a.Message_Type = 'OUTUPT')"
                                Case "TNP"
                                    .CommandText &= " AND (a.Message_Type = 'TNPUPD' OR a.Message_Type = 'TNPUPT')"
                            End Select
                        End If
                        If Len(Trim(strJobNumberReference)) > 0 Then
                            .CommandText &= " AND b.Task_ID = @Task_ID"
                            ' Mid(..., 3) drops the first two characters before matching Task_ID.
                            ' For example, "AB12345" is matched as "12345". A reference of one or
                            ' two characters gives an empty string, so the query looks for Task_ID
                            ' = ''.
                            .Parameters.AddWithValue("@Task_ID", Mid(strJobNumberReference, 3))
                        End If
                        If Len(Trim(strPermitNumber)) > 0 Then
                            .CommandText &= " AND b.Update_Permit_Number = @Update_Permit_Number"
                            .Parameters.AddWithValue("@Update_Permit_Number", strPermitNumber)
                        End If
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate() And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate() Then
                            ' The range is the job's permit approval date, widened to whole days.
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                            .CommandText &= " AND EXISTS (SELECT 1 FROM TTEC_TED_PERMIT c WITH(NOLOCK) WHERE c.Job_Number = a.Job_Number AND c.CR_Number = a.CR_Number AND c.User_ID = a.User_ID" +
                                            " AND c.Permit_Approval_Date >= @Permit_Approval_Date_From AND c.Permit_Approval_Date <= @Permit_Approval_Date_To)"
                            .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                        End If
                        .CommandText &= ")"
                    End With
                    objSQLDataAdapter.Fill(objDS)
                    objSQLCommand = Nothing
                    objSQLConnection.Close()
                Catch objSQLException As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQLException.Number.ToString())
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("TradeNet Message - Database SQL General Error.  Error has been logged.", "Load TradeNet Message")
                    Else
                        MessageBox.Show("TradeNet Message - " + mstrErrorMessage, "Load TradeNet Message")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQLException)
                    End If
                    ErrorDatabase.LogException(objSQLException)
                Catch ex As Exception
                    Throw ex
                Finally
                    strApprovalDateTo = Nothing
                    strApprovalDateFrom = Nothing
                    objSQLConnection.Close()
                End Try
            Case "SQLite"
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objSQLiteConnection As SQLiteConnection = New SQLiteConnection(strConnString)
                Dim objSQLiteCommand As SQLiteCommand = New SQLiteCommand()
                Dim objSQLiteDataAdapter As SQLiteDataAdapter = New SQLiteDataAdapter(objSQLiteCommand)
                Dim strApprovalDateTo, strApprovalDateFrom As String
                strApprovalDateTo = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateTo)
                strApprovalDateFrom = CalnoRixDate.StringFormatDateNow(dtePermitApprovalDateFrom)
                Try
                    objSQLiteConnection.Open()
                    With objSQLiteCommand
                        .Connection = objSQLiteConnection
                        .CommandTimeout = 120
                        .CommandText = "Select DISTINCT * FROM TTEC_TED_TRADENET_MESSAGE a JOIN TTEC_TED_UPDATE b " +
                                       "ON (a.Job_Number = b.Job_Number AND a.CR_Number = b.CR_Number AND a.User_ID = b.User_ID) " +
                                       "WHERE ("
                        .CommandText &= "a.CR_Number = @CR_Number"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        If Len(Trim(strUserID)) > 0 Then
                            .CommandText &= " AND a.User_ID = @User_ID"
                            .Parameters.AddWithValue("@User_ID", strUserID)
                        End If
                        If Len(Trim(strJobNumber)) > 0 Then
                            .CommandText &= " AND a.Job_Number = @Job_Number"
                            .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        End If
                        If Len(Trim(strMessageType)) > 0 Then
                            Select Case Mid(strMessageType, 1, 3)
                                Case "ALL"
                                    .CommandText &= " AND (a.Message_Type = 'IPTUPD' OR a.Message_Type = 'IPTUPT' " +
                                                    "OR a.Message_Type = 'INPUPD' OR a.Message_Type = 'INPUPT' " +
                                                    "OR a.Message_Type = 'OUTUPD' OR a.Message_Type = 'OUTUPT' " +
                                                    "OR a.Message_Type = 'TNPUPD' OR a.Message_Type = 'TNPUPT')"
                                Case "IPT"
                                    .CommandText &= " AND (a.Message_Type = 'IPTUPD' OR a.Message_Type = 'IPTUPT')"
                                Case "INP"
                                    .CommandText &= " AND (a.Message_Type = 'INPUPD' OR a.Message_Type = 'INPUPT')"
                                Case "OUT"
                                    .CommandText &= " AND (a.Message_Type = 'OUTUPD' OR a.Message_Type = 'OUTUPT')"
                                Case "TNP"
                                    .CommandText &= " AND (a.Message_Type = 'TNPUPD' OR a.Message_Type = 'TNPUPT')"
                            End Select
                        End If
                        If Len(Trim(strJobNumberReference)) > 0 Then
                            .CommandText &= " AND b.Task_ID = @Task_ID"
                            .Parameters.AddWithValue("@Task_ID", Mid(strJobNumberReference, 3))
                        End If
                        If Len(Trim(strPermitNumber)) > 0 Then
                            .CommandText &= " AND b.Update_Permit_Number = @Update_Permit_Number"
                            .Parameters.AddWithValue("@Update_Permit_Number", strPermitNumber)
                        End If
                        If dtePermitApprovalDateTo <> CalnoRixConstant.MinDate() And dtePermitApprovalDateFrom <> CalnoRixConstant.MinDate() Then
                            ' The range is the job's permit approval date, widened to whole days.
                            dtePermitApprovalDateFrom = New Date(dtePermitApprovalDateFrom.Year, dtePermitApprovalDateFrom.Month, dtePermitApprovalDateFrom.Day, 0, 0, 0)
                            dtePermitApprovalDateTo = New Date(dtePermitApprovalDateTo.Year, dtePermitApprovalDateTo.Month, dtePermitApprovalDateTo.Day, 23, 59, 59)
                            .CommandText &= " AND EXISTS (SELECT 1 FROM TTEC_TED_PERMIT c WHERE c.Job_Number = a.Job_Number AND c.CR_Number = a.CR_Number AND c.User_ID = a.User_ID" +
                                            " AND c.Permit_Approval_Date >= @Permit_Approval_Date_From AND c.Permit_Approval_Date <= @Permit_Approval_Date_To)"
                            .Parameters.AddWithValue("@Permit_Approval_Date_From", dtePermitApprovalDateFrom)
                            .Parameters.AddWithValue("@Permit_Approval_Date_To", dtePermitApprovalDateTo)
                        End If
                        .CommandText &= ")"
                    End With
                    objSQLiteDataAdapter.Fill(objDS)
                    objSQLiteCommand = Nothing
                    objSQLiteConnection.Close()
                Catch objSQLException As SQLiteException
                    MessageBox.Show("TradeNet Message - " + objSQLException.Message, "Load TradeNet Message")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQLException)
                    End If
                    ErrorDatabase.LogException(objSQLException)
                Catch ex As Exception
                    Throw ex
                Finally
                    strApprovalDateTo = Nothing
                    strApprovalDateFrom = Nothing
                    objSQLiteConnection.Close()
                End Try
            ' Shows a dialog and returns an empty DataSet.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        LoadProxy = objDS
    End Function

#End Region

End Class
