Imports TradEConnectUC

''' <summary>
''' The company set up through the main window's System Configuration by a user who has none yet:
''' it becomes the signed-in user's company, with its communication directory and the sequence
''' ranges entered before its first save.
''' </summary>
Public Class CompanySetupTests

    <Fact>
    Public Sub TheCompanySavedFromTheMainWindowIsTheSignedInUsers()
        Field("UPDATE ttec_account SET CR_Number = '' WHERE User_ID = 'SUPER'")
        Field("DELETE FROM ttec_configuration_code WHERE Company_CR_Number = 'CR-NEW'")
        Field("DELETE FROM ttec_sequence_number WHERE Company_CR_Number IN ('', 'CR-NEW')")
        Dim frm As New TradEConnect.frmMain
        Dim lstShown As New List(Of String)
        Dim mnuConfiguration As Func(Of MenuItem) = Function() frm.Menu.MenuItems.Cast(Of MenuItem).First(Function(m) m.Text = "C&ode Maintenance").MenuItems.Cast(Of MenuItem).First(Function(m) m.Text = "&System Configuration")
        WithDialogs(Sub()
                        frm.Show()
                        mnuConfiguration().PerformClick()
                        mnuConfiguration().PerformClick()
                    End Sub,
                    Sub(f)
                        If TypeOf f Is TradEConnect.frmLogin Then
                            Fill(f, "txtUserID", "SUPER")
                            Fill(f, "txtPassword", "super")
                            Press(f, "btnOK")
                        ElseIf TypeOf f Is TradEConnect.frmSerialKey Then
                            Press(f, "btnCancel")
                        ElseIf TypeOf f Is SequenceNumber.frmSequenceNumber Then
                            Dim bn As BindingNavigator = CType(f.Controls.Find("bnSequenceNumber", True)(0), BindingNavigator)
                            bn.AddNewItem.PerformClick()
                            With CType(bn.BindingSource.Current, DataRowView)
                                .Item("Sequence_Range_Type") = "GEN"
                                .Item("Permit_Start_Sequence") = 1
                                .Item("Permit_End_Sequence") = 99
                            End With
                            Press(f, "btnOK")
                        Else
                            lstShown.Add(f.Controls.Find("txtCompanyName1", True)(0).Text & If(f.Controls.Find("txtCompanyCRNumber", True)(0).Enabled, " (new)", ""))
                            If lstShown.Count = 1 Then
                                Fill(f, "txtCompanyCRNumber", "CR-NEW")
                                Fill(f, "txtCompanyName1", "Acme Trading")
                                Fill(f, "txtCompanyAddress1", "1 Harbour Road")
                                Fill(f, "cmbGSTRate", "7")
                                Press(f, "btnSequenceNumbers")
                                Press(f, "btnOK")
                            Else
                                Press(f, "btnCancel")
                            End If
                        End If
                    End Sub)

        Assert.Equal({" (new)", "Acme Trading"}, lstShown)
        Assert.Equal("CR-NEW", CType(frm.Controls.Find("sbarTradEConnect", True)(0), ToolStrip).Items("sbarPanCRNumber").Text)
        Assert.Equal("CR-NEW", AppPublicVariables.pstrCRNumber)
        Assert.Equal("CR-NEW", Field("SELECT CR_Number FROM ttec_account WHERE User_ID = 'SUPER'"))
        Assert.Equal(CalnoRix.Utilities.CalnoRixRegReader.getCommunicationDirectory, Field("SELECT Communication_Directory FROM ttec_configuration_code WHERE Company_CR_Number = 'CR-NEW'"))
        ' The range entered before the first save is the company's, and draws its job numbers.
        Assert.Equal(Date.Now.ToString("yyyyMMdd") & "0001", New TradEConnectUC.SequenceNumber("CR-NEW", "GEN").NextJobNumber())
        ' Closing would end the application (frmMain_FormClosed), and the other tests run in it.
        frm.Dispose()
    End Sub

End Class
