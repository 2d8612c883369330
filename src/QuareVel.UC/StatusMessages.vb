''' <summary>
''' Builds a plain generic list of StatusMessage objects from the rows that
''' StatusMessageDC.LoadRecords returns for a job number, CR number and user ID. The constructor
''' loads at once unless blnLoad is False, and Refresh clears the list and loads it again. FindCore
''' and GetItem match items on the joined job, CR and user values, ignoring case and the sequence
''' number.
''' </summary>
Public Class StatusMessages
    Inherits System.Collections.Generic.List(Of StatusMessage)

    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)

        If blnLoad = True Then Load(strJobNumber, strCRNumber, strUserID)

    End Sub

    ''' <summary>
    ''' Appends one StatusMessage per row of the first table, so callers wanting only the new rows
    ''' must clear the list first, as Refresh does. Any failure in the data component or in a
    ''' conversion reaches the caller.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String)

        Dim dst As DataSet
        Dim dtr As DataRow
        Dim objBO2 As QuareVel.Shared.Structures.structStatusMessage
        Dim objDC As QuareVel.Shared.Interfaces.IStatusMessage

        Try

            'Load the data from the data component
            objDC = New QuareVel.DC.StatusMessageDC
            dst = objDC.LoadRecords(strJobNumber, strCRNumber, strUserID)
            objDC = Nothing

            'Set the properites and start to process
            For Each dtr In dst.Tables(0).Rows

                'Create the new object
                Dim objBO As New QuareVel.UC.StatusMessage(CStr(dtr("CR_Number")), CStr(dtr("CR_Number")), CStr(dtr("User_ID")), True)

                'Load the row data into the business object
                With objBO
                    ' Loading stays True while the row is copied and is set back to False at the
                    ' end of the block.
                    .Loading = True
                    ' This joined key holds only until the Key column is read further down.
                    .Key = Convert.ToString(dtr("Job_Number")).Trim & Convert.ToString(dtr("CR_Number")).Trim & Convert.ToString(dtr("User_ID")).Trim & Convert.ToInt32(dtr("Sequence_Number")).ToString
                    'Set the properites and start to process
                    If IsDBNull(dtr("Complete_Indicator")) = True Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(dtr("Complete_Indicator"))
                    End If

                    .CRNumber = Convert.ToString(dtr("CR_Number")).Trim
                    .ErrorID = Convert.ToString(dtr("Error_ID")).Trim
                    .ErrorSequence = Convert.ToInt32(dtr("Error_Sequence"))
                    .ErrorTrace1 = Convert.ToString(dtr("Error_Trace_1")).Trim
                    .ErrorTrace2 = Convert.ToString(dtr("Error_Trace_2")).Trim
                    .ErrorTrace3 = Convert.ToString(dtr("Error_Trace_3")).Trim
                    .JobNumber = Convert.ToString(dtr("Job_Number")).Trim
                    ' The stored Key is the trimmed Key column of the row, which replaces the
                    ' joined value set above; the table must therefore have a Key column.
                    .Key = Convert.ToString(dtr("Key")).Trim
                    .ConditionCode = Convert.ToString(dtr("Condition_Code")).Trim
                    .MessageDescription1 = Convert.ToString(dtr("Message_Description_1")).Trim
                    .MessageDescription2 = Convert.ToString(dtr("Message_Description_2")).Trim
                    .SequenceNumber = Convert.ToInt32(dtr("Sequence_Number"))
                    .TaskID = Convert.ToString(dtr("Task_ID")).Trim
                    ' A null Time_Stamp becomes the shared MinDate constant and a null
                    ' Complete_Indicator becomes False; other text columns that are DBNull become
                    ' empty strings through Convert.ToString.
                    If IsDBNull(dtr("Time_Stamp")) = True Then
                        .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = Convert.ToDateTime(dtr("Time_Stamp"))
                    End If
                    .UserID = Convert.ToString(dtr("User_ID")).Trim
                    .Loading = False
                End With

                'Add the object to the List
                Me.Add(objBO)
            Next
            'OK, we should be done, no reason to call the accept function since we
            'are just loading the data not updating it.
            objBO2 = Nothing

        Catch exp As Exception
            Throw exp

        End Try

    End Sub


    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String)

        ' Clears first so a reload replaces the old items instead of adding to them.
        Me.Clear()
        Call Load(strJobNumber, strCRNumber, strUserID)

    End Sub

    ''' <summary>
    ''' List(Of T) has no searching hooks of its own, so this property and FindCore act only when
    ''' code calls them directly.
    ''' </summary>
    Protected Shadows ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Returns the index of the first item whose job, CR and user values, joined and lower-cased,
    ''' equal the lower-cased key, or -1. The sequence number is not part of the match, so several
    ''' messages can share one key.
    ''' </summary>
    Protected Overloads Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, _
        ByVal key As Object) As Integer

        Dim intIndex As Integer

        Try
            For intIndex = 0 To Me.Count - 1
                ' Example: JobNumber "J1", CRNumber "C2" and UserID "U3" match the key "j1c2u3"
                ' whatever their sequence numbers.
                If CType(Me.Item(intIndex), StatusMessage).JobNumber.ToLower & _
                    CType(Me.Item(intIndex), StatusMessage).CRNumber.ToLower & _
                    CType(Me.Item(intIndex), StatusMessage).UserID.ToLower = _
                    CType(key, String).ToLower Then

                    Return intIndex
                End If
            Next
            Return -1
        Catch ex As Exception
            Throw ex
        End Try

    End Function


    ''' <summary>
    ''' Finds the first item matching on joined job, CR and user values, ignoring case, and returns
    ''' a new StatusMessage with trimmed copies of its fields, so changes to the result leave the
    ''' list unchanged.
    ''' </summary>
    Public Shadows Function GetItem(ByVal key As Object) As StatusMessage

        Dim objItem As New StatusMessage

        Try
            For Each objTemp As StatusMessage In Me
                If CType(objTemp, StatusMessage).JobNumber.ToLower & _
                    CType(objTemp, StatusMessage).CRNumber.ToLower & _
                    CType(objTemp, StatusMessage).UserID.ToLower = _
                    CType(key, String).ToLower Then

                    objItem.JobNumber = CType(objTemp, StatusMessage).JobNumber.Trim
                    objItem.CRNumber = CType(objTemp, StatusMessage).CRNumber.Trim
                    objItem.UserID = CType(objTemp, StatusMessage).UserID.Trim
                    objItem.CompleteIndicator = CType(objTemp, StatusMessage).CompleteIndicator
                    objItem.CRNumber = CType(objTemp, StatusMessage).CRNumber.Trim
                    objItem.ErrorID = CType(objTemp, StatusMessage).ErrorID.Trim
                    objItem.ErrorSequence = CType(objTemp, StatusMessage).ErrorSequence
                    objItem.ErrorTrace1 = CType(objTemp, StatusMessage).ErrorTrace1.Trim
                    objItem.ErrorTrace2 = CType(objTemp, StatusMessage).ErrorTrace2.Trim
                    objItem.ErrorTrace3 = CType(objTemp, StatusMessage).ErrorTrace3.Trim
                    objItem.Key = CType(objTemp, StatusMessage).Key.Trim
                    objItem.ConditionCode = CType(objTemp, StatusMessage).ConditionCode.Trim
                    objItem.MessageDescription1 = CType(objTemp, StatusMessage).MessageDescription1.Trim
                    objItem.MessageDescription2 = CType(objTemp, StatusMessage).MessageDescription2.Trim
                    objItem.SequenceNumber = CType(objTemp, StatusMessage).SequenceNumber
                    objItem.CompleteIndicator = CType(objTemp, StatusMessage).CompleteIndicator
                    objItem.TaskID = CType(objTemp, StatusMessage).TaskID.Trim
                    objItem.TimeStamp = CType(objTemp, StatusMessage).TimeStamp

                    Exit For
                End If
            Next

            ' With no match the result is the object from the parameterless constructor, not
            ' Nothing.
            Return objItem

        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class
