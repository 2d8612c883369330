Imports QuareVel.InNonPaymentUpdate

Public Class UpdateReferenceLayoutTests

    ''' <summary>
    ''' The INPUPD explorer (frmMain.LoadINPUpdExplorer) keeps its column layout on closing in the
    ''' setting that the amendment reference list (frmMain.LoadAmendmentINPUPD) applies too; an
    ''' amendment is then still made from a permit of that list.
    ''' </summary>
    <Fact>
    Public Sub AmendmentIsMadeFromTheReferenceListAfterTheUpdateExplorer()
        EnsureAccount()
        Dim strJob As String = DeclarationTests.NewJobNumber()
        UpdateTests.SavePermit(strJob, "Y" & Right(strJob, 10))
        Dim objUpdate As New QuareVel.UC.InNonPaymentUpdate(DeclarationTests.NewJobNumber(), CRNumber, UserID, "INPUPD")
        objUpdate.InNonPayment.TradeNetMessage.MessageType = "INPUPD"
        objUpdate.InNonPayment.TradeNetMessage.MessageStatus = "I"
        objUpdate.InNonPayment.TradeNetMessage.DateCreated = Date.Now
        objUpdate.InNonPaymentUpdate.UpdateIndicatorCode = "AME"
        objUpdate.Save()
        WithDialogs(Sub()
                        Using frm As frmInNonPaymentUpdateExplorer = OpenUpdateExplorer()
                            frm.Close()
                        End Using
                    End Sub)

        Assert.Contains(UpdateTests.AmendFrom("INPPMT", strJob), Function(s) s.Contains("/INPUPD."))
    End Sub

End Class
