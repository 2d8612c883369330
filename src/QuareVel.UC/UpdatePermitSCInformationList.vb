' Provides a bindable list of the update-summary records for one job number, CR number and user
' ID, built from the DataSet returned by UpdatePermitSCInformationDC.LoadRecords. Each row becomes
' an UpdatePermitSCInformation, filled while its Loading flag is set so the setters skip
' validation. Refresh clears the list and fills it again. Both binding-interface searches and
' GetItem match a case-insensitive concatenation of job number, CR number, user ID and sequence
' number.
Option Explicit On 

Imports QuareVel.Shared.Interfaces

Public Class UpdatePermitSCInformationList

    Inherits System.ComponentModel.BindingList(Of UpdatePermitSCInformation)

    ''' <summary>
    ''' Passing blnLoad as False gives an empty list that a later Refresh can fill.
    ''' </summary>
    Public Sub New(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                   ByVal strUserID As String, _
                   Optional ByVal blnLoad As Boolean = True)
        If blnLoad Then Load(strJobNumber, strCRNumber, strUserID)
    End Sub

    Private Sub Load(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                     ByVal strUserID As String)
        Try
            Dim drwItem As DataRow
            Dim objUpdatePermitSCInformation As UpdatePermitSCInformation

            Dim iUpdatePermitSCInformation As IUpdatePermitSCInformation
            iUpdatePermitSCInformation = New QuareVel.DC.UpdatePermitSCInformationDC
            Dim dsrData As DataSet = iUpdatePermitSCInformation.LoadRecords(strJobNumber, strCRNumber, _
                                                      strUserID)
            iUpdatePermitSCInformation = Nothing

            ' Only the first table is read. Convert.ToString turns DBNull into an empty string,
            ' but Convert.ToInt32 rejects DBNull, so Sequence_Number must hold a value in every
            ' row.
            For Each drwItem In dsrData.Tables(0).Rows
                ' The key is the trimmed job number, CR number and user ID followed by the
                ' sequence number, with no separator. For example, "J1", "CR9", "U7" and 3 give
                ' "J1CR9U73". The same string goes to the constructor and is assigned again to Key
                ' below.
                objUpdatePermitSCInformation = New UpdatePermitSCInformation(Convert.ToString(drwItem("Job_Number")).Trim & _
                    Convert.ToString(drwItem("CR_Number")).Trim & Convert.ToString(drwItem("User_ID")).Trim & _
                    Convert.ToInt32(drwItem("Sequence_Number")).ToString)

                With objUpdatePermitSCInformation
                    ' Loading stays True until every property is set, so the setters skip
                    ' validation; it is reset before the object is added.
                    .Loading = True
                    .Key = Convert.ToString(drwItem("Job_Number")).Trim & _
                            Convert.ToString(drwItem("CR_Number")).Trim & _
                            Convert.ToString(drwItem("User_ID")).Trim & _
                            Convert.ToInt32(drwItem("Sequence_Number")).ToString
                    .JobNumber = Convert.ToString(drwItem("Job_Number")).Trim
                    .CRNumber = Convert.ToString(drwItem("CR_Number")).Trim
                    .UserID = Convert.ToString(drwItem("User_ID")).Trim
                    .SequenceNumber = Convert.ToInt32(drwItem("Sequence_Number"))
                    .UpdateSummaryCode1 = Convert.ToString(drwItem("Update_Summary_Code_1")).Trim
                    .UpdateSummaryCode2 = Convert.ToString(drwItem("Update_Summary_Code_2")).Trim
                    .UpdateSummaryCode3 = Convert.ToString(drwItem("Update_Summary_Code_3")).Trim
                    .UpdateSummaryCode4 = Convert.ToString(drwItem("Update_Summary_Code_4")).Trim
                    .UpdateSummaryCode5 = Convert.ToString(drwItem("Update_Summary_Code_5")).Trim
                    .UpdateType = Convert.ToString(drwItem("Update_Type")).Trim
                    ' A null indicator becomes False instead of failing the Boolean conversion.
                    If IsDBNull(drwItem("Complete_Indicator")) Then
                        .CompleteIndicator = False
                    Else
                        .CompleteIndicator = Convert.ToBoolean(drwItem("Complete_Indicator"))
                    End If
                    .TaskID = Convert.ToString(drwItem("Task_ID")).Trim
                    If IsDBNull(drwItem("Time_Stamp")) Then
                        .TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        .TimeStamp = Convert.ToDateTime(drwItem("Time_Stamp"))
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
        ' Clearing first means the list holds only the rows for the new arguments.
        Clear()
        Load(strJobNumber, strCRNumber, strUserID)
    End Sub

#Region " Overrides "

    ''' <summary>
    ''' Returning True lets IBindingList.Find reach FindCore.
    ''' </summary>
    Protected Overrides ReadOnly Property SupportsSearchingCore() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' The property descriptor is ignored. The key is converted with CStr and compared, in lower
    ''' case, with each item's concatenated key fields; the first matching index is returned, or -1.
    ''' For example, "j1cr9u73" finds the item with JobNumber "J1", CRNumber "CR9", UserID "U7" and
    ''' SequenceNumber 3.
    ''' </summary>
    Protected Overrides Function FindCore(ByVal prop As System.ComponentModel.PropertyDescriptor, _
                                          ByVal key As Object) As Integer

        Dim lintCounter As Integer

        Try
            For lintCounter = 0 To Me.Count - 1
                If Items.Item(lintCounter).JobNumber.ToLower & Items.Item(lintCounter).CRNumber.ToLower & _
                   Items.Item(lintCounter).UserID.ToLower & Items.Item(lintCounter).SequenceNumber.ToString.ToLower = _
                   CStr(key).ToLower Then
                    Return lintCounter
                End If
            Next

            Return -1

        Catch ex As Exception
            Throw ex
        End Try


    End Function

