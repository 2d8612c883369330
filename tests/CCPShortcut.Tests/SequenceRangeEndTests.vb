''' <summary>
''' A job number drawn through SequenceNumber.NextJobNumber stays inside the account's sequence block.
''' </summary>
Public Class SequenceRangeEndTests

    <Fact>
    Public Sub CreatingADeclarationGivesNoJobNumberPastTheEndOfTheSequenceBlock()
        Dim lstOpened As New List(Of Form)
        Dim lstMessages As List(Of String) = CreateDeclaration(NewJob(), "END", 1, 500, 500, lstOpened)

        Assert.Empty(lstOpened)
        Assert.Contains("Sequence number range used up for today.  Please check Account Configuration.", lstMessages)
        Assert.Equal(500L, Scalar("SELECT Permit_Sequence FROM ttec_sequence_number WHERE Company_CR_Number = 'CR1' AND Sequence_Range_Type = 'END'"))
    End Sub

End Class
