''' <summary>
''' Plain list counterpart of UpdateList, filled the same way. Load reads one structure for the
''' given keys, wraps it in an Update keyed by the trimmed keys joined together, and adds it;
''' Refresh clears the list before reloading. FindCore and SupportsSearchingCore are ordinary
''' protected members here, since List has nothing to override, so only derived classes can call
''' them. Both FindCore and GetItem compare the lower-cased concatenated keys. GetItem also skips
''' Nothing entries and returns a fresh copy, or a blank Update when nothing matches.
''' </summary>
Public Class Updates
    Inherits List(Of Update)

    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, _
                   Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then Load(strJobNumber, strCRNumber, strUserID)
    End Sub

    ' ==========================================
    ' Loads the Updates object with items.
    ' ==========================================
    Private Sub Load(ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, _
                       ByVal strUserID As String)

        Try
            Dim objIUpdate As [Shared].Interfaces.IUpdate
            objIUpdate = New DC.UpdateDC
            Dim sUpdate As [Shared].Structures.structUpdate

            sUpdate = objIUpdate.Load(strJobNumber, strCRNumber, strUserID)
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

    ' ===========================================================================
    ' Refreshes the Updates object with items.
    ' ===========================================================================
    Public Sub Refresh(ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, _
                       ByVal strUserID As String)
        Me.Clear()
        Load(strJobNumber, strCRNumber, strUserID)
    End Sub

    ' =================================================================
    ' Adds support for the Find method in the ControlCollection class
    ' =================================================================
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ' ===============================================
    ' Implements the FindCore method for searching
    ' =============================================== 
    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, _
                                          ByVal key As Object) As Integer
        Try
            Dim i As Integer
            Do While i < Me.Count
                If String.Concat(Me(i).JobNumber.ToLower, Me(i).CRNumber.ToLower, Me(i).UserID.ToLower) = CStr(key).ToLower Then
                    FindCore = i
                    Exit Function
                End If
                i = i + 1
            Loop
            FindCore = -1

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ' ==============
    ' SUPPORT ITEM
    ' ==============
    Public Function GetItem(ByVal key As Object) As Update

        Dim objStruct As New Update
        With Me
            Try
                For Each obj As Update In Me
                    With obj
                        If Not obj Is Nothing Then
                            If String.Concat(obj.JobNumber.ToLower, obj.CRNumber.ToLower, obj.UserID.ToLower) = CStr(key).ToLower Then
                                objStruct.JobNumber = obj.JobNumber.Trim
                                objStruct.CRNumber = obj.CRNumber.Trim
                                objStruct.UserID = obj.UserID.Trim
                                objStruct.UpdateIndicatorCode = obj.UpdateIndicatorCode
                                objStruct.UpdateRequestNumber = obj.UpdateRequestNumber
                                objStruct.UpdatePermitNumber = obj.UpdatePermitNumber
                                objStruct.ReplacementPermitNumber = obj.ReplacementPermitNumber
                                objStruct.CompleteIndicator = obj.CompleteIndicator
                                objStruct.TaskID = obj.TaskID
                                objStruct.TimeStamp = obj.TimeStamp
                                Exit For
                            End If
                        End If
                    End With
                Next

                GetItem = objStruct
            Catch ex As Exception
                Throw ex
            End Try
        End With
    End Function

End Class
