' Holds a list of Transport records read through TransportDC's LoadRecords and offers lookups over
' them. Each constructor that loads calls one of three private Load overloads. Each overload
' fetches a DataSet, copies every row of its first table into a new Transport with mostly trimmed
' text fields, and appends it in row order. Refresh empties the list and reloads it by job, CR and
' user. GetItem, RemoveItem and FindCore match a record by its job, CR, user and direction values,
' lowercased and joined together. The direction helpers scan for the first record whose Direction
' is exactly "IN" or "OU".
Imports QuareVel.Shared.Interfaces
Imports QuareVel.DC

''' <summary>
''' Inherits List(Of Transport), so Add, Clear, RemoveAt, Count and For Each come straight from the
''' list and keep insertion order, which the first-match helpers below rely on.
''' </summary>
Public Class Transports
    Inherits System.Collections.Generic.List(Of Transport)

#Region " Constructors "
    '-----------------------------------------------------------------
    ' New Constructor.
    '-----------------------------------------------------------------
    Public Sub New()
        ' Leaves the list empty; nothing is read until a caller adds items or calls Refresh.
        MyBase.New()
    End Sub
    '-----------------------------------------------------------------
    ' New Constructor. Based on Job, and CR this constructor will load
    ' all the records that matches the Job Number, CR Number and User Id.
    ' The records are added to the collection (Inherited from List)
    '-----------------------------------------------------------------
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        ' With blnLoad False the three arguments are ignored and the list starts empty; any
        ' exception from Load propagates out of New, so no object is returned.
        If blnLoad Then Load(strJobNumber, strCRNumber, strUserID)
    End Sub
    '-----------------------------------------------------------------
    ' New Constructor. This constructor will load all the records
    ' between the start date and the end date.
    ' The records are added to the collection (Inherited from List)
    '-----------------------------------------------------------------
    Public Sub New(ByVal dStartDate As Date, ByVal dEndDate As Date)
        MyBase.New()
        ' Unlike the other loading constructors there is no flag here, so the date-range read
        ' always runs, and a failure in it propagates out of the constructor.
        Load(dStartDate, dEndDate)
    End Sub
    '-----------------------------------------------------------------
    ' New Constructor. Based on Job, and CR this constructor will load
    ' all the records that matches the Job Number, CR Number and User Id and direction.
    ' The records are added to the collection (Inherited from List)
    '-----------------------------------------------------------------
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strDirection As String, Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        ' Same as the three-argument form but routes to the Load overload that also filters by
        ' direction; Refresh does not keep this direction and reloads without it.
        If blnLoad Then Load(strJobNumber, strCRNumber, strUserID, strDirection)
    End Sub
