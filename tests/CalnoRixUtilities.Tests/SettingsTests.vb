Imports System.Data.SQLite
Imports CalnoRix.Utilities

Public Class SettingsTests

    ''' <summary>The shipped settings select SQLite; both databases open under the program folder.</summary>
    <Fact>
    Public Sub ConnStringOpensSystemAndErrorDatabases()
        Dim strType As String = CalnoRixRegReader.getDatabaseType()
        Assert.Equal("SQLite", strType)

        For Each strDatabase As String In New String() {"", "tecerror"}
            Using cnDatabase As New SQLiteConnection(CalnoRixRegReader.getConnString(strType, strDatabase) & "FailIfMissing=True;")
                cnDatabase.Open()
                Using cmdCount As New SQLiteCommand("SELECT COUNT(*) FROM sqlite_master WHERE type = 'table'", cnDatabase)
                    Assert.True(CLng(cmdCount.ExecuteScalar()) > 0, "no tables in " & cnDatabase.FileName)
                End Using
            End Using
        Next
    End Sub

    <Fact>
    Public Sub XMLMessageKnownAndUnknownNumber()
        Assert.Equal("The record already exists.", CalnoRixError.GetXMLMessage("SQLEXPRESS", "2627"))
        Assert.Equal("", CalnoRixError.GetXMLMessage("SQLEXPRESS", "99999"))
        Assert.Equal("", CalnoRixError.GetXMLMessage("MySQL", "2627"))
    End Sub

End Class
