' Loads every License row from the LicenseDC data class's LoadProxy data set into a List, setting
' License and HSCode while Loading is held True. Refresh clears the list and reloads it, and the
' lookups match on the license text alone, ignoring case.
Imports System.ComponentModel

Public Class Licenses
    Inherits List(Of License)

#Region "Constructor"
    Public Sub New(Optional ByVal blnLoad As Boolean = True)

        If blnLoad Then
            Call Load()
        End If

    End Sub

#End Region

#Region "Methods"

    Private Sub Load()

        Dim objILicense As TradEConnectShared.Interfaces.ILicense
        Dim objDS As DataSet
        Dim objDR As DataRow
        Dim objLicense As License

        Try

            objILicense = New TradEConnectDC.LicenseDC

            objDS = objILicense.LoadProxy
            objILicense = Nothing

            ' Reads the License and HS_Code columns of the first table. A missing column, or a
            ' DataSet with no table, makes this throw, and the exception is rethrown.
            For Each objDR In objDS.Tables(0).Rows

                objLicense = New License(Convert.ToString(objDR.Item("License")))

                With objLicense
                    .Loading = True
                    .License = Convert.ToString(objDR.Item("License")).Trim
                    .HSCode = Convert.ToString(objDR.Item("HS_Code")).Trim
                    .Loading = False
                End With

                Me.Add(objLicense)

            Next

            objDS = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Public Sub Refresh()

        Me.Clear()
        Load()

    End Sub


#End Region

#Region "Comparer"

    ''' <summary>
    ''' As with LicenseLinkHSs, List offers nothing to override, so this property and FindCore can
    ''' be called only from this class or its subclasses.
    ''' </summary>
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        Dim i As Integer
        Try
            While (i < Count)

                ' The match ignores case but does not trim. Because License is trimmed on load, a key
                ' with surrounding spaces finds nothing and -1 is returned.
                If Me.Item(i).License.ToLower = CStr(key).ToLower Then
                    Return i
                End If
                i += 1

            End While

            Return -1


        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Copies License and HSCode of the first case-insensitive match into a new License. With no
    ''' match the new default object is returned, so callers must test its fields rather than test
    ''' for Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As License
        Dim objLicenseFound As New License

        Try


            For Each objLicense As License In Me
                If objLicense.License.ToLower = CStr(key).ToLower Then
                    objLicenseFound.License = objLicense.License.Trim
                    objLicenseFound.HSCode = objLicense.HSCode.Trim

                    Return objLicenseFound
                End If

            Next

            Return objLicenseFound

        Catch ex As Exception
            Throw ex
        End Try

    End Function
#End Region

End Class
