Public Class Smoke
    <Fact>
    Public Sub OpensAll()
        Dim frm As New QuareVel.CCP.frmINP_CCPExplorer
        CallByName(frm, "DisplayCRNumber", CallType.Let, "CR1")
        CallByName(frm, "DisplayUserID", CallType.Let, "U1")
        CallByName(frm, "Bind_Controls", CallType.Method)
        frm.Show()
        Dim t As Date = Now
        While (Now - t).TotalSeconds < 40
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        End While
        frm.Close()
    End Sub
End Class
