Imports System.ComponentModel
Imports TradEConnectUC.Shared
Imports QuareVel.Shared.Interfaces
Imports System.Collections.Generic
Imports CalnoRix.Utilities

' Namespace UC Start
''' <summary>
''' Holds the loaded reasons keyed by job, CR, user, qualifier and sequence. With blnLoad False
''' it starts empty until Refresh is called.
''' </summary>
Public Class AmendmentReasonsMgr
    Inherits DictionaryBase

#Region "Declaration and Instantiation"
    ' Module level variables
    Private Shared mobjAmendmentReasonsMgr As AmendmentReasonsMgr
#End Region

#Region "Constructors"
    ' Constructors
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strQualifier As String, Optional ByVal blnLoad As Boolean = True)
        ' If blnLoad is true then load the records.
        If blnLoad Then Load(strJobNumber, strCRNumber, strUserID, strQualifier)
    End Sub
#End Region

#Region "Methods"
    Public Sub Add(ByVal obj As AmendmentReasons)
        ' DictionaryBase throws ArgumentException on a duplicate key. Two rows that share job,
        ' CR, user, qualifier and sequence stop Load, and the rows added before that one stay
        ' in the collection.
        Dictionary.Add(obj.Key, obj)
    End Sub

    ''' <summary>
    ''' Returns Nothing when the key is absent. The key must include the Qualifier as built in
    ''' Load.
    ''' </summary>
    Public Function Item(ByVal Key As Object) As AmendmentReasons
        Return CType(Dictionary(Key), AmendmentReasons)
    End Function

    ''' <summary>
    ''' Removing a key that is not present does nothing.
    ''' </summary>
    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub

    ' Load the records for the passed keys.
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strQualifier As String)
        ' Only the first table of the returned DataSet is read. When it has no rows, the
        ' collection stays empty.
        Dim objAmendmentReasons As IAmendmentReasons
        Dim dsAmendmentReasons As DataSet
        Dim mobjAmendmentReasons As AmendmentReasons

        Try
            ' Call the business object for the result set.
            objAmendmentReasons = New QuareVel.DC.AmendmentReasonsDC
            dsAmendmentReasons = objAmendmentReasons.LoadRecords(strJobNumber, strCRNumber, strUserID, strQualifier)
            objAmendmentReasons = Nothing

            ' Loop through the result set and create the key.
            For Each drAmendmentReasons As DataRow In dsAmendmentReasons.Tables(0).Rows
                Dim JobNumber As String = Convert.ToString(drAmendmentReasons("Job_Number")).Trim
                Dim CRNumber As String = Convert.ToString(drAmendmentReasons("CR_Number")).Trim
                Dim UserID As String = Convert.ToString(drAmendmentReasons("User_ID")).Trim
                ' A DBNull Sequence_Number cannot be converted to Int32 and aborts the whole
                ' load. The text columns read as empty strings instead.
                Dim SequenceNumber As Integer = Convert.ToInt32(drAmendmentReasons("Sequence_Number"))
                mobjAmendmentReasons = New AmendmentReasons(JobNumber & CRNumber & UserID & SequenceNumber.ToString)
                ' Key adds Qualifier between UserID and the sequence number, but the
                ' constructor value and the FindCore and GetItem lookups leave it out. A row
                ' with job "J1", CR "C2", user "U3", qualifier "AME" and sequence 4 is stored
                ' under "J1C2U3AME4", while GetItem and FindCore match it with "j1c2u34" in
                ' any case.
                With mobjAmendmentReasons
                    ' Loading is set before the field assignments and cleared after them. If a
                    ' conversion in between throws, the object is never added.
                    .Loading = True
                    ' Assign the object values after the creating the object.
                    .Key = Convert.ToString(drAmendmentReasons("Job_Number")).Trim & _
                           Convert.ToString(drAmendmentReasons("CR_Number")).Trim & _
                           Convert.ToString(drAmendmentReasons("User_ID")).Trim & _
                           Convert.ToString(drAmendmentReasons("Qualifier")) & _
                           Convert.ToInt32(drAmendmentReasons("Sequence_Number")).ToString

                    .JobNumber = Convert.ToString(drAmendmentReasons("Job_Number")).Trim
                    .CRNumber = Convert.ToString(drAmendmentReasons("CR_Number")).Trim
                    .UserID = Convert.ToString(drAmendmentReasons("User_ID")).Trim
                    .SequenceNumber = Convert.ToInt32(drAmendmentReasons("Sequence_Number"))
                    ' Qualifier and Reason are not trimmed here, unlike in the other two
                    ' loaders. A padded qualifier keeps its padding in both Key and Qualifier.
                    .Qualifier = Convert.ToString(drAmendmentReasons("Qualifier"))
                    .Reason = Convert.ToString(drAmendmentReasons("Reason"))
                    ' DBNull flags load as False and a DBNull Time_Stamp loads as
                    ' CalnoRixConstant.MinDate, so these properties are always set.
                    If IsDBNull(drAmendmentReasons("New_Segment")) Then
                        .NewSegment = False
                    Else
                        .NewSegment = Convert.ToBoolean(drAmendmentReasons("New_Segment"))
                    End If
                    .ApprovalCode = Convert.ToString(drAmendmentReasons("Approval_Code"))
                    If IsDBNull(drAmendmentReasons("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(drAmendmentReasons("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(drAmendmentReasons("Task_ID")).Trim
                    If IsDBNull(drAmendmentReasons("Time_Stamp")) Then
                        .TimeStamp = CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = Convert.ToDateTime(drAmendmentReasons("Time_Stamp"))
                    End If
                    .Loading = False
                End With

                ' Add the object to the collection.
                Add(mobjAmendmentReasons)
            Next
            dsAmendmentReasons = Nothing
        Catch ue As Exception
            ' Rethrow the exception.
            Throw ue
        End Try
    End Sub

    ' Refresh the collection based on a different key.
    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strQualifier As String)
        ' Clear this manager and load a new collection for the passed keys.
        Dictionary.Clear()
        ' The dictionary is cleared before loading. If Load throws, the manager is left empty
        ' or holding only the rows read before the failure.
        Load(strJobNumber, strCRNumber, strUserID, strQualifier)
    End Sub
#End Region

End Class

''' <summary>
''' A bindable list of the same rows. Order follows the rows of the first table returned by
''' LoadRecords.
''' </summary>
Public Class AmendmentReasonsList
    Inherits BindingList(Of AmendmentReasons)

#Region "Constructors"
    ' Constructors
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strQualifier As String, Optional ByVal blnLoad As Boolean = True)
        ' If blnLoad is true then load the records.
        If blnLoad Then Load(strJobNumber, strCRNumber, strUserID, strQualifier)
    End Sub
#End Region

#Region "Methods"
    ' Load the records for the passed key.
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strQualifier As String)
        Dim objAmendmentReasons As IAmendmentReasons
        Dim dsAmendmentReasons As DataSet
        Dim mobjAmendmentReasons As AmendmentReasons

        Try
            ' Call the business object for the result set.
            objAmendmentReasons = New QuareVel.DC.AmendmentReasonsDC
            dsAmendmentReasons = objAmendmentReasons.LoadRecords(strJobNumber, strCRNumber, strUserID, strQualifier)
            objAmendmentReasons = Nothing

            ' Loop through the result set and create the key.
            For Each drAmendmentReasons As DataRow In dsAmendmentReasons.Tables(0).Rows
                Dim JobNumber As String = Convert.ToString(drAmendmentReasons("Job_Number")).Trim
                Dim CRNumber As String = Convert.ToString(drAmendmentReasons("CR_Number")).Trim
                Dim UserID As String = Convert.ToString(drAmendmentReasons("User_ID")).Trim
                Dim SequenceNumber As Integer = Convert.ToInt32(drAmendmentReasons("Sequence_Number"))

                mobjAmendmentReasons = New AmendmentReasons(JobNumber & CRNumber & UserID & SequenceNumber.ToString)
                With mobjAmendmentReasons
                    .Loading = True
                    ' Assign the object values after the creating the object.
                    .Key = Convert.ToString(drAmendmentReasons("Job_Number")).Trim & _
                           Convert.ToString(drAmendmentReasons("CR_Number")).Trim & _
                           Convert.ToString(drAmendmentReasons("User_ID")).Trim & _
                           Convert.ToString(drAmendmentReasons("Qualifier")).Trim & _
                           Convert.ToInt32(drAmendmentReasons("Sequence_Number")).ToString

                    .JobNumber = Convert.ToString(drAmendmentReasons("Job_Number")).Trim
                    .CRNumber = Convert.ToString(drAmendmentReasons("CR_Number")).Trim
                    .UserID = Convert.ToString(drAmendmentReasons("User_ID")).Trim
                    .SequenceNumber = Convert.ToInt32(drAmendmentReasons("Sequence_Number"))
                    ' Qualifier and Reason are trimmed here, and so is the Qualifier part of
                    ' Key, so the two agree on padded data.
                    .Qualifier = Convert.ToString(drAmendmentReasons("Qualifier")).Trim
                    .Reason = Convert.ToString(drAmendmentReasons("Reason")).Trim
                    If IsDBNull(drAmendmentReasons("New_Segment")) Then
                        .NewSegment = False
                    Else
                        .NewSegment = Convert.ToBoolean(drAmendmentReasons("New_Segment"))
                    End If
                    .ApprovalCode = Convert.ToString(drAmendmentReasons("Approval_Code"))
                    If IsDBNull(drAmendmentReasons("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(drAmendmentReasons("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(drAmendmentReasons("Task_ID")).Trim
                    If IsDBNull(drAmendmentReasons("Time_Stamp")) Then
                        .TimeStamp = CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = Convert.ToDateTime(drAmendmentReasons("Time_Stamp"))
                    End If
                    .Loading = False
                End With

                ' Add the object to the collection.
                MyBase.Add(mobjAmendmentReasons)
            Next
            dsAmendmentReasons = Nothing
        Catch ue As Exception
            ' Rethrow the exception.
            Throw ue
        End Try
    End Sub

    ' Refresh the collection based on a different key.
    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strQualifier As String)
        ' Clear this list and load a new collection for the passed keys.
        MyBase.Clear()
        ' The list is cleared before loading. If Load throws, it is left empty or partly
        ' filled, and bound controls are notified of both changes.
        Load(strJobNumber, strCRNumber, strUserID, strQualifier)
    End Sub
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            ' True lets BindingList.Find reach FindCore. Without it, Find throws
            ' NotSupportedException.
            Return True
        End Get
    End Property

    Protected Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Try
            Dim i As Integer
            While (i < Count)
                ' The PropertyDescriptor is ignored. The match is always on lowercased
                ' JobNumber, CRNumber, UserID and SequenceNumber joined with no separators, so
                ' different splits of the same characters compare equal.
                If Items(i).JobNumber.ToLower + Items(i).CRNumber.ToLower + Items(i).UserID.ToLower + Items(i).SequenceNumber.ToString.ToLower = CStr(key).ToLower Then
                    Return i
                End If
                i = (i + 1)
            End While

            ' -1 is the BindingList convention for no match.
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Returns a new object with field values copied from the first match, so changes to the
    ''' result do not reach the list. With no match, a default-constructed object is returned
    ''' rather than Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As AmendmentReasons
        Dim mobjAmendmentReasons As New AmendmentReasons
        Try
            For Each tmpAmendmentReasons As AmendmentReasons In Me
                If tmpAmendmentReasons.JobNumber.ToLower + tmpAmendmentReasons.CRNumber.ToLower + tmpAmendmentReasons.UserID.ToLower + tmpAmendmentReasons.SequenceNumber.ToString.ToLower = CStr(key).ToLower Then
                    ' JobNumber, CRNumber and UserID are trimmed on copy. The other fields are
                    ' copied as stored.
                    mobjAmendmentReasons.JobNumber = tmpAmendmentReasons.JobNumber.Trim
                    mobjAmendmentReasons.CRNumber = tmpAmendmentReasons.CRNumber.Trim
                    mobjAmendmentReasons.UserID = tmpAmendmentReasons.UserID.Trim
                    mobjAmendmentReasons.SequenceNumber = tmpAmendmentReasons.SequenceNumber
                    mobjAmendmentReasons.Qualifier = tmpAmendmentReasons.Qualifier
                    mobjAmendmentReasons.Reason = tmpAmendmentReasons.Reason
                    mobjAmendmentReasons.NewSegment = tmpAmendmentReasons.NewSegment
                    mobjAmendmentReasons.ApprovalCode = tmpAmendmentReasons.ApprovalCode
                    mobjAmendmentReasons.CompleteIndicator = tmpAmendmentReasons.CompleteIndicator
                    mobjAmendmentReasons.TaskID = tmpAmendmentReasons.TaskID
                    mobjAmendmentReasons.TimeStamp = tmpAmendmentReasons.TimeStamp
                    Exit For
                End If
            Next
            Return mobjAmendmentReasons
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class

''' <summary>
''' A plain list of the same rows that supports filtering by qualifier and merging. The
''' parameterless constructor creates the empty lists used by those operations.
''' </summary>
Public Class AmendmentReasonsS
    Inherits List(Of AmendmentReasons)

#Region "Constructors"
    ' Constructors
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strQualifier As String, Optional ByVal blnLoad As Boolean = True)
        ' If blnLoad is true then load the records.
        If blnLoad Then Load(strJobNumber, strCRNumber, strUserID, strQualifier)
    End Sub
    ''' <summary>
    ''' Creates an empty list without calling LoadRecords.
    ''' </summary>
    Public Sub New()
    End Sub
