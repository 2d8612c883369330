Option Strict Off
Option Explicit On
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports QuareVel.Shared.Interfaces
Imports Business.Rules.Interfaces
Imports System.Data.SqlClient
Imports MySql.Data.Types
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports Business.Rules.Interfaces.DataAccess
Imports System.Windows.Forms

Partial Public Class ItemCASCProductDC
	Inherits MarshalByRefObject
	Implements IItemCASCProduct

#Region " Class Variables "

#End Region

#Region " Interface Implementations "

  ''' <summary>
  ''' Inserts only the newly added rows of the first table, in a transaction it opens itself.
  ''' Returns True only when at least one row was inserted and committed. strErrorMessage is
  ''' cleared, then set on failure, except for an unknown database type.
  ''' </summary>
  Public Function SaveRecords(ByVal dsItemCASCProduct As System.Data.DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean Implements IItemCASCProduct.SaveRecords

    Dim intRecsAffected As Integer

    ' The database type read here picks the provider; values other than the three handled fall to
    ' Case Else.
    Dim strdbType As String = CalnoRixRegReader.getDatabaseType()

    intRecsAffected = 0

    Select strdbType
      Case "MySQL"

        Dim my_cmd As MySqlCommand
        Dim my_conn As MySqlConnection
        Dim strConnString As String
        strConnString = CalnoRixRegReader.getConnString(strdbType, "")
        my_cmd = New MySqlCommand
        my_conn = New MySqlConnection(strConnString)
        Dim mydata_adp As MySqlDataAdapter
        Dim my_cmd_builder As MySqlCommandBuilder

        Dim my_transaction As MySqlTransaction = Nothing

        'create a dataset with changes
        strErrorMessage = ""
        ' GetChanges gives back Nothing when nothing has changed, which takes the "No changes"
        ' branch. Update works on this copy, so the caller's own rows keep their Added state after
        ' a save.
        dsItemCASCProduct = dsItemCASCProduct.GetChanges

        If Not dsItemCASCProduct Is Nothing Then

          Try
            ' If Open fails, no transaction exists yet, which is why the rollbacks below check for
            ' Nothing.
            my_conn.Open()

            'with my_cmd
            With my_cmd

              .Connection = my_conn
              ' In seconds. The generated INSERT gets its timeout from this command at update
              ' time.
              .CommandTimeout = 120

              'The select statment that bring back the one record. 
              .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT " & _
                                "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number " & _
                                "AND User_ID = ?User_ID AND Item_Number = ?Item_Number)"
              ' The job, CR, user and item values only filter the SELECT. The command builder uses
              ' that SELECT's table and columns to derive the INSERT, so the SELECT must keep
              ' naming the target table.
              .Parameters.Add("?Job_Number", strJobNumber)
              .Parameters.Add("?CR_Number", strCRNumber)
              .Parameters.Add("?User_ID", strUserID)
              .Parameters.Add("?Item_Number", intItemNumber)

            End With

            'end my_cmd

            'assign the my_data_adp the value of select command
            mydata_adp = New MySqlDataAdapter(my_cmd)

            'create insert, update and delete commands
            my_cmd_builder = New MySqlCommandBuilder(mydata_adp)

            'start a transaction, as of MySql 5.0
            'transactions are in
            my_transaction = my_conn.BeginTransaction()

            'assign the connection to the transaction 
            'my_cmd_builder (new to MySql 5.0)
            my_cmd.Transaction = my_transaction

            ' The transaction is set on the select command after the builder is made. This still
            ' works because the builder copies the connection and transaction onto its commands
            ' when rows are updated. Only rows in the Added state are sent, so modified or deleted
            ' rows in the DataSet are ignored.
            intRecsAffected += mydata_adp.Update(dsItemCASCProduct.Tables(0).Select("", "", DataViewRowState.Added))

            If dsItemCASCProduct.HasErrors = False Then
              'now send to the database
              my_transaction.Commit()
            Else
              ' A row error rolls back every insert from this call, and the count reset makes the
              ' function return False.
              my_transaction.Rollback()
              intRecsAffected = 0
            End If

          Catch myException As MySqlException

            ' Only administrators get the extra event log entry; ErrorDatabase logging below runs
            ' for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
              CalnoRixExceptionEvent.LogNoPrompt(myException)
            End If
            'If we have an error log it to the database and the eventviewer.
            ErrorDatabase.LogException(myException)

            intRecsAffected = 0

            If Not my_transaction Is Nothing Then
              my_transaction.Rollback()
            End If

            strErrorMessage = myException.Message

          Catch ex As Exception

            ' Other exceptions are neither shown nor logged; only strErrorMessage reports them.
            intRecsAffected = 0

            If Not my_transaction Is Nothing Then
              my_transaction.Rollback()
            End If

            strErrorMessage = ex.Message

          Finally

            ' Runs on success, failure and rollback alike. The connection is opened per call and
            ' never kept.
            my_conn.Close()

          End Try
        Else
          ' An empty change set returns False with this message, and the database is not
          ' contacted.
          strErrorMessage = "No changes were contained in the DataSet."
        End If
      Case "SQLEXPRESS"

        Dim sql_cmd As SqlCommand
        Dim sql_conn As SqlConnection
        Dim strConnString As String
        strConnString = CalnoRixRegReader.getConnString(strdbType, "")
        sql_cmd = New SqlCommand
        sql_conn = New SqlConnection(strConnString)
        Dim sqldata_adp As SqlClient.SqlDataAdapter
        Dim sql_cmd_builder As SqlCommandBuilder

        Dim sql_transaction As SqlClient.SqlTransaction = Nothing

        Dim errSql As SqlException

        strErrorMessage = ""
        dsItemCASCProduct = dsItemCASCProduct.GetChanges

        If Not dsItemCASCProduct Is Nothing Then

          Try
            sql_conn.Open()

            'with sql_cmd
            With sql_cmd

              .Connection = sql_conn
              .CommandTimeout = 120

              'The select statment that bring back the one record. 
              .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT " & _
                                "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & _
                                "AND User_ID = @User_ID AND Item_Number = @Item_Number)"
              .Parameters.AddWithValue("@Job_Number", strJobNumber)
              .Parameters.AddWithValue("@CR_Number", strCRNumber)
              .Parameters.AddWithValue("@User_ID", strUserID)
              .Parameters.AddWithValue("@Item_Number", intItemNumber)

            End With

            'end sql_cmd

            'assign the sqldata_adp the value of select command
            sqldata_adp = New SqlClient.SqlDataAdapter(sql_cmd)

            'create insert, update and delete commands
            sql_cmd_builder = New SqlCommandBuilder(sqldata_adp)

            'start a transaction
            sql_transaction = sql_conn.BeginTransaction()

            'assign the transaction to the command
            sql_cmd.Transaction = sql_transaction

            ' Same rule as the MySQL path: only Added rows are sent, inside the transaction taken
            ' from the select command.
            intRecsAffected += sqldata_adp.Update(dsItemCASCProduct.Tables(0).Select("", "", DataViewRowState.Added))

            If dsItemCASCProduct.HasErrors = False Then
              'now send to the database
              sql_transaction.Commit()
            Else
              sql_transaction.Rollback()
              intRecsAffected = 0
            End If

          Catch errSql

            mstrErrorMessage = ""

            ' Looks up a friendly text by SQL Server error number. An empty result falls back to
            ' the general message below.
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", errSql.Number.ToString)

            ' The message box is shown before logging and rollback, so the transaction stays open
            ' until the user closes it.
            If Len(mstrErrorMessage.Trim) = 0 Then
              MessageBox.Show("Item CASC Product " & _
                     "- Database SQL General Error.  Error has been logged.", _
                     "Save Item CASC Product")
            Else
              MessageBox.Show("Item CASC Product " & _
                     "- " & mstrErrorMessage, _
                     "Save Item CASC Product")
            End If

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
              CalnoRixExceptionEvent.LogNoPrompt(errSql)
            End If
            'If we have an error log it to the database and the eventviewer.
            ErrorDatabase.LogException(errSql)

            intRecsAffected = 0

            If Not sql_transaction Is Nothing Then
              sql_transaction.Rollback()
            End If

            strErrorMessage = errSql.Message

          Catch ex As Exception

            intRecsAffected = 0

            If Not sql_transaction Is Nothing Then
              sql_transaction.Rollback()
            End If

            strErrorMessage = ex.Message

          Finally

            sql_conn.Close()

          End Try
        Else
          strErrorMessage = "No changes were contained in the DataSet."
        End If

      Case "SQLite"


        Dim sql_cmd As SQLiteCommand
        Dim sql_conn As SQLiteConnection
        Dim strConnString As String
        strConnString = CalnoRixRegReader.getConnString(strdbType, "")
        sql_cmd = New SQLiteCommand
        sql_conn = New SQLiteConnection(strConnString)
        Dim sqldata_adp As SQLiteDataAdapter
        Dim sql_cmd_builder As SQLiteCommandBuilder

        Dim sql_transaction As SQLiteTransaction = Nothing

        Dim errSql As SQLiteException

        strErrorMessage = ""
        dsItemCASCProduct = dsItemCASCProduct.GetChanges

        If Not dsItemCASCProduct Is Nothing Then

          Try
            sql_conn.Open()

            'with sql_cmd
            With sql_cmd

              .Connection = sql_conn
              .CommandTimeout = 120

              'The select statment that bring back the one record. 
              .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT " & _
                                "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & _
                                "AND User_ID = @User_ID AND Item_Number = @Item_Number)"
              .Parameters.AddWithValue("@Job_Number", strJobNumber)
              .Parameters.AddWithValue("@CR_Number", strCRNumber)
              .Parameters.AddWithValue("@User_ID", strUserID)
              .Parameters.AddWithValue("@Item_Number", intItemNumber)

            End With

            'end sql_cmd

            'assign the sqldata_adp the value of select command
            sqldata_adp = New SQLiteDataAdapter(sql_cmd)

            'create insert, update and delete commands
            sql_cmd_builder = New SQLiteCommandBuilder(sqldata_adp)

            'start a transaction
            sql_transaction = sql_conn.BeginTransaction()

            'assign the transaction to the command
            sql_cmd.Transaction = sql_transaction

            intRecsAffected += sqldata_adp.Update(dsItemCASCProduct.Tables(0).Select("", "", DataViewRowState.Added))

            If dsItemCASCProduct.HasErrors = False Then
              'now send to the database
              sql_transaction.Commit()
            Else
              sql_transaction.Rollback()
              intRecsAffected = 0
            End If

          Catch errSql

            ' SQLite errors show the provider's own message; there is no lookup by error number
            ' here.
            MessageBox.Show("Item CASC Product " & _
              "- " & errSql.Message, _
              "Save Item CASC Product")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
              CalnoRixExceptionEvent.LogNoPrompt(errSql)
            End If
            'If we have an error log it to the database and the eventviewer.
            ErrorDatabase.LogException(errSql)

            intRecsAffected = 0

            If Not sql_transaction Is Nothing Then
              sql_transaction.Rollback()
            End If

            strErrorMessage = errSql.Message

          Catch ex As Exception

            intRecsAffected = 0

            If Not sql_transaction Is Nothing Then
              sql_transaction.Rollback()
            End If

            strErrorMessage = ex.Message

          Finally

            sql_conn.Close()

          End Try
        Else
          strErrorMessage = "No changes were contained in the DataSet."
        End If

      Case Else

        ' An unknown database type shows this prompt and returns False without setting
        ' strErrorMessage.
        System.Windows.Forms.MessageBox.Show("Please check configuration.")

    End Select

    ' A save that inserts zero rows without error also returns False.
    Return intRecsAffected > 0

  End Function

#End Region

#Region " Implementations from DBConnection "

  ''' <summary>
  ''' Runs inside a transaction the caller owns. On success it neither commits nor closes; the
  ''' caller must commit. On failure the caller's transaction has already been rolled back here.
  ''' </summary>
  <CLSCompliant(False)> _
  Public Function SaveRecords(ByVal tr As MySqlTransaction, ByVal dsItemCASCProduct As System.Data.DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean Implements IItemCASCProduct.SaveRecords

    Dim my_cmd As MySqlCommand
    Dim mydata_adp As MySqlDataAdapter
    Dim my_cmd_builder As MySqlCommandBuilder
    my_cmd = New MySqlCommand

    Dim intRecsAffected As Integer

    intRecsAffected = 0

    strErrorMessage = ""
    dsItemCASCProduct = dsItemCASCProduct.GetChanges

    If Not dsItemCASCProduct Is Nothing Then

      Try

        'with my_cmd
        With my_cmd

          ' Connection and transaction both come from tr, so the command joins the caller's open
          ' transaction. No timeout is set, so the provider default applies.
          .Connection = tr.Connection
          .Transaction = tr

          'The select statment that bring back the one record. 
          .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT " & _
            "WHERE (Job_Number = ?Job_Number AND CR_Number = ?CR_Number " & _
            "AND User_ID = ?User_ID AND Item_Number = ?Item_Number)"
          .Parameters.Add("?Job_Number", strJobNumber)
          .Parameters.Add("?CR_Number", strCRNumber)
          .Parameters.Add("?User_ID", strUserID)
          .Parameters.Add("?Item_Number", intItemNumber)

        End With

        'end my_cmd

        'assign the my_data_adp the value of select command
        mydata_adp = New MySqlDataAdapter(my_cmd)

        'create insert, update and delete commands
        my_cmd_builder = New MySqlCommandBuilder(mydata_adp)

        ' Only Added rows are sent. Rows inserted here stay uncommitted until the caller commits
        ' tr.
        intRecsAffected += mydata_adp.Update(dsItemCASCProduct.Tables(0).Select("", "", DataViewRowState.Added))

        If dsItemCASCProduct.HasErrors = False Then

        Else
          ' Rolling back tr also undoes any other work the caller did in the same transaction.
          tr.Rollback()
          intRecsAffected = 0
        End If

      Catch myException As MySqlException

        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
          CalnoRixExceptionEvent.LogNoPrompt(myException)
        End If
        'If we have an error log it to the database and the eventviewer.
        ErrorDatabase.LogException(myException)

        intRecsAffected = 0

        ' After this rollback tr is finished, so the caller must not commit or roll it back again
        ' after a False return.
        tr.Rollback()

        strErrorMessage = myException.Message

      Catch ex As Exception

        intRecsAffected = 0

        tr.Rollback()

        strErrorMessage = ex.Message

      End Try
    Else
      strErrorMessage = "No changes were contained in the DataSet."
    End If

    Return intRecsAffected > 0

  End Function

  ''' <summary>
  ''' SQL Server form of the caller-owned transaction save. It follows the same rules: no commit
  ''' here, and rollback of tr on any failure.
  ''' </summary>
  <CLSCompliant(False)> _
  Public Function SaveRecords(ByVal tr As System.Data.SqlClient.SqlTransaction, ByVal dsItemCASCProduct As System.Data.DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean Implements IItemCASCProduct.SaveRecords

    Dim sql_cmd As SqlClient.SqlCommand
    Dim sqldata_adp As SqlClient.SqlDataAdapter
    Dim sql_cmd_builder As SqlCommandBuilder
    sql_cmd = New SqlClient.SqlCommand

    Dim intRecsAffected As Integer

    intRecsAffected = 0

		strErrorMessage = ""
		dsItemCASCProduct = dsItemCASCProduct.GetChanges

		If Not dsItemCASCProduct Is Nothing Then

			Try

        'with sql_cmd
        With sql_cmd

          .Connection = tr.Connection
          .Transaction = tr

          'The select statment that bring back the one record. 
          .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT " & _
            "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & _
            "AND User_ID = @User_ID AND Item_Number = @Item_Number)"
          .Parameters.AddWithValue("@Job_Number", strJobNumber)
          .Parameters.AddWithValue("@CR_Number", strCRNumber)
          .Parameters.AddWithValue("@User_ID", strUserID)
          .Parameters.AddWithValue("@Item_Number", intItemNumber)

        End With

        'end sql_cmd

        'assign the sqldata_adp the value of select command
        sqldata_adp = New SqlClient.SqlDataAdapter(sql_cmd)

        'create insert, update and delete commands
        sql_cmd_builder = New SqlCommandBuilder(sqldata_adp)

				'now send to the database
				intRecsAffected += sqldata_adp.Update(dsItemCASCProduct.Tables(0).Select("", "", DataViewRowState.Added))

				If dsItemCASCProduct.HasErrors = False Then

        Else
          tr.Rollback()
          intRecsAffected = 0
        End If

      Catch sql As SqlException

        mstrErrorMessage = ""

        ' Same lookup as the self-managed SQL Server path. A blank result shows the general
        ' message.
        mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sql.Number.ToString)

        If Len(mstrErrorMessage.Trim) = 0 Then
          MessageBox.Show("Item CASC Product " & _
                 "- Database SQL General Error.  Error has been logged.", _
                 "Save Item CASC Product")
        Else
          MessageBox.Show("Item CASC Product " & _
                 "- " & mstrErrorMessage, _
                 "Save Item CASC Product")
        End If

        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
          CalnoRixExceptionEvent.LogNoPrompt(sql)
        End If
        'If we have an error log it to the database and the eventviewer.
        ErrorDatabase.LogException(sql)

        intRecsAffected = 0

        ' The caller's whole transaction is rolled back, not just this item's inserts.
        tr.Rollback()

        strErrorMessage = sql.Message

      Catch ex As Exception

        intRecsAffected = 0

        tr.Rollback()

        strErrorMessage = ex.Message

      End Try
    Else
      strErrorMessage = "No changes were contained in the DataSet."
    End If

    Return intRecsAffected > 0

  End Function

  ''' <summary>
  ''' SQLite form of the caller-owned transaction save. The caller commits on success; tr is rolled
  ''' back here on any failure.
  ''' </summary>
  <CLSCompliant(False)> _
  Public Function SaveRecords(ByVal tr As System.Data.SQLite.SQLiteTransaction, ByVal dsItemCASCProduct As System.Data.DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean Implements IItemCASCProduct.SaveRecords

    Dim sql_cmd As SQLiteCommand
    Dim sqldata_adp As SQLiteDataAdapter
    Dim sql_cmd_builder As SQLiteCommandBuilder
    sql_cmd = New SQLiteCommand

    Dim intRecsAffected As Integer

    intRecsAffected = 0

    strErrorMessage = ""
    dsItemCASCProduct = dsItemCASCProduct.GetChanges

    If Not dsItemCASCProduct Is Nothing Then

      Try

        'with sql_cmd
        With sql_cmd

          .Connection = tr.Connection
          .Transaction = tr

          'The select statment that bring back the one record. 
          .CommandText = "SELECT * FROM TTEC_TED_ITEM_CASC_PRODUCT " & _
            "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number " & _
            "AND User_ID = @User_ID AND Item_Number = @Item_Number)"
          .Parameters.AddWithValue("@Job_Number", strJobNumber)
          .Parameters.AddWithValue("@CR_Number", strCRNumber)
          .Parameters.AddWithValue("@User_ID", strUserID)
          .Parameters.AddWithValue("@Item_Number", intItemNumber)

        End With

        'end sql_cmd

        'assign the sqldata_adp the value of select command
        sqldata_adp = New SQLiteDataAdapter(sql_cmd)

        'create insert, update and delete commands
        sql_cmd_builder = New SQLiteCommandBuilder(sqldata_adp)

        intRecsAffected += sqldata_adp.Update(dsItemCASCProduct.Tables(0).Select("", "", DataViewRowState.Added))

        If dsItemCASCProduct.HasErrors = False Then

        Else
          ' A row error discards everything done in tr, including the caller's earlier work.
          tr.Rollback()
          intRecsAffected = 0
        End If

      Catch sqle As SQLiteException

        MessageBox.Show("Item CASC Product " & _
          "- " & sqle.Message, _
          "Save Item CASC Product")

        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
          CalnoRixExceptionEvent.LogNoPrompt(sqle)
        End If
        'If we have an error log it to the database and the eventviewer.
        ErrorDatabase.LogException(sqle)

        intRecsAffected = 0

        tr.Rollback()

        strErrorMessage = sqle.Message

      Catch ex As Exception

        intRecsAffected = 0

        tr.Rollback()

        strErrorMessage = ex.Message

      End Try
    Else
      strErrorMessage = "No changes were contained in the DataSet."
    End If

    Return intRecsAffected > 0

  End Function

#End Region

End Class
