' Moves a fixed set of reference tables between the configured SQL Server (SQLEXPRESS) or SQLite
' database and a zip of tab-separated files. On export, each ticked display name is mapped to a
' table name. That table is dumped into a .csv named after it in the Export staging folder, and
' every .csv there is then zipped. On import, the zip is extracted into the same folder and the
' file names are turned back into display names for the grid. Each ticked row is then mapped to a
' table again: its file is read, its column count is checked against the table, the table is
' optionally emptied, and the rows are inserted one at a time. The current table name lives in
' form fields set by the mapping functions, so each mapping call must come before the reads,
' deletes and inserts that use it.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports TradEConnect.AppPublicVariables
Imports CalnoRix.Utilities
Imports System.Data.SQLite
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports Microsoft.VisualBasic.FileIO

''' <summary>
''' Exports the ticked tables to one tab-separated file each and zips them. Imports such an archive
''' into the database chosen by CalnoRixRegReader, either replacing or appending rows.
''' </summary>
Public Class frmImportExportFunction

    ''' <summary>
    ''' Table name picked by ChangeExToSQLTblName; the export loop reads it right after the call,
    ''' both for the SELECT and for naming the .csv, so each ticked row overwrites it.
    ''' </summary>
    Private mstrExportTable As String = ""
    ''' <summary>
    ''' Table name picked by ChangeImToSQLTblName and read by CSV2DataTable, DeleteTableData,
    ''' ImportTableColumnCount and ImportData; btnImport_Click sets it per ticked row and clears it
    ''' when the loop is done.
    ''' </summary>
    Private mstrImportTable As String = ""
    ''' <summary>
    ''' Display name produced by ChangeSQLToCSVTblName for each extracted file name, read back at
    ''' once to add a row to the import grid.
    ''' </summary>
    Private mstrSQLtoCCVImportTable As String = ""

    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrOpenFilePath As String
    ''' <summary>
    ''' Set by DeleteTableData when the delete fails; CSV2DataTable clears it before the delete and
    ''' checks it afterwards to decide whether ImportData runs.
    ''' </summary>
    Private mbolError As Boolean = False
    ''' <summary>
    ''' Staging folder shared by export and import: both wipe it at their start, export writes the
    ''' .csv files here before zipping, import extracts here, and ClearTemp removes it afterwards.
    ''' </summary>
    Private strBackupTempDir As String = Application.StartupPath & "\Export\"
    Private WithEvents TestWorker As BackgroundWorker

    ''' <summary>
    ''' Must be set before the form loads, because the value is only copied to the status strip in
    ''' the Load handler.
    ''' </summary>
    Public WriteOnly Property DisplayCRNumber() As String
        Set(ByVal Value As String)
            mstrCRNumber = Value
        End Set
    End Property

    Public WriteOnly Property DisplayUserID() As String
        Set(ByVal Value As String)
            mstrUserID = Value
        End Set
    End Property

    Private Sub frmImportExport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        tsCRNumber.Text = mstrCRNumber
        tsUserID.Text = mstrUserID
        ' Date.Now is turned into text using the current culture's date format.
        tsDateTime.Text = Date.Now
    End Sub

#Region "Binding Controls"

    ''' <summary>
    ''' Puts the form in export mode. Setting rbExport.Checked raises CheckedChanged only when it
    ''' was not already checked, and that handler fills the grid. The Rows.Count check below covers
    ''' the case where it was already checked, so the list is built either way.
    ''' </summary>
    Public Sub Bind_Controls()

        ToolStripProgressBar1.Visible = False

        rbExport.Checked = True

        If DGVExportList.Rows.Count = 0 Then
            ' Accounts whose type starts with GEN get the shorter list, without System
            ' Configuration, User Profile and System Menu.
            If Mid(pstrAccountType, 1, 3) = "GEN" Then 'General user
                Load_GEN_User_Data()
            Else 'Admin user
                Load_ADMIN_Data()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the export list for general users as a bound DataTable with a text name column and a
    ''' Boolean Select column. Each row's Select value starts as DBNull, which the row-counting
    ''' helpers treat as not ticked.
    ''' </summary>
    Private Sub Load_GEN_User_Data()
        '
        ' Create DataTable.
        '
        Dim table As New DataTable()

        DGVExportList.Rows.Clear()
        table.Columns.Add("TableName", "".GetType)
        table.Columns.Add("Select", True.GetType)

        ' Each display name must match a Case in ChangeExToSQLTblName, which turns it into the
        ' table to dump.
        table.Rows.Add("Unique Entity Number (UEN)")
        table.Rows.Add("Country Code")
        table.Rows.Add("Port Code")
        table.Rows.Add("Harmonise System Code")
        table.Rows.Add("Singapore Place (Rel/Rec/Vessel) Code")
        table.Rows.Add("Textile Category Code")
        table.Rows.Add("Unit of Measurement Code")
        table.Rows.Add("Permit Condition Code")
        table.Rows.Add("CASC Product Code")
        table.Rows.Add("Sequence Number")

        table.TableName = "Tables"

        DGVExportList.DataSource = table
        DGVExportList.Refresh()

    End Sub

    ''' <summary>
    ''' Same list as Load_GEN_User_Data plus three system tables, used for every account type not
    ''' starting with GEN.
    ''' </summary>
    Private Sub Load_ADMIN_Data()
        '
        ' Create DataTable.
        '
        Dim table As New DataTable()

        DGVExportList.Rows.Clear()

        table.Columns.Add("TableName", "".GetType)
        table.Columns.Add("Select", True.GetType)

        table.Rows.Add("Unique Entity Number (UEN)")
        table.Rows.Add("Country Code")
        table.Rows.Add("Port Code")
        table.Rows.Add("Harmonise System Code")
        table.Rows.Add("Singapore Place (Rel/Rec/Vessel) Code")
        table.Rows.Add("Textile Category Code")
        table.Rows.Add("Unit of Measurement Code")
        table.Rows.Add("Permit Condition Code")
        table.Rows.Add("CASC Product Code")

        table.Rows.Add("System Configuration")
        table.Rows.Add("User Profile")
        table.Rows.Add("System Menu")
        table.Rows.Add("Sequence Number")

        table.TableName = "Tables"

        DGVExportList.DataSource = table
        DGVExportList.Refresh()

    End Sub

#End Region

#Region "ExportOnClick"

    ''' <summary>
    ''' Fires whenever rbExport's Checked value changes, on uncheck as well as on check.
    ''' </summary>
    Private Sub rbExport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbExport.CheckedChanged
        DisableImport()
        EnableExport()
    End Sub

    ''' <summary>
    ''' Writes into the bound DataTable rather than the grid cells, so the grid repaints from its
    ''' source; any exception is swallowed silently.
    ''' </summary>
    Private Sub cmdSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        Try
            Dim data As DataGridView = Me.DGVExportList
            If IsNothing(data.DataSource) = False Then
                Dim table As DataTable = CType(data.DataSource, DataTable)
                '
                ' Mark all the rows in the DataTable as selected.
                '
                For i As Integer = 0 To table.Rows.Count - 1
                    table.Rows(i)("Select") = True
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of cmdSelectAll_Click that clears every tick.
    ''' </summary>
    Private Sub cmdDeSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeSelectAll.Click
        Try
            Dim data As DataGridView = Me.DGVExportList
            If IsNothing(data.DataSource) = False Then
                Dim table As DataTable = CType(data.DataSource, DataTable)
                '
                ' Mark all the rows in the DataTable as not selected.
                '
                For i As Integer = 0 To table.Rows.Count - 1
                    table.Rows(i)("Select") = False
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the chosen path, or the literal text Cancel when the dialog is dismissed;
    ''' btnPartyExport_Click compares the result against that text.
    ''' </summary>
    Public Shared Function AskSaveAsFile() As String

        Dim dlgSaveAs As New SaveFileDialog()

        dlgSaveAs.OverwritePrompt = True
        dlgSaveAs.RestoreDirectory = True
        dlgSaveAs.SupportMultiDottedExtensions = False
        dlgSaveAs.Title = "Save As"
        dlgSaveAs.Filter = "Zip Files (*.zip)| *.zip"
        dlgSaveAs.FileName = "ExportData"

        If dlgSaveAs.ShowDialog() = DialogResult.OK Then
            Return dlgSaveAs.FileName
        Else
            Return "Cancel"
        End If

    End Function

    ''' <summary>
    ''' Returns the chosen folder, or an empty string when the dialog is cancelled.
    ''' </summary>
    Public Shared Function AskDirectory() As String

        Dim frmFolderBrowserDlg As New FolderBrowserDialog

        If frmFolderBrowserDlg.ShowDialog() = System.Windows.Forms.DialogResult.OK Then    '  Displays folder dialog box on screen
            Return frmFolderBrowserDlg.SelectedPath    '  Returns obtained value
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Export flow: count the ticks, ask for a target zip, reset the staging folder, write one
    ''' tab-separated file per ticked table, then zip the folder. An error while reading any table
    ''' shows a message and leaves the handler without zipping.
    ''' </summary>
    Private Sub btnPartyExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExport.Click

        Try

            Dim strPath As String
            Dim intRecordCount As Int32
            Dim i As Int32

            Dim strControlCharsTableName As String
            Dim strTableName As String
            Dim strDatabaseType As String
            Dim strExportPath As String
            Dim oleDs As DataSet
            Dim oleDt As DataTable
            Dim strConnectionString As String

            intRecordCount = GetSelectedRowsCount()

            ' Nothing is asked for or written when no row is ticked. Exit Try jumps to the end of
            ' the Try block, which here ends the handler.
            If intRecordCount = 0 Then
                MessageBox.Show("Please select any data do you wish to export.", "Export Function", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Try
            End If

            strPath = AskSaveAsFile()
            If strPath = "Cancel" Then
                Exit Try
            End If
            ' strExportPath keeps the zip target, because strPath is reused for each .csv path in
            ' the loop and restored at the end of each pass.
            strExportPath = strPath

            If strPath.Length = 0 Then
                MessageBox.Show("Please select path do you wish to export.", "Export Function", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Try
            End If

            ' Clear any existing temporary files
            If My.Computer.FileSystem.DirectoryExists(strBackupTempDir) Then
                ' The wipe matters because ZipFile packs every .csv in this folder, so files left
                ' from an earlier run would otherwise end up in the new archive.
                My.Computer.FileSystem.DeleteDirectory(strBackupTempDir, FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If

            If My.Computer.FileSystem.DirectoryExists(strBackupTempDir) = False Then
                My.Computer.FileSystem.CreateDirectory(strBackupTempDir)
            End If

            ' Walks every grid row. GetSelectedRowsValue gives the display name only for ticked
            ' rows and an empty string otherwise, and the empty If branch skips unticked rows.
            For i = 0 To DGVExportList.Rows.Count - 1

                strControlCharsTableName = GetSelectedRowsValue(i)

                If strControlCharsTableName = "" Then
                Else
                    strTableName = strControlCharsTableName
                    ' The return value is ignored; the call matters for setting mstrExportTable,
                    ' which the next lines read. A display name without a matching Case leaves the
                    ' previous table name in place.
                    ChangeExToSQLTblName(Trim(strTableName))

                    ' Example: Country Code maps to ttec_country_code, giving
                    ' Export\ttec_country_code.csv; on import, ChangeSQLToCSVTblName turns that
                    ' file name back into Country Code.
                    strPath = strBackupTempDir & mstrExportTable & ".csv"

                    ' The type read here selects the branch. For any other type neither branch
                    ' runs and the empty DataTable is written, giving a file with a single blank
                    ' header line.
                    strDatabaseType = CalnoRixRegReader.getDatabaseType()

                    oleDs = New DataSet
                    oleDt = New DataTable

                    Select Case strDatabaseType

                        Case "SQLEXPRESS"
                            strConnectionString = CalnoRixRegReader.getConnString(strDatabaseType, "")

                            Dim plxConnection As New SqlConnection(strConnectionString)
                            Dim plxCommand As New SqlCommand
                            Dim plxAdapter As New SqlDataAdapter(plxCommand)

                            Try

                                plxConnection.Open()
                                With plxCommand
                                    .Connection = plxConnection
                                    .CommandTimeout = 120
                                    ' The table name is joined into the SQL text, so it must only
                                    ' ever come from the fixed names in ChangeExToSQLTblName.
                                    .CommandText = "Select * " & _
                                            "FROM " & mstrExportTable & ""
                                End With
                                plxAdapter.Fill(oleDt)
                                plxCommand = Nothing
                                plxConnection.Close()

                            Catch SQLexcept As Exception
                                ' Leaving here skips ZipFile, so no archive is made. The .csv
                                ' files already written stay in the staging folder until the next
                                ' export or import wipes it.
                                MessageBox.Show("Export: " & SQLexcept.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                ToolStripProgressBar1.Visible = False
                                plxConnection.Close()
                                Exit Sub
                            End Try

                        Case "SQLite"
                            strConnectionString = CalnoRixRegReader.getConnString(strDatabaseType, "")

                            Dim liteConnection As New SQLiteConnection(strConnectionString)
                            Dim liteCommand As New SQLiteCommand
                            Dim liteAdapter As New SQLiteDataAdapter(liteCommand)

                            Try

                                liteConnection.Open()
                                With liteCommand
                                    .Connection = liteConnection
                                    .CommandTimeout = 120
                                    .CommandText = "Select * " & _
                                            "FROM " & mstrExportTable & ""
                                End With
                                liteAdapter.Fill(oleDt)
                                liteCommand = Nothing
                                liteConnection.Close()

                            Catch SQLexcept As Exception
                                MessageBox.Show("Export: " & SQLexcept.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                ToolStripProgressBar1.Visible = False
                                liteConnection.Close()
                                Exit Sub
                            End Try

                    End Select

                    ' Only the file name of strPath is used; DataTable2CSV always writes into the
                    ' staging folder.
                    DataTable2CSV(oleDt, strPath)
                    If Not oleDt Is Nothing Then oleDt = Nothing
                End If

                strPath = ""
                strPath = strExportPath
            Next i

            ' Zipping runs once after all tables are written, using the user's chosen path as the
            ' archive.
            ZipFile(strBackupTempDir, strExportPath)

            ' strPath was restored to strExportPath at the end of the last pass, so the message
            ' names the zip file rather than a .csv.
            MessageBox.Show("Data's exported Successfully to " & strPath & "", "Export Function", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            MessageBox.Show("Export: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ToolStripProgressBar1.Visible = False
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Counts the ticked rows in the export grid; cell 1 is the Select column. An untouched tick is
    ''' DBNull, whose text is empty, so it is skipped before CBool, which cannot convert empty text.
    ''' Example: three rows ticked True, one False and one never touched give 3.
    ''' </summary>
    Public Function GetSelectedRowsCount() As Integer

        Dim Colcount As Integer

        For i As Integer = 0 To DGVExportList.Rows.Count - 1
            If DGVExportList.Rows(i).Cells(1).Value.ToString <> "" Then
                If CBool(DGVExportList.Rows(i).Cells(1).Value.ToString) = True Then
                    Colcount = Colcount + 1
                End If
            End If
        Next

        If Colcount > 0 Then
            Return Colcount
        Else
            Return Colcount
        End If

    End Function

    ''' <summary>
    ''' Returns the display name in cell 0 for a ticked row and an empty string for any other row,
    ''' which the export loop uses to skip it.
    ''' </summary>
    Public Function GetSelectedRowsValue(ByVal rowIndex As Integer) As String

        Dim strTable As String = ""

        If DGVExportList.Rows(rowIndex).Cells(1).Value.ToString <> "" Then
            If CBool(DGVExportList.Rows(rowIndex).Cells(1).Value.ToString) = True Then
                strTable = DGVExportList.Rows(rowIndex).Cells(0).Value.ToString
            End If
        End If

        If strTable.Length > 0 Then
            Return strTable
        Else
            Return strTable
        End If

    End Function

    ''' <summary>
    ''' Same counting as GetSelectedRowsCount, applied to the import grid.
    ''' </summary>
    Public Function GetImportSelectedRowsCount() As Integer

        Dim Colcount As Integer

        For i As Integer = 0 To DGVImportList.Rows.Count - 1
            If DGVImportList.Rows(i).Cells(1).Value.ToString <> "" Then
                If CBool(DGVImportList.Rows(i).Cells(1).Value.ToString) = True Then
                    Colcount = Colcount + 1
                End If
            End If
        Next

        If Colcount > 0 Then
            Return Colcount
        Else
            Return Colcount
        End If

    End Function

    ''' <summary>
    ''' Same as GetSelectedRowsValue for the import grid. Rows are read in the grid's displayed
    ''' order, which is the sorted view.
    ''' </summary>
    Public Function GetImportSelectedRowsValue(ByVal rowIndex As Integer) As String

        Dim strTable As String = ""

        If DGVImportList.Rows(rowIndex).Cells(1).Value.ToString <> "" Then
            If CBool(DGVImportList.Rows(rowIndex).Cells(1).Value.ToString) = True Then
                strTable = DGVImportList.Rows(rowIndex).Cells(0).Value.ToString
            End If
        End If

        If strTable.Length > 0 Then
            Return strTable
        Else
            Return strTable
        End If

    End Function

    ''' <summary>
    ''' Tab is the default separator, matching the CSV2DataTable overload that reads the file back.
    ''' </summary>
    Public Sub DataTable2CSV(ByVal table As DataTable, ByVal filename As String)
        DataTable2CSV(table, filename, vbTab)
    End Sub

    ''' <summary>
    ''' Writes a header line of column names, then one line per row, with fields joined by sepChar.
    ''' Values are written unquoted, so a value holding the separator or a line break would split
    ''' into extra fields or lines when CSV2DataTable reads it back.
    ''' </summary>
    Public Sub DataTable2CSV(ByVal table As DataTable, ByVal filename As String, ByVal sepChar As String)
        Dim writer As System.IO.StreamWriter = Nothing
        ToolStripProgressBar1.Visible = True
        ToolStripProgressBar1.Step = 1
        ToolStripProgressBar1.Value = 0
        ToolStripProgressBar1.Maximum = table.Rows.Count

        Try
            ' Only the file name of filename is kept, and the file is put under strBackupTempDir.
            ' StreamWriter's default UTF-8 encoding matches the default of the StreamReader used
            ' on the import side.
            writer = New System.IO.StreamWriter(strBackupTempDir & System.IO.Path.GetFileName(filename))
            Dim v As String
            Dim sb As StringBuilder

            ' write header
            v = ""
            sb = New StringBuilder()

            ' v is empty before the first column and holds sepChar after it, so separators go only
            ' between fields: columns A, B and C give A, tab, B, tab, C.
            For Each col As DataColumn In table.Columns
                sb.Append(v).Append(col.ColumnName)
                v = sepChar
            Next
            writer.WriteLine(sb.ToString())

            ' write rows
            For Each row As DataRow In table.Rows
                v = ""
                sb = New StringBuilder()

                For Each col As DataColumn In table.Columns
                    ' Append(Object) writes each value's ToString, so DBNull becomes an empty
                    ' field, and dates and numbers follow the current culture's format.
                    sb.Append(v).Append(row(col.ColumnName))
                    v = sepChar
                    ToolStripProgressBar1.PerformStep()
                Next
                writer.WriteLine(sb.ToString())
            Next
        Finally
            ' The Finally block closes the file and hides the bar even when writing throws; the
            ' exception still reaches the handler in btnPartyExport_Click.
            If writer IsNot Nothing Then writer.Close()
            ToolStripProgressBar1.Visible = False
        End Try
    End Sub

    ''' <summary>
    ''' Also rebuilds the list after DisableExport emptied it by clearing the DataSource, so earlier
    ''' ticks are lost after switching modes.
    ''' </summary>
    Private Sub EnableExport()
        DGVExportList.Enabled = True
        cmdDeSelectAll.Enabled = True
        cmdSelectAll.Enabled = True
        btnExport.Enabled = True

        If DGVExportList.Rows.Count = 0 Then
            If Mid(pstrAccountType, 1, 3) = "GEN" Then 'General user
                Load_GEN_User_Data()
            Else 'Admin user
                Load_ADMIN_Data()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Clearing the DataSource leaves the grid with no rows, which makes EnableExport rebuild the
    ''' list next time.
    ''' </summary>
    Private Sub DisableExport()
        DGVExportList.Enabled = False
        cmdDeSelectAll.Enabled = False
        cmdSelectAll.Enabled = False
        btnExport.Enabled = False
        DGVExportList.DataSource = Nothing
    End Sub

    ''' <summary>
    ''' Maps a display name to its table name by storing it in mstrExportTable and returning it
    ''' trimmed. It must stay in step with the lists in Load_GEN_User_Data and Load_ADMIN_Data and
    ''' with ChangeSQLToCSVTblName, because import reverses the file names these produce.
    ''' </summary>
    Public Function ChangeExToSQLTblName(ByVal SQLTableName As String) As String

        Select Case Trim(SQLTableName)

            Case "Unique Entity Number (UEN)"
                mstrExportTable = "ttec_party"
            Case "Country Code"
                mstrExportTable = "ttec_country_code"
            Case "Port Code"
                mstrExportTable = "ttec_international_port_code"
            Case "Harmonise System Code"
                mstrExportTable = "ttec_harmonise_system_code"
            Case "Singapore Place (Rel/Rec/Vessel) Code"
                mstrExportTable = "ttec_singapore_place_code"
            Case "Textile Category Code"
                mstrExportTable = "ttec_textile_category_code"
            Case "Unit of Measurement Code"
                mstrExportTable = "ttec_unit_of_measurement_code"
            Case "Permit Condition Code"
                mstrExportTable = "ttec_permit_approval_code"
            Case "CASC Product Code"
                mstrExportTable = "ttec_casc_product_code_link_hs"
            Case "System Configuration"
                mstrExportTable = "ttec_configuration_code"
            Case "User Profile"
                mstrExportTable = "ttec_account"
            Case "Sequence Number"
                mstrExportTable = "ttec_sequence_number"
            Case "System Menu"
                mstrExportTable = "ttec_menu"
        End Select

        Return Trim(mstrExportTable)

    End Function

