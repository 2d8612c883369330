' Keeps one shared dictionary of LicenseLinkHS objects, created and filled from the data class on
' the first GetInstance call. Keys are the short code joined to the license with no separator,
' compared case-sensitively as stored.
Imports System.Collections
Imports TradEConnectShared

Public Class LicenseLinkHSMgr
    Inherits DictionaryBase

    Private Shared mobjLicenseLinkHSMgr As LicenseLinkHSMgr

    Public Shared Function GetInstance() As LicenseLinkHSMgr
        If mobjLicenseLinkHSMgr Is Nothing Then
            mobjLicenseLinkHSMgr = New LicenseLinkHSMgr
        End If
        Return mobjLicenseLinkHSMgr
    End Function

    Protected Sub New()
        Load()
    End Sub

    Public Sub Add(ByVal obj As LicenseLinkHS)
        ' The key uses the values as held after load. A second row that gives the same key makes
        ' Add throw, which stops Load part way.
        Dictionary.Add(obj.InhouseShortCode + obj.License, obj)
    End Sub

    Public Function Item(ByVal Key As Object) As LicenseLinkHS
        ' A missing key returns Nothing rather than throwing.
        Return Dictionary.Item(Key)
    End Function


    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub

    Private Sub Load()

        Dim objILicenseLinkHS As Interfaces.ILicenseLinkHS = New TradEConnectDC.LicenseLinkHSDC
        Dim objDS As DataSet
        Dim objDR As DataRow
        Dim objLicenseLinkHS As LicenseLinkHS

        objDS = objILicenseLinkHS.LoadProxy
        objILicenseLinkHS = Nothing

        For Each objDR In objDS.Tables(0).Rows

            objLicenseLinkHS = New LicenseLinkHS(Convert.ToString(objDR.Item("Inhouse_Short_Code")), _
                                                 Convert.ToString(objDR.Item("License")), _
                                                 Convert.ToString(objDR.Item("Remarks")))
            With objLicenseLinkHS
                ' Loading is True while the setters run, so they skip validation.
                .Loading = True
                .InhouseShortCode = Convert.ToString(objDR.Item("Inhouse_Short_Code")).Trim
                .License = Convert.ToString(objDR.Item("License")).Trim
                .Remarks = Convert.ToString(objDR.Item("Remarks")).Trim
                .Loading = False
            End With

            Me.Add(objLicenseLinkHS)

        Next

        objDS = Nothing


    End Sub

    Public Sub Refresh()
        Dictionary.Clear()
        Load()
    End Sub
End Class
