Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports MySql.Data
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports TradEConnectShared
Imports QuareVel.Shared.Structures

Partial Public Class HeaderDC
    Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.IHeader


    ''' <summary>
    ''' Inserts one new row into TTEC_TED_HEADER for the given header, in whichever of the three
    ''' databases is configured. Each call adds a row, and nothing here checks whether the job
    ''' already has a header.
    ''' </summary>
    Public Overloads Sub Save(ByVal sHeader As structHeader) Implements QuareVel.Shared.Interfaces.IHeader.Save

        ' The configured type selects one branch below. Only "MySQL", "SQLEXPRESS" and "SQLite"
        ' lead to an insert.
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Dim mySQLConnection As MySqlClient.MySqlConnection
        Dim mySQLCommand As MySqlClient.MySqlCommand
        Dim strConnStringMySQL As String

        Dim strConnStringSQLEXPRESS As String
        Dim sqlCommand As SqlClient.SqlCommand
        Dim sqlConnection As SqlClient.SqlConnection

        Dim strConnStringSQLite As String
        Dim sqlCommandSQLite As SQLite.SQLiteCommand
        Dim sqlConnectionSQLite As SQLite.SQLiteConnection

        ' Copies all 32 header fields into members of this class so the three database branches
        ' read the same values. A field added to structHeader has to be copied here and also bound
        ' in every branch, or it never reaches the table.
        With sHeader
            JobNumber = .JobNumber
            CRNumber = .CRNumber
            UserID = .UserID
            MessageReference = .MessageReference
            UCRID = .UCRID
            UCRDate = .UCRDate
            UCRSequence = .UCRSequence
            DeclarantID = .DeclarantID
            IssuingAuthorityID = .IssuingAuthorityID
            MessageType = .MessageType
            DeclarationType = .DeclarationType
            ApplicationType = .ApplicationType
            DeclarationIndicator = .DeclarationIndicator
            PreviousPermitNumber = .PreviousPermitNumber
            CertificateAdditionalInformation1 = .CertificateAdditionalInformation1
            CertificateAdditionalInformation2 = .CertificateAdditionalInformation2
            CertificateAdditionalInformation3 = .CertificateAdditionalInformation3
            CertificateAdditionalInformation4 = .CertificateAdditionalInformation4
            CertificateAdditionalInformation5 = .CertificateAdditionalInformation5
            AdditionalRecipientID1 = .AdditionalRecipientID1
            AdditionalRecipientID2 = .AdditionalRecipientID2
            AdditionalRecipientID3 = .AdditionalRecipientID3
            BankerGuaranteeCode = .BankerGuaranteeCode
            CancellationReasonCode = .CancellationReasonCode
            StrategicGoodsIndicator = .StrategicGoodsIndicator
            SeastoreGoodsIndicator = .SeastoreGoodsIndicator
            WithCOIndicator = .WithCOIndicator
            CompleteIndicator = .CompleteIndicator
            TaskID = .TaskID
            TimeStamp = .TimeStamp
            SubmissionDatetime = .SubmissionDatetime
            DutyExemptionIndicator = .DutyExemptionIndicator
        End With

        Select Case strDBType
            Case "MySQL"
                ' The connection string is read for the selected type, so each engine keeps its
                ' own setting.
                strConnStringMySQL = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")

                mySQLConnection = New MySqlClient.MySqlConnection(strConnStringMySQL)
                mySQLCommand = New MySqlClient.MySqlCommand

                Try
                    mySQLConnection.Open()
                    With mySQLCommand
                        .Connection = mySQLConnection
                        ' The insert is allowed up to 120 seconds before the command gives up with
                        ' a timeout error.
                        .CommandTimeout = 120
                        ' The column list and the placeholder list must stay the same length and
                        ' in step: 32 columns and 32 placeholders. MySQL Connector takes ?name
                        ' placeholders here, while the other two branches use @name. The statement
                        ' is repeated in all three branches, so any column change has to be made
                        ' three times.
                        .CommandText = "INSERT INTO TTEC_TED_HEADER ( " & _
                            "Job_Number, CR_Number, User_ID, Message_Reference, UCR_ID, " & _
                            "UCR_Date, UCR_Sequence, Declarant_ID, Issuing_Authority_ID, " & _
                            "Message_Type, Declaration_Type, Application_Type, " & _
                            "Declaration_Indicator, Previous_Permit_Number, " & _
                            "Certificate_Additional_Information_1, Certificate_Additional_Information_2, " & _
                            "Certificate_Additional_Information_3, Certificate_Additional_Information_4, " & _
                            "Certificate_Additional_Information_5, Additional_Recipient_ID_1, " & _
                            "Additional_Recipient_ID_2, Additional_Recipient_ID_3, " & _
                            "Banker_Guarantee_Code, Cancellation_Reason_Code, " & _
                            "Strategic_Goods_Indicator, Seastore_Goods_Indicator, " & _
                            "With_CO_Indicator, Complete_Indicator, Task_ID, Time_Stamp, Submission_Date_time, Duty_Exemption_Indicator) " & _
                        "VALUES ( " & _
                            "?Job_Number, ?CR_Number, ?User_ID, ?Message_Reference, ?UCR_ID, " & _
                            "?UCR_Date, ?UCR_Sequence, ?Declarant_ID, ?Issuing_Authority_ID, " & _
                            "?Message_Type, ?Declaration_Type, ?Application_Type, " & _
                            "?Declaration_Indicator, ?Previous_Permit_Number, " & _
                            "?Certificate_Additional_Information_1, ?Certificate_Additional_Information_2, " & _
                            "?Certificate_Additional_Information_3, ?Certificate_Additional_Information_4, " & _
                            "?Certificate_Additional_Information_5, ?Additional_Recipient_ID_1, " & _
                            "?Additional_Recipient_ID_2, ?Additional_Recipient_ID_3, " & _
                            "?Banker_Guarantee_Code, ?Cancellation_Reason_Code, " & _
                            "?Strategic_Goods_Indicator, ?Seastore_Goods_Indicator, " & _
                            "?With_CO_Indicator, ?Complete_Indicator, ?Task_ID, ?Time_Stamp, ?Submission_Date_time, ?Duty_Exemption_Indicator)"

                        ' Parameters are matched to placeholders by name, so the order of the Add
                        ' calls does not have to follow the column list. Here Submission_Date_time
                        ' is added after Duty_Exemption_Indicator, while the other branches add it
                        ' before. Each name must match its placeholder exactly, including the ?
                        ' prefix.
                        With .Parameters
                            .Add("?Job_Number", JobNumber)
                            .Add("?CR_Number", CRNumber)
                            .Add("?User_ID", UserID)
                            .Add("?Message_Reference", MessageReference)
                            .Add("?UCR_ID", UCRID)
                            .Add("?UCR_Date", UCRDate)
                            .Add("?UCR_Sequence", UCRSequence)
                            .Add("?Declarant_ID", DeclarantID)
                            .Add("?Issuing_Authority_ID", IssuingAuthorityID)
                            .Add("?Message_Type", MessageType)
                            .Add("?Declaration_Type", DeclarationType)
                            .Add("?Application_Type", ApplicationType)
                            ' Every flag is bound as the integer 1 or 0 rather than as a Boolean,
                            ' so all three engines receive the same value. The same mapping is
                            ' repeated for all six indicators in each branch: Declaration,
                            ' Strategic Goods, Seastore Goods, With CO, Complete and Duty
                            ' Exemption.
                            If DeclarationIndicator = True Then
                                .Add("?Declaration_Indicator", 1)
                            Else
                                .Add("?Declaration_Indicator", 0)
                            End If
                            .Add("?Previous_Permit_Number", PreviousPermitNumber)
                            .Add("?Certificate_Additional_Information_1", CertificateAdditionalInformation1)
                            .Add("?Certificate_Additional_Information_2", CertificateAdditionalInformation2)
                            .Add("?Certificate_Additional_Information_3", CertificateAdditionalInformation3)
                            .Add("?Certificate_Additional_Information_4", CertificateAdditionalInformation4)
                            .Add("?Certificate_Additional_Information_5", CertificateAdditionalInformation5)
                            .Add("?Additional_Recipient_ID_1", AdditionalRecipientID1)
                            .Add("?Additional_Recipient_ID_2", AdditionalRecipientID2)
                            .Add("?Additional_Recipient_ID_3", AdditionalRecipientID3)
                            .Add("?Banker_Guarantee_Code", BankerGuaranteeCode)
                            .Add("?Cancellation_Reason_Code", CancellationReasonCode)
                            If StrategicGoodsIndicator = True Then
                                .Add("?Strategic_Goods_Indicator", 1)
                            Else
                                .Add("?Strategic_Goods_Indicator", 0)
                            End If
                            If SeastoreGoodsIndicator = True Then
                                .Add("?Seastore_Goods_Indicator", 1)
                            Else
                                .Add("?Seastore_Goods_Indicator", 0)
                            End If
                            If WithCOIndicator = True Then
                                .Add("?With_CO_Indicator", 1)
                            Else
                                .Add("?With_CO_Indicator", 0)
                            End If
                            If CompleteIndicator = True Then
                                .Add("?Complete_Indicator", 1)
                            Else
                                .Add("?Complete_Indicator", 0)
                            End If
                            .Add("?Task_ID", TaskID)
                            ' Time_Stamp records the local clock at the moment of saving. The
                            ' TimeStamp value copied from the header above is not the one written
                            ' to the row.
                            .Add("?Time_Stamp", DateTime.Now)
                            If DutyExemptionIndicator = True Then
                                .Add("?Duty_Exemption_Indicator", 1)
                            Else
                                .Add("?Duty_Exemption_Indicator", 0)
                            End If
                            ' CalnoRixConstant.MinDate marks a header that has no submission time
                            ' yet. It is written as DBNull so the column holds NULL instead of a
                            ' sentinel date. Any other value is stored as given.
                            If SubmissionDatetime = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                                .Add("?Submission_Date_time", DBNull.Value)
                            Else
                                .Add("?Submission_Date_time", SubmissionDatetime)
                            End If

                        End With


                        ' A single insert with no transaction, so the row is either written in
                        ' full or the exception is raised.
                        .ExecuteNonQuery()
                    End With
                    mySQLCommand = Nothing


                    mySQLConnection.Close()

                Catch sqlEx As MySql.Data.MySqlClient.MySqlException
                    ' The extra log entry is only for administrators. ErrorDatabase gets the
                    ' exception either way.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If
                    ErrorDatabase.LogException(sqlEx)
                Catch ex As Exception
                    ' Only the exception type named above is handled here, by logging it, after
                    ' which Save returns normally. Any other exception goes back to the caller.
                    Throw ex
                Finally
                    mySQLConnection.Close()
                End Try


            Case "SQLEXPRESS"


                strConnStringSQLEXPRESS = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                sqlConnection = New SqlClient.SqlConnection(strConnStringSQLEXPRESS)
                sqlCommand = New SqlClient.SqlCommand


                Try
                    ' The connection is opened inside Try, so a SqlException while connecting is
                    ' reported the same way as one raised by the insert.
                    sqlConnection.Open()
                    With sqlCommand
                        .Connection = sqlConnection
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_HEADER ( " & _
                                            "Job_Number, CR_Number, User_ID, Message_Reference, UCR_ID, " & _
                                            "UCR_Date, UCR_Sequence, Declarant_ID, Issuing_Authority_ID, " & _
                                            "Message_Type, Declaration_Type, Application_Type, " & _
                                            "Declaration_Indicator, Previous_Permit_Number, " & _
                                            "Certificate_Additional_Information_1, Certificate_Additional_Information_2, " & _
                                            "Certificate_Additional_Information_3, Certificate_Additional_Information_4, " & _
                                            "Certificate_Additional_Information_5, Additional_Recipient_ID_1, " & _
                                            "Additional_Recipient_ID_2, Additional_Recipient_ID_3, " & _
                                            "Banker_Guarantee_Code, Cancellation_Reason_Code, " & _
                                            "Strategic_Goods_Indicator, Seastore_Goods_Indicator, " & _
                                            "With_CO_Indicator, Complete_Indicator, Task_ID, Time_Stamp, Submission_Date_time, Duty_Exemption_Indicator) " & _
                                        "VALUES ( " & _
                                            "@Job_Number, @CR_Number, @User_ID, @Message_Reference, @UCR_ID, " & _
                                            "@UCR_Date, @UCR_Sequence, @Declarant_ID, @Issuing_Authority_ID, " & _
                                            "@Message_Type, @Declaration_Type, @Application_Type, " & _
                                            "@Declaration_Indicator, @Previous_Permit_Number, " & _
                                            "@Certificate_Additional_Information_1, @Certificate_Additional_Information_2, " & _
                                            "@Certificate_Additional_Information_3, @Certificate_Additional_Information_4, " & _
                                            "@Certificate_Additional_Information_5, @Additional_Recipient_ID_1, " & _
                                            "@Additional_Recipient_ID_2, @Additional_Recipient_ID_3, " & _
                                            "@Banker_Guarantee_Code, @Cancellation_Reason_Code, " & _
                                            "@Strategic_Goods_Indicator, @Seastore_Goods_Indicator, " & _
                                            "@With_CO_Indicator, @Complete_Indicator, @Task_ID, @Time_Stamp, @Submission_Date_time, @Duty_Exemption_Indicator)"


                        ' AddWithValue takes the parameter type from the value's .NET type, so
                        ' each member's type decides how SQL Server receives it.
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Message_Reference", MessageReference)
                        .Parameters.AddWithValue("@UCR_ID", UCRID)
                        .Parameters.AddWithValue("@UCR_Date", UCRDate)
                        .Parameters.AddWithValue("@UCR_Sequence", UCRSequence)
                        .Parameters.AddWithValue("@Declarant_ID", DeclarantID)
                        .Parameters.AddWithValue("@Issuing_Authority_ID", IssuingAuthorityID)
                        .Parameters.AddWithValue("@Message_Type", MessageType)
                        .Parameters.AddWithValue("@Declaration_Type", DeclarationType)
                        .Parameters.AddWithValue("@Application_Type", ApplicationType)
                        ' The same 1/0 mapping as the MySQL branch, so a row saved through SQL
                        ' Server holds the same flag values.
                        If DeclarationIndicator = True Then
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
                        If StrategicGoodsIndicator = True Then
                            .Parameters.AddWithValue("@Strategic_Goods_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Strategic_Goods_Indicator", 0)
                        End If
                        If SeastoreGoodsIndicator = True Then
                            .Parameters.AddWithValue("@Seastore_Goods_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Seastore_Goods_Indicator", 0)
                        End If
                        If WithCOIndicator = True Then
                            .Parameters.AddWithValue("@With_CO_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@With_CO_Indicator", 0)
                        End If
                        If CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        ' As in the MySQL branch, MinDate means there is no submission time, so
                        ' NULL is stored instead of that date.
                        If SubmissionDatetime = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Submission_Date_time", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Submission_Date_time", SubmissionDatetime)
                        End If
                        If DutyExemptionIndicator = True Then
                            .Parameters.AddWithValue("@Duty_Exemption_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Duty_Exemption_Indicator", 0)
                        End If

                        .ExecuteNonQuery()
                    End With
                    sqlCommand = Nothing

                    sqlConnection.Close()

                Catch sqlEx As SqlException
                    ' The field is cleared first so a message left over from an earlier failure
                    ' cannot be shown for this one.
                    mstrErrorMessage = ""
                    ' The SQL Server error number is looked up under the "SQLEXPRESS" type to get
                    ' a readable message.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlEx.Number.ToString)

                    ' A blank lookup result falls back to a generic message. Otherwise the
                    ' looked-up text is shown with a "Header - " prefix.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Header - Database SQL General Error.  Error has been logged.", "Save Header")
                    Else
                        MessageBox.Show("Header - " & mstrErrorMessage, "Save Header")
                    End If

                    ' The event log entry is written only for users in the Administrators role.
                    ' ErrorDatabase.LogException below records every caught failure, whatever the
                    ' role.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If
                    ErrorDatabase.LogException(sqlEx)
                Catch ex As Exception
                    ' A caught SqlException is reported and logged, and Save then returns
                    ' normally. Every other exception is passed to the caller.
                    Throw ex
                Finally
                    sqlConnection.Close()
                End Try


            Case "SQLite"

                strConnStringSQLite = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                sqlConnectionSQLite = New SQLite.SQLiteConnection(strConnStringSQLite)
                sqlCommandSQLite = New SQLite.SQLiteCommand

                Try
                    ' Opening inside Try means a SQLiteException while connecting goes through the
                    ' same handler as a failed insert.
                    sqlConnectionSQLite.Open()


                    With sqlCommandSQLite
                        .Connection = sqlConnectionSQLite
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_HEADER ( " & _
                                            "Job_Number, CR_Number, User_ID, Message_Reference, UCR_ID, " & _
                                            "UCR_Date, UCR_Sequence, Declarant_ID, Issuing_Authority_ID, " & _
                                            "Message_Type, Declaration_Type, Application_Type, " & _
                                            "Declaration_Indicator, Previous_Permit_Number, " & _
                                            "Certificate_Additional_Information_1, Certificate_Additional_Information_2, " & _
                                            "Certificate_Additional_Information_3, Certificate_Additional_Information_4, " & _
                                            "Certificate_Additional_Information_5, Additional_Recipient_ID_1, " & _
                                            "Additional_Recipient_ID_2, Additional_Recipient_ID_3, " & _
                                            "Banker_Guarantee_Code, Cancellation_Reason_Code, " & _
                                            "Strategic_Goods_Indicator, Seastore_Goods_Indicator, " & _
                                            "With_CO_Indicator, Complete_Indicator, Task_ID, Time_Stamp,Submission_Date_time, Duty_Exemption_Indicator) " & _
                                        "VALUES ( " & _
                                            "@Job_Number, @CR_Number, @User_ID, @Message_Reference, @UCR_ID, " & _
                                            "@UCR_Date, @UCR_Sequence, @Declarant_ID, @Issuing_Authority_ID, " & _
                                            "@Message_Type, @Declaration_Type, @Application_Type, " & _
                                            "@Declaration_Indicator, @Previous_Permit_Number, " & _
                                            "@Certificate_Additional_Information_1, @Certificate_Additional_Information_2, " & _
                                            "@Certificate_Additional_Information_3, @Certificate_Additional_Information_4, " & _
                                            "@Certificate_Additional_Information_5, @Additional_Recipient_ID_1, " & _
                                            "@Additional_Recipient_ID_2, @Additional_Recipient_ID_3, " & _
                                            "@Banker_Guarantee_Code, @Cancellation_Reason_Code, " & _
                                            "@Strategic_Goods_Indicator, @Seastore_Goods_Indicator, " & _
                                            "@With_CO_Indicator, @Complete_Indicator, @Task_ID, @Time_Stamp,@Submission_Date_time, @Duty_Exemption_Indicator)"


                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Message_Reference", MessageReference)
                        .Parameters.AddWithValue("@UCR_ID", UCRID)
                        .Parameters.AddWithValue("@UCR_Date", UCRDate)
                        .Parameters.AddWithValue("@UCR_Sequence", UCRSequence)
                        .Parameters.AddWithValue("@Declarant_ID", DeclarantID)
                        .Parameters.AddWithValue("@Issuing_Authority_ID", IssuingAuthorityID)
                        .Parameters.AddWithValue("@Message_Type", MessageType)
                        .Parameters.AddWithValue("@Declaration_Type", DeclarationType)
                        .Parameters.AddWithValue("@Application_Type", ApplicationType)
                        ' The same 1/0 mapping again, which keeps SQLite rows consistent with the
                        ' other two engines.
                        If DeclarationIndicator = True Then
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
                        If StrategicGoodsIndicator = True Then
                            .Parameters.AddWithValue("@Strategic_Goods_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Strategic_Goods_Indicator", 0)
                        End If
                        If SeastoreGoodsIndicator = True Then
                            .Parameters.AddWithValue("@Seastore_Goods_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Seastore_Goods_Indicator", 0)
                        End If
                        If WithCOIndicator = True Then
                            .Parameters.AddWithValue("@With_CO_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@With_CO_Indicator", 0)
                        End If
                        If CompleteIndicator = True Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        ' MinDate again means there is no submission time, and it is stored as
                        ' NULL.
                        If SubmissionDatetime = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Submission_Date_time", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Submission_Date_time", SubmissionDatetime)
                        End If
                        If DutyExemptionIndicator = True Then
                            .Parameters.AddWithValue("@Duty_Exemption_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Duty_Exemption_Indicator", 0)
                        End If

                        .ExecuteNonQuery()
                    End With
                    sqlCommandSQLite = Nothing

                    sqlConnectionSQLite.Close()

                Catch sqEx As SQLite.SQLiteException


                    ' SQLite failures show the driver's own message text. Unlike the SQL Server
                    ' branch, there is no lookup by error number.
                    MessageBox.Show("Header - " & sqEx.Message, "Save Header")
                    ' The role check is the same as in the other branches. The ErrorDatabase entry
                    ' below is written for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqEx)
                    End If
                    ErrorDatabase.LogException(sqEx)


                Catch ex As Exception


                    ' A caught SQLiteException is reported and logged without reaching the caller.
                    ' Every other exception is passed on.
                    Throw ex
                Finally
                    sqlConnectionSQLite.Close()
                End Try


            ' Any other configured type saves nothing. The user is shown a prompt to check the
            ' configuration, and Save returns without raising an error.
            Case Else
                MessageBox.Show("Please check configuration.")


        End Select


        Exit Sub


    End Sub
End Class
