Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports MySql.Data.MySqlClient

''' <summary>
''' Writes the archive of received messages: one file &lt;JobNumber&gt;.xml per job, which the
''' archive job zips and NewTradeNetResponseXML.saveArchiveOutboundMessage reads back. A file
''' holds an Archive row, a TradeNetMessage row for each archived message of the job, and every
''' row that the job has in the declaration tables (TTEC_TED_..., ZENLAVO_TED_...), in tables of
''' the same names.
''' </summary>
Public NotInheritable Class NewTradeNetArchieveXML

    Public Shared Sub WriteNewTradeNetArchieve(ByVal strVersion As String, ByVal strRecipientMailbox As String, ByVal strUserMailbox As String, _
                                               ByVal intCount As Integer, ByVal objTradeNetMessages As TradeNetMessages, _
                                               ByVal strDirectory As String, ByVal strArchiveID As String, _
                                               ByVal objProgressBar As ToolStripProgressBar)
        objProgressBar.Maximum = objTradeNetMessages.Count
        Using cn As DbConnection = OpenConnection()
            For Each objTradeNetMessage As TradeNetMessage In objTradeNetMessages
                Dim strFile As String = Path.Combine(strDirectory, objTradeNetMessage.JobNumber.Trim & ".xml")
                Dim ds As New DataSet("NewTradeNetArchive")
                ' A second message of the same job joins the file written for the first.
                If File.Exists(strFile) Then
                    ds.ReadXml(strFile)
                Else
                    AddValues(ds, "Archive", "Version", strVersion, "ArchiveID", strArchiveID, "RecipientMailbox", strRecipientMailbox, _
                              "UserMailbox", strUserMailbox, "MessageCount", intCount)
                    For Each strTable As String In JobTables(cn)
                        Dim tbl As DataTable = SelectJobRows(cn, strTable, objTradeNetMessage.JobNumber, objTradeNetMessage.CRNumber, objTradeNetMessage.UserID)
                        If tbl.Rows.Count > 0 Then ds.Tables.Add(tbl)
                    Next
                End If
                AddObject(ds, objTradeNetMessage)
                SaveXml(ds, strFile)
                objProgressBar.PerformStep()
            Next
        End Using
    End Sub

    ''' <summary>Opens the program's database, of the type its settings name.</summary>
    Friend Shared Function OpenConnection() As DbConnection
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
        Dim cn As DbConnection
        Select Case strDatabaseType
            Case "MySQL" : cn = New MySqlConnection(strConnString)
            Case "SQLEXPRESS" : cn = New SqlConnection(strConnString)
            Case Else : cn = New SQLiteConnection(strConnString)
        End Select
        cn.Open()
        Return cn
    End Function

    ''' <summary>The declaration tables (TTEC_TED_..., ZENLAVO_TED_...), those keyed by Job_Number, CR_Number and User_ID.</summary>
    Private Shared Function JobTables(ByVal cn As DbConnection) As List(Of String)
        Dim colTables As New List(Of String)
        For Each row As DataRow In cn.GetSchema("Tables").Rows
            Dim strTable As String = CStr(row("TABLE_NAME"))
            If strTable.IndexOf("_TED_", StringComparison.OrdinalIgnoreCase) >= 0 Then
                Dim tbl As DataTable = Query(cn, Nothing, "SELECT * FROM " & strTable & " WHERE 1 = 0")
                If tbl.Columns.Contains("Job_Number") AndAlso tbl.Columns.Contains("CR_Number") AndAlso tbl.Columns.Contains("User_ID") Then
                    colTables.Add(strTable)
                End If
            End If
        Next
        Return colTables
    End Function

    Private Shared Function SelectJobRows(ByVal cn As DbConnection, ByVal strTable As String, ByVal strJobNumber As String, _
                                          ByVal strCRNumber As String, ByVal strUserID As String) As DataTable
        Dim tbl As DataTable = Query(cn, Nothing, "SELECT * FROM " & strTable & " WHERE Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID", _
                                     "@Job_Number", strJobNumber, "@CR_Number", strCRNumber, "@User_ID", strUserID)
        tbl.TableName = strTable
        Return tbl
    End Function

    ''' <summary>Runs SQL whose values come as parameter name and value pairs; a query returns its rows.</summary>
    Friend Shared Function Query(ByVal cn As DbConnection, ByVal tr As DbTransaction, ByVal strSQL As String, _
                                 ByVal ParamArray aobjNamesAndValues() As Object) As DataTable
        Using cmd As DbCommand = cn.CreateCommand
            cmd.Transaction = tr
            cmd.CommandText = strSQL
            For i As Integer = 0 To aobjNamesAndValues.Length - 2 Step 2
                Dim prm As DbParameter = cmd.CreateParameter
                prm.ParameterName = CStr(aobjNamesAndValues(i))
                prm.Value = aobjNamesAndValues(i + 1)
                cmd.Parameters.Add(prm)
            Next
            Dim tbl As New DataTable
            Using rdr As DbDataReader = cmd.ExecuteReader
                tbl.Load(rdr)
            End Using
            Return tbl
        End Using
    End Function

End Class
