Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports TradEConnectDC
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports CalnoRix.Utilities
Imports System.Data.SQLite

Partial Public Class HeaderDC
    Inherits MarshalByRefObject
    Implements IHeader

#Region " Load for SQLExpress "
    ' #################################################
    ' ########### Load (For SQLExpress)
    ' #################################################
    <CLSCompliant(False)>
    Public Function Load(tr As SqlTransaction, _
              strJobNumber As String, strCRNumber As String, _
              strUserID As String, strMessageType As String) As structHeader Implements IHeader.Load

        Dim cmd As New SqlCommand()
        Dim adapter As New SqlDataAdapter(cmd)
        Dim dt As New DataSet()

        ' Assigned before the query, so the function always returns a structHeader. When no row
        ' matches, none of its fields are set here.
        Load = New structHeader

        Try
            With cmd
                .Connection = tr.Connection
                ' A SqlCommand on a connection that has a pending transaction must be enlisted in
                ' that transaction, or SqlClient refuses to execute it.
                .Transaction = tr
                ' WITH(NOLOCK) reads rows that other transactions have not committed yet and does
                ' not wait on their locks, so the header returned can reflect work that is later
                ' rolled back. Equality on Message_Type never matches a NULL column, so headers
                ' with no message type are never found by this overload.
                .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK)" & _
                               " WHERE (Job_Number = @Job_Number" & _
                               " AND CR_Number = @CR_Number" & _
                               " AND User_ID = @User_ID" & _
                               " AND Message_Type = @Message_Type)"

                ' The values are sent as parameters, not spliced into the SQL text, so quotes
                ' inside job or reference numbers need no escaping.
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Message_Type", strMessageType)
            End With

            ' The transaction's connection is already open, so Fill uses it and leaves it open.
            ' Opening and closing the connection stays with whoever owns the transaction.
            adapter.Fill(dt)
            cmd = Nothing
        Catch ex As SqlException
            mstrErrorMessage = ""
            ' The user-facing text is looked up by the "SQLEXPRESS" key and the SQL Server error
            ' number. A blank result falls back to the generic message below.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Header - Database SQL General Error.  Error has been logged.", "Load Header")
            Else
                MessageBox.Show("Header - " & mstrErrorMessage, "Load Header")
            End If
            ' Only administrators get the extra LogNoPrompt record. ErrorDatabase.LogException
            ' runs for every caught database error, whatever the user's role.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try

        ' Only the first matching row is copied. If several rows share the same key, there is no
        ' ORDER BY, so which one wins is up to the database. With no matching row, the caller gets
        ' the structHeader created at the start.
        If dt.Tables.Count > 0 AndAlso dt.Tables(0).Rows.Count > 0 Then
            ' SELECT * feeds these lookups by column name, so every column named below must exist
            ' in TTEC_TED_HEADER; a missing or renamed column makes Item throw ArgumentException.
            With dt.Tables(0).Rows(0)
                ' Convert.ToString turns DBNull into an empty string, so NULL text columns arrive
                ' as "" and never as Nothing.
                Load.JobNumber = Convert.ToString(.Item("Job_Number"))
                Load.CRNumber = Convert.ToString(.Item("CR_Number"))
                Load.UserID = Convert.ToString(.Item("User_ID"))
                Load.MessageReference = Convert.ToString(.Item("Message_Reference"))
                Load.UCRID = Convert.ToString(.Item("UCR_ID"))
                Load.UCRDate = Convert.ToString(.Item("UCR_Date"))
                Load.UCRSequence = Convert.ToString(.Item("UCR_Sequence"))
                Load.DeclarantID = Convert.ToString(.Item("Declarant_ID"))
                Load.IssuingAuthorityID = Convert.ToString(.Item("Issuing_Authority_ID"))
                Load.MessageType = Convert.ToString(.Item("Message_Type"))
                Load.DeclarationType = Convert.ToString(.Item("Declaration_Type"))
                Load.ApplicationType = Convert.ToString(.Item("Application_Type"))
                ' Convert.ToBoolean throws on DBNull, so each nullable indicator is tested first
                ' and a NULL reads as False.
                If IsDBNull(.Item("Declaration_Indicator")) = True Then
                    Load.DeclarationIndicator = False
                Else
                    Load.DeclarationIndicator = Convert.ToBoolean(.Item("Declaration_Indicator"))
                End If
                Load.PreviousPermitNumber = Convert.ToString(.Item("Previous_Permit_Number"))
                Load.CertificateAdditionalInformation1 = Convert.ToString(.Item("Certificate_Additional_Information_1"))
                Load.CertificateAdditionalInformation2 = Convert.ToString(.Item("Certificate_Additional_Information_2"))
                Load.CertificateAdditionalInformation3 = Convert.ToString(.Item("Certificate_Additional_Information_3"))
                Load.CertificateAdditionalInformation4 = Convert.ToString(.Item("Certificate_Additional_Information_4"))
                Load.CertificateAdditionalInformation5 = Convert.ToString(.Item("Certificate_Additional_Information_5"))
                Load.AdditionalRecipientID1 = Convert.ToString(.Item("Additional_Recipient_ID_1"))
                Load.AdditionalRecipientID2 = Convert.ToString(.Item("Additional_Recipient_ID_2"))
                Load.AdditionalRecipientID3 = Convert.ToString(.Item("Additional_Recipient_ID_3"))
                Load.BankerGuaranteeCode = Convert.ToString(.Item("Banker_Guarantee_Code"))
                Load.CancellationReasonCode = Convert.ToString(.Item("Cancellation_Reason_Code"))
                If IsDBNull(.Item("Strategic_Goods_Indicator")) = True Then
                    Load.StrategicGoodsIndicator = False
                Else
                    Load.StrategicGoodsIndicator = Convert.ToBoolean(.Item("Strategic_Goods_Indicator"))
                End If
                If IsDBNull(.Item("Seastore_Goods_Indicator")) = True Then
                    Load.SeastoreGoodsIndicator = False
                Else
                    Load.SeastoreGoodsIndicator = Convert.ToBoolean(.Item("Seastore_Goods_Indicator"))
                End If
                If IsDBNull(.Item("With_CO_Indicator")) = True Then
                    Load.WithCOIndicator = False
                Else
                    Load.WithCOIndicator = Convert.ToBoolean(.Item("With_CO_Indicator"))
                End If
                If IsDBNull(.Item("Complete_Indicator")) = True Then
                    Load.CompleteIndicator = False
                Else
                    Load.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                Load.TaskID = Convert.ToString(.Item("Task_ID"))
                ' Convert.ToDateTime cannot take DBNull either, so a NULL time becomes
                ' CalnoRixConstant.MinDate rather than Nothing.
                If IsDBNull(.Item("Time_Stamp")) = True Then
                    Load.TimeStamp = CalnoRixConstant.MinDate
                Else
                    Load.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
                If IsDBNull(.Item("Submission_Date_time")) = True Then
                    Load.SubmissionDatetime = CalnoRixConstant.MinDate
                Else
                    Load.SubmissionDatetime = Convert.ToDateTime(.Item("Submission_Date_time"))
                End If
                If IsDBNull(.Item("Duty_Exemption_Indicator")) = True Then
                    Load.DutyExemptionIndicator = False
                Else
                    Load.DutyExemptionIndicator = Convert.ToBoolean(.Item("Duty_Exemption_Indicator"))
                End If
            End With
        End If

        dt = Nothing

    End Function


