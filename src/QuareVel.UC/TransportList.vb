' Loads the transport records for one job, CR number and user into a bindable list, and lets
' callers find them by a composite text key. Construction or Refresh calls Load. Load asks a
' TransportDC, through the ITransport interface, for a DataSet and turns each row of its first
' table into a Transport, appended in row order. FindCore and GetItem both build the key on the
' fly from each item's JobNumber, CRNumber, UserID and Direction and compare it
' case-insensitively, so the stored Key property plays no part in searching.
Imports QuareVel.Shared.Interfaces
Imports QuareVel.DC
Imports CalnoRix.Utilities
Imports System.ComponentModel

''' <summary>
''' Being a BindingList, each Add and the Clear in Refresh raise ListChanged events by default, so
''' bound controls follow a reload.
''' </summary>
Public Class TransportList
    Inherits BindingList(Of Transport)

#Region " Constructors "
    ''' <summary>
    ''' With blnLoad False the list starts empty and can be filled later through Refresh with the
    ''' same three values.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then
            Load(strJobNumber, strCRNumber, strUserID)
        End If
    End Sub
#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Row values pass through Convert.ToString, which turns DBNull into an empty string, so text
    ''' columns may be null. Sequence_Number and Net_Register_Tonnage have no DBNull check, and a
    ''' null in either makes Convert throw. Any exception is rethrown, and the rows added before it
    ''' stay in the list.
    ''' </summary>
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Try
            Dim itc As ITransport = New TransportDC
            Dim dsTransport As DataSet = itc.LoadRecords(strJobNumber, strCRNumber, strUserID)
            itc = Nothing

            For Each drTransport As DataRow In dsTransport.Tables(0).Rows
                ' The key joins the trimmed job, CR and user values and the direction with no
                ' separator, e.g. "J1", "C2", "U3" and "I" give "J1C2U3I".
                Dim objTransport As New Transport(Convert.ToString(drTransport("Job_Number")).Trim & Convert.ToString(drTransport("CR_Number")).Trim _
                            & Convert.ToString(drTransport("User_ID")).Trim & Convert.ToString(drTransport("Direction")))
                With objTransport
                    ' All field assignments happen while Loading is True, and the flag is cleared
                    ' only after the last field, just before the item is added.
                    .Loading = True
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
                    ' Unlike the columns around it, the location name is not trimmed, so any
                    ' padding is kept.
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
                    ' A null completion flag reads as False rather than reaching
                    ' Convert.ToBoolean.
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
                ' Items keep the row order of the first table, and nothing here rejects two rows
                ' that produce the same key.
                Me.Add(objTransport)
            Next
            dsTransport = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region

#Region " Public Methods "
    ''' <summary>
    ''' Clear runs first, so if Load throws, the list holds only the rows read before the failure.
    ''' </summary>
    Public Overloads Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Me.Clear()
        Load(strJobNumber, strCRNumber, strUserID)
    End Sub
#End Region

#Region " Searching "
    ''' <summary>
    ''' Returning True lets IBindingList.Find and bound components reach FindCore.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' The property descriptor is ignored. The key must be a String; it is lowercased and compared
    ''' with each item's joined fields, also lowercased. For the key "j1c2u3i", an item with
    ''' JobNumber "J1", CRNumber "C2", UserID "U3" and Direction "I" matches. The index of the first
    ''' match is returned, or -1 when there is none, and a non-string key throws from CType.
    ''' </summary>
    Protected Overrides Overloads Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, ByVal key As Object) As Integer
        Dim intCount As Integer = 0
        Try
            While intCount < Me.Count
                If Me.Items(intCount).JobNumber.ToLower & Me.Items(intCount).CRNumber.ToLower _
                        & Me.Items(intCount).UserID.ToLower & Me.Items(intCount).Direction.ToLower = CType(key, String).ToLower Then
                    Return intCount
                End If
                intCount += 1
            End While
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region

#Region " Find Item Method "
    ''' <summary>
    ''' Uses the same case-insensitive match as FindCore, but returns a new Transport filled with
    ''' the first match's values, so edits to the result do not reach the list item. When nothing
    ''' matches, the fresh, unfilled Transport is returned instead of Nothing, so a miss must be
    ''' told apart by its fields.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As Transport
        Dim objReturnObject As New Transport
        Try
            Dim objTransportDC As Transport
            For Each objTransportDC In Me
                If objTransportDC.JobNumber.ToLower & objTransportDC.CRNumber.ToLower _
                        & objTransportDC.UserID.ToLower & objTransportDC.Direction.ToLower = CType(key, String).ToLower Then
                    ' JobNumber, CRNumber and UserID are trimmed again on copy, while Direction is
                    ' copied as is. Key and the Loading flag are not copied at all.
                    objReturnObject.JobNumber = objTransportDC.JobNumber.Trim
                    objReturnObject.CRNumber = objTransportDC.CRNumber.Trim
                    objReturnObject.UserID = objTransportDC.UserID.Trim
                    objReturnObject.Direction = objTransportDC.Direction
                    objReturnObject.SequenceNumber = objTransportDC.SequenceNumber
                    objReturnObject.TransportModeCode = objTransportDC.TransportModeCode
                    objReturnObject.TransportID = objTransportDC.TransportID
                    objReturnObject.VesselName = objTransportDC.VesselName
                    objReturnObject.MAWBOUCROBLNumber = objTransportDC.MAWBOUCROBLNumber
                    objReturnObject.VesselLocationShortCode = objTransportDC.VesselLocationShortCode
                    objReturnObject.VesselLocationCode = objTransportDC.VesselLocationCode
                    objReturnObject.VesselLocationName = objTransportDC.VesselLocationName
                    objReturnObject.ArrivalDate = objTransportDC.ArrivalDate
                    objReturnObject.LoadingPort = objTransportDC.LoadingPort
                    objReturnObject.VesselType = objTransportDC.VesselType
                    objReturnObject.NetRegisterTonnage = objTransportDC.NetRegisterTonnage
                    objReturnObject.VesselNationality = objTransportDC.VesselNationality
                    objReturnObject.TowingVesselID = objTransportDC.TowingVesselID
                    objReturnObject.TowingVesselName = objTransportDC.TowingVesselName
                    objReturnObject.LoadingNextPort = objTransportDC.LoadingNextPort
                    objReturnObject.LoadingFinalPort = objTransportDC.LoadingFinalPort
                    objReturnObject.DepartureDate = objTransportDC.DepartureDate
                    objReturnObject.DischargePort = objTransportDC.DischargePort
                    objReturnObject.FinalDestinationCountry = objTransportDC.FinalDestinationCountry
                    objReturnObject.CompleteIndicator = objTransportDC.CompleteIndicator
                    objReturnObject.TaskID = objTransportDC.TaskID
                    objReturnObject.TimeStamp = objTransportDC.TimeStamp
                    Exit For
                End If
            Next
            Return objReturnObject
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
End Class
