Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Windows.Forms
Imports CalnoRix.Utilities

''' <summary>
''' CalendarCell class that uses the built in DateTimePicker as its edit type.
''' </summary>
''' <remarks>The DateTimePicker does not have a Format of a blank string hence 
''' erasing date values is problematic. This extended DateTimePicker has a MinDate and acts as 
''' a blank string in the calendar editing control.</remarks>
Public Class CalendarCell
    Inherits DataGridViewTextBoxCell


    Public Sub New()
        ' Cells show the date as eight digits, year then month then day, with no separators.
        MyBase.Style.Format = "yyyyMMdd"
    End Sub


    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, _
        ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        ' ctl is assigned before Value is set, so ctl_ValueChanged is already hooked and can
        ' switch between blank and visible format for the incoming value.
        Me.ctl = DirectCast(DataGridView.EditingControl, CalnoRixCalendarEditingControl)
        ' An empty or null cell value opens as the blank MinDate. Any other value that CDate
        ' cannot convert throws here, before editing starts.
        If Me.Value Is Nothing OrElse IsDBNull(Me.Value) OrElse String.IsNullOrEmpty(Me.Value.ToString()) Then
            Me.ctl.Value = Me.ctl.MinDate
        Else
            Me.ctl.Value = CDate(Me.Value)
        End If
    End Sub


    Public Overrides ReadOnly Property EditType() As Type
        Get
            ' Return the type of the editing control that CalendarCell uses.
            Return GetType(CalnoRixCalendarEditingControl)
        End Get
    End Property

    Public Overrides ReadOnly Property ValueType() As Type
        Get
            ' Return the type of the value that CalendarCell contains.
            Return GetType(DateTime)
        End Get
    End Property

    ''' <summary>
    ''' New rows start with the current date and time, not a blank date.
    ''' </summary>
    Public Overrides ReadOnly Property DefaultNewRowValue() As Object
        Get
            ' Return the value that a Calendar cell in a new row contains.
            Return Date.Now
        End Get
    End Property

    Private WithEvents ctl As CalnoRixCalendarEditingControl

    Private Sub ctl_ValueChanged(ByVal sender As Object, _
    ByVal e As EventArgs) _
    Handles ctl.ValueChanged
        Dim d As CalnoRixCalendarEditingControl = DirectCast(sender, CalnoRixCalendarEditingControl)
        Try
            ' Only a date strictly later than MinDate is shown. A value equal to MinDate gets
            ' a blank format and white text.
            If d.Value > d.MinDate Then
                d.CustomFormat = "yyyyMMdd"
                d.ForeColor = System.Drawing.Color.Black
            Else
                d.CustomFormat = " "
                d.ForeColor = System.Drawing.Color.White
            End If
        Catch ex As Exception
            ' The message is always shown and the exception is always written to the error
            ' database. The extra log entry is written only when the user is in the
            ' Administrator role.
            MessageBox.Show("Datagrid Date: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle,
                                                  ByVal formattedValueTypeConverter As TypeConverter,
                                                  ByVal valueTypeConverter As TypeConverter) As Object

        ' ctl is set only in InitializeEditingControl, so without an edit session the format
        ' is left alone. The display format is switched before the base converts the text.
        If ctl IsNot Nothing Then
            If ctl.Value > ctl.MinDate Then
                ctl.CustomFormat = "yyyyMMdd"
            Else
                ctl.CustomFormat = " "
            End If
        End If

        Return MyBase.ParseFormattedValue(formattedValue, cellStyle, formattedValueTypeConverter, valueTypeConverter)

    End Function

End Class

''' <summary>
''' CalendarCell class that uses the built in DateTimePicker as its edit type.
''' </summary>
''' <remarks>On first click on cell the edit control is exposed and the text can be changed.
''' On 2nd click the calendar control is presented to the user. To clear the values from the calendar
''' use the 'home' key before clicking the mouse. This method clears the text of the edit cell and
''' presents the calendar in a de selected state.</remarks>
Public Class CalendarColumn
    Inherits DataGridViewColumn

    Public Sub New()
        MyBase.New(New CalendarCell())
    End Sub

    Public Overrides Property CellTemplate() As DataGridViewCell
        Get
            Return MyBase.CellTemplate
        End Get
        Set(ByVal value As DataGridViewCell)
            ' Nothing is passed to the base unchecked.
            If value IsNot Nothing AndAlso Not GetType(CalendarCell).IsAssignableFrom(value.[GetType]()) Then
                Throw New InvalidCastException("Must be a CalendarCell")
            End If
            MyBase.CellTemplate = value
        End Set
    End Property
End Class

