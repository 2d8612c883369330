' Supplies lookup lists of MAWBOUCROBL numbers, each paired with a carriage agent name, by joining
' the transport and party tables on matching job, CR number and user. Each query method asks
' getDatabaseType which engine is configured and runs the same SELECT in that engine's dialect
' (MySQL, SQL Server Express or SQLite), filling one table in a new DataSet. LoadProxy lists
' inbound rows whose party type is CG, while LoadRecord filters by a transport mode code and
' accepts party types CG and CA. MySQL errors go back to the caller, whereas SQL Server and SQLite
' errors are shown, logged and followed by returning the DataSet as it stands, usually empty.
Imports System.CodeDom.Compiler
Imports Business.Rules.Base
Imports System.Data
Imports MySql.Data.MySqlClient

Imports System.Data.SqlClient
Imports CalnoRix.Utilities
Imports System.Data.SqlTypes
Imports TradEConnectShared.Interfaces

''' <summary>
''' Inherits MarshalByRefObject so remoting callers in another application domain work on this
''' instance by reference. Because the members implement IBaseInterface through
''' ITransportMAWBOUCROBLNumber, that interface must itself inherit IBaseInterface.
''' </summary>
Public Class GeneralDC
    Inherits MarshalByRefObject
    Implements ITransportMAWBOUCROBLNumber

#Region "Declarations"

    ''' <summary>
    ''' Holds the SQL Server error text looked up in the latest failed call; it is cleared and
    ''' refilled in each SqlException handler, so it is only meaningful right after one.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As Errors.BusinessErrors
    Private mobjVal As Validate.Validation

#End Region

    ''' <summary>
    ''' These public attributed fields are part of what Validation sees when GetBusinessRules hands
    ''' it this instance.
    ''' </summary>
    <Attributes.DisplayName("Permit Number"), Attributes.MaxLength(12)> Public CASCPermitCode As String
    <Attributes.DisplayName("Job Number"), Attributes.MaxLength(11)> Public CASCPermitCondition As String


