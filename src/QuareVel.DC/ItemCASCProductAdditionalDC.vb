Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports QuareVel.Shared

Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate
Imports TradEConnectShared.Errors
Imports QuareVel.Shared.Interfaces

Imports CalnoRix.Utilities
Imports TradEConnectDC.ErrorDatabase

Partial Public Class ItemCASCProductAdditionalDC
    Inherits MarshalByRefObject
    Implements IItemCASCProductAdditional

    ''' <summary>
    ''' Errors from the property setters are recorded rather than thrown. A caller must inspect the
    ''' business errors after assigning values, because a rejected assignment leaves the field
    ''' holding its earlier value.
    ''' </summary>
    Private mstrErrorMessage As String

    Private mobjBusErr As New BusinessErrors
    Private mobjVal As Validation

    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mintItemNumber As Integer
    Private mintSequenceNumber As Integer
    Private mstrCASCProductCode As String
    Private mintAdditionalSequenceNumber As Integer
    Private mstrCASCCodeOne As String
    Private mstrCASCCodeTwo As String
    Private mstrCASCCodeThree As String
    Private mstrEndUseDescription1 As String
    Private mstrEndUseDescription2 As String
    Private mstrEndUseDescription3 As String
    Private mbolCompleteIndicator As Boolean
    Private mstrTaskID As String
    Private mdteTimeStamp As Date

    Public Sub New()

        mstrErrorMessage = ""

    End Sub

    Public Property JobNumber() As String Implements IItemCASCProductAdditional.JobNumber
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)

            Try
                ' Nothing, empty and overlong values are each turned into an exception so that one
                ' Catch records them all under the "Job Number" label.
                If Value Is Nothing Then
                    Throw New ArgumentNullException("Job Number")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 12 Then
                    Throw New MaximumLengthException(12)
                Else
                    mstrJobNumber = Value
                End If

            Catch ex As Exception
                mobjBusErr.Add("Job Number", ex.Message)
            End Try

        End Set
    End Property

    Public Property CRNumber() As String Implements IItemCASCProductAdditional.CRNumber
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)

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

            Catch ex As Exception
                mobjBusErr.Add("CR Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property UserID() As String Implements IItemCASCProductAdditional.UserID
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)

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

            Catch ex As Exception
                mobjBusErr.Add("User ID", ex.Message)
            End Try
        End Set
    End Property

    Public Property ItemNumber() As Integer Implements IItemCASCProductAdditional.ItemNumber
        Get
            Return mintItemNumber
        End Get
        Set(ByVal Value As Integer)

            Try
                ' The limit counts the characters of the number as text, so a minus sign uses one
                ' of them. With a limit of 2, 99 and -9 are accepted, while 100 and -10 are
                ' rejected.
                If Value.ToString.Length > 2 Then
                    Throw New MaximumLengthException(2)
                End If

                ' This line runs only when the check above passes. A rejected value leaves the
                ' previous item number in place and adds an error under "Item Number".
                mintItemNumber = Value

            Catch ex As Exception
                mobjBusErr.Add("Item Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property SequenceNumber() As Integer Implements IItemCASCProductAdditional.SequenceNumber
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)

            Try
                ' The five-character limit admits 0 to 99999 and, counting the minus sign, down to
                ' -9999. A value of 100000 is rejected and the old value is kept.
                If Value.ToString.Length > 5 Then
                    Throw New MaximumLengthException(5)
                End If

                mintSequenceNumber = Value

            Catch ex As Exception
                mobjBusErr.Add("Sequence Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property CASCProductCode() As String Implements IItemCASCProductAdditional.CASCProductCode
        Get
            Return mstrCASCProductCode
        End Get
        Set(ByVal Value As String)

            Try
                ' Unlike Job Number, CR Number and User ID, an empty product code is accepted.
                ' Only Nothing and codes over 17 characters are rejected.
                If Value Is Nothing Then
                    Throw New ArgumentNullException("CASC Product Code")
                ElseIf Value.Length > 17 Then
                    Throw New MaximumLengthException(17)
                Else
                    mstrCASCProductCode = Value
                End If

            Catch ex As Exception
                mobjBusErr.Add("CASC Product Code", ex.Message)
            End Try
        End Set
    End Property

    Public Property AdditionalSequenceNumber() As Integer Implements IItemCASCProductAdditional.AdditionalSequenceNumber
        Get
            Return mintAdditionalSequenceNumber
        End Get
        Set(ByVal Value As Integer)

            Try
                ' Same text-length rule as Sequence Number: 99999 passes and 100000 fails.
                ' Negative values lose one digit to the minus sign.
                If Value.ToString.Length > 5 Then
                    Throw New MaximumLengthException(5)
                End If

                mintAdditionalSequenceNumber = Value

            Catch ex As Exception
                mobjBusErr.Add("Additional Sequence Number", ex.Message)
            End Try

        End Set
    End Property

    Public Property CASCCodeOne() As String Implements IItemCASCProductAdditional.CASCCodeOne
        Get
            Return mstrCASCCodeOne
        End Get
        Set(ByVal Value As String)

            Try
                ' There is no null test before Length. A Nothing value raises inside the Try and
                ' is recorded under "CASC Code One" with that exception's message, and the field
                ' is not changed.
                If Value.Length > 35 Then
                    Throw New MaximumLengthException(35)
                End If

                mstrCASCCodeOne = Value

            Catch ex As Exception
                mobjBusErr.Add("CASC Code One", ex.Message)
            End Try
        End Set
    End Property

    Public Property CASCCodeTwo() As String Implements IItemCASCProductAdditional.CASCCodeTwo
        Get
            Return mstrCASCCodeTwo
        End Get
        Set(ByVal Value As String)

            Try
                If Value.Length > 35 Then
                    Throw New MaximumLengthException(35)
                End If

                mstrCASCCodeTwo = Value

            Catch ex As Exception
                mobjBusErr.Add("CASC Code Two", ex.Message)
            End Try
        End Set
    End Property

    Public Property CASCCodeThree() As String Implements IItemCASCProductAdditional.CASCCodeThree
        Get
            Return mstrCASCCodeThree
        End Get
        Set(ByVal Value As String)

            Try
                If Value.Length > 35 Then
                    Throw New MaximumLengthException(35)
                End If

                mstrCASCCodeThree = Value

            Catch ex As Exception
                mobjBusErr.Add("CASC Code Three", ex.Message)
            End Try
        End Set
    End Property

    Public Property EndUseDescription1() As String Implements IItemCASCProductAdditional.EndUseDescription1
        Get
            Return mstrEndUseDescription1
        End Get
        Set(ByVal Value As String)

            Try
                ' This description allows up to 256 characters, while descriptions 2 and 3 stop at
                ' 35.
                If Value.Length > 256 Then
                    Throw New MaximumLengthException(256)
                End If

                mstrEndUseDescription1 = Value

            Catch ex As Exception
                mobjBusErr.Add("End Use Description 1", ex.Message)
            End Try
        End Set
    End Property

    Public Property EndUseDescription2() As String Implements IItemCASCProductAdditional.EndUseDescription2
        Get
            Return mstrEndUseDescription2
        End Get
        Set(ByVal Value As String)

            Try
                If Value.Length > 35 Then
                    Throw New MaximumLengthException(35)
                End If

                mstrEndUseDescription2 = Value

            Catch ex As Exception
                mobjBusErr.Add("End Use Description 2", ex.Message)
            End Try
        End Set
    End Property

    Public Property EndUseDescription3() As String Implements IItemCASCProductAdditional.EndUseDescription3
        Get
            Return mstrEndUseDescription3
        End Get
        Set(ByVal Value As String)

            Try
                If Value.Length > 35 Then
                    Throw New MaximumLengthException(35)
                End If

                mstrEndUseDescription3 = Value

            Catch ex As Exception
                mobjBusErr.Add("End Use Description 3", ex.Message)
            End Try
        End Set
    End Property

    Public Property CompleteIndicator() As Boolean Implements IItemCASCProductAdditional.CompleteIndicator
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            ' No rule applies, so any value is stored as given.
            mbolCompleteIndicator = Value
        End Set
    End Property

    Public Property TaskID() As String Implements IItemCASCProductAdditional.TaskID
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)

            Try
                ' A Nothing value fails on Length and is recorded under "Task ID" like an overlong
                ' one.
                If Value.Length > 10 Then
                    Throw New MaximumLengthException(10)
                End If
                mstrTaskID = Value

            Catch ex As Exception
                mobjBusErr.Add("Task ID", ex.Message)
            End Try
        End Set
    End Property

    Public Property TimeStamp() As Date Implements IItemCASCProductAdditional.TimeStamp
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
            ' The time stamp is stored without any check.
            mdteTimeStamp = Value
        End Set
    End Property

    Public Function GetBusinessRules() As BusinessErrors Implements IItemCASCProductAdditional.GetBusinessRules

        ' The rules come from the shared Validation class evaluated against this instance, not
        ' from the errors gathered by the setters.
        Return Validation.GetBusinessRules(Me)

    End Function

    ''' <summary>
    ''' Returns every row for the given CR number and user. When no row matches, the DataSet holds
    ''' an empty table. When the configured database type is not recognised, or a handled database
    ''' error occurs, the DataSet comes back with no table loaded.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IItemCASCProductAdditional.LoadProxy

        Dim strDatabaseType As String

        ' The database type chooses which provider, parameter prefix and error handling are used
        ' below. Only "MySQL", "SQLEXPRESS" and "SQLite" are recognised, and the comparison is
        ' case-sensitive.
        strDatabaseType = CalnoRixRegReader.getDatabaseType

        Dim objRecords As New DataSet
        Select Case strDatabaseType
            Case "MySQL"

                Dim objConn As New MySqlConnection
                Dim objCmd As New MySqlCommand
                Dim objAdap As New MySqlDataAdapter(objCmd)
                Dim strConnString As String

                Try
                    strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                    objConn = New MySqlConnection(strConnString)
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        ' The timeout is in seconds.
                        .CommandTimeout = 120
                        ' MySQL Connector/NET names parameters with a "?" prefix here, while the
                        ' SQL Server and SQLite branches use "@". The names must match the prefix
                        ' used in the command text.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)

                    End With

                    objAdap.Fill(objRecords)

                    objCmd = Nothing
                    objConn.Close()

                Catch objSQLExcept As MySqlException

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If

                    'Log SQL exception
                    LogException(objSQLExcept)

                Catch ex As Exception

                    ' Errors other than the database exception caught above go back to the caller.
                    Throw ex
                Finally
                    objConn.Close()
                End Try

            Case "SQLEXPRESS"

                Dim objConn As New SqlConnection
                Dim objCmd As New SqlCommand
                Dim objAdap As New SqlDataAdapter(objCmd)
                Dim strConnString As String

                Try
                    strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                    objConn = New SqlConnection(strConnString)
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' NOLOCK lets SQL Server read without taking shared locks, so uncommitted
                        ' changes by other sessions can appear in the result.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WITH(NOLOCK) WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)

                    End With

                    objAdap.Fill(objRecords)

                    objCmd = Nothing
                    objConn.Close()

                Catch objSQLExcept As SqlException
                    'Log SQL exception, create a custom log entry
                    mstrErrorMessage = ""
                    ' The SQL Server error number is looked up to find text for the user. When no
                    ' text comes back, a general message is shown instead.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, objSQLExcept.Number.ToString)
                    If (Len(mstrErrorMessage.Trim) = 0) Then
                        MessageBox.Show("Item CASC Product Additional - Database SQL General Error.  Error has been logged.", "Load Item CASC Product Additional")
                    Else
                        MessageBox.Show("Item CASC Product Additional - " & mstrErrorMessage, "Load Item CASC Product Additional")
                    End If

                    ' The extra event log entry is written only for users in the local
                    ' Administrators role. LogException below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If

                    'Log SQL exception
                    LogException(objSQLExcept)

                Catch ex As Exception

                    Throw ex
                Finally
                    objConn.Close()
                End Try

            Case "SQLite"

                Dim objConn As New SQLiteConnection
                Dim objCmd As New SQLiteCommand
                Dim objAdap As New SQLiteDataAdapter(objCmd)
                Dim strConnString As String

                Try
                    strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                    objConn = New SQLiteConnection(strConnString)
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)

                    End With

                    objAdap.Fill(objRecords)

                    objCmd = Nothing
                    objConn.Close()

                Catch objSQLExcept As SQLiteException

                    ' SQLite errors show the provider's own message, with no lookup by error
                    ' number.
                    MessageBox.Show("Item CASC Product Additional - " & objSQLExcept.Message, "Load Item CASC Product Additional")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If

                    'Log SQL exception
                    LogException(objSQLExcept)

                Catch ex As Exception

                    Throw ex
                Finally
                    objConn.Close()
                End Try

            Case Else

                ' With an unknown database type nothing is read, and the empty DataSet is still
                ' returned.
                MessageBox.Show("Please check configuration.")
        End Select

        Return objRecords

    End Function


    ''' <summary>
    ''' Only rows that match all seven key values are removed. When none match, nothing is deleted
    ''' and no error is raised.
    ''' </summary>
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer, ByVal strCASCProductCode As String, ByVal intAdditionalSequenceNumber As Integer) Implements IItemCASCProductAdditional.Delete

        Dim strDatabaseType As String

        strDatabaseType = CalnoRixRegReader.getDatabaseType

        Select Case strDatabaseType
            Case "MySQL"

                ' The connection is created before the Try, so a failure while building it is not
                ' handled by the Catch blocks below.
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New MySqlConnection(strConnString)
                Dim objCmd As New MySqlCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM " & _
                                            "TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL " & _
                                            "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number AND Sequence_Number = ?Sequence_Number AND CASC_Product_Code = ?CASC_Product_Code AND Additional_Sequence_Number = ?Additional_Sequence_Number)"

                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Item_Number", intItemNumber)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                        .Parameters.Add("?CASC_Product_Code", strCASCProductCode)
                        .Parameters.Add("?Additional_Sequence_Number", intAdditionalSequenceNumber)

                        .ExecuteNonQuery()
                    End With

                    objCmd = Nothing
                    objConn.Close()

                Catch objSQLExcept As MySqlException

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If

                    'Log SQL exception
                    LogException(objSQLExcept)

                Catch ex As Exception

                    Throw ex
                Finally
                    objConn.Close()
                End Try

            Case "SQLEXPRESS"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New SqlConnection(strConnString)
                Dim objCmd As New SqlCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120

                        .CommandText = "DELETE FROM " & _
                            "TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL " & _
                            "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Sequence_Number = @Sequence_Number AND CASC_Product_Code = @CASC_Product_Code AND Additional_Sequence_Number = @Additional_Sequence_Number)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                        .Parameters.AddWithValue("@Additional_Sequence_Number", intAdditionalSequenceNumber)

                        .ExecuteNonQuery()
                    End With

                    objCmd = Nothing
                    objConn.Close()

                Catch objSQLExcept As SqlException
                    'Log SQL exception, create a custom log entry
                    mstrErrorMessage = ""
                    ' The lookup is keyed by the literal "SQLEXPRESS", which is the only value
                    ' that reaches this branch.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQLExcept.Number.ToString)
                    If (Len(mstrErrorMessage.Trim) = 0) Then
                        MessageBox.Show("Item CASC Product Additional - Database SQL General Error.  Error has been logged.", "Delete Item CASC Product Additional")
                    Else
                        MessageBox.Show("Item CASC Product Additional - " & mstrErrorMessage, "Delete Item CASC Product Additional")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If

                    'Log SQL exception
                    LogException(objSQLExcept)

                Catch ex As Exception

                    Throw ex
                Finally
                    objConn.Close()
                End Try

            Case "SQLite"

                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New SQLiteConnection(strConnString)
                Dim objCmd As New SQLiteCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120

                        .CommandText = "DELETE FROM " & _
                                            "TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL " & _
                                            "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Sequence_Number = @Sequence_Number AND CASC_Product_Code = @CASC_Product_Code AND Additional_Sequence_Number = @Additional_Sequence_Number)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                        .Parameters.AddWithValue("@Additional_Sequence_Number", intAdditionalSequenceNumber)

                        .ExecuteNonQuery()
                    End With

                    objCmd = Nothing
                    objConn.Close()

                Catch objSQLExcept As SQLiteException

                    MessageBox.Show("Item CASC Product Additional - " & objSQLExcept.Message, "Delete Item CASC Product Additional")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
                    End If

                    'Log SQL exception
                    LogException(objSQLExcept)

                Catch ex As Exception

                    Throw ex
                Finally
                    objConn.Close()
                End Try

            Case Else
                ' With an unknown database type no row is deleted.
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

    ''' <summary>
    ''' Runs inside a transaction the caller owns. The command borrows the transaction's connection
    ''' and never opens, closes, commits or rolls it back, so the caller must finish the
    ''' transaction.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer, ByVal strCASCProductCode As String, ByVal intAdditionalSequenceNumber As Integer) Implements IItemCASCProductAdditional.Delete

        Dim objCmd As New MySqlCommand

        Try
            With objCmd
                ' The connection has to be the one the transaction belongs to, and the command
                ' must be enlisted in that transaction before it executes.
                .Connection = tr.Connection
                .Transaction = tr
                ' No CommandTimeout is set here, so the provider's default applies, unlike the 120
                ' seconds used by the non-transactional Delete.
                .CommandText = "DELETE FROM " & _
                                    "TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL " & _
                                    "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number AND Sequence_Number = ?Sequence_Number AND CASC_Product_Code = ?CASC_Product_Code AND Additional_Sequence_Number = ?Additional_Sequence_Number)"

                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Item_Number", intItemNumber)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                .Parameters.Add("?CASC_Product_Code", strCASCProductCode)
                .Parameters.Add("?Additional_Sequence_Number", intAdditionalSequenceNumber)

                .ExecuteNonQuery()

            End With

            objCmd = Nothing
        Catch objSQLExcept As MySqlException

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
            End If

            'Log SQL exception
            LogException(objSQLExcept)
            Throw

        Catch ex As Exception

            ' Errors other than the database exception caught above go back to the caller
            ' unchanged in type.
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' This is the SQL Server form of the transactional delete. Connection, commit and rollback
    ''' stay with the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Delete(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer, ByVal strCASCProductCode As String, ByVal intAdditionalSequenceNumber As Integer) Implements IItemCASCProductAdditional.Delete

        Dim objCmd As New SqlCommand

        Try
            With objCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM " & _
                                    "TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL " & _
                                    "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number AND Sequence_Number = @Sequence_Number AND CASC_Product_Code = @CASC_Product_Code AND Additional_Sequence_Number = @Additional_Sequence_Number)"

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                .Parameters.AddWithValue("@Additional_Sequence_Number", intAdditionalSequenceNumber)

                .ExecuteNonQuery()

            End With

            objCmd = Nothing
        Catch objSQLExcept As SqlException

            'Log SQL exception, create a custom log entry
            mstrErrorMessage = ""
            ' SQL Server errors are shown, logged and rethrown, so that the caller can roll back.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQLExcept.Number.ToString)
            If (Len(mstrErrorMessage.Trim) = 0) Then
                MessageBox.Show("Item CASC Product Additional - Database SQL General Error.  Error has been logged.", "Delete Item CASC Product Additional")
            Else
                MessageBox.Show("Item CASC Product Additional - " & mstrErrorMessage, "Delete Item CASC Product Additional")
            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(objSQLExcept)
            End If

            'Log SQL exception
            LogException(objSQLExcept)
            Throw

        Catch ex As Exception

            Throw ex
        End Try

    End Sub

End Class
