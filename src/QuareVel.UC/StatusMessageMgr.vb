''' <summary>
''' Holds StatusMessage objects in a dictionary keyed by each message's Key, filled from
''' StatusMessageDC.LoadRecords for one job number, CR number and user ID. Only GetInstance creates
''' it, and it always hands back one shared instance, so every caller sees the same entries. Refresh
''' clears that shared dictionary and loads it again for new criteria.
''' </summary>
Public Class StatusMessageMgr
    Inherits DictionaryBase

    ''' <summary>
    ''' The single shared instance, created on the first GetInstance call and kept for the life of
    ''' the application.
    ''' </summary>
    Private Shared mobjStatusMessageMgr As StatusMessageMgr

    Public Shared Function GetInstance(ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String) As StatusMessageMgr

        ' Only the first call's criteria are used; later calls get the same instance whatever they
        ' pass, and must call Refresh to load other rows.
        If mobjStatusMessageMgr Is Nothing Then
            mobjStatusMessageMgr = New StatusMessageMgr(strJobNumber, strCRNumber, strUserID)
        End If
        Return mobjStatusMessageMgr

    End Function

    Protected Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String)

        Load(strJobNumber, strCRNumber, strUserID)

    End Sub

    Public Sub Add(ByVal obj As StatusMessage)
        ' The underlying Hashtable throws ArgumentException if another message already has the
        ' same Key.
        Dictionary.Add(obj.Key, obj)
    End Sub

    Public Function Item(ByVal Key As Object) As StatusMessage
        ' A key that is not present gives Nothing rather than an exception.
        Return CType(Dictionary(Key), StatusMessage)
    End Function

    Public Sub Remove(ByVal Key As Object)
        ' Removing a key that is not present does nothing.
        Dictionary.Remove(Key)
    End Sub

    ''' <summary>
    ''' Adds one entry per row of the first returned table through Add, so two rows with the same
    ''' job, CR, user and sequence values make the load throw partway through.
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
                    .Loading = True

                    ' Example: "J1", "C2", "U3" and Sequence_Number 7 give the dictionary key
                    ' "J1C2U37".
                    .Key = Convert.ToString(dtr("Job_Number")).Trim & _
                        Convert.ToString(dtr("CR_Number")).Trim & _
                        Convert.ToString(dtr("User_ID")).Trim & _
                        Convert.ToInt32(dtr("Sequence_Number")).ToString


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
                    If IsDBNull(dtr("Complete_Indicator")) = True Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(dtr("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(dtr("Task_ID")).Trim
                    ' A null Time_Stamp becomes the shared MinDate constant; a null
                    ' Complete_Indicator above becomes False.
                    If IsDBNull(dtr("Time_Stamp")) Then
                        .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = Convert.ToDateTime(dtr("Time_Stamp"))
                    End If
                    .Loading = False

                End With

                'Add the object to the dictionary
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
        ' Clearing before the load keeps entries from the previous criteria out of the shared
        ' instance; if the load fails, the entries added before the failure stay.
        MyBase.Dictionary.Clear()
        Call Load(strJobNumber, strCRNumber, strUserID)
    End Sub

End Class
