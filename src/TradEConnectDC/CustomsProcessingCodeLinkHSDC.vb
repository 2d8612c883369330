' Reads and writes rows of the TTEC_CUSTOMS_PROCESSING_CODE_LINK_HS table, each identified by an
' inhouse short code, a customs procedure code and a sequence number, and each carrying up to
' three processing codes and a time stamp. The data methods that take no transaction ask
' CalnoRixRegReader for the database type on every call. They then open their own SQL Server or
' SQLite connection for that one statement. The overloads that take a transaction run on the
' caller's open connection and leave commit or rollback to the caller. Save and Update copy the
' incoming struct into the public fields before writing, so GetBusinessRules checks whatever
' values were copied there last. Provider database errors are shown in a message box, logged and
' not rethrown, so the caller sees a normal return; every other exception propagates.
Option Strict On
Option Explicit On

Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports Business.Rules.Base
Imports Business.Rules.Base.Validate
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Attributes
Imports TradEConnectShared.Structures
Imports TradEConnectShared.Interfaces

''' <summary>
''' Inheriting MarshalByRefObject means a caller in another application domain holds a proxy, and
''' each call runs against this one instance. The public fields and the error message field
''' therefore belong to that instance and are shared by every call made through the same proxy.
''' </summary>
Public Class CustomsProcessingCodeLinkHSDC
    Inherits MarshalByRefObject
    Implements ICustomsProcessingCodeLinkHS

    ''' <summary>
    ''' Holds the text found for the last SQL Server error number. It is reset to empty before each
    ''' lookup; if it is still blank after trimming, the generic "Error has been logged" message is
    ''' shown instead.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As BusinessErrors
    Private mobjVal As Validation

    ''' <summary>
    ''' The public fields hold the values of the row being written, and the attributes declare their
    ''' limits for Validation. The short code is required and may have at most 10 characters.
    ''' </summary>
    <DisplayName("Inhouse Short Code")> _
<NotNull()> <NotEmpty()> <MaxLength(10)> _
    Public InhouseShortCode As String

    ''' <summary>
    ''' The procedure code is required and may have at most 7 characters. The transactional Save and
    ''' both Update forms bind this field, not an argument, into the statement.
    ''' </summary>
    <DisplayName("CustomsProcedureCode")> _
    <NotNull()> <NotEmpty()> <MaxLength(7)> _
    Public CustomsProcedureCode As String

    ''' <summary>
    ''' The sequence number is the third part of the row key. Being an Integer it is never Nothing
    ''' and starts at 0 until Save or Update copies a value in.
    ''' </summary>
    <DisplayName("Sequence_Number")> _
    <NotNull()> <NotEmpty()> <MaxLength(5)> _
    Public intSequenceNumber As Integer

    ''' <summary>
    ''' This is the first of three optional processing codes, each at most 35 characters and without
    ''' NotNull or NotEmpty, so an empty value passes validation.
    ''' </summary>
    <DisplayName("ProcessingCodeOne")> _
<MaxLength(35)> _
    Public ProcessingCodeOne As String

    <DisplayName("ProcessingCodeTwo")> _
<MaxLength(35)> _
    Public ProcessingCodeTwo As String

    <DisplayName("ProcessingCodeThree")> _
<MaxLength(35)> _
    Public ProcessingCodeThree As String

    ''' <summary>
    ''' Neither Save nor Update assigns this field; every insert and update stamps the row with
    ''' Date.Now instead.
    ''' </summary>
    <DisplayName("Time Stamp")> _
    Public TimeStamp As DateTime

    ''' <summary>
    ''' Passes this whole instance to Validation.GetBusinessRules and returns the errors it reports.
    ''' On a fresh instance the strings are Nothing and the sequence is 0, so call it after the
    ''' fields have been filled.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements ICustomsProcessingCodeLinkHS.GetBusinessRules
        Return Validation.GetBusinessRules(Me)
    End Function

    ''' <summary>
    ''' Removes the row or rows matching all three key parts. When nothing matches, no rows change
    ''' and no error is raised, because the count returned by ExecuteNonQuery is not checked.
    ''' </summary>
    Public Sub Delete(ByVal strInhouseShortCode As String, ByVal strCustomsProcedureCode As String, ByVal intSequenceNumber As Integer) Implements ICustomsProcessingCodeLinkHS.Delete
        ' The type is compared against "SQLEXPRESS" and "SQLite" only. Any other value reaches
        ' Case Else, which shows a message and deletes nothing.
        Dim mstrDBTYPE As String = CalnoRixRegReader.getDatabaseType()
        Select Case mstrDBTYPE
            Case "SQLEXPRESS"
                ' The connection string comes from the same reader, keyed by the database type
                ' with an empty second argument. A new connection is created for this single
                ' statement.
                Dim mstrConn As String = CalnoRixRegReader.getConnString(mstrDBTYPE, "")
                Dim mSQLConnection As New SqlConnection(mstrConn)
                Dim mSQLCommand As New SqlCommand
                Try
                    ' A failure to open raises SqlException as well, so an unreachable server is
                    ' reported through the same message box and logging path as a failed delete.
                    mSQLConnection.Open()

                    With mSQLCommand
                        .Connection = mSQLConnection
                        ' Allows the statement up to 120 seconds instead of the provider's
                        ' default. The transactional overloads do not set this and keep the
                        ' default.
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_CUSTOMS_PROCESSING_CODE_LINK_HS " & _
                                        "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code " & _
                                        "AND CustomsProcedureCode = @CustomsProcedureCode " & _
                                        "AND Sequence_Number = @Sequence_Number)"
                        ' Values travel as parameters rather than being joined into the SQL text,
                        ' so quotes inside a code cannot change the statement.
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    mSQLCommand = Nothing
                    mSQLConnection.Close()
                Catch SQLex As System.Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' The error number is turned into a string and looked up in an XML message
                    ' catalog under "SQLEXPRESS". For example, error number 547 is looked up as
                    ' the key "547".
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' This branch is taken when the catalog holds no text for that number, or
                        ' only whitespace.
                        MessageBox.Show("CustomsProcessingCode Link HS - Database SQL General Error.  Error has been logged.", "Delete CustomsProcessingCode Link HS")
                    Else
                        MessageBox.Show("CustomsProcessingCode Link HS - " & mstrErrorMessage, "Delete CustomsProcessingCode Link HS")
                    End If
                    ' The exception goes to LogNoPrompt only when the current Windows user is in
                    ' the built-in Administrators role. ErrorDatabase.LogException on the next
                    ' step runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                End Try
            ' The SQLite branch runs the same statement. On error it shows the exception's own
            ' Message, because the XML catalog lookup is used only for SQL Server error numbers.
            Case "SQLite"
                Dim mstrConn As String = CalnoRixRegReader.getConnString(mstrDBTYPE, "")
                Dim mSQLConnection As New SQLiteConnection(mstrConn)
                Dim mSQLCommand As New SQLiteCommand
                Try
                    mSQLConnection.Open()

                    With mSQLCommand
                        .Connection = mSQLConnection
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_CUSTOMS_PROCESSING_CODE_LINK_HS " & _
                                        "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code " & _
                                        "AND CustomsProcedureCode = @CustomsProcedureCode " & _
                                        "AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    mSQLCommand = Nothing
                    mSQLConnection.Close()
                Catch SQLex As System.Data.SQLite.SQLiteException
                    MessageBox.Show("CustomsProcessingCode Link HS - " & SQLex.Message, "Delete CustomsProcessingCode Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                End Try
            ' With an unrecognised database type nothing is deleted and no exception is raised, so
            ' the caller cannot tell this apart from a successful delete.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Deletes every row for the short code, whatever its procedure code or sequence number, inside
    ''' the caller's SQL Server transaction. The connection must already be open and is neither
    ''' opened nor closed here. Nothing is committed, so combining this delete with the
    ''' transactional Save calls in one transaction lets the caller commit or roll back the whole
    ''' set together.
    ''' </summary>
    <CLSCompliant(False)>
    Public Overloads Sub DeleteRecords(ByVal tr As SqlTransaction, ByVal strInhouseShortCode As String) Implements ICustomsProcessingCodeLinkHS.DeleteRecords
        Dim mSQLCommand As New SqlCommand
        Try
            With mSQLCommand
                .Connection = tr.Connection
                ' SqlClient refuses to run a command on a connection with a pending local
                ' transaction unless the command is enlisted in it, so this assignment is
                ' required.
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_CUSTOMS_PROCESSING_CODE_LINK_HS " & _
                                "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                ' No CommandTimeout is set, so the provider default applies to this delete.
                .ExecuteNonQuery()
            End With
        Catch SQLex As System.Data.SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLex.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("CustomsProcessingCode Link HS - Database SQL General Error.  Error has been logged.", "Delete CustomsProcessingCode Link HS")
            Else
                MessageBox.Show("CustomsProcessingCode Link HS - " & mstrErrorMessage, "Delete CustomsProcedureCode Product")
            End If
            ' Administrator-only prompt-free logging, followed by database logging for every user,
            ' matches the stand-alone methods.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLex)
            End If
            ErrorDatabase.LogException(SQLex)
        Catch ex As Exception
            Throw ex
        End Try
        mSQLCommand = Nothing
    End Sub

    ''' <summary>
    ''' This is the SQLite form of the short-code delete, with the same rules: the caller's
    ''' transaction, no commit, and an open connection required.
    ''' </summary>
    <CLSCompliant(False)>
    Public Overloads Sub DeleteRecords(ByVal tr As SQLiteTransaction, ByVal strInhouseShortCode As String) Implements ICustomsProcessingCodeLinkHS.DeleteRecords
        Dim mSQLCommand As New SQLiteCommand
        Try
            With mSQLCommand
                .Connection = tr.Connection
                ' The command is enlisted in the caller's transaction so the delete is committed
                ' or rolled back with the caller's other statements.
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_CUSTOMS_PROCESSING_CODE_LINK_HS " & _
                                "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                .ExecuteNonQuery()
            End With
        Catch SQLex As System.Data.SQLite.SQLiteException
            MessageBox.Show("CustomsProcessingCode Link HS - " & SQLex.Message, "Delete CustomsProcedureCode Product")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLex)
            End If
            ErrorDatabase.LogException(SQLex)
        Catch ex As Exception
            Throw ex
        End Try
        mSQLCommand = Nothing
    End Sub

    ''' <summary>
    ''' Returns every row of the table in the first table of a DataSet, ordered by procedure code.
    ''' An unknown database type returns Nothing, while a handled database error returns a DataSet
    ''' with no tables, so callers must check for both.
    ''' </summary>
    Public Function LoadProxy() As DataSet Implements ICustomsProcessingCodeLinkHS.LoadProxy
        Dim mstrDBTYPE As String = CalnoRixRegReader.getDatabaseType()
        Dim mDataSet As New DataSet
        Select Case mstrDBTYPE
            Case "SQLEXPRESS"
                Dim mstrConn As String = CalnoRixRegReader.getConnString(mstrDBTYPE, "")
                Dim mSQLConnection As New SqlConnection(mstrConn)
                Dim mSQLCommand As New SqlCommand
                ' The adapter wraps the command before its connection and text are set. Fill uses
                ' the command as it stands when Fill is called, so this order works.
                Dim mSQLAdapter As New SqlDataAdapter(mSQLCommand)
                Try
                    mSQLConnection.Open()

                    With mSQLCommand
                        .Connection = mSQLConnection
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks, so the read may return
                        ' rows from uncommitted writes. The SQLite query omits the hint because
                        ' SQLite has no table hints.
                        .CommandText = "SELECT * FROM TTEC_CUSTOMS_PROCESSING_CODE_LINK_HS WITH(NOLOCK) " & _
                                        "ORDER BY CustomsProcedureCode ASC"
                    End With
                    ' Fill adds one table to the DataSet under the adapter's default name "Table".
                    ' Callers reach it as Tables(0).
                    mSQLAdapter.Fill(mDataSet)
                    mSQLCommand = Nothing
                    mSQLConnection.Close()
                Catch SQLex As System.Data.SqlClient.SqlException
                    ' After this handled error the method continues to the Return with the
                    ' still-empty DataSet.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CustomsProcessingCode Link HS - Database SQL General Error.  Error has been logged.", "Load CustomsProcessingCode Link HS")
                    Else
                        MessageBox.Show("CustomsProcessingCode Link HS - " & mstrErrorMessage, "Load CustomsProcessingCode Link HS")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                End Try
            ' The SQLite branch runs the same query without the lock hint.
            Case "SQLite"
                Dim mstrConn As String = CalnoRixRegReader.getConnString(mstrDBTYPE, "")
                Dim mSQLConnection As New SQLiteConnection(mstrConn)
                Dim mSQLCommand As New SQLiteCommand
                Dim mSQLAdapter As New SQLiteDataAdapter(mSQLCommand)
                Try
                    mSQLConnection.Open()

                    With mSQLCommand
                        .Connection = mSQLConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CUSTOMS_PROCESSING_CODE_LINK_HS " & _
                                        "ORDER BY CustomsProcedureCode ASC"
                    End With
                    ' If the SQLite query fails, this line is skipped and the DataSet stays
                    ' without tables.
                    mSQLAdapter.Fill(mDataSet)
                    mSQLCommand = Nothing
                    mSQLConnection.Close()
                Catch SQLex As System.Data.SQLite.SQLiteException
                    MessageBox.Show("CustomsProcessingCode Link HS - " & SQLex.Message, "Load CustomsProcessingCode Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                End Try
            ' Only this branch sets the result to Nothing; every other path returns a DataSet.
            Case Else
                MessageBox.Show("Please check configuration.")
                mDataSet = Nothing
        End Select
        Return mDataSet
    End Function

    ''' <summary>
    ''' Returns all rows for one short code, across every procedure code, ordered by sequence
    ''' number. For example, rows stored with sequences 3, 1 and 2 come back as 1, 2, 3. The empty
    ''' and Nothing results follow the same rules as LoadProxy.
    ''' </summary>
    Public Function LoadProxyByInhouseShortCode(ByVal strInhouseShortCode As String) As DataSet Implements ICustomsProcessingCodeLinkHS.LoadProxyByInhouseShortCode
        Dim mstrDBTYPE As String = CalnoRixRegReader.getDatabaseType()
        Dim mDataSet As New DataSet
        Select Case mstrDBTYPE
            Case "SQLEXPRESS"
                Dim mstrConn As String = CalnoRixRegReader.getConnString(mstrDBTYPE, "")
                Dim mSQLConnection As New SqlConnection(mstrConn)
                Dim mSQLCommand As New SqlCommand
                Dim mSQLAdapter As New SqlDataAdapter(mSQLCommand)
                Try
                    mSQLConnection.Open()

                    With mSQLCommand
                        .Connection = mSQLConnection
                        .CommandTimeout = 120
                        ' The filter and the lock hint combine here: only this short code is read,
                        ' and the read takes no shared locks.
                        .CommandText = "SELECT * FROM TTEC_CUSTOMS_PROCESSING_CODE_LINK_HS WITH(NOLOCK) " & _
                                        "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code) " & _
                                        "ORDER BY Sequence_Number ASC"
                        ' The short code is compared exactly as passed; this method does not trim
                        ' it.
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                    End With
                    mSQLAdapter.Fill(mDataSet)
                    mSQLCommand = Nothing
                    mSQLConnection.Close()
                Catch SQLex As System.Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CustomsProcessingCode Link HS - Database SQL General Error.  Error has been logged.", "Load CustomsProcessingCode Link HS")
                    Else
                        MessageBox.Show("CustomsProcessingCode Link HS - " & mstrErrorMessage, "Load CustomsProcessingCode Link HS")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                End Try
            ' The SQLite branch returns the same rows in the same order.
            Case "SQLite"
                Dim mstrConn As String = CalnoRixRegReader.getConnString(mstrDBTYPE, "")
                Dim mSQLConnection As New SQLiteConnection(mstrConn)
                Dim mSQLCommand As New SQLiteCommand
                Dim mSQLAdapter As New SQLiteDataAdapter(mSQLCommand)
                Try
                    mSQLConnection.Open()

                    With mSQLCommand
                        .Connection = mSQLConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CUSTOMS_PROCESSING_CODE_LINK_HS " & _
                                        "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code) " & _
                                        "ORDER BY Sequence_Number ASC"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                    End With
                    mSQLAdapter.Fill(mDataSet)
                    mSQLCommand = Nothing
                    mSQLConnection.Close()
                Catch SQLex As System.Data.SQLite.SQLiteException
                    MessageBox.Show("CustomsProcessingCode Link HS - " & SQLex.Message, "Load CustomsProcessingCode Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                End Try
            ' An unknown database type returns Nothing rather than an empty DataSet.
            Case Else
                MessageBox.Show("Please check configuration.")
                mDataSet = Nothing
        End Select
        Return mDataSet
    End Function

    ''' <summary>
    ''' Maps the first row that matches both the short code and the procedure code onto a
    ''' structCustomsProcessingCodeLinkHS. The sequence number is not part of the filter.
    ''' </summary>
    Public Function LoadRecord(ByVal strInhouseShortCode As String, _
                               ByVal strCustomsProcedureCode As String) As structCustomsProcessingCodeLinkHS Implements ICustomsProcessingCodeLinkHS.LoadRecord
        Dim mstrDBTYPE As String = CalnoRixRegReader.getDatabaseType()
        Dim mReturnValue As New structCustomsProcessingCodeLinkHS
        Dim mDataSet As New DataSet
        Select Case mstrDBTYPE
            Case "SQLEXPRESS"
                Dim mstrConn As String = CalnoRixRegReader.getConnString(mstrDBTYPE, "")
                Dim mSQLConnection As New SqlConnection(mstrConn)
                Dim mSQLCommand As New SqlCommand
                Dim mSQLAdapter As New SqlDataAdapter(mSQLCommand)
                Try
                    mSQLConnection.Open()

                    With mSQLCommand
                        .Connection = mSQLConnection
                        .CommandTimeout = 120
                        ' The filter uses two of the three key parts, so more than one row can
                        ' match.
                        .CommandText = "SELECT * FROM TTEC_CUSTOMS_PROCESSING_CODE_LINK_HS WITH(NOLOCK) " & _
                                        "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code " & _
                                        "AND CustomsProcedureCode = @CustomsProcedureCode)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                    End With
                    ' Fill puts the matches into Tables(0); the mapping below looks only at its
                    ' first row.
                    mSQLAdapter.Fill(mDataSet)
                    mSQLCommand = Nothing
                    mSQLConnection.Close()
                Catch SQLex As System.Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CustomsProcessingCode Link HS - Database SQL General Error.  Error has been logged.", "Load CustomsProcessingCode Link HS")
                    Else
                        MessageBox.Show("CustomsProcessingCode Link HS - " & mstrErrorMessage, "Load CustomsProcessingCode Link HS")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                End Try
            ' The SQLite branch fills the same DataSet that the mapping below reads.
            Case "SQLite"
                Dim mstrConn As String = CalnoRixRegReader.getConnString(mstrDBTYPE, "")
                Dim mSQLConnection As New SQLiteConnection(mstrConn)
                Dim mSQLCommand As New SQLiteCommand
                Dim mSQLAdapter As New SQLiteDataAdapter(mSQLCommand)
                Try
                    mSQLConnection.Open()

                    With mSQLCommand
                        .Connection = mSQLConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CUSTOMS_PROCESSING_CODE_LINK_HS " & _
                                        "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code " & _
                                        "AND CustomsProcedureCode = @CustomsProcedureCode)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                    End With
                    mSQLAdapter.Fill(mDataSet)
                    mSQLCommand = Nothing
                    mSQLConnection.Close()
                Catch SQLex As System.Data.SQLite.SQLiteException
                    MessageBox.Show("CustomsProcessingCode Link HS - " & SQLex.Message, "Load CustomsProcessingCode Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                End Try
            ' In this branch the DataSet stays empty, so the mapping is skipped and the default
            ' struct is returned.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' The query has no ORDER BY. When a short code and procedure code match more than one
        ' sequence number, the row used is whichever the database lists first. With no match, or no
        ' table after a handled error or an unknown database type, the struct comes back with its
        ' default values.
        If mDataSet.Tables.Count > 0 AndAlso mDataSet.Tables(0).Rows.Count > 0 Then
            With mDataSet.Tables(0).Rows(0)
                ' Convert.ToString turns a DBNull column into an empty string, and Trim then
                ' removes surrounding spaces such as padding. For example, a stored "AB   " comes
                ' back as "AB".
                mReturnValue.InhouseShortCode = Convert.ToString(.Item("Inhouse_Short_Code")).Trim
                mReturnValue.CustomsProcedureCode = Convert.ToString(.Item("CustomsProcedureCode")).Trim
                ' Convert.ToInt32 throws on a DBNull sequence number. This line is outside any
                ' Try, so that exception reaches the caller.
                mReturnValue.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))

                ' The three processing codes map the same way: a null column becomes "" and other
                ' values are trimmed.
                mReturnValue.ProcessingCodeOne = Convert.ToString(.Item("Processing_Code_One")).Trim
                mReturnValue.ProcessingCodeTwo = Convert.ToString(.Item("Processing_Code_Two")).Trim
                mReturnValue.ProcessingCodeThree = Convert.ToString(.Item("Processing_Code_Three")).Trim

                ' A null time stamp is mapped to CalnoRixConstant.MinDate rather than left at the
                ' struct default, so callers can test for that one value.
                If IsDBNull(.Item("Time_Stamp")) Then
                    mReturnValue.TimeStamp = CalnoRixConstant.MinDate
                Else
                    ' Convert.ToDateTime reads the stored value with no time-zone conversion. Save
                    ' and Update write local Date.Now, so the value is in local time.
                    mReturnValue.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        mDataSet = Nothing
        Return mReturnValue
    End Function
    ''' <summary>
    ''' Returns every row matching the short code and procedure code, in no set order. An unknown
    ''' database type or a handled error returns an empty DataSet with no tables; this method never
    ''' returns Nothing.
    ''' </summary>
    Public Function LoadRecords(ByVal strInhouseShortCode As String, _
                                ByVal strCustomsProcedureCode As String) As DataSet Implements ICustomsProcessingCodeLinkHS.LoadRecords

        Dim mstrDBTYPE As String = CalnoRixRegReader.getDatabaseType()
        Dim mReturnValue As New structCustomsProcessingCodeLinkHS
        Dim mDataSet As New DataSet
        Select Case mstrDBTYPE
            Case "SQLEXPRESS"
                Dim mstrConn As String = CalnoRixRegReader.getConnString(mstrDBTYPE, "")
                Dim mSQLConnection As New SqlConnection(mstrConn)
                Dim mSQLCommand As New SqlCommand
                Dim mSQLAdapter As New SqlDataAdapter(mSQLCommand)
                Try
                    mSQLConnection.Open()

                    With mSQLCommand
                        .Connection = mSQLConnection
                        .CommandTimeout = 120
                        ' The filter is the same as in LoadRecord, but every match is returned
                        ' instead of only the first.
                        .CommandText = "SELECT * FROM TTEC_CUSTOMS_PROCESSING_CODE_LINK_HS WITH(NOLOCK) " & _
                                        "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code " & _
                                        "AND CustomsProcedureCode = @CustomsProcedureCode)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                    End With
                    ' Any rows are in Tables(0). With no match that table exists but has zero
                    ' rows.
                    mSQLAdapter.Fill(mDataSet)
                    mSQLCommand = Nothing
                    mSQLConnection.Close()
                Catch SQLex As System.Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CustomsProcessingCode Link HS - Database SQL General Error.  Error has been logged.", "Load CustomsProcessingCode Link HS")
                    Else
                        MessageBox.Show("CustomsProcessingCode Link HS - " & mstrErrorMessage, "Load CustomsProcessingCode Link HS")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                End Try
            ' The SQLite branch returns the same matches without the lock hint.
            Case "SQLite"
                Dim mstrConn As String = CalnoRixRegReader.getConnString(mstrDBTYPE, "")
                Dim mSQLConnection As New SQLiteConnection(mstrConn)
                Dim mSQLCommand As New SQLiteCommand
                Dim mSQLAdapter As New SQLiteDataAdapter(mSQLCommand)
                Try
                    mSQLConnection.Open()

                    With mSQLCommand
                        .Connection = mSQLConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CUSTOMS_PROCESSING_CODE_LINK_HS " & _
                                        "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code " & _
                                        "AND CustomsProcedureCode = @CustomsProcedureCode)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                    End With
                    mSQLAdapter.Fill(mDataSet)
                    mSQLCommand = Nothing
                    mSQLConnection.Close()
                Catch SQLex As System.Data.SQLite.SQLiteException
                    MessageBox.Show("CustomsProcessingCode Link HS - " & SQLex.Message, "Load CustomsProcessingCode Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                End Try
            ' Unlike LoadProxy, this branch leaves the empty DataSet in place, so the caller
            ' receives an object with Tables.Count = 0.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return mDataSet
    End Function

    ''' <summary>
    ''' Inserts one new row built from the struct. The three ByRef arguments are overwritten with
    ''' the struct's key, so the caller gets back the key that was used. If the table enforces a
    ''' unique key, a duplicate insert raises a provider error, which is shown and logged here, not
    ''' thrown.
    ''' </summary>
    Public Overloads Sub Save(ByVal sCustomsProcessingCodeLinkHS As structCustomsProcessingCodeLinkHS, _
                    ByRef strInhouseShortCode As String, _
                    ByRef strCustomsProcedureCode As String, _
                    ByRef intSequenceNumber As Integer) Implements ICustomsProcessingCodeLinkHS.Save
        'Save to the database
        Dim mstrDBTYPE As String = CalnoRixRegReader.getDatabaseType()
        With sCustomsProcessingCodeLinkHS
            ' The arguments receive the struct's key before the database type is examined. The
            ' caller therefore sees the struct's key on return even when the insert fails or the
            ' type is unknown.
            strInhouseShortCode = sCustomsProcessingCodeLinkHS.InhouseShortCode
            strCustomsProcedureCode = sCustomsProcessingCodeLinkHS.CustomsProcedureCode
            intSequenceNumber = sCustomsProcessingCodeLinkHS.SequenceNumber

            ' Copying into the fields keeps GetBusinessRules in step with the row being saved, and
            ' supplies the processing codes bound below.
            InhouseShortCode = sCustomsProcessingCodeLinkHS.InhouseShortCode
            CustomsProcedureCode = sCustomsProcessingCodeLinkHS.CustomsProcedureCode
            ' Me. is required because the ByRef parameter intSequenceNumber has the same name as
            ' the field. Without it the parameter would be assigned again and the field left
            ' unchanged.
            Me.intSequenceNumber = sCustomsProcessingCodeLinkHS.SequenceNumber
            ProcessingCodeOne = sCustomsProcessingCodeLinkHS.ProcessingCodeOne
            ProcessingCodeTwo = sCustomsProcessingCodeLinkHS.ProcessingCodeTwo
            ProcessingCodeThree = sCustomsProcessingCodeLinkHS.ProcessingCodeThree
        End With
        Select Case mstrDBTYPE
            Case "SQLEXPRESS"
                Dim mstrConn As String = CalnoRixRegReader.getConnString(mstrDBTYPE, "")
                Dim mSQLConnection As New SqlConnection(mstrConn)
                Dim mSQLCommand As New SqlCommand
                Try
                    mSQLConnection.Open()

                    With mSQLCommand
                        .Connection = mSQLConnection
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_CUSTOMS_PROCESSING_CODE_LINK_HS " & _
                                        "( Inhouse_Short_Code, CustomsProcedureCode,Sequence_Number, " & _
                                        "Processing_Code_One,Processing_Code_Two,Processing_Code_Three," & _
                                        "Time_Stamp) " & _
                                        "VALUES ( @Inhouse_Short_Code, @CustomsProcedureCode,@Sequence_Number, @Processing_Code_One," & _
                                        "@Processing_Code_Two,@Processing_Code_Three,@Time_Stamp)"

                        ' The key parameters come from the ByRef arguments, which now hold the
                        ' struct's values, and the processing codes come from the fields.
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .Parameters.AddWithValue("@Processing_Code_One", ProcessingCodeOne)
                        .Parameters.AddWithValue("@Processing_Code_Two", ProcessingCodeTwo)
                        .Parameters.AddWithValue("@Processing_Code_Three", ProcessingCodeThree)
                        ' The stamp is the local clock at the moment of the insert; the struct's
                        ' own TimeStamp is not used.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    mSQLCommand = Nothing
                    mSQLConnection.Close()
                Catch SQLex As System.Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CustomsProcessingCode Link HS - Database SQL General Error.  Error has been logged.", "Save CustomsProcessingCode Link HS")
                    Else
                        MessageBox.Show("CustomsProcessingCode Link HS - " & mstrErrorMessage, "Save CustomsProcessingCode Link HS")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                End Try
            ' The SQLite branch inserts the same columns with the same values.
            Case "SQLite"
                Dim mstrConn As String = CalnoRixRegReader.getConnString(mstrDBTYPE, "")
                Dim mSQLConnection As New SQLiteConnection(mstrConn)
                Dim mSQLCommand As New SQLiteCommand
                Try
                    mSQLConnection.Open()

                    With mSQLCommand
                        .Connection = mSQLConnection
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_CUSTOMS_PROCESSING_CODE_LINK_HS " & _
                                        "( Inhouse_Short_Code, CustomsProcedureCode,Sequence_Number, " & _
                                        "Processing_Code_One,Processing_Code_Two,Processing_Code_Three," & _
                                        "Time_Stamp) " & _
                                        "VALUES ( @Inhouse_Short_Code, @CustomsProcedureCode,@Sequence_Number, @Processing_Code_One," & _
                                        "@Processing_Code_Two,@Processing_Code_Three,@Time_Stamp)"

                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .Parameters.AddWithValue("@Processing_Code_One", ProcessingCodeOne)
                        .Parameters.AddWithValue("@Processing_Code_Two", ProcessingCodeTwo)
                        .Parameters.AddWithValue("@Processing_Code_Three", ProcessingCodeThree)
                        ' SQLite stores this parameter in whatever format the provider uses for
                        ' DateTime values. LoadRecord's Convert.ToDateTime reads it back from that
                        ' format.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    mSQLCommand = Nothing
                    mSQLConnection.Close()
                Catch SQLex As System.Data.SQLite.SQLiteException
                    MessageBox.Show("CustomsProcessingCode Link HS - " & SQLex.Message, "Save CustomsProcessingCode Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                End Try
            ' With an unrecognised type the row is not inserted, although the ByRef arguments were
            ' already changed.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Inserts one row inside the caller's SQL Server transaction on its already open connection.
    ''' The short code comes from the strInhouseShortCode argument. The procedure code, sequence
    ''' number and processing codes come from the struct through the fields. The SequenceNumber
    ''' argument is neither read nor written.
    ''' </summary>
    <CLSCompliant(False)>
    Public Overloads Sub Save(ByVal tr As SqlTransaction, _
                              ByVal sCustomsProcessingCodeLinkHS As structCustomsProcessingCodeLinkHS, _
                              ByRef strInhouseShortCode As String, _
                              ByRef SequenceNumber As Integer) Implements ICustomsProcessingCodeLinkHS.Save
        Dim mSQLCommand As New SqlCommand
        With sCustomsProcessingCodeLinkHS
            InhouseShortCode = sCustomsProcessingCodeLinkHS.InhouseShortCode
            CustomsProcedureCode = sCustomsProcessingCodeLinkHS.CustomsProcedureCode
            ' Here the parameter is named SequenceNumber, so intSequenceNumber without Me. refers
            ' to the field.
            intSequenceNumber = sCustomsProcessingCodeLinkHS.SequenceNumber
            ProcessingCodeOne = sCustomsProcessingCodeLinkHS.ProcessingCodeOne
            ProcessingCodeTwo = sCustomsProcessingCodeLinkHS.ProcessingCodeTwo
            ProcessingCodeThree = sCustomsProcessingCodeLinkHS.ProcessingCodeThree
        End With
        Try
            With mSQLCommand
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_CUSTOMS_PROCESSING_CODE_LINK_HS " & _
                                "( Inhouse_Short_Code, CustomsProcedureCode,Sequence_Number, " & _
                                "Processing_Code_One,Processing_Code_Two,Processing_Code_Three," & _
                                "Time_Stamp) " & _
                                "VALUES ( @Inhouse_Short_Code, @CustomsProcedureCode,@Sequence_Number, @Processing_Code_One," & _
                                "@Processing_Code_Two,@Processing_Code_Three,@Time_Stamp)"
                ' If the argument and the struct hold different short codes, the argument's value
                ' is the one inserted.
                .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                ' Named parameters bind by name, so adding them in a different order from the
                ' column list does not change which value lands in which column.
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
               .Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
                .Parameters.AddWithValue("@Processing_Code_One", ProcessingCodeOne)
                .Parameters.AddWithValue("@Processing_Code_Two", ProcessingCodeTwo)
                .Parameters.AddWithValue("@Processing_Code_Three", ProcessingCodeThree)

                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With
            mSQLCommand = Nothing
        Catch SQLex As System.Data.SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLex.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("CustomsProcessingCode Link HS - Database SQL General Error.  Error has been logged.", "Save CustomsProcessingCode Link HS")
            Else
                MessageBox.Show("CustomsProcessingCode Link HS - " & mstrErrorMessage, "Save CustomsProcessingCode Link HS")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLex)
            End If
            ErrorDatabase.LogException(SQLex)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' This is the SQLite form of the transactional insert. It takes values from the same sources:
    ''' the short code from the argument and everything else from the struct.
    ''' </summary>
    <CLSCompliant(False)>
    Public Overloads Sub Save(ByVal tr As SQLiteTransaction, _
                              ByVal sCustomsProcessingCodeLinkHS As structCustomsProcessingCodeLinkHS, _
                              ByRef strInhouseShortCode As String, _
                              ByRef SequenceNumber As Integer) Implements ICustomsProcessingCodeLinkHS.Save
        Dim mSQLCommand As New SQLiteCommand
        With sCustomsProcessingCodeLinkHS
            InhouseShortCode = sCustomsProcessingCodeLinkHS.InhouseShortCode
            CustomsProcedureCode = sCustomsProcessingCodeLinkHS.CustomsProcedureCode
            intSequenceNumber = sCustomsProcessingCodeLinkHS.SequenceNumber
            ProcessingCodeOne = sCustomsProcessingCodeLinkHS.ProcessingCodeOne
            ProcessingCodeTwo = sCustomsProcessingCodeLinkHS.ProcessingCodeTwo
            ProcessingCodeThree = sCustomsProcessingCodeLinkHS.ProcessingCodeThree
        End With
        Try
            With mSQLCommand
                .Connection = tr.Connection
                ' Enlisting the command keeps the insert inside the caller's transaction, so it is
                ' committed or rolled back with the caller's other statements.
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_CUSTOMS_PROCESSING_CODE_LINK_HS " & _
                                "( Inhouse_Short_Code, CustomsProcedureCode,Sequence_Number, " & _
                                "Processing_Code_One,Processing_Code_Two,Processing_Code_Three," & _
                                "Time_Stamp) " & _
                                "VALUES ( @Inhouse_Short_Code, @CustomsProcedureCode,@Sequence_Number, @Processing_Code_One," & _
                                "@Processing_Code_Two,@Processing_Code_Three,@Time_Stamp)"
                .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                ' This is the field filled from the struct a few lines above, because no parameter
                ' named intSequenceNumber exists here.
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
               .Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
               .Parameters.AddWithValue("@Processing_Code_One", ProcessingCodeOne)
                .Parameters.AddWithValue("@Processing_Code_Two", ProcessingCodeTwo)
                .Parameters.AddWithValue("@Processing_Code_Three", ProcessingCodeThree)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With
            mSQLCommand = Nothing
        Catch SQLex As System.Data.SQLite.SQLiteException
            MessageBox.Show("CustomsProcessingCode Link HS - " & SQLex.Message, "Save CustomsProcessingCode Link HS")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLex)
            End If
            ErrorDatabase.LogException(SQLex)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    ''' <summary>
    ''' Finds the row by the passed short code and sequence number and overwrites its procedure
    ''' code, processing codes and time stamp with the struct's values. The strCustomsProcedureCode
    ''' argument is not read. For example, the row with short code A1 and sequence 2 takes the
    ''' struct's procedure code whatever its old one was. When no row matches, nothing changes and
    ''' no error is raised.
    ''' </summary>
    Public Overloads Sub Update(ByVal sCustomsProcessingCodeLinkHS As structCustomsProcessingCodeLinkHS, _
                      ByRef strInhouseShortCode As String, _
                      ByRef strCustomsProcedureCode As String, _
                      ByRef intSequenceNumber As Integer) Implements ICustomsProcessingCodeLinkHS.Update
        'Save to the database
        Dim mstrDBTYPE As String = CalnoRixRegReader.getDatabaseType()
        With sCustomsProcessingCodeLinkHS
            InhouseShortCode = sCustomsProcessingCodeLinkHS.InhouseShortCode
            CustomsProcedureCode = sCustomsProcessingCodeLinkHS.CustomsProcedureCode
            ' Me. is needed because the parameter intSequenceNumber has the same name as the
            ' field. The unqualified intSequenceNumber used in the WHERE clause below is the
            ' caller's argument.
            Me.intSequenceNumber = sCustomsProcessingCodeLinkHS.SequenceNumber
            ProcessingCodeOne = sCustomsProcessingCodeLinkHS.ProcessingCodeOne
            ProcessingCodeTwo = sCustomsProcessingCodeLinkHS.ProcessingCodeTwo
            ProcessingCodeThree = sCustomsProcessingCodeLinkHS.ProcessingCodeThree
        End With

        Select Case mstrDBTYPE
            Case "SQLEXPRESS"
                Dim mstrConn As String = CalnoRixRegReader.getConnString(mstrDBTYPE, "")
                Dim mSQLConnection As New SqlConnection(mstrConn)
                Dim mSQLCommand As New SqlCommand
                Try
                    mSQLConnection.Open()

                    With mSQLCommand
                        .Connection = mSQLConnection
                        .CommandTimeout = 120
                        ' Short code and sequence number are not in the SET list, so Update never
                        ' changes them. To move a row to a new key, delete it and save it again.
                        .CommandText = "UPDATE TTEC_CUSTOMS_PROCESSING_CODE_LINK_HS SET " & _
                                        "CustomsProcedureCode = @CustomsProcedureCode, " & _
                                        "Processing_Code_One = @Processing_Code_One, " & _
                                        "Processing_Code_Two = @Processing_Code_Two, " & _
                                        "Processing_Code_Three = @Processing_Code_Three, " & _
                                        "Time_Stamp = @Time_Stamp " & _
                              "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND Sequence_Number = @Sequence_Number)"
                        ' The SET values come from the fields, which now hold the struct's values.
                        .Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
                        .Parameters.AddWithValue("@Processing_Code_One", ProcessingCodeOne)
                        .Parameters.AddWithValue("@Processing_Code_Two", ProcessingCodeTwo)
                        .Parameters.AddWithValue("@Processing_Code_Three", ProcessingCodeThree)
                        ' Every update refreshes the row's stamp to the local time of the update.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        ' The row to change is chosen by the caller's arguments, not by the
                        ' struct's key. If the two differ, the arguments decide which row is
                        ' changed.
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    mSQLCommand = Nothing
                    mSQLConnection.Close()
                Catch SQLex As System.Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CustomsProcessingCode Link HS - Database SQL General Error.  Error has been logged.", "Update CustomsProcessingCode Link HS")
                    Else
                        MessageBox.Show("CustomsProcessingCode Link HS - " & mstrErrorMessage, "Update CustomsProcessingCode Link HS")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                End Try
            ' The SQLite branch runs the same update statement with the same parameter sources.
            Case "SQLite"
                Dim mstrConn As String = CalnoRixRegReader.getConnString(mstrDBTYPE, "")
                Dim mSQLConnection As New SQLiteConnection(mstrConn)
                Dim mSQLCommand As New SQLiteCommand
                Try
                    mSQLConnection.Open()

                    With mSQLCommand
                        .Connection = mSQLConnection
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_CUSTOMS_PROCESSING_CODE_LINK_HS SET " & _
                                       "CustomsProcedureCode = @CustomsProcedureCode, " & _
                                        "Processing_Code_One = @Processing_Code_One, " & _
                                       "Processing_Code_Two = @Processing_Code_Two, " & _
                                       "Processing_Code_Three = @Processing_Code_Three, " & _
                                       "Time_Stamp = @Time_Stamp " & _
                              "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
                        .Parameters.AddWithValue("@Processing_Code_One", ProcessingCodeOne)
                        .Parameters.AddWithValue("@Processing_Code_Two", ProcessingCodeTwo)
                        .Parameters.AddWithValue("@Processing_Code_Three", ProcessingCodeThree)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                        .ExecuteNonQuery()
                    End With
                    mSQLCommand = Nothing
                    mSQLConnection.Close()
                Catch SQLex As System.Data.SQLite.SQLiteException
                    MessageBox.Show("CustomsProcessingCode Link HS - " & SQLex.Message, "Update CustomsProcessingCode Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLex)
                    End If
                    ErrorDatabase.LogException(SQLex)
                Catch ex As Exception
                    Throw ex
                End Try
            ' With an unrecognised type no row is updated and the fields still hold the struct's
            ' values.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
    ''' <summary>
    ''' Updates one row inside the caller's SQL Server transaction. The row is chosen by the
    ''' strInhouseShortCode argument and the struct's sequence number, and its procedure code,
    ''' processing codes and stamp are set from the struct. The SequenceNumber argument is not used.
    ''' </summary>
    <CLSCompliant(False)>
    Public Overloads Sub Update(ByVal tr As SqlTransaction, _
                      ByVal sCustomsProcessingCodeLinkHS As structCustomsProcessingCodeLinkHS, _
                      ByRef strInhouseShortCode As String, _
                      ByRef SequenceNumber As Integer) Implements ICustomsProcessingCodeLinkHS.Update
        Dim mSQLCommand As New SqlCommand


        With sCustomsProcessingCodeLinkHS
            InhouseShortCode = sCustomsProcessingCodeLinkHS.InhouseShortCode
            ' The parameter here is named SequenceNumber, so this assignment fills the field that
            ' the WHERE clause binds.
            intSequenceNumber = sCustomsProcessingCodeLinkHS.SequenceNumber
           CustomsProcedureCode = sCustomsProcessingCodeLinkHS.CustomsProcedureCode
            ProcessingCodeOne = sCustomsProcessingCodeLinkHS.ProcessingCodeOne
            ProcessingCodeTwo = sCustomsProcessingCodeLinkHS.ProcessingCodeTwo
           ProcessingCodeThree = sCustomsProcessingCodeLinkHS.ProcessingCodeThree
        End With

        Try
            With mSQLCommand
                .Connection = tr.Connection
                .Transaction = tr
                ' As in the stand-alone Update, the key columns are not in the SET list and stay
                ' as they were.
                .CommandText = "UPDATE TTEC_CUSTOMS_PROCESSING_CODE_LINK_HS SET " & _
                                "CustomsProcedureCode = @CustomsProcedureCode, " & _
                                "Processing_Code_One = @Processing_Code_One, " & _
                                "Processing_Code_Two = @Processing_Code_Two, " & _
                                "Processing_Code_Three = @Processing_Code_Three, " & _
                                "Time_Stamp = @Time_Stamp " & _
                            "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
                .Parameters.AddWithValue("@Processing_Code_One", ProcessingCodeOne)
                .Parameters.AddWithValue("@Processing_Code_Two", ProcessingCodeTwo)
                .Parameters.AddWithValue("@Processing_Code_Three", ProcessingCodeThree)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                ' The short code comes from the argument, while the sequence number comes from the
                ' struct through the field.
                .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                .ExecuteNonQuery()
            End With
            mSQLCommand = Nothing
        Catch SQLex As System.Data.SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLex.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("CustomsProcessingCode Link HS - Database SQL General Error.  Error has been logged.", "Update CustomsProcessingCode Link HS")
            Else
                MessageBox.Show("CustomsProcessingCode Link HS - " & mstrErrorMessage, "Update CustomsProcessingCode Link HS")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLex)
            End If
            ErrorDatabase.LogException(SQLex)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' This is the SQLite form of the transactional update, with the same parameter sources and the
    ''' same handling of a missing row.
    ''' </summary>
    <CLSCompliant(False)>
    Public Overloads Sub Update(ByVal tr As SQLiteTransaction, _
                      ByVal sCustomsProcessingCodeLinkHS As structCustomsProcessingCodeLinkHS, _
                      ByRef strInhouseShortCode As String, _
                      ByRef SequenceNumber As Integer) Implements ICustomsProcessingCodeLinkHS.Update
        Dim mSQLCommand As New SQLiteCommand

        With sCustomsProcessingCodeLinkHS
           InhouseShortCode = sCustomsProcessingCodeLinkHS.InhouseShortCode
            intSequenceNumber = sCustomsProcessingCodeLinkHS.SequenceNumber
           CustomsProcedureCode = sCustomsProcessingCodeLinkHS.CustomsProcedureCode
            ProcessingCodeOne = sCustomsProcessingCodeLinkHS.ProcessingCodeOne
            ProcessingCodeTwo = sCustomsProcessingCodeLinkHS.ProcessingCodeTwo
           ProcessingCodeThree = sCustomsProcessingCodeLinkHS.ProcessingCodeThree
        End With
        Try
            With mSQLCommand
                .Connection = tr.Connection
                .Transaction = tr
                ' Only the rows matching the argument's short code and the struct's sequence
                ' number are touched. With no match the statement succeeds and changes nothing.
                .CommandText = "UPDATE TTEC_CUSTOMS_PROCESSING_CODE_LINK_HS SET " & _
                             "CustomsProcedureCode = @CustomsProcedureCode, " & _
                              "Processing_Code_One = @Processing_Code_One, " & _
                                "Processing_Code_Two = @Processing_Code_Two, " & _
                                "Processing_Code_Three = @Processing_Code_Three, " & _
                                "Time_Stamp = @Time_Stamp " & _
                              "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND Sequence_Number = @Sequence_Number)"
                 .Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
                 .Parameters.AddWithValue("@Processing_Code_One", ProcessingCodeOne)
                .Parameters.AddWithValue("@Processing_Code_Two", ProcessingCodeTwo)
               .Parameters.AddWithValue("@Processing_Code_Three", ProcessingCodeThree)

               .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                ' This is the field copied from the struct above, not the unused SequenceNumber
                ' argument.
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
               .ExecuteNonQuery()
           End With
            mSQLCommand = Nothing
        Catch SQLex As System.Data.SQLite.SQLiteException
            MessageBox.Show("CustomsProcessingCode Link HS - " & SQLex.Message, "Update CustomsProcessingCode Link HS")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(SQLex)
            End If
            ErrorDatabase.LogException(SQLex)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Class
