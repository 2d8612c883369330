' Bindable list of update objects filled from the data-access layer for one combination of job
' number, CR number and user ID. Load reads a single structure, wraps it in a new Update whose Key
' is the trimmed keys joined without a separator, and adds it. Refresh clears the list first, so
' reloading does not duplicate the entry. BindingList.Find and GetItem both search by that joined
' key, ignoring case.
Imports System.ComponentModel

Public Class UpdateList
    Inherits BindingList(Of Update)

    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, _
                   Optional ByVal blnLoad As Boolean = True)
        ' With blnLoad set to False the list starts empty and stays so until Refresh is called.
        If blnLoad Then Load(strJobNumber, strCRNumber, strUserID)
    End Sub

    ' ==========================================
    ' Loads the UpdateList object with items.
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

            ' Every string field of the returned structure is trimmed, so each must be non-Nothing
            ' or the load throws. Keys "J1 ", "C2" and "U3" give the key "J1C2U3".
            Dim objUpdate As New Update(sUpdate.JobNumber.Trim & sUpdate.CRNumber.Trim & sUpdate.UserID.Trim)
            With objUpdate
                ' Loading is True while the fields are copied, so the setters skip validation.
                ' CertificateNumber is not copied and keeps its empty default.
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

            ' Each call adds exactly one item, so a second load without the Clear in Refresh would
            ' leave two entries with the same key.
            Me.Add(objUpdate)
            sUpdate = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ' ===========================================================================
    ' Refreshes the UpdateList object with items.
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
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            ' BindingList.Find throws NotSupportedException unless this returns True, so this is
            ' what lets Find reach FindCore.
            Return True
        End Get
    End Property

    ' ===============================================
    ' Implements the FindCore method for searching
    ' =============================================== 
    Protected Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, _
                                          ByVal key As Object) As Integer

        Try
            Dim i As Integer
            Do While i < Me.Count
                ' Properties are concatenated untrimmed and lower-cased, so the key "j1c2u3"
                ' matches an item with keys "J1", "C2" and "U3". The first match wins, and -1
                ' means no match.
                If String.Concat(Items(i).JobNumber.ToLower, Items(i).CRNumber.ToLower, Items(i).UserID.ToLower) = CStr(key).ToLower Then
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

        ' The result is a copy in a new Update, not the stored item, so edits to it do not reach
        ' the list. With no match, the blank new object is returned rather than Nothing.
        Dim objStruct As New Update
        Dim objList As UpdateList

        Try
            objList = Me

            For Each obj As Update In objList
                If String.Concat(obj.JobNumber.ToLower, obj.CRNumber.ToLower, obj.UserID.ToLower) = CStr(key).ToLower Then
                    ' Key and CertificateNumber are not copied, so the copy's Key stays empty.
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
            Next

            GetItem = objStruct

        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
