' Holds the parties of one job, CR number and user as a plain list of Party objects. The parties
' are read through the IParty data component's LoadRecords and copied field by field from the
' first table of the returned DataSet. GetItem, ItemFound, RemoveItem and FindCore all find an
' item the same way. They join its JobNumber, CRNumber, UserID and Type, lowercase the result and
' compare it with the lowercased key, so callers pass the four values run together. PutBack relies
' on RemoveItem followed by Add to swap in parties by type, and Refresh empties the list before
' loading again.
Imports System.ComponentModel
Imports QuareVel.Shared.Interfaces
Imports QuareVel.DC

''' <summary>
'''<facets>
''' <facet hidden="true">0993c304-838f-4f6f-b61d-037fa18a1954</facet> 
'''</facets>'''
''' </summary>
Public Class Parties
    Inherits List(Of Party)

    ''' <summary>
    ''' Leaves the list empty; it can be filled later with Refresh, Add or PutBack.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Loads at once unless blnLoad is False, in which case the list starts empty and Refresh can
    ''' fill it later with the same three values.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        If blnLoad Then Call Load(strJobNumber, strCRNumber, strUserID)
    End Sub

    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Dim objItem As Party
        Try
            ' The data component serves only this one read; the first table of the DataSet it
            ' returns is walked below, and a table with no rows leaves the list unchanged.
            Dim dbDAC As IParty = New PartyDC()
            Dim dsTmp As DataSet = dbDAC.LoadRecords(strJobNumber, strCRNumber, strUserID)
            dbDAC = Nothing
            For Each objDR As DataRow In dsTmp.Tables(0).Rows
                ' Convert.ToString turns a DBNull column into an empty string, so null text
                ' columns load as empty values instead of failing.
                objItem = New Party(Convert.ToString(objDR("Job_Number")).Trim _
                                    & Convert.ToString(objDR("CR_Number")).Trim _
                                    & Convert.ToString(objDR("User_ID")).Trim _
                                    & Convert.ToString(objDR("Type")))
                With objItem
                    ' Loading stays True for the whole copy from the row and is set back to False
                    ' only after TimeStamp, so every setter below runs while it is raised.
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
                    ' Complete_Indicator is checked for DBNull because Convert.ToBoolean cannot
                    ' convert it; a null reads as False.
                    If IsDBNull(objDR("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(objDR("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(objDR("Task_ID")).Trim
                    ' Time_Stamp has no such check, so a null there makes Convert.ToDateTime throw
                    ' and ends the load with the earlier rows already added.
                    .TimeStamp = Convert.ToDateTime(objDR("Time_Stamp"))
                    .Loading = False
                End With
                Me.Add(objItem)
            Next
            dsTmp = Nothing
        Catch loExcept As Exception
            ' Any failure goes to the caller, and rows added before it stay in the list.
            Throw (loExcept)
        End Try
    End Sub

    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ' Clearing first keeps a second load from adding the same parties again.
        Me.Clear()
        Call Load(strJobNumber, strCRNumber, strUserID)
    End Sub

    ''' FindCore ''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''

    Protected ReadOnly Property SupportsSearchingCore() _
                        As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' prop is not consulted; the joined key is compared item by item, returning the index of the
    ''' first match or -1. Example: JobNumber J1, CRNumber C2, UserID U and Type FW match the key
    ''' j1c2ufw as well as J1C2UFW.
    ''' </summary>
    Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        Try
            Dim intCnt As Integer
            While intCnt < Me.Count
                If Me(intCnt).JobNumber.ToLower() & _
                   Me(intCnt).CRNumber.ToLower() & _
                   Me(intCnt).UserID.ToLower() & _
                   Me(intCnt).Type.ToLower() = CType(key, String).ToLower() Then
                    Return intCnt
                End If
                intCnt = intCnt + 1
            End While
            Return -1
        Catch loExcept As Exception
            Throw (loExcept)
        End Try
    End Function

    Public Overloads Function GetItem(ByVal key As Object) As Party
        ' Returns the matching party itself, so the section that shows it edits the declaration's
        ' own party. When nothing matches, a blank Party is returned, never Nothing.
        Dim objItem As New Party
        Try
            With objItem
                For Each objTmp As Party In Me
                    ' Nothing entries are stepped over instead of dereferenced.
                    If Not objTmp Is Nothing Then
                        If objTmp.JobNumber.ToLower() _
                           & objTmp.CRNumber.ToLower() _
                           & objTmp.UserID.ToLower() _
                           & objTmp.Type.ToLower() = CType(key, String).ToLower() Then
                            Return objTmp
                        End If
                    End If
                Next
            End With
            Return objItem
        Catch loExcept As Exception
            Throw (loExcept)
        End Try
    End Function

    ''' <summary>
    ''' intCnt counts positions alongside the For Each, Nothing entries included, so it is the index
    ''' of the current item.
    ''' </summary>
    Public Overloads Sub RemoveItem(ByVal key As Object)
        Try
            Dim intCnt As Integer = 0
            For Each objTmp As Party In Me
                If Not objTmp Is Nothing Then
                    If objTmp.JobNumber.ToLower() _
                       & objTmp.CRNumber.ToLower() _
                       & objTmp.UserID.ToLower() _
                       & objTmp.Type.ToLower() = CType(key, String).ToLower() Then
                        ' Only the first match is removed, and the loop exits at once because
                        ' changing a List while enumerating it makes the enumerator's next step
                        ' throw.
                        Me.RemoveAt(intCnt)
                        Exit For
                    End If
                End If
                intCnt = intCnt + 1
            Next
        Catch loExcept As Exception
            Throw (loExcept)
        End Try
    End Sub

    ''' <summary>
    ''' Puts the parties that the party pages hold back in place of those of their types under
    ''' strKey (job, CR number and user), as leaving a party page does; a page not yet bound holds
    ''' none and changes nothing.
    ''' </summary>
    Public Sub PutBack(ByVal strKey As String, ByVal ParamArray aobjParties() As Party)
        For Each objParty As Party In aobjParties
            If objParty Is Nothing Then Continue For
            ' The old party of this type is removed and the new one appended, so a replaced party
            ' moves to the end; with no old party of that type it is simply added. Example: strKey
            ' J1C2U and a party of Type FW remove the item matching j1c2ufw.
            RemoveItem(strKey & objParty.Type)
            Add(objParty)
        Next
    End Sub

    ''' <summary>
    ''' Uses the same lowercase joined-key match as GetItem and stops at the first hit; an empty
    ''' list gives False.
    ''' </summary>
    Public Overloads Function ItemFound(ByVal key As Object) As Boolean
        Dim blnFound As Boolean = False
        Try
            For Each objTmp As Party In Me
                If Not objTmp Is Nothing Then
                    If objTmp.JobNumber.ToLower() _
                       & objTmp.CRNumber.ToLower() _
                       & objTmp.UserID.ToLower() _
                       & objTmp.Type.ToLower() = CType(key, String).ToLower() Then
                        blnFound = True
                        Exit For
                    End If
                End If
            Next
            Return blnFound
        Catch loExcept As Exception
            Throw (loExcept)
        End Try
    End Function

    Public Function IsWithFreightForwarder() As Boolean
        Dim blnIsWithFW As Boolean = False
        Try
            For Each objParty As Party In Me
                If Not objParty Is Nothing Then
                    ' True when some party of Type FW has a PartyCRNumber that is not blank after
                    ' trimming; a forwarder row holding only spaces there does not count.
                    If objParty.Type = "FW" And Not Len(objParty.PartyCRNumber.Trim) = 0 Then
                        blnIsWithFW = True
                        Exit For
                    End If
                End If
            Next
            Return blnIsWithFW
        Catch loExcept As Exception
            Throw (loExcept)
        End Try
    End Function

End Class
