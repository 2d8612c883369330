Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate
Imports Business.Rules.Base.Database

Imports QuareVel.Shared.Interfaces
Imports TradEConnectShared.Errors

Partial Public Class InvoiceDC
    Inherits MarshalByRefObject
    Implements IInvoice

#Region " Class Variables Declaration "
    ''' <summary>
    ''' InvoiceDC holds one invoice's entered values. Its setters do not pass validation
    ''' failures back to the caller. Each failure is caught inside the setter and added to the
    ''' business error list under the field's display name, and the assignment is skipped, so
    ''' the property keeps what it held before. A caller must check the error list after setting
    ''' values rather than wait for an exception. The class inherits MarshalByRefObject, so a
    ''' caller in another application domain works through a proxy, and the values and errors
    ''' stay in this one instance.
    ''' </summary>
    Dim mstrErrorMessage As String = ""
    ''' <summary>
    ''' Every setter's Catch block calls Add on this object. It must therefore refer to a
    ''' BusinessErrors instance before the first property is set. Otherwise the error path
    ''' itself throws, and that exception reaches the caller instead of being recorded.
    ''' </summary>
    Dim mobjBusErr As New BusinessErrors
    Dim mobjVal As Validation

#End Region

    '************************************************************
    '* Property Name:  JobNumber
    '* Purpose: 
    '*  Job Number
    '************************************************************
    Private mstrJobNumber As String
    ''' <summary>
    ''' Required, 1 to 12 characters. The checks run in the order Nothing, empty, too long.
    ''' Nothing must come first, because reading Length on Nothing would throw a
    ''' NullReferenceException instead of the ArgumentNullException that names the field.
    ''' </summary>
    Public Property JobNumber() As String Implements IInvoice.JobNumber
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            Try
                If Value Is Nothing Then
                    ' The parameter name given here is the field's display name, so it appears
                    ' in the message that gets recorded.
                    Throw New ArgumentNullException("Job Number")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 12 Then
                    Throw New MaximumLengthException(12)
                End If
                mstrJobNumber = Value
            Catch ex As Exception
                ' Any exception from the checks lands here and its own message is recorded.
                ' mstrJobNumber keeps its previous value, which is Nothing if no valid value
                ' was ever set.
                mobjBusErr.Add("Job Number", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  CRNumber
    '* Purpose: 
    '* CR Number
    '************************************************************
    Private mstrCRNumber As String
    ''' <summary>
    ''' Required, 1 to 20 characters, with the same check order and error handling as JobNumber.
    ''' </summary>
    Public Property CRNumber() As String Implements IInvoice.CRNumber
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("CR Number")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 20 Then
                    Throw New MaximumLengthException(20)
                End If
                mstrCRNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("CR Number", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  UserID
    '* Purpose: 
    '* User ID
    '************************************************************
    Private mstrUserID As String
    ''' <summary>
    ''' Required, 1 to 18 characters, with the same check order and error handling as JobNumber.
    ''' </summary>
    Public Property UserID() As String Implements IInvoice.UserID
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("User ID")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 18 Then
                    Throw New MaximumLengthException(18)
                End If
                mstrUserID = Value
            Catch ex As Exception
                mobjBusErr.Add("User ID", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  Sequence Number
    '* Purpose: 
    '* Sequence Number
    '************************************************************
    Private mintSequenceNumber As Integer
    ''' <summary>
    ''' Only the length of the decimal text decides here, and a minus sign counts as a
    ''' character. 99999 and -9999 (5 characters each) are stored, while 100000 and -10000 (6
    ''' characters) are rejected, so the accepted range is -9999 to 99999.
    ''' </summary>
    Public Property SequenceNumber() As Integer Implements IInvoice.SequenceNumber
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            Try
                If Value.ToString Is Nothing Then
                    Throw New ArgumentNullException("Sequence Number")
                ElseIf Value.ToString.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.ToString.Length > 5 Then
                    Throw New MaximumLengthException(5)
                End If
                mintSequenceNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Sequence Number", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  InvoiceNumber
    '* Purpose:
    '* Invoice Number
    '************************************************************
    Private mstrInvoiceNumber As String
    ''' <summary>
    ''' Optional: an empty string is stored, and up to 35 characters are accepted. There is no
    ''' separate Nothing test. Reading Length on Nothing throws, the Catch records that
    ''' exception's message under "Invoice Number", and the field keeps its prior value. The
    ''' other optional string setters below follow this same pattern.
    ''' </summary>
    Public Property InvoiceNumber() As String Implements IInvoice.InvoiceNumber
        Get
            Return mstrInvoiceNumber
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 35 Then
                    Throw New MaximumLengthException(35)
                End If
                mstrInvoiceNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Invoice Number", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  Invoice Date
    '* Purpose: 
    '* Invoice Date
    '************************************************************
    Private mdteInvoiceDate As Date
    ''' <summary>
    ''' No check is made, so any Date is stored. Before the first set this holds Date.MinValue.
    ''' </summary>
    Public Property InvoiceDate() As Date Implements IInvoice.InvoiceDate
        Get
            Return mdteInvoiceDate
        End Get
        Set(ByVal Value As Date)
            mdteInvoiceDate = Value
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  Invoice Date Text
    '* Purpose: 
    '* Invoice Date Text
    '************************************************************
    Private mstrInvoiceDateText As String
    ''' <summary>
    ''' Only the character count is checked: text of up to 10 characters is stored. The text is
    ''' not parsed as a date, and nothing here keeps it in step with InvoiceDate.
    ''' </summary>
    Public Property InvoiceDateText() As String Implements IInvoice.InvoiceDateText
        Get
            Return mstrInvoiceDateText
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 10 Then
                    Throw New MaximumLengthException(10)
                End If
                mstrInvoiceDateText = Value
            Catch ex As Exception
                mobjBusErr.Add("Invoice Date Text", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name: AdValoremRateIndicator
    '* Purpose: 
    '* AdValoremRateIndicator
    '************************************************************
    Private mbolAdValoremRateIndicator As Boolean
    ''' <summary>
    ''' Any Boolean is stored without a check. The default is False until set.
    ''' </summary>
    Public Property AdValoremRateIndicator() As Boolean Implements IInvoice.AdValoremRateIndicator
        Get
            Return mbolAdValoremRateIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolAdValoremRateIndicator = Value
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  SupplierImporterRelationshipOtherThan ::ORDINARY::
    '* Purpose: 
    '*  Supplier Importer Relationship is other than Ordinary
    '************************************************************
    Private mbolSupplierImporterRelationshipOtherThanOrdinary As Boolean
    ''' <summary>
    ''' Any Boolean is stored. Assigning it raises nothing for the Catch to record.
    ''' </summary>
    Public Property SupplierImporterRelationshipOtherThanOrdinary() As Boolean Implements IInvoice.SupplierImporterRelationshipOtherThanOrdinary
        Get
            Return mbolSupplierImporterRelationshipOtherThanOrdinary
        End Get
        Set(ByVal Value As Boolean)
            Try

                mbolSupplierImporterRelationshipOtherThanOrdinary = Value
            Catch ex As Exception
                mobjBusErr.Add("Supplier Importer Relationship Other Than Ordinary", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  SupplierManufacturerShortCode
    '* Purpose: 
    '* SupplierManufacturerShortCode
    '************************************************************
    Private mstrSupplierManufacturerShortCode As String
    ''' <summary>
    ''' Optional, 0 to 20 characters. Only the length is checked.
    ''' </summary>
    Public Property SupplierManufacturerShortCode() As String Implements IInvoice.SupplierManufacturerShortCode
        Get
            Return mstrSupplierManufacturerShortCode
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 20 Then
                    Throw New MaximumLengthException(20)
                End If
                mstrSupplierManufacturerShortCode = Value
            Catch ex As Exception
                mobjBusErr.Add("Supplier Manufacturer Short Code", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  SupplierManufacturerCode
    '* Purpose: 
    '* SupplierManufacturerCode
    '************************************************************
    Private mstrSupplierManufacturerCode As String
    ''' <summary>
    ''' Optional, 0 to 17 characters. This is three shorter than the short code above, so a
    ''' 20-character value valid there is rejected here.
    ''' </summary>
    Public Property SupplierManufacturerCode() As String Implements IInvoice.SupplierManufacturerCode
        Get
            Return mstrSupplierManufacturerCode
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 17 Then
                    Throw New MaximumLengthException(17)
                End If
                mstrSupplierManufacturerCode = Value
            Catch ex As Exception
                mobjBusErr.Add("Supplier Manufacturer Code", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  SupplierManufacturerName1
    '* Purpose: 
    '* First line of supplier/manufacturer name.
    '************************************************************
    Private mstrSupplierManufacturerName1 As String
    ''' <summary>
    ''' First name line, 0 to 50 characters.
    ''' </summary>
    Public Property SupplierManufacturerName1() As String Implements IInvoice.SupplierManufacturerName1
        Get
            Return mstrSupplierManufacturerName1
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 50 Then
                    Throw New MaximumLengthException(50)
                End If
                mstrSupplierManufacturerName1 = Value
            Catch ex As Exception
                mobjBusErr.Add("Supplier Manufacturer Name 1", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  SupplierManufacturerName2
    '* Purpose: 
    '* Second line of supplier/manufacturer name.
    '************************************************************
    Private mstrSupplierManufacturerName2 As String
    ''' <summary>
    ''' Second name line, 0 to 50 characters, with the same limit as the first line.
    ''' </summary>
    Public Property SupplierManufacturerName2() As String Implements IInvoice.SupplierManufacturerName2
        Get
            Return mstrSupplierManufacturerName2
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 50 Then
                    Throw New MaximumLengthException(50)
                End If
                mstrSupplierManufacturerName2 = Value
            Catch ex As Exception
                mobjBusErr.Add("Supplier Manufacturer Name 2", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  SupplierManufacturerName3
    '* Purpose: 
    '* Third line of supplier/manufacturer name.
    '************************************************************
    Private mstrSupplierManufacturerName3 As String
    ''' <summary>
    ''' Third name line, limited to 35 characters rather than 50. A 40-character line accepted
    ''' by Name1 or Name2 is rejected here.
    ''' </summary>
    Public Property SupplierManufacturerName3() As String Implements IInvoice.SupplierManufacturerName3
        Get
            Return mstrSupplierManufacturerName3
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 35 Then
                    Throw New MaximumLengthException(35)
                End If
                mstrSupplierManufacturerName3 = Value
            Catch ex As Exception
                mobjBusErr.Add("Supplier Manufacturer Name 3", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************
    '************************************************************
    '* Property Name:  UnitPriceTermType
    '* Purpose: 
    '* UnitPriceTermType
    '* concept 2 (Section 13) Chapter 4 SW UnitPriceTermType EXW (page 9)
    '************************************************************
    Private mstrUnitPriceTermType As String
    ''' <summary>
    ''' Up to 3 characters, enough for a three-letter term code such as EXW. The value is not
    ''' compared with any list of terms, so any text of 0 to 3 characters is stored.
    ''' </summary>
    Public Property UnitPriceTermType() As String Implements IInvoice.UnitPriceTermType
        Get
            Return mstrUnitPriceTermType
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 3 Then
                    Throw New MaximumLengthException(3)
                End If
                mstrUnitPriceTermType = Value
            Catch ex As Exception
                mobjBusErr.Add("Unit Price Term Type", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************


    '************************************************************
    '* Property Name:  TotalInvoiceAmount
    '* Purpose: 
    '* The Total Invoice Amount for the invoice/order, 
    '* inclusive of the below charges.
    '* Along with the Total Invoice Currency Code, 
    '* Total Invoice Exchange Rate
    '************************************************************
    Private mdblTotalInvoiceAmount As Double
    ''' <summary>
    ''' The limit is on the characters of Value.ToString(), not on digits or magnitude. That
    ''' text uses the current culture and keeps at most 15 significant digits, and a minus sign
    ''' and the decimal separator count toward the 16. For example, 1234567.5 gives "1234567.5"
    ''' (9 characters) and is stored, while -123456789012.345 gives 17 characters and is
    ''' recorded as an error. The stored Double is the value as passed, not rounded to the text
    ''' that was measured.
    ''' </summary>
    Public Property TotalInvoiceAmount() As Double Implements IInvoice.TotalInvoiceAmount
        Get
            Return mdblTotalInvoiceAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New MaximumLengthException(16)
                End If
                mdblTotalInvoiceAmount = Value
            Catch ex As Exception
                mobjBusErr.Add("Total Invoice Amount", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  TotalInvoiceCurrencyCode
    '* Purpose: 
    '* Indicates the Total Invoice Currency Code.
    '* Along with the Total Invoice Amount, 
    '* Total Invoice Exchange Rate
    '************************************************************
    Private mstrTotalInvoiceCurrencyCode As String
    ''' <summary>
    ''' Any text of 0 to 3 characters is stored. The content is not checked, so an empty string
    ''' or a non-letter code passes.
    ''' </summary>
    Public Property TotalInvoiceCurrencyCode() As String Implements IInvoice.TotalInvoiceCurrencyCode
        Get
            Return mstrTotalInvoiceCurrencyCode
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 3 Then
                    Throw New MaximumLengthException(3)
                End If
                mstrTotalInvoiceCurrencyCode = Value
            Catch ex As Exception
                mobjBusErr.Add("Total Invoice Currency Code", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  TotalInvoiceExchangeRate
    '* Purpose: 
    '* The Total Invoice Amount for the invoice/order, 
    '* inclusive of the below charges.
    '* Along with the Total Invoice Currency Code, 
    '************************************************************
    Private mdblTotalInvoiceExchangeRate As Double
    ''' <summary>
    ''' The 11-character limit is counted the same way as the amounts. Trailing zeros are not
    ''' part of the text, so 3.67250 is measured as "3.6725" (6 characters). A small rate with
    ''' many digits can fail: 0.000123456789 prints in full as 14 characters and is rejected,
    ''' while 1234567.891 is exactly 11 and is kept.
    ''' </summary>
    Public Property TotalInvoiceExchangeRate() As Double Implements IInvoice.TotalInvoiceExchangeRate
        Get
            Return mdblTotalInvoiceExchangeRate
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 11 Then
                    Throw New MaximumLengthException(11)
                End If
                mdblTotalInvoiceExchangeRate = Value
            Catch ex As Exception
                mobjBusErr.Add("Total Invoice Exchange Rate", ex.Message)
            End Try
        End Set
    End Property

    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  FreightChargeAmount
    '* Purpose: 
    '* Indicates the cost at which the Goods were purchased.
    '* Along with the Cost Of Goods Currency Code, 
    '* Cost Of Goods Exchange Rate
    '************************************************************
    Private mdblFreightChargeAmount As Double
    ''' <summary>
    ''' Uses the same 16-character text rule as TotalInvoiceAmount. For example, 2500.75 prints
    ''' as 7 characters and is stored.
    ''' </summary>
    Public Property FreightChargeAmount() As Double Implements IInvoice.FreightChargeAmount
        Get
            Return mdblFreightChargeAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New MaximumLengthException(16)
                End If
                mdblFreightChargeAmount = Value
            Catch ex As Exception
                mobjBusErr.Add("Freight Charge Amount", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  FreightChargeCurrencyCode
    '* Purpose: 
    '* Indicates the currency of the cost of goose Value.
    '* Along with the Cost Of Goods Amount, Cost Of Goods Exchange Rate
    '************************************************************
    Private mstrFreightChargeCurrencyCode As String
    ''' <summary>
    ''' Uses the same 0 to 3 character rule as TotalInvoiceCurrencyCode, with no check on
    ''' content.
    ''' </summary>
    Public Property FreightChargeCurrencyCode() As String Implements IInvoice.FreightChargeCurrencyCode
        Get
            Return mstrFreightChargeCurrencyCode
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 3 Then
                    Throw New MaximumLengthException(3)
                End If
                mstrFreightChargeCurrencyCode = Value
            Catch ex As Exception
                mobjBusErr.Add("Freight Charge Currency Code", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  FreightChargeExchangeRate
    '* Purpose: 
    '* Indicates exchange rate of the cost of goods value, 
    '* Along with the Cost Of Goods Amount, 
    '* Cost Of Goods Currency Code
    '************************************************************
    Private mdblFreightChargeExchangeRate As Double
    ''' <summary>
    ''' Uses the same 11-character text rule as TotalInvoiceExchangeRate. For example, 1.25 is 4
    ''' characters and is stored.
    ''' </summary>
    Public Property FreightChargeExchangeRate() As Double Implements IInvoice.FreightChargeExchangeRate
        Get
            Return mdblFreightChargeExchangeRate
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 11 Then
                    Throw New MaximumLengthException(11)
                End If
                mdblFreightChargeExchangeRate = Value
            Catch ex As Exception
                mobjBusErr.Add("Freight Charge Exchange Rate", ex.Message)
            End Try
        End Set
    End Property

    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  OptionalItemChargeAmount
    '* Purpose: 
    '* Indicates the cost at which the Goods were purchased.
    '* Along with the Optional Item Charge Currency Code, 
    '* Optional Item Charge Exchange Rate
    '************************************************************
    Private mdblOptionalItemChargeAmount As Double
    ''' <summary>
    ''' Uses the same 16-character text rule as TotalInvoiceAmount. The sign counts, so
    ''' -999999999999999 (16 characters) is the longest negative whole number that passes.
    ''' </summary>
    Public Property OptionalItemChargeAmount() As Double Implements IInvoice.OptionalItemChargeAmount
        Get
            Return mdblOptionalItemChargeAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New MaximumLengthException(16)
                End If
                mdblOptionalItemChargeAmount = Value
            Catch ex As Exception
                mobjBusErr.Add("Optional Item Charge Amount", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  OptionalItemChargeCurrencyCode
    '* Purpose: 
    '* Indicates the currency of the cost of goose Value.
    '* Along with the Optional Item Charge Amount, 
    '* Optional Item Charge Exchange Rate
    '************************************************************
    Private mstrOptionalItemChargeCurrencyCode As String
    ''' <summary>
    ''' Uses the same 0 to 3 character rule as the other currency codes.
    ''' </summary>
    Public Property OptionalItemChargeCurrencyCode() As String Implements IInvoice.OptionalItemChargeCurrencyCode
        Get
            Return mstrOptionalItemChargeCurrencyCode
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 3 Then
                    Throw New MaximumLengthException(3)
                End If
                mstrOptionalItemChargeCurrencyCode = Value
            Catch ex As Exception
                mobjBusErr.Add("Optional Item Charge Currency Code", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  OptionalItemChargeExchangeRate
    '* Purpose: 
    '* Indicates exchange rate of the cost of goods value, 
    '* Along with the Optional Item Charge Amount, 
    '* Optional Item Charge Currency Code
    '************************************************************
    Private mdblOptionalItemChargeExchangeRate As Double
    ''' <summary>
    ''' Uses the same 11-character text rule as the other exchange rates. 0.0001234 prints as 9
    ''' characters and is stored.
    ''' </summary>
    Public Property OptionalItemChargeExchangeRate() As Double Implements IInvoice.OptionalItemChargeExchangeRate
        Get
            Return mdblOptionalItemChargeExchangeRate
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 11 Then
                    Throw New MaximumLengthException(11)
                End If
                mdblOptionalItemChargeExchangeRate = Value
            Catch ex As Exception
                mobjBusErr.Add("Optional Item Charge Exchange Rate", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  FreightChargePercent
    '* Purpose: 
    '* The difference between the Total Invoice Amount and the total 
    '* of all other individual charges entered for that Invoice. This 
    '* field is display only
    '* It is calculated in the following way:
    '*  Total Invoice Amount (Converted) / Total Invoice Amount
    '*   * 100
    '* The result will be in a percentage up to 4 decimal points. If 
    '* any of the charges is expressed in a currency other than the 
    '* Total Invoice Currency, the value entered in the Currency Exchange 
    '* Rate field entered for the charge will be multiplied by the charge 
    '* amount. If no value in the Currency Exchange Rate field is entered 
    '* for the charge, the currency is to be treated as equivalent.
    '************************************************************
    Private mdblFreightChargePercent As Double
    ''' <summary>
    ''' The 7-character limit leaves room for two whole digits and four decimals. 12.3456 is
    ''' exactly 7 and is stored, while 100.1234 (8) and -12.3456 (8) are rejected. A whole 100
    ''' prints as "100" and passes.
    ''' </summary>
    Public Property FreightChargePercent() As Double Implements IInvoice.FreightChargePercent
        Get
            Return mdblFreightChargePercent
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 7 Then
                    Throw New MaximumLengthException(7)
                End If
                mdblFreightChargePercent = Value
            Catch ex As Exception
                mobjBusErr.Add("Freight Charge Percent", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  InsuranceChargeAmount
    '* Purpose: 
    '* Indicates the cost at which the Goods were purchased.
    '* Along with the Cost Of Goods Currency Code, 
    '* Cost Of Goods Exchange Rate
    '************************************************************
    Private mdblInsuranceChargeAmount As Double
    ''' <summary>
    ''' Uses the same 16-character text rule as TotalInvoiceAmount. For example, 150.5 is 5
    ''' characters and is stored.
    ''' </summary>
    Public Property InsuranceChargeAmount() As Double Implements IInvoice.InsuranceChargeAmount
        Get
            Return mdblInsuranceChargeAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New MaximumLengthException(16)
                End If
                mdblInsuranceChargeAmount = Value
            Catch ex As Exception
                mobjBusErr.Add("Insurance Charge Amount", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  InsuranceChargeCurrencyCode
    '* Purpose: 
    '* Indicates the currency of the cost of goose Value.
    '* Along with the Cost Of Goods Amount, Cost Of Goods Exchange Rate
    '************************************************************
    Private mstrInsuranceChargeCurrencyCode As String
    ''' <summary>
    ''' Uses the same 0 to 3 character rule as the other currency codes.
    ''' </summary>
    Public Property InsuranceChargeCurrencyCode() As String Implements IInvoice.InsuranceChargeCurrencyCode
        Get
            Return mstrInsuranceChargeCurrencyCode
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 3 Then
                    Throw New MaximumLengthException(3)
                End If
                mstrInsuranceChargeCurrencyCode = Value
            Catch ex As Exception
                mobjBusErr.Add("Insurance Charge Currency Code", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  InsuranceChargeExchangeRate
    '* Purpose: 
    '* Indicates exchange rate of the cost of goods value, 
    '* Along with the Cost Of Goods Amount, Cost Of Goods Currency Code
    '************************************************************
    Private mdblInsuranceChargeExchangeRate As Double
    ''' <summary>
    ''' Uses the same 11-character text rule as the other exchange rates. 12345.678901 prints as
    ''' 12 characters and is rejected.
    ''' </summary>
    Public Property InsuranceChargeExchangeRate() As Double Implements IInvoice.InsuranceChargeExchangeRate
        Get
            Return mdblInsuranceChargeExchangeRate
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 11 Then
                    Throw New MaximumLengthException(11)
                End If
                mdblInsuranceChargeExchangeRate = Value
            Catch ex As Exception
                mobjBusErr.Add("Insurance Charge Exchange Rate", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  InsuranceChargePercent
    '* Purpose: 
    '* The difference between the Total Invoice Amount and the total 
    '* of all other individual charges entered for that Invoice. This 
    '* field is display only
    '* It is calculated in the following way:
    '*  Total Invoice Amount (Converted) / Total Invoice Amount
    '*   * 100
    '* The result will be in a percentage up to 4 decimal points. If 
    '* any of the charges is expressed in a currency other than the 
    '* Total Invoice Currency, the value entered in the Currency Exchange 
    '* Rate field entered for the charge will be multiplied by the charge 
    '* amount. If no value in the Currency Exchange Rate field is entered 
    '* for the charge, the currency is to be treated as equivalent.
    '************************************************************
    Private mdblInsuranceChargePercent As Double
    ''' <summary>
    ''' Uses the same 7-character text rule as FreightChargePercent. 1.5 is stored, while
    ''' 1.23456 is also exactly 7 and is stored.
    ''' </summary>
    Public Property InsuranceChargePercent() As Double Implements IInvoice.InsuranceChargePercent
        Get
            Return mdblInsuranceChargePercent
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 7 Then
                    Throw New MaximumLengthException(7)
                End If
                mdblInsuranceChargePercent = Value
            Catch ex As Exception
                mobjBusErr.Add("Insurance Charge Percent", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************
    '************************************************************
    '* Property Name:  OtherTaxableChargeAmount
    '* Purpose: 
    '* Indicates the cost at which the Goods were purchased.
    '* Along with the Cost Of Goods Currency Code, 
    '* Cost Of Goods Exchange Rate
    '************************************************************
    Private mdblOtherTaxableChargeAmount As Double
    ''' <summary>
    ''' Uses the same 16-character text rule as TotalInvoiceAmount.
    ''' </summary>
    Public Property OtherTaxableChargeAmount() As Double Implements IInvoice.OtherTaxableChargeAmount
        Get
            Return mdblOtherTaxableChargeAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New MaximumLengthException(16)
                End If
                mdblOtherTaxableChargeAmount = Value
            Catch ex As Exception
                mobjBusErr.Add("Other Taxable Charge Amount", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  OtherTaxableChargeCurrencyCode
    '* Purpose: 
    '* Indicates the currency of the cost of goose Value.
    '* Along with the Cost Of Goods Amount, Cost Of Goods Exchange Rate
    '************************************************************
    Private mstrOtherTaxableChargeCurrencyCode As String
    ''' <summary>
    ''' Uses the same 0 to 3 character rule as the other currency codes.
    ''' </summary>
    Public Property OtherTaxableChargeCurrencyCode() As String Implements IInvoice.OtherTaxableChargeCurrencyCode
        Get
            Return mstrOtherTaxableChargeCurrencyCode
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 3 Then
                    Throw New MaximumLengthException(3)
                End If
                mstrOtherTaxableChargeCurrencyCode = Value
            Catch ex As Exception
                mobjBusErr.Add("Other Taxable Charge Currency Code", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  OtherTaxableChargeExchangeRate
    '* Purpose: 
    '* Indicates exchange rate of the cost of goods value, 
    '* Along with the Cost Of Goods Amount, Cost Of Goods Currency Code
    '************************************************************
    Private mdblOtherTaxableChargeExchangeRate As Double
    ''' <summary>
    ''' Uses the same 11-character text rule as the other exchange rates.
    ''' </summary>
    Public Property OtherTaxableChargeExchangeRate() As Double Implements IInvoice.OtherTaxableChargeExchangeRate
        Get
            Return mdblOtherTaxableChargeExchangeRate
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 11 Then
                    Throw New MaximumLengthException(11)
                End If
                mdblOtherTaxableChargeExchangeRate = Value
            Catch ex As Exception
                mobjBusErr.Add("Other Taxable Charge Exchange Rate", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  OtherTaxableChargePercent
    '* Purpose: 
    '* The difference between the Total Invoice Amount and the total 
    '* of all other individual charges entered for that Invoice. This 
    '* field is display only
    '* It is calculated in the following way:
    '*  Total Invoice Amount (Converted) / Total Invoice Amount
    '*   * 100
    '* The result will be in a percentage up to 4 decimal points. If 
    '* any of the charges is expressed in a currency other than the 
    '* Total Invoice Currency, the value entered in the Currency Exchange 
    '* Rate field entered for the charge will be multiplied by the charge 
    '* amount. If no value in the Currency Exchange Rate field is entered 
    '* for the charge, the currency is to be treated as equivalent.
    '************************************************************
    Private mdblOtherTaxableChargePercent As Double
    ''' <summary>
    ''' Uses the same 7-character text rule as FreightChargePercent. 99.9999 is the largest
    ''' two-digit value with four decimals that fits.
    ''' </summary>
    Public Property OtherTaxableChargePercent() As Double Implements IInvoice.OtherTaxableChargePercent
        Get
            Return mdblOtherTaxableChargePercent
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 7 Then
                    Throw New MaximumLengthException(7)
                End If
                mdblOtherTaxableChargePercent = Value
            Catch ex As Exception
                mobjBusErr.Add("Other Taxable Charge Percent", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  OtherTaxableCommissionChargeAmount
    '* Purpose: 
    '* Indicates the cost at which the Goods were purchased.
    '* Along with the Cost Of Goods Currency Code, 
    '* Cost Of Goods Exchange Rate
    '************************************************************
    Private mdblOtherTaxableCommissionChargeAmount As Double
    ''' <summary>
    ''' Uses the same 16-character text rule as TotalInvoiceAmount.
    ''' </summary>
    Public Property OtherTaxableCommissionChargeAmount() As Double Implements IInvoice.OtherTaxableCommissionChargeAmount
        Get
            Return mdblOtherTaxableCommissionChargeAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New MaximumLengthException(16)
                End If
                mdblOtherTaxableCommissionChargeAmount = Value
            Catch ex As Exception
                mobjBusErr.Add("Other Taxable Commission Charge Amount", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  OtherTaxableCommissionChargeCurrencyCode
    '* Purpose: 
    '* Indicates the currency of the cost of goose Value.
    '* Along with the Cost Of Goods Amount, Cost Of Goods Exchange Rate
    '************************************************************
    Private mstrOtherTaxableCommissionChargeCurrencyCode As String
    ''' <summary>
    ''' Uses the same 0 to 3 character rule as the other currency codes.
    ''' </summary>
    Public Property OtherTaxableCommissionChargeCurrencyCode() As String Implements IInvoice.OtherTaxableCommissionChargeCurrencyCode
        Get
            Return mstrOtherTaxableCommissionChargeCurrencyCode
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 3 Then
                    Throw New MaximumLengthException(3)
                End If
                mstrOtherTaxableCommissionChargeCurrencyCode = Value
            Catch ex As Exception
                mobjBusErr.Add("Other Taxable Commission Charge Currency Code", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  OtherTaxableCommissionChargeExchangeRate
    '* Purpose: 
    '* Indicates exchange rate of the cost of goods value, 
    '* Along with the Cost Of Goods Amount, Cost Of Goods Currency Code
    '************************************************************
    Private mdblOtherTaxableCommissionChargeExchangeRate As Double
    ''' <summary>
    ''' Uses the same 11-character text rule as the other exchange rates.
    ''' </summary>
    Public Property OtherTaxableCommissionChargeExchangeRate() As Double Implements IInvoice.OtherTaxableCommissionChargeExchangeRate
        Get
            Return mdblOtherTaxableCommissionChargeExchangeRate
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 11 Then
                    Throw New MaximumLengthException(11)
                End If
                mdblOtherTaxableCommissionChargeExchangeRate = Value
            Catch ex As Exception
                mobjBusErr.Add("Other Taxable Commission Charge Exchange Rate", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  OtherTaxableCommissionChargePercent
    '* Purpose: 
    '* The difference between the Total Invoice Amount and the total 
    '* of all other individual charges entered for that Invoice. This 
    '* field is display only
    '* It is calculated in the following way:
    '*  Total Invoice Amount (Converted) / Total Invoice Amount
    '*   * 100
    '* The result will be in a percentage up to 4 decimal points. If 
    '* any of the charges is expressed in a currency other than the 
    '* Total Invoice Currency, the value entered in the Currency Exchange 
    '* Rate field entered for the charge will be multiplied by the charge 
    '* amount. If no value in the Currency Exchange Rate field is entered 
    '* for the charge, the currency is to be treated as equivalent.
    '************************************************************
    Private mdblOtherTaxableCommissionChargePercent As Double
    ''' <summary>
    ''' Uses the same 7-character text rule as FreightChargePercent.
    ''' </summary>
    Public Property OtherTaxableCommissionChargePercent() As Double Implements IInvoice.OtherTaxableCommissionChargePercent
        Get
            Return mdblOtherTaxableCommissionChargePercent
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 7 Then
                    Throw New MaximumLengthException(7)
                End If
                mdblOtherTaxableCommissionChargePercent = Value
            Catch ex As Exception
                mobjBusErr.Add("Other Taxable Commission Charge Percent", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  OtherTaxableDiscountChargeAmount
    '* Purpose: 
    '* Indicates the cost at which the Goods were purchased.
    '* Along with the Cost Of Goods Currency Code, 
    '* Cost Of Goods Exchange Rate
    '************************************************************
    Private mdblOtherTaxableDiscountChargeAmount As Double
    ''' <summary>
    ''' Uses the same 16-character text rule as TotalInvoiceAmount. A negative discount uses one
    ''' character for its sign, so -1234.5 is measured as 7 characters.
    ''' </summary>
    Public Property OtherTaxableDiscountChargeAmount() As Double Implements IInvoice.OtherTaxableDiscountChargeAmount
        Get
            Return mdblOtherTaxableDiscountChargeAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New MaximumLengthException(16)
                End If
                mdblOtherTaxableDiscountChargeAmount = Value
            Catch ex As Exception
                mobjBusErr.Add("Other Taxable Discount Charge Amount", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  OtherTaxableDiscountChargeCurrencyCode
    '* Purpose: 
    '* Indicates the currency of the cost of goose Value.
    '* Along with the Cost Of Goods Amount, Cost Of Goods Exchange Rate
    '************************************************************
    Private mstrOtherTaxableDiscountChargeCurrencyCode As String
    ''' <summary>
    ''' Uses the same 0 to 3 character rule as the other currency codes.
    ''' </summary>
    Public Property OtherTaxableDiscountChargeCurrencyCode() As String Implements IInvoice.OtherTaxableDiscountChargeCurrencyCode
        Get
            Return mstrOtherTaxableDiscountChargeCurrencyCode
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 3 Then
                    Throw New MaximumLengthException(3)
                End If
                mstrOtherTaxableDiscountChargeCurrencyCode = Value
            Catch ex As Exception
                mobjBusErr.Add("Other Taxable Discount Charge Currency Code", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  OtherTaxableDiscountChargeExchangeRate
    '* Purpose: 
    '* Indicates exchange rate of the cost of goods value, 
    '* Along with the Cost Of Goods Amount, Cost Of Goods Currency Code
    '************************************************************
    Private mdblOtherTaxableDiscountChargeExchangeRate As Double
    ''' <summary>
    ''' Uses the same 11-character text rule as the other exchange rates.
    ''' </summary>
    Public Property OtherTaxableDiscountChargeExchangeRate() As Double Implements IInvoice.OtherTaxableDiscountChargeExchangeRate
        Get
            Return mdblOtherTaxableDiscountChargeExchangeRate
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 11 Then
                    Throw New MaximumLengthException(11)
                End If
                mdblOtherTaxableDiscountChargeExchangeRate = Value
            Catch ex As Exception
                mobjBusErr.Add("Other Taxable Discount Charge Exchange Rate", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  OtherTaxableDiscountChargePercent
    '* Purpose: 
    '* The difference between the Total Invoice Amount and the total 
    '* of all other individual charges entered for that Invoice. This 
    '* field is display only
    '* It is calculated in the following way:
    '*  Total Invoice Amount (Converted) / Total Invoice Amount
    '*   * 100
    '* The result will be in a percentage up to 4 decimal points. If 
    '* any of the charges is expressed in a currency other than the 
    '* Total Invoice Currency, the value entered in the Currency Exchange 
    '* Rate field entered for the charge will be multiplied by the charge 
    '* amount. If no value in the Currency Exchange Rate field is entered 
    '* for the charge, the currency is to be treated as equivalent.
    '************************************************************
    Private mdblOtherTaxableDiscountChargePercent As Double
    ''' <summary>
    ''' Uses the same 7-character text rule as FreightChargePercent. A negative value such as
    ''' -5.1234 is exactly 7 characters and is stored.
    ''' </summary>
    Public Property OtherTaxableDiscountChargePercent() As Double Implements IInvoice.OtherTaxableDiscountChargePercent
        Get
            Return mdblOtherTaxableDiscountChargePercent
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 7 Then
                    Throw New MaximumLengthException(7)
                End If
                mdblOtherTaxableDiscountChargePercent = Value
            Catch ex As Exception
                mobjBusErr.Add("Other Taxable Discount Charge Percent", ex.Message)
            End Try
        End Set
    End Property
    '************************************************************
    'End of Property

    '******************************************************************************
    '* Property Name:  OtherTaxableOthersChargeAmount 
    '* Purpose:
    '* Indicates the cost at which the Goods were purchased.
    '* Along with the Cost Of Goods Currency Code, 
    '* Cost Of Goods Exchange Rate
    '******************************************************************************
    Private mdblOtherTaxableOthersChargeAmount As Double
    ''' <summary>
    ''' Uses the same 16-character text rule as TotalInvoiceAmount.
    ''' </summary>
    Public Property OtherTaxableOthersChargeAmount() As Double Implements IInvoice.OtherTaxableOthersChargeAmount
        Get
            Return mdblOtherTaxableOthersChargeAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New MaximumLengthException(16)
                End If
                mdblOtherTaxableOthersChargeAmount = Value
            Catch ex As Exception
                mobjBusErr.Add("Other Taxable Others Charge Amount", ex.Message)
            End Try
        End Set
    End Property
    '******************************************************************************
    'End of Property
    '******************************************************************************

    '******************************************************************************
    '* Property Name:  OtherTaxableOthersChargeCurrencyCode
    '* Purpose: 
    '* Indicates the currency of the cost of goose Value.
    '* Along with the Cost Of Goods Amount, Cost Of Goods Exchange Rate
    '******************************************************************************
    Private mstrOtherTaxableOthersChargeCurrencyCode As String
    ''' <summary>
    ''' Uses the same 0 to 3 character rule as the other currency codes.
    ''' </summary>
    Public Property OtherTaxableOthersChargeCurrencyCode() As String Implements IInvoice.OtherTaxableOthersChargeCurrencyCode
        Get
            Return mstrOtherTaxableOthersChargeCurrencyCode
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 3 Then
                    Throw New MaximumLengthException(3)
                End If
                mstrOtherTaxableOthersChargeCurrencyCode = Value
            Catch ex As Exception
                mobjBusErr.Add("Other Taxable Others Charge Currency Code", ex.Message)
            End Try
        End Set
    End Property
    '******************************************************************************
    'End of Property
    '******************************************************************************

    '******************************************************************************
    '* Property Name:  OtherTaxableOthersChargeExchangeRate
    '* Purpose: 
    '* Indicates exchange rate of the cost of goods value, 
    '* Along with the Cost Of Goods Amount, Cost Of Goods Currency Code
    '******************************************************************************
    Private mdblOtherTaxableOthersChargeExchangeRate As Double
    ''' <summary>
    ''' Uses the same 11-character text rule as the other exchange rates.
    ''' </summary>
    Public Property OtherTaxableOthersChargeExchangeRate() As Double Implements IInvoice.OtherTaxableOthersChargeExchangeRate
        Get
            Return mdblOtherTaxableOthersChargeExchangeRate
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 11 Then
                    Throw New MaximumLengthException(11)
                End If
                mdblOtherTaxableOthersChargeExchangeRate = Value
            Catch ex As Exception
                mobjBusErr.Add("Other Taxable Others Charge Exchange Rate", ex.Message)
            End Try
        End Set
    End Property
    '******************************************************************************
    'End of Property
    '******************************************************************************

    '******************************************************************************
    '* Property Name:  OtherTaxableOthersChargePercent
    '* Purpose: 
    '* The difference between the Total Invoice Amount and the total 
    '* of all other individual charges entered for that Invoice. This 
    '* field is display only
    '* It is calculated in the following way:
    '*  Total Invoice Amount (Converted) / Total Invoice Amount
    '*   * 100
    '* The result will be in a percentage up to 4 decimal points. If 
    '* any of the charges is expressed in a currency other than the 
    '* Total Invoice Currency, the value entered in the Currency Exchange 
    '* Rate field entered for the charge will be multiplied by the charge 
    '* amount. If no value in the Currency Exchange Rate field is entered 
    '* for the charge, the currency is to be treated as equivalent.
    '******************************************************************************
    Private mdblOtherTaxableOthersChargePercent As Double
    ''' <summary>
    ''' Uses the same 7-character text rule as FreightChargePercent.
    ''' </summary>
    Public Property OtherTaxableOthersChargePercent() As Double Implements IInvoice.OtherTaxableOthersChargePercent
        Get
            Return mdblOtherTaxableOthersChargePercent
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 7 Then
                    Throw New MaximumLengthException(7)
                End If
                mdblOtherTaxableOthersChargePercent = Value
            Catch ex As Exception
                mobjBusErr.Add("Other Taxable Others Charge Percent", ex.Message)
            End Try
        End Set
    End Property
    '******************************************************************************
    'End of Property
#Region "  FOB, C&F and CIF Values"
    '************************************************************
    '* Property Name: FOBAmount
    '* Purpose: The Cost of Goods value plus the value of Optional 
    '* Item Charge if any.
    '* OR
    '* the Total Invoice Amount in the Total Invoice Currency Code field 
    '* if the Total Invoice Currency Code is not the same as the 
    '* Cost of Goods Currency.
    '************************************************************
#Disable Warning IDE0052 ' Remove unread private members
    Private mdblFOBAmount As Double
#Enable Warning IDE0052 ' Remove unread private members
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name: CAndFAmount
    '* Purpose: Cost of Goods + Freight + Optional Item Charge
    '* OR
    '* Total Invoice Amount in the Total Invoice Currency Code 
    '* for that invoice - less the insurance charge if provided.
    '************************************************************
#Disable Warning IDE0052 ' Remove unread private members
    Private mdblCAndFAmount As Double
#Enable Warning IDE0052 ' Remove unread private members
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name: CIFAmount
    '* Purpose: value of Cost of Goods + Freight + Insurance 
    '* Charge + Optional Item Charge 
    '* OR
    '* the Total Invoice Amount in the Total Invoice Currency 
    '* Code for that invoice.
    '************************************************************
#Disable Warning IDE0052 ' Remove unread private members
    Private mdblCIFAmount As Double
#Enable Warning IDE0052 ' Remove unread private members
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name: CustomValue
    '* Purpose: 
    '*  Applicable only when the Use Invoice Indicator is set to Yes.
    '*  The Customs Value is derived as follows:
    '*      CIF amount * Supplier/Importer Relationship Adjustment 
    '*       Factor
    '*  Where value of Cost of Goods + Freight + Insurance Charge 
    '*  + Optional Item Charge OR the Total Invoice Amount in the 
    '*  Total Invoice Currency Code for that invoice.
    '*  -  Not applicable if Header is "Vehicle"
    '*  -  The Total Invoice Amount in the Total Invoice Currency 
    '*   Code - if all the charges are in the same currency or the 
    '*   appropriate converted value of the Total Invoice if it is 
    '*   not.
    '*  -  "Total Other Charges" charges refer to any of the remaining 
    '*  other charges.
    '* The Supplier/Importer Relationship Adjustment Factor is derived 
    '* as follows:
    '*  = 0.325 * 1.33
    '*  if the relationship between the Supplier and Importer is 
    '*    other than Ordinary AND the CIF amount does not exceed 
    '*    5,000 Std
    '*  = 1.0
    '*   if the relationship between the Supplier and Importer is 
    '*     Ordinary OR the CIF amount exceeds 5,000 Std, and the 
    '*     Ad Valorem Rate Indicator is set to No.
    '*  = available Ad Valorem Percent Rate
    '*   if the relationship between the Supplier and Importer is 
    '*     Ordinary OR the CIF amount exceeds 5,000 Std and the 
    '*     Ad Valorem Rate Indicator is set to Yes.
    '************************************************************
#Disable Warning IDE0052 ' Remove unread private members
    Private mdblCustomValue As Double
#Enable Warning IDE0052 ' Remove unread private members
    '************************************************************
    'End of Property
    '************************************************************

#End Region

    '************************************************************
    '* Property Name:  UseInvoiceIndicator
    '* Purpose: UseInvoiceIndicator 
    '************************************************************
    Private mbolUseInvoiceIndicator As Boolean
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  VehicleIndicator
    '* Purpose: VehicleIndicator 
    '************************************************************
    Private mbolVehicleIndicator As Boolean

#Disable Warning IDE0052 ' Remove unread private members
    Private mbolCompleteIndicator As Boolean
#Enable Warning IDE0052 ' Remove unread private members
    '************************************************************
    'End of Property
    '************************************************************

    '************************************************************
    '* Property Name:  TaskID
    '* Purpose: Indicates the charge identifier.
    '* Mandatory and only accepts a valid charge 
    '* identifier code
    '************************************************************
    Private mstrTaskID As String
#Disable Warning IDE0052 ' Remove unread private members
    Private mdteTimeStamp As Date
#Enable Warning IDE0052 ' Remove unread private members
    '************************************************************
    'End of Property
    '************************************************************

    Public Sub New()
        ' No field is set here, so every value starts at its type default until a setter
        ' succeeds. Strings start as Nothing, numbers as 0, flags as False, and the date as
        ' Date.MinValue. A rejected first assignment therefore leaves the default in place.
        MyBase.New()
        '*****************************************************
        'Purpose: Initialize class
        'Inputs: none
        'Returns: nothing
        '*****************************************************
    End Sub

End Class
