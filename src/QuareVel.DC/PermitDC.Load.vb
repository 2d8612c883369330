Imports System.Data.SqlClient
Imports System.Runtime.Remoting.Contexts.Context
Imports QuareVel.Shared
Imports CalnoRix.Utilities
Imports System.Configuration
Imports MySql.Data.MySqlClient
Imports System.EventArgs
Imports System.Xml.Serialization
Imports System.Xml
Imports System.Data.SQLite
Imports System.Data.Common
Imports Business.Rules.Base
Imports TradEConnectDC


Partial Public Class PermitDC
    Inherits MarshalByRefObject
    Implements Interfaces.IPermit
#Region "Private Variables and Properties"
#End Region


#Region " IPermit Implementation "

    ''' <summary>
    ''' Loads one permit by job number, change request number and user ID, then its CA, RE and SC
    ''' approval conditions. Database errors from the provider are shown and logged here instead of
    ''' thrown.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As System.String, ByVal strCRNumber As System.String, ByVal strUserID As System.String) As [Shared].Structures.structPermit Implements Interfaces.IPermit.Load

        ' The returned provider name picks the branch. It must match "MySQL", "SQLEXPRESS" or
        ' "SQLite" exactly, or no query runs.
        Dim dbProvider As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        Dim ds As DataSet = New DataSet
        Dim dr As DataRow

        ' Starts as a new record, so any field not set below keeps its default value.
        Dim recStructPermit As New [Shared].Structures.structPermit
        'Reset record before retrieving data

        Select Case dbProvider
            Case "MySQL"
                Dim mysqlConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(dbProvider, "")
                Dim mysqlConn As MySqlConnection = New MySqlConnection(mysqlConnectionString)
                Dim mycmd As MySqlCommand = New MySqlCommand
                Dim myda As MySqlDataAdapter = New MySqlDataAdapter(mycmd)

                Try
                    mysqlConn.Open()

                    With mycmd
                        .Connection = mysqlConn
                        ' The timeout is in seconds, so each query may run up to two minutes.
                        .CommandTimeout = 120
                        ' MySQL Connector/NET takes parameters prefixed with "?", while the SQL
                        ' Server and SQLite branches use "@". The three statements must stay in
                        ' step on table and columns.
                        .CommandText = "SELECT * FROM TTEC_TED_PERMIT WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", CObj(strJobNumber))
                        .Parameters.Add("?CR_Number", CObj(strCRNumber))
                        .Parameters.Add("?User_ID", CObj(strUserID))
                    End With

                    ' Fill leaves a connection that was already open still open, so it has to be
                    ' closed explicitly afterwards.
                    Call myda.Fill(ds)

                    'Close Connection
                    mycmd = Nothing
                    Call mysqlConn.Close()

                Catch ex As MySqlException
                    ' Only administrators get the extra LogNoPrompt entry.
                    ' ErrorDatabase.LogException below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    Call ErrorDatabase.LogException(ex)

                Catch ex As Exception
                    ' Exceptions other than the provider's own type go to the caller without a
                    ' message box.
                    Throw ex
                Finally
                    Call mysqlConn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim sqlConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(dbProvider, "")
                Dim sqlConn As SqlConnection = New SqlConnection(sqlConnectionString)
                Dim cmd As SqlCommand = New SqlCommand
                Dim da As SqlDataAdapter = New SqlDataAdapter(cmd)

                Try
                    sqlConn.Open()

                    With cmd
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks, so rows from uncommitted
                        ' transactions can be returned.
                        .CommandText = "SELECT * FROM TTEC_TED_PERMIT WITH(NOLOCK) WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    Call da.Fill(ds)

                    'Close Connection
                    cmd = Nothing
                    Call sqlConn.Close()

                Catch ex As SqlException
                    ' The field is cleared so that text from an earlier error cannot be shown for
                    ' this one.
                    mstrErrorMessage = ""
                    ' The message text is looked up by the SQL Server error number. An empty
                    ' result means the number has no entry, and the general message is shown
                    ' instead.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        'no error message found in the error xml data file
                        MessageBox.Show("Permit - Database SQL General Error.  Error has been logged.", "Load Permit")
                    Else
                        MessageBox.Show("Permit - " & mstrErrorMessage, "Load Permit")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    Call ErrorDatabase.LogException(ex)


                Catch ex As Exception
                    Throw ex
                Finally
                    Call sqlConn.Close()
                End Try


            Case "SQLite"
                Dim sqliteConnectionString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(dbProvider, "")
                Dim sqliteConn As SQLiteConnection = New SQLiteConnection(sqliteConnectionString)
                Dim cmd As SQLite.SQLiteCommand = New SQLite.SQLiteCommand
                Dim da As SQLite.SQLiteDataAdapter = New SQLite.SQLiteDataAdapter(cmd)

                Try
                    sqliteConn.Open()

                    With cmd
                        .Connection = sqliteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_PERMIT WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    Call da.Fill(ds)

                    'Close Connection
                    cmd = Nothing
                    Call sqliteConn.Close()

                Catch ex As SQLiteException
                    MessageBox.Show("Permit - " & ex.Message, "Load Permit")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        Call CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    Call ErrorDatabase.LogException(ex)

                Catch ex As Exception
                    Throw ex

                Finally
                    Call sqliteConn.Close()
                End Try

            ' An unrecognised provider shows only a prompt to check the configuration and leaves
            ' ds without a loaded table.
            Case Else
                MessageBox.Show("Please check configuration.")

        End Select
        ' No table after a handled error or an unknown provider: the empty record is returned.
        If ds.Tables.Count = 0 Then Return recStructPermit


        ' Only the first row is read, even if several match the three keys. With no match, the
        ' record keeps its defaults and only the condition arrays below get filled.
        If ds.Tables(0).Rows.Count > 0 Then

            dr = ds.Tables(0).Rows(0)

            ' Convert.ToString turns a DBNull column into an empty string, so NULL text columns
            ' arrive as "" and not Nothing.
            recStructPermit.JobNumber = Convert.ToString(dr("Job_Number"))
            recStructPermit.CRNumber = Convert.ToString(dr("CR_Number"))
            recStructPermit.UserID = Convert.ToString(dr("User_ID"))
            recStructPermit.PermitNumber = Convert.ToString(dr("Permit_Number"))
            recStructPermit.CertificateNumber = Convert.ToString(dr("Certificate_Number"))

            ' A NULL date becomes CalnoRixConstant.MinDate instead of Nothing, so callers test
            ' against that constant to tell an unset date.
            If IsDBNull(dr("Permit_Approval_Date")) Then
                recStructPermit.PermitApprovalDate = CalnoRixConstant.MinDate
            Else
                recStructPermit.PermitApprovalDate = Convert.ToDateTime(dr("Permit_Approval_Date"))
            End If

            If IsDBNull(dr("Certificate_Approval_Date")) Then
                recStructPermit.CertificateApprovalDate = CalnoRixConstant.MinDate
            Else
                recStructPermit.CertificateApprovalDate = Convert.ToDateTime(dr("Certificate_Approval_Date"))
            End If

            If IsDBNull(dr("Original_Approval_Date")) Then
                recStructPermit.OriginalApprovalDate = CalnoRixConstant.MinDate
            Else
                recStructPermit.OriginalApprovalDate = Convert.ToDateTime(dr("Original_Approval_Date"))
            End If

            If IsDBNull(dr("Permit_Validity_Start_Date")) Then
                recStructPermit.PermitValidityStartDate = CalnoRixConstant.MinDate
            Else
                recStructPermit.PermitValidityStartDate = Convert.ToDateTime(dr("Permit_Validity_Start_Date"))
            End If

            If IsDBNull(dr("Permit_Validity_End_Date")) Then
                recStructPermit.PermitValidityEndDate = CalnoRixConstant.MinDate
            Else
                recStructPermit.PermitValidityEndDate = Convert.ToDateTime(dr("Permit_Validity_End_Date"))
            End If

            '******* ITEMS CHANGED ON MARCH 19, 2014 ********

            If IsDBNull(dr("CA_Approval_Date_Time")) Then
                recStructPermit.CAApprovalDateTime = CalnoRixConstant.MinDate
            Else
                recStructPermit.CAApprovalDateTime = Convert.ToDateTime(dr("CA_Approval_Date_Time"))
            End If

            If IsDBNull(dr("Permit_Approval_Date_Time")) Then
                recStructPermit.PermitApprovalDateTime = CalnoRixConstant.MinDate
            Else
                recStructPermit.PermitApprovalDateTime = Convert.ToDateTime(dr("Permit_Approval_Date_Time"))
            End If

            ' A NULL Complete_Indicator on the permit row is read as False.
            If IsDBNull(dr("Complete_Indicator")) Then
                recStructPermit.CompleteIndicator = False
            Else
                recStructPermit.CompleteIndicator = Convert.ToBoolean(dr("Complete_Indicator"))
            End If

            '********** END OF ITEMS CHANGED ON MARCH 19, 2014 *********

            recStructPermit.TaskID = Convert.ToString(dr("Task_ID"))

            ' Time_Stamp follows the same NULL rule as the other dates.
            If IsDBNull(dr("Time_Stamp")) Then
                recStructPermit.TimeStamp = CalnoRixConstant.MinDate
            Else
                recStructPermit.TimeStamp = Convert.ToDateTime(dr("Time_Stamp"))
            End If

            dr = Nothing
        End If

        ds = Nothing

