Imports CalnoRix.Reports

''' <summary>The Customs Common Codes report's table drop-down, read from the program's XML folder.</summary>
Partial Public Class ReportTests

    <Fact>
    Public Sub CustomsCommonCodesDropDownListsTheCodeTables()
        Using frm As frmCustomsCommonCodes = Open(Of frmCustomsCommonCodes)("USER1")
            Dim cmbTable As ComboBox = CType(frm.Controls.Find("cmbCuscomTblName", True)(0), ComboBox)
            ' An error would be shown in a message box, which is answered so that the test goes on.
            Answer("CUSCOM Message Report", "OK", Sub() GetType(ComboBox).GetMethod("OnDropDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(cmbTable, {EventArgs.Empty}))
            Assert.Equal({"CASCProductCode", "CountryCode", "CustomsProcedureCode", "HSCode", "PortCode", "SGPlaceCode"}, cmbTable.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
        End Using
    End Sub

End Class
