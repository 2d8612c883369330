''' <summary>
''' A list view item carrying up to four string columns, with the first also shown as its Text. It
''' sorts by the first column alone, case-insensitively through StrComp; Nothing sorts before it,
''' and comparing with any other type fails in the CType cast.
''' </summary>
Public Class CalnoRixComboBoxItem
  Inherits ListViewItem
  Implements IComparable

  Public Col1 As String
  Public Col2 As String
  Public Col3 As String
  Public Col4 As String
  'We need a constructor.
  Sub New(ByVal C1 As String, Optional ByVal C2 As String = "", Optional ByVal C3 As String = "", Optional ByVal C4 As String = "")
    Col1 = C1
    Col2 = C2
    Col3 = C3
    Col4 = C4
    Me.Text = C1
  End Sub

  '============================================================
  'IComparable interface implementation - use to sort by column 1 ONLY
  '============================================================
  Private Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
    If (obj Is Nothing) Then Return 1

    Dim c As CalnoRixComboBoxItem = CType(obj, CalnoRixComboBoxItem)
    Return StrComp(Me.Col1, c.Col1, CompareMethod.Text)
  End Function
End Class
