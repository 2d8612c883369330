' Loads every LicenseLinkHS row from the data class into a plain List, holding Loading True during
' setup so no validation runs. Refresh clears the list and reloads it. GetItem and FindCore look
' items up by the lowercased short code followed by the lowercased license, and IsDirty reports
' whether any item has unsaved changes.
Imports System.ComponentModel
Imports TradEConnectShared

Public Class LicenseLinkHSs
    Inherits List(Of LicenseLinkHS)

#Region "Constructor"
    Public Sub New(Optional ByVal blnLoad As Boolean = True)

        If blnLoad Then
            Call Load()
        End If

    End Sub

#End Region

#Region "Methods"

    Private Sub Load()

        Dim objILicenseLinkHS As Interfaces.ILicenseLinkHS
        Dim objDS As DataSet
        Dim objDR As DataRow
        Dim objLicenseLinkHS As LicenseLinkHS

        Try

            objILicenseLinkHS = New TradEConnectDC.LicenseLinkHSDC

            objDS = objILicenseLinkHS.LoadProxy
            objILicenseLinkHS = Nothing

            For Each objDR In objDS.Tables(0).Rows

                ' As in LicenseLinkHSList, License and Remarks keep the constructor's untrimmed
                ' text when the row value differs from the trimmed text only by spaces, because
                ' their setters compare against the trimmed stored value.
                objLicenseLinkHS = New LicenseLinkHS(Convert.ToString(objDR.Item("Inhouse_Short_Code")), _
                                                     Convert.ToString(objDR.Item("License")), _
                                                     Convert.ToString(objDR.Item("Remarks")))
                With objLicenseLinkHS
                    .Loading = True
                    .InhouseShortCode = Convert.ToString(objDR.Item("Inhouse_Short_Code")).Trim
                    .License = Convert.ToString(objDR.Item("License")).Trim
                    .Remarks = Convert.ToString(objDR.Item("Remarks")).Trim
                    .Loading = False
                End With

                Me.Add(objLicenseLinkHS)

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
    ''' List has no such member to override, so this property and FindCore are plain protected
    ''' members, reachable only from this class or its subclasses.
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

                ' For example, short code "AB" with license "C1" matches key "abc1"; when nothing
                ' matches, -1 is returned.
                If Me.Item(i).InhouseShortCode.ToLower + Me.Item(i).License.ToLower = CStr(key).ToLower Then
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
    ''' Returns a trimmed copy of the first match, or a new default object when nothing matches,
    ''' never Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As LicenseLinkHS
        Dim objLicenseLinkHSFound As New LicenseLinkHS

        Try

            For Each objLicenseLinkHS As LicenseLinkHS In Me
                If objLicenseLinkHS.InhouseShortCode.ToLower + objLicenseLinkHS.License.ToLower = CStr(key).ToLower Then
                    objLicenseLinkHSFound.InhouseShortCode = objLicenseLinkHS.InhouseShortCode.Trim
                    objLicenseLinkHSFound.License = objLicenseLinkHS.License.Trim
                    objLicenseLinkHSFound.Remarks = objLicenseLinkHS.Remarks.Trim
                    Return objLicenseLinkHSFound
                End If

            Next

            Return objLicenseLinkHSFound

        Catch ex As Exception
            Throw ex
        End Try

    End Function
#End Region

#Region "IsDirty Checker"
    ''' <summary>
    ''' Stops at the first dirty item; an empty list returns False.
    ''' </summary>
    Public Function IsDirty() As Boolean

        Try

            IsDirty = False

            For Each objLicenseLinkHS As LicenseLinkHS In Me
                If objLicenseLinkHS.IsDirty Then
                    IsDirty = True
                    Exit Function
                End If
            Next

        Catch ex As Exception
            Throw (ex)
        End Try

    End Function
#End Region

End Class
