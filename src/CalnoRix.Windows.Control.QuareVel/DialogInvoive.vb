''' <summary>
''' Underlines the phrases "Gross Weight" and "Net Weight?" in the rich text box when the dialog
''' loads, and closes the dialog with an OK result when the OK button is clicked.
''' </summary>
Public Class DialogInvoive

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
        GC.SuppressFinalize(Me)

    End Sub

    Private Sub DialogInvoive_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim FirstWord As String
        Dim SecondWord As String
        Dim strText As String
        ' Figure out where each word starts

        FirstWord = "Gross Weight"
        SecondWord = "Net Weight?"
        strText = RichTextBox1.Text
        ' Both searches use strText, which is read once before any formatting. Setting
        ' SelectionFont applies only to the selected range, and it keeps the box's font family and
        ' size.
        RichTextBox1.Select(strText.IndexOf(FirstWord), FirstWord.Length)
        RichTextBox1.SelectionFont = New Font(RichTextBox1.Font, FontStyle.Underline)
        ' Collapsing the selection to the start leaves the caret at the top with nothing
        ' highlighted.
        RichTextBox1.Select(0, 0)
        Dim FirstIndex2 As String = RichTextBox1.Text
        RichTextBox1.Select(strText.IndexOf(SecondWord), SecondWord.Length)
        RichTextBox1.SelectionFont = New Font(RichTextBox1.Font, FontStyle.Underline)
        ' Deselect the text; the underlining stays
        RichTextBox1.Select(0, 0)

    End Sub

End Class
