Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms

Imports TradEConnectShared.Errors
Imports TradEConnectDC

Partial Public Class ItemCertificateDescriptionDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IItemDescription

#Region " Private declarations "

    ''' <summary>
    ''' mstrErrorMessage is overwritten on each SQL Server error and holds only the most recent
    ''' looked-up message. Property setters report validation failures through mobjBusErr
    ''' instead of throwing, so a caller must inspect the collected errors after setting values.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As New Business.Rules.Base.Errors.BusinessErrors
    Private mobjVal As Business.Rules.Base.Validate.Validation

#Region " IItemDescription members "

    Private mstrJobNumber As String                 'combination PK
    Private mstrCRNumber As String                  'combination PK
    Private mstrUserID As String                    'combination PK
    Private mintItemNumber As Integer               'combination PK
    Private mstrDescriptionType As String           'combination PK
    Private mintSequenceNumber As Integer           'combination PK
    Private mstrDescription1 As String
    Private mstrDescription2 As String
    Private mstrDescription3 As String
    Private mstrDescription4 As String
    Private mstrDescription5 As String
    Private mbolCompleteIndicator As Boolean
    Private mstrTaskID As String
    Private mdteTimeStamp As Date

#End Region

#End Region

#Region " Properties "

#Region " IItemDescription "

    Public Property JobNumber() As String Implements QuareVel.Shared.Interfaces.IItemDescription.JobNumber
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            Try
                ' Nothing is tested before Length, so a missing value is reported as an
                ' ArgumentNullException message and never reaches Value.Length. A rejected
                ' value is not stored, so the previous job number stays. The error goes to
                ' mobjBusErr and is never thrown to the caller.
                If Value Is Nothing Then
                    Throw New ArgumentNullException("Job Number")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 12 Then    'varchar 12
                    Throw New MaximumLengthException(12)
                Else
                    mstrJobNumber = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Job Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property CRNumber() As String Implements QuareVel.Shared.Interfaces.IItemDescription.CRNumber
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("CR Number")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 20 Then    'varchar 20
                    Throw New MaximumLengthException(20)
                Else
                    mstrCRNumber = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("CR Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property UserID() As String Implements QuareVel.Shared.Interfaces.IItemDescription.UserID
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("User ID")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 18 Then    'varchar 18
                    Throw New MaximumLengthException(18)
                Else
                    mstrUserID = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("User ID", ex.Message)
            End Try
        End Set
    End Property

    Public Property ItemNumber() As Integer Implements QuareVel.Shared.Interfaces.IItemDescription.ItemNumber
        Get
            Return mintItemNumber
        End Get
        Set(ByVal Value As Integer)
            Try
                ' ToString counts the minus sign, so the accepted range is -9 to 99. For
                ' example, 99 has two characters and is stored, while 100 and -10 have three
                ' and are recorded as errors.
                If Value.ToString.Length > 2 Then
                    Throw New MaximumLengthException(2)
                Else
                    mintItemNumber = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Item Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property DescriptionType() As String Implements QuareVel.Shared.Interfaces.IItemDescription.DescriptionType
        Get
            Return mstrDescriptionType
        End Get
        Set(ByVal Value As String)
            Try
                ' There is no Nothing check here. Value.Length on Nothing throws
                ' NullReferenceException, which the Catch records under "Description Type"
                ' just like a length error. An empty string is accepted, unlike for the key
                ' fields above.
                If Value.Length > 3 Then
                    Throw New MaximumLengthException(3)
                Else
                    mstrDescriptionType = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Description Type", ex.Message)
            End Try
        End Set
    End Property

    Public Property SequenceNumber() As Integer Implements QuareVel.Shared.Interfaces.IItemDescription.SequenceNumber
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            Try
                ' The accepted range is -9999 to 99999. For example, 99999 is stored, while
                ' 100000 and -10000 have six characters and are recorded as errors.
                If Value.ToString.Length > 5 Then
                    Throw New MaximumLengthException(5)
                Else
                    mintSequenceNumber = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Sequence Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property Description1() As String Implements QuareVel.Shared.Interfaces.IItemDescription.Description1
        Get
            Return mstrDescription1
        End Get
        Set(ByVal Value As String)
            Try
                ' Up to 35 characters, and an empty string is accepted. Nothing fails on
                ' Length and is recorded as an error. A rejected value leaves the previous
                ' text in place. Description2 to Description5 follow the same rule.
                If Value.Length > 35 Then
                    Throw New MaximumLengthException(35)
                Else
                    mstrDescription1 = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Description 1", ex.Message)
            End Try
        End Set
    End Property

    Public Property Description2() As String Implements QuareVel.Shared.Interfaces.IItemDescription.Description2
        Get
            Return mstrDescription2
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 35 Then
                    Throw New MaximumLengthException(35)
                Else
                    mstrDescription2 = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Description 2", ex.Message)
            End Try
        End Set
    End Property

    Public Property Description3() As String Implements QuareVel.Shared.Interfaces.IItemDescription.Description3
        Get
            Return mstrDescription3
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 35 Then
                    Throw New MaximumLengthException(35)
                Else
                    mstrDescription3 = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Description 3", ex.Message)
            End Try
        End Set
    End Property

    Public Property Description4() As String Implements QuareVel.Shared.Interfaces.IItemDescription.Description4
        Get
            Return mstrDescription4
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 35 Then
                    Throw New MaximumLengthException(35)
                Else
                    mstrDescription4 = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Description 4", ex.Message)
            End Try
        End Set
    End Property

    Public Property Description5() As String Implements QuareVel.Shared.Interfaces.IItemDescription.Description5
        Get
            Return mstrDescription5
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 35 Then
                    Throw New MaximumLengthException(35)
                Else
                    mstrDescription5 = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Description 5", ex.Message)
            End Try
        End Set
    End Property

    Public Property CompleteIndicator() As Boolean Implements QuareVel.Shared.Interfaces.IItemDescription.CompleteIndicator
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            ' No validation is done: both True and False are stored as given.
            mbolCompleteIndicator = Value
        End Set
    End Property

    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors Implements QuareVel.Shared.Interfaces.IItemDescription.GetBusinessRules
        Return Business.Rules.Base.Validate.Validation.GetBusinessRules(Me)
    End Function

    Public Property TaskID() As String Implements QuareVel.Shared.Interfaces.IItemDescription.TaskID
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            Try
                ' Unlike the key fields, an empty task ID is accepted. Nothing fails on Length
                ' and is recorded as an error.
                If Value.Length > 10 Then 'varchar 10
                    Throw New MaximumLengthException(10)
                Else
                    mstrTaskID = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Task ID", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Certificate descriptions hold five lines; these complete IItemDescription and are not stored.
    ''' </summary>
    Public Property Description6 As String Implements QuareVel.Shared.Interfaces.IItemDescription.Description6
    Public Property Description7 As String Implements QuareVel.Shared.Interfaces.IItemDescription.Description7
    Public Property Description8 As String Implements QuareVel.Shared.Interfaces.IItemDescription.Description8
    Public Property Description9 As String Implements QuareVel.Shared.Interfaces.IItemDescription.Description9
    Public Property Description10 As String Implements QuareVel.Shared.Interfaces.IItemDescription.Description10
    Public Property Description11 As String Implements QuareVel.Shared.Interfaces.IItemDescription.Description11

    Public Property TimeStamp() As Date
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
            ' No range check is done. The field keeps the Date default until it is first set.
            mdteTimeStamp = Value
        End Set
    End Property

#End Region

#End Region

#Region " Construction "

    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region " Public members "

#Region " TED_ITEM_DESCRIPTION / IItemDescription "

    ''' <summary>
    ''' Load TED_ITEM_DESCRIPTION based on Location Download proxy
    ''' </summary>
    ''' <param name="strCRNumber">CR Document Number</param>
    ''' <param name="strUserID">User ID</param>
    ''' <returns>DataSet</returns>
    Public Function LoadProxy(ByVal strCRNumber As String, _
        ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.IItemDescription.LoadProxy

        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        ' Created before the Select so that every path returns a DataSet, including an
        ' unrecognised database type and caught database errors.
        Dim results As New DataSet
        Select Case strDBType

            Case "MySQL"
                Dim strMySQLConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)

                Dim objMySQLConn As New MySqlConnection(strMySQLConn)

                Try

                    '' Connection must be opened
                    objMySQLConn.Open()

                    Dim MySQLUCommand As New MySqlCommand
                    Dim MySQLAdapter As New MySqlDataAdapter(MySQLUCommand)

                    With MySQLUCommand
                        .Connection = objMySQLConn
                        .CommandTimeout = 120
                        ' Filters only on CR number and user, so description lines for every
                        ' job, item and type under that CR number come back together. The
                        ' ?name placeholders are bound by name, so they must match the Add
                        ' calls below.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (CR_Number = ?CR_Number AND " & _
                            "User_ID = ?User_ID)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With

                    ' Fill adds a table only when it runs. When nothing matches, that table
                    ' has zero rows. On the error paths and in Case Else, results holds no
                    ' table at all, so callers reading Tables(0) must check Tables.Count
                    ' first.
                    MySQLAdapter.Fill(results)
                    MySQLUCommand = Nothing

                    objMySQLConn.Close()

                Catch exMySql As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exMySql)
                    End If
                    ErrorDatabase.LogException(exMySql)
                Catch ex As Exception
                    Throw ex
                Finally
                    objMySQLConn.Close()
                End Try


            Case "SQLEXPRESS"
                Dim strSQLConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)

                Dim objSQLConn As New SqlClient.SqlConnection(strSQLConn)

                Try

                    '' Connection must be opened
                    objSQLConn.Open()

                    Dim sqlUCommand As New SqlClient.SqlCommand
                    Dim sqlAdapter As New SqlClient.SqlDataAdapter(sqlUCommand)

                    With sqlUCommand
                        .Connection = objSQLConn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks, so rows changed by
                        ' another connection's uncommitted transaction can appear in the
                        ' result.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND " & _
                            "User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    sqlAdapter.Fill(results)
                    sqlUCommand = Nothing

                    objSQLConn.Close()

                Catch exSql As SqlClient.SqlException
                    ' The SQL Server error number is looked up to get a user-facing message,
                    ' and a blank lookup falls back to the general text. In both cases the
                    ' exception is logged and not rethrown, so LoadProxy returns normally.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(strDBType, exSql.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Load Item Description")
                    Else
                        MessageBox.Show("Item Description - " & mstrErrorMessage, "Load Item Description")
                    End If
                    ' The event log entry is written only when the current Windows user is an
                    ' administrator. ErrorDatabase.LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSql)
                    End If
                    ErrorDatabase.LogException(exSql)
                Catch ex As Exception
                    Throw ex
                Finally
                    objSQLConn.Close()
                End Try

            Case "SQLite"

                Dim strSQLiteConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType)

                Dim objSQLiteConn As New SQLiteConnection(strSQLiteConn)

                Try

                    '' Connection must be opened
                    objSQLiteConn.Open()

                    Dim sqlUCommand As New SQLiteCommand
                    Dim sqlUDataAdapter As New SQLiteDataAdapter(sqlUCommand)

                    With sqlUCommand
                        .Connection = objSQLiteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WHERE (CR_Number = @CR_Number AND " & _
                            "User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    sqlUDataAdapter.Fill(results)
                    sqlUCommand = Nothing

                    objSQLiteConn.Close()

                Catch exSQLite As SQLiteException

                    ' SQLite errors show the exception's own message, with no lookup by error
                    ' number.
                    MessageBox.Show("Item Description - " & exSQLite.Message, "Load Item Description")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQLite)
                    End If
                    ErrorDatabase.LogException(exSQLite)
                Catch ex As Exception
                    Throw ex
                Finally
                    objSQLiteConn.Close()
                End Try

            ' Any other configured value, including Nothing, runs no query. The caller
            ' receives the empty DataSet created above.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        Return results
    End Function 'LoadProxy

    ''' <summary>
    ''' Delete TED_ITEM_DESCRIPTION
    ''' </summary>
    ''' <param name="strJobNumber">Job Number</param>
    ''' <param name="strCRNumber">CR Number</param>
    ''' <param name="strUserID">User ID</param>
    ''' <param name="intItemNumber">Item Number</param>
    ''' <param name="strDescriptionType">Description Type</param>
    ''' <param name="intSequenceNumber">Sequence Number</param>
    Public Sub Delete(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String, _
        ByVal intItemNumber As Integer, _
        ByVal strDescriptionType As String, _
        ByVal intSequenceNumber As Integer) _
        Implements QuareVel.Shared.Interfaces.IItemDescription.Delete

        ' Removes only rows that match all six key fields. The affected-row count from
        ' ExecuteNonQuery is ignored, so deleting a row that does not exist ends silently.
        ' Each branch opens its own connection with no transaction, so the delete commits on
        ' its own as soon as it runs.
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        Select Case strDBType

            Case "MySQL"
                Dim strMySQLConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")

                Dim objMySQLConn As New MySqlConnection(strMySQLConn)

                Dim myCommand As New MySqlCommand

                Try

                    '' Connection must be opened
                    objMySQLConn.Open()

                    With myCommand
                        .Connection = objMySQLConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number =  ?Job_Number AND " & _
                            "CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number AND " & _
                            "Description_Type = ?Description_Type AND Sequence_Number = ?Sequence_Number)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Item_Number", intItemNumber)
                        .Parameters.Add("?Description_Type", strDescriptionType)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With

                    myCommand = Nothing

                    objMySQLConn.Close()

                Catch exMySql As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exMySql)
                    End If
                    ErrorDatabase.LogException(exMySql)
                Catch ex As Exception
                    Throw ex
                Finally
                    objMySQLConn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strSQLConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")

                Dim objSQLConn As New SqlClient.SqlConnection(strSQLConn)

                Dim sqlDelCommand As New SqlClient.SqlCommand

                Try

                    '' Connection must be opened
                    objSQLConn.Open()

                    With sqlDelCommand
                        .Connection = objSQLConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number =  @Job_Number AND " & _
                            "CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND " & _
                            "Description_Type = @Description_Type AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Description_Type", strDescriptionType)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With

                    sqlDelCommand = Nothing

                    objSQLConn.Close()

                Catch exSql As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' The lookup key is the literal "SQLEXPRESS", the same value strDBType
                    ' holds in this branch.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", exSql.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Delete Item Description")
                    Else
                        MessageBox.Show("Item Description - " & mstrErrorMessage, "Delete Item Description")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSql)
                    End If
                    ErrorDatabase.LogException(exSql)
                Catch ex As Exception
                    Throw ex
                Finally
                    objSQLConn.Close()
                End Try

            Case "SQLite"

                Dim strSQLiteConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")

                Dim objSQLiteConn As New SQLiteConnection(strSQLiteConn)

                Dim sQLiteUCommand As New SQLiteCommand

                Try

                    '' Connection must be opened
                    objSQLiteConn.Open()

                    With sQLiteUCommand
                        .Connection = objSQLiteConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number =  @Job_Number AND " & _
                            "CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND " & _
                            "Description_Type = @Description_Type AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Description_Type", strDescriptionType)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With

                    sQLiteUCommand = Nothing

                    objSQLiteConn.Close()

                Catch exSQLite As SQLiteException

                    MessageBox.Show("Item Description - " & exSQLite.Message, "Delete Item Description")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQLite)
                    End If
                    ErrorDatabase.LogException(exSQLite)
                Catch ex As Exception
                    Throw ex
                Finally
                    objSQLiteConn.Close()
                End Try

            ' An unrecognised database type deletes nothing and gives the caller no error,
            ' only a message box.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub 'Delete

    ''' <summary>
    ''' Delete TED_ITEM_DESCRIPTION with Transaction
    ''' </summary>
    ''' <param name="tr">Transaction</param>
    ''' <param name="strJobNumber">Job Number</param>
    ''' <param name="strCRNumber">CR Number</param>
    ''' <param name="strUserID">User ID</param>
    ''' <param name="intItemNumber">Item Number</param>
    ''' <param name="strDescriptionType">Description Type</param>
    ''' <param name="intSequenceNumber">Sequence Number</param>
    <System.CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, _
        ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String, _
        ByVal intItemNumber As Integer, _
        ByVal strDescriptionType As String, _
        ByVal intSequenceNumber As Integer) _
        Implements QuareVel.Shared.Interfaces.IItemDescription.Delete

        ' Runs inside the caller's MySQL transaction. The connection comes from tr and is
        ' neither opened nor closed here, and commit or rollback is left to the caller. tr
        ' must not be Nothing: reading tr.Connection would then throw, and the general Catch
        ' rethrows that to the caller.
        Dim myCommand As New MySqlCommand

        Try

            With myCommand
                ' The command must use the transaction's own connection and have Transaction
                ' set, or it would not run as part of that transaction. No CommandTimeout is
                ' set, so the provider default applies rather than the 120 seconds used by the
                ' Delete that opens its own connection.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number =  ?Job_Number AND " & _
                    "CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number AND " & _
                    "Description_Type = ?Description_Type AND Sequence_Number = ?Sequence_Number)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Item_Number", intItemNumber)
                .Parameters.Add("?Description_Type", strDescriptionType)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With

            myCommand = Nothing


        Catch exMySql As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exMySql)
            End If
            ErrorDatabase.LogException(exMySql)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub 'Delete

    ''' <summary>
    ''' Delete TED_ITEM_DESCRIPTION with Transaction
    ''' </summary>
    ''' <param name="tr">Transaction</param>
    ''' <param name="strJobNumber">Job Number</param>
    ''' <param name="strCRNumber">CR Number</param>
    ''' <param name="strUserID">User ID</param>
    ''' <param name="intItemNumber">Item Number</param>
    ''' <param name="strDescriptionType">Description Type</param>
    ''' <param name="intSequenceNumber">Sequence Number</param>
    <System.CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As System.Data.SqlClient.SqlTransaction, _
        ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String, _
        ByVal intItemNumber As Integer, _
        ByVal strDescriptionType As String, _
        ByVal intSequenceNumber As Integer) _
        Implements QuareVel.Shared.Interfaces.IItemDescription.Delete

        ' Same contract as the MySQL overload, for SQL Server. SqlCommand refuses to run on a
        ' connection with a pending local transaction unless Transaction is set, so both
        ' assignments below are needed. A SqlException is shown, logged and rethrown, so that
        ' the caller can roll back.
        Dim sqlDelCommand As New SqlClient.SqlCommand

        Try

            With sqlDelCommand
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number =  @Job_Number AND " & _
                    "CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND " & _
                    "Description_Type = @Description_Type AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Description_Type", strDescriptionType)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With

            sqlDelCommand = Nothing


        Catch exSql As SqlClient.SqlException
            mstrErrorMessage = ""
            ' This overload has no strDBType, so "SQLEXPRESS" is passed directly to look up
            ' the message.
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", exSql.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Delete Item Description")
            Else
                MessageBox.Show("Item Description - " & mstrErrorMessage, "Delete Item Description")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSql)
            End If
            ErrorDatabase.LogException(exSql)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub 'Delete

    ''' <summary>
    ''' Delete TED_ITEM_DESCRIPTION with Transaction
    ''' </summary>
    ''' <param name="tr">Transaction</param>
    ''' <param name="strJobNumber">Job Number</param>
    ''' <param name="strCRNumber">CR Number</param>
    ''' <param name="strUserID">User ID</param>
    ''' <param name="intItemNumber">Item Number</param>
    ''' <param name="strDescriptionType">Description Type</param>
    ''' <param name="intSequenceNumber">Sequence Number</param>
    <System.CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As System.Data.SQLite.SQLiteTransaction, _
        ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String, _
        ByVal intItemNumber As Integer, _
        ByVal strDescriptionType As String, _
        ByVal intSequenceNumber As Integer) _
        Implements QuareVel.Shared.Interfaces.IItemDescription.Delete

        ' Same contract for SQLite. The caller owns tr and its connection. A SQLiteException
        ' is shown, logged and rethrown, so that the caller can roll back.
        Dim sqlLiteCommand As New SQLiteCommand

        Try

            With sqlLiteCommand
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_ITEM_DESCRIPTION WHERE (Job_Number =  @Job_Number AND " & _
                    "CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND " & _
                    "Description_Type = @Description_Type AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Description_Type", strDescriptionType)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With

            sqlLiteCommand = Nothing

        Catch exSQLite As SQLiteException

            MessageBox.Show("Item Description - " & exSQLite.Message, "Delete Item Description")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQLite)
            End If
            ErrorDatabase.LogException(exSQLite)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub 'Delete

#End Region

#End Region

End Class 'ItemCertificateDescriptionDC
