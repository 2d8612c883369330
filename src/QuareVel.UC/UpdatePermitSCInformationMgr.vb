' Keeps one shared, key-indexed dictionary of update-summary records, filled from
' UpdatePermitSCInformationDC.LoadRecords the first time GetInstance is called. Each record is
' stored under its Key: the trimmed job number, CR number and user ID followed by the sequence
' number. Because the instance is shared, Refresh is the way to switch it to other arguments, and
' every caller holding the instance sees the new contents.
Option Explicit On 

Imports TradEConnectUC
Imports CalnoRix.Utilities
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces

Public Class UpdatePermitSCInformationMgr

    Inherits System.Collections.DictionaryBase

    ''' <summary>
    ''' The single shared instance, created lazily by GetInstance.
    ''' </summary>
    Private Shared mobjUpdatePermitSCInformationMgr As UpdatePermitSCInformationMgr

    ''' <summary>
    ''' The arguments are used only on the first call. Later calls return the existing instance
    ''' whatever they pass, so Refresh must be called to load a different job, CR number or user.
    ''' </summary>
    Public Shared Function GetInstance(ByVal strJobNumber As String, ByVal strCRNumber As String, _
ByVal strUserID As String) As UpdatePermitSCInformationMgr
        If mobjUpdatePermitSCInformationMgr Is Nothing Then

            mobjUpdatePermitSCInformationMgr = New UpdatePermitSCInformationMgr(strJobNumber, strCRNumber, _
            strUserID)

        End If

        Return mobjUpdatePermitSCInformationMgr

    End Function

    ''' <summary>
    ''' Protected, so outside code obtains the object only through GetInstance.
    ''' </summary>
    Protected Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        Load(strJobNumber, strCRNumber, strUserID)

    End Sub

    ''' <summary>
    ''' The underlying dictionary throws on a duplicate key, so two rows that produce the same Key
    ''' stop the load at the second one.
    ''' </summary>
    Public Sub Add(ByVal obj As UpdatePermitSCInformation)
        Dictionary.Add(obj.Key, obj)
    End Sub

    ''' <summary>
    ''' Returns Nothing when the key is absent, rather than throwing.
    ''' </summary>
    Public Function Item(ByVal Key As Object) As UpdatePermitSCInformation
        Return Dictionary.Item(Key)
    End Function

    ''' <summary>
    ''' Removing a key that is not present does nothing.
    ''' </summary>
    Public Sub Remove(ByVal Key As Object)
        Dictionary.Remove(Key)
    End Sub

    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                      ByVal strUserID As String)
        Try
            Dim dtrRow As DataRow
            Dim objUpdatePermitSCInformation As UpdatePermitSCInformation

            Dim iUpdatePermitSCInformation As IUpdatePermitSCInformation
            iUpdatePermitSCInformation = New QuareVel.DC.UpdatePermitSCInformationDC
            Dim dsrData As DataSet = iUpdatePermitSCInformation.LoadRecords(strJobNumber, strCRNumber, _
                                                      strUserID)
            iUpdatePermitSCInformation = Nothing

            ' Builds each record as UpdatePermitSCInformationList.Load does. Loading suppresses
            ' validation while fields are set, a null Complete_Indicator becomes False, and DBNull
            ' string columns become empty strings.
            For Each dtrRow In dsrData.Tables(0).Rows
                objUpdatePermitSCInformation = New UpdatePermitSCInformation(Convert.ToString(dtrRow("Job_Number")).Trim & _
                    Convert.ToString(dtrRow("CR_Number")).Trim & Convert.ToString(dtrRow("User_ID")).Trim & _
                    Convert.ToInt32(dtrRow("Sequence_Number")).ToString)

                With objUpdatePermitSCInformation
                    .Loading = True
                    .Key = Convert.ToString(dtrRow("Job_Number")).Trim & _
                            Convert.ToString(dtrRow("CR_Number")).Trim & _
                            Convert.ToString(dtrRow("User_ID")).Trim & _
                            Convert.ToInt32(dtrRow("Sequence_Number")).ToString
                    .JobNumber = Convert.ToString(dtrRow("Job_Number")).Trim
                    .CRNumber = Convert.ToString(dtrRow("CR_Number")).Trim
                    .UserID = Convert.ToString(dtrRow("User_ID")).Trim
                    .SequenceNumber = Convert.ToInt32(dtrRow("Sequence_Number"))
                    .UpdateSummaryCode1 = Convert.ToString(dtrRow("Update_Summary_Code_1")).Trim
                    .UpdateSummaryCode2 = Convert.ToString(dtrRow("Update_Summary_Code_2")).Trim
                    .UpdateSummaryCode3 = Convert.ToString(dtrRow("Update_Summary_Code_3")).Trim
                    .UpdateSummaryCode4 = Convert.ToString(dtrRow("Update_Summary_Code_4")).Trim
                    .UpdateSummaryCode5 = Convert.ToString(dtrRow("Update_Summary_Code_5")).Trim
                    .UpdateType = Convert.ToString(dtrRow("Update_Type")).Trim
                    If IsDBNull(dtrRow("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(dtrRow("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(dtrRow("Task_ID")).Trim
                    If IsDBNull(dtrRow("Time_Stamp")) Then
                        ' A null Time_Stamp becomes CalnoRixConstant.MinDate, so TimeStamp is
                        ' never left unset.
                        .TimeStamp = CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = Convert.ToDateTime(dtrRow("Time_Stamp"))
                    End If

                    .Loading = False

                End With
                Add(objUpdatePermitSCInformation)
            Next

            dsrData = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Refresh(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                       ByVal strUserID As String)
        ' Clears before reloading, so the shared instance holds only the records for the new
        ' arguments. If the load throws partway, the rows added before the failure remain.
        Dictionary.Clear()
        Load(strJobNumber, strCRNumber, strUserID)
    End Sub

End Class
