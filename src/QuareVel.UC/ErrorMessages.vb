' Builds an ordered list of ErrorMessage objects from the rows that the ErrorMessageDC data
' layer's LoadRecords returns. Rows are filtered by CR number, user and message type, and
' optionally by a message status or a date range. Each constructor loads at once unless blnLoad is
' False, so an empty list can be made first and filled later through Refresh. Every row becomes a
' new ErrorMessage filled by its own LoadRecord from four trimmed columns. Lookup helpers match
' items by a lowercased key, and DoSort orders the list by header job number, highest first.
Imports System.ComponentModel

Imports QuareVel.DC
Imports QuareVel.Shared.Interfaces

Public Class ErrorMessages
    Inherits List(Of ErrorMessage)

#Region " Constructors / Destructors "

    Public Sub New(ByVal strCRNumber As String,
                    ByVal strUserID As String,
                    ByVal strMessageType As String,
                    Optional ByVal blnLoad As Boolean = True
                    )
        ' With blnLoad False the list starts empty, and no data layer call is made.
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType)
        End If
    End Sub

    Public Sub New(ByVal strCRNumber As String,
                   ByVal strUserID As String,
                   ByVal strMessageType As String,
                   ByVal strMessageStatus As String,
                   Optional ByVal blnLoad As Boolean = True
                   )
        ' Adds a message-status filter to the query; the rows are handled the same way as in the
        ' three-filter load.
        If blnLoad Then
            Load(strCRNumber, strUserID, strMessageType, strMessageStatus)
        End If
    End Sub

    Public Sub New(ByVal strCRNumber As String,
                  ByVal strUserID As String,
                  ByVal strMessageType As String,
                  ByVal dteDateFrom As Date,
                  ByVal dteDateTo As Date,
                  ByRef objProgressBar As ToolStripProgressBar,
                  Optional ByVal blnLoad As Boolean = True
                  )
        ' The progress bar must exist when loading runs, because Load sets its Maximum and steps
        ' it once per row.
        If blnLoad Then

            Load(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo, objProgressBar)
        End If

    End Sub

#End Region

#Region " Private Methods "

    Private Sub Load(
                      ByVal strCRNumber As String,
                      ByVal strUserID As String,
                      ByVal strMessageType As String
                    )

        Dim dtrRow As DataRow
        Dim dstDataSet As DataSet
        Dim idcMessageError As IErrorMessage
        Dim objErrorMessage As ErrorMessage

        Try

            idcMessageError = New ErrorMessageDC
            dstDataSet = idcMessageError.LoadRecords(strCRNumber, strUserID, strMessageType)

            idcMessageError = Nothing

            ' Rows are appended in the order the first table returns them; Convert.ToString turns
            ' a DBNull column into an empty string before Trim.
            For Each dtrRow In dstDataSet.Tables(0).Rows

                objErrorMessage = New ErrorMessage
                ' This loop does not set Key, which GetItem compares against; any value it holds
                ' is set inside ErrorMessage.
                objErrorMessage.LoadRecord(Convert.ToString(dtrRow("Job_Number")).Trim,
                                       Convert.ToString(dtrRow("CR_Number")).Trim,
                                       Convert.ToString(dtrRow("User_ID")).Trim,
                                       Convert.ToString(dtrRow("Message_Type")).Trim
                                       )

                Add(objErrorMessage)

            Next

            dstDataSet = Nothing

        Catch exError As Exception
            ' Items added before the failure remain in the list, and the exception goes on to the
            ' caller.
            Throw exError
        End Try

    End Sub

    Private Sub Load(
                      ByVal strCRNumber As String,
                      ByVal strUserID As String,
                      ByVal strMessageType As String,
                      ByVal strMessageStatus As String
                    )

        Dim dtrRow As DataRow
        Dim dstDataSet As DataSet
        Dim idcMessageError As IErrorMessage
        Dim objErrorMessage As ErrorMessage

        Try

            idcMessageError = New ErrorMessageDC
            dstDataSet = idcMessageError.LoadRecords(strCRNumber, strUserID, strMessageType, strMessageStatus)

            idcMessageError = Nothing

            For Each dtrRow In dstDataSet.Tables(0).Rows

                objErrorMessage = New ErrorMessage
                objErrorMessage.LoadRecord(Convert.ToString(dtrRow("Job_Number")).Trim,
                                       Convert.ToString(dtrRow("CR_Number")).Trim,
                                       Convert.ToString(dtrRow("User_ID")).Trim,
                                       Convert.ToString(dtrRow("Message_Type")).Trim
                                       )

                Add(objErrorMessage)

            Next

            dstDataSet = Nothing

        Catch exError As Exception
            Throw exError
        End Try

    End Sub

    Private Sub Load(
                      ByVal strCRNumber As String,
                      ByVal strUserID As String,
                      ByVal strMessageType As String,
                      ByVal dteDateFrom As Date,
                      ByVal dteDateTo As Date,
                      ByRef objProgressBar As ToolStripProgressBar
                     )

        Dim dtrRow As DataRow
        Dim dstDataSet As DataSet
        Dim idcMessageError As IErrorMessage
        Dim objErrorMessage As ErrorMessage

        Try

            idcMessageError = New ErrorMessageDC
            dstDataSet = idcMessageError.LoadRecords(strCRNumber, strUserID, strMessageType, dteDateFrom, dteDateTo)

            idcMessageError = Nothing
            ' Maximum is set to the row count before the loop; PerformStep adds the bar's Step
            ' value, so each row moves the bar one unit only when Step is 1.
            objProgressBar.Maximum = dstDataSet.Tables(0).Rows.Count

            For Each dtrRow In dstDataSet.Tables(0).Rows

                objErrorMessage = New ErrorMessage
                objErrorMessage.LoadRecord(Convert.ToString(dtrRow("Job_Number")).Trim,
                                       Convert.ToString(dtrRow("CR_Number")).Trim,
                                       Convert.ToString(dtrRow("User_ID")).Trim,
                                       Convert.ToString(dtrRow("Message_Type")).Trim
                                       )

                Add(objErrorMessage)
                objProgressBar.PerformStep()

            Next

            dstDataSet = Nothing

        Catch exError As Exception
            Throw exError
        End Try

    End Sub

