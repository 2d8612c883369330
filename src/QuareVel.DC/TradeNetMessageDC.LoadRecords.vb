Imports Business.Rules.Base.ClsConnect
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports System.Windows.Forms
Imports QuareVel.Shared.Structures
Imports System.Data.Common
Imports MySql.Data.MySqlClient
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports TradEConnectShared.GeneralModule
Imports TradEConnectShared.Enumerations
Imports QuareVel.Shared.Classes
Imports System.Windows
Imports System.Data.SQLite
Imports System.Configuration

Partial Public Class TradeNetMessageDC : Inherits System.MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.ITradeNetMessage

#Region "Interface - Data Access Functions"

    ''' <summary>
    ''' Returns the first row matching all three keys. When nothing matches, the database type is
    ''' unknown, or a database error is caught, an empty structure with default values comes back
    ''' instead.
    ''' </summary>
    Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strMessageType As String) As QuareVel.Shared.Structures.structTradeNetMessage Implements QuareVel.Shared.Interfaces.ITradeNetMessage.LoadRecords
        Dim str As String
        ' The value must equal "MySQL", "SQLEXPRESS" or "SQLite" exactly; any other value only
        ' shows a message and leaves the result empty.
        Dim type As String = CalnoRixRegReader.getDatabaseType()
        Dim ds As New DataSet
        Dim tempStruct As New QuareVel.Shared.Structures.structTradeNetMessage

        Select Case type
            Case "MySQL"
                str = CalnoRixRegReader.getConnString(type, "")
                Dim cn As New MySqlConnection(str)
                Dim cmdMySQL As New MySqlCommand
                Dim dAMySQL  As New MySqlDataAdapter(cmdMySQL)
                Try
                    cn.Open()
                    With cmdMySQL
                        .Connection = cn
                        ' Allows the query up to 120 seconds before the provider times it out.
                        .CommandTimeout = 120
                        ' The MySQL connector marks parameters with "?", so these names differ
                        ' from the "@" names used by the other two providers.
                        .CommandText = "SELECT * FROM " & "TTEC_TED_TRADENET_MESSAGE" & " " & "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number AND Message_Type = ?Message_Type)"

                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?Message_Type", strMessageType)

                    End With
                    dAMySQL.Fill(ds)
                    cmdMySQL = Nothing
                    cn.Close()
                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Close()
                End Try
            Case "SQLEXPRESS"
                str = CalnoRixRegReader.getConnString(type, "")
                Dim cn As New SqlConnection(str)
                Dim cmd As New SqlCommand
                Dim dA As New SqlDataAdapter(cmd)
                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) makes SQL Server read without shared locks, so this branch
                        ' can return rows from uncommitted transactions. The other branches have
                        ' no such hint.
                        .CommandText = "SELECT * FROM " & "TTEC_TED_TRADENET_MESSAGE" & " WITH(NOLOCK) " & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND Message_Type = @Message_Type)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)

                    End With
                    dA.Fill(ds)
                    cmd = Nothing
                    cn.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    ' The user-facing text is looked up by SQL Server error number. A blank result
                    ' falls back to the general message below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("TradeNet Message - Database SQL General Error.  Error has been logged.", _
                                                  "Load TradeNet Message")
                    Else
                        MessageBox.Show("TradeNet Message - " & mstrErrorMessage, _
                                                  "Load TradeNet Message")
                    End If

                    ' Only administrators get the extra event log entry; the error database
                    ' records every caught database error.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Close()
                End Try
            Case "SQLite"
                str = CalnoRixRegReader.getConnString(type, "")
                Dim cn As New SQLiteConnection(str)
                Dim cmd As New SQLiteCommand
                Dim dA As New SQLiteDataAdapter(cmd)
                Try
                    cn.Open()
                    With cmd
                        .Connection = cn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM " & "TTEC_TED_TRADENET_MESSAGE" & " " & "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND Message_Type = @Message_Type)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@Message_Type", strMessageType)

                    End With
                    dA.Fill(ds)
                    cmd = Nothing
                    cn.Close()
                Catch ex As SQLiteException
                    System.Windows.Forms.MessageBox.Show("TradeNet Message - " & ex.Message, _
                                                        "Load TradeNet Message")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    cn.Close()
                End Try

            Case Else
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select
        'code updates data records with data from database
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            ' Only the first row is read, so any further rows with the same keys are ignored.
            Dim dr As DataRow = ds.Tables(0).Rows(0)
            ' Convert.ToString turns a DBNull into an empty string, so null text columns come back
            ' as "" rather than Nothing.
            tempStruct.JobNumber = Convert.ToString(dr.Item("Job_Number"))
            tempStruct.CRNumber = Convert.ToString(dr.Item("CR_Number"))
            tempStruct.UserID = Convert.ToString(dr.Item("User_ID"))
            tempStruct.MessageType = Convert.ToString(dr.Item("Message_Type"))
            tempStruct.MessageStatus = Convert.ToString(dr.Item("Message_Status"))
            tempStruct.DocumentStatus = Convert.ToString(dr.Item("Document_Status"))
            tempStruct.SentInterchangeNumber = Convert.ToString(dr.Item("Sent_Interchange_Number"))
            tempStruct.ReceivedInterchangeNumber = Convert.ToString(dr.Item("Received_Interchange_Number"))
            ' Null dates are mapped to CalnoRixConstant.MinDate, so callers should test against
            ' that value for "not set".
            If IsDBNull(dr.Item("Date_Created")) Then
                tempStruct.DateCreated = CalnoRixConstant.MinDate
            Else
                tempStruct.DateCreated = Convert.ToDateTime(dr.Item("Date_Created"))
            End If
            If IsDBNull(dr.Item("Date_Submitted")) Then
                tempStruct.DateSubmitted = CalnoRixConstant.MinDate
            Else
                tempStruct.DateSubmitted = Convert.ToDateTime(dr.Item("Date_Submitted"))
            End If
            If IsDBNull(dr.Item("Date_Received")) Then
                tempStruct.DateReceived = CalnoRixConstant.MinDate
            Else
                tempStruct.DateReceived = Convert.ToDateTime(dr.Item("Date_Received"))
            End If
            If IsDBNull(dr.Item("Date_Last_Saved")) Then
                tempStruct.DateLastSaved = CalnoRixConstant.MinDate
            Else
                tempStruct.DateLastSaved = Convert.ToDateTime(dr.Item("Date_Last_Saved"))
            End If
            ' A null print indicator is treated as not printed.
            If IsDBNull(dr.Item("Permit_Print_Indicator")) Then
                tempStruct.PermitPrintIndicator = False
            Else
                tempStruct.PermitPrintIndicator = Convert.ToBoolean(dr.Item("Permit_Print_Indicator"))
            End If
            tempStruct.TaskID = Convert.ToString(dr.Item("Task_ID"))
            ' Null time stamps get the same MinDate default as the other dates.
            If IsDBNull(dr.Item("Time_Stamp")) Then
                tempStruct.TimeStamp = CalnoRixConstant.MinDate
            Else
                tempStruct.TimeStamp = Convert.ToDateTime(dr.Item("Time_Stamp"))
            End If
            dr = Nothing
        End If
        ds = Nothing
        Return tempStruct
    End Function


#End Region

End Class