#Region "Load CA Approval Condition"
        Dim iCount As Integer = 0
        ' Each of the three condition sets comes from its own LoadRecords call with its own type
        ' code and fills its own array. The three sections map the same columns, so a column
        ' change must be made in all three.
        Dim recApprovalCondition As Interfaces.IPermitApprovalCondition = New PermitApprovalConditionDC

        ds = recApprovalCondition.LoadRecords(strJobNumber, strCRNumber, strUserID, "CAA")

        recApprovalCondition = Nothing

        ' ReDim to Count - 1 sizes the array to exactly the row count. Three rows give ReDim (2),
        ' so indexes 0 to 2. Zero rows give ReDim (-1), an empty array of length 0.
        ReDim recStructPermit.CAApprovalCondition(ds.Tables(0).Rows.Count - 1)

        ' For Each yields no index, so iCount tracks the array slot. It must start at 0 before
        ' each of the three sections.
        For Each dr In ds.Tables(0).Rows

            recStructPermit.CAApprovalCondition(iCount).AgencyCode = Convert.ToString(dr("Agency_Code"))
            recStructPermit.CAApprovalCondition(iCount).ConditionCode = Convert.ToString(dr("Condition_Code"))

            '******* ITEMS CHANGED ON MARCH 19, 2014 ********

            recStructPermit.CAApprovalCondition(iCount).CompleteIndicator = Convert.ToBoolean(dr("Complete_Indicator"))
            recStructPermit.CAApprovalCondition(iCount).ConditionCodeDescription1 = Convert.ToString(dr("Condition_Code_Description_1"))
            recStructPermit.CAApprovalCondition(iCount).ConditionCodeDescription2 = Convert.ToString(dr("Condition_Code_Description_2"))
            recStructPermit.CAApprovalCondition(iCount).ConditionCodeDescription3 = Convert.ToString(dr("Condition_Code_Description_3"))
            recStructPermit.CAApprovalCondition(iCount).ConditionCodeDescription4 = Convert.ToString(dr("Condition_Code_Description_4"))
            recStructPermit.CAApprovalCondition(iCount).ConditionCodeDescription5 = Convert.ToString(dr("Condition_Code_Description_5"))
            recStructPermit.CAApprovalCondition(iCount).ConditionCodeDescription6 = Convert.ToString(dr("Condition_Code_Description_6"))
            recStructPermit.CAApprovalCondition(iCount).ConditionCodeDescription7 = Convert.ToString(dr("Condition_Code_Description_7"))

            '********** END OF ITEMS CHANGED ON MARCH 19, 2014 *********

            recStructPermit.CAApprovalCondition(iCount).ConditionType = Convert.ToString(dr("Condition_Type"))
            recStructPermit.CAApprovalCondition(iCount).CRNumber = Convert.ToString(dr("CR_Number"))
            recStructPermit.CAApprovalCondition(iCount).JobNumber = Convert.ToString(dr("Job_Number"))


            ' Sequence_Number is converted to Int32, so a value outside the Int32 range throws
            ' OverflowException.
            recStructPermit.CAApprovalCondition(iCount).SequenceNumber = Convert.ToInt32(dr("Sequence_Number"))
            recStructPermit.CAApprovalCondition(iCount).TaskID = Convert.ToString(dr("Task_ID"))
            recStructPermit.CAApprovalCondition(iCount).TimeStamp = If(IsDBNull(dr("Time_Stamp")), CalnoRixConstant.MinDate, Convert.ToDateTime(dr("Time_Stamp")))
            recStructPermit.CAApprovalCondition(iCount).UserID = Convert.ToString(dr("User_ID"))
            iCount += 1
        Next

        'Reset Dataset
        ds = Nothing
        'Reset Dataset
        ds = New DataSet
