' Keeps one shared keyed collection of rejection messages loaded through the RejectionMessageDC
' data layer. GetInstance builds the single instance on its first call through a protected
' constructor, which runs the matching Load overload. Each Load turns the rows of the first
' returned table into RejectionMessage objects keyed by their trimmed key columns. Later
' GetInstance calls return that same instance whatever their arguments. A different CR number,
' user or message type is therefore applied only through Refresh, which clears the dictionary and
' reloads.
Imports QuareVel.DC
Imports QuareVel.Shared.Interfaces

Public Class RejectionMessageMgr
    Inherits System.Collections.DictionaryBase
    ''' <summary>
    ''' The shared single instance stays Nothing until the first GetInstance call and is never reset
    ''' in this class, so it lasts for the rest of the process.
    ''' </summary>
    Private Shared mobjRejectionMessageMgr As RejectionMessageMgr

    Public Shared Function GetInstance(ByVal strCRNumber As String, ByVal strUserID As String) As RejectionMessageMgr
        If mobjRejectionMessageMgr Is Nothing Then
            mobjRejectionMessageMgr = New RejectionMessageMgr(strCRNumber, strUserID)
        End If
        Return mobjRejectionMessageMgr
    End Function

    ''' <summary>
    ''' Whichever overload runs first fixes both the filter and the key shape for the whole process:
    ''' this one adds Message_Type to the load and to every key, and the two-argument one does not.
    ''' </summary>
    Public Shared Function GetInstance(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As RejectionMessageMgr
        If mobjRejectionMessageMgr Is Nothing Then
            mobjRejectionMessageMgr = New RejectionMessageMgr(strCRNumber, strUserID, strMessageType)
        End If
        Return mobjRejectionMessageMgr
    End Function

    ''' <summary>
    ''' The constructors are protected, so outside code cannot call New directly and has to go
    ''' through GetInstance.
    ''' </summary>
    Protected Sub New(ByVal strCRNumber As String, ByVal strUserID As String)
        Load(strCRNumber, strUserID)
    End Sub

    Protected Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Load(strCRNumber, strUserID, strMessageType)
    End Sub

    Public Sub Add(ByVal obj As RejectionMessage)
        ' The underlying Hashtable throws ArgumentException if the key is already present. A
        ' repeated key during Load stops the loop, and the rows added before it stay in place.
        Dictionary.Add(obj.Key, obj)
    End Sub

    Public Function Item(ByVal Key As Object) As RejectionMessage
        ' A missing key gives Nothing from the Hashtable, and DirectCast passes Nothing through,
        ' so callers have to test the result.
        Return DirectCast(Dictionary.Item(Key), RejectionMessage)
    End Function

    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub

    'called by constructor
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String)
        Dim objRow As DataRow = Nothing
        Try
            Dim objRejectionMessageDC As IRejectionMessage = New RejectionMessageDC
            ' Only Tables(0) of the returned set is read, and an empty table leaves the dictionary
            ' empty.
            Dim objDataSet As DataSet = objRejectionMessageDC.LoadProxy(strCRNumber, strUserID)
            objRejectionMessageDC = Nothing
            For Each objRow In objDataSet.Tables(0).Rows
            Dim objRejectionMessage As New RejectionMessage(Convert.ToString(objRow("Job_Number")).Trim, Convert.ToString(objRow("CR_Number")).Trim, Convert.ToString(objRow("User_ID")).Trim)
            With objRejectionMessage
                ' Loading brackets the header assignments so they count as loading rather than
                ' edits; StatusHeader's setters use a flag of the same name to skip Validate.
                .Loading = True
                ' The key is the three trimmed columns joined with no separator. For example,
                ' Job_Number 'J100 ', CR_Number 'CR7' and User_ID 'U1' give 'J100CR7U1'.
                .Key = Convert.ToString(objRow("Job_Number")).Trim & Convert.ToString(objRow("CR_Number")).Trim & Convert.ToString(objRow("User_ID")).Trim
                .Header.JobNumber = Convert.ToString(objRow("Job_Number")).Trim
                .Header.CRNumber = Convert.ToString(objRow("CR_Number")).Trim
                .Header.UserID = Convert.ToString(objRow("User_ID")).Trim
                .Header.MessageType = Convert.ToString(objRow("Message_Type")).Trim
                .Loading = False
            End With
            Add(objRejectionMessage)
            Next

        Catch excpt As Exception
            Throw excpt
        End Try
    End Sub

    'called by constructor
    Private Sub Load(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Dim objRow As DataRow = Nothing
        Try
            Dim objRejectionMessageDC As IRejectionMessage = New RejectionMessageDC
            Dim objDataSet As DataSet = objRejectionMessageDC.LoadProxy(strCRNumber, strUserID, strMessageType)
            objRejectionMessageDC = Nothing
            For Each objRow In objDataSet.Tables(0).Rows
            Dim objRejectionMessage As New RejectionMessage(Convert.ToString(objRow("Job_Number")).Trim, _
                                                            Convert.ToString(objRow("CR_Number")).Trim, _
                                                            Convert.ToString(objRow("User_ID")).Trim, _
                                                            Convert.ToString(objRow("Message_Type")).Trim)
            With objRejectionMessage
                .Loading = True
                ' This uses the same join as the two-argument Load with Message_Type appended. For
                ' the same row, the four-column key differs from the three-column one unless
                ' Message_Type is blank.
                .Key = Convert.ToString(objRow("Job_Number")).Trim & Convert.ToString(objRow("CR_Number")).Trim & Convert.ToString(objRow("User_ID")).Trim & Convert.ToString(objRow("Message_Type")).Trim
                .Header.JobNumber = Convert.ToString(objRow("Job_Number")).Trim
                .Header.CRNumber = Convert.ToString(objRow("CR_Number")).Trim
                .Header.UserID = Convert.ToString(objRow("User_ID")).Trim
                .Header.MessageType = Convert.ToString(objRow("Message_Type")).Trim
                .Loading = False
            End With
            Add(objRejectionMessage)
            Next

        Catch excpt As Exception
            Throw excpt
        End Try
    End Sub

    'called to reload data
    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String)
        ' Clearing comes first, so a failed Load leaves the instance empty or partly filled rather
        ' than holding the previous set.
        Me.Dictionary.Clear()
        Load(strCRNumber, strUserID)
    End Sub

    'called to reload data
    Public Sub Refresh(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        Me.Dictionary.Clear()
        Load(strCRNumber, strUserID, strMessageType)
    End Sub
End Class
