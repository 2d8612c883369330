Imports CalnoRix.Windows.Control.QuareVel
Imports QuareVel.UC
Imports QuareVel.Business.Rules

''' <summary>The declaration sections bound to real permit objects, as the forms join them.</summary>
Public Class SectionTests

    Friend Shared Function Box(ByVal ctlSection As Control, ByVal strName As String) As Control
        Return ctlSection.Controls.Find(strName, True)(0)
    End Function

    ''' <summary>
    ''' Shows the section on a form and paints it once more (the grids number their lines as they
    ''' paint them), giving the titles of the messages shown meanwhile.
    ''' </summary>
    Friend Shared Function Painted(ByVal ctlSection As Control) As List(Of String)
        Using frmHost As New Form
            frmHost.Controls.Add(ctlSection)
            Return MessagesShown(
                Sub()
                    frmHost.Show()
                    Application.DoEvents()
                    ctlSection.Refresh()
                    Application.DoEvents()
                End Sub)
        End Using
    End Function

    ''' <summary>Types into a box, then leaves it for the next one, which validates it.</summary>
    Private Shared Sub Enter(ByVal ctlSection As Control, ByVal strName As String, ByVal strText As String, ByVal strNext As String)
        Dim ctlBox As Control = Box(ctlSection, strName)
        ctlBox.Focus()
        ctlBox.Text = strText
        Box(ctlSection, strNext).Focus()
    End Sub

    <Fact>
    Public Sub InvoiceAmountsAtTheirRatesGiveFOBCAndFAndCIF()
        Dim objInvoice As New Invoice
        Dim bsInvoices As New BindingSource With {.DataSource = New List(Of Invoice) From {objInvoice}}
        Using frmHost As New Form, pnlInvoice As New Invoice04
            frmHost.Controls.Add(pnlInvoice)
            frmHost.Show()
            pnlInvoice.Bind_Controls(bsInvoices)
            Box(pnlInvoice, "txtTotalInvoiceExchangeRate").Text = "1.35"
            Box(pnlInvoice, "txtFreightChargeExchangeRate").Text = "1.35"
            Box(pnlInvoice, "txtInsuranceChargeExchangeRate").Text = "2"

            Enter(pnlInvoice, "txtTotalInvoiceAmount", "1000", "txtFreightChargeAmount")
            Assert.Equal("1350.00", Box(pnlInvoice, "txtFOBAmount").Text)
            Enter(pnlInvoice, "txtFreightChargeAmount", "100", "txtInsuranceChargeAmount")
            Enter(pnlInvoice, "txtInsuranceChargeAmount", "10", "txtTotalInvoiceAmount")

            Assert.Equal("1485.00", Box(pnlInvoice, "txtCandFAmount").Text)
            Assert.Equal("1505.00", Box(pnlInvoice, "txtCIFAmount").Text)
            Assert.Equal(1505.0, objInvoice.CIFAmount, 2)
            Assert.Equal(1350.0, objInvoice.FOBAmount, 2)
        End Using
    End Sub

    <Fact>
    Public Sub DeclarationTypeTurnsMandatoryForAnInPaymentDeclarationOnly()
        Dim objHeader As New Header With {.JobNumber = "J0001", .MessageType = "IPTDEC"}
        Using pnlHeader As New Header01
            pnlHeader.PermitHeader = objHeader
            pnlHeader.DeclarationField = New DeclarationField
            pnlHeader.Bind_Controls()
            Dim cmbDeclarationType As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(Box(pnlHeader, "cmbDeclarationType"), CalnoRix.Windows.Control.Base.CalnoRixComboBox)
            Assert.True(cmbDeclarationType.Mandatory)

            objHeader.MessageType = "COODEC"
            pnlHeader.Bind_Controls()
            Assert.False(cmbDeclarationType.Mandatory)
        End Using
    End Sub

    <Fact>
    Public Sub ItemListRefusesAnItemWithoutHSCode()
        Dim objItems As New Items
        objItems.Add(New Item With {.SequenceNumber = 1, .HSCode = "22030000"})
        Using pnlItems As New CalnoRix.Windows.Control.QuareVel.ItemList
            pnlItems.PermitBindingSourceItems = New BindingSource With {.DataSource = objItems}
            pnlItems.Bind_Controls()
            Assert.False(pnlItems.CheckHSCode_ItemList())

            objItems.Add(New Item With {.SequenceNumber = 2, .HSCode = ""})
            Assert.True(pnlItems.CheckHSCode_ItemList())
        End Using
    End Sub

    <Fact>
    Public Sub ItemListAsksABrandNameOfInDeclarationsOnlyAndTakesTheLSPForAMissingValue()
        Dim objHeader As New Header With {.MessageType = "OUTDEC"}
        Dim objItems As New Items
        objItems.Add(New Item With {.SequenceNumber = 1, .BrandName = "", .LastSellingPriceAmount = 250})
        Using pnlItems As New CalnoRix.Windows.Control.QuareVel.ItemList
            pnlItems.PermitHeader = objHeader
            pnlItems.PermitBindingSourceItems = New BindingSource With {.DataSource = objItems}
            pnlItems.Bind_Controls()
            Assert.False(pnlItems.Check_ItemBrandName())
            Assert.False(pnlItems.CheckCIFFOBAmount_ItemList())

            objHeader.MessageType = "IPTDEC"
            objItems(0).LastSellingPriceAmount = 0
            Assert.True(pnlItems.Check_ItemBrandName())
            Assert.True(pnlItems.CheckCIFFOBAmount_ItemList())
        End Using
    End Sub

    <Fact>
    Public Sub ItemDescriptionTypedInTheGridIsKeptOnTheItemAddedAfterBinding()
        Dim objItems As New Items
        Dim bsItems As New BindingSource With {.DataSource = objItems}
        Using frmHost As New Form, pnlItem As New Item01B, txtOther As New TextBox
            frmHost.Controls.Add(pnlItem)
            frmHost.Controls.Add(txtOther)
            frmHost.Show()
            ' As the declaration forms do: bound while the item list is empty, bound again once
            ' "Add new" made the current item.
            pnlItem.ItemsBindingSource = bsItems
            pnlItem.Bind_Controls()
            bsItems.AddNew()
            pnlItem.Bind_Controls()
            Dim dgvDescriptions As DataGridView = CType(Box(pnlItem, "dgvItemDescriptions"), DataGridView)
            CType(Box(pnlItem, "bnItemDescriptions"), BindingNavigator).AddNewItem.PerformClick()
            dgvDescriptions.Focus()
            dgvDescriptions.CurrentCell = dgvDescriptions.Rows(0).Cells(0)
            dgvDescriptions.BeginEdit(True)
            dgvDescriptions.EditingControl.Text = "BEER MADE FROM MALT"
            dgvDescriptions.EndEdit()
            txtOther.Focus()
            Application.DoEvents()

            Assert.Equal(1, objItems(0).ItemDescriptions.Count)
            Assert.Equal("BEER MADE FROM MALT", objItems(0).ItemDescriptions(0).Description1)
        End Using
    End Sub

    <Fact>
    Public Sub RefundItemsTotalEachDutyIntoItsOwnSummaryAmount()
        Dim objItems As New Items
        objItems.Add(New Item With {.SequenceNumber = 1, .GoodsServicesTaxRefundAmount = 7, .ExciseDutyRefundAmount = 20, .CustomsDutyRefundAmount = 3})
        objItems.Add(New Item With {.SequenceNumber = 2, .GoodsServicesTaxRefundAmount = 1.5, .ExciseDutyRefundAmount = 5, .CustomsDutyRefundAmount = 0.25})
        Dim objSummary As New Summary
        Using pnlRefund As New Update04
            pnlRefund.PermitBindingSourceItems = New BindingSource With {.DataSource = objItems}
            pnlRefund.PermitSummary = objSummary
            pnlRefund.Bind_Controls()
            pnlRefund.Calculate_GSTRefundAmount()
            pnlRefund.Calculate_ExerciseDutyRefundAmount()
            pnlRefund.Calculate_CustomDutyRefundAmount()
        End Using
        Assert.Equal(8.5, objSummary.TotalGoodsServicesTaxRefundAmount)
        Assert.Equal(25.0, objSummary.TotalExciseDutyRefundAmount)
        Assert.Equal(3.25, objSummary.TotalCustomsDutyRefundAmount)
    End Sub

    <Fact>
    Public Sub RefundAmountTypedAfterMovingToTheSecondItemGoesToThatItem()
        Dim objItems As New Items
        objItems.Add(New Item With {.SequenceNumber = 1, .HSCode = "22030000", .ShortCode = "22030000", .GoodsServicesTaxRefundAmount = 7})
        objItems.Add(New Item With {.SequenceNumber = 2, .HSCode = "22041000", .ShortCode = "22041000", .GoodsServicesTaxRefundAmount = 3})
        Dim bsItems As New BindingSource With {.DataSource = objItems}
        Using frmHost As New Form, pnlRefundItem As New Update05
            frmHost.Controls.Add(pnlRefundItem)
            frmHost.Show()
            pnlRefundItem.PermitHeader = New Header With {.JobNumber = "J0004", .CRNumber = "C1", .UserID = "U1", .MessageType = "INPUPD"}
            pnlRefundItem.Bind_Controls(bsItems)
            bsItems.Position = 1

            Enter(pnlRefundItem, "txtGSTRefundAmount", "9", "txtExciseDutyRefundAmount")
            Assert.Equal(7.0, objItems(0).GoodsServicesTaxRefundAmount)
            Assert.Equal(9.0, objItems(1).GoodsServicesTaxRefundAmount)
        End Using
    End Sub

    <Fact>
    Public Sub AnUnknownConsigneeShortCodeIsClearedFromTheParty()
        Dim objHeader As New Header With {.JobNumber = "J0002", .CRNumber = "C1", .UserID = "U1", .MessageType = "INPDEC"}
        Dim objParties As New Parties
        objParties.Add(New Party With {.JobNumber = "J0002", .CRNumber = "C1", .UserID = "U1", .Type = "CN", .ShortCode = "OLD", .PartyName1 = "OLD PARTY"})
        Using frmHost As New Form, pnlParty As New Party02A
            frmHost.Controls.Add(pnlParty)
            frmHost.Show()
            pnlParty.PermitHeader = objHeader
            pnlParty.PermitParties = objParties
            pnlParty.GetParty(objParties)
            pnlParty.Bind_Controls()
            Enter(pnlParty, "cmbConsigneeShortCode", "NOSUCHCODE", "txtConsigneeCityName")

            Assert.Equal("", Box(pnlParty, "cmbConsigneeShortCode").Text)
            Assert.Equal("", objParties(0).ShortCode)
        End Using
    End Sub

    <Fact>
    Public Sub FreightForwarderName2OpensAgainAsOptionalWithTheParty()
        Dim objHeader As New Header With {.JobNumber = "J0003", .CRNumber = "C1", .UserID = "U1", .MessageType = "INPDEC"}
        Dim objParties As New Parties
        objParties.Add(New Party With {.JobNumber = "J0003", .CRNumber = "C1", .UserID = "U1", .Type = "FW"})
        Dim objRules As New DeclarationField
        Using pnlParty As New Party06(objHeader, objParties)
            pnlParty.DeclarationField = objRules
            objRules.ChangeStateFreightForwarderPartyRule02("INPDEC", False, False, False)
            objRules.ChangeStateFreightForwarderPartyRule01(True)

            Dim txtName2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox = CType(Box(pnlParty, "txtFreightForwarderName2"), CalnoRix.Windows.Control.Base.CalnoRixTextBox)
            Assert.True(txtName2.Enabled)
            Assert.False(txtName2.Mandatory)
        End Using
    End Sub

    <Fact>
    Public Sub ZeroGrossWeightGivesNoNetWeightWarning()
        Dim objSummary As New Summary With {.TotalGrossWeightUOM = "KGM"}
        Dim intWarnings As Integer = 0
        Dim objIdle As EventHandler = Sub(s, e)
                                          For Each frmOpen As Form In Application.OpenForms.Cast(Of Form).ToList()
                                              If TypeOf frmOpen Is DialogInvoive Then
                                                  intWarnings += 1
                                                  frmOpen.Close()
                                              End If
                                          Next
                                      End Sub
        Using frmHost As New Form, pnlSummary As New Summary01
            frmHost.Controls.Add(pnlSummary)
            frmHost.Show()
            pnlSummary.PermitHeader = New Header With {.MessageType = "OUTDEC"}
            pnlSummary.PermitItems = New Items
            pnlSummary.PermitSummary = objSummary
            pnlSummary.Bind_Controls()
            pnlSummary.TotalNetWeightKGMInfo = 100
            AddHandler Application.Idle, objIdle
            Try
                Enter(pnlSummary, "txtTotalGrossWeight", "0", "txtTotalOuterPack")
            Finally
                RemoveHandler Application.Idle, objIdle
            End Try
        End Using
        Assert.Equal(0, intWarnings)
    End Sub

    <Fact>
    Public Sub ReceiptAddressComesBackWholeAndALineClearedInTheCargoSectionIsClearedOnTheCargo()
        Dim objCargo As New Cargo With {.ReceiptLocationNameAddress = New String("A"c, 86) & "LINE TWO".PadRight(85)}
        Using frmHost As New Form, pnlCargo As New Cargo01A
            frmHost.Controls.Add(pnlCargo)
            frmHost.Show()
            pnlCargo.PermitCargo = objCargo
            pnlCargo.Bind_Controls()
            Assert.Equal(New String("A"c, 86), Box(pnlCargo, "txtReceiptLocationNameAddress1").Text)
            Assert.Equal("LINE TWO", Box(pnlCargo, "txtReceiptLocationNameAddress2").Text)

            Enter(pnlCargo, "txtReceiptLocationNameAddress2", "", "txtReceiptLocationNameAddress1")
            Assert.Equal(New String("A"c, 86), objCargo.ReceiptLocationNameAddress.Trim)
        End Using
    End Sub

    ''' <summary>Amendment: a certificate line (Certificate02A) and a transport line (Certificate05) are numbered on from the line before, and a repaint keeps the numbers.</summary>
    <Fact>
    Public Sub AmendedCertificateLinesAreNumberedOnFromThePreviousLine()
        Dim objCertificates As New CertificateDetailsS From {New CertificateDetails With {.SequenceNumber = 3, .CertificateType = "CO"}, New CertificateDetails With {.CertificateType = "GSP"}}
        Dim tblTypes As New DataTable
        tblTypes.Columns.Add("Certificate_Type_Code")
        tblTypes.Columns.Add("Certificate_Type_Description")
        tblTypes.Rows.Add("CO", "CERTIFICATE OF ORIGIN")
        tblTypes.Rows.Add("GSP", "GSP FORM A")
        Dim pnlCertificate As New Certificate02A(objCertificates)
        pnlCertificate.PermitHeader = New Header With {.JobNumber = "J1", .CRNumber = "C1", .UserID = "U1"}
        pnlCertificate.CertificateTypeDataTable = tblTypes
        pnlCertificate.UpdateType = "Amendment"
        pnlCertificate.Bind_Controls()
        Painted(pnlCertificate)
        Assert.Equal("3/4", objCertificates(0).SequenceNumber & "/" & objCertificates(1).SequenceNumber)
        Dim objTransportLines As New CertificateDetailsOthersS From {New CertificateDetailsOthers With {.SequenceNumber = 3, .DetailsItem = "BY SEA"}, New CertificateDetailsOthers With {.DetailsItem = "VIA PORT KLANG"}}
        Dim pnlTransport As New Certificate05(objTransportLines)
        pnlTransport.PermitHeader = New Header With {.JobNumber = "J1", .CRNumber = "C1", .UserID = "U1"}
        pnlTransport.UpdateType = "Amendment"
        pnlTransport.Bind_Controls()
        Painted(pnlTransport)
        Assert.Equal("3/4", objTransportLines(0).SequenceNumber & "/" & objTransportLines(1).SequenceNumber)
    End Sub

    ''' <summary>Amendment: a licence (Document01) and a certificate's supporting document (Document01A) after the first are numbered on from the line before.</summary>
    <Fact>
    Public Sub AmendedLicencesAndDocumentsAreNumberedOnFromThePreviousLine()
        Dim objHeader As New Header With {.JobNumber = "J1", .CRNumber = "C1", .UserID = "U1"}
        Dim objLicences As New Licences From {New Licence With {.SequenceNumber = 2, .IDNumber = "LIC-A"}, New Licence With {.IDNumber = "LIC-B"}}
        Dim pnlLicences As New Document01(objLicences, New SupportingDocRefs)
        pnlLicences.PermitHeader = objHeader
        pnlLicences.UpdateType = "Amendment"
        pnlLicences.Bind_Controls()
        Painted(pnlLicences)
        Assert.Equal("2/3", objLicences(0).SequenceNumber & "/" & objLicences(1).SequenceNumber)
        Dim objDocuments As New SupportingDocRefs From {New SupportingDocRef With {.SequenceNumber = 4, .DocumentID = "INV"}, New SupportingDocRef With {.DocumentID = "PKL"}}
        Dim tblTypes As New DataTable
        tblTypes.Columns.Add("Code")
        tblTypes.Columns.Add("Description")
        tblTypes.Rows.Add("INV", "INVOICE")
        tblTypes.Rows.Add("PKL", "PACKING LIST")
        Dim pnlDocuments As New Document01A(New Licences, objDocuments)
        pnlDocuments.PermitHeader = objHeader
        pnlDocuments.DocumentTypeDataTable = tblTypes
        pnlDocuments.UpdateType = "Amendment"
        pnlDocuments.Bind_Controls()
        Painted(pnlDocuments)
        Assert.Equal("4/5", objDocuments(0).SequenceNumber & "/" & objDocuments(1).SequenceNumber)
    End Sub

End Class
