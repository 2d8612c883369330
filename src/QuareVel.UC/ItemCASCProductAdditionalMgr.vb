' Keeps one shared, key-indexed dictionary of additional CASC product records, loaded through
' ItemCASCProductAdditionalDC.LoadRecords. GetInstance builds it once through the protected
' constructor, which calls Load; Load turns each row of the first returned table into an
' ItemCASCProductAdditional and stores it under its Key. Refresh empties the shared dictionary and
' loads it again for new arguments. Add, Item and Remove work straight on the underlying
' Hashtable, where lookups are case-sensitive.
Imports QuareVel.DC
Imports QuareVel.Shared.Interfaces
Imports CalnoRix.Utilities

Public Class ItemCASCProductAdditionalMgr
    Inherits DictionaryBase

#Region " ItemCASCProductAdditionalMgr Member Variables "

    ''' <summary>
    ''' One instance is shared by every caller in the process, so a Refresh made through one
    ''' reference changes what all other references see.
    ''' </summary>
    Private Shared mobjItemCASCProductAdditionalMgr As ItemCASCProductAdditionalMgr
#End Region

#Region "ItemCASCProductAdditionalMgr Object Factory"


#End Region

#Region "ItemCASCProductAdditionalMgr Object Class Interface"

    'Description:
    '   This method used to declare Singleton implementation
    Public Shared Function GetInstance(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, _
                                        ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer, ByVal strCASCProductCode As String) As ItemCASCProductAdditionalMgr

        ' The arguments only count on the first call; later calls return the existing instance
        ' even when they pass a different job or CR, and Refresh is the way to reload it.
        If mobjItemCASCProductAdditionalMgr Is Nothing Then
            mobjItemCASCProductAdditionalMgr = New ItemCASCProductAdditionalMgr(strJobNumber, strCRNumber, strUserID, intItemNumber, intSequenceNumber, strCASCProductCode)
        End If
        Return mobjItemCASCProductAdditionalMgr
    End Function

    'Description:
    '   This method used to load the ItemCASCProductAdditional objects into Collection.
    'Arguments:
    '   Job Number, CR Number, User ID, Item Number, Sequence Number, CASC Product Code
    'Return values:
    '   None
    Protected Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, _
                            ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer, ByVal strCASCProductCode As String)
        ' Records are loaded as soon as the object is built, so GetInstance returns a filled
        ' dictionary.
        Load(strJobNumber, strCRNumber, strUserID, intItemNumber, intSequenceNumber, strCASCProductCode)
    End Sub

    Public Sub Add(ByVal obj As ItemCASCProductAdditional)
        ' The Hashtable behind DictionaryBase throws ArgumentException when the Key is already
        ' present and ArgumentNullException when it is Nothing.
        Dictionary.Add(obj.Key, obj)
    End Sub

    Public Function Item(ByVal Key As Object) As ItemCASCProductAdditional
        ' A missing key gives Nothing instead of an exception, so callers must test the result.
        Return CType(Dictionary(Key), ItemCASCProductAdditional)
    End Function

    Public Sub Remove(ByVal Key As Object)
        ' Removing a key that is not present does nothing.
        Dictionary.Remove(Key)
    End Sub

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
            objItemCASCProductAdditionalDC = Nothing
            'Re-load the collection for the given instance
            For Each objDataRow In objDR.Tables(0).Rows
                ' Unlike the other key fields, the product code goes into the key untrimmed, so a
                ' padded code such as "AB  " stays padded in the key.
                objItemCASCProductAdditional = New ItemCASCProductAdditional(String.Concat(Convert.ToString(objDataRow("Job_Number")).Trim(), _
                                                                                            Convert.ToString(objDataRow("CR_Number")).Trim(), _
                                                                                            Convert.ToString(objDataRow("User_ID")).Trim(), _
                                                                                            Convert.ToInt32(objDataRow("Item_Number")).ToString(), _
                                                                                            Convert.ToInt32(objDataRow("Sequence_Number")).ToString(), _
                                                                                            Convert.ToString(objDataRow("CASC_Product_Code")), _
                                               Convert.ToInt32(objDataRow("Additional_Sequence_Number")).ToString()))

                'Populate properties
                With objItemCASCProductAdditional
                    .Loading = True
                    ' Key must match the string given to the constructor, because Add files each
                    ' record under Key.
                    .Key = String.Concat(Convert.ToString(objDataRow("Job_Number")).Trim(), _
                                        Convert.ToString(objDataRow("CR_Number")).Trim(), _
                                        Convert.ToString(objDataRow("User_ID")).Trim(), _
                                        Convert.ToInt32(objDataRow("Item_Number")).ToString(), _
                                        Convert.ToInt32(objDataRow("Sequence_Number")).ToString(), _
                                        Convert.ToString(objDataRow("CASC_Product_Code")), _
                                        Convert.ToInt32(objDataRow("Additional_Sequence_Number")).ToString)

                    .JobNumber = Convert.ToString(objDataRow("Job_Number")).Trim()
                    .CRNumber = Convert.ToString(objDataRow("CR_Number")).Trim()
                    .UserID = Convert.ToString(objDataRow("User_ID")).Trim()
                    .ItemNumber = Convert.ToInt32(objDataRow("Item_Number"))
                    .SequenceNumber = Convert.ToInt32(objDataRow("Sequence_Number"))
                    ' The property is trimmed even though the key above is not, so Key and the
                    ' fields can differ in padding.
                    .CASCProductCode = Convert.ToString(objDataRow("CASC_Product_Code")).Trim()
                    .AdditionalSequenceNumber = Convert.ToInt32(objDataRow("Additional_Sequence_Number"))
                    .CASCCodeOne = Convert.ToString(objDataRow("CASC_Code_One"))
                    .CASCCodeTwo = Convert.ToString(objDataRow("CASC_Code_Two"))
                    .CASCCodeThree = Convert.ToString(objDataRow("CASC_Code_Three"))
                    .EndUseDescription1 = Convert.ToString(objDataRow("End_Use_Description_1"))
                    .EndUseDescription2 = Convert.ToString(objDataRow("End_Use_Description_2"))
                    .EndUseDescription3 = Convert.ToString(objDataRow("End_Use_Description_3"))
                    If IsDBNull(objDataRow("Complete_Indicator")) = True Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(objDataRow("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(objDataRow("Task_ID")).Trim()
                    ' A null timestamp is stored as CalnoRixConstant.MinDate instead of failing
                    ' the conversion.
                    If IsDBNull(objDataRow("Time_Stamp")) = True Then
                        .TimeStamp = CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = Convert.ToDateTime(objDataRow("Time_Stamp"))
                    End If
                    .Loading = False
                End With
                ' This calls the class's own Add, so two rows with the same key throw an
                ' ArgumentException and stop the load.
                Me.Add(objItemCASCProductAdditional)
            Next
                    objDR = Nothing

        Catch ex As Exception
            ' Records stored before the failing row remain in the shared dictionary.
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
        ' The shared dictionary is emptied before the reload. If Load fails, it keeps only the
        ' rows read before the error.
        Dictionary.Clear()
        Load(strJobNumber, strCRNumber, strUserID, intItemNumber, intSequenceNumber, strCASCProductCode)
    End Sub

#End Region

End Class
