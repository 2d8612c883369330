Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports Business.Rules.Base.Interfaces
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate
Imports TradEConnectShared.Interfaces
Imports System.Data.OleDb
Imports MySql.Data.MySqlClient
Imports CalnoRix.Utilities

Partial Public Class CASCProductLinkHSDC
    Inherits MarshalByRefObject
    Implements ICASCProductLinkHS

    ''' <summary>
    ''' Holds the last message looked up for a SQL Server error number. It is overwritten on
    ''' every SQL Server failure.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Dim mobjBusErr As BusinessErrors
    Dim mobjVal As Validation

    ''' <summary>
    ''' Required. It must be non-empty and non-null, at most 10 characters. It is one half of
    ''' the key that the two-key deletes match on.
    ''' </summary>
    <DisplayName("Inhouse Short Code"), NotEmpty(), MaxLength(10), NotNull()> _
    Public InhouseShortCode As String

    ''' <summary>
    ''' Required. It must be non-empty and non-null, at most 17 characters. Every delete except
    ''' DeleteRecords matches on this column.
    ''' </summary>
    <NotEmpty(), MaxLength(17), NotNull(), DisplayName("CASC Product Code")> _
    Public CASCProductCode As String

    <DisplayName("CASC Product Quantity")> _
    Public CASCProductQuantity As Double

    ''' <summary>
    ''' At most 3 characters.
    ''' </summary>
    <MaxLength(3), DisplayName("CASC Product UOM")> _
    Public CASCProductUOM As String

    <DisplayName("Time Stamp")> _
    Public TimeStamp As Date

    <DisplayName("Description 1")> _
    Public Description1 As String

    <DisplayName("Import Indicator")> _
    Public ImportIndicator As Boolean

    <DisplayName("Export Indicator")> _
    Public ExportIndicator As Boolean

    <DisplayName("Transhipment Indicator")> _
    Public TranshipmentIndicator As Boolean

    ''' <summary>
    ''' The three CD description fields each allow up to 1024 characters.
    ''' </summary>
    <MaxLength(1024), DisplayName("IM CD Description")> _
    Public ImportCDDescription As String

    <MaxLength(1024), DisplayName("EX CD Description")> _
    Public ExportCDDescription As String

    <MaxLength(1024), DisplayName("TP CD Description")> _
    Public TranshipmentCDDescription As String

    ''' <summary>
    ''' The three control department fields each allow up to 512 characters.
    ''' </summary>
    <MaxLength(512), DisplayName("IM Control Departement")> _
    Public ImportControlDepartement As String

    <MaxLength(512), DisplayName("EX Control Departement")> _
    Public ExportControlDepartement As String

    <MaxLength(512), DisplayName("TP Control Departement")> _
    Public TranshipmentControlDepartement As String

    ''' <summary>
    ''' At most 5 characters. The same limit applies to PreviousReleaseNumber.
    ''' </summary>
    <MaxLength(5), DisplayName("Release Number")> _
    Public ReleaseNumber As String

    <DisplayName("Release Date")> _
    Public ReleaseDate As Date

    <MaxLength(5), DisplayName("Previous Release Number")> _
    Public PreviousReleaseNumber As String

    <DisplayName("Previous Release Date")> _
    Public PreviousReleaseDate As Date

    <MaxLength(35), DisplayName("Reference ID")> _
    Public ReferenceID As String

    <DisplayName("Effective Date")> _
    Public EffectiveDate As Date

    <DisplayName("Expiry Date")> _
    Public ExpiryDate As Date

    <DisplayName("Operation Code")> _
    Public OperationCode As String


#Region " Business Methods "
    ''' <summary>
    ''' Returns the rule violations that the shared validator finds for this instance, based on
    ''' the attributes on its public fields. The Delete methods work from their parameters and
    ''' not from these fields, so they never pass through these rules.
    ''' </summary>
    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors Implements IBaseInterface.GetBusinessRules
        Return Business.Rules.Base.Validate.Validation.GetBusinessRules(Me)
    End Function

    ''' <summary>
    ''' Removes the one link identified by both keys from the current table,
    ''' TTEC_CASC_PRODUCT_CODE_LINK_HS. If no row matches, nothing happens and no error is
    ''' raised, because the affected-row count is not checked.
    ''' </summary>
    Public Sub Delete(ByVal strInhouseShortCode As String, ByVal strCASCProductCode As String) Implements ICASCProductLinkHS.Delete

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        ' The provider is chosen from the configured database type string. Only "MySQL",
        ' "SQLEXPRESS" and "SQLite" lead to a delete.
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String
                Dim objConn As MySql.Data.MySqlClient.MySqlConnection
                Dim objCmd As MySql.Data.MySqlClient.MySqlCommand

                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConn = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                objCmd = New MySql.Data.MySqlClient.MySqlCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        ' MySQL parameters use the ?name prefix. The names added below must
                        ' match these placeholders exactly.
                        .CommandText = "DELETE FROM TTEC_CASC_PRODUCT_CODE_LINK_HS WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code AND CASC_Product_Code = ?CASC_Product_Code)"
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.Add("?CASC_Product_Code", strCASCProductCode)
                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing

                    objConn.Close()

                Catch ex As MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                Finally
                    objConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String
                Dim objConn As SqlConnection
                Dim objCmd As SqlCommand

                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConn = New SqlConnection(strConnString)
                objCmd = New SqlCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        ' 120 seconds is allowed before the delete times out. The MySQL branch
                        ' sets no timeout, so it keeps the provider default.
                        .CommandTimeout = 120
                        ' SQL Server uses @name placeholders, and the parameters added below
                        ' must carry the same names.
                        .CommandText = "DELETE FROM TTEC_CASC_PRODUCT_CODE_LINK_HS WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND CASC_Product_Code = @CASC_Product_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing

                    objConn.Close()

                Catch ex As SqlException
                    mstrErrorMessage = ""
                    ' Looks up a user-facing message for the SQL Server error number. If the
                    ' lookup gives back blank text, the general message below is shown
                    ' instead.
                    Me.mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CASC Product Code Link HS - Database SQL General Error.  Error has been logged.", "Delete CASC Product Code Link HS")
                    Else
                        MessageBox.Show("CASC Product Code Link HS - " & mstrErrorMessage, "Delete CASC Product Code Link HS")
                    End If

                    ' The extra exception log is written only when the Windows user is in the
                    ' built-in Administrators role. ErrorDatabase.LogException runs for every
                    ' user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' SQL Server errors are handled here and not rethrown, so the caller
                    ' returns normally and cannot tell whether the row was deleted. The user
                    ' learns of the failure only from the message box.
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConn.Close()
                End Try
            Case "SQLite"
                Dim strConnString As String
                Dim objConn As SQLite.SQLiteConnection
                Dim objCmd As SQLite.SQLiteCommand

                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConn = New SQLite.SQLiteConnection(strConnString)
                objCmd = New SQLite.SQLiteCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_CASC_PRODUCT_CODE_LINK_HS WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND CASC_Product_Code = @CASC_Product_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing

                    objConn.Close()

                Catch ex As SQLite.SQLiteException
                    ' SQLite errors show the provider's own message text, with no lookup by
                    ' error number. Like the SQL Server branch, they are logged and not
                    ' rethrown.
                    MessageBox.Show("CASC Product Code Link HS - " & ex.Message, "Delete CASC Product Code Link HS")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConn.Close()
                End Try
            ' An unrecognised database type deletes nothing and throws nothing. The only
            ' signal is this prompt.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

    ''' <summary>
    ''' Removes every link for this CASC product code from the current table, across all
    ''' in-house short codes.
    ''' </summary>
    Public Sub Delete(ByVal strCASCProductCode As String) Implements ICASCProductLinkHS.Delete

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String
                Dim objConn As MySql.Data.MySqlClient.MySqlConnection
                Dim objCmd As MySql.Data.MySqlClient.MySqlCommand

                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConn = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                objCmd = New MySql.Data.MySqlClient.MySqlCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandText = "DELETE FROM TTEC_CASC_PRODUCT_CODE_LINK_HS WHERE (CASC_Product_Code = ?CASC_Product_Code)"
                        .Parameters.Add("?CASC_Product_Code", strCASCProductCode)
                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing

                    objConn.Close()

                Catch ex As MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                Finally
                    objConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String
                Dim objConn As SqlConnection
                Dim objCmd As SqlCommand

                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConn = New SqlConnection(strConnString)
                objCmd = New SqlCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_CASC_PRODUCT_CODE_LINK_HS WHERE (CASC_Product_Code = @CASC_Product_Code)"
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing

                    objConn.Close()

                Catch ex As SqlException
                    mstrErrorMessage = ""
                    Me.mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CASC Product Code Link HS - Database SQL General Error.  Error has been logged.", "Delete CASC Product Code Link HS")
                    Else
                        MessageBox.Show("CASC Product Code Link HS - " & mstrErrorMessage, "Delete CASC Product Code Link HS")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConn.Close()
                End Try
            Case "SQLite"
                Dim strConnString As String
                Dim objConn As SQLite.SQLiteConnection
                Dim objCmd As SQLite.SQLiteCommand

                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConn = New SQLite.SQLiteConnection(strConnString)
                objCmd = New SQLite.SQLiteCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_CASC_PRODUCT_CODE_LINK_HS WHERE (CASC_Product_Code = @CASC_Product_Code)"
                        ' The single parameter is added as an explicit SQLiteParameter; its
                        ' name must still match the @CASC_Product_Code placeholder.
                        .Parameters.Add(New SQLite.SQLiteParameter("@CASC_Product_Code", strCASCProductCode))
                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing

                    objConn.Close()

                Catch ex As SQLite.SQLiteException
                    MessageBox.Show("CASC Product Code Link HS - " & ex.Message, "Delete CASC Product Code Link HS")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

    ''' <summary>
    ''' Same as the two-key Delete, but it targets the older table
    ''' TTEC_CASC_PRODUCT_CODE_LINK_HS_AHTN2017. Rows in the current table are left untouched.
    ''' </summary>
    Public Sub DeleteOld(ByVal strInhouseShortCode As String, ByVal strCASCProductCode As String) Implements ICASCProductLinkHS.DeleteOld

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String
                Dim objConn As MySql.Data.MySqlClient.MySqlConnection
                Dim objCmd As MySql.Data.MySqlClient.MySqlCommand

                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConn = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                objCmd = New MySql.Data.MySqlClient.MySqlCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandText = "DELETE FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_AHTN2017 WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code AND CASC_Product_Code = ?CASC_Product_Code)"
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.Add("?CASC_Product_Code", strCASCProductCode)
                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing

                    objConn.Close()

                Catch ex As MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                Finally
                    objConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String
                Dim objConn As SqlConnection
                Dim objCmd As SqlCommand

                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConn = New SqlConnection(strConnString)
                objCmd = New SqlCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_AHTN2017 WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND CASC_Product_Code = @CASC_Product_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing

                    objConn.Close()

                Catch ex As SqlException
                    mstrErrorMessage = ""
                    Me.mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CASC Product Code Link HS - Database SQL General Error.  Error has been logged.", "Delete CASC Product Code Link HS")
                    Else
                        MessageBox.Show("CASC Product Code Link HS - " & mstrErrorMessage, "Delete CASC Product Code Link HS")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConn.Close()
                End Try
            Case "SQLite"
                Dim strConnString As String
                Dim objConn As SQLite.SQLiteConnection
                Dim objCmd As SQLite.SQLiteCommand

                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConn = New SQLite.SQLiteConnection(strConnString)
                objCmd = New SQLite.SQLiteCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_AHTN2017 WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND CASC_Product_Code = @CASC_Product_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing

                    objConn.Close()

                Catch ex As SQLite.SQLiteException
                    MessageBox.Show("CASC Product Code Link HS - " & ex.Message, "Delete CASC Product Code Link HS")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

    ''' <summary>
    ''' Removes every link for this CASC product code from
    ''' TTEC_CASC_PRODUCT_CODE_LINK_HS_AHTN2017 only.
    ''' </summary>
    Public Sub DeleteOld(ByVal strCASCProductCode As String) Implements ICASCProductLinkHS.DeleteOld

        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String
                Dim objConn As MySql.Data.MySqlClient.MySqlConnection
                Dim objCmd As MySql.Data.MySqlClient.MySqlCommand

                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConn = New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                objCmd = New MySql.Data.MySqlClient.MySqlCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandText = "DELETE FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_AHTN2017 WHERE (CASC_Product_Code = ?CASC_Product_Code)"
                        .Parameters.Add("?CASC_Product_Code", strCASCProductCode)
                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing

                    objConn.Close()

                Catch ex As MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                Finally
                    objConn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String
                Dim objConn As SqlConnection
                Dim objCmd As SqlCommand

                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConn = New SqlConnection(strConnString)
                objCmd = New SqlCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_AHTN2017 WHERE (CASC_Product_Code = @CASC_Product_Code)"
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing

                    objConn.Close()

                Catch ex As SqlException
                    mstrErrorMessage = ""
                    Me.mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CASC Product Code Link HS - Database SQL General Error.  Error has been logged.", "Delete CASC Product Code Link HS")
                    Else
                        MessageBox.Show("CASC Product Code Link HS - " & mstrErrorMessage, "Delete CASC Product Code Link HS")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConn.Close()
                End Try
            Case "SQLite"
                Dim strConnString As String
                Dim objConn As SQLite.SQLiteConnection
                Dim objCmd As SQLite.SQLiteCommand

                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                objConn = New SQLite.SQLiteConnection(strConnString)
                objCmd = New SQLite.SQLiteCommand

                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_AHTN2017 WHERE (CASC_Product_Code = @CASC_Product_Code)"
                        .Parameters.Add(New SQLite.SQLiteParameter("@CASC_Product_Code", strCASCProductCode))
                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing

                    objConn.Close()

                Catch ex As SQLite.SQLiteException
                    MessageBox.Show("CASC Product Code Link HS - " & ex.Message, "Delete CASC Product Code Link HS")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConn.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

    ''' <summary>
    ''' Runs inside the caller's MySQL transaction and connection. It never opens, closes,
    ''' commits or rolls back; the caller owns all of that. It removes every link for the
    ''' in-house short code, whatever the CASC product code.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub DeleteRecords(ByVal tr As MySqlTransaction, ByVal strInhouseShortCode As String) Implements ICASCProductLinkHS.DeleteRecords

        Dim objCmd As New MySqlCommand

        Try
            With objCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_CASC_PRODUCT_CODE_LINK_HS WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code)"
                .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                .ExecuteNonQuery()
            End With
            objCmd = Nothing

        Catch ex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ' Logged and rethrown: the caller rolls back its transaction.
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            ' Every other failure propagates to the caller, which holds the transaction.
            Throw ex
        End Try
        objCmd = Nothing

    End Sub

#End Region


End Class
