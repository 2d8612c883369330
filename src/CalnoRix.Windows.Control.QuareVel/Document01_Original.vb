' Hosts two bound grids on a permit pane: one for licences and one for supporting documents. The
' host passes in the collections, PermitHeader, the document-type table and the licence-list
' table, then calls Bind_Controls. That call binds each collection through a fresh BindingSource
' and builds each grid's columns by hand. After binding, grid events keep the data in line as the
' user works: painting each row numbers it and fills empty job, CR and user fields from the
' header, and validation copies the picked list entry into the licence number. Row limits of 5
' licences and 10 documents are enforced from the row-leave and add-button handlers.
Imports System.Globalization

Imports QuareVel.UC
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports TradEConnectShared
Imports TradEConnectShared.Interfaces
Imports QuareVel.Business.Rules

''' <summary>
''' User Control for Permit Document (particularly Licences and Supporting Documents)
''' </summary>
''' <remarks></remarks>
Partial Public Class Document01_Original
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    ''' <summary>
    ''' Source of the JobNumber, CRNumber and UserID defaults that both RowPostPaint handlers write
    ''' into rows. It must be set before either grid paints a row.
    ''' </summary>
    Private mobjHeader As Header
    Private mobjLicences As Licences
    ''' <summary>
    ''' Holds the licence last touched by dgvLicence_RowPostPaint. The defaults in that handler are
    ''' written to whatever licence this holds.
    ''' </summary>
    Private mobjCurrentLicence As Licence
    Private mbsLicence As BindingSource
    ''' <summary>
    ''' Bound to the Description combo column, which shows the Description field and stores the Code
    ''' field into each document's DocumentID.
    ''' </summary>
    Private mtblDocumentType As DataTable    'Document Type lookup

    Private mobjSupportingDocuments As SupportingDocRefs
    Private mobjCurrentSupportingDocument As SupportingDocRef
    Private mbsSupportingDocument As BindingSource

    Private mcolLicenceNumberList As DataGridViewComboBoxColumn
    Private mcolDocumentDescription As DataGridViewComboBoxColumn
    Private mcolDocumentFilename As DataGridViewTextBoxColumn
    Private mcolDocumentFilenamePath As DataGridViewButtonColumn

    Private mbolListLoaded As Boolean = False
    ''' <summary>
    ''' Compared with "Amendment" in dgvLicence_RowPostPaint. Any other value, including the empty
    ''' default, numbers licences by row position.
    ''' </summary>
    Private mstrUpdateType As String = ""

    Private mcolLicenceNumber As DataGridViewTextBoxColumn

    ' Property of Licence No with HS code
    Private mobjLicenseNumberLinkHS As ILicenseLinkHS
    Private mdsLicenseLinkHS As DataSet
    ''' <summary>
    ''' Feeds the licence-list combo column. It is read only when the columns are built, so it must
    ''' be assigned before Bind_Controls.
    ''' </summary>
    Private mtblLicenseLinkHS As DataTable
    Private mastrLicenseLinkHS() As String

    Public Sub New()
        ' This method is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Keeps the caller's collections as the grids' data, so rows added, edited or deleted in the
    ''' grids act on those same collections.
    ''' </summary>
    Public Sub New(ByRef objLicences As Licences, ByRef objSupportingDocuments As SupportingDocRefs)
        ' This method is required by the Windows Form Designer.
        InitializeComponent()

        mobjLicences = objLicences
        mobjSupportingDocuments = objSupportingDocuments
    End Sub

    ''' <summary>
    ''' Header for UpdateQuareVelPermit
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PermitHeader() As Header
        Get
            Return mobjHeader
        End Get
        Set(ByVal value As Header)
            mobjHeader = value
        End Set
    End Property

    ''' <summary>
    ''' Array of Licences for UpdateQuareVelPermit
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PermitLicences() As Licences
        Get
            Return mobjLicences
        End Get
        Set(ByVal value As Licences)
            mobjLicences = value
        End Set
    End Property

    ''' <summary>
    ''' Array of SupportDocumentRefs for UpdateQuareVelPermit
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PermitSupportDocRefs() As SupportingDocRefs
        Get
            Return mobjSupportingDocuments
        End Get
        Set(ByVal value As SupportingDocRefs)
            mobjSupportingDocuments = value
        End Set
    End Property

    Public WriteOnly Property DocumentTypeDataTable() As DataTable
        Set(ByVal AssignedTable As DataTable)
            mtblDocumentType = AssignedTable
        End Set
    End Property

    Public WriteOnly Property UpdateType() As String
        Set(ByVal value As String)
            mstrUpdateType = value
        End Set
    End Property

