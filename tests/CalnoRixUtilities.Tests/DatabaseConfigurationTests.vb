Imports System.IO
Imports CalnoRix.Utilities

Public Class DatabaseConfigurationTests

    ''' <summary>Server settings saved by the database configuration screen are what getConnString reads next.</summary>
    <Fact>
    Public Sub SavedServerSettingsAreRead()
        Dim strConfig As String = AppDomain.CurrentDomain.SetupInformation.ConfigurationFile
        Dim strShipped As String = File.ReadAllText(strConfig)
        Try
            TradEConnect.frmDatabaseConfiguration.UpdateAppSettings("TradEConnect_DBServerMode", CStr(CheckState.Unchecked))
            TradEConnect.frmDatabaseConfiguration.UpdateAppSettings("TradEConnect_DBServerName", "dbhost")
            TradEConnect.frmDatabaseConfiguration.UpdateAppSettings("TradEConnect_DBServerPort", "1433")
            TradEConnect.frmDatabaseConfiguration.UpdateAppSettings("TradEConnect_DBUsername", "tec")
            TradEConnect.frmDatabaseConfiguration.UpdateAppSettings("TradEConnect_DBPassword", "pw")

            Assert.Equal("Data Source=dbhost,1433;Initial Catalog=tecerror;User ID=tec;Password=pw;", CalnoRixRegReader.getConnString("SQLEXPRESS", "tecerror"))
        Finally
            File.WriteAllText(strConfig, strShipped)
        End Try
    End Sub

End Class