#End Region

    ''' <summary>
    ''' Returns a detached copy built through the property setters, so edits to it do not change the
    ''' list element, and its Key stays empty. The copy comes from the parameterless constructor, so
    ''' its rule state starts with JobNumber flagged. With no match, the blank object is returned,
    ''' never Nothing.
    ''' </summary>
    Public Function GetItem(ByVal key As Object) As UpdatePermitSCInformation

        Dim objUpdatePermitSCInformation As New UpdatePermitSCInformation

        Try
            For Each UpdatePermitSCInformation As UpdatePermitSCInformation In Me
                If UpdatePermitSCInformation.JobNumber.ToLower & UpdatePermitSCInformation.CRNumber.ToLower & _
                   UpdatePermitSCInformation.UserID.ToLower & UpdatePermitSCInformation.SequenceNumber.ToString.ToLower = _
                   CStr(key).ToLower Then
                    With objUpdatePermitSCInformation
                        .JobNumber = UpdatePermitSCInformation.JobNumber.Trim
                        .CRNumber = UpdatePermitSCInformation.CRNumber.Trim
                        .UserID = UpdatePermitSCInformation.UserID.Trim
                        .SequenceNumber = UpdatePermitSCInformation.SequenceNumber
                        .UpdateSummaryCode1 = UpdatePermitSCInformation.UpdateSummaryCode1
                        .UpdateSummaryCode2 = UpdatePermitSCInformation.UpdateSummaryCode2
                        .UpdateSummaryCode3 = UpdatePermitSCInformation.UpdateSummaryCode3
                        .UpdateSummaryCode4 = UpdatePermitSCInformation.UpdateSummaryCode4
                        .UpdateSummaryCode5 = UpdatePermitSCInformation.UpdateSummaryCode5
                        .UpdateType = UpdatePermitSCInformation.UpdateType
                        .CompleteIndicator = UpdatePermitSCInformation.CompleteIndicator
                        .TaskID = UpdatePermitSCInformation.TaskID
                        .TimeStamp = UpdatePermitSCInformation.TimeStamp
                    End With
                    ' Stops at the first match, the same item FindCore would report.
                    Exit For
                End If
            Next

            Return objUpdatePermitSCInformation
        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class
