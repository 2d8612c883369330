Imports QuareVel.Shared
Imports QuareVel.Shared.Enumerations
Imports TradEConnectDC
Imports CalnoRix.Utilities
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms

Partial Public Class HeaderDC
    Inherits MarshalByRefObject
    Implements Interfaces.IHeader

#Region "Attributes"

#End Region

#Region "Methods"
    ''' <summary>
    ''' Copies every field of sHeader onto this object, then updates one TTEC_TED_HEADER row in the
    ''' configured database. The row is found by the four ByRef arguments, not by the key fields
    ''' inside sHeader. If sHeader.JobNumber differs from strJobNumber, the row named by
    ''' strJobNumber is the one changed. Job_Number, CR_Number, User_ID and Message_Type appear only
    ''' in the WHERE clause, so this method never changes a row's key. When no row matches,
    ''' ExecuteNonQuery affects zero rows and Update returns normally, with no message.
    ''' </summary>
    Public Sub Update(ByVal sHeader As QuareVel.Shared.Structures.structHeader, ByRef strJobNumber As String, ByRef strCRNumber As String,
                      ByRef strUserID As String, ByRef strMessageType As String) Implements QuareVel.Shared.Interfaces.IHeader.Update
        Dim strDatabaseType As String

        ' The configured type is read once and chooses the branch below. Only the exact strings
        ' "MySQL", "SQLEXPRESS" and "SQLite" reach a database. Any other value writes nothing.
        strDatabaseType = CalnoRixRegReader.getDatabaseType
        ' The copy happens before the Select, so all three branches bind from Me. It also runs
        ' when the configuration is unknown. In that case this object holds the new values even
        ' though nothing was saved.
        Me.JobNumber = sHeader.JobNumber
        Me.CRNumber = sHeader.CRNumber
        Me.UserID = sHeader.UserID
        Me.MessageReference = sHeader.MessageReference
        Me.UCRID = sHeader.UCRID
        Me.UCRDate = sHeader.UCRDate
        Me.UCRSequence = sHeader.UCRSequence
        Me.DeclarantID = sHeader.DeclarantID
        Me.IssuingAuthorityID = sHeader.IssuingAuthorityID
        ' MessageType is copied here but is not in the SET list. The Message_Type used to find the
        ' row comes from strMessageType.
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
        ' TimeStamp is copied but never written. Every branch stores the local time of this save
        ' in Time_Stamp instead.
        Me.TimeStamp = sHeader.TimeStamp
        Me.SubmissionDatetime = sHeader.SubmissionDatetime
        Me.DutyExemptionIndicator = sHeader.DutyExemptionIndicator

        ' The three branches carry the same UPDATE with the same columns and parameter names. A
        ' column added or renamed in one branch has to be changed in all three.
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String
                Dim cnn As MySqlConnection
                Dim mcmd As New MySqlCommand
                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                cnn = New MySqlConnection(strConnString)
                Try
                    cnn.Open()
                    With mcmd
                        .Connection = cnn
                        ' The timeout is in seconds, so the statement may wait up to two minutes
                        ' before the provider raises a timeout.
                        .CommandTimeout = 120
                        ' MySQL Connector/NET takes ?name placeholders here. The SQL Server and
                        ' SQLite branches use @name for the same statement.
                        .CommandText = "UPDATE TTEC_TED_HEADER SET Message_Reference = ?Message_Reference, UCR_ID = ?UCR_ID, UCR_Date = ?UCR_Date, " & _
                                       "UCR_Sequence = ?UCR_Sequence, Declarant_ID = ?Declarant_ID, Issuing_Authority_ID = ?Issuing_Authority_ID, " & _
                                       "Declaration_Type = ?Declaration_Type, Application_Type = ?Application_Type, " & _
                                       "Declaration_Indicator = ?Declaration_Indicator, Previous_Permit_Number = ?Previous_Permit_Number, " & _
                                       "Certificate_Additional_Information_1 = ?Certificate_Additional_Information_1, " & _
                                       "Certificate_Additional_Information_2 = ?Certificate_Additional_Information_2, " & _
                                       "Certificate_Additional_Information_3 = ?Certificate_Additional_Information_3, " & _
                                       "Certificate_Additional_Information_4 = ?Certificate_Additional_Information_4, " & _
                                       "Certificate_Additional_Information_5 = ?Certificate_Additional_Information_5, " & _
                                       "Additional_Recipient_ID_1 = ?Additional_Recipient_ID_1, Additional_Recipient_ID_2 = ?Additional_Recipient_ID_2, " & _
                                       "Additional_Recipient_ID_3 = ?Additional_Recipient_ID_3, Banker_Guarantee_Code = ?Banker_Guarantee_Code, " & _
                                       "Cancellation_Reason_Code = ?Cancellation_Reason_Code, Strategic_Goods_Indicator = ?Strategic_Goods_Indicator, " & _
                                       "Seastore_Goods_Indicator = ?Seastore_Goods_Indicator, With_CO_Indicator = ?With_CO_Indicator, " & _
                                       "Complete_Indicator = ?Complete_Indicator, Task_ID = ?Task_ID, Time_Stamp = ?Time_Stamp, " & _
                                       "Submission_Date_time = ?Submission_Date_time, Duty_Exemption_Indicator = ?Duty_Exemption_Indicator  WHERE (Job_Number = ?Job_Number AND " & _
                                       "CR_Number = ?CR_Number AND User_ID = ?User_ID AND Message_Type = ?Message_Type)"
                        .Parameters.Add("?Message_Reference", CObj(Me.MessageReference))
                        .Parameters.Add("?UCR_ID", CObj(Me.UCRID))
                        .Parameters.Add("?UCR_Date", CObj(Me.UCRDate))
                        .Parameters.Add("?UCR_Sequence", CObj(Me.UCRSequence))
                        .Parameters.Add("?Declarant_ID", CObj(Me.DeclarantID))
                        .Parameters.Add("?Issuing_Authority_ID", CObj(Me.IssuingAuthorityID))
                        .Parameters.Add("?Declaration_Type", CObj(Me.DeclarationType))
                        .Parameters.Add("?Application_Type", CObj(Me.ApplicationType))
                        ' Boolean indicators are written as the integers 1 and 0, not as provider
                        ' booleans, in every branch. The columns therefore read back as 1 or 0
                        ' whatever the database's own boolean type is.
                        If Me.DeclarationIndicator = True Then
                            .Parameters.Add("?Declaration_Indicator", CObj(1))
                        Else
                            .Parameters.Add("?Declaration_Indicator", CObj(0))
                        End If
                        .Parameters.Add("?Previous_Permit_Number", CObj(Me.PreviousPermitNumber))
                        .Parameters.Add("?Certificate_Additional_Information_1", CObj(Me.CertificateAdditionalInformation1))
                        .Parameters.Add("?Certificate_Additional_Information_2", CObj(Me.CertificateAdditionalInformation2))
                        .Parameters.Add("?Certificate_Additional_Information_3", CObj(Me.CertificateAdditionalInformation3))
                        .Parameters.Add("?Certificate_Additional_Information_4", CObj(Me.CertificateAdditionalInformation4))
                        .Parameters.Add("?Certificate_Additional_Information_5", CObj(Me.CertificateAdditionalInformation5))
                        .Parameters.Add("?Additional_Recipient_ID_1", CObj(Me.AdditionalRecipientID1))
                        .Parameters.Add("?Additional_Recipient_ID_2", CObj(Me.AdditionalRecipientID2))
                        .Parameters.Add("?Additional_Recipient_ID_3", CObj(Me.AdditionalRecipientID3))
                        .Parameters.Add("?Banker_Guarantee_Code", CObj(Me.BankerGuaranteeCode))
                        .Parameters.Add("?Cancellation_Reason_Code", CObj(Me.CancellationReasonCode))
                        If Me.StrategicGoodsIndicator = True Then
                            .Parameters.Add("?Strategic_Goods_Indicator", CObj(1))
                        Else
                            .Parameters.Add("?Strategic_Goods_Indicator", CObj(0))
                        End If
                        If Me.SeastoreGoodsIndicator = True Then
                            .Parameters.Add("?Seastore_Goods_Indicator", CObj(1))
                        Else
                            .Parameters.Add("?Seastore_Goods_Indicator", CObj(0))
                        End If
                        If Me.WithCOIndicator = True Then
                            .Parameters.Add("?With_CO_Indicator", CObj(1))
                        Else
                            .Parameters.Add("?With_CO_Indicator", CObj(0))
                        End If
                        If Me.CompleteIndicator = True Then
                            .Parameters.Add("?Complete_Indicator", CObj(1))
                        Else
                            .Parameters.Add("?Complete_Indicator", CObj(0))
                        End If
                        ' A SubmissionDatetime equal to CalnoRixConstant.MinDate is written as
                        ' NULL. Any other value is stored as it is. The same rule holds in all
                        ' three branches.
                        If Me.SubmissionDatetime = CalnoRixConstant.MinDate Then
                            .Parameters.Add("?Submission_Date_time", CObj(System.DBNull.Value))
                        Else
                            .Parameters.Add("?Submission_Date_time", CObj(Me.SubmissionDatetime))
                        End If
                        If Me.DutyExemptionIndicator = True Then
                            .Parameters.Add("?Duty_Exemption_Indicator", CObj(1))
                        Else
                            .Parameters.Add("?Duty_Exemption_Indicator", CObj(0))
                        End If
                        ' Task_ID and Time_Stamp are added after Duty_Exemption_Indicator,
                        ' although the SQL lists them earlier. Parameters are matched by name, so
                        ' the order of these calls does not matter.
                        .Parameters.Add("?Task_ID", CObj(Me.TaskID))
                        .Parameters.Add("?Time_Stamp", CObj(System.DateTime.Now))
                        ' The WHERE values come straight from the ByRef arguments. All four must
                        ' match for the row to be updated, so a value of Nothing or a wrong one in
                        ' any of them leaves every row unchanged.
                        .Parameters.Add("?Job_Number", CObj(strJobNumber))
                        .Parameters.Add("?CR_Number", CObj(strCRNumber))
                        .Parameters.Add("?User_ID", CObj(strUserID))
                        .Parameters.Add("?Message_Type", CObj(strMessageType))
                        .ExecuteNonQuery()
                    End With
                    mcmd = Nothing
                    cnn.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cnn.Close()
                End Try
            Case "SQLEXPRESS"
                Dim strConnString As String
                Dim cnn As SqlConnection
                ' AddWithValue infers each SQL type from the .NET type of the value. Integer flags
                ' go as int, strings as nvarchar and DBNull.Value as NULL.
                Dim com As New SqlCommand
                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                cnn = New SqlConnection(strConnString)
                Try
                    cnn.Open()
                    With com
                        .Connection = cnn
                        .CommandTimeout = 120
                        ' SqlClient needs @name placeholders, and each name must match an
                        ' AddWithValue call below, or the statement fails with an
                        ' undeclared-variable error.
                        .CommandText = "UPDATE TTEC_TED_HEADER SET Message_Reference = @Message_Reference, UCR_ID = @UCR_ID, UCR_Date = @UCR_Date, " & _
                                       "UCR_Sequence = @UCR_Sequence, Declarant_ID = @Declarant_ID, Issuing_Authority_ID = @Issuing_Authority_ID, " & _
                                       "Declaration_Type = @Declaration_Type, Application_Type = @Application_Type, " & _
                                       "Declaration_Indicator = @Declaration_Indicator, Previous_Permit_Number = @Previous_Permit_Number, " & _
                                       "Certificate_Additional_Information_1 = @Certificate_Additional_Information_1, " & _
                                       "Certificate_Additional_Information_2 = @Certificate_Additional_Information_2, " & _
                                       "Certificate_Additional_Information_3 = @Certificate_Additional_Information_3, " & _
                                       "Certificate_Additional_Information_4 = @Certificate_Additional_Information_4, " & _
                                       "Certificate_Additional_Information_5 = @Certificate_Additional_Information_5, " & _
                                       "Additional_Recipient_ID_1 = @Additional_Recipient_ID_1, Additional_Recipient_ID_2 = @Additional_Recipient_ID_2, " & _
                                       "Additional_Recipient_ID_3 = @Additional_Recipient_ID_3, Banker_Guarantee_Code = @Banker_Guarantee_Code, " & _
                                       "Cancellation_Reason_Code = @Cancellation_Reason_Code, Strategic_Goods_Indicator = @Strategic_Goods_Indicator, " & _
                                       "Seastore_Goods_Indicator = @Seastore_Goods_Indicator, With_CO_Indicator = @With_CO_Indicator, " & _
                                       "Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp, " & _
                                       "Submission_Date_time = @Submission_Date_time, Duty_Exemption_Indicator = @Duty_Exemption_Indicator  WHERE (Job_Number = @Job_Number AND " & _
                                       "CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@Message_Reference", Me.MessageReference)
                        .Parameters.AddWithValue("@UCR_ID", Me.UCRID)
                        .Parameters.AddWithValue("@UCR_Date", Me.UCRDate)
                        .Parameters.AddWithValue("@UCR_Sequence", Me.UCRSequence)
                        .Parameters.AddWithValue("@Declarant_ID", Me.DeclarantID)
                        .Parameters.AddWithValue("@Issuing_Authority_ID", Me.IssuingAuthorityID)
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
                        If Me.SubmissionDatetime = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Submission_Date_time", System.DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Submission_Date_time", Me.SubmissionDatetime)
                        End If
                        If Me.DutyExemptionIndicator = True Then
                            .Parameters.AddWithValue("@Duty_Exemption_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Duty_Exemption_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                        ' Uses the client machine's local clock, not the server's. Rows saved from
                        ' machines with different clocks or time zones can carry Time_Stamp values
                        ' that do not line up.
                        .Parameters.AddWithValue("@Time_Stamp", System.DateTime.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .ExecuteNonQuery()
                    End With
                    com = Nothing
                    cnn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    ' The SQL Server error number is looked up as text in the message store under
                    ' the "SQLEXPRESS" key. For example, error 2627 is looked up as "2627".
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    ' A blank lookup result falls back to the generic text, so the user always
                    ' sees some message.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' MessageBox.Show is modal. Logging below does not run until the user
                        ' closes the box, and an unattended caller stops here.
                        MessageBox.Show("Header - Database SQL General Error.  Error has been logged.", "Update Header")
                    Else
                        MessageBox.Show("Header - " & mstrErrorMessage, "Update Header")
                    End If
                    ' The exception is also logged through LogNoPrompt only when the current
                    ' Windows user is in the Administrators role. ErrorDatabase.LogException runs
                    ' for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    ' Any exception other than SqlException is passed to the caller and shows no
                    ' message here.
                    Throw ex
                Finally
                    cnn.Close()
                End Try
            Case "SQLite"
                Dim strConnString As String
                Dim cnn As SQLiteConnection
                ' System.Data.SQLite accepts @name placeholders, so this statement text is the
                ' same as the SQL Server one.
                Dim mcmd As New SQLiteCommand
                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                cnn = New SQLiteConnection(strConnString)
                Try
                    cnn.Open()
                    With mcmd
                        .Connection = cnn
                        ' SQLite also honours this timeout, which here covers waiting while
                        ' another connection holds a lock on the database file.
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_TED_HEADER SET Message_Reference = @Message_Reference, UCR_ID = @UCR_ID, UCR_Date = @UCR_Date, " & _
                                       "UCR_Sequence = @UCR_Sequence, Declarant_ID = @Declarant_ID, Issuing_Authority_ID = @Issuing_Authority_ID, " & _
                                       "Declaration_Type = @Declaration_Type, Application_Type = @Application_Type, " & _
                                       "Declaration_Indicator = @Declaration_Indicator, Previous_Permit_Number = @Previous_Permit_Number, " & _
                                       "Certificate_Additional_Information_1 = @Certificate_Additional_Information_1, " & _
                                       "Certificate_Additional_Information_2 = @Certificate_Additional_Information_2, " & _
                                       "Certificate_Additional_Information_3 = @Certificate_Additional_Information_3, " & _
                                       "Certificate_Additional_Information_4 = @Certificate_Additional_Information_4, " & _
                                       "Certificate_Additional_Information_5 = @Certificate_Additional_Information_5, " & _
                                       "Additional_Recipient_ID_1 = @Additional_Recipient_ID_1, Additional_Recipient_ID_2 = @Additional_Recipient_ID_2, " & _
                                       "Additional_Recipient_ID_3 = @Additional_Recipient_ID_3, Banker_Guarantee_Code = @Banker_Guarantee_Code, " & _
                                       "Cancellation_Reason_Code = @Cancellation_Reason_Code, Strategic_Goods_Indicator = @Strategic_Goods_Indicator, " & _
                                       "Seastore_Goods_Indicator = @Seastore_Goods_Indicator, With_CO_Indicator = @With_CO_Indicator, " & _
                                       "Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp, " & _
                                       "Submission_Date_time = @Submission_Date_time, Duty_Exemption_Indicator = @Duty_Exemption_Indicator  WHERE (Job_Number = @Job_Number AND " & _
                                       "CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type)"
                        .Parameters.AddWithValue("@Message_Reference", Me.MessageReference)
                        .Parameters.AddWithValue("@UCR_ID", Me.UCRID)
                        .Parameters.AddWithValue("@UCR_Date", Me.UCRDate)
                        .Parameters.AddWithValue("@UCR_Sequence", Me.UCRSequence)
                        .Parameters.AddWithValue("@Declarant_ID", Me.DeclarantID)
                        .Parameters.AddWithValue("@Issuing_Authority_ID", Me.IssuingAuthorityID)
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
                        If Me.SubmissionDatetime = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Submission_Date_time", System.DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Submission_Date_time", Me.SubmissionDatetime)
                        End If
                        If Me.DutyExemptionIndicator = True Then
                            .Parameters.AddWithValue("@Duty_Exemption_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Duty_Exemption_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", System.DateTime.Now)
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)
                        .ExecuteNonQuery()
                    End With
                    mcmd = Nothing
                    cnn.Close()
                Catch ex As System.Data.SQLite.SQLiteException
                    ' SQLite errors show the provider's own message text directly. No lookup table
                    ' is consulted, unlike the SQL Server branch.
                    MessageBox.Show("Header - " & ex.Message, "Update Header")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    ' Any exception other than SQLiteException goes to the caller and shows no
                    ' message here.
                    Throw ex
                Finally
                    cnn.Close()
                End Try
            Case Else
                ' With an unknown database type, the user gets only this message box. No exception
                ' is raised and no row is written, so the caller cannot tell that the save did not
                ' happen.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
#End Region


End Class
