Imports QuareVel.TranshipmentMovement

Public Class PartyEntryTests

    ''' <summary>
    ''' A consignee typed on the party page of a new TNPDEC (the main window's LoadTNPDEC) is stored
    ''' when the declaration is saved from that page (Exit, Yes).
    ''' </summary>
    <Fact>
    Public Sub PartyTypedOnThePageOpenAtSaveIsStored()
        Dim strJobNumber As String = NewJobNumber()
        Dim frmDetail As frmTranshipmentMovementDeclaration = OpenNewDeclaration(strJobNumber)
        WithDialogs(Sub()
                        frmDetail.Show()
                        Find(Of TabControl)(frmDetail, "tabTranshipmentMovement").SelectedTab = Find(Of TabPage)(frmDetail, "tpgParty")
                        Find(Of TabControl)(frmDetail, "tabParty").SelectedIndex = 3
                        Dim ctlName As Control = Find(Of Control)(frmDetail, "cmbConsigneeName1")
                        ctlName.Text = "TNP CONSIGNEE"
                        GetType(Control).GetMethod("OnValidated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctlName, {EventArgs.Empty})
                        Find(Of ToolStrip)(frmDetail, "tsInPayment").Items("tsbtnExit").PerformClick()
                    End Sub)

        Assert.True(frmDetail.IsDisposed)
        Assert.Equal(CObj("TNP CONSIGNEE"), Field("SELECT Party_Name_1 FROM TTEC_TED_PARTY WHERE Job_Number = @p0 AND Type = 'CN'", strJobNumber))
    End Sub

End Class
