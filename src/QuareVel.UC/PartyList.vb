' Loads the parties of one job, CR number and user into a BindingList of Party objects, so
' data-bound controls see each Add and Clear through ListChanged. Rows come from the IParty data
' component's LoadRecords and are copied into Party objects the same way Parties does.
' SupportsSearchingCore switches searching on, so BindingList.Find reaches FindCore. FindCore
' matches on the lowercased join of JobNumber, CRNumber, UserID and Type. GetItem hands back a
' detached copy of the matching party, so edits to that copy do not reach the bound list.
Imports System.ComponentModel
Imports QuareVel.Shared.Interfaces
Imports QuareVel.DC

''' <summary>
'''<facets>
''' <facet hidden="true">0993c304-838f-4f6f-b61d-037fa18a1954</facet> 
'''</facets>'''
''' </summary>
Public Class PartyList
    Inherits BindingList(Of Party)

    ''' <summary>
    ''' There is no parameterless constructor; passing blnLoad as False gives an empty list that
    ''' Refresh can fill later.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        If blnLoad Then Call Load(strJobNumber, strCRNumber, strUserID)
    End Sub

    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Dim objItem As Party
        Try
            Dim dbDAC As IParty = New PartyDC()
            ' The first table of the DataSet supplies the rows; with none, the list stays empty.
            Dim dsTmp As DataSet = dbDAC.LoadRecords(strJobNumber, strCRNumber, strUserID)
            dbDAC = Nothing
            For Each objDR As DataRow In dsTmp.Tables(0).Rows
                ' DBNull text columns come through Convert.ToString as empty strings rather than
                ' failing.
                objItem = New Party(Convert.ToString(objDR("Job_Number")).Trim _
                                    & Convert.ToString(objDR("CR_Number")).Trim _
                                    & Convert.ToString(objDR("User_ID")).Trim _
                                    & Convert.ToString(objDR("Type")))
                With objItem
                    ' Loading stays True while every field is copied from the row and is cleared
                    ' only after TimeStamp.
                    .Loading = True
                    .Key = Convert.ToString(objDR("Job_Number")).Trim _
                           & Convert.ToString(objDR("CR_Number")).Trim _
                           & Convert.ToString(objDR("User_ID")).Trim _
                           & Convert.ToString(objDR("Type")).Trim
                    .JobNumber = Convert.ToString(objDR("Job_Number")).Trim
                    .CRNumber = Convert.ToString(objDR("CR_Number")).Trim
                    .UserID = Convert.ToString(objDR("User_ID")).Trim
                    .Type = Convert.ToString(objDR("Type")).Trim
                    .ShortCode = Convert.ToString(objDR("Short_Code")).Trim
                    .ICNumber = Convert.ToString(objDR("IC_Number")).Trim
                    .Name1 = Convert.ToString(objDR("Name_1")).Trim
                    .Name2 = Convert.ToString(objDR("Name_2")).Trim
                    .Name3 = Convert.ToString(objDR("Name_3")).Trim
                    .TelephoneNumber = Convert.ToString(objDR("Telephone_Number")).Trim
                    .PartyCRNumber = Convert.ToString(objDR("Party_CR_Number")).Trim
                    .PartyName1 = Convert.ToString(objDR("Party_Name_1")).Trim
                    .PartyName2 = Convert.ToString(objDR("Party_Name_2")).Trim
                    .PartyName3 = Convert.ToString(objDR("Party_Name_3")).Trim
                    .PartyAddress1 = Convert.ToString(objDR("Party_Address_1")).Trim
                    .PartyAddress2 = Convert.ToString(objDR("Party_Address_2")).Trim
                    .PartyAddress3 = Convert.ToString(objDR("Party_Address_3")).Trim
                    .CityName = Convert.ToString(objDR("City_Name")).Trim
                    .CountrySubentityCode = Convert.ToString(objDR("Country_Subentity_Code")).Trim
                    .CountrySubentity = Convert.ToString(objDR("Country_Subentity")).Trim
                    .PostalZone = Convert.ToString(objDR("Postal_Zone")).Trim
                    .CountryCode = Convert.ToString(objDR("Country_Code")).Trim
                    ' Convert.ToBoolean cannot take DBNull, so a null Complete_Indicator is read
                    ' as False.
                    If IsDBNull(objDR("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(objDR("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(objDR("Task_ID")).Trim
                    ' A null Time_Stamp makes Convert.ToDateTime throw, ending the load with
                    ' earlier rows already in the list.
                    .TimeStamp = Convert.ToDateTime(objDR("Time_Stamp"))
                    .Loading = False
                End With
                ' Each Add raises ListChanged, so bound controls are notified row by row during
                ' the load.
                Add(objItem)
            Next
            dsTmp = Nothing
        Catch loExcept As Exception
            Throw (loExcept)
        End Try
    End Sub

    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ' Clear raises a reset for bound controls and keeps the reload from duplicating parties.
        Clear()
        Call Load(strJobNumber, strCRNumber, strUserID)
    End Sub

    ''' FindCore ''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''

    Protected Overrides ReadOnly Property SupportsSearchingCore() _
                        As Boolean
        Get
            ' Returning True lets BindingList.Find route to FindCore instead of throwing
            ' NotSupportedException.
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The property descriptor that Find passes is ignored. Items is walked directly, and the index
    ''' of the first item whose lowercased joined key equals the lowercased key is returned, or -1
    ''' if none matches.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        Try
            Dim intCnt As Integer
            While intCnt < Me.Count
                If Items(intCnt).JobNumber.ToLower() & _
                   Items(intCnt).CRNumber.ToLower() & _
                   Items(intCnt).UserID.ToLower() & _
                   Items(intCnt).Type.ToLower() = CType(key, String).ToLower() Then
                    Return intCnt
                End If
                intCnt = intCnt + 1
            End While
            Return -1
        Catch loExcept As Exception
            Throw (loExcept)
        End Try
    End Function

    ''' <summary>
    ''' Returns a new Party filled from the first match, not the list's own item. JobNumber,
    ''' CRNumber and UserID are trimmed, the other fields are copied as they are, and Key and
    ''' Loading are left unset. With no match the blank Party comes back, never Nothing.
    ''' </summary>
    Public Overloads Function GetItem(ByVal key As Object) As Party
        Dim objItem As New Party
        Try
            With objItem
                For Each objTmp As Party In Me
                    If objTmp.JobNumber.ToLower() _
                       & objTmp.CRNumber.ToLower() _
                       & objTmp.UserID.ToLower() _
                       & objTmp.Type.ToLower() = CType(key, String).ToLower() Then
                        .JobNumber = objTmp.JobNumber.Trim
                        .CRNumber = objTmp.CRNumber.Trim
                        .UserID = objTmp.UserID.Trim
                        .Type = objTmp.Type
                        .ShortCode = objTmp.ShortCode
                        .ICNumber = objTmp.ICNumber
                        .Name1 = objTmp.Name1
                        .Name2 = objTmp.Name2
                        .Name3 = objTmp.Name3
                        .TelephoneNumber = objTmp.TelephoneNumber
                        .PartyCRNumber = objTmp.PartyCRNumber
                        .PartyName1 = objTmp.PartyName1
                        .PartyName2 = objTmp.PartyName2
                        .PartyName3 = objTmp.PartyName3
                        .PartyAddress1 = objTmp.PartyAddress1
                        .PartyAddress2 = objTmp.PartyAddress2
                        .PartyAddress3 = objTmp.PartyAddress3
                        .CityName = objTmp.CityName
                        .CountrySubentityCode = objTmp.CountrySubentityCode
                        .CountrySubentity = objTmp.CountrySubentity
                        .PostalZone = objTmp.PostalZone
                        .CountryCode = objTmp.CountryCode
                        .CompleteIndicator = objTmp.CompleteIndicator
                        .TaskID = objTmp.TaskID
                        .TimeStamp = objTmp.TimeStamp
                        ' Copying stops at the first match, so a later item with the same joined
                        ' key is never read.
                        Exit For
                    End If
                Next
            End With
            Return objItem
        Catch loExcept As Exception
            Throw (loExcept)
        End Try
    End Function

End Class
