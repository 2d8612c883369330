Imports QuareVel.UC

''' <summary>
''' Customs procedure codes and their processing codes deleted through the QuareVel business
''' objects and data classes on the SQLite database that the build makes beside the tests.
''' </summary>
Public Class HeaderCustomsCodeDataTests

    Private Shared ReadOnly JobNumber As String = "H" & DateTime.Now.ToString("HHmmssfff")
    Private Const CRNumber As String = "CRHCPC"
    Private Const UserID As String = "TESTER"

    Private Shared Function ProcessingSequences() As String
        Return Convert.ToString(Sql("SELECT group_concat(Sequence_Number) FROM (SELECT Sequence_Number FROM ttec_ted_header_customs_processing_code" & _
                                    " WHERE Job_Number = @p0 AND CR_Number = @p1 AND User_ID = @p2 ORDER BY Sequence_Number)", JobNumber, CRNumber, UserID).Rows(0)(0))
    End Function

    <Fact>
    Public Sub DeletingOneCustomsProcedureCodeKeepsTheOtherCodesProcessingCodes()
        For intSequence As Integer = 1 To 3
            Sql("INSERT INTO ttec_ted_header_customs_procedure_code (Job_Number, CR_Number, User_ID, Sequence_Number, CustomsProcedureCode)" & _
                " VALUES (@p0, @p1, @p2, @p3, '4000')", JobNumber, CRNumber, UserID, intSequence)
            Sql("INSERT INTO ttec_ted_header_customs_processing_code (Job_Number, CR_Number, User_ID, Sequence_Number, CustomsProcedureCode, Additional_Sequence_Number, Processing_Code_One)" & _
                " VALUES (@p0, @p1, @p2, @p3, '4000', 1, 'P1')", JobNumber, CRNumber, UserID, intSequence)
        Next

        Dim objCode As New HeaderCustomsProcedureCode()
        objCode.JobNumber = JobNumber : objCode.CRNumber = CRNumber : objCode.UserID = UserID
        objCode.SequenceNumber = 1
        objCode.Delete()
        Assert.Equal("2,3", ProcessingSequences())

        ' The data class's own-connection delete of one sequence number.
        Call New QuareVel.DC.HeaderCustomsProcessingCodeDC().DeleteRecords(JobNumber, CRNumber, UserID, 2)
        Assert.Equal("3", ProcessingSequences())
    End Sub

End Class
