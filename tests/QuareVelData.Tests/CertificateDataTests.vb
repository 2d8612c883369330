Imports QuareVel.UC

''' <summary>
''' A certificate of origin's certificate part loaded through the QuareVel.UC business object on
''' the SQLite database that the build makes beside the tests.
''' </summary>
Public Class CertificateDataTests

    <Fact>
    Public Sub LinesWithNoFlagOrTimeStampLoadUnderAHeaderThatHasThem()
        Dim strJobNumber As String = "C" & DateTime.Now.ToString("HHmmssfff")
        Sql("INSERT INTO TTEC_TED_CERTIFICATE (Job_Number, CR_Number, User_ID, Entry_Year, Preference_Content_Percent, Complete_Indicator, Time_Stamp) " &
               "VALUES (@p0, 'CR1', 'TESTER', 2024, 40, 1, '2024-03-04 05:06:07')", strJobNumber)
        Sql("INSERT INTO ZENLAVO_TED_CERTIFICATE_DETAILS (Job_Number, CR_Number, User_ID, Sequence_Number, Certificate_Type, Copies_Numeric) " &
               "VALUES (@p0, 'CR1', 'TESTER', 1, 'FA', 2)", strJobNumber)
        Sql("INSERT INTO TTEC_TED_CERTIFICATE_DETAILS_OTHERS (Job_Number, CR_Number, User_ID, Details_Type, Sequence_Number, Details_Item) " &
               "VALUES (@p0, 'CR1', 'TESTER', 'ADD', 1, 'Line')", strJobNumber)

        Dim objCertificate As New Certificate(strJobNumber, "CR1", "TESTER", False)
        objCertificate.LoadRecord()

        Assert.True(objCertificate.CompleteIndicator)
        Dim objDetails As CertificateDetails = Assert.Single(objCertificate.CertificateDetails)
        Assert.Equal(2, objDetails.CopiesNumeric)
        Assert.False(objDetails.CompleteIndicator)
        Assert.Equal(CalnoRix.Utilities.CalnoRixConstant.MinDate(), objDetails.TimeStamp)
        Dim objOthers As CertificateDetailsOthers = Assert.Single(objCertificate.CertificateDetailsOthers)
        Assert.Equal("Line", objOthers.DetailsItem)
        Assert.False(objOthers.CompleteIndicator)
        Assert.Equal(CalnoRix.Utilities.CalnoRixConstant.MinDate(), objOthers.TimeStamp)
    End Sub

End Class
