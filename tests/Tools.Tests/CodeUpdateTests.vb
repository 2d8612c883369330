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

    ''' <summary>
    ''' A staged CASC product link whose insert is refused (as a duplicate key is on SQL Server) is
    ''' reported and stays staged for the next run.
    ''' </summary>
    <Fact>
    Public Sub StagedCASCLinkWhoseInsertFailsStaysStaged()
        Sql("DELETE FROM ttec_casc_product_code_link_hs WHERE Inhouse_Short_Code = 'T55C'")
        Sql("DELETE FROM ttec_casc_product_code_link_hs_temp WHERE Inhouse_Short_Code = 'T55C'")
        InsertRow("ttec_casc_product_code_link_hs_temp", "Inhouse_Short_Code", "T55C", "CASC_Product_Code", "T55PROD", "OperationCode", "ADD", "EffectiveDate", Today.AddDays(-1))
        Sql("CREATE TRIGGER TEST_REFUSE_CASC_LINK BEFORE INSERT ON ttec_casc_product_code_link_hs WHEN NEW.Inhouse_Short_Code = 'T55C' BEGIN SELECT RAISE(ABORT, 'link refused'); END")
        Dim lstShown As List(Of String)
        Try
            Dim frmUpdates As New frmTradeNetUpdates
            frmUpdates.CASCCount = 1
            lstShown = MessagesShown(Sub()
                                         frmUpdates.Show()
                                         WaitUntil(Function() frmUpdates.IsDisposed OrElse Not frmUpdates.Visible)
                                     End Sub)
        Finally
            Sql("DROP TRIGGER IF EXISTS TEST_REFUSE_CASC_LINK")
        End Try

        Assert.Contains("Save CASC Product Code", lstShown)
        Assert.Equal(1, Sql("SELECT * FROM ttec_casc_product_code_link_hs_temp WHERE Inhouse_Short_Code = 'T55C'").Rows.Count)
    End Sub

End Class
