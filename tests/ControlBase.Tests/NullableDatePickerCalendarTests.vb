Imports CalnoRix.Windows.Control.Base.Others

''' <summary>
''' An empty date box of the declaration screens filled through its drop-down calendar.
''' </summary>
Public Class NullableDatePickerCalendarTests

    <Fact>
    Public Sub EmptyPickerTakesTheHighlightedDayClickedInItsCalendar()
        Using frmHost As New Form, dtpDate As New CalnoRixNullableDateTimePicker With {.Width = 200}
            frmHost.Controls.Add(dtpDate)
            frmHost.Show()
            dtpDate.Format = DateTimePickerFormat.Custom
            dtpDate.CustomFormat = "yyyyMMdd"
            dtpDate.Value = DBNull.Value
            dtpDate.Focus()
            Application.DoEvents()
            Dim objFlags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance

            ' A click on the arrow drops the calendar, which shows the picker's date highlighted;
            ' a click on that day selects it (Mono's calendar is the picker's own field).
            GetType(Control).GetMethod("OnMouseDown", objFlags).Invoke(dtpDate, {New MouseEventArgs(MouseButtons.Left, 1, dtpDate.Width - 8, dtpDate.Height \ 2, 0)})
            Application.DoEvents()
            Dim calDate As MonthCalendar = CType(GetType(DateTimePicker).GetField("month_calendar", objFlags).GetValue(dtpDate), MonthCalendar)
            Assert.True(calDate.Visible)
            GetType(MonthCalendar).GetMethod("OnDateSelected", objFlags).Invoke(calDate, {New DateRangeEventArgs(calDate.SelectionStart, calDate.SelectionEnd)})
            Application.DoEvents()

            Assert.Equal(calDate.SelectionStart.ToString("yyyyMMdd"), dtpDate.Text)
            Assert.NotNull(dtpDate.Value)
        End Using
    End Sub

End Class
