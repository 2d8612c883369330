''' <summary>The code lists of the main window and their entry forms.</summary>
Public Class CodeListTests

    <Fact>
    Public Sub ACodeListPanelListsTheStoredCodesAndAddsOne()
        Field("DELETE FROM ttec_country_code WHERE Country_Code IN ('ZZ', 'ZY')")
        ' A row as the customs code updates store it.
        Field("INSERT INTO ttec_country_code VALUES ('ZZ', 'Zedland', 0, 0, 0, '', '2024-01-01', 'R1', '2024-01-01', '', NULL, 'REF', '2024-01-01', NULL)")
        Dim pnl As New TradEConnect.pnlCountry
        Dim frmHost As Form = Host(pnl)
        pnl.LoadTitle()
        pnl.LoadList()
        Dim lvList As ListView = CType(pnl.Controls.Find("lvList", True)(0), ListView)
        Assert.Equal("Zedland", lvList.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "ZZ").SubItems(1).Text)

        WithDialogs(Sub() Press(pnl, "btnAdd"),
                    Sub(frm)
                        Fill(frm, "txtCountryCode", "ZY")
                        Fill(frm, "txtCountryName", "Whyland")
                        Press(frm, "btnOK")
                    End Sub)
        Assert.Equal("Whyland", lvList.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "ZY").SubItems(1).Text)
        frmHost.Close()
    End Sub

    <Fact>
    Public Sub ASingaporePlaceIsSavedOnlyWithItsMandatoryFields()
        Field("DELETE FROM ttec_singapore_place_code WHERE Inhouse_Short_Code = 'PLC1'")
        Dim pnl As New TradEConnect.pnlSingaporePlace
        Dim frmHost As Form = Host(pnl)
        pnl.LoadTitle()
        pnl.LoadList()
        Dim bolOKWithoutCode As Boolean = True
        Dim lstMessages As List(Of String) =
            WithDialogs(Sub() Press(pnl, "btnAdd"),
                        Sub(frm)
                            ' OK stays off until the short code is given.
                            bolOKWithoutCode = frm.Controls.Find("btnOK", True)(0).Enabled
                            Fill(frm, "txtInhouseShortCode", "PLC1")
                            Fill(frm, "txtPlaceCode", "JUR")
                            Press(frm, "btnOK")
                            Fill(frm, "txtPlaceDescription", "Jurong Port")
                            Press(frm, "btnOK")
                        End Sub)
        Assert.False(bolOKWithoutCode)
        Assert.Equal({"Save - Singapore Place Code"}, lstMessages)
        Assert.Equal("Jurong Port", Field("SELECT Place_Description FROM ttec_singapore_place_code WHERE Inhouse_Short_Code = 'PLC1'"))
        Assert.Contains("PLC1", CType(pnl.Controls.Find("lvList", True)(0), ListView).Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        frmHost.Close()
    End Sub

    <Fact>
    Public Sub AddsAndEditsAnHSCode()
        Field("DELETE FROM ttec_harmonise_system_code WHERE Inhouse_Short_Code = 'HS1'")
        Dim pnl As New TradEConnect.pnlHarmoniseSystemCode
        Dim frmHost As Form = Host(pnl)
        pnl.LoadTitle()
        pnl.LoadList()
        WithDialogs(Sub() Press(pnl, "btnAdd"),
                    Sub(frm)
                        Fill(frm, "txtInhouseShortCode", "HS1")
                        Fill(frm, "txtHSCode", "84713010")
                        Fill(frm, "txtDescription1", "Laptops")
                        Press(frm, "btnOK")
                    End Sub)
        Dim lvList As ListView = CType(pnl.Controls.Find("lvList", True)(0), ListView)
        lvList.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "HS1").Selected = True
        WithDialogs(Sub() Press(pnl, "btnEdit"),
                    Sub(frm)
                        Fill(frm, "txtDescription1", "Notebook computers")
                        Press(frm, "btnOK")
                    End Sub)
        Assert.Equal("84713010", Field("SELECT HS_Code FROM ttec_harmonise_system_code WHERE Inhouse_Short_Code = 'HS1'"))
        Assert.Equal("Notebook computers", lvList.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "HS1").SubItems(2).Text)
        frmHost.Close()
    End Sub

End Class
