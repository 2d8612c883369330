''' <summary>
''' Holds the additional CASC product rows for one job, CR, user, item, sequence and product code as
''' a typed list, filled through the ItemCASCProductAdditionalDC data component. The constructor or
''' Refresh calls Load, which turns each row of the first returned table into an item with a
''' composite key. FindCore and GetItem find entries by rebuilding that key in lower case and
''' comparing it with the one passed in. RequiredMandatory scans the loaded entries for blank
''' required code and description fields.
''' </summary>
Public Class ItemCASCProductAdditionals
    Inherits System.Collections.Generic.List(Of ItemCASCProductAdditional)

#Region "Constructors"
    Public Sub New()

    End Sub
    ''' <summary>
    ''' With blnLoad False the list starts empty and no query runs; the caller can fill it later
    ''' through Refresh.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String,
                      ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer, ByVal strCASCProductCode As String, Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        'Optional parm to refresh even if exception occurs so rows never added. Pattern to allow Nothing property check UC to work.
        If blnLoad Then Load(strJobNumber, strCRNumber, strUserID, intItemNumber, intSequenceNumber, strCASCProductCode)
    End Sub
#End Region

#Region "Populate Collection Methods"
    ''' <summary>
    ''' Appends to the current contents without clearing them, so callers that reload must clear
    ''' first, as Refresh does.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String,
                     ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer, ByVal strCASCProductCode As String)
        Dim items As QuareVel.Shared.Interfaces.IItemCASCProductAdditional
        Dim rows As System.Data.DataSet
        Dim row As System.Data.DataRow
        Dim object_ As ItemCASCProductAdditional

        Try
            items = New QuareVel.DC.ItemCASCProductAdditionalDC
            ' Only Tables(0) of the returned DataSet is read; any other tables are ignored.
            rows = items.LoadRecords(strJobNumber, strCRNumber, strUserID, intItemNumber, intSequenceNumber, strCASCProductCode)
            items = Nothing   'clear resources
            ' Populate collection from rows returned by DC.
            For Each row In rows.Tables(0).Rows
                ' The key is the trimmed job, CR and user strings followed by the item, sequence,
                ' product code and additional sequence values, joined with no separator; for
                ' example J1, C2, U, 3, 4, P and 1 give "J1C2U34P1". The same string is passed to
                ' the constructor and assigned to Key.
                object_ = New ItemCASCProductAdditional(System.Convert.ToString(row.Item("Job_Number")).Trim _
                                                      & System.Convert.ToString(row.Item("CR_Number")).Trim _
                                                      & System.Convert.ToString(row.Item("User_ID")).Trim _
                                                  & Convert.ToInt32(row.Item("Item_Number")).ToString _
                                                         & Convert.ToInt32(row.Item("Sequence_Number")).ToString _
                                                      & System.Convert.ToString(row.Item("CASC_Product_Code")).Trim _
                                                         & Convert.ToInt32(row.Item("Additional_Sequence_Number")).ToString _
                                           )
                With object_
                    ' Loading is True only while the properties below are assigned and is reset
                    ' before the item is added.
                    .Loading = True
                    .Key = System.Convert.ToString(row.Item("Job_Number")).Trim _
                         & System.Convert.ToString(row.Item("CR_Number")).Trim _
                         & System.Convert.ToString(row.Item("User_ID")).Trim _
                     & Convert.ToInt32(row.Item("Item_Number")).ToString _
                            & Convert.ToInt32(row.Item("Sequence_Number")).ToString _
                         & System.Convert.ToString(row.Item("CASC_Product_Code")).Trim _
                            & Convert.ToInt32(row.Item("Additional_Sequence_Number")).ToString
                    ' The key columns are trimmed when stored, which lets the untrimmed key
                    ' rebuilt in FindCore and GetItem match the key built here.
                    .JobNumber = System.Convert.ToString(row.Item("Job_Number")).Trim
                    .CRNumber = System.Convert.ToString(row.Item("CR_Number")).Trim
                    .UserID = System.Convert.ToString(row.Item("User_ID")).Trim
                    ' Convert.ToInt32 and Convert.ToDateTime throw on a DBNull value, so the
                    ' numeric key columns and Time_Stamp must be present in every row.
                    .ItemNumber = Convert.ToInt32(row.Item("Item_Number"))
                    .SequenceNumber = Convert.ToInt32(row.Item("Sequence_Number"))
                    .CASCProductCode = System.Convert.ToString(row.Item("CASC_Product_Code")).Trim
                    .AdditionalSequenceNumber = Convert.ToInt32(row.Item("Additional_Sequence_Number"))
                    ' Convert.ToString turns a DBNull into an empty string, so a missing code or
                    ' description becomes "" rather than Nothing. These columns are kept
                    ' untrimmed.
                    .CASCCodeOne = System.Convert.ToString(row.Item("CASC_Code_One"))
                    .CASCCodeTwo = System.Convert.ToString(row.Item("CASC_Code_Two"))
                    .CASCCodeThree = System.Convert.ToString(row.Item("CASC_Code_Three"))
                    .EndUseDescription1 = System.Convert.ToString(row.Item("End_Use_Description_1"))
                    .EndUseDescription2 = System.Convert.ToString(row.Item("End_Use_Description_2"))
                    .EndUseDescription3 = System.Convert.ToString(row.Item("End_Use_Description_3"))
                    ' Checked before converting because Convert.ToBoolean throws on DBNull; a null
                    ' database value becomes Nothing on the item instead.
                    If IsDBNull(row.Item("Complete_Indicator")) Then _
                        .CompleteIndicator = Nothing _
                    Else _
                        .CompleteIndicator = Convert.ToBoolean(row.Item("Complete_Indicator"))
                    .TaskID = System.Convert.ToString(row.Item("Task_ID")).Trim
                    .TimeStamp = Convert.ToDateTime(row.Item("Time_Stamp"))
                    .Loading = False
                End With
                Add(object_)
            Next row
            'Destroy the row collection
            rows = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region "Public Refresh"
    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, _
                       ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer, ByVal strCASCProductCode As String)
        'Public method for UC to refresh list without needing to know underlying compare on search parms
        Clear()
        ' Clear runs first, so if Load throws partway, the list keeps only the rows added before
        ' the failure.
        Load(strJobNumber, strCRNumber, strUserID, intItemNumber, intSequenceNumber, strCASCProductCode)
    End Sub
