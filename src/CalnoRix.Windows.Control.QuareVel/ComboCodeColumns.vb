''' <summary>
''' A grid's combo box columns bound to a table of codes (ValueMember) and their descriptions
''' (DisplayMember), as the supporting document grids have them. Mono's combo cell shows a cell's
''' value as it is, opens its list on the first item and stores the text of the item chosen: a
''' joined grid shows the description, opens the list on the cell's item and keeps the code. Where
''' the cell does this itself, these handlers find the values already right.
''' </summary>
Friend Module ComboCodeColumns

    ''' <summary>Joins the grid once, however often its columns are built again.</summary>
    Friend Sub Bind_Code_Columns(ByVal dgvGrid As DataGridView)
        RemoveHandler dgvGrid.CellFormatting, AddressOf Show_Description
        AddHandler dgvGrid.CellFormatting, AddressOf Show_Description
        RemoveHandler dgvGrid.CellValueChanged, AddressOf Keep_Code
        AddHandler dgvGrid.CellValueChanged, AddressOf Keep_Code
        RemoveHandler dgvGrid.EditingControlShowing, AddressOf Open_On_Item
        AddHandler dgvGrid.EditingControlShowing, AddressOf Open_On_Item
    End Sub

    ''' <summary>
    ''' The description of the code objValue in the column's table (the code of the description,
    ''' bolToCode); Nothing where the column has no such table or the table no such row.
    ''' </summary>
    Private Function Lookup(ByVal dgvGrid As DataGridView, ByVal intColumn As Integer, ByVal objValue As Object, ByVal bolToCode As Boolean) As Object
        If intColumn < 0 Then Return Nothing
        Dim colList As DataGridViewComboBoxColumn = TryCast(dgvGrid.Columns(intColumn), DataGridViewComboBoxColumn)
        If colList Is Nothing OrElse Not TypeOf colList.DataSource Is DataTable OrElse Len(colList.ValueMember) = 0 Then Return Nothing
        For Each rowItem As DataRow In CType(colList.DataSource, DataTable).Rows
            If Equals(rowItem(If(bolToCode, colList.DisplayMember, colList.ValueMember)), objValue) Then Return rowItem(If(bolToCode, colList.ValueMember, colList.DisplayMember))
        Next
        Return Nothing
    End Function

    Private Sub Show_Description(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs)
        Dim objDescription As Object = Lookup(CType(sender, DataGridView), e.ColumnIndex, e.Value, False)
        If objDescription Is Nothing Then Exit Sub
        e.Value = objDescription
        e.FormattingApplied = True
    End Sub

    Private Sub Keep_Code(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If e.RowIndex < 0 Then Exit Sub
        Dim celChosen As DataGridViewCell = CType(sender, DataGridView)(e.ColumnIndex, e.RowIndex)
        Dim objCode As Object = Lookup(CType(sender, DataGridView), e.ColumnIndex, celChosen.Value, True)
        If objCode IsNot Nothing Then celChosen.Value = objCode
    End Sub

    Private Sub Open_On_Item(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)
        Dim celCurrent As DataGridViewCell = CType(sender, DataGridView).CurrentCell
        If Lookup(CType(sender, DataGridView), celCurrent.ColumnIndex, celCurrent.Value, False) IsNot Nothing Then CType(e.Control, ComboBox).SelectedValue = celCurrent.Value
    End Sub

End Module
