' Builds a list holding one fully populated amendment, assembled from several data-access classes
' for a given job number, CR number and user ID. Load first reads the amendment's own fields into
' a structure. It then reads reason rows with qualifier EXT and with qualifier AME, and
' update-summary rows, attaching each to one of the amendment's child collections before adding
' the amendment to the list. Refresh clears the list and repeats that load. FindCore and GetItem
' locate an entry by comparing the lowercased concatenation of job, CR and user against a key.
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports QuareVel.DC
Imports CalnoRix.Utilities

''' <summary>
''' After a load the list holds exactly one Amendment, because Load adds a single item per call.
''' </summary>
Public Class Amendments
    Inherits List(Of Amendment)

#Region "Constructors"

    ''' <summary>
    ''' Passing blnLoad as False yields an empty list, which Refresh can fill later with the same
    ''' three arguments.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        If blnLoad Then
            Load(strJobNumber, strCRNumber, strUserID)
        End If
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' The amendment is built before any child rows are read, because the three row loops add into
    ''' its collections. It joins the list only at the very end, so an exception from any data call
    ''' or conversion leaves the list without it.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Try
            Dim iAmendment As IAmendment

            iAmendment = New AmendmentDC
            ' The queries use the arguments as passed, but every stored string comes from the
            ' returned structure and is trimmed. For example, parts "J1 ", "CR9" and "U " give the
            ' key "J1CR9U".
            Dim sAmendment As structAmendment = iAmendment.Load(strJobNumber, strCRNumber, strUserID)
            iAmendment = Nothing

            'Amendment
            Dim oAmendment As Amendment
            oAmendment = New Amendment(sAmendment.JobNumber.Trim() & sAmendment.CRNumber.Trim() & sAmendment.UserID.Trim())
            With oAmendment
                ' Loading is set to True before the property assignments and reset to False after
                ' the last one, so the object is marked as being populated throughout.
                .Loading = True
                .Key = sAmendment.JobNumber.Trim() & sAmendment.CRNumber.Trim() & sAmendment.UserID.Trim()
                .JobNumber = sAmendment.JobNumber.Trim()
                .CRNumber = sAmendment.CRNumber.Trim()
                .UserID = sAmendment.UserID.Trim()
                .NumberOfAmendedFields = sAmendment.NumberOfAmendedFields
                .PermitValidityExtensionIndicator = sAmendment.PermitValidityExtensionIndicator
                .CompleteIndicator = sAmendment.CompleteIndicator
                .TaskID = sAmendment.TaskID.Trim()
                .TimeStamp = sAmendment.TimeStamp
                .Loading = False
            End With

            Dim iAmendmentReasons As IAmendmentReasons
            Dim dsAmendmentReasons As DataSet

            'load amendmentreasons where qualifier = EXT
            iAmendmentReasons = New AmendmentReasonsDC
            ' Only the first table of the returned DataSet is read. Its rows are attached to
            ' ExtensionReasonsS in the order the DataSet returns them.
            dsAmendmentReasons = iAmendmentReasons.LoadRecords(strJobNumber, strCRNumber, strUserID, "EXT")
            iAmendmentReasons = Nothing
            For Each dr As DataRow In dsAmendmentReasons.Tables(0).Rows
                ' The key is the trimmed parts joined, for example "J1CR9UEXT2" for sequence 2.
                Dim strKey As String = Convert.ToString(dr("Job_Number")).Trim & _
                    Convert.ToString(dr("CR_Number")).Trim & _
                    Convert.ToString(dr("User_ID")).Trim & _
                    Convert.ToString(dr("Qualifier")).Trim & _
                    Convert.ToInt32(dr("Sequence_Number")).ToString

                ' The same key expression is passed to the constructor and assigned to Key, so a
                ' change to the key format must be made in both places.
                Dim oAmendmentReasons As New AmendmentReasons(strKey)
                With oAmendmentReasons
                    .Loading = True
                    .Key = Convert.ToString(dr("Job_Number")).Trim & _
                        Convert.ToString(dr("CR_Number")).Trim & _
                        Convert.ToString(dr("User_ID")).Trim & _
                        Convert.ToString(dr("Qualifier")).Trim & _
                        Convert.ToInt32(dr("Sequence_Number")).ToString
                    .JobNumber = Convert.ToString(dr("Job_Number")).Trim
                    .CRNumber = Convert.ToString(dr("CR_Number")).Trim
                    .UserID = Convert.ToString(dr("User_ID")).Trim
                    .SequenceNumber = Convert.ToInt32(dr("Sequence_Number"))
                    .Qualifier = Convert.ToString(dr("Qualifier")).Trim
                    .Reason = Convert.ToString(dr("Reason")).Trim
                    ' Convert.ToString turns a null column into an empty string, but New_Segment
                    ' and Sequence_Number are converted without a DBNull check. A null in either
                    ' makes the conversion throw, and that exception ends Load.
                    .NewSegment = Convert.ToBoolean(dr("New_Segment"))
                    .ApprovalCode = Convert.ToString(dr("Approval_Code")).Trim
                    ' A null Complete_Indicator becomes False, and a null Time_Stamp becomes
                    ' CalnoRixConstant.MinDate().
                    If IsDBNull(dr("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(dr("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(dr("Task_ID")).Trim
                    If IsDBNull(dr("Time_Stamp")) Then
                        .TimeStamp = CalnoRixConstant.MinDate()
                    Else
                        .TimeStamp = Convert.ToDateTime(dr("Time_Stamp"))
                    End If
                    .Loading = False
                End With
                oAmendment.ExtensionReasonsS.Add(oAmendmentReasons)
                oAmendmentReasons = Nothing
            Next dr
            dsAmendmentReasons = Nothing

            'load amendmentreasons where qualifier = AME
            iAmendmentReasons = New AmendmentReasonsDC
            ' The mapping mirrors the EXT loop above, but these rows go into AmendmentReasonsS.
            ' Keep the two loops in step when columns change.
            dsAmendmentReasons = iAmendmentReasons.LoadRecords(strJobNumber, strCRNumber, strUserID, "AME")
            iAmendmentReasons = Nothing
            For Each dr As DataRow In dsAmendmentReasons.Tables(0).Rows
                Dim strKey As String = Convert.ToString(dr("Job_Number")).Trim & _
                    Convert.ToString(dr("CR_Number")).Trim & _
                    Convert.ToString(dr("User_ID")).Trim & _
                    Convert.ToString(dr("Qualifier")).Trim & _
                    Convert.ToInt32(dr("Sequence_Number")).ToString

                Dim oAmendmentReasons As New AmendmentReasons(strKey)
                With oAmendmentReasons
                    .Loading = True
                    .Key = Convert.ToString(dr("Job_Number")).Trim & _
                        Convert.ToString(dr("CR_Number")).Trim & _
                        Convert.ToString(dr("User_ID")).Trim & _
                        Convert.ToString(dr("Qualifier")).Trim & _
                        Convert.ToInt32(dr("Sequence_Number")).ToString
                    .JobNumber = Convert.ToString(dr("Job_Number")).Trim
                    .CRNumber = Convert.ToString(dr("CR_Number")).Trim
                    .UserID = Convert.ToString(dr("User_ID")).Trim
                    .SequenceNumber = Convert.ToInt32(dr("Sequence_Number"))
                    .Qualifier = Convert.ToString(dr("Qualifier")).Trim
                    .Reason = Convert.ToString(dr("Reason")).Trim
                    .NewSegment = Convert.ToBoolean(dr("New_Segment"))
                    .ApprovalCode = Convert.ToString(dr("Approval_Code")).Trim
                    If IsDBNull(dr("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(dr("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(dr("Task_ID")).Trim
                    If IsDBNull(dr("Time_Stamp")) Then
                        .TimeStamp = CalnoRixConstant.MinDate()
                    Else
                        .TimeStamp = Convert.ToDateTime(dr("Time_Stamp"))
                    End If
                    .Loading = False
                End With
                oAmendment.AmendmentReasonsS.Add(oAmendmentReasons)
                oAmendmentReasons = Nothing
            Next dr
            dsAmendmentReasons = Nothing

            'PermitUpdateSummary
            Dim dsUpdateSummary As DataSet

            Dim iUpdateSummary As IUpdatePermitSCInformation
            iUpdateSummary = New UpdatePermitSCInformationDC
            ' Update-summary rows have no qualifier, so their key is job, CR, user and sequence
            ' only, for example "J1CR9U3" for sequence 3.
            dsUpdateSummary = iUpdateSummary.LoadRecords(strJobNumber, strCRNumber, strUserID)
            iUpdateSummary = Nothing
            For Each dr As DataRow In dsUpdateSummary.Tables(0).Rows
                Dim strKey As String = Convert.ToString(dr("Job_Number")).Trim & _
                    Convert.ToString(dr("CR_Number")).Trim & _
                    Convert.ToString(dr("User_ID")).Trim & _
                    Convert.ToInt32(dr("Sequence_Number")).ToString

                Dim oUpdateingSummary As New UpdatePermitSCInformation(strKey)
                With oUpdateingSummary
                    .Loading = True
                    .Key = Convert.ToString(dr("Job_Number")).Trim & _
                        Convert.ToString(dr("CR_Number")).Trim & _
                        Convert.ToString(dr("User_ID")).Trim & _
                        Convert.ToInt32(dr("Sequence_Number")).ToString
                    .JobNumber = Convert.ToString(dr("Job_Number")).Trim
                    .CRNumber = Convert.ToString(dr("CR_Number")).Trim
                    .UserID = Convert.ToString(dr("User_ID")).Trim
                    .SequenceNumber = Convert.ToInt32(dr("Sequence_Number"))
                    ' The five summary code columns map one-to-one onto the five properties, each
                    ' trimmed.
                    .UpdateSummaryCode1 = Convert.ToString(dr("Update_Summary_Code_1")).Trim
                    .UpdateSummaryCode2 = Convert.ToString(dr("Update_Summary_Code_2")).Trim
                    .UpdateSummaryCode3 = Convert.ToString(dr("Update_Summary_Code_3")).Trim
                    .UpdateSummaryCode4 = Convert.ToString(dr("Update_Summary_Code_4")).Trim
                    .UpdateSummaryCode5 = Convert.ToString(dr("Update_Summary_Code_5")).Trim
                    .UpdateType = Convert.ToString(dr("Update_Type")).Trim
                    If IsDBNull(dr("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(dr("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(dr("Task_ID")).Trim
                    If IsDBNull(dr("Time_Stamp")) Then
                        .TimeStamp = CalnoRixConstant.MinDate()
                    Else
                        .TimeStamp = Convert.ToDateTime(dr("Time_Stamp"))
                    End If
                    .Loading = False
                End With
                oAmendment.SCUpdateInformations.Add(oUpdateingSummary)
                oUpdateingSummary = Nothing
            Next dr
            dsUpdateSummary = Nothing

            ' Reached only if the amendment and all three child row sets were read without an
            ' exception.
            Me.Add(oAmendment)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The list is cleared before reloading, so if Load throws, the list is left empty rather than
    ''' holding the old amendment.
    ''' </summary>
    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Clear()
        Load(strJobNumber, strCRNumber, strUserID)
    End Sub

    ''' <summary>
    ''' Returns True to pair with FindCore below.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Scans the list from index 0 and returns the first index whose lowercased JobNumber, CRNumber
    ''' and UserID, joined together, equal the lowercased key. It returns -1 when nothing matches.
    ''' The prop argument is not used. The key must be a String, and a Nothing key makes ToLower
    ''' throw. For example, key "j1cr9u" matches an item with JobNumber "J1", CRNumber "CR9" and
    ''' UserID "U".
    ''' </summary>
    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer

        Dim i As Integer

        Try
            While i < Me.Count
                ' No trimming happens here, so a match relies on the stored parts already being
                ' trimmed, as Load does.
                If Me.Item(i).JobNumber.ToLower & Me.Item(i).CRNumber.ToLower & Me.Item(i).UserID.ToLower = CType(key, String).ToLower Then Return i
                i += 1
            End While

            Return -1

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Returns a new Amendment carrying copies of the matching item's scalar fields, not the stored
    ''' instance. Key and the child collections are not copied, and changes to the result do not
    ''' reach the list. With no match, the caller gets a default new Amendment, never Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As Amendment

        Dim oAmendment As New Amendment()

        Try
            For Each Amendment As Amendment In Me
                ' Nothing entries, which List permits, are skipped instead of causing a
                ' NullReferenceException.
                If Amendment IsNot Nothing Then
                    If Amendment.JobNumber.ToLower & Amendment.CRNumber.ToLower & Amendment.UserID.ToLower = CType(key, String).ToLower Then
                        oAmendment.JobNumber = Amendment.JobNumber.Trim
                        oAmendment.CRNumber = Amendment.CRNumber.Trim
                        oAmendment.UserID = Amendment.UserID.Trim
                        oAmendment.NumberOfAmendedFields = Amendment.NumberOfAmendedFields
                        oAmendment.PermitValidityExtensionIndicator = Amendment.PermitValidityExtensionIndicator
                        oAmendment.CompleteIndicator = Amendment.CompleteIndicator
                        oAmendment.TaskID = Amendment.TaskID.Trim
                        oAmendment.TimeStamp = Amendment.TimeStamp
                        ' The first match wins, so if several entries share the same key, later
                        ' ones are never returned.
                        Exit For
                    End If
                End If
            Next
            Return oAmendment

        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

End Class
