''' <summary>A party added through the profile screen with its Supplier/Manufacturer box ticked.</summary>
Public Class PartySupplierTests

    <Fact>
    Public Sub TheSupplierManufacturerTypeTickedIsStored()
        Field("DELETE FROM ttec_party WHERE Inhouse_Short_Code = 'SUP1'")
        Dim pnl As New TradEConnect.pnlPartyTrader
        Dim frmHost As Form = Host(pnl)
        WithDialogs(Sub() Press(pnl, "btnAdd"),
                    Sub(frm)
                        Fill(frm, "txtInhouseShortCode", "SUP1")
                        Fill(frm, "txtCompanyCRNumber", "199905678M")
                        Fill(frm, "txtCompanyName1", "Beta Supplies")
                        Fill(frm, "cmbCountryCode", "MY")
                        Dim cbxSupplier As CheckBox = CType(frm.Controls.Find("cbxSupplierManufacturer", True)(0), CheckBox)
                        cbxSupplier.Checked = True
                        Leave(cbxSupplier)
                        Press(frm, "btnOK")
                    End Sub)
        Assert.True(CBool(Field("SELECT Supplier_Manufacturer_Indicator FROM ttec_party WHERE Inhouse_Short_Code = 'SUP1'")))
        frmHost.Close()
    End Sub

End Class
