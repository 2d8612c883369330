Imports QuareVel.InPayment

''' <summary>
''' The HS code an IPTDEC item takes from the HS short code chosen on the item tab.
''' </summary>
Public Class ItemHSCodeTests

    <Fact>
    Public Sub ChosenShortCodeShowsItsHSCodeAndLeavingThatBoxKeepsIt()
        EnsureAccount()
        EnsureCodes()
        Dim strJob As String = DeclarationTests.NewJobNumber()
        WithDialogs(Sub()
                        Dim frm As frmInPaymentDeclaration = DeclarationTests.OpenNewDeclaration(strJob)
                        frm.Show()
                        ' Only the short code is chosen; the HS code box is left to the code.
                        DeclarationTests.FillDeclaration(frm, "cmbHSCode")
                        CType(frm.Controls.Find("tabInPayment", True)(0), TabControl).SelectedIndex = 6
                        Dim cmbHSCode As Control = frm.Controls.Find("cmbHSCode", True)(0)
                        Assert.Equal("22030000", cmbHSCode.Text)
                        Leave(cmbHSCode)
                        DeclarationTests.PressSave(frm)
                    End Sub)

        Assert.Equal("22030000", Field("SELECT HS_Code FROM TTEC_TED_ITEM WHERE Job_Number = @p0", strJob))
        Assert.Equal("C", Field("SELECT Message_Status FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0 AND Message_Type = 'IPTDEC'", strJob))
    End Sub

End Class
