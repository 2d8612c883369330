' Inserts one customs common code record into ttec_customs_common_codes, using SQL Server Express
' or SQLite depending on the database type returned by CalnoRixRegReader. Save first copies the
' structure's fields into the private fields, then builds a parameterized INSERT from them plus
' the caller's CR number and user ID. Database errors are shown in a message box and logged, and
' are not passed back to the caller. Any other exception closes the connection and is rethrown. An
' unrecognized database type writes nothing.
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports System.Xml.Serialization
Imports System.Data.sqlclient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports System.Configuration

''' <summary>
''' The debugger passes over this class's code when stepping, so stepping into Save from a caller
''' does not enter it.
''' </summary>
<System.Diagnostics.DebuggerStepThrough()> _
Public Class CustomsCommonCodesDC
    Inherits MarshalByRefObject
    Implements ICustomsCommonCodes
    ''' <summary>
    ''' Holds the message looked up for a SQL Server error number. It is reset before each lookup
    ''' and is only set in the SQL Server error path.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mstrMessageReference As String = ""
    ''' <summary>
    ''' These fields hold copies of the last structure passed to Save and persist between calls on
    ''' the same instance. Each Save overwrites every one of them before anything is written.
    ''' </summary>
    Private mstrIssuingAuthorityID As String = ""
    Private mstrCommonAccessReference As String = ""
    Private mstrRemarks As String = ""
    Private mstrReleaseNumber As String = ""
    ''' <summary>
    ''' Release dates default to MinDate, which the SQL Server branch writes as NULL.
    ''' </summary>
    Private mdteReleaseDate As Date = CalnoRixConstant.MinDate()
    Private mstrPreviousReleaseNumber As String = ""
    Private mdtePreviousReleaseDate As Date = CalnoRixConstant.MinDate()
    Private mstrCustomsCommonCodeTableName As String = ""
    Private mdteTimeStamp As Date = CalnoRixConstant.MinDate()

    Public Sub Save(sCustomsCommonCodes As structCustomsCommonCodes, strCRNumber As String, strUserID As String) Implements ICustomsCommonCodes.Save
        ' The database type selects the branch below. Only "SQLEXPRESS" and "SQLite" lead to an
        ' insert.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        mstrMessageReference = sCustomsCommonCodes.MessageReference
        mstrIssuingAuthorityID = sCustomsCommonCodes.IssuingAuthorityID
        mstrCommonAccessReference = sCustomsCommonCodes.CommonAccessReference
        mstrRemarks = sCustomsCommonCodes.Remarks
        mstrReleaseNumber = sCustomsCommonCodes.ReleaseNumber
        mdteReleaseDate = sCustomsCommonCodes.ReleaseDate

        ' The previous release fields are copied as they are. The SQL Server branch turns a
        ' Nothing number into an empty string, while the SQLite branch passes it on unchanged.
        mstrPreviousReleaseNumber = sCustomsCommonCodes.PreviousReleaseNumber
        mdtePreviousReleaseDate = sCustomsCommonCodes.PreviousReleaseDate
        mstrCustomsCommonCodeTableName = sCustomsCommonCodes.CustomsCommonCodeTableName
        mdteTimeStamp = sCustomsCommonCodes.TimeStamp
        ' The field copies above are made before this check, so they are updated even when the
        ' type is unrecognized.
        Select Case strDatabaseType
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New SqlConnection(strConn)
                Dim objCmd As New SqlCommand
                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        ' Allows up to 120 seconds for the INSERT before the command times out.
                        .CommandTimeout = 120
                        ' Values are bound through named parameters rather than spliced into the
                        ' SQL text. Each of the twelve placeholders must have a matching
                        ' AddWithValue call below.
                        .CommandText = "INSERT INTO ttec_customs_common_codes " & _
                                      "(CR_Number, User_ID," & _
                                      "Message_Reference," & _
                                      "Issuing_Authority_ID," & _
                                      "Common_Access_Reference," & _
                                      "Remarks," & _
                                      "Release_Number," & _
                                      "Release_Date," & _
                                      "Previous_Release_Number," & _
                                      "Previous_Release_Date," & _
                                      "Customs_Common_Code_TableName," & _
                                      "Time_Stamp) " & _
                                    "VALUES " & _
                                      "(@CR_Number, @User_ID,@Message_Reference, " & _
                                      "@Issuing_Authority_ID, " & _
                                      "@Common_Access_Reference, " & _
                                      "@Remarks, @Release_Number, " & _
                                      "@Release_Date, @Previous_Release_Number, " & _
                                      "@Previous_Release_Date, @Customs_Common_Code_TableName, @Time_Stamp)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Reference", mstrMessageReference)
                        .Parameters.AddWithValue("@Issuing_Authority_ID", mstrIssuingAuthorityID)
                        .Parameters.AddWithValue("@Common_Access_Reference", mstrCommonAccessReference)
                        .Parameters.AddWithValue("@Remarks", mstrRemarks)
                        .Parameters.AddWithValue("@Release_Number", mstrReleaseNumber)
                        ' SQL Server stores an unset release date as NULL. CalnoRixConstant.MinDate()
                        ' marks "no date" in these fields, so a real date equal to MinDate can
                        ' never be saved here.
                        If mdteReleaseDate = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@Release_Date", System.DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Release_Date", mdteReleaseDate)
                        End If
                        ' A parameter whose value is Nothing is not sent by SqlClient, and the
                        ' INSERT then fails for a missing value. A null previous release number is
                        ' therefore stored as an empty string.
                        If mstrPreviousReleaseNumber IsNot Nothing Then
                            .Parameters.AddWithValue("@Previous_Release_Number", mstrPreviousReleaseNumber)
                        Else
                            .Parameters.AddWithValue("@Previous_Release_Number", "")
                        End If
                        If mdtePreviousReleaseDate = CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@Previous_Release_Date", System.DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Previous_Release_Date", mdtePreviousReleaseDate)
                        End If
                        .Parameters.AddWithValue("@Customs_Common_Code_TableName", mstrCustomsCommonCodeTableName)
                        ' Time_Stamp receives the clock time at the moment of the insert, not the
                        ' TimeStamp value copied from the structure.
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        .ExecuteNonQuery()
                    End With
                    ' This cleanup runs only on success. Each Catch block repeats it because there
                    ' is no Finally.
                    objCmd = Nothing
                    objConn.Close()
                    objConn = Nothing
                Catch oSQLExcept As SqlException
                    objCmd = Nothing
                    ' If Open itself failed, Close on an unopened SqlConnection does nothing, so
                    ' this is still reached without a further error.
                    objConn.Close()
                    objConn = Nothing
                    mstrErrorMessage = ""
                    ' Looks up a message for this SQL Server error number. A blank result means
                    ' there is no mapping, so the generic text is shown instead. Both paths log
                    ' the exception and return normally, so the caller cannot tell the row was not
                    ' saved.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", oSQLExcept.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Log Error - Database SQL General Error.  Error has been logged.", "Save Customs Common Codes")
                        CalnoRixExceptionEvent.LogNoPrompt(oSQLExcept)
                    Else
                        MessageBox.Show("Log Error - " & mstrErrorMessage, "Save Customs Common Codes")
                        CalnoRixExceptionEvent.LogNoPrompt(oSQLExcept)
                    End If

                Catch oException As Exception
                    objCmd = Nothing
                    objConn.Close()
                    objConn = Nothing
                    ' Non-database exceptions go back to the caller once the connection is closed.
                    Throw oException
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                ' Mirrors the SQL Server branch, except for date handling, the previous release
                ' number and error reporting.
                Dim objConn As New SQLite.SQLiteConnection(strConn)
                Dim objCmd As New SQLite.SQLiteCommand
                Try
                    objConn.Open()

                    With objCmd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO ttec_customs_common_codes " & _
                               "(CR_Number, User_ID," & _
                               "Message_Reference," & _
                               "Issuing_Authority_ID," & _
                               "Common_Access_Reference," & _
                               "Remarks," & _
                               "Release_Number," & _
                               "Release_Date," & _
                               "Previous_Release_Number," & _
                               "Previous_Release_Date," & _
                               "Customs_Common_Code_TableName," & _
                               "Time_Stamp) " & _
                             "VALUES " & _
                               "(@CR_Number, @User_ID,@Message_Reference, " & _
                               "@Issuing_Authority_ID, " & _
                               "@Common_Access_Reference, " & _
                               "@Remarks, @Release_Number, " & _
                               "@Release_Date, @Previous_Release_Number, " & _
                               "@Previous_Release_Date, @Customs_Common_Code_TableName, @Time_Stamp)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Message_Reference", mstrMessageReference)
                        .Parameters.AddWithValue("@Issuing_Authority_ID", mstrIssuingAuthorityID)
                        .Parameters.AddWithValue("@Common_Access_Reference", mstrCommonAccessReference)
                        .Parameters.AddWithValue("@Remarks", mstrRemarks)
                        .Parameters.AddWithValue("@Release_Number", mstrReleaseNumber)
                        ' SQLite handles unset dates differently from SQL Server. A date equal to
                        ' Nothing is written as CalnoRixConstant.MinDate(), not NULL, and a date
                        ' already at MinDate is written unchanged, so this column never holds NULL
                        ' from this method.
                        If mdteReleaseDate = Nothing Then
                            ' For example, a structure whose ReleaseDate was never set holds
                            ' 0001-01-01, which equals Nothing, so MinDate is written in its
                            ' place.
                            .Parameters.AddWithValue("@Release_Date", CalnoRixConstant.MinDate())
                        Else
                            ' Converting a Date with Convert.ToDateTime returns the same value.
                            .Parameters.AddWithValue("@Release_Date", Convert.ToDateTime(mdteReleaseDate))
                        End If

                        ' The value is passed as given here, with no empty-string substitution as
                        ' in the SQL Server branch.
                        .Parameters.AddWithValue("@Previous_Release_Number", mstrPreviousReleaseNumber)
                        If mdtePreviousReleaseDate = Nothing Then
                            ' Same rule as the release date: a previous release date equal to
                            ' Nothing is stored as MinDate.
                            .Parameters.AddWithValue("@Previous_Release_Date", CalnoRixConstant.MinDate())
                        Else
                            .Parameters.AddWithValue("@Previous_Release_Date", Convert.ToDateTime(mdtePreviousReleaseDate))
                        End If

                        .Parameters.AddWithValue("@Customs_Common_Code_TableName", mstrCustomsCommonCodeTableName)
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                        .ExecuteNonQuery()
                    End With
                    objCmd = Nothing
                    objConn.Close()
                    objConn = Nothing
                Catch oExcept As SQLiteException
                    objCmd = Nothing
                    objConn.Close()
                    objConn = Nothing
                    ' The raw SQLite message is shown directly, with no lookup table as in the SQL
                    ' Server branch.
                    MessageBox.Show("Log Error - " & oExcept.Message, "Save Customs Common Codes")
                    ' The event log entry is written only when the current Windows user is in the
                    ' Administrators role.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(oExcept)
                    End If
                    ' ErrorDatabase receives the exception whatever the user's role. The exception
                    ' is not rethrown, so Save returns normally.
                    ErrorDatabase.LogException(oExcept)
                Catch oException As Exception
                    objCmd = Nothing
                    objConn.Close()
                    objConn = Nothing
                    ' As in the SQL Server branch, other exceptions are rethrown after the
                    ' connection is closed.
                    Throw oException
                End Try
            Case Else
                ' Nothing is written and no exception is raised. The user only sees this prompt.
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
End Class
