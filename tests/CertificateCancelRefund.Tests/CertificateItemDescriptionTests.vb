Imports QuareVel.CertificateOfOrigin

''' <summary>
''' The certificate description lines of a COODEC's items (Items tab, item tab "Certificate",
''' the Item11 grid), taken through the grid's "+".
''' </summary>
Public Class CertificateItemDescriptionTests

    ''' <summary>The Certificate item tab of the declaration, shown, and its description grid.</summary>
    Friend Shared Function CertificateGrid(ByVal frm As Form) As DataGridView
        Find(Of TabControl)(frm, "tabItem").SelectedIndex = 2
        Application.DoEvents()
        Return Find(Of DataGridView)(Find(Of Control)(frm, "Item111"), "dgvItemDescriptions")
    End Function

    ''' <summary>
    ''' Two items take two lines each through "+" (it threw under Mono while the item had none); the
    ''' lines are saved, and shown again in the grid's one visible column when the declaration is
    ''' reopened.
    ''' </summary>
    <Fact>
    Public Sub TwoItemsTakeCertificateDescriptionLinesThroughPlusAndShowThemOnReopening()
        EnsureAccount()
        Dim strJobNumber As String = NewJobNumber("C")
        Dim objNew As New QuareVel.UC.CertificateOfOrigin(strJobNumber, CRNumber, UserID)
        objNew.TradeNetMessage.MessageType = "COODEC"
        objNew.Header.MessageType = "COODEC"
        Dim lstMessages As List(Of String) = WithDialogs(Sub()
                        Using frm As frmCertificateOfOriginDeclaration = CertificateDetailLinesTests.OpenDeclaration(objNew, "New")
                            Fill(frm, "cmbDeclarationType", "ORG")
                            Find(Of TabControl)(frm, "tabCertificateOfOrigin").SelectedIndex = 5
                            For intItem As Integer = 1 To 2
                                Find(Of TabControl)(frm, "tabItem").SelectedIndex = 0
                                Find(Of BindingNavigator)(frm, "bnItemList").AddNewItem.PerformClick()
                                Fill(frm, "cmbHSCode", "87033314")
                                Fill(frm, "cmbCountryOfOrigin", "SG")
                                Dim dgvLines As DataGridView = CertificateGrid(frm)
                                For intLine As Integer = 1 To 2
                                    CType(dgvLines.Parent.Controls.OfType(Of BindingNavigator).Single(), BindingNavigator).AddNewItem.PerformClick()
                                    dgvLines.CurrentCell = dgvLines.Rows(intLine - 1).Cells("Description")
                                    dgvLines.CurrentCell.Value = "ITEM " & intItem & " LINE " & intLine
                                    dgvLines.Refresh()
                                Next
                                Leave(dgvLines)
                            Next
                            Find(Of TabControl)(frm, "tabItem").SelectedIndex = 0
                            Find(Of ToolStrip)(frm, "tsInPayment").Items("tsbtnSave").PerformClick()
                        End Using
                    End Sub)

        Assert.DoesNotContain(lstMessages, Function(strMessage) strMessage.Contains("Error"))
        Assert.Equal({"1 ITEM 1 LINE 1/ITEM 1 LINE 2", "2 ITEM 2 LINE 1/ITEM 2 LINE 2"},
                     Rows("SELECT Item_Number || ' ' || Description_1 || '/' || Description_2 FROM TTEC_TED_ITEM_DESCRIPTION WHERE Job_Number = @p0 AND Description_Type = 'CDS' ORDER BY Item_Number", strJobNumber).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))

        Dim objSaved As New QuareVel.UC.CertificateOfOrigin
        objSaved.LoadRecord(strJobNumber, CRNumber, UserID, "COODEC")
        Dim lstShown As New List(Of String)
        WithDialogs(Sub()
                        Using frm As frmCertificateOfOriginDeclaration = CertificateDetailLinesTests.OpenDeclaration(objSaved, "Edit")
                            Find(Of TabControl)(frm, "tabCertificateOfOrigin").SelectedIndex = 5
                            For intItem As Integer = 1 To 2
                                If intItem = 2 Then Find(Of BindingNavigator)(frm, "bnItemList").MoveNextItem.PerformClick()
                                Dim dgvLines As DataGridView = CertificateGrid(frm)
                                lstShown.Add(String.Join(",", dgvLines.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Select(Function(c) c.Name)) & ": " &
                                             String.Join("/", dgvLines.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("Description").Value))))
                            Next
                        End Using
                    End Sub, astrNo:={"SAVE"})
        Assert.Equal({"Description: ITEM 1 LINE 1/ITEM 1 LINE 2", "Description: ITEM 2 LINE 1/ITEM 2 LINE 2"}, lstShown)
    End Sub

End Class
