Imports System.Windows.Forms
Imports QuareVel.Shared.Classes
Imports QuareVel.Shared.Interfaces
Imports System.Data.SQLite
Imports TradEConnectDC
Imports CalnoRix.Utilities
Imports Business.Rules.Base
Imports QuareVel.Shared.Controls
Imports QuareVel.Shared.Classes.Excel
Imports QuareVel.Shared.Classes.DateTimeUtilities

Partial Public Class ItemMarksAndNumbersDC
    Inherits MarshalByRefObject
    Implements IItemMarksAndNumbers

#Region "Declarations"

    <CLSCompliant(False)> _
    Public Overloads Function UpdateRecords(ByVal tr As SQLiteTransaction, ByVal dsItemMarksAndNumbers As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean Implements IItemMarksAndNumbers.UpdateRecords
        Dim sysCmd As New SQLiteCommand
        Dim sysDA As SQLiteDataAdapter
        Dim sysCB As SQLiteCommandBuilder
        Dim intRowsAffected As Integer = 0

        strErrorMessage = ""

        ' GetChanges returns Nothing when nothing is added, modified or deleted. Reassigning the
        ' ByVal parameter leaves the caller's DataSet and its row states untouched.
        dsItemMarksAndNumbers = dsItemMarksAndNumbers.GetChanges()

        If dsItemMarksAndNumbers IsNot Nothing Then
            Try

                With sysCmd
                    .Connection = tr.Connection
                    .Transaction = tr

                    .CommandText = "SELECT * FROM TTEC_TED_ITEM_MARKS_AND_NUMBERS WHERE " & _
                    "(Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID" & _
                    " AND Item_Number = @Item_Number)"
                    .Parameters.AddWithValue("@Job_Number", strJobNumber)
                    .Parameters.AddWithValue("@CR_Number", strCRNumber)
                    .Parameters.AddWithValue("@User_ID", strUserID)
                    .Parameters.AddWithValue("@Item_Number", intItemNumber)

                End With

                sysDA = New SQLiteDataAdapter(sysCmd)
                sysCB = New SQLiteCommandBuilder(sysDA)

                ' Deleted rows are left out, so deletions are never saved. The WHERE values only
                ' shape the SELECT that the command builder uses to generate the INSERT and UPDATE
                ' commands.
                intRowsAffected += sysDA.Update(dsItemMarksAndNumbers.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))

                If dsItemMarksAndNumbers.HasErrors Then
                    ' This rolls back the caller's transaction, so the caller must not commit it
                    ' after a False result.
                    tr.Rollback()

                    intRowsAffected = 0
                End If
            Catch exSQL As SQLiteException
                MessageBox.Show("Item Marks And Numbers - " & exSQL.Message, "Update Item Marks And Numbers")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                End If
                ErrorDatabase.LogException(exSQL)

                intRowsAffected = 0
                tr.Rollback()
                strErrorMessage = exSQL.Message
            Catch ex As Exception
                intRowsAffected = 0
                tr.Rollback()
                strErrorMessage = ex.Message

            Finally
                If sysCB IsNot Nothing Then sysCB.Dispose()
                If sysDA IsNot Nothing Then sysDA.Dispose()
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        sysCmd.Dispose()

        ' This is False when nothing was written, including when there were no changes.
        Return intRowsAffected > 0

    End Function

#End Region

End Class
