Imports System.Data.SqlClient
Imports CalnoRix.Utilities.CalnoRixRegReader
Imports System.IO

Partial Public NotInheritable Class frmTradeNetUpdates
    Inherits System.Windows.Forms.Form

#Region "Member Variables"
#End Region


#Region "Private Methods"
    Private Function AlterTableColumnValues() As Boolean

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
        Dim DatabaseType As String = getDatabaseType()

        Select Case DatabaseType
            Case "SQLEXPRESS"
                Dim ConnectionString As String = getConnString(DatabaseType)
                Dim SQLConn As New SqlConnection(ConnectionString)
                Dim SQLComm As New SqlCommand
                Dim SQLTran As SqlTransaction = Nothing

                Dim DA As SqlDataAdapter = New SqlDataAdapter(SQLComm)
                Dim DS As New DataSet

                Try
                    SQLConn.Open()
                    With SQLComm
                        .Connection = SQLConn
                        ' The four result sets land in DS.Tables(0) to DS.Tables(3) in this order:
                        ' summary, party, invoice, CASC product. The loop below picks the update
                        ' by that index, so adding, removing or reordering a SELECT here shifts
                        ' every branch. The empty statement between the second and third SELECT
                        ' returns no result set and does not change the numbering.
                        .CommandText = "SELECT Job_Number,Total_Outer_Pack_Value from ttec_ted_summary WITH(NOLOCK) ;SELECT Job_Number,IC_Number,Party_CR_Number from ttec_ted_party where len(IC_Number) > 17 or len(Party_CR_Number) > 17;;SELECT Job_Number,Supplier_Manufacturer_Code from ttec_ted_invoice WITH(NOLOCK) where len(Supplier_Manufacturer_Code) > 17;SELECT Job_Number,CASC_Product_Code from ttec_ted_item_casc_product where len(CASC_Product_Code) > 17;"
                        .ExecuteNonQuery()
                    End With
                    DA.Fill(DS)
                    SQLComm.Dispose()
                    DA.Dispose()
                    Dim ii As Integer
                    ' Leaving the Select without a Return makes the function return False, the
                    ' default for Boolean. The "SQLite" case also returns False because it does
                    ' nothing.
                    If DS.Tables.Count = 0 Then Exit Select
                    ' The upper bound of 3 assumes the batch returned exactly four result sets; a
                    ' shorter batch would fail on DS.Tables(ii).
                    For ii = 0 To 3
                        If DS.Tables(ii).Rows.Count <> 0 Then
                            ' Each source table gets its own transaction, committed after its last
                            ' row. A failure in a later table rolls back only that table's
                            ' changes, and the tables before it stay committed.
                            SQLTran = SQLConn.BeginTransaction()
                            For Each dr As DataRow In DS.Tables(ii).Rows
                                Dim strJobNumber As String = dr(0).ToString
                                Dim strValue1 As String = String.Empty
                                Dim strValue2 As String = String.Empty
                                ' Table 0 holds every summary row, with no length filter, so each
                                ' job's Total_Outer_Pack_Value is rewritten even when it is
                                ' already short. Tables 1 to 3 hold only rows whose code is longer
                                ' than 17 characters.
                                If ii = 0 Then
                                    ' The value is cut to its first 8 characters before ".0000" is
                                    ' removed, so the suffix is dropped only if it survives the
                                    ' cut. For example, "12.0000" (7 characters) becomes "12",
                                    ' while "12345.0000" becomes "12345.00".
                                    If dr(1).ToString.Length > 8 Then
                                        strValue1 = dr(1).ToString.Substring(0, 8)
                                        strValue1 = strValue1.Replace(".0000", "")
                                    Else
                                        strValue1 = dr(1).ToString
                                        strValue1 = strValue1.Replace(".0000", "")
                                    End If
                                    With SQLComm
                                        .Connection = SQLConn
                                        .Transaction = SQLTran
                                        ' The update is keyed only by Job_Number, so every row
                                        ' with that job number receives this row's shortened
                                        ' value.
                                        .CommandText = "update ttec_ted_summary set Total_Outer_Pack_Value = @Value1 where Job_Number = @JobNumber "
                                        .Parameters.Clear()
                                        .Parameters.AddWithValue("@Value1", strValue1)
                                        .Parameters.AddWithValue("@JobNumber", strJobNumber)
                                        .ExecuteNonQuery()
                                    End With
                                ElseIf ii = 1 Then
                                    If dr(1).ToString.Length > 17 Then
                                        strValue1 = dr(1).ToString.Substring(0, 17)
                                    Else
                                        strValue1 = dr(1).ToString
                                    End If
                                    If dr(2).ToString.Length > 17 Then
                                        strValue2 = dr(2).ToString.Substring(0, 17)
                                    Else
                                        strValue2 = dr(2).ToString
                                    End If
                                    With SQLComm
                                        .Connection = SQLConn
                                        .Transaction = SQLTran
                                        ' Both party columns are written together. If one was
                                        ' already 17 characters or fewer, it is written back
                                        ' unchanged.
                                        .CommandText = "update ttec_ted_party set IC_Number = @Value1,Party_CR_Number = @Value2 where Job_Number = @JobNumber and (IC_Number = @OldValue1 or (IC_Number is null and @OldValue1 is null)) and (Party_CR_Number = @OldValue2 or (Party_CR_Number is null and @OldValue2 is null)) "
                                        .Parameters.Clear()
                                        .Parameters.AddWithValue("@OldValue1", dr(1))
                                        .Parameters.AddWithValue("@OldValue2", dr(2))
                                        .Parameters.AddWithValue("@Value1", strValue1)
                                        .Parameters.AddWithValue("@Value2", strValue2)
                                        .Parameters.AddWithValue("@JobNumber", strJobNumber)
                                        .ExecuteNonQuery()
                                    End With
                                ElseIf ii = 2 Then
                                    If dr(1).ToString.Length > 17 Then
                                        strValue1 = dr(1).ToString.Substring(0, 17)
                                    Else
                                        strValue1 = dr(1).ToString
                                    End If
                                    With SQLComm
                                        .Connection = SQLConn
                                        .Transaction = SQLTran
                                        .CommandText = "update ttec_ted_invoice set Supplier_Manufacturer_Code = @Value1 where Job_Number = @JobNumber and Supplier_Manufacturer_Code = @OldValue1 "
                                        .Parameters.Clear()
                                        .Parameters.AddWithValue("@OldValue1", dr(1).ToString)
                                        .Parameters.AddWithValue("@Value1", strValue1)
                                        .Parameters.AddWithValue("@JobNumber", strJobNumber)
                                        .ExecuteNonQuery()
                                    End With
                                ElseIf ii = 3 Then
                                    If dr(1).ToString.Length > 17 Then
                                        strValue1 = dr(1).ToString.Substring(0, 17)
                                    Else
                                        strValue1 = dr(1).ToString
                                    End If
                                    With SQLComm
                                        .Connection = SQLConn
                                        .Transaction = SQLTran
                                        .CommandText = "update ttec_ted_item_casc_product set CASC_Product_Code = @Value1 where Job_Number = @JobNumber and CASC_Product_Code = @OldValue1 "
                                        .Parameters.Clear()
                                        .Parameters.AddWithValue("@OldValue1", dr(1).ToString)
                                        .Parameters.AddWithValue("@Value1", strValue1)
                                        .Parameters.AddWithValue("@JobNumber", strJobNumber)
                                        .ExecuteNonQuery()
                                    End With
                                End If
                                TradeEProgressBar.PerformStep()
                            Next
                            SQLTran.Commit()
                            SQLTran = Nothing
                        End If
                    Next

                    SQLComm.Dispose()
                    SQLConn.Close()
                    Return True
                Catch sqlExp As SqlException
                    ' Only the transaction still open for the current table is rolled back. The
                    ' exception is rethrown to the caller after the connection is closed.
                    If SQLTran IsNot Nothing Then SQLTran.Rollback()
                    SQLTran = Nothing
                    SQLConn.Close()
                    Throw sqlExp
                Catch exp As Exception
                    If SQLTran IsNot Nothing Then SQLTran.Rollback()
                    SQLTran = Nothing
                    SQLConn.Close()
                    Throw exp
                End Try

            Case "SQLite"
        End Select