#End Region

#Region "Methods"
    ' Load the records for the passed key.
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strQualifier As String)
        Dim objAmendmentReasons As IAmendmentReasons
        Dim dsAmendmentReasons As DataSet
        Dim mobjAmendmentReasons As AmendmentReasons

        Try
            ' Call the business object for the result set.
            objAmendmentReasons = New QuareVel.DC.AmendmentReasonsDC
            dsAmendmentReasons = objAmendmentReasons.LoadRecords(strJobNumber, strCRNumber, strUserID, strQualifier)
            objAmendmentReasons = Nothing

            ' Loop through the result set and create the key.
            For Each drAmendmentReasons As DataRow In dsAmendmentReasons.Tables(0).Rows
                Dim JobNumber As String = Convert.ToString(drAmendmentReasons("Job_Number")).Trim
                Dim CRNumber As String = Convert.ToString(drAmendmentReasons("CR_Number")).Trim
                Dim UserID As String = Convert.ToString(drAmendmentReasons("User_ID")).Trim
                Dim SequenceNumber As Integer = Convert.ToInt32(drAmendmentReasons("Sequence_Number"))

                mobjAmendmentReasons = New AmendmentReasons(JobNumber & CRNumber & UserID & SequenceNumber.ToString)
                With mobjAmendmentReasons
                    .Loading = True
                    ' Assign the object values after the creating the object.
                    .Key = Convert.ToString(drAmendmentReasons("Job_Number")).Trim & _
                           Convert.ToString(drAmendmentReasons("CR_Number")).Trim & _
                           Convert.ToString(drAmendmentReasons("User_ID")).Trim & _
                           Convert.ToString(drAmendmentReasons("Qualifier")).Trim & _
                           Convert.ToInt32(drAmendmentReasons("Sequence_Number")).ToString

                    .JobNumber = Convert.ToString(drAmendmentReasons("Job_Number")).Trim
                    .CRNumber = Convert.ToString(drAmendmentReasons("CR_Number")).Trim
                    .UserID = Convert.ToString(drAmendmentReasons("User_ID")).Trim
                    .SequenceNumber = Convert.ToInt32(drAmendmentReasons("Sequence_Number"))
                    ' Qualifier is trimmed both here and in Key. The exact "AME" and "EXT"
                    ' comparisons in GetAmendmentReasons and GetExtensionReasons depend on
                    ' that trimming.
                    .Qualifier = Convert.ToString(drAmendmentReasons("Qualifier")).Trim
                    .Reason = Convert.ToString(drAmendmentReasons("Reason")).Trim
                    If IsDBNull(drAmendmentReasons("New_Segment")) Then
                        .NewSegment = False
                    Else
                        .NewSegment = Convert.ToBoolean(drAmendmentReasons("New_Segment"))
                    End If
                    .ApprovalCode = Convert.ToString(drAmendmentReasons("Approval_Code"))
                    If IsDBNull(drAmendmentReasons("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(drAmendmentReasons("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(drAmendmentReasons("Task_ID")).Trim
                    If IsDBNull(drAmendmentReasons("Time_Stamp")) Then
                        .TimeStamp = CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = Convert.ToDateTime(drAmendmentReasons("Time_Stamp"))
                    End If
                    .Loading = False
                End With

                ' Add the object to the collection.
                Me.Add(mobjAmendmentReasons)
            Next
            dsAmendmentReasons = Nothing
        Catch ue As Exception
            ' Rethrow the exception.
            Throw ue
        End Try
    End Sub

    ' Refresh the collection based on a different key.
    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strQualifier As String)
        ' Clear this list and load a new collection for the passed keys.
        Me.Clear()
        ' The list is cleared before loading. If Load throws, it is left empty or holding only
        ' the rows read before the failure.
        Load(strJobNumber, strCRNumber, strUserID, strQualifier)
    End Sub

    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' This class derives from List, which has no search hooks, so these members override
    ''' nothing and are only reached by direct calls. The match rule is the same as in
    ''' AmendmentReasonsList.FindCore.
    ''' </summary>
    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Try
            Dim i As Integer
            While (i < Count)
                If Me(i).JobNumber.ToLower + Me(i).CRNumber.ToLower + Me(i).UserID.ToLower + Me(i).SequenceNumber.ToString.ToLower = CStr(key).ToLower Then
                    Return i
                End If
                i = (i + 1)
            End While

            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function


    ''' <summary>
    ''' Same lookup as AmendmentReasonsList.GetItem, but Nothing entries are skipped, since a
    ''' List can hold them.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As AmendmentReasons
        Dim mobjAmendmentReasons As New AmendmentReasons
        Try
            For Each tmpAmendmentReasons As AmendmentReasons In Me
                If tmpAmendmentReasons IsNot Nothing Then
                    If (tmpAmendmentReasons.JobNumber.ToLower + tmpAmendmentReasons.CRNumber.ToLower + tmpAmendmentReasons.UserID.ToLower + tmpAmendmentReasons.SequenceNumber.ToString.ToLower = CStr(key).ToLower) Then
                        mobjAmendmentReasons.JobNumber = tmpAmendmentReasons.JobNumber.Trim
                        mobjAmendmentReasons.CRNumber = tmpAmendmentReasons.CRNumber.Trim
                        mobjAmendmentReasons.UserID = tmpAmendmentReasons.UserID.Trim
                        mobjAmendmentReasons.SequenceNumber = tmpAmendmentReasons.SequenceNumber
                        mobjAmendmentReasons.Qualifier = tmpAmendmentReasons.Qualifier
                        mobjAmendmentReasons.Reason = tmpAmendmentReasons.Reason
                        mobjAmendmentReasons.NewSegment = tmpAmendmentReasons.NewSegment
                        mobjAmendmentReasons.ApprovalCode = tmpAmendmentReasons.ApprovalCode
                        mobjAmendmentReasons.CompleteIndicator = tmpAmendmentReasons.CompleteIndicator
                        mobjAmendmentReasons.TaskID = tmpAmendmentReasons.TaskID
                        mobjAmendmentReasons.TimeStamp = tmpAmendmentReasons.TimeStamp
                        Exit For
                    End If
                End If
            Next
            Return mobjAmendmentReasons
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Keeps entries whose Qualifier is exactly "AME" (case-sensitive). The result holds the
    ''' same instances, not copies, so edits to them show in this list too.
    ''' </summary>
    Public Function GetAmendmentReasons() As AmendmentReasonsS
        Try
            Dim mobjNewAmendmentReasonsS As New AmendmentReasonsS
            For Each mobjAmendmentReasons As AmendmentReasons In Me
                If mobjAmendmentReasons IsNot Nothing Then
                    If mobjAmendmentReasons.Qualifier = "AME" Then
                        mobjNewAmendmentReasonsS.Add(mobjAmendmentReasons)
                    End If
                End If
            Next
            Return mobjNewAmendmentReasonsS
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Keeps entries whose Qualifier is exactly "EXT" (case-sensitive), as the same shared
    ''' instances. Entries with any other qualifier fall into neither this nor
    ''' GetAmendmentReasons.
    ''' </summary>
    Public Function GetExtensionReasons() As AmendmentReasonsS
        Try
            Dim mobjNewAmendmentReasonsS As New AmendmentReasonsS
            For Each mobjAmendmentReasons As AmendmentReasons In Me
                If mobjAmendmentReasons IsNot Nothing Then
                    If mobjAmendmentReasons.Qualifier = "EXT" Then
                        mobjNewAmendmentReasonsS.Add(mobjAmendmentReasons)
                    End If
                End If
            Next
            Return mobjNewAmendmentReasonsS
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Appends the source's non-Nothing entries as shared instances with no duplicate check, so
    ''' merging the same list twice adds each entry twice. The source list must not be Nothing,
    ''' or the For Each throws.
    ''' </summary>
    Public Sub AddItems(ByVal mobjAmendmentReasonsS As AmendmentReasonsS)
        Try
            For Each mobjAmendmentReasons As AmendmentReasons In mobjAmendmentReasonsS
                If mobjAmendmentReasons IsNot Nothing Then
                    Me.Add(mobjAmendmentReasons)
                End If
            Next

        Catch ex As Exception
            Throw (ex)
        End Try
    End Sub

#End Region

End Class
