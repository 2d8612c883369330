Imports System.IO
Imports System.Xml

''' <summary>
''' The program's settings: database type, connection strings, directories and useful links.
''' They are read from the appSettings of the running program's config file
''' (TradEConnect.exe.config), the same file frmDatabaseConfiguration writes, so a value it
''' stores is what the next call reads. Directories are relative to the program folder unless
''' set to a full path, and always end in a directory separator.
''' </summary>
Public Class CalnoRixRegReader

    Public Shared Function getDatabaseType() As String
        Return ReadSetting("TradEConnect_DatabaseType")
    End Function

    Public Shared Function getDatabaseName() As String
        Return ReadSetting("TradEConnect_DatabaseName")
    End Function

    ''' <summary>
    ''' strDatabase "" is the system database; any other name (such as "tecerror") is the
    ''' database of that name on the same server or in the same directory.
    ''' </summary>
    Public Shared Function getConnString(ByVal strDatabaseType As String, Optional ByVal strDatabase As String = "") As String
        If Len(Trim(strDatabase)) = 0 Then strDatabase = getDatabaseName()

        ' Server mode "1" is the "Use Local Server" box of frmDatabaseConfiguration: the server
        ' on this machine with Windows sign-in. Otherwise the saved server, port and account.
        Dim bolLocal As Boolean = (ReadSetting("TradEConnect_DBServerMode") = "1")
        Dim strServer As String = ReadSetting("TradEConnect_DBServerName")
        Dim strPort As String = ReadSetting("TradEConnect_DBServerPort")
        Dim strUser As String = ReadSetting("TradEConnect_DBUsername")
        Dim strPassword As String = ReadSetting("TradEConnect_DBPassword")

        Select Case strDatabaseType
            Case "SQLite"
                Return "Data Source=" & getDatabaseDirectory() & strDatabase & ".db3;Version=3;"
            Case "SQLEXPRESS"
                If bolLocal Then
                    Return "Data Source=.\SQLEXPRESS;Initial Catalog=" & strDatabase & ";Integrated Security=True;"
                End If
                If Len(strPort) > 0 Then strServer = strServer & "," & strPort
                Return "Data Source=" & strServer & ";Initial Catalog=" & strDatabase & ";User ID=" & strUser & ";Password=" & strPassword & ";"
            Case "MySQL"
                If bolLocal Then strServer = "localhost"
                If Len(strPort) = 0 Then strPort = "3306"
                Return "Server=" & strServer & ";Port=" & strPort & ";Database=" & strDatabase & ";Uid=" & strUser & ";Pwd=" & strPassword & ";"
            Case Else
                Return ""
        End Select
    End Function

    Public Shared Function getSystemDirectory() As String
        Return ProgramDirectory("TradEConnect_SystemDirectory")
    End Function

    Public Shared Function getDatabaseDirectory() As String
        Return ProgramDirectory("TradEConnect_DatabaseDirectory")
    End Function

    Public Shared Function getXMLDirectory() As String
        Return ProgramDirectory("TradEConnect_XMLDirectory")
    End Function

    Public Shared Function getHTMLDirectory() As String
        Return ProgramDirectory("TradEConnect_HTMLDirectory")
    End Function

    Public Shared Function getCommunicationDirectory() As String
        Return ProgramDirectory("TradEConnect_CommunicationDirectory")
    End Function

    ''' <summary>The web address saved under strKey, such as "TradEConnect_HSCode".</summary>
    Public Shared Function getUsefulLink(ByVal strKey As String) As String
        Return ReadSetting(strKey)
    End Function

    ''' <summary>The mailbox folder below the communication directory, used when isUsingDBExtPath is set.</summary>
    Public Shared ReadOnly Property DBExtPath() As String
        Get
            Return ReadSetting("TradEConnect_DBExtPath")
        End Get
    End Property

    Public Shared ReadOnly Property isUsingDBExtPath() As Boolean
        Get
            Return String.Equals(ReadSetting("TradEConnect_UsingDBExtPath"), "True", StringComparison.OrdinalIgnoreCase)
        End Get
    End Property

    Private Shared Function ProgramDirectory(ByVal strKey As String) As String
        Dim strPath As String = ReadSetting(strKey).Replace("\"c, Path.DirectorySeparatorChar)
        strPath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, strPath)
        If Not strPath.EndsWith(Path.DirectorySeparatorChar.ToString) Then strPath &= Path.DirectorySeparatorChar
        Return strPath
    End Function

    ''' <summary>
    ''' The file is read on each call, not through the cached ConfigurationManager, so that a
    ''' value written while the program runs is seen at once. A missing key gives "".
    ''' </summary>
    Private Shared Function ReadSetting(ByVal strKey As String) As String
        Dim xmlDoc As New XmlDocument
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(AppDomain.CurrentDomain.SetupInformation.ConfigurationFile)
        Dim nodSetting As XmlElement = CType(xmlDoc.SelectSingleNode("/configuration/appSettings/add[@key='" & strKey & "']"), XmlElement)
        If nodSetting IsNot Nothing Then Return nodSetting.GetAttribute("value")
        Return ""
    End Function

End Class
