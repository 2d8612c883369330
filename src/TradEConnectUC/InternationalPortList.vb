' Holds international port records as a bindable list, filled from the first table of the data set
' that InternationalPortDC.LoadProxy returns. Load turns each row into an InternationalPort.
' Database nulls become False for the three indicator flags and minDate() for the four dates.
' Either the constructor or Refresh runs Load. Searching through the binding interface and GetItem
' both match PortCode case-insensitively: FindCore gives the index of the first match, while
' GetItem hands back a separate copy of it.
Option Strict On
Imports TradEConnectDC
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports System.ComponentModel
Imports CalnoRix.Utilities.CalnoRixConstant
Public Class InternationalPortList
    Inherits BindingList(Of InternationalPort)

    ''' <summary>
    ''' Passing False gives an empty list; Refresh is then the only shown way to fill it from the
    ''' data source.
    ''' </summary>
    Public Sub New(Optional ByVal blnLoad As Boolean = True)

        If blnLoad Then Load()

    End Sub

    ''' <summary>
    ''' Appends rather than replaces, so calling it on a filled list would duplicate every port;
    ''' Refresh clears first for that reason. Only Tables(0) is read.
    ''' </summary>
    Private Sub Load()

        Dim dr As DataRow
        Dim objInternationalPortDC As IInternationalPort = New InternationalPortDC
        Dim ds As DataSet
        Dim obj As InternationalPort

        ds = objInternationalPortDC.LoadProxy

        objInternationalPortDC = Nothing

        ' Text columns go through Convert.ToString, which turns a database null into an empty
        ' string before Trim, so those properties are never Nothing here.
        For Each dr In ds.Tables(0).Rows

            ' The constructor gets the untrimmed code, and PortCode is then assigned the trimmed
            ' value, so searches compare against the trimmed code.
            obj = New InternationalPort(Convert.ToString(dr("Port_Code")))

            With obj

                .PortCode = Convert.ToString(dr("Port_Code")).Trim
                .PortName = Convert.ToString(dr("Port_Name")).Trim
                If IsDBNull(dr("PO_Import_Indicator")) = True Then
                    .POImportIndicator = False
                Else
                    ' A non-null flag must convert to Boolean: a bit or number (non-zero is True)
                    ' or the text True/False. Any other text throws FormatException and stops the
                    ' load with the list part-filled.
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
                If IsDBNull(dr("ReleaseDate")) = True Then
                    ' A null date becomes minDate() rather than Nothing, so consumers detect a
                    ' missing date by comparing against that value.
                    .ReleaseDate = minDate()
                Else
                    .ReleaseDate = Convert.ToDateTime(dr("ReleaseDate"))
                End If
                .PreviousReleaseNumber = Convert.ToString(dr("PreviousReleaseNumber")).Trim
                If IsDBNull(dr("PreviousReleaseDate")) = True Then
                    .PreviousReleaseDate = minDate()
                Else
                    .PreviousReleaseDate = Convert.ToDateTime(dr("PreviousReleaseDate"))
                End If
                .ReferenceID = Convert.ToString(dr("ReferenceID")).Trim
                If IsDBNull(dr("EffectiveDate")) = True Then
                    .EffectiveDate = minDate()
                Else
                    .EffectiveDate = Convert.ToDateTime(dr("EffectiveDate"))
                End If
                If IsDBNull(dr("ExpiryDate")) = True Then
                    .ExpiryDate = minDate()
                Else
                    .ExpiryDate = Convert.ToDateTime(dr("ExpiryDate"))
                End If

            End With

            Me.Add(obj)

        Next

        ds = Nothing

    End Sub

    Public Sub Refresh()

        ' Clearing first keeps Load from appending duplicates of the rows already held.
        Me.Clear()
        Load()

    End Sub

    ''' <summary>
    ''' Returning True lets IBindingList.Find reach FindCore; otherwise the base list refuses
    ''' searches with NotSupportedException.
    ''' </summary>
    Protected Overloads Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Ignores prop and always compares PortCode against the key, lower-casing both sides; e.g. key
    ''' "abc" matches a port coded "ABC". Returns the index of the first match, or -1 when none is
    ''' found.
    ''' </summary>
    Protected Overloads Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim i As Integer
        While i < Me.Count
            If Items(i).PortCode.ToLower = CStr(key).ToLower Then
                Return i
            End If
            i += 1
        End While
        Return -1
    End Function

    ''' <summary>
    ''' Returns a new InternationalPort with the matched port's values copied over, so assigning to
    ''' the result's properties does not alter the list's item. When nothing matches, the fresh
    ''' default-constructed object comes back instead of Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As InternationalPort
        Dim obj As New InternationalPort
        With Me
            Dim objEnumerator As Collections.Generic.IEnumerator(Of InternationalPort) = Me.GetEnumerator
            Try
                Dim objInternationalPort As InternationalPort
                While objEnumerator.MoveNext
                    objInternationalPort = objEnumerator.Current
                    ' Only the first case-insensitive match is copied. PortCode, PortName and
                    ' PODescription are trimmed again, while the other fields are copied as held.
                    If objInternationalPort.PortCode.ToLower = CStr(key).ToLower Then
                        obj.PortCode = objInternationalPort.PortCode.Trim
                        obj.PortName = objInternationalPort.PortName.Trim
                        obj.POImportIndicator = objInternationalPort.POImportIndicator
                        obj.POExportIndicator = objInternationalPort.POExportIndicator
                        obj.POBothIndicator = objInternationalPort.POBothIndicator
                        obj.PODescription = objInternationalPort.PODescription.Trim
                        obj.ReleaseNumber = objInternationalPort.ReleaseNumber
                        obj.ReleaseDate = objInternationalPort.ReleaseDate
                        obj.PreviousReleaseNumber = objInternationalPort.PreviousReleaseNumber
                        obj.PreviousReleaseDate = objInternationalPort.PreviousReleaseDate
                        obj.ReferenceID = objInternationalPort.ReferenceID
                        obj.EffectiveDate = objInternationalPort.EffectiveDate
                        obj.ExpiryDate = objInternationalPort.ExpiryDate
                        Exit While
                    End If
                End While
            Finally
                ' Finally ensures the enumerator is disposed even when the comparison throws.
                objEnumerator.Dispose()
            End Try
        End With
        Return obj
    End Function
End Class
