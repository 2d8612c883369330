''' <summary>
''' The conditions that the wide searches of the permit and approval data classes share.
''' </summary>
Friend Module SearchFilters

    ''' <summary>
    ''' Builds an EXISTS condition on a child table keyed like the message row a, comparing one
    ''' value column and one kind column with parameters named after them plus strSuffix.
    ''' </summary>
    Friend Function ExistsFilter(ByVal strTable As String, ByVal strHint As String, ByVal strColumn As String, ByVal strKindColumn As String, ByVal strSuffix As String) As String
        Return " AND EXISTS (SELECT 1 FROM " & strTable & " x" & strHint & _
               " WHERE x.Job_Number = a.Job_Number AND x.CR_Number = a.CR_Number AND x.User_ID = a.User_ID" & _
               " AND x." & strColumn & " = @" & strColumn & "_" & strSuffix & _
               " AND x." & strKindColumn & " = @" & strKindColumn & "_" & strSuffix & ")"
    End Function

End Module
