' Builds a list of permit update records, one item per row of the first table the data component
' returns for a job, CR and user. The constructor loads at once unless blnLoad is False, and
' Refresh empties the list before loading again, so both go through Load. Each item is identified
' by its trimmed job number, CR number and user ID followed by the sequence number, joined with no
' separator. FindCore and GetItem look items up by comparing a key string to that same joined
' text, ignoring case.
Imports QuareVel.Shared.Interfaces
Imports QuareVel.DC
Imports System.ComponentModel
Public Class UpdatePermitSCInformations
    Inherits Collections.Generic.List(Of UpdatePermitSCInformation)

    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Passing blnLoad as False gives an empty list, just as the parameterless constructor does,
    ''' and the three arguments are then ignored.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                   ByVal strUserID As String, Optional ByVal blnLoad As Boolean = True)
        MyBase.New()
        If (blnLoad) Then
            Load(strJobNumber, strCRNumber, strUserID)
        End If
    End Sub
    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Dim objDR As DataRow
        Dim objDS As DataSet
        Dim objDC As IUpdatePermitSCInformation
        Dim objUPSCI As UpdatePermitSCInformation

        Try
            objDC = New UpdatePermitSCInformationDC
            ' Only Tables(0) of the returned set is read.
            objDS = objDC.LoadRecords(strJobNumber, strCRNumber, strUserID)
            objDC = Nothing
            For Each objDR In objDS.Tables(0).Rows
                ' Convert.ToString turns a DBNull column into an empty string, so null text
                ' columns become "" here and in the assignments below instead of throwing.
                Dim strKey1 As String = Convert.ToString(objDR("Job_Number")).Trim
                Dim strKey2 As String = Convert.ToString(objDR("CR_Number")).Trim
                Dim strKey3 As String = Convert.ToString(objDR("User_ID")).Trim
                ' A null Sequence_Number makes Convert throw; rows added before it
                ' stay in the list.
                Dim intKey4 As Integer = Convert.ToInt32(objDR("Sequence_Number"))
                ' For row values "J1 ", "C2", "u3" and 4 the identifier is "J1C2u34"; Key below is
                ' built from the same columns and so holds the same string.
                objUPSCI = New UpdatePermitSCInformation(strKey1 & strKey2 & strKey3 & intKey4.ToString)
                With objUPSCI
                    ' Loading is True only while the row's values are assigned, and it is cleared
                    ' before the item is added to the list.
                    .Loading = True
                    .Key = Convert.ToString(objDR("Job_Number")).Trim & _
                            Convert.ToString(objDR("CR_Number")).Trim & _
                            Convert.ToString(objDR("User_ID")).Trim & _
                           Convert.ToInt32(objDR("Sequence_Number")).ToString
                    .JobNumber = Convert.ToString(objDR("Job_Number")).Trim
                    .CRNumber = Convert.ToString(objDR("CR_Number")).Trim
                    .UserID = Convert.ToString(objDR("User_ID")).Trim
                    .SequenceNumber = Convert.ToInt32(objDR("Sequence_Number"))
                    .UpdateSummaryCode1 = Convert.ToString(objDR("Update_Summary_Code_1")).Trim
                    .UpdateSummaryCode2 = Convert.ToString(objDR("Update_Summary_Code_2")).Trim
                    .UpdateSummaryCode3 = Convert.ToString(objDR("Update_Summary_Code_3")).Trim
                    .UpdateSummaryCode4 = Convert.ToString(objDR("Update_Summary_Code_4")).Trim
                    .UpdateSummaryCode5 = Convert.ToString(objDR("Update_Summary_Code_5")).Trim
                    .UpdateType = Convert.ToString(objDR("Update_Type")).Trim
                    ' A null Complete_Indicator reads as False rather than being passed to
                    ' Convert.ToBoolean.
                    If IsDBNull(objDR("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(objDR("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(objDR("Task_ID")).Trim
                    ' A null Time_Stamp is stored as CalnoRixConstant.MinDate, so every loaded
                    ' item gets a date.
                    If IsDBNull(objDR("Time_Stamp")) Then
                        .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = Convert.ToDateTime(objDR("Time_Stamp"))
                    End If
                    .Loading = False
                End With
                Me.Add(objUPSCI)
            Next
            objDS = Nothing
        Catch exc As Exception
            Throw exc
        End Try
    End Sub
    ''' <summary>
    ''' Because the list is cleared first, a failed reload leaves only the rows added before the
    ''' exception, not the earlier contents.
    ''' </summary>
    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Me.Clear()
        Load(strJobNumber, strCRNumber, strUserID)
    End Sub
    Protected ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property
    ''' <summary>
    ''' Walks the list from index 0 and returns the first index whose lowercased job, CR, user and
    ''' sequence text equals the lowercased key, or -1 when none matches. A Nothing key, or a
    ''' Nothing entry reached before a match, raises NullReferenceException.
    ''' </summary>
    Protected Function FindCore(ByVal prop As PropertyDescriptor, ByVal key As Object) As Integer
        Dim idx As Integer

        Try
            Do While (idx < Count)
                If Me(idx).JobNumber.ToLower & Me(idx).CRNumber.ToLower & _
                   Me(idx).UserID.ToLower & Me(idx).SequenceNumber.ToString.ToLower _
                   = CType(key, String).ToLower Then
                    Return idx
                End If
                idx += 1
            Loop
            Return -1
        Catch exc As Exception
            Throw exc
        End Try
    End Function
    ''' <summary>
    ''' Unlike FindCore, this skips Nothing entries. On a match it returns a new object filled from
    ''' the stored one, so changes to the result do not reach the list, and Key is not copied. With
    ''' no match it returns the freshly constructed item unchanged rather than Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As UpdatePermitSCInformation
        Dim objUPSCI As UpdatePermitSCInformation
        Dim newUPSCI As New UpdatePermitSCInformation

        Try
            For Each objUPSCI In Me
                If Not objUPSCI Is Nothing Then
                    If objUPSCI.JobNumber.ToLower & objUPSCI.CRNumber.ToLower & _
                        objUPSCI.UserID.ToLower & objUPSCI.SequenceNumber.ToString.ToLower _
                        = CType(key, String).ToLower Then
                        With newUPSCI
                            .JobNumber = objUPSCI.JobNumber.Trim
                            .CRNumber = objUPSCI.CRNumber.Trim
                            .UserID = objUPSCI.UserID.Trim
                            .SequenceNumber = objUPSCI.SequenceNumber
                            .UpdateSummaryCode1 = objUPSCI.UpdateSummaryCode1
                            .UpdateSummaryCode2 = objUPSCI.UpdateSummaryCode2
                            .UpdateSummaryCode3 = objUPSCI.UpdateSummaryCode3
                            .UpdateSummaryCode4 = objUPSCI.UpdateSummaryCode4
                            .UpdateSummaryCode5 = objUPSCI.UpdateSummaryCode5
                            .UpdateType = objUPSCI.UpdateType
                            .CompleteIndicator = objUPSCI.CompleteIndicator
                            .TaskID = objUPSCI.TaskID
                            .TimeStamp = objUPSCI.TimeStamp
                        End With
                        Exit For
                    End If
                End If
            Next
            Return newUPSCI
        Catch exc As Exception
            Throw exc
        End Try
    End Function
End Class
