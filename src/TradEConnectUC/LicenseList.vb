' Binding list of License records, each pairing a license value with an HS code, filled from the
' first table returned by LicenseDC.LoadProxy. Searching through the binding interface and GetItem
' both match the License value case-insensitively, with GetItem returning a copy.
Option Strict On
Imports TradEConnectDC
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports System.ComponentModel

Public Class LicenseList
    Inherits BindingList(Of License)

#Region " Constructors "

    ''' <summary>
    ''' False gives an empty list that Refresh can fill later.
    ''' </summary>
    Public Sub New(Optional ByVal blnLoad As Boolean = True)

        If blnLoad Then Load()

    End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' Null License or HS_Code values become empty strings through Convert.ToString before
    ''' trimming. Load appends, so Refresh clears first.
    ''' </summary>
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

                .License = Convert.ToString(dr("License")).Trim
                .HSCode = Convert.ToString(dr("HS_Code")).Trim
            End With

            Me.Add(obj)

        Next

        ds = Nothing

    End Sub

    Public Sub Refresh()

        Me.Clear()
        Load()

    End Sub

    Protected Overloads Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' prop is ignored. Each item's License value is compared to the key in lower case, giving the
    ''' first matching index, or -1 when none matches.
    ''' </summary>
    Protected Overloads Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim i As Integer
        While i < Me.Count
            If Items(i).License.ToLower = CStr(key).ToLower Then
                Return i
            End If
            i += 1
        End While
        Return -1
    End Function

    ''' <summary>
    ''' Returns a new License holding the trimmed values of the first match, or an empty License
    ''' when none matches, never Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As License
        Dim obj As New License
        With Me
            Dim objEnumerator As Collections.Generic.IEnumerator(Of License) = Me.GetEnumerator
            Try
                Dim objLicense As License
                While objEnumerator.MoveNext
                    objLicense = objEnumerator.Current
                    If objLicense.License.ToLower = CStr(key).ToLower Then

                        obj.License = objLicense.License.Trim
                        obj.HSCode = objLicense.HSCode.Trim
                        Exit While
                    End If
                End While
            Finally
                objEnumerator.Dispose()
            End Try
        End With
        Return obj
    End Function

#End Region

End Class
