Imports System.Windows.Forms
Imports QuareVel.Shared
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports MySql.Data.MySqlClient

Partial Public Class ItemCertificateDescriptionDC
    Inherits MarshalByRefObject
    Implements IItemDescription


    ''' <summary>
    ''' Inserts one description row using a connection this method opens itself. Use a transaction
    ''' overload when the row must commit or roll back together with other writes.
    ''' </summary>
    Public Overloads Sub Save(ByVal sItemDescription As Structures.structItemDescription) Implements IItemDescription.Save

        Dim strDBType As String

        ' The engine is chosen on every call from the configured type. The value must match a Case
        ' label exactly, or the Case Else branch runs and no row is written.
        strDBType = CalnoRixRegReader.getDatabaseType()

        ' The item is copied into this instance before any database work, so these properties hold
        ' the latest item even when the insert then fails.
        Me.JobNumber = sItemDescription.JobNumber
        Me.CRNumber = sItemDescription.CRNumber
        Me.UserID = sItemDescription.UserID
        Me.ItemNumber = sItemDescription.ItemNumber
        Me.DescriptionType = sItemDescription.DescriptionType
        Me.SequenceNumber = sItemDescription.SequenceNumber
        Me.Description1 = sItemDescription.Description1
        Me.Description2 = sItemDescription.Description2
        Me.Description3 = sItemDescription.Description3
        Me.Description4 = sItemDescription.Description4
        Me.Description5 = sItemDescription.Description5
        Me.Description5 = sItemDescription.Description5
        Me.CompleteIndicator = sItemDescription.CompleteIndicator
        Me.TaskID = sItemDescription.TaskID
        Me.TimeStamp = sItemDescription.TimeStamp

        Select Case strDBType
            Case "MySQL"

                Dim strConnString As String = calnorix.utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim mcn As New MySqlConnection(strConnString)
                Dim msc As New MySqlCommand

                Try
                    mcn.Open()
                    With msc
                        .Connection = mcn
                        ' Allows up to 120 seconds for the insert before the provider gives up.
                        ' The value is the same for all three engines.
                        .CommandTimeout = 120
                        ' The column list and the VALUES list are matched by position. A column
                        ' added to one list needs its value added at the same place in the other,
                        ' plus a matching named parameter.
                        .CommandText = "INSERT INTO TTEC_TED_ITEM_DESCRIPTION ( " & "Job_Number, CR_Number, User_ID, Item_Number, Description_Type, Sequence_Number, Description_1, Description_2, Description_3, Description_4, Description_5, Complete_Indicator, Task_ID, Time_Stamp" & ") VALUES ( " & "?Job_Number, ?CR_Number, ?User_ID, ?Item_Number, ?Description_Type, ?Sequence_Number, ?Description_1, ?Description_2, ?Description_3, ?Description_4, ?Description_5, ?Complete_Indicator, ?Task_ID, ?Time_Stamp" & ")"
                        .Parameters.Add("?Job_Number", JobNumber)
                        .Parameters.Add("?CR_Number", CRNumber)
                        .Parameters.Add("?User_ID", UserID)
                        .Parameters.Add("?Item_Number", ItemNumber)
                        .Parameters.Add("?Description_Type", DescriptionType)
                        .Parameters.Add("?Sequence_Number", SequenceNumber)
                        .Parameters.Add("?Description_1", Description1)
                        .Parameters.Add("?Description_2", Description2)
                        .Parameters.Add("?Description_3", Description3)
                        .Parameters.Add("?Description_4", Description4)
                        .Parameters.Add("?Description_5", Description5)
                        ' The flag is stored as the integer 1 or 0, so all three engines see the
                        ' same value regardless of how each provider maps a Boolean.
                        If CompleteIndicator Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' Time_Stamp gets the local clock at the moment of insert. The TimeStamp
                        ' copied from the item is not what gets stored.
                        .Parameters.Add("?Time_Stamp", Date.Now())
                        .ExecuteNonQuery()
                    End With
                    msc = Nothing
                    mcn.Close()
                Catch sqlx As MySqlException
                    ' The prompt-free exception log runs only when the Windows user is in the
                    ' built-in Administrators role.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        calnorix.utilities.CalnoRixExceptionEvent.logNoPrompt(sqlx)
                    End If
                    ' The error database records every caught database error, whatever the user's
                    ' role.
                    ErrorDatabase.LogException(sqlx)
                Catch ex As Exception
                    ' Any exception that is not caught above goes to the caller. Only the caught
                    ' database errors are absorbed here.
                    Throw ex
                Finally
                    mcn.Close()
                End Try

            ' SQL Server parameters use the @ prefix, while MySQL uses ?. A name in the command
            ' text must match the name given to AddWithValue.
            Case "SQLEXPRESS"
                Dim strConnString As String = calnorix.utilities.CalnoRixRegReader.getConnString(strDBType, "")

                Dim conn As New SqlClient.SqlConnection(strConnString)
                Dim comm As New SqlClient.SqlCommand

                Try
                    conn.Open()
                    With comm
                        .Connection = conn
                        .CommandTimeout = 120

                        .CommandText = "INSERT INTO TTEC_TED_ITEM_DESCRIPTION ( " & "Job_Number, CR_Number, User_ID, Item_Number, Description_Type, Sequence_Number, Description_1, Description_2, Description_3, Description_4, Description_5, Complete_Indicator, Task_ID, Time_Stamp" & ") VALUES ( " & "@Job_Number, @CR_Number, @User_ID, @Item_Number, @Description_Type, @Sequence_Number, @Description_1, @Description_2, @Description_3, @Description_4, @Description_5, " & " @Complete_Indicator, @Task_ID, @Time_Stamp" & ")"
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Item_Number", ItemNumber)
                        .Parameters.AddWithValue("@Description_Type", DescriptionType)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@Description_1", Description1)
                        .Parameters.AddWithValue("@Description_2", Description2)
                        .Parameters.AddWithValue("@Description_3", Description3)
                        .Parameters.AddWithValue("@Description_4", Description4)
                        .Parameters.AddWithValue("@Description_5", Description5)
                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now())
                        .ExecuteNonQuery()
                    End With
                    comm = Nothing

                    conn.Close()
                Catch sqlx As SqlClient.SqlException

                    mstrErrorMessage = ""
                    ' The message text is looked up by SQL Server error number, for example a
                    ' number such as 2627 becomes the key "2627".
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlx.Number.ToString)
                    ' A blank or whitespace-only lookup result falls back to a general message, so
                    ' the user always sees a prompt.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Item Description - Database SQL General Error.  Error has been logged.", "Save Item Description")
                    Else
                        MessageBox.Show("Item Description - " & mstrErrorMessage, "Save Item Description")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        calnorix.utilities.CalnoRixExceptionEvent.logNoPrompt(sqlx)
                    End If
                    ' The error is handled here and not rethrown. Save returns normally after a
                    ' SQL Server error.
                    ErrorDatabase.LogException(sqlx)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try
            Case "SQLite"

                Dim strConnString As String = calnorix.utilities.CalnoRixRegReader.getConnString(strDBType, "")

                Dim conn As New SQLite.SQLiteConnection(strConnString)
                Dim comm As New SQLite.SQLiteCommand

                Try
                    conn.Open()
                    With comm
                        .Connection = conn
                        .CommandTimeout = 120

                        .CommandText = "INSERT INTO TTEC_TED_ITEM_DESCRIPTION ( " & "Job_Number, CR_Number, User_ID, Item_Number, Description_Type, Sequence_Number, Description_1, Description_2, Description_3, Description_4, Description_5, Complete_Indicator, Task_ID, Time_Stamp" & ") VALUES ( " & "@Job_Number, @CR_Number, @User_ID, @Item_Number, @Description_Type, @Sequence_Number, @Description_1, @Description_2, @Description_3, @Description_4, @Description_5, @Complete_Indicator, @Task_ID, @Time_Stamp" & ")"
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Item_Number", ItemNumber)
                        .Parameters.AddWithValue("@Description_Type", DescriptionType)
                        .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                        .Parameters.AddWithValue("@Description_1", Description1)
                        .Parameters.AddWithValue("@Description_2", Description2)
                        .Parameters.AddWithValue("@Description_3", Description3)
                        .Parameters.AddWithValue("@Description_4", Description4)
                        .Parameters.AddWithValue("@Description_5", Description5)
                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now())
                        .ExecuteNonQuery()
                    End With
                    comm = Nothing

                    conn.Close()
                Catch sqlx As SQLite.SQLiteException

                    ' SQLite has no lookup table here, so the provider's own message is shown to
                    ' the user as it stands.
                    MessageBox.Show("Item Description - " & sqlx.Message, "Save Item Description")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        calnorix.utilities.CalnoRixExceptionEvent.logNoPrompt(sqlx)
                    End If
                    ' As in the other branches, the error is logged and Save returns normally.
                    ErrorDatabase.LogException(sqlx)
                Catch ex As Exception
                    Throw ex
                Finally
                    conn.Close()
                End Try
            ' An unrecognised database type only prompts the user. Nothing is inserted and no
            ' exception is raised.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

    ''' <summary>
    ''' Inserts one row inside the caller's MySQL transaction. The caller owns the connection and
    ''' its lifetime, and must commit or roll back. This method never opens, closes or commits.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Save(ByVal tr As MySqlTransaction, ByVal sItemDescription As Structures.structItemDescription) Implements IItemDescription.Save

        Dim comm As New MySqlCommand

        Me.JobNumber = sItemDescription.JobNumber
        Me.CRNumber = sItemDescription.CRNumber
        Me.UserID = sItemDescription.UserID
        Me.ItemNumber = sItemDescription.ItemNumber
        Me.DescriptionType = sItemDescription.DescriptionType
        Me.SequenceNumber = sItemDescription.SequenceNumber
        Me.Description1 = sItemDescription.Description1
        Me.Description2 = sItemDescription.Description2
        Me.Description3 = sItemDescription.Description3
        Me.Description4 = sItemDescription.Description4
        Me.Description5 = sItemDescription.Description5
        Me.CompleteIndicator = sItemDescription.CompleteIndicator
        Me.TaskID = sItemDescription.TaskID
        Me.TimeStamp = sItemDescription.TimeStamp

        Try
            With comm
                ' The command reuses the transaction's connection, which must already be open.
                ' Without the Transaction property set, the provider refuses to run a command on a
                ' connection that has a pending transaction.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_ITEM_DESCRIPTION ( " & "Job_Number, CR_Number, User_ID, Item_Number, Description_Type, Sequence_Number, Description_1, Description_2, Description_3, Description_4, Description_5, Complete_Indicator, Task_ID, Time_Stamp" & ") VALUES ( " & "?Job_Number, ?CR_Number, ?User_ID, ?Item_Number, ?Description_Type, ?Sequence_Number, ?Description_1, ?Description_2, ?Description_3, ?Description_4, ?Description_5, ?Complete_Indicator, ?Task_ID, ?Time_Stamp" & ")"
                .Parameters.Add("?Job_Number", JobNumber)
                .Parameters.Add("?CR_Number", CRNumber)
                .Parameters.Add("?User_ID", UserID)
                .Parameters.Add("?Item_Number", ItemNumber)
                .Parameters.Add("?Description_Type", DescriptionType)
                .Parameters.Add("?Sequence_Number", SequenceNumber)
                .Parameters.Add("?Description_1", Description1)
                .Parameters.Add("?Description_2", Description2)
                .Parameters.Add("?Description_3", Description3)
                .Parameters.Add("?Description_4", Description4)
                .Parameters.Add("?Description_5", Description5)
                If CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                ' As in the other branches, the stored time is taken when the insert runs, not
                ' from the item.
                .Parameters.Add("?Time_Stamp", Date.Now())
                .ExecuteNonQuery()
            End With
            comm = Nothing
        Catch sqlx As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                calnorix.utilities.CalnoRixExceptionEvent.logNoPrompt(sqlx)
            End If
            ErrorDatabase.LogException(sqlx)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Inserts one row inside the caller's SQL Server transaction. The caller keeps ownership of
    ''' the connection, the commit and the rollback.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Save(ByVal tr As SqlClient.SqlTransaction, ByVal sItemDescription As Structures.structItemDescription) Implements IItemDescription.Save
        Dim comm As New SqlClient.SqlCommand

        Me.JobNumber = sItemDescription.JobNumber
        Me.CRNumber = sItemDescription.CRNumber
        Me.UserID = sItemDescription.UserID
        Me.ItemNumber = sItemDescription.ItemNumber
        Me.DescriptionType = sItemDescription.DescriptionType
        Me.SequenceNumber = sItemDescription.SequenceNumber
        Me.Description1 = sItemDescription.Description1
        Me.Description2 = sItemDescription.Description2
        Me.Description3 = sItemDescription.Description3
        Me.Description4 = sItemDescription.Description4
        Me.Description5 = sItemDescription.Description5
        Me.CompleteIndicator = sItemDescription.CompleteIndicator
        Me.TaskID = sItemDescription.TaskID
        Me.TimeStamp = sItemDescription.TimeStamp

        Try
            With comm
                ' The connection comes from the transaction, so it must still be open and the
                ' transaction not yet finished.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_ITEM_DESCRIPTION ( " & "Job_Number, CR_Number, User_ID, Item_Number, Description_Type, Sequence_Number, Description_1, Description_2, Description_3, Description_4, Description_5, Complete_Indicator, Task_ID, Time_Stamp" & ") VALUES ( " & "@Job_Number, @CR_Number, @User_ID, @Item_Number, @Description_Type, @Sequence_Number, @Description_1, @Description_2, @Description_3, @Description_4, @Description_5, @Complete_Indicator, @Task_ID, @Time_Stamp" & ")"
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Item_Number", ItemNumber)
                .Parameters.AddWithValue("@Description_Type", DescriptionType)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@Description_1", Description1)
                .Parameters.AddWithValue("@Description_2", Description2)
                .Parameters.AddWithValue("@Description_3", Description3)
                .Parameters.AddWithValue("@Description_4", Description4)
                .Parameters.AddWithValue("@Description_5", Description5)
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now())
                .ExecuteNonQuery()
            End With
            comm = Nothing
        Catch sqlx As SqlClient.SqlException

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                calnorix.utilities.CalnoRixExceptionEvent.logNoPrompt(sqlx)
            End If
            ' The exception is passed back; the caller (ItemCertificateDC) shows it and rolls back.
            ErrorDatabase.LogException(sqlx)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Inserts one row inside the caller's SQLite transaction. The caller keeps ownership of the
    ''' connection, the commit and the rollback.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Save(ByVal tr As SQLite.SQLiteTransaction, ByVal sItemDescription As Structures.structItemDescription) Implements IItemDescription.Save
        Dim comm As New SQLite.SQLiteCommand

        Me.JobNumber = sItemDescription.JobNumber
        Me.CRNumber = sItemDescription.CRNumber
        Me.UserID = sItemDescription.UserID
        Me.ItemNumber = sItemDescription.ItemNumber
        Me.DescriptionType = sItemDescription.DescriptionType
        Me.SequenceNumber = sItemDescription.SequenceNumber
        Me.Description1 = sItemDescription.Description1
        Me.Description2 = sItemDescription.Description2
        Me.Description3 = sItemDescription.Description3
        Me.Description4 = sItemDescription.Description4
        Me.Description5 = sItemDescription.Description5
        Me.CompleteIndicator = sItemDescription.CompleteIndicator
        Me.TaskID = sItemDescription.TaskID
        Me.TimeStamp = sItemDescription.TimeStamp

        Try
            With comm
                ' The connection comes from the transaction, which must still be active when this
                ' runs.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_ITEM_DESCRIPTION ( " & "Job_Number, CR_Number, User_ID, Item_Number, Description_Type, Sequence_Number, Description_1, Description_2, Description_3, Description_4, Description_5, Complete_Indicator, Task_ID, Time_Stamp" & ") VALUES ( " & "@Job_Number, @CR_Number, @User_ID, @Item_Number, @Description_Type, @Sequence_Number, @Description_1, @Description_2, @Description_3, @Description_4, @Description_5, @Complete_Indicator, @Task_ID, @Time_Stamp" & ")"
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Item_Number", ItemNumber)
                .Parameters.AddWithValue("@Description_Type", DescriptionType)
                .Parameters.AddWithValue("@Sequence_Number", SequenceNumber)
                .Parameters.AddWithValue("@Description_1", Description1)
                .Parameters.AddWithValue("@Description_2", Description2)
                .Parameters.AddWithValue("@Description_3", Description3)
                .Parameters.AddWithValue("@Description_4", Description4)
                .Parameters.AddWithValue("@Description_5", Description5)
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If

                .Parameters.AddWithValue("@Task_ID", TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now())
                .ExecuteNonQuery()
            End With
            comm.Dispose()
            comm = Nothing
        Catch sqlx As SQLite.SQLiteException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                calnorix.utilities.CalnoRixExceptionEvent.logNoPrompt(sqlx)
            End If
            ' The exception is passed back; the caller (ItemCertificateDC) shows it and rolls back.
            ErrorDatabase.LogException(sqlx)
            Throw
        Catch ex As Exception
            Throw ex
        Finally
            If comm IsNot Nothing Then comm.Dispose()
        End Try

    End Sub


End Class
