' Holds the CASC product rows of one item as a bindable list, filled from the data class behind
' IItemCASCProduct. Load turns each row of the first returned table into an ItemCASCProduct and
' sets its Loading flag while the fields are assigned. Refresh empties the list and runs the same
' load again. Find (through FindCore) and GetItem both match on one lowercase key built from job,
' CR, user, item and sequence. GetItem hands back a separate instance copied from the match, not
' the list element itself.
Option Strict On

Imports QuareVel.Shared.Interfaces

Public Class ItemCASCProductList
  Inherits System.ComponentModel.BindingList(Of ItemCASCProduct)

#Region "Constructors"


  ''' <summary>
  ''' Passing blnLoad as False gives an empty list, which can be filled later by calling Refresh
  ''' with the same four values.
  ''' </summary>
  Public Sub New(ByVal strJobNumber As String, _
                   ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   ByVal intItemNumber As Integer, _
                   Optional ByVal blnLoad As Boolean = True)
    MyBase.New()
    If blnLoad = True Then
      Load(strJobNumber, strCRNumber, strUserID, intItemNumber)
    End If
  End Sub
#End Region

#Region " Loading Methods "

  Private Sub Load(ByVal strJobNumber As String, _
                     ByVal strCRNumber As String, _
                     ByVal strUserID As String, _
                     ByVal intItemNumber As Integer)

    Dim dr As DataRow
    Dim dsTable As DataSet

    Dim idcCASCProduct As IItemCASCProduct = New DC.ItemCASCProductDC()
    dsTable = idcCASCProduct.LoadRecords(strJobNumber, strCRNumber, strUserID, intItemNumber)
    idcCASCProduct = Nothing

    ' Only the first table of the returned set is read, and an empty table simply leaves the list
    ' empty.
    For Each dr In dsTable.Tables(0).Rows
      Dim objItemCASCProduct As New ItemCASCProduct(Convert.ToString(dr("Job_Number")).Trim & _
                                 Convert.ToString(dr("CR_Number")).Trim & _
                                 Convert.ToString(dr("User_ID")).Trim & _
                                 Convert.ToInt32(dr("Item_Number")).ToString & _
                                 Convert.ToInt32(dr("Sequence_Number")).ToString)
      With objItemCASCProduct
        ' Loading is raised before the field assignments and lowered only after the last one, so
        ' whatever ItemCASCProduct does with that flag covers every field set from the row.
        .Loading = True
        ' The key joins the trimmed text fields and the two numbers with no separator: job "J1",
        ' CR "C2", user "ann", item 3 and sequence 1 give "J1C2ann31". FindCore and GetItem
        ' rebuild the same string in lower case.
        .Key = Convert.ToString(dr("Job_Number")).Trim & _
               Convert.ToString(dr("CR_Number")).Trim & _
               Convert.ToString(dr("User_ID")).Trim & _
               Convert.ToInt32(dr("Item_Number")).ToString & _
               Convert.ToInt32(dr("Sequence_Number")).ToString
        .JobNumber = Convert.ToString(dr("Job_Number")).Trim
        .CRNumber = Convert.ToString(dr("CR_Number")).Trim
        .UserID = Convert.ToString(dr("User_ID")).Trim
        .ItemNumber = Convert.ToInt32(dr("Item_Number"))
        .SequenceNumber = Convert.ToInt32(dr("Sequence_Number"))
        .CASCProductCode = Convert.ToString(dr("CASC_Product_Code")).Trim
        .CASCProductQuantity = Convert.ToDouble(dr("CASC_Product_Quantity"))
        .CASCProductUOM = Convert.ToString(dr("CASC_Product_UOM"))
        ' A null Complete_Indicator is read as False, because Convert.ToBoolean would throw on
        ' DBNull.
        If IsDBNull(dr("Complete_Indicator")) Then
          .CompleteIndicator = False
        Else
          .CompleteIndicator = Convert.ToBoolean(dr("Complete_Indicator"))
        End If
        .TaskID = Convert.ToString(dr("Task_ID")).Trim
        .TimeStamp = Convert.ToDateTime(dr("Time_Stamp"))
        .Loading = False
      End With
      Me.Add(objItemCASCProduct)
    Next
    dsTable = Nothing

  End Sub

  Public Sub Refresh(ByVal strJobNumber As String, _
                    ByVal strCRNumber As String, _
                    ByVal strUserID As String, _
                    ByVal intItemNumber As Integer)
    ' Clearing first keeps the reloaded rows from being appended to the old ones. BindingList
    ' raises its reset notification here, then one add notification for each row that Load adds.
    Me.Clear()
    Call Load(strJobNumber, strCRNumber, strUserID, intItemNumber)
  End Sub

