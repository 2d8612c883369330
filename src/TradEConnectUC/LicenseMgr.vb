' Keeps one shared dictionary of License records keyed by the trimmed License value. It is loaded
' from LicenseDC.LoadProxy when GetInstance first creates it, and Refresh clears and reloads that
' same instance in place.
Option Strict Off
Option Explicit On

Imports TradEConnectDC
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures

Public Class LicenseMgr
    Inherits DictionaryBase

#Region " Singleton Pattern "

    Private Shared mobjLicenseMgr As LicenseMgr

    Public Shared Function GetInstance() As LicenseMgr

        If mobjLicenseMgr Is Nothing Then
            mobjLicenseMgr = New LicenseMgr
        End If
        Return mobjLicenseMgr

    End Function

    ''' <summary>
    ''' Protected, so callers obtain the instance from GetInstance, which loads the data once.
    ''' </summary>
    Protected Sub New()

        MyBase.New()
        Load()

    End Sub

#End Region

#Region " Methods  "

    Public Sub Add(ByVal obj As License)

        ' Keys are case-sensitive. A repeated License value, including one repeated in the loaded
        ' rows, throws ArgumentException.
        Dictionary.Add(obj.License, obj)

    End Sub

    Public Function Item(ByVal Key As Object) As License

        ' A missing key returns Nothing.
        Return CType(Dictionary.Item(Key), License)

    End Function

    Public Sub Remove(ByVal Key As Object)

        Dictionary.Remove(Key)

    End Sub

    Private Sub Load()

        Dim dr As DataRow
        Dim objLicenseDC As ILicense = New LicenseDC
        Dim ds As DataSet
        Dim obj As License

        ds = objLicenseDC.LoadProxy

        objLicenseDC = Nothing

        For Each dr In ds.Tables(0).Rows

            obj = New License(Convert.ToString(dr("License")))
            With obj

                ' Loading stays True only while the two values from the row are assigned.
                .Loading = True
                .License = Convert.ToString(dr("License")).Trim
                .HSCode = Convert.ToString(dr("HS_Code")).Trim
                .Loading = False

            End With

            Add(obj)

        Next

        ds = Nothing

    End Sub

    Public Sub Refresh()

        Dictionary.Clear()
        Load()

    End Sub

#End Region

End Class
