''' <summary>The exchange rates: the current and old lists of the main window, and house-keeping.</summary>
Public Class ExchangeRateTests

    Private Shared Function Codes(ByVal pnl As Control) As String()
        Return CType(pnl.Controls.Find("lvList", True)(0), ListView).Items.Cast(Of ListViewItem).Select(Function(i) i.Text).ToArray()
    End Function

    Private Shared Sub AddRate(ByVal pnl As TradEConnect.pnlCurrencyExchangeRate, ByVal strCode As String, ByVal dteIssue As Date, ByVal dteStart As Date, ByVal dteEnd As Date)
        WithDialogs(Sub() Press(pnl, "btnAdd"),
                    Sub(frm)
                        Fill(frm, "txtCurrencyCode", strCode)
                        Fill(frm, "txtDescription", strCode & " dollar")
                        Fill(frm, "txtExchangeRate", "1.35")
                        Fill(frm, "txtUnitRate", "1")
                        For Each objDate In {("dtpIssueDate", dteIssue), ("dtpStartDate", dteStart), ("dtpEndDate", dteEnd)}
                            Dim dtp As DateTimePicker = CType(frm.Controls.Find(objDate.Item1, True)(0), DateTimePicker)
                            dtp.Value = objDate.Item2
                            Leave(dtp)
                        Next
                        Press(frm, "btnOK")
                    End Sub)
    End Sub

    <Fact>
    Public Sub CurrentAndExpiredRatesListApartAndHouseKeepingRemovesOldOnes()
        Field("DELETE FROM ttec_currency_exchange_rate_code WHERE Currency_Code IN ('XCU', 'XEX')")
        Dim pnlCurrent As New TradEConnect.pnlCurrencyExchangeRate
        Dim frmHost As Form = Host(pnlCurrent)
        pnlCurrent.LoadTitle()
        pnlCurrent.LoadList()
        AddRate(pnlCurrent, "XCU", Date.Today.AddDays(-1), Date.Today.AddDays(-1), Date.Today.AddDays(30))
        AddRate(pnlCurrent, "XEX", Date.Today.AddDays(-60), Date.Today.AddDays(-60), Date.Today.AddDays(-3))
        Assert.Contains("XCU", Codes(pnlCurrent))
        Assert.DoesNotContain("XEX", Codes(pnlCurrent))

        Dim pnlOld As New TradEConnect.pnlOldCurrencyExchangeRate
        frmHost.Controls.Add(pnlOld)
        pnlOld.BringToFront()
        pnlOld.LoadTitle()
        pnlOld.LoadList()
        Assert.Contains("XEX", Codes(pnlOld))
        Assert.DoesNotContain("XCU", Codes(pnlOld))

        ' House-keeping deletes the rates issued more than 30 days ago.
        Dim objRate As New TradEConnectUC.CurrencyExchangeRate
        objRate.DeleteOldCurrencyCodes()
        pnlOld.LoadTitle()
        pnlOld.LoadList()
        Assert.DoesNotContain("XEX", Codes(pnlOld))
        Assert.Equal(1L, Field("SELECT COUNT(*) FROM ttec_currency_exchange_rate_code WHERE Currency_Code IN ('XCU', 'XEX')"))
        frmHost.Close()
    End Sub

    <Fact>
    Public Sub AnOldRateEditedIsUpdatedInPlaceAndTheOldListOpensAgain()
        Field("DELETE FROM ttec_currency_exchange_rate_code WHERE Currency_Code = 'XED'")
        Dim pnlCurrent As New TradEConnect.pnlCurrencyExchangeRate
        Dim frmHost As Form = Host(pnlCurrent)
        pnlCurrent.LoadTitle()
        pnlCurrent.LoadList()
        AddRate(pnlCurrent, "XED", Date.Today.AddDays(-20), Date.Today.AddDays(-20), Date.Today.AddDays(-3))

        Dim pnlOld As New TradEConnect.pnlOldCurrencyExchangeRate
        frmHost.Controls.Add(pnlOld)
        pnlOld.BringToFront()
        pnlOld.LoadTitle()
        pnlOld.LoadList()
        Dim lvList As ListView = CType(pnlOld.Controls.Find("lvList", True)(0), ListView)
        lvList.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "XED").Selected = True
        Dim lstMessages As List(Of String) = WithDialogs(Sub() Press(pnlOld, "btnEdit"),
                                                         Sub(frm)
                                                             Fill(frm, "txtExchangeRate", "1.75")
                                                             Press(frm, "btnOK")
                                                         End Sub)
        Assert.Empty(lstMessages)
        Assert.Equal(1L, Field("SELECT COUNT(*) FROM ttec_currency_exchange_rate_code WHERE Currency_Code = 'XED'"))
        Assert.Equal(1.75, CDbl(Field("SELECT Currency_Exchange_Rate FROM ttec_currency_exchange_rate_code WHERE Currency_Code = 'XED'")))
        Assert.Contains("XED", Codes(pnlOld))
        frmHost.Close()
    End Sub

End Class
