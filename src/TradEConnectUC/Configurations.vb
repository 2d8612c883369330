' Holds company configuration rows as a list of Configuration objects, filled from the DataSet
' that ConfigurationDC returns through IConfiguration. The list loads on construction unless told
' not to, and Refresh empties it and loads it again. Lookups by company CR number go through
' FindCore, which returns a position, or GetItem, which returns a detached copy. Text columns are
' trimmed and null date columns become MinDate(), so callers get empty strings rather than nulls
' for text and a fixed date for missing dates.
Imports System.ComponentModel
Imports CalnoRix.Utilities.CalnoRixConstant
Imports TradEConnectShared.Interfaces
Public Class Configurations
    Inherits List(Of Configuration)

    ''' <summary>
    ''' Passing False gives an empty list with no call to the data layer; Refresh can fill it later.
    ''' </summary>
    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then Load()
    End Sub

    ''' <summary>
    ''' Reads only the first table of the DataSet and appends one Configuration per row in row
    ''' order. It never clears the list first, so it relies on Refresh having called Clear before
    ''' running it again.
    ''' </summary>
    Private Sub Load()
        Try
            Dim ds As DataSet
            With CType(New TradEConnectDC.ConfigurationDC, IConfiguration)
                ds = .LoadProxy
            End With
            Dim dr As DataRow
            Dim ob As Configuration
            For Each dr In ds.Tables(0).Rows
                ' The constructor receives the untrimmed CR number, and the next line sets the
                ' property again with a trimmed value, so the stored CompanyCRNumber ends up
                ' without padding for GetItem and FindCore to match against.
                ob = New Configuration(Convert.ToString(dr("Company_CR_Number")))
                With ob
                    ' Convert.ToString turns a DBNull cell into an empty string, so Trim always
                    ' has a string to work on in every text column here.
                    .CompanyCRNumber = Convert.ToString(dr("Company_CR_Number")).Trim
                    .CompanyName1 = Convert.ToString(dr("Company_Name_1")).Trim
                    .CompanyName2 = Convert.ToString(dr("Company_Name_2")).Trim
                    .CompanyAddress1 = Convert.ToString(dr("Company_Address_1")).Trim
                    .CompanyAddress2 = Convert.ToString(dr("Company_Address_2")).Trim
                    .CompanyAddress3 = Convert.ToString(dr("Company_Address_3")).Trim
                    .CompanyTelephoneNumber = Convert.ToString(dr("Company_Telephone_Number")).Trim
                    .CompanyFaxNumber = Convert.ToString(dr("Company_Fax_Number")).Trim
                    .CompanyGSTRegistrationNumber = Convert.ToString(dr("Company_GST_Registration_Number")).Trim
                    .DeclaringAgentIndicator = Convert.ToInt32(dr("Declaring_Agent_Indicator"))
                    .IBGLimit = Convert.ToDouble(dr("IBG_Limit"))
                    .GSTReliefAmount = Convert.ToDouble(dr("GST_Relief_Amount"))
                    ' Convert.ToInt32 rounds a fractional value to the nearest even integer, so a
                    ' stored 6.5 becomes 6 and a stored 7.5 becomes 8.
                    .GSTRate = Convert.ToInt32(dr("GST_Rate"))
                    .CargoRemovalDurationImport = Convert.ToInt32(dr("Cargo_Removal_Duration_Import"))
                    .CargoRemovalDurationExport = Convert.ToInt32(dr("Cargo_Removal_Duration_Export"))
                    .SystemDirectory = Convert.ToString(dr("System_Directory")).Trim
                    .DatabaseDirectory = Convert.ToString(dr("Database_Directory")).Trim
                    .CommunicationDirectory = Convert.ToString(dr("Communication_Directory")).Trim
                    .ThirdPartySoftware1 = Convert.ToString(dr("Third_Party_Software1")).Trim
                    .ThirdPartySoftware1Directory = Convert.ToString(dr("Third_Party_Software1_Directory")).Trim
                    .ThirdPartySoftware2 = Convert.ToString(dr("Third_Party_Software2")).Trim
                    .ThirdPartySoftware2Directory = Convert.ToString(dr("Third_Party_Software2_Directory")).Trim
                    .ThirdPartySoftware3 = Convert.ToString(dr("Third_Party_Software3")).Trim
                    .ThirdPartySoftware3Directory = Convert.ToString(dr("Third_Party_Software3_Directory")).Trim
                    .ContactPersonTitle = Convert.ToString(dr("Contact_Person_Title")).Trim
                    .ContactPersonName = Convert.ToString(dr("Contact_Person_Name")).Trim
                    .ContactPersonNationality = Convert.ToString(dr("Contact_Person_Nationality")).Trim
                    .ContactPersonICNumber = Convert.ToString(dr("Contact_Person_IC_Number")).Trim
                    .ContactPersonTelephoneNumber = Convert.ToString(dr("Contact_Person_Telephone_Number")).Trim
                    .ContactPersonHandphoneNumber = Convert.ToString(dr("Contact_Person_Handphone_Number")).Trim
                    .ContactPersonFaxNumber = Convert.ToString(dr("Contact_Person_Fax_Number")).Trim
                    .ContactPersonMailbox = Convert.ToString(dr("Contact_Person_Mailbox")).Trim
                    .ContactPersonEmail = Convert.ToString(dr("Contact_Person_Email")).Trim
                    ' Only the two date columns are checked for DBNull, and a null becomes
                    ' MinDate() instead of causing an exception.
                    If IsDBNull(dr("Installation_Date")) Then
                        .InstallationDate = MinDate()
                    Else
                        .InstallationDate = Convert.ToDateTime(dr("Installation_Date"))
                    End If
                    If IsDBNull(dr("Time_Stamp")) Then
                        .TimeStamp = MinDate()
                    Else
                        .TimeStamp = Convert.ToDateTime(dr("Time_Stamp"))
                    End If
                End With
                Me.Add(ob)
            Next dr
            ds = Nothing
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Clear runs before Load, so if Load throws partway through, the list keeps only the rows it
    ''' added before the failure.
    ''' </summary>
    Public Sub Refresh()
        Me.Clear()
        Load()
    End Sub

    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Scans the list in order and returns the index of the first item whose CompanyCRNumber equals
    ''' key, ignoring case, or -1 if none matches. prop is never used. key goes through CStr, so a
    ''' numeric key of 123 is compared as the text "123".
    ''' </summary>
    Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        Try
            Dim index As Integer
            For index = 0 To (Me.Count - 1)
                If Me(index).CompanyCRNumber.ToLower = CStr(key).ToLower Then Return index
            Next
            Return -1
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds a new Configuration, field by field, from the first item whose CR number matches key
    ''' ignoring case, so edits to the result do not change the list. When nothing matches, the
    ''' default-constructed Configuration is returned rather than Nothing, so callers detect a miss
    ''' by its fields. key is not trimmed: "ABC1 " does not match a stored "ABC1".
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As Configuration
        Try
            With Me
                Dim obReturn As New Configuration
                For Each ob As Configuration In Me
                    If ob.CompanyCRNumber.ToLower = CStr(key).ToLower Then
                        With obReturn
                            .CompanyCRNumber = ob.CompanyCRNumber.Trim
                            .CompanyName1 = ob.CompanyName1.Trim
                            .CompanyName2 = ob.CompanyName2.Trim
                            .CompanyAddress1 = ob.CompanyAddress1.Trim
                            .CompanyAddress2 = ob.CompanyAddress2.Trim
                            .CompanyAddress3 = ob.CompanyAddress3.Trim
                            .CompanyTelephoneNumber = ob.CompanyTelephoneNumber.Trim
                            .CompanyFaxNumber = ob.CompanyFaxNumber.Trim
                            .CompanyGSTRegistrationNumber = ob.CompanyGSTRegistrationNumber.Trim
                            .DeclaringAgentIndicator = ob.DeclaringAgentIndicator
                            .IBGLimit = ob.IBGLimit
                            .GSTReliefAmount = ob.GSTReliefAmount
                            .GSTRate = ob.GSTRate
                            .CargoRemovalDurationImport = ob.CargoRemovalDurationImport
                            .CargoRemovalDurationExport = ob.CargoRemovalDurationExport
                            .SystemDirectory = ob.SystemDirectory.Trim
                            .DatabaseDirectory = ob.DatabaseDirectory.Trim
                            .CommunicationDirectory = ob.CommunicationDirectory.Trim
                            .ThirdPartySoftware1 = ob.ThirdPartySoftware1.Trim
                            .ThirdPartySoftware1Directory = ob.ThirdPartySoftware1Directory.Trim
                            .ThirdPartySoftware2 = ob.ThirdPartySoftware2.Trim
                            .ThirdPartySoftware2Directory = ob.ThirdPartySoftware2Directory.Trim
                            .ThirdPartySoftware3 = ob.ThirdPartySoftware3.Trim
                            .ThirdPartySoftware3Directory = ob.ThirdPartySoftware3Directory.Trim
                            .ContactPersonTitle = ob.ContactPersonTitle.Trim
                            .ContactPersonName = ob.ContactPersonName.Trim
                            .ContactPersonNationality = ob.ContactPersonNationality.Trim
                            .ContactPersonICNumber = ob.ContactPersonICNumber.Trim
                            .ContactPersonTelephoneNumber = ob.ContactPersonTelephoneNumber.Trim
                            .ContactPersonHandphoneNumber = ob.ContactPersonHandphoneNumber.Trim
                            .ContactPersonFaxNumber = ob.ContactPersonFaxNumber.Trim
                            .ContactPersonMailbox = ob.ContactPersonMailbox.Trim
                            .ContactPersonEmail = ob.ContactPersonEmail.Trim
                            .InstallationDate = ob.InstallationDate
                            .TimeStamp = ob.TimeStamp
                        End With
                        ' Stopping here keeps the first match when two rows share a CR number.
                        Exit For
                    End If
                Next
                Return obReturn
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
