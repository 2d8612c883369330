Imports TradEConnect

''' <summary>TradeNet Live Update: the staged code changes that take effect by today.</summary>
Public Class CodeUpdateTests

    ''' <summary>
    ''' A staged port with no release or expiry dates is added, and a change to it staged for a
    ''' later day stays staged.
    ''' </summary>
    <Fact>
    Public Sub StagedPortIsAddedAndItsLaterChangeStaysStaged()
        Sql("DELETE FROM ttec_international_port_code WHERE Port_Code = 'T55P'")
        Sql("DELETE FROM ttec_international_port_code_temp WHERE Port_Code = 'T55P'")
        Sql("INSERT INTO ttec_international_port_code_temp (Port_Code, Port_Name, OperationCode, EffectiveDate) " &
            "VALUES ('T55P', 'NEW PORT', 'ADD', @p0), ('T55P', 'RENAMED PORT', 'UPD', @p1)", Today.AddDays(-1), Today.AddDays(2))

        Dim frmUpdates As New frmTradeNetUpdates
        frmUpdates.PortCodeCount = 1
        frmUpdates.Show()
        WaitUntil(Function() frmUpdates.IsDisposed OrElse Not frmUpdates.Visible)

        Assert.Equal({"NEW PORT"}, Sql("SELECT Port_Name FROM ttec_international_port_code WHERE Port_Code = 'T55P'").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        Assert.Equal({"UPD"}, Sql("SELECT OperationCode FROM ttec_international_port_code_temp WHERE Port_Code = 'T55P'").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
    End Sub

End Class
