' Keeps one shared dictionary of international ports keyed by PortCode, built from the first table
' returned by InternationalPortDC.LoadProxy. GetInstance creates and loads it on first use and
' returns the same object afterwards. Refresh reloads that same object in place, while
' GetInstanceRefresh swaps in a newly loaded instance. Rows are mapped as in the list classes,
' with the object's Loading flag held True while its properties are assigned.
Option Strict Off
Option Explicit On

Imports TradEConnectDC
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports CalnoRix.Utilities.CalnoRixConstant

Public Class InternationalPortMgr
    Inherits DictionaryBase

    ''' <summary>
    ''' Holds the shared instance; it is Nothing until GetInstance or GetInstanceRefresh first runs.
    ''' </summary>
    Private Shared mobjInternationalPortMgr As InternationalPortMgr

    Public Shared Function GetInstance() As InternationalPortMgr

        If mobjInternationalPortMgr Is Nothing Then
            mobjInternationalPortMgr = New InternationalPortMgr
        End If
        Return mobjInternationalPortMgr

    End Function

    ''' <summary>
    ''' Protected so outside code goes through GetInstance; construction reads the data source
    ''' straight away.
    ''' </summary>
    Protected Sub New()

        MyBase.New()
        Load()
        
    End Sub

    Public Sub Add(ByVal obj As InternationalPort)

        ' The underlying Hashtable throws ArgumentException on a duplicate code and compares
        ' string keys case-sensitively, so "abc" and "ABC" are separate entries.
        Dictionary.Add(obj.PortCode, obj)

    End Sub

    Public Function Item(ByVal Key As Object) As InternationalPort
        
        ' A code that is not present gives Nothing rather than an exception.
        Return CType(Dictionary.Item(Key), InternationalPort)
        
    End Function

    Public Sub Remove(ByVal Key As Object)

        Dictionary.Remove(Key)

    End Sub

    Private Sub Load()

        Dim dr As DataRow
        Dim objInternationalPortDC As IInternationalPort = New InternationalPortDC
        Dim ds As DataSet
        Dim obj As InternationalPort

        ds = objInternationalPortDC.LoadProxy

        objInternationalPortDC = Nothing

        For Each dr In ds.Tables(0).Rows

            obj = New InternationalPort(Convert.ToString(dr("Port_Code")))

            With obj

                ' Loading is set True before and False after the property assignments, bracketing
                ' every value copied from the row.
                .Loading = True
                .PortCode = Convert.ToString(dr("Port_Code")).Trim
                .PortName = Convert.ToString(dr("Port_Name")).Trim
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
                .Loading = False

            End With

            ' Keyed by the trimmed PortCode. Two rows whose codes match after trimming make Add
            ' throw and leave the dictionary part-filled.
            Add(obj)

        Next

        ds = Nothing

    End Sub

    Public Sub Refresh()

        ' Clears and reloads the existing instance, so every caller already holding it sees the
        ' new data.
        Dictionary.Clear()
        Load()

    End Sub

    Public Shared Function GetInstanceRefresh() As InternationalPortMgr

        ' Replaces the shared instance unconditionally; references taken earlier keep the old
        ' dictionary and its old data.
        mobjInternationalPortMgr = New InternationalPortMgr
        Return mobjInternationalPortMgr

    End Function

End Class
