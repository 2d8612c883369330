Imports TradEConnectShared.Structures
Imports TradEConnectShared.Interfaces

''' <summary>
''' Data class for TTEC_CASC_PRODUCT_CODE, keyed by CASC_Product_Code. Each public method reads
''' the configured database type and runs the same SQL through the MySQL, SQL Server or SQLite
''' provider. As a MarshalByRefObject, an instance used across an AppDomain boundary is called
''' through a proxy rather than copied.
''' </summary>
Public Class CASCProductDC
    Inherits System.MarshalByRefObject
    Implements TradEConnectShared.Interfaces.ICASCProduct

    ''' <summary>
    ''' Per-instance text used by the SQL Server error handlers. Concurrent calls on one
    ''' instance share it.
    ''' </summary>
    Private mstrErrorMessage As String
    Private mobjBusErr As Business.Rules.Base.Errors.BusinessErrors
    Private mobjVal As Business.Rules.Base.Validate.Validation
    ''' <summary>
    ''' The validation attributes below are read by GetBusinessRules. They are not checked by
    ''' Save or Update themselves. The code is required and limited to 17 characters.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("CASC Product Code"), Business.Rules.Base.Attributes.MaxLengthAttribute(17), Business.Rules.Base.Attributes.NotEmptyAttribute(), Business.Rules.Base.Attributes.NotNullAttribute()> Public CASCProductCode As String
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Description 1"), Business.Rules.Base.Attributes.MaxLengthAttribute(255)> Public Description1 As String
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Description 2"), Business.Rules.Base.Attributes.MaxLengthAttribute(255)> Public Description2 As String
    <Business.Rules.Base.Attributes.DisplayNameAttribute("CASC Product Quantity")> Public CASCProductQuantity As Double
    ''' <summary>
    ''' Unit of measure is limited to 3 characters, for example "KGM".
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("CASC Product UOM"), Business.Rules.Base.Attributes.MaxLengthAttribute(3)> Public CASCProductUOM As String
    ''' <summary>
    ''' Limited to 10 characters. LoadProxyByHSCode matches this value exactly.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("HS Code"), Business.Rules.Base.Attributes.MaxLengthAttribute(10)> Public HSCode As String
    ''' <summary>
    ''' Never written to the database from this field. Save and Update always store Date.Now
    ''' instead.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayNameAttribute("Time Stamp")> Public TimeStamp As Date

    Public Sub New()
        mstrErrorMessage = ""
    End Sub

    ''' <summary>
    ''' Validates this instance's public fields, not a structure. Save and Update fill those
    ''' fields, so call this after them. Before either has run, the fields hold their defaults,
    ''' and an empty CASCProductCode fails NotEmpty.
    ''' </summary>
    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors Implements ICASCProduct.GetBusinessRules
        Return Business.Rules.Base.Validate.Validation.GetBusinessRules(Me)
    End Function

    ''' <summary>
    ''' Deletes every row whose code equals strCASCProductCode. A code that matches no row does
    ''' nothing and reports nothing.
    ''' </summary>
    Public Sub Delete(ByVal strCASCProductCode As String) Implements ICASCProduct.Delete
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        ' The configured type must be one of these literals. Any other value, including an
        ' empty one, only shows the configuration message, and nothing is deleted.
        Select Case strDBType
            Case "MySQL"
                Dim strConnectionstring As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim cn As New MySql.Data.MySqlClient.MySqlConnection(strConnectionstring)
                Dim cm As New MySql.Data.MySqlClient.MySqlCommand
                Try
                    cn.Open()
                    With cm
                        .Connection = cn
                        .CommandText = "DELETE FROM TTEC_CASC_PRODUCT_CODE WHERE (CASC_Product_Code = ?CASC_Product_Code)"
                        ' Connector/NET names parameters with a "?" prefix here. The SQL
                        ' Server and SQLite branches use "@".
                        .Parameters.Add("?CASC_Product_Code", strCASCProductCode)
                        ' The affected-row count is discarded.
                        .ExecuteNonQuery()
                    End With
                    cm = Nothing
                    cn.Close()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim strConnectionstring As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim cn As New System.Data.SqlClient.SqlConnection(strConnectionstring)
                Dim cm As New System.Data.SqlClient.SqlCommand
                Try
                    cn.Open()
                    With cm
                        .Connection = cn
                        ' 120 seconds. The MySQL branches leave the provider's default
                        ' timeout.
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_CASC_PRODUCT_CODE WHERE (CASC_Product_Code = @CASC_Product_Code)"
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                        .ExecuteNonQuery()
                    End With
                    cm = Nothing
                    cn.Close()
                Catch ex As System.Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' Maps the SQL Server error number to a configured message. An empty
                    ' result means no mapping exists for that number.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    ' Falls back to the general message when no mapped text was found.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CASC Product Code - Database SQL General Error.  Error has been logged.", "Delete CASC Product Code")
                    Else
                        MessageBox.Show("CASC Product Code - " & mstrErrorMessage, "Delete CASC Product Code")
                    End If
                    ' The extra LogNoPrompt entry is written only for users in the local
                    ' Administrators role. LogException below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' The exception is handled here and not rethrown, so the caller returns
                    ' normally after a SQL Server failure.
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Dispose()
                End Try
            Case "SQLite"
                Dim strConnectionstring As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim cn As New System.Data.SQLite.SQLiteConnection(strConnectionstring)
                Dim cm As New System.Data.SQLite.SQLiteCommand
                Try
                    cn.Open()
                    With cm
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_CASC_PRODUCT_CODE WHERE (CASC_Product_Code = @CASC_Product_Code)"
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                        .ExecuteNonQuery()
                    End With
                    cm = Nothing
                    cn.Close()
                Catch ex As System.Data.SQLite.SQLiteException
                    ' SQLite errors show the provider's own message, with no number mapping.
                    MessageBox.Show("CASC Product Code - " & ex.Message, "Delete CASC Product Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            ' An unrecognised database type reaches here.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
    ''' <summary>
    ''' Returns every row of the table as the first DataTable of the DataSet. Returns Nothing
    ''' when the database type is not recognised. After a handled SQL Server or SQLite error,
    ''' returns a DataSet with no tables.
    ''' </summary>
    Public Function LoadProxy() As DataSet Implements ICASCProduct.LoadProxy
        Dim dcsCASCProductCode As New DataSet
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        Select Case strDBType
            Case "MySQL"
                Dim strConnectionstring As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim cn As New MySql.Data.MySqlClient.MySqlConnection(strConnectionstring)
                Dim cm As New MySql.Data.MySqlClient.MySqlCommand
                ' The adapter holds a reference to this same command object, so the connection
                ' and CommandText assigned afterwards are used by Fill.
                Dim ad As MySql.Data.MySqlClient.MySqlDataAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(cm)
                Try
                    cn.Open()
                    With cm
                        .Connection = cn
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE"
                    End With
                    ' The connection is already open, so Fill uses it and leaves it open. It
                    ' is closed on the next line.
                    ad.Fill(dcsCASCProductCode)
                    cm = Nothing
                    cn.Close()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim strConnectionstring As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim cn As New System.Data.SqlClient.SqlConnection(strConnectionstring)
                Dim cm As New System.Data.SqlClient.SqlCommand
                Dim ad As System.Data.SqlClient.SqlDataAdapter = New System.Data.SqlClient.SqlDataAdapter(cm)
                Try
                    cn.Open()
                    With cm
                        .Connection = cn
                        .CommandTimeout = 120
                        ' NOLOCK reads without taking shared locks. The result may include
                        ' rows from transactions that are not yet committed.
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE WITH(NOLOCK)"
                    End With
                    ad.Fill(dcsCASCProductCode)
                    cm = Nothing
                    cn.Close()
                Catch ex As System.Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CASC Product Code - Database SQL General Error.  Error has been logged.", "Load CASC Product Code")
                    Else
                        MessageBox.Show("CASC Product Code - " & mstrErrorMessage, "Load CASC Product Codes")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLite"
                Dim strConnectionstring As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim cn As New System.Data.SQLite.SQLiteConnection(strConnectionstring)
                Dim cm As New System.Data.SQLite.SQLiteCommand
                Dim ad As System.Data.SQLite.SQLiteDataAdapter = New System.Data.SQLite.SQLiteDataAdapter(cm)
                Try
                    cn.Open()
                    With cm
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE"
                    End With
                    ad.Fill(dcsCASCProductCode)
                    cm = Nothing
                    cn.Close()
                Catch ex As System.Data.SQLite.SQLiteException
                    MessageBox.Show("CASC Product Code - " & ex.Message, "Load CASC Product Codes")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
                ' Callers must handle a Nothing result in this case.
                dcsCASCProductCode = Nothing
        End Select
        Return dcsCASCProductCode
    End Function
    ''' <summary>
    ''' Returns all rows whose HS_Code equals strHSCode. No match gives an empty first table.
    ''' Rows with a NULL HS_Code are never matched, because "=" does not match NULL.
    ''' </summary>
    Public Function LoadProxyByHSCode(ByVal strHSCode As String) As DataSet Implements ICASCProduct.LoadProxyByHSCode
        Dim dcsCASCProductCode As New DataSet
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        Select Case strDBType
            Case "MySQL"
                Dim strConnectionstring As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim cn As New MySql.Data.MySqlClient.MySqlConnection(strConnectionstring)
                Dim cm As New MySql.Data.MySqlClient.MySqlCommand
                Dim ad As MySql.Data.MySqlClient.MySqlDataAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(cm)
                Try
                    cn.Open()
                    With cm
                        .Connection = cn
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE WHERE (HS_Code = ?HS_Code)"
                        .Parameters.Add("?HS_Code", strHSCode)
                    End With
                    ad.Fill(dcsCASCProductCode)
                    cm = Nothing
                    cn.Close()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim strConnectionstring As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim cn As New System.Data.SqlClient.SqlConnection(strConnectionstring)
                Dim cm As New System.Data.SqlClient.SqlCommand
                Dim ad As System.Data.SqlClient.SqlDataAdapter = New System.Data.SqlClient.SqlDataAdapter(cm)
                Try
                    cn.Open()
                    With cm
                        .Connection = cn
                        .CommandTimeout = 120
                        ' The same NOLOCK read as LoadProxy, filtered by HS code.
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE WITH(NOLOCK) WHERE (HS_Code = @HS_Code)"
                        .Parameters.AddWithValue("@HS_Code", strHSCode)
                    End With
                    ad.Fill(dcsCASCProductCode)
                    cm = Nothing
                    cn.Close()
                Catch ex As System.Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CASC Product Code - Database SQL General Error.  Error has been logged.", "Load CASC Product Code")
                    Else
                        MessageBox.Show("CASC Product Code - " & mstrErrorMessage, "Load CASC Product Codes")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLite"
                Dim strConnectionstring As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim cn As New System.Data.SQLite.SQLiteConnection(strConnectionstring)
                Dim cm As New System.Data.SQLite.SQLiteCommand
                Dim ad As System.Data.SQLite.SQLiteDataAdapter = New System.Data.SQLite.SQLiteDataAdapter(cm)
                Try
                    cn.Open()
                    With cm
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE WHERE (HS_Code = @HS_Code)"
                        .Parameters.AddWithValue("@HS_Code", strHSCode)
                    End With
                    ad.Fill(dcsCASCProductCode)
                    cm = Nothing
                    cn.Close()
                Catch ex As System.Data.SQLite.SQLiteException
                    MessageBox.Show("CASC Product Code - " & ex.Message, "Load CASC Product Codes")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
                dcsCASCProductCode = Nothing
        End Select
        Return dcsCASCProductCode
    End Function
    ''' <summary>
    ''' Returns one record by code. If no row is found, or the query did not fill a table, the
    ''' structure is returned exactly as New created it. Callers can test its CASCProductCode to
    ''' detect this.
    ''' </summary>
    Public Function LoadRecord(ByVal strCASCProductCode As String) As structCASCProduct Implements ICASCProduct.LoadRecord
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        Dim dcsCASCProductCode As New DataSet
        Dim sLoadCASCProductCode As New structCASCProduct
        Select Case strDBType
            Case "MySQL"
                Dim strConnectionstring As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim cn As New MySql.Data.MySqlClient.MySqlConnection(strConnectionstring)
                Dim cm As New MySql.Data.MySqlClient.MySqlCommand
                Dim ad As MySql.Data.MySqlClient.MySqlDataAdapter = New MySql.Data.MySqlClient.MySqlDataAdapter(cm)
                Try
                    cn.Open()
                    With cm
                        .Connection = cn
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE WHERE (CASC_Product_Code = ?CASC_Product_Code)"
                        .Parameters.Add("?CASC_Product_Code", strCASCProductCode)
                    End With
                    ad.Fill(dcsCASCProductCode)
                    cm = Nothing
                    cn.Close()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim strConnectionstring As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim cn As New System.Data.SqlClient.SqlConnection(strConnectionstring)
                Dim cm As New System.Data.SqlClient.SqlCommand
                Dim ad As System.Data.SqlClient.SqlDataAdapter = New System.Data.SqlClient.SqlDataAdapter(cm)
                Try
                    cn.Open()
                    With cm
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE WITH(NOLOCK) WHERE (CASC_Product_Code = @CASC_Product_Code)"
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                    End With
                    ad.Fill(dcsCASCProductCode)
                    cm = Nothing
                    cn.Close()
                Catch ex As System.Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CASC Product Code - Database SQL General Error.  Error has been logged.", "Load CASC Product Code")
                    Else
                        MessageBox.Show("CASC Product Code - " & mstrErrorMessage, "Load CASC Product Code")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLite"
                Dim strConnectionstring As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim cn As New System.Data.SQLite.SQLiteConnection(strConnectionstring)
                Dim cm As New System.Data.SQLite.SQLiteCommand
                Dim ad As System.Data.SQLite.SQLiteDataAdapter = New System.Data.SQLite.SQLiteDataAdapter(cm)
                Try
                    cn.Open()
                    With cm
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE WHERE (CASC_Product_Code = @CASC_Product_Code)"
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                    End With
                    ad.Fill(dcsCASCProductCode)
                    cm = Nothing
                    cn.Close()
                Catch ex As System.Data.SQLite.SQLiteException
                    MessageBox.Show("CASC Product Code - " & ex.Message, "Load CASC Product Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' Both checks are needed. A failed or skipped query leaves the DataSet with no tables,
        ' and an unknown code leaves one empty table.
        If dcsCASCProductCode.Tables.Count > 0 AndAlso dcsCASCProductCode.Tables(0).Rows.Count > 0 Then
            ' Only the first row is read. Any further rows with the same code are ignored.
            With dcsCASCProductCode.Tables(0).Rows(0)
                ' Convert.ToString turns a DBNull column into an empty string, so NULL text
                ' columns load as "".
                sLoadCASCProductCode.CASCProductCode = Convert.ToString(.Item("CASC_Product_Code"))
                sLoadCASCProductCode.Description1 = Convert.ToString(.Item("Description_1"))
                sLoadCASCProductCode.Description2 = Convert.ToString(.Item("Description_2"))
                sLoadCASCProductCode.CASCProductQuantity = Convert.ToDouble(.Item("CASC_Product_Quantity"))
                sLoadCASCProductCode.CASCProductUOM = Convert.ToString(.Item("CASC_Product_UOM"))
                sLoadCASCProductCode.HSCode = Convert.ToString(.Item("HS_Code"))
                ' A NULL Time_Stamp loads as CalnoRixConstant.MinDate rather than throwing.
                If IsDBNull(.Item("Time_Stamp")) Then
                    sLoadCASCProductCode.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    sLoadCASCProductCode.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        dcsCASCProductCode = Nothing
        Return sLoadCASCProductCode
    End Function

    ''' <summary>
    ''' Inserts a new row from sCASCProduct. On return, strCASCProductCode holds the structure's
    ''' code, whether or not the insert succeeded. The stored Time_Stamp is always the local
    ''' Date.Now, and sCASCProduct.TimeStamp is ignored.
    ''' </summary>
    Public Sub Save(ByVal sCASCProduct As structCASCProduct, ByRef strCASCProductCode As String) Implements ICASCProduct.Save
        MsgBox("at CASCProductCodeDC")
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        ' Set before any database work, so the caller gets the code back even when the type is
        ' unrecognised or the insert fails.
        strCASCProductCode = sCASCProduct.CASCProductCode
        ' These copies are what the insert parameters and GetBusinessRules read.
        Me.CASCProductCode = sCASCProduct.CASCProductCode
        Me.Description1 = sCASCProduct.Description1
        Me.Description2 = sCASCProduct.Description2
        Me.CASCProductQuantity = sCASCProduct.CASCProductQuantity
        Me.CASCProductUOM = sCASCProduct.CASCProductUOM
        Me.HSCode = sCASCProduct.HSCode

        Select Case strDBType
            Case "MySQL"
                Dim strConnectionstring As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim cn As New MySql.Data.MySqlClient.MySqlConnection(strConnectionstring)
                Dim cm As New MySql.Data.MySqlClient.MySqlCommand
                Try
                    cn.Open()
                    With cm
                        .Connection = cn
                        .CommandText = "INSERT INTO TTEC_CASC_PRODUCT_CODE ( CASC_Product_Code, Description_1, Description_2, CASC_Product_Quantity, CASC_Product_UOM, HS_Code, Time_Stamp) VALUES ( ?CASC_Product_Code, ?Description_1, ?Description_2, ?CASC_Product_Quantity, ?CASC_Product_UOM, ?HS_Code, ?Time_Stamp)"
                        .Parameters.Add("?CASC_Product_Code", Me.CASCProductCode)
                        .Parameters.Add("?Description_1", Me.Description1)
                        .Parameters.Add("?Description_2", Me.Description2)
                        .Parameters.Add("?CASC_Product_Quantity", Me.CASCProductQuantity)
                        .Parameters.Add("?CASC_Product_UOM", Me.CASCProductUOM)
                        .Parameters.Add("?HS_Code", Me.HSCode)
                        ' Local time of the insert, not UTC.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    cm = Nothing
                    cn.Close()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Dispose()
                End Try
            Case "SQLEXPRESS"
                Dim strConnectionstring As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim cn As New System.Data.SqlClient.SqlConnection(strConnectionstring)
                Dim cm As New System.Data.SqlClient.SqlCommand
                Try
                    cn.Open()
                    With cm
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_CASC_PRODUCT_CODE ( CASC_Product_Code, Description_1, Description_2, CASC_Product_Quantity, CASC_Product_UOM, HS_Code, Time_Stamp) VALUES ( @CASC_Product_Code, @Description_1, @Description_2, @CASC_Product_Quantity, @CASC_Product_UOM, @HS_Code, @Time_Stamp)"
                        .Parameters.AddWithValue("@CASC_Product_Code", Me.CASCProductCode)
                        .Parameters.AddWithValue("@Description_1", Me.Description1)
                        .Parameters.AddWithValue("@Description_2", Me.Description2)
                        .Parameters.AddWithValue("@CASC_Product_Quantity", Me.CASCProductQuantity)
                        .Parameters.AddWithValue("@CASC_Product_UOM", Me.CASCProductUOM)
                        .Parameters.AddWithValue("@HS_Code", Me.HSCode)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    cm = Nothing
                    cn.Close()
                Catch ex As System.Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CASC Product Code - Database SQL General Error.  Error has been logged.", "Save CASC Product Code")
                    Else
                        ' When the error number has a mapped message, the duplicate-code text
                        ' is shown instead of that message. This branch does not log the
                        ' exception.
                        MessageBox.Show(CASCProductCode & "  has already been added. Please use different CASC Product Code.", "Save CASC Product Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLite"
                Dim strConnectionstring As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim cn As New System.Data.SQLite.SQLiteConnection(strConnectionstring)
                Dim cm As New System.Data.SQLite.SQLiteCommand
                Try
                    cn.Open()
                    With cm
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_CASC_PRODUCT_CODE ( CASC_Product_Code, Description_1, Description_2, CASC_Product_Quantity, CASC_Product_UOM, HS_Code, Time_Stamp) VALUES ( @CASC_Product_Code, @Description_1, @Description_2, @CASC_Product_Quantity, @CASC_Product_UOM, @HS_Code, @Time_Stamp)"
                        .Parameters.AddWithValue("@CASC_Product_Code", Me.CASCProductCode)
                        .Parameters.AddWithValue("@Description_1", Me.Description1)
                        .Parameters.AddWithValue("@Description_2", Me.Description2)
                        .Parameters.AddWithValue("@CASC_Product_Quantity", Me.CASCProductQuantity)
                        .Parameters.AddWithValue("@CASC_Product_UOM", Me.CASCProductUOM)
                        .Parameters.AddWithValue("@HS_Code", Me.HSCode)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    cm = Nothing
                    cn.Close()
                Catch ex As System.Data.SQLite.SQLiteException
                    ' Shown as a duplicate code or with its own message, and logged. It is not
                    ' rethrown.
                    DCDatabase.ShowSQLiteSaveError(ex, CASCProductCode & "  has already been added. Please use different CASC Product Code.", "CASC Product Code", "Save CASC Product Code")
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    ''' Updates the row identified by strCASCProductCode. The CASC_Product_Code column is not in
    ''' the SET list, so a code cannot be changed here. sCASCProduct.CASCProductCode is copied
    ''' to this instance but not used by the SQL. Time_Stamp is set to the local Date.Now. A
    ''' code that matches no row changes nothing and reports nothing.
    ''' </summary>
    Public Sub Update(ByVal sCASCProduct As structCASCProduct, ByRef strCASCProductCode As String) Implements ICASCProduct.Update
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        ' Copied so GetBusinessRules can validate the new values. Only the fields other than
        ' the code reach the database.
        Me.CASCProductCode = sCASCProduct.CASCProductCode
        Me.Description1 = sCASCProduct.Description1
        Me.Description2 = sCASCProduct.Description2
        Me.CASCProductQuantity = sCASCProduct.CASCProductQuantity
        Me.CASCProductUOM = sCASCProduct.CASCProductUOM
        Me.HSCode = sCASCProduct.HSCode
        Select Case strDBType
            Case "MySQL"
                Dim strConnectionstring As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim cn As New MySql.Data.MySqlClient.MySqlConnection(strConnectionstring)
                Dim cm As New MySql.Data.MySqlClient.MySqlCommand
                Try
                    cn.Open()
                    With cm
                        .Connection = cn
                        .CommandText = "UPDATE TTEC_CASC_PRODUCT_CODE SET Description_1 = ?Description_1, Description_2 = ?Description_2, CASC_Product_Quantity = ?CASC_Product_Quantity, CASC_Product_UOM = ?CASC_Product_UOM, HS_Code = ?HS_Code, Time_Stamp = ?Time_Stamp WHERE (CASC_Product_Code = ?CASC_Product_Code)"
                        .Parameters.Add("?Description_1", Me.Description1)
                        .Parameters.Add("?Description_2", Me.Description2)
                        .Parameters.Add("?CASC_Product_Quantity", Me.CASCProductQuantity)
                        .Parameters.Add("?CASC_Product_UOM", Me.CASCProductUOM)
                        .Parameters.Add("?HS_Code", Me.HSCode)
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        ' The WHERE key comes from the strCASCProductCode argument, not from
                        ' the structure. For example, the structure may carry "B" while
                        ' strCASCProductCode is "A". In that case row "A" is updated and its
                        ' code stays "A".
                        .Parameters.Add("?CASC_Product_Code", strCASCProductCode)
                        .ExecuteNonQuery()
                    End With
                    cm = Nothing
                    cn.Close()
                Catch ex As MySql.Data.MySqlClient.MySqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim strConnectionstring As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim cn As New System.Data.SqlClient.SqlConnection(strConnectionstring)
                Dim cm As New System.Data.SqlClient.SqlCommand
                Try
                    cn.Open()
                    With cm
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_CASC_PRODUCT_CODE SET Description_1 = @Description_1, Description_2 = @Description_2, CASC_Product_Quantity = @CASC_Product_Quantity, CASC_Product_UOM = @CASC_Product_UOM, HS_Code = @HS_Code, Time_Stamp = @Time_Stamp WHERE (CASC_Product_Code = @CASC_Product_Code)"
                        .Parameters.AddWithValue("@Description_1", Me.Description1)
                        .Parameters.AddWithValue("@Description_2", Me.Description2)
                        .Parameters.AddWithValue("@CASC_Product_Quantity", Me.CASCProductQuantity)
                        .Parameters.AddWithValue("@CASC_Product_UOM", Me.CASCProductUOM)
                        .Parameters.AddWithValue("@HS_Code", Me.HSCode)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        ' The same key rule as the MySQL branch. The argument, not the
                        ' structure, selects the row.
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                        .ExecuteNonQuery()
                    End With
                    cm = Nothing
                    cn.Close()
                Catch ex As System.Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CASC Product Code - Database SQL General Error.  Error has been logged.", "Update CASC Product Code")
                    Else
                        MessageBox.Show("CASC Product Code - " & mstrErrorMessage, "Update CASC Product Code")
                    End If
                    ' As in Delete, the extra log entry is written only for administrators,
                    ' while LogException always runs. The exception is not rethrown.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLite"
                Dim strConnectionstring As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim cn As New System.Data.SQLite.SQLiteConnection(strConnectionstring)
                Dim cm As New System.Data.SQLite.SQLiteCommand
                Try
                    cn.Open()
                    With cm
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_CASC_PRODUCT_CODE SET Description_1 = @Description_1, Description_2 = @Description_2, CASC_Product_Quantity = @CASC_Product_Quantity, CASC_Product_UOM = @CASC_Product_UOM, HS_Code = @HS_Code, Time_Stamp = @Time_Stamp WHERE (CASC_Product_Code = @CASC_Product_Code)"
                        .Parameters.AddWithValue("@Description_1", Me.Description1)
                        .Parameters.AddWithValue("@Description_2", Me.Description2)
                        .Parameters.AddWithValue("@CASC_Product_Quantity", Me.CASCProductQuantity)
                        .Parameters.AddWithValue("@CASC_Product_UOM", Me.CASCProductUOM)
                        .Parameters.AddWithValue("@HS_Code", Me.HSCode)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        ' The same key rule as the other branches.
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                        .ExecuteNonQuery()
                    End With
                    cm = Nothing
                    cn.Close()
                Catch ex As System.Data.SQLite.SQLiteException
                    ' The SQLite error is shown and logged, then handled. The caller returns
                    ' normally.
                    MessageBox.Show("CASC Product Code - " & ex.Message, "Update CASC Product Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

End Class
