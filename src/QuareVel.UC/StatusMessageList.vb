Imports System.ComponentModel

Public Class StatusMessageList
    Inherits BindingList(Of StatusMessage)

    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)

        ' With blnLoad False the list starts empty and stays so until Refresh is called.
        If blnLoad = True Then Load(strJobNumber, strCRNumber, strUserID)

    End Sub

    ''' <summary>
    ''' Appends one StatusMessage per row of the first table in the returned DataSet, so a caller
    ''' that wants a fresh list must clear it first, as Refresh does. Any failure from the data
    ''' component or from a column conversion reaches the caller.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String)

        Dim dst As DataSet
        Dim dtr As DataRow
        Dim objDC As QuareVel.Shared.Interfaces.IStatusMessage

        Try

            'Load the data from the data component
            objDC = New QuareVel.DC.StatusMessageDC
            dst = objDC.LoadRecords(strJobNumber, strCRNumber, strUserID)
            objDC = Nothing

            'Set the properites and start to process
            For Each dtr In dst.Tables(0).Rows

                'Create the new object
                Dim objBO As New QuareVel.UC.StatusMessage _
                    (Convert.ToString(dtr("Job_Number")).Trim & _
                        Convert.ToString(dtr("CR_Number")).Trim & _
                        Convert.ToString(dtr("User_ID")).Trim & _
                        Convert.ToInt32(dtr("Sequence_Number")).ToString)
                With objBO
                    ' Loading stays True for every assignment in this block and is cleared only
                    ' after the whole row has been copied.
                    .Loading = True

                    ' Example: Job_Number "J1 ", CR_Number "C2", User_ID "U3" and Sequence_Number
                    ' 7 give the key "J1C2U37", the same string passed to the constructor above.
                    .Key = Convert.ToString(dtr("Job_Number")).Trim & _
                        Convert.ToString(dtr("CR_Number")).Trim & _
                        Convert.ToString(dtr("User_ID")).Trim & _
                        Convert.ToInt32(dtr("Sequence_Number")).ToString

                    ' Convert.ToString turns a DBNull column into an empty string, so the text
                    ' fields never end up Nothing. Convert.ToInt32 throws on DBNull, so
                    ' Sequence_Number and Error_Sequence must hold values.
                    .JobNumber = Convert.ToString(dtr("Job_Number")).Trim
                    .CRNumber = Convert.ToString(dtr("CR_Number")).Trim
                    .UserID = Convert.ToString(dtr("User_ID")).Trim
                    .SequenceNumber = Convert.ToInt32(dtr("Sequence_Number"))
                    .StatusType = Convert.ToString(dtr("Status_Type")).Trim
                    .ErrorID = Convert.ToString(dtr("Error_ID")).Trim
                    .ConditionCode = Convert.ToString(dtr("Condition_Code")).Trim
                    .MessageDescription1 = Convert.ToString(dtr("Message_Description_1")).Trim
                    .MessageDescription2 = Convert.ToString(dtr("Message_Description_2")).Trim
                    .ErrorSequence = Convert.ToInt32(dtr("Error_Sequence"))
                    .ErrorTrace1 = Convert.ToString(dtr("Error_Trace_1")).Trim
                    .ErrorTrace2 = Convert.ToString(dtr("Error_Trace_2")).Trim
                    .ErrorTrace3 = Convert.ToString(dtr("Error_Trace_3")).Trim
                    ' A null Complete_Indicator is read as False rather than failing the
                    ' conversion.
                    If IsDBNull(dtr("Complete_Indicator")) = True Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(dtr("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(dtr("Task_ID")).Trim
                    ' A null Time_Stamp becomes the shared MinDate constant, so callers test for
                    ' that value instead of Nothing.
                    If IsDBNull(dtr("Time_Stamp")) = True Then
                        .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = Convert.ToDateTime(dtr("Time_Stamp"))
                    End If
                    .Loading = False

                End With

                'Add the object to the list
                Me.Add(objBO)

            Next
            'OK, we should be done, no reason to call the accept function since we
            'are just loading the data not updating it.
            dst = Nothing

        Catch exp As Exception
            Throw exp

        End Try

    End Sub

    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String)

        ' Clearing first keeps a reload from stacking rows on top of the old ones; BindingList
        ' raises a Reset change for bound controls.
        Me.Clear()
        Call Load(strJobNumber, strCRNumber, strUserID)

    End Sub

    ''' <summary>
    ''' Returning True lets BindingList.Find pass calls on to FindCore instead of throwing
    ''' NotSupportedException.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Returns the index of the first item whose job, CR, user and sequence values, joined and
    ''' lower-cased, equal the lower-cased key, or -1 when none match. A key that is not a string
    ''' fails the CType cast.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, _
        ByVal key As Object) As Integer

        Dim intIndex As Integer

        Try
            For intIndex = 0 To Me.Count - 1
                ' Example: the item with JobNumber "J1", CRNumber "C2", UserID "U3" and
                ' SequenceNumber 7 matches the key "j1c2u37" or "J1C2U37".
                If Me.Items(intIndex). _
                    JobNumber.ToLower & _
                    Me.Items(intIndex). _
                    CRNumber.ToLower & _
                    Me.Items(intIndex). _
                    UserID.ToLower & _
                    Me.Items(intIndex). _
                    SequenceNumber. _
                    ToString.ToLower = _
                    CType(key, String).ToLower Then
                    Return intIndex
                End If
            Next
            Return -1
        Catch exp As Exception
            Throw exp
        End Try

    End Function

    ''' <summary>
    ''' Uses the same joined, case-insensitive match as FindCore but returns a new StatusMessage
    ''' holding copies of the matching item's fields, so edits to the result do not touch the list.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As StatusMessage

        Dim objItem As New StatusMessage

        Try
            Dim objTemp As StatusMessage = Nothing
            For Each objTemp In Me
                If objTemp.JobNumber.ToLower & _
                    objTemp.CRNumber.ToLower & _
                    objTemp.UserID.ToLower & _
                    objTemp.SequenceNumber. _
                    ToString.ToLower() = _
                    CType(key, String).ToLower Then

                    objItem.JobNumber = objTemp.JobNumber.Trim
                    objItem.CRNumber = objTemp.CRNumber.Trim
                    objItem.UserID = objTemp.UserID.Trim
                    objItem.SequenceNumber = objTemp.SequenceNumber
                    objItem.StatusType = objTemp.StatusType
                    objItem.ErrorID = objTemp.ErrorID
                    objItem.ConditionCode = objTemp.ConditionCode
                    objItem.MessageDescription1 = objTemp.MessageDescription1
                    objItem.MessageDescription2 = objTemp.MessageDescription2
                    objItem.ErrorSequence = objTemp.ErrorSequence
                    objItem.ErrorTrace1 = objTemp.ErrorTrace1
                    objItem.ErrorTrace2 = objTemp.ErrorTrace2
                    objItem.ErrorTrace3 = objTemp.ErrorTrace3
                    objItem.CompleteIndicator = objTemp.CompleteIndicator
                    objItem.TaskID = objTemp.TaskID
                    objItem.TimeStamp = objTemp.TimeStamp

                    Exit For
                End If
            Next

            ' When nothing matches, the result is the object from the parameterless constructor,
            ' never Nothing.
            Return objItem

        Catch exp As Exception
            Throw exp
        End Try

    End Function

End Class
