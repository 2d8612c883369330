' Holds the same transport records as TransportList, but in a DictionaryBase keyed by each
' Transport's Key for exact lookup and removal. Construction or Refresh calls Load. Load reads
' rows from a TransportDC through ITransport, maps them column by column into Transport objects
' and stores each one through Add under its Key. Lookups use the underlying Hashtable's
' comparison, so keys match exactly, case included, unlike the lowercased search in TransportList.
Imports QuareVel.Shared.Interfaces
Imports QuareVel.DC
Imports CalnoRix.Utilities

Public Class TransportMgr
    Inherits DictionaryBase

    Private Shared mobjTransportMgr As TransportMgr


#Region " Constructors "

    ''' <summary>
    ''' Passing blnLoad False gives an empty dictionary, to be filled with Add or Refresh.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strJobNumber, strCRNumber, strUserID)
        End If
    End Sub
#End Region

#Region " Public Methods "
    ''' <summary>
    ''' The entry is stored under obj.Key. A second Transport with an equal key makes the Hashtable
    ''' throw ArgumentException, and a Nothing key throws as well.
    ''' </summary>
    Public Sub Add(ByVal obj As Transport)
        Dictionary.Add(obj.Key, obj)
    End Sub

    ''' <summary>
    ''' A missing key yields Nothing rather than an exception, and the stored object itself is
    ''' returned, not a copy.
    ''' </summary>
    Public Function Item(ByVal Key As Object) As Transport
        Return DirectCast(Dictionary.Item(Key), Transport)
    End Function

    ''' <summary>
    ''' Removing a key that is not present does nothing.
    ''' </summary>
    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub
#End Region

#Region " Private Methods "

    ''' <summary>
    ''' The mapping matches TransportList.Load column for column, including the DBNull handling.
    ''' Text columns become empty strings, null dates become CalnoRixConstant.MinDate and a null
    ''' completion flag becomes False.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Try
            Dim itc As ITransport = New TransportDC
            Dim dsTransport As DataSet = itc.LoadRecords(strJobNumber, strCRNumber, strUserID)
            itc = Nothing

            For Each drTransport As DataRow In dsTransport.Tables(0).Rows
                Dim objTransport As New Transport(Convert.ToString(drTransport("Job_Number")).Trim & Convert.ToString(drTransport("CR_Number")).Trim _
                            & Convert.ToString(drTransport("User_ID")).Trim & Convert.ToString(drTransport("Direction")))
                With objTransport
                    .Loading = True
                    ' Add stores each row under this Key. Two rows whose trimmed job, CR, user and
                    ' direction values join to the same text collide, e.g. "J1" with "C2" and
                    ' "J1C" with "2" when user and direction are the same.
                    .Key = Convert.ToString(drTransport("Job_Number")).Trim & Convert.ToString(drTransport("CR_Number")).Trim _
                            & Convert.ToString(drTransport("User_ID")).Trim & Convert.ToString(drTransport("Direction")).Trim
                    .JobNumber = Convert.ToString(drTransport("Job_Number")).Trim
                    .CRNumber = Convert.ToString(drTransport("CR_Number")).Trim
                    .UserID = Convert.ToString(drTransport("User_ID")).Trim
                    .Direction = Convert.ToString(drTransport("Direction")).Trim
                    .SequenceNumber = Convert.ToInt32(drTransport("Sequence_Number"))
                    .TransportModeCode = Convert.ToString(drTransport("Transport_Mode_Code")).Trim
                    .TransportID = Convert.ToString(drTransport("Transport_ID")).Trim
                    .VesselName = Convert.ToString(drTransport("Vessel_Name")).Trim
                    .MAWBOUCROBLNumber = Convert.ToString(drTransport("MAWBOUCROBL_Number")).Trim
                    .VesselLocationShortCode = Convert.ToString(drTransport("Vessel_Location_Short_Code")).Trim
                    .VesselLocationCode = Convert.ToString(drTransport("Vessel_Location_Code")).Trim
                    .VesselLocationName = Convert.ToString(drTransport("Vessel_Location_Name"))
                    If IsDBNull(drTransport("Arrival_Date")) Then
                        ' A null date is stored as CalnoRixConstant.MinDate. Departure_Date and
                        ' Time_Stamp are handled the same way.
                        .ArrivalDate = CalnoRixConstant.MinDate
                    Else
                        .ArrivalDate = Convert.ToDateTime(drTransport("Arrival_Date"))
                    End If
                    .LoadingPort = Convert.ToString(drTransport("Loading_Port")).Trim
                    .VesselType = Convert.ToString(drTransport("Vessel_Type")).Trim
                    .NetRegisterTonnage = Convert.ToDouble(drTransport("Net_Register_Tonnage"))
                    .VesselNationality = Convert.ToString(drTransport("Vessel_Nationality")).Trim
                    .TowingVesselID = Convert.ToString(drTransport("Towing_Vessel_ID")).Trim
                    .TowingVesselName = Convert.ToString(drTransport("Towing_Vessel_Name")).Trim
                    .LoadingNextPort = Convert.ToString(drTransport("Loading_Next_Port")).Trim
                    .LoadingFinalPort = Convert.ToString(drTransport("Loading_Final_Port")).Trim
                    If IsDBNull(drTransport("Departure_Date")) Then
                        .DepartureDate = CalnoRixConstant.MinDate
                    Else
                        .DepartureDate = Convert.ToDateTime(drTransport("Departure_Date"))
                    End If
                    .DischargePort = Convert.ToString(drTransport("Discharge_Port")).Trim
                    .FinalDestinationCountry = Convert.ToString(drTransport("Final_Destination_Country")).Trim
                    If IsDBNull(drTransport("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(drTransport("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(drTransport("Task_ID")).Trim
                    If IsDBNull(drTransport("Time_Stamp")) Then
                        .TimeStamp = CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = Convert.ToDateTime(drTransport("Time_Stamp"))
                    End If
                    .Loading = False
                End With
                ' Add throws on a duplicate key. The exception is rethrown, and the rows already
                ' added stay in the dictionary.
                Add(objTransport)
            Next
            dsTransport = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region " Public Methods "
    Public Overloads Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ' Everything is cleared before reloading, so a failed Load leaves a partial set rather
        ' than the previous one.
        Dictionary.Clear()
        Load(strJobNumber, strCRNumber, strUserID)
    End Sub
#End Region
End Class
