''' <summary>
''' User messages for database error numbers, read from DatabaseErrorMessage.xml in the XML
''' directory. Each Message row holds a DatabaseType ("SQLEXPRESS", "MySQL"), the provider's
''' error Number and its Text.
''' </summary>
Public Module CalnoRixError

    ''' <summary>The text for strErrorNumber of strDatabaseType, or "" when there is none.</summary>
    Public Function GetXMLMessage(ByVal strDatabaseType As String, ByVal strErrorNumber As String) As String
        Dim objDataAccess As New CalnoRixDataAccess
        objDataAccess.XMLFileName = CalnoRixRegReader.getXMLDirectory() & "DatabaseErrorMessage.xml"
        Dim dsMessages As DataSet = objDataAccess.GetData()

        For Each drMessage As DataRow In dsMessages.Tables("Message").Rows
            If Convert.ToString(drMessage("DatabaseType")) = strDatabaseType AndAlso Convert.ToString(drMessage("Number")) = Trim(strErrorNumber) Then
                Return Convert.ToString(drMessage("Text"))
            End If
        Next
        Return ""
    End Function

End Module
