' Holds status headers fetched through StatusHeaderDC in a bindable list that can be searched by
' key. The constructor and Refresh both go through Load, which asks the data component for one
' record by job, CR and user, trims its fields into a new StatusHeader and appends it. Refresh
' clears the list first, so afterwards the list holds just that record. FindCore and GetItem match
' an item by the lowercased job number, CR number and user ID joined together.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports QuareVel.DC

Public Class StatusHeaderList
    Inherits BindingList(Of StatusHeader)

    ''' <summary>
    ''' With blnLoad False the list starts empty and is filled only by a later Refresh or by adding
    ''' items directly.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)

        If blnLoad Then
            Load(strJobNumber, strCRNumber, strUserID)
        End If

    End Sub

    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        Dim objIBus As IStatusHeader
        Dim structBus As structStatusHeader
        Dim obj As StatusHeader

        Try
            objIBus = New StatusHeaderDC
            ' The data component returns a single record per call, so each Load appends exactly
            ' one header.
            structBus = CType(objIBus.Load(strJobNumber, strCRNumber, strUserID), structStatusHeader)
            objIBus = Nothing

            ' The key is the trimmed job, CR and user values run together: "J1 ", "C2" and "ab"
            ' give "J1C2ab". The same string is passed to the constructor and assigned to Key.
            obj = New StatusHeader(structBus.JobNumber.Trim & structBus.CRNumber.Trim & structBus.UserID.Trim)
            With obj
                ' Loading is True only while the copied fields are assigned, and it is cleared
                ' before the header is added.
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

        ' Clearing first keeps a refresh from stacking a second copy of the same record. If Load
        ' then throws, the list is left empty.
        Me.Clear()
        Me.Load(strJobNumber, strCRNumber, strUserID)

    End Sub

    ''' <summary>
    ''' Returning True lets BindingList.Find call FindCore instead of throwing
    ''' NotSupportedException.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim X As Integer
        Try
            For X = 0 To Me.Count - 1
                ' The match ignores case: an item holding "J1", "C2" and "ab" is found by
                ' "j1c2AB". The loop returns the first matching index, or -1 after a full pass
                ' with no match.
                If Me.Items(X).JobNumber.ToLower & Me.Items(X).CRNumber.ToLower & Me.Items(X).UserID.ToLower = CStr(key).ToLower Then
                    Return X
                End If
            Next

            Return -1

        Catch ex As Exception
            Throw ex
        End Try

    End Function


    ''' <summary>
    ''' Returns a detached copy of the first match, or a new empty StatusHeader when nothing
    ''' matches, so the result is never Nothing and edits to it do not reach the list. Key is not
    ''' copied.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As StatusHeader
        Dim objClass As StatusHeader
        Dim placeHolder As New StatusHeader
        Try
            For Each objClass In Me
                If objClass.JobNumber.ToLower & objClass.CRNumber.ToLower & objClass.UserID.ToLower = CStr(key).ToLower Then
                    placeHolder.JobNumber = objClass.JobNumber.Trim
                    placeHolder.CRNumber = objClass.CRNumber.Trim
                    placeHolder.UserID = objClass.UserID.Trim
                    placeHolder.StatusType = objClass.StatusType.Trim
                    placeHolder.PermitNumber = objClass.PermitNumber.Trim
                    placeHolder.CompleteIndicator = objClass.CompleteIndicator
                    placeHolder.TaskID = objClass.TaskID.Trim
                    placeHolder.TimeStamp = objClass.TimeStamp
                    Exit For
                End If
            Next
            Return placeHolder
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
