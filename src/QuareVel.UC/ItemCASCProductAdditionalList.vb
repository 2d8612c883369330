' Holds a bindable list of additional CASC product records for one job, CR, user, item, sequence
' and product code, read from the DataSet that ItemCASCProductAdditionalDC.LoadRecords returns.
' The constructor and Refresh both go through Load, which builds one ItemCASCProductAdditional per
' row of the first table and adds it to the list. FindCore and GetItem look items up by a key made
' by joining seven fields with no separator, compared without regard to case. GetItem hands back a
' separate object filled from the match instead of the list entry itself.
Imports QuareVel.DC
Imports QuareVel.Shared.Interfaces

Public Class ItemCASCProductAdditionalList
    Inherits System.ComponentModel.BindingList(Of ItemCASCProductAdditional)

#Region "Constructor"

    'Description:
    '   This method used to Create the Collection object
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, _
                            ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer, ByVal strCASCProductCode As String, Optional ByVal blnLoad As Boolean = True)
        ' Passing blnLoad as False leaves the list empty; it can be filled later through Refresh
        ' with the same arguments.
        If blnLoad = True Then
            Load(strJobNumber, strCRNumber, strUserID, intItemNumber, intSequenceNumber, strCASCProductCode)
        End If
    End Sub

#End Region

#Region "ItemCASCProductAdditionalList Object Class Interface"
    'Description:
    '   This method used to added ItemCASCProductAdditional object into Collection.
    'Arguments:
    '   Job Number, CR Number, User ID, Item Number, Sequence Number, CASC Product Code
    'Return values:
    '   None
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, _
                            ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer, ByVal strCASCProductCode As String)

        Dim objDataRow As DataRow
        Dim objDR As DataSet
        Dim objItemCASCProductAdditionalDC As IItemCASCProductAdditional
        Dim objItemCASCProductAdditional As ItemCASCProductAdditional
        Try

            'Retrieving the additional CASC product records for a given Job & CR Number
            objItemCASCProductAdditionalDC = New ItemCASCProductAdditionalDC
            'Invoke stored procedure
            objDR = objItemCASCProductAdditionalDC.LoadRecords(strJobNumber, strCRNumber, strUserID, intItemNumber, intSequenceNumber, strCASCProductCode)
            ' Only the returned DataSet is used after this point, so the data component is not
            ' kept.
            objItemCASCProductAdditionalDC = Nothing
            'Re-load the collection for the given instance
            For Each objDataRow In objDR.Tables(0).Rows
                ' Same key layout as the keyed collection.
                objItemCASCProductAdditional = New ItemCASCProductAdditional(String.Concat(Convert.ToString(objDataRow("Job_Number")).Trim(), _
                                                                            Convert.ToString(objDataRow("CR_Number")).Trim(), _
                                                                            Convert.ToString(objDataRow("User_ID")).Trim(), _
                                                                            Convert.ToInt32(objDataRow("Item_Number")).ToString(), _
                                                                            Convert.ToInt32(objDataRow("Sequence_Number")).ToString(), _
                                                                            Convert.ToString(objDataRow("CASC_Product_Code")).Trim(), _
                                                                            Convert.ToInt32(objDataRow("Additional_Sequence_Number")).ToString()))

                'Populate properties
                With objItemCASCProductAdditional
                    ' Loading is set to True before the property assignments and back to False
                    ' after them, so all the assignments below fall between the two.
                    .Loading = True
                    ' The key joins the fields with no separator. For example, Job " J100 ", CR
                    ' "C2", User "U1", Item 3, Sequence 1, Code "AB" and Additional Sequence 2
                    ' give "J100C2U131AB2".
                    .Key = String.Concat(Convert.ToString(objDataRow("Job_Number")).Trim(), _
                                        Convert.ToString(objDataRow("CR_Number")).Trim(), _
                                        Convert.ToString(objDataRow("User_ID")).Trim(), _
                                        Convert.ToInt32(objDataRow("Item_Number")).ToString(), _
                                        Convert.ToInt32(objDataRow("Sequence_Number")).ToString(), _
                                        Convert.ToString(objDataRow("CASC_Product_Code")).Trim(), _
                                        Convert.ToInt32(objDataRow("Additional_Sequence_Number")).ToString)

                    ' Key fields and Task_ID are trimmed and numbers go through Convert.ToInt32,
                    ' while the CASC codes and end use descriptions keep the database text as it
                    ' is, padding included.
                    .JobNumber = Convert.ToString(objDataRow("Job_Number")).Trim()
                    .CRNumber = Convert.ToString(objDataRow("CR_Number")).Trim()
                    .UserID = Convert.ToString(objDataRow("User_ID")).Trim()
                    .ItemNumber = Convert.ToInt32(objDataRow("Item_Number"))
                    .SequenceNumber = Convert.ToInt32(objDataRow("Sequence_Number"))
                    .CASCProductCode = Convert.ToString(objDataRow("CASC_Product_Code")).Trim()
                    .AdditionalSequenceNumber = Convert.ToInt32(objDataRow("Additional_Sequence_Number"))
                    .CASCCodeOne = Convert.ToString(objDataRow("CASC_Code_One"))
                    .CASCCodeTwo = Convert.ToString(objDataRow("CASC_Code_Two"))
                    .CASCCodeThree = Convert.ToString(objDataRow("CASC_Code_Three"))
                    .EndUseDescription1 = Convert.ToString(objDataRow("End_Use_Description_1"))
                    .EndUseDescription2 = Convert.ToString(objDataRow("End_Use_Description_2"))
                    .EndUseDescription3 = Convert.ToString(objDataRow("End_Use_Description_3"))
                    ' A null Complete_Indicator is read as not complete instead of failing in
                    ' Convert.ToBoolean.
                    If IsDBNull(objDataRow("Complete_Indicator")) = True Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(objDataRow("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(objDataRow("Task_ID")).Trim()
                    ' Time_Stamp has no DBNull check here, so a null value makes
                    ' Convert.ToDateTime throw and ends the load at that row.
                    .TimeStamp = Convert.ToDateTime(objDataRow("Time_Stamp"))
                    .Loading = False
                End With
                ' There is no duplicate check, so two rows with the same key both end up in the
                ' list.
                Me.Add(objItemCASCProductAdditional)
            Next
            objDR = Nothing
        Catch ex As Exception
            ' The exception goes back to the caller, and rows added before the failing one stay in
            ' the list.
            Throw (ex)
        End Try


    End Sub

#End Region

#Region "Refresh Method"
    'Description:
    '   This method used to clear the Collection object and create the collection object again.
    'Arguments:
    '   Job Number, CR Number, User ID, Item Number, Sequence Number, CASC Product Code
    'Return values:
    '   None

    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, _
                            ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer, ByVal strCASCProductCode As String)
        ' The list is emptied first so the reload does not add a second copy of each record. If
        ' Load then fails, the list keeps only the rows read before the error.
        Me.Clear()
        Load(strJobNumber, strCRNumber, strUserID, intItemNumber, intSequenceNumber, strCASCProductCode)

    End Sub
#End Region

#Region "Find And GetItem Method"
    'Find
    Protected Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        ' The prop argument is ignored. Each item's key is rebuilt from its current property
        ' values and lowercased, so a property changed after loading changes what matches.
        Try
            For i As Integer = 0 To Me.Count - 1
                Dim strKey As String = String.Concat(Me.Items(i).JobNumber.ToLower(), Me.Items(i).CRNumber.ToLower(), Me.Items(i).UserID.ToLower(), _
                                        Me.Items(i).ItemNumber.ToString().ToLower(), Me.Items(i).SequenceNumber.ToString().ToLower(), Me.Items(i).CASCProductCode.ToLower(), Me.Items(i).AdditionalSequenceNumber.ToString().ToLower())
                ' The search key is cast to String and lowercased, so a key of Nothing throws
                ' here, and "J100C2U131AB2" matches "j100c2u131ab2".
                If strKey = CType(key, String).ToLower Then
                    Return i
                End If
            Next
            ' No item matched, which follows the BindingList.Find convention of -1.
            Return -1
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

    ''' <summary>
    ''' Returning True lets BindingList.Find call FindCore instead of raising NotSupportedException.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    'GetItem
    Public Function GetItem(ByVal key As Object) As ItemCASCProductAdditional
        Try
            ' When no item matches, this new, unfilled object is returned instead of Nothing, so
            ' callers cannot test the result for Nothing.
            Dim returnValue As New ItemCASCProductAdditional
            Dim objItem As ItemCASCProductAdditional
            For Each objItem In Me
                Dim strKey As String = String.Concat(objItem.JobNumber.ToLower(), objItem.CRNumber.ToLower(), objItem.UserID.ToLower(), _
                                        objItem.ItemNumber.ToString().ToLower(), objItem.SequenceNumber.ToString().ToLower(), objItem.CASCProductCode.ToLower(), objItem.AdditionalSequenceNumber.ToString().ToLower())
                If strKey = CType(key, String).ToLower Then
                    ' The found item's values are copied into a separate object, so edits to the
                    ' result leave the list entry unchanged. Key and Loading are not copied.
                    returnValue.JobNumber = objItem.JobNumber.Trim
                    returnValue.CRNumber = objItem.CRNumber.Trim
                    returnValue.UserID = objItem.UserID.Trim
                    returnValue.ItemNumber = objItem.ItemNumber
                    returnValue.SequenceNumber = objItem.SequenceNumber
                    returnValue.CASCProductCode = objItem.CASCProductCode
                    returnValue.AdditionalSequenceNumber = objItem.AdditionalSequenceNumber
                    returnValue.CASCCodeOne = objItem.CASCCodeOne
                    returnValue.CASCCodeTwo = objItem.CASCCodeTwo
                    returnValue.CASCCodeThree = objItem.CASCCodeThree
                    returnValue.EndUseDescription1 = objItem.EndUseDescription1
                    returnValue.EndUseDescription2 = objItem.EndUseDescription2
                    returnValue.EndUseDescription3 = objItem.EndUseDescription3
                    returnValue.CompleteIndicator = objItem.CompleteIndicator
                    returnValue.TaskID = objItem.TaskID
                    returnValue.TimeStamp = objItem.TimeStamp
                    Exit For
                End If
            Next
            ' Only the first match is copied, because the loop exits as soon as one is found.
            Return returnValue
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function

#End Region

End Class
