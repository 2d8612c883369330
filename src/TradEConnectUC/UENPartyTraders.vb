' Loads every party trader record from the data layer into an in-memory list and offers
' case-insensitive lookup by inhouse short code. The constructor calls Load unless told not to,
' and Refresh empties the list before calling Load again so rows are not duplicated. Load turns
' each row of the first table of the returned DataSet into one UENPartyTrader. GetItem and
' FindCore scan the loaded items in list order and stop at the first match. GetItem hands back a
' separate object filled field by field, so edits to it do not reach the list.
Imports System.Data
Imports System.ComponentModel
Imports TradEConnectShared
Imports TradEConnectDC

''' <summary>
''' Behaves as an ordinary List, so callers may also add, remove or reorder items directly, and
''' lookups see whatever the list holds at the time.
''' </summary>
Public Class UENPartyTraders
    Inherits List(Of UENPartyTrader)

#Region " Public Methods/Functions "
    ''' <summary>
    ''' Passing False gives an empty list, for a caller that fills it itself or calls Refresh later.
    ''' The default True loads at once, so any load failure surfaces from the constructor.
    ''' </summary>
    Public Sub New(Optional blnLoad As Boolean = True)
        If blnLoad Then
            Load()
        End If
    End Sub

    Private Sub Load()
        Dim objDataSet As System.Data.DataSet
        Dim objAdapter As Interfaces.IPartyTrader
        Dim currentObject As UENPartyTrader

        Dim dtrowCurrent As DataRow

        Try
            ' The data-layer object is used only through the IPartyTrader interface and is dropped
            ' as soon as the DataSet has been returned.
            objAdapter = New UENPartyTraderDC()

            objDataSet = objAdapter.LoadProxy()
            objAdapter = Nothing

            ' Rows are taken from table 0 only, in the order the data layer returns them, and each
            ' row becomes one item. Duplicate rows become separate items, and an empty table
            ' leaves the list unchanged.
            For Each dtrowCurrent In objDataSet.Tables(0).Rows
                ' Convert.ToString maps a DBNull column to an empty string, so the text properties
                ' set from a row are never Nothing.
                currentObject = New UENPartyTrader(Convert.ToString(dtrowCurrent.Item("Inhouse_Short_Code")))
                With currentObject
                    .InhouseShortCode = Convert.ToString(dtrowCurrent.Item("Inhouse_Short_Code"))
                    .CompanyCRNumber = Convert.ToString(dtrowCurrent.Item("Company_CR_Number"))
                    .CompanyName1 = Convert.ToString(dtrowCurrent.Item("Company_Name_1"))
                    .CompanyName2 = Convert.ToString(dtrowCurrent.Item("Company_Name_2"))
                    .CompanyName3 = Convert.ToString(dtrowCurrent.Item("Company_Name_3"))
                    .CompanyAddress1 = Convert.ToString(dtrowCurrent.Item("Company_Address_1"))
                    .CompanyAddress2 = Convert.ToString(dtrowCurrent.Item("Company_Address_2"))
                    .CompanyAddress3 = Convert.ToString(dtrowCurrent.Item("Company_Address_3"))
                    .CityName = Convert.ToString(dtrowCurrent.Item("City_Name"))
                    .CountrySubentityCode = Convert.ToString(dtrowCurrent.Item("Country_Subentity_Code"))
                    .CountrySubentity = Convert.ToString(dtrowCurrent.Item("Country_Subentity"))
                    .PostalZone = Convert.ToString(dtrowCurrent.Item("Postal_Zone"))
                    .CountryCode = Convert.ToString(dtrowCurrent.Item("Country_Code"))

                    ' Each indicator column is read as an integer: 0 gives False and any other
                    ' value, such as 1 or -1, gives True. A DBNull here makes Convert.ToInt32
                    ' throw, which ends the load with only the earlier rows added.
                    If Convert.ToInt32(dtrowCurrent.Item("Me_Indicator")) = 0 Then
                        .MeIndicator = False
                    Else
                        .MeIndicator = True
                    End If
                    ' BG_Indicator is kept as text rather than turned into a Boolean like the
                    ' other indicator columns.
                    .BGIndicator = Convert.ToString(dtrowCurrent.Item("BG_Indicator"))
                    If Convert.ToInt32(dtrowCurrent.Item("InterBankGiro_Indicator")) = 0 Then
                        .InterBankGiroIndicator = False
                    Else
                        .InterBankGiroIndicator = True
                    End If
                    If Convert.ToInt32(dtrowCurrent.Item("Sea_Carrier_Indicator")) = 0 Then
                        .SeaCarrierIndicator = False
                    Else
                        .SeaCarrierIndicator = True
                    End If
                    If Convert.ToInt32(dtrowCurrent.Item("Air_Carrier_Indicator")) = 0 Then
                        .AirCarrierIndicator = False
                    Else
                        .AirCarrierIndicator = True
                    End If
                    If Convert.ToInt32(dtrowCurrent.Item("Consignee_Indicator")) = 0 Then
                        .ConsigneeIndicator = False
                    Else
                        .ConsigneeIndicator = True
                    End If
                    If Convert.ToInt32(dtrowCurrent.Item("Importer_Indicator")) = 0 Then
                        .ImporterIndicator = False
                    Else
                        .ImporterIndicator = True
                    End If
                    If Convert.ToInt32(dtrowCurrent.Item("Exporter_Indicator")) = 0 Then
                        .ExporterIndicator = False
                    Else
                        .ExporterIndicator = True
                    End If
                    If Convert.ToInt32(dtrowCurrent.Item("Supplier_Manufacturer_Indicator")) = 0 Then
                        .SupplierManufacturerIndicator = False
                    Else
                        .SupplierManufacturerIndicator = True
                    End If
                    If Convert.ToInt32(dtrowCurrent.Item("Claimant_Indicator")) = 0 Then
                        .ClaimantIndicator = False
                    Else
                        .ClaimantIndicator = True
                    End If
                    If Convert.ToInt32(dtrowCurrent.Item("End_User_Indicator")) = 0 Then
                        .EndUserIndicator = False
                    Else
                        .EndUserIndicator = True
                    End If
                    If Convert.ToInt32(dtrowCurrent.Item("Freight_Forwarder_Indicator")) = 0 Then
                        .FreightForwarderIndicator = False
                    Else
                        .FreightForwarderIndicator = True
                    End If
                    .SupplierImporterRelationship = Convert.ToString(dtrowCurrent.Item("Supplier_Importer_Relationship"))
                    .SupplierManufacturerCode = Convert.ToString(dtrowCurrent.Item("Supplier_Manufacturer_Code"))
                    .ContactPersonTitle = Convert.ToString(dtrowCurrent.Item("Contact_Person_Title"))
                    .ContactPersonName1 = Convert.ToString(dtrowCurrent.Item("Contact_Person_Name_1"))
                    .ContactPersonName2 = Convert.ToString(dtrowCurrent.Item("Contact_Person_Name_2"))
                    .ContactPersonName3 = Convert.ToString(dtrowCurrent.Item("Contact_Person_Name_3"))
                    .ContactPersonNationality = Convert.ToString(dtrowCurrent.Item("Contact_Person_Nationality"))
                    .ContactPersonICNumber = Convert.ToString(dtrowCurrent.Item("Contact_Person_IC_Number"))
                    .ContactPersonTelephoneNumber = Convert.ToString(dtrowCurrent.Item("Contact_Person_Telephone_Number"))
                    .ContactPersonHandphoneNumber = Convert.ToString(dtrowCurrent.Item("Contact_Person_Handphone_Number"))
                    .ContactPersonFaxNumber = Convert.ToString(dtrowCurrent.Item("Contact_Person_Fax_Number"))
                    .ContactPersonMailbox = Convert.ToString(dtrowCurrent.Item("Contact_Person_Mailbox"))
                    .ContactPersonEmail = Convert.ToString(dtrowCurrent.Item("Contact_Person_Email"))
                    .Remarks = Convert.ToString(dtrowCurrent.Item("Remarks"))
                End With
                ' The item is added only after all of its fields are set, so a row whose
                ' conversion throws is left out of the list.
                Add(currentObject)
            Next
            objDataSet = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Clearing first keeps a reload from appending a second copy of every row. If Load throws, the
    ''' list keeps only the rows added before the failure.
    ''' </summary>
    Public Sub Refresh()
        Me.Clear()
        Load()
    End Sub
