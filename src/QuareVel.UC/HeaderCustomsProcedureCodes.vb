' Loads header customs procedure code rows into a plain generic list through the
' IHeaderCustomsProcedureCode data class, either for one sequence number or for every sequence
' under a job number, CR number and user ID. Each row becomes a HeaderCustomsProcedureCode that
' also receives its own HeaderCustomsProcessingCodes, built from that row's job, CR, user,
' sequence and customs procedure code, so every loaded row triggers a further construction. Items
' are found by the joined, case-insensitive key, and GetItem hands out detached copies.
' RequiredMandatory inspects the sequence 1 entry to decide whether mandatory procedure or
' processing data is still missing.
Imports System.ComponentModel
Imports QuareVel.Shared.Interfaces

Public Class HeaderCustomsProcedureCodes
    Inherits Generic.List(Of HeaderCustomsProcedureCode)

#Region " Constructors "

    ''' <summary>
    ''' Creates an empty list; nothing is fetched, so callers can add items themselves.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Loads only the given sequence number unless blnLoad is False.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                   ByVal strUserID As String, ByVal intSequenceNumber As Integer, Optional ByVal blnLoad As Boolean = _
        True)

        If blnLoad Then
        Load(strJobNumber, strCRNumber, strUserID, intSequenceNumber)
        End If

    End Sub

    ''' <summary>
    ''' Without a sequence number, the three-argument LoadRecords is used, and each row's own
    ''' Sequence_Number fills the items.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                   ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)

        If blnLoad Then
        Load(strJobNumber, strCRNumber, strUserID)
        End If

    End Sub

#End Region

#Region " Overloaded Methods "

    ''' <summary>
    ''' Rows are appended rather than replacing the contents, so a reload needs a Clear first. If a
    ''' row fails, for example through a null Sequence_Number in the Int32 conversion, the exception
    ''' is rethrown and rows added before it stay in the list.
    ''' </summary>
    Private Overloads Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)

        Dim dr As DataRow
        Dim ds As DataSet
        Dim IHeaderCustomsProcedureCode As IHeaderCustomsProcedureCode

        Dim Item As HeaderCustomsProcedureCode

        Dim objHeaderCustomsProcessingCodes As HeaderCustomsProcessingCodes

        Try

        IHeaderCustomsProcedureCode = New DC.HeaderCustomsProcedureCodeDC
        ds = IHeaderCustomsProcedureCode.LoadRecords(strJobNumber, strCRNumber, strUserID, intSequenceNumber)
        IHeaderCustomsProcedureCode = Nothing

        For Each dr In ds.Tables(0).Rows

            ' The key is the trimmed fields joined with no separator. For example, job "J1", CR
            ' "C2", user "ABC" and sequence 3 give "J1C2ABC3". The same text is passed to the
            ' constructor and assigned to Key.
            Item = New HeaderCustomsProcedureCode(Convert.ToString(dr("Job_Number")).Trim & Convert.ToString(dr("CR_Number")).Trim & Convert.ToString(dr("User_ID")).Trim & Convert.ToInt32(dr("Sequence_Number")).ToString)
            With Item
                ' Loading stays set while the fields and the child collection are assigned, and is
                ' cleared just before the item is added.
                .Loading = True
                .Key = Convert.ToString(dr("Job_Number")).Trim & Convert.ToString(dr("CR_Number")).Trim & Convert.ToString(dr("User_ID")).Trim & Convert.ToInt32(dr("Sequence_Number")).ToString
                .JobNumber = Convert.ToString(dr("Job_Number")).Trim
                .CRNumber = Convert.ToString(dr("CR_Number")).Trim
                .UserID = Convert.ToString(dr("User_ID")).Trim
                .SequenceNumber = Convert.ToInt32(dr("Sequence_Number"))
                .AdditionalProcedureCode = Convert.ToString(dr("AdditionalProcedureCode")).Trim
                .CustomsProcedureCode = Convert.ToString(dr("CustomsProcedureCode")).Trim
                .CustomsProcedureShortCode = Convert.ToString(dr("CustomsProcedureShortCode")).Trim
                ' Null indicators become False and null stamps become the MinDate constant, so
                ' these columns never fail conversion.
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
                ' The child collection is created per row from the same trimmed values plus this
                ' row's customs procedure code, so each parent gets the processing codes belonging
                ' to its own sequence.
                objHeaderCustomsProcessingCodes = New HeaderCustomsProcessingCodes(Convert.ToString(dr("Job_Number")).Trim, Convert.ToString(dr("CR_Number")).Trim, Convert.ToString(dr("User_ID")).Trim, Convert.ToInt32(dr("Sequence_Number")), Convert.ToString(dr("CustomsProcedureCode")).Trim, True)
                .HeaderCustomsProcessingCodes = objHeaderCustomsProcessingCodes
                .Loading = False
            End With
            Me.Add(Item)
        Next

        ds = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Uses the same row mapping as the sequence overload; only the LoadRecords call differs.
    ''' Column changes must be made in both.
    ''' </summary>
    Private Overloads Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        Dim dr As DataRow
        Dim ds As DataSet
        Dim IHeaderCustomsProcedureCode As IHeaderCustomsProcedureCode

        Dim Item As HeaderCustomsProcedureCode

        Dim objHeaderCustomsProcessingCodes As HeaderCustomsProcessingCodes
        Try

        IHeaderCustomsProcedureCode = New DC.HeaderCustomsProcedureCodeDC
        ds = IHeaderCustomsProcedureCode.LoadRecords(strJobNumber, strCRNumber, strUserID)
        IHeaderCustomsProcedureCode = Nothing

        For Each dr In ds.Tables(0).Rows

            Item = New HeaderCustomsProcedureCode(Convert.ToString(dr("Job_Number")).Trim & Convert.ToString(dr("CR_Number")).Trim & Convert.ToString(dr("User_ID")).Trim & Convert.ToInt32(dr("Sequence_Number")).ToString)
            With Item
                .Loading = True
                .Key = Convert.ToString(dr("Job_Number")).Trim & Convert.ToString(dr("CR_Number")).Trim & Convert.ToString(dr("User_ID")).Trim & Convert.ToInt32(dr("Sequence_Number")).ToString
                .JobNumber = Convert.ToString(dr("Job_Number")).Trim
                .CRNumber = Convert.ToString(dr("CR_Number")).Trim
                .UserID = Convert.ToString(dr("User_ID")).Trim
                .SequenceNumber = Convert.ToInt32(dr("Sequence_Number"))
                .AdditionalProcedureCode = Convert.ToString(dr("AdditionalProcedureCode")).Trim
                .CustomsProcedureCode = Convert.ToString(dr("CustomsProcedureCode")).Trim
                .CustomsProcedureShortCode = Convert.ToString(dr("CustomsProcedureShortCode")).Trim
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
                objHeaderCustomsProcessingCodes = New HeaderCustomsProcessingCodes(Convert.ToString(dr("Job_Number")).Trim, Convert.ToString(dr("CR_Number")).Trim, Convert.ToString(dr("User_ID")).Trim, Convert.ToInt32(dr("Sequence_Number")), Convert.ToString(dr("CustomsProcedureCode")).Trim, True)
                .HeaderCustomsProcessingCodes = objHeaderCustomsProcessingCodes
                .Loading = False
            End With
            Me.Add(Item)

        Next

        ds = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

