' Creates the SQLite database file that MHXXml writes to, with its MHXCommStatus table.
Imports SQLite.ADO



Public Class clsMHXDB

    ''' <summary>
    ''' Opens a connection to strMHXPath, builds a CREATE TABLE for the nine MHXCommStatus columns
    ''' through CGrammar, and executes it. Column names match the INSERT statements in MHXXml. Any
    ''' error is swallowed, and the Close call is wrapped so that it cannot throw either.
    ''' </summary>
    Public Shared Sub CreateMHXDB(ByVal strMHXPath As String)
        Dim strCommand As String
        Dim cnSQLite As New SQLite.ADO.CConnection
        Dim grfCreate As New SQLite.ADO.CGrammar
        Dim cmdDB As New SQLite.ADO.CCommand
        Dim bolResult As Boolean = False

        Try

            cnSQLite.Open(strMHXPath)

            grfCreate.BeginCreateTable("MHXCommStatus")
            grfCreate.AddColumn(0, "JobNumber", CColumn.Types.VarChar, , 25)
            grfCreate.AddColumn(1, "CRNumber", CColumn.Types.VarChar, , 50)
            grfCreate.AddColumn(2, "UserID", CColumn.Types.VarChar, , 50)
            grfCreate.AddColumn(3, "MessageType", CColumn.Types.VarChar, , 6)
            grfCreate.AddColumn(4, "JobStatus", CColumn.Types.VarChar, , 6)
            grfCreate.AddColumn(5, "DateSent", CColumn.Types.DateTime)
            grfCreate.AddColumn(6, "CommStatus", CColumn.Types.VarChar, , 6)
            grfCreate.AddColumn(7, "RecipientMailbox", CColumn.Types.VarChar, , 50)
            grfCreate.AddColumn(8, "Message", CColumn.Types.VarChar, , 250)
            grfCreate.EndCreateTable()
            strCommand = grfCreate.ToString()

            cmdDB.CreateCommand(cnSQLite, strCommand)
            bolResult = cmdDB.Execute()

        Catch ex As Exception

        Finally
            Try
                cnSQLite.Close()
            Catch
            End Try
        End Try

    End Sub
End Class