#End Region

#Region "Load RE Approval Condition"
        ' iCount goes back to 0 so the RE array fills from its first slot.
        iCount = 0
        recApprovalCondition = New PermitApprovalConditionDC

        ds = recApprovalCondition.LoadRecords(strJobNumber, strCRNumber, strUserID, "REF")

        recApprovalCondition = Nothing

        ' The RE set is sized in the same way as the CA set, one slot per returned row, and an
        ' empty result gives an empty array.
        ReDim recStructPermit.REApprovalCondition(ds.Tables(0).Rows.Count - 1)

        For Each dr In ds.Tables(0).Rows

            recStructPermit.REApprovalCondition(iCount).AgencyCode = Convert.ToString(dr("Agency_Code"))
            recStructPermit.REApprovalCondition(iCount).ConditionCode = Convert.ToString(dr("Condition_Code"))

            '******* ITEMS CHANGED ON MARCH 19, 2014 ********

            recStructPermit.REApprovalCondition(iCount).CompleteIndicator = Convert.ToBoolean(dr("Complete_Indicator"))
            recStructPermit.REApprovalCondition(iCount).ConditionCodeDescription1 = Convert.ToString(dr("Condition_Code_Description_1"))
            recStructPermit.REApprovalCondition(iCount).ConditionCodeDescription2 = Convert.ToString(dr("Condition_Code_Description_2"))
            recStructPermit.REApprovalCondition(iCount).ConditionCodeDescription3 = Convert.ToString(dr("Condition_Code_Description_3"))
            recStructPermit.REApprovalCondition(iCount).ConditionCodeDescription4 = Convert.ToString(dr("Condition_Code_Description_4"))
            recStructPermit.REApprovalCondition(iCount).ConditionCodeDescription5 = Convert.ToString(dr("Condition_Code_Description_5"))
            recStructPermit.REApprovalCondition(iCount).ConditionCodeDescription6 = Convert.ToString(dr("Condition_Code_Description_6"))
            recStructPermit.REApprovalCondition(iCount).ConditionCodeDescription7 = Convert.ToString(dr("Condition_Code_Description_7"))

            '********** END OF ITEMS CHANGED ON MARCH 19, 2014 *********

            recStructPermit.REApprovalCondition(iCount).ConditionType = Convert.ToString(dr("Condition_Type"))
            recStructPermit.REApprovalCondition(iCount).CRNumber = Convert.ToString(dr("CR_Number"))
            recStructPermit.REApprovalCondition(iCount).JobNumber = Convert.ToString(dr("Job_Number"))


            recStructPermit.REApprovalCondition(iCount).SequenceNumber = Convert.ToInt32(dr("Sequence_Number"))
            recStructPermit.REApprovalCondition(iCount).TaskID = Convert.ToString(dr("Task_ID"))
            recStructPermit.REApprovalCondition(iCount).TimeStamp = If(IsDBNull(dr("Time_Stamp")), CalnoRixConstant.MinDate, Convert.ToDateTime(dr("Time_Stamp")))
            recStructPermit.REApprovalCondition(iCount).UserID = Convert.ToString(dr("User_ID"))
            iCount += 1
        Next

        'Reset Dataset
        ds = Nothing
        'Reset Dataset
        ds = New DataSet
