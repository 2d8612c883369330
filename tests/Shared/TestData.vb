Imports System.Data.SQLite
Imports CalnoRix.Utilities

''' <summary>
''' The program's SQLite database as the tests read and fill it (linked into the test projects
''' that use it).
''' </summary>
Friend Module TestData

    ''' <summary>Runs strSQL with its values as @p0, @p1, …; returns the rows it reads.</summary>
    Friend Function Sql(ByVal strSQL As String, ByVal ParamArray aobjValues() As Object) As DataTable
        Using cn As New SQLiteConnection(CalnoRixRegReader.getConnString("SQLite", ""))
            cn.Open()
            Using cmd As New SQLiteCommand(strSQL, cn)
                For i As Integer = 0 To aobjValues.Length - 1
                    cmd.Parameters.AddWithValue("@p" & i, aobjValues(i))
                Next
                Dim tbl As New DataTable
                tbl.Load(cmd.ExecuteReader)
                Return tbl
            End Using
        End Using
    End Function

    ''' <summary>
    ''' A row filled as the declaration screens leave it: every column set (text empty, numbers
    ''' and flags 0, dates a fixed day), then the named columns.
    ''' </summary>
    Friend Sub InsertRow(ByVal strTable As String, ByVal ParamArray aobjNamesAndValues() As Object)
        Dim colValues As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        For Each row As DataRow In Sql("PRAGMA table_info(" & strTable & ")").Rows
            Select Case CStr(row("type")).ToUpperInvariant
                Case "TEXT" : colValues(CStr(row("name"))) = ""
                Case "DATETIME" : colValues(CStr(row("name"))) = New Date(2024, 3, 4, 5, 6, 7)
                Case Else : colValues(CStr(row("name"))) = 0
            End Select
        Next
        For i As Integer = 0 To aobjNamesAndValues.Length - 2 Step 2
            colValues(CStr(aobjNamesAndValues(i))) = aobjNamesAndValues(i + 1)
        Next
        Sql("INSERT INTO " & strTable & " (" & String.Join(", ", colValues.Keys) & ") VALUES (" & _
            String.Join(", ", Enumerable.Range(0, colValues.Count).Select(Function(i) "@p" & i)) & ")", colValues.Values.ToArray)
    End Sub

    ''' <summary>Runs objWork in a transaction on a connection of its own, then commits it.</summary>
    Friend Sub InTransaction(ByVal objWork As Action(Of SQLiteTransaction))
        Using cn As New SQLiteConnection(CalnoRixRegReader.getConnString("SQLite", ""))
            cn.Open()
            Using tr As SQLiteTransaction = cn.BeginTransaction()
                objWork(tr)
                tr.Commit()
            End Using
        End Using
    End Sub

    ''' <summary>Runs objAction with the program's config naming strDatabaseType instead of SQLite, then puts the shipped config back.</summary>
    Friend Sub UnderDatabaseType(ByVal strDatabaseType As String, ByVal objAction As Action)
        Dim strConfig As String = AppDomain.CurrentDomain.SetupInformation.ConfigurationFile
        Dim strShipped As String = IO.File.ReadAllText(strConfig)
        IO.File.WriteAllText(strConfig, strShipped.Replace("value=""SQLite""", "value=""" & strDatabaseType & """"))
        Try
            objAction()
        Finally
            IO.File.WriteAllText(strConfig, strShipped)
        End Try
    End Sub

    ''' <summary>Runs objAction, closing each message box it shows (one would wait for a click); returns their titles.</summary>
    Friend Function MessagesShown(ByVal objAction As Action) As List(Of String)
        Dim lstTitles As New List(Of String)
        Using tmrClose As New System.Windows.Forms.Timer With {.Interval = 100}
            AddHandler tmrClose.Tick, Sub()
                                          For Each frmModal As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).Where(Function(f) f.Modal).ToArray()
                                              lstTitles.Add(frmModal.Text)
                                              frmModal.Close()
                                          Next
                                      End Sub
            tmrClose.Start()
            objAction()
        End Using
        Return lstTitles
    End Function

End Module