#End Region

#Region " Load for SQLite "
    ' #################################################
    ' ########### Load (For SQLite)
    ' #################################################
    <CLSCompliant(False)>
    Public Function Load(tr As SQLiteTransaction, strJobNumber As String, strCRNumber As String, strUserID As String) As structHeader Implements IHeader.Load

        ' This overload does not filter on Message_Type. It returns the first header for the job
        ' number, reference number and user, whatever its message type.
        Dim cmd As New SQLiteCommand()
        Dim adapter As New SQLiteDataAdapter(cmd)
        Dim dt As New DataSet()

        Load = New structHeader

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                ' SQLite has no table hints, so this query has no NOLOCK and reads within the
                ' caller's transaction as it stands.
                .CommandText = "SELECT * FROM TTEC_TED_HEADER " & _
                               "WHERE (Job_Number = @Job_Number " & _
                               "AND CR_Number = @CR_Number " & _
                               "AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With

            adapter.Fill(dt)
            cmd = Nothing
        Catch ex As SQLiteException
            ' SQLite errors show the provider's own message, unlike the SQL Server overload, which
            ' looks up its text by error number.
            MessageBox.Show("Header - " & ex.Message, "Load Header")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try

        ' As in the SQL Server overload, only the first matching row is used, and no match leaves
        ' the fresh structHeader.
        If dt.Tables.Count > 0 AndAlso dt.Tables(0).Rows.Count > 0 Then
            With dt.Tables(0).Rows(0)
                Load.JobNumber = Convert.ToString(.Item("Job_Number"))
                Load.CRNumber = Convert.ToString(.Item("CR_Number"))
                Load.UserID = Convert.ToString(.Item("User_ID"))
                Load.MessageReference = Convert.ToString(.Item("Message_Reference"))
                Load.UCRID = Convert.ToString(.Item("UCR_ID"))
                Load.UCRDate = Convert.ToString(.Item("UCR_Date"))
                Load.UCRSequence = Convert.ToString(.Item("UCR_Sequence"))
                Load.DeclarantID = Convert.ToString(.Item("Declarant_ID"))
                Load.IssuingAuthorityID = Convert.ToString(.Item("Issuing_Authority_ID"))
                Load.MessageType = Convert.ToString(.Item("Message_Type"))
                Load.DeclarationType = Convert.ToString(.Item("Declaration_Type"))
                Load.ApplicationType = Convert.ToString(.Item("Application_Type"))
                ' NULL indicators read as False and NULL dates as CalnoRixConstant.MinDate, the
                ' same mapping as the SQL Server overload, so callers see identical values from
                ' either database.
                If IsDBNull(.Item("Declaration_Indicator")) = True Then
                    Load.DeclarationIndicator = False
                Else
                    Load.DeclarationIndicator = Convert.ToBoolean(.Item("Declaration_Indicator"))
                End If
                Load.PreviousPermitNumber = Convert.ToString(.Item("Previous_Permit_Number"))
                Load.CertificateAdditionalInformation1 = Convert.ToString(.Item("Certificate_Additional_Information_1"))
                Load.CertificateAdditionalInformation2 = Convert.ToString(.Item("Certificate_Additional_Information_2"))
                Load.CertificateAdditionalInformation3 = Convert.ToString(.Item("Certificate_Additional_Information_3"))
                Load.CertificateAdditionalInformation4 = Convert.ToString(.Item("Certificate_Additional_Information_4"))
                Load.CertificateAdditionalInformation5 = Convert.ToString(.Item("Certificate_Additional_Information_5"))
                Load.AdditionalRecipientID1 = Convert.ToString(.Item("Additional_Recipient_ID_1"))
                Load.AdditionalRecipientID2 = Convert.ToString(.Item("Additional_Recipient_ID_2"))
                Load.AdditionalRecipientID3 = Convert.ToString(.Item("Additional_Recipient_ID_3"))
                Load.BankerGuaranteeCode = Convert.ToString(.Item("Banker_Guarantee_Code"))
                Load.CancellationReasonCode = Convert.ToString(.Item("Cancellation_Reason_Code"))
                If IsDBNull(.Item("Strategic_Goods_Indicator")) = True Then
                    Load.StrategicGoodsIndicator = False
                Else
                    Load.StrategicGoodsIndicator = Convert.ToBoolean(.Item("Strategic_Goods_Indicator"))
                End If
                If IsDBNull(.Item("Seastore_Goods_Indicator")) = True Then
                    Load.SeastoreGoodsIndicator = False
                Else
                    Load.SeastoreGoodsIndicator = Convert.ToBoolean(.Item("Seastore_Goods_Indicator"))
                End If
                If IsDBNull(.Item("With_CO_Indicator")) = True Then
                    Load.WithCOIndicator = False
                Else
                    Load.WithCOIndicator = Convert.ToBoolean(.Item("With_CO_Indicator"))
                End If
                If IsDBNull(.Item("Complete_Indicator")) = True Then
                    Load.CompleteIndicator = False
                Else
                    Load.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                Load.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) = True Then
                    Load.TimeStamp = CalnoRixConstant.MinDate
                Else
                    Load.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If

                If IsDBNull(.Item("Submission_Date_time")) = True Then
                    Load.SubmissionDatetime = CalnoRixConstant.MinDate
                Else
                    Load.SubmissionDatetime = Convert.ToDateTime(.Item("Submission_Date_time"))
                End If

                If IsDBNull(.Item("Duty_Exemption_Indicator")) = True Then
                    Load.DutyExemptionIndicator = False
                Else
                    Load.DutyExemptionIndicator = Convert.ToBoolean(.Item("Duty_Exemption_Indicator"))
                End If
            End With
        End If

        dt = Nothing

    End Function


