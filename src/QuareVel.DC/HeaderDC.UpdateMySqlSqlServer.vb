Imports System.Windows.Forms
Imports QuareVel.Shared
Imports TradEConnectDC
Imports CalnoRix.Utilities
Imports Business.Rules.Base
Imports MySql.Data.MySqlClient
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures

Partial Public Class HeaderDC
    Inherits MarshalByRefObject
    Implements IHeader

#Region "Header Update"
    ''' <summary>
    ''' Writes the edited header back to its row in TTEC_TED_HEADER through MySQL, inside the
    ''' caller's open transaction tr. The caller owns tr; this method never commits or rolls it
    ''' back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As MySqlTransaction, ByVal sHeader As structHeader, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements IHeader.Update
        Dim cmdSQL As New MySqlCommand()

        ' Copies every field of sHeader into this instance's members, and they keep these values
        ' after the call. The WHERE clause does not use the copied JobNumber, CRNumber and UserID;
        ' it uses the separate key arguments.
        JobNumber = sHeader.JobNumber
        CRNumber = sHeader.CRNumber
        UserID = sHeader.UserID
        MessageReference = sHeader.MessageReference
        UCRID = sHeader.UCRID
        UCRDate = sHeader.UCRDate
        UCRSequence = sHeader.UCRSequence
        DeclarantID = sHeader.DeclarantID
        IssuingAuthorityID = sHeader.IssuingAuthorityID
        MessageType = sHeader.MessageType
        DeclarationType = sHeader.DeclarationType
        ApplicationType = sHeader.ApplicationType
        DeclarationIndicator = sHeader.DeclarationIndicator
        PreviousPermitNumber = sHeader.PreviousPermitNumber
        CertificateAdditionalInformation1 = sHeader.CertificateAdditionalInformation1
        CertificateAdditionalInformation2 = sHeader.CertificateAdditionalInformation2
        CertificateAdditionalInformation3 = sHeader.CertificateAdditionalInformation3
        CertificateAdditionalInformation4 = sHeader.CertificateAdditionalInformation4
        CertificateAdditionalInformation5 = sHeader.CertificateAdditionalInformation5
        AdditionalRecipientID1 = sHeader.AdditionalRecipientID1
        AdditionalRecipientID2 = sHeader.AdditionalRecipientID2
        AdditionalRecipientID3 = sHeader.AdditionalRecipientID3
        BankerGuaranteeCode = sHeader.BankerGuaranteeCode
        CancellationReasonCode = sHeader.CancellationReasonCode
        StrategicGoodsIndicator = sHeader.StrategicGoodsIndicator
        SeastoreGoodsIndicator = sHeader.SeastoreGoodsIndicator
        WithCOIndicator = sHeader.WithCOIndicator
        CompleteIndicator = sHeader.CompleteIndicator
        TaskID = sHeader.TaskID
        TimeStamp = sHeader.TimeStamp

        SubmissionDatetime = sHeader.SubmissionDatetime
        DutyExemptionIndicator = sHeader.DutyExemptionIndicator

        Try
            With cmdSQL
                .Connection = tr.Connection
                .Transaction = tr
                ' Each indicator is written as 1 or 0, never as a Boolean literal. Time_Stamp
                ' always gets the current clock time, so TimeStamp copied from sHeader is not what
                ' gets saved.
                .CommandText = "UPDATE TTEC_TED_HEADER " & _
                        "SET Message_Reference = ?Message_Reference, " & _
                        "UCR_ID = ?UCR_ID, UCR_Date = ?UCR_Date, " & _
                        "UCR_Sequence = ?UCR_Sequence, Declarant_ID = ?Declarant_ID, " & _
                        "Issuing_Authority_ID = ?Issuing_Authority_ID, " & _
                        "Message_Type = ?Message_Type, " & _
                        "Declaration_Type = ?Declaration_Type, " & _
                        "Application_Type = ?Application_Type, " & _
                        "Declaration_Indicator = ?Declaration_Indicator, " & _
                        "Previous_Permit_Number = ?Previous_Permit_Number, " & _
                        "Certificate_Additional_Information_1 = ?Certificate_Additional_Information_1, " & _
                        "Certificate_Additional_Information_2 = ?Certificate_Additional_Information_2, " & _
                        "Certificate_Additional_Information_3 = ?Certificate_Additional_Information_3, " & _
                        "Certificate_Additional_Information_4 = ?Certificate_Additional_Information_4, " & _
                        "Certificate_Additional_Information_5 = ?Certificate_Additional_Information_5, " & _
                        "Additional_Recipient_ID_1 = ?Additional_Recipient_ID_1, " & _
                        "Additional_Recipient_ID_2 = ?Additional_Recipient_ID_2, " & _
                        "Additional_Recipient_ID_3 = ?Additional_Recipient_ID_3, " & _
                        "Banker_Guarantee_Code = ?Banker_Guarantee_Code, " & _
                        "Cancellation_Reason_Code = ?Cancellation_Reason_Code, " & _
                        "Strategic_Goods_Indicator = ?Strategic_Goods_Indicator, " & _
                        "Seastore_Goods_Indicator = ?Seastore_Goods_Indicator, " & _
                        "With_CO_Indicator = ?With_CO_Indicator, " & _
                        "Complete_Indicator = ?Complete_Indicator, " & _
                        "Task_ID = ?Task_ID, Time_Stamp = ?Time_Stamp, " & _
                        "Submission_Date_time = @Submission_Date_time, " & _
                        "Duty_Exemption_Indicator = @Duty_Exemption_Indicator " & _
                        " WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                .Parameters.Add("?Message_Reference", MessageReference)
                .Parameters.Add("?UCR_ID", UCRID)
                .Parameters.Add("?UCR_Date", UCRDate)
                .Parameters.Add("?UCR_Sequence", UCRSequence)
                .Parameters.Add("?Declarant_ID", DeclarantID)
                .Parameters.Add("?Issuing_Authority_ID", IssuingAuthorityID)
                .Parameters.Add("?Message_Type", MessageType)
                .Parameters.Add("?Declaration_Type", DeclarationType)
                .Parameters.Add("?Application_Type", ApplicationType)
                ' Indicator columns hold integers, so True becomes 1 and False becomes 0. The same
                ' pattern is used for the Strategic, Seastore, With CO, Complete and Duty
                ' Exemption indicators.
                If DeclarationIndicator Then
                    .Parameters.Add("?Declaration_Indicator", 1)
                Else
                    .Parameters.Add("?Declaration_Indicator", 0)
                End If
                .Parameters.Add("?Previous_Permit_Number", PreviousPermitNumber)
                .Parameters.Add("?Certificate_Additional_Information_1", CertificateAdditionalInformation1)
                .Parameters.Add("?Certificate_Additional_Information_2", CertificateAdditionalInformation2)
                .Parameters.Add("?Certificate_Additional_Information_3", CertificateAdditionalInformation3)
                .Parameters.Add("?Certificate_Additional_Information_4", CertificateAdditionalInformation4)
                .Parameters.Add("?Certificate_Additional_Information_5", CertificateAdditionalInformation5)
                .Parameters.Add("?Additional_Recipient_ID_1", AdditionalRecipientID1)
                .Parameters.Add("?Additional_Recipient_ID_2", AdditionalRecipientID2)
                .Parameters.Add("?Additional_Recipient_ID_3", AdditionalRecipientID3)
                .Parameters.Add("?Banker_Guarantee_Code", BankerGuaranteeCode)
                .Parameters.Add("?Cancellation_Reason_Code", CancellationReasonCode)
                If StrategicGoodsIndicator Then
                    .Parameters.Add("?Strategic_Goods_Indicator", 1)
                Else
                    .Parameters.Add("?Strategic_Goods_Indicator", 0)
                End If
                If SeastoreGoodsIndicator Then
                    .Parameters.Add("?Seastore_Goods_Indicator", 1)
                Else
                    .Parameters.Add("?Seastore_Goods_Indicator", 0)
                End If
                If WithCOIndicator Then
                    .Parameters.Add("?With_CO_Indicator", 1)
                Else
                    .Parameters.Add("?With_CO_Indicator", 0)
                End If
                If CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If

                ' CalnoRixConstant.MinDate() marks a header that has not been submitted yet. For
                ' that value, Submission_Date_time is stored as NULL rather than as a real date.
                If SubmissionDatetime = CalnoRixConstant.MinDate() Then
                    .Parameters.Add("?Submission_Date_time", DBNull.Value)
                Else
                    .Parameters.Add("?Submission_Date_time", SubmissionDatetime)
                End If
                If DutyExemptionIndicator Then
                    .Parameters.Add("?Duty_Exemption_Indicator", 1)
                Else
                    .Parameters.Add("?Duty_Exemption_Indicator", 0)
                End If

                ' Parameters are matched by name, not by position. These Add calls therefore do
                ' not have to follow the order of the SET list.
                .Parameters.Add("?Task_ID", TaskID)
                ' Date.Now is local time, not UTC. The saved Time_Stamp therefore follows the
                ' clock of the machine running this code.
                .Parameters.Add("?Time_Stamp", Date.Now)
                ' The key values come from the ByRef arguments, which this method does not change.
                ' If they match no row, ExecuteNonQuery changes nothing, and no error is raised
                ' because the returned row count is ignored.
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmdSQL = Nothing
        Catch eXp As MySqlException
            ' The extra LogNoPrompt entry is written only when the current Windows user is in the
            ' Administrators role. ErrorDatabase.LogException runs in every case.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(eXp)
            End If
            ' The exception is logged and rethrown, so the caller rolls back instead of committing.
            ErrorDatabase.LogException(eXp)
            Throw
        Catch ex As Exception
            ' Any exception other than the one caught above goes straight back to the caller.
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' This is the same MySQL update as above, with one more key column: Message_Type must equal
    ''' strMessageType. This overload does not implement IHeader.Update, so it can only be reached
    ''' through HeaderDC itself.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As MySqlTransaction, ByVal sHeader As structHeader, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
                        ByRef strMessageType As String) Implements IHeader.Update
        Dim cmdSQL As New MySqlCommand()

        JobNumber = sHeader.JobNumber
        CRNumber = sHeader.CRNumber
        UserID = sHeader.UserID
        MessageReference = sHeader.MessageReference
        UCRID = sHeader.UCRID
        UCRDate = sHeader.UCRDate
        UCRSequence = sHeader.UCRSequence
        DeclarantID = sHeader.DeclarantID
        IssuingAuthorityID = sHeader.IssuingAuthorityID
        MessageType = sHeader.MessageType
        DeclarationType = sHeader.DeclarationType
        ApplicationType = sHeader.ApplicationType
        DeclarationIndicator = sHeader.DeclarationIndicator
        PreviousPermitNumber = sHeader.PreviousPermitNumber
        CertificateAdditionalInformation1 = sHeader.CertificateAdditionalInformation1
        CertificateAdditionalInformation2 = sHeader.CertificateAdditionalInformation2
        CertificateAdditionalInformation3 = sHeader.CertificateAdditionalInformation3
        CertificateAdditionalInformation4 = sHeader.CertificateAdditionalInformation4
        CertificateAdditionalInformation5 = sHeader.CertificateAdditionalInformation5
        AdditionalRecipientID1 = sHeader.AdditionalRecipientID1
        AdditionalRecipientID2 = sHeader.AdditionalRecipientID2
        AdditionalRecipientID3 = sHeader.AdditionalRecipientID3
        BankerGuaranteeCode = sHeader.BankerGuaranteeCode
        CancellationReasonCode = sHeader.CancellationReasonCode
        StrategicGoodsIndicator = sHeader.StrategicGoodsIndicator
        SeastoreGoodsIndicator = sHeader.SeastoreGoodsIndicator
        WithCOIndicator = sHeader.WithCOIndicator
        CompleteIndicator = sHeader.CompleteIndicator
        TaskID = sHeader.TaskID
        TimeStamp = sHeader.TimeStamp

        SubmissionDatetime = sHeader.SubmissionDatetime
        DutyExemptionIndicator = sHeader.DutyExemptionIndicator

        Try
            With cmdSQL
                .Connection = tr.Connection
                .Transaction = tr
                ' Message_Type appears twice. The SET side writes the new value from sHeader,
                ' while ?Where_Message_Type matches the value the row holds now. For example, a
                ' row stored with type "A" can be switched to "B" by passing "A" as strMessageType
                ' and "B" in sHeader.MessageType.
                .CommandText = "UPDATE TTEC_TED_HEADER " & _
                        "SET Message_Reference = ?Message_Reference, " & _
                        "UCR_ID = ?UCR_ID, UCR_Date = ?UCR_Date, " & _
                        "UCR_Sequence = ?UCR_Sequence, Declarant_ID = ?Declarant_ID, " & _
                        "Issuing_Authority_ID = ?Issuing_Authority_ID, " & _
                        "Message_Type = ?Message_Type, " & _
                        "Declaration_Type = ?Declaration_Type, " & _
                        "Application_Type = ?Application_Type, " & _
                        "Declaration_Indicator = ?Declaration_Indicator, " & _
                        "Previous_Permit_Number = ?Previous_Permit_Number, " & _
                        "Certificate_Additional_Information_1 = ?Certificate_Additional_Information_1, " & _
                        "Certificate_Additional_Information_2 = ?Certificate_Additional_Information_2, " & _
                        "Certificate_Additional_Information_3 = ?Certificate_Additional_Information_3, " & _
                        "Certificate_Additional_Information_4 = ?Certificate_Additional_Information_4, " & _
                        "Certificate_Additional_Information_5 = ?Certificate_Additional_Information_5, " & _
                        "Additional_Recipient_ID_1 = ?Additional_Recipient_ID_1, " & _
                        "Additional_Recipient_ID_2 = ?Additional_Recipient_ID_2, " & _
                        "Additional_Recipient_ID_3 = ?Additional_Recipient_ID_3, " & _
                        "Banker_Guarantee_Code = ?Banker_Guarantee_Code, " & _
                        "Cancellation_Reason_Code = ?Cancellation_Reason_Code, " & _
                        "Strategic_Goods_Indicator = ?Strategic_Goods_Indicator, " & _
                        "Seastore_Goods_Indicator = ?Seastore_Goods_Indicator, " & _
                        "With_CO_Indicator = ?With_CO_Indicator, " & _
                        "Complete_Indicator = ?Complete_Indicator, " & _
                        "Task_ID = ?Task_ID, Time_Stamp = ?Time_Stamp, " & _
                        "Submission_Date_time = @Submission_Date_time, " & _
                        "Duty_Exemption_Indicator = @Duty_Exemption_Indicator " & _
                        " WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND " & _
                        " User_ID = ?User_ID AND Message_Type = ?Where_Message_Type)"
                .Parameters.Add("?Message_Reference", MessageReference)
                .Parameters.Add("?UCR_ID", UCRID)
                .Parameters.Add("?UCR_Date", UCRDate)
                .Parameters.Add("?UCR_Sequence", UCRSequence)
                .Parameters.Add("?Declarant_ID", DeclarantID)
                .Parameters.Add("?Issuing_Authority_ID", IssuingAuthorityID)
                ' This is the new message type to store. It is separate from ?Where_Message_Type,
                ' which selects the row.
                .Parameters.Add("?Message_Type", MessageType)
                .Parameters.Add("?Declaration_Type", DeclarationType)
                .Parameters.Add("?Application_Type", ApplicationType)
                If DeclarationIndicator Then
                    .Parameters.Add("?Declaration_Indicator", 1)
                Else
                    .Parameters.Add("?Declaration_Indicator", 0)
                End If
                .Parameters.Add("?Previous_Permit_Number", PreviousPermitNumber)
                .Parameters.Add("?Certificate_Additional_Information_1", CertificateAdditionalInformation1)
                .Parameters.Add("?Certificate_Additional_Information_2", CertificateAdditionalInformation2)
                .Parameters.Add("?Certificate_Additional_Information_3", CertificateAdditionalInformation3)
                .Parameters.Add("?Certificate_Additional_Information_4", CertificateAdditionalInformation4)
                .Parameters.Add("?Certificate_Additional_Information_5", CertificateAdditionalInformation5)
                .Parameters.Add("?Additional_Recipient_ID_1", AdditionalRecipientID1)
                .Parameters.Add("?Additional_Recipient_ID_2", AdditionalRecipientID2)
                .Parameters.Add("?Additional_Recipient_ID_3", AdditionalRecipientID3)
                .Parameters.Add("?Banker_Guarantee_Code", BankerGuaranteeCode)
                .Parameters.Add("?Cancellation_Reason_Code", CancellationReasonCode)
                If StrategicGoodsIndicator Then
                    .Parameters.Add("?Strategic_Goods_Indicator", 1)
                Else
                    .Parameters.Add("?Strategic_Goods_Indicator", 0)
                End If
                If SeastoreGoodsIndicator Then
                    .Parameters.Add("?Seastore_Goods_Indicator", 1)
                Else
                    .Parameters.Add("?Seastore_Goods_Indicator", 0)
                End If
                If WithCOIndicator Then
                    .Parameters.Add("?With_CO_Indicator", 1)
                Else
                    .Parameters.Add("?With_CO_Indicator", 0)
                End If

                If CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If

                ' As in the other MySQL overload, the MinDate() marker is stored as NULL instead
                ' of a date.
                If SubmissionDatetime = CalnoRixConstant.MinDate() Then
                    .Parameters.Add("?Submission_Date_time", DBNull.Value)
                Else
                    .Parameters.Add("?Submission_Date_time", SubmissionDatetime)
                End If
                If DutyExemptionIndicator Then
                    .Parameters.Add("?Duty_Exemption_Indicator", 1)
                Else
                    .Parameters.Add("?Duty_Exemption_Indicator", 0)
                End If

                .Parameters.Add("?Task_ID", TaskID)
                ' Time_Stamp is set from the clock at execution time, not from sHeader.TimeStamp.
                .Parameters.Add("?Time_Stamp", Date.Now)
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                ' Only rows whose stored Message_Type equals strMessageType are updated. If the
                ' stored type differs, nothing is changed and nothing is reported.
                .Parameters.Add("?Where_Message_Type", strMessageType)
                .ExecuteNonQuery()
            End With
            cmdSQL = Nothing
        Catch eXp As MySqlException
            ' Role-based extra logging, the same as in the first overload. Errors are still always
            ' sent to ErrorDatabase.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(eXp)
            End If
            ' As in the first overload, the exception is logged and rethrown.
            ErrorDatabase.LogException(eXp)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' This is the SQL Server version of the header update, using SqlClient and @-named parameters
    ''' inside the caller's SqlTransaction. Unlike the MySQL overloads, it also shows a message box
    ''' when a database error occurs.
    ''' </summary>
    <CLSCompliant(False)> _
     Public Sub Update(ByVal tr As SqlClient.SqlTransaction, ByVal sHeader As structHeader, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements IHeader.Update
        Dim cmdSQL As New SqlClient.SqlCommand()

        ' This copies the header into instance members, the same as in the MySQL overloads. The
        ' row is still found through strJobNumber, strCRNumber and strUserID.
        JobNumber = sHeader.JobNumber
        CRNumber = sHeader.CRNumber
        UserID = sHeader.UserID
        MessageReference = sHeader.MessageReference
        UCRID = sHeader.UCRID
        UCRDate = sHeader.UCRDate
        UCRSequence = sHeader.UCRSequence
        DeclarantID = sHeader.DeclarantID
        IssuingAuthorityID = sHeader.IssuingAuthorityID
        MessageType = sHeader.MessageType
        DeclarationType = sHeader.DeclarationType
        ApplicationType = sHeader.ApplicationType
        DeclarationIndicator = sHeader.DeclarationIndicator
        PreviousPermitNumber = sHeader.PreviousPermitNumber
        CertificateAdditionalInformation1 = sHeader.CertificateAdditionalInformation1
        CertificateAdditionalInformation2 = sHeader.CertificateAdditionalInformation2
        CertificateAdditionalInformation3 = sHeader.CertificateAdditionalInformation3
        CertificateAdditionalInformation4 = sHeader.CertificateAdditionalInformation4
        CertificateAdditionalInformation5 = sHeader.CertificateAdditionalInformation5
        AdditionalRecipientID1 = sHeader.AdditionalRecipientID1
        AdditionalRecipientID2 = sHeader.AdditionalRecipientID2
        AdditionalRecipientID3 = sHeader.AdditionalRecipientID3
        BankerGuaranteeCode = sHeader.BankerGuaranteeCode
        CancellationReasonCode = sHeader.CancellationReasonCode
        StrategicGoodsIndicator = sHeader.StrategicGoodsIndicator
        SeastoreGoodsIndicator = sHeader.SeastoreGoodsIndicator
        WithCOIndicator = sHeader.WithCOIndicator
        CompleteIndicator = sHeader.CompleteIndicator
        TaskID = sHeader.TaskID
        TimeStamp = sHeader.TimeStamp

        SubmissionDatetime = sHeader.SubmissionDatetime
        DutyExemptionIndicator = sHeader.DutyExemptionIndicator

        Try
            With cmdSQL
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_HEADER " & _
                        "SET Message_Reference = @Message_Reference, " & _
                        "UCR_ID = @UCR_ID, UCR_Date = @UCR_Date, " & _
                        "UCR_Sequence = @UCR_Sequence, Declarant_ID = @Declarant_ID, " & _
                        "Issuing_Authority_ID = @Issuing_Authority_ID, " & _
                        "Message_Type = @Message_Type, " & _
                        "Declaration_Type = @Declaration_Type, " & _
                        "Application_Type = @Application_Type, " & _
                        "Declaration_Indicator = @Declaration_Indicator, " & _
                        "Previous_Permit_Number = @Previous_Permit_Number, " & _
                        "Certificate_Additional_Information_1 = @Certificate_Additional_Information_1, " & _
                        "Certificate_Additional_Information_2 = @Certificate_Additional_Information_2, " & _
                        "Certificate_Additional_Information_3 = @Certificate_Additional_Information_3, " & _
                        "Certificate_Additional_Information_4 = @Certificate_Additional_Information_4, " & _
                        "Certificate_Additional_Information_5 = @Certificate_Additional_Information_5, " & _
                        "Additional_Recipient_ID_1 = @Additional_Recipient_ID_1, " & _
                        "Additional_Recipient_ID_2 = @Additional_Recipient_ID_2, " & _
                        "Additional_Recipient_ID_3 = @Additional_Recipient_ID_3, " & _
                        "Banker_Guarantee_Code = @Banker_Guarantee_Code, " & _
                        "Cancellation_Reason_Code = @Cancellation_Reason_Code, " & _
                        "Strategic_Goods_Indicator = @Strategic_Goods_Indicator, " & _
                        "Seastore_Goods_Indicator = @Seastore_Goods_Indicator, " & _
                        "With_CO_Indicator = @With_CO_Indicator, " & _
                        "Complete_Indicator = @Complete_Indicator, " & _
                        "Task_ID = @Task_ID, Time_Stamp = @Time_Stamp, " & _
                        "Submission_Date_time = @Submission_Date_time, " & _
                        "Duty_Exemption_Indicator = @Duty_Exemption_Indicator " & _
                        " WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                ' AddWithValue takes the parameter type from the runtime type of each value. For
                ' example, a String member is sent as a string and an Integer 1 as an int.
                .Parameters.AddWithValue("@Message_Reference", MessageReference)
                .Parameters.AddWithValue("@UCR_ID", UCRID)
                .Parameters.AddWithValue("@UCR_Date", UCRDate)
                .Parameters.AddWithValue("@UCR_Sequence", UCRSequence)
                .Parameters.AddWithValue("@Declarant_ID", DeclarantID)
                .Parameters.AddWithValue("@Issuing_Authority_ID", IssuingAuthorityID)
                .Parameters.AddWithValue("@Message_Type", MessageType)
                .Parameters.AddWithValue("@Declaration_Type", DeclarationType)
                .Parameters.AddWithValue("@Application_Type", ApplicationType)
                ' The Boolean flag is sent as the integer 1 or 0, in the same way as in the MySQL
                ' overloads.
                If DeclarationIndicator Then
                    .Parameters.AddWithValue("@Declaration_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Declaration_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Previous_Permit_Number", PreviousPermitNumber)
                .Parameters.AddWithValue("@Certificate_Additional_Information_1", CertificateAdditionalInformation1)
                .Parameters.AddWithValue("@Certificate_Additional_Information_2", CertificateAdditionalInformation2)
                .Parameters.AddWithValue("@Certificate_Additional_Information_3", CertificateAdditionalInformation3)
                .Parameters.AddWithValue("@Certificate_Additional_Information_4", CertificateAdditionalInformation4)
                .Parameters.AddWithValue("@Certificate_Additional_Information_5", CertificateAdditionalInformation5)
                .Parameters.AddWithValue("@Additional_Recipient_ID_1", AdditionalRecipientID1)
                .Parameters.AddWithValue("@Additional_Recipient_ID_2", AdditionalRecipientID2)
                .Parameters.AddWithValue("@Additional_Recipient_ID_3", AdditionalRecipientID3)
                .Parameters.AddWithValue("@Banker_Guarantee_Code", BankerGuaranteeCode)
                .Parameters.AddWithValue("@Cancellation_Reason_Code", CancellationReasonCode)
                If StrategicGoodsIndicator Then
                    .Parameters.AddWithValue("@Strategic_Goods_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Strategic_Goods_Indicator", 0)
                End If
                If SeastoreGoodsIndicator Then
                    .Parameters.AddWithValue("@Seastore_Goods_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Seastore_Goods_Indicator", 0)
                End If
                If WithCOIndicator Then
                    .Parameters.AddWithValue("@With_CO_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@With_CO_Indicator", 0)
                End If
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                ' A header that carries the MinDate() marker is saved with a NULL submission time.
                If SubmissionDatetime = CalnoRixConstant.MinDate() Then
                    .Parameters.AddWithValue("@Submission_Date_time", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Submission_Date_time", SubmissionDatetime)
                End If
                If DutyExemptionIndicator Then
                    .Parameters.AddWithValue("@Duty_Exemption_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Duty_Exemption_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' Time_Stamp always takes the current local time, whatever TimeStamp held in
                ' sHeader.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                ' These three values identify the row to update; sHeader's own key fields do not.
                ' If they match no row, nothing happens and no error is raised.
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmdSQL = Nothing
        Catch eXp As SqlClient.SqlException
            ' The message is looked up by the "SQLEXPRESS" key and the error number as text. For
            ' example, Number 547 is looked up as "547".
            mstrErrorMessage = "" : mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", eXp.Number.ToString())
            ' A blank or whitespace-only lookup result falls back to the generic text, so the user
            ' always sees some message. MessageBox.Show blocks until the dialog is closed.
            If Len(mstrErrorMessage.Trim()) = 0 Then
                MessageBox.Show("Header - Database SQL General Error.  Error has been logged.", _
                                "Update Header")
            Else
                MessageBox.Show("Header - " & mstrErrorMessage, "Update Header")
            End If
            ' An extra log entry is written for members of the Administrators role, and
            ' ErrorDatabase logs the error for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(eXp)
            End If
            ' After the user has been shown the message and the error is logged, it is rethrown,
            ' so the caller rolls back instead of committing.
            ErrorDatabase.LogException(eXp)
            Throw
        Catch ex As Exception
            ' Exceptions that are not SqlException reach the caller without a message box or
            ' logging.
            Throw ex
        End Try
    End Sub
#End Region
End Class
