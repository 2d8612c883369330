Imports Business.Rules.Base.Attributes
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures

Partial Public Class CASCProductLinkHSDC
    Inherits MarshalByRefObject
    Implements ICASCProductLinkHS

    ''' <summary>
    ''' Reads one link between an in-house short code and a CASC product code from the live table.
    ''' Both codes must match. The result is returned as a new structure; this instance's public
    ''' fields are not filled.
    ''' </summary>
    Public Function LoadRecord(ByVal strInhouseShortCode As String, ByVal strCASCProductCode As String) As structCASCProductLinkHS Implements ICASCProductLinkHS.LoadRecord
        ' The configured database type selects the engine branch. Only the exact strings "MySQL",
        ' "SQLEXPRESS" and "SQLite" are matched.
        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Dim structCASCProductLinkHSTemp As New structCASCProductLinkHS
        Dim dstTemp As New DataSet

        Select Case strDatabaseType
            Case "MySQL"
                Dim MySQLConnTemp As MySql.Data.MySqlClient.MySqlConnection
                Dim MySQLCommTemp As MySql.Data.MySqlClient.MySqlCommand
                Dim MySQLDataAdaptorTemp As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim mySQLString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                MySQLConnTemp = New MySql.Data.MySqlClient.MySqlConnection(mySQLString)
                MySQLCommTemp = New MySql.Data.MySqlClient.MySqlCommand
                MySQLDataAdaptorTemp = New MySql.Data.MySqlClient.MySqlDataAdapter(MySQLCommTemp)

                Try
                    MySQLConnTemp.Open()

                    With MySQLCommTemp
                        .Connection = MySQLConnTemp
                        ' Connector/NET takes named parameters with the "?" prefix. The
                        ' placeholder text must match the names added below exactly, or the value
                        ' is not bound.
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE_LINK_HS WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code AND CASC_Product_Code = ?CASC_Product_Code)"
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.Add("?CASC_Product_Code", strCASCProductCode)
                    End With

                    MySQLDataAdaptorTemp.Fill(dstTemp)
                    MySQLCommTemp = Nothing

                    MySQLConnTemp.Close()

                Catch sqlExcept As MySql.Data.MySqlClient.MySqlException
                    Throw sqlExcept
                Catch excDefault As Exception
                    Throw excDefault
                Finally
                    MySQLConnTemp.Close()
                End Try
            Case "SQLEXPRESS"
                Dim SqlConnTemp As System.Data.SqlClient.SqlConnection
                Dim SqlCommTemp As System.Data.SqlClient.SqlCommand
                Dim dtaAdapTemp As System.Data.SqlClient.SqlDataAdapter
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                SqlConnTemp = New System.Data.SqlClient.SqlConnection(strConnString)
                SqlCommTemp = New System.Data.SqlClient.SqlCommand
                dtaAdapTemp = New System.Data.SqlClient.SqlDataAdapter(SqlCommTemp)

                Try
                    SqlConnTemp.Open()

                    With SqlCommTemp
                        .Connection = SqlConnTemp
                        ' 120 seconds. The MySQL branch sets no timeout and keeps the connector
                        ' default.
                        .CommandTimeout = 120
                        ' NOLOCK reads without taking shared locks, so rows in an uncommitted
                        ' transaction can be returned. SqlClient and SQLite use "@" parameter
                        ' names.
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE_LINK_HS WITH(NOLOCK) WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND CASC_Product_Code = @CASC_Product_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                    End With

                    dtaAdapTemp.Fill(dstTemp)
                    SqlCommTemp = Nothing

                    SqlConnTemp.Close()

                Catch sqlExcept As System.Data.SqlClient.SqlException

                    ' The SQL Server error number selects a message from GetXMLMessage. An empty
                    ' result falls back to the generic text. The exception is not rethrown, so the
                    ' caller gets no error signal apart from the dialog.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcept.Number.ToString())

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("CASC Product Code Link HS - Database SQL General Error.  Error has been logged.", "Load CASC Product Code Link HS")
                    Else
                        System.Windows.Forms.MessageBox.Show("CASC Product Code Link HS - " & mstrErrorMessage, "Load CASC Product Code Link HS")
                    End If

                    ' Local exception logging is limited to users in the Windows Administrator
                    ' role.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If

                    ' This logging runs for every user. The LogNoPrompt call above runs only when
                    ' the Windows user is in the Administrator role.
                    ErrorDatabase.LogException(sqlExcept)
                Catch excDefault As Exception
                    Throw excDefault
                Finally
                    SqlConnTemp.Close()
                End Try
            Case "SQLite"
                Dim SQLiteConnTemp As System.Data.SQLite.SQLiteConnection
                Dim SQLiteCommTemp As System.Data.SQLite.SQLiteCommand
                Dim SQLiteDataAdapTemp As System.Data.SQLite.SQLiteDataAdapter
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                SQLiteConnTemp = New System.Data.SQLite.SQLiteConnection(strConnString)
                SQLiteCommTemp = New System.Data.SQLite.SQLiteCommand
                SQLiteDataAdapTemp = New System.Data.SQLite.SQLiteDataAdapter(SQLiteCommTemp)

                Try
                    SQLiteConnTemp.Open()

                    With SQLiteCommTemp
                        .Connection = SQLiteConnTemp
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE_LINK_HS WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND CASC_Product_Code = @CASC_Product_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                    End With

                    SQLiteDataAdapTemp.Fill(dstTemp)
                    SQLiteCommTemp = Nothing

                    SQLiteConnTemp.Close()

                Catch sqlExcept As System.Data.SQLite.SQLiteException
                    ' SQLite errors show the raw exception message; there is no lookup by error
                    ' number as in the SQLEXPRESS branch. The exception is likewise swallowed
                    ' after logging.
                    System.Windows.Forms.MessageBox.Show("CASC Product Code Link HS - " & sqlExcept.Message, "Load CASC Product Code Link HS")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If

                    ErrorDatabase.LogException(sqlExcept)
                Catch excDefault As Exception
                    Throw excDefault
                Finally
                    SQLiteConnTemp.Close()
                End Try
            Case Else
                ' No query runs for an unrecognised type; the method still goes on to the row
                ' check.
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select

        ' Same tail as in LoadRecordCusCom: it runs after caught errors and Case Else too, and a
        ' miss leaves the structure at its defaults.
        If dstTemp.Tables.Count > 0 AndAlso dstTemp.Tables(0).Rows.Count > 0 Then
            With structCASCProductLinkHSTemp
                Dim dtrTemp As DataRow

                ' Only the first returned row is mapped; further rows with the same code pair are
                ' ignored. The query has no ORDER BY, so which row comes first is up to the
                ' engine.
                dtrTemp = dstTemp.Tables(0).Rows(0)


                ' Convert.ToString turns DBNull into an empty string, so null text columns come
                ' back as "" rather than Nothing. Trim strips padding, so "AB12      " in a
                ' 10-character column becomes "AB12".
                .InhouseShortCode = Convert.ToString(dtrTemp.Item("Inhouse_Short_Code")).Trim()
                .CASCProductCode = Convert.ToString(dtrTemp.Item("CASC_Product_Code")).Trim()
                .CASCProductQuantity = Convert.ToDouble(dtrTemp.Item("CASC_Product_Quantity"))
                .CASCProductUOM = Convert.ToString(dtrTemp.Item("CASC_Product_UOM")).Trim()
                .Description1 = Convert.ToString(dtrTemp.Item("Description_1")).Trim()
                ' A null indicator is read as False, so "not set" and "not applicable" look the
                ' same to callers.
                If IsDBNull(dtrTemp.Item("Import_Indicator")) Then
                    .ImportIndicator = False
                Else
                    .ImportIndicator = Convert.ToBoolean(dtrTemp.Item("Import_Indicator"))
                End If
                If IsDBNull(dtrTemp.Item("Export_Indicator")) Then
                    .ExportIndicator = False
                Else
                    .ExportIndicator = Convert.ToBoolean(dtrTemp.Item("Export_Indicator"))
                End If
                If IsDBNull(dtrTemp.Item("Transhipment_Indicator")) Then
                    .TranshipmentIndicator = False
                Else
                    .TranshipmentIndicator = Convert.ToBoolean(dtrTemp.Item("Transhipment_Indicator"))
                End If
                ' Column names keep the schema spelling "Departement"; they must match the table
                ' exactly or Item throws.
                .ImportControlDepartement = Convert.ToString(dtrTemp.Item("IM_Control_Departement")).Trim()
                .ExportControlDepartement = Convert.ToString(dtrTemp.Item("EX_Control_Departement")).Trim()
                .TranshipmentControlDepartement = Convert.ToString(dtrTemp.Item("TP_Control_Departement")).Trim()
                .ImportCDDescription = Convert.ToString(dtrTemp.Item("IM_CD_Description")).Trim()
                .ExportCDDescription = Convert.ToString(dtrTemp.Item("EX_CD_Description")).Trim()
                .TranshipmentCDDescription = Convert.ToString(dtrTemp.Item("TP_CD_Description")).Trim()
                ' These release, reference and date columns have no underscores, unlike the
                ' columns above. The names must be kept as the table defines them.
                .ReleaseNumber = Convert.ToString(dtrTemp.Item("ReleaseNumber")).Trim()
                If IsDBNull(dtrTemp.Item("ReleaseDate")) Then
                    ' Null dates become the CalnoRixConstant.MinDate sentinel, never Nothing. Callers
                    ' must test against that value, not against Date.MinValue, unless the two are
                    ' the same.
                    .ReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .ReleaseDate = Convert.ToDateTime(dtrTemp.Item("ReleaseDate"))
                End If
                .PreviousReleaseNumber = Convert.ToString(dtrTemp.Item("PreviousReleaseNumber")).Trim()
                If IsDBNull(dtrTemp.Item("PreviousReleaseDate")) Then
                    .PreviousReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .PreviousReleaseDate = Convert.ToDateTime(dtrTemp.Item("PreviousReleaseDate"))
                End If
                .ReferenceID = Convert.ToString(dtrTemp.Item("ReferenceID")).Trim()
                If IsDBNull(dtrTemp.Item("EffectiveDate")) Then
                    .EffectiveDate = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .EffectiveDate = Convert.ToDateTime(dtrTemp.Item("EffectiveDate"))
                End If
                If IsDBNull(dtrTemp.Item("ExpiryDate")) Then
                    .ExpiryDate = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .ExpiryDate = Convert.ToDateTime(dtrTemp.Item("ExpiryDate"))
                End If
                If IsDBNull(dtrTemp.Item("Time_Stamp")) Then
                    .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    .TimeStamp = Convert.ToDateTime(dtrTemp.Item("Time_Stamp"))
                End If
            End With
        End If

        dstTemp = Nothing

        Return structCASCProductLinkHSTemp

    End Function

    ''' <summary>
    ''' Same lookup as LoadRecord, but against the _TEMP staging table, returned as
    ''' structCASCProductLinkHSTemp. It also maps OperationCode.
    ''' </summary>
    Public Function LoadRecordCusCom(ByVal strInhouseShortCode As String, ByVal strCASCProductCode As String) As structCASCProductLinkHSTemp Implements ICASCProductLinkHS.LoadRecordCusCom
        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Dim structCASCProductLinkHSTemp As New structCASCProductLinkHSTemp
        Dim dstTemp As New DataSet

        ' Only SQLEXPRESS and SQLite are handled here. Any other configured type, MySQL included,
        ' reaches Case Else and shows the configuration message.
        Select Case strDatabaseType
            Case "SQLEXPRESS"
                Dim SqlConnTemp As System.Data.SqlClient.SqlConnection
                Dim SqlCommTemp As System.Data.SqlClient.SqlCommand
                Dim dtaAdapTemp As System.Data.SqlClient.SqlDataAdapter
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                SqlConnTemp = New System.Data.SqlClient.SqlConnection(strConnString)
                SqlCommTemp = New System.Data.SqlClient.SqlCommand
                dtaAdapTemp = New System.Data.SqlClient.SqlDataAdapter(SqlCommTemp)

                Try
                    SqlConnTemp.Open()

                    With SqlCommTemp
                        .Connection = SqlConnTemp
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_TEMP WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND CASC_Product_Code = @CASC_Product_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                    End With

                    dtaAdapTemp.Fill(dstTemp)
                    SqlCommTemp = Nothing

                    SqlConnTemp.Close()

                Catch sqlExcept As System.Data.SqlClient.SqlException

                    ' Same handling as in LoadRecord: mapped message or generic text, then
                    ' logging, with no rethrow.
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlExcept.Number.ToString())

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("CASC Product Code Link HS - Database SQL General Error.  Error has been logged.", "Load CASC Product Code Link HS")
                    Else
                        System.Windows.Forms.MessageBox.Show("CASC Product Code Link HS - " & mstrErrorMessage, "Load CASC Product Code Link HS")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If

                    ErrorDatabase.LogException(sqlExcept)
                Catch excDefault As Exception
                    Throw excDefault
                Finally
                    SqlConnTemp.Close()
                End Try
            Case "SQLite"
                Dim SQLiteConnTemp As System.Data.SQLite.SQLiteConnection
                Dim SQLiteCommTemp As System.Data.SQLite.SQLiteCommand
                Dim SQLiteDataAdapTemp As System.Data.SQLite.SQLiteDataAdapter
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                SQLiteConnTemp = New System.Data.SQLite.SQLiteConnection(strConnString)
                SQLiteCommTemp = New System.Data.SQLite.SQLiteCommand
                SQLiteDataAdapTemp = New System.Data.SQLite.SQLiteDataAdapter(SQLiteCommTemp)

                Try
                    SQLiteConnTemp.Open()

                    With SQLiteCommTemp
                        .Connection = SQLiteConnTemp
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_TEMP WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND CASC_Product_Code = @CASC_Product_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                    End With

                    SQLiteDataAdapTemp.Fill(dstTemp)
                    SQLiteCommTemp = Nothing

                    SQLiteConnTemp.Close()

                Catch sqlExcept As System.Data.SQLite.SQLiteException
                    ' Raw SQLite message shown, the exception logged, and no rethrow.
                    System.Windows.Forms.MessageBox.Show("CASC Product Code Link HS - " & sqlExcept.Message, "Load CASC Product Code Link HS")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlExcept)
                    End If

                    ErrorDatabase.LogException(sqlExcept)
                Catch excDefault As Exception
                    Throw excDefault
                Finally
                    SQLiteConnTemp.Close()
                End Try
            Case Else
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select

        ' This shared tail runs after every branch, including after a caught database error and
        ' after Case Else. When no row matches, the structure is returned with its default field
        ' values: Nothing for text, False for flags, zero quantity.
        If dstTemp.Tables.Count > 0 AndAlso dstTemp.Tables(0).Rows.Count > 0 Then
            With structCASCProductLinkHSTemp
                Dim dtrTemp As DataRow

                dtrTemp = dstTemp.Tables(0).Rows(0)


                .InhouseShortCode = Convert.ToString(dtrTemp.Item("Inhouse_Short_Code")).Trim()
                .CASCProductCode = Convert.ToString(dtrTemp.Item("CASC_Product_Code")).Trim()
                .CASCProductQuantity = Convert.ToDouble(dtrTemp.Item("CASC_Product_Quantity"))
                .CASCProductUOM = Convert.ToString(dtrTemp.Item("CASC_Product_UOM")).Trim()
                .Description1 = Convert.ToString(dtrTemp.Item("Description_1")).Trim()
                If IsDBNull(dtrTemp.Item("Import_Indicator")) Then
                    .ImportIndicator = False
                Else
                    .ImportIndicator = Convert.ToBoolean(dtrTemp.Item("Import_Indicator"))
                End If
                If IsDBNull(dtrTemp.Item("Export_Indicator")) Then
                    .ExportIndicator = False
                Else
                    .ExportIndicator = Convert.ToBoolean(dtrTemp.Item("Export_Indicator"))
                End If
                If IsDBNull(dtrTemp.Item("Transhipment_Indicator")) Then
                    .TranshipmentIndicator = False
                Else
                    .TranshipmentIndicator = Convert.ToBoolean(dtrTemp.Item("Transhipment_Indicator"))
                End If
                .ImportControlDepartement = Convert.ToString(dtrTemp.Item("IM_Control_Departement")).Trim()
                .ExportControlDepartement = Convert.ToString(dtrTemp.Item("EX_Control_Departement")).Trim()
                .TranshipmentControlDepartement = Convert.ToString(dtrTemp.Item("TP_Control_Departement")).Trim()
                .ImportCDDescription = Convert.ToString(dtrTemp.Item("IM_CD_Description")).Trim()
                .ExportCDDescription = Convert.ToString(dtrTemp.Item("EX_CD_Description")).Trim()
                .TranshipmentCDDescription = Convert.ToString(dtrTemp.Item("TP_CD_Description")).Trim()
                .ReleaseNumber = Convert.ToString(dtrTemp.Item("ReleaseNumber")).Trim()
                If IsDBNull(dtrTemp.Item("ReleaseDate")) Then
                    .ReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .ReleaseDate = Convert.ToDateTime(dtrTemp.Item("ReleaseDate"))
                End If
                .PreviousReleaseNumber = Convert.ToString(dtrTemp.Item("PreviousReleaseNumber")).Trim()
                If IsDBNull(dtrTemp.Item("PreviousReleaseDate")) Then
                    .PreviousReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .PreviousReleaseDate = Convert.ToDateTime(dtrTemp.Item("PreviousReleaseDate"))
                End If
                .ReferenceID = Convert.ToString(dtrTemp.Item("ReferenceID")).Trim()
                If IsDBNull(dtrTemp.Item("EffectiveDate")) Then
                    .EffectiveDate = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .EffectiveDate = Convert.ToDateTime(dtrTemp.Item("EffectiveDate"))
                End If
                If IsDBNull(dtrTemp.Item("ExpiryDate")) Then
                    .ExpiryDate = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .ExpiryDate = Convert.ToDateTime(dtrTemp.Item("ExpiryDate"))
                End If
                ' OperationCode is read only from the staging table; LoadRecord never sets it.
                .OperationCode = Convert.ToString(dtrTemp.Item("OperationCode")).Trim()
                If IsDBNull(dtrTemp.Item("Time_Stamp")) Then
                    .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    .TimeStamp = Convert.ToDateTime(dtrTemp.Item("Time_Stamp"))
                End If
            End With
        End If

        dstTemp = Nothing

        Return structCASCProductLinkHSTemp

    End Function

End Class
