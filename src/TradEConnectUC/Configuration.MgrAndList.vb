' Loads every row of the configuration data into two in-memory containers: a shared dictionary
' keyed by company CR number, and a bindable list that can be searched by CR number. Each
' container's Load makes a new ConfigurationDC, calls LoadProxy through IConfiguration, reads only
' the first table of the returned DataSet and turns each row into a Configuration. String columns
' are trimmed, numbers converted, and null dates replaced by MinDate. The manager is shared
' through GetInstance and built on first use. Refresh on either container clears it and then
' reloads from the store.
Imports System.Data

Imports TradEConnectShared.Interfaces

''' <summary>
''' Dictionary of Configuration objects keyed by the CompanyCRNumber property, which Load sets from
''' the trimmed Company_CR_Number column.
''' </summary>
Public Class ConfigurationMgr
    Inherits DictionaryBase

    ''' <summary>
    ''' Holds the one shared manager. It stays Nothing until GetInstance or GetInstanceRefresh first
    ''' runs.
    ''' </summary>
    Private Shared mobjConfigurationMgr As ConfigurationMgr

    ''' <summary>
    ''' Only the first call builds and loads the manager; later calls return the same object without
    ''' touching the store. Changes made to the data after that are not seen until Refresh or
    ''' GetInstanceRefresh.
    ''' </summary>
    Public Shared Function GetInstance() As ConfigurationMgr
        If (mobjConfigurationMgr Is Nothing) Then
            mobjConfigurationMgr = New ConfigurationMgr
        End If
        GetInstance = mobjConfigurationMgr
    End Function

    ''' <summary>
    ''' Construction always runs a full Load. Any data-access or conversion error therefore
    ''' propagates out of New, and from there out of GetInstance.
    ''' </summary>
    Protected Sub New()
        Load()
    End Sub

    ''' <summary>
    ''' Hashtable-backed Dictionary.Add throws ArgumentException when the CR number is already a
    ''' key. Two rows with the same CR number therefore make Load, and with it construction, fail.
    ''' </summary>
    Public Sub Add(ByVal obj As Configuration)
        Dictionary.Add(obj.CompanyCRNumber, obj)
    End Sub

    ''' <summary>
    ''' Lookup is an exact, case-sensitive Hashtable match on the key. A missing key yields Nothing
    ''' rather than an exception; a Nothing key throws.
    ''' </summary>
    Public Function Item(ByVal Key As Object) As Configuration
        Item = CType(Dictionary.Item(Key), Configuration)
    End Function

    ''' <summary>
    ''' Removing a key that is not present does nothing.
    ''' </summary>
    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub

    ''' <summary>
    ''' Builds one Configuration per row and adds it to the dictionary. An empty first table leaves
    ''' the dictionary empty.
    ''' </summary>
    Private Sub Load()
        Dim objDataTable As DataSet
        Dim objRow As DataRow

        Dim trans As IConfiguration
        Dim objConfiguration As Configuration

        ' The data-access object is used for this single LoadProxy call and then dropped.
        trans = New TradEConnectDC.ConfigurationDC
        objDataTable = trans.LoadProxy
        trans = Nothing

        For Each objRow In objDataTable.Tables(0).Rows
            ' The constructor receives the untrimmed CR number, while the property assigned just
            ' below receives the trimmed value.
            objConfiguration = New Configuration(Convert.ToString(objRow("Company_CR_Number")))

            With objConfiguration
                ' Loading stays True while the properties are assigned and is reset before the
                ' object is added. If a conversion throws part-way through, the row is never
                ' added, rows already added stay, and later rows are skipped.
                .Loading = True

                ' Convert.ToString turns a DBNull column into an empty string, so null text
                ' columns never cause an error here.
                .CompanyCRNumber = Convert.ToString(objRow("Company_CR_Number")).Trim
                .CompanyName1 = Convert.ToString(objRow("Company_Name_1")).Trim
                .CompanyName2 = Convert.ToString(objRow("Company_Name_2")).Trim
                .CompanyAddress1 = Convert.ToString(objRow("Company_Address_1")).Trim
                .CompanyAddress2 = Convert.ToString(objRow("Company_Address_2")).Trim
                .CompanyAddress3 = Convert.ToString(objRow("Company_Address_3")).Trim
                .CompanyTelephoneNumber = Convert.ToString(objRow("Company_Telephone_Number")).Trim
                .CompanyFaxNumber = Convert.ToString(objRow("Company_Fax_Number")).Trim
                .CompanyGSTRegistrationNumber = Convert.ToString(objRow("Company_GST_Registration_Number")).Trim
                .DeclaringAgentIndicator = Convert.ToInt32(objRow("Declaring_Agent_Indicator"))
                .IBGLimit = Convert.ToDouble(objRow("IBG_Limit"))
                .GSTReliefAmount = Convert.ToDouble(objRow("GST_Relief_Amount"))
                ' A fractional rate is rounded to even by Convert.ToInt32, so 7.5 becomes 8 and
                ' 6.5 becomes 6.
                .GSTRate = Convert.ToInt32(objRow("GST_Rate"))
                .CargoRemovalDurationImport = Convert.ToInt32(objRow("Cargo_Removal_Duration_Import"))
                .CargoRemovalDurationExport = Convert.ToInt32(objRow("Cargo_Removal_Duration_Export"))
                .SystemDirectory = Convert.ToString(objRow("System_Directory")).Trim
                .DatabaseDirectory = Convert.ToString(objRow("Database_Directory")).Trim
                .CommunicationDirectory = Convert.ToString(objRow("Communication_Directory")).Trim
                .ThirdPartySoftware1 = Convert.ToString(objRow("Third_Party_Software1")).Trim
                .ThirdPartySoftware1Directory = Convert.ToString(objRow("Third_Party_Software1_Directory")).Trim
                .ThirdPartySoftware2 = Convert.ToString(objRow("Third_Party_Software2")).Trim
                .ThirdPartySoftware2Directory = Convert.ToString(objRow("Third_Party_Software2_Directory")).Trim
                .ThirdPartySoftware3 = Convert.ToString(objRow("Third_Party_Software3")).Trim
                .ThirdPartySoftware3Directory = Convert.ToString(objRow("Third_Party_Software3_Directory")).Trim
                .ContactPersonTitle = Convert.ToString(objRow("Contact_Person_Title")).Trim
                .ContactPersonName = Convert.ToString(objRow("Contact_Person_Name")).Trim
                .ContactPersonNationality = Convert.ToString(objRow("Contact_Person_Nationality")).Trim
                .ContactPersonICNumber = Convert.ToString(objRow("Contact_Person_IC_Number")).Trim
                .ContactPersonTelephoneNumber = Convert.ToString(objRow("Contact_Person_Telephone_Number")).Trim
                .ContactPersonHandphoneNumber = Convert.ToString(objRow("Contact_Person_Handphone_Number")).Trim
                .ContactPersonFaxNumber = Convert.ToString(objRow("Contact_Person_Fax_Number")).Trim
                .ContactPersonMailbox = Convert.ToString(objRow("Contact_Person_Mailbox")).Trim
                .ContactPersonEmail = Convert.ToString(objRow("Contact_Person_Email")).Trim

                ' A null date column becomes MinDate instead of throwing.
                If IsDBNull(objRow("Installation_Date")) Then
                    .InstallationDate = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .InstallationDate = Convert.ToDateTime(objRow("Installation_Date"))
                End If

                If IsDBNull(objRow("Time_Stamp")) Then
                    .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .TimeStamp = Convert.ToDateTime(objRow("Time_Stamp"))
                End If

                .Loading = False
            End With

            ' Added only after Loading is reset, so the dictionary holds only fully built objects.
            Add(objConfiguration)
        Next

        objDataTable = Nothing

    End Sub

    ''' <summary>
    ''' The dictionary is cleared before reloading. If Load then throws, the shared instance is left
    ''' empty or partly filled. Every holder of this instance sees the new contents.
    ''' </summary>
    Public Sub Refresh()
        Dictionary.Clear()
        Load()
    End Sub

    ''' <summary>
    ''' Always builds a freshly loaded manager and replaces the shared one. Callers still holding
    ''' the old instance keep its old data, unlike with Refresh.
    ''' </summary>
    Public Shared Function GetInstanceRefresh() As ConfigurationMgr
        mobjConfigurationMgr = New ConfigurationMgr()
        GetInstanceRefresh = mobjConfigurationMgr
    End Function
