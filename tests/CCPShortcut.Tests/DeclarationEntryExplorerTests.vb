''' <summary>
''' The "Create New" explorer as the main window's picture link opens it.
''' </summary>
Public Class DeclarationEntryExplorerTests

    <Fact>
    Public Sub CreatingADeclarationOpensItsFormUnderTheNextJobNumber()
        Dim strUser As String = NewJob()
        Dim lstOpened As New List(Of Form)
        Dim lstMessages As List(Of String) = CreateDeclaration(strUser, "NEW", 5, 9999, 41, lstOpened)
        Assert.True(lstOpened.Count = 1, String.Join(" | ", lstMessages))

        Dim strJob As String = Date.Now.ToString("yyyyMMdd") & "0042"
        Assert.Equal("frmInPaymentDeclaration", lstOpened(0).Name)
        Assert.Equal(42L, Scalar("SELECT Permit_Sequence FROM ttec_sequence_number WHERE Company_CR_Number = 'CR1' AND Sequence_Range_Type = 'NEW'"))
        Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM ttec_audit_trail WHERE User_ID = @p0 AND Action = @p1", strUser, "Created New IPTDEC Declaration : " & strJob))
    End Sub

End Class
