' Holds status headers fetched through StatusHeaderDC in a plain generic list. The constructor and
' Refresh both call Load, which fetches one record by job, CR and user, trims its fields into a
' new StatusHeader and appends it. Refresh empties the list first. FindCore and GetItem locate a
' header by the lowercased job number, CR number and user ID joined, and GetItem steps over empty
' entries.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports QuareVel.DC

Public Class StatusHeaders
    Inherits List(Of StatusHeader)

    ''' <summary>
    ''' Passing blnLoad False gives an empty list with no data access.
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
            ' One record per call, so each Load adds exactly one header.
            structBus = CType(objIBus.Load(strJobNumber, strCRNumber, strUserID), structStatusHeader)
            objIBus = Nothing

            ' Key and constructor argument are the trimmed job, CR and user joined, for example
            ' "J1" + "C2" + "ab" = "J1C2ab".
            obj = New StatusHeader(structBus.JobNumber.Trim & structBus.CRNumber.Trim & structBus.UserID.Trim)
            With obj
                ' Loading is raised only around the field copies and lowered before the header is
                ' added.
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

        ' Clearing first leaves only the freshly loaded header. If Load throws, the list stays
        ' empty.
        Me.Clear()
        Me.Load(strJobNumber, strCRNumber, strUserID)

    End Sub

    ''' <summary>
    ''' List(Of T) has no search hook to override, so this property and FindCore are ordinary
    ''' protected members, reachable only from this class or subclasses.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim X As Integer
        Try
            For X = 0 To Me.Count - 1
                ' The comparison ignores case, so "j1c2AB" finds an item holding "J1", "C2" and
                ' "ab". The first matching index is returned, or -1 when none matches.
                If Me.Item(X).JobNumber.ToLower & Me.Item(X).CRNumber.ToLower & Me.Item(X).UserID.ToLower = CStr(key).ToLower Then
                    Return X
                End If
            Next

            Return -1

        Catch ex As Exception
            Throw ex
        End Try

    End Function


    ''' <summary>
    ''' Returns a copy of the first match, or a new empty StatusHeader when none matches, so callers
    ''' never get Nothing and cannot change the stored item through the result.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As StatusHeader
        Dim objClass As StatusHeader
        Dim placeHolder As New StatusHeader
        With Me
            Try
                For Each objClass In Me
                    ' The IsNot Nothing test skips empty slots, which List.Add accepts, and
                    ' AndAlso keeps the key expression from running on them.
                    If objClass IsNot Nothing AndAlso objClass.JobNumber.ToLower & objClass.CRNumber.ToLower & objClass.UserID.ToLower = CStr(key).ToLower Then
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

        End With
    End Function

End Class
