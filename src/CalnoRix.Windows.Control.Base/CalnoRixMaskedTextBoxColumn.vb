''' <summary>
''' Grid column whose cells are edited in a CalnoRixMaskedTextBoxEditingControl with the column's
''' Mask.
''' </summary>
Public Class CalnoRixMaskedTextBoxColumn
    Inherits DataGridViewColumn

    Private mstrMask As String = ""

    Public Sub New()
        MyBase.New(New CalnoRixMaskedTextBoxCell())
    End Sub

    Public Property Mask() As String
        Get
            Return mstrMask
        End Get
        Set(ByVal value As String)
            mstrMask = value
        End Set
    End Property

End Class

''' <summary>
''' Cell of a CalnoRixMaskedTextBoxColumn.
''' </summary>
Public Class CalnoRixMaskedTextBoxCell
    Inherits DataGridViewTextBoxCell

    Public Overrides Sub InitializeEditingControl(ByVal rowIndex As Integer, ByVal initialFormattedValue As Object, ByVal dataGridViewCellStyle As DataGridViewCellStyle)
        ' Mono's DataGridViewTextBoxCell puts its own text box in place of the EditType control, so
        ' on Mono the base is skipped and the editor is set up here alone.
        If Type.GetType("Mono.Runtime") Is Nothing Then MyBase.InitializeEditingControl(rowIndex, initialFormattedValue, dataGridViewCellStyle)
        Dim objEditor As CalnoRixMaskedTextBoxEditingControl = CType(Me.DataGridView.EditingControl, CalnoRixMaskedTextBoxEditingControl)
        objEditor.Mask = CType(Me.OwningColumn, CalnoRixMaskedTextBoxColumn).Mask
        objEditor.Text = If(initialFormattedValue Is Nothing, "", initialFormattedValue.ToString())
        objEditor.EditingControlDataGridView = Me.DataGridView
        objEditor.ApplyCellStyleToEditingControl(dataGridViewCellStyle)
    End Sub

    Public Overrides ReadOnly Property EditType() As Type
        Get
            Return GetType(CalnoRixMaskedTextBoxEditingControl)
        End Get
    End Property

End Class
