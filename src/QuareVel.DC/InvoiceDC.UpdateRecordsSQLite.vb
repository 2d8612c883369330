' Saves pending invoice changes from a DataSet to the TTEC_TED_INVOICE table inside a SQLite
' transaction supplied by the caller. Only added and modified rows are sent. Any row error or
' exception rolls the transaction back and makes the result False.
Imports System.Data.SQLite

Imports TradEConnectDC
Imports CalnoRix.Utilities

Partial Public Class InvoiceDC
    Inherits MarshalByRefObject
    Implements [Shared].Interfaces.IInvoice

#Region "Declarations"

#End Region

#Region "INVOICE Methods"

#Region "GET Methods"

#End Region

#Region "UPDATE Methods"
    <CLSCompliant(False)> _
    Public Function UpdateRecords(ByVal tr As SQLiteTransaction, _
                                  ByVal dsInvoice As DataSet, _
                                  ByRef strJobNumber As String, _
                                  ByRef strCRNumber As String, _
                                  ByRef strUserID As String, _
                                  ByRef strErrorMessage As String) As Boolean Implements [Shared].Interfaces.IInvoice.UpdateRecords
        Dim cmd As New SQLiteCommand
        Dim bldr As SQLiteCommandBuilder
        Dim da As SQLiteDataAdapter
        Dim intRows As Integer = 0

        strErrorMessage = ""

        ' GetChanges returns Nothing when no row has changed, so that case skips the database
        ' entirely.
        dsInvoice = dsInvoice.GetChanges
        If dsInvoice IsNot Nothing Then
            Try
                With cmd
                    .Connection = tr.Connection
                    .Transaction = tr
                    .CommandText = "SELECT * FROM TTEC_TED_INVOICE"
                End With
                da = New SQLiteDataAdapter(cmd)
                ' The builder generates the INSERT and UPDATE commands from the SELECT * schema,
                ' which the adapter needs for Update.
                bldr = New SQLiteCommandBuilder(da)
                ' The row-state filter leaves out deleted rows, so deletions are never sent.
                intRows += da.Update(dsInvoice.Tables(0).Select("", "", DataViewRowState.Added Or DataViewRowState.ModifiedCurrent))
                ' A row error rolls back the whole transaction and forces a False result.
                If dsInvoice.HasErrors Then
                    tr.Rollback()
                    intRows = 0
                End If
            Catch se As SQLiteException
                MessageBox.Show("Invoice - " & se.Message, "Update Invoice")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(se)
                End If
                TradEConnectDC.ErrorDatabase.LogException(se)
                intRows = 0
                tr.Rollback()
                strErrorMessage = se.Message
            Catch ex As Exception
                intRows = 0
                tr.Rollback()
                strErrorMessage = ex.Message
            End Try
        Else
            strErrorMessage = "No changes were contained in the DataSet."
        End If

        ' If any exception occurred, intRows was reset to 0, so the result is False.
        Return (intRows > 0)

    End Function

#End Region

#End Region

End Class
