' Holds the item descriptions for one job, CR number, user, item number and description type in a
' plain List. It can load them from the data component, or build them from grid rows. Load reads
' Tables(0) of the DataSet from ItemDescriptionDC into ItemDescription objects. Fill and
' FillCertificate pack consecutive ItemGridDescription rows into entries of eleven or five
' description lines. GetItem and FindCore search by the same lower-cased composite key.
' RequiredMandatory checks that each sequence-1 entry has a non-blank first line.
Imports System.ComponentModel

Public Class ItemDescriptions
    Inherits List(Of ItemDescription)

#Region " Class Level Variables "
    ''' <summary>
    ''' These fields are set only by the parameterized constructor. Refresh does not change them, so
    ''' after a Refresh with other arguments the read-only properties still report the constructor
    ''' values.
    ''' </summary>
    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mintItemNumber As Int32
    Private mstrDescriptionType As String
#End Region

#Region " Constructors "
    ''' <summary>
    ''' Leaves every field at its default (Nothing or 0). This is the starting point for building
    ''' the list with Fill or FillCertificate.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' The arguments are saved whether or not blnLoad is True, so the properties describe the
    ''' intended set even for a list that starts empty.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, _
                   ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   ByVal intItemNumber As Int32, _
                   ByVal strDescriptionType As String, _
                   Optional ByVal blnLoad As Boolean = True)

        mstrJobNumber = strJobNumber
        mstrCRNumber = strCRNumber
        mstrUserID = strUserID
        mintItemNumber = intItemNumber
        mstrDescriptionType = strDescriptionType

        If blnLoad = True Then
            Me.Load(strJobNumber, strCRNumber, strUserID, intItemNumber, strDescriptionType)
        End If
    End Sub
#End Region

#Region " Public Properties "
    Public ReadOnly Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
    End Property

    Public ReadOnly Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
    End Property

    Public ReadOnly Property UserID() As String
        Get
            Return mstrUserID
        End Get
    End Property

    Public ReadOnly Property ItemNumber() As Int32
        Get
            Return mintItemNumber
        End Get
    End Property

    Public ReadOnly Property DescriptionType() As String
        Get
            Return mstrDescriptionType
        End Get
    End Property
#End Region

#Region " Private Methods "
    ''' <summary>
    ''' Each row becomes an ItemDescription whose constructor argument and Key are the same
    ''' unseparated string, such as "J1C2U34" for job "J1", CR "C2", user "U", item 3 and sequence
    ''' 4.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, _
                ByVal strCRNumber As String, _
                ByVal strUserID As String, _
                ByVal intItemNumber As Int32, _
                ByVal strDescriptionType As String)

        Dim drItemDescription As DataRow
        Dim dsItemDescriptions As DataSet
        Dim itmItemDescription As ItemDescription
        Dim idcItemDescription As QuareVel.Shared.Interfaces.IItemDescription

        Try
            ' The result from LoadRecords is used directly. Only its first table is read, and rows
            ' are added in the order the table holds them.
            idcItemDescription = New QuareVel.DC.ItemDescriptionDC
            dsItemDescriptions = idcItemDescription.LoadRecords(strJobNumber, strCRNumber, strUserID, intItemNumber, strDescriptionType)
            idcItemDescription = Nothing

            For Each drItemDescription In dsItemDescriptions.Tables(0).Rows
                'Create a new instance of the entity class.
                itmItemDescription = New ItemDescription(Convert.ToString(drItemDescription.Item("Job_Number")).Trim & _
                                                        Convert.ToString(drItemDescription.Item("CR_Number")).Trim & _
                                                        Convert.ToString(drItemDescription.Item("User_ID")).Trim & _
                                                        Convert.ToInt32(drItemDescription.Item("Item_Number")).ToString & _
                                                        Convert.ToInt32(drItemDescription.Item("Sequence_Number")).ToString)

                With itmItemDescription
                    .Loading = True
                    .Key = Convert.ToString(drItemDescription.Item("Job_Number")).Trim & _
                                    Convert.ToString(drItemDescription.Item("CR_Number")).Trim & _
                                    Convert.ToString(drItemDescription.Item("User_ID")).Trim & _
                                    Convert.ToInt32(drItemDescription.Item("Item_Number")).ToString & _
                                    Convert.ToInt32(drItemDescription.Item("Sequence_Number")).ToString

                    ' Convert.ToString gives an empty string for a DBNull column. Convert.ToInt32
                    ' and Convert.ToDateTime throw on DBNull, and so does Convert.ToBoolean, which
                    ' is why Complete_Indicator is checked first.
                    .JobNumber = Convert.ToString(drItemDescription.Item("Job_Number")).Trim
                    .CRNumber = Convert.ToString(drItemDescription.Item("CR_Number")).Trim
                    .UserID = Convert.ToString(drItemDescription.Item("User_ID")).Trim
                    .ItemNumber = Convert.ToInt32(drItemDescription.Item("Item_Number"))
                    .DescriptionType = Convert.ToString(drItemDescription.Item("Description_Type")).Trim
                    .SequenceNumber = Convert.ToInt32(drItemDescription.Item("Sequence_Number"))
                    .Description1 = Convert.ToString(drItemDescription.Item("Description_1")).Trim
                    .Description2 = Convert.ToString(drItemDescription.Item("Description_2")).Trim
                    .Description3 = Convert.ToString(drItemDescription.Item("Description_3")).Trim
                    .Description4 = Convert.ToString(drItemDescription.Item("Description_4")).Trim
                    .Description5 = Convert.ToString(drItemDescription.Item("Description_5")).Trim
                    .Description6 = Convert.ToString(drItemDescription.Item("Description_6")).Trim
                    .Description7 = Convert.ToString(drItemDescription.Item("Description_7")).Trim
                    .Description8 = Convert.ToString(drItemDescription.Item("Description_8")).Trim
                    .Description9 = Convert.ToString(drItemDescription.Item("Description_9")).Trim
                    .Description10 = Convert.ToString(drItemDescription.Item("Description_10")).Trim
                    .Description11 = Convert.ToString(drItemDescription.Item("Description_11")).Trim
                    ' A null Complete_Indicator becomes False.
                    If IsDBNull(drItemDescription.Item("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(drItemDescription.Item("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(drItemDescription.Item("Task_ID")).Trim
                    .TimeStamp = Convert.ToDateTime(drItemDescription.Item("Time_Stamp"))
                    .Loading = False
                End With

                'Add the just populated entity object to the collection
                Me.Add(itmItemDescription)
            Next

            dsItemDescriptions = Nothing
        Catch ex As Exception
            ' If a row fails to convert, the entries built from earlier rows stay in the list and
            ' the exception goes to the caller.
            Throw ex
        End Try
    End Sub
#End Region

#Region " Public Methods "
    ''' <summary>
    ''' Clear runs first, so the list holds only the rows for the new arguments; the stored identity
    ''' fields are not updated.
    ''' </summary>
    Public Sub Refresh(ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, _
                       ByVal strUserID As String, _
                       ByVal intItemNumber As Int32, _
                       ByVal strDescriptionType As String)
        Me.Clear()
        Me.Load(strJobNumber, strCRNumber, strUserID, intItemNumber, strDescriptionType)
    End Sub

    ''' <summary>
    ''' List(Of T) has no search hooks to override, so these members take part in searching only
    ''' when called directly from this class or a subclass.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' prop is never read. The index of the first entry whose lower-cased composite key equals the
    ''' lower-cased key is returned, or -1 when none matches.
    ''' </summary>
    Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        Dim intIndex As Integer

        Try
            For intIndex = 0 To Me.Count - 1
                If (Me(intIndex).JobNumber.ToLower & _
                    Me(intIndex).CRNumber.ToLower & _
                    Me(intIndex).UserID.ToLower & _
                    Me(intIndex).ItemNumber.ToString.ToLower & _
                    Me(intIndex).SequenceNumber.ToString.ToLower) = key.ToString.ToLower Then
                    Return intIndex
                End If
            Next

            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Works like FindCore, but returns a new ItemDescription holding copies of the matching
    ''' entry's values. If nothing matches, a default instance is returned rather than Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As ItemDescription
        Dim itmItemEntity As New ItemDescription
        Dim drItemDescription As ItemDescription

        Try
            For Each drItemDescription In Me
                ' Nothing entries are skipped, because reading their properties would throw.
                If Not drItemDescription Is Nothing Then
                    If (drItemDescription.JobNumber.ToLower & _
                         drItemDescription.CRNumber.ToLower & _
                         drItemDescription.UserID.ToLower & _
                         drItemDescription.ItemNumber.ToString.ToLower & _
                         drItemDescription.SequenceNumber.ToString.ToLower) = key.ToString.ToLower Then
                        With itmItemEntity
                            ' Identity strings are trimmed while copying. Key and Loading are not
                            ' copied, so the copy keeps the defaults set by the parameterless
                            ' constructor.
                            .JobNumber = drItemDescription.JobNumber.Trim
                            .CRNumber = drItemDescription.CRNumber.Trim
                            .UserID = drItemDescription.UserID.Trim
                            .ItemNumber = drItemDescription.ItemNumber
                            .DescriptionType = drItemDescription.DescriptionType
                            .SequenceNumber = drItemDescription.SequenceNumber
                            .Description1 = drItemDescription.Description1
                            .Description2 = drItemDescription.Description2
                            .Description3 = drItemDescription.Description3
                            .Description4 = drItemDescription.Description4
                            .Description5 = drItemDescription.Description5
                            .Description6 = drItemDescription.Description6
                            .Description7 = drItemDescription.Description7
                            .Description8 = drItemDescription.Description8
                            .Description9 = drItemDescription.Description9
                            .Description10 = drItemDescription.Description10
                            .Description11 = drItemDescription.Description11
                            .CompleteIndicator = drItemDescription.CompleteIndicator
                            .TaskID = drItemDescription.TaskID
                            .TimeStamp = drItemDescription.TimeStamp
                        End With
                        ' Stops at the first match, so a later entry with the same key is never
                        ' returned.
                        Exit For
                    End If
                End If
            Next

            Return itmItemEntity
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Packs grid rows eleven at a time into one ItemDescription. Row 1 of a block creates the
    ''' entry and sets Description1, rows 2 to 11 set Description2 to Description11, and row 11 adds
    ''' the entry. Entries are appended, so the list is not cleared first.
    ''' </summary>
    Public Sub Fill(ByVal objItemGridDescriptions As ItemGridDescriptions, _
                ByVal strDescriptionType As String)
        Dim objANewItem As ItemDescription
        ' Tracks whether the current block's entry has already been added, so the check after the
        ' loop adds a partly filled last block only once.
        Dim FlagANewItemWasAdd As Boolean = False
        Dim intRecord As Integer
        Dim intSection As Integer
        Dim objItem As ItemGridDescription

        Try
            ' A Nothing collection leaves the list unchanged.
            If Not objItemGridDescriptions Is Nothing Then
                For Each objItem In objItemGridDescriptions
                    If Not objItem Is Nothing Then
                        ' Nothing rows are skipped before this counter moves, so they do not use
                        ' up one of the eleven slots.
                        intSection += 1

                        Select Case intSection
                            Case 1
                                ' intRecord numbers the blocks from 1, and that number becomes
                                ' SequenceNumber. For example, 25 rows give entries with sequences
                                ' 1, 2 and 3, and the third holds only Description1 to
                                ' Description3.
                                intRecord += 1
                                objANewItem = New ItemDescription
                                ' Job, CR, user and item numbers are taken only from the first row
                                ' of each block; the later rows give only their Description.
                                objANewItem.JobNumber = objItem.JobNumber
                                objANewItem.CRNumber = objItem.CRNumber
                                objANewItem.UserID = objItem.UserID
                                objANewItem.ItemNumber = objItem.ItemNumber
                                objANewItem.SequenceNumber = intRecord
                                objANewItem.DescriptionType = strDescriptionType
                                ' A Nothing, empty or all-space description is not copied, so that
                                ' line keeps the new entry's default value. Non-blank text is
                                ' stored untrimmed.
                                If Not IsNothing(objItem.Description) Then
                                    If Len(objItem.Description.Trim) <> 0 Then
                                        objANewItem.Description1 = objItem.Description
                                    End If
                                End If
                                FlagANewItemWasAdd = False
                            Case 2
                                If Not IsNothing(objItem.Description) Then
                                    If Len(objItem.Description.Trim) <> 0 Then
                                        objANewItem.Description2 = objItem.Description
                                    End If
                                End If
                            Case 3
                                If Not IsNothing(objItem.Description) Then
                                    If Len(objItem.Description.Trim) <> 0 Then
                                        objANewItem.Description3 = objItem.Description
                                    End If
                                End If
                            Case 4
                                If Not IsNothing(objItem.Description) Then
                                    If Len(objItem.Description.Trim) <> 0 Then
                                        objANewItem.Description4 = objItem.Description
                                    End If
                                End If
                            Case 5
                                If Not IsNothing(objItem.Description) Then
                                    If Len(objItem.Description.Trim) <> 0 Then
                                        objANewItem.Description5 = objItem.Description
                                    End If
                                End If
                            Case 6
                                If Not IsNothing(objItem.Description) Then
                                    If Len(objItem.Description.Trim) <> 0 Then
                                        objANewItem.Description6 = objItem.Description
                                    End If
                                End If
                            Case 7
                                If Not IsNothing(objItem.Description) Then
                                    If Len(objItem.Description.Trim) <> 0 Then
                                        objANewItem.Description7 = objItem.Description
                                    End If
                                End If
                            Case 8
                                If Not IsNothing(objItem.Description) Then
                                    If Len(objItem.Description.Trim) <> 0 Then
                                        objANewItem.Description8 = objItem.Description
                                    End If
                                End If
                            Case 9
                                If Not IsNothing(objItem.Description) Then
                                    If Len(objItem.Description.Trim) <> 0 Then
                                        objANewItem.Description9 = objItem.Description
                                    End If
                                End If
                            Case 10
                                If Not IsNothing(objItem.Description) Then
                                    If Len(objItem.Description.Trim) <> 0 Then
                                        objANewItem.Description10 = objItem.Description
                                    End If
                                End If
                            Case 11
                                If Not IsNothing(objItem.Description) Then
                                    If Len(objItem.Description.Trim) <> 0 Then
                                        objANewItem.Description11 = objItem.Description
                                    End If
                                End If
                                ' The eleventh row completes the block, so the entry is added here
                                ' and the flag stops the check after the loop from adding it
                                ' again.
                                Me.Add(objANewItem)
                                FlagANewItemWasAdd = True
                        End Select

                        ' Resetting to 0 makes the next row count as 1, which starts a new entry.
                        If intSection = 11 Then
                            intSection = 0
                        End If
                    End If
                Next
                ' After the loop, a last block with fewer than eleven rows has not been added yet
                ' and is added here. An input with no non-Nothing rows never creates an entry, so
                ' nothing is added.
                If Not FlagANewItemWasAdd AndAlso Not objANewItem Is Nothing Then
                    Me.Add(objANewItem)
                End If
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Same packing as Fill, but with five rows per entry. Only Description1 to Description5 are
    ''' set, and the fifth row adds the entry. For example, 12 rows give sequences 1, 2 and 3, and
    ''' the third holds only Description1 and Description2.
    ''' </summary>
    Public Sub FillCertificate(ByVal objItemGridDescriptions As ItemGridDescriptions, _
                    ByVal strDescriptionType As String)
        Dim objANewItem As ItemDescription
        Dim FlagANewItemWasAdd As Boolean = False
        Dim intRecord As Integer
        Dim intSection As Integer
        Dim objItem As ItemGridDescription

        Try
            If Not objItemGridDescriptions Is Nothing Then
                For Each objItem In objItemGridDescriptions
                    If Not objItem Is Nothing Then
                        intSection += 1

                        ' Each block's identity fields come from its first row, and the block
                        ' number becomes SequenceNumber.
                        Select Case intSection
                            Case 1
                                intRecord += 1
                                objANewItem = New ItemDescription
                                objANewItem.JobNumber = objItem.JobNumber
                                objANewItem.CRNumber = objItem.CRNumber
                                objANewItem.UserID = objItem.UserID
                                objANewItem.ItemNumber = objItem.ItemNumber
                                objANewItem.SequenceNumber = intRecord
                                objANewItem.DescriptionType = strDescriptionType
                                ' Blank or Nothing descriptions are skipped, leaving the default
                                ' on the new entry.
                                If Not IsNothing(objItem.Description) Then
                                    If Len(objItem.Description.Trim) <> 0 Then
                                        objANewItem.Description1 = objItem.Description
                                    End If
                                End If
                                FlagANewItemWasAdd = False
                            Case 2
                                If Not IsNothing(objItem.Description) Then
                                    If Len(objItem.Description.Trim) <> 0 Then
                                        objANewItem.Description2 = objItem.Description
                                    End If
                                End If
                            Case 3
                                If Not IsNothing(objItem.Description) Then
                                    If Len(objItem.Description.Trim) <> 0 Then
                                        objANewItem.Description3 = objItem.Description
                                    End If
                                End If
                            Case 4
                                If Not IsNothing(objItem.Description) Then
                                    If Len(objItem.Description.Trim) <> 0 Then
                                        objANewItem.Description4 = objItem.Description
                                    End If
                                End If
                            Case 5
                                If Not IsNothing(objItem.Description) Then
                                    If Len(objItem.Description.Trim) <> 0 Then
                                        objANewItem.Description5 = objItem.Description
                                    End If
                                End If
                                ' The fifth row completes the block; the flag keeps the entry from
                                ' being added a second time after the loop.
                                Me.Add(objANewItem)
                                FlagANewItemWasAdd = True
                        End Select

                        ' The cycle length here must match the case that adds the entry. Otherwise
                        ' a block would start without the previous one being added.
                        If intSection = 5 Then
                            intSection = 0
                        End If
                    End If
                Next

                ' Adds a last block of one to four rows, which the loop did not add.
                If Not FlagANewItemWasAdd AndAlso Not objANewItem Is Nothing Then
                    Me.Add(objANewItem)
                End If
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Returns True as soon as any entry with SequenceNumber 1 has a Description1 that is Nothing,
    ''' empty or all spaces. Otherwise it returns False, including for an empty list or a list with
    ''' no sequence-1 entry.
    ''' </summary>
    Public Function RequiredMandatory() As Boolean
        Dim flgRequiredMandatory As Boolean
        Dim objItemDescription As ItemDescription

        Try
            For Each objItemDescription In Me
                ' Entries with other sequence numbers are ignored; only the first line of sequence
                ' 1 is checked.
                If objItemDescription.SequenceNumber <> 0 Then
                    If objItemDescription.SequenceNumber = 1 Then
                        If Not IsNothing(objItemDescription.Description1) Then
                            If Len(objItemDescription.Description1.Trim) = 0 Then
                                ' One blank sequence-1 entry is enough, so the loop stops here and
                                ' later entries cannot reset the flag.
                                flgRequiredMandatory = True
                                Exit For
                            Else
                                ' A non-blank sequence-1 entry sets False, but the loop goes on,
                                ' so a later blank sequence-1 entry can still make the result
                                ' True.
                                flgRequiredMandatory = False
                            End If
                        Else
                            ' A Nothing Description1 counts as blank.
                            flgRequiredMandatory = True
                            Exit For
                        End If
                    End If
                End If
            Next

            Return flgRequiredMandatory
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
End Class
