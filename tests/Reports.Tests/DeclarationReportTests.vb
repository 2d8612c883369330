Imports System.IO
Imports CalnoRix.Reports

''' <summary>The report screens that read the declarations through QuareVel.UC.</summary>
Partial Public Class ReportTests

    ''' <summary>Answers the message box titled strTitle with the button strButton while the action runs.</summary>
    Private Shared Sub Answer(ByVal strTitle As String, ByVal strButton As String, ByVal actDo As Action)
        Dim tmrDialog As New Timer With {.Interval = 200}
        AddHandler tmrDialog.Tick, Sub()
                                       For Each frmOpen As Form In Application.OpenForms
                                           If frmOpen.Text = strTitle AndAlso frmOpen.Modal Then
                                               frmOpen.Controls.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = strButton).PerformClick()
                                               Exit For
                                           End If
                                       Next
                                   End Sub
        tmrDialog.Start()
        actDo()
        tmrDialog.Stop()
    End Sub

    <Fact>
    Public Sub SubmittedDeclarationReportListsThePermitsApprovedInTheRange()
        ClearMessages()
        Exec("DELETE FROM TTEC_TED_PARTY")
        Permit("J1", "USER1", "IPTPMT", Now)
        Permit("J2", "USER1", "OUTPMT", Now.AddDays(-10))
        Exec("INSERT INTO TTEC_TED_PARTY (Job_Number, CR_Number, User_ID, Type, Party_Name_1) VALUES ('J1', 'CR1', 'USER1', 'IM', 'Importer One')")

        Using frm As frmSubmittedDeclaration = Open(Of frmSubmittedDeclaration)("USER1")
            Dim drRow As DataRow = PrintedRows(frm, "SubmittedDeclarationReport").Rows.Cast(Of DataRow).Single
            Assert.Equal({"J1", "PJ1", "Importer One"}, {drRow("Job_Number"), drRow("Permit_Number"), drRow("ImporterName")})

            CType(frm.Controls.Find("dtpFromPermitApprovedDate", True)(0), Object).Value = Now.Date.AddDays(-20)
            frm.ValidateChildren()
            CType(frm.Controls.Find("btnSearch", True)(0), Button).PerformClick()
            Assert.Equal(2, Grid(frm, "dgvSubmittedDecList").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SubmittedDeclarationReportDropsTheDeclarationTypeOfAnEarlierMessageType()
        ClearMessages()
        Exec("DELETE FROM TTEC_TED_HEADER")
        Permit("J1", "USER1", "IPTPMT", Now)
        Permit("J2", "USER1", "OUTPMT", Now)
        Exec("INSERT INTO TTEC_TED_HEADER (Job_Number, CR_Number, User_ID, Message_Type, Declaration_Type) VALUES ('J1', 'CR1', 'USER1', 'IPTPMT', 'GTR'), ('J2', 'CR1', 'USER1', 'OUTPMT', 'EXP')")

        Using frm As frmSubmittedDeclaration = Open(Of frmSubmittedDeclaration)("USER1")
            ' Each box validates as the user leaves it: the declaration type first, then the message type.
            For Each astrBox As String() In {New String() {"cmbDeclarationType", "GTR"}, New String() {"cmbMessageType", "ALL"}}
                Dim ctlBox As Control = frm.Controls.Find(astrBox(0), True)(0)
                ctlBox.Text = astrBox(1)
                GetType(Control).GetMethod("OnValidated", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctlBox, {EventArgs.Empty})
            Next
            CType(frm.Controls.Find("btnSearch", True)(0), Button).PerformClick()
            Assert.Equal(2, Grid(frm, "dgvSubmittedDecList").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SubmittedDeclarationReportDropsTheResultsOfASearchThatFails()
        ClearMessages()
        Permit("J1", "USER1", "IPTPMT", Now)

        Using frm As frmSubmittedDeclaration = Open(Of frmSubmittedDeclaration)("USER1")
            Assert.Equal(1, Grid(frm, "dgvSubmittedDecList").Rows.Count)
            ' A table the search reads is gone, as when the database cannot be reached.
            Exec("ALTER TABLE TTEC_TED_SUMMARY RENAME TO TTEC_TED_SUMMARY_GONE")
            Try
                Answer("Submitted Declaration Report", "OK", Sub() CType(frm.Controls.Find("btnSearch", True)(0), Button).PerformClick())
            Finally
                Exec("ALTER TABLE TTEC_TED_SUMMARY_GONE RENAME TO TTEC_TED_SUMMARY")
            End Try
            Assert.Equal(0, Grid(frm, "dgvSubmittedDecList").Rows.Count)
        End Using
    End Sub

    <Fact>
    Public Sub SubmittedDeclarationReportPrintsAPlaceOfReleaseWithAnAmpersand()
        ClearMessages()
        Exec("DELETE FROM TTEC_TED_CARGO")
        Permit("J1", "USER1", "IPTPMT", Now)
        Exec("INSERT INTO TTEC_TED_CARGO (Job_Number, CR_Number, User_ID, Release_Location_Code, Release_Location_Name_Address, Receipt_Location_Code, Receipt_Location_Name_Address) VALUES ('J1', 'CR1', 'USER1', '', 'LIM & TAN WAREHOUSE', '', '')")

        Using frm As frmSubmittedDeclaration = Open(Of frmSubmittedDeclaration)("USER1")
            Assert.Equal("LIM & TAN WAREHOUSE", PrintedRows(frm, "SubmittedDeclarationReport").Rows(0)("PlaceOfRelease"))
        End Using
    End Sub

    <Fact>
    Public Sub ReplyStatusReportListsTheSentMessagesWithoutReply()
        ClearMessages()
        Exec("INSERT INTO TTEC_TED_TRADENET_MESSAGE (Job_Number, CR_Number, User_ID, Message_Type, Message_Status, Date_Submitted) VALUES ('J1', 'CR1', 'USER1', 'IPTPMT', 'S', @p0), ('J2', 'CR1', 'USER1', 'OUTPMT', 'R', @p0)", Now)

        Using frm As frmReplyStatus = Open(Of frmReplyStatus)("USER1")
            Assert.Equal({"J1"}, PrintedRows(frm, "ReplyStatusReport").Rows.Cast(Of DataRow).Select(Function(r) r("JobNumber")).ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub DeletionByDateDeletesOnlyTheTickedMessages()
        ClearMessages()
        Exec("DELETE FROM TTEC_AUDIT_TRAIL")
        Permit("J1", "USER1", "IPTPMT", Now)
        Permit("J2", "USER1", "IPTPMT", Now)

        Using frm As frmDeletion = Open(Of frmDeletion)("USER1")
            CType(frm.Controls.Find("btnSearch", True)(0), Button).PerformClick()
            Dim dgvList As DataGridView = Grid(frm, "dgvDeletionList")
            Assert.Equal(2, dgvList.Rows.Count)
            dgvList.Rows.Cast(Of DataGridViewRow).Single(Function(r) r.Cells("Job_Number").Value.ToString = "J1").Cells("Select").Value = True
            Answer("Deletion by Date", "Yes", Sub() CType(frm.Controls.Find("btnDelete", True)(0), Button).PerformClick())

            Assert.Equal({"J2"}, dgvList.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("Job_Number").Value.ToString).ToArray)
        End Using
        Assert.Equal(1L, Scalar("SELECT COUNT(*) FROM TTEC_TED_TRADENET_MESSAGE"))
        Assert.Equal("Deleted IPTPMT References : J1", Scalar("SELECT Action FROM TTEC_AUDIT_TRAIL"))
    End Sub

End Class
