Imports CalnoRix.Utilities

Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient

Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures

Imports TradEConnectDC


Partial Public Class PermitDC
    Inherits MarshalByRefObject
    Implements IPermit

    ' 4.0.0.0 (X2016.06.26)
    ''' <summary>
    ''' Load Permit's Data Information
    ''' </summary>
    ''' <param name="tr">Permit Transaction to be executed</param>
    ''' <param name="strJobNumber">The Job Number of the Permit that will be loaded</param>
    ''' <param name="strCRNumber">The Construction Rule Number of the Permit that will be loaded</param>
    ''' <param name="strUserID">The User ID of the Permit that will be loaded</param>
    ''' <returns>The Data Structure containing the information of the Permit that was loaded</returns>
    <CLSCompliant(False)> _
      Public Function Load(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structPermit Implements IPermit.Load

        ' 4.0.0.0 (X2016.06.26)
        Dim cmLookup As New MySqlCommand
        ' The adapter runs cmLookup, so the command must be fully set up before Fill is called.
        Dim daLookup As New MySqlDataAdapter(cmLookup)
        Dim objDataSet As New DataSet
        Dim intCount As Integer
        Dim dcApprovalCondition As IPermitApprovalCondition
        ' 4.0.0.0 (X2016.06.26)
        Dim strctTransaction As New structPermit

        ' 4.0.0.0 (X2016.06.26)
        Try

            ' 4.0.0.0 (X2016.06.26)
            With cmLookup
                ' The command runs on the caller's open connection and transaction, so this read
                ' sees changes the caller has not yet committed.
                .Connection = tr.Connection
                .Transaction = tr

                ' The values are bound as ?-prefixed MySQL parameters, so job, rule and user text
                ' is never spliced into the SQL.
                .CommandText = "" _
                      & "SELECT * " _
                      & "FROM TTEC_TED_PERMIT " _
                      & "WHERE (Job_Number = ?Job_Number AND " _
                                & "CR_Number = ?CR_Number AND " _
                                & "User_ID = ?User_ID)"

                ' If more than one row matches these three values, only the first row returned is
                ' read below.
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With

            ' 4.0.0.0 (X2016.06.26)
            daLookup.Fill(objDataSet)

            ' 4.0.0.0 (X2016.06.26)
            cmLookup = Nothing

        Catch ex As MySqlException
            ' 4.0.0.0 (X2016.06.26)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                ' Only administrators get the no-prompt log entry; the ErrorDatabase log below
                ' runs for every user.
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ' 4.0.0.0 (X2016.06.26)
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            ' Throw an error again
            ' 4.0.0.0 (X2016.06.26)
            Throw ex
        End Try

        ' 4.0.0.0 (X2016.06.26)
        If objDataSet.Tables(0).Rows.Count > 0 Then

            ' 4.0.0.0 (X2016.06.26)
            With objDataSet.Tables(0).Rows.Item(0)

                ' Convert.ToString turns a DBNull column into an empty string, so the text fields
                ' need no null check.
                strctTransaction.JobNumber = Convert.ToString(.Item("Job_Number"))
                strctTransaction.CRNumber = Convert.ToString(.Item("CR_Number"))
                strctTransaction.UserID = Convert.ToString(.Item("User_ID"))
                strctTransaction.PermitNumber = Convert.ToString(.Item("Permit_Number"))
                strctTransaction.CertificateNumber = Convert.ToString(.Item("Certificate_Number"))
                ' A null date becomes CalnoRixConstant.MinDate() rather than Nothing, so callers must
                ' compare against MinDate to tell an unset date.
                If IsDBNull(.Item("Permit_Approval_Date")) Then
                    ' 4.0.0.0 (X2016.06.26)
                    strctTransaction.PermitApprovalDate = CalnoRixConstant.MinDate()
                Else
                    ' 4.0.0.0 (X2016.06.26)
                    strctTransaction.PermitApprovalDate = Convert.ToDateTime(.Item("Permit_Approval_Date"))
                End If
                If IsDBNull(.Item("Certificate_Approval_Date")) Then
                    ' 4.0.0.0 (X2016.06.26)
                    strctTransaction.CertificateApprovalDate = CalnoRixConstant.MinDate()
                Else
                    ' 4.0.0.0 (X2016.06.26)
                    strctTransaction.CertificateApprovalDate = Convert.ToDateTime(.Item("Certificate_Approval_Date"))
                End If
                If IsDBNull(.Item("Original_Approval_Date")) Then
                    ' 4.0.0.0 (X2016.06.26)
                    strctTransaction.OriginalApprovalDate = CalnoRixConstant.MinDate()
                Else
                    ' 4.0.0.0 (X2016.06.26)
                    strctTransaction.OriginalApprovalDate = Convert.ToDateTime(.Item("Original_Approval_Date"))
                End If
                If IsDBNull(.Item("Permit_Validity_Start_Date")) Then
                    ' 4.0.0.0 (X2016.06.26)
                    strctTransaction.PermitValidityStartDate = CalnoRixConstant.MinDate()
                Else
                    ' 4.0.0.0 (X2016.06.26)
                    strctTransaction.PermitValidityStartDate = Convert.ToDateTime(.Item("Permit_Validity_Start_Date"))
                End If
                If IsDBNull(.Item("Permit_Validity_End_Date")) Then
                    ' 4.0.0.0 (X2016.06.26)
                    strctTransaction.PermitValidityEndDate = CalnoRixConstant.MinDate()
                Else
                    ' 4.0.0.0 (X2016.06.26)
                    strctTransaction.PermitValidityEndDate = Convert.ToDateTime(.Item("Permit_Validity_End_Date"))
                End If
                If IsDBNull(.Item("CA_Approval_Date_Time")) Then
                    ' 4.0.0.0 (X2016.06.26)
                    strctTransaction.CAApprovalDateTime = CalnoRixConstant.MinDate()
                Else
                    ' 4.0.0.0 (X2016.06.26)
                    strctTransaction.CAApprovalDateTime = Convert.ToDateTime(.Item("CA_Approval_Date_Time"))
                End If
                If IsDBNull(.Item("Permit_Approval_Date_Time")) Then
                    ' 4.0.0.0 (X2016.06.26)
                    strctTransaction.PermitApprovalDateTime = CalnoRixConstant.MinDate()
                Else
                    ' 4.0.0.0 (X2016.06.26)
                    strctTransaction.PermitApprovalDateTime = Convert.ToDateTime(.Item("Permit_Approval_Date_Time"))
                End If
                ' Convert.ToBoolean throws on DBNull, so a null Complete_Indicator is read as
                ' False before converting.
                If IsDBNull(.Item("Complete_Indicator")) Then
                    ' 4.0.0.0 (X2016.06.26)
                    strctTransaction.CompleteIndicator = False
                Else
                    ' 4.0.0.0 (X2016.06.26)
                    strctTransaction.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                ' A null Task_ID comes back as an empty string.
                strctTransaction.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    ' 4.0.0.0 (X2016.06.26)
                    strctTransaction.TimeStamp = CalnoRixConstant.MinDate()
                Else
                    ' 4.0.0.0 (X2016.06.26)
                    strctTransaction.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If

            End With
        End If

        ' 4.0.0.0 (X2016.06.26)
        objDataSet = Nothing

        ' 4.0.0.0 (X2016.06.26)
        intCount = 0


        ' 4.0.0.0 (X2016.06.26)
        ' Approval Condition CAA
        dcApprovalCondition = New PermitApprovalConditionDC()
        ' Each group is loaded by its code: "CAA" fills CAApprovalCondition, "REF" fills
        ' REApprovalCondition and "SCA" fills SCApprovalCondition. The caller's transaction is not
        ' passed to LoadRecords.
        objDataSet = dcApprovalCondition.LoadRecords(strJobNumber, strCRNumber, strUserID, "CAA")
        ' Bounds are Count - 1, so three rows give indices 0 to 2, and zero rows give an empty
        ' array rather than Nothing.
        dcApprovalCondition = Nothing
        ' 4.0.0.0 (X2016.06.26)
        ReDim strctTransaction.CAApprovalCondition(objDataSet.Tables(0).Rows.Count - 1)
        ' 4.0.0.0 (X2016.06.26)
        For Each objRow As DataRow In objDataSet.Tables(0).Rows
            ' 4.0.0.0 (X2016.06.26)
            strctTransaction.CAApprovalCondition(intCount).AgencyCode = Convert.ToString(objRow.Item("Agency_Code"))
            ' Complete_Indicator and Sequence_Number must be non-null in condition rows, because
            ' Convert.ToBoolean and ToInt32 throw on DBNull and nothing here checks for it. A null
            ' Time_Stamp becomes CalnoRixConstant.MinDate.
            strctTransaction.CAApprovalCondition(intCount).CompleteIndicator = Convert.ToBoolean(objRow.Item("Complete_Indicator"))
            strctTransaction.CAApprovalCondition(intCount).ConditionCodeDescription1 = Convert.ToString(objRow.Item("Condition_Code_Description_1"))
            strctTransaction.CAApprovalCondition(intCount).ConditionCodeDescription2 = Convert.ToString(objRow.Item("Condition_Code_Description_2"))
            strctTransaction.CAApprovalCondition(intCount).ConditionCodeDescription3 = Convert.ToString(objRow.Item("Condition_Code_Description_3"))
            strctTransaction.CAApprovalCondition(intCount).ConditionCodeDescription4 = Convert.ToString(objRow.Item("Condition_Code_Description_4"))
            strctTransaction.CAApprovalCondition(intCount).ConditionType = Convert.ToString(objRow.Item("Condition_Type"))
            strctTransaction.CAApprovalCondition(intCount).CRNumber = Convert.ToString(objRow.Item("CR_Number"))
            strctTransaction.CAApprovalCondition(intCount).JobNumber = Convert.ToString(objRow.Item("Job_Number"))
            ' Sequence_Number must fit in an Int32.
            strctTransaction.CAApprovalCondition(intCount).SequenceNumber = Convert.ToInt32(objRow.Item("Sequence_Number"))
            strctTransaction.CAApprovalCondition(intCount).TaskID = Convert.ToString(objRow.Item("Task_ID"))
            strctTransaction.CAApprovalCondition(intCount).TimeStamp = If(IsDBNull(objRow.Item("Time_Stamp")), CalnoRixConstant.MinDate, Convert.ToDateTime(objRow.Item("Time_Stamp")))
            strctTransaction.CAApprovalCondition(intCount).UserID = Convert.ToString(objRow.Item("User_ID"))
            ' intCount moves in step with the For Each, so the rows fill the array in the order
            ' LoadRecords returns them.
            intCount = intCount + 1
        Next

        objDataSet = Nothing
        objDataSet = New DataSet
        ' The index is reset before each group; leaving it at the previous count would write past
        ' the end of the next array.
        intCount = 0


        ' 4.0.0.0 (X2016.06.26)
        ' Approval Condition REF
        dcApprovalCondition = New PermitApprovalConditionDC()
        objDataSet = dcApprovalCondition.LoadRecords(strJobNumber, strCRNumber, strUserID, "REF")
        dcApprovalCondition = Nothing
        ' As with the CAA group, zero REF rows give an empty REApprovalCondition array.
        ReDim strctTransaction.REApprovalCondition(objDataSet.Tables(0).Rows.Count - 1)
        ' 4.0.0.0 (X2016.06.26)
        For Each objRow As DataRow In objDataSet.Tables(0).Rows
            ' 4.0.0.0 (X2016.06.26)
            strctTransaction.REApprovalCondition(intCount).AgencyCode = Convert.ToString(objRow.Item("Agency_Code"))
            ' The same non-null rule applies to REF rows for Complete_Indicator and
            ' Sequence_Number.
            strctTransaction.REApprovalCondition(intCount).CompleteIndicator = Convert.ToBoolean(objRow.Item("Complete_Indicator"))
            strctTransaction.REApprovalCondition(intCount).ConditionCodeDescription1 = Convert.ToString(objRow.Item("Condition_Code_Description_1"))
            strctTransaction.REApprovalCondition(intCount).ConditionCodeDescription2 = Convert.ToString(objRow.Item("Condition_Code_Description_2"))
            strctTransaction.REApprovalCondition(intCount).ConditionCodeDescription3 = Convert.ToString(objRow.Item("Condition_Code_Description_3"))
            strctTransaction.REApprovalCondition(intCount).ConditionCodeDescription4 = Convert.ToString(objRow.Item("Condition_Code_Description_4"))
            strctTransaction.REApprovalCondition(intCount).ConditionType = Convert.ToString(objRow.Item("Condition_Type"))
            strctTransaction.REApprovalCondition(intCount).CRNumber = Convert.ToString(objRow.Item("CR_Number"))
            strctTransaction.REApprovalCondition(intCount).JobNumber = Convert.ToString(objRow.Item("Job_Number"))
            strctTransaction.REApprovalCondition(intCount).SequenceNumber = Convert.ToInt32(objRow.Item("Sequence_Number"))
            strctTransaction.REApprovalCondition(intCount).TaskID = Convert.ToString(objRow.Item("Task_ID"))
            strctTransaction.REApprovalCondition(intCount).TimeStamp = If(IsDBNull(objRow.Item("Time_Stamp")), CalnoRixConstant.MinDate, Convert.ToDateTime(objRow.Item("Time_Stamp")))
            strctTransaction.REApprovalCondition(intCount).UserID = Convert.ToString(objRow.Item("User_ID"))
            intCount = intCount + 1
        Next

        objDataSet = Nothing
        objDataSet = New DataSet
        intCount = 0


        ' 4.0.0.0 (X2016.06.26)
        ' Approval Condition SCA
        dcApprovalCondition = New PermitApprovalConditionDC()
        objDataSet = dcApprovalCondition.LoadRecords(strJobNumber, strCRNumber, strUserID, "SCA")
        dcApprovalCondition = Nothing
        ' As with the other groups, zero SCA rows give an empty SCApprovalCondition array.
        ReDim strctTransaction.SCApprovalCondition(objDataSet.Tables(0).Rows.Count - 1)
        ' 4.0.0.0 (X2016.06.26)
        For Each objRow As DataRow In objDataSet.Tables(0).Rows
            ' 4.0.0.0 (X2016.06.26)
            strctTransaction.SCApprovalCondition(intCount).AgencyCode = Convert.ToString(objRow.Item("Agency_Code"))
            ' The same non-null rule applies to SCA rows for Complete_Indicator and
            ' Sequence_Number.
            strctTransaction.SCApprovalCondition(intCount).CompleteIndicator = Convert.ToBoolean(objRow.Item("Complete_Indicator"))
            strctTransaction.SCApprovalCondition(intCount).ConditionCodeDescription1 = Convert.ToString(objRow.Item("Condition_Code_Description_1"))
            strctTransaction.SCApprovalCondition(intCount).ConditionCodeDescription2 = Convert.ToString(objRow.Item("Condition_Code_Description_2"))
            strctTransaction.SCApprovalCondition(intCount).ConditionCodeDescription3 = Convert.ToString(objRow.Item("Condition_Code_Description_3"))
            strctTransaction.SCApprovalCondition(intCount).ConditionCodeDescription4 = Convert.ToString(objRow.Item("Condition_Code_Description_4"))
            strctTransaction.SCApprovalCondition(intCount).ConditionType = Convert.ToString(objRow.Item("Condition_Type"))
            strctTransaction.SCApprovalCondition(intCount).CRNumber = Convert.ToString(objRow.Item("CR_Number"))
            strctTransaction.SCApprovalCondition(intCount).JobNumber = Convert.ToString(objRow.Item("Job_Number"))
            strctTransaction.SCApprovalCondition(intCount).SequenceNumber = Convert.ToInt32(objRow.Item("Sequence_Number"))
            strctTransaction.SCApprovalCondition(intCount).TaskID = Convert.ToString(objRow.Item("Task_ID"))
            strctTransaction.SCApprovalCondition(intCount).TimeStamp = If(IsDBNull(objRow.Item("Time_Stamp")), CalnoRixConstant.MinDate, Convert.ToDateTime(objRow.Item("Time_Stamp")))
            strctTransaction.SCApprovalCondition(intCount).UserID = Convert.ToString(objRow.Item("User_ID"))
            intCount = intCount + 1
        Next

        objDataSet = Nothing
        objDataSet = New DataSet
        ' When no permit row matched, the returned structure still has default header fields but
        ' holds whatever condition rows the three lookups found.
        intCount = 0

        ' 4.0.0.0 (X2016.06.06)
        Return strctTransaction

    End Function

End Class
