' A masked text box used as a DataGridView cell editor through IDataGridViewEditingControl. The
' grid sets the owning grid and row index, applies the cell style, then calls
' PrepareEditingControlForEdit; afterwards every text change sets the valueChanged flag and marks
' the current cell dirty through NotifyDataGridViewOfValueChange. The grid reads the plain text
' back as the formatted value, and EditingControlWantsInputKey decides which navigation keys stay
' in the box rather than moving between cells.
Imports System.Windows.Forms

Public Class CalnoRixMaskedTextBoxEditingControl
  Inherits MaskedTextBox
  Implements IDataGridViewEditingControl
  '====================================
  '   GRID EDITING CONTROL 
  '====================================
  Protected dataGridView As DataGridView
  Protected rowIndex As Int32
  ''' <summary>
  ''' Set by each text change and read by the grid through EditingControlValueChanged, whose setter
  ''' lets the grid clear it.
  ''' </summary>
  Protected valueChanged As Boolean = False

  Public Sub New()
    MyBase.New()
  End Sub

  Public Property EditingControlDataGridView() As System.Windows.Forms.DataGridView Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlDataGridView
    Get
      Return dataGridView
    End Get

    Set(ByVal value As System.Windows.Forms.DataGridView)
      dataGridView = value
    End Set
  End Property

  Public Property EditingControlFormattedValue() As Object Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlFormattedValue
    Get
      Return Me.Text
    End Get
    Set(ByVal value As Object)
      ' A Nothing value throws here. The explicit notify marks the cell dirty even if setting Text
      ' raises no TextChanged.
      Me.Text = value.ToString()
      NotifyDataGridViewOfValueChange()
    End Set
  End Property

  Public Property EditingControlRowIndex() As Integer Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlRowIndex
    Get
      Return rowIndex
    End Get

    Set(ByVal value As Integer)
      rowIndex = value
    End Set
  End Property

  Public Property EditingControlValueChanged() As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlValueChanged
    Get
      Return valueChanged
    End Get

    Set(ByVal value As Boolean)
      valueChanged = value
    End Set
  End Property

  Public ReadOnly Property EditingPanelCursor() As System.Windows.Forms.Cursor Implements System.Windows.Forms.IDataGridViewEditingControl.EditingPanelCursor
    Get
      Return Cursors.IBeam
    End Get
  End Property

  Public ReadOnly Property RepositionEditingControlOnValueChange() As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.RepositionEditingControlOnValueChange
    Get
      ' False: the grid does not reposition or resize the editor when its value changes.
      Return False
    End Get
  End Property

  Public Sub ApplyCellStyleToEditingControl(ByVal dataGridViewCellStyle As System.Windows.Forms.DataGridViewCellStyle) Implements System.Windows.Forms.IDataGridViewEditingControl.ApplyCellStyleToEditingControl
    Me.Font = dataGridViewCellStyle.Font
    Me.ForeColor = dataGridViewCellStyle.ForeColor
    Me.BackColor = dataGridViewCellStyle.BackColor
    Me.TextAlign = translateAlignment(dataGridViewCellStyle.Alignment)
  End Sub

  Public Function EditingControlWantsInputKey(ByVal keyData As System.Windows.Forms.Keys, ByVal dataGridViewWantsInputKey As Boolean) As Boolean Implements System.Windows.Forms.IDataGridViewEditingControl.EditingControlWantsInputKey
    ' Let the MaskedTextBox handle the keys listed.
    Select Case keyData And Keys.KeyCode
      Case Keys.PageUp, Keys.PageDown
        If valueChanged Then
          Return True
        End If
      Case Keys.End, Keys.Home
        If Me.SelectionLength <> Me.Text.Length Then
          Return True
        End If
      Case Keys.Left
        If Me.SelectionLength <> 0 OrElse Me.SelectionStart <> 0 Then
          Return True
        End If
      Case Keys.Right
        If Me.SelectionLength <> 0 OrElse Me.SelectionStart <> Me.Text.Length Then
          Return True
        End If
      Case Keys.Delete
        If (Me.SelectionLength > 0 OrElse Me.SelectionStart < Me.Text.Length) Then
          Return True
        End If
    End Select

    ' Keys not claimed above reach the box only when the grid does not want them.
    Return Not dataGridViewWantsInputKey
  End Function

  Public Function GetEditingControlFormattedValue(ByVal context As System.Windows.Forms.DataGridViewDataErrorContexts) As Object Implements System.Windows.Forms.IDataGridViewEditingControl.GetEditingControlFormattedValue
    ' The context is ignored; the formatted value is always the current text.
    Return Me.Text
  End Function

  Protected Overridable Sub NotifyDataGridViewOfValueChange()
    valueChanged = True
    ' Outside a grid only the flag is set.
    If dataGridView IsNot Nothing Then
      dataGridView.NotifyCurrentCellDirty(True)
    End If
  End Sub

  Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
    ' Notify the DataGridView that the contents of the cell
    ' have changed.
    MyBase.OnTextChanged(e)
    NotifyDataGridViewOfValueChange()
  End Sub

  Public Sub PrepareEditingControlForEdit(ByVal selectAll As Boolean) Implements System.Windows.Forms.IDataGridViewEditingControl.PrepareEditingControlForEdit
    If selectAll Then
      Me.SelectAll()
    Else
      ' Place the caret at the end of the text.
      Me.SelectionStart = Me.Text.Length
    End If
  End Sub

  ''' <summary>
  ''' Maps the nine cell alignments by column to left, centre or right; any other value, such as
  ''' NotSet, reaches the exception.
  ''' </summary>
  Private Shared Function translateAlignment(ByVal align As DataGridViewContentAlignment) As HorizontalAlignment
    Select Case align
      Case DataGridViewContentAlignment.BottomCenter, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.TopCenter
        Return HorizontalAlignment.Center
      Case DataGridViewContentAlignment.BottomRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.TopRight
        Return HorizontalAlignment.Right
      Case DataGridViewContentAlignment.BottomLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.TopLeft
        Return HorizontalAlignment.Left
    End Select
    Throw New ArgumentException("Error: Invalid Content Alignment!")
  End Function
End Class