#Region "Property of Licence No linked with HS Code"
    ''' <summary>
    ''' Assigning a table here before Change_LicenseNumberLinkHS_DataTable runs stops that method
    ''' from replacing it, because the method only fills the field while it is Nothing.
    ''' </summary>
    Public WriteOnly Property LicenseLinkHSDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblLicenseLinkHS = value
        End Set
    End Property
#End Region

    Private Sub Document01_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Bind_Controls()
        ' Entry point the host calls after setting the properties. Any failure while binding goes
        ' back to the caller.
        Try
            Load_List_Choices()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Load_List_Choices()
        Try
            'Remove all rows for reload and rebind
            mbsLicence = New BindingSource
            dgvLicence.DataSource = Nothing

            ' Adding rows is switched off whenever the collection already holds at least one
            ' licence. It stays on only when the collection is empty.
            If mobjLicences.Count > 0 Or mobjLicences.Count >= 5 Then
                dgvLicence.AllowUserToAddRows = False
                'Only 5 Licence allowed
            Else : dgvLicence.AllowUserToAddRows = True
            End If

            mbsLicence.DataSource = mobjLicences
            dgvLicence.DataSource = mbsLicence
            bnLicence.BindingSource = mbsLicence
            ' Columns are built after binding. Create_License_DataGridViewColumns clears whatever
            ' the grid set up on binding and leaves only the columns defined there.
            Create_License_DataGridViewColumns()

            'Remove all rows for reload and rebind
            mbsSupportingDocument = New BindingSource
            dgvSupportingDocument.DataSource = Nothing

            ' Same rule as for licences: any existing document turns the grid's new row off.
            If mobjSupportingDocuments.Count > 0 Or _
                mobjSupportingDocuments.Count >= 10 Then
                dgvSupportingDocument.AllowUserToAddRows = False
                'Only 10 Supporting Documents allowed
            Else : dgvSupportingDocument.AllowUserToAddRows = True
            End If

            mbsSupportingDocument.DataSource = mobjSupportingDocuments
            dgvSupportingDocument.DataSource = mbsSupportingDocument
            bnSupportingDocument.BindingSource = mbsSupportingDocument
            Create_SupportingDoc_DataGridViewColumns()
            '=================================================================================
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#Region "License LinkHS"

    ''' <summary>
    ''' dgv Properties for Licence NO and Licence No linked with HS Code
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Create_License_DataGridViewColumns()

        ' Clearing first makes rebinding idempotent: each call leaves the same two columns, never
        ' duplicates.
        dgvLicence.Columns.Clear()
        dgvLicence.Refresh()

        mcolLicenceNumber = New DataGridViewTextBoxColumn
        mcolLicenceNumber.Width = 150
        ' Licence numbers are limited to 35 characters typed into the cell. The value is stored in
        ' the licence's IDNumber.
        mcolLicenceNumber.MaxInputLength = 35
        mcolLicenceNumber.DataPropertyName = "IDNumber"
        mcolLicenceNumber.HeaderText = "Licence Number"
        mcolLicenceNumber.Name = "IDNumber"

        dgvLicence.Columns.Add(mcolLicenceNumber)

        'Licence No Linked with HS
        mcolLicenceNumberList = New DataGridViewComboBoxColumn

        mcolLicenceNumberList.Width = 250
        ' This combo column has no DataPropertyName, so a choice in it is not written to the
        ' licence directly. dgvLicence_CellValidating copies the chosen entry into the IDNumber
        ' cell instead.
        mcolLicenceNumberList.DataSource = mtblLicenseLinkHS
        mcolLicenceNumberList.DisplayMember = "License_List"

        mcolLicenceNumberList.SortMode = DataGridViewColumnSortMode.Automatic
        mcolLicenceNumberList.HeaderText = "License Number List"
        mcolLicenceNumberList.Name = "License Number List"

        dgvLicence.Columns.Add(mcolLicenceNumberList)
        '=================================================================================

        dgvLicence.Refresh()
    End Sub
