Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports MySql.Data.MySqlClient
Imports TradEConnectDC
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports System.Windows.Forms
Imports CalnoRix.Utilities

Partial Public Class ItemCertificateDescriptionDC
    Inherits MarshalByRefObject
    Implements IItemDescription


#Region "Load"
    ''' <summary>
    ''' Reads one description row by its full six-part key, on a connection opened here for the
    ''' workstation's configured database type. This is the IItemDescription entry point; the
    ''' overloads below run inside a transaction the caller already holds.
    ''' </summary>
    Public Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, _
            ByVal intItemNumber As Integer, ByVal strDescriptionType As String, _
            ByVal intSequenceNumber As Integer) As structItemDescription _
            Implements IItemDescription.Load

        Dim strDatabaseType As String
        Dim dtResults As DataSet
        Dim udtStructure As structItemDescription

        ' The type string read here picks the provider. It must be exactly "MySQL", "SQLEXPRESS"
        ' or "SQLite" to reach a branch that queries.
        strDatabaseType = CalnoRixRegReader.getDatabaseType()
        dtResults = New DataSet
        udtStructure = New structItemDescription

        ' Each branch builds its own connection, command and adapter. The same SELECT is repeated
        ' per provider because placeholder syntax and the lock hint differ between them.
        Select Case strDatabaseType
            Case "MySQL"
                Dim conMySQL As MySqlConnection
                Dim strMySQLConnection As String
                Dim cmdMySQL As MySqlCommand
                Dim daMySQL As MySqlDataAdapter

                strMySQLConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                conMySQL = New MySqlConnection(strMySQLConnection)
                cmdMySQL = New MySqlCommand
                daMySQL = New MySqlDataAdapter(cmdMySQL)
                Try
                    conMySQL.Open()

                    With cmdMySQL
                        .Connection = conMySQL
                        ' Allows 120 seconds per command. The transaction overloads leave
                        ' CommandTimeout at the provider default.
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION " & _
                                "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number " & _
                                "AND User_ID = ?User_ID AND Item_Number = ?Item_Number " & _
                                "AND Description_Type = ?Description_Type AND Sequence_Number = ?Sequence_Number)"
                        ' MySQL parameters are named with "?" to match the placeholders in the
                        ' text above. The SQL Server and SQLite branches use "@" instead.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Item_Number", intItemNumber)
                        .Parameters.Add("?Description_Type", strDescriptionType)
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)
                    End With 'cmd

                    daMySQL.Fill(dtResults)

                    cmdMySQL = Nothing
                    conMySQL.Close()
                Catch excSQL As MySqlException
                    ' LogNoPrompt runs only for a user in the local Administrators role.
                    ' ErrorDatabase.LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                    End If
                    ErrorDatabase.LogException(excSQL)
                Catch exc As Exception
                    Throw exc
                Finally
                    conMySQL.Close()
                End Try
                'MySQL

            Case "SQLEXPRESS"
                Dim conSQL As SqlConnection
                Dim strSQLConnection As String
                Dim cmdSQL As SqlCommand
                Dim daSQL As SqlDataAdapter

                strSQLConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                conSQL = New SqlConnection(strSQLConnection)
                cmdSQL = New SqlCommand
                daSQL = New SqlDataAdapter(cmdSQL)

                Try
                    conSQL.Open()

                    With cmdSQL
                        .Connection = conSQL
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without waiting for writers' locks, so a row another
                        ' session is changing can come back in its uncommitted state. The MySQL
                        ' and SQLite queries carry no such hint.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WITH(NOLOCK) " & _
                                "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & _
                                "AND User_ID = @User_ID AND Item_Number = @Item_Number " & _
                                "AND Description_Type = @Description_Type AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Description_Type", strDescriptionType)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                    End With 'cmd

                    daSQL.Fill(dtResults)

                    cmdSQL = Nothing
                    conSQL.Close()
                Catch excSQL As SqlException
                    mstrErrorMessage = ""

                    ' The SQL Server error number picks a text from the "SQLEXPRESS" message set.
                    ' When the lookup gives back a blank text, the user sees the generic message
                    ' instead.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", excSQL.Number.ToString())

                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", _
                        "Load Item Description")
                    Else
                        MessageBox.Show(String.Concat("Item Description - ", mstrErrorMessage), _
                        "Load Item Description")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(excSQL)
                    End If
                    ErrorDatabase.LogException(excSQL)
                Catch exc As Exception
                    Throw exc
                Finally
                    conSQL.Close()
                End Try
                'SQLEXPRESS

            Case "SQLite"
                Dim conSQLite As SQLiteConnection
                Dim strSQLiteConnection As String
                Dim cmdSQLite As SQLiteCommand
                Dim daSQLite As SQLiteDataAdapter

                strSQLiteConnection = CalnoRixRegReader.getConnString(strDatabaseType, "")
                conSQLite = New SQLiteConnection(strSQLiteConnection)
                cmdSQLite = New SQLiteCommand
                daSQLite = New SQLiteDataAdapter(cmdSQLite)
                Try
                    conSQLite.Open()

                    With cmdSQLite
                        .Connection = conSQLite
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION " & _
                                "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & _
                                "AND User_ID = @User_ID AND Item_Number = @Item_Number " & _
                                "AND Description_Type = @Description_Type AND Sequence_Number = @Sequence_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)
                        .Parameters.AddWithValue("@Description_Type", strDescriptionType)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
                    End With 'cmd

                    daSQLite.Fill(dtResults)

                    cmdSQLite = Nothing
                    conSQLite.Close()
                Catch excSQLite As SQLiteException
                    ' SQLite errors get no message lookup; the provider's own message text is
                    ' shown to the user.
                    MessageBox.Show(String.Concat("Item Description - ", excSQLite.Message), _
                        "Load Item Description")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(excSQLite)
                    End If
                    ErrorDatabase.LogException(excSQLite)
                Catch exc As Exception
                    Throw exc
                Finally
                    conSQLite.Close()
                End Try
                'SQLite

            Case Else
                ' An unrecognised type only shows this prompt; no query is sent to any database.
                MessageBox.Show("Please check configuration.")
        End Select
        'CheckDataBaseType

        If dtResults.Tables.Count > 0 AndAlso dtResults.Tables(0).Rows.Count > 0 Then
            With dtResults.Tables(0).Rows(0)
                ' The six key columns cannot be DBNull in a matched row, because an equality test
                ' against NULL never passes in the WHERE clause. That lets Convert.ToInt32 run
                ' unguarded on Item_Number and Sequence_Number.
                udtStructure.JobNumber = Convert.ToString(.Item("Job_Number"))
                udtStructure.CRNumber = Convert.ToString(.Item("CR_Number"))
                udtStructure.UserID = Convert.ToString(.Item("User_ID"))
                udtStructure.ItemNumber = Convert.ToInt32(.Item("Item_Number"))
                udtStructure.DescriptionType = Convert.ToString(.Item("Description_Type"))
                udtStructure.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))

                ' Convert.ToString turns DBNull into an empty string, so a NULL description line
                ' reads as "" rather than Nothing.
                udtStructure.Description1 = Convert.ToString(.Item("Description_1"))
                udtStructure.Description2 = Convert.ToString(.Item("Description_2"))
                udtStructure.Description3 = Convert.ToString(.Item("Description_3"))
                udtStructure.Description4 = Convert.ToString(.Item("Description_4"))
                udtStructure.Description5 = Convert.ToString(.Item("Description_5"))

                ' Convert.ToBoolean throws on DBNull, so a NULL indicator is read as not complete.
                If IsDBNull(.Item("Complete_Indicator")) Then
                    udtStructure.CompleteIndicator = False
                Else
                    udtStructure.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If

                udtStructure.TaskID = Convert.ToString(.Item("Task_ID"))

                ' A NULL time stamp comes back as CalnoRixConstant.MinDate instead of raising an
                ' exception from Convert.ToDateTime.
                If IsDBNull(.Item("Time_Stamp")) Then
                    udtStructure.TimeStamp = CalnoRixConstant.MinDate
                Else
                    udtStructure.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If

            End With
        End If

        dtResults = Nothing

        Return udtStructure

    End Function
#End Region

#Region "Load - MySQL"
    ''' <summary>
    ''' Runs the same query and row mapping as the interface Load, on the MySQL connection and
    ''' transaction supplied by the caller.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, _
                ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String, _
                ByVal intSequenceNumber As Integer) As structItemDescription Implements IItemDescription.Load
        Dim cmd As New MySqlCommand
        Dim da As New MySqlDataAdapter(cmd)
        Dim dt As New DataSet
        Dim udtStructure As New structItemDescription

        Try
            With cmd
                ' The caller owns the connection and the transaction. This overload never opens,
                ' closes, commits or rolls back, and the read sees changes made earlier in the
                ' same transaction.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION " & _
                        "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number " & _
                        "AND User_ID = ?User_ID AND Item_Number = ?Item_Number " & _
                        "AND Description_Type = ?Description_Type AND Sequence_Number = ?Sequence_Number)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Item_Number", intItemNumber)
                .Parameters.Add("?Description_Type", strDescriptionType)
                .Parameters.Add("?Sequence_Number", intSequenceNumber)
            End With 'cmd

            da.Fill(dt)

            cmd = Nothing
        Catch excSQL As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excSQL)
            End If
            ErrorDatabase.LogException(excSQL)
            Throw
        Catch exc As Exception
            Throw exc
        End Try

        If dt.Tables(0).Rows.Count > 0 Then
            With dt.Tables(0).Rows(0)
                udtStructure.JobNumber = Convert.ToString(.Item("Job_Number"))
                udtStructure.CRNumber = Convert.ToString(.Item("CR_Number"))
                udtStructure.UserID = Convert.ToString(.Item("User_ID"))
                udtStructure.ItemNumber = Convert.ToInt32(.Item("Item_Number"))
                udtStructure.DescriptionType = Convert.ToString(.Item("Description_Type"))
                udtStructure.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))

                udtStructure.Description1 = Convert.ToString(.Item("Description_1"))
                udtStructure.Description2 = Convert.ToString(.Item("Description_2"))
                udtStructure.Description3 = Convert.ToString(.Item("Description_3"))
                udtStructure.Description4 = Convert.ToString(.Item("Description_4"))
                udtStructure.Description5 = Convert.ToString(.Item("Description_5"))

                If IsDBNull(.Item("Complete_Indicator")) Then
                    udtStructure.CompleteIndicator = False
                Else
                    udtStructure.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If

                udtStructure.TaskID = Convert.ToString(.Item("Task_ID"))

                If IsDBNull(.Item("Time_Stamp")) Then
                    udtStructure.TimeStamp = CalnoRixConstant.MinDate
                Else
                    udtStructure.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        dt = Nothing

        Return udtStructure

    End Function
