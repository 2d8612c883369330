Imports System.Windows.Forms
Imports Business.Rules.Base.Validate
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Attributes
Imports System.Data.SqlClient
Imports TradEConnectShared.Structures
Imports TradEConnectShared.Interfaces
Imports CalnoRix.Utilities
Imports Microsoft.VisualBasic.ApplicationServices

Partial Public Class CustomsProcedureCodeLinkHSDC
    Inherits MarshalByRefObject
    Implements TradEConnectShared.Interfaces.ICustomsProcedureCodeLinkHS

    ''' <summary>
    ''' This holds the text looked up for the last SQL Server error number. It is reset and read
    ''' only inside the same catch block.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As BusinessErrors
    Private mobjVal As Validation

    ''' <summary>
    ''' Retrieves the business rule definitions using reflection function GetBusinessRules
    ''' within the Validate class.
    ''' </summary>
    ''' <returns>BusinessErrors</returns>
    Public Function GetBusinessRules() As BusinessErrors Implements IBaseInterface.GetBusinessRules
        ' The rules are built by reflection from the attributes on the public fields below, so
        ' editing an attribute changes what this returns without any other code change.
        Return Validation.GetBusinessRules(Me)
    End Function
#Region " Public Properties "


    ''' <summary>
    ''' Required key: must be non-null, non-empty and at most 10 long. Each delete filters on this
    ''' value.
    ''' </summary>
    <DisplayName("Inhouse Short Code"), NotEmpty(), MaxLength(10),NotNull()> _
    Public InhouseShortCode As String

    ''' <summary>
    ''' Required, at most 4 long. It forms part of the key that the three-argument Delete matches
    ''' on.
    ''' </summary>
    <NotNull(), NotEmpty(), MaxLength(4), DisplayName("AdditionalProcedureCode")> _
    Public AdditionalProcedureCode As String

    ''' <summary>
    ''' Required, at most 7 long. It is the second filter column in the two- and three-argument
    ''' deletes.
    ''' </summary>
    <NotNull(), MaxLength(7), DisplayName("CustomsProcedureCode"), NotEmpty()> _
    Public CustomsProcedureCode As String


    <MaxLength(1024), NotNull(), NotEmpty(), DisplayName("Description")> _
    Public Description As String

    ''' <summary>
    ''' Without NotNull or NotEmpty an empty release number passes validation. Only the length limit
    ''' of 5 applies.
    ''' </summary>
    <DisplayName("Release Number"), MaxLength(5)> _
    Public ReleaseNumber As String

    ''' <summary>
    ''' DateTime is a value type, so an unset date holds DateTime.MinValue, not Nothing.
    ''' </summary>
    <DisplayName("Release Date")> _
    Public ReleaseDate As DateTime

    <DisplayName("Previous Release Number"), MaxLength(5)> _
    Public PreviousReleaseNumber As String

    <DisplayName("Previous Release Date")> _
    Public PreviousReleaseDate As DateTime

    <DisplayName("Reference ID"), MaxLength(35)> _
    Public ReferenceID As String

    <DisplayName("Effective Date")> _
    Public EffectiveDate As DateTime

    <DisplayName("Expiry Date")> _
    Public ExpiryDate As DateTime

    <DisplayName("Operation Code")> _
    Public OperationCode As String


    ''' <summary>
    ''' This array field stays Nothing until it is assigned.
    ''' </summary>
    <DisplayName("Customs Processing Code Link HS")> _
    Public CustomsProcessingCodeLinkHS() As structCustomsProcessingCodeLinkHS

    <DisplayName("Time Stamp")> _
    Public TimeStamp As DateTime


#End Region

