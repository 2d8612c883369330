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

    ''' <summary>
    ''' The update of a product code file that the manual import has verified (as it does where Jet
    ''' can be had: here the fields are set as its verification leaves them) reads the chosen file,
    ''' whatever its name, and so reaches the Excel read with it.
    ''' </summary>
    <Fact>
    Public Sub ManualUpdateReadsTheChosenProductCodeFile()
        Dim strFolder As String = Path.Combine(Path.GetTempPath, Guid.NewGuid.ToString("N"))
        Directory.CreateDirectory(strFolder)
        Dim strFile As String = Path.Combine(strFolder, "MyProductCodes.xls")
        File.WriteAllText(strFile, "product codes")
        Dim lstStatus As New List(Of String)
        Using frm As New frmCodeUpdates
            frm.Show()
            Dim flgField As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            frm.GetType().GetField("mstrImportFilePath", flgField).SetValue(frm, strFile)
            frm.GetType().GetField("mstrImportCASCCode", flgField).SetValue(frm, "CASCProductCode")
            Dim lblStatus As Label = Find(Of Label)(frm, "lblStatusinfo")
            ' The worker's thread sets the status too.
            AddHandler lblStatus.TextChanged, Sub()
                                                  SyncLock lstStatus
                                                      lstStatus.Add(lblStatus.Text)
                                                  End SyncLock
                                              End Sub
            Dim objWorker As ComponentModel.BackgroundWorker = CType(frm.GetType().GetProperty("UpdateWorker", flgField).GetValue(frm), ComponentModel.BackgroundWorker)
            objWorker.RunWorkerAsync()
            WaitUntil(Function() Find(Of Button)(frm, "btnCancel").Text = "&Close")
        End Using
        Directory.Delete(strFolder, True)
        Assert.Contains(lstStatus, Function(t) t.StartsWith("Code Updates Error at [fn_DirectFetchExcelFile] : " & strFile & " :"))
    End Sub

End Class