#Region " Methods "


    ''' <summary>
    ''' Reloads only through the sequence-number overload, so a list first filled for all sequences
    ''' holds just one sequence after a Refresh.
    ''' </summary>
    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)

        Me.Clear()
        Load(strJobNumber, strCRNumber, strUserID, intSequenceNumber)

    End Sub
#End Region

#Region " Searching "

    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' prop is not used. Returns the index of the first item whose joined fields equal the key
    ''' ignoring case, or -1 when none does. A key that is not a string fails the cast, and the
    ''' exception is rethrown.
    ''' </summary>
    Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer

        Dim i As Integer
        Try
            For i = 0 To Me.Count - 1
                If Me(i).JobNumber.ToLower + Me(i).CRNumber.ToLower + Me(i).UserID.ToLower + Me(i).SequenceNumber.ToString.ToLower = CType(key, String).ToLower Then
                    Return i
                End If
            Next
            Return -1
        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

#Region " Getting A Single Header "

    ''' <summary>
    ''' Copies the first match into a new object, so changes to it leave the list alone.
    ''' HeaderCustomsProcessingCodes and Key are not carried over, and Description keeps its spacing
    ''' while the other text fields are trimmed. With no match, a new default instance comes back
    ''' rather than Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As HeaderCustomsProcedureCode

        Dim strHCP As New HeaderCustomsProcedureCode
        Dim HCP As HeaderCustomsProcedureCode

        Try
            For Each HCP In Me
                If HCP.JobNumber.ToLower + HCP.CRNumber.ToLower + HCP.UserID.ToLower + HCP.SequenceNumber.ToString.ToLower = CType(key, String).ToLower Then
                    With strHCP
                        .JobNumber = HCP.JobNumber.Trim
                        .CRNumber = HCP.CRNumber.Trim
                        .UserID = HCP.UserID.Trim
                        .SequenceNumber = HCP.SequenceNumber
                        .AdditionalProcedureCode = HCP.AdditionalProcedureCode.Trim
                        .CustomsProcedureCode = HCP.CustomsProcedureCode.Trim
                        .CustomsProcedureShortCode = HCP.CustomsProcedureShortCode.Trim
                        .Description = HCP.Description
                        .CompleteIndicator = HCP.CompleteIndicator
                        .TaskID = HCP.TaskID
                        .TimeStamp = HCP.TimeStamp
                    End With
                    Exit For
                End If
            Next

            Return strHCP

        Catch ex As Exception
            Throw ex
        End Try

    End Function
