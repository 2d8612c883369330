''' <summary>
''' Opens a code maintenance screen from a declaration section, so the user can add a code that is
''' missing from a list. Each call waits until the screen closes; the callers then reload their
''' lists from the database.
''' </summary>
Public Module LoadCodeMaintenance

    Public Sub Add_PartyTraders()
        Using frmPartyTrader As New Global.PartyTrader.frmPartyTrader(New Global.TradEConnectUC.PartyTrader)
            frmPartyTrader.ShowDialog()
        End Using
    End Sub

    Public Sub Add_SingaporePlace()
        Using frmSingaporePlace As New Global.SingaporePlace.frmSingaporePlace(New Global.TradEConnectUC.SingaporePlace)
            frmSingaporePlace.ShowDialog()
        End Using
    End Sub

    Public Sub Add_Country()
        Using frmCountry As New Global.Country.frmCountry(New Global.TradEConnectUC.Country)
            frmCountry.ShowDialog()
        End Using
    End Sub

    Public Sub Add_InternationalPort()
        Using frmInternationalPort As New Global.InternationalPort.frmInternationalPort(New Global.TradEConnectUC.InternationalPort)
            frmInternationalPort.ShowDialog()
        End Using
    End Sub

    Public Sub Add_HSCode()
        Using frmHarmoniseSystemCode As New Global.HarmoniseSystemCode.frmHarmoniseSystemCode(New Global.TradEConnectUC.HarmoniseSystemCode)
            frmHarmoniseSystemCode.ShowDialog()
        End Using
    End Sub

End Module
