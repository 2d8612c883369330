Imports QuareVel.InNonPayment

Public Class DeclarationTests

    Private Shared mintJob As Integer

    Friend Shared Function NewJobNumber() As String
        mintJob += 1
        Return Date.Now.ToString("MMddHHmmss") & mintJob.ToString("00")
    End Function

    ''' <summary>The declaration screen, made and bound the way frmMain.LoadINPDEC opens it.</summary>
    Friend Shared Function OpenNewDeclaration(ByVal strJobNumber As String, Optional ByVal bolComplete As Boolean = False) As frmInNonPaymentDeclaration
        Dim objInNonPayment As New QuareVel.UC.InNonPayment(strJobNumber, CRNumber, UserID)
        objInNonPayment.TradeNetMessage.MessageType = "INPDEC"
        objInNonPayment.Header.MessageType = "INPDEC"
        If bolComplete Then FillComplete(objInNonPayment)
        Dim frm As New frmInNonPaymentDeclaration(objInNonPayment)
        frm.RecordType = "New"
        frm.CRNumber = CRNumber
        frm.UserID = UserID
        frm.MailboxID = MailboxID
        frm.Bind_Controls()
        Return frm
    End Function


    ''' <summary>
    ''' A declaration holding every field the In Non-Payment sections mark mandatory.
    ''' </summary>
    Friend Shared Sub FillComplete(ByVal objDec As QuareVel.UC.InNonPayment)
        With objDec
            Dim strJob As String = .Header.JobNumber
            .Header.DeclarationType = "ORD"
            .Header.DeclarationIndicator = True
            .Cargo.CargoPackingType = "1"
            .Cargo.ReleaseLocationCode = "RLC01"
            .Cargo.ReceiptLocationCode = "RCL01"
            .Transports.Add(New QuareVel.UC.Transport With {.JobNumber = strJob, .CRNumber = CRNumber, .UserID = UserID, .Direction = "IN", .SequenceNumber = 1, .TransportModeCode = "3", .ArrivalDate = Date.Today, .LoadingPort = "JPTYO"})
            .Parties.Add(New QuareVel.UC.Party With {.JobNumber = strJob, .CRNumber = CRNumber, .UserID = UserID, .Type = "IM", .PartyCRNumber = "IMP0001X", .PartyName1 = "IMPORTER ONE"})
            Dim objItem As New QuareVel.UC.Item With {.JobNumber = strJob, .CRNumber = CRNumber, .UserID = UserID, .SequenceNumber = 1, .HSCode = "01012100", .ShortCode = "HS1", .CountryOrigin = "JP", .BrandName = "BRAND", .CIFFOBAmount = 100, .GoodsServicesTaxAmount = 7, .ItemQuantity = 1, .ItemUOM = "NMB"}
            objItem.ItemDescriptions.Add(New QuareVel.UC.ItemDescription With {.JobNumber = strJob, .CRNumber = CRNumber, .UserID = UserID, .ItemNumber = 1, .SequenceNumber = 1, .Description1 = "LIVE HORSE"})
            .Items.Add(objItem)
            .Summary.NumberOfItems = 1
            .Summary.TotalCIFFOBAmount = 100
            .Summary.TotalGoodsServicesTaxAmount = 7
            .Summary.TotalOuterPackValue = 1
            .Summary.TotalOuterPackUOM = "PKG"
            .Summary.TotalGrossWeightValue = 10
            .Summary.TotalGrossWeightUOM = "KGM"
        End With
    End Sub

    <Fact>
    Public Sub DiagnoseSave()
        EnsureAccount()
        Dim strJob As String = NewJobNumber()
        Dim frm As frmInNonPaymentDeclaration = Nothing
        Dim strWhere As String = ""
        AddHandler Application.ThreadException, Sub(o, e) strWhere &= e.Exception.ToString()
        Dim lstMessages = WithDialogs(Sub()
                                          frm = OpenNewDeclaration(strJob, True)
                                          frm.Show()
                                          
                                          Dim tab As TabControl = Find(Of TabControl)(frm, "tabInNonPayment")
                                          For i As Integer = 1 To 7
                                              tab.SelectedIndex = i
                                              If strWhere <> "" Then Throw New Exception("at " & i & strWhere)
                                          Next
                                          If frm.IsDisposed Then Throw New Exception("disposed after")
                                          Find(Of ToolStrip)(frm, "tsInNonPayment").Items("tsbtnSave").PerformClick()
                                      End Sub)
        Throw New Exception(String.Join(" | ", lstMessages) & " status=" & CStr(Field("SELECT Message_Status FROM TTEC_TED_TRADENET_MESSAGE WHERE Job_Number = @p0", strJob)))
    End Sub

End Class
