Imports System.Data.SQLite
Imports TradEConnectDC
Imports TradEConnectShared.Interfaces

''' <summary>
''' The waybill (MAWB/OUCR/OBL) number list that the transport panels of a declaration drop down,
''' read through GeneralDC as the panels call it.
''' </summary>
Public Class GeneralTests

    Private Shared Sub Run(ByVal strSQL As String)
        Using cn As New SQLiteConnection(CalnoRix.Utilities.CalnoRixRegReader.getConnString("SQLite", ""))
            cn.Open()
            Using cmd As New SQLiteCommand(strSQL, cn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub WaybillNumberListJoinsTheCarriageAgentNames()
        Run("INSERT INTO ttec_ted_transport (Job_Number, CR_Number, User_ID, Direction, Transport_Mode_Code, MAWBOUCROBL_Number) VALUES ('GENTEST0001', '199900001A', 'TESTUSER', 'IN', '9', 'OBL-TEST-1')")
        Run("INSERT INTO ttec_ted_party (Job_Number, CR_Number, User_ID, Type, Party_Name_1, Party_Name_2, Party_Name_3) VALUES ('GENTEST0001', '199900001A', 'TESTUSER', 'CG', 'Test ', 'Carriage ', 'Agent')")
        Try
            Dim dc As ITransportMAWBOUCROBLNumber = New GeneralDC
            Dim tbl As DataTable = dc.LoadRecord("9").Tables(0)
            Assert.Equal(1, tbl.Rows.Count)
            Assert.Equal("OBL-TEST-1", tbl.Rows(0)("MAWBOUCROBL_Number"))
            Assert.Equal("Test Carriage Agent", tbl.Rows(0)("CarriageAgentName"))
        Finally
            Run("DELETE FROM ttec_ted_transport WHERE Job_Number = 'GENTEST0001'")
            Run("DELETE FROM ttec_ted_party WHERE Job_Number = 'GENTEST0001'")
        End Try
    End Sub

End Class
