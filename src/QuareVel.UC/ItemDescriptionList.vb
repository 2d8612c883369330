' Loads item descriptions for one job, CR number, user, item number and description type into a
' list that can be bound to controls, and finds entries by a composite key. The constructor or
' Refresh calls Load, which gets a DataSet from the ItemDescriptionDC data component and turns
' each row of its first table into an ItemDescription. FindCore and GetItem both rebuild the same
' key from each entry's fields, lower-case it and compare it with the caller's key. FindCore
' returns a position in the list, and GetItem returns a detached copy of the entry.
Imports System.ComponentModel

Public Class ItemDescriptionList
    Inherits BindingList(Of ItemDescription)

#Region " Class Level Variables "

#End Region

#Region " Constructors "

    ''' <summary>
    ''' The five arguments are passed straight to Load and are not stored, so a later Refresh must
    ''' be given them again.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, _
                   ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   ByVal intItemNumber As Int32, _
                   ByVal strDescriptionType As String, _
                   Optional ByVal blnLoad As Boolean = True)

        ' With blnLoad False the list starts empty and stays empty until Refresh is called.
        If blnLoad = True Then
            Me.Load(strJobNumber, strCRNumber, strUserID, intItemNumber, strDescriptionType)
        End If
    End Sub
#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Clear is not called here, so a caller who runs Load on a non-empty list gets the loaded rows
    ''' appended after the existing entries.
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
            idcItemDescription = New QuareVel.DC.ItemDescriptionDC

            ' The list works directly on the rows of Tables(0) of the returned DataSet; any other
            ' tables are ignored.
            dsItemDescriptions = idcItemDescription.LoadRecords(strJobNumber, _
                                                               strCRNumber, _
                                                               strUserID, _
                                                               intItemNumber, _
                                                               strDescriptionType)

            idcItemDescription = Nothing

            For Each drItemDescription In dsItemDescriptions.Tables(0).Rows
                'Create a new instance of the entity class.
                itmItemDescription = New ItemDescription(Convert.ToString(drItemDescription.Item("Job_Number")).Trim & _
                                                        Convert.ToString(drItemDescription.Item("CR_Number")).Trim & _
                                                        Convert.ToString(drItemDescription.Item("User_ID")).Trim & _
                                                        Convert.ToInt32(drItemDescription.Item("Item_Number")).ToString & _
                                                        Convert.ToInt32(drItemDescription.Item("Sequence_Number")).ToString)

                With itmItemDescription
                    ' All field assignments on the new entry take place between Loading = True and
                    ' Loading = False.
                    .Loading = True
                    ' Key is the same unseparated string passed to the constructor; for example
                    ' Job "J1", CR "C2", user "U", item 3 and sequence 4 give "J1C2U34".
                    .Key = Convert.ToString(drItemDescription.Item("Job_Number")).Trim & _
                                    Convert.ToString(drItemDescription.Item("CR_Number")).Trim & _
                                    Convert.ToString(drItemDescription.Item("User_ID")).Trim & _
                                    Convert.ToInt32(drItemDescription.Item("Item_Number")).ToString & _
                                    Convert.ToInt32(drItemDescription.Item("Sequence_Number")).ToString

                    ' Convert.ToString turns a DBNull column into an empty string, so the string
                    ' fields never hold Nothing after loading. Convert.ToInt32 on a DBNull
                    ' Item_Number or Sequence_Number throws instead.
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
                    ' A null Complete_Indicator is read as False, because Convert.ToBoolean cannot
                    ' convert DBNull.
                    If IsDBNull(drItemDescription.Item("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(drItemDescription.Item("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(drItemDescription.Item("Task_ID")).Trim
                    ' Time_Stamp has no DBNull check, so a null value here throws and ends the
                    ' load.
                    .TimeStamp = Convert.ToDateTime(drItemDescription.Item("Time_Stamp"))
                    .Loading = False
                End With

                'Add the just populated entity object to the collection
                Me.Add(itmItemDescription)
            Next

            dsItemDescriptions = Nothing
        Catch ex As Exception
            ' If an exception is thrown during the loop, the entries already added stay in the
            ' list.
            Throw ex
        End Try

    End Sub

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Clear resets the list and raises one reset notification. Load then adds the matching rows
    ''' again, raising an add notification for each one.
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
    ''' Returning True lets IBindingList.Find reach FindCore instead of throwing
    ''' NotSupportedException.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' prop is never read, so every search matches on the composite key, whatever property the
    ''' caller names.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        Dim intIndex As Integer

        Try
            For intIndex = 0 To Me.Count - 1
                ' Both sides are lower-cased, so the match ignores case. The key has no
                ' separators, so different field splits that produce the same string also match,
                ' and the first index found is returned.
                If (Me.Items(intIndex).JobNumber.ToLower & _
                    Me.Items(intIndex).CRNumber.ToLower & _
                    Me.Items(intIndex).UserID.ToLower & _
                    Me.Items(intIndex).ItemNumber.ToString.ToLower & _
                    Me.Items(intIndex).SequenceNumber.ToString.ToLower) = key.ToString.ToLower Then
                    Return intIndex
                End If
            Next

            ' -1 is the value IBindingList.Find expects when no entry matches.
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The result is a new ItemDescription holding copied values, so changes to it do not affect
    ''' the entry in the list. Key and Loading are not copied.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As ItemDescription
        ' When nothing matches, this default instance is returned as it is, so the caller never
        ' gets Nothing.
        Dim itmItemEntity As New ItemDescription
        Dim drItemDescription As ItemDescription

        Try
            For Each drItemDescription In Me
                If (drItemDescription.JobNumber.ToLower & _
                     drItemDescription.CRNumber.ToLower & _
                     drItemDescription.UserID.ToLower & _
                     drItemDescription.ItemNumber.ToString.ToLower & _
                     drItemDescription.SequenceNumber.ToString.ToLower) = key.ToString.ToLower Then
                    With itmItemEntity
                        ' The three identity strings are trimmed again while copying; the other
                        ' fields are copied as stored.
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
                    ' Only the first matching entry is copied.
                    Exit For
                End If
            Next

            Return itmItemEntity
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