#Enable Warning BC42105 ' Function doesn't return a value on all code paths

    End Function

    Private Function PerformCodeMaintainenceUpdates() As Boolean
        ' The marker file makes the workbook import run only once per system directory. Deleting
        ' the marker runs it again on the next call.
        If File.Exists(getSystemDirectory() + "UpdateCodeMaintainencev4.1.txt") Then
        Else
            PaneCaption3.Caption = "By SG CUSTOMS - CUSCOM CODES Updates Available"
            PaneCaption3.Update()
            If File.Exists(getDatabaseDirectory() + "AllCuscomCodes.xls") Then
                ' An empty TableName is passed because ImportExcelData1 takes sheet and table
                ' names from its own list. TableName appears only in its failure caption.
                ImportExcelData1(getDatabaseDirectory() + "AllCuscomCodes.xls", "", "", False)
                PaneCaption1.Caption = "CUSCOM CodeMaintainence updates succesfully done."
                PaneCaption1.Update()
                System.Threading.Thread.Sleep(1000)
                ' The marker is written after ImportExcelData1 returns. Sheet failures that
                ' ImportExcelData1 catches therefore do not stop it from being created. If the
                ' workbook is absent, no marker is written and the check repeats next time.
                File.Create(getSystemDirectory() + "UpdateCodeMaintainencev4.1.txt").Close()
            End If
        End If
    End Function

    ''' <summary>
    ''' Reads only the first data row of Sheet1 and decides the file kind from its column headers.
    ''' Jet reads the first sheet row as headers by default. The function returns True when a known
    ''' header pair matches. It returns False when the sheet has no data row, when no pair matches,
    ''' or when any exception is caught and logged for administrators.
    ''' </summary>
    Private Function VerifyExcelFile(ByVal strFileName As String) As Boolean
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
        Dim objDBConnection As OleDb.OleDbConnection = Nothing
        Dim VerifyTable As New DataTable
        Dim excp As New Exception
        PaneCaption1.Caption = ("Verifying Excel data file for ..." + Path.GetFileName(strFileName))
        PaneCaption1.Update()
        System.Threading.Thread.Sleep(1000)

        Try
            objDBConnection = New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strFileName & ";Extended Properties=Excel 8.0;")
            Dim Command As New OleDb.OleDbDataAdapter("Select top 1 * FROM [Sheet1$]", objDBConnection)
            Command.Fill(VerifyTable)
            objDBConnection.Close()
            Command.Dispose()
            objDBConnection.Dispose()

            If VerifyTable.Rows.Count = 0 Then
                Return False
            Else
                'CHECK EXCEL FILE MATCHING small code
                If VerifyTable.Columns.Contains("Inhouse short code") And VerifyTable.Columns.Contains("CASC Product Code") Then
                    Dim fileReader As FileInfo = My.Computer.FileSystem.GetFileInfo(strFileName)
                    Dim _strCASCProductFileSize As String = FormatFileSize(fileReader.Length)
                    If _strCASCProductFileSize.ToString() = "0" Then
                        excp.Source = "Error at VerifyExcelFile, Details: CASCProductCode file not valid."
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(excp)
                        End If
                    Else
                        Return True
                    End If
                ElseIf VerifyTable.Columns.Contains("Country Code") And VerifyTable.Columns.Contains("Country Name") Then
                    Dim fileReader As FileInfo = My.Computer.FileSystem.GetFileInfo(strFileName)
                    Dim _strCountryFileSize As String = FormatFileSize(fileReader.Length)

                    If _strCountryFileSize.ToString() = "0" Then
                        excp.Source = "Error at VerifyExcelFile, Details: CountryCode file not valid."
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(excp)
                        End If
                    Else
                        Return True
                    End If
                ElseIf VerifyTable.Columns.Contains("Inhouse Short Code") And VerifyTable.Columns.Contains("AdditionalProcedureCode") Then
                    Dim fileReader As FileInfo = My.Computer.FileSystem.GetFileInfo(strFileName)
                    Dim _strCustomsProcedureFileSize As String = FormatFileSize(fileReader.Length)
                    If _strCustomsProcedureFileSize.ToString() = "0" Then
                        excp.Source = "Error at VerifyExcelFile, Details: AdditionalProcedureCode file not valid."
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(excp)
                        End If
                    Else
                        Return True
                    End If
                ElseIf VerifyTable.Columns.Contains("Inhouse Short Code") And VerifyTable.Columns.Contains("HS Code") Then
                    Dim fileReader As FileInfo = My.Computer.FileSystem.GetFileInfo(strFileName)
                    Dim _strHSCodeFileSize As String = FormatFileSize(fileReader.Length)
                    If _strHSCodeFileSize.ToString() = "0" Then
                        excp.Source = "Error at VerifyExcelFile, Details: HSCode file not valid."
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(excp)
                        End If
                    Else
                        Return True
                    End If
                ElseIf VerifyTable.Columns.Contains("Port Code") And VerifyTable.Columns.Contains("Port Name") Then
                    Dim fileReader As FileInfo = My.Computer.FileSystem.GetFileInfo(strFileName)
                    Dim _strPortCodeSize As String = FormatFileSize(fileReader.Length)
                    If _strPortCodeSize.ToString() = "0" Then
                        excp.Source = "Error at VerifyExcelFile, Details: PortCode file not valid."
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(excp)
                        End If
                    Else
                        Return True
                    End If
                ElseIf VerifyTable.Columns.Contains("Inhouse Short Code") And VerifyTable.Columns.Contains("Place Code") Then
                    Dim fileReader As FileInfo = My.Computer.FileSystem.GetFileInfo(strFileName)
                    Dim _strPlaceCodeSize As String = FormatFileSize(fileReader.Length)
                    If _strPlaceCodeSize.ToString() = "0" Then
                        excp.Source = "Error at VerifyExcelFile, Details: PlaceCode file not valid."
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                            CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(excp)
                        End If
                    Else
                        Return True
                    End If
                End If
            End If

        Catch ex As Exception
            PaneCaption1.Text = "Code Updates Error at VerifyExcelFile,Details: " + ex.Message
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
        Finally
            ' Dispose is needed here only when an exception left the connection open; the normal
            ' path disposes it inside the Try.
            If Not objDBConnection Is Nothing Then
                If objDBConnection.State = ConnectionState.Open Then
                    objDBConnection.Dispose()
                End If
            End If
        End Try

