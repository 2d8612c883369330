Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.IO
Imports System.Text
Imports CalnoRix.Utilities

''' <summary>
''' What the report screens share: their queries on the configured database, the company name of
''' the report header, and the report XML that frmCCP reads back from the database directory.
''' </summary>
Friend Module ReportData

    ''' <summary>
    ''' Runs strSQL on the program's database. aobjParameters holds name and value pairs; the
    ''' same "@name" parameters serve SQL Server and SQLite. Any other database type gives an empty
    ''' table.
    ''' </summary>
    Friend Function FillTable(ByVal strSQL As String, ByVal ParamArray aobjParameters() As Object) As DataTable
        Dim dtResult As New DataTable
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType
        Dim objConn As DbConnection
        Dim objAdapter As DbDataAdapter

        dtResult.Locale = System.Globalization.CultureInfo.InvariantCulture
        Select Case strDBType
            Case "SQLEXPRESS"
                objConn = New SqlConnection(CalnoRixRegReader.getConnString(strDBType, ""))
                objAdapter = New SqlDataAdapter
            Case "SQLite"
                objConn = New SQLiteConnection(CalnoRixRegReader.getConnString(strDBType, ""))
                objAdapter = New SQLiteDataAdapter
            Case Else
                Return dtResult
        End Select

        Using objConn
            Dim objCmd As DbCommand = objConn.CreateCommand
            objCmd.CommandText = strSQL
            objCmd.CommandTimeout = 120
            For intIndex As Integer = 0 To aobjParameters.Length - 2 Step 2
                Dim objParameter As DbParameter = objCmd.CreateParameter
                objParameter.ParameterName = CStr(aobjParameters(intIndex))
                objParameter.Value = aobjParameters(intIndex + 1)
                objCmd.Parameters.Add(objParameter)
            Next
            objConn.Open()
            objAdapter.SelectCommand = objCmd
            objAdapter.Fill(dtResult)
        End Using
        Return dtResult
    End Function

    ''' <summary>The company's two name lines, or "" when no configuration row has the CR number.</summary>
    Friend Function CompanyName(ByVal strCRNumber As String) As String
        Dim dtCompany As DataTable = FillTable("SELECT Company_Name_1, Company_Name_2 FROM ttec_configuration_code WHERE Company_CR_Number = @CR_Number", _
                                               "@CR_Number", strCRNumber.Trim)
        If dtCompany.Rows.Count = 0 Then Return ""
        Return (Convert.ToString(dtCompany.Rows(0)(0)) & Convert.ToString(dtCompany.Rows(0)(1))).Trim
    End Function

    ''' <summary>The value as element text: the ampersand first, so the later entities stay as they are.</summary>
    Friend Function XmlText(ByVal objValue As Object) As String
        Return Convert.ToString(objValue).Trim.Replace("&", "&amp;").Replace("""", "&quot;").Replace("'", "&apos;") _
            .Replace("<", "&lt;").Replace(">", "&gt;")
    End Function

    ''' <summary>
    ''' Writes &lt;strReportName&gt;.xml into the database directory: the report header, then one
    ''' TradeNetMessage element a row of dtRows, whose column names are the element names.
    ''' </summary>
    Friend Sub WriteReportXML(ByVal strReportName As String, ByVal strCRNumber As String, _
                              ByVal lstHeader As IEnumerable(Of KeyValuePair(Of String, Object)), _
                              ByVal dtRows As DataTable, ByVal tspProgress As ToolStripProgressBar)
        Dim sbXML As New StringBuilder

        tspProgress.Visible = True
        tspProgress.Step = 1
        tspProgress.Value = 0
        tspProgress.Maximum = dtRows.Rows.Count

        sbXML.Append("<?xml version=""1.0"" encoding=""UTF-8""?><TradenetDeclaration dateTime=""" & Now.ToString("yyyyMMddHHmm") & """ instanceIdentifier=""0"">")
        sbXML.Append("<" & strReportName & "><ReportHeader>")
        sbXML.Append("<CompanyUENNumber>" & XmlText(strCRNumber) & "</CompanyUENNumber>")
        sbXML.Append("<CompanyName>" & XmlText(CompanyName(strCRNumber)) & "</CompanyName>")
        For Each kvHeader As KeyValuePair(Of String, Object) In lstHeader
            sbXML.Append("<" & kvHeader.Key & ">" & XmlText(kvHeader.Value) & "</" & kvHeader.Key & ">")
        Next
        sbXML.Append("</ReportHeader>")
        For Each drRow As DataRow In dtRows.Rows
            sbXML.Append("<TradeNetMessage>")
            For Each dcColumn As DataColumn In dtRows.Columns
                sbXML.Append("<" & dcColumn.ColumnName & ">" & XmlText(drRow(dcColumn)) & "</" & dcColumn.ColumnName & ">")
            Next
            sbXML.Append("</TradeNetMessage>")
            tspProgress.PerformStep()
        Next
        sbXML.Append("</" & strReportName & "></TradenetDeclaration>")

        File.WriteAllText(CalnoRixRegReader.getDatabaseDirectory & strReportName & ".xml", sbXML.ToString)
        tspProgress.Visible = False
    End Sub

    ''' <summary>Header entry for WriteReportXML.</summary>
    Friend Function Header(ByVal strName As String, ByVal objValue As Object) As KeyValuePair(Of String, Object)
        Return New KeyValuePair(Of String, Object)(strName, objValue)
    End Function

End Module
