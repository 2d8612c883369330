''' <summary>
''' Reads archived and received messages into the database.
''' </summary>
Public NotInheritable Class NewTradeNetResponseXML

    ''' <summary>
    ''' Restores one file written by NewTradeNetArchieveXML.WriteNewTradeNetArchieve under the
    ''' given CR number and user: for each declaration table in the file, the job's rows there
    ''' are replaced by the archived rows, in one transaction.
    ''' </summary>
    Public Shared Sub saveArchiveOutboundMessage(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strXMLFile As String)
        Dim ds As New DataSet
        ds.ReadXml(strXMLFile)
        Using cn As DbConnection = NewTradeNetArchieveXML.OpenConnection()
            Using tr As DbTransaction = cn.BeginTransaction
                For Each tbl As DataTable In ds.Tables
                    If Not tbl.Columns.Contains("Job_Number") Then Continue For
                    For Each strJobNumber As String In tbl.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Job_Number"))).Distinct.ToList
                        NewTradeNetArchieveXML.Query(cn, tr, "DELETE FROM " & tbl.TableName & " WHERE Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID", _
                                                     "@Job_Number", strJobNumber, "@CR_Number", strCRNumber, "@User_ID", strUserID)
                    Next
                    For Each row As DataRow In tbl.Rows
                        InsertRow(cn, tr, row, strCRNumber, strUserID)
                    Next
                Next
                tr.Commit()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Stores one message that the Receive screen took from the mail-exchange client, a file of the
    ''' same layout, under the receiving CR number and user: each row replaces what the job holds in
    ''' its table under the same message type (all of the job's rows where the table has none), and
    ''' the TTEC_TED_TRADENET_MESSAGE rows are marked received (status R) now.
    ''' </summary>
    Public Shared Sub saveOutboundMessage(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strXMLFile As String)
        Dim ds As New DataSet
        ds.ReadXml(strXMLFile)
        Using cn As DbConnection = NewTradeNetArchieveXML.OpenConnection()
            Using tr As DbTransaction = cn.BeginTransaction
                For Each tbl As DataTable In ds.Tables
                    If Not tbl.Columns.Contains("Job_Number") Then Continue For
                    If Not tbl.Columns.Contains("CR_Number") Then tbl.Columns.Add("CR_Number")
                    If Not tbl.Columns.Contains("User_ID") Then tbl.Columns.Add("User_ID")
                    If String.Equals(tbl.TableName, "TTEC_TED_TRADENET_MESSAGE", StringComparison.OrdinalIgnoreCase) Then
                        If tbl.Columns.Contains("Date_Received") Then tbl.Columns.Remove("Date_Received")
                        tbl.Columns.Add("Date_Received", GetType(Date))
                        If Not tbl.Columns.Contains("Message_Status") Then tbl.Columns.Add("Message_Status", GetType(String))
                        For Each row As DataRow In tbl.Rows
                            row("Message_Status") = "R"
                            row("Date_Received") = Date.Now
                        Next
                    End If
                    Dim bolByType As Boolean = tbl.Columns.Contains("Message_Type")
                    For Each row As DataRow In tbl.Rows
                        Dim colKey As New List(Of Object) From {"@Job_Number", CStr(row("Job_Number")), "@CR_Number", strCRNumber, "@User_ID", strUserID}
                        If bolByType Then colKey.AddRange({"@Message_Type", row("Message_Type")})
                        NewTradeNetArchieveXML.Query(cn, tr, "DELETE FROM " & tbl.TableName & " WHERE Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID" & _
                                                     If(bolByType, " AND Message_Type = @Message_Type", ""), colKey.ToArray)
                    Next
                    For Each row As DataRow In tbl.Rows
                        InsertRow(cn, tr, row, strCRNumber, strUserID)
                    Next
                Next
                tr.Commit()
            End Using
        End Using
    End Sub

    Private Shared Sub InsertRow(ByVal cn As DbConnection, ByVal tr As DbTransaction, ByVal row As DataRow, ByVal strCRNumber As String, ByVal strUserID As String)
        Dim colNames As New List(Of String)
        Dim colParameters As New List(Of Object)
        For Each col As DataColumn In row.Table.Columns
            Dim objValue As Object = row(col)
            If String.Equals(col.ColumnName, "CR_Number", StringComparison.OrdinalIgnoreCase) Then objValue = strCRNumber
            If String.Equals(col.ColumnName, "User_ID", StringComparison.OrdinalIgnoreCase) Then objValue = strUserID
            colNames.Add(col.ColumnName)
            colParameters.Add("@p" & colNames.Count)
            colParameters.Add(objValue)
        Next
        NewTradeNetArchieveXML.Query(cn, tr, "INSERT INTO " & row.Table.TableName & " (" & String.Join(", ", colNames) & ") VALUES (" & _
                                     String.Join(", ", Enumerable.Range(1, colNames.Count).Select(Function(i) "@p" & i)) & ")", colParameters.ToArray)
    End Sub

End Class
