' Keeps one shared, keyed cache of party traders built from the same LoadProxy DataSet, storing
' each PartyTrader under its InhouseShortCode. GetInstance creates the cache on first use and
' returns that same object afterwards. The constructor is protected and does the loading, so
' outside code reaches an instance only through the two shared functions. Refresh reloads the
' existing object in place, whereas GetInstanceRefresh builds and stores a new one. Keys go into
' the DictionaryBase hashtable, which compares string keys case-sensitively, unlike the
' case-ignoring lookups in PartyTraderList.
Imports TradEConnectShared.Interfaces
Imports System.Data
Public Class PartyTraderMgr
    Inherits DictionaryBase
 
    ''' <summary>
    ''' Holds the single shared instance, and stays Nothing until GetInstance or GetInstanceRefresh
    ''' first runs.
    ''' </summary>
    Private Shared mobjPartyTraderMgr As PartyTraderMgr

    Public Shared Function GetInstance() As PartyTraderMgr
        If mobjPartyTraderMgr Is Nothing Then
            mobjPartyTraderMgr = New PartyTraderMgr
        End If
        Return mobjPartyTraderMgr
    End Function

    Protected Sub New()
        Load()
    End Sub

    Public Sub Add(ByVal obj As PartyTrader)
        ' The key comes from InhouseShortCode, and Dictionary.Add throws ArgumentException when
        ' that key is already stored, so two rows with the same code make Load fail.
        Dictionary.Add(obj.InhouseShortCode, obj)
    End Sub

    Public Function Item(ByVal Key As Object) As PartyTrader
        ' Returns Nothing for a key that is not stored rather than throwing. The match is exact,
        ' so "abc" does not find "ABC".
        Return CType(Dictionary.Item(Key), PartyTrader)
    End Function

    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub
    ''' <summary>
    ''' Load Party Traders
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub Load()
        Dim dr As DataRow
        Dim ds As DataSet

        Dim oPartyTrader As IPartyTrader = New TradEConnectDC.PartyTraderDC
        ds = DirectCast(oPartyTrader, IBaseInterface).LoadProxy
        oPartyTrader = Nothing

        Dim oPartyTraderClass As PartyTrader
        ' Conversion follows PartyTraderList.Load: a DBNull text cell becomes an empty string,
        ' indicators map 0 to False and any other integer to True, and an indicator that
        ' Convert.ToInt32 cannot read throws and ends the load with earlier rows already stored.
        For Each dr In ds.Tables(0).Rows
            oPartyTraderClass = New PartyTrader(Convert.ToString(dr("Inhouse_Short_Code")))
            With oPartyTraderClass
                ' Loading stays True for every field assignment below and is set back to False
                ' only after Remarks, before the trader is added, which PartyTraderList.Load does
                ' not do.
                .Loading = True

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
                If Convert.ToInt32(dr("Me_Indicator")) = 0 Then
                    .MeIndicator = False
                Else
                    .MeIndicator = True
                End If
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
                .Loading = False
            End With

      

            ' Goes through this class's Add, so the trader is keyed by the InhouseShortCode just
            ' assigned.
            Add(oPartyTraderClass)

        Next
        ds = Nothing
    End Sub
    ''' <summary>
    ''' Reload Party Traders
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Sub Refresh()
        ' Clearing first keeps Add from failing on keys that are already stored. The same instance
        ' is reused, so every holder of it sees the reloaded data.
        Dictionary.Clear()
        Load()
    End Sub

    Public Shared Function GetInstanceRefresh() As PartyTraderMgr
        ' Always replaces the shared instance with a freshly loaded one. References obtained
        ' earlier keep pointing to the old object and its old data, which this call leaves
        ' unchanged.
        mobjPartyTraderMgr = New PartyTraderMgr

        Return mobjPartyTraderMgr
    End Function
End Class
