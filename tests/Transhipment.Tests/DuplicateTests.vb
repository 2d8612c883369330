Imports QuareVel.TranshipmentMovement

Public Class DuplicateTests

    ''' <summary>Duplicates the chosen job and saves the copy through Exit; returns the copy's job number.</summary>
    Private Shared Function Duplicate(ByVal frmExplorer As Form, ByVal strJobNumber As String) As String
        Choose(frmExplorer, strJobNumber)
        WithDialogs(Sub() Find(Of ToolStrip)(frmExplorer, "ToolStrip").Items("DuplicateToolStripMenuItem").PerformClick(),
                    Sub(frmCopy) Find(Of ToolStrip)(frmCopy, "tsInPayment").Items("tsbtnExit").PerformClick())
        Return CStr(Field("SELECT Job_Number FROM TTEC_TED_HEADER WHERE Message_Reference = @p0 AND Message_Type = 'TNPDEC' AND Job_Number <> @p0", strJobNumber))
    End Function

    ''' <summary>
    ''' A permit duplicated from the TNPPMT explorer, and that copy duplicated again from the TNPDEC
    ''' explorer (the main window's LoadTNPPmtExplorer and LoadTNPDecExplorer), are saved under the
    ''' user's account with the permit's items and listed by the TNPDEC explorer; Delete takes the
    ''' second copy off its list.
    ''' </summary>
    <Fact>
    Public Sub DuplicatesFromBothExplorersAreListedWithTheirItemsAndDeleteReloads()
        ' The account's range of job numbers for the copies.
        Field("INSERT OR IGNORE INTO ttec_account (User_ID, Name_1, CR_Number, Mailbox_ID, Mailbox_Type_For_Sequence) VALUES (@p0, 'Transhipment Tester', @p1, 'MBX01', 'TNP1')", UserID, CRNumber)
        Field("INSERT INTO ttec_sequence_number SELECT @p0, 'TNP1', 'TNP1', 1, 9999, 0, @p1, 0, 0, 0, @p1, 0, 0, 0, @p1, 0, 0, 0, @p1, 0, 0, 0, @p1, @p1 WHERE NOT EXISTS (SELECT 1 FROM ttec_sequence_number WHERE Company_CR_Number = @p0)", CRNumber, Date.Now.Date.AddDays(-1))
        Dim strPermit As String = ReceivePermit(2)
        Dim strCopy As String
        Using frmPermits As frmTranshipmentMovementPermitExplorer = OpenPermitExplorer()
            strCopy = Duplicate(frmPermits, strPermit)
        End Using

        Using frmExplorer As New frmTranshipmentMovementExplorer
            frmExplorer.DisplayCRNumber = CRNumber
            frmExplorer.DisplayUserID = UserID
            frmExplorer.DisplayMailboxID = "MBX01"
            frmExplorer.TaskName = "Edit"
            frmExplorer.Bind_Controls()
            frmExplorer.Show()
            Application.DoEvents()
            Assert.Contains(strCopy, Listed(frmExplorer))
            Dim strSecond As String = Duplicate(frmExplorer, strCopy)
            Assert.Contains(strSecond, Listed(frmExplorer))
            For Each strJob As String In {strCopy, strSecond}
                Assert.Equal(2L, Field("SELECT COUNT(*) FROM TTEC_TED_ITEM WHERE Job_Number = @p0 AND CR_Number = @p1 AND User_ID = @p2", strJob, CRNumber, UserID))
            Next

            Choose(frmExplorer, strSecond)
            WithDialogs(Sub() Find(Of BindingNavigator)(frmExplorer, "bnTranshipmentMovementList").Items("BindingNavigatorDeleteItem").PerformClick())
            Assert.DoesNotContain(strSecond, Listed(frmExplorer))
            Assert.Contains(strCopy, Listed(frmExplorer))
        End Using
    End Sub

End Class
