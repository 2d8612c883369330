Option Explicit On
Imports QuareVel.UC
Public Class Update03
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region " Private Data "
    Private mobjUpdate As Global.QuareVel.UC.Update
    Private mobjLicences As Global.QuareVel.UC.Licences
    Private mobjCurrentLicence As Global.QuareVel.UC.Licence
    Private mbsLicence As BindingSource
    Private mtblDocumentType As DataTable

    Private mobjSupportingDocuments As SupportingDocRefs
    Private mobjCurrentSupportingDocument As SupportingDocRef
    Private mbsSupportingDocument As BindingSource
    Private mcolLicenceNumber As DataGridViewTextBoxColumn
    Private mcolDocumentDescription As DataGridViewComboBoxColumn
    Private mcolFilename As DataGridViewTextBoxColumn
    Private mcolFilenamePath As DataGridViewButtonColumn
    Private mbolListLoaded As Boolean = False
    Private mstrUpdateType As String = ""
#End Region

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByRef objLicences As Global.QuareVel.UC.Licences, ByRef objSupportingDocuments As SupportingDocRefs)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjLicences = objLicences
        mobjSupportingDocuments = objSupportingDocuments
    End Sub


    Public Property PermitUpdate() As Global.QuareVel.UC.Update
        Get
            Return mobjUpdate
        End Get
        Set(ByVal Value As Global.QuareVel.UC.Update)
            mobjUpdate = Value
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

    ''' <summary>
    ''' Used only when the columns are first built, so it must be set before the first Bind_Controls
    ''' call.
    ''' </summary>
    Public WriteOnly Property DocumentTypeDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblDocumentType = value
        End Set
    End Property
    ''' <summary>
    ''' "Amendment" switches sequence numbering to continue from the row before.
    ''' </summary>
    Public WriteOnly Property UpdateType() As String
        Set(ByVal value As String)
            mstrUpdateType = value
        End Set
    End Property

    Private Sub Document01_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Align_Right(bnSupportingDocument)
    End Sub


#Region " Database Specific "

    Private Sub Load_List_Choices()
        Try
            ' Only the first call builds bindings and columns. Later calls just reset the existing
            ' bindings, so a collection assigned to PermitSupportDocRefs afterwards is not
            ' rebound.
            If Not mbolListLoaded Then


                mbsLicence = New BindingSource
                mbsLicence.DataSource = mobjLicences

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


                'Load supporting document combo box Description 
                mcolDocumentDescription = New DataGridViewComboBoxColumn
                mcolDocumentDescription.Width = 150
                mcolDocumentDescription.DropDownWidth = 200
                ' The combo stores the Code value in DocumentID and shows Description.
                ' DocumentTypeDataTable must be set before the first Bind_Controls call.
                mcolDocumentDescription.DataPropertyName = "DocumentID"
                mcolDocumentDescription.SortMode = DataGridViewColumnSortMode.NotSortable
                mcolDocumentDescription.HeaderText = "Description"
                mcolDocumentDescription.Name = "Description"
                mcolDocumentDescription.DataSource = mtblDocumentType
                mcolDocumentDescription.ValueMember = "Code"
                mcolDocumentDescription.DisplayMember = "Description"
                dgvSupportingDocument.Columns.Add(mcolDocumentDescription)
                Bind_Code_Columns(dgvSupportingDocument)

                mcolFilename = New DataGridViewTextBoxColumn
                mcolFilename.Width = 250
                mcolFilename.DataPropertyName = "FileName"
                mcolFilename.MaxInputLength = 70
                mcolFilename.HeaderText = "Attach File Name"
                mcolFilename.Name = "AttachFileName"
                ' The file name is only filled from the File Path button, never typed.
                mcolFilename.ReadOnly = True
                dgvSupportingDocument.Columns.Add(mcolFilename)

                mcolFilenamePath = New DataGridViewButtonColumn
                mcolFilenamePath.HeaderText = "File Path"
                mcolFilenamePath.Name = "FilenamePath"
                mcolFilenamePath.Text = "File Path..."
                mcolFilenamePath.UseColumnTextForButtonValue = True
                mcolFilenamePath.Width = 150
                mcolFilenamePath.ToolTipText = "Click to select the filename."
                dgvSupportingDocument.Columns.Add(mcolFilenamePath)
                ' Added once, since this branch runs only on the first load.
                AddHandler dgvSupportingDocument.CellContentClick, AddressOf Me.colFilenamePath_CellContentClick

                mbolListLoaded = True

            Else
                mbsLicence.ResetBindings(False)
                mbsSupportingDocument.ResetBindings(False)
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
#End Region

    'Code to show open file dialog when file path cell is clicked
    Private Sub colFilenamePath_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
        Try
            Dim dgv As DataGridView = CType(sender, DataGridView)
            'TETC-17-Check the description should not be empty.
            If dgvSupportingDocument.CurrentRow.Cells("Description").Value.ToString = String.Empty Then
                MessageBox.Show("Description cannot be empty. Please select Description for attachment.", "Supporting Document", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                dgvSupportingDocument.CurrentRow.Cells("Description").Selected = True
                Return
            End If

            ' A negative RowIndex is a header click.
            If e.RowIndex >= 0 And e.ColumnIndex = dgv.Columns("FilenamePath").Index Then
                If OpenFileDlgSupportingDoc.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                    Dim PrevCell As DataGridViewCell = dgvSupportingDocument.CurrentCell
                    ' The file name column must sit directly left of the button column, or the
                    ' path lands in the wrong cell.
                    dgvSupportingDocument.Item(dgvSupportingDocument.CurrentCell.ColumnIndex - 1, dgvSupportingDocument.CurrentCell.RowIndex).Selected = True
                    dgvSupportingDocument.Item(dgvSupportingDocument.CurrentCell.ColumnIndex - 1, dgvSupportingDocument.CurrentCell.RowIndex).Value = OpenFileDlgSupportingDoc.FileName.ToUpper
                    ' Commits the upper-cased path to the bound document.
                    dgvSupportingDocument.EndEdit()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Document01: " & ex.Message & ". Error has been logged")

            ' Only administrators get the extra log entry; every user's error goes to the error
            ' database below.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then

                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)

            End If


            TradEConnectDC.ErrorDatabase.LogException(ex)

        End Try
    End Sub

    Private Sub dgvLicence_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs)
        If TypeOf e.Control Is TextBox Then
            CType(e.Control, TextBox).CharacterCasing = CharacterCasing.Upper
        End If
    End Sub

    Private Sub dgvSupportingDocument_EditingControlShowing_1(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles _
        dgvSupportingDocument.EditingControlShowing

        ' Text edits are forced to upper case, matching the upper-cased file paths.
        If TypeOf e.Control Is TextBox Then
            CType(e.Control, TextBox).CharacterCasing = CharacterCasing.Upper
        End If
    End Sub

    Private Sub dgvSupportingDocument_RowsRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowsRemovedEventArgs)

    End Sub

    ''' <summary>
    ''' Besides painting the one-based row number, this stamps sequence, job, reference and user
    ''' onto each bound document as its row paints, so the values are set only once the grid draws.
    ''' </summary>
    Private Sub dgvSupportingDocument_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles _
        dgvSupportingDocument.RowPostPaint
        ' The grid can paint a row with no bound item, such as the new-row placeholder when adding
        ' is allowed, so only rows within the binding source are stamped.
        If mbsSupportingDocument.Count > e.RowIndex Then
            If Not mbsSupportingDocument.Item(e.RowIndex) Is Nothing Then

                ' Outside amendments the number follows grid position, so row index 2 gets 3, and
                ' the numbers close up after a delete on the next paint.
                mobjCurrentSupportingDocument = mbsSupportingDocument.Item(e.RowIndex)
                If mstrUpdateType <> "Amendment" Then
                    mobjCurrentSupportingDocument.SequenceNumber = e.RowIndex + 1
                Else
                    ' For an amendment a document after the first is numbered one more than the
                    ' document before, so one after a 4 gets 5; the first keeps its own.
                    If e.RowIndex > 0 Then
                        mobjCurrentSupportingDocument.SequenceNumber = CType(mbsSupportingDocument.Item(e.RowIndex - 1), SupportingDocRef).SequenceNumber + 1
                    End If
                End If


                ' Only blank fields are filled, so values already on a document are kept. These
                ' strings must not be Nothing, and PermitUpdate must be set before the grid
                ' paints.
                If Len(mobjCurrentSupportingDocument.JobNumber.Trim) = 0 Then
                    mobjCurrentSupportingDocument.JobNumber = mobjUpdate.JobNumber
                End If
                If Len(mobjCurrentSupportingDocument.CRNumber.Trim) = 0 Then
                    mobjCurrentSupportingDocument.CRNumber = mobjUpdate.CRNumber
                End If
                If Len(mobjCurrentSupportingDocument.UserID.Trim) = 0 Then
                    mobjCurrentSupportingDocument.UserID = mobjUpdate.UserID
                End If
            End If

        End If

        Using b As System.Drawing.SolidBrush = New SolidBrush(dgvSupportingDocument.RowHeadersDefaultCellStyle.ForeColor)
            ' Drawn 20 px right and 4 px down from the row's top-left corner, in the row header
            ' area.
            e.Graphics.DrawString((e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture), If(e.InheritedRowStyle.Font, CType(sender, System.Windows.Forms.Control).Font), b, e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)

        End Using

    End Sub

    Private Sub dgvSupportingDocument_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles _
    dgvSupportingDocument.DataError
        If e.ColumnIndex = 1 Then
            dgvSupportingDocument.CurrentRow.Cells(1).Value = ""
        End If
        dgvSupportingDocument.CurrentRow.Cells(1).Selected = True
        ' Cancelling stops the grid from raising the error as an exception; when the error is in
        ' the current row's second cell, that cell is blanked first.
        e.Cancel = True
    End Sub

    Private Sub dgvSupportingDocument_RowLeave_1(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles _
    dgvSupportingDocument.RowLeave
        ' Rows.Count includes the new-row placeholder, so ten documents plus the placeholder makes
        ' 11.
        If dgvSupportingDocument.Rows.Count > 10 Then
            dgvSupportingDocument.AllowUserToAddRows = False
            MessageBox.Show("Maximum records (10) reached.", "SupportingDocument", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If


    End Sub


    Private Sub BindingNavigatorAddNewItem1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles _
    BindingNavigatorAddNewItem1.MouseDown
        If dgvSupportingDocument.Rows.Count >= 10 Then
            dgvSupportingDocument.AllowUserToAddRows = False
            MessageBox.Show("Maximum records (10) reached.", "SupportingDocument", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub BindingNavigatorDeleteAllItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    BindingNavigatorDeleteAllItem.Click
        If mbsSupportingDocument Is Nothing Then
            Exit Sub
        End If
        If mbsSupportingDocument.Count = 0 Then
            Exit Sub
        End If
        Dim result As DialogResult = MessageBox.Show("Are you sure you want to delele all SupportingDocuments.?", "Delete SupportingDocuments", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If result = System.Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        ' The collection is cleared directly, then the bindings are reset so the grid redraws from
        ' the empty list.
        mobjSupportingDocuments.Clear()
        mbsSupportingDocument.ResetBindings(False)

    End Sub

    ''' <summary>
    ''' The navigator has no DeleteItem assigned, so this handler is what removes the row.
    ''' </summary>
    Private Sub BindingNavigatorDeleteItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
    BindingNavigatorDeleteItem1.Click
        If mbsSupportingDocument Is Nothing Then
            Exit Sub
        End If

        If mbsSupportingDocument.Count = 0 Then
            Exit Sub
        End If

        ' Removes the item from the bound collection as well as the grid.
        mbsSupportingDocument.RemoveCurrent()
    End Sub

    Private Sub dgvSupportingDocument_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles _
    dgvSupportingDocument.CellEndEdit

    End Sub

    Private Sub dgvSupportingDocument_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles _
    dgvSupportingDocument.CellValidating
        'TETC-17-Check the description should not be empty.
        If dgvSupportingDocument.Columns(e.ColumnIndex).Name = "Description" Or dgvSupportingDocument.Columns(e.ColumnIndex).Name = "FileName" Then
            ' Only cells being edited are checked, so leaving an untouched cell passes.
            If Not dgvSupportingDocument.IsCurrentCellInEditMode Then Return
            If e.FormattedValue IsNot Nothing AndAlso _
String.IsNullOrEmpty(e.FormattedValue.ToString.Trim) Then
                ' A blank value is rejected and the edit cancelled, keeping focus in the cell.
                MessageBox.Show("SupportingDocument cannot be empty.Please use Delete row/Press ESC to continue.", "Supporting Document", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                dgvSupportingDocument.CancelEdit()
                e.Cancel = True
            End If
        End If
    End Sub

End Class
