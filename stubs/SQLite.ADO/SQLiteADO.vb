' Stand-in for the SQLite.ADO wrapper library (CConnection, CCommand, CGrammar, CColumn), which no
' registry serves: the members the program calls, handing on to System.Data.SQLite.
' Its namespace sits under System.Data so that callers that import System.Data reach it as
' SQLite.ADO without a root namespace "SQLite" hiding System.Data.SQLite from them; a project that
' writes "Imports SQLite.ADO" imports System.Data.SQLite.ADO in its project file instead.
Namespace System.Data.SQLite.ADO

    Public Class CConnection
        Friend Connection As SQLiteConnection

        ''' <summary>Opens the database file, making it when it is missing.</summary>
        Public Sub Open(ByVal strPath As String)
            Connection = New SQLiteConnection(New SQLiteConnectionStringBuilder With {.DataSource = strPath}.ConnectionString)
            Connection.Open()
        End Sub

        Public Sub Close()
            If Connection IsNot Nothing Then Connection.Dispose()
            Connection = Nothing
        End Sub

        Public Function ExecuteNonQuery(ByVal strSQL As String) As Integer
            Using cmdSQL As New SQLiteCommand(strSQL, Connection)
                Return cmdSQL.ExecuteNonQuery()
            End Using
        End Function
    End Class

    Public Class CCommand
        Private mcnConnection As CConnection
        Private mstrSQL As String

        ''' <summary>The rows of the last query that Execute ran; Nothing after a statement that returns none.</summary>
        Public ReadOnly Property DataSet As DataSet

        Public Sub CreateCommand(ByVal cnConnection As CConnection, ByVal strSQL As String)
            mcnConnection = cnConnection
            mstrSQL = strSQL
        End Sub

        ''' <summary>Runs the command; False when SQLite refuses it.</summary>
        Public Function Execute() As Boolean
            _DataSet = Nothing
            Try
                Using cmdSQL As New SQLiteCommand(mstrSQL, mcnConnection.Connection), drResult As SQLiteDataReader = cmdSQL.ExecuteReader()
                    If drResult.FieldCount > 0 Then
                        _DataSet = New DataSet
                        _DataSet.Load(drResult, LoadOption.OverwriteChanges, "Table")
                    End If
                End Using
                Return True
            Catch ex As SQLiteException
                Return False
            End Try
        End Function
    End Class

    Public Class CColumn
        Public Enum Types
            VarChar
            DateTime
        End Enum
    End Class

    ''' <summary>Builds SQL statements; ToString gives the statement built.</summary>
    Public Class CGrammar
        Private mstrTable As String
        Private ReadOnly mlstColumns As New SortedList(Of Integer, String)
        Private mstrStatement As String = ""

        Public Sub BeginCreateTable(ByVal strTable As String)
            mstrTable = strTable
            mlstColumns.Clear()
        End Sub

        ''' <summary>Adds the column at its position in the table; a size applies to text columns.</summary>
        Public Sub AddColumn(ByVal intIndex As Integer, ByVal strName As String, ByVal enmType As CColumn.Types,
                             Optional ByVal bolPrimaryKey As Boolean = False, Optional ByVal intSize As Integer = 0)
            Dim strType As String = If(enmType = CColumn.Types.VarChar, "VARCHAR" & If(intSize > 0, "(" & intSize & ")", ""), "DATETIME")
            mlstColumns(intIndex) = """" & strName.Replace("""", """""") & """ " & strType & If(bolPrimaryKey, " PRIMARY KEY", "")
        End Sub

        Public Sub EndCreateTable()
            mstrStatement = "CREATE TABLE """ & mstrTable.Replace("""", """""") & """ (" & String.Join(", ", mlstColumns.Values) & ")"
        End Sub

        Public Overrides Function ToString() As String
            Return mstrStatement
        End Function
    End Class

End Namespace