#End Region

#Region "Load SC Approval Condition"
        ' iCount goes back to 0 so the SC array fills from its first slot.
        iCount = 0
        recApprovalCondition = New PermitApprovalConditionDC

        ds = recApprovalCondition.LoadRecords(strJobNumber, strCRNumber, strUserID, "SCA")

        recApprovalCondition = Nothing

        ' The SC set is sized in the same way as the CA set, one slot per returned row, and an
        ' empty result gives an empty array.
        ReDim recStructPermit.SCApprovalCondition(ds.Tables(0).Rows.Count - 1)

        For Each dr In ds.Tables(0).Rows

            recStructPermit.SCApprovalCondition(iCount).AgencyCode = Convert.ToString(dr("Agency_Code"))
            recStructPermit.SCApprovalCondition(iCount).ConditionCode = Convert.ToString(dr("Condition_Code"))

            '******* ITEMS CHANGED ON MARCH 19, 2014 ********

            recStructPermit.SCApprovalCondition(iCount).CompleteIndicator = Convert.ToBoolean(dr("Complete_Indicator"))
            recStructPermit.SCApprovalCondition(iCount).ConditionCodeDescription1 = Convert.ToString(dr("Condition_Code_Description_1"))
            recStructPermit.SCApprovalCondition(iCount).ConditionCodeDescription2 = Convert.ToString(dr("Condition_Code_Description_2"))
            recStructPermit.SCApprovalCondition(iCount).ConditionCodeDescription3 = Convert.ToString(dr("Condition_Code_Description_3"))
            recStructPermit.SCApprovalCondition(iCount).ConditionCodeDescription4 = Convert.ToString(dr("Condition_Code_Description_4"))
            recStructPermit.SCApprovalCondition(iCount).ConditionCodeDescription5 = Convert.ToString(dr("Condition_Code_Description_5"))
            recStructPermit.SCApprovalCondition(iCount).ConditionCodeDescription6 = Convert.ToString(dr("Condition_Code_Description_6"))
            recStructPermit.SCApprovalCondition(iCount).ConditionCodeDescription7 = Convert.ToString(dr("Condition_Code_Description_7"))

            '********** END OF ITEMS CHANGED ON MARCH 19, 2014 *********

            recStructPermit.SCApprovalCondition(iCount).ConditionType = Convert.ToString(dr("Condition_Type"))
            recStructPermit.SCApprovalCondition(iCount).CRNumber = Convert.ToString(dr("CR_Number"))
            recStructPermit.SCApprovalCondition(iCount).JobNumber = Convert.ToString(dr("Job_Number"))


            recStructPermit.SCApprovalCondition(iCount).SequenceNumber = Convert.ToInt32(dr("Sequence_Number"))
            recStructPermit.SCApprovalCondition(iCount).TaskID = Convert.ToString(dr("Task_ID"))
            recStructPermit.SCApprovalCondition(iCount).TimeStamp = If(IsDBNull(dr("Time_Stamp")), CalnoRixConstant.MinDate, Convert.ToDateTime(dr("Time_Stamp")))
            recStructPermit.SCApprovalCondition(iCount).UserID = Convert.ToString(dr("User_ID"))
            iCount += 1
        Next

        'Reset Dataset
        ds = Nothing
        'Reset Dataset
        ds = New DataSet
        iCount = 0
#End Region

        ' The condition arrays are always sized, even when the permit row itself was not found.
        Return recStructPermit

    End Function

#End Region

End Class
