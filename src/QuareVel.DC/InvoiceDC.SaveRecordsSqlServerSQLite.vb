' Two SaveRecords overloads insert newly added invoice rows into TTEC_TED_INVOICE: one over a SQL
' Server transaction and one over a SQLite transaction. Each reduces the DataSet to its changed
' rows and builds an adapter from a SELECT on the table, so a command builder can generate the
' INSERT. Only rows in the Added state of the first table are sent. The caller supplies the open
' transaction; these methods roll it back on failure but never commit it. The Boolean result and
' the error text returned through strErrorMessage report the outcome.
Imports Business.Rules
Imports QuareVel.Shared.Interfaces
Imports System.Data.SqlClient
Imports CalnoRix.Utilities
Imports QuareVel.Shared.Entities
Imports System.Exception
Imports TradEConnectDC
Imports System.Data.SQLite
Imports System.Data.Common
Imports System.Windows.Forms

Partial Public Class InvoiceDC
    Inherits MarshalByRefObject
    Implements IInvoice

#Region "Save and Update Methods"
    <CLSCompliant(False)> Public Function SaveRecords(ByVal tr As SqlClient.SqlTransaction, ByVal dsInvoice As System.Data.DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements IInvoice.SaveRecords
        Dim cb As SqlClient.SqlCommandBuilder
        Dim cmd As New SqlClient.SqlCommand
        Dim ad As SqlClient.SqlDataAdapter
        Dim intRows As Integer = 0

        strErrorMessage = ""

        ' GetChanges yields Nothing when no row has changed, which leads to the message branch
        ' below; otherwise the working DataSet holds only the changed rows.
        dsInvoice = dsInvoice.GetChanges()

        If Not dsInvoice Is Nothing Then
            'Perform an ADD.
            Try
                'Insert into the Invoice table
                With cmd
                    .Connection = tr.Connection
                    .Transaction = tr
                    ' The SELECT gives the command builder the table schema it needs to generate
                    ' the INSERT; no rows are fetched here.
                    .CommandText = "SELECT * FROM TTEC_TED_INVOICE"
                End With
                ad = New SqlDataAdapter(cmd)
                cb = New SqlCommandBuilder(ad)
                ' The empty filter and sort with the Added state pick only new rows, so modified
                ' or deleted rows are skipped; for example, 3 added and 2 modified rows give a
                ' count of 3.
                intRows += ad.Update(dsInvoice.Tables(0).Select("", "", DataViewRowState.Added))
                ' A row error after Update rolls back the whole transaction and forces a False
                ' result.
                If dsInvoice.HasErrors Then
                    tr.Rollback()
                    intRows = 0
                End If
            Catch ex As SqlException

                mstrErrorMessage = String.Empty
                ' Looks up a readable message keyed by the SQL Server error number; a blank result
                ' falls back to the generic text.
                mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                If Len(mstrErrorMessage.Trim) = 0 Then
                    MessageBox.Show("Invoice - Database SQL General Error.  Error has been logged.", "Save Invoice")
                Else
                    MessageBox.Show("Invoice - " & mstrErrorMessage, "Save Invoice")
                End If
                ' Administrators get extra logging, while ErrorDatabase logging happens for every
                ' user.
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)
                intRows = 0
                ' This rollback ends the caller's transaction, so the caller must not commit it
                ' after a False result.
                tr.Rollback()
                strErrorMessage = ex.Message
            Catch ex As Exception
                intRows = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            ' No rows are sent and the transaction is left untouched.
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        ' A count of zero gives False; when only modified or deleted rows existed, this happens
        ' with an empty error message.
        If intRows > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Follows the same steps as the SQL Server overload but over SQLite.
    ''' </summary>
    <CLSCompliant(False)> Public Function SaveRecords(ByVal tr As SQLiteTransaction, ByVal dsInvoice As System.Data.DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean Implements IInvoice.SaveRecords
        Dim cb As SQLiteCommandBuilder
        Dim cmd As New SQLiteCommand
        Dim ad As SQLiteDataAdapter
        Dim intRows As Integer = 0

        strErrorMessage = ""

        dsInvoice = dsInvoice.GetChanges()

        If Not dsInvoice Is Nothing Then
            'Perform an ADD.
            Try
                'Insert into the Invoice table
                With cmd
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_INVOICE"
                End With
                ad = New SQLiteDataAdapter(cmd)
                cb = New SQLiteCommandBuilder(ad)
                intRows += ad.Update(dsInvoice.Tables(0).Select("", "", DataViewRowState.Added))
                If dsInvoice.HasErrors Then
                    tr.Rollback()
                    intRows = 0
                End If
            Catch ex As SQLiteException
                ' The SQLite message is shown as it is, with no lookup by error number.
                MessageBox.Show("Invoice - " & ex.Message, "Save Invoice")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)
                intRows = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            Catch ex As Exception
                intRows = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            ' As in the SQL Server overload, the transaction stays open and untouched when there
            ' is nothing to save.
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        If intRows > 0 Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region

End Class