#End Region

#Region " Searching Methods "

  ' Returns true as the list can be searched by key through FindCore
  Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
    Get
      Return True
    End Get
  End Property

  ' Searches the item and returns the index given a value
  Protected Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
    Try
      ' The prop argument is ignored: each element's key is rebuilt from its properties in lower
      ' case and compared with the lowered key, so "J1C2ANN31" finds the element whose fields give
      ' "j1c2ann31". The result is the first matching index, or -1 when nothing matches or the
      ' list is empty.
      For intCount As Integer = 0 To Me.Count - 1
        Dim strProductsKey As String
        strProductsKey = Me.Items(intCount).JobNumber.ToLower & _
                          Me.Items(intCount).CRNumber.ToLower & _
                          Me.Items(intCount).UserID.ToLower & _
                          Me.Items(intCount).ItemNumber.ToString.ToLower & _
                          Me.Items(intCount).SequenceNumber.ToString.ToLower
        If strProductsKey = CStr(key).ToLower Then
          Return intCount
        End If
      Next
      Return -1
    Catch ex As Exception
      Throw ex
    End Try

  End Function

#End Region

#Region "Getter Methods"

  Public Function GetItem(ByVal key As Object) As ItemCASCProduct
    Dim itmItemCASCProduct As ItemCASCProduct
    ' Because a new ItemCASCProduct is created up front, a key with no match returns this default
    ' instance instead of Nothing. Callers cannot test for Nothing to detect a miss.
    Dim itmItemCASCProductReturn As New ItemCASCProduct

    Try
      For Each itmItemCASCProduct In Me
        Dim strItemCASCProductKey As String
        strItemCASCProductKey = itmItemCASCProduct.JobNumber.ToLower & _
                                   itmItemCASCProduct.CRNumber.ToLower & _
                                   itmItemCASCProduct.UserID.ToLower & _
                                   itmItemCASCProduct.ItemNumber.ToString.ToLower & _
                                   itmItemCASCProduct.SequenceNumber.ToString.ToLower
        If strItemCASCProductKey = CStr(key).ToLower Then
          ' On a match the fields are copied onto the new instance, with job, CR and user trimmed.
          ' The caller therefore gets a different object from the one stored in the list.
          itmItemCASCProductReturn.JobNumber = itmItemCASCProduct.JobNumber.Trim
          itmItemCASCProductReturn.CRNumber = itmItemCASCProduct.CRNumber.Trim
          itmItemCASCProductReturn.UserID = itmItemCASCProduct.UserID.Trim
          itmItemCASCProductReturn.ItemNumber = itmItemCASCProduct.ItemNumber
          itmItemCASCProductReturn.SequenceNumber = itmItemCASCProduct.SequenceNumber
          itmItemCASCProductReturn.CASCProductCode = itmItemCASCProduct.CASCProductCode
          itmItemCASCProductReturn.CASCProductQuantity = itmItemCASCProduct.CASCProductQuantity
          itmItemCASCProductReturn.CASCProductUOM = itmItemCASCProduct.CASCProductUOM
          itmItemCASCProductReturn.CompleteIndicator = itmItemCASCProduct.CompleteIndicator
          itmItemCASCProductReturn.TaskID = itmItemCASCProduct.TaskID
          itmItemCASCProductReturn.TimeStamp = itmItemCASCProduct.TimeStamp
          ' Only the first match is used, the same as in FindCore.
          Exit For
        End If
      Next
      Return itmItemCASCProductReturn
    Catch ex As Exception
      Throw ex
    End Try

  End Function

#End Region

End Class
