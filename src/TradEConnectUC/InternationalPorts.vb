' Holds international port records in a plain generic list, filled from the first table returned
' by InternationalPortDC.LoadProxy with the same row mapping as the binding list. Database nulls
' become False for the indicator flags, minDate() for the dates and an empty string for text. The
' constructor or Refresh runs Load. Lookups by PortCode ignore case: GetItem returns a copy of the
' first match, or a blank InternationalPort when none matches.
Option Strict On
Imports TradEConnectDC
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports System.ComponentModel
Imports CalnoRix.Utilities.CalnoRixConstant
Public Class InternationalPorts
    Inherits List(Of InternationalPort)

    ''' <summary>
    ''' Passing False leaves the list empty; Refresh then fills it.
    ''' </summary>
    Public Sub New(Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        If blnLoad Then Call Load()
    End Sub

    ''' <summary>
    ''' Adds to whatever the list already holds, so Refresh clears first. Any failure, such as a
    ''' missing column or an unconvertible flag or date, is rethrown after some rows may already
    ''' have been added.
    ''' </summary>
    Private Sub Load()
        Dim dr As DataRow
        Try
            Dim objInternationalPort As InternationalPort
            Dim objInternationalPortDC As IInternationalPort = New InternationalPortDC
            Dim ds As DataSet = objInternationalPortDC.LoadProxy
            objInternationalPortDC = Nothing
            For Each dr In ds.Tables(0).Rows
                ' Built with the raw code; PortCode is then reassigned the trimmed value.
                objInternationalPort = New InternationalPort(Convert.ToString(dr("Port_Code")))
                With objInternationalPort
                    .PortCode = Convert.ToString(dr("Port_Code")).Trim
                    .PortName = Convert.ToString(dr("Port_Name")).Trim
                    ' A null flag reads as False. Otherwise Convert.ToBoolean accepts a bit, a
                    ' number (non-zero is True) or True/False text, and throws on other text.
                    If IsDBNull(dr("PO_Import_Indicator")) = True Then
                        .POImportIndicator = False
                    Else
                        .POImportIndicator = Convert.ToBoolean(dr("PO_Import_Indicator"))
                    End If
                    If IsDBNull(dr("PO_Export_Indicator")) = True Then
                        .POExportIndicator = False
                    Else
                        .POExportIndicator = Convert.ToBoolean(dr("PO_Export_Indicator"))
                    End If
                    If IsDBNull(dr("PO_Both_Indicator")) = True Then
                        .POBothIndicator = False
                    Else
                        .POBothIndicator = Convert.ToBoolean(dr("PO_Both_Indicator"))
                    End If
                    .PODescription = Convert.ToString(dr("PO_Description")).Trim
                    .ReleaseNumber = Convert.ToString(dr("ReleaseNumber")).Trim
                    ' Null dates become minDate(), so a missing date is recognised by that value,
                    ' not by Nothing.
                    If IsDBNull(dr("ReleaseDate")) = True Then
                        .ReleaseDate = MinDate()
                    Else
                        .ReleaseDate = Convert.ToDateTime(dr("ReleaseDate"))
                    End If
                    .PreviousReleaseNumber = Convert.ToString(dr("PreviousReleaseNumber")).Trim
                    If IsDBNull(dr("PreviousReleaseDate")) = True Then
                        .PreviousReleaseDate = MinDate()
                    Else
                        .PreviousReleaseDate = Convert.ToDateTime(dr("PreviousReleaseDate"))
                    End If
                    ' ReferenceID, like the other text columns, is an empty string when the column
                    ' is null.
                    .ReferenceID = Convert.ToString(dr("ReferenceID")).Trim
                    If IsDBNull(dr("EffectiveDate")) = True Then
                        .EffectiveDate = MinDate()
                    Else
                        .EffectiveDate = Convert.ToDateTime(dr("EffectiveDate"))
                    End If
                    If IsDBNull(dr("ExpiryDate")) = True Then
                        .ExpiryDate = MinDate()
                    Else
                        .ExpiryDate = Convert.ToDateTime(dr("ExpiryDate"))
                    End If
                End With
                Add(objInternationalPort)
            Next
            ds = Nothing
        Catch ex As System.Exception
            Throw ex
        End Try
    End Sub

    Public Sub Refresh()
        ' Clearing before Load prevents each refresh from doubling the entries.
        MyBase.Clear()
        Call Load()
    End Sub

    ''' <summary>
    ''' Returns True. List(Of T) has no member of this name to override, so this is a new protected
    ''' property visible to derived classes.
    ''' </summary>
    Protected Overloads ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Ignores prop and compares each PortCode with the key after lower-casing both. For example,
    ''' key "xyz" finds a port coded "XYZ" and returns its index; if no item matches, the result is
    ''' -1.
    ''' </summary>
    Protected Overloads Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim i As Integer
        Try
            While i < Count
                If Me.Item(i).PortCode.ToLower = CStr(key).ToLower Then
                    Return i
                End If
                i += 1
            End While
            Return -1
        Catch ex As System.Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' The result is always a distinct object: either a copy of the matched port or a
    ''' default-constructed one, never Nothing and never the list's own item.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As InternationalPort
        Dim objInternationalPort As New InternationalPort
        With Me
            Try
                Dim objEnumerator As Collections.Generic.List(Of InternationalPort).Enumerator
                Try
                    ' Dispose in the Finally block runs whether the loop runs out, exits on a
                    ' match or throws.
                    objEnumerator = .GetEnumerator
                    Dim objRetInternationalPort As InternationalPort
                    While objEnumerator.MoveNext
                        objRetInternationalPort = DirectCast(objEnumerator.Current, InternationalPort)
                        ' Stops at the first case-insensitive match. The code, name and
                        ' description are trimmed on copy; the remaining fields are copied
                        ' unchanged.
                        If objRetInternationalPort.PortCode.ToLower = CStr(key).ToLower Then
                            objInternationalPort.PortCode = objRetInternationalPort.PortCode.Trim
                            objInternationalPort.PortName = objRetInternationalPort.PortName.Trim
                            objInternationalPort.POImportIndicator = objRetInternationalPort.POImportIndicator
                            objInternationalPort.POExportIndicator = objRetInternationalPort.POExportIndicator
                            objInternationalPort.POBothIndicator = objRetInternationalPort.POBothIndicator
                            objInternationalPort.PODescription = objRetInternationalPort.PODescription.Trim
                            objInternationalPort.ReleaseNumber = objRetInternationalPort.ReleaseNumber
                            objInternationalPort.ReleaseDate = objRetInternationalPort.ReleaseDate
                            objInternationalPort.PreviousReleaseNumber = objRetInternationalPort.PreviousReleaseNumber
                            objInternationalPort.PreviousReleaseDate = objRetInternationalPort.PreviousReleaseDate
                            objInternationalPort.ReferenceID = objRetInternationalPort.ReferenceID
                            objInternationalPort.EffectiveDate = objRetInternationalPort.EffectiveDate
                            objInternationalPort.ExpiryDate = objRetInternationalPort.ExpiryDate
                            Exit While
                        End If
                    End While
                Finally
                    objEnumerator.Dispose()
                End Try
            Catch ex As System.Exception
                Throw ex
            End Try
        End With
        Return objInternationalPort
    End Function

End Class
