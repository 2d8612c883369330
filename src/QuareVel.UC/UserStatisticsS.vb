Imports Business.Rules.Base
Imports Business.Rules.Base.IBR_Base
Imports System.Windows.Forms
Imports QuareVel.Shared
Imports Connect.Components

Public Class UserStatisticsS
    Inherits Collections.Generic.List(Of UserStatistics)

    Public Sub New()
        MyBase.New()
    End Sub
    Protected ReadOnly Property SupportsSortingCore() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Sort puts UserIDs in ascending culture-sensitive order and Reverse flips it, so "a", "c",
    ''' "b" ends as "c", "b", "a". Nothing entries sort first and so end up last.
    ''' </summary>
    Public Sub DoSort()
        Sort(AddressOf SortUserStatistics)
        Reverse()
    End Sub
    Private Function SortUserStatistics(ByVal firstUserStatistics As UserStatistics, _
    ByVal secondUserStatistics As UserStatistics) As Integer

        If (firstUserStatistics Is Nothing) Then

            ' Are both entries empty.
            If (secondUserStatistics Is Nothing) Then
                Return 0
            End If

            ' First one is empty but the second is not, so
            ' the second is larger.
            Return -1
        End If

        ' First one isn't empty. Is the second one?
        If (secondUserStatistics Is Nothing) Then

            ' First one is larger than the second.
            Return 1
        End If

        Return firstUserStatistics.UserID.CompareTo( _
          secondUserStatistics.UserID)


    End Function

End Class
