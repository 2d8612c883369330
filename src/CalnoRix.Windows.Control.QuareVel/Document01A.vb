Imports CalnoRix.Windows.Control.Base
Imports QuareVel.UC
Imports TradEConnectDC

Public Class Document01A
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    Private mobjHeader As Global.QuareVel.UC.Header
    Private mtblDocumentType As DataTable
    Private mobjSupportingDocuments As Global.QuareVel.UC.SupportingDocRefs
    Private mobjCurrentSupportingDocument As Global.QuareVel.UC.SupportingDocRef
    Private mbsSupportingDocument As BindingSource
    Private mcolDocumentDescription As DataGridViewComboBoxColumn
    Private mcolFilename As DataGridViewTextBoxColumn
    Private mcolFilenamePath As DataGridViewButtonColumn
    Private mbolListLoaded As Boolean = False
    Private mstrUpdateType As String = ""

#Region "Constructors"
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Only the supporting document collection is kept. The header and document types still have to
    ''' be set through their properties before Bind_Controls.
    ''' </summary>
    Public Sub New(ByRef objLicences As Licences, ByRef objSupportingDocuments As SupportingDocRefs)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        mobjSupportingDocuments = objSupportingDocuments

    End Sub
#End Region

#Region "Properties"
    Public Property PermitHeader() As Header
        Get
            Return mobjHeader
        End Get
        Set(ByVal Value As Header)
            mobjHeader = Value
        End Set
    End Property

    Public Property PermitSupportDocRefs() As SupportingDocRefs
        Get
            Return mobjSupportingDocuments
        End Get
        Set(ByVal Value As SupportingDocRefs)
            mobjSupportingDocuments = Value
        End Set
    End Property

    Public WriteOnly Property DocumentTypeDataTable() As DataTable
        Set(ByVal Value As DataTable)
            mtblDocumentType = Value
        End Set
    End Property

    Public WriteOnly Property UpdateType() As String
        Set(ByVal value As String)
            mstrUpdateType = value
        End Set
    End Property
