' Keeps one shared, keyed collection of equipment records for a job, CR number and user, stored in
' the Hashtable behind DictionaryBase. GetInstance creates it on first use, and the protected
' constructor fills it through Load. Load reads the DataSet from CargoTransportEquipmentDC and
' adds one entry per row under the composite key of job number, CR number, user ID and sequence
' number. Add, Item and Remove all work through that key, and Refresh clears and reloads the same
' instance.
Imports QuareVel.Shared.Interfaces
Imports QuareVel.DC
Public Class CargoTransportEquipmentMgr
    Inherits System.Collections.DictionaryBase

#Region "Singleton"
    ''' <summary>
    ''' Holds the single instance for the application domain; it is set once and never reset in this
    ''' class.
    ''' </summary>
    Private Shared mobjCargoTransportEquipmentMgr As CargoTransportEquipmentMgr

    ''' <summary>
    ''' Get Instance of CargoTransportEquipment Manager
    ''' </summary>
    ''' <param name="strJobNumber">Job Number</param>
    ''' <param name="strCRNumber">CR Number</param>
    ''' <param name="strUserID">User ID</param>
    ''' <returns>CargoTransportEquipment Manager</returns>
    ''' <remarks></remarks>
    Public Shared Function GetInstance(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As CargoTransportEquipmentMgr
        ' The arguments matter only on the first call. Later calls return the existing instance
        ' unchanged, even for another job, so Refresh is how different records get loaded.
        If mobjCargoTransportEquipmentMgr Is Nothing Then
            mobjCargoTransportEquipmentMgr = New CargoTransportEquipmentMgr(strJobNumber, strCRNumber, strUserID)
        End If
        Return mobjCargoTransportEquipmentMgr
    End Function

    ''' <summary>
    ''' Create CargoTransportEquipment Manager and load its records
    ''' </summary>
    ''' <param name="strJobNumber">Job Number</param>
    ''' <param name="strCRNumber">CR Number</param>
    ''' <param name="strUserID">User ID</param>
    ''' <remarks></remarks>
    Protected Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Call Load(strJobNumber, strCRNumber, strUserID)
    End Sub
#End Region

    ''' <summary>
    ''' Uses obj.Key as the dictionary key. Adding a second record with the same key throws
    ''' ArgumentException, which during Load stops the remaining rows from being added.
    ''' </summary>
    Public Sub Add(ByVal obj As CargoTransportEquipment)
        Dictionary.Add(obj.Key, obj)
    End Sub

    ''' <summary>
    ''' A key that is not present yields Nothing rather than an exception. String keys match
    ''' exactly, so case matters here, unlike the case-insensitive searches in the list classes.
    ''' </summary>
    Public Function Item(ByVal Key As Object) As CargoTransportEquipment
        Return CType(Dictionary.Item(Key), CargoTransportEquipment)
    End Function

    ''' <summary>
    ''' Removing a key that is not present does nothing.
    ''' </summary>
    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub

    Private Sub Load(ByVal strJobNumber As String, _
                            ByVal strCRNumber As String, _
                            ByVal strUserID As String)
        Try
            Dim objICargoTransportEquipment As ICargoTransportEquipment
            Dim dtrRow As DataRow
            Dim objDataSet As DataSet
            Dim objCargoTransportEquipment As CargoTransportEquipment

            objICargoTransportEquipment = New CargoTransportEquipmentDC()
            objDataSet = objICargoTransportEquipment.LoadRecords(strJobNumber, strCRNumber, strUserID)
            objICargoTransportEquipment = Nothing

            ' Each row becomes a record the same way as in CargoTransportEquipmentList, and its
            ' Key becomes the dictionary key. For example, job J1, CR C2, user U3 and sequence 4
            ' give "J1C2U34".
            For Each dtrRow In objDataSet.Tables(0).Rows
                Dim strJobNum As String = Convert.ToString(dtrRow("Job_Number")).Trim
                Dim strCRNum As String = Convert.ToString(dtrRow("CR_Number")).Trim
                Dim strUsrID As String = Convert.ToString(dtrRow("User_ID")).Trim
                Dim intSeqNum As Integer = Convert.ToInt32(dtrRow("Sequence_Number"))
                objCargoTransportEquipment = New CargoTransportEquipment(strJobNum & strCRNum & strUsrID & intSeqNum.ToString)
                With objCargoTransportEquipment
                    ' Loading stays True until every property below has been assigned.
                    .Loading = True
                    .Key = Convert.ToString(dtrRow("Job_Number")).Trim & Convert.ToString(dtrRow("CR_Number")).Trim & Convert.ToString(dtrRow("User_ID")).Trim & Convert.ToInt32(dtrRow("Sequence_Number")).ToString
                    .JobNumber = Convert.ToString(dtrRow("Job_Number")).Trim
                    .CRNumber = Convert.ToString(dtrRow("CR_Number")).Trim
                    .UserID = Convert.ToString(dtrRow("User_ID")).Trim
                    .SequenceNumber = Convert.ToInt32(dtrRow("Sequence_Number"))
                    .EquipmentID = Convert.ToString(dtrRow("Equipment_ID")).Trim
                    .TypeCode = Convert.ToString(dtrRow("Type_Code")).Trim
                    .SizeCode = Convert.ToString(dtrRow("Size_Code")).Trim
                    .SizeTypeCode = Convert.ToString(dtrRow("Size_Type_Code")).Trim
                    .EquipmentWeightMeasureNumeric = Convert.ToInt32(dtrRow("Equipment_Weight_Measure_Numeric"))
                    .TransportEquipmentSealID = Convert.ToString(dtrRow("Transport_Equipment_Seal_ID")).Trim
                    ' A DBNull Complete_Indicator becomes False; otherwise Convert.ToBoolean reads
                    ' the value, so 1 gives True.
                    If IsDBNull(dtrRow("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(dtrRow("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(dtrRow("Task_ID")).Trim
                    ' A null Time_Stamp becomes CalnoRixConstant.MinDate instead of throwing.
                    If IsDBNull(dtrRow("Time_Stamp")) Then
                        .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = Convert.ToDateTime(dtrRow("Time_Stamp"))
                    End If
                    .Loading = False
                End With
                ' Entries are added row by row, so an exception on a later row leaves the earlier
                ' entries in the dictionary.
                Call Add(objCargoTransportEquipment)
            Next
            objDataSet = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Refresh(ByVal strJobNumber As String, _
                            ByVal strCRNumber As String, _
                            ByVal strUserID As String)
        ' Clearing first means keys left from the previous load cannot collide with the new rows
        ' in Add.
        Dictionary.Clear()
        Call Load(strJobNumber, strCRNumber, strUserID)
    End Sub


End Class
