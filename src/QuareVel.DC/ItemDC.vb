Imports QuareVel.Shared.Interfaces
Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate
Imports QuareVel.Shared.Structures

Partial Public Class ItemDC
    Inherits System.MarshalByRefObject
    Implements IItem
    '-------------------------------------------------------------------
    ' this class used to control all properties related to Item
    ' and define the get and set for Item changs.
    '-------------------------------------------------------------------

#Region " Attributes "

    Private mstrErrorMessage As String = ""

    ''' <summary>
    ''' Every setter reports a refused value through this collection, so it must hold an
    ''' instance before any property is set. The setters add to it from inside their Catch
    ''' blocks, where nothing else would catch a further exception.
    ''' </summary>
    Private mobjBusErr As New BusinessErrors
    Private mobjVal As Validation

    ''' <summary>
    ''' Fields start at their type defaults (Nothing, 0, False, DateTime.MinValue) and
    ''' afterwards always hold the last accepted value. A refused set never clears or changes
    ''' them, so a read after a failed set returns the older value.
    ''' </summary>
    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mintSequenceNumber As Integer
    Private mstrHSCode As String
    Private mstrShortCode As String
    Private mstrHSType As String
    Private mstrDutyRateType As String
    Private mbolDutiableIndicator As Boolean
    Private mbolControlledIndicator As Boolean
    Private mdblItemQuantity As Double
    Private mstrItemUOM As String
    Private mdblTotalDutiableQuantity As Double
    Private mstrTotalDutiableUOM As String
    Private mdblDutiableQuantity As Double
    Private mstrDutiableUOM As String
    Private mdblAlcoholPercentQuantity As Double
    Private mstrAlcoholPercentUOM As String
    Private mstrCountryOrigin As String
    Private mdblCIFFOBAmount As Double
    Private mdblLastSellingPriceAmount As Double
    Private mdblUnitPriceAmount As Double
    Private mstrUnitPriceCurrencyCode As String
    Private mdblUnitPriceExchangeRate As Double
    Private mdblOptionalItemChargeAmount As Double
    Private mstrOptionalItemChargeCurrencyCode As String
    Private mdblOptionalItemChargeExchangeRate As Double
    Private mstrBrandName As String
    Private mstrModelDescription As String
    Private mstrDangerousGoodsIndicator As String
    Private mintOuterPackQuantity As Integer
    Private mstrOuterPackUOM As String
    Private mintInPackQuantity As Integer
    Private mstrInPackUOM As String
    Private mintInnerPackQuantity As Integer
    Private mstrInnerPackUOM As String
    Private mintInmostPackQuantity As Integer
    Private mstrInmostPackUOM As String
    Private mstrCurrentLotNumber As String
    Private mstrPreviousLotNumber As String
    Private mstrMarking As String
    Private mstrInMAWBOUCROBLNumber As String
    Private mstrOutMAWBOUCROBLNumber As String
    Private mstrInHAWBHUCRHBLNumber As String
    Private mstrOutHAWBHUCRHBLNumber As String
    Private mstrItemInvoiceNumber As String
    Private mdblEngineCapacityValue As Double
    Private mstrEngineCapacityCode As String
    Private mstrVehicleType As String
    Private mstrVehicleRegistrationNumber As String
    Private mdteOriginalRegistrationDate As DateTime
    Private mstrPreferentialCode As String
    Private mintGoodsServicesTaxPercent As Integer
    Private mdblGoodsServicesTaxAmount As Double
    Private mdblExciseDutyRateValue As Double
    Private mstrExciseDutyRateUOM As String
    Private mdblExciseDutyRateAmount As Double
    Private mdblCustomsDutyRateValue As Double
    Private mstrCustomsDutyRateUOM As String
    Private mdblCustomsDutyRateAmount As Double
