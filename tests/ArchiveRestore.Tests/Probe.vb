Public Class Probe
    <Fact>
    Public Sub P()
        StorePermits("PROBE1", "PROBE2")
        Dim o As New QuareVel.UC.TradeNetMessages
        Dim r = o.LoadArchieve(CRNumber, UserID, "ALL", Today, Today.AddDays(1).AddSeconds(-1), New ToolStripProgressBar)
        IO.File.AppendAllText("/tmp/msgs.txt", "count " & r.Count & vbLf)
    End Sub
End Class
