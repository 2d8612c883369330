' Keeps one shared, keyed store of status headers for the process, loaded through StatusHeaderDC.
' GetInstance builds the store on its first call, and that call's job, CR and user values pick the
' record to load. Later calls ignore their arguments and return the same instance until Refresh
' reloads it. Entries live in the DictionaryBase hashtable under each header's Key.
Option Strict On
Option Explicit On

Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports QuareVel.DC

Public Class StatusHeaderMgr
    Inherits DictionaryBase

    Private Shared mobjStatusHeaderMgr As StatusHeaderMgr

    Public Shared Function GetInstance(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As StatusHeaderMgr

        ' Only the first caller's arguments count; to load a different record, call Refresh on the
        ' returned instance.
        If mobjStatusHeaderMgr Is Nothing Then
            mobjStatusHeaderMgr = New StatusHeaderMgr(strJobNumber, strCRNumber, strUserID)
        End If

        Return mobjStatusHeaderMgr

    End Function

    ''' <summary>
    ''' Protected, so outside code must go through GetInstance and share the single instance.
    ''' </summary>
    Protected Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        Load(strJobNumber, strCRNumber, strUserID)

    End Sub

    Public Sub Add(ByVal obj As StatusHeader)

        ' Dictionary.Add throws ArgumentException if a header with the same Key is already stored.
        Dictionary.Add(obj.Key, obj)

    End Sub

    Public Function Item(ByVal Key As Object) As StatusHeader

        ' Lookup is an exact, case-sensitive match on the key string; a missing key yields
        ' Nothing.
        Return CType(Dictionary(Key), StatusHeader)

    End Function

    Public Sub Remove(ByVal Key As Object)

        ' Removing a key that is not present does nothing.
        Dictionary.Remove(Key)

    End Sub

    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        Dim objIBus As IStatusHeader
        Dim structBus As structStatusHeader
        Dim obj As StatusHeader

        Try
            objIBus = New StatusHeaderDC
            ' One record comes back per call, so the store gets a single entry keyed by the
            ' trimmed job, CR and user values joined.
            structBus = CType(objIBus.Load(strJobNumber, strCRNumber, strUserID), structStatusHeader)
            objIBus = Nothing

            obj = New StatusHeader(structBus.JobNumber.Trim & structBus.CRNumber.Trim & structBus.UserID.Trim)
            With obj
                .Loading = True
                .Key = structBus.JobNumber.Trim & structBus.CRNumber.Trim & structBus.UserID.Trim
                .JobNumber = structBus.JobNumber.Trim()
                .CRNumber = structBus.CRNumber.Trim()
                .UserID = structBus.UserID.Trim()
                .StatusType = structBus.StatusType.Trim()
                .PermitNumber = structBus.PermitNumber.Trim()
                .CompleteIndicator = structBus.CompleteIndicator
                .TaskID = structBus.TaskID.Trim()
                .TimeStamp = structBus.TimeStamp
                .Loading = False
            End With

            Me.Add(obj)
            structBus = Nothing
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        ' Clearing first is needed because Add would throw on the reloaded record's key if the old
        ' entry under that key stayed.
        Me.Dictionary.Clear()
        Me.Load(strJobNumber, strCRNumber, strUserID)

    End Sub


End Class