#End Region

    ''' <summary>
    ''' Only entries with SequenceNumber 1 are examined. The result is whatever the last check
    ''' assigned, and it is False when nothing is assigned. For example, customs code "X" with a
    ''' blank first ProcessingCodeOne gives True, while both filled gives False.
    ''' </summary>
    Public Function RequiredMandatory() As Boolean

        Try
            For Each objHeaderCustomsProcedureCode As HeaderCustomsProcedureCode In Me
                If objHeaderCustomsProcedureCode.SequenceNumber = 1 Then
                    ' VB Trim turns Nothing into an empty string, so a missing customs procedure
                    ' code counts as blank and stops the loop with True.
                    If Len(Trim(objHeaderCustomsProcedureCode.CustomsProcedureCode)) = 0 Then
                        RequiredMandatory = True
                        Exit For
                    Else
                        RequiredMandatory = False
                    End If
                    ' No child collection at all counts as satisfied. An empty one, or a blank
                    ' ProcessingCodeOne on its first entry, makes the result True. Later entries
                    ' of the collection are never checked.
                    If objHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes Is Nothing Then
                        RequiredMandatory = False
                    ElseIf objHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes.Count = 0 Then
                        RequiredMandatory = True
                        Exit For
                    ElseIf Len(Trim(objHeaderCustomsProcedureCode.HeaderCustomsProcessingCodes.Item(0).ProcessingCodeOne)) = 0 Then
                        RequiredMandatory = True
                        Exit For
                    Else
                        RequiredMandatory = False
                    End If

                End If
            Next

            If Not Me Is Nothing Then
                ' An empty list is reported as True. A non-empty list with no sequence 1 entry
                ' falls through to False.
                If Me.Count = 0 Then
                    RequiredMandatory = True
                End If
            End If
            Return RequiredMandatory
        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class