#End Region

#Region " Public Methods "

    Public Sub Refresh(
                        ByVal strCRNumber As String,
                        ByVal strUserID As String,
                        ByVal strMessageType As String
                       )

        ' Only the three-filter query can be rerun here; a list first built with a status or date
        ' range reloads without that filter.
        Clear()
        Load(strCRNumber, strUserID, strMessageType)

    End Sub

    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            ' Always reports that searching is available.
            Return True
        End Get
    End Property

    ''' <summary>
    ''' prop is not used. For each item, every StatusMessage entry's lowercased job number, CR
    ''' number and user ID are joined and compared with the lowercased key; the index of the first
    ''' item holding a match is returned, otherwise -1. For example, key "J1c2U3" matches an entry
    ''' with "j1", "C2", "u3". Items with no status entries are skipped, and a key of Nothing makes
    ''' ToLower throw.
    ''' </summary>
    Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        Try

            For index As Integer = 0 To Count - 1
                For statusIndex As Integer = 0 To Item(index).StatusMessage.Count - 1
                    If Item(index).StatusMessage(statusIndex).JobNumber.ToLower + Item(index).StatusMessage(statusIndex).CRNumber.ToLower + Item(index).StatusMessage(statusIndex).UserID.ToLower = CStr(key).ToLower Then
                        Return index
                    End If
                Next statusIndex
            Next index

            Return -1
        Catch exError As Exception
            Throw exError
        End Try
    End Function

    Public Function GetItem(key As Object) As ErrorMessage
        ' A new ErrorMessage is returned even when nothing matches, so callers get an empty object
        ' and never Nothing.
        Dim objErrorMessage As New ErrorMessage
        Try

            For Each objItem As ErrorMessage In Me

                ' The passed key is lowercased before each comparison, and the first match ends
                ' the search.
                If objItem.Key = CStr(key).ToLower Then
                    ' Only StatusMessage is taken from the match; every other member of the
                    ' returned object keeps the value a new ErrorMessage starts with.
                    objErrorMessage.StatusMessage = objItem.StatusMessage
                    Exit For
                End If

            Next

            Return objErrorMessage
        Catch exError As Exception
            Throw exError
        End Try
    End Function

    Public Sub DoSort()
        ' Sort puts job numbers in ascending order and Reverse flips them, so "A","C","B" end as
        ' "C","B","A"; Nothing entries sort first and therefore end up last.
        Sort(AddressOf SortErrorMessage)
        Reverse()
    End Sub

    ''' <summary>
    ''' Nothing counts as less than any item and equal to another Nothing; two items are compared
    ''' with String.CompareTo on HeaderJobNumber, which uses the current culture.
    ''' </summary>
    Private Function SortErrorMessage(firstErrorMessage As ErrorMessage, secondErrorMessage As ErrorMessage) As Integer
        If firstErrorMessage Is Nothing Then
            If secondErrorMessage Is Nothing Then
                Return 0
            Else
                Return -1
            End If
        Else
            If Object.ReferenceEquals(secondErrorMessage, Nothing) Then

                Return 1
            Else
                Return firstErrorMessage.HeaderJobNumber.CompareTo(secondErrorMessage.HeaderJobNumber)
            End If
        End If
    End Function

#End Region

End Class
