Imports TradEConnectShared.Errors

Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate

Imports CalnoRix.Utilities
Imports CalnoRix.Utilities.CalnoRixRegReader
Imports CalnoRix.Utilities.CalnoRixExceptionEvent
Imports CalnoRix.Utilities.CalnoRixError

Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces

Imports TradEConnectDC

Imports MySql.Data.MySqlClient

Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms

Partial Public Class PermitApprovalConditionDC
    Inherits MarshalByRefObject
    Implements IPermitApprovalCondition

#Region "Private Variables"

    ''' <summary>
    ''' Shared by both SQL Server catch blocks. It holds only the message looked up for the most
    ''' recent failure and is overwritten on the next one.
    ''' </summary>
    Private mstrErrorMessage As String = "" 'Holds Error Message.

    ''' <summary>
    ''' Every rejected assignment adds one entry here, keyed by the field's display name. It
    ''' must exist before any validated setter runs, or the Add call inside a Catch would itself
    ''' throw.
    ''' </summary>
    Private mobjBusErr As New BusinessErrors 'Declare a Private variable of Business Error class.
    Private mobjVal As Validation 'Declare a Private variable of the Business Rules validation class.

    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mintSequenceNumber As Integer
    Private mstrAgencyCode As String
    Private mstrConditionCode As String
    Private mstrConditionCodeDescription1 As String
    Private mstrConditionCodeDescription2 As String
    Private mstrConditionCodeDescription3 As String
    Private mstrConditionCodeDescription4 As String
    Private mstrConditionCodeDescription5 As String
    Private mstrConditionCodeDescription6 As String
    Private mstrConditionCodeDescription7 As String
    Private mstrConditionType As String
    Private mbolCompleteIndicator As Boolean
    Private mstrTaskID As String
    Private mdteTimeStamp As Date

#End Region

#Region "Properties"

    ''' <summary>
    ''' Job Number.
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    ''' <remarks>Required, Maximum Length 12 Characters.</remarks>
    Public Property JobNumber() As String Implements IPermitApprovalCondition.JobNumber
        Get
            JobNumber = mstrJobNumber
        End Get
        Set(ByVal Value As String)
            ' A rejected value is never stored and never thrown to the caller. The field keeps
            ' its previous value and the message goes into mobjBusErr under "Job Number", so
            ' callers learn of the failure only through the collected business errors.
            Try
                ' There are three distinct failures: Nothing, an empty string, or more than 12
                ' characters. Exactly 12 characters is accepted, and so is a string of spaces,
                ' because nothing is trimmed.
                If Value Is Nothing Then
                    Throw New ArgumentNullException("Job Number")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 12 Then
                    Throw New MaximumLengthException(12)
                Else
                    mstrJobNumber = Value
                End If
            Catch e As Exception
                mobjBusErr.Add("Job Number", e.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' CR Number.
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    ''' <remarks>Required, Maximum Length 20 Characters.</remarks>
    Public Property CRNumber() As String Implements IPermitApprovalCondition.CRNumber
        Get
            CRNumber = mstrCRNumber
        End Get
        Set(ByVal Value As String)
            ' Same rules as Job Number with a 20-character limit; errors are recorded under
            ' "CR Number".
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("CR Number")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 20 Then
                    Throw New MaximumLengthException(20)
                Else
                    mstrCRNumber = Value
                End If
            Catch e As Exception
                mobjBusErr.Add("CR Number", e.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' User ID.
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    ''' <remarks>Required, Maximum Length 18 Characters.</remarks>
    Public Property UserID() As String Implements IPermitApprovalCondition.UserID
        Get
            UserID = mstrUserID
        End Get
        Set(ByVal Value As String)
            ' Same rules as Job Number with an 18-character limit; errors are recorded under
            ' "User ID".
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("User ID")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 18 Then
                    Throw New MaximumLengthException(18)
                Else
                    mstrUserID = Value
                End If
            Catch e As Exception
                mobjBusErr.Add("User ID", e.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Sequence Number.
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    ''' <remarks>Maximum Length 5 Characters.</remarks>
    Public Property SequenceNumber() As Integer Implements IPermitApprovalCondition.SequenceNumber
        Get
            SequenceNumber = mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            Try
                ' The limit applies to the decimal text, not to the numeric value, so 99999 is
                ' accepted and 100000 is rejected. A minus sign counts as a character, so
                ' -9999 passes and -10000 fails.
                If Value.ToString.Length > 5 Then
                    Throw New MaximumLengthException(5)
                Else
                    mintSequenceNumber = Value
                End If
            Catch e As Exception
                mobjBusErr.Add("Sequence Number", e.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Agency Code.
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    ''' <remarks>Maximum Length 2 Characters.</remarks>
    Public Property AgencyCode() As String Implements IPermitApprovalCondition.AgencyCode
        Get
            AgencyCode = mstrAgencyCode
        End Get
        Set(ByVal Value As String)
            Try
                ' Nothing is not tested for explicitly. Reading Length on it throws, and the
                ' Catch records that as an Agency Code error while the old value stays. An
                ' empty string is accepted.
                If Value.Length > 2 Then
                    Throw New MaximumLengthException(2)
                Else
                    mstrAgencyCode = Value
                End If
            Catch e As Exception
                mobjBusErr.Add("Agency Code", e.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Condition Code.
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    ''' <remarks>Maximum Length 4 Characters.</remarks>
    Public Property ConditionCode() As String Implements IPermitApprovalCondition.ConditionCode
        Get
            ConditionCode = mstrConditionCode
        End Get
        Set(ByVal Value As String)
            Try
                ' As with Agency Code, Nothing ends up in the Catch as a recorded error, and
                ' an empty string is accepted. The limit is 4 characters.
                If Value.Length > 4 Then
                    Throw New MaximumLengthException(4)
                Else
                    mstrConditionCode = Value
                End If
            Catch e As Exception
                mobjBusErr.Add("Condition Code", e.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Condition Code Description 1.
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    ''' <remarks>Maximum Length 512 Characters.</remarks>
    Public Property ConditionCodeDescription1() As String Implements IPermitApprovalCondition.ConditionCodeDescription1
        Get
            ConditionCodeDescription1 = mstrConditionCodeDescription1
        End Get
        Set(ByVal Value As String)
            Try
                ' Description 1 allows 512 characters, against 80 for descriptions 2 to 6 and
                ' 32 for description 7.
                If Value.Length > 512 Then
                    Throw New MaximumLengthException(512)
                Else
                    mstrConditionCodeDescription1 = Value
                End If
            Catch e As Exception
                mobjBusErr.Add("Condition Code Description 1", e.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Condition Code Description 2.
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    ''' <remarks>Maximum Length 80 Characters.</remarks>
    Public Property ConditionCodeDescription2() As String Implements IPermitApprovalCondition.ConditionCodeDescription2
        Get
            ConditionCodeDescription2 = mstrConditionCodeDescription2
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 80 Then
                    Throw New MaximumLengthException(80)
                Else
                    mstrConditionCodeDescription2 = Value
                End If
            Catch e As Exception
                mobjBusErr.Add("Condition Code Description 2", e.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Condition Code Description 3.
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    ''' <remarks>Maximum Length 80 Characters.</remarks>
    Public Property ConditionCodeDescription3() As String Implements IPermitApprovalCondition.ConditionCodeDescription3
        Get
            ConditionCodeDescription3 = mstrConditionCodeDescription3
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 80 Then
                    Throw New MaximumLengthException(80)
                Else
                    mstrConditionCodeDescription3 = Value
                End If
            Catch e As Exception
                mobjBusErr.Add("Condition Code Description 3", e.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Condition Code Description 4.
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    ''' <remarks>Maximum Length 80 Characters.</remarks>
    Public Property ConditionCodeDescription4() As String Implements IPermitApprovalCondition.ConditionCodeDescription4
        Get
            ConditionCodeDescription4 = mstrConditionCodeDescription4
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 80 Then
                    Throw New MaximumLengthException(80)
                Else
                    mstrConditionCodeDescription4 = Value
                End If
            Catch e As Exception
                mobjBusErr.Add("Condition Code Description 4", e.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Condition Code Description 5.
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    ''' <remarks>Maximum Length 80 Characters.</remarks>
    Public Property ConditionCodeDescription5() As String Implements IPermitApprovalCondition.ConditionCodeDescription5
        Get
            ConditionCodeDescription5 = mstrConditionCodeDescription5
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 80 Then
                    Throw New MaximumLengthException(80)
                Else
                    mstrConditionCodeDescription5 = Value
                End If
            Catch e As Exception
                mobjBusErr.Add("Condition Code Description 5", e.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Condition Code Description 6.
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    ''' <remarks>Maximum Length 80 Characters.</remarks>
    Public Property ConditionCodeDescription6() As String Implements IPermitApprovalCondition.ConditionCodeDescription6
        Get
            ConditionCodeDescription6 = mstrConditionCodeDescription6
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 80 Then
                    Throw New MaximumLengthException(80)
                Else
                    mstrConditionCodeDescription6 = Value
                End If
            Catch e As Exception
                mobjBusErr.Add("Condition Code Description 6", e.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Condition Code Description 7.
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    ''' <remarks>Maximum Length 32 Characters.</remarks>
    Public Property ConditionCodeDescription7() As String Implements IPermitApprovalCondition.ConditionCodeDescription7
        Get
            ConditionCodeDescription7 = mstrConditionCodeDescription7
        End Get
        Set(ByVal Value As String)
            Try
                ' Description 7 has the shortest limit of the descriptions, at 32 characters.
                If Value.Length > 32 Then
                    Throw New MaximumLengthException(32)
                Else
                    mstrConditionCodeDescription7 = Value
                End If
            Catch e As Exception
                mobjBusErr.Add("Condition Code Description 7", e.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Complete Indicator.
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    Public Property CompleteIndicator() As Boolean Implements IPermitApprovalCondition.CompleteIndicator
        Get
            CompleteIndicator = mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            ' CompleteIndicator, TimeStamp and ConditionType accept any value with no check
            ' and never add a business error.
            mbolCompleteIndicator = Value
        End Set
    End Property

    ''' <summary>
    ''' Task ID.
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    ''' <remarks>Maximum Length 10 Characters.</remarks>
    Public Property TaskID() As String Implements IPermitApprovalCondition.TaskID
        Get
            TaskID = mstrTaskID
        End Get
        Set(ByVal Value As String)
            Try
                ' Nothing is recorded as a Task ID error through the Catch, and an empty
                ' string is accepted.
                If Value.Length > 10 Then
                    Throw New MaximumLengthException(10)
                Else
                    mstrTaskID = Value
                End If
            Catch e As Exception
                mobjBusErr.Add("Task ID", e.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Time Stamp.
    ''' </summary>
    ''' <value>Date</value>
    ''' <returns>Date</returns>
    Public Property TimeStamp() As Date Implements IPermitApprovalCondition.TimeStamp
        Get
            TimeStamp = mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
            mdteTimeStamp = Value
        End Set
    End Property

    ''' <summary>
    ''' Condition Type.
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    Public Property ConditionType() As String Implements IPermitApprovalCondition.ConditionType
        Get
            ConditionType = mstrConditionType
        End Get
        Set(ByVal Value As String)
            ' No length or null check is made here, even though this value is one of the five
            ' columns Delete matches on.
            mstrConditionType = Value
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Get a list of business validation errors.
    ''' </summary>
    ''' <returns>BusinessErrors</returns>
    ''' <remarks>Not required, always returns all validation errors.</remarks>
    Public Function GetBusinessRules() As BusinessErrors _
    Implements IPermitApprovalCondition.GetBusinessRules
        ' The error list is built from this instance by the shared Validation rules, not read
        ' directly from mobjBusErr.
        Return Validation.GetBusinessRules(Me)
    End Function

    ''' <summary>
    ''' Open connection to the database and retrieve the information
    ''' based on input parameters.
    ''' </summary>
    ''' <returns>DataSet</returns>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IBaseInterface.LoadProxy
        ' Only "MySQL", "SQLEXPRESS" and "SQLite" have a branch. Any other result falls
        ' through to Case Else.
        Dim strDatabase As String = getDatabaseType()
        ' This is created before the branch so that every path, including failures, returns a
        ' DataSet rather than Nothing.
        Dim dstRecords As DataSet
        dstRecords = New DataSet

        Select Case strDatabase

            Case "MySQL"

                Dim cmdSelect As New MySqlCommand
                Dim cnnLoad As New MySqlConnection(getConnString(strDatabase))
                Dim adpLoad As New MySqlDataAdapter(cmdSelect)

                Try
                    cnnLoad.Open()
                    With cmdSelect
                        .Connection = cnnLoad
                        ' 120 seconds is used by every non-transactional command in this
                        ' class.
                        .CommandTimeout = 120
                        .CommandText = _
                        "SELECT * " & _
                        "FROM TTEC_TED_PERMIT_APPROVAL_CONDITION " & _
                        "WHERE (CR_Number = ?CR_Number " & _
                        "AND User_ID = ?User_ID)"
                        ' MySQL parameters carry a leading "?" to match the placeholders in
                        ' the text. The SQL Server and SQLite branches use "@" instead.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    ' The connection is already open, so Fill uses it as is. The rows go into
                    ' a table named "Table" inside dstRecords.
                    adpLoad.Fill(dstRecords)
                    cmdSelect = Nothing
                    cnnLoad.Close()

                Catch MyExp As MySql.Data.MySqlClient.MySqlException
                    ' LogNoPrompt runs only for users in the Windows Administrators role,
                    ' while LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(MyExp)
                    ErrorDatabase.LogException(MyExp)
                Catch e As Exception
                    Throw (e)
                Finally
                    cnnLoad.Close()
                End Try

            Case "SQLEXPRESS"

                Dim cmdSelect As New SqlCommand
                Dim cnnLoad As New SqlConnection(getConnString(strDatabase))
                Dim adpLoad As New SqlDataAdapter(cmdSelect)

                Try
                    cnnLoad.Open()
                    With cmdSelect
                        .Connection = cnnLoad
                        .CommandTimeout = 120
                        .CommandText = _
                        "SELECT * " & _
                        "FROM TTEC_TED_PERMIT_APPROVAL_CONDITION WITH(NOLOCK) " & _
                        "WHERE (CR_Number = @CR_Number " & _
                        "AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    adpLoad.Fill(dstRecords)
                    cmdSelect = Nothing
                    cnnLoad.Close()

                Catch MyExp As SqlException
                    mstrErrorMessage = ""
                    ' This looks up a message for this database type and SQL Server error
                    ' number. A blank result falls back to the generic text below.
                    mstrErrorMessage = GetXMLMessage(strDatabase, MyExp.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Permit Approval Condition - Database SQL General Error.  Error has been logged.", "Load Permit Approval Condition")
                    Else
                        MessageBox.Show("Permit Approval Condition - " + mstrErrorMessage, "Load Permit Approval Condition")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(MyExp)
                    ErrorDatabase.LogException(MyExp)
                Catch e As Exception
                    Throw (e)
                Finally
                    cnnLoad.Close()
                End Try

            Case "SQLite"

                Dim cmdSelect As New SQLiteCommand
                Dim cnnLoad As New SQLiteConnection(getConnString(strDatabase))
                Dim adpLoad As New SQLiteDataAdapter(cmdSelect)

                Try
                    cnnLoad.Open()
                    With cmdSelect
                        .Connection = cnnLoad
                        .CommandTimeout = 120
                        .CommandText = _
                                "SELECT * " & _
                                "FROM TTEC_TED_PERMIT_APPROVAL_CONDITION " & _
                                "WHERE (CR_Number = @CR_Number " & _
                                "AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    adpLoad.Fill(dstRecords)
                    cmdSelect = Nothing
                    cnnLoad.Close()

                Catch objException As SQLiteException
                    ' For SQLite the provider's own message is shown as is, with no lookup.
                    MessageBox.Show("Permit Approval Condition - " + objException.Message, "Load Permit Approval Condition")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(objException)
                    ErrorDatabase.LogException(objException)
                Catch e As Exception
                    Throw (e)
                Finally
                    cnnLoad.Close()
                End Try

            ' For an unknown database type the user gets a prompt and an empty DataSet comes
            ' back. Callers cannot tell this apart from a request with no matching rows.
            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

        ' The method always returns a DataSet, also after a logged database error or an
        ' unknown configuration.
        Return dstRecords

    End Function

    ''' <summary>
    ''' Open connection to the database to delete the specific information.
    ''' </summary>
    ''' <param name="strJobNumber"></param>
    ''' <param name="strCRNumber"></param>
    ''' <param name="strUserID"></param>
    ''' <param name="intSequenceNumber"></param>
    ''' <param name="strConditionType"></param>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal intSequenceNumber As Integer, _
        ByVal strConditionType As String) Implements IPermitApprovalCondition.Delete

        Dim strDatabase As String = getDatabaseType()

        Select Case strDatabase

            Case "MySQL"

                Dim strConnection As String = getConnString(strDatabase, "")
                Dim cnnDelete As MySqlConnection = New MySqlConnection(strConnection)
                Dim cmdDelete As New MySqlCommand

                Try
                    cnnDelete.Open()

                    With cmdDelete
                        .Connection = cnnDelete
                        .CommandTimeout = 120
                        ' A row is removed only when all five values match. Zero matches is
                        ' not an error, because the affected-row count from ExecuteNonQuery is
                        ' ignored.
                        .CommandText = _
                        "DELETE FROM TTEC_TED_PERMIT_APPROVAL_CONDITION " & _
                        "WHERE (Job_Number = ?Job_Number " & _
                            "AND CR_Number = ?CR_Number " & _
                            "AND User_ID = ?User_ID " & _
                            "AND Sequence_Number = ?Sequence_Number " & _
                            "AND Condition_Type = ?Condition_Type)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                        .Parameters.Add("?Condition_Type", strConditionType)
                        .ExecuteNonQuery()
                    End With
                    cmdDelete = Nothing
                    cnnDelete.Close()
                Catch MyExp As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(MyExp)
                    ErrorDatabase.LogException(MyExp)
                Catch e As Exception
                    Throw (e)
                Finally
                    cnnDelete.Close()
                End Try

            Case "SQLEXPRESS"

                Dim strConnection As String = getConnString(strDatabase, "")
                Dim cnnDelete As SqlConnection = New SqlConnection(strConnection)
                Dim cmdDelete As New SqlCommand

                Try
                    cnnDelete.Open()

                    With cmdDelete
                        .Connection = cnnDelete
                        .CommandTimeout = 120
                        .CommandText = _
                        "DELETE FROM TTEC_TED_PERMIT_APPROVAL_CONDITION " & _
                        "WHERE (Job_Number =  @Job_Number " & _
                            "AND CR_Number = @CR_Number " & _
                            "AND User_ID = @User_ID " & _
                            "AND Sequence_Number = @Sequence_Number " & _
                            "AND Condition_Type = @Condition_Type)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        ' AddWithValue infers each parameter's type from the .NET value:
                        ' Integer for the sequence number and NVarChar for the strings.
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .Parameters.AddWithValue("@Condition_Type", strConditionType)
                        .ExecuteNonQuery()
                    End With
                    cmdDelete = Nothing
                    cnnDelete.Close()
                Catch MyExp As SqlException
                    ' Same lookup and fallback as in LoadProxy, but with the Delete caption.
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage(strDatabase, MyExp.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Permit Approval Condition - Database SQL General Error.  Error has been logged.", "Delete Permit Approval Condition")
                    Else
                        MessageBox.Show("Permit Approval Condition - " + mstrErrorMessage, "Delete Permit Approval Condition")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(MyExp)
                    ErrorDatabase.LogException(MyExp)
                Catch e As Exception
                    Throw (e)
                Finally
                    cnnDelete.Close()
                End Try

            Case "SQLite"

                Dim strConnection As String = getConnString(strDatabase, "")
                Dim cnnInsert As SQLiteConnection = New SQLiteConnection(strConnection)
                Dim cmdInsert As New SQLiteCommand

                Try
                    cnnInsert.Open()

                    With cmdInsert
                        .Connection = cnnInsert
                        .CommandTimeout = 120
                        .CommandText = _
                        "DELETE FROM TTEC_TED_PERMIT_APPROVAL_CONDITION " & _
                        "WHERE (Job_Number =  @Job_Number " & _
                            "AND CR_Number = @CR_Number " & _
                            "AND User_ID = @User_ID " & _
                            "AND Sequence_Number = @Sequence_Number " & _
                            "AND Condition_Type = @Condition_Type)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .Parameters.AddWithValue("@Condition_Type", strConditionType)
                        .ExecuteNonQuery()
                    End With
                    cmdInsert = Nothing
                    cnnInsert.Close()
                Catch objException As SQLiteException
                    ' As in LoadProxy, SQLite failures show the provider message, are logged,
                    ' and are not rethrown.
                    MessageBox.Show("Permit Approval Condition - " + objException.Message, "Delete Permit Approval Condition")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(objException)
                    ErrorDatabase.LogException(objException)
                Catch e As Exception
                    Throw (e)
                Finally
                    cnnInsert.Close()
                End Try

            ' For an unknown database type the user gets a prompt and nothing is deleted.
            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Transaction connection to the database to delete the specific information.
    ''' </summary>
    ''' <param name="tr"></param>
    ''' <param name="strJobNumber"></param>
    ''' <param name="strCRNumber"></param>
    ''' <param name="strUserID"></param>
    ''' <param name="intSequenceNumber"></param>
    ''' <param name="strConditionType"></param>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As MySqlTransaction, _
        ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal intSequenceNumber As Integer, _
        ByVal strConditionType As String) Implements IPermitApprovalCondition.Delete
        ' This overload has no Try, so any exception reaches the caller, which can then roll
        ' back tr.
        Dim cmdDelete As New MySqlCommand
        Dim strDatabase As String = getDatabaseType()

        With cmdDelete
            ' The command borrows the caller's connection and transaction. This method never
            ' opens, closes, commits or rolls back, so tr must still be active on an open
            ' connection.
            .Connection = tr.Connection
            .Transaction = tr
            ' No CommandTimeout is set here, unlike the 120 seconds in the non-transactional
            ' overloads, so the provider default applies.
            .CommandText = _
            "DELETE FROM TTEC_TED_PERMIT_APPROVAL_CONDITION " & _
            "WHERE (Job_Number =  ?Job_Number " & _
                "AND CR_Number = ?CR_Number " & _
                "AND User_ID = ?User_ID " & _
                "AND Sequence_Number = ?Sequence_Number " & _
                "AND Condition_Type = ?Condition_Type)"
            .Parameters.Add("?Job_Number", strJobNumber)
            .Parameters.Add("?CR_Number", strCRNumber)
            .Parameters.Add("?User_ID", strUserID)
            .Parameters.Add("?Sequence_Number", intSequenceNumber)
            .Parameters.Add("?Condition_Type", strConditionType)
            ' The affected-row count is discarded, so deleting a row that does not exist
            ' completes silently inside the transaction.
            .ExecuteNonQuery()
        End With

        cmdDelete = Nothing
    End Sub

    ''' <summary>
    ''' Transaction connection to the database to delete the specific information.
    ''' </summary>
    ''' <param name="tr"></param>
    ''' <param name="strJobNumber"></param>
    ''' <param name="strCRNumber"></param>
    ''' <param name="strUserID"></param>
    ''' <param name="intSequenceNumber"></param>
    ''' <param name="strConditionType"></param>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SqlTransaction, _
        ByVal strJobNumber As String, ByVal strCRNumber As String, _
            ByVal strUserID As String, ByVal intSequenceNumber As Integer, _
            ByVal strConditionType As String) Implements IPermitApprovalCondition.Delete
        Dim cmdDelete As New SqlCommand

        ' Unlike the MySQL transaction overload, provider errors here are caught, logged and
        ' rethrown.
        Try
            With cmdDelete
                ' The caller owns the connection and the transaction; this method only
                ' attaches the command to them.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = _
                "DELETE FROM TTEC_TED_PERMIT_APPROVAL_CONDITION " & _
                "WHERE (Job_Number =  @Job_Number " & _
                    "AND CR_Number = @CR_Number " & _
                    "AND User_ID = @User_ID " & _
                    "AND Sequence_Number = @Sequence_Number " & _
                    "AND Condition_Type = @Condition_Type)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .Parameters.AddWithValue("@Condition_Type", strConditionType)
                .ExecuteNonQuery()
            End With

            cmdDelete = Nothing
        Catch MyExp As SqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(MyExp)
            ErrorDatabase.LogException(MyExp)
            Throw
        Catch e As Exception
            ' Non-provider exceptions still propagate, so the caller can roll back for those.
            Throw (e)
        End Try
    End Sub

    ''' <summary>
    ''' Transaction connection to the database to delete the specific information.
    ''' </summary>
    ''' <param name="tr"></param>
    ''' <param name="strJobNumber"></param>
    ''' <param name="strCRNumber"></param>
    ''' <param name="strUserID"></param>
    ''' <param name="intSequenceNumber"></param>
    ''' <param name="strConditionType"></param>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SQLiteTransaction, _
        ByVal strJobNumber As String, ByVal strCRNumber As String, _
            ByVal strUserID As String, ByVal intSequenceNumber As Integer, _
            ByVal strConditionType As String) Implements IPermitApprovalCondition.Delete
        Dim cmdDelete As New SQLiteCommand

        ' Same handling as the SQL Server transaction overload: SQLite errors are logged and
        ' rethrown, and anything else is rethrown.
        Try
            With cmdDelete
                ' tr must belong to an open SQLite connection. This method neither opens nor
                ' closes it.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = _
                "DELETE FROM TTEC_TED_PERMIT_APPROVAL_CONDITION " & _
                "WHERE (Job_Number =  @Job_Number " & _
                    "AND CR_Number = @CR_Number " & _
                    "AND User_ID = @User_ID " & _
                    "AND Sequence_Number = @Sequence_Number " & _
                    "AND Condition_Type = @Condition_Type)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .Parameters.AddWithValue("@Condition_Type", strConditionType)
                .ExecuteNonQuery()
            End With

            cmdDelete = Nothing
        Catch objException As SQLiteException
            ' No message box is shown in the transactional overloads. Failures are logged
            ' and rethrown.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then LogNoPrompt(objException)
            ErrorDatabase.LogException(objException)
            Throw
        Catch e As Exception
            Throw (e)
        End Try
    End Sub

#End Region

End Class
