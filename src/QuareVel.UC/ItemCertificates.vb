' Loads the certificate rows for one job, CR number and user from a data component into this list,
' and attaches each certificate's description rows as child objects. The constructor and Refresh
' both fill the list through Load. Load builds each entry's key by joining its trimmed job number,
' CR number, user ID and item number, and FindCore and GetItem match a search key against that
' same joined text, ignoring case. While an entry's properties are being filled, its Loading flag
' is held True and is set back to False once filling ends.
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports QuareVel.DC
Imports Business.Rules.Base.Attributes
Imports CalnoRix.Utilities
Imports TradEConnectUC

Public Class ItemCertificates
  Inherits System.Collections.Generic.List(Of ItemCertificate)


  ''' <summary>
  ''' When blnLoad is False the list starts empty, and a later call to Refresh can fill it.
  ''' </summary>
  Public Sub New(strJobNumber As String, strCRNumber As String, strUserID As String, _
                 intItemNumber As Integer, Optional blnLoad As Boolean = True)
    MyBase.New()

    If blnLoad Then Load(strJobNumber, strCRNumber, strUserID, intItemNumber)

  End Sub

  ''' <summary>
  ''' Each row of the first table becomes one certificate. Certificates are appended one at a time,
  ''' so if an exception is thrown partway through, the rows added before it stay in the list and
  ''' the exception goes on to the caller.
  ''' </summary>
  Private Sub Load(strJobNumber As String, strCRNumber As String, strUserID As String, _
                    intItemNumber As Integer)
    Try
      Dim strJobNum As String, strCR As String, strUser As String, strSeq As String
      Dim objData As IItemCertificate
      Dim objRow As DataRow
      Dim objRowDes As DataRow
      Dim dtSet As DataSet

      objData = New ItemCertificateDC
      ' Only the job number, CR number and user ID are passed to the data component, and every row
      ' it returns is added to the list.
      dtSet = objData.LoadRecords(strJobNumber, strCRNumber, strUserID)

      objData = Nothing

      ' Rows are added in the order the first table returns them, so list indexes follow that
      ' order.
      For Each objRow In dtSet.Tables(0).Rows

        'build the key - vbdatabinding requires a unique key
        strJobNum = CType(objRow("Job_Number"), String).Trim
        strCR = CType(objRow("CR_Number"), String).Trim
        strUser = CType(objRow("User_ID"), String).Trim
        strSeq = CType(objRow("Item_Number"), Integer).ToString.Trim

        ' Example: job "J1", CR "CR9", user "U" and item 3 give the key "J1CR9U3".
        Dim objItemCertificate As New ItemCertificate(strJobNum & strCR & strUser & strSeq)

        With objItemCertificate
          ' Loading stays True until every field and every description has been set, and is
          ' cleared at the end of this With block.
          .Loading = True

          .Key = strJobNum & strCR & strUser & strSeq

          .JobNumber = CType(objRow("Job_Number"), String).Trim
          .CRNumber = CType(objRow("CR_Number"), String).Trim
          .UserID = CType(objRow("User_ID"), String).Trim
          .ItemNumber = CType(objRow("Item_Number"), Integer)
          ' Only the two dates, the time stamp and the complete indicator are checked for DBNull.
          ' A null in any other column makes CType throw, and that ends the load.
          .ItemCertificateQuantity = CType(objRow("Item_Certificate_Quantity"), Double)
          .ItemCertificateUOM = CType(objRow("Item_Certificate_UOM"), String).Trim
          .ItemValue = CType(objRow("Item_Value"), Double)
          .CIFFOBAmount = CType(objRow("CIF_FOB_Amount"), Double)
          ' A null date becomes CalnoRixConstant.MinDate, so date properties always hold a Date.
          If IsDBNull(objRow("Manufacturing_Cost_Date")) Then
            .ManufacturingCostDate = CalnoRixConstant.MinDate
          Else
            .ManufacturingCostDate = CType(objRow("Manufacturing_Cost_Date"), Date)
          End If
          .TextileCategoryCode = CType(objRow("Textile_Category_Code"), String).Trim
          .TextileQuotaQuantity = CType(objRow("Textile_Quota_Quantity"), Double)
          .TextileQuotaUOM = CType(objRow("Textile_Quota_UOM"), String).Trim
          .ItemInvoiceNumber = CType(objRow("Item_Invoice_Number"), String).Trim
          If IsDBNull(objRow("Item_Invoice_Date")) Then
            .ItemInvoiceDate = CalnoRixConstant.MinDate
          Else
            .ItemInvoiceDate = CType(objRow("Item_Invoice_Date"), Date)
          End If
          .OriginCriterion1 = CType(objRow("Origin_Criterion_1"), String).Trim
          .OriginCriterion2 = CType(objRow("Origin_Criterion_2"), String).Trim
          .OriginCriterion3 = CType(objRow("Origin_Criterion_3"), String).Trim
          .CertificateHSCode = CType(objRow("Certificate_HS_Code"), String).Trim
          .ContentPercent = CType(objRow("Content_Percent"), Integer)
          If IsDBNull(objRow("Complete_Indicator")) Then
            ' A null complete indicator is read as not complete.
            .CompleteIndicator = False
          Else
            .CompleteIndicator = CType(objRow("Complete_Indicator"), Boolean)
          End If
          .TaskID = CType(objRow("Task_ID"), String).Trim
          If IsDBNull(objRow("Time_Stamp")) Then
            .TimeStamp = CalnoRixConstant.MinDate
          Else
            .TimeStamp = CType(objRow("Time_Stamp"), Date)
          End If

          Dim objDescription As IItemDescription
          Dim dtSet_des As DataSet
          objDescription = New ItemCertificateDescriptionDC

          ' Only the certificate's own descriptions (type "CDS") of its item are requested.
          dtSet_des = objDescription.LoadRecords(strJobNum, strCR, strUser, CType(strSeq, Integer), "CDS")
          objDescription = Nothing

          For Each objRowDes In dtSet_des.Tables(0).Rows

            'build the key - vbdatabinding requires a unique key
            Dim strKey_des As String = CType(objRowDes("Job_Number"), String).Trim & CType(objRowDes("CR_Number"), String).Trim & _
                                        CType(objRowDes("User_ID"), String).Trim & CType((objRowDes("Sequence_Number")), Integer).ToString & _
                                        CType((objRowDes("Item_Number")), String) & CType(objRowDes("Sequence_Number"), String).ToString


            Dim objItemDes As New ItemCertificateDescription(strKey_des)

            With objItemDes
              .Loading = True


              ' After construction, Key is replaced by a shorter value that leaves out the item
              ' number. With the same values as above it becomes "J1CR9U2", not the string that
              ' was passed to the constructor.
              .Key = CType(objRowDes("Job_Number"), String).Trim & CType(objRowDes("CR_Number"), String).Trim & _
                  CType(objRowDes("User_ID"), String).Trim & CType((objRowDes("Sequence_Number")), Integer).ToString


              .JobNumber = CType(objRowDes("Job_Number"), String).Trim
              .CRNumber = CType(objRowDes("CR_Number"), String).Trim
              .UserID = CType(objRowDes("User_ID"), String).Trim
              .ItemNumber = CType(objRowDes("Item_Number"), Integer)
              .DescriptionType = CType(objRowDes("Description_Type"), String).Trim
              .SequenceNumber = CType(objRowDes("Sequence_Number"), Integer)
              .Description1 = CType(objRowDes("Description_1"), String).Trim
              .Description2 = CType(objRowDes("Description_2"), String).Trim
              .Description3 = CType(objRowDes("Description_3"), String).Trim
              .Description4 = CType(objRowDes("Description_4"), String).Trim
              .Description5 = CType(objRowDes("Description_5"), String).Trim

              If IsDBNull(objRowDes("Complete_Indicator")) Then
                .CompleteIndicator = False
              Else
                .CompleteIndicator = CType(objRowDes("Complete_Indicator"), Boolean)
              End If
              .TaskID = CType(objRowDes("Task_ID"), String).Trim
              If IsDBNull(objRowDes("Time_Stamp")) Then
                .TimeStamp = CalnoRixConstant.MinDate
              Else
                .TimeStamp = CType(objRowDes("Time_Stamp"), Date)
              End If

              ' Each description is fully filled before it is added to its certificate.
              .Loading = False

            End With
            ' This line is still inside the outer With block, so ItemDescriptions belongs to the
            ' certificate being built.
            .ItemDescriptions.Add(objItemDes)
          Next

          .Loading = False

        End With

        ' A certificate is added only after all of its descriptions are attached.
        Me.Add(objItemCertificate)

      Next

      dtSet = Nothing

    Catch ex As Exception
      Throw ex
    End Try
  End Sub

  Public Sub Refresh(strJobNumber As String, strCRNumber As String, strUserID As String, _
                     intItemNumber As Integer)
    ' The list is cleared first; without this, reloading would append a second copy of every
    ' certificate.
    Me.Clear()
    Load(strJobNumber, strCRNumber, strUserID, intItemNumber)
  End Sub

  ''' <summary>
  ''' Always returns True.
  ''' </summary>
  Protected ReadOnly Property SupportsSearchingCore() As Boolean
    Get
      Return True
    End Get
  End Property

  ''' <summary>
  ''' The prop argument is ignored. The match is case-insensitive on job number, CR number, user ID
  ''' and item number, the parts that build Key. Returns -1 when nothing matches.
  ''' </summary>
  Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
    Dim intIndex As Integer

    Try
      For intIndex = 0 To Count - 1
        ' The stored fields are compared without trimming, but Load already trimmed them. Example:
        ' a certificate with "J1", "CR9", "U" and item 3 matches the key "j1cr9u3". The first
        ' match wins.
        If Me(intIndex).JobNumber.ToLower & Me(intIndex).CRNumber.ToLower & Me(intIndex).UserID.ToLower & _
            Me(intIndex).ItemNumber.ToString.ToLower = CStr(key).ToLower Then
          Return intIndex
        End If
      Next

      Return -1
    Catch ex As Exception
      Throw ex
    End Try
  End Function

  ''' <summary>
  ''' Returns a new ItemCertificate that copies the scalar fields of the first entry whose joined,
  ''' lowercased key matches. The result is never the stored instance, so changes to it do not reach
  ''' the list. If nothing matches, the result is a newly constructed ItemCertificate, not Nothing.
  ''' Key, Loading and ItemDescriptions are not copied.
  ''' </summary>
  Public Function GetItem(ByVal key As Object) As ItemCertificate
    Dim objItem As New ItemCertificate
    Dim objCertificate As ItemCertificate

    Try
      For Each objCertificate In Me
        ' Entries that are Nothing are skipped rather than compared.
        If objCertificate IsNot Nothing Then
          If objCertificate.JobNumber.ToLower & objCertificate.CRNumber.ToLower & objCertificate.UserID.ToLower & _
             objCertificate.ItemNumber.ToString.ToLower = CStr(key).ToLower Then
            ' Text fields are trimmed again as they are copied. Numbers, dates and the indicator
            ' are copied unchanged.
            objItem.JobNumber = objCertificate.JobNumber.Trim
            objItem.CRNumber = objCertificate.CRNumber.Trim
            objItem.UserID = objCertificate.UserID.Trim
            objItem.ItemNumber = objCertificate.ItemNumber
            objItem.ItemCertificateQuantity = objCertificate.ItemCertificateQuantity
            objItem.ItemCertificateUOM = objCertificate.ItemCertificateUOM.Trim
            objItem.ItemValue = objCertificate.ItemValue
            objItem.CIFFOBAmount = objCertificate.CIFFOBAmount
            objItem.ManufacturingCostDate = objCertificate.ManufacturingCostDate
            objItem.TextileCategoryCode = objCertificate.TextileCategoryCode.Trim
            objItem.TextileQuotaQuantity = objCertificate.TextileQuotaQuantity
            objItem.TextileQuotaUOM = objCertificate.TextileQuotaUOM.Trim
            objItem.ItemInvoiceNumber = objCertificate.ItemInvoiceNumber.Trim
            objItem.ItemInvoiceDate = objCertificate.ItemInvoiceDate
            objItem.OriginCriterion1 = objCertificate.OriginCriterion1.Trim
            objItem.OriginCriterion2 = objCertificate.OriginCriterion2.Trim
            objItem.OriginCriterion3 = objCertificate.OriginCriterion3.Trim
            objItem.CertificateHSCode = objCertificate.CertificateHSCode.Trim
            objItem.ContentPercent = objCertificate.ContentPercent
            objItem.CompleteIndicator = objCertificate.CompleteIndicator
            objItem.TaskID = objCertificate.TaskID.Trim
            objItem.TimeStamp = objCertificate.TimeStamp
            ' The search stops at the first match, so a later entry with the same key is never
            ' copied.
            Exit For
          End If
        End If
      Next

      Return objItem
    Catch ex As Exception
      Throw ex
    End Try
  End Function

End Class
