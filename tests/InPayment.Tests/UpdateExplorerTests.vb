Imports QuareVel.InPaymentUpdate

Public Class UpdateExplorerTests

    ''' <summary>
    ''' The IPTUPD explorer (frmMain.LoadIPTUpdExplorer) lists a saved amendment under the fourteen
    ''' columns it builds, and no column of the update object's own properties.
    ''' </summary>
    <Fact>
    Public Sub ListsAmendmentsUnderItsOwnColumnsOnly()
        EnsureAccount()
        Dim strJobNumber As String = DeclarationTests.NewJobNumber()
        Dim objUpdate As New QuareVel.UC.InPaymentUpdate(strJobNumber, CRNumber, UserID, "IPTUPD")
        objUpdate.InPayment.TradeNetMessage.DateCreated = Date.Now
        objUpdate.InPaymentUpdate.UpdateIndicatorCode = "AME"
        objUpdate.Save()

        Using frm As New frmInPaymentUpdateExplorer
            frm.DisplayCRNumber = CRNumber
            frm.DisplayUserID = UserID
            frm.DisplayMailboxID = "IPTMBX"
            frm.TaskName = "Edit"
            frm.Bind_Controls()
            frm.Show()
            Application.DoEvents()
            Assert.Contains(strJobNumber, DeclarationTests.ListedJobs(frm, "dgvInPaymentUpdateList"))
            Assert.Equal(14, CType(frm.Controls.Find("dgvInPaymentUpdateList", True)(0), DataGridView).Columns.Count)
        End Using
    End Sub

    ''' <summary>A search for the first listed amendment's job number counts that row.</summary>
    <Fact>
    Public Sub SearchCountsAMatchInTheFirstRow()
        EnsureAccount()
        Dim objUpdate As New QuareVel.UC.InPaymentUpdate(DeclarationTests.NewJobNumber(), CRNumber, UserID, "IPTUPD")
        objUpdate.InPayment.TradeNetMessage.DateCreated = Date.Now
        objUpdate.InPaymentUpdate.UpdateIndicatorCode = "AME"
        objUpdate.Save()

        Using frm As New frmInPaymentUpdateExplorer
            frm.DisplayCRNumber = CRNumber
            frm.DisplayUserID = UserID
            frm.TaskName = "Edit"
            frm.Bind_Controls()
            frm.Show()
            Application.DoEvents()
            Dim Member As Func(Of String, Object) = Function(strName) frm.GetType().GetProperty(strName, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm)
            CType(Member("tspFind"), ToolStripItem).Text = DeclarationTests.ListedJobs(frm, "dgvInPaymentUpdateList")(0)
            WithDialogs(Sub() CType(Member("btnSearch"), ToolStripItem).PerformClick())
            Assert.Equal("There were 1 record(s) found.", CType(Member("lblTotalMatch"), Label).Text)
        End Using
    End Sub

End Class