#End Region

#Region " Load for SQLite with MessageType "
    ' #################################################
    ' ########### Load For SQLite With MessageType
    ' #################################################
    <CLSCompliant(False)>
    Public Function Load(tr As SQLiteTransaction, _
                  strJobNumber As String, strCRNumber As String, _
                  strUserID As String, strMessageType As String) As structHeader Implements IHeader.Load

        ' Same lookup as the overload above, narrowed by Message_Type. A header whose Message_Type
        ' is NULL is never matched here.
        Dim cmd As New SQLiteCommand()
        Dim adapter As New SQLiteDataAdapter(cmd)
        Dim dt As New DataSet()

        Load = New structHeader

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_HEADER " & _
                               "WHERE (Job_Number = @Job_Number " & _
                               "AND CR_Number = @CR_Number " & _
                               "AND User_ID = @User_ID " & _
                               "AND Message_Type = @Message_Type)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Message_Type", strMessageType)
            End With

            adapter.Fill(dt)
            cmd = Nothing
        Catch ex As SQLiteException
            ' The error is shown and logged like in the other SQLite overload. Other exception
            ' types go back to the caller.
            MessageBox.Show("Header - " & ex.Message, "Load Header")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            Call ErrorDatabase.LogException(ex)
        Catch ex As Exception
            Throw ex
        End Try

        ' Only the first matching row is copied. With no match, the caller gets the structHeader
        ' created above.
        If dt.Tables.Count > 0 AndAlso dt.Tables(0).Rows.Count > 0 Then
            With dt.Tables(0).Rows(0)
                Load.JobNumber = Convert.ToString(.Item("Job_Number"))
                Load.CRNumber = Convert.ToString(.Item("CR_Number"))
                Load.UserID = Convert.ToString(.Item("User_ID"))
                Load.MessageReference = Convert.ToString(.Item("Message_Reference"))
                Load.UCRID = Convert.ToString(.Item("UCR_ID"))
                Load.UCRDate = Convert.ToString(.Item("UCR_Date"))
                Load.UCRSequence = Convert.ToString(.Item("UCR_Sequence"))
                Load.DeclarantID = Convert.ToString(.Item("Declarant_ID"))
                Load.IssuingAuthorityID = Convert.ToString(.Item("Issuing_Authority_ID"))
                Load.MessageType = Convert.ToString(.Item("Message_Type"))
                Load.DeclarationType = Convert.ToString(.Item("Declaration_Type"))
                Load.ApplicationType = Convert.ToString(.Item("Application_Type"))
                If IsDBNull(.Item("Declaration_Indicator")) = True Then
                    Load.DeclarationIndicator = False
                Else
                    Load.DeclarationIndicator = Convert.ToBoolean(.Item("Declaration_Indicator"))
                End If
                Load.PreviousPermitNumber = Convert.ToString(.Item("Previous_Permit_Number"))
                Load.CertificateAdditionalInformation1 = Convert.ToString(.Item("Certificate_Additional_Information_1"))
                Load.CertificateAdditionalInformation2 = Convert.ToString(.Item("Certificate_Additional_Information_2"))
                Load.CertificateAdditionalInformation3 = Convert.ToString(.Item("Certificate_Additional_Information_3"))
                Load.CertificateAdditionalInformation4 = Convert.ToString(.Item("Certificate_Additional_Information_4"))
                Load.CertificateAdditionalInformation5 = Convert.ToString(.Item("Certificate_Additional_Information_5"))
                Load.AdditionalRecipientID1 = Convert.ToString(.Item("Additional_Recipient_ID_1"))
                Load.AdditionalRecipientID2 = Convert.ToString(.Item("Additional_Recipient_ID_2"))
                Load.AdditionalRecipientID3 = Convert.ToString(.Item("Additional_Recipient_ID_3"))
                Load.BankerGuaranteeCode = Convert.ToString(.Item("Banker_Guarantee_Code"))
                Load.CancellationReasonCode = Convert.ToString(.Item("Cancellation_Reason_Code"))
                If IsDBNull(.Item("Strategic_Goods_Indicator")) = True Then
                    Load.StrategicGoodsIndicator = False
                Else
                    Load.StrategicGoodsIndicator = Convert.ToBoolean(.Item("Strategic_Goods_Indicator"))
                End If
                If IsDBNull(.Item("Seastore_Goods_Indicator")) = True Then
                    Load.SeastoreGoodsIndicator = False
                Else
                    Load.SeastoreGoodsIndicator = Convert.ToBoolean(.Item("Seastore_Goods_Indicator"))
                End If
                If IsDBNull(.Item("With_CO_Indicator")) = True Then
                    Load.WithCOIndicator = False
                Else
                    Load.WithCOIndicator = Convert.ToBoolean(.Item("With_CO_Indicator"))
                End If
                If IsDBNull(.Item("Complete_Indicator")) = True Then
                    Load.CompleteIndicator = False
                Else
                    Load.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                Load.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) = True Then
                    Load.TimeStamp = CalnoRixConstant.MinDate
                Else
                    Load.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If

                If IsDBNull(.Item("Submission_Date_time")) = True Then
                    Load.SubmissionDatetime = CalnoRixConstant.MinDate
                Else
                    Load.SubmissionDatetime = Convert.ToDateTime(.Item("Submission_Date_time"))
                End If

                If IsDBNull(.Item("Duty_Exemption_Indicator")) = True Then
                    Load.DutyExemptionIndicator = False
                Else
                    Load.DutyExemptionIndicator = Convert.ToBoolean(.Item("Duty_Exemption_Indicator"))
                End If
            End With
        End If

        dt = Nothing

    End Function


#End Region

End Class
