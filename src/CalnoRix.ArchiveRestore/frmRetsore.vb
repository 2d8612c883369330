#Region " References "
Imports System.Drawing.Text

Imports System.IO
Imports System.Security.AccessControl

Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.Others

Imports AccountDC = TradEConnectDC.AccountDC
Imports TradEConnectDC.ErrorDatabase
Imports ErrorDatabase = TradEConnectDC.ErrorDatabase

Imports quareVel.UC
Imports Ionic.Zip

Imports CalnoRix.Utilities
Imports CreateXML
#End Region

Partial Public Class frmRetsore


#Region " Global Fields "

    Private Delegate Sub ZipProgress(ByVal e As Ionic.Zip.ExtractProgressEventArgs)

    Private WithEvents mobjReportSearch As New SelectionCriteria

    Private mcolJobNumber As DataGridViewTextBoxColumn
    Private mcolMessageType As DataGridViewTextBoxColumn
    Private mcolUserId As DataGridViewTextBoxColumn
    Private mcolDateReceived As DataGridViewTextBoxColumn

    Private mstrCRNumber As String
    Private mstrUserID As String

    Private mstrRecipientMailbox As String
    Private mstrUserMailbox As String

#End Region
#Region " Write Properties "

    ''' <summary>
    ''' Set this before the form loads. Load copies the CR number and user ID into the status strip,
    ''' and Restore passes both to saveArchiveOutboundMessage.
    ''' </summary>
    Public WriteOnly Property LabelCRNumber() As String
        Set(ByVal Value As String)
            mstrCRNumber = Value
        End Set
    End Property

    Public WriteOnly Property LabelUserID() As String
        Set(ByVal Value As String)
            mstrUserID = Value
        End Set
    End Property

    Public WriteOnly Property UserMailbox() As String
        Set(ByVal Value As String)
            mstrUserMailbox = Value
        End Set
    End Property

    Public WriteOnly Property RecipientMailbox() As String
        Set(ByVal Value As String)
            mstrRecipientMailbox = Value
        End Set
    End Property

#End Region

#Region " Declare Variables "

    Private strCRNumber As String
    Private strJobNumber As String
    Private strMessageType As String
    Private strDateCreated As String
    Private mdteDateReceived As DateTime
    Dim TC_RestorePermits As Collections.Specialized.StringCollection
    Dim strPermitTempPath As String
    Dim strZipOpenPath As String
    Dim strZipExtractpath As String
#End Region

#Region " Events "
    Private _backgroundWorker1 As System.ComponentModel.BackgroundWorker
    Private _operationCanceled As Boolean
    Private nFilesCompleted As Int32
    Private totalEntriesToProcess As Integer

    Private Sub frmRetsore_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' TC_RestorePermits is created only in btnUnzip_Click. If the form closes before that,
            ' this line throws and the empty Catch ends the handler without running ClearTemp.
            TC_RestorePermits.Clear()
            ClearTemp()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frmRetsore_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        tsCRNumber.Text = mstrCRNumber
        tsUserID.Text = mstrUserID
        ' Date.Now is converted to text with the current culture and shows the time the form
        ' opened. It is not updated afterwards.
        tsDateTime.Text = Date.Now
    End Sub
#End Region

