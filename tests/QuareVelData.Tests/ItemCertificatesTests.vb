''' <summary>
''' A job's item certificates listed through QuareVel.UC's ItemCertificates, ItemCertificateList and
''' ItemCertificateMgr, with their certificate ("CDS") descriptions, on the SQLite database that the
''' build makes beside the tests.
''' </summary>
Public Class ItemCertificatesTests

    Private Const UserID As String = "TESTER"

    ' Item 1's certificate, one certificate description line and one goods description line; returns the job's key part.
    Private Shared Function CertificateOfItemOne(ByVal strJobNumber As String, ByVal strCRNumber As String) As String
        InsertRow("TTEC_TED_ITEM_CERTIFICATE", "Job_Number", strJobNumber, "CR_Number", strCRNumber, "User_ID", UserID, "Item_Number", 1)
        InsertRow("TTEC_TED_ITEM_DESCRIPTION", "Job_Number", strJobNumber, "CR_Number", strCRNumber, "User_ID", UserID, "Item_Number", 1, "Description_Type", "CDS", "Sequence_Number", 1, "Description_1", "CERTIFIED")
        InsertRow("TTEC_TED_ITEM_DESCRIPTION", "Job_Number", strJobNumber, "CR_Number", strCRNumber, "User_ID", UserID, "Item_Number", 1, "Description_Type", "GDS", "Sequence_Number", 1, "Description_1", "GOODS")
        Return strJobNumber & strCRNumber & UserID
    End Function

    <Fact>
    Public Sub ItemCertificatesHoldEachCertificateWithItsDescriptions()
        Dim strStamp As String = DateTime.Now.ToString("HHmmssfff")
        CertificateOfItemOne("JC" & strStamp, "CRC" & strStamp)

        Dim objCertificate As QuareVel.UC.ItemCertificate = New QuareVel.UC.ItemCertificates("JC" & strStamp, "CRC" & strStamp, UserID, 1).Single()

        Assert.Equal(1, objCertificate.ItemNumber)
        Assert.Equal({"CERTIFIED"}, objCertificate.ItemDescriptions.Select(Function(d) d.Description1))
    End Sub

    <Fact>
    Public Sub ItemCertificateListAndManagerHoldEachCertificateWithItsDescriptions()
        Dim strStamp As String = DateTime.Now.ToString("HHmmssfff")
        Dim strKey As String = CertificateOfItemOne("JL" & strStamp, "CRL" & strStamp)

        Dim objListed As QuareVel.UC.ItemCertificate = New QuareVel.UC.ItemCertificateList("JL" & strStamp, "CRL" & strStamp, UserID, 1).Single()
        Assert.Equal({"CERTIFIED"}, objListed.ItemDescriptions.Select(Function(d) d.Description1))

        Dim objManager As QuareVel.UC.ItemCertificateMgr = QuareVel.UC.ItemCertificateMgr.GetInstance("JL" & strStamp, "CRL" & strStamp, UserID, 1)
        objManager.Refresh("JL" & strStamp, "CRL" & strStamp, UserID, 1)
        Assert.Equal({"CERTIFIED"}, objManager.Item(strKey & "1").ItemDescriptions.Select(Function(d) d.Description1))
    End Sub

End Class
