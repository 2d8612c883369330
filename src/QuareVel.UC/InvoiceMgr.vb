' Holds Invoice objects in the inherited Dictionary, keyed by one composite string, and fills them
' from a data source for a given job number, CR number and user ID. The constructor normally calls
' Load. Load asks an IInvoice implementation for a DataSet and turns each row of its first table
' into an Invoice. Refresh empties the collection before loading again, so reloaded rows do not
' collide with keys already present. Add, Item and Remove pass straight through to the inherited
' Dictionary.
Imports CalnoRix.Utilities.CalnoRixConstant
Imports QuareVel.Shared.Interfaces

Public Class InvoiceMgr
    Inherits System.Collections.DictionaryBase

    Private Shared mobjInvoiceMgr As InvoiceMgr

    ''' <summary>
    ''' When blnLoad is False the collection starts empty and the three arguments are ignored; it
    ''' can then be filled through Add or Refresh.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, _
                    ByVal strCRNumber As String, _
                    ByVal strUserID As String, _
                    Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Call Load(strJobNumber, strCRNumber, strUserID)
        End If
    End Sub

    Public Sub Add(ByVal obj As Invoice)
        ' Entries are stored under obj.Key. An invoice whose Key is already present makes
        ' Dictionary.Add throw ArgumentException, and a Nothing key throws ArgumentNullException.
        Dictionary.Add(obj.Key, obj)
    End Sub

    Public Function Item(ByVal Key As Object) As Invoice
        ' A key that is not present gives Nothing from the underlying hashtable, so callers get
        ' Nothing back rather than an exception.
        Item = CType(Dictionary.Item(Key), Invoice)
    End Function

    Public Sub Remove(ByVal Key As Object)
        ' Removing a key that is not present leaves the collection unchanged and raises no error.
        Dictionary.Remove(Key)
    End Sub

    'Use Invoice array to populate the collection 
    Private Sub Load(ByVal strJobNumber As String, _
                    ByVal strCRNumber As String, _
                    ByVal strUserID As String)

        Dim objReposit As IInvoice
        Dim dr As DataRow
        Dim objItem As Invoice
        Dim ds As DataSet
        Try
            ' The repository object is used for this single LoadRecords call and is released
            ' before the rows are walked.
            objReposit = New DC.InvoiceDC
            ds = objReposit.LoadRecords(strJobNumber, strCRNumber, strUserID)
            objReposit = Nothing

            ' Only the first table of the returned DataSet is read. A table with no rows adds
            ' nothing.
            For Each dr In ds.Tables(0).Rows
                ' Convert.ToString turns a DBNull column into an empty string, so null text
                ' columns become "" after Trim.
                Dim strJobNumberLocal As String = Convert.ToString(dr.Item("Job_Number")).Trim
                Dim strCRNumberLocal As String = Convert.ToString(dr.Item("CR_Number")).Trim
                Dim strUserIDLocal As String = Convert.ToString(dr.Item("User_ID")).Trim
                ' The sequence number is read as Int32, so its text carries no padding. For
                ' example, job "J1 ", CR "C2" and user "U3" with sequence 7 give the key
                ' "J1C2U37".
                Dim intSequenceNumberLocal As Integer = Convert.ToInt32(dr.Item("Sequence_Number"))

                ' The constructor receives the same composite string that Key is set to just
                ' below, so both describe the row identically.
                objItem = New Invoice(strJobNumberLocal & strCRNumberLocal & strUserIDLocal & intSequenceNumberLocal.ToString)
                With objItem
                    ' Loading is True while the properties are assigned and is set back to False
                    ' once every field is set, just before the item is added.
                    .Loading = True
                    .Key = Convert.ToString(dr.Item("Job_Number")).Trim & _
                            Convert.ToString(dr.Item("CR_Number")).Trim & _
                            Convert.ToString(dr.Item("User_ID")).Trim & _
                            Convert.ToInt32(dr.Item("Sequence_Number")).ToString
                    .JobNumber = Convert.ToString(dr.Item("Job_Number")).Trim
                    .CRNumber = Convert.ToString(dr.Item("CR_Number")).Trim
                    .UserID = Convert.ToString(dr.Item("User_ID")).Trim
                    .SequenceNumber = Convert.ToInt32(dr.Item("Sequence_Number"))
                    .InvoiceNumber = Convert.ToString(dr.Item("Invoice_Number")).Trim
                    ' A null Invoice_Date becomes MinDate() instead of reaching
                    ' Convert.ToDateTime, which would throw on DBNull. Invoice_Date_Text is read
                    ' separately and is not derived from this value.
                    If IsDBNull(dr.Item("Invoice_Date")) Then
                        .InvoiceDate = MinDate()
                    Else
                        .InvoiceDate = Convert.ToDateTime(dr.Item("Invoice_Date"))
                    End If
                    .InvoiceDateText = Convert.ToString(dr.Item("Invoice_Date_Text")).Trim
                    ' Each boolean indicator column is checked for DBNull and defaults to False
                    ' when null.
                    If IsDBNull(dr.Item("Ad_Valorem_Rate_Indicator")) Then
                        .AdValoremRateIndicator = False
                    Else
                        .AdValoremRateIndicator = Convert.ToBoolean(dr.Item("Ad_Valorem_Rate_Indicator"))
                    End If
                    If IsDBNull(dr.Item("Supplier_Importer_Relationship_Other_Than_Ordinary_Other_Than_Ordinary")) Then
                        .SupplierImporterRelationshipOtherThanOrdinary = False
                    Else
                        .SupplierImporterRelationshipOtherThanOrdinary = Convert.ToBoolean(dr.Item("Supplier_Importer_Relationship_Other_Than_Ordinary_Other_Than_Ordinary"))
                    End If
                    .SupplierManufacturerShortCode = Convert.ToString(dr.Item("Supplier_Manufacturer_Short_Code")).Trim
                    .SupplierManufacturerCode = Convert.ToString(dr.Item("Supplier_Manufacturer_Code")).Trim
                    .SupplierManufacturerName1 = Convert.ToString(dr.Item("Supplier_Manufacturer_Name_1")).Trim
                    .SupplierManufacturerName2 = Convert.ToString(dr.Item("Supplier_Manufacturer_Name_2")).Trim
                    .SupplierManufacturerName3 = Convert.ToString(dr.Item("Supplier_Manufacturer_Name_3")).Trim
                    .UnitPriceTermType = Convert.ToString(dr.Item("Unit_Price_Term_Type")).Trim
                    .TotalInvoiceAmount = Convert.ToDouble(dr.Item("Total_Invoice_Amount"))
                    .TotalInvoiceCurrencyCode = Convert.ToString(dr.Item("Total_Invoice_Currency_Code")).Trim
                    .TotalInvoiceExchangeRate = Convert.ToDouble(dr.Item("Total_Invoice_Exchange_Rate"))
                    .OptionalItemChargeAmount = Convert.ToDouble(dr.Item("Optional_Item_Charge_Amount"))
                    .OptionalItemChargeCurrencyCode = Convert.ToString(dr.Item("Optional_Item_Charge_Currency_Code")).Trim
                    .OptionalItemChargeExchangeRate = Convert.ToDouble(dr.Item("Optional_Item_Charge_Exchange_Rate"))
                    .FreightChargeAmount = Convert.ToDouble(dr.Item("Freight_Charge_Amount"))
                    .FreightChargeCurrencyCode = Convert.ToString(dr.Item("Freight_Charge_Currency_Code")).Trim
                    .FreightChargeExchangeRate = Convert.ToDouble(dr.Item("Freight_Charge_Exchange_Rate"))
                    .FreightChargePercent = Convert.ToDouble(dr.Item("Freight_Charge_Percent"))
                    .InsuranceChargeAmount = Convert.ToDouble(dr.Item("Insurance_Charge_Amount"))
                    .InsuranceChargeCurrencyCode = Convert.ToString(dr.Item("Insurance_Charge_Currency_Code")).Trim
                    .InsuranceChargeExchangeRate = Convert.ToDouble(dr.Item("Insurance_Charge_Exchange_Rate"))
                    .InsuranceChargePercent = Convert.ToDouble(dr.Item("Insurance_Charge_Percent"))
                    .OtherTaxableChargeAmount = Convert.ToDouble(dr.Item("Other_Taxable_Charge_Amount"))
                    .OtherTaxableChargeCurrencyCode = Convert.ToString(dr.Item("Other_Taxable_Charge_Currency_Code")).Trim
                    .OtherTaxableChargeExchangeRate = Convert.ToDouble(dr.Item("Other_Taxable_Charge_Exchange_Rate"))
                    .OtherTaxableChargePercent = Convert.ToDouble(dr.Item("Other_Taxable_Charge_Percent"))
                    .OtherTaxableCommissionChargeAmount = Convert.ToDouble(dr.Item("Other_Taxable_Commission_Charge_Amount"))
                    .OtherTaxableCommissionChargeCurrencyCode = Convert.ToString(dr.Item("Other_Taxable_Commission_Charge_Currency_Code")).Trim
                    .OtherTaxableCommissionChargeExchangeRate = Convert.ToDouble(dr.Item("Other_Taxable_Commission_Charge_Exchange_Rate"))
                    .OtherTaxableCommissionChargePercent = Convert.ToDouble(dr.Item("Other_Taxable_Commission_Charge_Percent"))
                    .FOBAmount = Convert.ToDouble(dr.Item("FOB_Amount"))
                    .CAndFAmount = Convert.ToDouble(dr.Item("CAndF_Amount"))
                    .CIFAmount = Convert.ToDouble(dr.Item("CIF_Amount"))
                    .CustomValue = Convert.ToDouble(dr.Item("Custom_Value"))
                    If IsDBNull(dr.Item("Use_Invoice_Indicator")) Then
                        .UseInvoiceIndicator = False
                    Else
                        .UseInvoiceIndicator = Convert.ToBoolean(dr.Item("Use_Invoice_Indicator"))
                    End If
                    If IsDBNull(dr.Item("Vehicle_Indicator")) Then
                        .VehicleIndicator = False
                    Else
                        .VehicleIndicator = Convert.ToBoolean(dr.Item("Vehicle_Indicator"))
                    End If
                    If IsDBNull(dr.Item("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(dr.Item("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(dr.Item("Task_ID")).Trim
                    If IsDBNull(dr.Item("Time_Stamp")) Then
                        ' A null Time_Stamp is handled the same way as a null Invoice_Date,
                        ' falling back to MinDate().
                        .TimeStamp = MinDate()
                    Else
                        .TimeStamp = Convert.ToDateTime(dr.Item("Time_Stamp"))
                    End If
                    .Loading = False
                End With
                ' If two rows produce the same key, Add throws here. Rows added before that point
                ' stay in the collection.
                Add(objItem)
            Next
            ds = Nothing
        Catch ex As System.Exception
            ' The exception reaches the caller, which may be the constructor, so a failed load
            ' surfaces there.
            Throw ex
        End Try

    End Sub

    Public Sub Refresh(ByVal strJobNumber As String, _
                        ByVal strCRNumber As String, _
                        ByVal strUserID As String)

        ' Clearing first is required, because Load adds every row again. Any key left over from an
        ' earlier load would make Add throw.
        Dictionary.Clear()
        Call Load(strJobNumber, strCRNumber, strUserID)
    End Sub

End Class
