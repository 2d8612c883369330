' Loads every LicenseLinkHS row from the data class's LoadProxy data set into a BindingList, so
' bound controls see the items. Refresh empties the list and reloads it. Searching through the
' binding interface matches the lowercased short code followed by the lowercased license.
Imports System.ComponentModel
Imports TradEConnectShared


Public Class LicenseLinkHSList
    Inherits BindingList(Of LicenseLinkHS)

#Region "Constructor"
    Public Sub New(Optional ByVal blnLoad As Boolean = True)

        If blnLoad Then
            Load()
        End If

    End Sub
#End Region


#Region "Load Information and Records"
    Private Sub Load()
        Dim objILicenseLinkHS As Interfaces.ILicenseLinkHS
        Dim objDS As DataSet
        Dim objDR As DataRow
        Dim objLicenseLinkHS As LicenseLinkHS

        objILicenseLinkHS = New TradEConnectDC.LicenseLinkHSDC

        objDS = objILicenseLinkHS.LoadProxy
        objILicenseLinkHS = Nothing

        For Each objDR In objDS.Tables(0).Rows

            ' Each row first goes through the three-argument constructor and is then set again
            ' through the setters with trimmed text. Loading is not set here, so whether the
            ' setters validate depends on its current value. License and Remarks keep the
            ' untrimmed constructor text when the row differs from the trimmed text only by
            ' spaces.
            objLicenseLinkHS = New LicenseLinkHS(Convert.ToString(objDR.Item("Inhouse_Short_Code")), _
                                                 Convert.ToString(objDR.Item("License")), _
                                                 Convert.ToString(objDR.Item("Remarks")))
            With objLicenseLinkHS

                .InhouseShortCode = Convert.ToString(objDR.Item("Inhouse_Short_Code")).Trim
                .License = Convert.ToString(objDR.Item("License")).Trim
                .Remarks = Convert.ToString(objDR.Item("Remarks")).Trim

            End With
            Me.Add(objLicenseLinkHS)
        Next

        objDS = Nothing

    End Sub

    Public Sub Refresh()
        Me.Clear()
        Load()
    End Sub
#End Region


#Region "Comparers"

    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Ignores prop. For example, short code "HS01" and license "Lic9" match key "hs01LIC9", and -1
    ''' is returned when nothing matches.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        Dim i As Integer

        While (i < Count)

            If Me.Items(i).InhouseShortCode.ToLower + Me.Items(i).License.ToLower = CStr(key).ToLower Then
                Return i
            End If
            i += 1

        End While

        Return -1

    End Function

    ''' <summary>
    ''' Returns a new object holding trimmed copies of the first match, not the list item itself, so
    ''' edits to it do not reach the list. With no match it returns a fresh default object whose
    ''' rules are still broken.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As LicenseLinkHS
        Dim objLicenseLinkHSFound As New LicenseLinkHS

        For Each objLicenseLinkHS As LicenseLinkHS In Me
            If objLicenseLinkHS.InhouseShortCode.ToLower + objLicenseLinkHS.License.ToLower = CStr(key).ToLower Then
                objLicenseLinkHSFound.InhouseShortCode = objLicenseLinkHS.InhouseShortCode.Trim
                objLicenseLinkHSFound.License = objLicenseLinkHS.License.Trim
                objLicenseLinkHSFound.Remarks = objLicenseLinkHS.Remarks.Trim
                Return objLicenseLinkHSFound
            End If

        Next

        Return objLicenseLinkHSFound

    End Function

#End Region


End Class
