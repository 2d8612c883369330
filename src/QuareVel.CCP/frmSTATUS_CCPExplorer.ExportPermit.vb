Imports QuareVel.UC
Imports TradEConnectDC
Imports CreateXML

Imports System.Convert

Imports CalnoRix.Utilities

Imports System.IO
Imports System.Xml.Serialization
Imports System.Security.Permissions

Imports System.Data.SQLite

Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Partial Public Class frmSTATUS_CCPExplorer
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Exports every selected grid row to C:\CCP\&lt;record&gt;.rtf, picking the report from the
    ''' row's line type. The first failed export ends the whole batch. Any other error is shown and
    ''' logged, and the remaining rows are skipped.
    ''' </summary>
    Private Sub ExportPermitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportPermitToolStripMenuItem.Click
        'check if directory exists 
        Dim SelectedRowCount As Integer = 0
        Dim SelectedRowIndex As Integer = 0
        Dim SelectedLineType As String = ""
        Dim SelectedRecord As String = ""

        Dim I As Integer = 0
        Dim strINITIALDIRpath As String = "C:\CCP\"

        ' The folder is created before any row is read, because every output path below is fixed
        ' under C:\CCP\ and is not taken from the dialog.
        If (Directory.Exists("C:\CCP") = False) Then
            Directory.CreateDirectory("C:\CCP")
        End If
        SaveFileDialog1.InitialDirectory = strINITIALDIRpath
        Try
            ' The selected-row count is the progress maximum. With nothing selected the loop does
            ' not run and the success message still appears.
            SelectedRowCount = Me.dgvCCPList.Rows.GetRowCount(DataGridViewElementStates.Selected)
            Me.ToolStripProgressBar1.Maximum = SelectedRowCount
            Me.ToolStripProgressBar1.Visible = True
            Me.ToolStripProgressBar1.Step = 1
            Me.ToolStripProgressBar1.Value = 0
            For I = 0 To SelectedRowCount - 1
                ' SelectedRows is in selection order, not grid order, so the grid index is looked
                ' up before reading cells.
                SelectedRowIndex = Me.dgvCCPList.Rows.IndexOf(Me.dgvCCPList.SelectedRows(I))
                ' Cell 2 holds the line type and cell 0 the record ID. A type other than the four
                ' below writes no file, but the row still counts as a progress step.
                SelectedLineType = Me.dgvCCPList.Rows(SelectedRowIndex).Cells(2).FormattedValue.ToString.Trim
                ' Approval and rejection replies are stored as message type STATUS; the document
                ' status tells them apart, as in the preview.
                If SelectedLineType = "STATUS" Then SelectedLineType = If(Me.dgvCCPList.Rows(SelectedRowIndex).Cells("Document_Status").FormattedValue.ToString = "Rejected", "STATUSR", "STATUSA")
                SelectedRecord = Me.dgvCCPList.Rows(SelectedRowIndex).Cells(0).FormattedValue.ToString.Trim
                Me.dgvCCPList.SelectedRows(I).Selected = True


                Select Case SelectedLineType

                    Case "STATUSA"
                        Dim frmMsg As New ApprovalMessage()


                        'variables for Report Viewer
                        Dim varDiskFileDestinationOptions As New DiskFileDestinationOptions()
                        Dim varDiskFileName As String = ""
                        ' The dialog is never shown. Its settings only carry the record ID into
                        ' FileName, so OverwritePrompt never prompts.
                        With SaveFileDialog1
                            .InitialDirectory = "C:\CCP\"
                            .DereferenceLinks = False
                            .Filter = "Rich Text Format (*.rtf)|*.rtf"
                            .DefaultExt = "*.rtf"

                            .AddExtension = True
                            .FilterIndex = 1
                            .RestoreDirectory = True
                            .FileName = SelectedRecord
                            .OverwritePrompt = True
                            .SupportMultiDottedExtensions = True
                        End With
                        ' The file name comes only from the record ID, e.g. record "ABC123" gives
                        ' "C:\CCP\ABC123.rtf". Two selected rows with the same ID target the same
                        ' file.
                        varDiskFileName = "C:\CCP\" + SaveFileDialog1.FileName + ".rtf"
                        Dim report As ReportDocument = New ReportDocument
                        ' The record must be loaded into the message form before the writer is
                        ' called, because the writer takes the form as its source.
                        frmMsg.LoadRecord(SelectedRecord, Me.mstrCRNumber, Me.mstrUserID, "STATUS", "A")
                        Call NewTradeNetDeclarationXML.WriteApprovalMessageReport(frmMsg)
                        report.Load(CalnoRixRegReader.getDatabaseDirectory + "crpApprovalMessage.rpt")
                        ' If the .rpt file does not load, this row is skipped with no message, and
                        ' the batch carries on.
                        If report.IsLoaded Then
                            Dim varfileExtn As String = Path.GetExtension(varDiskFileName)
                            varDiskFileDestinationOptions = New DiskFileDestinationOptions()
                            varDiskFileDestinationOptions.DiskFileName = varDiskFileName
                            Dim exportOptions As ExportOptions = report.ExportOptions
                            With exportOptions
                                .DestinationOptions = varDiskFileDestinationOptions
                                .ExportDestinationType = CrystalDecisions.[Shared].ExportDestinationType.DiskFile
                                .ExportFormatType = CrystalDecisions.[Shared].ExportFormatType.RichText
                            End With
                            ' An export failure hides the bar and returns at once. Files already
                            ' written stay, and neither the success message nor the outer handler
                            ' runs.
                            Try
                                report.Export()
                            Catch e1 As Exception
                                MessageBox.Show("TradeConnect Export Error: " + e1.Message, "Export Permit - Reply/Status", MessageBoxButtons.OK)
                                Me.ToolStripProgressBar1.Visible = False
                                Return
                            End Try
                        End If
                        report.Close()
                        report.Dispose()

                    Case "STATUSR"
                        Dim frmMsg As New RejectionMessage()

                        'variables for Report Viewer
                        Dim varDiskFileDestinationOptions As New DiskFileDestinationOptions()
                        Dim varDiskFileName As String = ""
                        With SaveFileDialog1
                            .InitialDirectory = "C:\CCP\"

                            .DereferenceLinks = False
                            .Filter = "Rich Text Format (*.rtf)|*.rtf"
                            .DefaultExt = "*.rtf"
                            .AddExtension = True
                            .FilterIndex = 1
                            .RestoreDirectory = True
                            .FileName = SelectedRecord
                            .OverwritePrompt = True
                            .SupportMultiDottedExtensions = True
                        End With
                        varDiskFileName = "C:\CCP\" + SaveFileDialog1.FileName + ".rtf"

                        Dim report As ReportDocument = New ReportDocument()
                        ' Same steps as the approval branch, with the rejection status code and
                        ' report file.
                        frmMsg.LoadRecord(SelectedRecord, mstrCRNumber, mstrUserID, "STATUS", "R")
                        Call NewTradeNetDeclarationXML.WriteRejectionMessageReport(frmMsg)
                        Call report.Load(CalnoRixRegReader.getDatabaseDirectory + "crpRejectionMessage.rpt")
                        If report.IsLoaded Then
                            Dim varfileExtn As String = Path.GetExtension(varDiskFileName)
                            varDiskFileDestinationOptions = New DiskFileDestinationOptions()
                            varDiskFileDestinationOptions.DiskFileName = varDiskFileName
                            Dim exportOptions As ExportOptions = report.ExportOptions
                            With exportOptions
                                .DestinationOptions = varDiskFileDestinationOptions
                                .ExportDestinationType = CrystalDecisions.[Shared].ExportDestinationType.DiskFile
                                .ExportFormatType = CrystalDecisions.[Shared].ExportFormatType.RichText
                            End With
                            Try
                                report.Export()
                            Catch e2 As Exception
                                MessageBox.Show("TradeConnect Export Error: " + e2.Message, "Export Permit - Reply/Status", MessageBoxButtons.OK)
                                Me.ToolStripProgressBar1.Visible = False
                                Return
                            End Try
                        End If
                        report.Close()
                        report.Dispose()

                    Case "ERRORM"
                        Dim frmMsg As New ErrorMessage()

                        'variables for Report Viewer
                        Dim varDiskFileDestinationOptions As New DiskFileDestinationOptions()
                        Dim varDiskFileName As String = ""
                        With SaveFileDialog1
                            .InitialDirectory = "C:\CCP\"

                            .DereferenceLinks = False
                            .Filter = "Rich Text Format (*.rtf)|*.rtf"
                            .DefaultExt = "*.rtf"
                            .AddExtension = True
                            .FilterIndex = 1
                            .RestoreDirectory = True
                            .FileName = SelectedRecord
                            .OverwritePrompt = True
                            .SupportMultiDottedExtensions = True
                        End With
                        varDiskFileName = "C:\CCP\" + SaveFileDialog1.FileName + ".rtf"

                        Dim report As ReportDocument = New ReportDocument()
                        ' The error message record is loaded with the "ERRORM" type only, not a
                        ' status code.
                        frmMsg.LoadRecord(SelectedRecord, mstrCRNumber, mstrUserID, "ERRORM")
                        Call NewTradeNetDeclarationXML.WriteErrorMessageReport(frmMsg)
                        Call report.Load(CalnoRixRegReader.getDatabaseDirectory + "crpErrorMessage.rpt")
                        If report.IsLoaded Then
                            Dim varfileExtn As String = Path.GetExtension(varDiskFileName)
                            varDiskFileDestinationOptions = New DiskFileDestinationOptions()
                            varDiskFileDestinationOptions.DiskFileName = varDiskFileName
                            Dim exportOptions As ExportOptions = report.ExportOptions
                            With exportOptions
                                .DestinationOptions = varDiskFileDestinationOptions
                                .ExportDestinationType = CrystalDecisions.[Shared].ExportDestinationType.DiskFile
                                .ExportFormatType = CrystalDecisions.[Shared].ExportFormatType.RichText
                            End With
                            Try
                                report.Export()
                            Catch e3 As Exception
                                MessageBox.Show("TradeConnect Export Error: " + e3.Message, "Export Permit - Reply/Status", MessageBoxButtons.OK)
                                Me.ToolStripProgressBar1.Visible = False
                                Return
                            End Try
                        End If
                        report.Close()
                        report.Dispose()

                    Case "FEEMSG"
                        Dim frmMsg As New FeeMessage()

                        'variables for Report Viewer
                        Dim varDiskFileDestinationOptions As New DiskFileDestinationOptions()
                        Dim varDiskFileName As String = ""
                        With SaveFileDialog1
                            .InitialDirectory = "C:\CCP\"

                            .DereferenceLinks = False
                            .Filter = "Rich Text Format (*.rtf)|*.rtf"
                            .DefaultExt = "*.rtf"
                            .AddExtension = True
                            .FilterIndex = 1
                            .RestoreDirectory = True
                            .FileName = SelectedRecord
                            .OverwritePrompt = True
                            .SupportMultiDottedExtensions = True
                        End With
                        varDiskFileName = "C:\CCP\" + SaveFileDialog1.FileName + ".rtf"

                        Dim report As ReportDocument = New ReportDocument()
                        ' The fee record load takes no type or status code.
                        frmMsg.LoadRecord(SelectedRecord, mstrCRNumber, mstrUserID)
                        Call NewTradeNetDeclarationXML.WriteFeeMessageReport(frmMsg)
                        Call report.Load(CalnoRixRegReader.getDatabaseDirectory + "crpFeeMessage.rpt")
                        If report.IsLoaded Then
                            Dim varfileExtn As String = Path.GetExtension(varDiskFileName)
                            varDiskFileDestinationOptions = New DiskFileDestinationOptions()
                            varDiskFileDestinationOptions.DiskFileName = varDiskFileName
                            Dim exportOptions As ExportOptions = report.ExportOptions
                            With exportOptions
                                .DestinationOptions = varDiskFileDestinationOptions
                                .ExportDestinationType = CrystalDecisions.[Shared].ExportDestinationType.DiskFile
                                .ExportFormatType = CrystalDecisions.[Shared].ExportFormatType.RichText
                            End With
                            Try
                                report.Export()
                            Catch e4 As Exception
                                MessageBox.Show("TradeConnect Export Error: " + e4.Message, "Export Permit - Reply/Status", MessageBoxButtons.OK)
                                Me.ToolStripProgressBar1.Visible = False
                                Return
                            End Try
                        End If
                        report.Close()
                        report.Dispose()
                End Select
                ' Steps once per selected row, whether or not a file was written, so the bar
                ' always reaches its maximum on a full pass.
                Me.ToolStripProgressBar1.PerformStep()
            Next
            Me.ToolStripProgressBar1.Visible = False

            ' Shown after the loop even if some rows matched no type or had no loadable report.
            MessageBox.Show("Permit Export successfully to C:\CCP\ folder.", "Export Permit - Reply/Status", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at STATUS_CCP Export: " + ex.Message + ". Error has been logged")
            ' The local log is written only for administrators. The database log below is written
            ' for every user.
            If My.User.IsInRole(Microsoft.VisualBasic.ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            'log this exception to the database
            ErrorDatabase.LogException(ex)
        End Try

        ' Also hides the bar after the outer handler. The export-failure Return paths hide it
        ' themselves, since they skip this line.
        Me.ToolStripProgressBar1.Visible = False
    End Sub

End Class
