''' <summary>
''' Keeps update objects in a dictionary keyed by each object's Key, with one shared instance per
''' application domain. GetInstance builds that instance on its first call, loading it with that
''' call's three key values; later calls return the same instance and ignore their arguments. Load
''' reads one structure, wraps it in an Update the same way the list classes do, and adds it under
''' its joined, trimmed key. Refresh clears the dictionary first, because adding a key that is
''' already present throws. Item returns Nothing for an absent key.
''' </summary>
Public Class UpdateMgr
    Inherits DictionaryBase

    Private Shared mobjUpdateMgr As UpdateMgr

    ' =============================================================================================
    ' Implements the “Singleton” pattern so there is always only one instance of this class 
    ' =============================================================================================
    Public Shared Function GetInstance(ByVal strJobNumber As String, _
                                       ByVal strCRNumber As String, _
                                       ByVal strUserID As String) As UpdateMgr

        If mobjUpdateMgr Is Nothing Then mobjUpdateMgr = New UpdateMgr(strJobNumber, strCRNumber, strUserID)
        Return mobjUpdateMgr
    End Function

    ' =====================
    ' Constructor
    ' =====================
    Protected Sub New(ByVal strJobNumber As String, _
                      ByVal strCRNumber As String, _
                      ByVal strUserID As String)
        MyBase.New()

        Load(strJobNumber, strCRNumber, strUserID)
    End Sub

    ' ==================================
    ' Allows adding objects to the list
    ' ==================================
    Public Sub Add(ByVal obj As Update)
        MyBase.Dictionary.Add(obj.Key, obj)
    End Sub

    ' =====================================================================================
    ' Allows accessing list objects by key (i.e. list("key").property; returns an object
    ' =====================================================================================
    Public Function Item(ByVal Key As Object) As Update
        Return DirectCast(MyBase.Dictionary.Item(Key), Update)
    End Function

    ' ===================================
    ' Allows removing objects from a list
    ' ===================================
    Public Sub Remove(ByVal Key As Object)
        MyBase.Dictionary.Remove(Key)
    End Sub

    ' ===========================================
    ' Loads the UpdateMgr object with all items.  
    ' ==========================================
    Private Sub Load(ByVal strJobNumber As String, _
                     ByVal strCRNumber As String, _
                     ByVal strUserID As String)
        Try
            Dim objIUpdate As [Shared].Interfaces.IUpdate
            objIUpdate = New DC.UpdateDC

            Dim sUpdate As [Shared].Structures.structUpdate = objIUpdate.Load(strJobNumber, strCRNumber, strUserID)
            objIUpdate = Nothing

            Dim objUpdate As New Update(sUpdate.JobNumber.Trim & sUpdate.CRNumber.Trim & sUpdate.UserID.Trim)
            With objUpdate
                .Loading = True
                .Key = sUpdate.JobNumber.Trim & sUpdate.CRNumber.Trim & sUpdate.UserID.Trim
                .JobNumber = sUpdate.JobNumber.Trim
                .CRNumber = sUpdate.CRNumber.Trim
                .UserID = sUpdate.UserID.Trim
                .UpdateIndicatorCode = sUpdate.UpdateIndicatorCode.Trim
                .UpdateRequestNumber = sUpdate.UpdateRequestNumber
                .UpdatePermitNumber = sUpdate.UpdatePermitNumber.Trim
                .ReplacementPermitNumber = sUpdate.ReplacementPermitNumber.Trim
                .CompleteIndicator = sUpdate.CompleteIndicator
                .TaskID = sUpdate.TaskID.Trim
                .TimeStamp = sUpdate.TimeStamp
                .Loading = False
            End With

            Me.Add(objUpdate)
            sUpdate = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ' =============================================================================
    ' Refreshes the UpdateMgr object with all items. Gets called manually by user
    ' =============================================================================
    Public Sub Refresh(ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, _
                       ByVal strUserID As String)
        MyBase.Dictionary.Clear()
        Load(strJobNumber, strCRNumber, strUserID)
    End Sub

End Class
