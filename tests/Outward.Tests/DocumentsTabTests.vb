''' <summary>
''' The Documents tab of the declaration and update screens, which hold the licence and supporting
''' document section (Document01) that IPTDEC shows whole, opened as the main window and the update
''' references open them.
''' </summary>
Public Class DocumentsTabTests

    ''' <summary>The part of ctl's client area, on the screen, that its parents up to ctlTop leave in sight.</summary>
    Private Shared Function InSight(ByVal ctl As Control, ByVal ctlTop As Control) As Rectangle
        Dim rctSight As Rectangle = ctl.RectangleToScreen(ctl.ClientRectangle)
        Do Until ctl Is ctlTop
            ctl = ctl.Parent
            rctSight.Intersect(ctl.RectangleToScreen(ctl.ClientRectangle))
        Loop
        Return rctSight
    End Function

    <Fact>
    Public Sub SupportingDocumentsAndTheirPlusAreInSightOnEachDocumentsTab()
        EnsureAccount()
        Dim objOutward As New QuareVel.UC.Outward(NewJobNumber(), CRNumber, UserID)
        Dim objInNonPayment As New QuareVel.UC.InNonPayment(NewJobNumber(), CRNumber, UserID)
        Dim objTranshipment As New QuareVel.UC.TranshipmentMovement(NewJobNumber(), CRNumber, UserID)
        Dim objInPaymentUpdate As New QuareVel.UC.InPaymentUpdate(NewJobNumber(), CRNumber, UserID, "IPTUPD")
        Dim objInNonPaymentUpdate As New QuareVel.UC.InNonPaymentUpdate(NewJobNumber(), CRNumber, UserID, "INPUPD")
        Dim objOutwardUpdate As New QuareVel.UC.OutwardUpdate(NewJobNumber(), CRNumber, UserID, "OUTUPD")
        Dim objTranshipmentUpdate As New QuareVel.UC.TranshipmentMovementUpdate(NewJobNumber(), CRNumber, UserID, "TNPUPD")
        Dim lstHidden As New List(Of String)
        ' Late bound: the screens share these members but no type.
        For Each frm As Object In New Object() {New QuareVel.Outward.frmOutwardDeclaration(objOutward),
                                                New QuareVel.InNonPayment.frmInNonPaymentDeclaration(objInNonPayment),
                                                New QuareVel.TranshipmentMovement.frmTranshipmentMovementDeclaration(objTranshipment),
                                                New QuareVel.InPaymentUpdate.frmInPaymentUpdate(objInPaymentUpdate),
                                                New QuareVel.InNonPaymentUpdate.frmInNonPaymentUpdate(objInNonPaymentUpdate),
                                                New QuareVel.OutwardUpdate.frmOutwardUpdate(objOutwardUpdate),
                                                New QuareVel.TranshipmentMovementUpdate.frmTranshipmentMovementUpdate(objTranshipmentUpdate)}
            frm.RecordType = "New"
            frm.CRNumber = CRNumber
            frm.UserID = UserID
            frm.MailboxID = MailboxID
            WithDialogs(Sub()
                            frm.Bind_Controls()
                            frm.Show()
                        End Sub)
            Dim tpgDocuments As TabPage = Find(Of TabPage)(frm, "tpgDocuments")
            CType(tpgDocuments.Parent, TabControl).SelectedTab = tpgDocuments
            Dim dgvDocuments As DataGridView = Find(Of DataGridView)(tpgDocuments, "dgvSupportingDocument")
            Dim bnDocuments As BindingNavigator = Find(Of BindingNavigator)(tpgDocuments, "bnSupportingDocument")
            If InSight(dgvDocuments, tpgDocuments) <> dgvDocuments.RectangleToScreen(dgvDocuments.ClientRectangle) OrElse
               Not InSight(bnDocuments, tpgDocuments).Contains(bnDocuments.RectangleToScreen(bnDocuments.AddNewItem.Bounds)) Then lstHidden.Add(frm.Name)
            frm.Dispose()
        Next

        Assert.Empty(lstHidden)
    End Sub

End Class
