' Keeps a list of item description lines for one job, CR number, user ID, item number and
' description type, which the constructor only records; entries are added through the inherited
' List members. FindCore and GetItem both locate an entry by joining JobNumber, CRNumber, UserID,
' ItemNumber and SequenceNumber into one lowercase string. That string is compared with the
' lowercased key passed in. FindCore reports the matching position, while GetItem hands back a
' separate copy of the match.
#Region " Imports "

Imports System.Collections.Generic
Imports CalnoRix.Utilities
Imports QuareVel.Shared
Imports QuareVel.DC.DataFramework
Imports TradEConnectUC

#End Region

#Region " ItemGridDescriptions "

Public Class ItemGridDescriptions
    Inherits List(Of ItemGridDescription)

#Region " Declarations "

    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mintItemNumber As Integer
    Private mstrDescriptionType As String

#End Region

#Region " Constructors "

    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, _
                        ByVal intItemNumber As Integer, ByVal strDescriptionType As String, Optional ByVal blnLoad As Boolean = True)
        ' The list starts empty; these values are only kept for the read-only properties below.
        mstrJobNumber = strJobNumber
        mstrCRNumber = strCRNumber
        mstrUserID = strUserID
        mintItemNumber = intItemNumber
        mstrDescriptionType = strDescriptionType
    End Sub

#End Region

#Region " Properties "

    Public ReadOnly Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
    End Property

    Public ReadOnly Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
    End Property

    Public ReadOnly Property UserID() As String
        Get
            Return mstrUserID
        End Get
    End Property

    Public ReadOnly Property ItemNumber() As Integer
        Get
            Return mintItemNumber
        End Get
    End Property

    Public ReadOnly Property DescriptionType() As String
        Get
            Return mstrDescriptionType
        End Get
    End Property

#End Region

#Region " Searching "

    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Matching uses only the composite key, not prop. The first matching position wins, and -1
    ''' comes back when nothing matches or the list is empty.
    ''' </summary>
    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, _
                ByVal key As Object) As Integer
        Dim lngIdx As Integer
        Try
            Do Until lngIdx = Me.Count
                Dim strID(4) As String
                strID(0) = Me.Item(lngIdx).JobNumber.ToLower()
                strID(1) = Me.Item(lngIdx).CRNumber.ToLower()
                strID(2) = Me.Item(lngIdx).UserID.ToLower()
                strID(3) = Me.Item(lngIdx).ItemNumber.ToString.ToLower()
                strID(4) = Me.Item(lngIdx).SequenceNumber.ToString.ToLower()
                ' Example: job "J1", CR "C2", user "U", item 3 and sequence 1 give "j1c2u31", so
                ' key "J1C2U31" matches regardless of case. Fields are not trimmed here. With no
                ' separator, item 1 sequence 12 and item 11 sequence 2 both give a key ending in
                ' "112", and the lower index is returned.
                If String.Concat(strID) = CType(key, String).ToLower() Then
                    Return lngIdx
                End If
                lngIdx += 1
            Loop
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function GetItem(ByVal key As Object) As ItemGridDescription
        ' Starts from a blank object made by the parameterless constructor, so when nothing
        ' matches the caller gets this blank item rather than Nothing.
        Dim objItem As New ItemGridDescription
        Try
            For Each objGridSourceItemDescription As ItemGridDescription In Me
                ' Nothing entries in the list are passed over instead of being read.
                If Not objGridSourceItemDescription Is Nothing Then
                    Dim strID(4) As String
                    strID(0) = objGridSourceItemDescription.JobNumber.ToLower()
                    strID(1) = objGridSourceItemDescription.CRNumber.ToLower()
                    strID(2) = objGridSourceItemDescription.UserID.ToLower()
                    strID(3) = objGridSourceItemDescription.ItemNumber.ToString.ToLower()
                    strID(4) = objGridSourceItemDescription.SequenceNumber.ToString.ToLower()
                    If String.Concat(strID) = CType(key, String).ToLower() Then
                        ' Fields are copied into the new object rather than handing out the stored
                        ' entry, so changes to the result do not reach the list. The three
                        ' identifying strings are trimmed on the way, while the other text fields
                        ' are copied as they are.
                        objItem.JobNumber = objGridSourceItemDescription.JobNumber.Trim
                        objItem.CRNumber = objGridSourceItemDescription.CRNumber.Trim
                        objItem.UserID = objGridSourceItemDescription.UserID.Trim
                        objItem.ItemNumber = objGridSourceItemDescription.ItemNumber
                        objItem.DescriptionType = objGridSourceItemDescription.DescriptionType
                        objItem.SequenceNumber = objGridSourceItemDescription.SequenceNumber
                        objItem.Description = objGridSourceItemDescription.Description
                        objItem.CompleteIndicator = objGridSourceItemDescription.CompleteIndicator
                        objItem.TaskID = objGridSourceItemDescription.TaskID
                        objItem.TimeStamp = objGridSourceItemDescription.TimeStamp
                        Exit For
                    End If
                End If
            Next
            Return objItem
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
#End Region