#End Region

#Region "ImportOnClick"

    ''' <summary>
    ''' Like rbExport_CheckedChanged, this runs on every change of rbImport's Checked value.
    ''' </summary>
    Private Sub rbImport_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbImport.CheckedChanged
        DisableExport()
        EnableImport()
    End Sub

    ''' <summary>
    ''' Restore and Append are kept exclusive by these two handlers; btnImport_Click still refuses
    ''' to run when neither one is checked.
    ''' </summary>
    Private Sub rdRestore_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdRestore.Click
        If rdRestore.Checked = True Then
            rdAppend.Checked = False
        End If
    End Sub

    Private Sub rdAppend_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rdAppend.Click
        If rdAppend.Checked = True Then
            rdRestore.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Ticks every row of the import grid's bound DataTable; errors are swallowed.
    ''' </summary>
    Private Sub cmdImSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImSelectAll.Click
        Try
            Dim data As DataGridView = Me.DGVImportList
            If IsNothing(data.DataSource) = False Then
                Dim table As DataTable = CType(data.DataSource, DataTable)
                '
                ' Mark all the rows in the DataTable as selected.
                '
                For i As Integer = 0 To table.Rows.Count - 1
                    table.Rows(i)("Select") = True
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clears every tick in the import grid's bound DataTable.
    ''' </summary>
    Private Sub cmdImDeSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImDeSelectAll.Click
        Try
            Dim data As DataGridView = Me.DGVImportList
            If IsNothing(data.DataSource) = False Then
                Dim table As DataTable = CType(data.DataSource, DataTable)
                '
                ' Mark all the rows in the DataTable as not selected.
                '
                For i As Integer = 0 To table.Rows.Count - 1
                    table.Rows(i)("Select") = False
                Next
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Returns the chosen zip path, or an empty string when the dialog is cancelled.
    ''' </summary>
    Public Shared Function AskOpenFile() As String

        Dim OpenFileDialog1 As New OpenFileDialog()

        OpenFileDialog1.Title = "Select the File(s) to Import"
        OpenFileDialog1.Filter = "Zip Files (*.zip)|*.zip"

        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            Return OpenFileDialog1.FileName
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' First import step: wipe the staging folder, extract the chosen zip into it, and list each
    ''' extracted .csv by display name with an unset tick. The extracted files must stay in place
    ''' until btnImport_Click reads them.
    ''' </summary>
    Private Sub cmdImportBrowsefile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdImportBrowsefile.Click

        Dim dir As DirectoryInfo
        Dim fileInfoList As FileInfo()
        Dim fi As FileInfo
        Dim strFileName As String
        Dim strPath As String
        Dim i As Int32
        Dim strDirectoryFolder As String

        Try

            ' Clear any existing temporary files
            If My.Computer.FileSystem.DirectoryExists(strBackupTempDir) Then
                My.Computer.FileSystem.DeleteDirectory(strBackupTempDir, FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If

            If My.Computer.FileSystem.DirectoryExists(strBackupTempDir) = False Then
                My.Computer.FileSystem.CreateDirectory(strBackupTempDir)
            End If


            ' Only the first selected file is extracted, and its path is kept in mstrOpenFilePath.
            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then

                strDirectoryFolder = strBackupTempDir

                mstrOpenFilePath = OpenFileDialog1.FileNames(0)
                UnZipFile(OpenFileDialog1.FileNames(0), strDirectoryFolder)

                dir = New DirectoryInfo(strDirectoryFolder)

                ' Only .csv files at the top of the folder are listed; anything else in the
                ' archive is ignored.
                fileInfoList = dir.GetFiles("*.csv")

                Dim dst As New DataSet
                dst.Tables.Add("Tables")
                dst.Tables(0).Columns.Add("TableName", "".GetType)
                dst.Tables(0).Columns.Add("Select", True.GetType)

                ' Only the name without its extension matters, so the folder part of strPath has
                ' no effect. Example: ttec_international_port_code.csv becomes Port Code. A file
                ' name with no matching Case adds the last display name mapped again.
                For Each fi In fileInfoList
                    strPath = strDirectoryFolder & "\" & fi.ToString
                    i = i + 1
                    strFileName = FileNameWithoutExtension(strPath)
                    ChangeSQLToCSVTblName(strFileName)
                    dst.Tables(0).Rows.Add(mstrSQLtoCCVImportTable)
                Next fi

                ' Sorting the DefaultView orders the grid by display name. btnImport_Click walks
                ' the grid rows in that order, so tables are imported alphabetically, with Country
                ' Code before User Profile.
                dst.Tables(0).DefaultView.Sort = "TableName ASC"

                DGVImportList.DataSource = dst.Tables(0)
                DGVImportList.Refresh()

                ' The import button is enabled only when at least one file was listed.
                If dst.Tables(0).Rows.Count > 0 Then
                    btnImport.Enabled = True
                End If

            End If

        Catch ex As Exception
            MessageBox.Show("Backup file : " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Second import step: checks that a mode and at least one row are chosen. For each ticked row
    ''' it maps the display name to a table and hands the extracted file to CSV2DataTable, which
    ''' does the check, the delete and the inserts. The staging folder is removed at the end, so
    ''' importing again needs a new browse.
    ''' </summary>
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click

        Dim i As Int32
        Dim strControlCharsTableName As String
        Dim strTableName As String
        Dim strPath As String = strBackupTempDir

        If (rdAppend.Checked = False And rdRestore.Checked = False) Then
            MessageBox.Show("Please select option do you wish to import.", "Import Function", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim intRecordCount As Int32 = GetImportSelectedRowsCount()
        If intRecordCount = 0 Then
            MessageBox.Show("Please select any data do you wish to import.", "Import Function", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        Dim strImportPath As String = strPath
        ' The bar's Maximum is set per table inside ImportData.
        ToolStripProgressBar1.Visible = True
        ToolStripProgressBar1.Step = 1
        ToolStripProgressBar1.Value = 0

        For i = 0 To DGVImportList.Rows.Count - 1

            strControlCharsTableName = GetImportSelectedRowsValue(i)

            If strControlCharsTableName = "" Then
            Else
                strTableName = strControlCharsTableName
                ' Sets mstrImportTable, which CSV2DataTable and every method it calls read, so
                ' this call must come before CSV2DataTable.
                ChangeImToSQLTblName(Trim(strTableName))
                ' Restore empties the table in its own committed transaction, inside
                ' CSV2DataTable, after the file is read and its column count is checked. If the
                ' import that follows fails, nothing brings those rows back. If the delete fails,
                ' nothing is imported.
                ' The path is rebuilt from the SQL table name, matching how export named the file.
                strPath = strBackupTempDir & mstrImportTable & ".csv"
                ' The returned table is ignored; all of the import work happens inside
                ' CSV2DataTable.
                CSV2DataTable(strPath)
            End If

            strPath = ""
            strPath = strImportPath

        Next i
        ' Clearing the table name and the staging folder ends the session: the grid is emptied and
        ' the button disabled until the next browse.
        mstrImportTable = ""
        ClearTemp()

        DGVImportList.DataSource = Nothing
        btnImport.Enabled = False
    End Sub

    ''' <summary>
    ''' Reads the file with tab as the separator, which is the default DataTable2CSV writes with.
    ''' </summary>
    Public Function CSV2DataTable(ByVal filename As String) As DataTable
        Return CSV2DataTable(filename, vbTab)
    End Function

    ''' <summary>
    ''' Reads the file into a DataTable of string columns named from the header line. Then, in its
    ''' Finally block, it runs the column check, the optional delete and the insert for
    ''' mstrImportTable.
    ''' </summary>
    Public Function CSV2DataTable(ByVal filename As String, ByVal sepChar As String) As DataTable
        Dim isColumnDefined As Boolean = False
        Dim isReadComplete As Boolean = False
        Dim dataColumnCount As Int32
        Dim reader As System.IO.StreamReader = Nothing
        Dim table As DataTable = New DataTable()

        Try
            reader = New System.IO.StreamReader(filename)
            isColumnDefined = False
            ' read data
            Do While reader.Peek >= 0
                ' sepChar is used as a regular-expression pattern; a tab has no special meaning
                ' there, so the line splits on each tab. Every line, header included, goes through
                ' the same split.
                Dim colValues As String() = Regex.Split(reader.ReadLine(), sepChar)
                If Not isColumnDefined Then
                    ' set columns
                    For Each col As String In colValues
                        ' Every column is added as String, so typed values reach ImportData as
                        ' text and are converted when copied into the target table's typed row.
                        table.Columns.Add(col)
                    Next
                    isColumnDefined = True
                    dataColumnCount = table.Columns.Count
                Else
                    ' add row
                    Dim row As DataRow = table.NewRow
                    ' Fields are taken up to the header's count. Extra fields on a line are
                    ' dropped, while a line with fewer fields throws, which ends the read with
                    ' isReadComplete still False.
                    For i As Int32 = 0 To table.Columns.Count - 1
                        row.Item(i) = colValues(i)
                    Next
                    table.Rows.Add(row)
                End If
            Loop

            '
            ' Return the table.
            '
            isReadComplete = True
            ' The Return value is fixed here, but the Finally block below still runs the import
            ' before control goes back to the caller.
            Return table

        Finally
            If reader IsNot Nothing Then reader.Close()
            ' This runs in Finally, so when reading the file threw nothing is deleted or imported,
            ' and the exception still propagates afterwards. Only the column count is compared
            ' here. ImportData then reads every database column by name from the file row, so the
            ' header names must match the table's column names as well.
            If isReadComplete AndAlso dataColumnCount = ImportTableColumnCount(dataColumnCount, table) Then
                If Not table Is Nothing Then
                    ' mbolError is cleared so that a delete failure left from an earlier table
                    ' does not block this one.
                    mbolError = False
                    ' Restore deletes only after the read and the column check have passed.
                    If rdRestore.Checked Then DeleteTableData(mstrImportTable)
                    If mbolError Then
                        MessageBox.Show("Data(s) import failed.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Else
                        ImportData(table)
                    End If
                End If
            Else
                MessageBox.Show("Data(s) import failed.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Inserts the file rows one at a time through an adapter whose insert command a command
    ''' builder derives from SELECT * on mstrImportTable. Each row's values are taken by the target
    ''' table's column names, rows that fail are counted, and the result is reported per table in a
    ''' message box.
    ''' </summary>
    Private Sub ImportData(ByVal dtable As DataTable)
        Dim count As Integer = 0, counter As Integer = 0

        ToolStripProgressBar1.Visible = True
        ToolStripProgressBar1.Step = 1
        ToolStripProgressBar1.Value = 0

        Dim currentDatabase As String = CalnoRixRegReader.getDatabaseType()

        Select Case currentDatabase

            Case "SQLEXPRESS"

                Dim strConnectionString As String = CalnoRixRegReader.getConnString(currentDatabase, "")

                Dim oleDs As DataSet
                Dim plxConnection As New SqlConnection(strConnectionString)
                Dim plxCommand As New SqlCommand
                Dim plxAdapter As New SqlDataAdapter(plxCommand)
                Dim oleDc As DataColumn

                Try

                    plxConnection.Open()

                    If dtable.Rows.Count > 0 Then

                        oleDs = New DataSet
                        ToolStripProgressBar1.Maximum = dtable.Rows.Count
                        ' Fill loads every existing row of the target table into oleDs, which
                        ' gives typed columns to copy into. NOLOCK lets this read go ahead without
                        ' waiting on locks.
                        Dim oleAdapter As New SqlDataAdapter("SELECT * FROM " & mstrImportTable & " WITH(NOLOCK) ", plxConnection)
                        ' The builder creates the adapter's insert command from the SELECT, so
                        ' Update can send each added row.
                        Dim oleBuilder As New SqlCommandBuilder(oleAdapter)
                        oleAdapter.Fill(oleDs)
                        ' AcceptChangesDuringUpdate marks a row Unchanged once it is sent, so
                        ' later Update calls do not send it again. ContinueUpdateOnError makes a
                        ' failed insert set the row's error instead of throwing, which is what
                        ' HasErrors below detects.
                        oleAdapter.AcceptChangesDuringUpdate = True
                        oleAdapter.ContinueUpdateOnError = True
                        Dim isize As Integer = dtable.Rows.Count
                        For Each row As DataRow In dtable.Rows
                            count = count + 1
                            Dim olerows As DataRow = oleDs.Tables(0).NewRow()
                            ' The loop is over the database's columns, not the file's. A database
                            ' column missing from the file's header makes row(name) throw outside
                            ' the inner Try, so the outer handler ends this table's import and
                            ' keeps the rows already inserted.
                            For Each oleDc In oleDs.Tables(0).Columns
                                ' On SQL Server a Time_Stamp column is filled with the current
                                ' time instead of the exported value. The SQLite branch keeps
                                ' the exported value.
                                If oleDc.ColumnName = "Time_Stamp" Then
                                    olerows(oleDc.ColumnName) = Date.Now
                                ElseIf oleDc.DataType IsNot GetType(String) AndAlso row(oleDc.ColumnName).ToString() = "" Then
                                    olerows(oleDc.ColumnName) = DBNull.Value
                                Else
                                    olerows(oleDc.ColumnName) = row(oleDc.ColumnName)
                                End If
                            Next oleDc
                            Try
                                oleDs.Tables(0).Rows.Add(olerows)
                                ' Update sends only the one pending added row, because earlier
                                ' rows were accepted after their own Update.
                                oleAdapter.Update(oleDs)
                                If olerows.HasErrors Then counter = counter + 1
                                ToolStripProgressBar1.PerformStep()
                            Catch exf As Exception
                                counter = counter + 1
                            End Try

                            If count = isize Then Exit For
                        Next row
                    End If

                    ' Append skips the rows the table already holds (a duplicate key), as meant;
                    ' after a Restore emptied the table, every rejected row is lost.
                    If counter > 0 AndAlso rdRestore.Checked Then
                        MessageBox.Show(counter & " row(s) could not be imported.", "Import Function", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Else
                        MessageBox.Show("Data(s) are imported Successfully", "Import Function", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

                    ToolStripProgressBar1.Visible = False
                    plxConnection.Close()

                Catch SQLexcept As SqlClient.SqlException
                    MessageBox.Show("Import: " & SQLexcept.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ToolStripProgressBar1.Visible = False
                    plxConnection.Close()
                Catch ex As Exception
                    MessageBox.Show("Import: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ToolStripProgressBar1.Visible = False
                    plxConnection.Close()
                End Try


            ' Same flow as the SQL Server branch, except that Time_Stamp gets no special case and
            ' the SELECT has no lock hint.
            Case "SQLite"
                Dim strConnectionString As String = CalnoRixRegReader.getConnString(currentDatabase, "")
                Dim oleDs As DataSet
                Dim liteConnection As New SQLiteConnection(strConnectionString)
                Dim liteCommand As New SQLiteCommand
                Dim liteAdapter As New SQLiteDataAdapter(liteCommand)
                Dim oleDc As DataColumn

                Try
                    liteConnection.Open()
                    If dtable.Rows.Count > 0 Then

                        oleDs = New DataSet
                        ToolStripProgressBar1.Maximum = dtable.Rows.Count

                        Dim oleAdapter As New SQLiteDataAdapter("SELECT * FROM " & mstrImportTable, liteConnection)
                        Dim oleBuilder As New SQLiteCommandBuilder(oleAdapter)
                        oleAdapter.Fill(oleDs)
                        oleAdapter.AcceptChangesDuringUpdate = True
                        oleAdapter.ContinueUpdateOnError = True
                        Dim isize As Integer = dtable.Rows.Count
                        For Each row As DataRow In dtable.Rows
                            count = count + 1
                            Dim olerows As DataRow = oleDs.Tables(0).NewRow()
                            For Each oleDc In oleDs.Tables(0).Columns
                                If oleDc.DataType IsNot GetType(String) AndAlso row(oleDc.ColumnName).ToString() = "" Then
                                    olerows(oleDc.ColumnName) = DBNull.Value
                                Else
                                    olerows(oleDc.ColumnName) = row(oleDc.ColumnName)
                                End If
                            Next oleDc

                            Try
                                oleDs.Tables(0).Rows.Add(olerows)
                                oleAdapter.Update(oleDs)
                                If olerows.HasErrors Then counter = counter + 1
                                ToolStripProgressBar1.PerformStep()
                            Catch exf As Exception
                                counter = counter + 1
                            End Try

                            If count = isize Then Exit For
                        Next row
                    End If

                    If counter > 0 AndAlso rdRestore.Checked Then
                        MessageBox.Show(counter & " row(s) could not be imported.", "Import Function", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Else
                        MessageBox.Show("Data(s) are imported Successfully", "Import Function", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If

                    ToolStripProgressBar1.Visible = False
                    liteConnection.Close()
                Catch SQLexcept As SQLiteException
                    MessageBox.Show("Import: " & SQLexcept.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ToolStripProgressBar1.Visible = False
                    liteConnection.Close()
                Catch ex As Exception
                    MessageBox.Show("Import: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    ToolStripProgressBar1.Visible = False
                    liteConnection.Close()
                End Try

        End Select

    End Sub

    ''' <summary>
    ''' Returns the number of columns in mstrImportTable, which CSV2DataTable compares with the
    ''' file's header count. If the query raises the provider's exception, the result stays 0. That
    ''' never equals a header count, since every split line yields at least one field, so the import
    ''' is refused. Other exception types propagate.
    ''' </summary>
    Public Function ImportTableColumnCount(ByVal tblColumnCount As Int32, ByVal dtable As DataTable) As Int32

        Dim currentDatabase As String = CalnoRixRegReader.getDatabaseType()
        Dim oleDs As New DataSet
        Dim intColumnCount As Int32

        Select Case currentDatabase

            Case "SQLEXPRESS"

                Dim strConnectionString As String = CalnoRixRegReader.getConnString(currentDatabase, "")

                Dim plxConnection As New SqlConnection(strConnectionString)
                Dim plxCommand As New SqlCommand
                Dim plxAdapter As New SqlDataAdapter(plxCommand)

                Try

                    plxConnection.Open()
                    With plxCommand
                        .Connection = plxConnection
                        .CommandTimeout = 120
                        ' Columns are matched on table name alone, with the name passed as a
                        ' parameter rather than joined into the text.
                        .CommandText = "SELECT COUNT(COLUMN_NAME) " & _
                                       "FROM Information_schema.columns WITH(NOLOCK) " & _
                                       "WHERE TABLE_NAME = @TableName"
                        .Parameters.AddWithValue("@TableName", mstrImportTable)
                    End With

                    plxAdapter.Fill(oleDs)
                    plxCommand = Nothing
                    plxConnection.Close()

                    intColumnCount = CInt(oleDs.Tables(0).Rows(0).Item(0).ToString())

                Catch SQLexcept As SqlClient.SqlException

                End Try

            Case "SQLite"

                Dim strConnectionString As String = CalnoRixRegReader.getConnString(currentDatabase, "")

                Dim liteConnection As New SQLiteConnection(strConnectionString)
                Dim liteCommand As New SQLiteCommand
                Dim liteAdapter As New SQLiteDataAdapter(liteCommand)

                Try

                    liteConnection.Open()
                    With liteCommand
                        .Connection = liteConnection
                        .CommandTimeout = 120
                        ' The SQLite branch fills the whole table and takes the column count from
                        ' the resulting DataTable.
                        .CommandText = "SELECT * from " & mstrImportTable & ""
                    End With
                    liteAdapter.Fill(oleDs)
                    liteCommand = Nothing
                    liteConnection.Close()

                    intColumnCount = oleDs.Tables(0).Columns.Count

                Catch SQLexcept As SQLiteException

                End Try

        End Select

        Return intColumnCount

    End Function

    ''' <summary>
    ''' Deletes every row of strTable inside a transaction. On any error it rolls back, hides the
    ''' progress bar and sets mbolError.
    ''' </summary>
    Private Sub DeleteTableData(ByVal strTable As String)

        Dim currentDatabase As String = CalnoRixRegReader.getDatabaseType()

        Select Case currentDatabase

            Case "SQLEXPRESS"

                Dim strConnectionString As String = CalnoRixRegReader.getConnString(currentDatabase, "")

                Dim SQLconnection As New SqlConnection(strConnectionString)
                Dim SQLCommand As New SqlCommand
                Dim SQLtransaction As SqlTransaction = Nothing

                Try

                    SQLconnection.Open()

                    SQLtransaction = SQLconnection.BeginTransaction
                    With SQLCommand
                        .Connection = SQLtransaction.Connection
                        .Transaction = SQLtransaction
                        ' strTable is joined into the SQL text. The caller passes mstrImportTable,
                        ' which only ChangeImToSQLTblName sets to a table name.
                        .CommandText = "DELETE FROM " & strTable & ""
                        .ExecuteNonQuery()
                    End With

                    SQLtransaction.Commit()
                    SQLtransaction = Nothing

                    SQLCommand = Nothing
                    SQLconnection.Close()

                Catch SQLexcept As SqlException
                    mbolError = True
                    ' Rollback runs only if BeginTransaction succeeded; a failure while opening
                    ' the connection leaves the transaction unset.
                    If SQLtransaction IsNot Nothing Then SQLtransaction.Rollback()
                    SQLtransaction = Nothing
                    SQLconnection.Close()

                    ToolStripProgressBar1.Visible = False

                Catch ex As Exception
                    mbolError = True
                    If SQLtransaction IsNot Nothing Then SQLtransaction.Rollback()
                    SQLtransaction = Nothing
                    SQLconnection.Close()

                    ToolStripProgressBar1.Visible = False
                End Try

            Case "SQLite"

                Dim strConnectionString As String = CalnoRixRegReader.getConnString(currentDatabase, "")

                Dim liteConnection As New SQLiteConnection(strConnectionString)
                Dim liteCommand As New SQLiteCommand
                Dim liteTransaction As SQLiteTransaction = Nothing

                Try
                    liteConnection.Open()

                    liteTransaction = liteConnection.BeginTransaction
                    With liteCommand
                        .Connection = liteTransaction.Connection
                        .Transaction = liteTransaction
                        .CommandText = "DELETE FROM " & strTable & ""
                        .ExecuteNonQuery()
                    End With

                    liteTransaction.Commit()
                    liteTransaction = Nothing

                    liteCommand = Nothing
                    liteConnection.Close()

                Catch SQLExcept As SQLiteException
                    mbolError = True
                    If liteTransaction IsNot Nothing Then liteTransaction.Rollback()
                    liteTransaction = Nothing
                    liteConnection.Close()

                    ToolStripProgressBar1.Visible = False
                Catch ex As Exception
                    mbolError = True
                    If liteTransaction IsNot Nothing Then liteTransaction.Rollback()
                    liteTransaction = Nothing
                    liteConnection.Close()

                    ToolStripProgressBar1.Visible = False
                End Try

        End Select

    End Sub

    ''' <summary>
    ''' Reverses the display names shown in the import grid. It stores the table name in
    ''' mstrImportTable for the methods CSV2DataTable calls and returns it trimmed. An unmatched
    ''' name leaves the previous table name in place.
    ''' </summary>
    Public Function ChangeImToSQLTblName(ByVal SQLTableName As String) As String

        Select Case Trim(SQLTableName)

            Case "Unique Entity Number (UEN)"
                mstrImportTable = "ttec_party"
            Case "Currency Exchange Rate"
                mstrImportTable = "ttec_currency_exchange_rate_code"
            Case "Country Code"
                mstrImportTable = "ttec_country_code"
            Case "Port Code"
                mstrImportTable = "ttec_international_port_code"
            Case "Harmonise System Code"
                mstrImportTable = "ttec_harmonise_system_code"
            Case "Singapore Place (Rel/Rec/Vessel) Code"
                mstrImportTable = "ttec_singapore_place_code"
            Case "Textile Category Code"
                mstrImportTable = "ttec_textile_category_code"
            Case "Unit of Measurement Code"
                mstrImportTable = "ttec_unit_of_measurement_code"
            Case "Permit Condition Code"
                mstrImportTable = "ttec_permit_approval_code"
            Case "CASC Product Code"
                mstrImportTable = "ttec_casc_product_code_link_hs"
            Case "System Configuration"
                mstrImportTable = "ttec_configuration_code"
            Case "User Profile"
                mstrImportTable = "ttec_account"
            Case "System Menu"
                mstrImportTable = "ttec_menu"
            Case "Sequence Number"
                mstrImportTable = "ttec_sequence_number"
        End Select

        Return Trim(mstrImportTable)


    End Function
    ''' <summary>
    ''' Turns an extracted file's name back into the display name shown in the import grid. It must
    ''' invert ChangeExToSQLTblName, because export named the files after these tables.
    ''' </summary>
    Public Function ChangeSQLToCSVTblName(ByVal SQLTableName As String) As String

        Select Case Trim(SQLTableName)

            Case "ttec_party"
                mstrSQLtoCCVImportTable = "Unique Entity Number (UEN)"
            Case "ttec_country_code"
                mstrSQLtoCCVImportTable = "Country Code"
            Case "ttec_international_port_code"
                mstrSQLtoCCVImportTable = "Port Code"
            Case "ttec_harmonise_system_code"
                mstrSQLtoCCVImportTable = "Harmonise System Code"
            Case "ttec_singapore_place_code"
                mstrSQLtoCCVImportTable = "Singapore Place (Rel/Rec/Vessel) Code"
            Case "ttec_textile_category_code"
                mstrSQLtoCCVImportTable = "Textile Category Code"
            Case "ttec_unit_of_measurement_code"
                mstrSQLtoCCVImportTable = "Unit of Measurement Code"
            Case "ttec_permit_approval_code"
                mstrSQLtoCCVImportTable = "Permit Condition Code"
            Case "ttec_casc_product_code_link_hs"
                mstrSQLtoCCVImportTable = "CASC Product Code"
            Case "ttec_configuration_code"
                mstrSQLtoCCVImportTable = "System Configuration"
            Case "ttec_account"
                mstrSQLtoCCVImportTable = "User Profile"
            Case "ttec_menu"
                mstrSQLtoCCVImportTable = "System Menu"
            Case "ttec_sequence_number"
                mstrSQLtoCCVImportTable = "Sequence Number"

        End Select

        Return Trim(mstrSQLtoCCVImportTable)


    End Function
    ''' <summary>
    ''' Enables the import controls; the grid stays empty until a zip is browsed.
    ''' </summary>
    Private Sub EnableImport()
        cmdImportBrowsefile.Enabled = True
        DGVImportList.Enabled = True
        btnImport.Enabled = True
        cmdImSelectAll.Enabled = True
        cmdImDeSelectAll.Enabled = True
        GrpOption.Enabled = True


    End Sub

    ''' <summary>
    ''' Clearing the import grid's DataSource drops any listed files, so switching back to Import
    ''' needs a new browse.
    ''' </summary>
    Private Sub DisableImport()
        cmdImportBrowsefile.Enabled = False
        btnImport.Enabled = False
        DGVImportList.Enabled = False
        cmdImSelectAll.Enabled = False
        cmdImDeSelectAll.Enabled = False
        GrpOption.Enabled = False
        DGVImportList.DataSource = Nothing
    End Sub

#End Region

#Region "Common Function"

    Public Function FileNameWithoutExtension(ByVal FullPath As String) As String
        Return Path.GetFileNameWithoutExtension(FullPath)
    End Function

    ''' <summary>
    ''' Input is the folder whose .csv files are added, and Filename is the archive path, which
    ''' WriteAllBytes overwrites if it exists. The archive must exist as a file before Shell32 can
    ''' open it as a folder for CopyHere.
    ''' </summary>
    Private Sub ZipFile(ByVal Input As String, ByVal Filename As String)

        ' Empty zip archive header (end of central directory record)
        Dim hexByteArray(&H16 - 1) As Byte

        hexByteArray(0) = &H50 'dec 0080
        hexByteArray(1) = &H4B 'dec 0075
        hexByteArray(2) = &H5
        hexByteArray(3) = &H6

        File.WriteAllBytes(Filename, hexByteArray)

        Dim objShell As Shell32.Shell = New Shell32.ShellClass
        Dim MyNameSpace As Shell32.Folder = objShell.NameSpace(Filename)

        Dim FileInfomation As String
        Dim strFiles() As String = Directory.GetFiles(Input, "*.csv")
        For Each FileInfomation In strFiles
            MyNameSpace.CopyHere(FileInfomation)
        Next FileInfomation

    End Sub

    ''' <summary>
    ''' Extracts every item of the zip into Destination through the Windows shell, which treats the
    ''' archive as a folder. Destination is created first because NameSpace needs an existing folder
    ''' to copy into.
    ''' </summary>
    Private Sub UnZipFile(ByVal FileName As String, ByVal Destination As String)
        Dim oShell As New Shell32.Shell
        Dim objFromZip As Shell32.Folder
        Dim objToFolder As Shell32.Folder

        If Not Directory.Exists(Destination) Then
            Directory.CreateDirectory(Destination)
        End If

        objFromZip = oShell.NameSpace(FileName)
        objToFolder = oShell.NameSpace(Destination)
        objToFolder.CopyHere(objFromZip.Items)

    End Sub

    ''' <summary>
    ''' Deletes the top-level files of the staging folder and then the folder itself, and does
    ''' nothing when the folder is missing. DirectoryInfo.Delete without recursion needs the folder
    ''' to be empty by then.
    ''' </summary>
    Private Sub ClearTemp()
        Dim dir As New IO.DirectoryInfo(strBackupTempDir)

        If dir.Exists = True Then
            Dim files As IO.FileInfo() = dir.GetFiles("*.*")
            For Each File As FileInfo In files
                File.Delete()
            Next
            dir.Delete()
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Draws a 1-based row number in the row header, 20 px right of and 4 px below the row's
    ''' top-left corner, so row index 0 shows 1. It uses the row's font, or the grid's font when the
    ''' row has none.
    ''' </summary>
    Private Sub DGVExportList_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles DGVExportList.RowPostPaint
        Using b As SolidBrush = New SolidBrush(DGVExportList.RowHeadersDefaultCellStyle.ForeColor)
            e.Graphics.DrawString((e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture), If(e.InheritedRowStyle.Font, CType(sender, Control).Font), b, e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)
        End Using
    End Sub

    ''' <summary>
    ''' Same row numbering for the import grid.
    ''' </summary>
    Private Sub DGVImportList_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles DGVImportList.RowPostPaint
        Using b As SolidBrush = New SolidBrush(DGVImportList.RowHeadersDefaultCellStyle.ForeColor)
            e.Graphics.DrawString((e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture), If(e.InheritedRowStyle.Font, CType(sender, Control).Font), b, e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)
        End Using
    End Sub

    ''' <summary>
    ''' Removes the staging folder before closing, so no extracted or exported .csv files are left
    ''' behind.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        ClearTemp()
        Me.Close()
    End Sub

End Class
