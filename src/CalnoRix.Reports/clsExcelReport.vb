Imports System.IO
Imports System.Text
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

''' <summary>
''' The exports of the report screens. ExportNew writes a report grid as a comma-separated file,
''' which Excel opens; ExportFormatTo writes a report in Rich Text, for Word or any editor. The
''' user picks the file in a save dialog; nothing is written when it is cancelled.
''' </summary>
Public Class clsExcelReport

    ''' <summary>
    ''' Writes the visible columns of dgvList, in their displayed order, and its rows (only the
    ''' selected ones when blnSelectedOnly is set), ordered by strSortColumn when the grid has that
    ''' column. With dtItemInfo, each row is repeated for every item row whose strSortColumn value
    ''' matches it, followed by that item's columns.
    ''' </summary>
    Public Sub ExportNew(ByVal dgvList As DataGridView, ByVal dtItemInfo As DataTable, _
                         ByVal strSortColumn As String, ByVal strSortDirection As String, _
                         ByVal blnSelectedOnly As Boolean, ByVal strReportName As String, _
                         ByVal tspProgress As ToolStripProgressBar)
        Dim lstColumns As List(Of DataGridViewColumn) = dgvList.Columns.Cast(Of DataGridViewColumn)() _
            .Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).ToList()
        Dim lstRows As List(Of DataGridViewRow) = dgvList.Rows.Cast(Of DataGridViewRow)() _
            .Where(Function(r) Not r.IsNewRow AndAlso (Not blnSelectedOnly OrElse r.Selected)) _
            .OrderBy(Function(r) r.Index).ToList()
        Dim lstItemColumns As New List(Of DataColumn)
        Dim sbFile As New StringBuilder

        If Len(strSortColumn) <> 0 AndAlso dgvList.Columns.Contains(strSortColumn) Then
            lstRows = lstRows.OrderBy(Function(r) Convert.ToString(r.Cells(strSortColumn).Value)).ToList()
            If Trim(strSortDirection) = "DESC" Then lstRows.Reverse()
        End If
        If dtItemInfo IsNot Nothing Then
            lstItemColumns = dtItemInfo.Columns.Cast(Of DataColumn)().Where(Function(c) c.ColumnName <> strSortColumn).ToList()
        End If

        Using dlgSave As New SaveFileDialog
            dlgSave.Title = "Export to Excel"
            dlgSave.Filter = "CSV (Comma delimited) (*.csv)|*.csv"
            dlgSave.FileName = If(Len(strReportName) = 0, "Report", strReportName) & ".csv"
            If dlgSave.ShowDialog() <> DialogResult.OK Then Return

            tspProgress.Visible = True
            tspProgress.Step = 1
            tspProgress.Value = 0
            tspProgress.Maximum = lstRows.Count

            sbFile.AppendLine(String.Join(",", lstColumns.Select(Function(c) CsvField(c.HeaderText)) _
                .Concat(lstItemColumns.Select(Function(c) CsvField(c.ColumnName)))))
            For Each dgvRow As DataGridViewRow In lstRows
                Dim strRow As String = String.Join(",", lstColumns.Select(Function(c) CsvField(Convert.ToString(dgvRow.Cells(c.Index).FormattedValue))))
                If lstItemColumns.Count = 0 Then
                    sbFile.AppendLine(strRow)
                Else
                    For Each drItem As DataRow In dtItemInfo.Rows
                        If Convert.ToString(drItem(strSortColumn)).Trim = Convert.ToString(dgvRow.Cells(strSortColumn).Value).Trim Then
                            sbFile.AppendLine(strRow & "," & String.Join(",", lstItemColumns.Select(Function(c) CsvField(Convert.ToString(drItem(c))))))
                        End If
                    Next
                End If
                tspProgress.PerformStep()
            Next

            File.WriteAllText(dlgSave.FileName, sbFile.ToString, Encoding.UTF8)
        End Using
    End Sub

    ''' <summary>Writes the report, with the data it was given, as Rich Text to the file the user picks.</summary>
    Public Sub ExportFormatTo(ByVal rptReport As ReportDocument)
        Using dlgSave As New SaveFileDialog
            dlgSave.Title = "Export Report"
            dlgSave.Filter = "Word Document (*.doc)|*.doc|Rich Text Format (*.rtf)|*.rtf"
            If dlgSave.ShowDialog() <> DialogResult.OK Then Return

            With rptReport.ExportOptions
                .ExportDestinationType = ExportDestinationType.DiskFile
                .ExportFormatType = ExportFormatType.RichText
                .DestinationOptions = New DiskFileDestinationOptions With {.DiskFileName = dlgSave.FileName}
            End With
            rptReport.Export()
        End Using
    End Sub

    Public Sub FlushMemory()
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    ''' <summary>A field quoted when it holds a comma, a quote or a line break.</summary>
    Private Shared Function CsvField(ByVal strValue As String) As String
        If strValue.IndexOfAny({","c, """"c, ControlChars.Cr, ControlChars.Lf}) < 0 Then Return strValue
        Return """" & strValue.Replace("""", """""") & """"
    End Function

End Class
