Imports CalnoRix.Utilities
Imports QuareVel.Shared
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces
Imports Business.Rules.Base
Imports Business.Rules.Extension
Imports TradEConnectDC
Imports TradEConnectShared
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports MySql.Data
Imports MySql.Data.MySqlClient

Partial Public Class HeaderDC
    Inherits MarshalByRefObject
    Implements IHeader

#Region "IHeader Members"

    ''' <summary>
    ''' Inserts one header row into TTEC_TED_HEADER on the caller's MySQL transaction. This method
    ''' never commits or rolls back; the caller owns the transaction and the connection, and the
    ''' connection must be open. The header fields are copied onto this object before the insert, so
    ''' they hold the last header passed in even when the insert fails.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Save(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal sHeader As structHeader) Implements IHeader.Save
        Dim sqlComm As New MySql.Data.MySqlClient.MySqlCommand

        ' Attributes
        Me.JobNumber = sHeader.JobNumber
        Me.CRNumber = sHeader.CRNumber
        Me.UserID = sHeader.UserID
        Me.MessageReference = sHeader.MessageReference
        Me.UCRID = sHeader.UCRID
        Me.UCRDate = sHeader.UCRDate
        Me.UCRSequence = sHeader.UCRSequence
        Me.DeclarantID = sHeader.DeclarantID
        Me.IssuingAuthorityID = sHeader.IssuingAuthorityID
        Me.MessageType = sHeader.MessageType
        Me.DeclarationType = sHeader.DeclarationType
        Me.ApplicationType = sHeader.ApplicationType
        Me.DeclarationIndicator = sHeader.DeclarationIndicator
        Me.PreviousPermitNumber = sHeader.PreviousPermitNumber
        Me.CertificateAdditionalInformation1 = sHeader.CertificateAdditionalInformation1
        Me.CertificateAdditionalInformation2 = sHeader.CertificateAdditionalInformation2
        Me.CertificateAdditionalInformation3 = sHeader.CertificateAdditionalInformation3
        Me.CertificateAdditionalInformation4 = sHeader.CertificateAdditionalInformation4
        Me.CertificateAdditionalInformation5 = sHeader.CertificateAdditionalInformation5
        Me.AdditionalRecipientID1 = sHeader.AdditionalRecipientID1
        Me.AdditionalRecipientID2 = sHeader.AdditionalRecipientID2
        Me.AdditionalRecipientID3 = sHeader.AdditionalRecipientID3
        Me.BankerGuaranteeCode = sHeader.BankerGuaranteeCode
        Me.CancellationReasonCode = sHeader.CancellationReasonCode
        Me.StrategicGoodsIndicator = sHeader.StrategicGoodsIndicator
        Me.SeastoreGoodsIndicator = sHeader.SeastoreGoodsIndicator
        Me.WithCOIndicator = sHeader.WithCOIndicator
        Me.CompleteIndicator = sHeader.CompleteIndicator
        Me.TaskID = sHeader.TaskID
        Me.TimeStamp = sHeader.TimeStamp
        Me.SubmissionDatetime = sHeader.SubmissionDatetime
        Me.DutyExemptionIndicator = sHeader.DutyExemptionIndicator

        Try
            With sqlComm
                ' The command is enlisted on the transaction's connection so the insert commits or
                ' rolls back with the rest of the caller's work.
                .Connection = tr.Connection()
                .Transaction = tr
                ' The column list and the VALUES list both hold 32 entries in the same order. A
                ' column added to one list must be added to the other, and a parameter must be
                ' added below, or the insert fails. MySQL placeholders here use the ? prefix.
                .CommandText = "INSERT INTO TTEC_TED_HEADER ( Job_Number, CR_Number, User_ID, Message_Reference, UCR_ID, UCR_Date," & _
                               " UCR_Sequence, Declarant_ID, Issuing_Authority_ID, Message_Type, Declaration_Type, Application_Type," & _
                               " Declaration_Indicator, Previous_Permit_Number, Certificate_Additional_Information_1," & _
                               " Certificate_Additional_Information_2, Certificate_Additional_Information_3," & _
                               " Certificate_Additional_Information_4, Certificate_Additional_Information_5," & _
                               " Additional_Recipient_ID_1, Additional_Recipient_ID_2, Additional_Recipient_ID_3," & _
                               " Banker_Guarantee_Code, Cancellation_Reason_Code, Strategic_Goods_Indicator," & _
                               " Seastore_Goods_Indicator, With_CO_Indicator, Complete_Indicator, Task_ID," & _
                               " Time_Stamp, Submission_Date_time, Duty_Exemption_Indicator)" & _
                               " VALUES ( ?Job_Number, ?CR_Number, ?User_ID, ?Message_Reference, ?UCR_ID, ?UCR_Date," & _
                               " ?UCR_Sequence, ?Declarant_ID, ?Issuing_Authority_ID, ?Message_Type, ?Declaration_Type, ?Application_Type," & _
                               " ?Declaration_Indicator, ?Previous_Permit_Number, ?Certificate_Additional_Information_1," & _
                               " ?Certificate_Additional_Information_2, ?Certificate_Additional_Information_3," & _
                               " ?Certificate_Additional_Information_4, ?Certificate_Additional_Information_5," & _
                               " ?Additional_Recipient_ID_1, ?Additional_Recipient_ID_2, ?Additional_Recipient_ID_3," & _
                               " ?Banker_Guarantee_Code, ?Cancellation_Reason_Code, ?Strategic_Goods_Indicator," & _
                               " ?Seastore_Goods_Indicator, ?With_CO_Indicator, ?Complete_Indicator, ?Task_ID," & _
                               " ?Time_Stamp, ?Submission_Date_time, ?Duty_Exemption_Indicator)"

                ' Parameters are bound by name, so the order they are added in does not matter.
                ' Each name must match its placeholder in CommandText exactly, prefix included, or
                ' that placeholder gets no value.
                .Parameters.Add("?Job_Number", Me.JobNumber)
                .Parameters.Add("?CR_Number", Me.CRNumber)
                .Parameters.Add("?User_ID", Me.UserID)
                .Parameters.Add("?Message_Reference", Me.MessageReference)
                .Parameters.Add("?UCR_ID", Me.UCRID)
                .Parameters.Add("?UCR_Date", Me.UCRDate)
                .Parameters.Add("?UCR_Sequence", Me.UCRSequence)
                .Parameters.Add("?Declarant_ID", Me.DeclarantID)
                .Parameters.Add("?Issuing_Authority_ID", Me.IssuingAuthorityID)
                .Parameters.Add("?Message_Type", Me.MessageType)
                .Parameters.Add("?Declaration_Type", Me.DeclarationType)
                .Parameters.Add("?Application_Type", Me.ApplicationType)
                ' Yes/no flags are written as integers 1 and 0 in all three database versions.
                ' Anything reading these columns must treat them as 0/1 rather than as a native
                ' boolean.
                If Me.DeclarationIndicator = True Then
                    .Parameters.Add("?Declaration_Indicator", 1)
                Else
                    .Parameters.Add("?Declaration_Indicator", 0)
                End If
                .Parameters.Add("?Previous_Permit_Number", Me.PreviousPermitNumber)
                .Parameters.Add("?Certificate_Additional_Information_1", Me.CertificateAdditionalInformation1)
                .Parameters.Add("?Certificate_Additional_Information_2", Me.CertificateAdditionalInformation2)
                .Parameters.Add("?Certificate_Additional_Information_3", Me.CertificateAdditionalInformation3)
                .Parameters.Add("?Certificate_Additional_Information_4", Me.CertificateAdditionalInformation4)
                .Parameters.Add("?Certificate_Additional_Information_5", Me.CertificateAdditionalInformation5)
                .Parameters.Add("?Additional_Recipient_ID_1", Me.AdditionalRecipientID1)
                .Parameters.Add("?Additional_Recipient_ID_2", Me.AdditionalRecipientID2)
                .Parameters.Add("?Additional_Recipient_ID_3", Me.AdditionalRecipientID3)
                .Parameters.Add("?Banker_Guarantee_Code", Me.BankerGuaranteeCode)
                .Parameters.Add("?Cancellation_Reason_Code", Me.CancellationReasonCode)
                If Me.StrategicGoodsIndicator = True Then
                    .Parameters.Add("?Strategic_Goods_Indicator", 1)
                Else
                    .Parameters.Add("?Strategic_Goods_Indicator", 0)
                End If
                If Me.SeastoreGoodsIndicator = True Then
                    .Parameters.Add("?Seastore_Goods_Indicator", 1)
                Else
                    .Parameters.Add("?Seastore_Goods_Indicator", 0)
                End If
                If Me.WithCOIndicator = True Then
                    .Parameters.Add("?With_CO_Indicator", 1)
                Else
                    .Parameters.Add("?With_CO_Indicator", 0)
                End If
                If Me.CompleteIndicator = True Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", Me.TaskID)
                ' The stored Time_Stamp is this machine's local clock at insert time, not
                ' sHeader.TimeStamp. The value copied into Me.TimeStamp above is not written, so
                ' the row and the object can hold different times.
                .Parameters.Add("?Time_Stamp", Date.Now())
                ' Only an exact match with CalnoRixConstant.MinDate is stored as NULL, meaning no
                ' submission time. Any other date, however early, is written as a real submission
                ' time.
                If Me.SubmissionDatetime = CalnoRixConstant.MinDate Then
                    .Parameters.Add("?Submission_Date_time", DBNull.Value)
                Else
                    .Parameters.Add("?Submission_Date_time", Me.SubmissionDatetime)
                End If
                If Me.DutyExemptionIndicator = True Then
                    .Parameters.Add("?Duty_Exemption_Indicator", 1)
                Else
                    .Parameters.Add("?Duty_Exemption_Indicator", 0)
                End If

                ' The row is written inside the caller's transaction. Other connections cannot see
                ' it until the caller commits, and a rollback removes it.
                .ExecuteNonQuery()
            End With
            sqlComm = Nothing
        Catch ex As MySqlException
            ' The extra event log entry is written only when the Windows user is in the local
            ' Administrators role. ErrorDatabase.LogException below runs for every user. This
            ' handler logs and then rethrows, so the caller rolls back instead of committing.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw
        End Try

    End Sub

    ''' <summary>
    ''' SQL Server version of Save. The statement and the rules match the MySQL version, but
    ''' placeholders use the @ prefix.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Save(ByVal tr As SqlClient.SqlTransaction, ByVal sHeader As structHeader) Implements IHeader.Save
        Dim sqlComm As New SqlClient.SqlCommand

        ' Attributes
        Me.JobNumber = sHeader.JobNumber
        Me.CRNumber = sHeader.CRNumber
        Me.UserID = sHeader.UserID
        Me.MessageReference = sHeader.MessageReference
        Me.UCRID = sHeader.UCRID
        Me.UCRDate = sHeader.UCRDate
        Me.UCRSequence = sHeader.UCRSequence
        Me.DeclarantID = sHeader.DeclarantID
        Me.IssuingAuthorityID = sHeader.IssuingAuthorityID
        Me.MessageType = sHeader.MessageType
        Me.DeclarationType = sHeader.DeclarationType
        Me.ApplicationType = sHeader.ApplicationType
        Me.DeclarationIndicator = sHeader.DeclarationIndicator
        Me.PreviousPermitNumber = sHeader.PreviousPermitNumber
        Me.CertificateAdditionalInformation1 = sHeader.CertificateAdditionalInformation1
        Me.CertificateAdditionalInformation2 = sHeader.CertificateAdditionalInformation2
        Me.CertificateAdditionalInformation3 = sHeader.CertificateAdditionalInformation3
        Me.CertificateAdditionalInformation4 = sHeader.CertificateAdditionalInformation4
        Me.CertificateAdditionalInformation5 = sHeader.CertificateAdditionalInformation5
        Me.AdditionalRecipientID1 = sHeader.AdditionalRecipientID1
        Me.AdditionalRecipientID2 = sHeader.AdditionalRecipientID2
        Me.AdditionalRecipientID3 = sHeader.AdditionalRecipientID3
        Me.BankerGuaranteeCode = sHeader.BankerGuaranteeCode
        Me.CancellationReasonCode = sHeader.CancellationReasonCode
        Me.StrategicGoodsIndicator = sHeader.StrategicGoodsIndicator
        Me.SeastoreGoodsIndicator = sHeader.SeastoreGoodsIndicator
        Me.WithCOIndicator = sHeader.WithCOIndicator
        Me.CompleteIndicator = sHeader.CompleteIndicator
        Me.TaskID = sHeader.TaskID
        Me.TimeStamp = sHeader.TimeStamp
        Me.SubmissionDatetime = sHeader.SubmissionDatetime
        Me.DutyExemptionIndicator = sHeader.DutyExemptionIndicator

        Try
            With sqlComm
                .Connection = tr.Connection()
                ' The command must be given the transaction explicitly. SqlClient refuses to run a
                ' command on a connection with a pending local transaction unless that transaction
                ' is set on the command.
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_HEADER ( Job_Number, CR_Number, User_ID, Message_Reference, UCR_ID, UCR_Date," & _
                               " UCR_Sequence, Declarant_ID, Issuing_Authority_ID, Message_Type, Declaration_Type, Application_Type," & _
                               " Declaration_Indicator, Previous_Permit_Number, Certificate_Additional_Information_1," & _
                               " Certificate_Additional_Information_2, Certificate_Additional_Information_3," & _
                               " Certificate_Additional_Information_4, Certificate_Additional_Information_5," & _
                               " Additional_Recipient_ID_1, Additional_Recipient_ID_2, Additional_Recipient_ID_3," & _
                               " Banker_Guarantee_Code, Cancellation_Reason_Code, Strategic_Goods_Indicator," & _
                               " Seastore_Goods_Indicator, With_CO_Indicator, Complete_Indicator, Task_ID," & _
                               " Time_Stamp, Submission_Date_time, Duty_Exemption_Indicator)" & _
                               " VALUES ( @Job_Number, @CR_Number, @User_ID, @Message_Reference, @UCR_ID, @UCR_Date," & _
                               " @UCR_Sequence, @Declarant_ID, @Issuing_Authority_ID, @Message_Type, @Declaration_Type, @Application_Type," & _
                               " @Declaration_Indicator, @Previous_Permit_Number, @Certificate_Additional_Information_1," & _
                               " @Certificate_Additional_Information_2, @Certificate_Additional_Information_3," & _
                               " @Certificate_Additional_Information_4, @Certificate_Additional_Information_5," & _
                               " @Additional_Recipient_ID_1, @Additional_Recipient_ID_2, @Additional_Recipient_ID_3," & _
                               " @Banker_Guarantee_Code, @Cancellation_Reason_Code, @Strategic_Goods_Indicator," & _
                               " @Seastore_Goods_Indicator, @With_CO_Indicator, @Complete_Indicator, @Task_ID," & _
                               " @Time_Stamp, @Submission_Date_time, @Duty_Exemption_Indicator)"

                ' AddWithValue takes the database type from the runtime type of each value.
                ' Changing a property's .NET type changes the type sent to SQL Server.
                .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                .Parameters.AddWithValue("@User_ID", Me.UserID)
                .Parameters.AddWithValue("@Message_Reference", Me.MessageReference)
                .Parameters.AddWithValue("@UCR_ID", Me.UCRID)
                .Parameters.AddWithValue("@UCR_Date", Me.UCRDate)
                .Parameters.AddWithValue("@UCR_Sequence", Me.UCRSequence)
                .Parameters.AddWithValue("@Declarant_ID", Me.DeclarantID)
                .Parameters.AddWithValue("@Issuing_Authority_ID", Me.IssuingAuthorityID)
                .Parameters.AddWithValue("@Message_Type", Me.MessageType)
                .Parameters.AddWithValue("@Declaration_Type", Me.DeclarationType)
                .Parameters.AddWithValue("@Application_Type", Me.ApplicationType)
                ' This flag is written as 1 or 0, the same as in the MySQL and SQLite versions, so
                ' rows from each database read alike.
                If Me.DeclarationIndicator = True Then
                    .Parameters.AddWithValue("@Declaration_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Declaration_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Previous_Permit_Number", Me.PreviousPermitNumber)
                .Parameters.AddWithValue("@Certificate_Additional_Information_1", Me.CertificateAdditionalInformation1)
                .Parameters.AddWithValue("@Certificate_Additional_Information_2", Me.CertificateAdditionalInformation2)
                .Parameters.AddWithValue("@Certificate_Additional_Information_3", Me.CertificateAdditionalInformation3)
                .Parameters.AddWithValue("@Certificate_Additional_Information_4", Me.CertificateAdditionalInformation4)
                .Parameters.AddWithValue("@Certificate_Additional_Information_5", Me.CertificateAdditionalInformation5)
                .Parameters.AddWithValue("@Additional_Recipient_ID_1", Me.AdditionalRecipientID1)
                .Parameters.AddWithValue("@Additional_Recipient_ID_2", Me.AdditionalRecipientID2)
                .Parameters.AddWithValue("@Additional_Recipient_ID_3", Me.AdditionalRecipientID3)
                .Parameters.AddWithValue("@Banker_Guarantee_Code", Me.BankerGuaranteeCode)
                .Parameters.AddWithValue("@Cancellation_Reason_Code", Me.CancellationReasonCode)
                If Me.StrategicGoodsIndicator = True Then
                    .Parameters.AddWithValue("@Strategic_Goods_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Strategic_Goods_Indicator", 0)
                End If
                If Me.SeastoreGoodsIndicator = True Then
                    .Parameters.AddWithValue("@Seastore_Goods_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Seastore_Goods_Indicator", 0)
                End If
                If Me.WithCOIndicator = True Then
                    .Parameters.AddWithValue("@With_CO_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@With_CO_Indicator", 0)
                End If
                If Me.CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                ' The time comes from this client's clock, not from the database server. Rows
                ' saved from different machines are only as consistent as their clocks.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now())
                ' A header that is not yet submitted is marked by the MinDate value and stored as
                ' NULL, not as that date.
                If Me.SubmissionDatetime = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Submission_Date_time", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Submission_Date_time", Me.SubmissionDatetime)
                End If
                If Me.DutyExemptionIndicator = True Then
                    .Parameters.AddWithValue("@Duty_Exemption_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Duty_Exemption_Indicator", 0)
                End If

                .ExecuteNonQuery()
            End With
            sqlComm = Nothing
        Catch ex As SqlException
            ' This handler logs the error and rethrows it, so the caller shows it once and rolls
            ' back instead of committing without the header row.
            ' The administrator check only controls the extra event log entry; the error database
            ' entry is written for everyone.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' SQLite version of Save. It inserts the same 32 columns with @ placeholders, and the caller
    ''' owns the transaction as in the other versions.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Save(ByVal tr As SQLiteTransaction, ByVal sHeader As structHeader) Implements IHeader.Save
        Dim sqlComm As New SQLiteCommand

        ' Attributes
        Me.JobNumber = sHeader.JobNumber
        Me.CRNumber = sHeader.CRNumber
        Me.UserID = sHeader.UserID
        Me.MessageReference = sHeader.MessageReference
        Me.UCRID = sHeader.UCRID
        Me.UCRDate = sHeader.UCRDate
        Me.UCRSequence = sHeader.UCRSequence
        Me.DeclarantID = sHeader.DeclarantID
        Me.IssuingAuthorityID = sHeader.IssuingAuthorityID
        Me.MessageType = sHeader.MessageType
        Me.DeclarationType = sHeader.DeclarationType
        Me.ApplicationType = sHeader.ApplicationType
        Me.DeclarationIndicator = sHeader.DeclarationIndicator
        Me.PreviousPermitNumber = sHeader.PreviousPermitNumber
        Me.CertificateAdditionalInformation1 = sHeader.CertificateAdditionalInformation1
        Me.CertificateAdditionalInformation2 = sHeader.CertificateAdditionalInformation2
        Me.CertificateAdditionalInformation3 = sHeader.CertificateAdditionalInformation3
        Me.CertificateAdditionalInformation4 = sHeader.CertificateAdditionalInformation4
        Me.CertificateAdditionalInformation5 = sHeader.CertificateAdditionalInformation5
        Me.AdditionalRecipientID1 = sHeader.AdditionalRecipientID1
        Me.AdditionalRecipientID2 = sHeader.AdditionalRecipientID2
        Me.AdditionalRecipientID3 = sHeader.AdditionalRecipientID3
        Me.BankerGuaranteeCode = sHeader.BankerGuaranteeCode
        Me.CancellationReasonCode = sHeader.CancellationReasonCode
        Me.StrategicGoodsIndicator = sHeader.StrategicGoodsIndicator
        Me.SeastoreGoodsIndicator = sHeader.SeastoreGoodsIndicator
        Me.WithCOIndicator = sHeader.WithCOIndicator
        Me.CompleteIndicator = sHeader.CompleteIndicator
        Me.TaskID = sHeader.TaskID
        Me.TimeStamp = sHeader.TimeStamp
        Me.SubmissionDatetime = sHeader.SubmissionDatetime
        Me.DutyExemptionIndicator = sHeader.DutyExemptionIndicator

        Try
            With sqlComm
                ' The command runs on the transaction's own connection so that it takes part in
                ' that transaction.
                .Connection = tr.Connection()
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_HEADER ( Job_Number, CR_Number, User_ID, Message_Reference, UCR_ID, UCR_Date," & _
                               " UCR_Sequence, Declarant_ID, Issuing_Authority_ID, Message_Type, Declaration_Type, Application_Type," & _
                               " Declaration_Indicator, Previous_Permit_Number, Certificate_Additional_Information_1," & _
                               " Certificate_Additional_Information_2, Certificate_Additional_Information_3," & _
                               " Certificate_Additional_Information_4, Certificate_Additional_Information_5," & _
                               " Additional_Recipient_ID_1, Additional_Recipient_ID_2, Additional_Recipient_ID_3," & _
                               " Banker_Guarantee_Code, Cancellation_Reason_Code, Strategic_Goods_Indicator," & _
                               " Seastore_Goods_Indicator, With_CO_Indicator, Complete_Indicator, Task_ID," & _
                               " Time_Stamp, Submission_Date_time, Duty_Exemption_Indicator)" & _
                               " VALUES ( @Job_Number, @CR_Number, @User_ID, @Message_Reference, @UCR_ID, @UCR_Date," & _
                               " @UCR_Sequence, @Declarant_ID, @Issuing_Authority_ID, @Message_Type, @Declaration_Type, @Application_Type," & _
                               " @Declaration_Indicator, @Previous_Permit_Number, @Certificate_Additional_Information_1," & _
                               " @Certificate_Additional_Information_2, @Certificate_Additional_Information_3," & _
                               " @Certificate_Additional_Information_4, @Certificate_Additional_Information_5," & _
                               " @Additional_Recipient_ID_1, @Additional_Recipient_ID_2, @Additional_Recipient_ID_3," & _
                               " @Banker_Guarantee_Code, @Cancellation_Reason_Code, @Strategic_Goods_Indicator," & _
                               " @Seastore_Goods_Indicator, @With_CO_Indicator, @Complete_Indicator, @Task_ID," & _
                               " @Time_Stamp, @Submission_Date_time, @Duty_Exemption_Indicator)"

                .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                .Parameters.AddWithValue("@User_ID", Me.UserID)
                .Parameters.AddWithValue("@Message_Reference", Me.MessageReference)
                .Parameters.AddWithValue("@UCR_ID", Me.UCRID)
                .Parameters.AddWithValue("@UCR_Date", Me.UCRDate)
                .Parameters.AddWithValue("@UCR_Sequence", Me.UCRSequence)
                .Parameters.AddWithValue("@Declarant_ID", Me.DeclarantID)
                .Parameters.AddWithValue("@Issuing_Authority_ID", Me.IssuingAuthorityID)
                .Parameters.AddWithValue("@Message_Type", Me.MessageType)
                .Parameters.AddWithValue("@Declaration_Type", Me.DeclarationType)
                .Parameters.AddWithValue("@Application_Type", Me.ApplicationType)
                If Me.DeclarationIndicator = True Then
                    .Parameters.AddWithValue("@Declaration_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Declaration_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Previous_Permit_Number", Me.PreviousPermitNumber)
                .Parameters.AddWithValue("@Certificate_Additional_Information_1", Me.CertificateAdditionalInformation1)
                .Parameters.AddWithValue("@Certificate_Additional_Information_2", Me.CertificateAdditionalInformation2)
                .Parameters.AddWithValue("@Certificate_Additional_Information_3", Me.CertificateAdditionalInformation3)
                .Parameters.AddWithValue("@Certificate_Additional_Information_4", Me.CertificateAdditionalInformation4)
                .Parameters.AddWithValue("@Certificate_Additional_Information_5", Me.CertificateAdditionalInformation5)
                .Parameters.AddWithValue("@Additional_Recipient_ID_1", Me.AdditionalRecipientID1)
                .Parameters.AddWithValue("@Additional_Recipient_ID_2", Me.AdditionalRecipientID2)
                .Parameters.AddWithValue("@Additional_Recipient_ID_3", Me.AdditionalRecipientID3)
                .Parameters.AddWithValue("@Banker_Guarantee_Code", Me.BankerGuaranteeCode)
                .Parameters.AddWithValue("@Cancellation_Reason_Code", Me.CancellationReasonCode)
                If Me.StrategicGoodsIndicator = True Then
                    .Parameters.AddWithValue("@Strategic_Goods_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Strategic_Goods_Indicator", 0)
                End If
                If Me.SeastoreGoodsIndicator = True Then
                    .Parameters.AddWithValue("@Seastore_Goods_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Seastore_Goods_Indicator", 0)
                End If
                If Me.WithCOIndicator = True Then
                    .Parameters.AddWithValue("@With_CO_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@With_CO_Indicator", 0)
                End If
                If Me.CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                ' The row time is taken at insert, not from the header passed in.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now())
                ' Only an exact match with MinDate becomes NULL; every other date is stored.
                If Me.SubmissionDatetime = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Submission_Date_time", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Submission_Date_time", Me.SubmissionDatetime)
                End If
                If Me.DutyExemptionIndicator = True Then
                    .Parameters.AddWithValue("@Duty_Exemption_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Duty_Exemption_Indicator", 0)
                End If

                .ExecuteNonQuery()
            End With
            sqlComm = Nothing
        Catch ex As SQLiteException
            ' Like the SQL Server path, the error is logged and rethrown, so the caller shows it
            ' once and rolls back instead of committing without the header row.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

#End Region

End Class
