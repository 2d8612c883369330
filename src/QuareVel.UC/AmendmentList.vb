' Builds a bindable list of Amendment objects from the data layer and lets callers look them up by
' job, CR and user. Load asks AmendmentDC for the amendment header and copies it into one
' Amendment. It then calls AmendmentReasonsDC twice, with the "EXT" and "AME" qualifiers, and
' calls UpdatePermitSCInformationDC once, turning each returned row into a child object on that
' Amendment. The filled Amendment joins the list only after every child set has loaded. Refresh
' clears the list and reloads it. Searching goes through FindCore or GetItem, and both match the
' lower-cased concatenation of JobNumber, CRNumber and UserID against a string key.
Imports QuareVel.DC
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports CalnoRix.Utilities

Public Class AmendmentList
    Inherits System.ComponentModel.BindingList(Of Amendment)

    ''' <summary>
    ''' With blnLoad False the list starts empty, and a later Refresh call fills it.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, _
                   ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
       Optional ByVal blnLoad As Boolean = True)

        MyBase.New()

        If blnLoad = True Then
            Call Load(strJobNumber, strCRNumber, strUserID)
        End If

    End Sub

    ''' <summary>
    ''' Each successful call appends exactly one Amendment, built from a header record plus three
    ''' row sets fetched with the same job, CR and user arguments.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, _
                     ByVal strCRNumber As String, _
                     ByVal strUserID As String)

        Dim iAmendment As IAmendment
        Dim structAmendmentS As structAmendment
        Dim itmAmendmentReasons, itmExtensionReasons, itmUpdateSC As DataRow
        Dim objTempAmendment As Amendment
        Dim iAmendmentReasons As IAmendmentReasons
        Dim iUpdateSC As IUpdatePermitSCInformation
        Dim objTempAmendmentReasons As AmendmentReasons
        Dim dstAmendmentReasons, dstExtensionReasons, dstUpdateSC As DataSet
        Dim strQualifier() As String
        Dim objTempUpdateSC As UpdatePermitSCInformation

        Try
            'Get all the Amendments for the project
            iAmendment = New AmendmentDC
            ' Every text field of the returned structure is trimmed before use, so the keys and
            ' fields set below hold no padding.
            structAmendmentS = iAmendment.Load(strJobNumber, strCRNumber, strUserID)
            iAmendment = Nothing

            'Refresh the whole list
            objTempAmendment = New Amendment(structAmendmentS.JobNumber.Trim + structAmendmentS.CRNumber.Trim + structAmendmentS.UserID.Trim)

            With objTempAmendment
                .Loading = True
                ' The key is the three trimmed fields joined with no separator, so job "J1 ", CR
                ' "C2" and user "U3" give "J1C2U3". This is the same form FindCore and GetItem
                ' compare against.
                .Key = structAmendmentS.JobNumber.Trim + structAmendmentS.CRNumber.Trim + structAmendmentS.UserID.Trim
                .JobNumber = structAmendmentS.JobNumber.Trim
                .CRNumber = structAmendmentS.CRNumber.Trim
                .UserID = structAmendmentS.UserID.Trim
                .NumberOfAmendedFields = structAmendmentS.NumberOfAmendedFields
                .PermitValidityExtensionIndicator = structAmendmentS.PermitValidityExtensionIndicator
                .CompleteIndicator = structAmendmentS.CompleteIndicator
                .TaskID = structAmendmentS.TaskID.Trim
                .TimeStamp = structAmendmentS.TimeStamp

                'Get all the Extension reasons for the project
                iAmendmentReasons = New AmendmentReasonsDC
                ' Only the first table of the returned DataSet is read, and an empty table adds no
                ' extension reasons.
                dstExtensionReasons = iAmendmentReasons.LoadRecords(strJobNumber, strCRNumber, strUserID, "EXT")
                iAmendmentReasons = Nothing

                'Refresh the whole list
                For Each itmExtensionReasons In dstExtensionReasons.Tables(0).Rows

                    ' The child key adds the qualifier and the sequence number as an unpadded
                    ' integer to the parent fields. For example, "J1", "C2", "U3", qualifier "Q"
                    ' and sequence 4 give "J1C2U3Q4".
                    strQualifier = {Convert.ToString(itmExtensionReasons("Job_Number")).Trim(), _
                                   Convert.ToString(itmExtensionReasons("CR_Number")).Trim, _
                                   Convert.ToString(itmExtensionReasons("User_ID")).Trim, _
                                   Convert.ToString(itmExtensionReasons("Qualifier")).Trim, _
                                   Convert.ToInt32(itmExtensionReasons("Sequence_Number")).ToString()}


                    objTempAmendmentReasons = New AmendmentReasons(String.Concat(strQualifier))

                    With objTempAmendmentReasons
                        .Loading = True
                        .Key = String.Concat(Convert.ToString(itmExtensionReasons("Job_Number")).Trim(), _
                                             Convert.ToString(itmExtensionReasons("CR_Number")).Trim, _
                                             Convert.ToString(itmExtensionReasons("User_ID")).Trim, _
                                             Convert.ToString(itmExtensionReasons("Qualifier")).Trim, _
                                             Convert.ToInt32(itmExtensionReasons("Sequence_Number")).ToString())
                        .JobNumber = Convert.ToString(itmExtensionReasons("Job_Number")).Trim()
                        .CRNumber = Convert.ToString(itmExtensionReasons("CR_Number")).Trim
                        .UserID = Convert.ToString(itmExtensionReasons("User_ID")).Trim
                        ' Sequence_Number and New_Segment get no DBNull check, so a null in either
                        ' column makes Convert throw and aborts the whole load. A null text column
                        ' becomes an empty string instead.
                        .SequenceNumber = Convert.ToInt32(itmExtensionReasons("Sequence_Number"))
                        .Qualifier = Convert.ToString(itmExtensionReasons("Qualifier")).Trim
                        .Reason = Convert.ToString(itmExtensionReasons("Reason")).Trim
                        .NewSegment = Convert.ToBoolean(itmExtensionReasons("New_Segment"))
                        .ApprovalCode = Convert.ToString(itmExtensionReasons("Approval_Code")).Trim
                        ' A null Complete_Indicator reads as False, and a null Time_Stamp reads as
                        ' CalnoRixConstant.MinDate.
                        .CompleteIndicator = If(IsDBNull(itmExtensionReasons("Complete_Indicator")) = True, False, Convert.ToBoolean(itmExtensionReasons("Complete_Indicator")))
                        .TaskID = Convert.ToString(itmExtensionReasons("Task_ID")).Trim
                        .TimeStamp = If(IsDBNull(itmExtensionReasons("Time_Stamp")) = True, CalnoRixConstant.MinDate, Convert.ToDateTime(itmExtensionReasons("Time_Stamp")))
                        ' Loading stays True while every field is copied in and is cleared only
                        ' after the last assignment.
                        .Loading = False
                    End With

                    ' The child goes into the parent's ExtensionReasonsS while the parent's
                    ' Loading flag is still True.
                    .ExtensionReasonsS.Add(objTempAmendmentReasons)
                    objTempAmendmentReasons = Nothing
                Next
                itmExtensionReasons = Nothing
                dstExtensionReasons = Nothing

                'Get all the reasons for the project
                iAmendmentReasons = New AmendmentReasonsDC
                ' This is the same call as the extension-reason fetch, with "AME" passed as the
                ' qualifier argument instead of "EXT".
                dstAmendmentReasons = iAmendmentReasons.LoadRecords(strJobNumber, strCRNumber, strUserID, "AME")
                iAmendmentReasons = Nothing

                'Refresh the whole list
                For Each itmAmendmentReasons In dstAmendmentReasons.Tables(0).Rows

                    ' These rows are mapped exactly as the extension rows above, including the key
                    ' layout and the null handling for Complete_Indicator and Time_Stamp, but they
                    ' go into AmendmentReasonsS.
                    strQualifier = {Convert.ToString(itmAmendmentReasons("Job_Number")).Trim(), _
                                   Convert.ToString(itmAmendmentReasons("CR_Number")).Trim(), _
                                   Convert.ToString(itmAmendmentReasons("User_ID")).Trim(), _
                                   Convert.ToString(itmAmendmentReasons("Qualifier")).Trim(), _
                                   Convert.ToInt32(itmAmendmentReasons("Sequence_Number")).ToString()}


                    objTempAmendmentReasons = New AmendmentReasons(String.Concat(strQualifier))

                    With objTempAmendmentReasons
                        .Loading = True
                        .Key = String.Concat(Convert.ToString(itmAmendmentReasons("Job_Number")).Trim(), _
                                             Convert.ToString(itmAmendmentReasons("CR_Number")).Trim, _
                                             Convert.ToString(itmAmendmentReasons("User_ID")).Trim, _
                                             Convert.ToString(itmAmendmentReasons("Qualifier")).Trim(), _
                                             Convert.ToInt32(itmAmendmentReasons("Sequence_Number")).ToString())
                        .JobNumber = Convert.ToString(itmAmendmentReasons("Job_Number")).Trim()
                        .CRNumber = Convert.ToString(itmAmendmentReasons("CR_Number")).Trim
                        .UserID = Convert.ToString(itmAmendmentReasons("User_ID")).Trim
                        .SequenceNumber = Convert.ToInt32(itmAmendmentReasons("Sequence_Number"))
                        .Qualifier = Convert.ToString(itmAmendmentReasons("Qualifier")).Trim
                        .Reason = Convert.ToString(itmAmendmentReasons("Reason")).Trim
                        .NewSegment = Convert.ToBoolean(itmAmendmentReasons("New_Segment"))
                        .ApprovalCode = Convert.ToString(itmAmendmentReasons("Approval_Code")).Trim
                        .CompleteIndicator = If(IsDBNull(itmAmendmentReasons("Complete_Indicator")) = True, False, Convert.ToBoolean(itmAmendmentReasons("Complete_Indicator")))
                        .TaskID = Convert.ToString(itmAmendmentReasons("Task_ID")).Trim
                        .TimeStamp = If(IsDBNull(itmAmendmentReasons("Time_Stamp")) = True, CalnoRixConstant.MinDate, Convert.ToDateTime(itmAmendmentReasons("Time_Stamp")))
                        .Loading = False
                    End With

                    .AmendmentReasonsS.Add(objTempAmendmentReasons)
                    objTempAmendmentReasons = Nothing
                Next
                itmAmendmentReasons = Nothing
                dstAmendmentReasons = Nothing

                'Get all the update SC's for the project
                iUpdateSC = New UpdatePermitSCInformationDC
                ' This call takes no qualifier, so the keys built below are the three parent
                ' fields plus the sequence number only.
                dstUpdateSC = iUpdateSC.LoadRecords(strJobNumber, strCRNumber, strUserID)
                iUpdateSC = Nothing

                'Refresh the whole list
                For Each itmUpdateSC In dstUpdateSC.Tables(0).Rows

                    Dim strJobNumberS As String = Convert.ToString(itmUpdateSC("Job_Number")).Trim()
                    Dim strCRNumberS As String = Convert.ToString(itmUpdateSC("CR_Number")).Trim
                    Dim strUserIDS As String = Convert.ToString(itmUpdateSC("User_ID")).Trim
                    Dim intSeqS As Int32 = Convert.ToInt32(itmUpdateSC("Sequence_Number"))

                    ' For example, "J1", "C2", "U3" and sequence 2 give the key "J1C2U32".
                    objTempUpdateSC = New UpdatePermitSCInformation(String.Concat(strJobNumberS, strCRNumberS, strUserIDS, intSeqS.ToString()))

                    With objTempUpdateSC

                        .Loading = True
                        .Key = String.Concat(Convert.ToString(itmUpdateSC("Job_Number")).Trim(), _
                                             Convert.ToString(itmUpdateSC("CR_Number")).Trim, _
                                             Convert.ToString(itmUpdateSC("User_ID")).Trim, _
                                             Convert.ToInt32(itmUpdateSC("Sequence_Number")).ToString())
                        .JobNumber = Convert.ToString(itmUpdateSC("Job_Number")).Trim()
                        .CRNumber = Convert.ToString(itmUpdateSC("CR_Number")).Trim
                        .UserID = Convert.ToString(itmUpdateSC("User_ID")).Trim
                        .SequenceNumber = Convert.ToInt32(itmUpdateSC("Sequence_Number"))
                        ' A null summary code or Update_Type column becomes an empty string after
                        ' Convert.ToString and Trim.
                        .UpdateSummaryCode1 = Convert.ToString(itmUpdateSC("Update_Summary_Code_1")).Trim
                        .UpdateSummaryCode2 = Convert.ToString(itmUpdateSC("Update_Summary_Code_2")).Trim
                        .UpdateSummaryCode3 = Convert.ToString(itmUpdateSC("Update_Summary_Code_3")).Trim
                        .UpdateSummaryCode4 = Convert.ToString(itmUpdateSC("Update_Summary_Code_4")).Trim
                        .UpdateSummaryCode5 = Convert.ToString(itmUpdateSC("Update_Summary_Code_5")).Trim
                        .UpdateType = Convert.ToString(itmUpdateSC("Update_Type")).Trim
                        .CompleteIndicator = If(IsDBNull(itmUpdateSC("Complete_Indicator")) = True, False, Convert.ToBoolean(itmUpdateSC("Complete_Indicator")))
                        .TaskID = Convert.ToString(itmUpdateSC("Task_ID")).Trim
                        .TimeStamp = If(IsDBNull(itmUpdateSC("Time_Stamp")) = True, CalnoRixConstant.MinDate, Convert.ToDateTime(itmUpdateSC("Time_Stamp")))
                        .Loading = False

                    End With

                    .SCUpdateInformations.Add(objTempUpdateSC)
                    objTempUpdateSC = Nothing
                Next
                itmUpdateSC = Nothing
                dstUpdateSC = Nothing

                ' The parent's Loading flag is cleared only after all three child collections are
                ' filled.
                .Loading = False
            End With

            ' Because the Add comes after every fetch, an exception anywhere above leaves the list
            ' without this Amendment.
            Me.Add(objTempAmendment)
            structAmendmentS = Nothing

        Catch ex As Exception
            ' The exception is passed on to the caller, so a failed load is not silently ignored.
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Reloads the list in place for the given job, CR and user.
    ''' </summary>
    Public Sub Refresh(ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, _
                       ByVal strUserID As String)

        ' Clearing first keeps repeated refreshes from piling up duplicate amendments. If the Load
        ' that follows throws, the list is left empty.
        MyBase.Clear()
        Call Load(strJobNumber, strCRNumber, strUserID)

    End Sub

    ''' <summary>
    ''' Returning True lets the BindingList Find method route its searches to FindCore.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Returns the index of the first item whose JobNumber, CRNumber and UserID, joined and
    ''' lower-cased, equal the lower-cased key, or -1 when no item matches.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, _
                                          ByVal key As Object) As Integer
        Dim idx As Integer
        Try
            For idx = 0 To Me.Count - 1
                ' The key must be a non-Nothing String in the same joined form Load uses. For
                ' example, "j1c2u3" matches an item holding "J1", "C2" and "U3".
                If Me.Items(idx).JobNumber.ToLower() + Me.Items(idx).CRNumber.ToLower() + Me.Items(idx).UserID.ToLower() = CType(key, String).ToLower() Then
                    Return idx
                End If
            Next idx
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#Region "Methods"

    ''' <summary>
    ''' Returns a detached copy of the matching Amendment rather than the list's own object, so
    ''' changes to the copy do not reach the list.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As Amendment

        ' When no item matches, the caller gets this default-constructed Amendment rather than
        ' Nothing.
        Dim objTempAmendment As New Amendment

        Try
            For Each objAmendment As Amendment In Me
                ' This uses the same case-insensitive joined-key comparison as FindCore.
                If String.Concat(objAmendment.JobNumber.ToLower(), objAmendment.CRNumber.ToLower(), objAmendment.UserID.ToLower()) = CType(key, String).ToLower() Then
                    With objTempAmendment
                        ' Only the header fields are copied, trimmed where they are text. The copy
                        ' gets no Key and no extension reasons, amendment reasons or SC update
                        ' records.
                        .JobNumber = objAmendment.JobNumber.Trim
                        .CRNumber = objAmendment.CRNumber.Trim
                        .UserID = objAmendment.UserID.Trim
                        .NumberOfAmendedFields = objAmendment.NumberOfAmendedFields
                        .PermitValidityExtensionIndicator = objAmendment.PermitValidityExtensionIndicator
                        .CompleteIndicator = objAmendment.CompleteIndicator
                        .TaskID = objAmendment.TaskID.Trim
                        .TimeStamp = objAmendment.TimeStamp
                    End With
                    ' The search stops at the first match, so later items with an equal key are
                    ' never returned.
                    Exit For
                End If
            Next

            Return objTempAmendment

        Catch ex As Exception
            Throw ex
        End Try

    End Function


#End Region

End Class
