Imports System.Data.SqlClient
Imports System.IO
Imports TradEConnectDC
Imports CalnoRix.Utilities
Imports QuareVel.UC.Invoices
Imports QuareVel.UC.Outward
Imports QuareVel.UC.Party
Imports QuareVel.UC
Imports System.Configuration
Imports System.Collections.Specialized
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports CreateXML.NewTradeNetDeclarationXML

Partial Public Class frmOUT_CCPExplorer
    Inherits System.Windows.Forms.Form

#Region "Events"

    ''' <summary>
    ''' Exports each selected row to its own RTF file under C:\CCP, named after the permit number in
    ''' column 0. Column 2 chooses the report: OUTPMT or OUTUPT. Rows of any other type are skipped
    ''' but still advance the progress bar.
    ''' </summary>
    Private Sub ExportPermitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportPermitToolStripMenuItem.Click
        Dim j As Integer = 0
        Dim k As Integer
        Dim strItemMenuSelect As String = ""
        Dim ReportPath, strPermitNumber As String
        Dim iCtr As Integer = 0
        ' The folder is created before any export because the disk export writes straight to
        ' C:\CCP\.
        ReportPath = "C:\CCP\"
        If Not (IO.Directory.Exists("C:\CCP")) Then
            System.IO.Directory.CreateDirectory("C:\CCP")
        End If

        SaveFileDialog1.InitialDirectory = ReportPath
        Try
            ' The progress bar maximum equals the selected row count, so one PerformStep per row
            ' fills it exactly. With no selection the loop does not run and the success message
            ' still appears.
            k = dgvCCPList.Rows.GetRowCount(DataGridViewElementStates.Selected)
            ToolStripProgressBar1.Maximum = k
            ToolStripProgressBar1.Visible = True
            ToolStripProgressBar1.Step = 1
            ToolStripProgressBar1.Value = 0

            For iCtr = 0 To k - 1
                ' SelectedRows follows selection order, not display order, so the row index is
                ' looked up and the cells are read through Rows.
                j = dgvCCPList.Rows.IndexOf(dgvCCPList.SelectedRows(iCtr))
                ' Trim is needed because the Select Case compares against exact strings.
                strItemMenuSelect = dgvCCPList.Rows(j).Cells(2).FormattedValue.ToString.Trim
                strPermitNumber = dgvCCPList.Rows(j).Cells(0).FormattedValue.ToString.Trim
                dgvCCPList.SelectedRows(iCtr).Selected = True
                Select Case strItemMenuSelect
                    Case "OUTPMT"
                        Dim m_OPermit As New QuareVel.UC.OutwardPermit
                        Dim m_DiskOutwardPermit As New DiskFileDestinationOptions
                        Dim m_exportOptionsPermit As ExportOptions
                        Dim fileNamePermit As String = ""
                        Dim strFileExtension As String

                        With SaveFileDialog1
                            .InitialDirectory = ReportPath
                            .DereferenceLinks = False
                            .Filter = "Rich Text Format (*.rtf)|*.rtf"
                            .DefaultExt = "*.rtf"
                            .AddExtension = True
                            .FilterIndex = 1
                            .RestoreDirectory = True
                            ' The dialog is not shown here. It only carries the permit number as
                            ' FileName.
                            .FileName = strPermitNumber
                            .OverwritePrompt = True
                            .SupportMultiDottedExtensions = True
                            ' The path is built by hand. For example, permit "ABC123" gives
                            ' C:\CCP\ABC123.rtf, and an existing file of that name is replaced by
                            ' the export.
                            fileNamePermit = ReportPath & SaveFileDialog1.FileName & ".rtf"
                            Dim report As ReportDocument = New ReportDocument
                            m_OPermit.LoadRecord(strPermitNumber, mstrCRNumber, mstrUserID)
                            ' An empty Invoices object is passed in place of loaded invoice data.
                            WriteNewTradeNetDeclarationReport(m_OPermit.Outward.Header, m_OPermit.Outward.HeaderRemarks, m_OPermit.Outward.HeaderCustomsProcedureCodes, m_OPermit.Outward.Certificate, m_OPermit.Outward.Cargo, m_OPermit.Outward.CargoTransportEquipments, m_OPermit.Outward.Transports, m_OPermit.Outward.Parties, m_OPermit.Outward.Licences, m_OPermit.Outward.SupportingDocRefs, New QuareVel.UC.Invoices, m_OPermit.Outward.Items, m_OPermit.Outward.Summary, m_OPermit.Permit)
                            ' The template path is plain concatenation, so getDatabaseDirectory
                            ' must end with a path separator.
                            report.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearancePermit.rpt")
                            ' If the template does not load, this row produces no file and no
                            ' message, and the loop moves on.
                            If report.IsLoaded Then
                                strFileExtension = Path.GetExtension(fileNamePermit)
                                m_DiskOutwardPermit = New DiskFileDestinationOptions
                                m_DiskOutwardPermit.DiskFileName = fileNamePermit
                                m_exportOptionsPermit = report.ExportOptions
                                With m_exportOptionsPermit
                                    .DestinationOptions = m_DiskOutwardPermit
                                    .ExportDestinationType = ExportDestinationType.DiskFile
                                    .ExportFormatType = ExportFormatType.RichText
                                End With
                                Try
                                    report.Export()
                                Catch ex As Exception
                                    MessageBox.Show("TradeConnect Export Error: " & ex.Message, "Export Permit - OUTPMT/OUTUPT", MessageBoxButtons.OK)
                                    ' Exit Sub stops at the first failed export. Files written for
                                    ' earlier rows stay, later rows are not exported, and the
                                    ' statements after the loop and after the Try are not reached.
                                    Exit Sub
                                End Try
                            End If
                            report.Close()
                            report.Dispose()
                        End With
                    Case "OUTUPT"
                        ' The amendment path uses OutwardUpdatePermit and the amendment template.
                        ' It also passes UpdateOutward.Amendment as an extra argument.
                        Dim m_OPermit As New QuareVel.UC.OutwardUpdatePermit
                        Dim m_DiskOutwardPermit As New DiskFileDestinationOptions
                        Dim m_exportOptionsUpdatePermit As ExportOptions
                        Dim fileNameUpdatePermit As String = ""
                        Dim strFileExtension As String

                        'Save Update Outward
                        With SaveFileDialog1
                            .InitialDirectory = ReportPath
                            .DereferenceLinks = False
                            .Filter = "Rich Text Format (*.rtf)|*.rtf"
                            .DefaultExt = "*.rtf"
                            .AddExtension = True
                            .FilterIndex = 1
                            .RestoreDirectory = True
                            .FileName = strPermitNumber
                            .OverwritePrompt = True
                            .SupportMultiDottedExtensions = True
                            fileNameUpdatePermit = ReportPath & SaveFileDialog1.FileName & ".rtf"
                            Dim report As ReportDocument = New ReportDocument
                            m_OPermit.LoadRecord(strPermitNumber, mstrCRNumber, mstrUserID)
                            WriteNewTradeNetDeclarationUpdateReport( _
                                m_OPermit.Outward.Header, m_OPermit.Outward.HeaderRemarks, m_OPermit.Outward.HeaderCustomsProcedureCodes, m_OPermit.Outward.Certificate, _
                                m_OPermit.Outward.Cargo, m_OPermit.Outward.CargoTransportEquipments, _
                                m_OPermit.Outward.Transports, m_OPermit.Outward.Parties, _
                                m_OPermit.Outward.Licences, m_OPermit.Outward.SupportingDocRefs, _
                                New QuareVel.UC.Invoices, _
                                m_OPermit.Outward.Items, m_OPermit.Outward.Summary, _
                                m_OPermit.Permit, m_OPermit.UpdateOutward.Amendment)

                            report.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearanceAmendmentPermit.rpt")
                            If report.IsLoaded Then
                                strFileExtension = Path.GetExtension(fileNameUpdatePermit)
                                m_DiskOutwardPermit = New DiskFileDestinationOptions
                                m_DiskOutwardPermit.DiskFileName = fileNameUpdatePermit
                                m_exportOptionsUpdatePermit = report.ExportOptions
                                With m_exportOptionsUpdatePermit
                                    .DestinationOptions = m_DiskOutwardPermit
                                    .ExportDestinationType = ExportDestinationType.DiskFile
                                    .ExportFormatType = ExportFormatType.RichText
                                End With
                                Try
                                    report.Export()
                                Catch ex As Exception
                                    MessageBox.Show("TradeConnect Export Error: " & ex.Message, "Export Permit - OUTPMT/OUTUPT", MessageBoxButtons.OK)
                                    Exit Sub
                                End Try
                            End If
                            report.Close()
                            report.Dispose()
                        End With
                End Select
                ToolStripProgressBar1.PerformStep()
            Next
            ToolStripProgressBar1.Visible = False
            MessageBox.Show("Permit Export successfully to C:\CCP\ folder.", "Export Permit - OUTPMT/OUTUPT", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at OUT_CCP Export: " & ex.Message & ". Error has been logged")
            ' Only administrators get the local log entry. The error database log is always
            ' written.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
        ToolStripProgressBar1.Visible = False
    End Sub

    ''' <summary>
    ''' E-mails one permit. It writes the permit's RTF to C:\CCP, opens a mailto link and then sends
    ''' keystrokes to attach the file. More than one selected row is refused.
    ''' </summary>
    Private Sub EmailToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles EmailToolStripMenuItem.Click

        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim k As Integer
        Dim strItemMenuSelect As String = ""
        Dim ReportPath, strPermitNumber As String
        Dim iCtr As Integer = 0
        ReportPath = "C:\CCP\"
        If Not (IO.Directory.Exists("C:\CCP")) Then
            System.IO.Directory.CreateDirectory("C:\CCP")
        End If
        Try

        Catch ex As Exception

        End Try
        Try
            ' Nothing happens when there is no binding source or no current item.
            If Not mbsCCP Is Nothing AndAlso Not mbsCCP.Current Is Nothing Then
                k = dgvCCPList.Rows.GetRowCount(DataGridViewElementStates.Selected)
                If k > 1 Then
                    MessageBox.Show("Please select only 1 record.", "E-mail OUTPMT/OUTUPT", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                Else
                    j = dgvCCPList.Rows.IndexOf(dgvCCPList.SelectedRows(iCtr))
                    strItemMenuSelect = dgvCCPList.Rows(j).Cells(2).FormattedValue.ToString
                    strPermitNumber = dgvCCPList.Rows(j).Cells(0).FormattedValue.ToString
                    dgvCCPList.SelectedRows(iCtr).Selected = True
                    Select Case mstrItemMenuSelect
                        Case "OUTPMT"
                            Dim m_OPermit As New QuareVel.UC.OutwardPermit
                            Dim m_DiskOutwardPermit As New DiskFileDestinationOptions
                            Dim m_exportOptionsPermit As ExportOptions
                            Dim fileNamePermit As String = ""
                            Dim strFileExtension As String
                            Dim strHeaderPermitNumber As String = ""
                            Me.Cursor = Cursors.WaitCursor
                            With SaveFileDialog1
                                .InitialDirectory = ReportPath
                                .DereferenceLinks = False
                                .Filter = "Rich Text Format (*.rtf)|*.rtf"
                                .DefaultExt = "*.rtf"
                                .AddExtension = True
                                .FilterIndex = 1
                                .RestoreDirectory = True
                                .FileName = strPermitNumber
                                .OverwritePrompt = True
                                .SupportMultiDottedExtensions = True
                                fileNamePermit = ReportPath & SaveFileDialog1.FileName & ".rtf"

                                ' The check above leaves at most one selected row, so this loop
                                ' exports that permit once.
                                For Each row As DataGridViewRow In dgvCCPList.SelectedRows 'Permit
                                    i = i + 1
                                    Dim report As ReportDocument = New ReportDocument
                                    m_OPermit.LoadRecord(strPermitNumber, mstrCRNumber, mstrUserID)
                                    WriteNewTradeNetDeclarationReport(m_OPermit.Outward.Header, m_OPermit.Outward.HeaderRemarks, m_OPermit.Outward.HeaderCustomsProcedureCodes, m_OPermit.Outward.Certificate, _
                                                                m_OPermit.Outward.Cargo, m_OPermit.Outward.CargoTransportEquipments, _
                                                                m_OPermit.Outward.Transports, m_OPermit.Outward.Parties, _
                                                                m_OPermit.Outward.Licences, m_OPermit.Outward.SupportingDocRefs, New QuareVel.UC.Invoices, m_OPermit.Outward.Items, m_OPermit.Outward.Summary, m_OPermit.Permit)
                                    ' The header permit number is kept for the mail subject.
                                    strHeaderPermitNumber = m_OPermit.HeaderPermitNumber
                                    report.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearancePermit.rpt")
                                    If report.IsLoaded Then
                                        strFileExtension = Path.GetExtension(fileNamePermit)
                                        m_DiskOutwardPermit = New DiskFileDestinationOptions
                                        m_DiskOutwardPermit.DiskFileName = fileNamePermit
                                        m_exportOptionsPermit = report.ExportOptions
                                        With m_exportOptionsPermit
                                            .DestinationOptions = m_DiskOutwardPermit
                                            .ExportDestinationType = ExportDestinationType.DiskFile
                                            .ExportFormatType = ExportFormatType.RichText
                                        End With
                                        Try
                                            report.Export()
                                        Catch ex As Exception
                                            Me.Cursor = Cursors.Default
                                            MessageBox.Show("TradeConnect Export Error: " & ex.Message, "E-mail OUTPMT/OUTUPT", MessageBoxButtons.OK)
                                            Exit Sub
                                        End Try
                                    End If
                                    report.Close()
                                    report.Dispose()
                                Next   'End of Permit
                            End With

                            Try
                                ' The subject is "Emailing Permit : " followed by the permit
                                ' number, "/" and the header permit number. For example, "Emailing
                                ' Permit : ABC123/XYZ9" has an empty body. FileName holds only the
                                ' permit number, without ".rtf".
                                Dim mailLink As String = "mailto:?subject=Emailing Permit : " & SaveFileDialog1.FileName & "/" & strHeaderPermitNumber & "&Body="
                                ' Process.Start hands the mailto link to the registered mail
                                ' handler. The one-second sleep gives that window time to appear
                                ' before keystrokes are sent.
                                Diagnostics.Process.Start(mailLink)
                                Threading.Thread.Sleep(1000)
                                ' SendKeys types into whichever window has focus: Alt+I, A, the
                                ' full file path, two Tabs and Enter. What this does depends on timing
                                ' and on the mail client's shortcuts. An error here shows the mail
                                ' configuration message instead.
                                SendKeys.Send("%ia" & fileNamePermit & "{TAB}{TAB}{ENTER}")
                            Catch ex As Exception
                                Me.Cursor = Cursors.Default
                                MessageBox.Show("Please check Outlook email configuration.", "E-mail OUTPMT/OUTUPT", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            End Try
                            ' Cleared after a successful e-mail, so the next e-mail depends on the
                            ' field being set again.
                            mstrItemMenuSelect = Nothing
                            Me.Cursor = Cursors.Default

                        Case "OUTUPT"
                            Dim m_OPermit As New QuareVel.UC.OutwardUpdatePermit
                            Dim m_DiskOutwardPermit As New DiskFileDestinationOptions
                            Dim m_exportOptionsUpdatePermit As ExportOptions
                            Dim fileNameUpdatePermit As String = ""
                            Dim strFileExtension As String
                            Dim strHeaderPermitNumber As String = ""
                            Me.Cursor = Cursors.WaitCursor
                            'Save Update Outward
                            With SaveFileDialog1
                                .InitialDirectory = ReportPath
                                .DereferenceLinks = False
                                .Filter = "Rich Text Format (*.rtf)|*.rtf"
                                .DefaultExt = "*.rtf"
                                .AddExtension = True
                                .FilterIndex = 1
                                .RestoreDirectory = True
                                .FileName = strPermitNumber
                                .OverwritePrompt = True
                                .SupportMultiDottedExtensions = True
                                fileNameUpdatePermit = ReportPath & SaveFileDialog1.FileName & ".rtf"

                                For Each row As DataGridViewRow In dgvCCPList.SelectedRows 'Update Outward
                                    i = i + 1
                                    Dim report As ReportDocument = New ReportDocument
                                    m_OPermit.LoadRecord(strPermitNumber, mstrCRNumber, mstrUserID)
                                    WriteNewTradeNetDeclarationUpdateReport( _
                                        m_OPermit.Outward.Header, m_OPermit.Outward.HeaderRemarks, m_OPermit.Outward.HeaderCustomsProcedureCodes, m_OPermit.Outward.Certificate, _
                                        m_OPermit.Outward.Cargo, m_OPermit.Outward.CargoTransportEquipments, _
                                        m_OPermit.Outward.Transports, m_OPermit.Outward.Parties, _
                                        m_OPermit.Outward.Licences, m_OPermit.Outward.SupportingDocRefs, _
                                        New QuareVel.UC.Invoices, _
                                        m_OPermit.Outward.Items, m_OPermit.Outward.Summary, _
                                        m_OPermit.Permit, m_OPermit.UpdateOutward.Amendment)

                                    strHeaderPermitNumber = m_OPermit.HeaderPermitNumber
                                    report.Load(CalnoRixRegReader.getDatabaseDirectory & "CargoClearanceAmendmentPermit.rpt")
                                    If report.IsLoaded Then
                                        strFileExtension = Path.GetExtension(fileNameUpdatePermit)
                                        m_DiskOutwardPermit = New DiskFileDestinationOptions
                                        m_DiskOutwardPermit.DiskFileName = fileNameUpdatePermit
                                        m_exportOptionsUpdatePermit = report.ExportOptions
                                        With m_exportOptionsUpdatePermit
                                            .DestinationOptions = m_DiskOutwardPermit
                                            .ExportDestinationType = ExportDestinationType.DiskFile
                                            .ExportFormatType = ExportFormatType.RichText
                                        End With
                                        Try
                                            report.Export()
                                        Catch ex As Exception
                                            Me.Cursor = Cursors.Default
                                            MessageBox.Show("TradeConnect Export Error: " & ex.Message, "E-mail OUTPMT/OUTUPT", MessageBoxButtons.OK)
                                            Exit Sub
                                        End Try
                                    End If
                                    report.Close()
                                    report.Dispose()
                                Next   'End of Update Outward

                            End With
                            Try
                                Dim mailLink As String = "mailto:?subject=Emailing Permit : " & SaveFileDialog1.FileName & "/" & strHeaderPermitNumber & "&Body="
                                Diagnostics.Process.Start(mailLink)
                                Threading.Thread.Sleep(1000)
                                SendKeys.Send("%ia" & fileNameUpdatePermit & "{TAB}{TAB}{ENTER}")
                            Catch ex As Exception
                                Me.Cursor = Cursors.Default
                                MessageBox.Show("Please check Outlook email configuration.", "E-mail OUTPMT/OUTUPT", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            End Try
                            Me.Cursor = Cursors.Default

                    End Select

                End If
            End If
        Catch ex As Exception
            ' Any other error restores the cursor, shows a message and is logged.
            Me.Cursor = Cursors.Default
            MessageBox.Show("TradEConnect Error at OUT_CCP E-mail: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Restores the column layout saved as "displayIndex,name,width,visible,columnIndex" strings.
    ''' For example, "03,Status,120,True,2" puts column 2 at display position 3 with a width of 120
    ''' and makes it visible.
    ''' </summary>
    Private Sub LoadLastSavedColumns()
        Dim collection As Specialized.StringCollection
        Dim items() As String
        Dim i As Integer
        Dim tokens() As String
        Dim colIndex As Integer

        Try
            ' With no saved layout, the designer layout stays as it is.
            If My.MySettings.Default.OUTDataGridViewFormColumnName Is Nothing Then
                Exit Sub
            End If

            collection = My.MySettings.Default.OUTDataGridViewFormColumnName
            ReDim items(collection.Count - 1)
            collection.CopyTo(items, 0)
            ' This is a plain string sort. It matches numeric display order only because the
            ' display index is zero-padded to two digits. Once display indices reach 100, "100"
            ' sorts before "11". Sorting first means columns are placed lowest display position
            ' first.
            Array.Sort(items)

            For i = 0 To items.Length - 1
                tokens = items(i).Split(","c)
                ' The column is found by its saved position in Columns, not by name. The saved
                ' list only fits a grid with the same columns in the same order. An index out of
                ' range, a missing field or an unparsable value throws, and the caller gets the
                ' exception.
                colIndex = Integer.Parse(tokens(4))
                dgvCCPList.Columns(colIndex).DisplayIndex = Integer.Parse(tokens(0))
                ' The column Name is overwritten with the saved text, so code that looks columns
                ' up by name sees the saved names.
                dgvCCPList.Columns(colIndex).Name = tokens(1).ToString
                dgvCCPList.Columns(colIndex).Width = Integer.Parse(tokens(2))
                dgvCCPList.Columns(colIndex).Visible = Boolean.Parse(tokens(3))
            Next
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Saves the column layout when the form closes. The format must match SaveViewColumns and the
    ''' parsing in LoadLastSavedColumns.
    ''' </summary>
    Private Sub frmCCPExplorer_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Dim intCtr As Integer
        Dim strList As Specialized.StringCollection
        Dim column As DataGridViewColumn
        Dim ConfigFileName As String

        Try
            strList = New Specialized.StringCollection

            intCtr = 0
            For Each column In dgvCCPList.Columns
                ' Field order must match what LoadLastSavedColumns parses. "D2" turns 3 into "03"
                ' so the loader's string sort stays numeric. intCtr is the column's position in
                ' Columns, which the loader uses as the index. Visible is written as "True" or
                ' "False", which Boolean.Parse reads back. A comma in a column name would shift
                ' every later field when split.
                strList.Add(String.Format("{0},{1},{2},{3},{4}", column.DisplayIndex.ToString("D2"), column.Name.ToString, column.Width, column.Visible, intCtr))
                intCtr = intCtr + 1
            Next

            My.MySettings.Default.OUTDataGridViewFormColumnName = strList
            My.MySettings.Default.Save()
        Catch ex As ConfigurationException
            ConfigFileName = ex.Filename.ToString
            If MessageBox.Show("OUTPMT/OUTUPT - CCP Explorer has detected that your user settings file has become corrupted." & _
                   "This may be due to a crash or improper exiting of the program. OUTPMT/OUTUPT - CCP Explorer must reset your user settings in order to continue." & vbNewLine & vbNewLine & _
                   "Click Yes to reset your user settings and continue." & vbNewLine & vbNewLine & _
                   "Click No if you wish to attempt manual repair or to rescue information before proceeding.", _
                   "Corrupt user settings", _
                   MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then

                File.Delete(ConfigFileName)
                My.MySettings.Default.Reload()
            End If
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Reset puts every user setting back to its default, including the saved layout. The grid is
    ''' rebound to show it, so closing saves it.
    ''' </summary>
    Private Sub RetoreDefaultsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles RetoreDefaultsToolStripMenuItem.Click
        Dim ConfigFileName As String

        Try
            My.MySettings.Default.Reset()
            Call All_Load_List_Choices()

        Catch ex As ConfigurationException
            ConfigFileName = ex.Filename.ToString
            If MessageBox.Show("OUTPMT/OUTUPT - CCP Explorer has detected that your user settings file has become corrupted." & _
                   "This may be due to a crash or improper exiting of the program. OUTPMT/OUTUPT - CCP Explorer must reset your user settings in order to continue." & vbNewLine & vbNewLine & _
                   "Click Yes to reset your user settings and continue." & vbNewLine & vbNewLine & _
                   "Click No if you wish to attempt manual repair or to rescue information before proceeding.", _
                   "Corrupt user settings", _
                   MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then

                File.Delete(ConfigFileName)
                My.MySettings.Default.Reload()
            End If
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Public counterpart of the save done on closing. It writes the same format and handles a
    ''' corrupt settings file the same way.
    ''' </summary>
    Public Sub SaveViewColumns()
        Dim intCtr As Integer
        Dim strList As Specialized.StringCollection
        Dim column As DataGridViewColumn
        Dim ConfigFileName As String

        Try
            strList = New Specialized.StringCollection

            intCtr = 0
            For Each column In dgvCCPList.Columns
                strList.Add(String.Format("{0},{1},{2},{3},{4}", column.DisplayIndex.ToString("D2"), column.Name.ToString, column.Width, column.Visible, intCtr))
                intCtr = intCtr + 1
            Next

            My.MySettings.Default.OUTDataGridViewFormColumnName = strList
            My.MySettings.Default.Save()
        Catch ex As ConfigurationException
            ConfigFileName = ex.Filename.ToString
            If MessageBox.Show("OUTPMT/OUTUPT - CCP Explorer has detected that your user settings file has become corrupted." & _
                   "This may be due to a crash or improper exiting of the program. OUTPMT/OUTUPT - CCP Explorer must reset your user settings in order to continue." & vbNewLine & vbNewLine & _
                   "Click Yes to reset your user settings and continue." & vbNewLine & vbNewLine & _
                   "Click No if you wish to attempt manual repair or to rescue information before proceeding.", _
                   "Corrupt user settings", _
                   MessageBoxButtons.YesNo, MessageBoxIcon.Error) = Windows.Forms.DialogResult.Yes Then

                File.Delete(ConfigFileName)
                My.MySettings.Default.Reload()
            End If
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Sets each row's font from that permit's print indicator. Errors are logged, and the
    ''' remaining rows keep their current font.
    ''' </summary>
    Private Sub Change_DataGridView_RowFont()
        Dim j As Integer = 0
        Dim objectOut As QuareVel.UC.TradeNetMessage
        Try
            If Not mbsCCP Is Nothing AndAlso mbsCCP.Count <> 0 Then
                ' The progress bar advances one step per grid row.
                ToolStripProgressBar1.Maximum = mbsCCP.Count

                For j = 0 To dgvCCPList.Rows.Count - 1
                    ' This loads one record per grid row, so the cost grows with the row count. A
                    ' Nothing value in cell 0 or 2 throws, which stops the loop and leaves the
                    ' remaining rows in their current font.
                    objectOut = New QuareVel.UC.TradeNetMessage(dgvCCPList.Rows(j).Cells(0).Value.ToString, mstrCRNumber, mstrUserID, dgvCCPList.Rows(j).Cells(2).Value.ToString, True)
                    objectOut.LoadRecord()
                    ' Printed permits are shown in bold at 7.25 point and the others regular at
                    ' 8.25 point. Keep the two sizes together if changing the font.
                    If objectOut.PermitPrintIndicator Then
                        dgvCCPList.Rows(j).DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 7.25!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                    Else
                        dgvCCPList.Rows(j).DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    End If
                    ToolStripProgressBar1.PerformStep()
                Next
            End If
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            objectOut = Nothing
        End Try
    End Sub
#End Region

End Class
