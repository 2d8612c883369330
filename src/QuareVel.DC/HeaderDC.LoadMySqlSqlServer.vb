Imports System.Convert
Imports System.Windows.Forms
Partial Public Class HeaderDC
    Inherits System.MarshalByRefObject
#Region " Member Variables "

#End Region

#Region " Methods "
    ''' <summary>
    ''' Loads the header identified by job number, CR number and user from MySQL, within the
    ''' caller's transaction.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As QuareVel.Shared.Structures.structHeader Implements QuareVel.Shared.Interfaces.IHeader.Load
        Dim objCmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim objAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter(objCmd)
        Dim dsTemp As New DataSet
        Dim structTemp As New QuareVel.Shared.Structures.structHeader
        Try
            With objCmd
                ' The read runs inside the caller's transaction, so rows written earlier in the
                ' same transaction are visible. The caller owns tr and its connection; nothing
                ' here commits, rolls back or closes them.
                .Connection = tr.Connection
                .Transaction = tr
                ' The ?name placeholders are MySql.Data parameter syntax, and the values are sent
                ' as parameters, not spliced into the text. Matching is by equality, so an
                ' argument of Nothing matches no row.
                .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With
            objAdapter.Fill(dsTemp)
            objCmd = Nothing
        Catch SQLExcept As MySql.Data.MySqlClient.MySqlException
            ' Only administrators get the prompt-free local log entry. LogException below records
            ' every caught SQL Server error regardless of role.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
            End If
            TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
        Catch exThrown As Exception
            ' Any other exception goes on to the caller, which decides what happens to the
            ' transaction.
            Throw exThrown
        End Try

        ' When no row matches, the structure is returned as it was created, with every field at
        ' its default. Callers cannot tell a missing header from an empty one by the return value
        ' alone.
        If dsTemp.Tables.Count > 0 AndAlso dsTemp.Tables(0).Rows.Count > 0 Then
            ' Only the first row is read. The query has no ORDER BY, so if several rows match,
            ' which one is used is not fixed.
            With dsTemp.Tables(0).Rows(0)
                ' Convert.ToString turns DBNull into an empty string, so NULL text columns come
                ' back as "" and never as Nothing. Each name passed to Item must be a column
                ' returned by SELECT *. A renamed or dropped column throws ArgumentException here.
                structTemp.JobNumber = Convert.ToString(.Item("Job_Number"))
                structTemp.CRNumber = Convert.ToString(.Item("CR_Number"))
                structTemp.UserID = Convert.ToString(.Item("User_ID"))

                structTemp.MessageReference = Convert.ToString(.Item("Message_Reference"))
                structTemp.UCRID = Convert.ToString(.Item("UCR_ID"))
                structTemp.UCRDate = Convert.ToString(.Item("UCR_Date"))
                structTemp.UCRSequence = Convert.ToString(.Item("UCR_Sequence"))
                structTemp.DeclarantID = Convert.ToString(.Item("Declarant_ID"))
                structTemp.IssuingAuthorityID = Convert.ToString(.Item("Issuing_Authority_ID"))
                structTemp.MessageType = Convert.ToString(.Item("Message_Type"))
                structTemp.DeclarationType = Convert.ToString(.Item("Declaration_Type"))
                structTemp.ApplicationType = Convert.ToString(.Item("Application_Type"))
                ' Convert.ToBoolean throws on DBNull, so each indicator is checked first and a
                ' NULL column reads as False. A stored value must be a Boolean or a number, where
                ' zero is False. Text other than True or False throws.
                If IsDBNull(.Item("Declaration_Indicator")) Then
                    structTemp.DeclarationIndicator = False ' mod 2007.06.19
                Else
                    structTemp.DeclarationIndicator = Convert.ToBoolean(.Item("Declaration_Indicator")) ' mod 2007.06.19
                End If
                structTemp.PreviousPermitNumber = Convert.ToString(.Item("Previous_Permit_Number"))
                structTemp.CertificateAdditionalInformation1 = Convert.ToString(.Item("Certificate_Additional_Information_1"))
                structTemp.CertificateAdditionalInformation2 = Convert.ToString(.Item("Certificate_Additional_Information_2"))
                structTemp.CertificateAdditionalInformation3 = Convert.ToString(.Item("Certificate_Additional_Information_3"))
                structTemp.CertificateAdditionalInformation4 = Convert.ToString(.Item("Certificate_Additional_Information_4"))

                structTemp.CertificateAdditionalInformation5 = Convert.ToString(.Item("Certificate_Additional_Information_5"))
                structTemp.AdditionalRecipientID1 = Convert.ToString(.Item("Additional_Recipient_ID_1"))
                structTemp.AdditionalRecipientID2 = Convert.ToString(.Item("Additional_Recipient_ID_2"))


                structTemp.AdditionalRecipientID3 = Convert.ToString(.Item("Additional_Recipient_ID_3"))
                structTemp.BankerGuaranteeCode = Convert.ToString(.Item("Banker_Guarantee_Code"))
                structTemp.CancellationReasonCode = Convert.ToString(.Item("Cancellation_Reason_Code"))
                ' mod 2007.06.19 - start
                If IsDBNull(.Item("Seastore_Goods_Indicator")) Then
                    structTemp.SeastoreGoodsIndicator = False
                Else
                    structTemp.SeastoreGoodsIndicator = Convert.ToBoolean(.Item("Seastore_Goods_Indicator"))
                End If
                If IsDBNull(.Item("Strategic_Goods_Indicator")) Then
                    structTemp.StrategicGoodsIndicator = False
                Else
                    structTemp.StrategicGoodsIndicator = Convert.ToBoolean(.Item("Strategic_Goods_Indicator"))
                End If
                If IsDBNull(.Item("With_CO_Indicator")) Then
                    structTemp.WithCOIndicator = False
                Else
                    structTemp.WithCOIndicator = Convert.ToBoolean(.Item("With_CO_Indicator"))
                End If

                If IsDBNull(.Item("Complete_Indicator")) Then
                    structTemp.CompleteIndicator = False
                Else
                    structTemp.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                ' mod 2007.06.19 - end
                structTemp.TaskID = Convert.ToString(.Item("Task_ID"))
                ' 20090320 - Problem with UTC
                If IsDBNull(.Item("Time_Stamp")) Then
                    ' Convert.ToDateTime throws on DBNull, so a NULL time stamp becomes
                    ' CalnoRixConstant.MinDate rather than Nothing. Callers should test against
                    ' that constant to detect a missing value.
                    structTemp.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    structTemp.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If

                If IsDBNull(.Item("Submission_Date_time")) Then
                    structTemp.SubmissionDatetime = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    structTemp.SubmissionDatetime = Convert.ToDateTime(.Item("Submission_Date_time"))
                End If
                ' 2007.04.25 - start
                If IsDBNull(.Item("Duty_Exemption_Indicator")) Then
                    structTemp.DutyExemptionIndicator = False
                Else
                    structTemp.DutyExemptionIndicator = Convert.ToBoolean(.Item("Duty_Exemption_Indicator"))
                End If
                ' 2007.04.25 - end
            End With
        End If
        dsTemp = Nothing
        Return structTemp
    End Function
    ''' <summary>
    ''' Works like the three-key overload, but also filters on Message_Type so that only a header of
    ''' that message type is returned.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As QuareVel.Shared.Structures.structHeader Implements QuareVel.Shared.Interfaces.IHeader.Load
        Dim objCmd As New MySql.Data.MySqlClient.MySqlCommand
        Dim objAdapter As New MySql.Data.MySqlClient.MySqlDataAdapter(objCmd)
        Dim dsTemp As New DataSet
        Dim structTemp As New QuareVel.Shared.Structures.structHeader
        Try
            With objCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_HEADER WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Message_Type", strMessageType)
            End With
            objAdapter.Fill(dsTemp)
            objCmd = Nothing
        Catch SQLExcept As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
            End If
            TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
        Catch exThrown As Exception
            Throw exThrown
        End Try

        ' Uses the same column-to-field mapping and NULL defaults as the three-key MySQL overload.
        ' A change to one mapping should be made in all three.
        If dsTemp.Tables.Count > 0 AndAlso dsTemp.Tables(0).Rows.Count > 0 Then
            With dsTemp.Tables(0).Rows(0)
                structTemp.JobNumber = Convert.ToString(.Item("Job_Number"))
                structTemp.CRNumber = Convert.ToString(.Item("CR_Number"))
                structTemp.UserID = Convert.ToString(.Item("User_ID"))

                structTemp.MessageReference = Convert.ToString(.Item("Message_Reference"))
                structTemp.UCRID = Convert.ToString(.Item("UCR_ID"))
                structTemp.UCRDate = Convert.ToString(.Item("UCR_Date"))
                structTemp.UCRSequence = Convert.ToString(.Item("UCR_Sequence"))
                structTemp.DeclarantID = Convert.ToString(.Item("Declarant_ID"))
                structTemp.IssuingAuthorityID = Convert.ToString(.Item("Issuing_Authority_ID"))
                structTemp.MessageType = Convert.ToString(.Item("Message_Type"))
                structTemp.DeclarationType = Convert.ToString(.Item("Declaration_Type"))
                structTemp.ApplicationType = Convert.ToString(.Item("Application_Type"))
                If IsDBNull(.Item("Declaration_Indicator")) Then
                    structTemp.DeclarationIndicator = False ' mod 2007.06.19
                Else
                    structTemp.DeclarationIndicator = Convert.ToBoolean(.Item("Declaration_Indicator")) ' mod 2007.06.19
                End If
                structTemp.PreviousPermitNumber = Convert.ToString(.Item("Previous_Permit_Number"))
                structTemp.CertificateAdditionalInformation1 = Convert.ToString(.Item("Certificate_Additional_Information_1"))
                structTemp.CertificateAdditionalInformation2 = Convert.ToString(.Item("Certificate_Additional_Information_2"))
                structTemp.CertificateAdditionalInformation3 = Convert.ToString(.Item("Certificate_Additional_Information_3"))
                structTemp.CertificateAdditionalInformation4 = Convert.ToString(.Item("Certificate_Additional_Information_4"))

                structTemp.CertificateAdditionalInformation5 = Convert.ToString(.Item("Certificate_Additional_Information_5"))
                structTemp.AdditionalRecipientID1 = Convert.ToString(.Item("Additional_Recipient_ID_1"))
                structTemp.AdditionalRecipientID2 = Convert.ToString(.Item("Additional_Recipient_ID_2"))



                structTemp.AdditionalRecipientID3 = Convert.ToString(.Item("Additional_Recipient_ID_3"))
                structTemp.BankerGuaranteeCode = Convert.ToString(.Item("Banker_Guarantee_Code"))
                structTemp.CancellationReasonCode = Convert.ToString(.Item("Cancellation_Reason_Code"))
                ' mod 2007.06.19 - start
                If IsDBNull(.Item("Seastore_Goods_Indicator")) Then
                    structTemp.SeastoreGoodsIndicator = False
                Else
                    structTemp.SeastoreGoodsIndicator = Convert.ToBoolean(.Item("Seastore_Goods_Indicator"))
                End If
                If IsDBNull(.Item("Strategic_Goods_Indicator")) Then
                    structTemp.StrategicGoodsIndicator = False
                Else
                    structTemp.StrategicGoodsIndicator = Convert.ToBoolean(.Item("Strategic_Goods_Indicator"))
                End If
                If IsDBNull(.Item("With_CO_Indicator")) Then
                    structTemp.WithCOIndicator = False
                Else
                    structTemp.WithCOIndicator = Convert.ToBoolean(.Item("With_CO_Indicator"))
                End If

                If IsDBNull(.Item("Complete_Indicator")) Then
                    structTemp.CompleteIndicator = False
                Else
                    structTemp.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                ' mod 2007.06.19 - end
                structTemp.TaskID = Convert.ToString(.Item("Task_ID"))

                ' 20090320 - Problem with UTC
                If IsDBNull(.Item("Time_Stamp")) Then
                    structTemp.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    structTemp.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If

                If IsDBNull(.Item("Submission_Date_time")) Then
                    structTemp.SubmissionDatetime = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    structTemp.SubmissionDatetime = Convert.ToDateTime(.Item("Submission_Date_time"))
                End If
                ' 2007.04.25 - start
                If IsDBNull(.Item("Duty_Exemption_Indicator")) Then
                    structTemp.DutyExemptionIndicator = False
                Else
                    structTemp.DutyExemptionIndicator = Convert.ToBoolean(.Item("Duty_Exemption_Indicator"))
                End If
                ' 2007.04.25 - end
            End With
        End If
        dsTemp = Nothing
        Return structTemp
    End Function

    ''' <summary>
    ''' SQL Server version of the three-key load. Unlike the MySQL overloads, it shows a message box
    ''' on a SQL error before logging it.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As QuareVel.Shared.Structures.structHeader Implements QuareVel.Shared.Interfaces.IHeader.Load
        Dim objCmd As New SqlClient.SqlCommand
        Dim objAdapter As New SqlClient.SqlDataAdapter(objCmd)
        Dim dsTemp As New DataSet
        Dim structTemp As New QuareVel.Shared.Structures.structHeader
        Try
            With objCmd
                ' SqlClient refuses to run a command on a connection that has a pending
                ' transaction unless the command is given that transaction.
                .Connection = tr.Connection
                .Transaction = tr
                ' WITH(NOLOCK) reads without taking shared locks. The header may therefore include
                ' changes from another transaction that is not committed and may still roll back.
                .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            objAdapter.Fill(dsTemp)
            objCmd = Nothing
        Catch SQLExcept As System.Data.SqlClient.SqlException
            mstrErrorMessage = ""
            ' The server error number is looked up in the message table under "SQLEXPRESS". A
            ' blank result falls back to the generic text below.
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLExcept.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                ' This shows a modal dialog from the data layer, so the call must run where a
                ' message box can be displayed, and it waits for the user.
                MessageBox.Show("Header - Database SQL General Error.  Error has been logged.", "Load Header")
            Else
                MessageBox.Show("Header - " & mstrErrorMessage, "Load Header")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLExcept)
            End If
            TradEConnectDC.ErrorDatabase.LogException(SQLExcept)
        Catch exThrown As Exception
            Throw exThrown
        End Try
        ' When a row exists, the fields are filled exactly as in the MySQL overloads. Only the
        ' order of the indicator checks differs, which has no effect on the result.
        If dsTemp.Tables.Count > 0 AndAlso dsTemp.Tables(0).Rows.Count > 0 Then
            With dsTemp.Tables(0).Rows(0)
                structTemp.JobNumber = Convert.ToString(.Item("Job_Number"))
                structTemp.CRNumber = Convert.ToString(.Item("CR_Number"))
                structTemp.UserID = Convert.ToString(.Item("User_ID"))

                structTemp.MessageReference = Convert.ToString(.Item("Message_Reference"))
                structTemp.UCRID = Convert.ToString(.Item("UCR_ID"))
                structTemp.UCRDate = Convert.ToString(.Item("UCR_Date"))
                structTemp.UCRSequence = Convert.ToString(.Item("UCR_Sequence"))
                structTemp.DeclarantID = Convert.ToString(.Item("Declarant_ID"))
                structTemp.IssuingAuthorityID = Convert.ToString(.Item("Issuing_Authority_ID"))
                structTemp.MessageType = Convert.ToString(.Item("Message_Type"))
                structTemp.DeclarationType = Convert.ToString(.Item("Declaration_Type"))
                structTemp.ApplicationType = Convert.ToString(.Item("Application_Type"))
                If IsDBNull(.Item("Declaration_Indicator")) Then
                    structTemp.DeclarationIndicator = False ' mod 2007.06.19
                Else
                    structTemp.DeclarationIndicator = Convert.ToBoolean(.Item("Declaration_Indicator")) ' mod 2007.06.19
                End If
                structTemp.PreviousPermitNumber = Convert.ToString(.Item("Previous_Permit_Number"))
                structTemp.CertificateAdditionalInformation1 = Convert.ToString(.Item("Certificate_Additional_Information_1"))
                structTemp.CertificateAdditionalInformation2 = Convert.ToString(.Item("Certificate_Additional_Information_2"))
                structTemp.CertificateAdditionalInformation3 = Convert.ToString(.Item("Certificate_Additional_Information_3"))
                structTemp.CertificateAdditionalInformation4 = Convert.ToString(.Item("Certificate_Additional_Information_4"))

                structTemp.CertificateAdditionalInformation5 = Convert.ToString(.Item("Certificate_Additional_Information_5"))
                structTemp.AdditionalRecipientID1 = Convert.ToString(.Item("Additional_Recipient_ID_1"))
                structTemp.AdditionalRecipientID2 = Convert.ToString(.Item("Additional_Recipient_ID_2"))


                structTemp.AdditionalRecipientID3 = Convert.ToString(.Item("Additional_Recipient_ID_3"))
                structTemp.BankerGuaranteeCode = Convert.ToString(.Item("Banker_Guarantee_Code"))
                structTemp.CancellationReasonCode = Convert.ToString(.Item("Cancellation_Reason_Code"))
                ' mod 2007.06.19 - start
                If IsDBNull(.Item("Strategic_Goods_Indicator")) Then
                    structTemp.StrategicGoodsIndicator = False
                Else
                    structTemp.StrategicGoodsIndicator = Convert.ToBoolean(.Item("Strategic_Goods_Indicator"))
                End If
                If IsDBNull(.Item("Seastore_Goods_Indicator")) Then
                    structTemp.SeastoreGoodsIndicator = False
                Else
                    structTemp.SeastoreGoodsIndicator = Convert.ToBoolean(.Item("Seastore_Goods_Indicator"))
                End If
                If IsDBNull(.Item("With_CO_Indicator")) Then
                    structTemp.WithCOIndicator = False
                Else
                    structTemp.WithCOIndicator = Convert.ToBoolean(.Item("With_CO_Indicator"))
                End If
                If IsDBNull(.Item("Complete_Indicator")) Then
                    structTemp.CompleteIndicator = False
                Else
                    structTemp.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                ' mod 2007.06.19 - end
                structTemp.TaskID = Convert.ToString(.Item("Task_ID"))

                ' 20090320 - Problem with UTC
                If IsDBNull(.Item("Time_Stamp")) Then
                    structTemp.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    structTemp.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If

                If IsDBNull(.Item("Submission_Date_time")) Then
                    structTemp.SubmissionDatetime = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    structTemp.SubmissionDatetime = Convert.ToDateTime(.Item("Submission_Date_time"))
                End If
                ' 2007.04.25 - start
                If IsDBNull(.Item("Duty_Exemption_Indicator")) Then
                    structTemp.DutyExemptionIndicator = False
                Else
                    structTemp.DutyExemptionIndicator = Convert.ToBoolean(.Item("Duty_Exemption_Indicator"))
                End If
                ' 2007.04.25 - end
            End With
        End If
        dsTemp = Nothing
        Return structTemp
    End Function
#End Region

End Class
