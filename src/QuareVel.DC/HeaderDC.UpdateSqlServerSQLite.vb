Option Strict On
Option Explicit On

Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces
Imports System.Data.SqlClient
Imports CalnoRix.Utilities
Imports CalnoRix.Utilities.CalnoRixError
Imports CalnoRix.Utilities.CalnoRixConstant
Imports TradEConnectDC.ErrorDatabase
Imports System.Data.SQLite
Imports System.Windows.Forms
Partial Public Class HeaderDC
    Inherits MarshalByRefObject
    Implements IHeader

#Region " Private variable declaration "

#End Region

#Region " Header Properties "
#If False Then ' Left out: these auto-properties repeat the validating properties of HeaderDC.vb, which are kept.
    ''' <summary>
    ''' Header fields of one application. Update overwrites all of them from the structHeader it
    ''' receives, and they keep those values after the call returns. Because the class derives from
    ''' MarshalByRefObject, a caller in another application domain works on this same instance by
    ''' reference.
    ''' </summary>
    Public Property JobNumber() As String Implements IHeader.JobNumber
    Public Property CRNumber() As String Implements IHeader.CRNumber
    Public Property UserID() As String Implements IHeader.UserID
    Public Property MessageReference() As String Implements IHeader.MessageReference
    Public Property UCRID() As String Implements IHeader.UCRID
    Public Property UCRDate() As String Implements IHeader.UCRDate
    Public Property UCRSequence() As String Implements IHeader.UCRSequence
    Public Property DeclarantID() As String Implements IHeader.DeclarantID
    Public Property IssuingAuthorityID() As String Implements IHeader.IssuingAuthorityID
    Public Property MessageType() As String Implements IHeader.MessageType
    Public Property DeclarationType() As String Implements IHeader.DeclarationType
    Public Property ApplicationType() As String Implements IHeader.ApplicationType
    Public Property DeclarationIndicator() As Boolean Implements IHeader.DeclarationIndicator
    Public Property PreviousPermitNumber() As String Implements IHeader.PreviousPermitNumber
    Public Property CertificateAdditionalInformation1() As String Implements IHeader.CertificateAdditionalInformation1
    Public Property CertificateAdditionalInformation2() As String Implements IHeader.CertificateAdditionalInformation2
    Public Property CertificateAdditionalInformation3() As String Implements IHeader.CertificateAdditionalInformation3
    Public Property CertificateAdditionalInformation4() As String Implements IHeader.CertificateAdditionalInformation4
    Public Property CertificateAdditionalInformation5() As String Implements IHeader.CertificateAdditionalInformation5
    Public Property AdditionalRecipientID1() As String Implements IHeader.AdditionalRecipientID1
    Public Property AdditionalRecipientID2() As String Implements IHeader.AdditionalRecipientID2
    Public Property AdditionalRecipientID3() As String Implements IHeader.AdditionalRecipientID3
    Public Property BankerGuaranteeCode() As String Implements IHeader.BankerGuaranteeCode
    Public Property CancellationReasonCode() As String Implements IHeader.CancellationReasonCode
    Public Property StrategicGoodsIndicator() As Boolean Implements IHeader.StrategicGoodsIndicator
    Public Property SeastoreGoodsIndicator() As Boolean Implements IHeader.SeastoreGoodsIndicator
    Public Property WithCOIndicator() As Boolean Implements IHeader.WithCOIndicator
    Public Property CompleteIndicator() As Boolean Implements IHeader.CompleteIndicator
    Public Property TaskID() As String Implements IHeader.TaskID
    Public Property TimeStamp() As Date Implements IHeader.TimeStamp
    Public Property SubmissionDatetime() As Date Implements IHeader.SubmissionDatetime
    Public Property DutyExemptionIndicator() As Boolean Implements IHeader.DutyExemptionIndicator
#End If
#End Region

