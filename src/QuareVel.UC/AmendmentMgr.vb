' Keeps an in-memory keyed collection of Amendment objects, built from the data-access layer for
' one job, CR number and user. GetInstance creates a single shared instance, and its constructor
' runs Load at once. Load reads the amendment record, then fills its extension reasons, amendment
' reasons and SC update information from three further record sets, and only then adds the
' finished Amendment under its composite key. Refresh empties the dictionary and runs Load again,
' which is the only way the shared instance picks up a different job, CR number or user.
Imports QuareVel.Shared.Interfaces
Imports QuareVel.DC
Imports QuareVel.Shared.Structures

''' <summary>
''' Derives from DictionaryBase so entries live in its inner Dictionary; Add, Item and Remove wrap
''' that store with Amendment-typed access.
''' </summary>
Public Class AmendmentMgr
    Inherits System.Collections.DictionaryBase

    ''' <summary>
    ''' Shared across all callers in the application domain; once set, this class never resets it.
    ''' </summary>
    Private Shared mobjAmendmentMgr As AmendmentMgr

    ''' <summary>
    ''' Only the first call's arguments are used: later calls return the existing instance even when
    ''' they pass a different job, CR number or user, so callers must use Refresh to switch records.
    ''' </summary>
    Public Shared Function GetInstance(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As AmendmentMgr
        If mobjAmendmentMgr Is Nothing Then
            mobjAmendmentMgr = New AmendmentMgr(strJobNumber, strCRNumber, strUserID)
        End If

        Return mobjAmendmentMgr

    End Function

    ''' <summary>
    ''' Protected so outside code goes through GetInstance; because construction loads data
    ''' immediately, a failing data-layer call surfaces from GetInstance and leaves the shared field
    ''' unset.
    ''' </summary>
    Protected Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Call Load(strJobNumber, strCRNumber, strUserID)
    End Sub

    ''' <summary>
    ''' Stores the object under obj.Key; the inner Hashtable rejects a duplicate key with an
    ''' ArgumentException, so adding the same key twice without clearing fails.
    ''' </summary>
    Public Sub Add(ByVal obj As Amendment)
        Call Dictionary.Add(obj.Key, obj)
    End Sub

    ''' <summary>
    ''' Returns Nothing when no entry has this key, because the dictionary indexer yields null for a
    ''' missing key.
    ''' </summary>
    Public Function Item(ByVal Key As Object) As Amendment
        Return CType(Dictionary(Key), Amendment)
    End Function

    ''' <summary>
    ''' Removing a key that is not present does nothing.
    ''' </summary>
    Public Sub Remove(ByVal Key As Object)
        Call Dictionary.Remove(Key)
    End Sub

    ''' <summary>
    ''' Adds exactly one Amendment per call, keyed by the trimmed job number, CR number and user ID
    ''' joined with no separator, e.g. 'J1 ', 'C2' and 'U3' give 'J1C2U3'.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Try
            '............................................
            'load the Amendment object.
            'load the AmendmentReasons object.

            'Load and append to the collection object
            'Load the AmendmentReasons object from the database.

            '............................................
            '#1
            'load the Amendment object.
            Dim objDC As IAmendment = New AmendmentDC
            ' Reads the header record as a structure; its string fields are trimmed below before
            ' use.
            Dim strData As structAmendment = objDC.Load(strJobNumber, strCRNumber, strUserID)
            objDC = Nothing

            'Create the object.
            Dim obj As New Amendment(strData.JobNumber.Trim & strData.CRNumber.Trim & strData.UserID.Trim)

            With obj
                ' Loading stays True across the whole block, including the three child loads, and
                ' is set False only at the end once every child collection is filled.
                .Loading = True

                .Key = strData.JobNumber.Trim & strData.CRNumber.Trim & strData.UserID.Trim
                .JobNumber = strData.JobNumber.Trim
                .CRNumber = strData.CRNumber.Trim
                .UserID = strData.UserID.Trim
                .NumberOfAmendedFields = strData.NumberOfAmendedFields
                .PermitValidityExtensionIndicator = strData.PermitValidityExtensionIndicator
                .CompleteIndicator = strData.CompleteIndicator
                .TaskID = strData.TaskID.Trim
                .TimeStamp = strData.TimeStamp

                '............................................
                '#2
                'load the AmendmentReasons object.
                '#2.1
                'at the extension reason.
                Dim objDC1 As IAmendmentReasons = New AmendmentReasonsDC
                ' Rows for the extension reasons are selected by the qualifier passed here; the
                ' amendment reasons below use the same call with a different qualifier.
                Dim ds As DataSet = objDC1.LoadRecords(strJobNumber, strCRNumber, strUserID, "EXT")
                objDC1 = Nothing

                Dim row As DataRow
                ' Only the first table of the returned set is read; an empty table leaves the
                ' collection empty.
                For Each row In ds.Tables(0).Rows

                    'Create the object.
                    Dim obj1 As New AmendmentReasons(row("Job_Number").ToString.Trim & row("CR_Number").ToString.Trim & row("User_ID").ToString.Trim & row("Qualifier").ToString.Trim & CType(row("Sequence_Number"), Integer).ToString)

                    With obj1
                        .Loading = True

                        ' The child key adds the qualifier and the sequence number to the parent
                        ' key, e.g. job 'J1', CR 'C2', user 'U3', qualifier 'EXT' and sequence 4
                        ' give 'J1C2U3EXT4'.
                        .Key = row("Job_Number").ToString.Trim & row("CR_Number").ToString.Trim & row("User_ID").ToString.Trim & row("Qualifier").ToString.Trim & CType(row("Sequence_Number"), Integer).ToString
                        ' Unlike the key above, which is built with ToString, these direct casts
                        ' throw InvalidCastException if the column holds DBNull.
                        .JobNumber = CType(row("Job_Number"), String).Trim
                        .CRNumber = CType(row("CR_Number"), String).Trim
                        .UserID = CType(row("User_ID"), String).Trim
                        .SequenceNumber = CType(row("Sequence_Number"), Integer)
                        .Qualifier = CType(row("Qualifier"), String).Trim
                        .Reason = CType(row("Reason"), String).Trim
                        .NewSegment = CType(row("New_Segment"), Boolean)
                        .ApprovalCode = CType(row("Approval_Code"), String).Trim

                        ' Complete_Indicator and Time_Stamp are the only columns checked for
                        ' DBNull; a null completion flag reads as False.
                        If IsDBNull(row("Complete_Indicator")) Then
                            .CompleteIndicator = False
                        Else
                            .CompleteIndicator = CType(row("Complete_Indicator"), Boolean)
                        End If
                        .TaskID = CType(row("Task_ID"), String).Trim
                        ' A null time stamp is replaced by the shared minimum-date constant, so
                        ' TimeStamp is always assigned a value.
                        If IsDBNull(row("Time_Stamp")) Then
                            .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                        Else
                            .TimeStamp = CType(row("Time_Stamp"), DateTime)
                        End If

                        .Loading = False
                    End With

                    'Add to the collection object.
                    obj.ExtensionReasonsS.Add(obj1)
                    obj1 = Nothing
                Next

                row = Nothing
                ds = Nothing

                '............................................
                '#2.2
                'at the amendment reasons.
                Dim objDC2 As IAmendmentReasons = New AmendmentReasonsDC
                ' Uses the same column mapping as the extension reasons, but these rows go into
                ' AmendmentReasonsS instead of ExtensionReasonsS.
                Dim ds1 As DataSet = objDC2.LoadRecords(strJobNumber, strCRNumber, strUserID, "AME")
                objDC2 = Nothing

                Dim row1 As DataRow
                For Each row1 In ds1.Tables(0).Rows

                    'Create the object
                    Dim obj2 As New AmendmentReasons(row1("Job_Number").ToString.Trim & row1("CR_Number").ToString.Trim & row1("User_ID").ToString.Trim & row1("Qualifier").ToString.Trim & CType(row1("Sequence_Number"), Integer).ToString)

                    With obj2
                        .Loading = True

                        .Key = row1("Job_Number").ToString.Trim & row1("CR_Number").ToString.Trim & row1("User_ID").ToString.Trim & row1("Qualifier").ToString.Trim & CType(row1("Sequence_Number"), Integer).ToString
                        .JobNumber = CType(row1("Job_Number"), String).Trim
                        .CRNumber = CType(row1("CR_Number"), String).Trim
                        .UserID = CType(row1("User_ID"), String).Trim
                        .SequenceNumber = CType(row1("Sequence_Number"), Integer)
                        .Qualifier = CType(row1("Qualifier"), String).Trim
                        .Reason = CType(row1("Reason"), String).Trim
                        .NewSegment = CType(row1("New_Segment"), Boolean)
                        .ApprovalCode = CType(row1("Approval_Code"), String).Trim

                        If IsDBNull(row1("Complete_Indicator")) Then
                            .CompleteIndicator = False
                        Else
                            .CompleteIndicator = CType(row1("Complete_Indicator"), Boolean)
                        End If
                        .TaskID = CType(row1("Task_ID"), String).Trim
                        If IsDBNull(row1("Time_Stamp")) Then
                            .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                        Else
                            .TimeStamp = CType(row1("Time_Stamp"), DateTime)
                        End If

                        .Loading = False
                    End With

                    'Add to the collection object.
                    obj.AmendmentReasonsS.Add(obj2)
                    obj2 = Nothing
                Next

                row1 = Nothing
                ds1 = Nothing

                '............................................
                '#3
                'load the UpdatePermitSCInformation object.
                Dim objDC3 As IUpdatePermitSCInformation = New UpdatePermitSCInformationDC
                ' SC update rows are selected by job, CR number and user only, with no qualifier.
                Dim ds2 As DataSet = objDC3.LoadRecords(strJobNumber, strCRNumber, strUserID)
                objDC3 = Nothing

                Dim row2 As DataRow
                For Each row2 In ds2.Tables(0).Rows

                    'Create the object
                    Dim obj3 As New UpdatePermitSCInformation(CType(row2("Job_Number"), String).Trim & CType(row2("CR_Number"), String).Trim & CType(row2("User_ID"), String).Trim & CType(row2("Sequence_Number"), Integer).ToString)

                    With obj3
                        .Loading = True

                        ' This key has no qualifier, e.g. 'J1', 'C2' and 'U3' with sequence 2 give
                        ' 'J1C2U32'.
                        .Key = CType(row2("Job_Number"), String).Trim & CType(row2("CR_Number"), String).Trim & CType(row2("User_ID"), String).Trim & CType(row2("Sequence_Number"), Integer).ToString
                        .JobNumber = CType(row2("Job_Number"), String).Trim
                        .CRNumber = CType(row2("CR_Number"), String).Trim
                        .UserID = CType(row2("User_ID"), String).Trim
                        .SequenceNumber = CType(row2("Sequence_Number"), Integer)
                        ' The five summary codes and the update type are cast directly, so each of
                        ' these columns must hold a non-null value.
                        .UpdateSummaryCode1 = CType(row2("Update_Summary_Code_1"), String).Trim
                        .UpdateSummaryCode2 = CType(row2("Update_Summary_Code_2"), String).Trim
                        .UpdateSummaryCode3 = CType(row2("Update_Summary_Code_3"), String).Trim
                        .UpdateSummaryCode4 = CType(row2("Update_Summary_Code_4"), String).Trim
                        .UpdateSummaryCode5 = CType(row2("Update_Summary_Code_5"), String).Trim
                        .UpdateType = CType(row2("Update_Type"), String).Trim

                        If IsDBNull(row2("Complete_Indicator")) Then
                            .CompleteIndicator = False
                        Else
                            .CompleteIndicator = CType(row2("Complete_Indicator"), Boolean)
                        End If
                        .TaskID = CType(row2("Task_ID"), String).Trim
                        If IsDBNull(row2("Time_Stamp")) Then
                            .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                        Else
                            .TimeStamp = CType(row2("Time_Stamp"), DateTime)
                        End If

                        .Loading = False
                    End With

                    'Add to the collection object.
                    obj.SCUpdateInformations.Add(obj3)
                    obj3 = Nothing
                Next

                row2 = Nothing
                ds2 = Nothing

                ' Ends the parent's loading phase only after all children are attached.
                .Loading = False
            End With

            'Add to the collection object
            Call Add(obj)

            strData = Nothing
        Catch ex As Exception
            ' Any failure from the data layer or a cast propagates to the caller; nothing is added
            ' to the dictionary in that case, since Add is the last step.
            Throw (ex)
        End Try

    End Sub

    ''' <summary>
    ''' Clears first so that Add does not collide with the existing entry's key during the reload;
    ''' if Load then fails, the collection is left empty.
    ''' </summary>
    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Call Dictionary.Clear()

        Call Load(strJobNumber, strCRNumber, strUserID)
    End Sub

End Class
