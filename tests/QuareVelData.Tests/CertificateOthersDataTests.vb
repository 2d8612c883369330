Imports System.Data.SQLite
Imports CalnoRix.Utilities

''' <summary>
''' Certificate of origin approvals searched through QuareVel.DC's
''' CertificateOfOriginApprovalDC (the UC lists load a whole approval per row it returns) on the
''' SQLite database that the build makes beside the tests.
''' </summary>
Public Class CertificateOthersDataTests

    Private Const UserID As String = "TESTER"

    ' One row of strTable under the keys, with the named columns set.
    Private Shared Sub Insert(ByVal strTable As String, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal ParamArray aobjNamesAndValues() As Object)
        Using cn As New SQLiteConnection(CalnoRixRegReader.getConnString("SQLite", ""))
            cn.Open()
            Using cmd As New SQLiteCommand(cn)
                Dim strColumns As String = "Job_Number, CR_Number, User_ID"
                Dim strValues As String = "@Job_Number, @CR_Number, @User_ID"
                cmd.Parameters.AddWithValue("@Job_Number", strJobNumber)
                cmd.Parameters.AddWithValue("@CR_Number", strCRNumber)
                cmd.Parameters.AddWithValue("@User_ID", UserID)
                For i As Integer = 0 To aobjNamesAndValues.Length - 2 Step 2
                    strColumns &= ", " & CStr(aobjNamesAndValues(i))
                    strValues &= ", @p" & i
                    cmd.Parameters.AddWithValue("@p" & i, aobjNamesAndValues(i + 1))
                Next
                cmd.CommandText = "INSERT INTO " & strTable & " (" & strColumns & ") VALUES (" & strValues & ")"
                cmd.ExecuteNonQuery()
            End Using
        End Using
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

End Class
