Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.Others

''' <summary>The base controls as the screens use them.</summary>
Public Class ControlTests

    <Fact>
    Public Sub ComboBoxFillsFromTheTableThroughTheNamedFieldsAndKeepsItsText()
        Dim tblTitle As New DataTable
        tblTitle.Columns.Add("Code")
        tblTitle.Columns.Add("Description")
        tblTitle.Columns.Add("Unused")
        tblTitle.Rows.Add("MR", "Mister", "x")
        tblTitle.Rows.Add("MS", DBNull.Value, "y")
        Using cmbTitle As New CalnoRixComboBox
            cmbTitle.Text = "MS"
            cmbTitle.LoadingType = CalnoRixComboBox.CaricamentoCombo.Automatico
            cmbTitle.SourceDataString = New String() {"Code", "Description"}
            cmbTitle.SourceDataTable = tblTitle

            Assert.Equal(2, cmbTitle.Items.Count)
            Dim objItem As CalnoRixComboBoxItem = CType(cmbTitle.Items(0), CalnoRixComboBoxItem)
            Assert.Equal({"MR", "Mister", ""}, {objItem.Col1, objItem.Col2, objItem.Col3})
            Assert.Equal("", CType(cmbTitle.Items(1), CalnoRixComboBoxItem).Col2)
            Assert.Equal("MS", cmbTitle.Text)
            cmbTitle.Text = "MR"
            Assert.Equal(0, cmbTitle.SelectedIndex)
        End Using
    End Sub

    <Fact>
    Public Sub NullableDatePickerHoldsDBNullAndADate()
        Using frmHost As New Form, dtpDate As New CalnoRixNullableDateTimePicker
            frmHost.Controls.Add(dtpDate)
            frmHost.Show()
            dtpDate.Format = DateTimePickerFormat.Custom
            dtpDate.CustomFormat = "yyyyMMdd"
            Dim intChanges As Integer
            AddHandler dtpDate.ValueChanged, Sub(sender, e) intChanges += 1

            dtpDate.Value = DBNull.Value
            Assert.Null(dtpDate.Value)
            Assert.Equal("", dtpDate.Text)

            dtpDate.Value = New Date(2019, 7, 3)
            Assert.Equal(New Date(2019, 7, 3), CDate(dtpDate.Value))
            Assert.Equal("20190703", dtpDate.Text)
            Assert.Equal(2, intChanges)
        End Using
    End Sub

    Private Class AccountList
        Inherits PaneRight
        Public ReadOnly Property List() As ListView
            Get
                Return lvList
            End Get
        End Property
    End Class

    <Fact>
    Public Sub PaneListSortsByTheClickedColumnAndTurnsOnTheSecondClick()
        Using frmHost As New Form, pnlList As New AccountList
            frmHost.Controls.Add(pnlList)
            frmHost.Show()
            pnlList.List.Columns.Add("User ID")
            pnlList.List.Columns.Add("Name")
            pnlList.List.Items.Add(New ListViewItem({"U1", "bob"}))
            pnlList.List.Items.Add(New ListViewItem({"U2", "Alice"}))
            pnlList.List.Items.Add(New ListViewItem({"U3", "carol"}))

            pnlList.lvList_ColumnClick(pnlList.List, New ColumnClickEventArgs(1))
            Assert.Equal({"Alice", "bob", "carol"}, pnlList.List.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToArray())
            pnlList.lvList_ColumnClick(pnlList.List, New ColumnClickEventArgs(1))
            Assert.Equal({"carol", "bob", "Alice"}, pnlList.List.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(1).Text).ToArray())
        End Using
    End Sub

    Private Class RegistrationDate
        Inherits CalnoRixDateTimePicker
        Public Sub DropCalendar()
            OnDropDown(EventArgs.Empty)
        End Sub
        Public Sub PressKey(ByVal keyPressed As Keys)
            OnKeyDown(New KeyEventArgs(keyPressed))
        End Sub
    End Class

    <Fact>
    Public Sub DatePickerOpensItsCalendarOffWindows()
        Using frmHost As New Form, dtpDate As New RegistrationDate
            frmHost.Controls.Add(dtpDate)
            frmHost.Show()
            dtpDate.DropCalendar()
        End Using
    End Sub

    <Fact>
    Public Sub DatePickerStepsTheDateWithTheArrowKeys()
        Using frmHost As New Form, dtpDate As New RegistrationDate
            frmHost.Controls.Add(dtpDate)
            frmHost.Show()
            dtpDate.Format = DateTimePickerFormat.Custom
            dtpDate.Value = New Date(2019, 7, 3)
            dtpDate.Focus()
            dtpDate.PressKey(Keys.Right)
            dtpDate.PressKey(Keys.Up)
            Assert.NotEqual(New Date(2019, 7, 3), dtpDate.Value)
        End Using
    End Sub

    <Fact>
    Public Sub MaskedGridColumnEditsThroughItsMaskIntoTheBoundRow()
        Dim tblCopies As New DataTable
        tblCopies.Columns.Add("CopiesNumeric")
        tblCopies.Rows.Add("7")
        Using frmHost As New Form, dgvCopies As New DataGridView
            Dim colCopies As New CalnoRixMaskedTextBoxColumn
            colCopies.DataPropertyName = "CopiesNumeric"
            colCopies.Mask = "00"
            dgvCopies.AutoGenerateColumns = False
            dgvCopies.Columns.Add(colCopies)
            dgvCopies.DataSource = tblCopies
            frmHost.Controls.Add(dgvCopies)
            frmHost.Show()

            dgvCopies.CurrentCell = dgvCopies.Rows(0).Cells(0)
            Assert.True(dgvCopies.BeginEdit(True))
            Dim mtbCopies As MaskedTextBox = CType(dgvCopies.EditingControl, CalnoRixMaskedTextBoxEditingControl)
            Assert.Equal("7", mtbCopies.Text)
            mtbCopies.Text = "4x2"
            dgvCopies.EndEdit()
            Assert.Equal("42", CStr(tblCopies.Rows(0)("CopiesNumeric")))
        End Using
    End Sub

End Class
