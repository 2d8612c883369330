Imports System.Data.SqlClient
Imports System.Windows.Forms

Imports TradEConnectDC

Imports CalnoRix.Utilities

Partial Public Class HeaderDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IHeader




#Region "Partial Class Header"

    ''' <summary>
    ''' Writes the edited header fields back to the existing TTEC_TED_HEADER row for the given job,
    ''' reference and user, and stamps the save time. It never inserts a row. Database errors are
    ''' shown or logged here rather than returned, and the ByRef arguments are only read, never
    ''' changed.
    ''' </summary>
    Public Sub Update(ByVal sHeader As QuareVel.Shared.Structures.structHeader, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements QuareVel.Shared.Interfaces.IHeader.Update

        Dim mstrDatabaseType As String
        ' The database type is read on every call, so a changed configuration applies to the next
        ' save. Only the exact values "MySQL", "SQLEXPRESS" and "SQLite" reach a branch that
        ' writes data.
        mstrDatabaseType = CalnoRixRegReader.getDatabaseType

        ' Header values are copied into this object's properties first, and all three branches
        ' bind their parameters from those properties rather than from sHeader.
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


        Select Case mstrDatabaseType
            Case "MySQL"
                Dim connMySQL As New MySql.Data.MySqlClient.MySqlConnection(CalnoRixRegReader.getConnString(mstrDatabaseType, ""))

                Dim cmdMySQL As New MySql.Data.MySqlClient.MySqlCommand
                Try
                    connMySQL.Open()
                    With cmdMySQL
                        .Connection = connMySQL
                        ' Allows the update up to 120 seconds before the command times out. The
                        ' same limit is used in all three branches.
                        .CommandTimeout = 120

                        ' Every non-key column is overwritten from the object's properties, so a
                        ' blank field in sHeader replaces the stored value instead of keeping it.
                        ' This branch uses "?" markers, while the SQL Server and SQLite branches
                        ' run the same statement with "@" markers. Any column added or renamed
                        ' must be changed in all three.
                        .CommandText = "UPDATE TTEC_TED_HEADER " & _
                        "SET " & _
                        "Message_Reference = ?Message_Reference, " & _
                        "UCR_ID = ?UCR_ID, " & _
                        "UCR_Date = ?UCR_Date, " & _
                        "UCR_Sequence = ?UCR_Sequence, " & _
                        "Declarant_ID = ?Declarant_ID, " & _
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
                        "Task_ID = ?Task_ID, " & _
                        "Time_Stamp = ?Time_Stamp, " & _
                        "Submission_Date_time = ?Submission_Date_time, " & _
                        " Duty_Exemption_Indicator = ?Duty_Exemption_Indicator " & _
                        " WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"

                        ' Parameters are bound by name, so the order of the Add calls does not
                        ' have to follow the SET clause. Task_ID is added after
                        ' Duty_Exemption_Indicator with no effect. Each name must still match its
                        ' marker in the SQL text exactly.
                        .Parameters.Add("?Message_Reference", MessageReference)
                        .Parameters.Add("?UCR_ID", UCRID)
                        .Parameters.Add("?UCR_Date", UCRDate)
                        .Parameters.Add("?UCR_Sequence", UCRSequence)
                        .Parameters.Add("?Declarant_ID", DeclarantID)
                        .Parameters.Add("?Issuing_Authority_ID", IssuingAuthorityID)
                        .Parameters.Add("?Message_Type", MessageType)
                        .Parameters.Add("?Declaration_Type", DeclarationType)
                        .Parameters.Add("?Application_Type", ApplicationType)
                        ' Boolean flags are written as the integers 1 and 0, so each supported
                        ' database stores the same values. For example, True becomes 1 and False
                        ' becomes 0.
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
                        ' A SubmissionDatetime equal to MinDate() is stored as NULL rather than as
                        ' a date. Any other value is stored unchanged, so callers must pass
                        ' exactly MinDate() to clear the column.
                        If SubmissionDatetime = CalnoRix.Utilities.CalnoRixConstant.MinDate() Then
                            .Parameters.Add("?Submission_Date_time", System.DBNull.Value)
                        Else
                            .Parameters.Add("?Submission_Date_time", SubmissionDatetime)
                        End If
                        If DutyExemptionIndicator Then
                            .Parameters.Add("?Duty_Exemption_Indicator", 1)
                        Else
                            .Parameters.Add("?Duty_Exemption_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)

                        ' Time_Stamp always receives the local clock of this machine at the moment
                        ' of saving. The TimeStamp value copied from sHeader is kept on the object
                        ' but is never written to the table.
                        .Parameters.Add("?Time_Stamp", System.DateTime.Now)
                        ' The record is located by the three arguments, not by the JobNumber,
                        ' CRNumber and UserID copied from sHeader above. If the two sets differ,
                        ' only the arguments decide which row changes, and the key columns
                        ' themselves are never rewritten.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)


                        ' The affected-row count is not read. When no row matches the job,
                        ' reference and user, nothing is written and the method returns normally.
                        ' When several rows match, all of them receive the same values.
                        .ExecuteNonQuery()

                    End With
                    cmdMySQL = Nothing

                    connMySQL.Close()

                Catch SQLExcep As MySql.Data.MySqlClient.MySqlException
                    ' In this branch the error is only logged, and no message box is shown to the
                    ' user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLExcep)
                    End If

                    ErrorDatabase.LogException(SQLExcep)
                Catch excep As Exception
                    ' Errors other than the database exception above are passed back to the
                    ' caller, so the header is not saved and the caller must handle the failure.
                    Throw excep
                Finally
                    connMySQL.Close()
                End Try

            Case "SQLEXPRESS"
                Dim connSQLServer As New SqlConnection(CalnoRixRegReader.getConnString(mstrDatabaseType, ""))
                Dim cmdSQLServer As New SqlCommand
                Try
                    connSQLServer.Open()

                    With cmdSQLServer
                        .Connection = connSQLServer
                        ' Same 120-second limit as the MySQL branch.
                        .CommandTimeout = 120

                        .CommandText = "UPDATE TTEC_TED_HEADER " & _
                        "SET " & _
                        "Message_Reference = @Message_Reference, " & _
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
                        "Duty_Exemption_Indicator = @Duty_Exemption_Indicator " & _
                        " WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                        ' SqlClient treats a parameter whose value is Nothing as not supplied
                        ' rather than as NULL. To store NULL, the value has to be DBNull.Value, as
                        ' is done for the submission time.
                        .Parameters.AddWithValue("@Message_Reference", MessageReference)
                        .Parameters.AddWithValue("@UCR_ID", UCRID)
                        .Parameters.AddWithValue("@UCR_Date", UCRDate)
                        .Parameters.AddWithValue("@UCR_Sequence", UCRSequence)
                        .Parameters.AddWithValue("@Declarant_ID", DeclarantID)
                        .Parameters.AddWithValue("@Issuing_Authority_ID", IssuingAuthorityID)
                        .Parameters.AddWithValue("@Message_Type", MessageType)
                        .Parameters.AddWithValue("@Declaration_Type", DeclarationType)
                        .Parameters.AddWithValue("@Application_Type", ApplicationType)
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

                        If SubmissionDatetime = CalnoRix.Utilities.CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@Submission_Date_time", System.DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Submission_Date_time", SubmissionDatetime)
                        End If

                        If DutyExemptionIndicator Then
                            .Parameters.AddWithValue("@Duty_Exemption_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Duty_Exemption_Indicator", 0)
                        End If

                        .Parameters.AddWithValue("@Task_ID", TaskID)

                        .Parameters.AddWithValue("@Time_Stamp", System.DateTime.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)


                        .ExecuteNonQuery()

                    End With
                    cmdSQLServer = Nothing

                    connSQLServer.Close()

                Catch SQLExcep As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' The SQL Server error number selects a message text, so the same failure
                    ' always shows the same wording. If that text is blank or only spaces, the
                    ' general message below is shown instead.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLExcep.Number.ToString())

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Header - Database SQL General Error.  Error has been logged.", "Update Header")
                    Else
                        MessageBox.Show("Header - " & mstrErrorMessage, "Update Header")
                    End If

                    ' Administrators also have the exception recorded through CalnoRixExceptionEvent
                    ' without a prompt. Errors from every user are written to ErrorDatabase.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLExcep)
                    End If
                    ErrorDatabase.LogException(SQLExcep)

                Catch excep As Exception
                    ' Errors that are not SqlException reach the caller instead of being shown or
                    ' logged here.
                    Throw excep
                Finally
                    connSQLServer.Close()
                End Try

            Case "SQLite"
                Dim connSQLite As New System.Data.SQLite.SQLiteConnection(CalnoRixRegReader.getConnString(mstrDatabaseType, ""))
                Dim cmdSQLite As New System.Data.SQLite.SQLiteCommand
                Try
                    connSQLite.Open()

                    With cmdSQLite
                        .Connection = connSQLite
                        ' Same 120-second limit as the other branches.
                        .CommandTimeout = 120

                        .CommandText = "UPDATE TTEC_TED_HEADER " & _
                        "SET " & _
                        "Message_Reference = @Message_Reference, " & _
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
                        "Duty_Exemption_Indicator = @Duty_Exemption_Indicator " & _
                        " WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"

                        .Parameters.AddWithValue("@Message_Reference", MessageReference)
                        .Parameters.AddWithValue("@UCR_ID", UCRID)
                        .Parameters.AddWithValue("@UCR_Date", UCRDate)
                        .Parameters.AddWithValue("@UCR_Sequence", UCRSequence)
                        .Parameters.AddWithValue("@Declarant_ID", DeclarantID)

                        .Parameters.AddWithValue("@Issuing_Authority_ID", IssuingAuthorityID)
                        .Parameters.AddWithValue("@Message_Type", MessageType)
                        .Parameters.AddWithValue("@Declaration_Type", DeclarationType)
                        .Parameters.AddWithValue("@Application_Type", ApplicationType)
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

                        If SubmissionDatetime = CalnoRix.Utilities.CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@Submission_Date_time", System.DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Submission_Date_time", SubmissionDatetime)
                        End If
                        If DutyExemptionIndicator Then
                            .Parameters.AddWithValue("@Duty_Exemption_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Duty_Exemption_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)

                        .Parameters.AddWithValue("@Time_Stamp", System.DateTime.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)


                        .ExecuteNonQuery()

                    End With
                    cmdSQLite = Nothing

                    connSQLite.Close()

                Catch SQLiteExcep As System.Data.SQLite.SQLiteException
                    ' SQLite errors show the driver's own message text, rather than a text looked
                    ' up by error number as in the SQL Server branch. The same logging as in the
                    ' other branches follows.
                    MessageBox.Show("Header - " & SQLiteExcep.Message, "Update Header")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExcep)
                    End If
                    ErrorDatabase.LogException(SQLiteExcep)

                Catch excep As Exception
                    ' Errors that are not SQLiteException reach the caller instead of being shown
                    ' or logged here.
                    Throw excep
                Finally
                    connSQLite.Close()
                End Try

            Case Else
                ' A database type outside the three handled values shows this prompt and saves
                ' nothing. The method still returns normally, with no exception raised.
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

#End Region


End Class