#Region " Method Update "

    ''' <summary>
    ''' Updates one header record in TTEC_TED_HEADER on SQL Server inside the caller's transaction
    ''' tr. strJobNumber, strCRNumber, strUserID and strMessageType select the row, and every other
    ''' written column comes from sHeader.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As SqlTransaction, _
                    ByVal sHeader As structHeader, _
                     ByRef strJobNumber As String, _
                     ByRef strCRNumber As String, _
                     ByRef strUserID As String, _
                     ByRef strMessageType As String) Implements IHeader.Update

        Dim sqlCmd As SqlCommand = New SqlCommand

        ' Every header field is copied onto this instance before the command is built. The
        ' parameters below read these properties, so the copy must come first.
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

            With sqlCmd
                .Connection = tr.Connection
                ' SqlClient refuses to run a command on a connection with a pending local
                ' transaction unless the command's Transaction is set to that transaction, so both
                ' assignments are needed. This method never commits or rolls back; the caller owns
                ' tr and its open connection.
                .Transaction = tr

                ' The SET list never touches Job_Number, CR_Number or User_ID, so those key
                ' columns keep their stored values. The row is found through the ByRef arguments,
                ' not through sHeader. Message_Type is both set and filtered on, which is why the
                ' filter uses the separate name @Where_Message_Type. For example, a row stored
                ' with type "A" is found by strMessageType "A" and rewritten with
                ' sHeader.MessageType "B" in one statement.
                .CommandText() = "UPDATE TTEC_TED_HEADER " & _
                                 "SET Message_Reference = @Message_Reference, " & _
                                 "UCR_ID = @UCR_ID, " & _
                                 "UCR_Date = @UCR_Date, " & _
                                 "UCR_Sequence = @UCR_Sequence, " & _
                                 "Declarant_ID = @Declarant_ID, " & _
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
                                 "Task_ID = @Task_ID, " & _
                                 "Time_Stamp = @Time_Stamp, " & _
                                 "Submission_Date_time = @Submission_Date_time, " & _
                                 "Duty_Exemption_Indicator = @Duty_Exemption_Indicator  " & _
                                 "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Where_Message_Type)"

                ' Parameters bind by name, so the order of these calls need not follow the SET
                ' list; Task_ID and Time_Stamp are added last. Every string property must be
                ' non-Nothing here, because SqlClient does not send a parameter whose value is
                ' Nothing and the command then fails with a SqlException.
                .Parameters.AddWithValue("@Message_Reference", MessageReference)
                .Parameters.AddWithValue("@UCR_ID", UCRID)
                .Parameters.AddWithValue("@UCR_Date", UCRDate)
                .Parameters.AddWithValue("@UCR_Sequence", UCRSequence)
                .Parameters.AddWithValue("@Declarant_ID", DeclarantID)
                .Parameters.AddWithValue("@Issuing_Authority_ID", IssuingAuthorityID)
                .Parameters.AddWithValue("@Message_Type", MessageType)
                .Parameters.AddWithValue("@Declaration_Type", DeclarationType)
                .Parameters.AddWithValue("@Application_Type", ApplicationType)

                If Me.DeclarationIndicator Then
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

                If Me.WithCOIndicator Then
                    .Parameters.AddWithValue("@With_CO_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@With_CO_Indicator", 0)
                End If

                If Me.CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                ' A SubmissionDatetime equal to MinDate() counts as not yet submitted and is
                ' stored as NULL. Any other date is written as given.
                If Me.SubmissionDatetime = MinDate() Then
                    .Parameters.AddWithValue("@Submission_Date_time", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Submission_Date_time", Me.SubmissionDatetime)
                End If
                If Me.DutyExemptionIndicator Then
                    .Parameters.AddWithValue("@Duty_Exemption_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Duty_Exemption_Indicator", 0)
                End If

                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                ' Time_Stamp is set from the local clock at the moment of this call, in local time
                ' rather than UTC.
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                ' The key values come from the ByRef arguments, which are only read here and never
                ' assigned back.
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Where_Message_Type", strMessageType)
                ' The returned row count is ignored. If no row matches the keys, nothing changes
                ' and no error is raised.
                .ExecuteNonQuery()
            End With
            sqlCmd = Nothing

        Catch ex As SqlException
            ' A SqlException is shown and logged here and then rethrown, so the caller learns that
            ' the update failed. It still decides alone whether to commit or roll back tr.
            mstrErrorMessage = ""
            ' The SQL error number is looked up in the "SQLEXPRESS" message set. A blank result
            ' falls back to the generic text below.
            mstrErrorMessage = GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
            ' MessageBox.Show is modal, so the caller's transaction stays open until the user
            ' closes the dialog.
            If Len(mstrErrorMessage.Trim()) = 0 Then
                MessageBox.Show("Header - Database SQL General Error.  Error has been logged.", "Update Header")
            Else
                MessageBox.Show("Header - " & mstrErrorMessage, "Update Header")
            End If

            ' Only administrators also get the LogNoPrompt entry, while LogException below runs
            ' for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            LogException(ex)
            Throw

        Catch ex As Exception
            ' Exceptions other than SqlException reach the caller with no dialog and no logging
            ' here.
            Throw ex
        End Try

    End Sub


    ''' <summary>
    ''' SQLite overload without a message-type argument. It matches rows on job number, CR number
    ''' and user ID only. The transaction tr and its connection belong to the caller, and nothing
    ''' here commits or rolls back.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As SQLiteTransaction, _
                      ByVal sHeader As structHeader, _
                      ByRef strJobNumber As String, _
                      ByRef strCRNumber As String, _
                      ByRef strUserID As String) _
                Implements IHeader.Update

        Dim SQLiteCmd As SQLiteCommand = New SQLiteCommand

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

            With SQLiteCmd
                ' As with SQL Server, the command is enlisted in the caller's transaction, so its
                ' write commits or rolls back together with the caller's other statements.
                .Connection = tr.Connection
                .Transaction = tr

                ' This WHERE has no Message_Type term, so every row with the given job number, CR
                ' number and user ID is rewritten, whatever message type it holds.
                .CommandText() = "UPDATE TTEC_TED_HEADER " & _
                                 "SET Message_Reference = @Message_Reference, " & _
                                 "UCR_ID = @UCR_ID, " & _
                                 "UCR_Date = @UCR_Date, " & _
                                 "UCR_Sequence = @UCR_Sequence, " & _
                                 "Declarant_ID = @Declarant_ID, " & _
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
                                 "Task_ID = @Task_ID, " & _
                                 "Time_Stamp = @Time_Stamp, " & _
                                 "Submission_Date_time = @Submission_Date_time, " & _
                                 "Duty_Exemption_Indicator = @Duty_Exemption_Indicator  " & _
                                 "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                ' Named binding again, so the order of these calls does not have to follow the SET
                ' list.
                .Parameters.AddWithValue("@Message_Reference", MessageReference)
                .Parameters.AddWithValue("@UCR_ID", UCRID)
                .Parameters.AddWithValue("@UCR_Date", UCRDate)
                .Parameters.AddWithValue("@UCR_Sequence", UCRSequence)
                .Parameters.AddWithValue("@Declarant_ID", DeclarantID)
                .Parameters.AddWithValue("@Issuing_Authority_ID", IssuingAuthorityID)
                .Parameters.AddWithValue("@Message_Type", MessageType)
                .Parameters.AddWithValue("@Declaration_Type", DeclarationType)
                .Parameters.AddWithValue("@Application_Type", ApplicationType)

                ' Booleans are passed as the integers 1 and 0, the same in all three overloads, so
                ' both databases receive the same flag values.
                If Me.DeclarationIndicator Then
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

                If Me.WithCOIndicator Then
                    .Parameters.AddWithValue("@With_CO_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@With_CO_Indicator", 0)
                End If

                If Me.CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                ' Same rule as on SQL Server: a date equal to MinDate() is written as NULL.
                If Me.SubmissionDatetime = MinDate() Then
                    .Parameters.AddWithValue("@Submission_Date_time", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Submission_Date_time", Me.SubmissionDatetime)
                End If
                If Me.DutyExemptionIndicator Then
                    .Parameters.AddWithValue("@Duty_Exemption_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Duty_Exemption_Indicator", 0)
                End If

                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                ' Local clock time of this call.
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                ' The ByRef key arguments are only read and are never assigned back.
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)

                ' Zero matching rows is not an error, and the returned count is ignored.
                .ExecuteNonQuery()
            End With
            SQLiteCmd = Nothing


        Catch ex As SQLiteException
            ' SQLite errors show the provider's own message text, with no lookup by error number
            ' as in the SQL Server overload. The exception is rethrown once the dialog is closed.
            MessageBox.Show("Header - " & ex.Message, "Update Header")
            ' Only administrators also get the LogNoPrompt entry, while LogException runs for
            ' every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            LogException(ex)
            Throw

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' SQLite overload that also takes strMessageType. Like the others, it shows and logs a
    ''' SQLiteException itself before rethrowing it, and lets any other exception reach the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Update(ByVal tr As SQLiteTransaction, _
                         ByVal sHeader As structHeader, _
                          ByRef strJobNumber As String, _
                          ByRef strCRNumber As String, _
                          ByRef strUserID As String, _
                          ByRef strMessageType As String) _
                        Implements IHeader.Update

        Dim SQLiteCmd As SQLiteCommand = New SQLiteCommand

        ' The fields are copied first, because the parameters below read the properties rather
        ' than sHeader.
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
            With SQLiteCmd
                ' The command joins the caller's transaction, and commit and rollback remain the
                ' caller's job.
                .Connection = tr.Connection
                .Transaction = tr

                .CommandText() = "UPDATE TTEC_TED_HEADER " & _
                                 "SET Message_Reference = @Message_Reference, " & _
                                 "UCR_ID = @UCR_ID, " & _
                                 "UCR_Date = @UCR_Date, " & _
                                 "UCR_Sequence = @UCR_Sequence, " & _
                                 "Declarant_ID = @Declarant_ID, " & _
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
                                 "Task_ID = @Task_ID, " & _
                                 "Time_Stamp = @Time_Stamp, " & _
                                 "Submission_Date_time = @Submission_Date_time, " & _
                                 "Duty_Exemption_Indicator = @Duty_Exemption_Indicator  " & _
                                 "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Where_Message_Type)"

                .Parameters.AddWithValue("@Message_Reference", MessageReference)
                .Parameters.AddWithValue("@UCR_ID", UCRID)
                .Parameters.AddWithValue("@UCR_Date", UCRDate)
                .Parameters.AddWithValue("@UCR_Sequence", UCRSequence)
                .Parameters.AddWithValue("@Declarant_ID", DeclarantID)
                .Parameters.AddWithValue("@Issuing_Authority_ID", IssuingAuthorityID)
                .Parameters.AddWithValue("@Message_Type", MessageType)
                .Parameters.AddWithValue("@Declaration_Type", DeclarationType)
                .Parameters.AddWithValue("@Application_Type", ApplicationType)

                If Me.DeclarationIndicator Then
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

                If Me.WithCOIndicator Then
                    .Parameters.AddWithValue("@With_CO_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@With_CO_Indicator", 0)
                End If

                If Me.CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                ' A date equal to MinDate() is written as NULL, and any other date is written as
                ' given.
                If Me.SubmissionDatetime = MinDate() Then
                    .Parameters.AddWithValue("@Submission_Date_time", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Submission_Date_time", Me.SubmissionDatetime)
                End If
                If Me.DutyExemptionIndicator Then
                    .Parameters.AddWithValue("@Duty_Exemption_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Duty_Exemption_Indicator", 0)
                End If

                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                ' Local clock time of this call, not UTC.
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Where_Message_Type", strMessageType)

                ' The returned row count is ignored, so a key that matches nothing changes nothing
                ' and raises no error.
                .ExecuteNonQuery()

            End With
            SQLiteCmd = Nothing


        Catch ex As SQLiteException
            ' Shown and logged here, then rethrown. The modal dialog holds the caller's transaction open
            ' until the user closes it.
            MessageBox.Show("Header - " & ex.Message, "Update Header")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            LogException(ex)
            Throw

        Catch ex As Exception
            Throw ex
        End Try
    End Sub


#End Region

End Class
