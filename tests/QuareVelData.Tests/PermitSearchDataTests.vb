Imports CalnoRix.Utilities
Imports QuareVel.Shared.Interfaces

''' <summary>
''' Permits searched through the wide searches of QuareVel.DC's InNonPaymentPermitDC,
''' InNonPaymentUpdatePermitDC and InPaymentUpdatePermitDC (the UC lists load a whole permit per
''' row they return) on the SQLite database that the build makes beside the tests.
''' </summary>
Public Class PermitSearchDataTests

    Private Const UserID As String = "TESTER"

    ' Two permits of strMessageType under one new CR number, each with an importer, one shared
    ' exporter, an in flight and one shared out flight; only the first has "Importer A" and SQ100.
    ' Returns the CR number.
    Private Shared Function InsertTwoPermits(ByVal strStamp As String, ByVal strMessageType As String) As String
        Dim strCRNumber As String = "CRP" & strStamp
        For Each astrPermit As String() In {New String() {"JA" & strStamp, "Importer A", "SQ100"}, New String() {"JB" & strStamp, "Importer B", "SQ101"}}
            Dim aobjKeys() As Object = {"Job_Number", astrPermit(0), "CR_Number", strCRNumber, "User_ID", UserID}
            InsertRow("TTEC_TED_TRADENET_MESSAGE", aobjKeys.Concat({"Message_Type", strMessageType}).ToArray)
            InsertRow("TTEC_TED_HEADER", aobjKeys)
            InsertRow("TTEC_TED_PERMIT", aobjKeys)
            InsertRow("TTEC_TED_PERMIT_APPROVAL_CONDITION", aobjKeys)
            InsertRow("TTEC_TED_PARTY", aobjKeys.Concat({"Type", "IM", "Party_Name_1", astrPermit(1)}).ToArray)
            InsertRow("TTEC_TED_PARTY", aobjKeys.Concat({"Type", "EX", "Party_Name_1", "Exporter Pte Ltd"}).ToArray)
            InsertRow("TTEC_TED_TRANSPORT", aobjKeys.Concat({"Direction", "IN", "Transport_ID", astrPermit(2)}).ToArray)
            InsertRow("TTEC_TED_TRANSPORT", aobjKeys.Concat({"Direction", "OU", "Transport_ID", "SQ200"}).ToArray)
        Next
        Return strCRNumber
    End Function

    ' The job number of the one row found.
    Private Shared Function OnlyJob(ByVal objData As DataSet) As String
        Return CStr(Assert.Single(objData.Tables(0).Rows.Cast(Of DataRow)).Item("Job_Number"))
    End Function

    <Fact>
    Public Sub WideSearchesApplyEveryPartyAndFlightFilter()
        Dim strStamp As String = DateTime.Now.ToString("HHmmssfff")

        Dim strCRNumber As String = InsertTwoPermits(strStamp, "INPPMT")
        Dim objPermit As IInNonPaymentPermit = New QuareVel.DC.InNonPaymentPermitDC
        Assert.Equal("JA" & strStamp, OnlyJob(objPermit.LoadProxy(strCRNumber, "", UserID, "INPPMT", "", "Importer A", "", "Exporter Pte Ltd", "", _
                                                                   "SQ100", "SQ200", "", "", CalnoRixConstant.MinDate, CalnoRixConstant.MinDate)))

        strCRNumber = InsertTwoPermits("U" & strStamp, "INPPMT")
        Dim objUpdatePermit As IInNonPaymentUpdatePermit = New QuareVel.DC.InNonPaymentUpdatePermitDC
        Assert.Equal("JAU" & strStamp, OnlyJob(objUpdatePermit.LoadProxy(strCRNumber, "", UserID, "INPPMT", "", "Importer A", "", "Exporter Pte Ltd", "", _
                                                                          "SQ100", "SQ200", "", "", CalnoRixConstant.MinDate, CalnoRixConstant.MinDate)))

        ' The search for multiple HS code updates (UC InPaymentUpdatePermits) lists what this returns.
        strCRNumber = InsertTwoPermits("P" & strStamp, "INPUPD")
        Assert.Equal("JAP" & strStamp, OnlyJob(New QuareVel.DC.InPaymentUpdatePermitDC().LoadProxy(strCRNumber, "", UserID, "INPUPD", "", "Importer A", "", "Exporter Pte Ltd", "", _
                                                                                                    "SQ100", "SQ200", "", "", CalnoRixConstant.MinDate, CalnoRixConstant.MinDate)))
    End Sub

End Class
