Imports QuareVel.InPayment

''' <summary>
''' The items of an In Payment declaration (frmMain.LoadIPTDEC) entered through the item tab, and
''' a party edited on a declaration reopened from the explorer.
''' </summary>
Public Class ItemsTests

    Private Shared Function Find(Of T As Control)(ByVal frm As Form, ByVal strName As String) As T
        Return CType(frm.Controls.Find(strName, True)(0), T)
    End Function

    ''' <summary>
    ''' A filled declaration (item 1 from Malaysia) and a second item from China added through the
    ''' item list's "+", with a description line typed through the description grid's "+".
    ''' </summary>
    Private Shared Function OpenWithTwoItems(ByVal strJob As String) As frmInPaymentDeclaration
        Dim frm As frmInPaymentDeclaration = DeclarationTests.OpenNewDeclaration(strJob)
        frm.Show()
        DeclarationTests.FillDeclaration(frm)
        Find(Of TabControl)(frm, "tabInPayment").SelectedIndex = 6
        Find(Of BindingNavigator)(frm, "bnItemList").AddNewItem.PerformClick()
        Fill(frm, "cmbHSShortCode", "IPTBEER")
        Fill(frm, "cmbCountryOfOrigin", "CN")
        Find(Of BindingNavigator)(frm, "bnItemDescriptions").AddNewItem.PerformClick()
        Dim dgvDescriptions As DataGridView = Find(Of DataGridView)(frm, "dgvItemDescriptions")
        dgvDescriptions.Rows(dgvDescriptions.Rows.Count - 1).Cells(0).Value = "CANNED"
        Return frm
    End Function

    ''' <summary>The country and description lines the item sections show.</summary>
    Private Shared Function Shown(ByVal frm As Form) As String
        Return Find(Of Control)(frm, "cmbCountryOfOrigin").Text & ":" & String.Join("/", Find(Of DataGridView)(frm, "dgvItemDescriptions").Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(0).Value)))
    End Function

    <Fact>
    Public Sub TwoItemsAddedThroughTheItemListAreBothSaved()
        EnsureAccount()
        EnsureCodes()
        Dim strJob As String = DeclarationTests.NewJobNumber()
        WithDialogs(Sub() DeclarationTests.PressSave(OpenWithTwoItems(strJob)))

        Assert.Equal("1=MY,2=CN", Field("SELECT group_concat(Sequence_Number || '=' || Country_Origin) FROM (SELECT * FROM TTEC_TED_ITEM WHERE Job_Number = @p0 AND HS_Code = '22030000' ORDER BY Sequence_Number)", strJob))
    End Sub

    <Fact>
    Public Sub MovingBetweenItemsShowsEachItemsOwnValues()
        EnsureAccount()
        EnsureCodes()
        WithDialogs(Sub()
                        Dim frm As frmInPaymentDeclaration = OpenWithTwoItems(DeclarationTests.NewJobNumber())
                        Dim dgvItems As DataGridView = Find(Of DataGridView)(frm, "dgvItemList")
                        dgvItems.CurrentCell = dgvItems.Rows(0).Cells(0)
                        Assert.Equal("MY:BEER MADE FROM MALT", Shown(frm))
                        Find(Of BindingNavigator)(frm, "bnItemList").MoveNextItem.PerformClick()
                        Assert.Equal("CN:BEER MADE FROM MALT/CANNED", Shown(frm))
                        frm.Dispose()
                    End Sub)
    End Sub

    <Fact>
    Public Sub DescriptionAndMarksLinesAddedThroughTheirGridsAreSaved()
        EnsureAccount()
        EnsureCodes()
        Dim strJob As String = DeclarationTests.NewJobNumber()
        WithDialogs(Sub()
                        Dim frm As frmInPaymentDeclaration = OpenWithTwoItems(strJob)
                        Find(Of BindingNavigator)(frm, "bnItemMarksAndNumbers").AddNewItem.PerformClick()
                        Find(Of DataGridView)(frm, "dgvItemMarksAndNumbers").Rows(0).Cells(0).Value = "NO MARKS"
                        DeclarationTests.PressSave(frm)
                    End Sub)

        Assert.Equal("2/GDS/CANNED", Field("SELECT Item_Number || '/' || Description_Type || '/' || Description_1 FROM TTEC_TED_ITEM_DESCRIPTION WHERE Job_Number = @p0 AND Sequence_Number = 2", strJob))
        Assert.Equal("2/NO MARKS", Field("SELECT Item_Number || '/' || Marks_And_Numbers FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS WHERE Job_Number = @p0", strJob))
    End Sub

    ''' <summary>
    ''' The outer pack unit picked from its list on both items, the second time while the list still
    ''' shows the first item's entry as selected: both items keep it.
    ''' </summary>
    <Fact>
    Public Sub UnitPickedFromTheListAgainOnTheNextItemIsStored()
        EnsureAccount()
        EnsureCodes()
        Field("INSERT OR IGNORE INTO ttec_unit_of_measurement_code (UOM_Code, UOM_Description, Time_Stamp) VALUES ('CTN', 'CARTON', @p0)", Date.Now)
        Dim strJob As String = DeclarationTests.NewJobNumber()
        WithDialogs(Sub()
                        Dim frm As frmInPaymentDeclaration = DeclarationTests.OpenNewDeclaration(strJob)
                        frm.Show()
                        DeclarationTests.FillDeclaration(frm)
                        Find(Of TabControl)(frm, "tabInPayment").SelectedIndex = 6
                        Dim tabItem As TabControl = Find(Of TabControl)(frm, "tabItem")
                        Dim cmbUnit As ComboBox = Find(Of ComboBox)(frm, "cmbOuterPackQuantity")
                        For intItem As Integer = 1 To 2
                            If intItem = 2 Then
                                tabItem.SelectedIndex = 0
                                Find(Of BindingNavigator)(frm, "bnItemList").AddNewItem.PerformClick()
                                Fill(frm, "cmbHSShortCode", "IPTBEER")
                                Fill(frm, "cmbCountryOfOrigin", "CN")
                            End If
                            tabItem.SelectedIndex = 3
                            cmbUnit.SelectedIndex = cmbUnit.FindStringExact("CTN")
                            Leave(cmbUnit)
                        Next
                        DeclarationTests.PressSave(frm)
                    End Sub)

        Assert.Equal("1=CTN,2=CTN", Field("SELECT group_concat(Sequence_Number || '=' || Outer_Pack_UOM) FROM (SELECT * FROM TTEC_TED_ITEM WHERE Job_Number = @p0 ORDER BY Sequence_Number)", strJob))
    End Sub

    ''' <summary>A filled declaration shown on its item's charges tab.</summary>
    Private Shared Function OpenOnChargesTab(ByVal strJob As String) As frmInPaymentDeclaration
        Dim frm As frmInPaymentDeclaration = DeclarationTests.OpenNewDeclaration(strJob)
        frm.Show()
        DeclarationTests.FillDeclaration(frm)
        Find(Of TabControl)(frm, "tabInPayment").SelectedIndex = 6
        Find(Of TabControl)(frm, "tabItem").SelectedIndex = 4
        Return frm
    End Function

    <Fact>
    Public Sub NewItemShowsThePermitGSTRateAndLeavingItsBoxKeepsIt()
        EnsureAccount()
        EnsureCodes()
        Dim strJob As String = DeclarationTests.NewJobNumber()
        WithDialogs(Sub()
                        Dim frm As frmInPaymentDeclaration = OpenOnChargesTab(strJob)
                        Dim txtRate As Control = Find(Of Control)(frm, "txtGSTRateModified")
                        Assert.Equal("9", txtRate.Text)
                        Leave(txtRate)
                        DeclarationTests.PressSave(frm)
                    End Sub)

        Assert.Equal("9/90.0", Field("SELECT Goods_Services_Tax_Percent || '/' || Goods_Services_Tax_Amount FROM TTEC_TED_ITEM WHERE Job_Number = @p0", strJob))
    End Sub

    <Fact>
    Public Sub CalculatorTotalAndUnitPriceArePostedToTheItem()
        EnsureAccount()
        EnsureCodes()
        Field("INSERT INTO ttec_currency_exchange_rate_code (Start_Date, End_Date, Currency_Code, Currency_Exchange_Rate) VALUES (@p0, @p1, 'XIP', 2)", Date.Now.AddDays(-1), Date.Now.AddDays(1))
        Dim strJob As String = DeclarationTests.NewJobNumber()
        WithDialogs(Sub()
                        Dim frm As frmInPaymentDeclaration = OpenOnChargesTab(strJob)
                        ' 10 units at 250 XIP, at an exchange rate of 2.
                        Find(Of Button)(frm, "btnCIFFOBCalculator").PerformClick()
                        Fill(frm, "txtNumberOfUnits", "10")
                        Fill(frm, "txtUnitPrice", "250")
                        Fill(frm, "cmbExchangeRateCode", "XIP")
                        Find(Of Button)(frm, "btnCalculate").PerformClick()
                        Find(Of Button)(frm, "btnOK").PerformClick()
                        Assert.Equal("5000", Find(Of Control)(frm, "txtCIFFOB").Text)
                        Leave(Find(Of Control)(frm, "txtCIFFOB"))
                        Leave(Find(Of Control)(frm, "txtUnitPriceAmount"))
                        Leave(Find(Of Control)(frm, "cmbUnitPriceCurrency"))
                        DeclarationTests.PressSave(frm)
                    End Sub)

        Assert.Equal("5000.0/250.0/XIP/450.0", Field("SELECT CIF_FOB_Amount || '/' || Unit_Price_Amount || '/' || Unit_Price_Currency_Code || '/' || Goods_Services_Tax_Amount FROM TTEC_TED_ITEM WHERE Job_Number = @p0", strJob))
    End Sub

    <Fact>
    Public Sub PartyEditOfAReopenedDeclarationIsStored()
        EnsureAccount()
        EnsureCodes()
        Dim strJob As String = DeclarationTests.SaveDeclaration("")
        Dim frm As frmInPaymentExplorer = DeclarationTests.OpenExplorer("Edit")
        frm.tviewInPayment_Select("Completed")
        DeclarationTests.SelectJob(frm, "dgvInPaymentList", strJob)
        ' The new name is typed and saved on the party tab itself.
        WithDialogs(Sub() Item(frm, "EditToolStripMenuItem1").PerformClick(),
                    Sub(frmDeclaration)
                        Find(Of TabControl)(frmDeclaration, "tabInPayment").SelectedIndex = 3
                        Find(Of TabControl)(frmDeclaration, "tabParty").SelectedIndex = 1
                        Fill(frmDeclaration, "cmbImporterName1", "RENAMED IMPORTER")
                        DeclarationTests.PressSave(frmDeclaration)
                    End Sub)
        frm.Close()

        Assert.Equal("RENAMED IMPORTER", Field("SELECT Party_Name_1 FROM TTEC_TED_PARTY WHERE Job_Number = @p0 AND Type = 'IM'", strJob))
    End Sub

End Class
