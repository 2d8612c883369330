''' <summary>The system configuration: the company profile kept under its CR number.</summary>
Public Class ConfigurationTests

    Private Shared Sub Configure(ByVal objConfiguration As TradEConnectUC.Configuration, ByVal objFill As Action(Of Form))
        Using frm As New Configuration.frmSystemConfiguration(objConfiguration)
            WithDialogs(Sub() frm.ShowDialog(), objFill)
        End Using
    End Sub

    <Fact>
    Public Sub SavesTheCompanyProfileAndUpdatesItWhenReopened()
        Field("DELETE FROM ttec_configuration_code WHERE Company_CR_Number = 'CR-CFG'")
        Configure(New TradEConnectUC.Configuration,
                  Sub(frm)
                      Fill(frm, "txtCompanyCRNumber", "CR-CFG")
                      Fill(frm, "txtCompanyName1", "Acme Trading")
                      Fill(frm, "txtCompanyAddress1", "1 Harbour Road")
                      Fill(frm, "cmbGSTRate", "7")
                      Press(frm, "btnOK")
                  End Sub)
        Assert.Equal("Acme Trading", Field("SELECT Company_Name_1 FROM ttec_configuration_code WHERE Company_CR_Number = 'CR-CFG'"))

        ' Reopened as the main window does: the stored profile is shown and its CR number kept.
        Dim objConfiguration As New TradEConnectUC.Configuration With {.CompanyCRNumber = "CR-CFG"}
        objConfiguration.LoadRecord()
        Dim strShownName As String = ""
        Dim bolCRNumberOpen As Boolean = True
        Configure(objConfiguration,
                  Sub(frm)
                      strShownName = frm.Controls.Find("txtCompanyName1", True)(0).Text
                      bolCRNumberOpen = frm.Controls.Find("txtCompanyCRNumber", True)(0).Enabled
                      Fill(frm, "txtCompanyName1", "Acme Shipping")
                      Press(frm, "btnOK")
                  End Sub)
        Assert.Equal("Acme Trading", strShownName)
        Assert.False(bolCRNumberOpen)
        Assert.Equal("Acme Shipping", Field("SELECT Company_Name_1 FROM ttec_configuration_code WHERE Company_CR_Number = 'CR-CFG'"))
    End Sub

    <Fact>
    Public Sub AnEmptyMandatoryFieldKeepsTheProfileUnsaved()
        Field("DELETE FROM ttec_configuration_code WHERE Company_CR_Number = 'CR-NONAME'")
        Dim lstMessages As List(Of String) = Nothing
        Using frm As New Configuration.frmSystemConfiguration(New TradEConnectUC.Configuration)
            lstMessages = WithDialogs(Sub() frm.ShowDialog(),
                                      Sub(f)
                                          Fill(f, "txtCompanyCRNumber", "CR-NONAME")
                                          Fill(f, "cmbGSTRate", "7")
                                          Press(f, "btnOK")
                                          f.Close()
                                      End Sub)
        End Using
        Assert.Equal("System Configuration", lstMessages(0))
        Assert.Equal(0L, Field("SELECT COUNT(*) FROM ttec_configuration_code WHERE Company_CR_Number = 'CR-NONAME'"))
    End Sub

End Class