#Region " Load Datagridview & Combo "

    Public Sub Bind_Controls()
        Refresh_DataGridView()
        Load_List_Choices()
    End Sub

    Private Sub Load_List_Choices()

        dgvSelected.Columns.Clear()
        dgvSelected.Rows.Clear()

        ' The column Name values are the keys every Cells(...) lookup in this form uses. Renaming
        ' one breaks the move and restore buttons.
        mcolJobNumber = New DataGridViewTextBoxColumn
        With mcolJobNumber
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            .DataPropertyName = "JobNumber"
            .HeaderText = "JobNumber"
            .Name = "JobNumber"
            .ReadOnly = True
        End With
        dgvSelected.Columns.Add(mcolJobNumber)

        mcolMessageType = New DataGridViewTextBoxColumn
        With mcolMessageType
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            .DataPropertyName = "MessageType"
            .HeaderText = "Message Type"
            .Name = "MessageType"
            .ReadOnly = True

        End With
        dgvSelected.Columns.Add(mcolMessageType)

        mcolDateReceived = New DataGridViewTextBoxColumn
        With mcolDateReceived
            .Width = 140
            .DataPropertyName = "DateReceived"
            .HeaderText = "Date Received"
            .Name = "DateReceived"
            .ReadOnly = True
        End With
        dgvSelected.Columns.Add(mcolDateReceived)

        For iCounter As Integer = 0 To dgvAvailable.Columns.Count - 1
            dgvSelected.Columns(iCounter).SortMode = DataGridViewColumnSortMode.Programmatic
        Next

        ' This loop runs last, so every column ends up with automatic sorting.
        For Each col As DataGridViewColumn In dgvSelected.Columns
            col.SortMode = DataGridViewColumnSortMode.Automatic
        Next

        dgvAvailable.Columns.Clear()
        dgvAvailable.Rows.Clear()

        mcolJobNumber = New DataGridViewTextBoxColumn
        With mcolJobNumber
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            .DataPropertyName = "JobNumber"
            .HeaderText = "JobNumber"
            .Name = "JobNumber"
            .ReadOnly = True
        End With
        dgvAvailable.Columns.Add(mcolJobNumber)

        mcolMessageType = New DataGridViewTextBoxColumn
        With mcolMessageType
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
            .DataPropertyName = "MessageType"
            .HeaderText = "Message Type"
            .Name = "MessageType"
            .ReadOnly = True

        End With
        dgvAvailable.Columns.Add(mcolMessageType)

        mcolDateReceived = New DataGridViewTextBoxColumn
        With mcolDateReceived
            .Width = 140
            .DataPropertyName = "DateReceived"
            .HeaderText = "Date Received"
            .Name = "DateReceived"
            .ReadOnly = True
        End With
        dgvAvailable.Columns.Add(mcolDateReceived)

        grpDoc.Text = "Available permits to Restore (" & Convert.ToString(dgvSelected.RowCount) & ")"
        grpOut.Text = "Selected permits (" & Convert.ToString(dgvAvailable.RowCount) & ")"

        For iCounter As Integer = 0 To dgvAvailable.Columns.Count - 1
            dgvAvailable.Columns(iCounter).SortMode = DataGridViewColumnSortMode.Programmatic
        Next

        For Each col As DataGridViewColumn In dgvAvailable.Columns
            col.SortMode = DataGridViewColumnSortMode.Automatic
        Next
    End Sub

    Private Sub cmbUserID_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUserID.DropDown
        Dim dr As DataRow
        Dim mobjUserID As TradEConnectShared.Interfaces.IAccount
        Dim cmbTemp As CalnoRixComboBox
        Dim dtbUserID As DataTable
        Dim strTableColumns() As String
        Dim dsData As New DataSet

        cmbTemp = CType(sender, CalnoRixComboBox)
        dtbUserID = Nothing
        strTableColumns = Nothing
        Try
            ' An empty combo text leaves the previous SearchUserID in place.
            If Len(cmbTemp.Text.Trim) <> 0 Then
                mobjReportSearch.SearchUserID = cmbTemp.Text
            End If
            mobjUserID = New TradEConnectDC.AccountDC
            dsData = mobjUserID.LoadProxy
            mobjUserID = Nothing

            If dtbUserID Is Nothing Then
                dtbUserID = dsData.Tables(0)
            End If
            ' An extra "ALL" row is appended to the freshly loaded table each time the list opens.
            ' The table must have User_ID and Name_1 columns.
            dr = dtbUserID.NewRow
            dr("User_ID") = "ALL"
            dr("Name_1") = "ALL USERS"
            dtbUserID.Rows.Add(dr)

            If strTableColumns Is Nothing Then
                strTableColumns = New String() {"User_ID", "Name_1"}
            End If
            cmbUserID.SelectedIndex = -1
            cmbUserID.Items.Clear()

            cmbUserID.LoadingType = CalnoRixComboBox.CaricamentoCombo.Automatico
            cmbUserID.SourceDataString = strTableColumns
            cmbUserID.SourceDataTable = dtbUserID
            cmbUserID.Invalidate()

        Catch ex As Exception
            MessageBox.Show("User ID: " & ex.Message & ". Error has been logged", "Restore")
            ' The prompt-free log is written only for administrators, while LogException runs for
            ' every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub


    Private Sub cmbUserID_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbUserID.Validated
        Dim cmbTemp As CalnoRixComboBox

        cmbTemp = CType(sender, CalnoRixComboBox)
        Try
            mobjReportSearch.SearchUserID = cmbTemp.Text
        Catch ex As Exception
            MessageBox.Show("User ID: " & ex.Message & ". Error has been logged", "Restore")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub


    ''' <summary>
    ''' The buttons stay enabled only while the grid they read from has rows. Call this after every
    ''' change to either grid.
    ''' </summary>
    Private Sub Refresh_DataGridView()
        If dgvSelected.RowCount < 1 Then
            btnRestore.Enabled = False
            btnRL.Enabled = False
            btnRAL.Enabled = False
        Else
            btnRestore.Enabled = True
            btnRL.Enabled = True
            btnRAL.Enabled = True
        End If

        If dgvAvailable.RowCount < 1 Then
            btnAR.Enabled = False
            btnAAR.Enabled = False
        Else
            btnAR.Enabled = True
            btnAAR.Enabled = True
        End If

        grpDoc.Text = "Available permits to restore (" & Convert.ToString(dgvAvailable.RowCount) & ")"
        grpOut.Text = "Selected permits to restore (" & Convert.ToString(dgvSelected.RowCount) & ")"
    End Sub