#End Region

#Region "Search Methods"
    ''' <summary>
    ''' Indicates that searching is supported through the FindCore method.
    ''' </summary>
    ''' <remarks>Searches by key instead of property value</remarks>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            ' Always True: this collection always searches by key through FindCore.
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Searches by key instead of property value.
    ''' </summary>
    ''' <param name="prop">PropertyDescriptor describing the property to search on.
    ''' Not used.</param>
    ''' <param name="key">ItemCASCProductAdditional.Key property</param>
    ''' <returns>Integer</returns>
    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        ' search by key instead of property value
        Dim index As Integer
        Try
            ' Scans in list order and returns the index of the first match, so with duplicate keys
            ' the earlier entry wins; -1 means no match.
            For index = 0 To Count - 1
                Dim keyvalue As String = Me.Item(index).JobNumber.ToLower _
                                       & Item(index).CRNumber.ToLower _
                                       & Item(index).UserID.ToLower _
                                       & Item(index).ItemNumber.ToString.ToLower _
                                       & Item(index).SequenceNumber.ToString.ToLower _
                                       & Item(index).CASCProductCode.ToLower _
                                       & Item(index).AdditionalSequenceNumber.ToString.ToLower
                ' Both sides are lower-cased, so the match ignores case; "j1c2u34p1" finds the
                ' entry whose key is "J1C2U34P1".
                If keyvalue = CType(key, String).ToLower Then
                    Return index
                End If
            Next index
            ' return -1 if not found
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Overloads Function GetItem(ByVal key As Object) As ItemCASCProductAdditional
        ' Starts as a new, empty item, so a failed lookup returns that default object rather than
        ' Nothing.
        Dim result As ItemCASCProductAdditional = New ItemCASCProductAdditional
        Try
            For Each object_ As ItemCASCProductAdditional In Me
                ' Nothing entries are skipped so that reading their fields does not throw.
                If object_ Is Nothing Then Continue For
                Dim keyvalue As String = object_.JobNumber.ToLower _
                                       & object_.CRNumber.ToLower _
                                       & object_.UserID.ToLower _
                                       & object_.ItemNumber.ToString.ToLower _
                                       & object_.SequenceNumber.ToString.ToLower _
                                       & object_.CASCProductCode.ToLower _
                                       & object_.AdditionalSequenceNumber.ToString.ToLower
                ' Uses the same case-insensitive rule as FindCore. On a match the values are
                ' assigned onto the new object, so changes to the result do not touch the list
                ' entry; Key and Loading are not set on it.
                If keyvalue = CType(key, String).ToLower Then
                    result.JobNumber = object_.JobNumber.Trim
                    result.CRNumber = object_.CRNumber.Trim
                    result.UserID = object_.UserID.Trim
                    result.ItemNumber = object_.ItemNumber
                    result.SequenceNumber = object_.SequenceNumber
                    result.CASCProductCode = object_.CASCProductCode
                    result.AdditionalSequenceNumber = object_.AdditionalSequenceNumber
                    result.CASCCodeOne = object_.CASCCodeOne
                    result.CASCCodeTwo = object_.CASCCodeTwo
                    result.CASCCodeThree = object_.CASCCodeThree
                    result.EndUseDescription1 = object_.EndUseDescription1
                    result.EndUseDescription2 = object_.EndUseDescription2
                    result.EndUseDescription3 = object_.EndUseDescription3
                    result.CompleteIndicator = object_.CompleteIndicator
                    result.TaskID = object_.TaskID
                    result.TimeStamp = object_.TimeStamp
                    Exit For
                End If
            Next
            ' Callers must check the returned key fields to tell a hit from a miss.
            Return result
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

    ''' <summary>
    ''' Returns True as soon as a qualifying entry has a blank code one, code two, code three or end
    ''' use description 1, checked in that order. An entry whose four fields are all filled leaves
    ''' the result False and the scan moves on, and with no qualifying entries the default False is
    ''' returned.
    ''' </summary>
    Public Function RequiredMandatory() As Boolean
        Try
            For Each object_ As ItemCASCProductAdditional In Me
                ' Only entries with a nonzero SequenceNumber and AdditionalSequenceNumber 1 are
                ' checked; every other entry is passed over.
                If object_.SequenceNumber <> 0 AndAlso _
                   object_.AdditionalSequenceNumber = 1 Then
                    ' Trim of Nothing gives "", so a Nothing field counts as blank as well. For
                    ' example, one qualifying entry with all four fields filled followed by one
                    ' whose code two is "  " returns True, and the loop stops at the second entry.
                    If Len(Trim(object_.CASCCodeOne)) <> 0 Then
                        RequiredMandatory = False
                    Else
                        RequiredMandatory = True
                        Exit For
                    End If
                    If Len(Trim(object_.CASCCodeTwo)) <> 0 Then
                        RequiredMandatory = False
                    Else
                        RequiredMandatory = True
                        Exit For
                    End If
                    If Len(Trim(object_.CASCCodeThree)) <> 0 Then
                        RequiredMandatory = False
                    Else
                        RequiredMandatory = True
                        Exit For
                    End If
                    If Len(Trim(object_.EndUseDescription1)) <> 0 Then
                        RequiredMandatory = False
                    Else
                        RequiredMandatory = True
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