#Region " Public Methods "
    Public Sub Delete(ByVal strInhouseShortCode As String) Implements ICustomsProcedureCodeLinkHS.Delete
        ' Select Case compares the whole string, so only the exact values "SQLEXPRESS" and
        ' "SQLite" reach a delete. Any other value shows a message and returns without deleting
        ' and without throwing, so the caller cannot tell that nothing happened.
        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Select Case strDatabaseType
            Case "SQLEXPRESS"
                Dim connStr As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conn As New SqlConnection(connStr)
                Dim tr As SqlTransaction = Nothing
                Dim cmd As New SqlCommand

                Try
                    conn.Open()
                    ' The transaction starts before any command runs. SqlCommand refuses to
                    ' execute on a connection with a pending transaction unless its Transaction
                    ' property is set, as it is below.
                    tr = conn.BeginTransaction

                    With cmd
                        .Connection = conn
                        ' 120 seconds, where SqlCommand defaults to 30, so large deletes are not
                        ' cut off early.
                        .CommandTimeout = 120
                        .Transaction = tr
                        .CommandText = "DELETE FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS " & _
                        "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        ' A Nothing value here leaves the parameter unsupplied, and SqlCommand
                        ' then fails at ExecuteNonQuery. An empty string instead deletes only rows
                        ' whose code is empty.
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .ExecuteNonQuery()
                    End With

                    ' The dependent processing-code links are deleted on the same transaction. If
                    ' either delete fails, the rollback below undoes both.
                    Dim objCustomsProcessingCodeLinkHS As ICustomsProcessingCodeLinkHS = New CustomsProcessingCodeLinkHSDC
                    objCustomsProcessingCodeLinkHS.DeleteRecords(tr, strInhouseShortCode)
                    objCustomsProcessingCodeLinkHS = Nothing

                    ' Commit only after both deletes have run. Before this point nothing is
                    ' visible to other connections.
                    tr.Commit()
                    tr = Nothing
                    cmd = Nothing
                    conn.Close()

                Catch sqlex As SqlException
                    mstrErrorMessage = ""
                    ' The user-facing text comes from a lookup keyed on the SQL Server error
                    ' number. An empty result falls back to the general message below.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CustomsProcedureCode Link HS - Database SQL General Error.  Error has been logged.", "Delete CustomsProcedureCode Link HS")
                    Else
                        MessageBox.Show("CustomsProcedureCode Link HS - " & mstrErrorMessage, "Delete CustomsProcedureCode Link HS")
                    End If

                    ' The extra local log entry is written only for Windows administrators.
                    ' ErrorDatabase logging below happens for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    ErrorDatabase.LogException(sqlex)

                    ' tr is still Nothing when Open or BeginTransaction itself failed, so Rollback
                    ' is skipped in that case.
                    If tr IsNot Nothing Then tr.Rollback()
                    tr = Nothing
                    conn.Close()
                    ' Rethrown after the message and logging, so the user sees a dialog and the
                    ' caller still receives the failure.
                    Throw sqlex
                Catch ex As Exception
                    If tr IsNot Nothing Then tr.Rollback()
                    tr = Nothing
                    conn.Close()
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case "SQLite"
                Dim connStr As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                ' This branch mirrors the SQL Server branch step for step. Keep the two in step
                ' when changing either one.
                Dim conn As New SQLite.SQLiteConnection(connStr)
                Dim tr As SQLite.SQLiteTransaction = Nothing
                Dim cmd As New SQLite.SQLiteCommand

                Try
                    conn.Open()
                    tr = conn.BeginTransaction

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        .Transaction = tr
                        .CommandText = "DELETE FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS " & _
                        "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .ExecuteNonQuery()
                    End With

                    Dim objCustomsProcessingCodeLinkHS As ICustomsProcessingCodeLinkHS = New CustomsProcessingCodeLinkHSDC
                    objCustomsProcessingCodeLinkHS.DeleteRecords(tr, strInhouseShortCode)
                    objCustomsProcessingCodeLinkHS = Nothing

                    tr.Commit()
                    tr = Nothing
                    cmd = Nothing
                    conn.Close()

                Catch sqliteex As SQLite.SQLiteException
                    ' SQLite errors show the provider's own message. No number-based lookup is
                    ' done for them.
                    MessageBox.Show("CustomsProcedureCode Link HS - " & sqliteex.Message, "Delete CustomsProcedureCode Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqliteex)
                    End If
                    ErrorDatabase.LogException(sqliteex)

                    If tr IsNot Nothing Then tr.Rollback()
                    tr = Nothing
                    conn.Close()
                    Throw sqliteex
                Catch ex As Exception
                    If tr IsNot Nothing Then tr.Rollback()
                    tr = Nothing
                    conn.Close()
                    Throw ex
                Finally
                    conn.Close()
                End Try
            Case Else

                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' The link rows deleted are narrowed to this one procedure-code pair. The processing-code
    ''' links, however, are removed for the whole inhouse short code, not for this pair only.
    ''' </summary>
    Public Sub Delete(ByVal strInhouseShortCode As String, ByVal strAdditionalProcedureCode As String, ByVal strCustomsProcedureCode As String) Implements ICustomsProcedureCodeLinkHS.Delete
        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Select Case strDatabaseType
            Case "SQLEXPRESS"
                Dim connStr As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conn As New SqlConnection(connStr)
                Dim tr As SqlTransaction = Nothing
                Dim cmd As New SqlCommand

                Try
                    conn.Open()
                    tr = conn.BeginTransaction

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        .Transaction = tr
                        .CommandText = "DELETE FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS " & _
                        "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND AdditionalProcedureCode = @AdditionalProcedureCode AND CustomsProcedureCode = @CustomsProcedureCode)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@AdditionalProcedureCode", strAdditionalProcedureCode)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                        .ExecuteNonQuery()
                    End With

                    Dim objCustomsProcessingCodeLinkHS As ICustomsProcessingCodeLinkHS = New CustomsProcessingCodeLinkHSDC
                    ' Only the inhouse short code is passed on, so every processing-code link
                    ' under it goes, whatever the other two arguments were.
                    objCustomsProcessingCodeLinkHS.DeleteRecords(tr, strInhouseShortCode)
                    objCustomsProcessingCodeLinkHS = Nothing

                    tr.Commit()
                    tr = Nothing
                    cmd = Nothing
                    conn.Close()

                Catch sqlex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CustomsProcedureCode Link HS - Database SQL General Error.  Error has been logged.", "Delete CustomsProcedureCode Link HS")
                    Else
                        MessageBox.Show("CustomsProcedureCode Link HS - " & mstrErrorMessage, "Delete CustomsProcedureCode Link HS")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    ErrorDatabase.LogException(sqlex)

                    If tr IsNot Nothing Then tr.Rollback()
                    tr = Nothing
                    conn.Close()
                    Throw sqlex
                Catch ex As Exception
                    If tr IsNot Nothing Then tr.Rollback()
                    tr = Nothing
                    conn.Close()
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case "SQLite"
                Dim connStr As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conn As New SQLite.SQLiteConnection(connStr)
                Dim tr As SQLite.SQLiteTransaction = Nothing
                Dim cmd As New SQLite.SQLiteCommand

                Try
                    conn.Open()
                    tr = conn.BeginTransaction

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        .Transaction = tr
                        .CommandText = "DELETE FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS " & _
                        "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND AdditionalProcedureCode = @AdditionalProcedureCode AND CustomsProcedureCode = @CustomsProcedureCode)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@AdditionalProcedureCode", strAdditionalProcedureCode)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                        .ExecuteNonQuery()
                    End With

                    Dim objCustomsProcessingCodeLinkHS As ICustomsProcessingCodeLinkHS = New CustomsProcessingCodeLinkHSDC
                    objCustomsProcessingCodeLinkHS.DeleteRecords(tr, strInhouseShortCode)
                    objCustomsProcessingCodeLinkHS = Nothing

                    tr.Commit()
                    tr = Nothing
                    cmd = Nothing
                    conn.Close()

                Catch sqliteex As SQLite.SQLiteException
                    MessageBox.Show("CustomsProcedureCode Link HS - " & sqliteex.Message, "Delete CustomsProcedureCode Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqliteex)
                    End If
                    ErrorDatabase.LogException(sqliteex)

                    If tr IsNot Nothing Then tr.Rollback()
                    tr = Nothing
                    conn.Close()
                    Throw sqliteex
                Catch ex As Exception
                    If tr IsNot Nothing Then tr.Rollback()
                    tr = Nothing
                    conn.Close()
                    Throw ex
                Finally
                    conn.Close()
                End Try
            Case Else

                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' This overload deletes link rows only. It does not touch processing-code links.
    ''' </summary>
    Public Sub Delete(ByVal strInhouseShortCode As String, ByVal strCustomsProcedureCode As String) Implements ICustomsProcedureCodeLinkHS.Delete
        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Select Case strDatabaseType
            Case "SQLEXPRESS"
                Dim connStr As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conn As New SqlConnection(connStr)
                Dim tr As SqlTransaction = Nothing
                Dim cmd As New SqlCommand

                Try
                    conn.Open()
                    tr = conn.BeginTransaction

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        .Transaction = tr
                        .CommandText = "DELETE FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS " & _
                        "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND CustomsProcedureCode = @CustomsProcedureCode)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                        .ExecuteNonQuery()
                    End With

                    ' No dependent delete runs before this commit, unlike the other two Delete
                    ' overloads.
                    tr.Commit()
                    tr = Nothing
                    cmd = Nothing
                    conn.Close()

                Catch sqlex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CustomsProcedureCode Link HS - Database SQL General Error.  Error has been logged.", "Delete CustomsProcedureCode Link HS")
                    Else
                        MessageBox.Show("CustomsProcedureCode Link HS - " & mstrErrorMessage, "Delete CustomsProcedureCode Link HS")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    ErrorDatabase.LogException(sqlex)

                    If tr IsNot Nothing Then tr.Rollback()
                    tr = Nothing
                    conn.Close()
                    Throw sqlex
                Catch ex As Exception
                    If tr IsNot Nothing Then tr.Rollback()
                    tr = Nothing
                    conn.Close()
                    Throw ex
                Finally
                    conn.Close()
                End Try

            Case "SQLite"
                Dim connStr As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim conn As New SQLite.SQLiteConnection(connStr)
                Dim tr As SQLite.SQLiteTransaction = Nothing
                Dim cmd As New SQLite.SQLiteCommand

                Try
                    conn.Open()
                    tr = conn.BeginTransaction

                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        .Transaction = tr
                        .CommandText = "DELETE FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS " & _
                        "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND CustomsProcedureCode = @CustomsProcedureCode)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                        .ExecuteNonQuery()
                    End With

                    tr.Commit()
                    tr = Nothing
                    cmd = Nothing
                    conn.Close()

                Catch sqliteex As SQLite.SQLiteException
                    MessageBox.Show("CustomsProcedureCode Link HS - " & sqliteex.Message, "Delete CustomsProcedureCode Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqliteex)
                    End If
                    ErrorDatabase.LogException(sqliteex)

                    If tr IsNot Nothing Then tr.Rollback()
                    tr = Nothing
                    conn.Close()
                    Throw sqliteex
                Catch ex As Exception
                    If tr IsNot Nothing Then tr.Rollback()
                    tr = Nothing
                    conn.Close()
                    Throw ex
                Finally
                    conn.Close()
                End Try
            Case Else

                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Runs inside the caller's transaction. It takes the connection from tr and never opens,
    ''' closes, commits or rolls back, so tr must be live and bound to an open connection. No
    ''' CommandTimeout is set, so the provider default applies, not the 120 seconds used above.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As SqlTransaction, ByVal strInhouseShortCode As String) Implements ICustomsProcedureCodeLinkHS.DeleteRecords

        Dim cmd As New SqlCommand
        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                ' Removes every link for the inhouse short code, whatever its procedure codes are.
                .CommandText = "DELETE FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS " & _
                "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                .ExecuteNonQuery()
            End With

        Catch sqlex As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlex.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("CustomsProcedureCode Link HS - Database SQL General Error.  Error has been logged.", "Delete CustomsProcedureCode Link HS")
            Else
                MessageBox.Show("CustomsProcedureCode Link HS - " & mstrErrorMessage, "Delete CustomsProcedureCode")
            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
            End If
            ErrorDatabase.LogException(sqlex)

        Catch ex As Exception
            Throw ex
        End Try
        cmd = Nothing
    End Sub

    ''' <summary>
    ''' SQLite counterpart of the method above, with the same ownership rule: the transaction and
    ''' connection belong to the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As SQLite.SQLiteTransaction, ByVal strInhouseShortCode As String) Implements ICustomsProcedureCodeLinkHS.DeleteRecords

        Dim cmd As New SQLite.SQLiteCommand
        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS " & _
                "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                .ExecuteNonQuery()
            End With

        Catch sqliteex As SQLite.SQLiteException
            MessageBox.Show("CustomsProcedureCode Link HS - " & sqliteex.Message, "Delete CustomsProcedureCode")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqliteex)
            End If
            ErrorDatabase.LogException(sqliteex)

        Catch ex As Exception
            Throw ex

        End Try
        cmd = Nothing
    End Sub

    ''' <summary>
    ''' Narrows the delete to one procedure code within the inhouse short code. Additional procedure
    ''' code is not filtered, so all of its values go.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As SqlTransaction, ByVal strInhouseShortCode As String, ByVal strCustomsProcedureCode As String) Implements ICustomsProcedureCodeLinkHS.DeleteRecords

        Dim cmd As New SqlCommand
        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS " & _
                "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND CustomsProcedureCode = @CustomsProcedureCode)"
                .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                .ExecuteNonQuery()
            End With

        Catch sqlex As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlex.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("CustomsProcedureCode Link HS - Database SQL General Error.  Error has been logged.", "Delete CustomsProcedureCode Link HS")
            Else
                MessageBox.Show("CustomsProcedureCode Link HS - " & mstrErrorMessage, "Delete CustomsProcedureCode")
            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
            End If
            ErrorDatabase.LogException(sqlex)

        Catch ex As Exception
            Throw ex
        End Try
        cmd = Nothing
    End Sub

    ''' <summary>
    ''' SQLite counterpart of the two-key delete. It also leaves commit and rollback to the owner of
    ''' tr.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As SQLite.SQLiteTransaction, ByVal strInhouseShortCode As String, ByVal strCustomsProcedureCode As String) Implements ICustomsProcedureCodeLinkHS.DeleteRecords

        Dim cmd As New SQLite.SQLiteCommand
        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS " & _
                "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND CustomsProcedureCode = @CustomsProcedureCode)"
                .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                .ExecuteNonQuery()
            End With

        Catch sqliteex As SQLite.SQLiteException
            MessageBox.Show("CustomsProcedureCode Link HS - " & sqliteex.Message, "Delete CustomsProcedureCode")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqliteex)
            End If
            ErrorDatabase.LogException(sqliteex)

        Catch ex As Exception
            Throw ex
        End Try
        cmd = Nothing
    End Sub

#End Region


End Class