#End Region

    Public Function GetTempDirectory() As String
        ' This returns Nothing when TEMP is not set. Directory.GetFiles then throws
        ' ArgumentNullException, which the callers' outer Catch absorbs.
        Return Environment.GetEnvironmentVariable("TEMP")
    End Function

    ''' <summary>
    ''' This reads the file's ACL, adds one rule and writes it back. The caller needs rights to read
    ''' and change permissions on the file.
    ''' </summary>
    Public Sub AddFileSecurity(ByVal fileName As String, ByVal account As String, ByVal rights As FileSystemRights, ByVal controlType As System.Security.AccessControl.AccessControlType)
        ' Get a FileSecurity object that represents the
        ' current security settings.
        Dim fSecurity As FileSecurity = File.GetAccessControl(fileName)
        ' Add the FileSystemAccessRule to the security settings.
        Dim accessRule = New FileSystemAccessRule(account, rights, controlType)
        fSecurity.AddAccessRule(accessRule)
        ' Set the new access settings.
        File.SetAccessControl(fileName, fSecurity)
    End Sub


    Public Sub RemoveFileSecurity(ByVal fileName As String, ByVal account As String, ByVal rights As FileSystemRights, ByVal controlType As System.Security.AccessControl.AccessControlType)
        ' Get a FileSecurity object that represents the
        ' current security settings.
        Dim fSecurity As FileSecurity = File.GetAccessControl(fileName)
        ' Remove the FileSystemAccessRule from the security settings.
        Dim accessRule = New FileSystemAccessRule(account, rights, controlType)
        ' RemoveAccessRule strips the given rights from rules with the same account and control
        ' type. Rights not named stay.
        fSecurity.RemoveAccessRule(accessRule)
        ' Set the new access settings.
        File.SetAccessControl(fileName, fSecurity)
    End Sub


    Private Sub Startup_CleanTempFiles()

        Dim myFile As String
        Dim myFolder As String

        Try
            myFolder = Environment.GetEnvironmentVariable("TEMP")
            ' Only administrators clear the folder. GetAccessControl throws for entries whose ACL
            ' cannot be read, and the Catch then skips that entry before any delete is tried.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                For Each myFile In System.IO.Directory.GetFiles(GetTempDirectory())
                    Try
                        System.IO.File.GetAccessControl(myFile, AccessControlSections.All)
                        My.Computer.FileSystem.DeleteFile(myFile)
                    Catch ex As Exception
                    End Try
                Next

                For Each myFolder In System.IO.Directory.GetDirectories(GetTempDirectory())
                    Try
                        System.IO.Directory.GetAccessControl(myFolder, AccessControlSections.All)
                        My.Computer.FileSystem.DeleteDirectory(myFolder, FileIO.DeleteDirectoryOption.DeleteAllContents)
                    Catch ex As Exception
                    End Try
                Next
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
        End Try
    End Sub


    Private Sub ClearTemp()
        ' This is the same StartupPath\temp folder that btnExtractDirBrowse_Click sets as the
        ' extraction target, so clearing it also drops every extracted permit file.
        Dim directorySelected As New DirectoryInfo(Application.StartupPath & "\temp")
        Dim DirInfo As System.IO.DirectoryInfo
        Dim FileInfo As System.IO.FileInfo

        If directorySelected.Exists Then
            DirInfo = directorySelected
            For Each FileInfo In DirInfo.GetFiles("*.*")
                FileInfo.Delete()
            Next
            ' Only top-level files are deleted first, so this non-recursive Delete succeeds only
            ' when the extraction created no subfolders. Otherwise it throws IOException to the
            ' caller.
            directorySelected.Delete()
        End If

    End Sub

