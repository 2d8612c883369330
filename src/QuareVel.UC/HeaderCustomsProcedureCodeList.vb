' Holds the customs procedure code rows for one job number, CR number, user ID and sequence number
' as a data-bindable list. The constructor, or Refresh after a Clear, fetches a DataSet through
' the IHeaderCustomsProcedureCode data class and turns each row of its first table into a
' HeaderCustomsProcedureCode. Find on the list reaches FindCore, and GetItem returns a detached
' copy. Both match a key made by joining the job number, CR number, user ID and sequence number,
' ignoring case.
Imports QuareVel.Shared.Interfaces

Public Class HeaderCustomsProcedureCodeList
    Inherits ComponentModel.BindingList(Of HeaderCustomsProcedureCode)


    ''' <summary>
    ''' Passing blnLoad as False gives an empty list that Refresh can fill later.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                   ByVal strUserID As String, ByVal intSequenceNumber As Integer, Optional ByVal blnLoad As Boolean = _
        True)

        If blnLoad Then
            Load(strJobNumber, strCRNumber, strUserID, intSequenceNumber)
        End If

    End Sub

    ''' <summary>
    ''' Rows are appended to whatever the list already holds, so a reload must clear first, as
    ''' Refresh does. Null text columns become empty strings through Convert.ToString, but a null
    ''' Sequence_Number fails the Int32 conversion.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)

        Dim dr As DataRow
        Dim ds As DataSet
        Dim IHeaderCustomsProcedureCode As IHeaderCustomsProcedureCode

        Dim Item As HeaderCustomsProcedureCode

        IHeaderCustomsProcedureCode = New DC.HeaderCustomsProcedureCodeDC
        ds = IHeaderCustomsProcedureCode.LoadRecords(strJobNumber, strCRNumber, strUserID, intSequenceNumber)
        IHeaderCustomsProcedureCode = Nothing

        For Each dr In ds.Tables(0).Rows

            ' The key is the trimmed fields joined with no separator. For example, job "J1", CR
            ' "C2", user "ABC" and sequence 3 give "J1C2ABC3".
            Item = New HeaderCustomsProcedureCode(Convert.ToString(dr("Job_Number")).Trim & Convert.ToString(dr("CR_Number")).Trim & Convert.ToString(dr("User_ID")).Trim & Convert.ToInt32(dr("Sequence_Number")).ToString)
            With Item
                ' Loading stays set while the fields are assigned and is cleared before the item
                ' joins the list.
                .Loading = True
                .Key = Convert.ToString(dr("Job_Number")).Trim & Convert.ToString(dr("CR_Number")).Trim & Convert.ToString(dr("User_ID")).Trim & Convert.ToInt32(dr("Sequence_Number")).ToString
                .JobNumber = Convert.ToString(dr("Job_Number")).Trim
                .CRNumber = Convert.ToString(dr("CR_Number")).Trim
                .UserID = Convert.ToString(dr("User_ID")).Trim
                .SequenceNumber = Convert.ToInt32(dr("Sequence_Number"))
                .AdditionalProcedureCode = Convert.ToString(dr("AdditionalProcedureCode")).Trim
                .CustomsProcedureCode = Convert.ToString(dr("CustomsProcedureCode")).Trim
                .CustomsProcedureShortCode = Convert.ToString(dr("CustomsProcedureShortCode")).Trim
                ' Null flags and null stamps get defaults, False and the MinDate constant, instead
                ' of failing conversion.
                If IsDBNull(dr("Complete_Indicator")) Then
                    .CompleteIndicator = False
                Else
                    .CompleteIndicator = Convert.ToBoolean(dr("Complete_Indicator"))
                End If
                .TaskID = Convert.ToString(dr("Task_ID")).Trim
                If IsDBNull(dr("Time_Stamp")) Then
                    .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    .TimeStamp = Convert.ToDateTime(dr("Time_Stamp"))
                End If
                .Loading = False
            End With
            Me.Add(Item)
        Next

        ds = Nothing

    End Sub

    ''' <summary>
    ''' Clear raises a BindingList reset and each re-added row raises ItemAdded, so bound controls
    ''' see the new contents.
    ''' </summary>
    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)

        Me.Clear()
        Load(strJobNumber, strCRNumber, strUserID, intSequenceNumber)

    End Sub

    ''' <summary>
    ''' Reported to binding clients through SupportsSearching, so they know Find is answered by
    ''' FindCore.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' prop is ignored. With the example above, "j1c2abc3" returns that item's index; no match
    ''' returns -1, and a key that is not a string fails the cast.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer

        Dim i As Integer
        Try
            For i = 0 To Me.Count - 1
                If Me.Items(i).JobNumber.ToLower + Me.Items(i).CRNumber.ToLower + Me.Items(i).UserID.ToLower + Me.Items(i).SequenceNumber.ToString.ToLower = CType(key, String).ToLower Then
                    Return i
                End If
            Next
            Return -1
        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Edits to the returned copy leave the list untouched. With no match, a new default instance
    ''' is returned rather than Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As HeaderCustomsProcedureCode

        Dim strItem As New HeaderCustomsProcedureCode
        Dim Item As HeaderCustomsProcedureCode

        Try
            For Each Item In Me
                If Item.JobNumber.ToLower + Item.CRNumber.ToLower + Item.UserID.ToLower + Item.SequenceNumber.ToString.ToLower = CType(key, String).ToLower Then
                    With strItem
                        .JobNumber = Item.JobNumber.Trim
                        .CRNumber = Item.CRNumber.Trim
                        .UserID = Item.UserID.Trim
                        .SequenceNumber = Item.SequenceNumber
                        .AdditionalProcedureCode = Item.AdditionalProcedureCode.Trim
                        .CustomsProcedureCode = Item.CustomsProcedureCode.Trim
                        .CustomsProcedureShortCode = Item.CustomsProcedureShortCode.Trim
                        .Description = Item.Description.Trim
                        .CompleteIndicator = Item.CompleteIndicator
                        .TaskID = Item.TaskID
                        .TimeStamp = Item.TimeStamp
                    End With
                    Exit For
                End If
            Next

            Return strItem

        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class