End Class

''' <summary>
''' Bindable list with the same row mapping as the manager. It never sets Loading, and because it is
''' a list, duplicate CR numbers are kept rather than rejected.
''' </summary>
Public Class ConfigurationList
    Inherits System.ComponentModel.BindingList(Of Configuration)

    ''' <summary>
    ''' Passing False gives an empty list that can be filled later by Refresh or Add.
    ''' </summary>
    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        MyBase.New()

        If blnLoad Then
            Load()
        End If
    End Sub

    Private Sub Load()
        Dim objDataTable As DataSet
        Dim objRow As DataRow

        Dim trans As IConfiguration
        Dim objConfiguration As Configuration

        trans = New TradEConnectDC.ConfigurationDC
        objDataTable = trans.LoadProxy
        trans = Nothing

        ' Only the first table of the DataSet is read. Null text columns become empty strings,
        ' while null numeric columns throw.
        For Each objRow In objDataTable.Tables(0).Rows
            objConfiguration = New Configuration(Convert.ToString(objRow("Company_CR_Number")))

            With objConfiguration
                .CompanyCRNumber = Convert.ToString(objRow("Company_CR_Number")).Trim
                .CompanyName1 = Convert.ToString(objRow("Company_Name_1")).Trim
                .CompanyName2 = Convert.ToString(objRow("Company_Name_2")).Trim
                .CompanyAddress1 = Convert.ToString(objRow("Company_Address_1")).Trim
                .CompanyAddress2 = Convert.ToString(objRow("Company_Address_2")).Trim
                .CompanyAddress3 = Convert.ToString(objRow("Company_Address_3")).Trim
                .CompanyTelephoneNumber = Convert.ToString(objRow("Company_Telephone_Number")).Trim
                .CompanyFaxNumber = Convert.ToString(objRow("Company_Fax_Number")).Trim
                .CompanyGSTRegistrationNumber = Convert.ToString(objRow("Company_GST_Registration_Number")).Trim
                .DeclaringAgentIndicator = Convert.ToInt32(objRow("Declaring_Agent_Indicator"))
                .IBGLimit = Convert.ToDouble(objRow("IBG_Limit"))
                .GSTReliefAmount = Convert.ToDouble(objRow("GST_Relief_Amount"))
                .GSTRate = Convert.ToInt32(objRow("GST_Rate"))
                .CargoRemovalDurationImport = Convert.ToInt32(objRow("Cargo_Removal_Duration_Import"))
                .CargoRemovalDurationExport = Convert.ToInt32(objRow("Cargo_Removal_Duration_Export"))
                .SystemDirectory = Convert.ToString(objRow("System_Directory")).Trim
                .DatabaseDirectory = Convert.ToString(objRow("Database_Directory")).Trim
                .CommunicationDirectory = Convert.ToString(objRow("Communication_Directory")).Trim
                .ThirdPartySoftware1 = Convert.ToString(objRow("Third_Party_Software1")).Trim
                .ThirdPartySoftware1Directory = Convert.ToString(objRow("Third_Party_Software1_Directory")).Trim
                .ThirdPartySoftware2 = Convert.ToString(objRow("Third_Party_Software2")).Trim
                .ThirdPartySoftware2Directory = Convert.ToString(objRow("Third_Party_Software2_Directory")).Trim
                .ThirdPartySoftware3 = Convert.ToString(objRow("Third_Party_Software3")).Trim
                .ThirdPartySoftware3Directory = Convert.ToString(objRow("Third_Party_Software3_Directory")).Trim
                .ContactPersonTitle = Convert.ToString(objRow("Contact_Person_Title")).Trim
                .ContactPersonName = Convert.ToString(objRow("Contact_Person_Name")).Trim
                .ContactPersonNationality = Convert.ToString(objRow("Contact_Person_Nationality")).Trim
                .ContactPersonICNumber = Convert.ToString(objRow("Contact_Person_IC_Number")).Trim
                .ContactPersonTelephoneNumber = Convert.ToString(objRow("Contact_Person_Telephone_Number")).Trim
                .ContactPersonHandphoneNumber = Convert.ToString(objRow("Contact_Person_Handphone_Number")).Trim
                .ContactPersonFaxNumber = Convert.ToString(objRow("Contact_Person_Fax_Number")).Trim
                .ContactPersonMailbox = Convert.ToString(objRow("Contact_Person_Mailbox")).Trim
                .ContactPersonEmail = Convert.ToString(objRow("Contact_Person_Email")).Trim

                If IsDBNull(objRow("Installation_Date")) Then
                    .InstallationDate = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .InstallationDate = Convert.ToDateTime(objRow("Installation_Date"))
                End If

                If IsDBNull(objRow("Time_Stamp")) Then
                    .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    .TimeStamp = Convert.ToDateTime(objRow("Time_Stamp"))
                End If
            End With
            ' Each Add raises ListChanged for bound controls.
            Add(objConfiguration)
        Next

        objDataTable = Nothing

    End Sub

    ''' <summary>
    ''' Clear raises a reset notification before Load appends the rows again.
    ''' </summary>
    Public Sub Refresh()
        Clear()
        Call Load()
    End Sub

    ''' <summary>
    ''' Turning this on lets IBindingList.Find reach FindCore below.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Ignores prop and always compares CompanyCRNumber, lower-cased on both sides, returning the
    ''' index of the first match or -1. For example, items "ab1" and "AB1" with key "Ab1" return 0.
    ''' The key is not trimmed, so " AB1" finds nothing, and a Nothing key throws.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim i As Integer

        For i = 0 To Count - 1
            If (Me.Items(i).CompanyCRNumber.ToLower() = CType(key, String).ToLower()) Then
                Return i
            End If
        Next

        Return -1

    End Function

    ''' <summary>
    ''' Returns a new Configuration whose fields are copied, with strings trimmed, from the first
    ''' item whose CR number matches case-insensitively. Changing the result does not affect the
    ''' list.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As Configuration
        Dim objCustomerAccount As Configuration
        Dim objItem As Configuration

        ' Created before the search, so when nothing matches the caller gets a default
        ' Configuration, never Nothing. Absence must be detected some other way than a Nothing
        ' check.
        objCustomerAccount = New Configuration

        ' The key is cast and lower-cased again for every item, so a Nothing key throws as soon as
        ' the list is non-empty.
        For Each objItem In Me
            If (objItem.CompanyCRNumber.ToLower() = CType(key, String).ToLower()) Then
                With objCustomerAccount
                    .CompanyCRNumber = objItem.CompanyCRNumber.Trim
                    .CompanyName1 = objItem.CompanyName1.Trim
                    .CompanyName2 = objItem.CompanyName2.Trim
                    .CompanyAddress1 = objItem.CompanyAddress1.Trim
                    .CompanyAddress2 = objItem.CompanyAddress2.Trim
                    .CompanyAddress3 = objItem.CompanyAddress3.Trim
                    .CompanyTelephoneNumber = objItem.CompanyTelephoneNumber.Trim
                    .CompanyFaxNumber = objItem.CompanyFaxNumber.Trim
                    .CompanyGSTRegistrationNumber = objItem.CompanyGSTRegistrationNumber.Trim
                    .DeclaringAgentIndicator = objItem.DeclaringAgentIndicator
                    .IBGLimit = objItem.IBGLimit
                    .GSTReliefAmount = objItem.GSTReliefAmount
                    .GSTRate = objItem.GSTRate
                    .CargoRemovalDurationImport = objItem.CargoRemovalDurationImport
                    .CargoRemovalDurationExport = objItem.CargoRemovalDurationExport
                    .SystemDirectory = objItem.SystemDirectory.Trim
                    .DatabaseDirectory = objItem.DatabaseDirectory.Trim
                    .CommunicationDirectory = objItem.CommunicationDirectory.Trim
                    .ThirdPartySoftware1 = objItem.ThirdPartySoftware1.Trim
                    .ThirdPartySoftware1Directory = objItem.ThirdPartySoftware1Directory.Trim
                    .ThirdPartySoftware2 = objItem.ThirdPartySoftware2.Trim
                    .ThirdPartySoftware2Directory = objItem.ThirdPartySoftware2Directory.Trim
                    .ThirdPartySoftware3 = objItem.ThirdPartySoftware3.Trim
                    .ThirdPartySoftware3Directory = objItem.ThirdPartySoftware3Directory.Trim
                    .ContactPersonTitle = objItem.ContactPersonTitle.Trim
                    .ContactPersonName = objItem.ContactPersonName.Trim
                    .ContactPersonNationality = objItem.ContactPersonNationality.Trim
                    .ContactPersonICNumber = objItem.ContactPersonICNumber.Trim
                    .ContactPersonTelephoneNumber = objItem.ContactPersonTelephoneNumber.Trim
                    .ContactPersonHandphoneNumber = objItem.ContactPersonHandphoneNumber.Trim
                    .ContactPersonFaxNumber = objItem.ContactPersonFaxNumber.Trim
                    .ContactPersonMailbox = objItem.ContactPersonMailbox.Trim
                    .ContactPersonEmail = objItem.ContactPersonEmail.Trim
                    .InstallationDate = objItem.InstallationDate
                    .TimeStamp = objItem.TimeStamp
                End With
                ' Stops at the first match, so any later duplicate CR numbers are never copied.
                Exit For
            End If
        Next

        ' Either the filled copy or the untouched default object is returned.
        GetItem = objCustomerAccount

    End Function

End Class
