' Holds the equipment records for one job, CR number and user in a bindable list, so that
' data-bound controls can search it by composite key. The constructor and Refresh both fill it
' through Load. Load asks CargoTransportEquipmentDC for a DataSet and turns each row of its first
' table into a CargoTransportEquipment, added in row order. FindCore and GetItem match against the
' key layout Load builds: job number, CR number, user ID and sequence number joined with no
' separator and compared case-insensitively.
Imports System.ComponentModel
Imports QuareVel.Shared.Interfaces
Imports QuareVel.DC
Imports CalnoRix.Utilities
Public Class CargoTransportEquipmentList
    Inherits BindingList(Of CargoTransportEquipment)
    ''' <summary>
    ''' With blnLoad False the list starts empty, and nothing is read until Refresh is called.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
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
            ' Only Tables(0) of the returned set is read, and its rows decide the list order.
            objDataSet = objICargoTransportEquipment.LoadRecords(strJobNumber, strCRNumber, strUserID)
            objICargoTransportEquipment = Nothing

            For Each dtrRow In objDataSet.Tables(0).Rows
                ' Convert.ToString turns a DBNull text column into an empty string, so missing
                ' text fields load as blanks instead of failing. Sequence_Number and the weight
                ' column have no such guard, and Convert.ToInt32 throws on DBNull.
                Dim strJobNum As String = Convert.ToString(dtrRow("Job_Number")).Trim
                Dim strCRNum As String = Convert.ToString(dtrRow("CR_Number")).Trim
                Dim strUsrID As String = Convert.ToString(dtrRow("User_ID")).Trim
                Dim intSeqNum As Integer = Convert.ToInt32(dtrRow("Sequence_Number"))
                objCargoTransportEquipment = New CargoTransportEquipment(strJobNum & strCRNum & strUsrID & intSeqNum.ToString)
                With objCargoTransportEquipment
                    ' Loading stays True while the properties are assigned and is set back to
                    ' False only after the last one.
                    .Loading = True
                    ' Key is built the same way as the constructor argument. For job "J1", CR
                    ' "C2", user "U3" and sequence 4 it is "J1C2U34", the form that FindCore and
                    ' GetItem compare against.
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
                    ' A null Complete_Indicator reads as False. Other values go through
                    ' Convert.ToBoolean, so 1 or "True" give True.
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
                ' Each row is added as soon as it is built, so if a later row throws, the rows
                ' before it stay in the list.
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
        ' The list is emptied before reloading, so a failed Load leaves only the rows read before
        ' the failure.
        Clear()
        Call Load(strJobNumber, strCRNumber, strUserID)
    End Sub

#Region "Searching"
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Runs when a bound caller uses Find; prop is ignored, and key must be the composite string.
    ''' Each item's key parts are lower-cased, joined and compared in order, and the first matching
    ''' index is returned, or -1 if none matches. For example, "j1c2u34" finds the row keyed
    ''' "J1C2U34".
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        Try
            Dim index As Integer = 0
            While index < Items.Count
                If Items(index).JobNumber.ToLower & _
                Items(index).CRNumber.ToLower & _
                Items(index).UserID.ToLower & _
                Items(index).SequenceNumber.ToString.ToLower = CStr(key).ToLower Then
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
    ''' Returns a new object filled from the first case-insensitive key match, not the stored item,
    ''' so edits to the result do not reach the list. Key and Loading are not assigned on the
    ''' result. With no match, the freshly constructed empty object comes back rather than Nothing,
    ''' and a key that is not a String makes DirectCast throw.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As CargoTransportEquipment
        Dim objResult As New CargoTransportEquipment
        For Each objItem As CargoTransportEquipment In Me
            If objItem.JobNumber.ToLower & _
            objItem.CRNumber.ToLower & _
            objItem.UserID.ToLower & _
            objItem.SequenceNumber.ToString.ToLower = DirectCast(key, String).ToLower Then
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
        Next
        Return objResult
    End Function
End Class
