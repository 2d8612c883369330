''' <summary>
''' Key checks for numeric text boxes. Each takes the character code of a key press and returns
''' it when the character may be entered, or 0 to reject it.
''' </summary>
Public Class CalnoRixNumber

    Private Const mintBackspace As Integer = 8

    ''' <summary>Digits and backspace only.</summary>
    Public Function ValidWholeNumberValue(ByVal intAscii As Integer) As Integer
        If intAscii = mintBackspace OrElse Char.IsDigit(ChrW(intAscii)) Then Return intAscii
        Return 0
    End Function

    ''' <summary>
    ''' Digits, backspace and one decimal point, as long as the text the key would leave in
    ''' txtBox has at most intWholeDigits digits before the point and intDecimals after it.
    ''' </summary>
    Public Function ValidValue(ByVal txtBox As TextBox, ByVal intAscii As Integer, ByVal intWholeDigits As Integer, ByVal intDecimals As Integer) As Integer
        If intAscii = mintBackspace Then Return intAscii
        Dim chrKey As Char = ChrW(intAscii)
        If Not (Char.IsDigit(chrKey) OrElse chrKey = "."c) Then Return 0

        ' The key replaces the selection, so the result is the text around it plus the key.
        Dim strText As String = txtBox.Text.Remove(txtBox.SelectionStart, txtBox.SelectionLength).Insert(txtBox.SelectionStart, chrKey)
        Dim strParts() As String = strText.Split("."c)
        If strParts.Length > 2 Then Return 0
        If strParts(0).Length > intWholeDigits Then Return 0
        If strParts.Length = 2 AndAlso strParts(1).Length > intDecimals Then Return 0
        Return intAscii
    End Function

End Class
