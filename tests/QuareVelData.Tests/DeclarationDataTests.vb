Imports System.Data.SQLite
Imports QuareVel.UC

''' <summary>
''' In Payment declarations saved, listed and deleted through the QuareVel.UC business objects on
''' the SQLite database that the build makes beside the tests.
''' </summary>
Public Class DeclarationDataTests

    Private Shared ReadOnly CRNumber As String = "CR" & DateTime.Now.ToString("HHmmssfff")
    Private Const UserID As String = "TESTER"
    Private Shared mintJob As Integer

    Private Shared Function NewJobNumber() As String
        mintJob += 1
        Return "J" & DateTime.Now.ToString("mmss") & mintJob.ToString("000")
    End Function

    ' Header, one importer, one invoice and one item, as the declaration form fills them.
    Private Shared Function NewInPayment(ByVal strJobNumber As String, ByVal strMessageStatus As String) As InPayment
        Dim objInPayment As New InPayment(strJobNumber, CRNumber, UserID, "IPTDEC")
        objInPayment.TradeNetMessage.MessageStatus = strMessageStatus
        objInPayment.TradeNetMessage.DateCreated = Date.Today
        objInPayment.Header.MessageType = "IPTDEC"
        objInPayment.Header.DeclarantID = "DECL01"
        objInPayment.Header.DeclarationType = "APS"

        Dim objParty As New Party()
        objParty.JobNumber = strJobNumber : objParty.CRNumber = CRNumber : objParty.UserID = UserID
        objParty.Type = "IM"
        objParty.Name1 = "Importer Pte Ltd"
        objInPayment.Parties.Add(objParty)

        Dim objInvoice As New Invoice()
        objInvoice.JobNumber = strJobNumber : objInvoice.CRNumber = CRNumber : objInvoice.UserID = UserID
        objInvoice.SequenceNumber = 1
        objInvoice.InvoiceNumber = "INV-1"
        objInvoice.TotalInvoiceAmount = 1250.5
        objInPayment.Invoices.Add(objInvoice)

        Dim objItem As New Item()
        objItem.JobNumber = strJobNumber : objItem.CRNumber = CRNumber : objItem.UserID = UserID
        objItem.SequenceNumber = 1
        objItem.HSCode = "84713010"
        objItem.ItemQuantity = 3
        objItem.BrandName = "Brand"
        Dim objMarks As New ItemMarksAndNumbers()
        objMarks.JobNumber = strJobNumber : objMarks.CRNumber = CRNumber : objMarks.UserID = UserID
        objMarks.ItemNumber = 1 : objMarks.SequenceNumber = 1
        objMarks.MarksAndNumbers = "N/M"
        objItem.ItemMarksAndNumbers.Add(objMarks)
        objInPayment.Items.Add(objItem)
        Return objInPayment
    End Function

    Private Shared Function CountRows(ByVal strTable As String, ByVal strJobNumber As String) As Long
        Using cnn As New SQLiteConnection(CalnoRix.Utilities.CalnoRixRegReader.getConnString("SQLite"))
            cnn.Open()
            Using cmd As New SQLiteCommand("SELECT COUNT(*) FROM " & strTable & " WHERE Job_Number = @Job_Number AND CR_Number = @CR_Number", cnn)
                cmd.Parameters.AddWithValue("@Job_Number", strJobNumber)
                cmd.Parameters.AddWithValue("@CR_Number", CRNumber)
                Return Convert.ToInt64(cmd.ExecuteScalar())
            End Using
        End Using
    End Function

    <Fact>
    Public Sub SavedInPaymentLoadsBackEqual()
        Dim strJobNumber As String = NewJobNumber()
        NewInPayment(strJobNumber, "I").Save()

        Dim objLoaded As New InPayment()
        objLoaded.LoadRecord(strJobNumber, CRNumber, UserID, "IPTDEC")

        Assert.Equal("I", objLoaded.TradeNetMessage.MessageStatus)
        Assert.Equal("DECL01", objLoaded.Header.DeclarantID)
        Assert.Equal("APS", objLoaded.Header.DeclarationType)
        Assert.Equal("Importer Pte Ltd", Assert.Single(objLoaded.Parties).Name1)
        Dim objInvoice As Invoice = Assert.Single(objLoaded.Invoices)
        Assert.Equal("INV-1", objInvoice.InvoiceNumber)
        Assert.Equal(1250.5, objInvoice.TotalInvoiceAmount)
        Dim objItem As Item = Assert.Single(objLoaded.Items)
        Assert.Equal("84713010", objItem.HSCode)
        Assert.Equal(3.0, objItem.ItemQuantity)
        Assert.Equal("N/M", Assert.Single(objItem.ItemMarksAndNumbers).MarksAndNumbers)
    End Sub

    <Fact>
    Public Sub OutTrayListsOnlyCompletedMessages()
        Dim strComplete As String = NewJobNumber()
        Dim strIncomplete As String = NewJobNumber()
        NewInPayment(strComplete, "C").Save()
        NewInPayment(strIncomplete, "I").Save()

        Dim objOutTray As New TradeNetMessages(CRNumber, UserID, "C", New ToolStripProgressBar, True)

        Assert.Contains(objOutTray, Function(m) m.JobNumber = strComplete)
        Assert.DoesNotContain(objOutTray, Function(m) m.JobNumber = strIncomplete)
    End Sub

    <Fact>
    Public Sub OverLongValueIsRecordedByTheDataClassAndTheRestIsSaved()
        Dim strJobNumber As String = NewJobNumber()
        Dim objInPayment As InPayment = NewInPayment(strJobNumber, "I")
        ' 101 characters: PartyDC's Name1 takes at most 100 and records the rest as a business error.
        objInPayment.Parties(0).Name1 = New String("N"c, 101)
        objInPayment.Save()

        Dim objLoaded As New InPayment()
        objLoaded.LoadRecord(strJobNumber, CRNumber, UserID, "IPTDEC")
        Assert.Equal("DECL01", objLoaded.Header.DeclarantID)
        Assert.Equal("", Assert.Single(objLoaded.Parties).Name1)
    End Sub

    <Fact>
    Public Sub DeleteRemovesTheDeclarationRows()
        Dim strJobNumber As String = NewJobNumber()
        NewInPayment(strJobNumber, "I").Save()
        Assert.Equal(1L, CountRows("TTEC_TED_ITEM", strJobNumber))

        Dim objInPayment As New InPayment()
        objInPayment.LoadRecord(strJobNumber, CRNumber, UserID, "IPTDEC")
        objInPayment.Delete()

        For Each strTable As String In {"TTEC_TED_TRADENET_MESSAGE", "TTEC_TED_HEADER", "TTEC_TED_PARTY", "TTEC_TED_INVOICE", "TTEC_TED_ITEM"}
            Assert.Equal(0L, CountRows(strTable, strJobNumber))
        Next
    End Sub

    <Fact>
    Public Sub EditedDeclarationKeepsControlledProductAdditionalCodes()
        Dim strJobNumber As String = NewJobNumber()
        Dim objInPayment As InPayment = NewInPayment(strJobNumber, "I")
        Dim objProduct As New ItemCASCProduct()
        objProduct.JobNumber = strJobNumber : objProduct.CRNumber = CRNumber : objProduct.UserID = UserID
        objProduct.ItemNumber = 1 : objProduct.SequenceNumber = 1
        objProduct.CASCProductCode = "P1" : objProduct.CASCProductQuantity = 2 : objProduct.CASCProductUOM = "KGM"
        Dim objAdditional As New ItemCASCProductAdditional()
        objAdditional.JobNumber = strJobNumber : objAdditional.CRNumber = CRNumber : objAdditional.UserID = UserID
        objAdditional.ItemNumber = 1 : objAdditional.SequenceNumber = 1 : objAdditional.CASCProductCode = "P1"
        objAdditional.AdditionalSequenceNumber = 1 : objAdditional.EndUseDescription1 = "Research"
        objProduct.ItemCASCProductAdditionals.Add(objAdditional)
        objInPayment.Items(0).ItemCASCProducts.Add(objProduct)
        objInPayment.Save()

        Dim objEdited As New InPayment()
        objEdited.LoadRecord(strJobNumber, CRNumber, UserID, "IPTDEC")
        objEdited.Header.DeclarantID = "DECL02"
        objEdited.Update()

        Assert.Equal(1L, CountRows("TTEC_TED_ITEM_CASC_PRODUCT_ADDITIONAL", strJobNumber))
        Dim objLoaded As New InPayment()
        objLoaded.LoadRecord(strJobNumber, CRNumber, UserID, "IPTDEC")
        Assert.Equal("DECL02", objLoaded.Header.DeclarantID)
        Dim objLoadedProduct As ItemCASCProduct = Assert.Single(Assert.Single(objLoaded.Items).ItemCASCProducts)
        Assert.Equal("Research", Assert.Single(objLoadedProduct.ItemCASCProductAdditionals).EndUseDescription1)
    End Sub

    ''' <summary>With a database type the data classes don't know, the Loads of a remark, an amendment reason and a fee message show the configuration message and give the empty record.</summary>
    <Fact>
    Public Sub LoadUnderAnUnknownDatabaseTypeGivesTheEmptyRecord()
        UnderDatabaseType("Oracle",
            Sub()
                Dim sRemarks As QuareVel.Shared.Structures.structHeaderRemarks
                Dim sReason As QuareVel.Shared.Structures.structAmendmentReasons
                Dim sFee As QuareVel.Shared.Structures.structFeeMessageDetail
                Assert.Equal(3, MessagesShown(Sub()
                                                  sRemarks = New QuareVel.DC.HeaderRemarksDC().Load("J1", CRNumber, UserID, 1)
                                                  sReason = New QuareVel.DC.AmendmentReasonsDC().Load("J1", CRNumber, UserID, 1)
                                                  sFee = New QuareVel.DC.FeeMessageDetailDC().Load("J1", CRNumber, UserID)
                                              End Sub).Count)
                Assert.All({sRemarks.JobNumber, sReason.JobNumber, sFee.JobNumber}, AddressOf Assert.Null)
            End Sub)
    End Sub

    ''' <summary>Where the connection can't be opened (no MySQL server here), SaveRecords and UpdateRecords of the remarks and of the amendment reasons give False and the error, as for any other failure.</summary>
    <Fact>
    Public Sub SaveRecordsWhoseConnectionFailsGiveFalseAndTheError()
        UnderDatabaseType("MySQL",
            Sub()
                Dim dsRemarks As New DataSet
                dsRemarks.Tables.Add("TTEC_TED_HEADER_REMARKS").Columns.Add("Job_Number")
                dsRemarks.Tables(0).Rows.Add("J1")
                Dim astrErrors(3) As String
                Dim abolSaved(3) As Boolean
                MessagesShown(Sub()
                                  abolSaved(0) = New QuareVel.DC.HeaderRemarksDC().SaveRecords(dsRemarks, "J1", CRNumber, UserID, astrErrors(0))
                                  abolSaved(1) = New QuareVel.DC.HeaderRemarksDC().UpdateRecords(dsRemarks, "J1", CRNumber, UserID, astrErrors(1))
                                  abolSaved(2) = New QuareVel.DC.AmendmentReasonsDC().SaveRecords(dsRemarks, "J1", CRNumber, UserID, astrErrors(2))
                                  abolSaved(3) = New QuareVel.DC.AmendmentReasonsDC().UpdateRecords(dsRemarks, "J1", CRNumber, UserID, astrErrors(3))
                              End Sub)
                Assert.Equal({False, False, False, False}, abolSaved)
                Assert.All(astrErrors, AddressOf Assert.NotEmpty)
            End Sub)
    End Sub

End Class