#Enable Warning BC42105 ' Function doesn't return a value on all code paths
    End Function
    ''' <summary>
    ''' "/" is floating-point division in VB, so Size / KB is a Double and the thresholds compare
    ''' fractional kilobytes. Examples: 512 gives "512 bytes"; 2048 gives "2.00KB"; 1,024,000 gives
    ''' Size / KB = 1000, so it falls into the MB case as "0.98MB". "N" formatting follows the
    ''' current culture's separators.
    ''' </summary>
    Private Function FormatFileSize(ByVal Size As Long) As String
        Dim strSize As String = String.Empty
        Try
            Dim KB As Integer = 1024
            Dim MB As Integer = KB * KB
            If (Size < KB) Then
                strSize = Size.ToString("D") + " bytes"
                Return strSize
            Else

                Select Case (Size / KB)
                    Case Is < 1000
                        strSize = (Size / KB).ToString("N") + "KB"
                    Case Is < 1000000
                        strSize = (Size / MB).ToString("N") + "MB"
                    ' Sizes of 10,000,000 KB (about 9.5 GB) or more match no case, and an empty
                    ' string is returned.
                    Case Is < 10000000
                        strSize = ((Size) / (MB) / KB).ToString("N") + "GB"
                End Select
                Return strSize
            End If
        Catch exp As Exception
            strSize = Size.ToString()
        End Try
        Return strSize
    End Function
    ''' <summary>
    ''' Imports Sheet1 of one workbook into the table chosen by TableName. The whole import,
    ''' including the MISC preservation for CASCProductCode, runs in one transaction, so a failure
    ''' rolls back the delete and the inserts together. Errors are shown in the caption and not
    ''' rethrown.
    ''' </summary>
    Private Sub ImportExcelData(ByVal strFileName As String, ByVal SQLTableName As String, ByVal TableName As String, Optional ByVal mbolSGPlaceCode As Boolean = False)
        Dim DatabaseType As String = getDatabaseType()
        Dim excp As New Exception
        Dim VerifyTable As New DataTable
        dtExcelDatas = New DataTable
        PaneCaption1.Caption = ("Importing Codes for " + TableName)
        PaneCaption1.Update()

        Dim objDBConnection As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strFileName & ";Extended Properties=Excel 8.0;")
        Dim oleCommand As New OleDb.OleDbCommand("Select * FROM [Sheet1$]", objDBConnection)
        Dim oleDA As New OleDb.OleDbDataAdapter(oleCommand)
        Try
            objDBConnection.Open()
            ' If the workbook cannot be read, the OleDbException is caught, dtExcelDatas stays
            ' empty and the empty-table branch below logs the failure.
            oleDA.Fill(dtExcelDatas)
            dtExcelDatas.TableName = SQLTableName
        Catch exp As OleDb.OleDbException
            PaneCaption1.Text = "Code Updates at ImportExcelData,Details : Excel data import error " + exp.Message
        Finally
            objDBConnection.Close()
            objDBConnection.Dispose()
            objDBConnection = Nothing
            oleCommand.Dispose()
            oleCommand = Nothing
            oleDA.Dispose()
            oleDA = Nothing
        End Try

        If dtExcelDatas.Rows.Count = 0 Then
            PaneCaption1.Text = "Code Updates import Failed for " + TableName
            excp.Source = PaneCaption1.Text
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(excp)
            End If
        Else
            Select Case DatabaseType

                Case "SQLEXPRESS"
                    Dim ConnectionString As String = getConnString(DatabaseType, "")
                    Dim SQLConn As New SqlConnection(ConnectionString)
                    Dim SQLComm As New SqlCommand
                    Dim SQLTran As SqlTransaction = Nothing

                    Try
                        SQLConn.Open()
                        SQLTran = SQLConn.BeginTransaction()
                        TradeEProgressBar.Visible = True
                        TradeEProgressBar.Value = 0
                        ' The bar's maximum equals the sheet's row count, so each import routine
                        ' should advance it at most once per row.
                        TradeEProgressBar.Maximum = dtExcelDatas.Rows.Count
                        Select Case TableName
                            Case "CASCProductCode"
                                ' This must run before ImportProductCodes on the same connection
                                ' and transaction. It leaves only the MISC rows in
                                ' ttec_casc_product_code_link_hs, and the temporary table it
                                ' creates belongs to this connection's session.
                                CopyMISCtoTempTable(SQLConn, SQLTran)
                                ImportProductCodes(dtExcelDatas, DatabaseType, SQLConn, SQLTran)
                            Case "CountryCode"
                                ImportCountryCodes(dtExcelDatas, DatabaseType, SQLConn, SQLTran)
                            Case "CustomsProcedureCode"
                                ImportCustomsProcedureCodes(dtExcelDatas, DatabaseType, SQLConn, SQLTran)
                            Case "HSCode"
                                ImportHSCodes(dtExcelDatas, DatabaseType, SQLConn, SQLTran)
                            Case "PortCode"
                                ImportPortCodes(dtExcelDatas, DatabaseType, SQLConn, SQLTran)
                            Case "SGPlaceCode"
                                ImportSGPlaceCode(dtExcelDatas, DatabaseType, SQLConn, SQLTran)
                        End Select
                        SQLTran.Commit()
                        SQLTran = Nothing
                        SQLConn.Close()
                        SQLConn.Dispose()
                    Catch sq As Exception
                        PaneCaption1.Caption = "Code Updates Error - Updates Failed.  Error has been logged."
                        If SQLTran IsNot Nothing Then SQLTran.Rollback()
                        SQLTran = Nothing
                    Finally
                        If Not SQLConn Is Nothing Then
                            If SQLConn.State = ConnectionState.Open Then
                                SQLConn.Close()
                            End If
                        End If
                    End Try
                Case "SQLite"
            End Select
        End If
    End Sub
    ''' <summary>
    ''' Imports every sheet listed below from one workbook. Each entry is "sheet name|target table".
    ''' Each sheet gets its own Jet connection, SQL connection and transaction, so a failed sheet
    ''' rolls back only itself and the loop goes on to the next one.
    ''' </summary>
    Private Sub ImportExcelData1(ByVal strFileName As String, ByVal SQLTableName As String, ByVal TableName As String, Optional ByVal mbolSGPlaceCode As Boolean = False)
        Dim DatabaseType As String = getDatabaseType()
        Dim excp As New Exception
        Dim VerifyTable As New DataTable
        dtExcelDatas = New DataTable
        Dim excelCodeList As New ArrayList

        excelCodeList.Add("CPDCODE|ttec_casc_product_code_link_hs")
        excelCodeList.Add("CTYCODE|ttec_country_code")
        excelCodeList.Add("CPCCODE|ttec_customs_procedure_code_link_hs")
        excelCodeList.Add("CHSCODE|ttec_harmonise_system_code")
        excelCodeList.Add("PRTCODE|ttec_international_port_code")
        excelCodeList.Add("LOCCODE|ttec_singapore_place_code")

        For index = 0 To excelCodeList.Count - 1
            Dim excelCodeArray() As String = excelCodeList(index).ToString.Split("|"c)
            Dim objDBConnection As New OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strFileName & ";Extended Properties=Excel 8.0;")
            ' Jet addresses a worksheet by its name followed by "$" inside brackets.
            Dim oleCommand As New OleDb.OleDbCommand("Select * FROM [" + excelCodeArray(0) + "$]", objDBConnection)
            Dim oleDA As New OleDb.OleDbDataAdapter(oleCommand)
            ' A fresh table per sheet keeps rows and columns of the previous sheet from mixing
            ' into this one.
            dtExcelDatas = New DataTable
            Try
                objDBConnection.Open()
                oleDA.Fill(dtExcelDatas)
                ' The import routines receive the sheet data with TableName set to the target
                ' table from the list.
                dtExcelDatas.TableName = excelCodeArray(1)
            Catch exp As OleDb.OleDbException
                PaneCaption1.Text = "Code Updates at ImportExcelData,Details : Excel data import error " + exp.Message
            Finally
                objDBConnection.Close()
                objDBConnection.Dispose()
                objDBConnection = Nothing
                oleCommand.Dispose()
                oleCommand = Nothing
                oleDA.Dispose()
                oleDA = Nothing
            End Try

            If dtExcelDatas.Rows.Count = 0 Then
                PaneCaption1.Text = "Code Updates import Failed for " + TableName
                excp.Source = PaneCaption1.Text
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(excp)
                End If
            Else
                Select Case DatabaseType

                    Case "SQLEXPRESS"
                        Dim ConnectionString As String = getConnString(DatabaseType, "")
                        Dim SQLConn As New SqlConnection(ConnectionString)
                        Dim SQLTran As SqlTransaction = Nothing

                        Try
                            SQLConn.Open()
                            SQLTran = SQLConn.BeginTransaction()
                            TradeEProgressBar.Visible = True
                            TradeEProgressBar.Value = 0
                            TradeEProgressBar.Maximum = dtExcelDatas.Rows.Count
                            ' The branch is chosen by the sheet name, not by the TableName
                            ' argument.
                            Select Case excelCodeArray(0)
                                Case "CPDCODE"
                                    PaneCaption1.Caption = ("Importing Codes for CASCProductCode...")
                                    PaneCaption1.Update()
                                    ImportProductCodes(dtExcelDatas, DatabaseType, SQLConn, SQLTran)
                                Case "CTYCODE"
                                    PaneCaption1.Caption = ("Importing Codes for CountryCode...")
                                    PaneCaption1.Update()
                                    ImportCountryCodes(dtExcelDatas, DatabaseType, SQLConn, SQLTran)
                                Case "CPCCODE"
                                    PaneCaption1.Caption = ("Importing Codes for CustomsProcedureCode")
                                    PaneCaption1.Update()
                                    ImportCustomsProcedureCodes(dtExcelDatas, DatabaseType, SQLConn, SQLTran)
                                Case "CHSCODE"
                                    PaneCaption1.Caption = ("Importing Codes for HSCode...")
                                    PaneCaption1.Update()
                                    ImportHSCodes(dtExcelDatas, DatabaseType, SQLConn, SQLTran)
                                Case "PRTCODE"
                                    PaneCaption1.Caption = ("Importing Codes for PortCode...")
                                    PaneCaption1.Update()
                                    ImportPortCodes(dtExcelDatas, DatabaseType, SQLConn, SQLTran)
                                Case "LOCCODE"
                                    PaneCaption1.Caption = ("Importing Codes for PlaceCode...")
                                    PaneCaption1.Update()
                                    ImportSGPlaceCode(dtExcelDatas, DatabaseType, SQLConn, SQLTran)
                            End Select
                            SQLTran.Commit()
                            SQLTran = Nothing
                            SQLConn.Close()
                            SQLConn.Dispose()
                            dtExcelDatas = Nothing
                        Catch sq As Exception
                            PaneCaption1.Caption = "Code Updates Error - Updates Failed.  Error has been logged."
                            If SQLTran IsNot Nothing Then SQLTran.Rollback()
                            SQLTran = Nothing
                        Finally
                            If Not SQLConn Is Nothing Then
                                If SQLConn.State = ConnectionState.Open Then
                                    SQLConn.Close()
                                End If
                            End If
                        End Try
                    Case "SQLite"
                End Select
            End If
        Next
    End Sub
    ''' <summary>
    ''' Deletes every row of ttec_casc_product_code_link_hs except those with CASC_Product_Code
    ''' 'MISC', keeping the MISC rows through a temporary copy. All commands must use the caller's
    ''' connection and transaction. A rollback by the caller then restores the deleted rows.
    ''' </summary>
    Public Sub CopyMISCtoTempTable(ByVal destConnection As SqlClient.SqlConnection, ByVal trans As SqlClient.SqlTransaction)
        Dim SqlComm As SqlClient.SqlCommand

        ' #TmpCASCCode is not dropped here and lives until the connection closes. A second call on
        ' the same open connection fails because the table already exists.
        SqlComm = New SqlClient.SqlCommand("CREATE TABLE #TmpCASCCode ([Inhouse_Short_Code] [varchar](10) NOT NULL,[CASC_Product_Code] [varchar](18) NOT NULL," & vbTab & "[CASC_Product_Quantity] [decimal](16, 4) NULL,[CASC_Product_UOM] [varchar](3) NULL,[Time_Stamp] [datetime] NULL,[Description_1] [varchar](255) NULL)", destConnection)
        SqlComm.Transaction = trans
        SqlComm.ExecuteNonQuery()
        SqlComm = Nothing

        ' SELECT * relies on ttec_casc_product_code_link_hs having exactly these six columns in
        ' this order; a column added to or reordered in that table breaks this insert or misplaces
        ' the values.
        SqlComm = New SqlClient.SqlCommand("INSERT INTO #TmpCASCCode ([Inhouse_Short_Code],[CASC_Product_Code],[CASC_Product_Quantity],[CASC_Product_UOM],[Time_Stamp],[Description_1]) SELECT * FROM ttec_casc_product_code_link_hs WHERE CASC_Product_Code = 'MISC'", destConnection)
        SqlComm.Transaction = trans
        SqlComm.ExecuteNonQuery()
        SqlComm = Nothing

        SqlComm = New SqlClient.SqlCommand("DELETE FROM ttec_casc_product_code_link_hs", destConnection)
        SqlComm.Transaction = trans
        SqlComm.ExecuteNonQuery()
        SqlComm = Nothing

        ' The temporary table holds only MISC rows, so after this step the link table contains
        ' just those rows until the import adds the new codes.
        SqlComm = New SqlClient.SqlCommand("INSERT INTO ttec_casc_product_code_link_hs ([Inhouse_Short_Code],[CASC_Product_Code],[CASC_Product_Quantity],[CASC_Product_UOM],[Time_Stamp],[Description_1]) SELECT * FROM #TmpCASCCode WHERE CASC_Product_Code = 'MISC'", destConnection)
        SqlComm.Transaction = trans
        SqlComm.ExecuteNonQuery()
    End Sub

#End Region

End Class
