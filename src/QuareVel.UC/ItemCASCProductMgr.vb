' Keeps one shared, key-indexed set of an item's CASC products, each carrying the additional rows
' that belong to it. GetInstance builds the single instance on its first call and loads it from
' the IItemCASCProduct data class. For each product row, Load then reads the
' IItemCASCProductAdditional rows and attaches the matching ones to the product's
' ItemCASCProductAdditionals. It then stores the product under its Key. Refresh empties the
' dictionary and repeats that load, which is how the shared instance is pointed at a different
' item.
Option Strict On

Imports QuareVel.Shared.Interfaces

Public Class ItemCASCProductMgr
  Inherits DictionaryBase

#Region "Constructors"

  ''' <summary>
  ''' This field is shared by every caller and stays Nothing until a construction finishes without
  ''' an exception.
  ''' </summary>
  Private Shared mobjItemCASCProductMgr As ItemCASCProductMgr
  Public Shared Function GetInstance(ByVal strJobNumber As String, _
                                      ByVal strCRNumber As String, _
                                      ByVal strUserID As String, _
                                      ByVal intItemNumber As Integer) As ItemCASCProductMgr

    ' The arguments are used only when the instance is first created, and later calls return it
    ' unchanged even with a different job, CR, user or item. If Load throws inside the
    ' constructor, the field is never assigned, so the next call tries again.
    If mobjItemCASCProductMgr Is Nothing Then
      mobjItemCASCProductMgr = New ItemCASCProductMgr(strJobNumber, _
                                                      strCRNumber, _
                                                      strUserID, _
                                                      intItemNumber)
    End If
    Return mobjItemCASCProductMgr
  End Function

  ''' <summary>
  ''' Being Protected, New cannot be called from outside this class and its subclasses, so other
  ''' code obtains the instance through GetInstance.
  ''' </summary>
  Protected Sub New(ByVal strJobNumber As String, _
                     ByVal strCRNumber As String, _
                     ByVal strUserID As String, _
                      ByVal intItemNumber As Integer)
    Load(strJobNumber, strCRNumber, strUserID, intItemNumber)
  End Sub

#End Region

#Region " Collection Methods "

  Public Sub Add(ByVal obj As ItemCASCProduct)
    ' The entry is stored under obj.Key. The Hashtable inside DictionaryBase throws
    ' ArgumentException when that key is already present, and it compares keys case-sensitively,
    ' unlike FindCore in the list class.
    Dictionary.Add(obj.Key, obj)
  End Sub

  Public Function Item(ByVal Key As Object) As ItemCASCProduct
    ' A key that is not present gives Nothing rather than an exception, because the underlying
    ' Hashtable returns null for a missing key.
    Return CType(Dictionary.Item(Key), ItemCASCProduct)
  End Function

  Public Sub Remove(ByVal Key As Object)
    ' Removing a key that is not present changes nothing and does not throw.
    Dictionary.Remove(Key)
  End Sub

#End Region

