Imports System
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Imports System.Security.Cryptography
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.ApplicationServices

Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces
Imports CalnoRix.Utilities

Imports MySql.Data.MySqlClient
Imports System.Data.SQLite

Partial Public Class ItemMarksAndNumbersDC
  Inherits System.MarshalByRefObject
  Implements IItemMarksAndNumbers

#Region "ADO.NET"
  ''' <summary>
  ''' Reads one marks-and-numbers row for the given job, CR number, user, item and sequence. It
  ''' uses the database type from the registry, opens its own connection and closes it after the
  ''' fill. A database error is shown to the user and logged rather than raised, and any other
  ''' exception propagates.
  ''' </summary>
  Public Function Load(ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, _
                       ByVal strUserID As String, _
                       ByVal intItemNumber As Integer, _
                       ByVal intSequenceNumber As Integer) As QuareVel.Shared.Structures.structItemMarksAndNumbers Implements QuareVel.Shared.Interfaces.IItemMarksAndNumbers.Load

    ' The comparison below is case-sensitive. Only "MySQL", "SQLEXPRESS" and "SQLite" select a
    ' provider, and any other value just shows the configuration message.
    Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

    Dim dtsItem As New DataSet
    'Create an empty object
    Dim itemItemMarksAndNumbers As New QuareVel.Shared.Structures.structItemMarksAndNumbers

    Dim strConnString As String
    Dim drwItem As DataRow

    Select Case strDatabaseType
      Case "MySQL"
        strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

        Dim cnnMySQL As MySqlConnection = New MySqlConnection(strConnString)
        Dim cmdMySQL As MySqlCommand = New MySqlCommand
        Dim datAdapter As MySqlDataAdapter = New MySqlDataAdapter(cmdMySQL)

        Try
          cnnMySQL.Open()
          With cmdMySQL
            .Connection = cnnMySQL
            ' This allows up to 120 seconds for the query instead of the provider default.
            .CommandTimeout = 120

            .CommandText = _
              "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS" & _
              " WHERE (Job_Number = ?Job_Number" & _
              " AND CR_Number = ?CR_Number" & _
              " AND User_ID = ?User_ID" & _
              " AND Item_Number = ?Item_Number" & _
              " AND Sequence_Number = ?Sequence_Number)"
            ' MySql.Data binds on the "?" prefix used in this command text. These names must
            ' match the placeholders exactly, unlike the "@" names in the other two branches.
            .Parameters.Add("?Job_Number", strJobNumber)
            .Parameters.Add("?CR_Number", strCRNumber)
            .Parameters.Add("?User_ID", strUserID)
            .Parameters.Add("?Item_Number", intItemNumber)
            .Parameters.Add("?Sequence_Number", intSequenceNumber)
          End With

          datAdapter.Fill(dtsItem)
          ' The connection is closed only after Fill has copied the rows into dtsItem, so the
          ' row reads below need no open connection.
          cmdMySQL = Nothing
          cnnMySQL.Close()
        Catch myException As MySqlException
          If My.User.IsInRole(BuiltInRole.Administrator) Then
            CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
          End If

          TradEConnectDC.ErrorDatabase.LogException(myException)
        Catch myException As Exception
          Throw (myException)
        Finally
          cnnMySQL.Close()
        End Try
      Case "SQLEXPRESS"
        strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

        Dim cnnConnection As SqlConnection = New SqlConnection(strConnString)
        Dim cmdSQLCommand As SqlCommand = New SqlCommand
        Dim datAdapter As SqlDataAdapter = New SqlDataAdapter(cmdSQLCommand)

        Try
          cnnConnection.Open()
          With cmdSQLCommand
            .Connection = cnnConnection
            .CommandTimeout = 120

            .CommandText = _
              "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS WITH(NOLOCK)" & _
              " WHERE (Job_Number = @Job_Number" & _
              " AND CR_Number = @CR_Number" & _
              " AND User_ID = @User_ID" & _
              " AND Item_Number = @Item_Number" & _
              " AND Sequence_Number = @Sequence_Number)"
            .Parameters.AddWithValue("@Job_Number", strJobNumber)
            .Parameters.AddWithValue("@CR_Number", strCRNumber)
            .Parameters.AddWithValue("@User_ID", strUserID)
            .Parameters.AddWithValue("@Item_Number", intItemNumber)
            .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
          End With

          datAdapter.Fill(dtsItem)
          cmdSQLCommand = Nothing
          cnnConnection.Close()
        Catch myException As SqlException
          mstrErrorMessage = ""
          ' The SQL Server error number selects a user-facing text for this database type. When
          ' no text is found for that number, a generic message is shown instead.
          mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, myException.Number.ToString)

          If Len(mstrErrorMessage.Trim) = 0 Then
            MessageBox.Show("Item Marks And Numbers - Database SQL General Error.  Error has been logged.", "Load Item Marks And Numbers")
          Else
            MessageBox.Show("Item Marks And Numbers - " & mstrErrorMessage, "Load Item Marks And Numbers")
          End If

          ' The detailed event log entry is written only when the current Windows user is in the
          ' Administrators role. ErrorDatabase.LogException below runs for every user.
          If My.User.IsInRole(BuiltInRole.Administrator) Then
            CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
          End If
          TradEConnectDC.ErrorDatabase.LogException(myException)
        Catch myException As Exception
          Throw (myException)
        Finally
          cnnConnection.Close()
        End Try
      Case "SQLite"
        strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

        Dim cnnConnection As SQLiteConnection = New SQLiteConnection(strConnString)
        Dim cmdSQLiteCommand As SQLiteCommand = New SQLiteCommand
        Dim datAdapter As SQLiteDataAdapter = New SQLiteDataAdapter(cmdSQLiteCommand)

        Try
          cnnConnection.Open()
          With cmdSQLiteCommand
            .Connection = cnnConnection
            .CommandTimeout = 120

            .CommandText = _
              "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS" & _
              " WHERE (Job_Number = @Job_Number" & _
              " AND CR_Number = @CR_Number" & _
              " AND User_ID = @User_ID" & _
              " AND Item_Number = @Item_Number" & _
              " AND Sequence_Number = @Sequence_Number)"
            .Parameters.AddWithValue("@Job_Number", strJobNumber)
            .Parameters.AddWithValue("@CR_Number", strCRNumber)
            .Parameters.AddWithValue("@User_ID", strUserID)
            .Parameters.AddWithValue("@Item_Number", intItemNumber)
            .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
          End With

          datAdapter.Fill(dtsItem)
          cmdSQLiteCommand = Nothing
          cnnConnection.Close()
        Catch myException As SQLiteException
          ' SQLite errors have no message lookup, so the provider's own message text is shown to
          ' the user.
          MessageBox.Show("Item Marks And Numbers - " & myException.Message, "Load Item Marks And Numbers")

          If My.User.IsInRole(BuiltInRole.Administrator) Then
            CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
          End If
          TradEConnectDC.ErrorDatabase.LogException(myException)
        Catch myException As Exception
          Throw (myException)
        Finally
          cnnConnection.Close()
        End Try
      Case Else
        ' No query is run for an unrecognised database type.
        MessageBox.Show("Please check configuration.")
    End Select

    ' Fill adds a table even when the query matches nothing, so zero rows is the normal "not
    ' found" case. The method then returns the default structure built above, not Nothing. If
    ' several rows match, only the first is used.
    If dtsItem.Tables.Count > 0 AndAlso dtsItem.Tables(0).Rows.Count > 0 Then
      drwItem = dtsItem.Tables(0).Rows(0)

      ' The key fields are copied back from the row rather than from the arguments.
      ' Convert.ToString turns a null text column into an empty string, but Convert.ToInt32
      ' throws on a null numeric column.
      itemItemMarksAndNumbers.JobNumber = Convert.ToString(drwItem("Job_Number"))
      itemItemMarksAndNumbers.CRNumber = Convert.ToString(drwItem("CR_Number"))
      itemItemMarksAndNumbers.UserID = Convert.ToString(drwItem("User_ID"))
      itemItemMarksAndNumbers.ItemNumber = Convert.ToInt32(drwItem("Item_Number"))
      itemItemMarksAndNumbers.SequenceNumber = Convert.ToInt32(drwItem("Sequence_Number"))

      itemItemMarksAndNumbers.MarksAndNumbers = Convert.ToString(drwItem("Marks_And_Numbers"))

      ' A null Complete_Indicator is read as False instead of being passed to Convert.ToBoolean,
      ' which throws on DBNull.
      If IsDBNull(drwItem("Complete_Indicator")) Then
        itemItemMarksAndNumbers.CompleteIndicator = False
      Else
        itemItemMarksAndNumbers.CompleteIndicator = Convert.ToBoolean(drwItem("Complete_Indicator"))
      End If

      itemItemMarksAndNumbers.TaskID = Convert.ToString(drwItem("Task_ID"))

      ' A null Time_Stamp becomes CalnoRixConstant.MinDate() because Convert.ToDateTime throws
      ' on DBNull. Callers can test for that value to tell "never stamped" from a real time.
      If IsDBNull(drwItem("Time_Stamp")) Then
        itemItemMarksAndNumbers.TimeStamp = CalnoRixConstant.MinDate()
      Else
        itemItemMarksAndNumbers.TimeStamp = Convert.ToDateTime(drwItem("Time_Stamp"))
      End If
    End If

    dtsItem = Nothing
    Return itemItemMarksAndNumbers
  End Function

  ''' <summary>
  ''' This overload runs on the caller's open MySQL transaction. It never opens, closes or commits
  ''' the connection, because the caller owns it. No CommandTimeout is set, so the provider
  ''' default applies here instead of 120 seconds.
  ''' </summary>
  <CLSCompliant(False)> _
  Public Function Load(ByVal tr As MySqlTransaction, _
                       ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, _
                       ByVal strUserID As String, _
                       ByVal intItemNumber As Integer, _
                       ByVal intSequenceNumber As Integer) As QuareVel.Shared.Structures.structItemMarksAndNumbers Implements IItemMarksAndNumbers.Load

    Dim cmdMySQL As MySqlCommand = New MySqlCommand
    Dim datAdapter As MySqlDataAdapter = New MySqlDataAdapter(cmdMySQL)

    Dim dtsItem As New DataSet
    'Create an empty object
    Dim itemItemMarksAndNumbers As New QuareVel.Shared.Structures.structItemMarksAndNumbers
    Dim drwItem As DataRow

    Try
      With cmdMySQL
        .Connection = tr.Connection
        .Transaction = tr

        .CommandText = _
          "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS" & _
          " WHERE (Job_Number = ?Job_Number" & _
          " AND CR_Number = ?CR_Number" & _
          " AND User_ID = ?User_ID" & _
          " AND Item_Number = ?Item_Number" & _
          " AND Sequence_Number = ?Sequence_Number)"
        .Parameters.Add("?Job_Number", strJobNumber)
        .Parameters.Add("?CR_Number", strCRNumber)
        .Parameters.Add("?User_ID", strUserID)
        .Parameters.Add("?Item_Number", intItemNumber)
        .Parameters.Add("?Sequence_Number", intSequenceNumber)
      End With

      datAdapter.Fill(dtsItem)
      ' Only the command reference is dropped. The shared connection stays open for the rest of
      ' the caller's transaction.
      cmdMySQL = Nothing
    Catch myException As MySqlException
      If My.User.IsInRole(BuiltInRole.Administrator) Then
        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
      End If
      TradEConnectDC.ErrorDatabase.LogException(myException)
    Catch myException As Exception
      Throw (myException)
    End Try

    ' The mapping is the same as in the standalone overload: null flag and time stamp get
    ' defaults, and an empty result returns the default structure.
    If dtsItem.Tables.Count > 0 AndAlso dtsItem.Tables(0).Rows.Count > 0 Then
      drwItem = dtsItem.Tables(0).Rows(0)

      itemItemMarksAndNumbers.JobNumber = Convert.ToString(drwItem("Job_Number"))
      itemItemMarksAndNumbers.CRNumber = Convert.ToString(drwItem("CR_Number"))
      itemItemMarksAndNumbers.UserID = Convert.ToString(drwItem("User_ID"))
      itemItemMarksAndNumbers.ItemNumber = Convert.ToInt32(drwItem("Item_Number"))
      itemItemMarksAndNumbers.SequenceNumber = Convert.ToInt32(drwItem("Sequence_Number"))

      itemItemMarksAndNumbers.MarksAndNumbers = Convert.ToString(drwItem("Marks_And_Numbers"))

      If IsDBNull(drwItem("Complete_Indicator")) Then
        itemItemMarksAndNumbers.CompleteIndicator = False
      Else
        itemItemMarksAndNumbers.CompleteIndicator = Convert.ToBoolean(drwItem("Complete_Indicator"))
      End If

      itemItemMarksAndNumbers.TaskID = Convert.ToString(drwItem("Task_ID"))

      If IsDBNull(drwItem("Time_Stamp")) Then
        itemItemMarksAndNumbers.TimeStamp = CalnoRixConstant.MinDate()
      Else
        itemItemMarksAndNumbers.TimeStamp = Convert.ToDateTime(drwItem("Time_Stamp"))
      End If
    End If

    dtsItem = Nothing
    Return itemItemMarksAndNumbers
  End Function

  ''' <summary>
  ''' This overload runs on the caller's open SQL Server transaction. The command must carry both
  ''' tr.Connection and tr, because SqlCommand refuses to run on a connection with a pending
  ''' transaction unless the transaction is assigned. The connection is left open for the caller.
  ''' </summary>
  <CLSCompliant(False)> _
  Public Function Load(ByVal tr As SqlTransaction, _
                       ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, _
                       ByVal strUserID As String, _
                       ByVal intItemNumber As Integer, _
                       ByVal intSequenceNumber As Integer) As QuareVel.Shared.Structures.structItemMarksAndNumbers Implements IItemMarksAndNumbers.Load

    Dim cmdSQLExpress As SqlCommand = New SqlCommand
    Dim datAdapter As SqlDataAdapter = New SqlDataAdapter(cmdSQLExpress)

    Dim dtsItem As New DataSet
    'Create an empty object
    Dim itemItemMarksAndNumbers As New QuareVel.Shared.Structures.structItemMarksAndNumbers
    Dim drwItem As DataRow

    Try
      With cmdSQLExpress
        .Connection = tr.Connection
        .Transaction = tr

        .CommandText = _
          "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS WITH(NOLOCK)" & _
          " WHERE (Job_Number = @Job_Number" & _
          " AND CR_Number = @CR_Number" & _
          " AND User_ID = @User_ID" & _
          " AND Item_Number = @Item_Number" & _
          " AND Sequence_Number = @Sequence_Number)"
        .Parameters.AddWithValue("@Job_Number", strJobNumber)
        .Parameters.AddWithValue("@CR_Number", strCRNumber)
        .Parameters.AddWithValue("@User_ID", strUserID)
        .Parameters.AddWithValue("@Item_Number", intItemNumber)
        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
      End With

      datAdapter.Fill(dtsItem)
      cmdSQLExpress = Nothing
    Catch myException As SqlException
      mstrErrorMessage = ""
      ' The database type is passed as the literal "SQLEXPRESS" because this overload does not
      ' read the configured type. The lookup must still use the same key as the standalone path.
      mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", myException.Number.ToString)

      If Len(mstrErrorMessage.Trim) = 0 Then
        MessageBox.Show("Item Marks And Numbers - Database SQL General Error.  Error has been logged.", "Load Item Marks And Numbers")
      Else
        MessageBox.Show("Item Marks And Numbers - " & mstrErrorMessage, "Load Item Marks And Numbers")
      End If

      If My.User.IsInRole(BuiltInRole.Administrator) Then
        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
      End If
      TradEConnectDC.ErrorDatabase.LogException(myException)
    Catch myException As Exception
      Throw (myException)
    End Try

    If dtsItem.Tables.Count > 0 AndAlso dtsItem.Tables(0).Rows.Count > 0 Then
      drwItem = dtsItem.Tables(0).Rows(0)

      itemItemMarksAndNumbers.JobNumber = Convert.ToString(drwItem("Job_Number"))
      itemItemMarksAndNumbers.CRNumber = Convert.ToString(drwItem("CR_Number"))
      itemItemMarksAndNumbers.UserID = Convert.ToString(drwItem("User_ID"))
      itemItemMarksAndNumbers.ItemNumber = Convert.ToInt32(drwItem("Item_Number"))
      itemItemMarksAndNumbers.SequenceNumber = Convert.ToInt32(drwItem("Sequence_Number"))

      itemItemMarksAndNumbers.MarksAndNumbers = Convert.ToString(drwItem("Marks_And_Numbers"))

      If IsDBNull(drwItem("Complete_Indicator")) Then
        itemItemMarksAndNumbers.CompleteIndicator = False
      Else
        itemItemMarksAndNumbers.CompleteIndicator = Convert.ToBoolean(drwItem("Complete_Indicator"))
      End If

      itemItemMarksAndNumbers.TaskID = Convert.ToString(drwItem("Task_ID"))

      If IsDBNull(drwItem("Time_Stamp")) Then
        itemItemMarksAndNumbers.TimeStamp = CalnoRixConstant.MinDate()
      Else
        itemItemMarksAndNumbers.TimeStamp = Convert.ToDateTime(drwItem("Time_Stamp"))
      End If
    End If

    dtsItem = Nothing
    Return itemItemMarksAndNumbers
  End Function

  ''' <summary>
  ''' This overload runs on the caller's open SQLite transaction and leaves the connection open
  ''' for the caller to commit or roll back.
  ''' </summary>
  <CLSCompliant(False)> _
  Public Function Load(ByVal tr As SQLiteTransaction, _
                       ByVal strJobNumber As String, _
                       ByVal strCRNumber As String, _
                       ByVal strUserID As String, _
                       ByVal intItemNumber As Integer, _
                       ByVal intSequenceNumber As Integer) As QuareVel.Shared.Structures.structItemMarksAndNumbers Implements IItemMarksAndNumbers.Load

    Dim cmdSQLite As SQLiteCommand = New SQLiteCommand
    Dim datAdapter As SQLiteDataAdapter = New SQLiteDataAdapter(cmdSQLite)

    Dim dtsItem As New DataSet
    'Create an empty object
    Dim itemItemMarksAndNumbers As New QuareVel.Shared.Structures.structItemMarksAndNumbers
    Dim drwItem As DataRow

    Try
      With cmdSQLite
        .Connection = tr.Connection
        .Transaction = tr

        .CommandText = _
          "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS" & _
          " WHERE (Job_Number = @Job_Number" & _
          " AND CR_Number = @CR_Number" & _
          " AND User_ID = @User_ID" & _
          " AND Item_Number = @Item_Number" & _
          " AND Sequence_Number = @Sequence_Number)"
        .Parameters.AddWithValue("@Job_Number", strJobNumber)
        .Parameters.AddWithValue("@CR_Number", strCRNumber)
        .Parameters.AddWithValue("@User_ID", strUserID)
        .Parameters.AddWithValue("@Item_Number", intItemNumber)
        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)
      End With

      datAdapter.Fill(dtsItem)
      cmdSQLite = Nothing
    Catch myException As SQLiteException
      ' The same raw-message display as the standalone SQLite path, followed by the same two
      ' logging steps.
      MessageBox.Show("Item Marks And Numbers - " & myException.Message, "Load Item Marks And Numbers")
      If My.User.IsInRole(BuiltInRole.Administrator) Then
        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
      End If
      TradEConnectDC.ErrorDatabase.LogException(myException)
    Catch myException As Exception
      Throw (myException)
    End Try

    If dtsItem.Tables.Count > 0 AndAlso dtsItem.Tables(0).Rows.Count > 0 Then
      drwItem = dtsItem.Tables(0).Rows(0)

      itemItemMarksAndNumbers.JobNumber = Convert.ToString(drwItem("Job_Number"))
      itemItemMarksAndNumbers.CRNumber = Convert.ToString(drwItem("CR_Number"))
      itemItemMarksAndNumbers.UserID = Convert.ToString(drwItem("User_ID"))
      itemItemMarksAndNumbers.ItemNumber = Convert.ToInt32(drwItem("Item_Number"))
      itemItemMarksAndNumbers.SequenceNumber = Convert.ToInt32(drwItem("Sequence_Number"))

      itemItemMarksAndNumbers.MarksAndNumbers = Convert.ToString(drwItem("Marks_And_Numbers"))

      If IsDBNull(drwItem("Complete_Indicator")) Then
        itemItemMarksAndNumbers.CompleteIndicator = False
      Else
        itemItemMarksAndNumbers.CompleteIndicator = Convert.ToBoolean(drwItem("Complete_Indicator"))
      End If

      itemItemMarksAndNumbers.TaskID = Convert.ToString(drwItem("Task_ID"))

      If IsDBNull(drwItem("Time_Stamp")) Then
        itemItemMarksAndNumbers.TimeStamp = CalnoRixConstant.MinDate()
      Else
        itemItemMarksAndNumbers.TimeStamp = Convert.ToDateTime(drwItem("Time_Stamp"))
      End If
    End If

    dtsItem = Nothing
    Return itemItemMarksAndNumbers
  End Function
#End Region

End Class
