Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports Business.Rules.Base.Errors
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures

Partial Public Class HarmoniseSystemCodeDC
    Inherits MarshalByRefObject
    Implements IHarmoniseSystemCode

#Region " Fields "
    ''' <summary>
    ''' Cleared and refilled on each SQL Server error, so it only ever holds the text for the latest
    ''' failure.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As BusinessErrors
    Private mobjVal As Validate.Validation
#End Region

#Region " Validation "
    ''' <summary>
    ''' The key that both delete methods match on, so it must be present and non-blank.
    ''' </summary>
    <DisplayName("Inhouse Short Code"), MaxLength(10), NotNull(), NotEmpty()> Public InhouseShortCode As String
    ''' <summary>
    ''' Between 8 and 10 characters, so a value like "84713010" passes and "847130" fails.
    ''' </summary>
    <DisplayName("HS Code"), MaxLength(10), NotNull(), NotEmpty(), MinLength(8)> Public HSCode As String
    <DisplayName("SITC Code"), MaxLength(7)> Public SITCCode As String
    <DisplayName("Description 1"), MaxLength(50)> Public Description1 As String
    <DisplayName("Description 2"), MaxLength(50)> Public Description2 As String
    <DisplayName("Description 3"), MaxLength(50)> Public Description3 As String
    <DisplayName("Description 4"), MaxLength(50)> Public Description4 As String
    <DisplayName("Description 5"), MaxLength(50)> Public Description5 As String
    <DisplayName("Description 6"), MaxLength(50)> Public Description6 As String
    <DisplayName("Description 7"), MaxLength(50)> Public Description7 As String
    <DisplayName("Description 8"), MaxLength(50)> Public Description8 As String
    <DisplayName("Description 9"), MaxLength(50)> Public Description9 As String
    <DisplayName("Description 10"), MaxLength(50)> Public Description10 As String
    <DisplayName("Description 11"), MaxLength(50)> Public Description11 As String
    <DisplayName("HS UOM"), MaxLength(3)> Public HSUOM As String
    <DisplayName("HS Type"), MaxLength(1)> Public HSType As String
    ''' <summary>
    ''' Boolean and Date fields default to False and Date.MinValue when never set, and carry no
    ''' NotNull rule.
    ''' </summary>
    <DisplayName("6-Digit AHTN Indicator")> Public SixDigitAHTNIndicator As Boolean
    <DisplayName("Brand"), MaxLength(35)> Public Brand As String
    <DisplayName("Model"), MaxLength(35)> Public Model As String
    <DisplayName("Controlled Indicator")> Public ControlledIndicator As Boolean
    <DisplayName("Import Indicator")> Public ImportIndicator As Boolean
    <DisplayName("Export Indicator")> Public ExportIndicator As Boolean
    <DisplayName("Transhipment Indicator")> Public TranshipmentIndicator As Boolean
    <DisplayName("Duty Rate Description"), MaxLength(35)> Public DutyRateDescription As String
    <DisplayName("Duty Rate UOM"), MaxLength(3)> Public DutyRateUOM As String
    <DisplayName("Duty Rate Type"), MaxLength(1)> Public DutyRateType As String
    <DisplayName("Duty Rate 1/Full Rate"), MaxLength(10)> Public DutyRate1Full As Double
    <DisplayName("Duty Rate 2/Excise Rate"), MaxLength(10)> Public DutyRate2Excise As Double
    <DisplayName("Duty Rate 3"), MaxLength(10)> Public DutyRate3 As Double
    <DisplayName("Other Tax Rate"), MaxLength(10)> Public OtherTaxRate As Double
    <DisplayName("Preferential Rate"), MaxLength(10)> Public PreferentialRate As Double
    <DisplayName("PO Import Indicator")> Public POImportIndicator As Boolean
    <DisplayName("PO Export Indicator")> Public POExportIndicator As Boolean
    <DisplayName("PO Both Indicator")> Public POBothIndicator As Boolean
    <DisplayName("PO Description"), MaxLength(500)> Public PODescription As String
    <DisplayName("IM CA Description"), MaxLength(1024)> Public ImportCADescription As String
    <DisplayName("EX CA Description"), MaxLength(1024)> Public ExportCADescription As String
    <DisplayName("TP CA Description"), MaxLength(1024)> Public TranshipmentCADescription As String
    <DisplayName("Release Number"), MaxLength(5)> Public ReleaseNumber As String
    <DisplayName("Release Date")> Public ReleaseDate As Date
    <DisplayName("Previous Release Number"), MaxLength(5)> Public PreviousReleaseNumber As String
    <DisplayName("Previous Release Date")> Public PreviousReleaseDate As Date
    <DisplayName("Reference ID"), MaxLength(35)> Public ReferenceID As String
    <DisplayName("Effective Date")> Public EffectiveDate As Date
    <DisplayName("Expiry Date")> Public ExpiryDate As Date
    <DisplayName("Operation Code")> Public OperationCode As String
    ''' <summary>
    ''' Linked CASC product records for this code; the delete methods remove them through
    ''' CASCProductLinkHSDC, not through this array.
    ''' </summary>
    <DisplayName("CASC Product Link HS")> Public CASCProductLinkHS() As structCASCProductLinkHS
    <DisplayName("License Link HS")> Public LicenseLinkHS() As structLicenseLinkHS
    <DisplayName("Time Stamp")> Public TimeStamp As Date
#End Region

#Region " Methods "
    ''' <summary>
    ''' Returns the errors found by checking this instance's public fields against their attributes;
    ''' an empty result means every rule passed.
    ''' </summary>
    Public Function GetBusinessRules() As BusinessErrors Implements IBaseInterface.GetBusinessRules
        Return Validate.Validation.GetBusinessRules(Me)
    End Function

    ''' <summary>
    ''' Removes the code from TTEC_HARMONISE_SYSTEM_CODE and its linked CASC product records, so
    ''' that either both are gone or neither is. Every row with this short code is removed, and
    ''' matching no rows is not treated as an error.
    ''' </summary>
    Public Sub Delete(ByVal strInhouseShortCode As String) Implements TradEConnectShared.Interfaces.IHarmoniseSystemCode.Delete
        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        ' The configured database type selects the branch; the strings must match exactly, case
        ' included.
        Select Case strDatabaseType
            Case "MySQL"
                Dim strMysqlConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim mysqlConnection As New MySql.Data.MySqlClient.MySqlConnection(strMysqlConnString)
                Dim mysqlTransaction As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                Dim mysqlCommand As New MySql.Data.MySqlClient.MySqlCommand
                Try
                    mysqlConnection.Open()
                    mysqlTransaction = mysqlConnection.BeginTransaction
                    With mysqlCommand
                        .Connection = mysqlConnection
                        .CommandText = "DELETE FROM TTEC_HARMONISE_SYSTEM_CODE WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code)"
                        ' MySQL parameters use the "?" prefix, while the SQL Server and SQLite
                        ' branches use "@".
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                        .ExecuteNonQuery()
                    End With
                    ' The linked records are deleted through the same transaction, so a failure
                    ' there also rolls back the header delete above.
                    Dim objOPS As ICASCProductLinkHS = New CASCProductLinkHSDC()
                    objOPS.DeleteRecords(mysqlTransaction, strInhouseShortCode)
                    objOPS = Nothing
                    ' Commit only happens after both deletes have succeeded.
                    mysqlTransaction.Commit()
                    mysqlTransaction = Nothing
                    mysqlCommand = Nothing
                    mysqlConnection.Close()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    ' Only administrators get the extra event log entry; ErrorDatabase logging
                    ' happens for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    ' The exception is rethrown after the rollback, so callers still see the
                    ' failure.
                    If mysqlTransaction IsNot Nothing Then mysqlTransaction.Rollback()
                    mysqlTransaction = Nothing
                    mysqlConnection.Close()
                    Throw ex
                Catch ex As Exception
                    If mysqlTransaction IsNot Nothing Then mysqlTransaction.Rollback()
                    mysqlTransaction = Nothing
                    mysqlConnection.Close()
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConnection As New SqlConnection(strConnString)
                Dim objTransaction As SqlTransaction = Nothing
                Dim objCommand As New SqlCommand
                Try
                    objConnection.Open()
                    objTransaction = objConnection.BeginTransaction
                    With objCommand
                        .Connection = objConnection
                        ' Allows 120 seconds rather than the provider's default of 30, since the
                        ' linked delete runs before the commit.
                        .CommandTimeout = 120
                        .Transaction = objTransaction
                        .CommandText = "DELETE FROM TTEC_HARMONISE_SYSTEM_CODE WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .ExecuteNonQuery()
                    End With
                    Dim objOPS As ICASCProductLinkHS = New CASCProductLinkHSDC()
                    objOPS.DeleteRecords(objTransaction, strInhouseShortCode)
                    objOPS = Nothing
                    objTransaction.Commit()
                    objTransaction = Nothing
                    objCommand = Nothing
                    objConnection.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    ' Maps the SQL Server error number to a user message; a blank lookup falls
                    ' back to the general message below.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The message box appears before the rethrow, so a caller that also
                        ' reports the error will show a second message.
                        MessageBox.Show("Harmonise System Code - Database SQL General Error.  Error has been logged.", "Delete Harmonise System Code")
                    Else
                        MessageBox.Show("Harmonise System Code - " & mstrErrorMessage, "Delete Harmonise System Code")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    If objTransaction IsNot Nothing Then objTransaction.Rollback()
                    objTransaction = Nothing
                    objConnection.Close()
                    Throw ex
                Catch ex As Exception
                    If objTransaction IsNot Nothing Then objTransaction.Rollback()
                    objTransaction = Nothing
                    objConnection.Close()
                    Throw ex
                End Try
            Case "SQLite"
                Dim strSQLiteConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sQLiteConnection As New SQLite.SQLiteConnection(strSQLiteConnString)
                Dim sQLiteTransaction As SQLite.SQLiteTransaction = Nothing
                Dim sQLiteCommand As New SQLite.SQLiteCommand
                Try
                    sQLiteConnection.Open()
                    sQLiteTransaction = sQLiteConnection.BeginTransaction
                    With sQLiteCommand
                        .Connection = sQLiteConnection
                        .CommandTimeout = 120
                        .Transaction = sQLiteTransaction
                        .CommandText = "DELETE FROM TTEC_HARMONISE_SYSTEM_CODE WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .ExecuteNonQuery()
                    End With
                    Dim objOPS As ICASCProductLinkHS = New CASCProductLinkHSDC()
                    objOPS.DeleteRecords(sQLiteTransaction, strInhouseShortCode)
                    objOPS = Nothing
                    sQLiteTransaction.Commit()
                    sQLiteTransaction = Nothing
                    sQLiteCommand = Nothing
                    sQLiteConnection.Close()
                Catch ex As SQLite.SQLiteException
                    ' SQLite errors show the provider's own text, with no lookup by error number.
                    MessageBox.Show("Harmonise System Code - " & ex.Message(), "Delete Harmonise System Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    If sQLiteTransaction IsNot Nothing Then sQLiteTransaction.Rollback()
                    sQLiteTransaction = Nothing
                    sQLiteConnection.Close()
                    Throw ex
                Catch ex As Exception
                    If sQLiteTransaction IsNot Nothing Then sQLiteTransaction.Rollback()
                    sQLiteTransaction = Nothing
                    sQLiteConnection.Close()
                    Throw ex
                End Try
            Case Else
                ' An unknown type only shows this message; nothing is deleted and no exception
                ' reaches the caller.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Same steps as Delete but against the legacy TTEC_HARMONISE_SYSTEM_CODE_AHTN2017 table. The
    ''' linked-record call gets only the short code, not which table the code came from.
    ''' </summary>
    Public Sub DeleteOldHSCode(ByVal strInhouseShortCode As String) Implements TradEConnectShared.Interfaces.IHarmoniseSystemCode.DeleteOldHSCode
        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Select Case strDatabaseType
            Case "MySQL"
                Dim strMysqlConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim mysqlConnection As New MySql.Data.MySqlClient.MySqlConnection(strMysqlConnString)
                Dim mysqlTransaction As MySql.Data.MySqlClient.MySqlTransaction = Nothing
                Dim mysqlCommand As New MySql.Data.MySqlClient.MySqlCommand
                Try
                    mysqlConnection.Open()
                    mysqlTransaction = mysqlConnection.BeginTransaction
                    With mysqlCommand
                        .Connection = mysqlConnection
                        ' Uses the same key column as the current table, so one short code can be
                        ' removed from either table independently.
                        .CommandText = "DELETE FROM TTEC_HARMONISE_SYSTEM_CODE_AHTN2017 WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code)"
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                        .ExecuteNonQuery()
                    End With
                    ' Keeps the legacy row and its product links in one transaction, as in Delete.
                    Dim objOPS As ICASCProductLinkHS = New CASCProductLinkHSDC()
                    objOPS.DeleteRecords(mysqlTransaction, strInhouseShortCode)
                    objOPS = Nothing
                    mysqlTransaction.Commit()
                    mysqlTransaction = Nothing
                    mysqlCommand = Nothing
                    mysqlConnection.Close()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    If mysqlTransaction IsNot Nothing Then mysqlTransaction.Rollback()
                    mysqlTransaction = Nothing
                    mysqlConnection.Close()
                    Throw ex
                Catch ex As Exception
                    If mysqlTransaction IsNot Nothing Then mysqlTransaction.Rollback()
                    mysqlTransaction = Nothing
                    mysqlConnection.Close()
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConnection As New SqlConnection(strConnString)
                Dim objTransaction As SqlTransaction = Nothing
                Dim objCommand As New SqlCommand
                Try
                    objConnection.Open()
                    objTransaction = objConnection.BeginTransaction
                    With objCommand
                        .Connection = objConnection
                        ' Same 120-second allowance as in Delete.
                        .CommandTimeout = 120
                        .Transaction = objTransaction
                        .CommandText = "DELETE FROM TTEC_HARMONISE_SYSTEM_CODE_AHTN2017 WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .ExecuteNonQuery()
                    End With
                    Dim objOPS As ICASCProductLinkHS = New CASCProductLinkHSDC()
                    objOPS.DeleteRecords(objTransaction, strInhouseShortCode)
                    objOPS = Nothing
                    objTransaction.Commit()
                    objTransaction = Nothing
                    objCommand = Nothing
                    objConnection.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    ' Uses the same message lookup as Delete, so a given error number gives the
                    ' same text for both tables.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Harmonise System Code - Database SQL General Error.  Error has been logged.", "Delete Harmonise System Code")
                    Else
                        MessageBox.Show("Harmonise System Code - " & mstrErrorMessage, "Delete Harmonise System Code")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    If objTransaction IsNot Nothing Then objTransaction.Rollback()
                    objTransaction = Nothing
                    objConnection.Close()
                    Throw ex
                Catch ex As Exception
                    If objTransaction IsNot Nothing Then objTransaction.Rollback()
                    objTransaction = Nothing
                    objConnection.Close()
                    Throw ex
                End Try
            Case "SQLite"
                Dim strSQLiteConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sQLiteConnection As New SQLite.SQLiteConnection(strSQLiteConnString)
                Dim sQLiteTransaction As SQLite.SQLiteTransaction = Nothing
                Dim sQLiteCommand As New SQLite.SQLiteCommand
                Try
                    sQLiteConnection.Open()
                    sQLiteTransaction = sQLiteConnection.BeginTransaction
                    With sQLiteCommand
                        .Connection = sQLiteConnection
                        .CommandTimeout = 120
                        .Transaction = sQLiteTransaction
                        .CommandText = "DELETE FROM TTEC_HARMONISE_SYSTEM_CODE_AHTN2017 WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .ExecuteNonQuery()
                    End With
                    Dim objOPS As ICASCProductLinkHS = New CASCProductLinkHSDC()
                    objOPS.DeleteRecords(sQLiteTransaction, strInhouseShortCode)
                    objOPS = Nothing
                    sQLiteTransaction.Commit()
                    sQLiteTransaction = Nothing
                    sQLiteCommand = Nothing
                    sQLiteConnection.Close()
                Catch ex As SQLite.SQLiteException
                    MessageBox.Show("Harmonise System Code - " & ex.Message(), "Delete Harmonise System Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                    If sQLiteTransaction IsNot Nothing Then sQLiteTransaction.Rollback()
                    sQLiteTransaction = Nothing
                    sQLiteConnection.Close()
                    Throw ex
                Catch ex As Exception
                    If sQLiteTransaction IsNot Nothing Then sQLiteTransaction.Rollback()
                    sQLiteTransaction = Nothing
                    sQLiteConnection.Close()
                    Throw ex
                End Try
            Case Else
                ' As in Delete, an unrecognised type leaves both tables untouched and raises
                ' nothing.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
#End Region

End Class
