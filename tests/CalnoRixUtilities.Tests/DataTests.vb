Imports System.IO
Imports System.Windows.Forms
Imports CalnoRix.Utilities

Public Class DataTests

    ''' <summary>As the GST rate screen does: a rate not found is added, saved, and found on the next read.</summary>
    <Fact>
    Public Sub NewLookupValueIsSavedAndFound()
        Dim strFile As String = Path.Combine(Path.GetTempPath(), "GSTRate" & Guid.NewGuid().ToString("N") & ".xml")
        File.WriteAllText(strFile, "<NewDataSet><GSTRate><GSTRate_Value>7</GSTRate_Value></GSTRate></NewDataSet>")
        Try
            Dim objDataAccess As New CalnoRixDataAccess
            objDataAccess.XMLFileName = strFile
            Dim dsRates As DataSet = objDataAccess.GetData()
            Assert.True(objDataAccess.IsFound(dsRates, " 7 ", 0))
            Assert.False(objDataAccess.IsFound(dsRates, "9", 0))

            Dim drRate As DataRow = dsRates.Tables(0).NewRow
            drRate("GSTRate_Value") = 9
            dsRates.Tables(0).Rows.Add(drRate)
            objDataAccess.SaveData(dsRates)

            Assert.True(objDataAccess.IsFound(objDataAccess.GetData(), "9", 0))
        Finally
            File.Delete(strFile)
        End Try
    End Sub

    ''' <summary>Code and description look-ups both ways; no match gives Nothing.</summary>
    <Fact>
    Public Sub CodeAndDescriptionLookups()
        Dim dsPorts As New DataSet
        dsPorts.Tables.Add("Port")
        dsPorts.Tables(0).Columns.Add("Code")
        dsPorts.Tables(0).Columns.Add("Name")
        dsPorts.Tables(0).Columns.Add("Sequence")
        dsPorts.Tables(0).Rows.Add("SGSIN", "Singapore", "0042")

        Dim objData As New CalnoRixData
        Assert.Equal("Singapore", objData.GetDescription("SGSIN", "", dsPorts, 1))
        Assert.Equal("SGSIN", objData.GetCode("Singapore", "", dsPorts))
        Assert.Null(objData.GetDescription("XXXXX", "", dsPorts, 1))
        Assert.Null(objData.GetCode("Nowhere", "", dsPorts))
        Assert.Equal("42", objData.GetValue("Singapore", 1, 2, "", dsPorts, "Integer"))
        Assert.Equal("n/a", objData.GetValue("Nowhere", 1, 2, "n/a", dsPorts, "Integer"))
    End Sub

    <Fact>
    Public Sub PasswordDigestIsStableAndDiffers()
        Dim objPassword As New CalnoRixPassword
        objPassword.PasswordToEncrypt = "secret1"
        Dim strFirst As String = objPassword.EncryptPassword
        Assert.NotEqual("secret1", strFirst)

        objPassword = New CalnoRixPassword
        objPassword.PasswordToEncrypt = "secret1"
        Assert.Equal(strFirst, objPassword.EncryptPassword)

        objPassword.PasswordToEncrypt = "secret2"
        Assert.NotEqual(strFirst, objPassword.EncryptPassword)
    End Sub

    ''' <summary>A two-decimal box with 3 whole digits: digits, one point and the limits on each side.</summary>
    <Fact>
    Public Sub NumericKeysRespectDigitLimits()
        Dim objNumber As New CalnoRixNumber
        Using txtAmount As New TextBox
            txtAmount.Text = "123.4"
            txtAmount.SelectionStart = txtAmount.Text.Length
            Assert.Equal(Asc("5"), objNumber.ValidValue(txtAmount, Asc("5"), 3, 2))
            txtAmount.Text = "123.45"
            txtAmount.SelectionStart = txtAmount.Text.Length
            Assert.Equal(0, objNumber.ValidValue(txtAmount, Asc("6"), 3, 2))
            Assert.Equal(0, objNumber.ValidValue(txtAmount, Asc("."), 3, 2))
            txtAmount.SelectionStart = 0
            Assert.Equal(0, objNumber.ValidValue(txtAmount, Asc("9"), 3, 2))
            Assert.Equal(8, objNumber.ValidValue(txtAmount, 8, 3, 2))
        End Using
        Assert.Equal(0, objNumber.ValidWholeNumberValue(Asc("a")))
        Assert.Equal(Asc("7"), objNumber.ValidWholeNumberValue(Asc("7")))
    End Sub

End Class