#Region "GetBusinessRules"
    ''' <summary>
    ''' Delegates rule checking to the validation helper, passing the whole instance.
    ''' </summary>
    Public Function GetBusinessRules() As Errors.BusinessErrors Implements IBaseInterface.GetBusinessRules
        Return Validate.Validation.GetBusinessRules(Me)
    End Function
#End Region

#Region "LoadProxy"
    ''' <summary>
    ''' Takes no filter: it always returns every inbound (Direction 'IN') transport row with a
    ''' non-empty number joined to a CG party.
    ''' </summary>
    Public Function LoadProxy() As System.Data.DataSet Implements IBaseInterface.LoadProxy
        Dim strCnString As String
        ' The returned engine name picks the branch below; the match is exact and case-sensitive,
        ' so any other spelling falls through to Case Else.
        Dim strDatabase As String = getDatabaseType()
        Dim dsData As New DataSet

        Select Case strDatabase

            Case "MySQL"
                ' The MySQL branch calls getConnString unqualified, whereas the other two branches
                ' call the utilities reader by its full name.
                strCnString = getConnString(strDatabase, "")

                Dim objCnMySQL As New MySqlConnection(strCnString)
                Dim objCmd As New MySqlCommand
                Dim daData As New MySqlDataAdapter(objCmd)

                Try
                    objCnMySQL.Open()

                    With objCmd
                        .Connection = objCnMySQL
                        ' DISTINCT applies to the number and name pair together, so a number
                        ' joined to two CG parties with different names yields two rows, one per
                        ' name. In all three dialects, a NULL in any of the three name parts makes
                        ' the whole agent name NULL.
                        .CommandText = "SELECT DISTINCT A.MAWBOUCROBL_Number,CONCAT(B.Party_Name_1,Party_Name_2,Party_Name_3) AS CarriageAgentName "
                        .CommandText += "FROM ttec_ted_transport A INNER JOIN ttec_ted_party B "
                        ' All three key columns must match; a party row for the same job under a
                        ' different user is not joined.
                        .CommandText += "ON (A.Job_Number = B.Job_Number AND A.CR_Number = B.CR_Number AND A.User_ID = B.User_ID) "
                        .CommandText += "WHERE (A.MAWBOUCROBL_Number IS NOT NULL AND A.MAWBOUCROBL_Number <> '') AND A.Direction = 'IN' AND B.TYPE = 'CG' ORDER BY A.MAWBOUCROBL_Number ASC"

                    End With

                    ' Fill opens no connection of its own here, since the command's connection is
                    ' already open; it creates the DataSet's first table from the result.
                    daData.Fill(dsData)

                    objCmd = Nothing
                    ' Close is called here and again in Finally; closing an already closed
                    ' connection does nothing, and the Finally covers the error paths.
                    objCnMySQL.Close()

                    Return dsData

                Catch sqlEx As MySqlException
                    ' Unlike the other engines, MySQL failures are not shown or logged here; the
                    ' caller receives the exception.
                    Throw sqlEx

                Catch ex As Exception
                    Throw ex

                Finally
                    objCnMySQL.Close()
                End Try

                Return dsData

            ' SQL Server Express uses + for string concatenation and gets a 120 second command
            ' timeout; the MySQL command keeps the provider default.
            Case "SQLEXPRESS"
                strCnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabase, "")
                Dim objCn As New SqlConnection(strCnString)
                Dim objCmd As New SqlCommand
                Dim da As New SqlDataAdapter(objCmd)

                Try
                    objCn.Open()

                    With objCmd
                        .Connection = objCn
                        .CommandTimeout = 120
                        .CommandText = "SELECT DISTINCT A.MAWBOUCROBL_Number,B.Party_Name_1+Party_Name_2+Party_Name_3 AS CarriageAgentName "
                        .CommandText += "FROM ttec_ted_transport A INNER JOIN ttec_ted_party B "
                        .CommandText += "ON (A.Job_Number = B.Job_Number AND A.CR_Number = B.CR_Number AND A.User_ID = B.User_ID) "
                        .CommandText += "WHERE (A.MAWBOUCROBL_Number IS NOT NULL AND A.MAWBOUCROBL_Number <> '') AND A.Direction = 'IN' AND B.TYPE = 'CG' ORDER BY A.MAWBOUCROBL_Number ASC"
                    End With

                    da.Fill(dsData)

                    objCmd = Nothing
                    objCn.Close()

                    Return dsData

                Catch sqlEx As SqlException
                    mstrErrorMessage = ""
                    ' The error number, as text, is looked up in an XML message source keyed by
                    ' engine; an empty result means no friendly message exists for that number.
                    mstrErrorMessage = GetXMLMessage("SQLEXPRESS", sqlEx.Number.ToString)

                    ' Blank lookup text selects the generic message, for example an error number
                    ' missing from the XML; otherwise the looked-up text is shown after the fixed
                    ' prefix.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("MAWBOUCROBL Number - Database SQL General Error." & "  " & "Error has been logged.", "Load MAWBOUCROBL Number")
                    Else
                        MessageBox.Show("MAWBOUCROBL Number - " + mstrErrorMessage, "MAWBOUCROBL Number")
                    End If

                    ' The utilities exception logger is called only when the Windows user is in
                    ' the built-in Administrators role, while ErrorDatabase logs every such
                    ' failure.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If
                    ErrorDatabase.LogException(sqlEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    objCn.Close()
                End Try

                ' Reached after a handled SqlException, returning whatever Fill loaded before
                ' failing.
                Return dsData
            ' SQLite concatenates with || and shows the provider's own message text, with no XML
            ' lookup.
            Case "SQLite"
                strCnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabase, "")
                Dim objCn As New SQLite.SQLiteConnection(strCnString)
                Dim objCmd As New SQLite.SQLiteCommand
                Dim daData As New SQLite.SQLiteDataAdapter(objCmd)

                Try
                    objCn.Open()

                    With objCmd
                        .Connection = objCn
                        .CommandTimeout = 120
                        .CommandText = "SELECT DISTINCT A.MAWBOUCROBL_Number,B.Party_Name_1||Party_Name_2||Party_Name_3 AS CarriageAgentName "
                        .CommandText += "FROM ttec_ted_transport A INNER JOIN ttec_ted_party B "
                        .CommandText += "ON (A.Job_Number = B.Job_Number AND A.CR_Number = B.CR_Number AND A.User_ID = B.User_ID) "
                        .CommandText += "WHERE (A.MAWBOUCROBL_Number IS NOT NULL AND A.MAWBOUCROBL_Number <> '') AND A.Direction = 'IN' AND B.TYPE = 'CG' ORDER BY A.MAWBOUCROBL_Number ASC"

                    End With

                    daData.Fill(dsData)

                    objCmd = Nothing
                    objCn.Close()

                    Return dsData

                Catch sqlEx As SQLite.SQLiteException
                    MessageBox.Show("MAWBOUCROBL Number - " + sqlEx.Message, "Load MAWBOUCROBL Number")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If
                    ErrorDatabase.LogException(sqlEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    objCn.Close()
                End Try

                Return dsData
            ' An unrecognised engine name only shows a prompt; no query runs and the caller gets
            ' an empty DataSet with no tables.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        Return dsData
    End Function
#End Region

    ''' <summary>
    ''' Unlike LoadProxy, no Direction filter is applied, so inbound and outbound rows both qualify,
    ''' and parties of type CA count as well as CG. An empty code matches only rows whose
    ''' Transport_Mode_Code is an empty string.
    ''' </summary>
    Public Function LoadRecord(ByVal strTransportModeCode As String) As System.Data.DataSet Implements ITransportMAWBOUCROBLNumber.LoadRecord
        Dim strCnString As String
        Dim strDatabase As String = getDatabaseType()
        Dim dsData As New DataSet

        Select Case strDatabase

            Case "MySQL"
                strCnString = getConnString(strDatabase, "")

                Dim objCnMySQL As New MySqlConnection(strCnString)
                Dim objCmd As New MySqlCommand
                Dim daData As New MySqlDataAdapter(objCmd)

                Try
                    objCnMySQL.Open()

                    With objCmd
                        .Connection = objCnMySQL
                        .CommandText = "SELECT DISTINCT A.MAWBOUCROBL_Number,CONCAT(B.Party_Name_1,Party_Name_2,Party_Name_3) AS CarriageAgentName "
                        .CommandText += "FROM ttec_ted_transport A INNER JOIN ttec_ted_party B "
                        .CommandText += "ON (A.Job_Number = B.Job_Number AND A.CR_Number = B.CR_Number AND A.User_ID = B.User_ID) "
                        .CommandText += "WHERE (A.MAWBOUCROBL_Number IS NOT NULL AND A.MAWBOUCROBL_Number <> '') "
                        ' MySQL Connector names the parameter with a ? prefix, so the placeholder
                        ' and the name added below must match exactly.
                        .CommandText += "AND B.TYPE IN ('CG','CA') AND A.Transport_Mode_Code = ?Transport_Mode_Code ORDER BY A.MAWBOUCROBL_Number ASC"

                        ' The mode code travels as a parameter value rather than being joined into
                        ' the SQL text, so quotes inside it stay data.
                        .Parameters.Add("?Transport_Mode_Code", strTransportModeCode)

                    End With

                    daData.Fill(dsData)

                    objCmd = Nothing
                    objCnMySQL.Close()

                    Return dsData

                Catch sqlEx As MySqlException
                    Throw sqlEx

                Catch ex As Exception
                    Throw ex

                Finally
                    objCnMySQL.Close()
                End Try

                Return dsData

            Case "SQLEXPRESS"
                strCnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabase, "")
                Dim objCn As New SqlConnection(strCnString)
                Dim objCmd As New SqlCommand
                Dim da As New SqlDataAdapter(objCmd)

                Try
                    objCn.Open()

                    With objCmd
                        .Connection = objCn
                        .CommandTimeout = 120

                        .CommandText = "SELECT DISTINCT A.MAWBOUCROBL_Number,B.Party_Name_1+Party_Name_2+Party_Name_3 AS CarriageAgentName "
                        .CommandText += "FROM ttec_ted_transport A INNER JOIN ttec_ted_party B "
                        .CommandText += "ON (A.Job_Number = B.Job_Number AND A.CR_Number = B.CR_Number AND A.User_ID = B.User_ID) "
                        .CommandText += "WHERE (A.MAWBOUCROBL_Number IS NOT NULL AND A.MAWBOUCROBL_Number <> '') "
                        .CommandText += "AND B.TYPE IN ('CG','CA') AND A.Transport_Mode_Code = @Transport_Mode_Code ORDER BY A.MAWBOUCROBL_Number ASC"

                        ' AddWithValue infers the parameter type from the .NET string, so it is
                        ' sent as Unicode text.
                        .Parameters.AddWithValue("@Transport_Mode_Code", strTransportModeCode)
                    End With

                    da.Fill(dsData)

                    objCmd = Nothing
                    objCn.Close()

                    Return dsData

                Catch sqlEx As SqlException
                    ' Same handling as LoadProxy: message lookup by error number, a prompt, then
                    ' logging.
                    mstrErrorMessage = ""
                    mstrErrorMessage = GetXMLMessage("SQLEXPRESS", sqlEx.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("MAWBOUCROBL Number - Database SQL General Error." & "  " & "Error has been logged.", "Load MAWBOUCROBL Number")
                    Else
                        MessageBox.Show("MAWBOUCROBL Number - " + mstrErrorMessage, "MAWBOUCROBL Number")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If
                    ErrorDatabase.LogException(sqlEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    objCn.Close()
                End Try

                Return dsData
            Case "SQLite"
                strCnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabase, "")
                Dim objCn As New SQLite.SQLiteConnection(strCnString)
                Dim objCmd As New SQLite.SQLiteCommand
                Dim daData As New SQLite.SQLiteDataAdapter(objCmd)

                Try
                    objCn.Open()

                    With objCmd
                        .Connection = objCn
                        .CommandTimeout = 120
                        .CommandText = "SELECT DISTINCT A.MAWBOUCROBL_Number,B.Party_Name_1||Party_Name_2||Party_Name_3 AS CarriageAgentName "
                        .CommandText += "FROM ttec_ted_transport A INNER JOIN ttec_ted_party B "
                        .CommandText += "ON (A.Job_Number = B.Job_Number AND A.CR_Number = B.CR_Number AND A.User_ID = B.User_ID) "
                        .CommandText += "WHERE (A.MAWBOUCROBL_Number IS NOT NULL AND A.MAWBOUCROBL_Number <> '') "
                        ' SQLite accepts the @ prefixed name used for SQL Server, so this text
                        ' differs from that branch only in the concatenation operator.
                        .CommandText += "AND B.TYPE IN ('CG','CA') AND A.Transport_Mode_Code = @Transport_Mode_Code ORDER BY A.MAWBOUCROBL_Number ASC"

                        .Parameters.AddWithValue("@Transport_Mode_Code", strTransportModeCode)

                    End With

                    daData.Fill(dsData)

                    objCmd = Nothing
                    objCn.Close()

                    Return dsData

                Catch sqlEx As SQLite.SQLiteException
                    ' The prompt shows the raw SQLite message, which may name tables or columns.
                    MessageBox.Show("MAWBOUCROBL Number - " + sqlEx.Message, "Load MAWBOUCROBL Number")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If
                    ErrorDatabase.LogException(sqlEx)
                Catch ex As Exception
                    Throw ex
                Finally
                    objCn.Close()
                End Try

                Return dsData
            ' With no matching engine the transport mode code is ignored and an empty DataSet is
            ' returned.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        Return dsData
    End Function

End Class
