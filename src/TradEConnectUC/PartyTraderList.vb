' Holds the party-trader records as a bindable list of PartyTrader objects, filled from the first
' table of the DataSet that LoadProxy returns on a TradEConnectDC.PartyTraderDC. The constructor
' loads unless it is passed False, and Refresh clears the list and loads again, so the contents
' reflect one fetch. Each row becomes one PartyTrader whose fields are copied column by column,
' and the integer indicator columns are turned into Booleans. Lookups by InhouseShortCode ignore
' letter case. FindCore serves IBindingList.Find for binding code, while GetItem hands back a
' detached copy of the matching record.
Imports TradEConnectShared.Interfaces
Imports System.Data
Imports System.ComponentModel

Public Class PartyTraderList
    Inherits System.ComponentModel.BindingList(Of PartyTrader)
   
    ''' <summary>
    ''' Passing False gives an empty list that can be filled later through Refresh or Add. The
    ''' default True fetches right away, so any exception from the data call or a row conversion
    ''' surfaces from the constructor.
    ''' </summary>
    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then Load()
    End Sub
    

    ''' <summary>
    ''' Appends one PartyTrader per row of ds.Tables(0), in row order, and does not clear the list
    ''' first, which is why Refresh calls Clear before it. Text columns go through Convert.ToString,
    ''' so a DBNull cell becomes an empty string. Indicator columns go through Convert.ToInt32,
    ''' which throws on DBNull or non-numeric text and stops the load part way, with earlier rows
    ''' already added.
    ''' </summary>
    Private Sub Load()
        Dim dr As DataRow
        Dim ds As DataSet

        ' Only the IBaseInterface view of the data component is used, for its LoadProxy call, and
        ' the reference is dropped right after.
        Dim oPartyTrader As IPartyTrader = New TradEConnectDC.PartyTraderDC
        ds = DirectCast(oPartyTrader, IBaseInterface).LoadProxy
        oPartyTrader = Nothing

        Dim oPartyTraderClass As PartyTrader
        For Each dr In ds.Tables(0).Rows
            ' The short code is passed to the constructor and also assigned to InhouseShortCode
            ' below.
            oPartyTraderClass = New PartyTrader(Convert.ToString(dr("Inhouse_Short_Code")))
            With oPartyTraderClass
                .InhouseShortCode = Convert.ToString(dr("Inhouse_Short_Code"))
                .CompanyCRNumber = Convert.ToString(dr("Company_CR_Number"))
                .CompanyName1 = Convert.ToString(dr("Company_Name_1"))
                .CompanyName2 = Convert.ToString(dr("Company_Name_2"))
                .CompanyName3 = Convert.ToString(dr("Company_Name_3"))
                .CompanyAddress1 = Convert.ToString(dr("Company_Address_1"))
                .CompanyAddress2 = Convert.ToString(dr("Company_Address_2"))
                .CompanyAddress3 = Convert.ToString(dr("Company_Address_3"))
                .CityName = Convert.ToString(dr("City_Name"))
                .CountrySubentityCode = Convert.ToString(dr("Country_Subentity_Code"))
                .CountrySubentity = Convert.ToString(dr("Country_Subentity"))
                .PostalZone = Convert.ToString(dr("Postal_Zone"))
                .CountryCode = Convert.ToString(dr("Country_Code"))
                ' Each integer indicator maps 0 to False and any other value to True, so for
                ' example 2 and -1 both become True.
                If Convert.ToInt32(dr("Me_Indicator")) = 0 Then
                    .MeIndicator = False
                Else
                    .MeIndicator = True
                End If
                ' BG_Indicator is kept as text rather than converted to a Boolean like the other
                ' indicators.
                .BGIndicator = Convert.ToString(dr("BG_Indicator"))
                If Convert.ToInt32(dr("InterBankGiro_Indicator")) = 0 Then
                    .InterBankGiroIndicator = False
                Else
                    .InterBankGiroIndicator = True
                End If
                If Convert.ToInt32(dr("Sea_Carrier_Indicator")) = 0 Then
                    .SeaCarrierIndicator = False
                Else
                    .SeaCarrierIndicator = True
                End If
                If Convert.ToInt32(dr("Air_Carrier_Indicator")) = 0 Then
                    .AirCarrierIndicator = False
                Else
                    .AirCarrierIndicator = True
                End If
                If Convert.ToInt32(dr("Consignee_Indicator")) = 0 Then
                    .ConsigneeIndicator = False
                Else
                    .ConsigneeIndicator = True
                End If
                If Convert.ToInt32(dr("Importer_Indicator")) = 0 Then
                    .ImporterIndicator = False
                Else
                    .ImporterIndicator = True
                End If
                If Convert.ToInt32(dr("Exporter_Indicator")) = 0 Then
                    .ExporterIndicator = False
                Else
                    .ExporterIndicator = True
                End If
                If Convert.ToInt32(dr("Supplier_Manufacturer_Indicator")) = 0 Then
                    .SupplierManufacturerIndicator = False
                Else
                    .SupplierManufacturerIndicator = True
                End If
                If Convert.ToInt32(dr("Claimant_Indicator")) = 0 Then
                    .ClaimantIndicator = False
                Else
                    .ClaimantIndicator = True
                End If
                If Convert.ToInt32(dr("End_User_Indicator")) = 0 Then
                    .EndUserIndicator = False
                Else
                    .EndUserIndicator = True
                End If
                If Convert.ToInt32(dr("Freight_Forwarder_Indicator")) = 0 Then
                    .FreightForwarderIndicator = False
                Else
                    .FreightForwarderIndicator = True
                End If
                .SupplierImporterRelationship = Convert.ToString(dr("Supplier_Importer_Relationship"))
                .SupplierManufacturerCode = Convert.ToString(dr("Supplier_Manufacturer_Code"))
                .ContactPersonTitle = Convert.ToString(dr("Contact_Person_Title"))
                .ContactPersonName1 = Convert.ToString(dr("Contact_Person_Name_1"))
                .ContactPersonName2 = Convert.ToString(dr("Contact_Person_Name_2"))
                .ContactPersonName3 = Convert.ToString(dr("Contact_Person_Name_3"))
                .ContactPersonNationality = Convert.ToString(dr("Contact_Person_Nationality"))
                .ContactPersonICNumber = Convert.ToString(dr("Contact_Person_IC_Number"))
                .ContactPersonTelephoneNumber = Convert.ToString(dr("Contact_Person_Telephone_Number"))
                .ContactPersonHandphoneNumber = Convert.ToString(dr("Contact_Person_Handphone_Number"))
                .ContactPersonFaxNumber = Convert.ToString(dr("Contact_Person_Fax_Number"))
                .ContactPersonMailbox = Convert.ToString(dr("Contact_Person_Mailbox"))
                .ContactPersonEmail = Convert.ToString(dr("Contact_Person_Email"))
                .Remarks = Convert.ToString(dr("Remarks"))
            End With

            ' BindingList.Add raises a ListChanged event for each row by default, so a bound
            ' control is notified as rows arrive.
            Me.Add(oPartyTraderClass)

        Next
        ds = Nothing
    End Sub
    ''' <summary>
    ''' Reload Party Traders
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Refresh()
        ' Clear empties the list before Load appends, so without it every refresh would duplicate
        ' all records. A bound control sees the reset and then each re-added row.
        Me.Clear()
        Load()
    End Sub

    ''' <summary>
    ''' Returning True turns on IBindingList.Find, which BindingList routes to FindCore.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The PropertyDescriptor is ignored, and the key is always compared with InhouseShortCode with
    ''' both sides lowercased, so a key of "abc" matches a trader coded "ABC". The result is the
    ''' index of the first match, or -1 when nothing matches or the list is empty. The key is read
    ''' with CStr and then lowercased, so it must be a value that converts to a non-Nothing string.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        ' Simple iteration through the list
        For i As Integer = 0 To (Me.Count - 1)
            If Me.Items(i).InhouseShortCode.ToLower = CStr(key).ToLower Then
                Return i
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' Finds the first trader whose InhouseShortCode equals key, ignoring case, and returns a new
    ''' PartyTrader with every field copied from it, so changes to the result do not reach the
    ''' list's own item. When nothing matches, the result is the untouched object from the
    ''' parameterless constructor rather than Nothing, so callers cannot test for Nothing to detect
    ''' a miss.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As PartyTrader
        Dim oTmp As New PartyTrader
        For Each item As PartyTrader In Me
            If item.InhouseShortCode.ToLower = CStr(key).ToLower Then
                oTmp.InhouseShortCode = item.InhouseShortCode
                oTmp.CompanyCRNumber = item.CompanyCRNumber
                oTmp.CompanyName1 = item.CompanyName1
                oTmp.CompanyName2 = item.CompanyName2
                oTmp.CompanyName3 = item.CompanyName3
                oTmp.CompanyAddress1 = item.CompanyAddress1
                oTmp.CompanyAddress2 = item.CompanyAddress2
                oTmp.CompanyAddress3 = item.CompanyAddress3
                oTmp.CityName = item.CityName
                oTmp.CountrySubentityCode = item.CountrySubentityCode
                oTmp.CountrySubentity = item.CountrySubentity
                oTmp.PostalZone = item.PostalZone
                oTmp.CountryCode = item.CountryCode
                oTmp.MeIndicator = item.MeIndicator
                oTmp.BGIndicator = item.BGIndicator
                oTmp.InterBankGiroIndicator = item.InterBankGiroIndicator
                oTmp.SeaCarrierIndicator = item.SeaCarrierIndicator
                oTmp.AirCarrierIndicator = item.AirCarrierIndicator
                oTmp.ConsigneeIndicator = item.ConsigneeIndicator
                oTmp.ImporterIndicator = item.ImporterIndicator
                oTmp.ExporterIndicator = item.ExporterIndicator
                oTmp.SupplierManufacturerIndicator = item.SupplierManufacturerIndicator
                oTmp.ClaimantIndicator = item.ClaimantIndicator
                oTmp.EndUserIndicator = item.EndUserIndicator
                oTmp.FreightForwarderIndicator = item.FreightForwarderIndicator
                oTmp.SupplierImporterRelationship = item.SupplierImporterRelationship
                oTmp.SupplierManufacturerCode = item.SupplierManufacturerCode
                oTmp.ContactPersonTitle = item.ContactPersonTitle
                oTmp.ContactPersonName1 = item.ContactPersonName1
                oTmp.ContactPersonName2 = item.ContactPersonName2
                oTmp.ContactPersonName3 = item.ContactPersonName3
                oTmp.ContactPersonNationality = item.ContactPersonNationality
                oTmp.ContactPersonICNumber = item.ContactPersonICNumber
                oTmp.ContactPersonTelephoneNumber = item.ContactPersonTelephoneNumber
                oTmp.ContactPersonHandphoneNumber = item.ContactPersonHandphoneNumber
                oTmp.ContactPersonFaxNumber = item.ContactPersonFaxNumber
                oTmp.ContactPersonMailbox = item.ContactPersonMailbox
                oTmp.ContactPersonEmail = item.ContactPersonEmail
                oTmp.Remarks = item.Remarks

                ' Stops at the first match, so a later trader whose code differs only in case is
                ' never copied.
                Exit For
            End If
        Next
        Return oTmp
    End Function
End Class
