' Keeps one shared dictionary of UENPartyTrader objects keyed by InhouseShortCode, filled from the
' first table of UENPartyTraderDC.LoadProxy the first time GetInstance is called. Load maps each
' row the same way the list class does, but sets the Loading flag around the property assignments
' before adding the trader under its short code. Refresh reloads the existing shared instance in
' place, while GetInstanceRefresh builds a new instance and replaces the shared one.
Imports TradEConnectShared.Interfaces
Imports TradEConnectDC

Public Class UENPartyTraderMgr
    Inherits DictionaryBase

    ''' <summary>
    ''' Holds the single shared manager; it stays Nothing until GetInstance or GetInstanceRefresh
    ''' first runs.
    ''' </summary>
    Private Shared mobjPartyTraderMgr As UENPartyTraderMgr

    ''' <summary>
    ''' Creates and loads the manager only on first use; later calls return the same object without
    ''' reading the data source again.
    ''' </summary>
    Public Shared Function GetInstance() As UENPartyTraderMgr
        If mobjPartyTraderMgr Is Nothing Then
            mobjPartyTraderMgr = New UENPartyTraderMgr
        End If
        Return mobjPartyTraderMgr
    End Function

    ''' <summary>
    ''' Protected, so outside code gets instances through the shared functions; every construction
    ''' runs a full Load.
    ''' </summary>
    Protected Sub New()
        MyBase.New()
        Load()
    End Sub

    Public Sub Add(ByVal obj As UENPartyTrader)
        ' The underlying Hashtable compares keys case-sensitively and throws ArgumentException on
        ' a duplicate. Two rows with the same short code therefore stop Load partway, while "ABC"
        ' and "abc" are accepted as separate keys.
        Dictionary.Add(obj.InhouseShortCode, obj)
    End Sub

    Public Function Item(ByVal Key As Object) As UENPartyTrader
        ' A missing key returns Nothing rather than throwing, because the Hashtable indexer yields
        ' null for absent keys.
        Return DirectCast(Dictionary.Item(Key), UENPartyTrader)
    End Function

    Public Overloads Sub Remove(ByVal Key As Object)
        ' Removing a key that is not present does nothing.
        Dictionary.Remove(Key)
    End Sub

    Private Sub Load()
        ' German 5
        Dim objPartyTrader As IPartyTrader = New UENPartyTraderDC()
        Dim ds As DataSet = objPartyTrader.LoadProxy
        objPartyTrader = Nothing

        Dim objData As DataRow
        Dim obj As UENPartyTrader

        ' Only Tables(0) is read; text columns go through Convert.ToString, so DBNull becomes an
        ' empty string.
        For Each objData In ds.Tables(0).Rows
            ' German 4 
            obj = New UENPartyTrader(Convert.ToString(objData.Item("Inhouse_Short_Code")))
            With obj
                ' Loading is set before the assignments and cleared after them, so every setter
                ' below runs with it True. If a conversion throws, this object keeps Loading True
                ' but is never added.
                .Loading = True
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
                ' Indicators map 0 to False and any other integer to True; DBNull or non-numeric
                ' text makes Convert.ToInt32 throw.
                If Convert.ToInt32(objData.Item("Me_Indicator")) = 0 Then
                    .MeIndicator = False
                Else
                    .MeIndicator = True
                End If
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
                .Loading = False
            End With
            ' German 5
            Add(obj)
        Next
        ds = Nothing
    End Sub

    ''' <summary>
    ''' Clears and reloads the existing instance, so references already taken from GetInstance see
    ''' the new data.
    ''' </summary>
    Public Sub Refresh()
        Dictionary.Clear()
        Load()
    End Sub

    ''' <summary>
    ''' Replaces the shared instance with a newly loaded one; references obtained earlier still
    ''' point to the old instance and its old data.
    ''' </summary>
    Public Shared Function GetInstanceRefresh() As UENPartyTraderMgr
        mobjPartyTraderMgr = New UENPartyTraderMgr
        Return mobjPartyTraderMgr
    End Function
End Class
