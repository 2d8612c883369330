' Holds the equipment records for one job, CR number and user in a plain generic list, loaded from
' CargoTransportEquipmentDC and checked for missing mandatory fields. The parameterised
' constructor and Refresh fill it through Load, which maps each row of the first DataSet table
' onto a CargoTransportEquipment. The default constructor leaves the list empty, to be filled with
' Add. FindCore and GetItem look records up by the case-insensitive composite key of job number,
' CR number, user ID and sequence number. RequiredMandatory walks the list and reports whether any
' checked record lacks a required value.
Imports QuareVel.Shared.Interfaces
Imports QuareVel.DC
Imports System.ComponentModel
Imports CalnoRix.Utilities
Public Class CargoTransportEquipments
    Inherits List(Of CargoTransportEquipment)
#Region "New / Load / Refresh"
    ''' <summary>
    ''' CargoTransportEquipments default constructor
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' CargoTransportEquipments constructor
    ''' </summary>
    ''' <param name="strJobNumber">Job Number</param>
    ''' <param name="strCRNumber">CR Number</param>
    ''' <param name="strUserID">User ID</param>
    ''' <param name="blnLoad">Create object with records from database</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
        ' Passing blnLoad False gives an empty list without touching the data source.
        If blnLoad = True Then
            Call Load(strJobNumber, strCRNumber, strUserID)
        End If
    End Sub

    ''' <summary>
    ''' Load records from data source
    ''' </summary>
    ''' <param name="strJobNumber">Job Number</param>
    ''' <param name="strCRNumber">CR Number</param>
    ''' <param name="strUserID">User ID</param>
    ''' <remarks></remarks>
    Private Sub Load(ByVal strJobNumber As String, _
                                    ByVal strCRNumber As String, _
                                    ByVal strUserID As String)
        Try
            Dim objICargoTransportEquipment As ICargoTransportEquipment
            Dim dtrRow As DataRow
            Dim objDataSet As DataSet
            Dim objCargoTransportEquipment As CargoTransportEquipment

            objICargoTransportEquipment = New CargoTransportEquipmentDC()
            ' Only the first table of the returned DataSet is read, and its row order becomes the
            ' list order.
            objDataSet = objICargoTransportEquipment.LoadRecords(strJobNumber, strCRNumber, strUserID)
            objICargoTransportEquipment = Nothing

            For Each dtrRow In objDataSet.Tables(0).Rows
                ' Convert.ToString maps DBNull to an empty string, so blank text columns load as
                ' empty values. Sequence_Number and Equipment_Weight_Measure_Numeric have no null
                ' guard, and Convert.ToInt32 throws on DBNull.
                Dim strJobNum As String = Convert.ToString(dtrRow("Job_Number")).Trim
                Dim strCRNum As String = Convert.ToString(dtrRow("CR_Number")).Trim
                Dim strUsrID As String = Convert.ToString(dtrRow("User_ID")).Trim
                Dim intSeqNum As Integer = Convert.ToInt32(dtrRow("Sequence_Number"))
                objCargoTransportEquipment = New CargoTransportEquipment(strJobNum & strCRNum & strUsrID & intSeqNum.ToString)
                With objCargoTransportEquipment
                    ' Loading is held True while the fields are copied in and cleared only after
                    ' TimeStamp is set.
                    .Loading = True
                    ' Key joins the four identity parts with no separator, as the constructor
                    ' argument does. Job J1, CR C2, user U3 and sequence 4 give "J1C2U34", the
                    ' form that FindCore and GetItem compare against.
                    .Key = Convert.ToString(dtrRow("Job_Number")).Trim & _
                            Convert.ToString(dtrRow("CR_Number")).Trim & _
                            Convert.ToString(dtrRow("User_ID")).Trim & _
                            Convert.ToInt32(dtrRow("Sequence_Number")).ToString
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
                    ' A null Complete_Indicator reads as False; values such as 1 or "True" convert
                    ' to True.
                    If IsDBNull(dtrRow("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(dtrRow("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(dtrRow("Task_ID")).Trim
                    ' A null Time_Stamp becomes CalnoRixConstant.MinDate instead of throwing.
                    If IsDBNull(dtrRow("Time_Stamp")) Then
                        .TimeStamp = CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = Convert.ToDateTime(dtrRow("Time_Stamp"))
                    End If
                    .Loading = False
                End With
                ' Rows are appended one by one, so an exception on a later row leaves the earlier
                ' rows in the list.
                Call Add(objCargoTransportEquipment)
            Next
            objDataSet = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Refresh List
    ''' </summary>
    ''' <param name="strJobNumber">Job Number</param>
    ''' <param name="strCRNumber">CR Number</param>
    ''' <param name="strUserID">User ID</param>
    ''' <remarks></remarks>
    Public Sub Refresh(ByVal strJobNumber As String, _
                                    ByVal strCRNumber As String, _
                                    ByVal strUserID As String)
        ' Clear runs first, so Refresh replaces the contents. If Load then fails, only the rows
        ' read before the failure remain.
        Clear()
        Call Load(strJobNumber, strCRNumber, strUserID)
    End Sub

#End Region

#Region "Searching"
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Scans by index and returns the first position whose lower-cased key parts, joined, equal the
    ''' lower-cased key, or -1 if none does. prop is not used. For key "j1c2u34", the item with job
    ''' J1, CR C2, user U3 and sequence 4 matches.
    ''' </summary>
    Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        Try
            Dim index As Integer = 0
            While index < Count
                If Me(index).JobNumber.ToLower & _
                Me(index).CRNumber.ToLower & _
                Me(index).UserID.ToLower & _
                Me(index).SequenceNumber.ToString.ToLower = CStr(key).ToLower Then
                    Return index
                End If
                index += 1
            End While
            Return -1
        Catch ex As Exception
            Throw ex
        End Try
    End Function
#End Region
    ''' <summary>
    ''' Initialize new instance of CargoTransportEquipment object
    ''' </summary>
    ''' <param name="key">Key = Job Number + CR Number + User ID + Sequence Number</param>
    ''' <returns>Return new instance of CargoTransportEquipment object</returns>
    ''' <remarks></remarks>
    Public Function GetItem(ByVal key As Object) As CargoTransportEquipment
        Try
            Dim objResult As New CargoTransportEquipment
            For Each objItem As CargoTransportEquipment In Me
                If Not objItem Is Nothing Then
                    If objItem.JobNumber.ToLower & _
                    objItem.CRNumber.ToLower & _
                    objItem.UserID.ToLower & _
                    objItem.SequenceNumber.ToString.ToLower = CStr(key).ToLower Then
                        objResult.JobNumber = objItem.JobNumber
                        objResult.CRNumber = objItem.CRNumber
                        objResult.UserID = objItem.UserID
                        objResult.SequenceNumber = objItem.SequenceNumber
                        objResult.EquipmentID = objItem.EquipmentID
                        objResult.TypeCode = objItem.TypeCode
                        objResult.SizeCode = objItem.SizeCode
                        objResult.SizeTypeCode = objItem.SizeTypeCode
                        objResult.EquipmentWeightMeasureNumeric = objItem.EquipmentWeightMeasureNumeric
                        objResult.TransportEquipmentSealID = objItem.TransportEquipmentSealID
                        objResult.CompleteIndicator = objItem.CompleteIndicator
                        objResult.TaskID = objItem.TaskID
                        objResult.TimeStamp = objItem.TimeStamp
                        Exit For
                    End If
                End If
            Next
            Return objResult
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Check required data if found
    ''' </summary>
    ''' <param name="strUpdateType">Update type</param>
    ''' <returns>True - found required data, False - all datas are found</returns>
    ''' <remarks></remarks>
    Public Function RequiredMandatory(Optional ByVal strUpdateType As String = "") As Boolean
        Dim blnRequired As Boolean
        Try
            For Each objItem As CargoTransportEquipment In Me
                ' Items with a nonzero SequenceNumber are always checked. For example, sequence 2
                ' with weight 0 returns True even when every text field is filled.
                If objItem.SequenceNumber <> 0 Then
                    If Len(Trim(objItem.EquipmentID)) = 0 Then
                        Return True
                    Else
                        blnRequired = False
                    End If
                    If Len(Trim(objItem.TypeCode)) = 0 Then
                        Return True
                    Else
                        blnRequired = False
                    End If
                    If Len(Trim(objItem.SizeCode)) = 0 Then
                        Return True
                    Else
                        blnRequired = False
                    End If
                    If objItem.EquipmentWeightMeasureNumeric = 0 Then
                        Return True
                    Else
                        blnRequired = False
                    End If
                    If Len(Trim(objItem.TransportEquipmentSealID)) = 0 Then
                        Return True
                    Else
                        blnRequired = False
                    End If
                Else
                    ' Items with sequence 0 are checked only when the item's UpdateType or
                    ' strUpdateType is exactly "Amendment"; the comparison is case-sensitive, so
                    ' "amendment" does not qualify. Otherwise the item is skipped, and a blank
                    ' EquipmentID on sequence 0 still leaves the result False.
                    If objItem.UpdateType = "Amendment" Or strUpdateType = "Amendment" Then
                        If Len(Trim(objItem.EquipmentID)) = 0 Then
                            Return True
                        Else
                            blnRequired = False
                        End If
                        If Len(Trim(objItem.TypeCode)) = 0 Then
                            Return True
                        Else
                            blnRequired = False
                        End If
                        If Len(Trim(objItem.SizeCode)) = 0 Then
                            Return True
                        Else
                            blnRequired = False
                        End If
                        If objItem.EquipmentWeightMeasureNumeric = 0 Then
                            Return True
                        Else
                            blnRequired = False
                        End If
                        If Len(Trim(objItem.TransportEquipmentSealID)) = 0 Then
                            Return True
                        Else
                            blnRequired = False
                        End If
                    End If
                End If
            Next
            ' blnRequired is only ever set to False, so reaching here means every checked item had
            ' its values, or the list was empty.
            Return blnRequired
        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
