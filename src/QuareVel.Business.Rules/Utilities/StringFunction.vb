' Classifies codes by prefix, by exact value or by membership in a comma-separated list. Inside
' does the case-insensitive list matching that two of the checks rely on. Dispose holds no
' resources and only marks the instance disposed.
Namespace Utilities
Public Class StringFunction
    Implements IDisposable

    ''' <summary>
    ''' Scans the list item by item, shortening strToSearch as it goes; because it is ByRef, a
    ''' caller's variable ends up holding only the last item, while literal arguments are
    ''' unaffected. Example: "lw107" in "LW106,LW107" fails on LW106, trims to "LW107", then matches
    ''' at the final compare.
    ''' </summary>
    Public Function Inside(ByVal strToCheck As String, ByRef strToSearch As String) As Boolean
        'strToSearch must be delimited by ","
        Dim intFirstPos As Integer = InStr(1, strToSearch, ",", CompareMethod.Binary)
        ' InStr gives 0 when no comma remains, which ends the loop.
        While intFirstPos
            If UCase(strToCheck) = UCase(Mid(strToSearch, 1, intFirstPos - 1)) Then
                Inside = True
                Exit Function
            Else
                strToSearch = Mid(strToSearch, intFirstPos + 1)
            End If
            intFirstPos = InStr(1, strToSearch, ",", CompareMethod.Binary)
        End While
        ' Checks the last item after the final comma, or the whole string when there was no comma.
        If UCase(strToCheck) = UCase(strToSearch) Then
            Inside = True
        End If
    End Function

    Public Function LicenseWarehouse(ByVal sValue As String) As Boolean
        LicenseWarehouse = False
        ' With a one-item list this is a case-insensitive prefix test, so "lw12" passes, unlike
        ' the case-sensitive BondedWarehouse check.
        If Me.Inside(Left(sValue, 2), "LW") = True Then LicenseWarehouse = True
    End Function

    Public Function BondedWarehouse(ByVal sValue As String) As Boolean
        BondedWarehouse = False
        If Left(sValue, 2) = "BW" Or Left(sValue, 3) = "ZGS" Then BondedWarehouse = True
    End Function

    Public Function BondedWarehouseClassYard(ByVal sValue As String) As Boolean
        BondedWarehouseClassYard = False
        If sValue = "BW1025" Or sValue = "BW1034" Or sValue = "BW1148" Or _
           sValue = "BW1059" Or Left(sValue, 4) = "BWCY" Or _
           Left(sValue, 3) = "C2Y" Then BondedWarehouseClassYard = True
    End Function

    Public Function FreeTradeZone(ByVal sValue As String) As Boolean
        FreeTradeZone = False
        ' True for a "Z" anywhere except the exact value "AZ": "AZ" fails, "AZ1" and "ZGS1" pass.
        If sValue <> "AZ" Then
            If InStr(1, sValue, "Z") Then FreeTradeZone = True
        End If
    End Function

    Public Function LicenseAirportWarehouse(ByVal sValue As String) As Boolean
        LicenseAirportWarehouse = False
        If Me.Inside(sValue, "LW106,LW107,LW108,LW143,LW183") = True Then LicenseAirportWarehouse = True
    End Function

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
End Namespace
