''' <summary>The party/trader profiles: the list panel of the main window and frmPartyTrader.</summary>
Public Class PartyTraderTests

    <Fact>
    Public Sub AddsEditsFindsAndDeletesAParty()
        Field("DELETE FROM ttec_party WHERE Inhouse_Short_Code = 'PTY1'")
        Dim pnl As New TradEConnect.pnlPartyTrader
        Dim frmHost As Form = Host(pnl)
        pnl.LoadTitle()
        pnl.LoadList()
        Dim lvList As ListView = CType(pnl.Controls.Find("lvList", True)(0), ListView)

        WithDialogs(Sub() Press(pnl, "btnAdd"),
                    Sub(frm)
                        Fill(frm, "txtInhouseShortCode", "PTY1")
                        Fill(frm, "txtCompanyCRNumber", "199901234K")
                        Fill(frm, "txtCompanyName1", "Acme Trading")
                        Fill(frm, "cmbCountryCode", "SG")
                        Type(frm, "txtRemarks", "Deliver to the back gate")
                        Press(frm, "btnOK")
                    End Sub)
        Assert.Equal("Acme Trading", Field("SELECT Company_Name_1 FROM ttec_party WHERE Inhouse_Short_Code = 'PTY1'"))
        Assert.Equal("DELIVER TO THE BACK GATE", Field("SELECT Remarks FROM ttec_party WHERE Inhouse_Short_Code = 'PTY1'"))

        ' Search: the column and the text typed in the panel's search bar select the row.
        Dim cmbColumns As ComboBox = CType(pnl.Controls.Find("cmbColumns", True)(0), ComboBox)
        pnl.FillComboColumns()
        cmbColumns.SelectedIndex = 0
        Fill(pnl, "txtSearch", "PTY")
        Press(pnl, "btnFind")
        Assert.Equal("PTY1", lvList.SelectedItems(0).Text)

        WithDialogs(Sub() Press(pnl, "btnEdit"),
                    Sub(frm)
                        Assert.False(frm.Controls.Find("txtInhouseShortCode", True)(0).Enabled)
                        Fill(frm, "txtCompanyName1", "Acme Shipping")
                        Press(frm, "btnOK")
                    End Sub)
        Assert.Equal("Acme Shipping", Field("SELECT Company_Name_1 FROM ttec_party WHERE Inhouse_Short_Code = 'PTY1'"))
        Assert.Equal("Acme Shipping", lvList.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "PTY1").SubItems(2).Text)

        lvList.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "PTY1").Selected = True
        Assert.Equal({"Confirm Delete"}, WithDialogs(Sub() Press(pnl, "btnDelete")))
        Assert.Equal(0L, Field("SELECT COUNT(*) FROM ttec_party WHERE Inhouse_Short_Code = 'PTY1'"))
        Assert.DoesNotContain("PTY1", lvList.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        frmHost.Close()
    End Sub

End Class