#End Region

#Region "Load - SQL Server"
    ''' <summary>
    ''' Runs the same query and row mapping on the caller's SQL Server transaction, keeping the
    ''' NOLOCK hint of the connection-owning branch.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, _
                ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String, _
                ByVal intSequenceNumber As Integer) As structItemDescription Implements IItemDescription.Load
        Dim cmd As New SqlCommand
        Dim da As New SqlDataAdapter(cmd)
        Dim dt As New DataSet
        Dim udtStructure As New structItemDescription

        Try
            With cmd
                .Connection = tr.Connection
                ' SqlClient will not run a command on a connection with a pending local
                ' transaction unless the command is enlisted in it. That is why Transaction is set
                ' along with Connection.
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION WITH(NOLOCK) " & _
                        "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & _
                        "AND User_ID = @User_ID AND Item_Number = @Item_Number " & _
                        "AND Description_Type = @Description_Type AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Description_Type", strDescriptionType)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            End With 'cmd

            da.Fill(dt)

            cmd = Nothing
        Catch excSQL As SqlException
            mstrErrorMessage = ""

            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", excSQL.Number.ToString())

            If Len(mstrErrorMessage.Trim()) = 0 Then
                MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", _
                "Load Item Description")
            Else
                MessageBox.Show(String.Concat("Item Description - ", mstrErrorMessage), _
                "Load Item Description")
            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excSQL)
            End If
            ErrorDatabase.LogException(excSQL)
            Throw
        Catch exc As Exception
            Throw exc
        End Try

        If dt.Tables(0).Rows.Count > 0 Then
            With dt.Tables(0).Rows(0)
                udtStructure.JobNumber = Convert.ToString(.Item("Job_Number"))
                udtStructure.CRNumber = Convert.ToString(.Item("CR_Number"))
                udtStructure.UserID = Convert.ToString(.Item("User_ID"))
                udtStructure.ItemNumber = Convert.ToInt32(.Item("Item_Number"))
                udtStructure.DescriptionType = Convert.ToString(.Item("Description_Type"))
                udtStructure.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))

                udtStructure.Description1 = Convert.ToString(.Item("Description_1"))
                udtStructure.Description2 = Convert.ToString(.Item("Description_2"))
                udtStructure.Description3 = Convert.ToString(.Item("Description_3"))
                udtStructure.Description4 = Convert.ToString(.Item("Description_4"))
                udtStructure.Description5 = Convert.ToString(.Item("Description_5"))

                If IsDBNull(.Item("Complete_Indicator")) Then
                    udtStructure.CompleteIndicator = False
                Else
                    udtStructure.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If

                udtStructure.TaskID = Convert.ToString(.Item("Task_ID"))

                If IsDBNull(.Item("Time_Stamp")) Then
                    udtStructure.TimeStamp = CalnoRixConstant.MinDate
                Else
                    udtStructure.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        dt = Nothing

        Return udtStructure

    End Function
#End Region

#Region "Load - SQLite"
    ''' <summary>
    ''' Runs the same query and row mapping on the caller's SQLite transaction. The command gets its
    ''' connection from the transaction, so the transaction must still be open.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Function Load(ByVal tr As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, _
                ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal strDescriptionType As String, _
                ByVal intSequenceNumber As Integer) As structItemDescription Implements IItemDescription.Load
        Dim cmd As New SQLiteCommand
        Dim da As New SQLiteDataAdapter(cmd)
        Dim dt As New DataSet
        Dim udtStructure As New structItemDescription

        Try
            With cmd
                ' The command takes its connection from the transaction, so the caller does not
                ' pass the connection separately.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_ITEM_DESCRIPTION " & _
                        "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & _
                        "AND User_ID = @User_ID AND Item_Number = @Item_Number " & _
                        "AND Description_Type = @Description_Type AND Sequence_Number = @Sequence_Number)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                .Parameters.AddWithValue("@Description_Type", strDescriptionType)
                .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
            End With 'cmd

            da.Fill(dt)

            cmd = Nothing
        Catch excSQLite As SQLiteException
            MessageBox.Show(String.Concat("Item Description - ", excSQLite.Message), _
                "Load Item Description")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excSQLite)
            End If
            ErrorDatabase.LogException(excSQLite)
            Throw
        Catch exc As Exception
            Throw exc
        End Try

        If dt.Tables(0).Rows.Count > 0 Then
            With dt.Tables(0).Rows(0)
                udtStructure.JobNumber = Convert.ToString(.Item("Job_Number"))
                udtStructure.CRNumber = Convert.ToString(.Item("CR_Number"))
                udtStructure.UserID = Convert.ToString(.Item("User_ID"))
                udtStructure.ItemNumber = Convert.ToInt32(.Item("Item_Number"))
                udtStructure.DescriptionType = Convert.ToString(.Item("Description_Type"))
                udtStructure.SequenceNumber = Convert.ToInt32(.Item("Sequence_Number"))

                udtStructure.Description1 = Convert.ToString(.Item("Description_1"))
                udtStructure.Description2 = Convert.ToString(.Item("Description_2"))
                udtStructure.Description3 = Convert.ToString(.Item("Description_3"))
                udtStructure.Description4 = Convert.ToString(.Item("Description_4"))
                udtStructure.Description5 = Convert.ToString(.Item("Description_5"))

                If IsDBNull(.Item("Complete_Indicator")) Then
                    udtStructure.CompleteIndicator = False
                Else
                    udtStructure.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If

                udtStructure.TaskID = Convert.ToString(.Item("Task_ID"))

                If IsDBNull(.Item("Time_Stamp")) Then
                    udtStructure.TimeStamp = CalnoRixConstant.MinDate
                Else
                    udtStructure.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        dt = Nothing

        Return udtStructure
    End Function
#End Region

End Class
