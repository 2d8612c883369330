Imports TradEConnectDC
Imports TradEConnectShared.Components
Imports TradEConnectShared.Interfaces
Imports QuareVel.UC
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class Document01
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

    Private mobjHeader As Global.QuareVel.UC.Header
    Private mobjLicences As Global.QuareVel.UC.Licences
    Private mobjCurrentLicence As Global.QuareVel.UC.Licence
    Private mbsLicence As BindingSource

    Private mtblDocumentType As DataTable

    Private mobjSupportingDocuments As Global.QuareVel.UC.SupportingDocRefs
    Private mobjCurrentSupportingDocument As Global.QuareVel.UC.SupportingDocRef
    Private mbsSupportingDocument As BindingSource

    Private mcolLicenceNumberList As DataGridViewComboBoxColumn
    Private mcolDocumentDescription As DataGridViewComboBoxColumn
    Private mcolDocumentFilename As DataGridViewTextBoxColumn
    Private mcolDocumentFilenamePath As DataGridViewButtonColumn

    Private mbolListLoaded As Boolean = False
    Private mstrUpdateType As String = ""
    Private mcolLicenceNumber As DataGridViewTextBoxColumn
    Private mobjLicenseNumberLinkHS As ILicenseLinkHS
    Private mdsLicenseLinkHS As DataSet
    Private mtblLicenseLinkHS As DataTable
    Private mastrLicenseLinkHS() As String
    Private editingComboBox As ComboBox
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The collections are stored as given, so grid edits change the same lists the caller holds.
    ''' </summary>
    Public Sub New(ByRef objLicences As Global.QuareVel.UC.Licences, ByRef objSupportingDocuments As Global.QuareVel.UC.SupportingDocRefs)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.mobjLicences = objLicences
        Me.mobjSupportingDocuments = objSupportingDocuments

    End Sub

    Public Property PermitHeader() As Global.QuareVel.UC.Header
        Get
            Return Me.mobjHeader
        End Get
        Set(ByVal value As Global.QuareVel.UC.Header)
            Me.mobjHeader = value
        End Set
    End Property
    Public Property PermitLicences() As Global.QuareVel.UC.Licences
        Get
            Return Me.mobjLicences
        End Get
        Set(ByVal value As Global.QuareVel.UC.Licences)
            Me.mobjLicences = value
        End Set
    End Property

    Public Property PermitSupportDocRefs() As Global.QuareVel.UC.SupportingDocRefs
        Get
            Return Me.mobjSupportingDocuments
        End Get
        Set(ByVal value As Global.QuareVel.UC.SupportingDocRefs)
            Me.mobjSupportingDocuments = value
        End Set
    End Property

    ''' <summary>
    ''' The table needs "Code" and "Description" columns. It must be set before Bind_Controls, when
    ''' the description column is built.
    ''' </summary>
    Public WriteOnly Property DocumentTypeDataTable() As DataTable
        Set(ByVal Value As DataTable)
            Me.mtblDocumentType = Value
        End Set
    End Property

    ''' <summary>
    ''' "Amendment" switches licence numbering away from row order.
    ''' </summary>
    Public WriteOnly Property UpdateType() As String
        Set(ByVal value As String)
            mstrUpdateType = value
        End Set
    End Property

    Public WriteOnly Property LicenseLinkHSDataTable() As DataTable
        Set(ByVal value As DataTable)
            Me.mtblLicenseLinkHS = value
        End Set
    End Property


    Private Sub Document01_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Align_Right(bnLicence, bnSupportingDocument)
    End Sub

    ''' <summary>
    ''' Rebuilds both grids. Both collections must be set before it runs, since their Count is read.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            'Bind both datagridview with list.
            Load_List_Choices()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub Load_List_Choices()
        Try

            Me.mbsLicence = New BindingSource()
            ' The grid is detached before the new source is attached, so it rebinds to the new
            ' list.
            dgvLicence.DataSource = Nothing
            ' New lines come from the navigator's Add: the grid's own new row throws under Mono.
            ' Only the columns built below are shown.
            dgvLicence.AllowUserToAddRows = False
            dgvLicence.AutoGenerateColumns = False
            mbsLicence.DataSource = mobjLicences
            dgvLicence.DataSource = mbsLicence
            'Bind the NavigatorBar.
            bnLicence.BindingSource = mbsLicence
            'Bind the DatagridView Columns.
            Create_License_DataGridViewColumns()

            Me.mbsSupportingDocument = New BindingSource()
            ' The grid is detached before the new source is attached, so it rebinds to the new
            ' list.
            dgvSupportingDocument.DataSource = Nothing
            dgvSupportingDocument.AllowUserToAddRows = False
            dgvSupportingDocument.AutoGenerateColumns = False
            mbsSupportingDocument.DataSource = mobjSupportingDocuments
            dgvSupportingDocument.DataSource = mbsSupportingDocument
            'Bind the NavigatorBar.
            bnSupportingDocument.BindingSource = mbsSupportingDocument
            'Bind the DatagridView Columns.
            Create_SupportingDoc_DataGridViewColumns()
            Bind_Code_Columns(dgvSupportingDocument)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub Create_License_DataGridViewColumns()
        dgvLicence.Columns.Clear()
        dgvLicence.Refresh()

        mcolLicenceNumber = New DataGridViewTextBoxColumn()
        mcolLicenceNumber.DataPropertyName = "IDNumber"
        mcolLicenceNumber.HeaderText = "Licence Number"
        mcolLicenceNumber.Name = "IDNumber"
        mcolLicenceNumber.Width = 150
        ' Limits typed licence numbers to 35 characters.
        mcolLicenceNumber.MaxInputLength = 35
        dgvLicence.Columns.Add(mcolLicenceNumber)

        ' This column has no DataPropertyName, so its choice is never stored on the Licence.
        ' CellValidating copies it into IDNumber.
        mcolLicenceNumberList = New DataGridViewComboBoxColumn()
        mcolLicenceNumberList.HeaderText = "License Number List"
        mcolLicenceNumberList.Name = "License Number List"
        mcolLicenceNumberList.DisplayMember = "License_List"
        mcolLicenceNumberList.Width = 250
        ' The lookup table is read once, when the column is built.
        ' Change_LicenseNumberLinkHS_DataTable or LicenseLinkHSDataTable must run before
        ' Bind_Controls for the list to have choices.
        mcolLicenceNumberList.DataSource = Me.mtblLicenseLinkHS
        mcolLicenceNumberList.SortMode = DataGridViewColumnSortMode.Automatic
        dgvLicence.Columns.Add(mcolLicenceNumberList)

        dgvLicence.Refresh()
    End Sub

    Private Sub Create_SupportingDoc_DataGridViewColumns()
        dgvSupportingDocument.Columns.Clear()
        dgvSupportingDocument.Refresh()

        mcolDocumentDescription = New DataGridViewComboBoxColumn()
        mcolDocumentDescription.SortMode = DataGridViewColumnSortMode.NotSortable
        ' The stored DocumentID is the chosen row's Code; its Description is what is shown.
        mcolDocumentDescription.DataPropertyName = "DocumentID"
        mcolDocumentDescription.HeaderText = "Description"
        mcolDocumentDescription.Name = "Description"
        mcolDocumentDescription.DataSource = mtblDocumentType
        mcolDocumentDescription.ValueMember = "Code"
        mcolDocumentDescription.DisplayMember = "Description"
        mcolDocumentDescription.Width = 200
        mcolDocumentDescription.DropDownWidth = 350
        dgvSupportingDocument.Columns.Add(mcolDocumentDescription)

        mcolDocumentFilename = New DataGridViewTextBoxColumn()
        mcolDocumentFilename.DataPropertyName = "FileName"
        mcolDocumentFilename.HeaderText = "Attach File Name"
        mcolDocumentFilename.Name = "AttachFileName"
        mcolDocumentFilename.MaxInputLength = 70
        mcolDocumentFilename.Width = 250
        ' Read-only because only the file dialog sets the path.
        mcolDocumentFilename.ReadOnly = True
        dgvSupportingDocument.Columns.Add(mcolDocumentFilename)

        mcolDocumentFilenamePath = New DataGridViewButtonColumn()
        mcolDocumentFilenamePath.HeaderText = "File Path"
        mcolDocumentFilenamePath.Name = "FilenamePath"
        mcolDocumentFilenamePath.Text = "File Path..."
        ' Every row shows the same "File Path..." caption.
        mcolDocumentFilenamePath.UseColumnTextForButtonValue = True
        mcolDocumentFilenamePath.Width = 150
        mcolDocumentFilenamePath.ToolTipText = "Click to Select the Filename."
        dgvSupportingDocument.Columns.Add(mcolDocumentFilenamePath)
        dgvSupportingDocument.Refresh()
    End Sub

    Public Sub Change_LicenseNumberLinkHS_DataTable()
        ' The data component is only kept long enough to load the codes.
        Me.mobjLicenseNumberLinkHS = New LicenseLinkHSDC()
        Me.mdsLicenseLinkHS = Me.mobjLicenseNumberLinkHS.LoadLicenseCode
        Me.mobjLicenseNumberLinkHS = Nothing

        ' A table already given through LicenseLinkHSDataTable wins over the loaded one; only the
        ' first table of the loaded set is used.
        If Me.mtblLicenseLinkHS Is Nothing Then
            Me.mtblLicenseLinkHS = Me.mdsLicenseLinkHS.Tables(0)
        End If
        dgvLicence.Refresh()
    End Sub

    Private Sub dgvLicence_RowPostPaint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvLicence.RowPostPaint
        Dim b As SolidBrush = Nothing
        Try
            ' The new-row placeholder has an index equal to the binding source Count and no item
            ' behind it, so this check keeps it from being cast or numbered. RowPostPaint runs on
            ' every repaint, so sequence numbers are rewritten each time. For example, after
            ' deleting row 2 of 3, the former row 3 is numbered 2 on the next paint.
            If mbsLicence.Count > e.RowIndex AndAlso mbsLicence.Item(e.RowIndex) IsNot Nothing Then

                'Get Licences Item Data.
                mobjCurrentLicence = DirectCast(mbsLicence.Item(e.RowIndex), Global.QuareVel.UC.Licence)
                If mstrUpdateType <> "Amendment" Then
                    'Assign Licences Sequence Number.

                    mobjCurrentLicence.SequenceNumber = e.RowIndex + 1
                Else
                    If e.RowIndex > 0 Then
                        mobjCurrentLicence.SequenceNumber = DirectCast(mbsLicence.Item(e.RowIndex - 1), Global.QuareVel.UC.Licence).SequenceNumber + 1
                    End If

                End If
                'Assign Licences reference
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

            'DataGridView Rows Sequence Start with 1
            b = New SolidBrush(dgvLicence.RowHeadersDefaultCellStyle.ForeColor)
            ' Draws a 1-based row number into the row header, 20 px right and 4 px down from the
            ' row's corner.
            e.Graphics.DrawString((e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture), If(e.InheritedRowStyle.Font, CType(sender, System.Windows.Forms.Control).Font), b, e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)
        Catch ex As Exception
            Throw ex
        Finally
            If Not b Is Nothing Then
                b.Dispose()
                b = Nothing
            End If
        End Try

    End Sub
    Private Sub dgvLicence_RowLeave(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvLicence.RowLeave
        ' Rows.Count includes the new-row line while adding is allowed, so more than 5 rows means
        ' the limit has been passed.
        If dgvLicence.Rows.Count > 5 Then
            MessageBox.Show("Maximum records (5) reached.", "Licence", MessageBoxButtons.OK, MessageBoxIcon.Information)
            dgvLicence.AllowUserToAddRows = False
        End If
    End Sub

    Private Sub dgvLicence_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvLicence.CellValidating
        Dim strTempArr() As String
        Try

            ' Column 1 is the unbound licence list column, so a pick there is only kept by copying
            ' it into IDNumber.
            If e.ColumnIndex = 1 Then
                If (Not editingComboBox Is Nothing) AndAlso (editingComboBox.SelectedValue IsNot Nothing) Then
                    ' The combo row's first column holds a value like "number|text". Only the part
                    ' before the first "|" is trimmed and written into the bound IDNumber column.
                    strTempArr = editingComboBox.SelectedItem(0).ToString.Split("|"c)
                    dgvLicence("IDNumber", e.RowIndex).Value = Trim(strTempArr(0))
                End If
            End If

            If dgvLicence.Columns(e.ColumnIndex).Name = "IDNumber" Then
                ' Only a cell being edited is checked. CancelEdit restores the earlier value, and
                ' e.Cancel keeps the cell current until it is fixed, the row is deleted, or ESC is
                ' pressed.
                If (dgvLicence.IsCurrentCellInEditMode) AndAlso (e.FormattedValue IsNot Nothing AndAlso String.IsNullOrEmpty(e.FormattedValue.ToString().Trim())) Then
                    MessageBox.Show("Licence field cannot be empty. " & _
                                    "Please use Delete row/Press ESC to continue.", _
                                    "Licence", _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Exclamation)
                    dgvLicence.CancelEdit()
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            'These catch for less serious error where we do not wish the user to have to 
            'deal with. Log it and let the user carry on. Rows can be deleted or fixed later.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Cancelling hides data errors from this grid; no message is shown.
    ''' </summary>
    Private Sub dgvLicence_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles dgvLicence.DataError
        e.Cancel = True
    End Sub

    Private Sub dgvLicence_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgvLicence.EditingControlShowing
        Dim objTypeFull As Type
        Try
            objTypeFull = e.Control.GetType()
            Dim strType As String = objTypeFull.FullName.ToLower
            If strType = "system.windows.forms.datagridviewtextboxeditingcontrol" Then
                ' Typed licence numbers are forced to uppercase.
                DirectCast(e.Control, TextBox).CharacterCasing = CharacterCasing.Upper
            ElseIf strType = "system.windows.forms.datagridviewcomboboxeditingcontrol" Then
                editingComboBox = DirectCast(e.Control, ComboBox)
                ' Clearing the selection each time the editor opens means SelectedValue only holds
                ' a pick made in this edit.
                editingComboBox.SelectedIndex = -1
            End If
            objTypeFull = Nothing
        Catch ex As Exception

        End Try
    End Sub

    Private Sub dgvSupportingDocument_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSupportingDocument.CellContentClick
        Try
            ' This check runs for a click on any cell of the row, before the column is tested.
            If dgvSupportingDocument.CurrentRow.Cells("Description").Value.ToString = String.Empty Then
                MessageBox.Show("Description cannot be empty. Please select Description for attachment.", "Supporting Document", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                dgvSupportingDocument.CurrentRow.Cells("Description").Selected = True
                Exit Try
            End If
            'Open FileDialog box to determine filename for attachment.
            If e.RowIndex >= 0 And e.ColumnIndex = 2 Then
                If OpenFileDlgSupportingDoc.ShowDialog() = DialogResult.OK Then
                    If e.RowIndex <> 0 Then
                        ' Rows.Count - 2 leaves out the last grid row, which is the empty new-row
                        ' line while adding is allowed. The check is skipped when the first row is
                        ' picking its file.
                        For i As Integer = 0 To dgvSupportingDocument.Rows.Count - 2
                            ' Paths are stored uppercased, so uppercasing the chosen name makes
                            ' the match case-insensitive.
                            If dgvSupportingDocument.Rows(i).Cells(1).Value.ToString.ToUpper = OpenFileDlgSupportingDoc.FileName.ToUpper Then
                                MessageBox.Show("Filename cannot be the same. Please use different filename for attachment.", "Supporting Document", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                dgvSupportingDocument.CurrentCell.Value = String.Empty
                                dgvSupportingDocument.CurrentCell.Selected = True
                                Exit Try
                            End If
                        Next
                    End If
                    ' The file name column sits just left of the button column; EndEdit commits
                    ' the path to the bound item.
                    dgvSupportingDocument.Item(dgvSupportingDocument.CurrentCell.ColumnIndex - 1, dgvSupportingDocument.CurrentCell.RowIndex).Selected = True
                    dgvSupportingDocument.Item(dgvSupportingDocument.CurrentCell.ColumnIndex - 1, dgvSupportingDocument.CurrentCell.RowIndex).Value = OpenFileDlgSupportingDoc.FileName.ToUpper
                    dgvSupportingDocument.EndEdit()
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at dgvSupportingDocument_CellContentClick: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub dgvSupportingDocument_RowPostPaint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvSupportingDocument.RowPostPaint
        If mbsSupportingDocument.Count > e.RowIndex AndAlso mbsSupportingDocument.Item(e.RowIndex) IsNot Nothing Then
            'Get Supporting Document Item Data.
            mobjCurrentSupportingDocument = DirectCast(mbsSupportingDocument.Item(e.RowIndex), Global.QuareVel.UC.SupportingDocRef)
            'Assign Supporting Document Sequence Number.
            mobjCurrentSupportingDocument.SequenceNumber = e.RowIndex + 1
            'Assign Supporting Document reference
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

        'DataGridView Rows Sequence Start with 1
        Using b As New SolidBrush(dgvSupportingDocument.RowHeadersDefaultCellStyle.ForeColor)
            ' Draws a 1-based row number into the row header, 20 px right and 4 px down from the
            ' row's corner.
            e.Graphics.DrawString((e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture), If(e.InheritedRowStyle.Font, CType(sender, System.Windows.Forms.Control).Font), b, e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)
        End Using

    End Sub
    Private Sub dgvSupportingDocument_RowLeave(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvSupportingDocument.RowLeave
        ' Rows.Count includes the new-row line while adding is allowed.
        If dgvSupportingDocument.Rows.Count > 10 Then
            MessageBox.Show("Maximum records (10) reached.", "Supporting Document", MessageBoxButtons.OK, MessageBoxIcon.Information)
            dgvSupportingDocument.AllowUserToAddRows = False
        End If
    End Sub

    Private Sub dgvSupportingDocument_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles dgvSupportingDocument.DataError
        ' Values rejected when committed to the bound item land here, so the file name is cleared
        ' and reselected.
        MessageBox.Show("Please Shorten File Path : " & e.Exception.Message, "Supporting Document")
        dgvSupportingDocument.CurrentRow.Cells(1).Value = ""
        dgvSupportingDocument.CurrentRow.Cells(1).Selected = True
        e.Cancel = True
    End Sub

    Private Sub dgvSupportingDocument_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvSupportingDocument.CellValidating
        If dgvSupportingDocument.Columns(e.ColumnIndex).Name = "Description" Or dgvSupportingDocument.Columns(e.ColumnIndex).Name = "FileName" Then
            If (dgvSupportingDocument.IsCurrentCellInEditMode) AndAlso (e.FormattedValue IsNot Nothing AndAlso String.IsNullOrEmpty(e.FormattedValue.ToString().Trim())) Then
                MessageBox.Show("SupportingDocument field cannot be empty. " & _
                                "Please use Delete row/Press ESC to continue.", _
                                "SupportingDocument", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Exclamation)
                dgvSupportingDocument.CurrentRow.Cells(1).Selected = True
                dgvSupportingDocument.CancelEdit()
                e.Cancel = True
            End If
        End If
    End Sub

    Private Sub dgvSupportingDocument_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgvSupportingDocument.EditingControlShowing
        ' Typed values in this grid are forced to uppercase.
        If TypeOf e.Control Is TextBox Then
            DirectCast(e.Control, TextBox).CharacterCasing = CharacterCasing.Upper
        End If
    End Sub

    Private Sub BindingNavigatorAddNewItem_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BindingNavigatorAddNewItem.MouseDown
        ' MouseDown fires before the Click that the navigator uses to add a row, so adding is
        ' turned off first once 5 rows exist.
        If dgvLicence.Rows.Count >= 5 Then
            dgvLicence.AllowUserToAddRows = False
            MessageBox.Show("Maximum records (5) reached.", "Licence", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub BindingNavigatorDeleteAllLicenceItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteAllLicenceItem.Click
        If Not mbsLicence Is Nothing AndAlso mbsLicence.Count <> 0 Then
            If MessageBox.Show("Are you sure you want to delele all Licences.?", "Delete Licences", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Exit Sub
            Else
                mobjLicences.Clear()
                dgvLicence.Rows.Clear()
                ' Makes the grid reread the now empty list.
                mbsLicence.ResetBindings(False)
            End If
        End If
    End Sub

    Private Sub BindingNavigatorDeleteItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click
        If Not mbsLicence Is Nothing AndAlso mbsLicence.Count <> 0 Then
            ' Removes the item from mobjLicences; the next paint renumbers the rest.
            mbsLicence.RemoveCurrent()
        End If
    End Sub

    Private Sub BindingNavigatorAddNewItem1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BindingNavigatorAddNewItem1.MouseDown
        ' MouseDown fires before the navigator's add Click, so adding is turned off first once 10
        ' rows exist.
        If dgvSupportingDocument.Rows.Count >= 10 Then
            dgvSupportingDocument.AllowUserToAddRows = False
            MessageBox.Show("Maximum records (10) reached.", "Supporting Document", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub BindingNavigatorDeleteItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem1.Click
        If Not mbsSupportingDocument Is Nothing AndAlso mbsSupportingDocument.Count <> 0 Then
            ' Removes the item from mobjSupportingDocuments; the next paint renumbers the rest.
            mbsSupportingDocument.RemoveCurrent()
        End If
    End Sub

    Private Sub BindingNavigatorDeleteAllSupportingDocumentItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteAllSupportingDocumentItem.Click
        If Not mbsSupportingDocument Is Nothing AndAlso mbsSupportingDocument.Count <> 0 Then
            If MessageBox.Show("Are you sure you want to delele all SupportingDocuments.?", "Delete SupportingDocuments", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                Exit Sub
            Else
                mobjSupportingDocuments.Clear()
                dgvSupportingDocument.Rows.Clear()
                ' Makes the grid reread the now empty list.
                mbsSupportingDocument.ResetBindings(False)
            End If
        End If
    End Sub
End Class