#End Region

    Private Sub Document01_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Align_Right(bnSupportingDocument)
    End Sub

    Private Sub Load_List_Choices()
        Try
            ' The grid and its columns are built only once. Later calls only refresh the bindings
            ' so that changes made to the collection elsewhere show up.
            If Not mbolListLoaded Then

                mbsSupportingDocument = New BindingSource
                mbsSupportingDocument.DataSource = mobjSupportingDocuments

                ' New lines come from the navigator's Add: the grid's own new row throws under
                ' Mono. Only the three columns defined below are shown.
                dgvSupportingDocument.AllowUserToAddRows = False
                dgvSupportingDocument.AutoGenerateColumns = False

                dgvSupportingDocument.DataSource = mbsSupportingDocument
                bnSupportingDocument.BindingSource = mbsSupportingDocument
                dgvSupportingDocument.Refresh()

                dgvSupportingDocument.Columns.Clear()

                mcolDocumentDescription = New DataGridViewComboBoxColumn
                mcolDocumentDescription.Width = 150
                mcolDocumentDescription.DropDownWidth = 350
                mcolDocumentDescription.DataPropertyName = "DocumentID"
                mcolDocumentDescription.SortMode = DataGridViewColumnSortMode.NotSortable
                mcolDocumentDescription.HeaderText = "Description"
                mcolDocumentDescription.Name = "Description"
                ' DocumentTypeDataTable must be set before Bind_Controls. Its Code column is
                ' stored in DocumentID, and its Description column is shown.
                mcolDocumentDescription.DataSource = mtblDocumentType
                mcolDocumentDescription.ValueMember = "Code"
                mcolDocumentDescription.DisplayMember = "Description"
                dgvSupportingDocument.Columns.Add(mcolDocumentDescription)
                Bind_Code_Columns(dgvSupportingDocument)

                mcolFilename = New DataGridViewTextBoxColumn
                mcolFilename.Width = 250
                mcolFilename.DataPropertyName = "FileName"
                mcolFilename.HeaderText = "Attach File Name"
                mcolFilename.Name = "AttachFileName"
                dgvSupportingDocument.Columns.Add(mcolFilename)

                mcolFilenamePath = New DataGridViewButtonColumn
                mcolFilenamePath.HeaderText = "File Path"
                mcolFilenamePath.Name = "FilenamePath"
                mcolFilenamePath.Text = "File Path..."
                mcolFilenamePath.UseColumnTextForButtonValue = True
                mcolFilenamePath.Width = 150
                mcolFilenamePath.ToolTipText = "Click to select the filename."
                dgvSupportingDocument.Columns.Add(mcolFilenamePath)

                ' This is attached inside the one-time branch so repeated Bind_Controls calls
                ' don't add a second handler, which would open the file dialog twice per click.
                AddHandler dgvSupportingDocument.CellContentClick, AddressOf colFilenamePath_CellContentClick

                mbolListLoaded = True
            Else
                If Not IsNothing(mbsSupportingDocument) Then
                    mbsSupportingDocument.ResetBindings(False)
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Bind_Controls()
        Try
            Load_List_Choices()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub colFilenamePath_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Dim dgvDocument As DataGridView
        Dim objCell As DataGridViewCell
        Dim objOpenFileDialog As OpenFileDialog
        Dim intRows As Integer

        Try
            dgvDocument = CType(sender, System.Windows.Forms.DataGridView)

            ' This runs before the column check, so it applies to a content click in any column of
            ' the current row.
            If dgvSupportingDocument.CurrentRow.Cells("Description").Value.ToString = "" Then
                MessageBox.Show("SupportingDocument cannot be empty.Please Select Description.", "SupportingDocument", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                dgvSupportingDocument.CurrentRow.Cells("Description").Selected = True
                Exit Sub
            End If

            If e.RowIndex >= 0 And e.ColumnIndex = dgvDocument.Columns.Item("FilenamePath").Index Then
                objOpenFileDialog = New OpenFileDialog
                objOpenFileDialog.InitialDirectory = "C:\"
                objOpenFileDialog.Filter = "All Files (*.*)|*.*|MS Word (*.doc)|*.doc|Adobe PDF (*.pdf)|*.pdf|MS Excel (*.xls)|*.xls|Bitmap (*.bmp)|*.bmp|JPEG (*.jpg)|*.jpg|GIF (*.gif)|*.gif|EMF (*.emf)|*.emf|PNG (*.png)|*.png|TIF (*.tif)|*.tif"
                objOpenFileDialog.FilterIndex = 1
                objOpenFileDialog.RestoreDirectory = True
                If (objOpenFileDialog.ShowDialog = System.Windows.Forms.DialogResult.OK) Then
                    objCell = dgvSupportingDocument.CurrentCell

                    ' A click in the first row skips the duplicate scan.
                    If e.RowIndex <> 0 Then
                        ' Paths are stored upper-cased and compared upper-cased. The loop stops at
                        ' Count - 2 so it skips the last row, which is the new-row placeholder
                        ' while adding is allowed. Column 1 is AttachFileName.
                        For intRows = 0 To dgvSupportingDocument.Rows.Count - 2
                            If dgvSupportingDocument.Item(1, intRows).Value.ToString = objOpenFileDialog.FileName.ToUpper Then
                                MessageBox.Show("Filename cannot be the same.Please use different filename for attachment.", "SupportingDocument", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                objCell.Value = ""
                                Exit Sub
                            End If
                        Next
                    End If
                    ' The chosen path goes into the column just left of the clicked button. This
                    ' relies on AttachFileName coming directly before FilenamePath in
                    ' Load_List_Choices.
                    dgvSupportingDocument.Item(dgvSupportingDocument.CurrentCell.ColumnIndex - 1, dgvSupportingDocument.CurrentCell.RowIndex).Selected = True
                    dgvSupportingDocument.Item(dgvSupportingDocument.CurrentCell.ColumnIndex - 1, dgvSupportingDocument.CurrentCell.RowIndex).Value = objOpenFileDialog.FileName.ToUpper
                    dgvSupportingDocument.EndEdit()
                End If
            End If
        Catch ex As Exception
            ' The error is always logged to ErrorDatabase. The extra local log is written only for
            ' users in the Administrator role.
            MessageBox.Show("TradEConnect Error at Document01: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub dgvLicence_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)
        If TypeOf e.Control Is TextBox Then
            Dim txtBox As TextBox = CType(e.Control, TextBox)
            txtBox.CharacterCasing = CharacterCasing.Upper
        End If
    End Sub

    Private Sub dgvSupportingDocument_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)
        If TypeOf e.Control Is TextBox Then
            Dim txtBox As TextBox = CType(e.Control, TextBox)
            txtBox.CharacterCasing = CharacterCasing.Upper
        End If
    End Sub

    ''' <summary>
    ''' Each repaint also stamps the entry drawn in that row. Numbering follows the current row
    ''' order, so it closes up after a delete; for example, the third visible row becomes sequence
    ''' 3. Header values are copied only into blank fields, so an existing job, reference or user is
    ''' kept. PermitHeader must be set before the grid first paints.
    ''' </summary>
    Private Sub dgvSupportingDocument_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvSupportingDocument.RowPostPaint
        'For row indicator
        If mbsSupportingDocument.Count > e.RowIndex Then
            If Not mbsSupportingDocument(e.RowIndex) Is Nothing Then
                ' In Amendment mode a document after the first continues from the document
                ' before plus one (the first keeps its own), instead of the row index.
                mobjCurrentSupportingDocument = CType(mbsSupportingDocument(e.RowIndex), SupportingDocRef)
                If mstrUpdateType <> "Amendment" Then
                    mobjCurrentSupportingDocument.SequenceNumber = e.RowIndex + 1
                Else
                    If e.RowIndex > 0 Then
                        mobjCurrentSupportingDocument.SequenceNumber = CType(mbsSupportingDocument(e.RowIndex - 1), SupportingDocRef).SequenceNumber + 1
                    End If
                End If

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
        Using objbrush As SolidBrush = New SolidBrush(dgvSupportingDocument.RowHeadersDefaultCellStyle.ForeColor)
            ' The row number is drawn into the row header, offset 20 px right and 4 px down from
            ' the row's corner.
            e.Graphics.DrawString((e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture), If(e.InheritedRowStyle.Font, CType(sender, System.Windows.Forms.Control).Font), objbrush, _
            e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)
        End Using
    End Sub

    Private Sub dgvSupportingDocument_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvSupportingDocument.CellValidating
        If dgvSupportingDocument.Columns(e.ColumnIndex).Name = "Description" Or _
               dgvSupportingDocument.Columns(e.ColumnIndex).Name = "FileName" Then
            ' A blank value reverts the edit, and e.Cancel keeps focus on the cell until the user
            ' presses Esc or deletes the row.
            If dgvSupportingDocument.IsCurrentCellInEditMode And Not e.FormattedValue Is Nothing Then
                If String.IsNullOrEmpty(e.FormattedValue.ToString().Trim()) Then
                    MessageBox.Show("SupportingDocument field cannot be empty.Please use Delete row/Press ESC to continue.", "SupportingDocument", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    dgvSupportingDocument.CancelEdit()
                    e.Cancel = True
                End If
            End If
        End If
    End Sub

    Private Sub dgvSupportingDocument_RowLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSupportingDocument.RowLeave
        ' RowCount includes the new-row placeholder while adding is allowed. Ten entries plus the
        ' placeholder make 11, which trips this check.
        If dgvSupportingDocument.RowCount > 10 Then
            dgvSupportingDocument.AllowUserToAddRows = False
            MessageBox.Show("Maximum records (10) reached.", "Supporting Document", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Handling this event stops the grid from showing its default error dialog. The file name cell
    ''' is blanked and the current row stays selected.
    ''' </summary>
    Private Sub dgvSupportingDocument_DataError(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvSupportingDocument.DataError
        dgvSupportingDocument.CurrentRow.Cells(1).Value = ""
        dgvSupportingDocument.CurrentRow.Cells(1).Selected = True
        e.Cancel = True
    End Sub

    ''' <summary>
    ''' This runs on MouseDown, ahead of the button's Click that the navigator uses to add a row.
    ''' </summary>
    Private Sub BindingNavigatorAddNewItem1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BindingNavigatorAddNewItem1.MouseDown
        If dgvSupportingDocument.Rows.Count >= 10 Then
            dgvSupportingDocument.AllowUserToAddRows = False
            MessageBox.Show("Maximum records (10) reached.", "Supporting Document", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub BindingNavigatorDeleteAllSupportingDocumentItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteAllSupportingDocumentItem.Click
        If mbsSupportingDocument Is Nothing Then Exit Sub
        If mbsSupportingDocument.Count = 0 Then Exit Sub
        If MessageBox.Show("Are you sure you want to delele all SupportingDocuments.?", "Delete SupportingDocuments", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        ' The bound collection is cleared first. ResetBindings then makes the grid and the
        ' navigator count show the empty list.
        mobjSupportingDocuments.Clear()
        dgvSupportingDocument.Rows.Clear()
        mbsSupportingDocument.ResetBindings(False)

    End Sub

    ''' <summary>
    ''' The designer leaves the navigator's DeleteItem unset. That makes this handler the only
    ''' delete path, and it ignores clicks when there is nothing to remove.
    ''' </summary>
    Private Sub BindingNavigatorDeleteItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem1.Click
        If mbsSupportingDocument Is Nothing Then Exit Sub
        If mbsSupportingDocument.Count = 0 Then Exit Sub
        mbsSupportingDocument.RemoveCurrent()
    End Sub
End Class
