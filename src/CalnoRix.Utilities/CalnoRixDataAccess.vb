''' <summary>Reads and writes one XML lookup file (Nationality.xml, Role.xml, GSTRate.xml ...).</summary>
Public Class CalnoRixDataAccess

    Private mstrXMLFileName As String = ""

    ''' <summary>The full path of the file, usually getXMLDirectory() and its name.</summary>
    Public Property XMLFileName() As String
        Get
            Return mstrXMLFileName
        End Get
        Set(ByVal Value As String)
            mstrXMLFileName = Value
        End Set
    End Property

    Public Function GetData() As DataSet
        Dim dsData As New DataSet
        dsData.ReadXml(mstrXMLFileName)
        Return dsData
    End Function

    ''' <summary>True when a row of the first table holds strValue, trimmed, in column intColumn.</summary>
    Public Function IsFound(ByVal dsData As DataSet, ByVal strValue As String, ByVal intColumn As Integer) As Boolean
        For Each drRow As DataRow In dsData.Tables(0).Rows
            If Trim(Convert.ToString(drRow(intColumn))) = Trim(strValue) Then Return True
        Next
        Return False
    End Function

    Public Sub SaveData(ByVal dsData As DataSet)
        dsData.WriteXml(mstrXMLFileName)
    End Sub

End Class