Public Class CalnoRixCalendarEditingControl
    Inherits DateTimePicker
    Implements IDataGridViewEditingControl

    Private dataGridViewControl As DataGridView
    Private valueIsChanged As Boolean = False
    Private rowIndexNum As Integer

    Public Sub New()
        ' CustomFormat only takes effect while Format is Custom.
        Format = DateTimePickerFormat.Custom
        CustomFormat = "yyyyMMdd"
        ' MinDate is the floor that stands for an empty date. A value equal to it is drawn
        ' blank, so clearing a cell means setting the picker back to this value.
        MinDate = New DateTime(599581440000000000)
    End Sub

    ''' <summary>
    ''' Property which returns the formatted value of the cell
    ''' DateTimePicker control.
    ''' </summary>
    ''' <value>EditingControlFormattedValue should return a string.</value>
    Public Property EditingControlFormattedValue() As Object Implements _
        System.Windows.Forms.IDataGridViewEditingControl.EditingControlFormattedValue
        Get
            Return Me.Value.ToShortDateString()
        End Get

        Set(ByVal value As Object)
            If TypeOf value Is String Then
                ' Non-string values are ignored. Text that DateTime.Parse cannot read throws.
                Me.Value = DateTime.Parse(CType(value, String))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Property which returns the formatted value of the cell
    ''' DateTimePicker control.
    ''' </summary>
    ''' <returns>Formatted cell value which is the picker's date as a short date string.</returns>
    Public Function GetEditingControlFormattedValue(ByVal context As System.Windows.Forms.DataGridViewDataErrorContexts) As Object Implements System.Windows.Forms.IDataGridViewEditingControl.GetEditingControlFormattedValue
        Return Me.Value.ToShortDateString()
    End Function

    ''' <summary>
    ''' Method in which we can change the appearance property of any control.
    ''' CalendarEditing control rather than using its default appearance,
    ''' will now use the properties of Cell style of DataGridView.
    ''' </summary>
    ''' <param name="dataGridViewCellStyle">dataGridViewCellStyle</param>
    Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle) Implements System.Windows.Forms.IDataGridViewEditingControl.ApplyCellStyleToEditingControl
        ' Only the font and the drop-down calendar colours follow the cell style.
        Me.Font = dataGridViewCellStyle.Font
        Me.CalendarForeColor = dataGridViewCellStyle.ForeColor
        Me.CalendarMonthBackground = dataGridViewCellStyle.BackColor
    End Sub


    ''' <summary>
    ''' Property to get and set the row index of the DateTimePicker control.
    ''' </summary>
    Public Property EditingControlRowIndex() As Integer Implements _
        System.Windows.Forms.IDataGridViewEditingControl.EditingControlRowIndex
        Get
            Return rowIndexNum
        End Get

        Set(ByVal value As Integer)
            rowIndexNum = value
        End Set
    End Property

    ''' <summary>
    ''' Method “EditingControlWantsInputKey” gets called when the arrow keys pressed.
    ''' </summary>
    ''' <param name="key">Key Pressed By the User.</param>
    ''' <param name="dataGridViewWantsInputKey">
    ''' The parameter can have the value either true or false.
    ''' </param>
    ''' <returns>Based on the key press</returns>
    Public Function EditingControlWantsInputKey(ByVal key As Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements _
     System.Windows.Forms.IDataGridViewEditingControl.EditingControlWantsInputKey
        ' Masking with KeyCode drops Shift, Ctrl and Alt, so Shift+Left is treated like Left.
        ' The listed navigation keys stay with the picker, including Home, which is used to
        ' clear the value. Every other key goes to the grid.
        Select Case key And Keys.KeyCode
            Case Keys.Left, Keys.Up, Keys.Down, Keys.Right, Keys.Home, Keys.[End], Keys.PageDown, Keys.PageUp
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' No action is needed in this method
    ''' </summary>
    ''' <param name="selectAll">
    ''' The parameter can have the value either true or false.
    ''' </param>
    Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements _
       System.Windows.Forms.IDataGridViewEditingControl.PrepareEditingControlForEdit
        ' Nothing to do.
    End Sub

    ''' <summary>
    ''' Property which indicates whether the cell's editing control displayed must
    ''' be repositioned when the EditingControlFormattedValue changes.
    ''' </summary>
    ''' <returns>boolean value whether editing control displayed must be repositioned.</returns>
    Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean _
        Implements System.Windows.Forms.IDataGridViewEditingControl.RepositionEditingControlOnValueChange
        Get
            ' The picker keeps its size and position while its value changes.
            Return False
        End Get

    End Property

    ''' <summary>
    ''' Property which gets and sets the datagridview that contains the cell.
    ''' </summary>
    Public Property EditingControlDataGridView() As DataGridView _
        Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlDataGridView
        Get
            Return dataGridViewControl
        End Get

        Set(ByVal value As DataGridView)
            dataGridViewControl = value
        End Set

    End Property

    ''' <summary>
    ''' Property which gets and sets whether the edit control`s value have been changed.
    ''' </summary>
    Public Property EditingControlValueChanged() As Boolean _
     Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlValueChanged
        Get
            Return valueIsChanged
        End Get

        Set(ByVal value As Boolean)
            valueIsChanged = value
        End Set

    End Property

    ''' <summary>
    ''' Property which returns the cursor value when mouse move over DateTimePickerControl.
    ''' </summary>
    Public ReadOnly Property EditingPanelCursor() As Cursor _
        Implements System.Windows.Forms.IDataGridViewEditingControl.EditingPanelCursor
        Get
            Return Cursor
        End Get
    End Property

    Protected Overrides Sub OnValueChanged(ByVal eventargs As EventArgs)
        ' Notify the DataGridView that the contents of the cell
        ' have changed.
        valueIsChanged = True
        ' The grid is told the cell is dirty before the base raises ValueChanged, so the new
        ' value is committed when editing ends. EditingControlDataGridView must already be
        ' assigned by the grid before any value change.
        Me.EditingControlDataGridView.NotifyCurrentCellDirty(True)
        MyBase.OnValueChanged(eventargs)
        ' This runs after the base event, so it is the final format applied. A single space as
        ' the custom format draws no visible date.
        If Value = MinDate Then
            Format = DateTimePickerFormat.Custom
            CustomFormat = " "
        Else
            Format = DateTimePickerFormat.Custom
            CustomFormat = "yyyyMMdd"
        End If
    End Sub

End Class
