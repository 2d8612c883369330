Imports CalnoRix.Windows.Control.QuareVel
Imports QuareVel.UC

''' <summary>The refund sections, bound to real permit objects as the forms join them.</summary>
Public Class PartyRemarksUpdateTests

    <Fact>
    Public Sub RefundAmountsBegunWithADecimalPointAreTakenAsTyped()
        Dim objItems As New Items
        objItems.Add(New Item With {.SequenceNumber = 1, .GoodsServicesTaxRefundAmount = 7, .ExciseDutyRefundAmount = 20, .CustomsDutyRefundAmount = 3})
        Using frmHost As New Form, pnlRefundItem As New Update05A
            frmHost.Controls.Add(pnlRefundItem)
            frmHost.Show()
            pnlRefundItem.Bind_Controls(New BindingSource With {.DataSource = objItems})

            For Each strBox As String In {"txtGSTAmount", "txtExciseDutyAmount", "txtCustomsDutyAmount"}
                SectionTests.Box(pnlRefundItem, strBox).Text = "."
                SectionTests.Box(pnlRefundItem, strBox).Text = ".5"
            Next

            Assert.Equal(0.5, objItems(0).GoodsServicesTaxRefundAmount)
            Assert.Equal(0.5, objItems(0).ExciseDutyRefundAmount)
            Assert.Equal(0.5, objItems(0).CustomsDutyRefundAmount)
        End Using
    End Sub

    ''' <summary>The refund screen's item section: a "." on the way to ".5" is no error.</summary>
    <Fact>
    Public Sub RefundScreenAmountsBegunWithADecimalPointShowNoError()
        Dim objItems As New Items
        objItems.Add(New Item With {.SequenceNumber = 1})
        Using frmHost As New Form, pnlRefundItem As New Update05
            frmHost.Controls.Add(pnlRefundItem)
            frmHost.Show()
            pnlRefundItem.Bind_Controls(New BindingSource With {.DataSource = objItems})

            Dim lstShown As List(Of String) = MessagesShown(
                Sub()
                    For Each strBox As String In {"txtGSTRefundAmount", "txtExciseDutyRefundAmount", "txtCustomsDutyRefundAmount", "txtOtherTaxRefundAmount"}
                        SectionTests.Box(pnlRefundItem, strBox).Text = "."
                        SectionTests.Box(pnlRefundItem, strBox).Text = ".5"
                    Next
                End Sub)

            Assert.Empty(lstShown)
            Assert.Equal({0.5, 0.5, 0.5, 0.5}, {objItems(0).GoodsServicesTaxRefundAmount, objItems(0).ExciseDutyRefundAmount, objItems(0).CustomsDutyRefundAmount, objItems(0).OtherTaxRefundAmount})
        End Using
    End Sub

    ''' <summary>Amendment: a reason after the first (Update09) is numbered on from the reason before, and painting shows no error.</summary>
    <Fact>
    Public Sub AmendedReasonsAreNumberedOnFromThePreviousReason()
        Dim objReasons As New AmendmentReasonsS From {New AmendmentReasons With {.SequenceNumber = 2, .Reason = "WRONG HS CODE"}, New AmendmentReasons With {.Reason = "WRONG QUANTITY"}}
        Dim pnlReasons As New Update09(objReasons)
        pnlReasons.UpdateType = "Amendment"
        pnlReasons.Bind_Controls()
        Assert.Empty(SectionTests.Painted(pnlReasons))
        Assert.Equal("2/3", objReasons(0).SequenceNumber & "/" & objReasons(1).SequenceNumber)
    End Sub

    ''' <summary>Amendment: a cancellation's supporting document after the first (Update03) is numbered on from the one before, and painting shows no error.</summary>
    <Fact>
    Public Sub AmendedSupportingDocumentsAreNumberedOnFromThePreviousDocument()
        Dim objDocuments As New SupportingDocRefs From {New SupportingDocRef With {.SequenceNumber = 4, .DocumentID = "INV", .FileName = "A.PDF"}, New SupportingDocRef With {.DocumentID = "PKL", .FileName = "B.PDF"}}
        Dim tblTypes As New DataTable
        tblTypes.Columns.Add("Code")
        tblTypes.Columns.Add("Description")
        tblTypes.Rows.Add("INV", "INVOICE")
        tblTypes.Rows.Add("PKL", "PACKING LIST")
        Dim pnlDocuments As New Update03
        pnlDocuments.PermitUpdate = New Global.QuareVel.UC.Update With {.JobNumber = "J1", .CRNumber = "C1", .UserID = "U1"}
        pnlDocuments.PermitSupportDocRefs = objDocuments
        pnlDocuments.DocumentTypeDataTable = tblTypes
        pnlDocuments.UpdateType = "Amendment"
        pnlDocuments.Bind_Controls()
        Assert.Empty(SectionTests.Painted(pnlDocuments))
        Assert.Equal("4/5", objDocuments(0).SequenceNumber & "/" & objDocuments(1).SequenceNumber)
    End Sub

    ''' <summary>Amendment: an extension reason after the first (Remarks03) is numbered on from the reason before, and painting shows no error.</summary>
    <Fact>
    Public Sub AmendedExtensionReasonsAreNumberedOnFromThePreviousReason()
        Dim objReasons As New AmendmentReasonsS From {New AmendmentReasons With {.SequenceNumber = 2, .Reason = "VESSEL DELAYED"}, New AmendmentReasons With {.Reason = "PORT CLOSED"}}
        Dim pnlReasons As New Remarks03(objReasons)
        pnlReasons.UpdateType = "Amendment"
        Assert.Empty(SectionTests.Painted(pnlReasons))
        Assert.Equal("2/3", objReasons(0).SequenceNumber & "/" & objReasons(1).SequenceNumber)
    End Sub

    ''' <summary>Amendment: a certificate's additional information line after the first (Remarks01A) is numbered on from the line before.</summary>
    <Fact>
    Public Sub AmendedAdditionalInformationLinesAreNumberedOnFromThePreviousLine()
        Dim objRemarks As New HeaderRemarksS From {New HeaderRemarks With {.SequenceNumber = 2, .Remarks = "GOODS OF MALAYSIAN ORIGIN"}, New HeaderRemarks With {.Remarks = "INVOICE 123"}}
        Dim pnlRemarks As New Remarks01A(objRemarks)
        pnlRemarks.PermitHeader = New Header With {.JobNumber = "J1", .CRNumber = "C1", .UserID = "U1"}
        pnlRemarks.UpdateType = "Amendment"
        pnlRemarks.Bind_Controls()
        SectionTests.Painted(pnlRemarks)
        Assert.Equal("2/3", objRemarks(0).SequenceNumber & "/" & objRemarks(1).SequenceNumber)
    End Sub

End Class