#Region " Loading Methods "

  ''' <summary>
  ''' For each product row of the item, reads the additional rows by job, request, user and item
  ''' only, then keeps those whose sequence and product code match that product row.
  ''' </summary>
  Private Sub Load(ByVal strJobNumber As String, _
                    ByVal strCRNumber As String, _
                    ByVal strUserID As String, _
                    ByVal intItemNumber As Integer)

    Dim dr As DataRow
    Dim drSub As DataRow
    Dim dsTable As DataSet
    Dim dsTableSub As DataSet

    Try
      Dim idcCASCProduct As IItemCASCProduct = New DC.ItemCASCProductDC()
      dsTable = idcCASCProduct.LoadRecords(strJobNumber, strCRNumber, strUserID, intItemNumber)
      idcCASCProduct = Nothing

      For Each dr In dsTable.Tables(0).Rows

        ' The constructor argument leaves out Item_Number ("J1C2ann1" for item 3, sequence 1),
        ' while Key on the next lines includes it ("J1C2ann31"). The dictionary is keyed by Key.
        Dim objItemCASCProduct As New ItemCASCProduct(Convert.ToString(dr("Job_Number")).Trim & Convert.ToString(dr("CR_Number")).Trim & Convert.ToString(dr("User_ID")).Trim & Convert.ToInt32(dr("Sequence_Number")).ToString)
        With objItemCASCProduct
          ' Loading stays True through this whole block, including while the additional rows are
          ' attached, and is cleared only at its end.
          .Loading = True
          .Key = Convert.ToString(dr("Job_Number")).Trim & Convert.ToString(dr("CR_Number")).Trim & Convert.ToString(dr("User_ID")).Trim & Convert.ToInt32(dr("Item_Number")).ToString & Convert.ToInt32(dr("Sequence_Number")).ToString
          .JobNumber = Convert.ToString(dr("Job_Number")).Trim
          .CRNumber = Convert.ToString(dr("CR_Number")).Trim
          .UserID = Convert.ToString(dr("User_ID")).Trim
          .ItemNumber = Convert.ToInt32(dr("Item_Number"))
          .SequenceNumber = Convert.ToInt32(dr("Sequence_Number"))
          .CASCProductCode = Convert.ToString(dr("CASC_Product_Code")).Trim
          .CASCProductQuantity = Convert.ToDouble(dr("CASC_Product_Quantity"))
          .CASCProductUOM = Convert.ToString(dr("CASC_Product_UOM"))

          Dim idcCASCProductAdditional As IItemCASCProductAdditional = New DC.ItemCASCProductAdditionalDC()
          ' This query depends only on job, CR, user and item, so it asks for the same rows again
          ' for every product row of the item. The filter below then keeps only the rows for this
          ' product.
          dsTableSub = idcCASCProductAdditional.LoadRecords(Convert.ToString(dr("Job_Number")).Trim, _
                                                            Convert.ToString(dr("CR_Number")).Trim, _
                                                            Convert.ToString(dr("User_ID")).Trim, _
                                                            Convert.ToInt32(dr("Item_Number")))
          idcCASCProduct = Nothing

          For Each drSub In dsTableSub.Tables(0).Rows
            ' A row is kept only if its Sequence_Number and its trimmed CASC_Product_Code both
            ' equal the product row's. For a product with sequence 1 and code "P9", rows (1, "P9")
            ' are kept and rows (1, "P8") and (2, "P9") are skipped.
            If Convert.ToInt32(drSub("Sequence_Number")) <> Convert.ToInt32(dr("Sequence_Number")) OrElse Convert.ToString(drSub("CASC_Product_Code")).Trim <> Convert.ToString(dr("CASC_Product_Code")).Trim Then Continue For
            Dim objItemCASCProductAdditional As New ItemCASCProductAdditional(Convert.ToString(Convert.ToString(dr("Job_Number")).Trim & _
                                                                              Convert.ToString(dr("CR_Number")).Trim & _
                                                                              Convert.ToString(dr("User_ID")).Trim & _
                                                                              Convert.ToInt32(dr("Item_Number")).ToString & _
                                                                              Convert.ToString(dr("Sequence_Number")) & _
                                                                              Convert.ToString(drSub("Additional_Sequence_Number")).ToString))

            With objItemCASCProductAdditional
              .Loading = True

              ' The additional key extends the product key with the product code and the
              ' additional sequence: "J1C2ann31" with "P9" and 2 gives "J1C2ann31P92".
              .Key = Convert.ToString(drSub("Job_Number")).Trim & _
                     Convert.ToString(drSub("CR_Number")).Trim & _
                     Convert.ToString(drSub("User_ID")).Trim & _
                     Convert.ToInt32(drSub("Item_Number")).ToString & _
                     Convert.ToInt32(drSub("Sequence_Number")).ToString & _
                     Convert.ToString(drSub("CASC_Product_Code")).Trim & _
                     Convert.ToInt32(drSub("Additional_Sequence_Number")).ToString

              .JobNumber = Convert.ToString(drSub("Job_Number")).Trim
              .CRNumber = Convert.ToString(drSub("CR_Number")).Trim
              .UserID = Convert.ToString(drSub("User_ID")).Trim
              .ItemNumber = Convert.ToInt32(drSub("Item_Number"))
              .SequenceNumber = Convert.ToInt32(drSub("Sequence_Number"))
              .CASCProductCode = Convert.ToString(drSub("CASC_Product_Code")).Trim
              .AdditionalSequenceNumber = Convert.ToInt32(drSub("Additional_Sequence_Number"))
              .CASCCodeOne = Convert.ToString(drSub("CASC_Code_One")).Trim
              .CASCCodeTwo = Convert.ToString(drSub("CASC_Code_Two")).Trim
              .CASCCodeThree = Convert.ToString(drSub("CASC_Code_Three")).Trim
              .EndUseDescription1 = Convert.ToString(drSub("End_Use_Description_1")).Trim
              .EndUseDescription2 = Convert.ToString(drSub("End_Use_Description_2")).Trim
              .EndUseDescription3 = Convert.ToString(drSub("End_Use_Description_3")).Trim
              If IsDBNull(drSub("Complete_Indicator")) Then
                .CompleteIndicator = False
              Else
                .CompleteIndicator = Convert.ToBoolean(drSub("Complete_Indicator"))
              End If
              .TaskID = Convert.ToString(drSub("Task_ID")).Trim
              ' A null Time_Stamp becomes CalnoRixConstant.MinDate, so the property never
              ' receives DBNull.
              If IsDBNull(drSub("Time_Stamp")) Then
                .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
              Else
                .TimeStamp = Convert.ToDateTime(drSub("Time_Stamp"))
              End If
              .Loading = False
            End With

            ' Each kept row goes into the product's own ItemCASCProductAdditionals collection, not
            ' into this dictionary.
            objItemCASCProduct.ItemCASCProductAdditionals.Add(objItemCASCProductAdditional)
            objItemCASCProductAdditional = Nothing

          Next
          drSub = Nothing
          dsTableSub = Nothing

          ' These fields are set only after the additional rows are attached. A null Time_Stamp
          ' becomes MinDate, the same as for the additional rows.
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
          .Loading = False
        End With
        ' This goes through the Add above, keyed by Key, so two rows that produce the same key end
        ' the load with an ArgumentException.
        Me.Add(objItemCASCProduct)

      Next
      dsTable = Nothing

    Catch ex As Exception
      ' Any failure propagates to the caller. Products already added stay in the dictionary, so a
      ' Refresh that fails part way leaves a partial set.
      Throw ex
    End Try

  End Sub

  Public Sub Refresh(ByVal strJobNumber As String, _
                      ByVal strCRNumber As String, _
                      ByVal strUserID As String, _
                      ByVal intItemNumber As Integer)
    ' Clearing first is required: Load adds every product again, and with the old entries kept,
    ' the first re-added key would throw in Add.
    Dictionary.Clear()
    Call Load(strJobNumber, strCRNumber, strUserID, intItemNumber)
  End Sub

#End Region

End Class
