''' <summary>
''' Look-ups in the first table of a data set: a code list's column 0 is the code and column 1
''' its description. Each returns Nothing when no row matches.
''' </summary>
Public Class CalnoRixData

    ''' <summary>
    ''' The column intValueColumn of the row whose column intKeyColumn is strKey, or strDefault
    ''' when there is none. strType "Integer" gives the value as a whole number.
    ''' </summary>
    Public Function GetValue(ByVal strKey As String, ByVal intKeyColumn As Integer, ByVal intValueColumn As Integer, Optional ByVal strDefault As String = "", Optional ByVal dsData As DataSet = Nothing, Optional ByVal strType As String = "String") As String
        Dim drRow As DataRow = FindRow(dsData, intKeyColumn, strKey)
        If drRow Is Nothing OrElse IsDBNull(drRow(intValueColumn)) Then Return strDefault
        If strType = "Integer" AndAlso IsNumeric(drRow(intValueColumn)) Then Return CLng(drRow(intValueColumn)).ToString()
        Return Convert.ToString(drRow(intValueColumn))
    End Function

    ''' <summary>
    ''' Column intColumn of the row for strCode. A non-empty strXMLFile is read instead of dsData.
    ''' </summary>
    Public Function GetDescription(ByVal strCode As String, ByVal strXMLFile As String, Optional ByVal dsData As DataSet = Nothing, Optional ByVal intColumn As Integer = 1) As String
        If Len(strXMLFile) > 0 Then dsData = ReadFile(strXMLFile)
        Dim drRow As DataRow = FindRow(dsData, 0, strCode)
        If drRow Is Nothing Then Return Nothing
        Return Convert.ToString(drRow(intColumn))
    End Function

    ''' <summary>The code (column 0) of the row whose description (column 1) is strDescription.</summary>
    Public Function GetCode(ByVal strDescription As String, ByVal strXMLFile As String, ByVal dsData As DataSet) As String
        If Len(strXMLFile) > 0 Then dsData = ReadFile(strXMLFile)
        Dim drRow As DataRow = FindRow(dsData, 1, strDescription)
        If drRow Is Nothing Then Return Nothing
        Return Convert.ToString(drRow(0))
    End Function

    Private Function ReadFile(ByVal strXMLFile As String) As DataSet
        Dim objDataAccess As New CalnoRixDataAccess
        objDataAccess.XMLFileName = strXMLFile
        Return objDataAccess.GetData()
    End Function

    Private Function FindRow(ByVal dsData As DataSet, ByVal intColumn As Integer, ByVal strValue As String) As DataRow
        For Each drRow As DataRow In dsData.Tables(0).Rows
            If Trim(Convert.ToString(drRow(intColumn))) = Trim(strValue) Then Return drRow
        Next
        Return Nothing
    End Function

End Class