#Region " Unzip "

    Private Sub btnUnzip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnzip.Click
        dgvAvailable.Rows.Clear()
        dgvSelected.Rows.Clear()
        Load_List_Choices()
        ' This runs before extraction so files from an earlier archive are not listed with the new
        ' ones.
        ClearTemp()
        ProgressBar1.Visible = True
        ' A fresh collection is made for each extraction, and Load_ExtractDatatoGridView fills it
        ' once the worker completes.
        TC_RestorePermits = New Collections.Specialized.StringCollection()
        TC_RestorePermits.Clear()
        UnZipFile(strZipOpenPath, strZipExtractpath)
    End Sub

#End Region

#Region " Buttons "

    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClear.Click
        Try
            dgvAvailable.Rows.Clear()
            dgvSelected.Rows.Clear()
            Load_List_Choices()
            ClearTemp()
            strZipOpenPath = ""
            strZipExtractpath = ""
            ' This stops an extraction that is still running at its next progress event. UnZipFile
            ' resets the flag to False for the next run.
            _operationCanceled = True

            ProgressBar1.Maximum = 1
            ProgressBar1.Value = 0
            lblStatus.Text = "Extracting file process cancelled..."
            btnExtractDirBrowse.Enabled = True
            txtArchiveFile.Text = ""
            ProgressBar1.Visible = False
            PurgeSystemTemp()

        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnRestore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRestore.Click

        Dim objLine As DataGridViewRow
        Dim xmlPermit As FileInfo
        Dim intTempCount As Integer = 0
        Dim intError As Integer = 0
        btnRestore.Enabled = False
        Try
            If dgvSelected.Rows.Count > 0 Then

                Me.Cursor = Cursors.WaitCursor
                ProgressBar1.Visible = True
                ProgressBar1.Step = 1
                ProgressBar1.Value = 0
                ' The bar takes one step per selected row, including rows that fail.
                ProgressBar1.Maximum = dgvSelected.RowCount

                For Each objLine In dgvSelected.Rows
                    Try
                        ' This check runs at the top of each row, so the loop stops on the row
                        ' after the sixth failure. With six errors the failure message below
                        ' replaces the success message.
                        If intError > 5 Then Exit For
                        ' Each row restores its own file, <JobNumber>.xml in the extract folder.
                        Dim strPermitFile As String = Trim(strPermitTempPath) & "\" & Trim(objLine.Cells("JobNumber").Value.ToString) & ".xml"
                        CreateXML.NewTradeNetResponseXML.saveArchiveOutboundMessage(mstrCRNumber, mstrUserID, strPermitFile)
                        xmlPermit = New FileInfo(strPermitFile)
                        xmlPermit.Delete()
                        intTempCount += 1
                    Catch ex As Exception
                        intError += 1
                        MessageBox.Show("Error at Restoring JobNumber : " & objLine.Cells("JobNumber").Value.ToString & "  - MessageType :" & objLine.Cells("MessageType").Value.ToString & "." & ControlChars.NewLine & ex.Message, "Restore Permit", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        TradEConnectDC.ErrorDatabase.LogException(ex)
                    End Try
                    ProgressBar1.PerformStep()
                Next

                If intError > 5 Then
                    MessageBox.Show("There was maximum error occured during restore permit(s).Restore Permit failed", "Restore Permit", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Exit Sub
                End If
                MessageBox.Show("Permit(s) restored successfully done.", "Restore Permit", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            Exit Sub
        Catch ex As Exception
            MessageBox.Show("Error at Restore Permit, Details:" & ex.Message, "Restore Permit", MessageBoxButtons.OK, MessageBoxIcon.Information)
            TradEConnectDC.ErrorDatabase.LogException(ex)
            Exit Sub
        Finally
            ' The Finally also runs on every Exit Sub above, so the selection list is always
            ' emptied and the temp folders purged, whatever the outcome.
            Me.Cursor = Cursors.Default
            Refresh_DataGridView()
            btnCancel.Text = "&Close"
            ProgressBar1.Visible = False
            dgvSelected.Rows.Clear()
            dgvSelected.Refresh()
            PurgeSystemTemp()
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            ' Close raises FormClosing, which already runs ClearTemp. Once that has removed the
            ' folder, the second ClearTemp does nothing because of its Exists check.
            Me.Close()
            ClearTemp()
            PurgeSystemTemp()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnRAL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRAL.Click

        Dim objLine As DataGridViewRow

        For Each objLine In dgvSelected.Rows

            dgvAvailable.Rows.Add(objLine.Cells("JobNumber").Value, _
                                  objLine.Cells("MessageType").Value, _
                                 objLine.Cells("DateReceived").Value)

            Try
            Catch e1 As NullReferenceException
                MessageBox.Show("Error at Restore Permit : " & e1.Message, "Restore Permit")
            Catch ex As Exception
                MessageBox.Show("Error at Restore Permit : " & ex.Message, "Restore Permit")
            End Try
        Next
        ' This clears every path, including those added when the archive was loaded.
        TC_RestorePermits.Clear()
        dgvSelected.Rows.Clear()
        dgvAvailable.Refresh()
        Refresh_DataGridView()
    End Sub

    Private Sub btnAAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAAR.Click

        Dim objLine As DataGridViewRow

        For Each objLine In dgvAvailable.Rows
            dgvSelected.Rows.Add(objLine.Cells("JobNumber").Value, _
                                 objLine.Cells("MessageType").Value, _
                                  objLine.Cells("DateReceived").Value)
            Try
                ' The path is built from the trimmed strPermitTempPath and JobNumber. For " C:\t "
                ' and "123 " it is "C:\t\123.xml".
                TC_RestorePermits.Add(Trim(strPermitTempPath) & "\" & Trim(objLine.Cells("JobNumber").Value.ToString) & ".xml")

            Catch e1 As NullReferenceException
                MessageBox.Show("Error at Restore Permit : " & e1.Message, "Restore Permit")
            Catch ex As Exception
                MessageBox.Show("Error at Restore Permit : " & ex.Message, "Restore Permit")
            End Try
        Next
        dgvAvailable.Rows.Clear()
        dgvSelected.Refresh()
        Refresh_DataGridView()
    End Sub

    Private Sub btnAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAR.Click

        Dim objLine As DataGridViewRow

        For Each objLine In dgvAvailable.SelectedRows
            ' The copy to dgvSelected happens before the Try. A row whose JobNumber is Nothing
            ' throws in ToString, is not removed, and so shows in both grids.
            dgvSelected.Rows.Add(objLine.Cells("JobNumber").Value, _
                                    objLine.Cells("MessageType").Value, _
                                      objLine.Cells("DateReceived").Value)
            Try
                TC_RestorePermits.Add(Trim(strPermitTempPath) & "\" & Trim(objLine.Cells("JobNumber").Value.ToString) & ".xml")
                dgvAvailable.Rows.RemoveAt(objLine.Index)

            Catch e1 As NullReferenceException
                MessageBox.Show("Error at Restore Permit : " & e1.Message, "Restore Permit")
            Catch ex As Exception
                MessageBox.Show("Error at Restore Permit : " & ex.Message, "Restore Permit")
            End Try

        Next

        dgvSelected.Refresh()
        dgvAvailable.Refresh()
        Refresh_DataGridView()
    End Sub

    Private Sub btnRL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRL.Click

        Dim objLine As DataGridViewRow

        For Each objLine In dgvSelected.SelectedRows


            dgvAvailable.Rows.Add(objLine.Cells("JobNumber").Value, _
                                  objLine.Cells("MessageType").Value, _
                                  objLine.Cells("DateReceived").Value)
            Try
                ' StringCollection.Remove drops only the first matching path and does nothing if
                ' the path is absent.
                TC_RestorePermits.Remove(Trim(strPermitTempPath) & "\" & Trim(objLine.Cells("JobNumber").Value.ToString) & ".xml")
                dgvSelected.Rows.RemoveAt(objLine.Index)

            Catch e1 As NullReferenceException
                MessageBox.Show("Error at Restore Permit : " & e1.Message, "Restore Permit")
            Catch ex As Exception
                MessageBox.Show("Error at Restore Permit : " & ex.Message, "Restore Permit")
            End Try
        Next
        dgvAvailable.Refresh()
        Refresh_DataGridView()
    End Sub

#End Region

    Private Sub dgvAvailable_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvAvailable.RowPostPaint
        ' RowIndex is zero-based, so the first row shows "1". The number is drawn 20 pixels right
        ' of and 4 pixels below the row's top-left corner.
        Dim rowNumber As String = (e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture)
        Using b As New SolidBrush(dgvAvailable.RowHeadersDefaultCellStyle.ForeColor)
            e.Graphics.DrawString(rowNumber, If(e.InheritedRowStyle.Font, CType(sender, System.Windows.Forms.Control).Font), b, e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)
        End Using
    End Sub

    Private Sub dgvSelected_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvSelected.RowPostPaint
        Dim rowNumber As String = (e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture)
        Using b As New SolidBrush(dgvSelected.RowHeadersDefaultCellStyle.ForeColor)
            e.Graphics.DrawString(rowNumber, If(e.InheritedRowStyle.Font, CType(sender, System.Windows.Forms.Control).Font), b, e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)
        End Using
    End Sub

    ''' <summary>
    ''' This deletes every file and subfolder in the folder named by TEMP that can be deleted, not
    ''' only files this form wrote. Each failure is swallowed, so one locked item does not stop the
    ''' rest.
    ''' </summary>
    Private Sub PurgeSystemTemp()
        Dim myFile As String
        Dim myFolder As String

        Try
            myFolder = Environment.GetEnvironmentVariable("TEMP")
            For Each myFile In System.IO.Directory.GetFiles(GetTempDirectory())
                Try
                    My.Computer.FileSystem.DeleteFile(myFile)
                Catch ex As Exception
                End Try
            Next
            For Each myFolder In System.IO.Directory.GetDirectories(GetTempDirectory())
                Try
                    System.IO.Directory.GetAccessControl(myFolder, AccessControlSections.All)
                    System.IO.Directory.Delete(myFolder, True)
                    My.Computer.FileSystem.DeleteDirectory(myFolder, FileIO.DeleteDirectoryOption.DeleteAllContents)
                Catch ex As Exception
                End Try
            Next

        Catch ex As Exception
        End Try
    End Sub

#Region " Zip Here "

    Private Sub UnZipFile(ByVal FileName As String, ByVal Destination As String)

        ' File.Exists returns False for Nothing or an empty string, so a cleared or never-chosen
        ' archive ends here with the message.
        If System.IO.File.Exists(FileName) = False Then

            MessageBox.Show("That file does not exist", "Cannot Extract", MessageBoxButtons.OK)
            ProgressBar1.Visible = False
            Exit Sub
        End If

        If String.IsNullOrEmpty(FileName) = False And String.IsNullOrEmpty(Destination) = False Then

            If System.IO.Directory.Exists(Destination) = False Then
                System.IO.Directory.CreateDirectory(Destination)
            End If

            Me.nFilesCompleted = 0

            _operationCanceled = False
            btnCancel.Enabled = True
            btnExtractDirBrowse.Enabled = False
            KickoffExtract()
        End If
    End Sub

    Private Sub KickoffExtract()
        ProgressBar1.Visible = True
        lblStatus.Text = "Extracting..."
        ' Dim args(2) gives three slots, and the worker reads only 0 and 1. Extraction uses the
        ' form fields, not the arguments passed to UnZipFile(FileName, Destination).
        Dim args(2) As String
        args(0) = strZipOpenPath
        args(1) = strZipExtractpath

        _backgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        ' Cancellation does not go through the worker. btnClear sets _operationCanceled, and
        ' zip_ExtractProgress turns it into e.Cancel for DotNetZip.
        _backgroundWorker1.WorkerSupportsCancellation = False
        _backgroundWorker1.WorkerReportsProgress = False
        ' AddressOf picks the UnZipFile overload whose parameters match DoWorkEventHandler. That
        ' overload runs on a thread-pool thread, so it must reach controls only through Invoke.
        AddHandler _backgroundWorker1.DoWork, AddressOf UnZipFile
        ' RunWorkerCompleted is raised on the UI thread because the worker is created there, so
        ' ResetUI may fill the grid directly.
        AddHandler _backgroundWorker1.RunWorkerCompleted, AddressOf ResetUI
        _backgroundWorker1.RunWorkerAsync(args)
    End Sub

    Private Sub UnZipFile(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs)
        Dim OverwriteExisting As Boolean = False

        Dim args As String() = CType(e.Argument, String())
        Dim TheFile As String = args(0)
        Dim Destination As String = args(1)

        Try
            Using zip As ZipFile = ZipFile.Read(TheFile)
                Me.totalEntriesToProcess = zip.Entries.Count
                Me.SetProgressBarMax(zip.Entries.Count)
                AddHandler zip.ExtractProgress, AddressOf zip_ExtractProgress
                zip.ExtractAll(Destination, Ionic.Zip.ExtractExistingFileAction.OverwriteSilently)
            End Using
        Catch ex1 As Exception
            MessageBox.Show(String.Format("There's been a problem extracting that zip file.  {0}", ex1.Message), "Error Extracting", MessageBoxButtons.OK, MessageBoxIcon.Warning, MessageBoxDefaultButton.Button1)
        End Try
    End Sub

    Private Sub ResetUI(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs)
        Load_ExtractDatatoGridView()
        ProgressBar1.Visible = False
    End Sub

    Private Sub SetProgressBarMax(ByVal n As Int32)
        If Me.ProgressBar1.InvokeRequired Then
            ' Invoke blocks the worker until the UI thread has applied the values, so the maximum
            ' is in place before ExtractAll raises its first progress event.
            Me.ProgressBar1.Invoke(New Action(Of Int32)(AddressOf SetProgressBarMax), New Object() {n})
        Else
            Me.ProgressBar1.Value = 0
            Me.ProgressBar1.Maximum = n
            Me.ProgressBar1.Step = 1
        End If
    End Sub

    Private Sub zip_ExtractProgress(ByVal sender As Object, ByVal e As Ionic.Zip.ExtractProgressEventArgs)
        ' The flag is set on the UI thread and read here on the worker thread. Setting e.Cancel
        ' stops ExtractAll.
        If _operationCanceled Then
            e.Cancel = True
            _backgroundWorker1.WorkerSupportsCancellation = True
            Exit Sub
        End If

        ' ExtractProgress fires for several event types. Stepping only after each entry keeps the
        ' bar in line with the maximum of zip.Entries.Count, which counts directory entries too.
        If (e.EventType = ZipProgressEventType.Extracting_AfterExtractEntry) Then
            Me.StepEntryProgress(e)
        ElseIf (e.EventType = ZipProgressEventType.Extracting_BeforeExtractAll) Then
        End If
    End Sub

    Private Sub StepEntryProgress(ByVal e As Ionic.Zip.ExtractProgressEventArgs)
        If Me.ProgressBar1.InvokeRequired Then
            ' The ZipProgress delegate exists so this call and its ExtractProgressEventArgs can be
            ' marshalled to the UI thread.
            Me.ProgressBar1.Invoke(New ZipProgress(AddressOf StepEntryProgress), New Object() {e})
        Else
            ProgressBar1.PerformStep()
            Me.nFilesCompleted += 1
            Me.lblStatus.Text = String.Format("{0} of {1} files...({2})", Me.nFilesCompleted, Me.totalEntriesToProcess, e.CurrentEntry.FileName)
            Me.Update()
        End If
    End Sub
    Private Sub btnExtractDirBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExtractDirBrowse.Click

        Dim strAppPath As String = Application.StartupPath & "\temp"

        If OpenFileDialog1.ShowDialog = System.Windows.Forms.DialogResult.OK Then

            ' Only the first chosen file is used, even though OpenFileDialog1 allows several.
            ' Extraction always goes to StartupPath\temp.
            strZipOpenPath = OpenFileDialog1.FileNames(0)
            strZipExtractpath = strAppPath
            strPermitTempPath = strAppPath

            If File.Exists(strZipOpenPath) Then
                txtArchiveFile.Text = strZipOpenPath
                btnUnzip.Focus()
            End If
        End If
    End Sub

#End Region

#Region " Extracting Data from Temp xml file "

    ''' <summary>
    ''' Reads the job number, message type and date received of an archive file, from its first
    ''' TradeNetMessage row, into the fields that Load_ExtractDatatoGridView lists.
    ''' </summary>
    Private Sub LS_GetPermitDetails(ByVal strFileName As String)
        Dim dsPermit As New DataSet
        dsPermit.ReadXml(strFileName)
        With dsPermit.Tables("TradeNetMessage").Rows(0)
            strJobNumber = Convert.ToString(.Item("JobNumber")).Trim
            strMessageType = Convert.ToString(.Item("MessageType")).Trim
            mdteDateReceived = If(IsDBNull(.Item("DateReceived")), Date.MinValue, CDate(.Item("DateReceived")))
        End With
    End Sub

    Private Function Load_ExtractDatatoGridView() As Boolean
        Dim directorySelected As New DirectoryInfo(strZipExtractpath)
        ' Only top-level .xml files are listed, so anything in the archive's subfolders is not
        ' shown.
        Dim zipXMLFiles() As System.IO.FileInfo = directorySelected.GetFiles("*.xml")
        Dim xmlfile As FileInfo
        Dim intRow As Integer
        Dim bolReturnMDAData As Boolean
        Dim strTempXMLFileName As String

        Try
            ProgressBar1.Step = 1
            ProgressBar1.Maximum = zipXMLFiles.Length
            ProgressBar1.Value = 0

            For Each xmlfile In zipXMLFiles
                strTempXMLFileName = xmlfile.FullName
                ' The three values written below are the form fields as they stand after
                ' LS_GetPermitDetails returns for this file.
                LS_GetPermitDetails(xmlfile.FullName)
                ' intRow starts at 0, which relies on dgvAvailable being empty when loading
                ' starts, as btnUnzip_Click ensures. Rows.Add with one value fills only the first
                ' column, JobNumber.
                dgvAvailable.Rows.Add(strJobNumber)
                dgvAvailable.Rows(intRow).Cells("MessageType").Value = strMessageType
                dgvAvailable.Rows(intRow).Cells("DateReceived").Value = mdteDateReceived
                ' Paths are added in the same order as the grid rows, one per file.
                TC_RestorePermits.Add(strTempXMLFileName)
                intRow = intRow + 1
                ProgressBar1.PerformStep()
            Next
            btnRestore.Enabled = True
        Catch ex As Exception
            ' One unreadable file stops the loop. Rows already added stay, and the message names
            ' the file that failed.
            MessageBox.Show("TradEConnect Error at LoadPermits [Filename:" & strTempXMLFileName & "], Details : " & ex.Message, "Restore Permit", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ProgressBar1.Value = 0
            lblStatus.Text = "Extract archive completed."
            Refresh_DataGridView()
            btnExtractDirBrowse.Enabled = True
        End Try

        Return bolReturnMDAData
    End Function
#End Region


End Class