#End Region

    ''' <summary>
    ''' Always returns True, advertising that FindCore can be used for key searches.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Linear search that compares each item's InhouseShortCode with the key, both lower-cased, and
    ''' returns the index of the first match or -1. The prop argument is not consulted. For example,
    ''' a key of "abc01" finds an item stored as "ABC01". The key is converted with CType to String,
    ''' so a Nothing key makes ToLower throw.
    ''' </summary>
    Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        Dim i As Integer

        Try
            Do While (i < Count)
                If Me.Item(i).InhouseShortCode.ToLower = CType(key, String).ToLower Then
                    Return i
                End If
                i += 1
            Loop

            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns a new UENPartyTrader copied from the first item whose InhouseShortCode matches the
    ''' key without regard to case. When nothing matches, the freshly constructed empty object is
    ''' returned instead of Nothing, so callers must detect a miss by its contents rather than by a
    ''' null check.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As UENPartyTrader
        Dim currentObject As UENPartyTrader
        Dim required As New UENPartyTrader

        Try
            For Each currentObject In Me
                If currentObject.InhouseShortCode.ToLower = CType(key, String).ToLower Then
                    ' Every property is copied one by one. A property added to UENPartyTrader must
                    ' be added here as well as in Load, or it comes back with its default value.
                    With required
                        .InhouseShortCode = currentObject.InhouseShortCode
                        .CompanyCRNumber = currentObject.CompanyCRNumber
                        .CompanyName1 = currentObject.CompanyName1
                        .CompanyName2 = currentObject.CompanyName2
                        .CompanyName3 = currentObject.CompanyName3
                        .CompanyAddress1 = currentObject.CompanyAddress1
                        .CompanyAddress2 = currentObject.CompanyAddress2
                        .CompanyAddress3 = currentObject.CompanyAddress3
                        .CityName = currentObject.CityName
                        .CountrySubentityCode = currentObject.CountrySubentityCode
                        .CountrySubentity = currentObject.CountrySubentity
                        .PostalZone = currentObject.PostalZone
                        .CountryCode = currentObject.CountryCode
                        .MeIndicator = currentObject.MeIndicator
                        .BGIndicator = currentObject.BGIndicator
                        .InterBankGiroIndicator = currentObject.InterBankGiroIndicator
                        .SeaCarrierIndicator = currentObject.SeaCarrierIndicator
                        .AirCarrierIndicator = currentObject.AirCarrierIndicator
                        .ConsigneeIndicator = currentObject.ConsigneeIndicator
                        .ImporterIndicator = currentObject.ImporterIndicator
                        .ExporterIndicator = currentObject.ExporterIndicator
                        .SupplierManufacturerIndicator = currentObject.SupplierManufacturerIndicator
                        .ClaimantIndicator = currentObject.ClaimantIndicator
                        .EndUserIndicator = currentObject.EndUserIndicator
                        .FreightForwarderIndicator = currentObject.FreightForwarderIndicator
                        .SupplierImporterRelationship = currentObject.SupplierImporterRelationship
                        .SupplierManufacturerCode = currentObject.SupplierManufacturerCode
                        .ContactPersonTitle = currentObject.ContactPersonTitle
                        .ContactPersonName1 = currentObject.ContactPersonName1
                        .ContactPersonName2 = currentObject.ContactPersonName2
                        .ContactPersonName3 = currentObject.ContactPersonName3
                        .ContactPersonNationality = currentObject.ContactPersonNationality
                        .ContactPersonICNumber = currentObject.ContactPersonICNumber
                        .ContactPersonTelephoneNumber = currentObject.ContactPersonTelephoneNumber
                        .ContactPersonHandphoneNumber = currentObject.ContactPersonHandphoneNumber
                        .ContactPersonFaxNumber = currentObject.ContactPersonFaxNumber
                        .ContactPersonMailbox = currentObject.ContactPersonMailbox
                        .ContactPersonEmail = currentObject.ContactPersonEmail
                        .Remarks = currentObject.Remarks
                    End With
                    ' Stops at the first match, so when codes are duplicated the later items are
                    ' never returned.
                    Exit For
                End If
            Next
            Return required
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