#If False Then ' Left out: ItemDC.SaveSqlServer.vb declares these two fields with mdblOtherTaxRateValue.
    Private mstrOtherTaxRateUOM As String
    Private mdblOtherTaxAmount As Double
#End If
    Private mdblGoodsServicesTaxRefundAmount As Double
    Private mdblExciseDutyRefundAmount As Double
    Private mdblCustomsDutyRefundAmount As Double
    Private mdblOtherTaxRefundAmount As Double
    ''' <summary>
    ''' These arrays start as Nothing rather than as empty arrays, so code reading them must
    ''' allow for Nothing.
    ''' </summary>
    Private msItemDescription() As structItemDescription
    Private msItemMarksAndNumbers() As structItemMarksAndNumbers
    Private msItemCASCProduct() As structItemCASCProduct
    Private msItemCertificate As structItemCertificate
    Private mbolCompleteIndicator As Boolean
    Private mstrTaskID As String
    Private mdteTimeStamp As DateTime
    Private mbolItemCertficateCDSIndicator As Boolean
#End Region

#Region " Properties "

    Public Property JobNumber() As String Implements IItem.JobNumber
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            Try
                ' Job number is required and must be 1 to 12 characters; both Nothing and an
                ' empty string are refused. The Nothing test has to come first because the
                ' later tests read Value.Length. ArgumentNullException takes "Job Number" as
                ' its parameter name, so that name appears in the recorded message.
                If (Value Is Nothing) Then
                    Throw New System.ArgumentNullException("Job Number")
                ElseIf Value.Length = 0 Then
                    Throw New TradEConnectShared.Errors.ZeroLengthException
                ElseIf Value.Length > 12 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(12)
                Else
                    mstrJobNumber = Value
                End If
            Catch ex As Exception
                ' Any exception raised in the block, including the ones thrown just above,
                ' ends up here. The message is recorded under the display label "Job Number",
                ' not the property name, and the setter then returns normally. Callers never
                ' see an exception, so they must inspect the business errors to learn that a
                ' value was refused.
                mobjBusErr.Add("Job Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property CRNumber() As String Implements IItem.CRNumber
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            Try
                If (Value Is Nothing) Then
                    ' CR number is required and must be 1 to 20 characters. Nothing and an
                    ' empty string are refused just as for the job number, and the Nothing
                    ' test must stay first.
                    Throw New System.ArgumentNullException("CR Number")
                ElseIf Value.Length = 0 Then
                    Throw New TradEConnectShared.Errors.ZeroLengthException
                ElseIf Value.Length > 20 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(20)
                Else
                    mstrCRNumber = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("CR Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property UserID() As String Implements IItem.UserID
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            Try
                If (Value Is Nothing) Then
                    ' User ID is required and must be 1 to 18 characters. The same order
                    ' applies: Nothing first, then empty, then too long.
                    Throw New System.ArgumentNullException("User ID")
                ElseIf Value.Length = 0 Then
                    Throw New TradEConnectShared.Errors.ZeroLengthException
                ElseIf Value.Length > 18 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(18)
                Else
                    mstrUserID = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("User ID", ex.Message)
            End Try
        End Set
    End Property

    Public Property SequenceNumber() As Integer Implements IItem.SequenceNumber
        Get
            Return mintSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            Try
                ' The length is taken from Value.ToString, so a minus sign counts as a
                ' character. 99999 and -9999 are the widest accepted values. 100000 or -10000
                ' is recorded as an error, and the previous sequence number is kept.
                If (Value.ToString Is Nothing) Then
                    Throw New System.ArgumentNullException("Sequence Number")
                ElseIf Value.ToString.Length = 0 Then
                    Throw New TradEConnectShared.Errors.ZeroLengthException
                ElseIf Value.ToString.Length > 5 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(5)
                Else
                    mintSequenceNumber = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Sequence Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property HSCode() As String Implements IItem.HSCode
        Get
            Return mstrHSCode
        End Get
        Set(ByVal Value As String)
            Try
                ' There is no Nothing test here, so Value.Length on Nothing raises an
                ' exception that the Catch records under "HS Code" like a length error; the
                ' field keeps its previous value. An empty string has length 0 and is
                ' accepted. Every optional string setter below behaves the same way, with only
                ' its limit differing.
                If Value.Length > 10 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(10)
                Else
                    mstrHSCode = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("HS Code", ex.Message)
            End Try
        End Set
    End Property

    Public Property ShortCode() As String Implements IItem.ShortCode
        Get
            Return mstrShortCode
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 18 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(18)
                Else
                    mstrShortCode = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Short Code", ex.Message)
            End Try
        End Set
    End Property

    Public Property HSType() As String Implements IItem.HSType
        Get
            Return mstrHSType
        End Get
        Set(ByVal Value As String)
            Try
                ' A single character at most. An empty string is accepted, so this is not a
                ' required field.
                If Value.Length > 1 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(1)
                Else
                    mstrHSType = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("HS Type", ex.Message)
            End Try
        End Set
    End Property

    Public Property DutyRateType() As String Implements IItem.DutyRateType
        Get
            Return mstrDutyRateType
        End Get
        Set(ByVal value As String)
            Try
                ' Like HSType, at most one character, with an empty string accepted.
                If value.Length > 1 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(1)
                Else
                    mstrDutyRateType = value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Duty Rate Type", ex.Message)
            End Try
        End Set
    End Property

    Public Property DutiableIndicator() As Boolean Implements IItem.DutiableIndicator
        Get
            Return mbolDutiableIndicator
        End Get
        Set(ByVal Value As Boolean)
            ' Booleans have no length rule, so they are stored directly and can never add a
            ' business error.
            mbolDutiableIndicator = Value
        End Set
    End Property

    Public Property ControlledIndicator() As Boolean Implements IItem.ControlledIndicator
        Get
            Return mbolControlledIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolControlledIndicator = Value
        End Set
    End Property

    Public Property ItemQuantity() As Double Implements IItem.ItemQuantity
        Get
            Return mdblItemQuantity
        End Get
        Set(ByVal Value As Double)
            Try
                ' The limit counts the characters of Value.ToString under the current culture,
                ' not the digits or the size of the number. The sign and decimal separator
                ' count, so 12345678901234.5 is exactly 16 characters and passes, while
                ' -12345678901234.5 is 17 and is refused. Values large enough to print in
                ' exponent form, such as 1E+20, are only a few characters long and pass.
                If Value.ToString.Length > 16 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(16)
                Else
                    mdblItemQuantity = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Item Quantity", ex.Message)
            End Try
        End Set
    End Property

    Public Property ItemUOM() As String Implements IItem.ItemUOM
        Get
            Return mstrItemUOM
        End Get
        Set(ByVal Value As String)
            Try
                ' Units of measure are limited to three characters here and in every UOM
                ' setter that follows; an empty string is accepted.
                If Value.Length > 3 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(3)
                Else
                    mstrItemUOM = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Item UOM", ex.Message)
            End Try
        End Set
    End Property

    Public Property TotalDutiableQuantity() As Double Implements IItem.TotalDutiableQuantity
        Get
            Return mdblTotalDutiableQuantity
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(16)
                Else
                    mdblTotalDutiableQuantity = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Total Dutiable Quantity", ex.Message)
            End Try
        End Set
    End Property

    Public Property TotalDutiableUOM() As String Implements IItem.TotalDutiableUOM
        Get
            Return mstrTotalDutiableUOM
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 3 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(3)
                Else
                    mstrTotalDutiableUOM = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Total Dutiable UOM", ex.Message)
            End Try
        End Set
    End Property

    Public Property DutiableQuantity() As Double Implements IItem.DutiableQuantity
        Get
            Return mdblDutiableQuantity
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(16)
                Else
                    mdblDutiableQuantity = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Dutiable Quantity", ex.Message)
            End Try
        End Set
    End Property

    Public Property DutiableUOM() As String Implements IItem.DutiableUOM
        Get
            Return mstrDutiableUOM
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 3 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(3)
                Else
                    mstrDutiableUOM = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Dutiable UOM", ex.Message)
            End Try
        End Set
    End Property

    Public Property AlcoholPercentQuantity() As Double Implements IItem.AlcoholPercentQuantity
        Get
            Return mdblAlcoholPercentQuantity
        End Get
        Set(ByVal Value As Double)
            Try
                ' Seven characters include the decimal separator. For example, 40.5 (4
                ' characters) and 12.3456 (7) pass, and 12.34567 (8) is refused. The value is
                ' checked exactly as given; nothing rounds it first.
                If Value.ToString.Length > 7 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(7)
                Else
                    mdblAlcoholPercentQuantity = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Alcohol Percent Quantity", ex.Message)
            End Try
        End Set
    End Property

    Public Property AlcoholPercentUOM() As String Implements IItem.AlcoholPercentUOM
        Get
            Return mstrAlcoholPercentUOM
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 3 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(3)
                Else
                    mstrAlcoholPercentUOM = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Alcohol Percent UOM", ex.Message)
            End Try
        End Set
    End Property

    Public Property CountryOrigin() As String Implements IItem.CountryOrigin
        Get
            Return mstrCountryOrigin
        End Get
        Set(ByVal Value As String)
            Try
                ' At most two characters, with no minimum, so an empty origin is stored as
                ' given.
                If Value.Length > 2 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(2)
                Else
                    mstrCountryOrigin = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Country Origin", ex.Message)
            End Try
        End Set
    End Property

    Public Property CIFFOBAmount() As Double Implements IItem.CIFFOBAmount
        Get
            Return mdblCIFFOBAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(16)
                Else
                    mdblCIFFOBAmount = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("CIF FOB Amount", ex.Message)
            End Try
        End Set
    End Property

    Public Property LastSellingPriceAmount() As Double Implements IItem.LastSellingPriceAmount
        Get
            Return mdblLastSellingPriceAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(16)
                Else
                    mdblLastSellingPriceAmount = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Last Selling Price Amount", ex.Message)
            End Try
        End Set
    End Property

    Public Property UnitPriceAmount() As Double Implements IItem.UnitPriceAmount
        Get
            Return mdblUnitPriceAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(16)
                Else
                    mdblUnitPriceAmount = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Unit Price Amount", ex.Message)
            End Try
        End Set
    End Property

    Public Property UnitPriceCurrencyCode() As String Implements IItem.UnitPriceCurrencyCode
        Get
            Return mstrUnitPriceCurrencyCode
        End Get
        Set(ByVal Value As String)
            Try
                ' Currency codes are limited to three characters, with an empty string
                ' accepted.
                If Value.Length > 3 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(3)
                Else
                    mstrUnitPriceCurrencyCode = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Unit Price Currency Code", ex.Message)
            End Try
        End Set
    End Property

    Public Property UnitPriceExchangeRate() As Double Implements IItem.UnitPriceExchangeRate
        Get
            Return mdblUnitPriceExchangeRate
        End Get
        Set(ByVal Value As Double)
            Try
                ' Eleven characters including the separator: 1.234567 (8 characters) passes,
                ' while 1.2345678901 (12) is refused and the earlier rate is kept.
                If Value.ToString.Length > 11 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(11)
                Else
                    mdblUnitPriceExchangeRate = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Unit Price Exchange Rate", ex.Message)
            End Try
        End Set
    End Property

    Public Property OptionalItemChargeAmount() As Double Implements IItem.OptionalItemChargeAmount
        Get
            Return mdblOptionalItemChargeAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(16)
                Else
                    mdblOptionalItemChargeAmount = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Optional Item Charge Amount", ex.Message)
            End Try
        End Set
    End Property

    Public Property OptionalItemChargeCurrencyCode() As String Implements IItem.OptionalItemChargeCurrencyCode
        Get
            Return mstrOptionalItemChargeCurrencyCode
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 3 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(3)
                Else
                    mstrOptionalItemChargeCurrencyCode = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Optional Item Charge Currency Code", ex.Message)
            End Try
        End Set
    End Property

    Public Property OptionalItemChargeExchangeRate() As Double Implements IItem.OptionalItemChargeExchangeRate
        Get
            Return mdblOptionalItemChargeExchangeRate
        End Get
        Set(ByVal Value As Double)
            Try
                ' The optional charge exchange rate is allowed 16 characters, while
                ' UnitPriceExchangeRate is limited to 11. A rate accepted here may therefore
                ' be refused if it is also assigned to UnitPriceExchangeRate.
                If Value.ToString.Length > 16 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(16)
                Else
                    mdblOptionalItemChargeExchangeRate = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Optional Item Charge Exchange Rate", ex.Message)
            End Try
        End Set
    End Property

    Public Property BrandName() As String Implements IItem.BrandName
        Get
            Return mstrBrandName
        End Get
        Set(ByVal Value As String)
            Try
                ' Free-text fields such as brand, model and the shipping reference numbers
                ' allow up to 35 characters.
                If Value.Length > 35 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(35)
                Else
                    mstrBrandName = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Brand Name", ex.Message)
            End Try
        End Set
    End Property

    Public Property ModelDescription() As String Implements IItem.ModelDescription
        Get
            Return mstrModelDescription
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 35 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(35)
                Else
                    mstrModelDescription = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Model Description", ex.Message)
            End Try
        End Set
    End Property

    Public Property DangerousGoodsIndicator() As String Implements IItem.DangerousGoodsIndicator
        Get
            Return mstrDangerousGoodsIndicator
        End Get
        Set(ByVal Value As String)
            ' This is the only string property stored without any check: Nothing, an empty
            ' string and any length are all kept exactly as given.
            mstrDangerousGoodsIndicator = Value
        End Set
    End Property

    Public Property OuterPackQuantity() As Integer Implements IItem.OuterPackQuantity
        Get
            Return mintOuterPackQuantity
        End Get
        Set(ByVal Value As Integer)
            Try
                ' Eight characters of Value.ToString allow positive counts up to 99999999.
                ' Because the minus sign counts, negative counts only reach -9999999;
                ' 100000000 is refused and the previous count is kept.
                If Value.ToString.Length > 8 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(8)
                Else
                    mintOuterPackQuantity = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Outer Pack Quantity", ex.Message)
            End Try
        End Set
    End Property

    Public Property OuterPackUOM() As String Implements IItem.OuterPackUOM
        Get
            Return mstrOuterPackUOM
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 3 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(3)
                Else
                    mstrOuterPackUOM = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Outer Pack UOM", ex.Message)
            End Try
        End Set
    End Property

    Public Property InPackQuantity() As Integer Implements IItem.InPackQuantity
        Get
            Return mintInPackQuantity
        End Get
        Set(ByVal Value As Integer)
            Try
                If Value.ToString.Length > 8 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(8)
                Else
                    mintInPackQuantity = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("In Pack Quantity", ex.Message)
            End Try
        End Set
    End Property

    Public Property InPackUOM() As String Implements IItem.InPackUOM
        Get
            Return mstrInPackUOM
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 3 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(3)
                Else
                    mstrInPackUOM = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("In Pack UOM", ex.Message)
            End Try
        End Set
    End Property

    Public Property InnerPackQuantity() As Integer Implements IItem.InnerPackQuantity
        Get
            Return mintInnerPackQuantity
        End Get
        Set(ByVal Value As Integer)
            Try
                If Value.ToString.Length > 8 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(8)
                Else
                    mintInnerPackQuantity = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Inner Pack Quantity", ex.Message)
            End Try
        End Set
    End Property

    Public Property InnerPackUOM() As String Implements IItem.InnerPackUOM
        Get
            Return mstrInnerPackUOM
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 3 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(3)
                Else
                    mstrInnerPackUOM = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Inner Pack UOM", ex.Message)
            End Try
        End Set
    End Property

    Public Property InmostPackQuantity() As Integer Implements IItem.InmostPackQuantity
        Get
            Return mintInmostPackQuantity
        End Get
        Set(ByVal Value As Integer)
            Try
                If Value.ToString.Length > 8 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(8)
                Else
                    mintInmostPackQuantity = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Inmost Pack Quantity", ex.Message)
            End Try
        End Set
    End Property

    Public Property InmostPackUOM() As String Implements IItem.InmostPackUOM
        Get
            Return mstrInmostPackUOM
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 3 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(3)
                Else
                    mstrInmostPackUOM = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Inmost Pack UOM", ex.Message)
            End Try
        End Set
    End Property

    Public Property CurrentLotNumber() As String Implements IItem.CurrentLotNumber
        Get
            Return mstrCurrentLotNumber
        End Get
        Set(ByVal Value As String)
            Try
                ' Lot numbers allow up to 30 characters; the previous lot number below has the
                ' same limit.
                If Value.Length > 30 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(30)
                Else
                    mstrCurrentLotNumber = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Current Lot Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property PreviousLotNumber() As String Implements IItem.PreviousLotNumber
        Get
            Return mstrPreviousLotNumber
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 30 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(30)
                Else
                    mstrPreviousLotNumber = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Previous Lot Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property Marking() As String Implements IItem.Marking
        Get
            Return mstrMarking
        End Get
        Set(ByVal Value As String)
            Try
                ' At most two characters, the same limit as the country of origin.
                If Value.Length > 2 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(2)
                Else
                    mstrMarking = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Marking", ex.Message)
            End Try
        End Set
    End Property

    Public Property InMAWBOUCROBLNumber() As String Implements IItem.InMAWBOUCROBLNumber
        Get
            Return mstrInMAWBOUCROBLNumber
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 35 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(35)
                Else
                    mstrInMAWBOUCROBLNumber = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("InMAWBOUCROBL Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property OutMAWBOUCROBLNumber() As String Implements IItem.OutMAWBOUCROBLNumber
        Get
            Return mstrOutMAWBOUCROBLNumber
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 35 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(35)
                Else
                    mstrOutMAWBOUCROBLNumber = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("OutMAWBOUCROBL Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property InHAWBHUCRHBLNumber() As String Implements IItem.InHAWBHUCRHBLNumber
        Get
            Return mstrInHAWBHUCRHBLNumber
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 35 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(35)
                Else
                    mstrInHAWBHUCRHBLNumber = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("InHAWBHUCRHBL Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property OutHAWBHUCRHBLNumber() As String Implements IItem.OutHAWBHUCRHBLNumber
        Get
            Return mstrOutHAWBHUCRHBLNumber
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 35 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(35)
                Else
                    mstrOutHAWBHUCRHBLNumber = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("OutHAWBHUCRHBL Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property ItemInvoiceNumber() As String Implements IItem.ItemInvoiceNumber
        Get
            Return mstrItemInvoiceNumber
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 35 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(35)
                Else
                    mstrItemInvoiceNumber = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Item Invoice Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property EngineCapacityValue() As Double Implements IItem.EngineCapacityValue
        Get
            Return mdblEngineCapacityValue
        End Get
        Set(ByVal Value As Double)
            Try
                ' Seven characters, including any sign and separator: 1998 or 2000.5 passes,
                ' and 12345.678 (9 characters) is refused.
                If Value.ToString.Length > 7 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(7)
                Else
                    mdblEngineCapacityValue = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Engine Capacity Value", ex.Message)
            End Try
        End Set
    End Property

#End Region
End Class
