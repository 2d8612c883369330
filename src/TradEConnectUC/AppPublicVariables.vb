''' <summary>
''' The signed-in session: set at login and start-up, read by the screens.
''' </summary>
Public Module AppPublicVariables
    Public pstrUserID As String = ""
    Public pstrCRNumber As String = ""
    Public pstrMailboxID As String = ""
    Public pstrAccountType As String = ""
    Public pstrDatabaseType As String = ""
    Public pstrMessageStatus As String = ""
    Public pbolIsTS As Boolean = False
    Public mbolBackupInstance As Boolean = False
End Module
