' Holds a list of trader parties built from the data set that
' `TradEConnectDC.PartyTraderDC.LoadProxy` returns. The constructor calls `Load` unless told not
' to. `Load` turns each row of the first table into a `PartyTrader`: text columns are copied as
' strings and integer indicator columns become Booleans. `Refresh` empties the list and loads it
' again. `FindCore` and `GetItem` both look up entries by `InhouseShortCode`, ignoring case.
' `GetItem` returns a detached copy rather than the stored entry.
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports System.ComponentModel
Public Class PartyTraders
    Inherits List(Of PartyTrader)
    ''' <summary>
    ''' Passing `False` gives an empty list that makes no data call, for callers that fill it
    ''' themselves.
    ''' </summary>
    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load()
        End If
    End Sub
    Private Sub Load()
        Try
            Dim oPartyTrader As IPartyTrader
            oPartyTrader = New TradEConnectDC.PartyTraderDC
            Dim dsPartyTrader As DataSet
            ' The trader data object is used only to fetch the data set. Only `Tables(0)` is read,
            ' so the returned data set must contain at least one table.
            dsPartyTrader = oPartyTrader.LoadProxy
            oPartyTrader = Nothing
            For Each drRow As DataRow In dsPartyTrader.Tables(0).Rows
                ' The constructor receives the Inhouse_Short_Code column; every other column is
                ' assigned below.
                Dim oPartyTraderUC As New PartyTrader(Convert.ToString(drRow.Item("Inhouse_Short_Code")))
                With oPartyTraderUC
                    ' `Convert.ToString` turns a `DBNull` column into an empty string, so null
                    ' text columns arrive as "" rather than failing.
                    .InhouseShortCode = Convert.ToString(drRow.Item("Inhouse_Short_Code"))
                    .CompanyCRNumber = Convert.ToString(drRow.Item("Company_CR_Number"))
                    .CompanyName1 = Convert.ToString(drRow.Item("Company_Name_1"))
                    .CompanyName2 = Convert.ToString(drRow.Item("Company_Name_2"))
                    .CompanyName3 = Convert.ToString(drRow.Item("Company_Name_3"))
                    .CompanyAddress1 = Convert.ToString(drRow.Item("Company_Address_1"))
                    .CompanyAddress2 = Convert.ToString(drRow.Item("Company_Address_2"))
                    .CompanyAddress3 = Convert.ToString(drRow.Item("Company_Address_3"))
                    .CityName = Convert.ToString(drRow.Item("City_Name"))
                    .CountrySubentityCode = Convert.ToString(drRow.Item("Country_Subentity_Code"))
                    .CountrySubentity = Convert.ToString(drRow.Item("Country_Subentity"))
                    .PostalZone = Convert.ToString(drRow.Item("Postal_Zone"))
                    .CountryCode = Convert.ToString(drRow.Item("Country_Code"))
                    ' Indicator columns map 0 to `False` and any other integer to `True`; for
                    ' example 1 and -1 both give `True`. A `DBNull` here makes `Convert.ToInt32`
                    ' throw `InvalidCastException`, which ends the load.
                    If Convert.ToInt32(drRow.Item("Me_Indicator")) = 0 Then
                        .MeIndicator = False
                    Else
                        .MeIndicator = True
                    End If
                    ' `BG_Indicator` is kept as text, unlike the integer indicators around it that
                    ' are mapped to Booleans.
                    .BGIndicator = Convert.ToString(drRow.Item("BG_Indicator"))
                    If Convert.ToInt32(drRow.Item("InterBankGiro_Indicator")) = 0 Then
                        .InterBankGiroIndicator = False
                    Else
                        .InterBankGiroIndicator = True
                    End If
                    If Convert.ToInt32(drRow.Item("Sea_Carrier_Indicator")) = 0 Then
                        .SeaCarrierIndicator = False
                    Else
                        .SeaCarrierIndicator = True
                    End If
                    If Convert.ToInt32(drRow.Item("Air_Carrier_Indicator")) = 0 Then
                        .AirCarrierIndicator = False
                    Else
                        .AirCarrierIndicator = True
                    End If
                    If Convert.ToInt32(drRow.Item("Consignee_Indicator")) = 0 Then
                        .ConsigneeIndicator = False
                    Else
                        .ConsigneeIndicator = True
                    End If
                    If Convert.ToInt32(drRow.Item("Importer_Indicator")) = 0 Then
                        .ImporterIndicator = False
                    Else
                        .ImporterIndicator = True
                    End If
                    If Convert.ToInt32(drRow.Item("Exporter_Indicator")) = 0 Then
                        .ExporterIndicator = False
                    Else
                        .ExporterIndicator = True
                    End If
                    If Convert.ToInt32(drRow.Item("Supplier_Manufacturer_Indicator")) = 0 Then
                        .SupplierManufacturerIndicator = False
                    Else
                        .SupplierManufacturerIndicator = True
                    End If
                    If Convert.ToInt32(drRow.Item("Claimant_Indicator")) = 0 Then
                        .ClaimantIndicator = False
                    Else
                        .ClaimantIndicator = True
                    End If
                    If Convert.ToInt32(drRow.Item("End_User_Indicator")) = 0 Then
                        .EndUserIndicator = False
                    Else
                        .EndUserIndicator = True
                    End If
                    If Convert.ToInt32(drRow.Item("Freight_Forwarder_Indicator")) = 0 Then
                        .FreightForwarderIndicator = False
                    Else
                        .FreightForwarderIndicator = True
                    End If
                    .SupplierImporterRelationship = Convert.ToString(drRow.Item("Supplier_Importer_Relationship"))
                    .SupplierManufacturerCode = Convert.ToString(drRow.Item("Supplier_Manufacturer_Code"))
                    .ContactPersonTitle = Convert.ToString(drRow.Item("Contact_Person_Title"))
                    .ContactPersonName1 = Convert.ToString(drRow.Item("Contact_Person_Name_1"))
                    .ContactPersonName2 = Convert.ToString(drRow.Item("Contact_Person_Name_2"))
                    .ContactPersonName3 = Convert.ToString(drRow.Item("Contact_Person_Name_3"))
                    .ContactPersonNationality = Convert.ToString(drRow.Item("Contact_Person_Nationality"))
                    .ContactPersonICNumber = Convert.ToString(drRow.Item("Contact_Person_IC_Number"))
                    .ContactPersonTelephoneNumber = Convert.ToString(drRow.Item("Contact_Person_Telephone_Number"))
                    .ContactPersonHandphoneNumber = Convert.ToString(drRow.Item("Contact_Person_Handphone_Number"))
                    .ContactPersonFaxNumber = Convert.ToString(drRow.Item("Contact_Person_Fax_Number"))
                    .ContactPersonMailbox = Convert.ToString(drRow.Item("Contact_Person_Mailbox"))
                    .ContactPersonEmail = Convert.ToString(drRow.Item("Contact_Person_Email"))
                    .Remarks = Convert.ToString(drRow.Item("Remarks"))
                End With
                ' Entries are appended in the row order of the table, so list indexes follow that
                ' order.
                Me.Add(oPartyTraderUC)
            Next
            dsPartyTrader = Nothing
        Catch ex As Exception
            ' Any failure is raised again to the caller. Rows added before the failing row stay in
            ' the list.
            Throw ex
        End Try
    End Sub
    Public Sub Refresh()
        ' The list is emptied before reloading. If `Load` then fails, the list holds only the rows
        ' read before the error.
        Me.Clear()
        Load()
    End Sub
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property
    Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        Try
            ' This is a linear scan that compares `InhouseShortCode` with the key as a string,
            ' both lower-cased. `prop` plays no part in the match. For example, key "abc" matches
            ' "ABC" stored at index 2 and returns 2; with no match the result is -1.
            For intCount As Integer = 0 To Me.Count - 1
                If Me.Item(intCount).InhouseShortCode.ToLower = CStr(key).ToLower Then
                    Return intCount
                End If
            Next
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    Public Function GetItem(ByVal key As Object) As PartyTrader
        ' If no entry matches, the caller receives this blank `PartyTrader` from the parameterless
        ' constructor instead of `Nothing`.
        Dim objReturn As New PartyTrader
        Try
            For Each objPartyTrader As PartyTrader In Me
                ' The match ignores case, and `Exit For` stops at the first hit, so among
                ' duplicate codes the earliest entry is copied.
                If objPartyTrader.InhouseShortCode.ToLower = CStr(key).ToLower Then
                    ' Every property is copied into a new object, so edits to the returned value
                    ' do not change the entry held in the list.
                    With objReturn
                        .InhouseShortCode = objPartyTrader.InhouseShortCode
                        .CompanyCRNumber = objPartyTrader.CompanyCRNumber
                        .CompanyName1 = objPartyTrader.CompanyName1
                        .CompanyName2 = objPartyTrader.CompanyName2
                        .CompanyName3 = objPartyTrader.CompanyName3
                        .CompanyAddress1 = objPartyTrader.CompanyAddress1
                        .CompanyAddress2 = objPartyTrader.CompanyAddress2
                        .CompanyAddress3 = objPartyTrader.CompanyAddress3
                        .CityName = objPartyTrader.CityName
                        .CountrySubentityCode = objPartyTrader.CountrySubentityCode
                        .CountrySubentity = objPartyTrader.CountrySubentity
                        .PostalZone = objPartyTrader.PostalZone
                        .CountryCode = objPartyTrader.CountryCode
                        .MeIndicator = objPartyTrader.MeIndicator
                        .BGIndicator = objPartyTrader.BGIndicator
                        .InterBankGiroIndicator = objPartyTrader.InterBankGiroIndicator
                        .SeaCarrierIndicator = objPartyTrader.SeaCarrierIndicator
                        .AirCarrierIndicator = objPartyTrader.AirCarrierIndicator
                        .ConsigneeIndicator = objPartyTrader.ConsigneeIndicator
                        .ImporterIndicator = objPartyTrader.ImporterIndicator
                        .ExporterIndicator = objPartyTrader.ExporterIndicator
                        .SupplierManufacturerIndicator = objPartyTrader.SupplierManufacturerIndicator
                        .ClaimantIndicator = objPartyTrader.ClaimantIndicator
                        .EndUserIndicator = objPartyTrader.EndUserIndicator
                        .FreightForwarderIndicator = objPartyTrader.FreightForwarderIndicator
                        .SupplierImporterRelationship = objPartyTrader.SupplierImporterRelationship
                        .SupplierManufacturerCode = objPartyTrader.SupplierManufacturerCode
                        .ContactPersonTitle = objPartyTrader.ContactPersonTitle
                        .ContactPersonName1 = objPartyTrader.ContactPersonName1
                        .ContactPersonName2 = objPartyTrader.ContactPersonName2
                        .ContactPersonName3 = objPartyTrader.ContactPersonName3
                        .ContactPersonNationality = objPartyTrader.ContactPersonNationality
                        .ContactPersonICNumber = objPartyTrader.ContactPersonICNumber
                        .ContactPersonTelephoneNumber = objPartyTrader.ContactPersonTelephoneNumber
                        .ContactPersonHandphoneNumber = objPartyTrader.ContactPersonHandphoneNumber
                        .ContactPersonFaxNumber = objPartyTrader.ContactPersonFaxNumber
                        .ContactPersonMailbox = objPartyTrader.ContactPersonMailbox
                        .ContactPersonEmail = objPartyTrader.ContactPersonEmail
                        .Remarks = objPartyTrader.Remarks
                    End With
                    Exit For
                End If
            Next
            GetItem = objReturn
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
