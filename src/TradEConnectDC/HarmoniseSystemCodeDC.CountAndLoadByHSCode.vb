Imports System.Windows.Forms
Imports TradEConnectShared.Enumerations
Imports TradEConnectShared.Structures
Imports Business.Rules.Base.Interfaces

Partial Public Class HarmoniseSystemCodeDC
    Inherits MarshalByRefObject
    Implements TradEConnectShared.Interfaces.IHarmoniseSystemCode

    ''' <summary>
    ''' Counts rows in TTEC_HARMONISE_SYSTEM_CODE whose HS_Code equals strHSCode, on whichever
    ''' of the three databases is configured.
    ''' </summary>
    Public Function CountHSCode(ByVal strHSCode As String) As Integer Implements TradEConnectShared.Interfaces.IHarmoniseSystemCode.CountHSCode
        Dim iCount As Integer, strProvider As String
        ' The provider is read on every call and not kept in a field, so each call follows the
        ' current configuration.
        strProvider = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        iCount = 0
        Select Case strProvider
            Case "MySQL"
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strProvider, "")
                Dim Conn As New MySql.Data.MySqlClient.MySqlConnection(strConnString)

                Dim cmd As New MySql.Data.MySqlClient.MySqlCommand()
                Try
                    Conn.Open()
                    With cmd
                        .Connection = Conn

                        .CommandText = "SELECT COUNT(*) FROM TTEC_HARMONISE_SYSTEM_CODE WHERE (HS_Code = ?HS_Code)"
                        ' Connector/NET matches parameters by the ? prefix used in the SQL
                        ' text. The other two branches use @ for the same parameter.
                        .Parameters.Add("?HS_Code", strHSCode)

                        .ExecuteNonQuery()
                        ' MySQL returns COUNT(*) as a 64-bit value. The implicit narrowing to
                        ' Integer compiles only with Option Strict off, and it throws
                        ' OverflowException above Integer.MaxValue.
                        iCount = cmd.ExecuteScalar()
                    End With
                    cmd = Nothing
                    Conn.Close()
                Catch sqlEX As MySql.Data.MySqlClient.MySqlException
                    Throw sqlEX
                Catch ex As Exception
                    Throw ex
                Finally
                    Conn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strProvider, "")
                Dim Conn As New SqlClient.SqlConnection(strConnString)
                Dim cmd As New SqlClient.SqlCommand()

                Try
                    Conn.Open()
                    With cmd
                        .Connection = Conn
                        ' The timeout is 120 seconds. The MySQL branch sets no timeout and
                        ' keeps the provider default.
                        .CommandTimeout = 120

                        .CommandText = "SELECT COUNT(*) FROM TTEC_HARMONISE_SYSTEM_CODE WHERE (HS_Code = @HS_Code)"
                        .Parameters.AddWithValue("@HS_Code", strHSCode)

                        .ExecuteNonQuery()
                        iCount = cmd.ExecuteScalar
                    End With
                    cmd = Nothing
                    Conn.Close()
                Catch sqlEX As System.Data.SqlClient.SqlException
                    'Added error to the database
                    mstrErrorMessage = ""
                    ' The SQL Server error number selects a message through GetXMLMessage. A
                    ' blank or whitespace-only result falls back to the general text.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlEX.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' MessageBox.Show is modal, so the logging below runs only after the
                        ' user closes the dialog.
                        MessageBox.Show("Harmonise System Code - " & "Database SQL General Error.  Error has been logged.", "Count Harmonise System Code")
                    Else
                        MessageBox.Show("Harmonise System Code - " & mstrErrorMessage, "Count Harmonise System Code")
                    End If

                    ' Only administrators get the extra LogNoPrompt entry.
                    ' ErrorDatabase.LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlEX)
                    End If
                    ErrorDatabase.LogException(sqlEX)
                Catch ex As Exception
                    Throw ex
                Finally
                    Conn.Close()
                End Try
            Case "SQLite"
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strProvider, "")
                Dim Conn As New SQLite.SQLiteConnection(strConnString)
                Dim cmd As New SQLite.SQLiteCommand

                Try
                    Conn.Open()
                    With cmd
                        .Connection = Conn
                        .CommandTimeout = 120

                        .CommandText = "SELECT COUNT(*) FROM TTEC_HARMONISE_SYSTEM_CODE WHERE (HS_Code = @HS_Code)"
                        .Parameters.AddWithValue("@HS_Code", strHSCode)

                        .ExecuteNonQuery()
                        ' System.Data.SQLite also returns COUNT(*) as a 64-bit integer, so the
                        ' same narrowing to Integer applies here.
                        iCount = cmd.ExecuteScalar()
                    End With
                    cmd = Nothing
                    Conn.Close()
                Catch liteEX As SQLite.SQLiteException
                    ' SQLite errors have no message lookup here, so the exception's own
                    ' message is shown.
                    MessageBox.Show("Harmonise System Code - " & liteEX.Message, "Count Harmonise System Code")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(liteEX)
                    End If
                    ErrorDatabase.LogException(liteEX)
                Catch ex As Exception
                    Throw ex
                Finally
                    Conn.Close()
                End Try
            ' Any provider value other than these three exact strings lands here. The method
            ' then returns 0 without touching a database.
            Case Else
                'Database connection is not set to a desired values
                MessageBox.Show("Please check configuration.")
        End Select

        ' A result of 0 means one of three things: no matching row, an unrecognised provider,
        ' or a SQL Server Express or SQLite error that was shown and logged instead of thrown.
        ' Callers cannot tell these apart. MySQL errors are not handled here and reach the
        ' caller.
        Return iCount
    End Function

    ''' <summary>
    ''' Loads the first row matching strHSCode into a structHarmoniseSystemCode. Error handling
    ''' for each provider matches CountHSCode.
    ''' </summary>
    Public Function LoadRecordByHSCode(ByVal strHSCode As String) As TradEConnectShared.Structures.structHarmoniseSystemCode Implements TradEConnectShared.Interfaces.IHarmoniseSystemCode.LoadRecordByHSCode
        Dim ds As DataSet, strProvider As String
        strProvider = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        ds = New DataSet
        ' Assigning through the function name creates the return value up front. Every exit
        ' path returns this struct, and it keeps its default field values when no row is
        ' loaded.
        LoadRecordByHSCode = New structHarmoniseSystemCode
        Select Case strProvider
            Case "MySQL"
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strProvider, "")
                Dim Conn As New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
                ' The adapter keeps a reference to cmd and uses the connection, text and
                ' parameters cmd has when Fill runs, so it may be built before cmd is
                ' configured.
                Dim da As New MySql.Data.MySqlClient.MySqlDataAdapter(cmd)
                Try
                    Conn.Open()
                    With cmd
                        .Connection = Conn
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE WHERE (HS_Code = ?HS_Code)"
                        .Parameters.Add("?HS_Code", strHSCode)

                    End With
                    ' Fill writes the result into the DataSet's first table, which the mapping
                    ' below reads as Tables(0).
                    da.Fill(ds)
                    cmd = Nothing
                Catch sqlEX As MySql.Data.MySqlClient.MySqlException
                    Throw sqlEX
                Catch ex As Exception
                    Throw ex
                Finally
                    ' Fill leaves a connection open if it was already open when Fill was called,
                    ' so it has to be closed here.
                    Conn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strProvider, "")
                Dim Conn As New SqlClient.SqlConnection(strConnString)
                Dim cmd As New SqlClient.SqlCommand
                Dim da As New SqlClient.SqlDataAdapter(cmd)

                Try
                    Conn.Open()
                    With cmd
                        .Connection = Conn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks, so the row may
                        ' reflect uncommitted changes. The hint is SQL Server syntax and
                        ' appears only in this branch.
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE WITH(NOLOCK) WHERE (HS_Code = @HS_Code)"
                        .Parameters.AddWithValue("@HS_Code", strHSCode)

                    End With
                    da.Fill(ds)
                    cmd = Nothing
                    Conn.Close()
                Catch sqlEX As System.Data.SqlClient.SqlException
                    'Added error to the database
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlEX.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Harmonise System Code - " & "Database SQL General Error.  Error has been logged.", "Load Harmonise System Code")
                    Else
                        MessageBox.Show("Harmonise System Code - " & mstrErrorMessage, "Load Harmonise System Code")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlEX)
                    End If
                    ErrorDatabase.LogException(sqlEX)
                Catch ex As Exception
                    Throw ex
                Finally
                    Conn.Close()
                End Try
            Case "SQLite"
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strProvider, "")
                Dim Conn As New SQLite.SQLiteConnection(strConnString)
                Dim cmd As New SQLite.SQLiteCommand
                Dim da As New SQLite.SQLiteDataAdapter(cmd)

                Try
                    Conn.Open()
                    With cmd
                        .Connection = Conn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_HARMONISE_SYSTEM_CODE WHERE (HS_Code = @HS_Code)"
                        .Parameters.AddWithValue("@HS_Code", strHSCode)

                    End With
                    da.Fill(ds)
                    cmd = Nothing
                    Conn.Close()
                Catch liteEX As SQLite.SQLiteException
                    MessageBox.Show("Harmonise System Code - " & liteEX.Message, "Load Harmonise System Code")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(liteEX)
                    End If
                    ErrorDatabase.LogException(liteEX)
                Catch ex As Exception
                    Throw ex
                Finally
                    Conn.Close()
                End Try
            ' As in CountHSCode, an unrecognised provider shows the message and then returns
            ' an empty struct.
            Case Else
                'Database connection is not set to a desired values
                MessageBox.Show("Please check configuration.")
        End Select
        ' The struct stays at its defaults when there is no table or no rows, whether from an
        ' unknown provider, a handled error or no match. If several rows share one HS code,
        ' only the first is read.
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            With ds.Tables(0).Rows(0)
                ' Convert.ToString turns DBNull into an empty string, so null text columns
                ' arrive as "" and not as Nothing.
                LoadRecordByHSCode.InhouseShortCode = Convert.ToString(.Item("Inhouse_Short_Code"))
                LoadRecordByHSCode.HSCode = Convert.ToString(.Item("HS_Code"))
                LoadRecordByHSCode.SITCCode = Convert.ToString(.Item("SITC_Code"))
                LoadRecordByHSCode.Description1 = Convert.ToString(.Item("Description_1"))
                LoadRecordByHSCode.Description2 = Convert.ToString(.Item("Description_2"))
                LoadRecordByHSCode.Description3 = Convert.ToString(.Item("Description_3"))
                LoadRecordByHSCode.Description4 = Convert.ToString(.Item("Description_4"))
                LoadRecordByHSCode.Description5 = Convert.ToString(.Item("Description_5"))
                LoadRecordByHSCode.Description6 = Convert.ToString(.Item("Description_6"))
                LoadRecordByHSCode.Description7 = Convert.ToString(.Item("Description_7"))
                LoadRecordByHSCode.Description8 = Convert.ToString(.Item("Description_8"))
                LoadRecordByHSCode.Description9 = Convert.ToString(.Item("Description_9"))
                LoadRecordByHSCode.Description10 = Convert.ToString(.Item("Description_10"))
                LoadRecordByHSCode.Description11 = Convert.ToString(.Item("Description_11"))
                LoadRecordByHSCode.HSUOM = Convert.ToString(.Item("HS_UOM"))
                LoadRecordByHSCode.HSType = Convert.ToString(.Item("HS_Type"))
                ' Convert.ToBoolean throws InvalidCastException on DBNull, so each indicator
                ' is checked first and a null reads as False.
                If IsDBNull(.Item("Six_Digit_AHTN_Indicator")) Then
                    LoadRecordByHSCode.SixDigitAHTNIndicator = False
                Else
                    LoadRecordByHSCode.SixDigitAHTNIndicator = Convert.ToBoolean(.Item("Six_Digit_AHTN_Indicator"))
                End If
                LoadRecordByHSCode.Brand = Convert.ToString(.Item("Brand"))
                LoadRecordByHSCode.Model = Convert.ToString(.Item("Model"))
                If IsDBNull(.Item("Controlled_Indicator")) Then
                    LoadRecordByHSCode.ControlledIndicator = False
                Else
                    LoadRecordByHSCode.ControlledIndicator = Convert.ToBoolean(.Item("Controlled_Indicator"))
                End If

                If IsDBNull(.Item("Import_Indicator")) Then
                    LoadRecordByHSCode.ImportIndicator = False
                Else
                    LoadRecordByHSCode.ImportIndicator = Convert.ToBoolean(.Item("Import_Indicator"))
                End If
                If IsDBNull(.Item("Export_Indicator")) Then
                    LoadRecordByHSCode.ExportIndicator = False
                Else
                    LoadRecordByHSCode.ExportIndicator = Convert.ToBoolean(.Item("Export_Indicator"))
                End If
                If IsDBNull(.Item("Transhipment_Indicator")) Then
                    LoadRecordByHSCode.TranshipmentIndicator = False
                Else
                    LoadRecordByHSCode.TranshipmentIndicator = Convert.ToBoolean(.Item("Transhipment_Indicator"))
                End If
                LoadRecordByHSCode.ImportCADescription = Convert.ToString(.Item("IM_CA_Description"))
                LoadRecordByHSCode.ExportCADescription = Convert.ToString(.Item("EX_CA_Description"))
                LoadRecordByHSCode.TranshipmentCADescription = Convert.ToString(.Item("TP_CA_Description"))
                LoadRecordByHSCode.DutyRateDescription = Convert.ToString(.Item("Duty_Rate_Description"))
                LoadRecordByHSCode.DutyRateUOM = Convert.ToString(.Item("Duty_Rate_UOM"))
                LoadRecordByHSCode.DutyRateType = Convert.ToString(.Item("Duty_Rate_Type"))
                LoadRecordByHSCode.DutyRate1Full = Convert.ToDouble(.Item("Duty_Rate_1_Full"))
                LoadRecordByHSCode.DutyRate2Excise = Convert.ToDouble(.Item("Duty_Rate_2_Excise"))
                LoadRecordByHSCode.DutyRate3 = Convert.ToDouble(.Item("Duty_Rate_3"))
                LoadRecordByHSCode.OtherTaxRate = Convert.ToDouble(.Item("Other_Tax_Rate"))
                LoadRecordByHSCode.PreferentialRate = Convert.ToDouble(.Item("Preferential_Rate"))
                If IsDBNull(.Item("PO_Import_Indicator")) Then
                    LoadRecordByHSCode.POImportIndicator = False
                Else
                    LoadRecordByHSCode.POImportIndicator = Convert.ToBoolean(.Item("PO_Import_Indicator"))
                End If
                If IsDBNull(.Item("PO_Export_Indicator")) Then
                    LoadRecordByHSCode.POExportIndicator = False
                Else
                    LoadRecordByHSCode.POExportIndicator = Convert.ToBoolean(.Item("PO_Export_Indicator"))
                End If
                If IsDBNull(.Item("PO_Both_Indicator")) Then
                    LoadRecordByHSCode.POBothIndicator = False
                Else
                    LoadRecordByHSCode.POBothIndicator = Convert.ToBoolean(.Item("PO_Both_Indicator"))
                End If
                LoadRecordByHSCode.PODescription = Convert.ToString(.Item("PO_Description"))

                LoadRecordByHSCode.ImportCADescription = Convert.ToString(.Item("IM_CA_Description"))
                LoadRecordByHSCode.ExportCADescription = Convert.ToString(.Item("EX_CA_Description"))
                LoadRecordByHSCode.TranshipmentCADescription = Convert.ToString(.Item("TP_CA_Description"))
                ' These release, reference and date columns have no underscores in their
                ' names, unlike Time_Stamp and the columns above. Each string must match the
                ' table's column name exactly.
                LoadRecordByHSCode.ReleaseNumber = Convert.ToString(.Item("ReleaseNumber"))
                ' A null date becomes CalnoRixConstant.MinDate instead of raising, so a missing
                ' date is recognised by comparing with that constant.
                If IsDBNull(.Item("ReleaseDate")) Then
                    LoadRecordByHSCode.ReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    LoadRecordByHSCode.ReleaseDate = Convert.ToDateTime(.Item("ReleaseDate"))
                End If
                LoadRecordByHSCode.PreviousReleaseNumber = Convert.ToString(.Item("PreviousReleaseNumber"))
                If IsDBNull(.Item("PreviousReleaseDate")) Then
                    LoadRecordByHSCode.PreviousReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    LoadRecordByHSCode.PreviousReleaseDate = Convert.ToDateTime(.Item("PreviousReleaseDate"))
                End If
                LoadRecordByHSCode.ReferenceID = Convert.ToString(.Item("ReferenceID"))
                If IsDBNull(.Item("EffectiveDate")) Then
                    LoadRecordByHSCode.EffectiveDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    LoadRecordByHSCode.EffectiveDate = Convert.ToDateTime(.Item("EffectiveDate"))
                End If
                If IsDBNull(.Item("ExpiryDate")) Then
                    LoadRecordByHSCode.ExpiryDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    LoadRecordByHSCode.ExpiryDate = Convert.ToDateTime(.Item("ExpiryDate"))
                End If
                If IsDBNull(.Item("Time_Stamp")) Then
                    LoadRecordByHSCode.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    LoadRecordByHSCode.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        ds = Nothing
    End Function

End Class
