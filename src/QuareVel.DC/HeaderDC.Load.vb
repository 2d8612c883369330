Imports System.Windows.Forms
Imports QuareVel.Shared

Partial Public Class HeaderDC
    Inherits MarshalByRefObject
    Implements Interfaces.IHeader

#Region " Data Members "

#End Region

#Region " Interface Protected Methods "

    ''' <summary>
    ''' Loads the header of one permit job, matched on job number, CR number and user ID together.
    ''' Returns a new, empty structHeader when no row matches or the query fails, so callers cannot
    ''' tell those cases apart from the return value.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As Structures.structHeader Implements Interfaces.IHeader.Load

        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Dim dtsHeader As DataSet = New DataSet
        Dim structHeader As New Structures.structHeader

        Select Case strDBType

            Case "MySQL"

                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conMySQL As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim CMySQL As New MySql.Data.MySqlClient.MySqlCommand
                Dim MySQLDataSet As New MySql.Data.MySqlClient.MySqlDataAdapter(CMySQL)

                Try

                    Dim paramHeader As MySql.Data.MySqlClient.MySqlParameter

                    CType(conMySQL, System.Data.Common.DbConnection).Open()

                    With CMySQL
                        .Connection = conMySQL
                        ' 120 seconds, the same in every branch.
                        .CommandTimeout = 120
                        ' MySql.Data marks named parameters with "?". The names passed to
                        ' Parameters.Add must match these placeholders, prefix included.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER " & _
                                       "WHERE (Job_Number = ?Job_Number " & _
                                       "AND CR_Number = ?CR_Number " & _
                                       "AND User_ID = ?User_ID)"

                        paramHeader = .Parameters.Add("?Job_Number", strJobNumber)
                        paramHeader = .Parameters.Add("?CR_Number", strCRNumber)
                        paramHeader = .Parameters.Add("?User_ID", strUserID)

                    End With

                    ' Fill puts the result in Tables(0). Zero matching rows still gives a table,
                    ' only with no rows.
                    MySQLDataSet.Fill(dtsHeader)

                    CMySQL = Nothing
                    CType(conMySQL, System.Data.Common.DbConnection).Close()

                Catch x As MySql.Data.MySqlClient.MySqlException

                    ' Unlike the other two branches, a MySQL error shows nothing to the user and
                    ' is only logged. The extra LogNoPrompt entry is written only for Windows
                    ' administrators, while ErrorDatabase.LogException runs for every user.
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(x)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(x)

                Catch ex As Exception

                    ' Any exception other than MySqlException reaches the caller, with no message
                    ' or logging here.
                    Throw ex

                Finally

                    CType(conMySQL, System.Data.Common.DbConnection).Close()

                End Try

            Case "SQLEXPRESS"

                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conSQLExpress As New System.Data.SqlClient.SqlConnection(strConn)
                Dim cmdSQLExpress As New System.Data.SqlClient.SqlCommand
                Dim sqlDataSet As New System.Data.SqlClient.SqlDataAdapter(cmdSQLExpress)

                Try

                    Dim paramHeader As System.Data.SqlClient.SqlParameter

                    conSQLExpress.Open()

                    With cmdSQLExpress
                        .Connection = conSQLExpress
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without shared locks, so the row can reflect
                        ' uncommitted changes from another transaction. The MySQL and SQLite
                        ' queries carry no such hint.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) " & _
                                       "WHERE (Job_Number = @Job_Number " & _
                                       "AND CR_Number = @CR_Number " & _
                                       "AND User_ID = @User_ID)"

                        paramHeader = .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        paramHeader = .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        paramHeader = .Parameters.AddWithValue("@User_ID", strUserID)

                    End With

                    sqlDataSet.Fill(dtsHeader)

                    cmdSQLExpress = Nothing
                    conSQLExpress.Close()

                Catch x As System.Data.SqlClient.SqlException

                    mstrErrorMessage = ""
                    ' The text is looked up by the SQL Server error number as a string, so error
                    ' 2627 is passed as "2627". A blank or whitespace-only result falls back to
                    ' the generic message below.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", x.Number.ToString)

                    If (Len(mstrErrorMessage.Trim) = 0) Then
                        MessageBox.Show("Header - Database SQL General Error.  Error has been logged.", "Load Header")
                    Else
                        MessageBox.Show("Header - " & mstrErrorMessage, "Update Amendment")
                    End If

                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(x)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(x)

                Catch ex As Exception

                    ' Any exception other than SqlException reaches the caller, with no message or
                    ' logging here.
                    Throw ex

                Finally

                    conSQLExpress.Close()

                End Try

            Case "SQLite"

                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conSQLite As New System.Data.SQLite.SQLiteConnection(strConn)
                Dim cmdSQLite As New System.Data.SQLite.SQLiteCommand
                Dim sqliteDataSet As New System.Data.SQLite.SQLiteDataAdapter(cmdSQLite)

                Try

                    Dim paramHeader As System.Data.SQLite.SQLiteParameter

                    conSQLite.Open()

                    With cmdSQLite
                        .Connection = conSQLite
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER " & _
                                       "WHERE (Job_Number = @Job_Number " & _
                                       "AND CR_Number = @CR_Number " & _
                                       "AND User_ID = @User_ID)"

                        paramHeader = .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        paramHeader = .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        paramHeader = .Parameters.AddWithValue("@User_ID", strUserID)

                    End With

                    sqliteDataSet.Fill(dtsHeader)

                    cmdSQLite = Nothing
                    conSQLite.Close()

                Catch x As System.Data.SQLite.SQLiteException

                    ' The provider's own message is shown as is, with no lookup like the
                    ' SQLEXPRESS branch.
                    MessageBox.Show("Header - " & x.Message, "Update Amendment")
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(x)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(x)

                Catch ex As Exception

                    ' Any exception other than SQLiteException reaches the caller, with no message
                    ' or logging here.
                    Throw ex

                Finally

                    conSQLite.Close()

                End Try

            ' Any database type other than the three names above ends here. No query runs and a
            ' blank header is returned.
            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

        ' A provider exception is logged and swallowed, and an unknown database type only shows a
        ' message, so on those paths the data set has no tables and the caller gets a blank
        ' header, the same as when no row matches. This check keeps the row access below from
        ' failing on those paths.
        If dtsHeader.Tables.Count > 0 AndAlso dtsHeader.Tables(0).Rows.Count > 0 Then

            ' Only the first row is read. The query has no ORDER BY, so if several rows share
            ' these keys, the database decides which one is returned.
            With dtsHeader.Tables(0).Rows(0)

                ' Convert.ToString turns DBNull into an empty string, so text fields never come
                ' back as Nothing. Every column named below must exist in TTEC_TED_HEADER. A
                ' missing one raises ArgumentException here, outside any Try.
                structHeader.JobNumber = Convert.ToString(.Item("Job_Number"))
                structHeader.CRNumber = Convert.ToString(.Item("CR_Number"))
                structHeader.UserID = Convert.ToString(.Item("User_ID"))
                structHeader.MessageReference = Convert.ToString(.Item("Message_Reference"))
                structHeader.UCRID = Convert.ToString(.Item("UCR_ID"))
                ' UCR_Date is kept as text. If the column holds a date, it is formatted in the
                ' current culture, so the same value may read "31/01/2015" on one machine and
                ' "1/31/2015" on another.
                structHeader.UCRDate = Convert.ToString(.Item("UCR_Date"))
                structHeader.UCRSequence = Convert.ToString(.Item("UCR_Sequence"))
                structHeader.DeclarantID = Convert.ToString(.Item("Declarant_ID"))
                structHeader.IssuingAuthorityID = Convert.ToString(.Item("Issuing_Authority_ID"))
                structHeader.MessageType = Convert.ToString(.Item("Message_Type"))
                structHeader.DeclarationType = Convert.ToString(.Item("Declaration_Type"))
                structHeader.ApplicationType = Convert.ToString(.Item("Application_Type"))
                ' Null indicator columns read as False. Convert.ToBoolean accepts Boolean and
                ' numeric values, where any nonzero number is True. Among strings it accepts only
                ' "True" or "False", so a text value of "1" or "Y" would throw.
                If IsDBNull(.Item("Declaration_Indicator")) Then
                    structHeader.DeclarationIndicator = False
                Else
                    structHeader.DeclarationIndicator = Convert.ToBoolean(.Item("Declaration_Indicator"))
                End If
                structHeader.PreviousPermitNumber = Convert.ToString(.Item("Previous_Permit_Number"))
                structHeader.CertificateAdditionalInformation1 = Convert.ToString(.Item("Certificate_Additional_Information_1"))
                structHeader.CertificateAdditionalInformation2 = Convert.ToString(.Item("Certificate_Additional_Information_2"))
                structHeader.CertificateAdditionalInformation3 = Convert.ToString(.Item("Certificate_Additional_Information_3"))
                structHeader.CertificateAdditionalInformation4 = Convert.ToString(.Item("Certificate_Additional_Information_4"))
                structHeader.CertificateAdditionalInformation5 = Convert.ToString(.Item("Certificate_Additional_Information_5"))
                structHeader.AdditionalRecipientID1 = Convert.ToString(.Item("Additional_Recipient_ID_1"))
                structHeader.AdditionalRecipientID2 = Convert.ToString(.Item("Additional_Recipient_ID_2"))
                structHeader.AdditionalRecipientID3 = Convert.ToString(.Item("Additional_Recipient_ID_3"))
                structHeader.BankerGuaranteeCode = Convert.ToString(.Item("Banker_Guarantee_Code"))
                structHeader.CancellationReasonCode = Convert.ToString(.Item("Cancellation_Reason_Code"))
                If IsDBNull(.Item("Seastore_Goods_Indicator")) Then
                    structHeader.SeastoreGoodsIndicator = False
                Else
                    structHeader.SeastoreGoodsIndicator = Convert.ToBoolean(.Item("Seastore_Goods_Indicator"))
                End If
                If IsDBNull(.Item("Strategic_Goods_Indicator")) Then
                    structHeader.StrategicGoodsIndicator = False
                Else
                    structHeader.StrategicGoodsIndicator = Convert.ToBoolean(.Item("Strategic_Goods_Indicator"))
                End If
                If IsDBNull(.Item("With_CO_Indicator")) Then
                    structHeader.WithCOIndicator = False
                Else
                    structHeader.WithCOIndicator = Convert.ToBoolean(.Item("With_CO_Indicator"))
                End If
                If IsDBNull(.Item("Complete_Indicator")) Then
                    structHeader.CompleteIndicator = False
                Else
                    structHeader.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                structHeader.TaskID = Convert.ToString(.Item("Task_ID"))
                ' Null timestamps become MinDate rather than a nullable value, so callers compare
                ' against that constant to detect "not set".
                If IsDBNull(.Item("Time_Stamp")) Then
                    structHeader.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    structHeader.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
                If IsDBNull(.Item("Submission_Date_time")) Then
                    structHeader.SubmissionDatetime = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    structHeader.SubmissionDatetime = Convert.ToDateTime(.Item("Submission_Date_time"))
                End If
                If IsDBNull(.Item("Duty_Exemption_Indicator")) Then
                    structHeader.DutyExemptionIndicator = False
                Else
                    structHeader.DutyExemptionIndicator = Convert.ToBoolean(.Item("Duty_Exemption_Indicator"))
                End If

            End With

        End If

        dtsHeader = Nothing

        Return structHeader

    End Function

    ''' <summary>
    ''' Same as the three-key Load with Message_Type added to the filter. A job holding headers for
    ''' several message types yields only the one asked for. Every rule of the other overload
    ''' applies here too.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As Structures.structHeader Implements Interfaces.IHeader.Load

        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Dim dtsHeader As DataSet = New DataSet
        Dim structHeader As New Structures.structHeader

        Select Case strDBType

            Case "MySQL"

                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conMySQL As New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim CMySQL As New MySql.Data.MySqlClient.MySqlCommand
                Dim MySQLDataSet As New MySql.Data.MySqlClient.MySqlDataAdapter(CMySQL)

                Try

                    Dim paramHeader As MySql.Data.MySqlClient.MySqlParameter

                    CType(conMySQL, System.Data.Common.DbConnection).Open()

                    With CMySQL
                        .Connection = conMySQL
                        .CommandTimeout = 120
                        ' Four "?" placeholders must match the four parameters below.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER " & _
                                       "WHERE (Job_Number = ?Job_Number " & _
                                       "AND CR_Number = ?CR_Number " & _
                                       "AND User_ID = ?User_ID " & _
                                       "AND Message_Type = ?Message_Type)"

                        paramHeader = .Parameters.Add("?Job_Number", strJobNumber)
                        paramHeader = .Parameters.Add("?CR_Number", strCRNumber)
                        paramHeader = .Parameters.Add("?User_ID", strUserID)
                        paramHeader = .Parameters.Add("?Message_Type", strMessageType)

                    End With

                    MySQLDataSet.Fill(dtsHeader)

                    CMySQL = Nothing
                    CType(conMySQL, System.Data.Common.DbConnection).Close()

                Catch x As MySql.Data.MySqlClient.MySqlException

                    ' A MySQL error is only logged and shows nothing to the user. The LogNoPrompt
                    ' entry is written only for administrators.
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(x)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(x)

                Catch ex As Exception

                    ' Any exception other than MySqlException reaches the caller unlogged.
                    Throw ex

                Finally

                    CType(conMySQL, System.Data.Common.DbConnection).Close()

                End Try

            Case "SQLEXPRESS"

                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conSQLExpress As New System.Data.SqlClient.SqlConnection(strConn)
                Dim cmdSQLExpress As New System.Data.SqlClient.SqlCommand
                Dim sqlDataSet As New System.Data.SqlClient.SqlDataAdapter(cmdSQLExpress)

                Try

                    Dim paramHeader As System.Data.SqlClient.SqlParameter

                    conSQLExpress.Open()

                    With cmdSQLExpress
                        .Connection = conSQLExpress
                        .CommandTimeout = 120
                        ' NOLOCK lets this read see uncommitted changes from another transaction.
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER WITH(NOLOCK) " & _
                                       "WHERE (Job_Number = @Job_Number " & _
                                       "AND CR_Number = @CR_Number " & _
                                       "AND User_ID = @User_ID " & _
                                       "AND Message_Type = @Message_Type)"

                        paramHeader = .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        paramHeader = .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        paramHeader = .Parameters.AddWithValue("@User_ID", strUserID)
                        paramHeader = .Parameters.AddWithValue("@Message_Type", strMessageType)

                    End With

                    sqlDataSet.Fill(dtsHeader)

                    cmdSQLExpress = Nothing
                    conSQLExpress.Close()

                Catch x As System.Data.SqlClient.SqlException

                    mstrErrorMessage = ""
                    ' Looked up by error number as text. A blank or whitespace-only result falls
                    ' back to the generic message.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", x.Number.ToString)

                    If (Len(mstrErrorMessage.Trim) = 0) Then
                        MessageBox.Show("Header - Database SQL General Error.  Error has been logged.", "Load Header")
                    Else
                        MessageBox.Show("Header - " & mstrErrorMessage, "Update Amendment")
                    End If

                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(x)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(x)

                Catch ex As Exception

                    ' Any exception other than SqlException reaches the caller unlogged.
                    Throw ex

                Finally

                    conSQLExpress.Close()

                End Try

            Case "SQLite"

                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim conSQLite As New System.Data.SQLite.SQLiteConnection(strConn)
                Dim cmdSQLite As New System.Data.SQLite.SQLiteCommand
                Dim sqliteDataSet As New System.Data.SQLite.SQLiteDataAdapter(cmdSQLite)

                Try

                    Dim paramHeader As System.Data.SQLite.SQLiteParameter

                    conSQLite.Open()

                    With cmdSQLite
                        .Connection = conSQLite
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_HEADER " & _
                                       "WHERE (Job_Number = @Job_Number " & _
                                       "AND CR_Number = @CR_Number " & _
                                       "AND User_ID = @User_ID " & _
                                       "AND Message_Type = @Message_Type)"

                        paramHeader = .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        paramHeader = .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        paramHeader = .Parameters.AddWithValue("@User_ID", strUserID)
                        paramHeader = .Parameters.AddWithValue("@Message_Type", strMessageType)

                    End With

                    sqliteDataSet.Fill(dtsHeader)

                    cmdSQLite = Nothing
                    conSQLite.Close()

                Catch x As System.Data.SQLite.SQLiteException

                    ' The provider's own message is shown with no lookup.
                    MessageBox.Show("Header - " & x.Message, "Update Amendment")
                    If (My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator)) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(x)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(x)

                Catch ex As Exception

                    ' Any exception other than SQLiteException reaches the caller unlogged.
                    Throw ex

                Finally

                    conSQLite.Close()

                End Try

            ' An unknown database type runs no query and returns a blank header.
            Case Else

                MessageBox.Show("Please check configuration.")

        End Select

        ' Provider errors and an unknown database type leave no tables, and that case yields the
        ' same blank header as no match.
        If dtsHeader.Tables.Count > 0 AndAlso dtsHeader.Tables(0).Rows.Count > 0 Then

            ' Only the first row is used. Without ORDER BY the choice among duplicates is up to
            ' the database.
            With dtsHeader.Tables(0).Rows(0)

                structHeader.JobNumber = Convert.ToString(.Item("Job_Number"))
                structHeader.CRNumber = Convert.ToString(.Item("CR_Number"))
                structHeader.UserID = Convert.ToString(.Item("User_ID"))
                structHeader.MessageReference = Convert.ToString(.Item("Message_Reference"))
                structHeader.UCRID = Convert.ToString(.Item("UCR_ID"))
                structHeader.UCRDate = Convert.ToString(.Item("UCR_Date"))
                structHeader.UCRSequence = Convert.ToString(.Item("UCR_Sequence"))
                structHeader.DeclarantID = Convert.ToString(.Item("Declarant_ID"))
                structHeader.IssuingAuthorityID = Convert.ToString(.Item("Issuing_Authority_ID"))
                structHeader.MessageType = Convert.ToString(.Item("Message_Type"))
                structHeader.DeclarationType = Convert.ToString(.Item("Declaration_Type"))
                structHeader.ApplicationType = Convert.ToString(.Item("Application_Type"))
                ' Null indicators read as False. Only Boolean, numeric, "True" or "False" values
                ' convert here.
                If IsDBNull(.Item("Declaration_Indicator")) Then
                    structHeader.DeclarationIndicator = False
                Else
                    structHeader.DeclarationIndicator = Convert.ToBoolean(.Item("Declaration_Indicator"))
                End If
                structHeader.PreviousPermitNumber = Convert.ToString(.Item("Previous_Permit_Number"))
                structHeader.CertificateAdditionalInformation1 = Convert.ToString(.Item("Certificate_Additional_Information_1"))
                structHeader.CertificateAdditionalInformation2 = Convert.ToString(.Item("Certificate_Additional_Information_2"))
                structHeader.CertificateAdditionalInformation3 = Convert.ToString(.Item("Certificate_Additional_Information_3"))
                structHeader.CertificateAdditionalInformation4 = Convert.ToString(.Item("Certificate_Additional_Information_4"))
                structHeader.CertificateAdditionalInformation5 = Convert.ToString(.Item("Certificate_Additional_Information_5"))
                structHeader.AdditionalRecipientID1 = Convert.ToString(.Item("Additional_Recipient_ID_1"))
                structHeader.AdditionalRecipientID2 = Convert.ToString(.Item("Additional_Recipient_ID_2"))
                structHeader.AdditionalRecipientID3 = Convert.ToString(.Item("Additional_Recipient_ID_3"))
                structHeader.BankerGuaranteeCode = Convert.ToString(.Item("Banker_Guarantee_Code"))
                structHeader.CancellationReasonCode = Convert.ToString(.Item("Cancellation_Reason_Code"))
                If IsDBNull(.Item("Seastore_Goods_Indicator")) Then
                    structHeader.SeastoreGoodsIndicator = False
                Else
                    structHeader.SeastoreGoodsIndicator = Convert.ToBoolean(.Item("Seastore_Goods_Indicator"))
                End If
                If IsDBNull(.Item("Strategic_Goods_Indicator")) Then
                    structHeader.StrategicGoodsIndicator = False
                Else
                    structHeader.StrategicGoodsIndicator = Convert.ToBoolean(.Item("Strategic_Goods_Indicator"))
                End If
                If IsDBNull(.Item("With_CO_Indicator")) Then
                    structHeader.WithCOIndicator = False
                Else
                    structHeader.WithCOIndicator = Convert.ToBoolean(.Item("With_CO_Indicator"))
                End If
                If IsDBNull(.Item("Complete_Indicator")) Then
                    structHeader.CompleteIndicator = False
                Else
                    structHeader.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                structHeader.TaskID = Convert.ToString(.Item("Task_ID"))
                ' Null timestamps become MinDate, the value callers test for "not set".
                If IsDBNull(.Item("Time_Stamp")) Then
                    structHeader.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    structHeader.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
                If IsDBNull(.Item("Submission_Date_time")) Then
                    structHeader.SubmissionDatetime = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    structHeader.SubmissionDatetime = Convert.ToDateTime(.Item("Submission_Date_time"))
                End If
                If IsDBNull(.Item("Duty_Exemption_Indicator")) Then
                    structHeader.DutyExemptionIndicator = False
                Else
                    structHeader.DutyExemptionIndicator = Convert.ToBoolean(.Item("Duty_Exemption_Indicator"))
                End If

            End With

        End If

        dtsHeader = Nothing

        Return structHeader

    End Function

#End Region

End Class
