Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Forms
Imports System.IO
Imports System.Threading
Imports TradEConnectUC
Imports TradEConnectDC
Imports QuareVel.UC
Imports QuareVel
Imports QuareVel.My
Imports TradEConnectDC.COMMON
Imports CreateXML
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.Configuration
Imports CalnoRix.Windows.Control.Others
Imports CalnoRix.Windows.Control


Partial Public Class frmINP_CCPExplorer
    Inherits System.Windows.Forms.Form

    Private Sub ExportPermitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportPermitToolStripMenuItem.Click
        Dim i As Integer, iRowIndex As Integer
        iRowIndex = 0
        Dim iTotalRecords As Integer
        Dim strAction As String = ""
        Dim strFilePath As String
        Dim strPermitRef As String
        Dim strCCPNumber As String = ""
        i = 0
        strPermitRef = ""
        ' All exports go to this fixed folder, which is created if it does not exist.
        strFilePath = "C:\CCP\"

        If Not Directory.Exists("C:\CCP") Then
            Directory.CreateDirectory("C:\CCP")
        End If

        SaveFileDialog1.InitialDirectory = strFilePath

        Try
            ' Rows are handled in SelectedRows order. The progress bar steps once per selected
            ' row, including rows whose action is neither INPPMT nor INPUPT, which produce no
            ' file.
            iTotalRecords = dgvCCPList.Rows.GetRowCount(DataGridViewElementStates.Selected)

            ToolStripProgressBar1.Maximum = iTotalRecords
            ToolStripProgressBar1.Visible = True
            ToolStripProgressBar1.Step = 1
            ToolStripProgressBar1.Value = 0

            ' With no selection the loop does not run, and the success message still appears.
            For i = 0 To iTotalRecords - 1
                iRowIndex = dgvCCPList.Rows.IndexOf(dgvCCPList.SelectedRows(i))
                ' Column 2 holds the message type and column 0 the CCP number;
                ' Change_DataGridView_RowFont reads the same columns.
                strAction = dgvCCPList.Rows(iRowIndex).Cells(2).FormattedValue.ToString.Trim
                strCCPNumber = dgvCCPList.Rows(iRowIndex).Cells(0).FormattedValue.ToString.Trim
                dgvCCPList.SelectedRows(i).Selected = True

                Select Case strAction

                    Case "INPPMT"

                        Dim InP As New InNonPaymentPermit
                        Dim Crystal As New CrystalDecisions.Shared.DiskFileDestinationOptions
                        Dim ExportOptions As CrystalDecisions.Shared.ExportOptions
                        Dim DestinationPath As String = ""

                        With SaveFileDialog1
                            .InitialDirectory = strFilePath
                            .DereferenceLinks = False
                            .Filter = "Rich Text Format (*.rtf)|*.rtf"
                            .DefaultExt = "*.rtf"
                            .AddExtension = True
                            .FilterIndex = 1
                            .RestoreDirectory = True
                            .FileName = strCCPNumber
                            .OverwritePrompt = True
                            .SupportMultiDottedExtensions = True
                        End With
                        ' The dialog is configured but not shown here, so the file name is the CCP
                        ' number; for example, "12345" gives C:\CCP\12345.rtf.
                        DestinationPath = strFilePath & SaveFileDialog1.FileName & ".rtf"

                        Dim CryRpt As New ReportDocument

                        InP.LoadRecord(strCCPNumber, mstrCRNumber, mstrUserID)
                        ' The declaration is written before the report is loaded; this method sets
                        ' no other data source on the report.
                        NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(InP.InNonPayment.Header, InP.InNonPayment.HeaderRemarks, InP.InNonPayment.HeaderCustomsProcedureCodes, New Certificate, InP.InNonPayment.Cargo, InP.InNonPayment.CargoTransportEquipments, InP.InNonPayment.Transports, InP.InNonPayment.Parties, InP.InNonPayment.Licences, InP.InNonPayment.SupportingDocRefs, InP.InNonPayment.Invoices, InP.InNonPayment.Items, InP.InNonPayment.Summary, InP.Permit)

                        ' The template is read from the database directory given by
                        ' CalnoRixRegReader. If it does not load, the row is skipped without a
                        ' message and still counts toward the success message.
                        CryRpt.Load(CalnoRixRegReader.getDatabaseDirectory() & "CargoClearancePermit.rpt")
                        If CryRpt.IsLoaded Then

                            Dim extension As String = System.IO.Path.GetExtension(DestinationPath)

                            Crystal = New CrystalDecisions.Shared.DiskFileDestinationOptions
                            Crystal.DiskFileName = DestinationPath
                            ExportOptions = CryRpt.ExportOptions
                            With ExportOptions
                                .DestinationOptions = Crystal
                                .ExportDestinationType = CrystalDecisions.Shared.ExportDestinationType.DiskFile
                                .ExportFormatType = CrystalDecisions.Shared.ExportFormatType.RichText

                            End With

                            Try
                                CryRpt.Export()
                            Catch ex As Exception
                                MessageBox.Show("TradeConnect Export Error: " & ex.Message, "Export Permit - INPPMT/INPUPT", MessageBoxButtons.OK)
                                ' This jumps past the success message. Files already written for
                                ' earlier rows remain, and later rows are not exported.
                                CryRpt.Close()
                                CryRpt.Dispose()
                                GoTo ExitExport
                            End Try
                        End If
                        CryRpt.Close()
                        CryRpt.Dispose()

                    Case "INPUPT"

                        Dim InP As New InNonPaymentUpdatePermit
                        Dim Crystal As New CrystalDecisions.Shared.DiskFileDestinationOptions
                        Dim ExportOptions As CrystalDecisions.Shared.ExportOptions
                        Dim DestinationPath As String = ""

                        With SaveFileDialog1
                            .InitialDirectory = strFilePath
                            .DereferenceLinks = False
                            .Filter = "Rich Text Format (*.rtf)|*.rtf"
                            .DefaultExt = "*.rtf"
                            .AddExtension = True
                            .FilterIndex = 1
                            .RestoreDirectory = True
                            .FileName = strCCPNumber
                            .OverwritePrompt = True
                            .SupportMultiDottedExtensions = True
                        End With
                        DestinationPath = strFilePath & SaveFileDialog1.FileName & ".rtf"

                        Dim CryRpt As New ReportDocument

                        InP.LoadRecord(strCCPNumber, mstrCRNumber, mstrUserID)
                        ' Amendments also pass InP.UpdateInNonPayment.Amendment and use the
                        ' amendment template below.
                        NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport(InP.InNonPayment.Header, InP.InNonPayment.HeaderRemarks, InP.InNonPayment.HeaderCustomsProcedureCodes, New Certificate, InP.InNonPayment.Cargo, InP.InNonPayment.CargoTransportEquipments, InP.InNonPayment.Transports, InP.InNonPayment.Parties, InP.InNonPayment.Licences, InP.InNonPayment.SupportingDocRefs, InP.InNonPayment.Invoices, InP.InNonPayment.Items, InP.InNonPayment.Summary, InP.Permit, InP.UpdateInNonPayment.Amendment)
                        CryRpt.Load(CalnoRixRegReader.getDatabaseDirectory() & "CargoClearanceAmendmentPermit.rpt")
                        If CryRpt.IsLoaded Then

                            Dim extension As String = System.IO.Path.GetExtension(DestinationPath)

                            Crystal = New CrystalDecisions.Shared.DiskFileDestinationOptions
                            Crystal.DiskFileName = DestinationPath
                            ExportOptions = CryRpt.ExportOptions
                            With ExportOptions
                                .DestinationOptions = Crystal
                                .ExportDestinationType = CrystalDecisions.Shared.ExportDestinationType.DiskFile
                                .ExportFormatType = CrystalDecisions.Shared.ExportFormatType.RichText

                            End With

                            Try
                                CryRpt.Export()
                            Catch ex As Exception
                                MessageBox.Show("TradeConnect Export Error: " & ex.Message, "Export Permit - INPPMT/INPUPT", MessageBoxButtons.OK)
                                CryRpt.Close()
                                CryRpt.Dispose()
                                GoTo ExitExport
                            End Try
                        End If
                        CryRpt.Close()
                        CryRpt.Dispose()

                End Select

                ToolStripProgressBar1.PerformStep()
            Next
            ToolStripProgressBar1.Visible = False
            MessageBox.Show("Permit Export successfully to " & strFilePath & " folder.", "Export Permit - INPPMT/INPUPT", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at INP_CCP Export: " & ex.Message & ". Error has been logged")
            ' The local log entry is written only for administrators; ErrorDatabase.LogException
            ' runs for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
' This is reached both after normal completion and after an export error, so the progress bar is
' always hidden.
ExitExport:
        ToolStripProgressBar1.Visible = False

    End Sub

    Private Sub SendToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SendToolStripMenuItem.Click
        Dim i As Integer

        Dim iRowIndex As Integer
        Dim iCount As Integer = 0
        iRowIndex = 0
        Dim iTotalRecords As Integer
        Dim strAction As String = ""
        Dim strFilePath As String
        Dim strPermitRef As String
        Dim strCCPNumber As String = ""
        i = 0
        strPermitRef = ""
        strFilePath = "C:\CCP\"
        If Not Directory.Exists("C:\CCP") Then
            Directory.CreateDirectory("C:\CCP")
        End If
        Try
        Catch ex As Exception

        End Try
        Try
            ' Nothing happens unless the binding source has a current item.
            If mbsCCP IsNot Nothing AndAlso mbsCCP.Current IsNot Nothing Then
                'Check iTotalRecords number whether 1 record or more and not allow to send more than 1
                iTotalRecords = dgvCCPList.Rows.GetRowCount(DataGridViewElementStates.Selected)
                ' Only one row may be e-mailed, so the loop below runs once, for that row.
                If iTotalRecords > 1 Then
                    MessageBox.Show("Please select only 1 record.", "E-mail INPPMT/INPUPT", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If

                iRowIndex = dgvCCPList.Rows.IndexOf(dgvCCPList.SelectedRows(i))
                strAction = dgvCCPList.Rows(iRowIndex).Cells(2).FormattedValue.ToString()
                strCCPNumber = dgvCCPList.Rows(iRowIndex).Cells(0).FormattedValue.ToString()
                dgvCCPList.SelectedRows(i).Selected = True

                ' The branch follows mstrItemMenuSelect; any other value exports and sends
                ' nothing.
                Select Case mstrItemMenuSelect

                    Case "INPPMT"

                        Dim InP As New InNonPaymentPermit
                        Dim Crystal As New CrystalDecisions.Shared.DiskFileDestinationOptions
                        Dim ExportOptions As CrystalDecisions.Shared.ExportOptions
                        Dim DestinationPath As String = ""

                        ' The wait cursor must be reset on every way out; each Exit Sub below
                        ' resets it first.
                        Me.Cursor = Cursors.WaitCursor

                        With SaveFileDialog1
                            .InitialDirectory = strFilePath
                            .DereferenceLinks = False
                            .Filter = "Rich Text Format (*.rtf)|*.rtf"
                            .DefaultExt = "*.rtf"
                            .AddExtension = True
                            .FilterIndex = 1
                            .RestoreDirectory = True
                            .FileName = strCCPNumber
                            .OverwritePrompt = True
                            .SupportMultiDottedExtensions = True
                        End With
                        DestinationPath = strFilePath & SaveFileDialog1.FileName & ".rtf"

                        Dim CryRpt As ReportDocument
                        Dim dgr As DataGridViewRow
                        For Each dgr In dgvCCPList.SelectedRows
                            iCount = iCount + 1
                            CryRpt = New ReportDocument

                            InP.LoadRecord(strCCPNumber, mstrCRNumber, mstrUserID)
                            NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationReport(InP.InNonPayment.Header, InP.InNonPayment.HeaderRemarks, InP.InNonPayment.HeaderCustomsProcedureCodes, New Certificate, InP.InNonPayment.Cargo, InP.InNonPayment.CargoTransportEquipments, InP.InNonPayment.Transports, InP.InNonPayment.Parties, InP.InNonPayment.Licences, InP.InNonPayment.SupportingDocRefs, InP.InNonPayment.Invoices, InP.InNonPayment.Items, InP.InNonPayment.Summary, InP.Permit)
                            strPermitRef = InP.HeaderPermitNumber

                            CryRpt.Load(CalnoRixRegReader.getDatabaseDirectory() & "CargoClearancePermit.rpt")
                            If CryRpt.IsLoaded Then

                                Dim extension As String = System.IO.Path.GetExtension(DestinationPath)

                                Crystal = New CrystalDecisions.Shared.DiskFileDestinationOptions
                                Crystal.DiskFileName = DestinationPath
                                ExportOptions = CryRpt.ExportOptions
                                With ExportOptions
                                    .DestinationOptions = Crystal
                                    .ExportDestinationType = CrystalDecisions.Shared.ExportDestinationType.DiskFile
                                    .ExportFormatType = CrystalDecisions.Shared.ExportFormatType.RichText

                                End With

                                Try
                                    CryRpt.Export()
                                Catch ex As Exception
                                    Me.Cursor = Cursors.Default
                                    MessageBox.Show("TradeConnect Export Error: " & ex.Message, "E-mail INPPMT/INPUPT", MessageBoxButtons.OK)
                                    CryRpt.Close()
                                    CryRpt.Dispose()
                                    Exit Sub
                                End Try
                            End If
                            CryRpt.Close()
                            CryRpt.Dispose()


                        Next
                        Try
                            ' The subject reads "Emailing Permit : <CCP number>/<permit number>",
                            ' for example "Emailing Permit : 12345/P6789". The text is not
                            ' URL-encoded and the body is left empty.
                            Dim mailToLink As String = "mailto:?subject=Emailing Permit : " & SaveFileDialog1.FileName & "/" & strPermitRef & "&Body="

                            Process.Start(mailToLink)
                            ' Process.Start returns without waiting for the mail client, and the
                            ' one-second wait is the only delay before the keystrokes. SendKeys
                            ' goes to whichever window is active when it runs.
                            Thread.Sleep(1000)
                            SendKeys.Send("%ia" & DestinationPath & "{TAB}{TAB}{ENTER}")

                        Catch ex As Exception
                            Me.Cursor = Cursors.Default
                            ' Any failure while starting the mail client or sending keys lands
                            ' here; the file already exported stays in C:\CCP.
                            MessageBox.Show("Please check Outlook email configuration.", "E-mail INPPMT/INPUPT", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End Try
                        Me.Cursor = Cursors.Default


                    Case "INPUPT"

                        Dim InP As New InNonPaymentUpdatePermit
                        Dim Crystal As New CrystalDecisions.Shared.DiskFileDestinationOptions
                        Dim ExportOptions As CrystalDecisions.Shared.ExportOptions
                        Dim DestinationPath As String = ""

                        Me.Cursor = Cursors.WaitCursor

                        With SaveFileDialog1
                            .InitialDirectory = strFilePath
                            .DereferenceLinks = False
                            .Filter = "Rich Text Format (*.rtf)|*.rtf"
                            .DefaultExt = "*.rtf"
                            .AddExtension = True
                            .FilterIndex = 1
                            .RestoreDirectory = True
                            .FileName = strCCPNumber
                            .OverwritePrompt = True
                            .SupportMultiDottedExtensions = True
                        End With
                        DestinationPath = strFilePath & SaveFileDialog1.FileName & ".rtf"

                        Dim CryRpt As ReportDocument
                        Dim dgr As DataGridViewRow
                        For Each dgr In dgvCCPList.SelectedRows
                            iCount = iCount + 1
                            CryRpt = New ReportDocument

                            InP.LoadRecord(strCCPNumber, mstrCRNumber, mstrUserID)
                            NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationUpdateReport(InP.InNonPayment.Header, InP.InNonPayment.HeaderRemarks, InP.InNonPayment.HeaderCustomsProcedureCodes, New Certificate, InP.InNonPayment.Cargo, InP.InNonPayment.CargoTransportEquipments, InP.InNonPayment.Transports, InP.InNonPayment.Parties, InP.InNonPayment.Licences, InP.InNonPayment.SupportingDocRefs, InP.InNonPayment.Invoices, InP.InNonPayment.Items, InP.InNonPayment.Summary, InP.Permit, InP.UpdateInNonPayment.Amendment)
                            strPermitRef = InP.HeaderPermitNumber

                            CryRpt.Load(CalnoRixRegReader.getDatabaseDirectory() & "CargoClearanceAmendmentPermit.rpt")
                            If CryRpt.IsLoaded Then

                                Dim extension As String = System.IO.Path.GetExtension(DestinationPath)

                                Crystal = New CrystalDecisions.Shared.DiskFileDestinationOptions
                                Crystal.DiskFileName = DestinationPath
                                ExportOptions = CryRpt.ExportOptions
                                With ExportOptions
                                    .DestinationOptions = Crystal
                                    .ExportDestinationType = CrystalDecisions.Shared.ExportDestinationType.DiskFile
                                    .ExportFormatType = CrystalDecisions.Shared.ExportFormatType.RichText

                                End With

                                Try
                                    CryRpt.Export()
                                Catch ex As Exception
                                    Me.Cursor = Cursors.Default
                                    MessageBox.Show("TradeConnect Export Error: " & ex.Message, "E-mail INPPMT/INPUPT", MessageBoxButtons.OK)
                                    CryRpt.Close()
                                    CryRpt.Dispose()
                                    Exit Sub
                                End Try
                            End If
                            CryRpt.Close()
                            CryRpt.Dispose()


                        Next
                        Try
                            Dim mailToLink As String = "mailto:?subject=Emailing Permit : " & SaveFileDialog1.FileName & "/" & strPermitRef & "&Body="

                            Process.Start(mailToLink)
                            Thread.Sleep(1000)
                            SendKeys.Send("%ia" & DestinationPath & "{TAB}{TAB}{ENTER}")

                        Catch ex As Exception
                            Me.Cursor = Cursors.Default
                            MessageBox.Show("Please check Outlook email configuration.", "E-mail INPPMT/INPUPT", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End Try
                        Me.Cursor = Cursors.Default

                End Select

            End If


        Catch ex As Exception
            ' Any other failure, including having no selected row, resets the cursor and is shown
            ' and logged.
            Me.Cursor = Cursors.Default
            MessageBox.Show("TradEConnect Error at INP_CCP E-mail: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub LoadLastSavedColumns()
        Try
            ' Check to see if there is data in MySettings
            If My.Settings.INPDataGridViewFormColumnName IsNot Nothing Then
                ' Sort string 

                ' Put collection in a string array
                Dim str As Specialized.StringCollection = My.Settings.INPDataGridViewFormColumnName
                ' An empty saved collection gives a zero-length array, so no column is touched.
                Dim arrSettings(str.Count - 1) As String
                str.CopyTo(arrSettings, 0)
                ' Sorting only works because each entry starts with the display index padded to
                ' two digits, so "02,..." comes before "10,...". Columns then get their
                ' DisplayIndex in ascending order, and a later assignment does not move a column
                ' placed earlier. The padding keeps this order only for display indexes 0 to 99.
                Array.Sort(arrSettings)
                Dim strSetting As String

                ' Loop through string columns to extract data
                Dim arrValues() As String
                Dim i As Integer
                For i = 0 To arrSettings.Length - 1
                    strSetting = arrSettings(i)
                    ' Get the strings for the column created above,
                    ' split the resulting string on commas, so that each value
                    ' is separate element in the array
                    arrValues = strSetting.Split(",".ToCharArray)
                    ' For each column, apply the saved layout
                    Dim j As Integer = Integer.Parse(arrValues(4))
                    ' The column is found by its stored grid position, not by its name, so a saved
                    ' layout only fits a grid with the same columns in the same order. An index
                    ' out of range throws, and the exception is passed on to the caller.
                    dgvCCPList.Columns(j).DisplayIndex = Integer.Parse(arrValues(0))
                    dgvCCPList.Columns(j).Name = arrValues(1).ToString()
                    dgvCCPList.Columns(j).Width = Integer.Parse(arrValues(2))
                    dgvCCPList.Columns(j).Visible = Boolean.Parse(arrValues(3))
                Next
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub frmCCPExplorer_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim scColumns As New Specialized.StringCollection
            Dim idx As Integer = 0
            For Each col As DataGridViewColumn In dgvCCPList.Columns
                ' This format must match the parse in LoadLastSavedColumns. The display index is
                ' padded with "D2" for sorting, Visible is written as "True" or "False" so
                ' Boolean.Parse can read it back, and idx records the column's position in the
                ' grid.
                scColumns.Add( _
                    String.Format("{0},{1},{2},{3},{4}", _
                                  col.DisplayIndex.ToString("D2"), _
                                  col.Name.ToString(), _
                                  col.Width, col.Visible, idx))
                idx += 1
            Next

            ' This replaces the whole saved layout on close; after Restore Defaults the grid
            ' shows the defaults, so they are what is saved.
            My.Settings.INPDataGridViewFormColumnName = scColumns
            My.Settings.Save()
        Catch ex As ConfigurationException
            Dim sFile As String = ex.Filename.ToString
            Select Case MessageBox.Show _
                ("INPPMT/INPUPT CCP Explorer has detected that your user settings file has become corrupted." _
                 & "This may be due to a crash or improper exiting of the program. " _
                 & "INPPMT/INPUPT CCP Explorer must reset your user settings in order to continue." _
                 & vbCrLf & vbCrLf & "Click Yes to reset your user settings and continue." & vbCrLf & vbCrLf _
                 & "Click No if you wish to attempt manual repair or to rescue information before proceeding.", _
                 "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Error)

                ' Yes deletes the settings file named by the exception and reloads defaults; the
                ' layout being saved is not written again. The form closes whichever button is
                ' chosen.
                Case Windows.Forms.DialogResult.Yes
                    ' Delete the corrupt file and reset
                    IO.File.Delete(sFile)
                    My.Settings.Reload()
                Case Windows.Forms.DialogResult.No
                    ' User opts to handle the file manually
            End Select
        End Try
    End Sub

    Private Sub RetoreDefaultsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RetoreDefaultsToolStripMenuItem.Click
        Try
            ' This restores every user setting, not only the column layout. The grid is rebound
            ' to show the defaults, so closing saves them.
            My.Settings.Reset()
            All_Load_List_Choices()
        Catch ex As ConfigurationException
            Dim sFile As String = ex.Filename.ToString
            Select Case MessageBox.Show _
                ("INPPMT/INPUPT CCP Explorer has detected that your user settings file has become corrupted." _
                 & "This may be due to a crash or improper exiting of the program. " _
                 & "INPPMT/INPUPT CCP Explorer must reset your user settings in order to continue." _
                 & vbCrLf & vbCrLf & "Click Yes to reset your user settings and continue." & vbCrLf & vbCrLf _
                 & "Click No if you wish to attempt manual repair or to rescue information before proceeding.", _
                 "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Error)

                Case Windows.Forms.DialogResult.Yes
                    ' Delete the corrupt file and reset
                    IO.File.Delete(sFile)
                    My.Settings.Reload()
                Case Windows.Forms.DialogResult.No
                    ' User opts to handle the file manually
            End Select
        End Try
    End Sub

    Public Sub SaveViewColumns()
        Try
            ' Save settings 
            Dim scColumns As New Specialized.StringCollection
            Dim idx As Integer = 0

            For Each col As DataGridViewColumn In dgvCCPList.Columns
                scColumns.Add( _
                    String.Format("{0},{1},{2},{3},{4}", _
                                  col.DisplayIndex.ToString("D2"), _
                                  col.Name.ToString(), _
                                  col.Width, col.Visible, idx))
                idx += 1
            Next

            ' This writes the same format as frmCCPExplorer_FormClosing, so keep both in step with
            ' the parse in LoadLastSavedColumns.
            My.Settings.INPDataGridViewFormColumnName = scColumns
            My.Settings.Save()
        Catch ex As ConfigurationException
            Dim sFile As String = ex.Filename.ToString
            Select Case MessageBox.Show _
                ("INPPMT/INPUPT - CCP Explorer has detected that your user settings file has become corrupted." _
                 & "This may be due to a crash or improper exiting of the program. " _
                 & "INPPMT/INPUPT - CCP Explorer must reset your user settings in order to continue." _
                 & vbCrLf & vbCrLf & "Click Yes to reset your user settings and continue." & vbCrLf & vbCrLf _
                 & "Click No if you wish to attempt manual repair or to rescue information before proceeding.", _
                 "Corrupt user settings", MessageBoxButtons.YesNo, MessageBoxIcon.Error)

                Case Windows.Forms.DialogResult.Yes
                    ' Delete the corrupt file and reset
                    IO.File.Delete(sFile)
                    My.Settings.Reload()
                Case Windows.Forms.DialogResult.No
                    ' User opts to handle the file manually
            End Select
        End Try
    End Sub

    Private Sub Change_DataGridView_RowFont()
        Dim Idx As Integer = 0
        Dim iTradeNetMessage As TradeNetMessage = Nothing
        Try
            ' An empty or missing binding source leaves every row's font unchanged.
            If mbsCCP IsNot Nothing AndAlso mbsCCP.Count <> 0 Then
                ' One TradeNetMessage record is loaded for each grid row, so the cost grows with
                ' the number of rows.
                For Idx = 0 To dgvCCPList.Rows.Count - 1
                    ' An empty cell makes Value Nothing, and the resulting exception ends the
                    ' loop, so later rows keep their previous font.
                    iTradeNetMessage = New TradeNetMessage(dgvCCPList.Rows(Idx).Cells(0).Value.ToString, mstrCRNumber, mstrUserID, True)
                    iTradeNetMessage.MessageType = dgvCCPList.Rows(Idx).Cells(2).Value.ToString
                    iTradeNetMessage.LoadRecord()
                    If iTradeNetMessage.PermitPrintIndicator Then
                        ' Printed permits show in bold at 7.25 points; all others show in regular
                        ' type at 8.25 points.
                        dgvCCPList.Rows(Idx).DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 7.25, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                    Else
                        dgvCCPList.Rows(Idx).DefaultCellStyle.Font = New Font("Microsoft Sans Serif", 8.25, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
                    End If
                Next
            End If
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        Finally
            iTradeNetMessage = Nothing
        End Try

    End Sub

End Class
