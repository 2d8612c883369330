Imports System.IO
Imports TradEConnect

''' <summary>Online Code Maintenance Update, Manual, from an .xls file where the Jet provider can't be had.</summary>
Public Class CodeUpdateExcelRefusalTests

    <Fact>
    Public Sub ManualUpdateFromAnExcelFileIsRefusedAndTheScreenGoesOn()
        Dim strFile As String = Path.Combine(Path.GetTempPath, "CountryPortCode" & Guid.NewGuid.ToString("N") & ".xls")
        File.WriteAllText(strFile, "not a workbook")
        Using frm As New frmCodeUpdates
            frm.Show()
            Find(Of RadioButton)(frm, "rbManual").Checked = True
            Dim lstMessages As List(Of String) = WithDialogs(strFile, Sub() Find(Of Button)(frm, "btnUpdate").PerformClick())
            Assert.Equal({"Error : Validate Excel File: Invalid Excel File!. Please check and Import Valid File."}, lstMessages)
            Assert.True(Find(Of Button)(frm, "btnUpdate").Enabled)
        End Using
        File.Delete(strFile)
    End Sub

End Class
