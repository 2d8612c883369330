' A list view panel with add, edit, delete, print, duplicate and find buttons, a column combo and
' a search box. Column header clicks go to a shared ListViewColumnSorter, which flips the sort
' direction when the same column is clicked again. Find and FindNext match the search text against
' the start of the chosen column's cell, ignoring case. FindNext continues from the current
' selection, so a first match from Find (or a manual selection) must come before it. Each handler
' that fails shows a message box and logs to ErrorDatabase, and also logs through
' CalnoRixExceptionEvent when the user is an administrator.
Imports CalnoRix.Utilities
Imports TradEConnectDC

Public Class PaneRight
    Inherits System.Windows.Forms.UserControl

    Implements IFind
    ''' <summary>
    ''' Kept for the control's lifetime, so SortColumn and Order persist from one header click to
    ''' the next.
    ''' </summary>
    Private lvColumnSorter As ListViewColumnSorter

    Sub New()
        ' Tambahkan CTOR ini untuk membuat instance objek ColumnSorter, 
        ' dan assign ke ListView yang sesuai.

        MyBase.New()

        ' Call designer InitializeComponent()
        InitializeComponent()

        ' Buat instance baru dari column ListView sorter dan assign ke ListView 
        ' sort control.
        lvColumnSorter = New ListViewColumnSorter()
        ' This must come after InitializeComponent, which creates lvList; from here on every
        ' lvList.Sort call uses this sorter.
        lvList.ListViewItemSorter = lvColumnSorter

    End Sub
    ''' <summary>
    ''' The base bodies of these overridable button handlers are empty, so any action comes from an
    ''' override.
    ''' </summary>
    Protected Overridable Sub AddButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAdd.Click

    End Sub
    Protected Overridable Sub DeleteButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDelete.Click

    End Sub


    ''' <summary>
    ''' Handles both the Edit button and a double-click on the list, so an override runs for either.
    ''' </summary>
    Protected Overridable Sub EditButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEdit.Click, _
                                                lvList.DoubleClick

    End Sub


    Protected Overridable Sub PrintButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrint.Click

    End Sub



    Private Sub btnFind_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFind.Click
        Me.Find()
    End Sub


    Protected Overridable Sub Duplicate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDuplicate.Click

    End Sub

    Public Sub lvList_ColumnClick( _
            ByVal sender As Object, _
            ByVal e As System.Windows.Forms.ColumnClickEventArgs) _
                Handles lvList.ColumnClick
        ' Example: clicking column 2 once sorts it ascending, clicking it again sorts it
        ' descending, and then clicking column 0 sorts column 0 ascending.
        Try
            ' Tentukan apakah column yang diklick sudah diurut sebelumnya. Jika ya, 
            ' kebalikan arah pengurutan daripada pengurutan sebelumnya. Jika belum, 
            ' lakukan pengurutan menaik.

            If e.Column = lvColumnSorter.SortColumn Then
                ' Perubahan pengurutan arah klo column yang di klick sudah di urut sebelumnya
                If lvColumnSorter.Order = System.Windows.Forms.SortOrder.Ascending Then
                    lvColumnSorter.Order = _
                        System.Windows.Forms.SortOrder.Descending
                Else
                    lvColumnSorter.Order = _
                        System.Windows.Forms.SortOrder.Ascending
                End If
            Else
                ' Perubahan column pengurutan
                lvColumnSorter.SortColumn = e.Column

                ' Lakukan perubahan column pengurutan menaik
                lvColumnSorter.Order = _
                    System.Windows.Forms.SortOrder.Ascending
            End If

            ' Lakukan pengurutan list dengan penilaian baru 
            Me.lvList.Sort()

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try

    End Sub

    Public Sub FillComboColumns() Handles cmbColumns.Enter
        Try
            ' On the first Enter the combo is empty, so it is filled with the column captions in
            ' order, which makes a combo index equal to a column index for Find. On later entries
            ' the selection only resets to the first column; columns added after that are not
            ' picked up.
            If Me.cmbColumns.Items.Count > 0 Then
                Me.cmbColumns.SelectedIndex = 0
            Else
                For intIndex As Integer = 0 To Me.lvList.Columns.Count - 1
                    Me.cmbColumns.Items.Add(Me.lvList.Columns(intIndex).Text)
                Next
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Public Sub Find() Implements IFind.Find
        Try
            Dim blnFound As Boolean = False
            Dim intColumn As Integer = Me.cmbColumns.SelectedIndex

            ' SelectedIndex is -1 until a column is chosen.
            If intColumn = -1 Then
                MessageBox.Show("Please Select Column to Search", "Search For", MessageBoxButtons.OK)
                Exit Sub
            End If


            For Each item As System.Windows.Forms.ListViewItem In Me.lvList.Items
                ' Both sides are upper-cased, so a search for "ab" matches "Abc". An empty search
                ' text matches the first item. The loop stops at the first match in the current
                ' display order.
                If item.SubItems(intColumn).Text.ToUpper().StartsWith(Me.txtSearch.Text.ToUpper) Then
                    item.Selected = True
                    blnFound = True
                    item.EnsureVisible()
                    Exit For
                End If
            Next
            ' Focus moves to the list so the selected row is shown as highlighted.
            Me.lvList.Focus()

            If blnFound = False Then
                MessageBox.Show("No items match your search", "Search For", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub
    Public Sub FindNext() Implements IFind.FindNext
        ' With nothing selected there is no starting point, so FindNext returns without a message.
        If Me.lvList.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Try
            Dim intColumn As Integer = Me.cmbColumns.SelectedIndex


            ' The search starts one row past the first selected item. If no later row matches,
            ' nothing changes and no message is shown, unlike Find.
            Dim intIndexSelected As Integer = Me.lvList.SelectedItems(0).Index + 1
            Dim intIndex As Integer
            Dim item As System.Windows.Forms.ListViewItem
            For intIndex = intIndexSelected To Me.lvList.Items.Count - 1
                item = Me.lvList.Items(intIndex)
                If item.SubItems(intColumn).Text.ToUpper().StartsWith(Me.txtSearch.Text.ToUpper) Then
                    item.Selected = True
                    item.EnsureVisible()
                    Exit For
                End If
            Next
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try
    End Sub



End Class
