Imports System.Data.SqlClient
Imports TradEConnectDC
Imports TradEConnectShared
Imports QuareVel.Shared
Imports Business.Rules.Base
Imports Business.Rules.Base.Validate
Imports Business.Rules.Base.Errors
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports MySql.Data
Imports MySql.Data.MySqlClient
Imports TradEConnectShared.Errors
Imports CalnoRix.Utilities

Partial Public Class InvoiceDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IInvoice

    Public Property FOBAmount() As Double Implements QuareVel.Shared.Interfaces.IInvoice.FOBAmount
        Get
            Return mdblFOBAmount
        End Get
        Set(ByVal Value As Double)
            Try
                ' The limit counts the characters of the Double's default string form, which
                ' includes any sign, decimal separator and exponent. 1234567.89 prints as
                ' "1234567.89", 10 characters, and is kept. -12345678901234.5 prints as 17
                ' characters and is refused. Very large values such as 1E+16 print in exponent
                ' form, so their string stays short.
                If Value.ToString.Length > 16 Then
                    Throw New MaximumLengthException(16)
                End If
                mdblFOBAmount = Value
            Catch Ex As Exception
                ' A refused value is not stored, so the previous amount stays. The message
                ' goes into the business errors under "FOB Amount" instead of reaching the
                ' caller. The other checked setters follow the same rule, each with its own
                ' label.
                mobjBusErr.Add("FOB Amount", Ex.Message)
            End Try
        End Set
    End Property

    Public Property CAndFAmount() As Double Implements QuareVel.Shared.Interfaces.IInvoice.CAndFAmount
        Get
            Return mdblCAndFAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New MaximumLengthException(16)
                End If
                mdblCAndFAmount = Value
            Catch Ex As Exception
                mobjBusErr.Add("C&F Amount", Ex.Message)
            End Try
        End Set
    End Property

    Public Property CIFAmount() As Double Implements QuareVel.Shared.Interfaces.IInvoice.CIFAmount
        Get
            Return mdblCIFAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New MaximumLengthException(16)
                End If
                mdblCIFAmount = Value
            Catch Ex As Exception
                mobjBusErr.Add("CIF Amount", Ex.Message)
            End Try
        End Set
    End Property

    Public Property CustomValue() As Double Implements QuareVel.Shared.Interfaces.IInvoice.CustomValue
        Get
            Return mdblCustomValue
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New MaximumLengthException(16)
                End If
                mdblCustomValue = Value
            Catch Ex As Exception
                mobjBusErr.Add("Custom Value", Ex.Message)
            End Try
        End Set
    End Property

    Public Property UseInvoiceIndicator() As Boolean Implements QuareVel.Shared.Interfaces.IInvoice.UseInvoiceIndicator
        Get
            Return mbolUseInvoiceIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolUseInvoiceIndicator = Value
        End Set
    End Property

    Public Property VehicleIndicator() As Boolean Implements QuareVel.Shared.Interfaces.IInvoice.VehicleIndicator
        Get
            Return mbolVehicleIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolVehicleIndicator = Value
        End Set
    End Property

    Public Property CompleteIndicator() As Boolean Implements QuareVel.Shared.Interfaces.IInvoice.CompleteIndicator
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property

    Public Property TaskID() As String Implements QuareVel.Shared.Interfaces.IInvoice.TaskID
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            Try
                ' A Nothing value makes Length throw inside the Try, so it is also recorded
                ' under "Task ID" and leaves the field unchanged. Up to 10 characters are
                ' accepted.
                If Value.Length > 10 Then
                    Throw New MaximumLengthException(10)
                End If
                mstrTaskID = Value
            Catch Ex As Exception
                mobjBusErr.Add("Task ID", Ex.Message)
            End Try
        End Set
    End Property

    Public Property TimeStamp() As DateTime Implements QuareVel.Shared.Interfaces.IInvoice.TimeStamp
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As DateTime)
            mdteTimeStamp = Value
        End Set
    End Property

    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors Implements QuareVel.Shared.Interfaces.IInvoice.GetBusinessRules
        Return Validation.GetBusinessRules(Me)
    End Function

    ''' <summary>
    ''' Returns all invoice rows for one CR number and user. A DataSet is always returned, even
    ''' after a handled database error or an unknown database type.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.IInvoice.LoadProxy

        ' The provider is chosen on every call from the configured database type. The value
        ' must match one of the Case strings below exactly, or nothing runs against a
        ' database.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim ldstTemp As DataSet = New DataSet

        Select Case strDatabaseType

            Case "MySQL"

                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim mycn As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim mycm As New MySql.Data.MySqlClient.MySqlCommand
                Dim myda As New MySql.Data.MySqlClient.MySqlDataAdapter(mycm)

                Try

                    mycn.Open()

                    With mycm
                        .Connection = mycn
                        ' CommandTimeout is in seconds, so a statement may run for two minutes
                        ' before the provider gives up.
                        .CommandTimeout = 120
                        ' MySQL parameters use the ? prefix here, while the other providers
                        ' use @. The names in the command text and in Parameters.Add must
                        ' agree.
                        .CommandText = "SELECT * " & _
                                    "FROM TTEC_TED_INVOICE " & _
                                    "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        myda.Fill(ldstTemp)
                    End With

                    mycm = Nothing

                    mycn.Close()

                Catch sqlExcept As MySqlException

                    ' Only users in the Windows Administrators role have the exception written
                    ' through LogNoPrompt. Every handled failure is still logged through
                    ' ErrorDatabase.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If

                    ErrorDatabase.LogException(sqlExcept)

                Catch Ex As Exception
                    Throw Ex
                Finally
                    mycn.Close()
                End Try

            Case "SQLEXPRESS"

                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim sqlCn As New SqlClient.SqlConnection(strConn)
                Dim sqlCm As New SqlClient.SqlCommand
                Dim sqlDa As New SqlClient.SqlDataAdapter(sqlCm)

                Try

                    sqlCn.Open()

                    With sqlCm
                        .Connection = sqlCn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * " & _
                                    "FROM TTEC_TED_INVOICE " & _
                                    "WITH(NOLOCK) " & _
                                    "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        ' AddWithValue takes the parameter type from the .NET value, so these
                        ' strings are sent as nvarchar.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        sqlDa.Fill(ldstTemp)
                    End With

                    sqlCm = Nothing

                    sqlCn.Close()

                Catch sqlExcept As SqlClient.SqlException

                    mstrErrorMessage = ""
                    ' The SQL Server error number is looked up to get readable text. When the
                    ' lookup gives back only blanks, the general message is shown instead.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcept.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("Invoice - Database SQL General Error.  Error has been logged.", "Load Invoice", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        System.Windows.Forms.MessageBox.Show("Invoice - " & mstrErrorMessage, "Load Invoice", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If

                    ' The exception is not rethrown. The caller therefore gets back the
                    ' DataSet as Fill left it, which may hold no tables at all.
                    ErrorDatabase.LogException(sqlExcept)

                Catch Ex As Exception
                    Throw Ex
                Finally
                    sqlCn.Close()
                End Try

            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim lcnnTemp As New SQLiteConnection(strConn)
                Dim lcmmTemp As New SQLiteCommand
                Dim ladpTemp As New SQLiteDataAdapter(lcmmTemp)

                Try

                    lcnnTemp.Open()

                    With lcmmTemp
                        .Connection = lcnnTemp
                        .CommandTimeout = 120
                        .CommandText = "SELECT * " & _
                                    "FROM TTEC_TED_INVOICE " & _
                                    "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        ladpTemp.Fill(ldstTemp)
                    End With

                    lcmmTemp = Nothing

                    lcnnTemp.Close()

                Catch sqlExcept As SQLiteException

                    ' SQLite errors show the provider's own message text, with no lookup by
                    ' error number.
                    System.Windows.Forms.MessageBox.Show("Invoice - " & sqlExcept.Message, "Load Invoice", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If

                    ErrorDatabase.LogException(sqlExcept)

                Catch Ex As Exception
                    Throw Ex
                Finally
                    lcnnTemp.Close()
                End Try

            ' An unrecognised database type only shows a prompt. LoadProxy then returns an
            ' empty DataSet, and the delete methods remove nothing.
            Case Else
                System.Windows.Forms.MessageBox.Show("Please check configuration.")

        End Select

        Return ldstTemp

    End Function

    ''' <summary>
    ''' Removes the invoice row that matches all four keys, on a connection opened and closed
    ''' here. If no row matches, nothing is deleted and no error is raised.
    ''' </summary>
    Public Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IInvoice.Delete

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        Select Case strDatabaseType

            Case "MySQL"

                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim mycn As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim mycm As New MySql.Data.MySqlClient.MySqlCommand

                Try

                    mycn.Open()

                    With mycm
                        .Connection = mycn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_INVOICE " & _
                                        "WHERE (Job_Number =  ?Job_Number AND " & _
                                        "CR_Number = ?CR_Number AND " & _
                                        "User_ID = ?User_ID AND " & _
                                        "Sequence_Number = ?Sequence_Number)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With

                    mycm = Nothing

                    mycn.Close()

                Catch sqlExcept As MySqlException

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If

                    ErrorDatabase.LogException(sqlExcept)

                Catch Ex As Exception
                    Throw Ex
                Finally
                    mycn.Close()
                End Try

            Case "SQLEXPRESS"

                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim sqlCn As New SqlClient.SqlConnection(strConn)
                Dim sqlCm As New SqlClient.SqlCommand

                Try

                    sqlCn.Open()

                    With sqlCm
                        .Connection = sqlCn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_INVOICE " & _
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

                    sqlCm = Nothing

                    sqlCn.Close()

                Catch sqlExcept As SqlClient.SqlException

                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcept.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("Invoice - Database SQL General Error.  Error has been logged.", "Delete Invoice")
                    Else
                        System.Windows.Forms.MessageBox.Show("Invoice - " & mstrErrorMessage, "Delete Invoice")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If

                    ErrorDatabase.LogException(sqlExcept)

                Catch Ex As Exception
                    Throw Ex
                Finally
                    sqlCn.Close()
                End Try

            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim lcnnTemp As New SQLiteConnection(strConn)
                Dim lcmmTemp As New SQLiteCommand

                Try

                    lcnnTemp.Open()

                    With lcmmTemp

                        .Connection = lcnnTemp
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_INVOICE " & _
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

                    lcmmTemp = Nothing

                    lcnnTemp.Close()

                Catch sqlExcept As SQLiteException

                    System.Windows.Forms.MessageBox.Show("Invoice - " & sqlExcept.Message, "Delete Invoice")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If

                    ErrorDatabase.LogException(sqlExcept)

                Catch Ex As Exception
                    Throw Ex
                Finally
                    lcnnTemp.Close()
                End Try

            Case Else
                System.Windows.Forms.MessageBox.Show("Please check configuration.")

        End Select

    End Sub

    ''' <summary>
    ''' Runs inside the caller's MySQL transaction, on that transaction's connection. The
    ''' connection is neither opened nor closed here and nothing is committed, so commit,
    ''' rollback and cleanup belong to the caller. No CommandTimeout is set, so the provider
    ''' default applies. tr must not be Nothing.
    ''' </summary>
    <System.CLSCompliant(False)> _
    Public Overloads Sub Delete(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IInvoice.Delete

        Dim mycm As New MySql.Data.MySqlClient.MySqlCommand

        Try

            With mycm
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_INVOICE " & _
                                "WHERE (Job_Number =  ?Job_Number AND " & _
                                "CR_Number = ?CR_Number AND " & _
                                "User_ID = ?User_ID AND " & _
                                "Sequence_Number = ?Sequence_Number)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
                .ExecuteNonQuery()
            End With

            mycm = Nothing

        Catch sqlExcept As MySqlException

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
            End If

            ErrorDatabase.LogException(sqlExcept)
            Throw

        Catch Ex As Exception
            Throw Ex
        End Try

    End Sub

    ''' <summary>
    ''' Runs inside the caller's SQL Server transaction, on that transaction's connection, and
    ''' leaves commit and rollback to the caller. SQL Server errors are shown, logged and
    ''' rethrown, so the caller can roll back. tr must not be Nothing.
    ''' </summary>
    <System.CLSCompliant(False)> _
    Public Overloads Sub Delete(ByVal tr As SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IInvoice.Delete

        Dim sqlCm As New SqlClient.SqlCommand

        Try

            With sqlCm
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_INVOICE " & _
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

            sqlCm = Nothing

        Catch sqlExcept As SqlClient.SqlException

            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcept.Number.ToString)

            If Len(mstrErrorMessage.Trim) = 0 Then
                System.Windows.Forms.MessageBox.Show("Invoice - Database SQL General Error.  Error has been logged.", "Delete Invoice")
            Else
                System.Windows.Forms.MessageBox.Show("Invoice - " & mstrErrorMessage, "Delete Invoice")
            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
            End If

            ErrorDatabase.LogException(sqlExcept)
            Throw

        Catch Ex As Exception
            Throw Ex
        End Try

    End Sub

    ''' <summary>
    ''' Runs inside the caller's SQLite transaction, on that transaction's connection, and
    ''' leaves commit, rollback and closing to the caller. SQLite errors are shown, logged and
    ''' rethrown, so the caller can roll back. tr must not be Nothing.
    ''' </summary>
    <System.CLSCompliant(False)> _
    Public Overloads Sub Delete(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) Implements QuareVel.Shared.Interfaces.IInvoice.Delete

        Dim sqlCm As New SQLiteCommand

        Try

            With sqlCm

                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_INVOICE " & _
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

            sqlCm = Nothing

        Catch sqlExcept As SQLiteException

            System.Windows.Forms.MessageBox.Show("Invoice - " & sqlExcept.Message, "Delete Invoice")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
            End If

            ErrorDatabase.LogException(sqlExcept)
            Throw

        Catch Ex As Exception
            Throw Ex
        End Try

    End Sub

    ''' <summary>
    ''' Removes every sequence number for the job, CR number and user in one statement, whereas
    ''' Delete removes a single sequence. If no row matches, nothing happens and no error is
    ''' raised.
    ''' </summary>
    Public Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements QuareVel.Shared.Interfaces.IInvoice.DeleteRecords

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        Select Case strDatabaseType

            Case "MySQL"

                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim mycn As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim mycm As New MySql.Data.MySqlClient.MySqlCommand

                Try

                    mycn.Open()

                    With mycm
                        .Connection = mycn
                        .CommandTimeout = 120
                        ' This has no sequence condition, so all of the invoice rows for this
                        ' job, CR number and user go at once.
                        .CommandText = "DELETE " & _
                                        "FROM TTEC_TED_INVOICE " & _
                                        "WHERE (Job_Number =  ?Job_Number AND " & _
                                        "CR_Number = ?CR_Number AND " & _
                                        "User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With

                    mycm = Nothing

                    mycn.Close()

                Catch sqlExcept As MySqlException

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If

                    ErrorDatabase.LogException(sqlExcept)

                Catch Ex As Exception
                    Throw Ex
                Finally
                    mycn.Close()
                End Try

            Case "SQLEXPRESS"

                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim sqlCn As New SqlClient.SqlConnection(strConn)
                Dim sqlCm As New SqlClient.SqlCommand

                Try

                    sqlCn.Open()

                    With sqlCm
                        .Connection = sqlCn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_INVOICE " & _
                                        "WHERE (Job_Number =  @Job_Number AND " & _
                                        "CR_Number = @CR_Number AND " & _
                                        "User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With

                    sqlCm = Nothing

                    sqlCn.Close()

                Catch sqlExcept As SqlClient.SqlException

                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcept.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("Invoice - Database SQL General Error.  Error has been logged.", "Delete Invoice")
                    Else
                        System.Windows.Forms.MessageBox.Show("Invoice - " & mstrErrorMessage, "Delete Invoice")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If

                    ErrorDatabase.LogException(sqlExcept)

                Catch Ex As Exception
                    Throw Ex
                Finally
                    sqlCn.Close()
                End Try

            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim lcnnTemp As New SQLiteConnection(strConn)
                Dim lcmmTemp As New SQLiteCommand

                Try

                    lcnnTemp.Open()

                    With lcmmTemp

                        .Connection = lcnnTemp
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_INVOICE " & _
                                        "WHERE (Job_Number =  @Job_Number AND " & _
                                        "CR_Number = @CR_Number AND " & _
                                        "User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()

                    End With

                    lcmmTemp = Nothing

                    lcnnTemp.Close()

                Catch sqlExcept As SQLiteException

                    System.Windows.Forms.MessageBox.Show("Invoice - " & sqlExcept.Message, "Delete Invoice")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If

                    ErrorDatabase.LogException(sqlExcept)

                Catch Ex As Exception
                    Throw Ex
                Finally
                    lcnnTemp.Close()
                End Try

            Case Else
                System.Windows.Forms.MessageBox.Show("Please check configuration.")

        End Select

    End Sub
End Class
