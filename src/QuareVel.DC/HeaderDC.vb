Imports TradEConnectShared
Imports TradEConnectDC
Imports Business.Rules.Base.Validate
Imports Business.Rules.Base.Errors
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports MySql.Data.MySqlClient
Imports CalnoRix.Utilities
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms

Partial Public Class HeaderDC
    Inherits MarshalByRefObject
    Implements IHeader

#Region " Class Level Variables "

    ''' <summary>
    ''' Holds one declaration header. Setters never throw on bad input: each failure is added to
    ''' mobjBusErr under the field's display name, and the field keeps its previous value. The
    ''' class derives from MarshalByRefObject, so a caller in another application domain works
    ''' on this instance by reference rather than on a copy.
    ''' </summary>
    Private mstrErrorMessage As String = ""

    ''' <summary>
    ''' Every validating setter writes here, so it must exist before any property is assigned.
    ''' </summary>
    Private mobjBusErr As New BusinessErrors
    Private mobjVal As Validation

#End Region

#Region " Public Properties "

    Private mstrJobNumber As String
    ''' <summary>
    ''' Job Number, CR Number and User ID are the only required fields; all other text fields
    ''' accept an empty string.
    ''' </summary>
    Public Property JobNumber() As String Implements IHeader.JobNumber
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal value As String)
            ' The setter checks null, then empty, then length, and stops at the first failure,
            ' so each bad assignment records exactly one error.
            Try
                ' A Nothing value is caught below and recorded under "Job Number" rather than
                ' being thrown to the caller.
                If value Is Nothing Then
                    Throw New ArgumentNullException("Job Number")
                End If

                If value.Length = 0 Then
                    Throw New Errors.ZeroLengthException
                End If

                ' The limit is inclusive: 12 characters are stored, while 13 are rejected with
                ' the limit as the message.
                If (value.Length > 12) Then
                    Throw New Errors.MaximumLengthException(12)
                End If

                mstrJobNumber = value
            Catch ex As Exception
                ' The key is the display name, not the property name, so rule messages can be
                ' shown to the user as they are.
                mobjBusErr.Add("Job Number", ex.Message)
            End Try
        End Set
    End Property

    Private mstrCRNumber As String
    ''' <summary>
    ''' Same rules as JobNumber, with a 20-character limit. LoadProxy filters on this value and
    ''' UserID.
    ''' </summary>
    Public Property CRNumber() As String Implements IHeader.CRNumber
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal value As String)
            Try
                If value Is Nothing Then
                    Throw New ArgumentNullException("CR Number")
                End If

                If value.Length = 0 Then
                    Throw New Errors.ZeroLengthException
                End If

                If (value.Length > 20) Then
                    Throw New Errors.MaximumLengthException(20)
                End If

                mstrCRNumber = value
            Catch ex As Exception
                mobjBusErr.Add("CR Number", ex.Message)
            End Try
        End Set
    End Property

    Private mstrUserID As String
    ''' <summary>
    ''' Same rules as JobNumber, with an 18-character limit.
    ''' </summary>
    Public Property UserID() As String Implements IHeader.UserID
        Get
            Return mstrUserID
        End Get
        Set(ByVal value As String)
            Try
                If value Is Nothing Then
                    Throw New ArgumentNullException("User ID")
                End If

                If value.Length = 0 Then
                    Throw New Errors.ZeroLengthException
                End If

                If (value.Length > 18) Then
                    Throw New Errors.MaximumLengthException(18)
                End If

                mstrUserID = value
            Catch ex As Exception
                mobjBusErr.Add("User ID", ex.Message)
            End Try
        End Set
    End Property

    Private mstrMessageReference As String
    ''' <summary>
    ''' Optional: an empty string is accepted. Because nothing is checked before .Length, a
    ''' Nothing value raises an exception that the catch records under "Message Reference". The
    ''' remaining text setters behave the same way on Nothing.
    ''' </summary>
    Public Property MessageReference() As String Implements IHeader.MessageReference
        Get
            Return mstrMessageReference
        End Get
        Set(ByVal value As String)
            Try

                ' The limit is inclusive: 14 characters pass and 15 are rejected.
                If (value.Length > 14) Then
                    Throw New Errors.MaximumLengthException(14)
                End If

                mstrMessageReference = value
            Catch ex As Exception
                mobjBusErr.Add("Message Reference", ex.Message)
            End Try
        End Set
    End Property

    Private mstrUCRID As String
    Public Property UCRID() As String Implements IHeader.UCRID
        Get
            Return mstrUCRID
        End Get
        Set(ByVal value As String)
            Try
                If (value.Length > 17) Then
                    Throw New Errors.MaximumLengthException(17)
                End If

                mstrUCRID = value
            Catch ex As Exception
                mobjBusErr.Add("UCR ID", ex.Message)
            End Try
        End Set
    End Property

    Private mdteUCRDate As String
    ''' <summary>
    ''' Held as text rather than a date, so only its length is checked here and no date format
    ''' is enforced.
    ''' </summary>
    Public Property UCRDate() As String Implements IHeader.UCRDate
        Get
            Return mdteUCRDate
        End Get
        Set(ByVal value As String)
            Try
                ' On a String, ToString returns the same text, so this is the same check as
                ' value.Length > 8.
                If value.ToString.Length > 8 Then
                    Throw New Errors.MaximumLengthException(8)
                End If

                mdteUCRDate = value
            Catch ex As Exception
                mobjBusErr.Add("UCR Date", ex.Message)
            End Try
        End Set
    End Property

    Private mintUCRSequence As String
    ''' <summary>
    ''' Held as text, so a sequence such as "00042" keeps its leading zeros. Up to 5 characters
    ''' are allowed.
    ''' </summary>
    Public Property UCRSequence() As String Implements IHeader.UCRSequence
        Get
            Return mintUCRSequence
        End Get
        Set(ByVal value As String)
            Try
                If value.ToString.Length > 5 Then
                    Throw New Errors.MaximumLengthException(5)
                End If

                mintUCRSequence = value
            Catch ex As Exception
                mobjBusErr.Add("UCR Sequence", ex.Message)
            End Try
        End Set
    End Property

    Private mstrDeclarantID As String
    Public Property DeclarantID() As String Implements IHeader.DeclarantID
        Get
            Return mstrDeclarantID
        End Get
        Set(ByVal value As String)
            Try
                If value.ToString.Length > 17 Then
                    Throw New Errors.MaximumLengthException(17)
                End If

                mstrDeclarantID = value
            Catch ex As Exception
                mobjBusErr.Add("Declarant ID", ex.Message)
            End Try
        End Set
    End Property

    Private mstrIssuingAuthorityID As String
    Public Property IssuingAuthorityID() As String Implements IHeader.IssuingAuthorityID
        Get
            Return mstrIssuingAuthorityID
        End Get
        Set(ByVal value As String)
            Try
                If value.Length > 17 Then
                    Throw New Errors.MaximumLengthException(17)
                End If

                mstrIssuingAuthorityID = value
            Catch ex As Exception
                mobjBusErr.Add("Issuing Authority ID", ex.Message)
            End Try
        End Set
    End Property

    Private mstrMessageType As String
    Public Property MessageType() As String Implements IHeader.MessageType
        Get
            Return mstrMessageType
        End Get
        Set(ByVal value As String)
            Try
                If value.Length > 7 Then
                    Throw New Errors.MaximumLengthException(7)
                End If

                mstrMessageType = value
            Catch ex As Exception
                mobjBusErr.Add("Message Type", ex.Message)
            End Try
        End Set
    End Property

    Private mstrDeclarationType As String
    Public Property DeclarationType() As String Implements IHeader.DeclarationType
        Get
            Return mstrDeclarationType
        End Get
        Set(ByVal value As String)
            Try
                If value.Length > 7 Then
                    Throw New Errors.MaximumLengthException(7)
                End If

                mstrDeclarationType = value
            Catch ex As Exception
                mobjBusErr.Add("Declaration Type", ex.Message)
            End Try
        End Set
    End Property

    Private mstrApplicationType As String
    Public Property ApplicationType() As String Implements IHeader.ApplicationType
        Get
            Return mstrApplicationType
        End Get
        Set(ByVal value As String)
            Try
                ' Application Type, Banker Guarantee Code and Cancellation Reason Code all
                ' allow at most 3 characters.
                If value.Length > 3 Then
                    Throw New Errors.MaximumLengthException(3)
                End If

                mstrApplicationType = value
            Catch ex As Exception
                mobjBusErr.Add("Application Type", ex.Message)
            End Try
        End Set
    End Property

    Private mbolDeclarationIndicator As Boolean
    Public Property DeclarationIndicator() As Boolean Implements IHeader.DeclarationIndicator
        Get
            Return mbolDeclarationIndicator
        End Get
        Set(ByVal value As Boolean)
            mbolDeclarationIndicator = value
        End Set
    End Property

    Private mstrPreviousPermitNumber As String
    Public Property PreviousPermitNumber() As String Implements IHeader.PreviousPermitNumber
        Get
            Return mstrPreviousPermitNumber
        End Get
        Set(ByVal value As String)
            Try
                ' Previous Permit Number and the five Certificate Additional Information
                ' fields share the same 35-character limit.
                If value.Length > 35 Then
                    Throw New Errors.MaximumLengthException(35)
                End If

                mstrPreviousPermitNumber = value
            Catch ex As Exception
                mobjBusErr.Add("Previous Permit Number", ex.Message)
            End Try
        End Set
    End Property

    Private mstrCertificateAdditionalInformation1 As String
    Public Property CertificateAdditionalInformation1() As String Implements IHeader.CertificateAdditionalInformation1
        Get
            Return mstrCertificateAdditionalInformation1
        End Get
        Set(ByVal value As String)
            Try
                If value.Length > 35 Then
                    Throw New Errors.MaximumLengthException(35)
                End If

                mstrCertificateAdditionalInformation1 = value
            Catch ex As Exception
                mobjBusErr.Add("Certificate Additional Information 1", ex.Message)
            End Try
        End Set
    End Property

    Private mstrCertificateAdditionalInformation2 As String
    Public Property CertificateAdditionalInformation2() As String Implements IHeader.CertificateAdditionalInformation2
        Get
            Return mstrCertificateAdditionalInformation2
        End Get
        Set(ByVal value As String)
            Try
                If value.Length > 35 Then
                    Throw New Errors.MaximumLengthException(35)
                End If

                mstrCertificateAdditionalInformation2 = value
            Catch ex As Exception
                mobjBusErr.Add("Certificate Additional Information 2", ex.Message)
            End Try
        End Set
    End Property

    Private mstrCertificateAdditionalInformation3 As String
    Public Property CertificateAdditionalInformation3() As String Implements IHeader.CertificateAdditionalInformation3
        Get
            Return mstrCertificateAdditionalInformation3
        End Get
        Set(ByVal value As String)
            Try
                If value.Length > 35 Then
                    Throw New Errors.MaximumLengthException(35)
                End If

                mstrCertificateAdditionalInformation3 = value
            Catch ex As Exception
                mobjBusErr.Add("Certificate Additional Information 3", ex.Message)
            End Try
        End Set
    End Property

    Private mstrCertificateAdditionalInformation4 As String
    Public Property CertificateAdditionalInformation4() As String Implements IHeader.CertificateAdditionalInformation4
        Get
            Return mstrCertificateAdditionalInformation4
        End Get
        Set(ByVal value As String)
            Try
                If value.Length > 35 Then
                    Throw New Errors.MaximumLengthException(35)
                End If

                mstrCertificateAdditionalInformation4 = value
            Catch ex As Exception
                mobjBusErr.Add("Certificate Additional Information 4", ex.Message)
            End Try
        End Set
    End Property

    Private mstrCertificateAdditionalInformation5 As String
    Public Property CertificateAdditionalInformation5() As String Implements IHeader.CertificateAdditionalInformation5
        Get
            Return mstrCertificateAdditionalInformation5
        End Get
        Set(ByVal value As String)
            Try
                If value.Length > 35 Then
                    Throw New Errors.MaximumLengthException(35)
                End If

                mstrCertificateAdditionalInformation5 = value
            Catch ex As Exception
                mobjBusErr.Add("Certificate Additional Information 5", ex.Message)
            End Try
        End Set
    End Property

    Private mstrAdditionalRecipientID1 As String
    Public Property AdditionalRecipientID1() As String Implements IHeader.AdditionalRecipientID1
        Get
            Return mstrAdditionalRecipientID1
        End Get
        Set(ByVal value As String)
            Try
                ' The three Additional Recipient IDs use the same 17-character limit as
                ' DeclarantID and IssuingAuthorityID.
                If value.Length > 17 Then
                    Throw New Errors.MaximumLengthException(17)
                End If

                mstrAdditionalRecipientID1 = value
            Catch ex As Exception
                mobjBusErr.Add("Additional Recipient ID 1", ex.Message)
            End Try
        End Set
    End Property

    Private mstrAdditionalRecipientID2 As String
    Public Property AdditionalRecipientID2() As String Implements IHeader.AdditionalRecipientID2
        Get
            Return mstrAdditionalRecipientID2
        End Get
        Set(ByVal value As String)
            Try
                If value.Length > 17 Then
                    Throw New Errors.MaximumLengthException(17)
                End If

                mstrAdditionalRecipientID2 = value
            Catch ex As Exception
                mobjBusErr.Add("Additional Recipient ID 2", ex.Message)
            End Try
        End Set
    End Property

    Private mstrAdditionalRecipientID3 As String
    Public Property AdditionalRecipientID3() As String Implements IHeader.AdditionalRecipientID3
        Get
            Return mstrAdditionalRecipientID3
        End Get
        Set(ByVal value As String)
            Try
                If value.Length > 17 Then
                    Throw New Errors.MaximumLengthException(17)
                End If

                mstrAdditionalRecipientID3 = value
            Catch ex As Exception
                mobjBusErr.Add("Additional Recipient ID 3", ex.Message)
            End Try
        End Set
    End Property

    Private mstrBankerGuaranteeCode As String
    Public Property BankerGuaranteeCode() As String Implements IHeader.BankerGuaranteeCode
        Get
            Return mstrBankerGuaranteeCode
        End Get
        Set(ByVal value As String)
            Try
                If value.Length > 3 Then
                    Throw New Errors.MaximumLengthException(3)
                End If

                mstrBankerGuaranteeCode = value
            Catch ex As Exception
                mobjBusErr.Add("Banker Guarantee Code", ex.Message)
            End Try
        End Set
    End Property

    Private mstrCancellationReasonCode As String
    Public Property CancellationReasonCode() As String Implements IHeader.CancellationReasonCode
        Get
            Return mstrCancellationReasonCode
        End Get
        Set(ByVal value As String)
            Try
                If value.Length > 3 Then
                    Throw New Errors.MaximumLengthException(3)
                End If

                mstrCancellationReasonCode = value
            Catch ex As Exception
                mobjBusErr.Add("Cancellation Reason Code", ex.Message)
            End Try
        End Set
    End Property

    Private mbolStrategicGoodsIndicator As Boolean
    Public Property StrategicGoodsIndicator() As Boolean Implements IHeader.StrategicGoodsIndicator
        Get
            Return mbolStrategicGoodsIndicator
        End Get
        Set(ByVal value As Boolean)
            mbolStrategicGoodsIndicator = value
        End Set
    End Property

    Private mbolSeastoreGoodsIndicator As Boolean
    Public Property SeastoreGoodsIndicator() As Boolean Implements IHeader.SeastoreGoodsIndicator
        Get
            Return mbolSeastoreGoodsIndicator
        End Get
        Set(ByVal value As Boolean)
            mbolSeastoreGoodsIndicator = value
        End Set
    End Property

    Private mbolWithCOIndicator As Boolean
    Public Property WithCOIndicator() As Boolean Implements IHeader.WithCOIndicator
        Get
            Return mbolWithCOIndicator
        End Get
        Set(ByVal value As Boolean)
            mbolWithCOIndicator = value
        End Set
    End Property

    Private mbolCompleteIndicator As Boolean
    Public Property CompleteIndicator() As Boolean Implements IHeader.CompleteIndicator
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal value As Boolean)
            mbolCompleteIndicator = value
        End Set
    End Property

    Private mstrTaskID As String
    Public Property TaskID() As String Implements IHeader.TaskID
        Get
            Return mstrTaskID
        End Get
        Set(ByVal value As String)
            Try
                ' The limit is inclusive: a 10-character task ID is stored and an 11-character
                ' one is rejected.
                If value.Length > 10 Then
                    Throw New Errors.MaximumLengthException(10)
                End If

                mstrTaskID = value
            Catch ex As Exception
                mobjBusErr.Add("Task ID", ex.Message)
            End Try
        End Set
    End Property

    Private mdteTimeStamp As DateTime
    Public Property TimeStamp() As DateTime Implements IHeader.TimeStamp
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal value As DateTime)
            mdteTimeStamp = value
        End Set
    End Property

    Private mdteSubmissionDatetime As DateTime
    Public Property SubmissionDatetime() As DateTime Implements IHeader.SubmissionDatetime
        Get
            Return mdteSubmissionDatetime
        End Get
        Set(ByVal value As DateTime)
            mdteSubmissionDatetime = value
        End Set
    End Property

    Private mbolDutyExemptionIndicator As Boolean
    Public Property DutyExemptionIndicator() As Boolean Implements IHeader.DutyExemptionIndicator
        Get
            Return mbolDutyExemptionIndicator
        End Get
        Set(ByVal value As Boolean)
            mbolDutyExemptionIndicator = value
        End Set
    End Property

#End Region

#Region " Class Methods "

    ''' <summary>
    ''' Rule checking is handed to Validation with this instance, so it sees the values that
    ''' were accepted by the setters.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements IHeader.GetBusinessRules
        Return Validation.GetBusinessRules(Me)
    End Function

    ''' <summary>
    ''' Returns the header rows that match both the CR number and the user ID. The DataSet comes
    ''' back empty, not Nothing, when no row matches, when the configured database type is not
    ''' one of the three cases, or when a database error is caught and logged below.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, _
                         ByVal strUserID As String) As DataSet Implements IHeader.LoadProxy

        ' The database type is matched case-sensitively against "MySQL", "SQLEXPRESS" and
        ' "SQLite"; any other value runs no query.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        ' This is created before the Select so that every path, including a failure path,
        ' returns a DataSet.
        Dim dd As New DataSet

        Select Case strDatabaseType
            Case "MySQL"

                Dim strMySQLConnString As String
                strMySQLConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim mySQLConn As New MySqlConnection(strMySQLConnString)
                Dim mySQLCmd As New MySqlCommand
                Dim mySQLDA As New MySqlDataAdapter(mySQLCmd)

                Try
                    mySQLConn.Open()

                    With mySQLCmd
                        .Connection = mySQLConn
                        ' The timeout is in seconds, so each query may run for up to two
                        ' minutes before the provider gives up.
                        .CommandTimeout = 120

                        ' MySQL Connector/NET marks named parameters with "?", while the other
                        ' two providers use "@".
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                        ' Both values are bound as parameters, so quotes or other SQL
                        ' characters in them cannot change the query text.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With

                    mySQLDA.Fill(dd)
                    ' The command and connection are released only after Fill has read the
                    ' result into dd.
                    mySQLCmd = Nothing
                    mySQLConn.Close()
                Catch exSQL As MySqlException

                    ' Administrators get an extra log entry without a prompt. ErrorDatabase
                    ' logs the exception for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If

                    ErrorDatabase.LogException(exSQL)

                Catch ex As Exception
                    Throw ex
                Finally
                    mySQLConn.Close()
                End Try

            Case "SQLEXPRESS"

                Dim strSQLConnString As String
                strSQLConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim sqlConn As New SqlConnection(strSQLConnString)
                Dim SQLCmd As New SqlCommand
                Dim sqlDA As New SqlDataAdapter(SQLCmd)

                Try
                    sqlConn.Open()

                    With SQLCmd
                        .Connection = sqlConn
                        .CommandTimeout = 120

                        ' NOLOCK reads without taking shared locks, so the query is not
                        ' blocked by writers, but it can return rows that are not yet
                        ' committed.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    sqlDA.Fill(dd)
                    SQLCmd = Nothing
                    sqlConn.Close()

                Catch exSQL As SqlException

                    ' The message is cleared first so that text left from an earlier failure
                    ' is never shown for this one.
                    mstrErrorMessage = ""

                    ' A message is looked up for the SQL Server error number. When the lookup
                    ' returns blank text, the user sees the general message instead.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, exSQL.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Header - Database SQL General Error.  Error has been logged.", "Load Header")
                    Else
                        MessageBox.Show("Header - " & mstrErrorMessage, "Load Header")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If

                    ErrorDatabase.LogException(exSQL)

                Catch ex As Exception
                    Throw ex
                Finally
                    sqlConn.Close()
                End Try

            Case "SQLite"

                Dim strSQLiteConnString As String
                strSQLiteConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim sqLiteConn As New SQLiteConnection(strSQLiteConnString)
                Dim SQLiteCmd As New SQLiteCommand
                Dim sqliteDa As New SQLiteDataAdapter(SQLiteCmd)

                Try
                    sqLiteConn.Open()

                    With SQLiteCmd
                        .Connection = sqLiteConn
                        .CommandTimeout = 120

                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    sqliteDa.Fill(dd)
                    SQLiteCmd = Nothing
                    sqLiteConn.Close()
                Catch exSQL As SQLiteException

                    ' For SQLite the provider's own message is shown, with no lookup by error
                    ' number.
                    MessageBox.Show("Header - " & exSQL.Message, "Load Header")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                    End If

                    ErrorDatabase.LogException(exSQL)

                Catch ex As Exception
                    ' Errors that are not SQLite exceptions go back to the caller; only
                    ' SQLiteException is shown and logged here.
                    Throw ex
                Finally
                    sqLiteConn.Close()
                End Try
        End Select

        ' After a caught database error, dd holds whatever Fill had read before the failure,
        ' which may be nothing.
        Return dd
    End Function

#End Region

End Class