#End Region


    '-----------------------------------------------------------------
    ' Loads all the records from the database that matches the Job Number,
    ' CR Number and User id.
    ' The records are added to the Collection (Inherited from List)
    '-----------------------------------------------------------------
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Dim dr As DataRow
        Dim ds As DataSet
        Dim itfTransport As ITransport
        Dim objTransport As Transport
        Try
            itfTransport = New TransportDC
            ' The DataSet comes from TransportDC through ITransport; only Tables(0) is read, so
            ' the call must return at least one table or the loop below throws.
            ds = itfTransport.LoadRecords(strJobNumber, strCRNumber, strUserID)
            itfTransport = Nothing

            ' Rows are appended in the order the table returns them, and rows already in the list
            ' are kept, since this method never clears it.
            For Each dr In ds.Tables(0).Rows
                ' The constructor receives the trimmed job, CR and user values joined to the
                ' untrimmed Direction; for job "J1 ", CR "C2", user "U7" and direction "IN " that
                ' is "J1C2U7IN ", while Key below becomes "J1C2U7IN".
                objTransport = New Transport(CStr(dr.Item("Job_Number")).Trim + CStr(dr.Item("CR_Number")).Trim + CStr(dr.Item("User_ID")).Trim + CStr(dr.Item("Direction")))
                With objTransport
                    ' Loading is set True before the first field and reset only after the last, so
                    ' every assignment in between runs with it True; if a cast fails mid-row, the
                    ' object stays that way and is never added.
                    .Loading = True
                    .Key = CStr(dr.Item("Job_Number")).Trim + CStr(dr.Item("CR_Number")).Trim + CStr(dr.Item("User_ID")).Trim + CStr(dr.Item("Direction")).Trim
                    .JobNumber = CStr(dr.Item("Job_Number")).Trim()
                    .CRNumber = CStr(dr.Item("CR_Number")).Trim()
                    .UserID = CStr(dr.Item("User_ID")).Trim()
                    .Direction = CStr(dr.Item("Direction")).Trim
                    ' CStr, CInt, CDate and CDbl throw on DBNull, so every column read this way
                    ' must be non-null, or the whole load stops with the rows added so far left in
                    ' the list.
                    .SequenceNumber = CInt(dr.Item("Sequence_Number"))
                    .TransportModeCode = CStr(dr.Item("Transport_Mode_Code")).Trim()
                    .TransportID = CStr(dr.Item("Transport_ID")).Trim
                    .VesselName = CStr(dr.Item("Vessel_Name")).Trim
                    .MAWBOUCROBLNumber = CStr(dr.Item("MAWBOUCROBL_Number")).Trim
                    .VesselLocationShortCode = CStr(dr.Item("Vessel_Location_Short_Code")).Trim
                    .VesselLocationCode = CStr(dr.Item("Vessel_Location_Code")).Trim
                    .VesselLocationName = CStr(dr.Item("Vessel_Location_Name"))
                    .ArrivalDate = CDate(dr.Item("Arrival_Date"))
                    .LoadingPort = CStr(dr.Item("Loading_Port")).Trim
                    .VesselType = CStr(dr.Item("Vessel_Type")).Trim
                    .NetRegisterTonnage = CDbl(dr.Item("Net_Register_Tonnage"))
                    .VesselNationality = CStr(dr.Item("Vessel_Nationality")).Trim
                    .TowingVesselID = CStr(dr.Item("Towing_Vessel_ID")).Trim
                    .TowingVesselName = CStr(dr.Item("Towing_Vessel_Name")).Trim
                    .LoadingNextPort = CStr(dr.Item("Loading_Next_Port")).Trim
                    .LoadingFinalPort = CStr(dr.Item("Loading_Final_Port")).Trim
                    .DepartureDate = CDate(dr.Item("Departure_Date"))
                    .DischargePort = CStr(dr.Item("Discharge_Port")).Trim
                    .FinalDestinationCountry = CStr(dr.Item("Final_Destination_Country")).Trim
                    ' Complete_Indicator is the only column with a null guard: a DBNull value
                    ' becomes False instead of failing the cast.
                    If IsDBNull(dr.Item("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = CBool(dr.Item("Complete_Indicator"))
                    End If
                    .TaskID = CStr(dr.Item("Task_ID")).Trim
                    .TimeStamp = CDate(dr.Item("Time_Stamp"))
                    .Loading = False
                End With
                Add(objTransport)
            Next
            ds = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    '-----------------------------------------------------------------
    ' Loads all the records from the database that matches the Job Number,
    ' CR Number, User id and Direction
    '-----------------------------------------------------------------
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strDirection As String)
        Dim dr As DataRow
        Dim ds As DataSet
        Dim itfTransport As ITransport
        Dim objTransport As Transport
        Try
            itfTransport = New TransportDC
            ' The row mapping is identical to the three-argument Load, and only the query passed
            ' to LoadRecords differs by adding the direction, so a change to the column mapping
            ' must be made in all three overloads.
            ds = itfTransport.LoadRecords(strJobNumber, strCRNumber, strUserID, strDirection)
            itfTransport = Nothing

            For Each dr In ds.Tables(0).Rows
                objTransport = New Transport(CStr(dr.Item("Job_Number")).Trim + CStr(dr.Item("CR_Number")).Trim + CStr(dr.Item("User_ID")).Trim + CStr(dr.Item("Direction")))
                With objTransport
                    .Loading = True
                    .Key = CStr(dr.Item("Job_Number")).Trim + CStr(dr.Item("CR_Number")).Trim + CStr(dr.Item("User_ID")).Trim + CStr(dr.Item("Direction")).Trim
                    .JobNumber = CStr(dr.Item("Job_Number")).Trim()
                    .CRNumber = CStr(dr.Item("CR_Number")).Trim()
                    .UserID = CStr(dr.Item("User_ID")).Trim()
                    .Direction = CStr(dr.Item("Direction")).Trim
                    .SequenceNumber = CInt(dr.Item("Sequence_Number"))
                    .TransportModeCode = CStr(dr.Item("Transport_Mode_Code")).Trim()
                    .TransportID = CStr(dr.Item("Transport_ID")).Trim
                    .VesselName = CStr(dr.Item("Vessel_Name")).Trim
                    .MAWBOUCROBLNumber = CStr(dr.Item("MAWBOUCROBL_Number")).Trim
                    .VesselLocationShortCode = CStr(dr.Item("Vessel_Location_Short_Code")).Trim
                    .VesselLocationCode = CStr(dr.Item("Vessel_Location_Code")).Trim
                    .VesselLocationName = CStr(dr.Item("Vessel_Location_Name"))
                    .ArrivalDate = CDate(dr.Item("Arrival_Date"))
                    .LoadingPort = CStr(dr.Item("Loading_Port")).Trim
                    .VesselType = CStr(dr.Item("Vessel_Type")).Trim
                    .NetRegisterTonnage = CDbl(dr.Item("Net_Register_Tonnage"))
                    .VesselNationality = CStr(dr.Item("Vessel_Nationality")).Trim
                    .TowingVesselID = CStr(dr.Item("Towing_Vessel_ID")).Trim
                    .TowingVesselName = CStr(dr.Item("Towing_Vessel_Name")).Trim
                    .LoadingNextPort = CStr(dr.Item("Loading_Next_Port")).Trim
                    .LoadingFinalPort = CStr(dr.Item("Loading_Final_Port")).Trim
                    .DepartureDate = CDate(dr.Item("Departure_Date"))
                    .DischargePort = CStr(dr.Item("Discharge_Port")).Trim
                    .FinalDestinationCountry = CStr(dr.Item("Final_Destination_Country")).Trim
                    If IsDBNull(dr.Item("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = CBool(dr.Item("Complete_Indicator"))
                    End If
                    .TaskID = CStr(dr.Item("Task_ID")).Trim
                    .TimeStamp = CDate(dr.Item("Time_Stamp"))
                    .Loading = False
                End With
                Add(objTransport)
            Next
            ds = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub


    '-------------------------------------------------------------------
    ' Load Record between 2 dates
    '-------------------------------------------------------------------
    Private Sub Load(ByVal dStartDate As Date, ByVal dEndDate As Date)
        Dim dr As DataRow
        Dim ds As DataSet
        Dim itfTransport As ITransport
        Dim objTransport As Transport
        Try
            itfTransport = New TransportDC
            ' The two dates are passed straight through; this method does not check their order,
            ' and an empty result simply leaves the list unchanged.
            ds = itfTransport.LoadRecords(dStartDate, dEndDate)
            itfTransport = Nothing

            For Each dr In ds.Tables(0).Rows
                objTransport = New Transport(CStr(dr.Item("Job_Number")).Trim + CStr(dr.Item("CR_Number")).Trim + CStr(dr.Item("User_ID")).Trim + CStr(dr.Item("Direction")))
                With objTransport
                    .Loading = True
                    .Key = CStr(dr.Item("Job_Number")).Trim + CStr(dr.Item("CR_Number")).Trim + CStr(dr.Item("User_ID")).Trim + CStr(dr.Item("Direction")).Trim
                    .JobNumber = CStr(dr.Item("Job_Number")).Trim()
                    .CRNumber = CStr(dr.Item("CR_Number")).Trim()
                    .UserID = CStr(dr.Item("User_ID")).Trim()
                    .Direction = CStr(dr.Item("Direction")).Trim
                    .SequenceNumber = CInt(dr.Item("Sequence_Number"))
                    .TransportModeCode = CStr(dr.Item("Transport_Mode_Code")).Trim()
                    .TransportID = CStr(dr.Item("Transport_ID")).Trim
                    .VesselName = CStr(dr.Item("Vessel_Name")).Trim
                    .MAWBOUCROBLNumber = CStr(dr.Item("MAWBOUCROBL_Number")).Trim
                    .VesselLocationShortCode = CStr(dr.Item("Vessel_Location_Short_Code")).Trim
                    .VesselLocationCode = CStr(dr.Item("Vessel_Location_Code")).Trim
                    .VesselLocationName = CStr(dr.Item("Vessel_Location_Name"))
                    .ArrivalDate = CDate(dr.Item("Arrival_Date"))
                    .LoadingPort = CStr(dr.Item("Loading_Port")).Trim
                    .VesselType = CStr(dr.Item("Vessel_Type")).Trim
                    .NetRegisterTonnage = CDbl(dr.Item("Net_Register_Tonnage"))
                    .VesselNationality = CStr(dr.Item("Vessel_Nationality")).Trim
                    .TowingVesselID = CStr(dr.Item("Towing_Vessel_ID")).Trim
                    .TowingVesselName = CStr(dr.Item("Towing_Vessel_Name")).Trim
                    .LoadingNextPort = CStr(dr.Item("Loading_Next_Port")).Trim
                    .LoadingFinalPort = CStr(dr.Item("Loading_Final_Port")).Trim
                    .DepartureDate = CDate(dr.Item("Departure_Date"))
                    .DischargePort = CStr(dr.Item("Discharge_Port")).Trim
                    .FinalDestinationCountry = CStr(dr.Item("Final_Destination_Country")).Trim
                    If IsDBNull(dr.Item("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = CBool(dr.Item("Complete_Indicator"))
                    End If
                    .TaskID = CStr(dr.Item("Task_ID")).Trim
                    .TimeStamp = CDate(dr.Item("Time_Stamp"))
                    .Loading = False
                End With
                Add(objTransport)
            Next
            ds = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ' Clear runs first, so if Load throws, the list is left empty or holding only the rows
        ' read before the failure; the reload uses the direction-less query even if the object was
        ' built with a direction.
        Clear()
        Load(strJobNumber, strCRNumber, strUserID)
    End Sub

#Region " Collection Methods "
    '-----------------------------------------------------------------
    ' Search helpers. A record is identified by the combination of
    ' Job Number, CR Number, User Id and Direction, compared without
    ' regard to case.
    '-----------------------------------------------------------------
    ' Indicates that searching by key is supported.
    '-----------------------------------------------------------------
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property
    '-----------------------------------------------------------------
    ' Returns the index of the record that matches the supplied key,
    ' or -1 when there is none.
    '-----------------------------------------------------------------
    Protected Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        ' intIndex starts at 0 by default and the loop walks the list in order, so the lowest
        ' matching index wins when several records share a key.
        Dim intIndex As Integer
        Try
            While intIndex < Me.Count
                ' The key must be the four values concatenated with no separator; both sides are
                ' lowercased, so job "J1", CR "C2", user "Ab" and direction "IN" match the key
                ' "j1c2abin" as well as "J1C2ABIN".
                If Me.Item(intIndex).JobNumber.ToLower & Me.Item(intIndex).CRNumber.ToLower & Me.Item(intIndex).UserID.ToLower & Me.Item(intIndex).Direction.ToLower = CStr(key).ToLower Then
                    Return intIndex
                End If
                intIndex += 1
            End While
            ' -1 means no record matched, which is also the result for an empty list.
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '-----------------------------------------------------------------
    ' This method exists to provide a strongly typed retrieval based
    ' on a supplied key. This method does not require a cast/conversion
    ' to utilize. It returns a copy of the matching record.
    '-----------------------------------------------------------------
    Public Function GetItem(ByVal key As Object) As Transport
        ' objResult is created up front, so when no record matches, or the list is empty, the
        ' caller gets a new default Transport rather than Nothing; callers must check its fields
        ' to tell a miss from a hit.
        Dim objResult As New Transport
        Dim objTransport As Transport
        Try
            For Each objTransport In Me
                ' Nothing entries are skipped before their fields are read; the key comparison is
                ' the same case-insensitive concatenation that FindCore uses.
                If (Not objTransport Is Nothing) AndAlso objTransport.JobNumber.ToLower & objTransport.CRNumber.ToLower & objTransport.UserID.ToLower & objTransport.Direction.ToLower = CStr(key).ToLower Then
                    With objResult
                        ' Fields are copied one by one into the separate objResult, so changing
                        ' the returned object does not touch the record in the list; Key and
                        ' Loading are not among the copied fields.
                        .JobNumber = objTransport.JobNumber.Trim()
                        .CRNumber = objTransport.CRNumber.Trim()
                        .UserID = objTransport.UserID.Trim()
                        .Direction = objTransport.Direction
                        .SequenceNumber = objTransport.SequenceNumber

                        .TransportModeCode = objTransport.TransportModeCode
                        .TransportID = objTransport.TransportID
                        .VesselName = objTransport.VesselName
                        .MAWBOUCROBLNumber = objTransport.MAWBOUCROBLNumber
                        .VesselLocationShortCode = objTransport.VesselLocationShortCode
                        .VesselLocationCode = objTransport.VesselLocationCode
                        .VesselLocationName = objTransport.VesselLocationName
                        .ArrivalDate = objTransport.ArrivalDate
                        .LoadingPort = objTransport.LoadingPort
                        .VesselType = objTransport.VesselType
                        .NetRegisterTonnage = objTransport.NetRegisterTonnage
                        .VesselNationality = objTransport.VesselNationality
                        .TowingVesselID = objTransport.TowingVesselID
                        .TowingVesselName = objTransport.TowingVesselName
                        .LoadingNextPort = objTransport.LoadingNextPort
                        .LoadingFinalPort = objTransport.LoadingFinalPort
                        .DepartureDate = objTransport.DepartureDate
                        .DischargePort = objTransport.DischargePort
                        .FinalDestinationCountry = objTransport.FinalDestinationCountry
                        .CompleteIndicator = objTransport.CompleteIndicator
                        .TaskID = objTransport.TaskID
                        .TimeStamp = objTransport.TimeStamp
                        ' Exit For stops at the first match, so later records with the same key
                        ' are never copied.
                        Exit For
                    End With
                End If
            Next
            Return objResult
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '-----------------------------------------------------------------
    ' Removes the record that matches the supplied key
    '-----------------------------------------------------------------
    Public Sub RemoveItem(ByVal key As Object)
        Dim objTransport As Transport
        Dim intIndex As Integer
        Try
            ' intIndex counts the entries already passed, Nothing entries included, so it equals
            ' the position of the matching record when RemoveAt is called.
            For Each objTransport In Me
                If (Not objTransport Is Nothing) AndAlso objTransport.JobNumber.ToLower & objTransport.CRNumber.ToLower & objTransport.UserID.ToLower & objTransport.Direction.ToLower = CStr(key).ToLower Then
                    ' The loop exits right after RemoveAt, so the enumerator never advances over
                    ' the changed list; only the first matching record is removed, and a key with
                    ' no match leaves the list unchanged.
                    Me.RemoveAt(intIndex)
                    Exit For
                Else
                    intIndex += 1
                End If
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

    '-----------------------------------------------------------------
    ' Checks whether there is at least one record with Direction = IN and 
    ' Transport Mode equal to 1, Air, or 4 Sea 
    '-----------------------------------------------------------------
    Public Function IsInTransAirSea() As Boolean
        Dim blnResult As Boolean = False
        Try
            Dim objTransport As Transport
            For Each objTransport In Me
                If Not objTransport Is Nothing Then
                    ' Direction and the mode codes are compared exactly and case-sensitively, so
                    ' "in" does not count; the method returns True on the first IN record with
                    ' mode "1" or "4", and False for an empty list.
                    If objTransport.Direction = "IN" And (objTransport.TransportModeCode = "1" Or objTransport.TransportModeCode = "4") Then
                        blnResult = True
                        Exit For
                    End If
                End If
            Next
            Return blnResult
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '--------------------------------------------------------------------
    ' Checks whether there is at least one record with Direction = OU and
    ' Transport Mode equal to 1, Air, or 4 Sea
    '--------------------------------------------------------------------
    Public Function IsOuTransAirSea() As Boolean
        Dim blnResult As Boolean = False
        Try
            Dim objTransport As Transport
            For Each objTransport In Me
                If Not objTransport Is Nothing Then
                    ' Mirrors IsInTransAirSea with "OU" as the direction, with the same exact,
                    ' case-sensitive comparisons.
                    If objTransport.Direction = "OU" And (objTransport.TransportModeCode = "1" Or objTransport.TransportModeCode = "4") Then
                        blnResult = True
                        Exit For
                    End If
                End If
            Next
            Return blnResult
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '------------------------------------------------------------------
    ' Get In Transport Mode
    '------------------------------------------------------------------
    Public Function InTransportMode() As String
        Dim strResult As String = ""
        Try
            Dim objTransport As Transport
            For Each objTransport In Me
                If Not objTransport Is Nothing Then
                    If objTransport.Direction = "IN" Then
                        ' Only the first IN record in list order is used, so when several exist,
                        ' the mode of the one loaded first is returned; an empty string means
                        ' there was none.
                        strResult = objTransport.TransportModeCode
                        Exit For
                    End If
                End If
            Next
            Return strResult
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '------------------------------------------------------------------
    ' Get Out Transport Mode
    '------------------------------------------------------------------
    Public Function OutTransportMode() As String
        Dim strResult As String = ""
        Try
            Dim objTranport As Transport
            For Each objTranport In Me
                If Not objTranport Is Nothing Then
                    If objTranport.Direction = "OU" Then
                        ' Returns the mode of the first "OU" record, or an empty string when there
                        ' is none, which a caller cannot tell apart from an OU record whose mode
                        ' is blank.
                        strResult = objTranport.TransportModeCode
                        Exit For
                    End If
                End If
            Next
            Return strResult
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '------------------------------------------------------------------
    ' Get In Vessel Location
    '------------------------------------------------------------------
    Public Function InVesselLocation() As String
        Dim strResult As String = ""
        Try
            Dim objTranport As Transport
            For Each objTranport In Me
                If Not objTranport Is Nothing Then
                    If objTranport.Direction = "IN" Then
                        ' Reads VesselLocationCode, not the short code or the name, from the first
                        ' IN record; an empty string is returned when there is no IN record.
                        strResult = objTranport.VesselLocationCode
                        Exit For
                    End If
                End If
            Next
            Return strResult
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '------------------------------------------------------------------
    ' Get Out Vessel Location
    '------------------------------------------------------------------
    Public Function OutVesselLocation() As String
        Dim strResult As String = ""
        Try
            Dim objTransport As Transport
            For Each objTransport In Me
                If Not objTransport Is Nothing Then
                    If objTransport.Direction = "OU" Then
                        ' Reads VesselLocationCode from the first "OU" record in list order; an
                        ' empty string is returned when there is none.
                        strResult = objTransport.VesselLocationCode
                        Exit For
                    End If
                End If
            Next
            Return strResult
        Catch ex As Exception
            Throw ex
        End Try
    End Function
    '------------------------------------------------------------------
    ' Checks if there is at least one record with Out Direction and 
    ' Transport Mode filled.
    '------------------------------------------------------------------
    Public Function ThereIsOutTransportMode() As Boolean
        Dim blnResult As Boolean = False
        Try
            Dim objTransport As Transport
            For Each objTransport In Me
                If Not objTransport Is Nothing Then
                    ' Trim makes a mode made only of spaces count as empty, so an "OU" record with
                    ' mode "  " gives False while mode "4" gives True; AndAlso skips the length
                    ' check for every other direction.
                    If objTransport.Direction = "OU" AndAlso Len(objTransport.TransportModeCode.Trim) <> 0 Then
                        blnResult = True
                        Exit For
                    End If
                End If
            Next
            Return blnResult
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
