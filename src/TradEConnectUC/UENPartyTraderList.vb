' Builds a bindable in-memory list of party traders from the first table of the DataSet returned
' by UENPartyTraderDC.LoadProxy, turning each row's columns into properties of a UENPartyTrader.
' The constructor runs Load unless told not to. Refresh empties the list and runs Load again, so
' both paths use the same row mapping. BindingList.Find is enabled and is answered by a
' case-insensitive scan of InhouseShortCode. GetItem uses the same comparison to copy a match into
' a separate PartyTrader object.
Imports System.ComponentModel
Imports TradEConnectShared.Interfaces
Imports TradEConnectDC

Public Class UENPartyTraderList
    Inherits BindingList(Of UENPartyTrader)

    ''' <summary>
    ''' Passing False gives an empty list without calling the data layer; items can then come from
    ''' the inherited BindingList members or from Refresh.
    ''' </summary>
    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load()
        End If
    End Sub

    ''' <summary>
    ''' Appends one UENPartyTrader per row of table 0, in row order, without clearing existing
    ''' items, so any caller other than the constructor must clear first, as Refresh does.
    ''' </summary>
    Private Sub Load()
        ' German 5
        Dim objPartyTrader As IPartyTrader = New UENPartyTraderDC()
        ' Only Tables(0) is read; a column name missing from the table makes DataRow.Item throw
        ' ArgumentException, ending the load with the earlier rows already added.
        Dim ds As DataSet = objPartyTrader.LoadProxy
        objPartyTrader = Nothing

        Dim objData As DataRow
        Dim obj As UENPartyTrader

        For Each objData In ds.Tables(0).Rows
            ' German 4 
            obj = New UENPartyTrader(Convert.ToString(objData.Item("Inhouse_Short_Code")))
            With obj
                .InhouseShortCode = Convert.ToString(objData.Item("Inhouse_Short_Code"))
                .CompanyCRNumber = Convert.ToString(objData.Item("Company_CR_Number"))
                .CompanyName1 = Convert.ToString(objData.Item("Company_Name_1"))
                .CompanyName2 = Convert.ToString(objData.Item("Company_Name_2"))
                .CompanyName3 = Convert.ToString(objData.Item("Company_Name_3"))
                .CompanyAddress1 = Convert.ToString(objData.Item("Company_Address_1"))
                .CompanyAddress2 = Convert.ToString(objData.Item("Company_Address_2"))
                .CompanyAddress3 = Convert.ToString(objData.Item("Company_Address_3"))
                .CityName = Convert.ToString(objData.Item("City_Name"))
                .CountrySubentityCode = Convert.ToString(objData.Item("Country_Subentity_Code"))
                .CountrySubentity = Convert.ToString(objData.Item("Country_Subentity"))
                .PostalZone = Convert.ToString(objData.Item("Postal_Zone"))
                .CountryCode = Convert.ToString(objData.Item("Country_Code"))
                ' Each numeric indicator column maps to a Boolean: 0 gives False and any other
                ' value, such as 1, 2 or -1, gives True. Convert.ToInt32 throws on DBNull or on
                ' non-numeric text such as "Y", so these columns must hold numbers.
                If Convert.ToInt32(objData.Item("Me_Indicator")) = 0 Then
                    .MeIndicator = False
                Else
                    .MeIndicator = True
                End If
                ' BGIndicator, unlike the other indicators, is copied as text and not converted to
                ' a Boolean.
                .BGIndicator = Convert.ToString(objData.Item("BG_Indicator"))
                If Convert.ToInt32(objData.Item("InterBankGiro_Indicator")) = 0 Then
                    .InterBankGiroIndicator = False
                Else
                    .InterBankGiroIndicator = True
                End If
                If Convert.ToInt32(objData.Item("Sea_Carrier_Indicator")) = 0 Then
                    .SeaCarrierIndicator = False
                Else
                    .SeaCarrierIndicator = True
                End If
                If Convert.ToInt32(objData.Item("Air_Carrier_Indicator")) = 0 Then
                    .AirCarrierIndicator = False
                Else
                    .AirCarrierIndicator = True
                End If
                If Convert.ToInt32(objData.Item("Consignee_Indicator")) = 0 Then
                    .ConsigneeIndicator = False
                Else
                    .ConsigneeIndicator = True
                End If
                If Convert.ToInt32(objData.Item("Importer_Indicator")) = 0 Then
                    .ImporterIndicator = False
                Else
                    .ImporterIndicator = True
                End If
                If Convert.ToInt32(objData.Item("Exporter_Indicator")) = 0 Then
                    .ExporterIndicator = False
                Else
                    .ExporterIndicator = True
                End If
                If Convert.ToInt32(objData.Item("Supplier_Manufacturer_Indicator")) = 0 Then
                    .SupplierManufacturerIndicator = False
                Else
                    .SupplierManufacturerIndicator = True
                End If
                If Convert.ToInt32(objData.Item("Claimant_Indicator")) = 0 Then
                    .ClaimantIndicator = False
                Else
                    .ClaimantIndicator = True
                End If
                If Convert.ToInt32(objData.Item("End_User_Indicator")) = 0 Then
                    .EndUserIndicator = False
                Else
                    .EndUserIndicator = True
                End If
                If Convert.ToInt32(objData.Item("Freight_Forwarder_Indicator")) = 0 Then
                    .FreightForwarderIndicator = False
                Else
                    .FreightForwarderIndicator = True
                End If

                ' The remaining columns are text and get the same DBNull-to-empty-string
                ' conversion as the name and address fields.
                .SupplierImporterRelationship = Convert.ToString(objData.Item("Supplier_Importer_Relationship"))
                .SupplierManufacturerCode = Convert.ToString(objData.Item("Supplier_Manufacturer_Code"))
                .ContactPersonTitle = Convert.ToString(objData.Item("Contact_Person_Title"))
                .ContactPersonName1 = Convert.ToString(objData.Item("Contact_Person_Name_1"))
                .ContactPersonName2 = Convert.ToString(objData.Item("Contact_Person_Name_2"))
                .ContactPersonName3 = Convert.ToString(objData.Item("Contact_Person_Name_3"))
                .ContactPersonNationality = Convert.ToString(objData.Item("Contact_Person_Nationality"))
                .ContactPersonICNumber = Convert.ToString(objData.Item("Contact_Person_IC_Number"))
                .ContactPersonTelephoneNumber = Convert.ToString(objData.Item("Contact_Person_Telephone_Number"))
                .ContactPersonHandphoneNumber = Convert.ToString(objData.Item("Contact_Person_Handphone_Number"))
                .ContactPersonFaxNumber = Convert.ToString(objData.Item("Contact_Person_Fax_Number"))
                .ContactPersonMailbox = Convert.ToString(objData.Item("Contact_Person_Mailbox"))
                .ContactPersonEmail = Convert.ToString(objData.Item("Contact_Person_Email"))
                .Remarks = Convert.ToString(objData.Item("Remarks"))
            End With
            ' German 5
            Me.Add(obj)
        Next
        ds = Nothing
    End Sub

    ''' <summary>
    ''' Clearing before Load keeps rows from being duplicated; bound controls get a reset from Clear
    ''' and then one ItemAdded notification per re-added trader.
    ''' </summary>
    Public Sub Refresh()
        Me.Clear()
        Load()
    End Sub

    'to enable search for GridLookupEdit in DevExpress
    'Cannot apply to Bizrule as it will impact other functionality
    'This should be changed after changing to base file
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            ' Returning True lets BindingList.Find reach FindCore instead of throwing
            ' NotSupportedException.
            Return True
        End Get
    End Property
    ''' <summary>
    ''' The PropertyDescriptor is ignored, and key is always compared against InhouseShortCode,
    ''' whatever property the caller passes. For example, with items "ABC" and "xyz", a key of "XYZ"
    ''' returns 1 and "QQ" returns -1.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim intCurrentIndex As Integer = 0
        While intCurrentIndex < Me.Count
            ' Both sides are lowered using the current culture, so the match ignores case; CStr
            ' turns a non-string key into its string form before comparing, so 123 is compared as
            ' "123".
            If Me.Items(intCurrentIndex).InhouseShortCode.ToLower() = CStr(key).ToLower() Then
                Return intCurrentIndex
            End If
            intCurrentIndex = intCurrentIndex + 1
        End While

        ' -1 is the BindingList result for no match.
        Return -1
    End Function

    ''' <summary>
    ''' Scans in list order and copies each listed property of the first case-insensitive
    ''' InhouseShortCode match into a new PartyTrader, so changes made to the returned object do not
    ''' alter the list item.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As PartyTrader
        Dim _PartyTrader As UENPartyTrader
        ' Created before the search, so when nothing matches the caller gets this PartyTrader with
        ' its default property values rather than Nothing.
        Dim obj As New PartyTrader
        For Each _PartyTrader In Me
            If _PartyTrader.InhouseShortCode.ToLower = CStr(key).ToLower Then
                obj.InhouseShortCode = _PartyTrader.InhouseShortCode
                obj.CompanyCRNumber = _PartyTrader.CompanyCRNumber
                obj.CompanyName1 = _PartyTrader.CompanyName1
                obj.CompanyName2 = _PartyTrader.CompanyName2
                obj.CompanyName3 = _PartyTrader.CompanyName3
                obj.CompanyAddress1 = _PartyTrader.CompanyAddress1
                obj.CompanyAddress2 = _PartyTrader.CompanyAddress2
                obj.CompanyAddress3 = _PartyTrader.CompanyAddress3
                obj.CityName = _PartyTrader.CityName
                obj.CountrySubentityCode = _PartyTrader.CountrySubentityCode
                obj.CountrySubentity = _PartyTrader.CountrySubentity
                obj.PostalZone = _PartyTrader.PostalZone
                obj.CountryCode = _PartyTrader.CountryCode
                obj.MeIndicator = _PartyTrader.MeIndicator
                obj.BGIndicator = _PartyTrader.BGIndicator
                obj.InterBankGiroIndicator = _PartyTrader.InterBankGiroIndicator
                obj.SeaCarrierIndicator = _PartyTrader.SeaCarrierIndicator
                obj.AirCarrierIndicator = _PartyTrader.AirCarrierIndicator
                obj.ConsigneeIndicator = _PartyTrader.ConsigneeIndicator
                obj.ImporterIndicator = _PartyTrader.ImporterIndicator
                obj.ExporterIndicator = _PartyTrader.ExporterIndicator
                obj.SupplierManufacturerIndicator = _PartyTrader.SupplierManufacturerIndicator
                obj.ClaimantIndicator = _PartyTrader.ClaimantIndicator
                obj.EndUserIndicator = _PartyTrader.EndUserIndicator
                obj.FreightForwarderIndicator = _PartyTrader.FreightForwarderIndicator
                obj.SupplierImporterRelationship = _PartyTrader.SupplierImporterRelationship
                obj.SupplierManufacturerCode = _PartyTrader.SupplierManufacturerCode
                obj.ContactPersonTitle = _PartyTrader.ContactPersonTitle
                obj.ContactPersonName1 = _PartyTrader.ContactPersonName1
                obj.ContactPersonName2 = _PartyTrader.ContactPersonName2
                obj.ContactPersonName3 = _PartyTrader.ContactPersonName3
                obj.ContactPersonNationality = _PartyTrader.ContactPersonNationality
                obj.ContactPersonICNumber = _PartyTrader.ContactPersonICNumber
                obj.ContactPersonTelephoneNumber = _PartyTrader.ContactPersonTelephoneNumber
                obj.ContactPersonHandphoneNumber = _PartyTrader.ContactPersonHandphoneNumber
                obj.ContactPersonFaxNumber = _PartyTrader.ContactPersonFaxNumber
                obj.ContactPersonMailbox = _PartyTrader.ContactPersonMailbox
                obj.ContactPersonEmail = _PartyTrader.ContactPersonEmail
                obj.Remarks = _PartyTrader.Remarks

                ' Stopping here means the first match wins; later items whose short code differs
                ' only in case are never copied.
                Exit For
            End If
        Next

        Return obj
    End Function
End Class
