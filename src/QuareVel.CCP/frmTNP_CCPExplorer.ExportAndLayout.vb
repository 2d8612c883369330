Imports QuareVel.UC
Imports System.IO
Imports System.Collections.Specialized
Imports System.Configuration
Imports System.Threading

Partial Public Class frmTNP_CCPExplorer
    Inherits System.Windows.Forms.Form

#Region "TNP ADDITIONS"

    ''' <summary>
    ''' Exports every selected TNPPMT or TNPUPT row as an RTF permit into C:\CCP\, one file per row,
    ''' named by the permit number in column 0.
    ''' </summary>
    Private Sub ExportPermitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportPermitToolStripMenuItem.Click

        Dim lintIndex As Integer = 0
        Dim lintDgvRowIndex As Integer = 0
        Dim lintTotalRecords As Integer

        Dim lstrMessageType As String = ""
        Dim lstrExportFolderPath As String = ""
        Dim lstrCCPNumber As String = ""

        lstrExportFolderPath = "C:\CCP\"

        ' The folder is created once, before any row is exported, so every export targets an
        ' existing directory.
        If Not Directory.Exists("C:\CCP") Then

            Directory.CreateDirectory("C:\CCP")

        End If

        SaveFileDialog1.InitialDirectory = lstrExportFolderPath

        '=======================================================================
        '--------Export Permit into PC after complete with export---------------
        '=======================================================================

        Try

            'Get the row count from DataGridView
            lintTotalRecords = Me.dgvCCPList.Rows.GetRowCount(DataGridViewElementStates.Selected)

            ' One step per selected row, so the bar reaches Maximum after the last row. With no
            ' rows selected the loop is skipped and the success message still appears.
            Me.ToolStripProgressBar1.Maximum = lintTotalRecords
            Me.ToolStripProgressBar1.Visible = True
            Me.ToolStripProgressBar1.Step = 1
            Me.ToolStripProgressBar1.Value = 0

            For lintIndex = 0 To lintTotalRecords - 1

                'Get the last row index for SelectedRow
                lintDgvRowIndex = dgvCCPList.Rows.IndexOf(dgvCCPList.SelectedRows(lintIndex))

                'Get the message type from the cell data
                lstrMessageType = dgvCCPList.Rows(lintDgvRowIndex).Cells(2).FormattedValue.ToString.Trim

                'Get the ccp number from the cell data
                lstrCCPNumber = dgvCCPList.Rows(lintDgvRowIndex).Cells(0).FormattedValue.ToString.Trim

                'Set the last DataGridView row selected
                dgvCCPList.SelectedRows(lintIndex).Selected = True

                'This section use to export a Cargo Clearance Permit RTF file into a path which is C:\CCP\
                Select Case lstrMessageType

                    ' Matched exactly against the trimmed text of column 2. Rows of any other
                    ' type, and rows whose report fails to load, produce no file but still advance
                    ' the progress bar.
                    Case "TNPPMT"

                        Dim cCCP As New QuareVel.UC.TranshipmentMovementPermit
                        Dim CCPPrintOutPut As New CrystalDecisions.Shared.DiskFileDestinationOptions
                        Dim lstrExportFileName As String = ""

                        'Set up the save file dialog
                        With SaveFileDialog1

                            'PC folder which is C:\CCP\
                            .InitialDirectory = lstrExportFolderPath
                            .DereferenceLinks = False

                            .Filter = "Rich Text Format (*.rtf)|*.rtf"
                            .DefaultExt = "*.rtf"
                            .AddExtension = True
                            .FilterIndex = 1
                            .RestoreDirectory = True

                            'Default filename is based on the CCP number
                            .FileName = lstrCCPNumber
                            .OverwritePrompt = True
                            .SupportMultiDottedExtensions = True

                            ' The path is built straight from FileName as just set. For example
                            ' number 12345 gives C:\CCP\12345.rtf, and two rows with the same
                            ' number write the same path.
                            lstrExportFileName = lstrExportFolderPath + SaveFileDialog1.FileName + ".rtf"

                        End With

                        'Create Report Instance
                        Using CCPReport As New CrystalDecisions.CrystalReports.Engine.ReportDocument

                        'Load the record from Objects
                        cCCP.LoadRecord(lstrCCPNumber, mstrCRNumber, mstrUserID, "TNPPMT")

                        ' The report data must be written before the .rpt is loaded and exported,
                        ' because the report is filled from this output. Certificate and invoices
                        ' are passed as new instances, not taken from the loaded record.
                        CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(cCCP.TranshipmentMovement.Header, cCCP.TranshipmentMovement.HeaderRemarks, cCCP.TranshipmentMovement.HeaderCustomsProcedureCodes, New Certificate, cCCP.TranshipmentMovement.Cargo, cCCP.TranshipmentMovement.CargoTransportEquipments, cCCP.TranshipmentMovement.Transports, cCCP.TranshipmentMovement.Parties, cCCP.TranshipmentMovement.Licences, cCCP.TranshipmentMovement.SupportingDocRefs, New Invoices, cCCP.TranshipmentMovement.Items, cCCP.TranshipmentMovement.Summary, cCCP.Permit)

                        'Load the Report from CargoClearancePermit.rpt which has all the Layout, designs for Cargo Clearance Permit
                        CCPReport.Load(CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory & "CargoClearancePermit.rpt")

                        'Check report is loaded and try to export out the permit from XML file
                        If CCPReport.IsLoaded Then

                            Dim testExtension As String

                            testExtension = System.IO.Path.GetExtension(lstrExportFileName)

                            ' A fresh destination object per row keeps each export pointed at this
                            ' row's file.
                            CCPPrintOutPut = New CrystalDecisions.Shared.DiskFileDestinationOptions
                            CCPPrintOutPut.DiskFileName = lstrExportFileName

                            ' ExportOptions belongs to this report document, so the settings made
                            ' on it apply to the Export call below.
                            Dim CCPExportOptions As CrystalDecisions.Shared.ExportOptions = CCPReport.ExportOptions
                            With CCPExportOptions
                                'Export to RTF format
                                .DestinationOptions = CCPPrintOutPut
                                .ExportDestinationType = CrystalDecisions.Shared.ExportDestinationType.DiskFile
                                .ExportFormatType = CrystalDecisions.Shared.ExportFormatType.RichText
                            End With

                            Try

                                'Do Export out the permit to PC
                                CCPReport.Export()

                            Catch ex As Exception
                                ' The first failed export stops the whole batch. Files already
                                ' written stay, and the success message is not shown.
                                MessageBox.Show("TradeConnect Export Error: " & ex.Message, "Export Permit - TNPPMT/TNPUPT", MessageBoxButtons.OK)
                                Me.ToolStripProgressBar1.Visible = False
                                Exit Sub
                            End Try

                        End If

                        End Using

                    Case "TNPUPT"

                        Dim cCCP As New QuareVel.UC.TranshipmentMovementUpdatePermit
                        Dim CCPPrintOutPut As New CrystalDecisions.Shared.DiskFileDestinationOptions
                        Dim lstrExportFileName As String = ""

                        'Set up the save file dialog
                        With SaveFileDialog1

                            'PC folder which is C:\CCP\
                            .InitialDirectory = lstrExportFolderPath
                            .DereferenceLinks = False

                            .Filter = "Rich Text Format (*.rtf)|*.rtf"
                            .DefaultExt = "*.rtf"
                            .AddExtension = True
                            .FilterIndex = 1
                            .RestoreDirectory = True

                            'Default filename is based on the CCP number
                            .FileName = lstrCCPNumber
                            .OverwritePrompt = True
                            .SupportMultiDottedExtensions = True

                            lstrExportFileName = lstrExportFolderPath + SaveFileDialog1.FileName + ".rtf"

                        End With

                        'Create Report Instance
                        Using CCPReport As New CrystalDecisions.CrystalReports.Engine.ReportDocument

                        'Load the record from Objects
                        cCCP.LoadRecord(lstrCCPNumber, mstrCRNumber, mstrUserID, "TNPUPT")

                        ' Same as the new-permit path, plus the amendment section taken from
                        ' UpdateTranshipmentMovement.
                        CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport(cCCP.TranshipmentMovement.Header, cCCP.TranshipmentMovement.HeaderRemarks, cCCP.TranshipmentMovement.HeaderCustomsProcedureCodes, New Certificate, cCCP.TranshipmentMovement.Cargo, cCCP.TranshipmentMovement.CargoTransportEquipments, cCCP.TranshipmentMovement.Transports, cCCP.TranshipmentMovement.Parties, cCCP.TranshipmentMovement.Licences, cCCP.TranshipmentMovement.SupportingDocRefs, New Invoices, cCCP.TranshipmentMovement.Items, cCCP.TranshipmentMovement.Summary, cCCP.Permit, cCCP.UpdateTranshipmentMovement.Amendment)

                        'Load the Report from CargoClearanceAmendmentPermit.rpt which has all the Layout, designs for the amended Cargo Clearance Permit
                        CCPReport.Load(CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory & "CargoClearanceAmendmentPermit.rpt")

                        'Check report is loaded and try to export out the permit from XML file
                        If CCPReport.IsLoaded Then

                            Dim testExtension As String

                            testExtension = System.IO.Path.GetExtension(lstrExportFileName)

                            CCPPrintOutPut = New CrystalDecisions.Shared.DiskFileDestinationOptions
                            CCPPrintOutPut.DiskFileName = lstrExportFileName

                            Dim CCPExportOptions As CrystalDecisions.Shared.ExportOptions = CCPReport.ExportOptions
                            With CCPExportOptions
                                'Export to RTF format
                                .DestinationOptions = CCPPrintOutPut
                                .ExportDestinationType = CrystalDecisions.Shared.ExportDestinationType.DiskFile
                                .ExportFormatType = CrystalDecisions.Shared.ExportFormatType.RichText
                            End With

                            Try

                                'Do Export out the permit to PC
                                CCPReport.Export()

                            Catch ex As Exception
                                MessageBox.Show("TradeConnect Export Error: " & ex.Message, "Export Permit - TNPPMT/TNPUPT", MessageBoxButtons.OK)
                                Me.ToolStripProgressBar1.Visible = False
                                Exit Sub
                            End Try

                        End If

                        End Using

                End Select

                ToolStripProgressBar1.PerformStep()

            Next

            Me.ToolStripProgressBar1.Visible = False
            MessageBox.Show("Permit Export successfully to C:\CCP\ folder.", "Export Permit - TNPPMT/TNPUPT", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)


        Catch ex As Exception

            ' Failures in loading the record, writing the report data or loading the .rpt end the
            ' batch here. They are always logged to the error database, and also logged locally
            ' when the user is an administrator.
            MessageBox.Show("TradEConnect Error at TNP_CCP Export: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)

        End Try

        ' Runs on both the success and the error path, so the bar is hidden either way.
        Me.ToolStripProgressBar1.Visible = False


    End Sub

    ''' <summary>
    ''' Exports one selected permit to C:\CCP\ and opens a new mail message through the default
    ''' mailto handler, then sends keystrokes to attach the file.
    ''' </summary>
    Private Sub EmailToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EmailToolStripMenuItem.Click

        Dim lintIndex As Integer = 0
        Dim lintDgvRowIndex As Integer = 0
        Dim lintTotalRecords As Integer

        Dim lstrMessageType As String = ""
        Dim lstrExportFolderPath As String = ""
        Dim lstrCCPNumber As String = ""
        Dim lintCounter As Integer = 0

        lstrExportFolderPath = "C:\CCP\"

        If Not Directory.Exists("C:\CCP") Then

            Directory.CreateDirectory("C:\CCP")

        End If

        Try

        Catch ex As Exception

        End Try

        Try

            'If Selected 1 record Sub will only execute
            If Not mbsCCP Is Nothing Then
                If Not mbsCCP.Current Is Nothing Then

                    'Get the row count from DataGridView
                    lintTotalRecords = Me.dgvCCPList.Rows.GetRowCount(DataGridViewElementStates.Selected)

                    ' Exactly one selected row is expected. With none, SelectedRows(0) below
                    ' throws, and the outer handler resets the cursor and shows the error.
                    If lintTotalRecords > 1 Then

                        MessageBox.Show("Please select only 1 record.", "E-mail - TNPPMT/TNPUPT", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If

                    'Get the last row index for SelectedRow
                    lintDgvRowIndex = dgvCCPList.Rows.IndexOf(dgvCCPList.SelectedRows(lintIndex))

                    'Get the message type from the cell data
                    lstrMessageType = dgvCCPList.Rows(lintDgvRowIndex).Cells(2).FormattedValue.ToString

                    'Get the ccp number from the cell data
                    lstrCCPNumber = dgvCCPList.Rows(lintDgvRowIndex).Cells(0).FormattedValue.ToString

                    'Set the last DataGridView row selected
                    dgvCCPList.SelectedRows(lintIndex).Selected = True

                    'This section use to export a Cargo Clearance Permit RTF file into a path which is C:\CCP\ and e-mail it
                    Select Case mstrItemMenuSelect
                        Case "TNPPMT"

                            Dim cCCP As New QuareVel.UC.TranshipmentMovementPermit
                            Dim CCPPrintOutPut As New CrystalDecisions.Shared.DiskFileDestinationOptions
                            Dim lstrExportFileName As String = ""

                            ' The wait cursor is set here, and every exit path below returns it to
                            ' the default.
                            Cursor = Cursors.WaitCursor

                            'Set up the save file dialog
                            With SaveFileDialog1

                                'PC folder which is C:\CCP\
                                .InitialDirectory = lstrExportFolderPath
                                .DereferenceLinks = False

                                .Filter = "Rich Text Format (*.rtf)|*.rtf"
                                .DefaultExt = "*.rtf"
                                .AddExtension = True
                                .FilterIndex = 1
                                .RestoreDirectory = True

                                'Default filename is based on the CCP number
                                .FileName = lstrCCPNumber
                                .OverwritePrompt = True
                                .SupportMultiDottedExtensions = True

                                lstrExportFileName = lstrExportFolderPath + SaveFileDialog1.FileName + ".rtf"

                            End With

                            ' The loop body runs once per selected row, and the check above limits
                            ' that to one.
                            For Each row As DataGridViewRow In dgvCCPList.SelectedRows

                                lintCounter += 1

                                'Create Report Instance
                                Using CCPReport As New CrystalDecisions.CrystalReports.Engine.ReportDocument

                                'Load the record from Objects
                                cCCP.LoadRecord(lstrCCPNumber, mstrCRNumber, mstrUserID, "TNPPMT")

                                CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(cCCP.TranshipmentMovement.Header, cCCP.TranshipmentMovement.HeaderRemarks, cCCP.TranshipmentMovement.HeaderCustomsProcedureCodes, New Certificate, cCCP.TranshipmentMovement.Cargo, cCCP.TranshipmentMovement.CargoTransportEquipments, cCCP.TranshipmentMovement.Transports, cCCP.TranshipmentMovement.Parties, cCCP.TranshipmentMovement.Licences, cCCP.TranshipmentMovement.SupportingDocRefs, New Invoices, cCCP.TranshipmentMovement.Items, cCCP.TranshipmentMovement.Summary, cCCP.Permit)

                                'Load the Report from CargoClearancePermit.rpt which has all the Layout, designs for Cargo Clearance Permit
                                CCPReport.Load(CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory & "CargoClearancePermit.rpt")

                                'Check report is loaded and try to export out the permit from XML file
                                If CCPReport.IsLoaded Then

                                    Dim testExtension As String

                                    testExtension = System.IO.Path.GetExtension(lstrExportFileName)

                                    CCPPrintOutPut = New CrystalDecisions.Shared.DiskFileDestinationOptions
                                    CCPPrintOutPut.DiskFileName = lstrExportFileName

                                    Dim CCPExportOptions As CrystalDecisions.Shared.ExportOptions = CCPReport.ExportOptions
                                    With CCPExportOptions
                                        'Export to RTF format
                                        .DestinationOptions = CCPPrintOutPut
                                        .ExportDestinationType = CrystalDecisions.Shared.ExportDestinationType.DiskFile
                                        .ExportFormatType = CrystalDecisions.Shared.ExportFormatType.RichText
                                    End With

                                    Try

                                        'Do Export out the permit to PC
                                        CCPReport.Export()

                                    Catch ex As Exception
                                        Cursor = Cursors.Default
                                        MessageBox.Show("TradeConnect Export Error: " & ex.Message, "E-mail - TNPPMT/TNPUPT", MessageBoxButtons.OK)
                                        Exit Sub
                                    End Try

                                End If

                                End Using

                            Next

                            ' Uri.EscapeDataString keeps the permit number from breaking the
                            ' mailto URI, e.g. "AB 12" becomes "AB%2012".
                            Try

                                'Set the begining of the mailto url

                                Dim strMailTo As String = "mailto:?subject=Emailing Permit : " + Uri.EscapeDataString(SaveFileDialog1.FileName) + "&Body="

                                'Open a new mail message in the default mail client
                                Diagnostics.Process.Start(strMailTo)


                                ' Process.Start returns before the mail window is ready, and this
                                ' one-second pause on the UI thread is the only wait. SendKeys
                                ' types into whichever window has focus when it runs.
                                Thread.Sleep(1000)

                                'Send keys to the active window to insert the exported file as an attachment
                                SendKeys.Send("%ia" + lstrExportFileName + "{TAB}{TAB}{ENTER}")

                            Catch ex As Exception

                                Cursor = Cursors.Default
                                ' Any failure opening the mail client or sending the keys ends
                                ' here. The exported file stays in C:\CCP\.
                                MessageBox.Show("Please check Outlook email configuration.", "E-mail - TNPPMT/TNPUPT", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            End Try

                            Cursor = Cursors.Default

                        Case "TNPUPT"

                            Dim cCCP As New QuareVel.UC.TranshipmentMovementUpdatePermit
                            Dim CCPPrintOutPut As New CrystalDecisions.Shared.DiskFileDestinationOptions
                            Dim lstrExportFileName As String = ""

                            Cursor = Cursors.WaitCursor

                            'Set up the save file dialog
                            With SaveFileDialog1

                                'PC folder which is C:\CCP\
                                .InitialDirectory = lstrExportFolderPath
                                .DereferenceLinks = False

                                .Filter = "Rich Text Format (*.rtf)|*.rtf"
                                .DefaultExt = "*.rtf"
                                .AddExtension = True
                                .FilterIndex = 1
                                .RestoreDirectory = True

                                'Default filename is based on the CCP number
                                .FileName = lstrCCPNumber
                                .OverwritePrompt = True
                                .SupportMultiDottedExtensions = True

                                lstrExportFileName = lstrExportFolderPath + SaveFileDialog1.FileName + ".rtf"

                            End With

                            For Each row As DataGridViewRow In dgvCCPList.SelectedRows

                                lintCounter += 1

                                'Create Report Instance
                                Using CCPReport As New CrystalDecisions.CrystalReports.Engine.ReportDocument

                                'Load the record from Objects
                                cCCP.LoadRecord(lstrCCPNumber, mstrCRNumber, mstrUserID, "TNPUPT")

                                CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport(cCCP.TranshipmentMovement.Header, cCCP.TranshipmentMovement.HeaderRemarks, cCCP.TranshipmentMovement.HeaderCustomsProcedureCodes, New Certificate, cCCP.TranshipmentMovement.Cargo, cCCP.TranshipmentMovement.CargoTransportEquipments, cCCP.TranshipmentMovement.Transports, cCCP.TranshipmentMovement.Parties, cCCP.TranshipmentMovement.Licences, cCCP.TranshipmentMovement.SupportingDocRefs, New Invoices, cCCP.TranshipmentMovement.Items, cCCP.TranshipmentMovement.Summary, cCCP.Permit, cCCP.UpdateTranshipmentMovement.Amendment)

                                'Load the Report from CargoClearanceAmendmentPermit.rpt which has all the Layout, designs for the amended Cargo Clearance Permit
                                CCPReport.Load(CalnoRix.Utilities.CalnoRixRegReader.getDatabaseDirectory & "CargoClearanceAmendmentPermit.rpt")

                                'Check report is loaded and try to export out the permit from XML file
                                If CCPReport.IsLoaded Then

                                    Dim testExtension As String

                                    testExtension = System.IO.Path.GetExtension(lstrExportFileName)

                                    CCPPrintOutPut = New CrystalDecisions.Shared.DiskFileDestinationOptions
                                    CCPPrintOutPut.DiskFileName = lstrExportFileName

                                    Dim CCPExportOptions As CrystalDecisions.Shared.ExportOptions = CCPReport.ExportOptions
                                    With CCPExportOptions
                                        'Export to RTF format
                                        .DestinationOptions = CCPPrintOutPut
                                        .ExportDestinationType = CrystalDecisions.Shared.ExportDestinationType.DiskFile
                                        .ExportFormatType = CrystalDecisions.Shared.ExportFormatType.RichText
                                    End With

                                    Try

                                        'Do Export out the permit to PC
                                        CCPReport.Export()

                                    Catch ex As Exception
                                        Cursor = Cursors.Default
                                        MessageBox.Show("TradeConnect Export Error: " & ex.Message, "E-mail - TNPPMT/TNPUPT", MessageBoxButtons.OK)
                                        Exit Sub
                                    End Try

                                End If

                                End Using

                            Next

                            Try

                                'Set the begining of the mailto url

                                Dim strMailTo As String = "mailto:?subject=Emailing Permit : " + Uri.EscapeDataString(SaveFileDialog1.FileName) + "&Body="

                                'Open a new mail message in the default mail client
                                Diagnostics.Process.Start(strMailTo)


                                Thread.Sleep(1000)

                                'Send keys to the active window to insert the exported file as an attachment
                                SendKeys.Send("%ia" + lstrExportFileName + "{TAB}{TAB}{ENTER}")

                            Catch ex As Exception

                                Cursor = Cursors.Default
                                MessageBox.Show("Please check Outlook email configuration.", "E-mail - TNPPMT/TNPUPT", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            End Try

                            Cursor = Cursors.Default

                    End Select

                End If
            End If

        Catch ex As Exception
            ' Errors reaching this point are shown and logged, and the cursor is restored.
            Cursor = Cursors.Default
            MessageBox.Show("TradEConnect Error at TNP_CCP E-mail: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)

        End Try
        Cursor = Cursors.Default

    End Sub

    Private Sub LoadLastSavedColumns()

        Try
            If My.Settings.TNPDataGridViewFormColumnName IsNot Nothing Then
                Dim tempcol As StringCollection = My.Settings.TNPDataGridViewFormColumnName

                ' With an empty saved collection the array has no elements and no column is
                ' changed.
                Dim strarr(tempcol.Count - 1) As String
                tempcol.CopyTo(strarr, 0)
                'For sorting the datagridview columns
                Array.Sort(strarr)
                Dim s As String
                For Each s In strarr
                    ' Fields are read by position after splitting on commas, so a column name
                    ' containing a comma would shift width, visibility and index into the wrong
                    ' fields.
                    Dim strsplt() As String = s.Split(",")
                    ' Field 4 is the column's position in dgvCCPList.Columns when the layout was
                    ' saved. The saved layout must come from the same column set, or this index
                    ' can fall outside the collection and the exception is rethrown to the caller.
                    Dim tempindex As Integer = Integer.Parse(strsplt(4))

                    ' Setting one column's DisplayIndex shifts the others. Applying the saved
                    ' values in ascending display order, as sorted above, makes the final order
                    ' match the saved one.
                    dgvCCPList.Columns(tempindex).DisplayIndex = Integer.Parse(strsplt(0))
                    dgvCCPList.Columns(tempindex).Name = strsplt(1).ToString()
                    dgvCCPList.Columns(tempindex).Width = Integer.Parse(strsplt(2))
                    dgvCCPList.Columns(tempindex).Visible = Boolean.Parse(strsplt(3))
                Next

            End If
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' The grid layout is saved on every close, using the same format as SaveViewColumns.
    ''' </summary>
    Private Sub frmCCPExplorer_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try

            Dim tempcol As StringCollection
            tempcol = New StringCollection


            Dim ctr As Integer = 0

            For Each col As DataGridViewColumn In dgvCCPList.Columns

                ' DisplayIndex is padded to two digits so that Array.Sort in LoadLastSavedColumns,
                ' which compares strings, orders entries by display position. For example "02,..."
                ' sorts before "10,...", but unpadded "10" would sort before "2". The order holds
                ' only while display indexes stay below 100.
                tempcol.Add(String.Format("{0},{1},{2},{3},{4}", col.DisplayIndex.ToString("D2"), col.Name.ToString(), col.Width, col.Visible, ctr))

                ctr += 1

            Next

            My.Settings.TNPDataGridViewFormColumnName = tempcol
            My.Settings.Save()

        Catch ex As System.Configuration.ConfigurationException

            ' Filename is the settings file that failed to load. Deleting it and reloading drops
            ' every saved user setting, not only the column layout. Choosing No leaves the file as
            ' it is, and the form still closes.
            Dim strFilename As String = ex.Filename.ToString()
            Dim oResult As DialogResult

            oResult = MessageBox.Show("TNPPMT/TNPUPT - CCP Explorer has detected that your user settings file has become corrupted." & _
                          "This may be due to a crash or improper exiting of the program. TNPPMT/TNPUPT - CCP Explorer must reset " & _
                          "your user settings in order to continue." & _
                          vbCrLf & vbCrLf & _
                          "Click Yes to reset your user settings and continue." & _
                          vbCrLf & vbCrLf & _
                          "Click No if you wish to attempt manual repair or to rescue information before proceeding.", _
                          "Corrupt user settings", _
                          MessageBoxButtons.YesNo, _
                          MessageBoxIcon.Error)

            If oResult = Windows.Forms.DialogResult.Yes Then
                System.IO.File.Delete(strFilename)
                My.Settings.Reload()
            End If

        End Try

    End Sub

    Private Sub RetoreDefaultsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RetoreDefaultsToolStripMenuItem.Click

        Try

            ' Reset returns all user settings to their defaults. The grid is rebound to show
            ' them, so closing saves them.
            My.Settings.Reset()
            Call All_Load_List_Choices()

        Catch ex As System.Configuration.ConfigurationException

            Dim strFilename As String = ex.Filename.ToString()
            Dim oResult As DialogResult

            oResult = MessageBox.Show("TNPPMT/TNPUPT - CCP Explorer has detected that your user settings file has become corrupted." & _
                          "This may be due to a crash or improper exiting of the program. TNPPMT/TNPUPT - CCP Explorer must reset " & _
                          "your user settings in order to continue." & _
                          vbCrLf & vbCrLf & _
                          "Click Yes to reset your user settings and continue." & _
                          vbCrLf & vbCrLf & _
                          "Click No if you wish to attempt manual repair or to rescue information before proceeding.", _
                          "Corrupt user settings", _
                          MessageBoxButtons.YesNo, _
                          MessageBoxIcon.Error)

            If oResult = Windows.Forms.DialogResult.Yes Then
                ' As when closing, deleting the file discards all saved user settings before they
                ' are reloaded.
                System.IO.File.Delete(strFilename)
                My.Settings.Reload()
            End If

        End Try

    End Sub

    Sub SaveViewColumns()

        Try

            Dim tempcol As StringCollection
            tempcol = New StringCollection

            Dim ctr As Integer = 0


            For Each col As DataGridViewColumn In dgvCCPList.Columns

                ' This must produce exactly the format written in FormClosing and parsed by
                ' LoadLastSavedColumns: display index, name, width, visibility, position. For
                ' example a column at position 3, shown first, 100 wide and visible becomes
                ' "01,colName,100,True,3".
                tempcol.Add(String.Format("{0},{1},{2},{3},{4}", col.DisplayIndex.ToString("D2"), col.Name.ToString(), col.Width, col.Visible, ctr))

                ctr += 1

            Next

            My.Settings.TNPDataGridViewFormColumnName = tempcol
            My.Settings.Save()

        Catch ex As System.Configuration.ConfigurationException

            Dim strFilename As String = ex.Filename.ToString()
            Dim oResult As DialogResult

            oResult = MessageBox.Show("TNPPMT/TNPUPT - CCP Explorer has detected that your user settings file has become corrupted." & _
                            "This may be due to a crash or improper exiting of the program. TNPPMT/TNPUPT - CCP Explorer must reset " & _
                            "your user settings in order to continue." & _
                            vbCrLf & vbCrLf & _
                            "Click Yes to reset your user settings and continue." & _
                            vbCrLf & vbCrLf & _
                            "Click No if you wish to attempt manual repair or to rescue information before proceeding.", _
                            "Corrupt user settings", _
                            MessageBoxButtons.YesNo, _
                            MessageBoxIcon.Error)

            If oResult = Windows.Forms.DialogResult.Yes Then
                ' Deleting the file discards all saved user settings before they are reloaded.
                System.IO.File.Delete(strFilename)
                My.Settings.Reload()
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Loads each row's message record to decide its font: bold 7.25 pt when the permit print
    ''' indicator is set, regular 8.25 pt otherwise. That is one record load per grid row.
    ''' </summary>
    Private Sub Change_DataGridView_RowFont()

        Dim lintCounter As Integer = 0
        Dim lCargoClearanceMessage As QuareVel.UC.TradeNetMessage

        Try
            ' Checks the binding source count, while the loop below walks the grid's rows.
            If mbsCCP IsNot Nothing AndAlso mbsCCP.Count <> 0 Then

                For lintCounter = 0 To dgvCCPList.Rows.Count - 1

                    ' Column 0 holds the permit number and column 2 the message type, the same
                    ' positions the export uses. An empty cell value throws here.
                    lCargoClearanceMessage = New QuareVel.UC.TradeNetMessage(dgvCCPList.Rows.Item(lintCounter).Cells(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                    lCargoClearanceMessage.MessageType = dgvCCPList.Rows.Item(lintCounter).Cells(2).Value.ToString
                    lCargoClearanceMessage.LoadRecord()

                    If lCargoClearanceMessage.PermitPrintIndicator Then
                        dgvCCPList.Rows.Item(lintCounter).DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 7.25!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                    Else
                        dgvCCPList.Rows.Item(lintCounter).DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    End If

                Next

            End If

        Catch ex As Exception

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)

        Finally

            lCargoClearanceMessage = Nothing

        End Try

    End Sub

#End Region

End Class