#End Region

    ''' <summary>
    ''' dgv Supporting Doc Properties for Document Type and Document Doc
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Create_SupportingDoc_DataGridViewColumns()
        dgvSupportingDocument.Columns.Clear()
        dgvSupportingDocument.Refresh()

        'ComboBox Column for Document Type----------------------------------------------
        mcolDocumentDescription = New DataGridViewComboBoxColumn
        mcolDocumentDescription.Width = 150
        mcolDocumentDescription.DropDownWidth = 350
        ' The column stores the Code of the chosen document type in DocumentID and shows its
        ' Description, so the grid keeps codes but the user sees readable text.
        mcolDocumentDescription.DataPropertyName = "DocumentID"
        mcolDocumentDescription.SortMode = DataGridViewColumnSortMode.NotSortable
        mcolDocumentDescription.HeaderText = "Description"
        mcolDocumentDescription.Name = "Description"
        mcolDocumentDescription.DataSource = mtblDocumentType
        mcolDocumentDescription.ValueMember = "Code"
        mcolDocumentDescription.DisplayMember = "Description"

        dgvSupportingDocument.Columns.Add(mcolDocumentDescription)

        'Document Doc
        'AddFilenames--------------------------------------------------------
        mcolDocumentFilename = New DataGridViewTextBoxColumn
        mcolDocumentFilename.Width = 250
        mcolDocumentFilename.DataPropertyName = "FileName"
        mcolDocumentFilename.MaxInputLength = 70
        mcolDocumentFilename.HeaderText = "Attach File Name"
        mcolDocumentFilename.Name = "AttachFileName"
        ' Read-only because the file name is filled only by the File Path button handler, never by
        ' typing. It sits at column index 1, which later handlers reach by number.
        mcolDocumentFilename.ReadOnly = True

        dgvSupportingDocument.Columns.Add(mcolDocumentFilename)

        ' Create button column to select file path 
        'click to populate filename column
        mcolDocumentFilenamePath = New DataGridViewButtonColumn
        mcolDocumentFilenamePath.HeaderText = "File Path"
        mcolDocumentFilenamePath.Name = "FilenamePath"
        mcolDocumentFilenamePath.Text = "File Path..."
        ' Every button shows the fixed caption "File Path..." whatever the cell's value is.
        mcolDocumentFilenamePath.UseColumnTextForButtonValue = True
        mcolDocumentFilenamePath.Width = 150
        mcolDocumentFilenamePath.ToolTipText = "Click to Select the Filename."

        dgvSupportingDocument.Columns.Add(mcolDocumentFilenamePath)

        ' Clicks in any cell of the grid reach the handler. It acts only when the click is on the
        ' FilenamePath column and the row index is not negative.
        AddHandler dgvSupportingDocument.CellContentClick, AddressOf Me.colFilenamePath_CellContentClick

        dgvSupportingDocument.Refresh()

    End Sub

    ''' <summary>
    ''' Change Data table to New Table of Licence No with HS when Document Language is changed
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Change_LicenseNumberLinkHS_DataTable()
        '======================================================================================================================
        'To add the list of licence No later for LicenseNo Linked with HS
        mobjLicenseNumberLinkHS = New LicenseLinkHSDC

        ' Loads the licence list through the data-access class and then drops the loader. Only the
        ' first table of the returned set is used.
        mdsLicenseLinkHS = mobjLicenseNumberLinkHS.LoadLicenseCode
        mobjLicenseNumberLinkHS = Nothing

        ' The loaded table is kept only if no table was assigned yet. Since the combo column takes
        ' its source when columns are built, this must run before Bind_Controls to show in the
        ' grid.
        If mtblLicenseLinkHS Is Nothing Then mtblLicenseLinkHS = mdsLicenseLinkHS.Tables(0)
        '======================================================================================================================

        dgvLicence.Refresh()
    End Sub

    ''' <summary>
    ''' Allows you to select a filename via the click event
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub colFilenamePath_CellContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        'The inherents of the datagridview object will be 
        'passed in the params as 'sender'
        Dim dataGrid_View As DataGridView
        Dim rowCount As Integer
        Dim selectedCell As DataGridViewCell

        Try
            'Cast sender object to datagridview object type
            dataGrid_View = CType(sender, DataGridView)

            ' A file can be attached only after the row has a document type. Otherwise the user is
            ' sent back to the Description cell and no dialog opens.
            If dgvSupportingDocument.CurrentRow.Cells("Description").Value.ToString = String.Empty Then
                MessageBox.Show(String.Format("Description cannot be empty. Please select Description for attachment."), _
                                "Supporting Document", _
                                MessageBoxButtons.OK, MessageBoxIcon.Warning)

                dgvSupportingDocument.CurrentRow.Cells("Description").Selected = True
                Exit Sub
            End If

            ' AndAlso makes the file dialog open only when the click is on a real row's button
            ' cell. Clicks on headers or on other columns do nothing.
            If (e.RowIndex >= 0) And (e.ColumnIndex = dataGrid_View.Columns("FilenamePath").Index) _
                AndAlso (OpenFileDlgSupportingDoc.ShowDialog() = DialogResult.OK) Then

                selectedCell = Me.dgvSupportingDocument.CurrentCell

                ' The first row is not checked, since it has no earlier rows to clash with.
                If Not (e.RowIndex = 0) Then

                    ' Counts to Rows.Count - 2, so the last grid row is not compared. Both sides
                    ' are upper-cased, so "c:\docs\a.pdf" matches a stored "C:\DOCS\A.PDF".
                    For rowCount = 0 To dgvSupportingDocument.Rows.Count - 2
                        'Check whether the selected filename already exists in the grid
                        If dgvSupportingDocument.Rows(rowCount).Cells(1).Value.ToString.ToUpper = OpenFileDlgSupportingDoc.FileName.ToUpper Then
                            MessageBox.Show(String.Format("Filename cannot be the same. Please use different filename for attachment."), _
                                            "Supporting Document", _
                                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            ' On a duplicate, the clicked button cell is blanked and reselected,
                            ' and no file name is stored.
                            selectedCell.Value = String.Empty

                            selectedCell.Selected = True
                            Exit Sub
                        End If
                    Next
                End If

                'pop cell to left of clicked acell
                'Set cell value to filename selected by the user
                dgvSupportingDocument.Item(dgvSupportingDocument.CurrentCell.ColumnIndex - 1, dgvSupportingDocument.CurrentCell.RowIndex).Selected = True
                ' The current cell is the button column (index 2), so ColumnIndex - 1 reaches
                ' AttachFileName (index 1). The path is stored upper-cased, which is what the
                ' duplicate check above relies on.
                dgvSupportingDocument.Item(dgvSupportingDocument.CurrentCell.ColumnIndex - 1, dgvSupportingDocument.CurrentCell.RowIndex).Value = OpenFileDlgSupportingDoc.FileName.ToUpper()

                ' Commits the new file name to the bound SupportingDocRef right away instead of
                ' waiting for the row to be left.
                dgvSupportingDocument.EndEdit()

            End If

        Catch ex As Exception
            ' Errors are shown to the user and written to ErrorDatabase. The extra
            ' CalnoRixExceptionEvent log happens only for users in the local Administrators role.
            MessageBox.Show("TradEConnect Error at Document01: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try

    End Sub

#Region "Cell Value change"

    ''' <summary>
    ''' Assign Number column in DatagridView by appending RowIndex for DGV Licence
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dgvLicence_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvLicence.RowPostPaint
        Try
            'Show the number column by appending RowIndex
            If mbsLicence.Count > e.RowIndex Then
                If mbsLicence(e.RowIndex) IsNot Nothing Then

                    ' Outside Amendment mode the sequence number follows row position, so row
                    ' index 2 gets SequenceNumber 3. Deleting a row renumbers the rows below it at
                    ' the next paint.
                    If mstrUpdateType <> "Amendment" Then
                        mobjCurrentLicence = CType(mbsLicence(e.RowIndex), Licence)
                        mobjCurrentLicence.SequenceNumber = e.RowIndex + 1
                    ElseIf dgvLicence.Rows.Count > 1 Then

                        mobjCurrentLicence.SequenceNumber = Convert.ToInt32(dgvLicence.Rows(dgvLicence.Rows.GetLastRow(DataGridViewElementStates.Displayed)).Cells(0).Value) + 1
                        mobjCurrentLicence.SequenceNumber = Convert.ToInt32(dgvLicence.Rows(dgvLicence.Rows.Count - 1).Cells(0).Value) + 1

                    End If

                    ' Each blank job number, CR number or user ID is filled from the header, and
                    ' values already set are kept. This means every licence picks up the header
                    ' values once it is painted.
                    If Len(mobjCurrentLicence.JobNumber.Trim) = 0 Then
                        mobjCurrentLicence.JobNumber = mobjHeader.JobNumber
                    End If

                    If Len(mobjCurrentLicence.CRNumber.Trim) = 0 Then
                        mobjCurrentLicence.CRNumber = mobjHeader.CRNumber
                    End If

                    If Len(mobjCurrentLicence.UserID.Trim) = 0 Then
                        mobjCurrentLicence.UserID = mobjHeader.UserID
                    End If

                End If
            End If

            Using b As SolidBrush = New SolidBrush(dgvLicence.RowHeadersDefaultCellStyle.ForeColor)
                ' Draws the 1-based row number in the row header, offset 20 pixels right and 4
                ' pixels down from the row's corner. Row index 0 shows "1".
                e.Graphics.DrawString((e.RowIndex + 1).ToString(CultureInfo.CurrentUICulture), _
                                        e.InheritedRowStyle.Font, _
                                        b, _
                                        e.RowBounds.Location.X + 20, _
                                        e.RowBounds.Location.Y + 4)
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' To check the maximum row limit for Licence
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dgvLicence_RowLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLicence.RowLeave
        ' Rows.Count includes the new-row placeholder while adding is on. The warning appears when
        ' leaving a row with more than 5 grid rows, and adding is then turned off.
        If dgvLicence.Rows.Count > 5 Then
            MessageBox.Show(String.Format("Maximum records (5) reached."), _
                "Licence", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Me.dgvLicence.AllowUserToAddRows = False
        End If
    End Sub

    ''' <summary>
    ''' Set by dgvLicence_EditingControlShowing when the licence-list combo starts editing, and read
    ''' by dgvLicence_CellValidating to get the user's choice.
    ''' </summary>
    Private editingComboBox As ComboBox

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dgvLicence_CellValidating(ByVal sender As Object, _
                                          ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvLicence.CellValidating

        Dim strSpliter() As String

        Try
            ' Column 1 is the licence-list combo. The first field of the chosen row is split on
            ' "|" and its first part, trimmed, becomes the licence number. For example, "L123 |
            ' abc" gives "L123".
            If e.ColumnIndex = 1 AndAlso Not editingComboBox Is Nothing AndAlso Not editingComboBox.SelectedValue Is Nothing Then
                strSpliter = editingComboBox.SelectedItem(0).ToString.Split("|")
                dgvLicence.Item("IDNumber", e.RowIndex).Value = Trim(strSpliter(0))
            End If

            If dgvLicence.Columns(e.ColumnIndex).Name = "IDNumber" Then
                ' Only an emptied IDNumber cell being edited is refused. The edit is undone and
                ' e.Cancel keeps focus in the cell until the user deletes the row or presses ESC.
                If dgvLicence.IsCurrentCellInEditMode AndAlso _
                    e.FormattedValue IsNot Nothing AndAlso _
                    String.IsNullOrEmpty(e.FormattedValue.ToString.Trim) Then
                    MessageBox.Show(String.Format("Licence field cannot be empty. Please use Delete row/Press ESC to continue."), _
                                    "Licence", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    ' cancel cell edit
                    dgvLicence.CancelEdit()
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            ' Errors here are only logged, not shown, so a failed copy from the combo leaves the
            ' licence number as it was.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Suppress Data Error for Licence
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dgvLicence_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvLicence.DataError
        ' Cancelling hides the grid's default error dialog for licence cells, so a bad value is
        ' dropped without any message.
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' Set Upper case for Licence
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dgvLicence_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles dgvLicence.EditingControlShowing
        Dim typCtlType As System.Type

        Try
            typCtlType = e.Control.GetType

            ' Matches the editing control by its full type name in lowercase. Text cells are
            ' forced to upper case.
            Select Case typCtlType.FullName.ToLower
                Case Is = "system.windows.forms.datagridviewtextboxeditingcontrol"
                    CType(e.Control, TextBox).CharacterCasing = CharacterCasing.Upper
                Case Is = "system.windows.forms.datagridviewcomboboxeditingcontrol"
                    editingComboBox = CType(e.Control, ComboBox)
                    ' The combo starts with nothing selected, so CellValidating copies a licence
                    ' number only after the user actually picks an entry.
                    editingComboBox.SelectedIndex = -1

            End Select

            ' Any error while setting up the editing control is ignored, so the editor still opens
            ' unchanged.
            typCtlType = Nothing
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Rowchanged & numbering Supporting DOC"
    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dgvSupportingDocument_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvSupportingDocument.RowPostPaint
        'Show the number column by appending RowIndex
        If mbsSupportingDocument.Count > e.RowIndex Then
            If mbsSupportingDocument(e.RowIndex) IsNot Nothing Then

                mobjCurrentSupportingDocument = CType(mbsSupportingDocument(e.RowIndex), SupportingDocRef)
                mobjCurrentSupportingDocument.SequenceNumber = e.RowIndex + 1

                If Len(mobjCurrentSupportingDocument.JobNumber.Trim) = 0 Then
                    mobjCurrentSupportingDocument.JobNumber = mobjHeader.JobNumber
                End If

                If Len(mobjCurrentSupportingDocument.CRNumber.Trim) = 0 Then
                    mobjCurrentSupportingDocument.CRNumber = mobjHeader.CRNumber
                End If

                If Len(mobjCurrentSupportingDocument.UserID.Trim) = 0 Then
                    mobjCurrentSupportingDocument.UserID = mobjHeader.UserID
                End If

            End If
        End If

        Using b As SolidBrush = New SolidBrush(dgvSupportingDocument.RowHeadersDefaultCellStyle.ForeColor)
            ' Draws the 1-based row number in the row header at the same 20/4 pixel offset used
            ' for licences.
            e.Graphics.DrawString((e.RowIndex + 1).ToString(CultureInfo.CurrentUICulture), e.InheritedRowStyle.Font, b, e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)

        End Using
    End Sub

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dgvSupportingDocument_RowLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSupportingDocument.RowLeave
        ' Same rule as for licences with a limit of 10. The placeholder row counts while adding is
        ' on.
        If dgvSupportingDocument.Rows.Count > 10 Then
            MessageBox.Show(String.Format("Maximum records (10) reached."), _
                            "Supporting Document", MessageBoxButtons.OK, MessageBoxIcon.Information)

            dgvSupportingDocument.AllowUserToAddRows = False
        End If
    End Sub

    ''' <summary>
    ''' Ensure the user knows to only enter text for a text column while
    ''' supporting a data mode ie: textbox or combobox within a gridview.
    ''' Suppress Data Error for SupportingDocument
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dgvSupportingDocument_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvSupportingDocument.DataError

        ' Shows the grid's exception text, then clears the file name cell (index 1) so the row can
        ' be filled again through the File Path button.
        MessageBox.Show("Please Shorten File Path : " & e.Exception.Message, "Supporting Document")
        dgvSupportingDocument.CurrentRow.Cells(1).Value = ""
        dgvSupportingDocument.CurrentRow.Cells(1).Selected = True

        e.Cancel = True
    End Sub

    ''' <summary>
    ''' validate the data entered into a cell of a gridview control
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dgvSupportingDocument_CellValidating(ByVal sender As Object, _
                                                     ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvSupportingDocument.CellValidating

        ' Checks the columns by name. An emptied cell being edited is refused, its edit undone,
        ' and focus moved to the file name cell.
        If dgvSupportingDocument.Columns(e.ColumnIndex).Name = "Description" _
            Or dgvSupportingDocument.Columns(e.ColumnIndex).Name = "FileName" Then
            If dgvSupportingDocument.IsCurrentCellInEditMode AndAlso _
                e.FormattedValue IsNot Nothing AndAlso _
                String.IsNullOrEmpty(e.FormattedValue.ToString.Trim) Then
                MessageBox.Show(String.Format("SupportingDocument field cannot be empty. Please use Delete row/Press ESC to continue."), _
                                "SupportingDocument", MessageBoxButtons.OK, MessageBoxIcon.Warning)

                dgvSupportingDocument.CurrentRow.Cells(1).Selected = True
                dgvSupportingDocument.CancelEdit()
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub dgvSupportingDocument_EditingControlShowing(ByVal sender As Object, _
                                                            ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgvSupportingDocument.EditingControlShowing
        ' Every text editor in this grid is forced to upper case, in line with the upper-cased
        ' file paths.
        If TypeOf e.Control Is TextBox Then
            Dim objTextBox As TextBox = CType(e.Control, TextBox)
            objTextBox.CharacterCasing = CharacterCasing.Upper
        End If
    End Sub
#End Region

#Region "MouseDown DeleteItems"

    Private Sub BindingNavigatorAddNewItem_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BindingNavigatorAddNewItem.MouseDown
        ' MouseDown runs before the navigator's add action. With 5 or more grid rows, the new row
        ' is turned off and the user is told the limit is reached.
        If Me.dgvLicence.Rows.Count >= 5 Then
            Me.dgvLicence.AllowUserToAddRows = False
            MessageBox.Show(String.Format("Maximum records (5) reached."), _
                             "Licence", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BindingNavigatorDeleteAllLicenceItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteAllLicenceItem.Click
        ' The Count is used as a condition here, so any non-zero count lets the deletion go ahead.
        ' An empty list or an unbound grid does nothing.
        If Not IsNothing(mbsLicence) AndAlso mbsLicence.Count Then

            If MessageBox.Show(String.Format("Are you sure you want to delele all Licences.?"), _
                                "Delete Licences", _
                                MessageBoxButtons.YesNo, _
                                MessageBoxIcon.Question) = DialogResult.No Then
                Exit Sub
            End If

            ' Clears the bound collection and the grid rows, then ResetBindings(False) makes the
            ' grid reread the now empty list.
            mobjLicences.Clear()
            dgvLicence.Rows.Clear()
            mbsLicence.ResetBindings(False)
        End If
    End Sub

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BindingNavigatorDeleteItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click
        If Not IsNothing(mbsLicence) AndAlso mbsLicence.Count Then
            ' Removes only the licence at the BindingSource's current position, which is the
            ' grid's selected row.
            mbsLicence.RemoveCurrent()
        End If
    End Sub

    Private Sub BindingNavigatorAddNewItem1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BindingNavigatorAddNewItem1.MouseDown
        ' Same guard as for licences, with the supporting-document limit of 10 rows.
        If Me.dgvSupportingDocument.Rows.Count >= 10 Then
            Me.dgvSupportingDocument.AllowUserToAddRows = False
            MessageBox.Show(String.Format("Maximum records (10) reached."), _
                             "Supporting Document", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BindingNavigatorDeleteItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem1.Click
        ' Removes the supporting document at the current position. Rows below it get new numbers
        ' at the next paint.
        If Not IsNothing(mbsSupportingDocument) AndAlso mbsSupportingDocument.Count Then
            mbsSupportingDocument.RemoveCurrent()
        End If

    End Sub

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BindingNavigatorDeleteAllSupportingDocumentItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteAllSupportingDocumentItem.Click
        ' Asks for confirmation, then empties the bound collection and the grid, and rebinds so
        ' the grid shows the empty list.
        If Not IsNothing(mbsSupportingDocument) AndAlso mbsSupportingDocument.Count Then

            If MessageBox.Show(String.Format("Are you sure you want to delele all SupportingDocuments.?"), _
                                "Delete SupportingDocuments", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Exit Sub
            End If
            mobjSupportingDocuments.Clear()
            dgvSupportingDocument.Rows.Clear()
            mbsSupportingDocument.ResetBindings(False)
        End If
    End Sub
#End Region

End Class
