Imports CalnoRix.Utilities

''' <summary>
''' Certificate of origin approvals searched and listed through QuareVel.DC's
''' CertificateOfOriginApprovalDC (the UC lists load a whole approval per row it returns) on the
''' SQLite database that the build makes beside the tests.
''' </summary>
Public Class CertificateOthersDataTests

    Private Const UserID As String = "TESTER"

    ' One row of strTable under the keys, with the named columns set (TestData fills the rest).
    Private Shared Sub Insert(ByVal strTable As String, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal ParamArray aobjNamesAndValues() As Object)
        InsertRow(strTable, New Object() {"Job_Number", strJobNumber, "CR_Number", strCRNumber, "User_ID", UserID}.Concat(aobjNamesAndValues).ToArray)
    End Sub

    ' A message of the approval search, with one importer, one exporter, and in and out flights.
    Private Shared Sub InsertApproval(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strImporter As String, ByVal strInFlight As String)
        Insert("TTEC_TED_TRADENET_MESSAGE", strJobNumber, strCRNumber, "Message_Type", "COODCI")
        Insert("TTEC_TED_HEADER", strJobNumber, strCRNumber)
        Insert("TTEC_TED_PERMIT", strJobNumber, strCRNumber)
        Insert("TTEC_TED_PERMIT_APPROVAL_CONDITION", strJobNumber, strCRNumber)
        Insert("TTEC_TED_PARTY", strJobNumber, strCRNumber, "Type", "IM", "Party_Name_1", strImporter)
        Insert("TTEC_TED_PARTY", strJobNumber, strCRNumber, "Type", "EX", "Party_Name_1", "Exporter Pte Ltd")
        Insert("TTEC_TED_TRANSPORT", strJobNumber, strCRNumber, "Direction", "IN", "Transport_ID", strInFlight)
        Insert("TTEC_TED_TRANSPORT", strJobNumber, strCRNumber, "Direction", "OU", "Transport_ID", "SQ200")
    End Sub

    <Fact>
    Public Sub WideSearchAppliesEveryPartyAndFlightFilter()
        Dim strStamp As String = DateTime.Now.ToString("HHmmssfff")
        Dim strCRNumber As String = "CRW" & strStamp
        InsertApproval("JA" & strStamp, strCRNumber, "Importer A", "SQ100")
        InsertApproval("JB" & strStamp, strCRNumber, "Importer B", "SQ101")

        ' The approval search (UC CertificateOfOriginApprovals) lists what this returns.
        Dim objData As DataSet = New QuareVel.DC.CertificateOfOriginApprovalDC().LoadProxy(strCRNumber, "", UserID, "COODCI", "", "Importer A", "", "Exporter Pte Ltd", "", _
                                                                                        "SQ100", "SQ200", "", "", CalnoRixConstant.MinDate, CalnoRixConstant.MinDate)

        Assert.Equal("JA" & strStamp, CStr(Assert.Single(objData.Tables(0).Rows.Cast(Of DataRow)).Item("Job_Number")))
    End Sub

    <Fact>
    Public Sub ListsByMessageTypeAndByStatusApplyTheirFilters()
        Dim strStamp As String = DateTime.Now.ToString("HHmmssfff")
        Dim strCRNumber As String = "CRS" & strStamp
        Insert("TTEC_TED_TRADENET_MESSAGE", "JC" & strStamp, strCRNumber, "Message_Type", "COODCI", "Message_Status", "C")
        Insert("TTEC_TED_TRADENET_MESSAGE", "JI" & strStamp, strCRNumber, "Message_Type", "COODCI", "Message_Status", "I")
        Insert("TTEC_TED_TRADENET_MESSAGE", "JO" & strStamp, strCRNumber, "Message_Type", "OUTDEC", "Message_Status", "C")

        Dim objByType As DataSet = Nothing
        Dim objByStatus As DataSet = Nothing
        Assert.Empty(MessagesShown(Sub()
                                       Dim objDC As New QuareVel.DC.CertificateOfOriginApprovalDC
                                       objByType = objDC.LoadRecords(strCRNumber, UserID, "COODCI")
                                       objByStatus = objDC.LoadRecords(strCRNumber, UserID, "COODCI", "C")
                                   End Sub))
        Assert.Equal(2, objByType.Tables(0).Rows.Count)
        Assert.Equal("JC" & strStamp, CStr(Assert.Single(objByStatus.Tables(0).Rows.Cast(Of DataRow)).Item("Job_Number")))
    End Sub

End Class
