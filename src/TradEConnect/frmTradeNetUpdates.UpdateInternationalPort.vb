#Region "Imports"

Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports CalnoRix.ArchiveRestore
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports TradEConnectShared.Common
Imports TradEConnectShared.Enums
Imports TradEConnectShared.Structures

#End Region

Partial Public Class frmTradeNetUpdates
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Applies pending staging rows from ttec_international_port_code_temp to the local port list.
    ''' Each row is added, updated or deleted according to its OperationCode, then removed from
    ''' staging, and the progress bar is stepped.
    ''' </summary>
    Private Function PerformUpdateInternationalPort(ByVal mdteDateFrom As Date, _
                                                    ByVal mdteDateTo As Date) As Boolean

        Dim mstrDBType As String = CalnoRixRegReader.getDatabaseType

        ' Any database type other than "SQLEXPRESS" or "SQLite" falls through with no work done.
        Select Case mstrDBType
            Case "SQLEXPRESS"

                Dim mstrConnString As String = CalnoRixRegReader.getConnString(mstrDBType, "")
                Dim mcmdSQL As New SqlCommand
                Dim mconSQL As New SqlConnection(mstrConnString)
                Dim madp As New SqlDataAdapter(mcmdSQL)
                Dim mds As New DataSet

                Try
                    mconSQL.Open()

                    With mcmdSQL
                        .Connection = mconSQL
                        .CommandTimeout = 120

                        ' Strict less-than: a staging row whose EffectiveDate equals mdteDateTo is
                        ' not selected and waits for a later run. NOLOCK reads without waiting on
                        ' other sessions' locks, so rows another session has not yet committed can
                        ' be selected.
                        .CommandText = "SELECT * FROM ttec_international_port_code_temp WITH(NOLOCK) WHERE EffectiveDate < @EffectiveDate ORDER BY EffectiveDate, Time_Stamp"
                        .Parameters.AddWithValue("@EffectiveDate", mdteDateTo)
                    End With

                    madp.Fill(mds)

                    ' The rows are already copied into mds, so the connection is closed before the
                    ' loop and is not held while the local list is changed. It is reopened per row
                    ' only around the staging delete.
                    mconSQL.Close()
                    madp.Dispose()
                    mcmdSQL.Dispose()

                    Dim mintloopCount As Integer = 0

                    ' With no pending rows nothing is changed and the progress bar is not stepped.
                    If mds.Tables.Count > 0 Then
                        If mds.Tables(0).Rows.Count > 0 Then

                            ' The loop runs over the in-memory copy in mds, so deleting staging
                            ' rows inside it never shifts or shortens the rows still to come.
                            For mintloopCount = 0 To mds.Tables(0).Rows.Count - 1
                                Dim mstruInternationalPort As New structInternationalPort
                                Dim mdcInternationalPort As New InternationalPortDC

                                ' Codes other than ADD, UPD and DEL change nothing locally, but
                                ' the staging row is still deleted below.
                                Select Case Trim(mds.Tables(0).Rows(mintloopCount).Item("OperationCode").ToString)
                                    Case "ADD"
                                        ' The lookup key is the trimmed Port_Code. The same
                                        ' trimmed value is used for the save, the local delete and
                                        ' the staging delete.
                                        mstruInternationalPort = mdcInternationalPort.LoadRecord(Convert.ToString(mds.Tables(0).Rows(mintloopCount).Item("Port_Code")).Trim)

                                        ' An ADD for a port already in the local list is skipped,
                                        ' not turned into an update, and its staging row is still
                                        ' cleared below. Replaying the same ADD after an
                                        ' interrupted run therefore leaves the existing record as
                                        ' it is.
                                        If mstruInternationalPort.PortCode Is Nothing = False Then
                                            If mstruInternationalPort.PortCode = Convert.ToString(mds.Tables(0).Rows(mintloopCount).Item("Port_Code")).Trim Then
                                                Exit Select
                                            End If
                                        End If

                                        ' ADD writes every field from the staging row, blank text
                                        ' included. Unlike UPD, no value from a loaded record is
                                        ' kept.
                                        With mds.Tables(0).Rows(mintloopCount)

                                            '1. PortCode 
                                            mstruInternationalPort.PortCode = Convert.ToString(.Item("Port_Code")).Trim

                                            '2. PortName 
                                            mstruInternationalPort.PortName = Convert.ToString(.Item("Port_Name")).Trim

                                            '3. POImportIndicator 
                                            If Convert.ToString(.Item("PO_Import_Indicator")) = "0" Then
                                                ' Only the exact text "0" clears a flag. "1", an
                                                ' empty or null value (Convert.ToString gives an
                                                ' empty string for DBNull) or a padded " 0" all set
                                                ' it. The same rule applies to all three indicators
                                                ' in both operations and both branches.
                                                mstruInternationalPort.POImportIndicator = False
                                            Else
                                                mstruInternationalPort.POImportIndicator = True
                                            End If

                                            '4. POExportIndicator 
                                            If Convert.ToString(.Item("PO_Export_Indicator")) = "0" Then
                                                mstruInternationalPort.POExportIndicator = False
                                            Else
                                                mstruInternationalPort.POExportIndicator = True
                                            End If

                                            '5. POBothIndicator 
                                            If Convert.ToString(.Item("PO_Both_Indicator")) = "0" Then
                                                mstruInternationalPort.POBothIndicator = False
                                            Else
                                                mstruInternationalPort.POBothIndicator = True
                                            End If

                                            '6. PODescription 
                                            mstruInternationalPort.PODescription = Convert.ToString(.Item("PO_Description")).Trim

                                            '7. ReleaseNumber 
                                            mstruInternationalPort.ReleaseNumber = Convert.ToString(.Item("ReleaseNumber"))

                                            '8. ReleaseDate 
                                            If IsDBNull(.Item("ReleaseDate")) OrElse .Item("ReleaseDate") = Date.MinValue OrElse .Item("ReleaseDate") = CalnoRixConstant.MinDate Then
                                                ' Both Date.MinValue and CalnoRixConstant.MinDate
                                                ' are stored as CalnoRixConstant.MinDate, so the
                                                ' local list has one value meaning no date. Every
                                                ' date field below follows the same rule.
                                                mstruInternationalPort.ReleaseDate = CalnoRixConstant.MinDate
                                            Else
                                                mstruInternationalPort.ReleaseDate = Convert.ToDateTime(.Item("ReleaseDate"))
                                            End If

                                            '9. PreviousReleaseNumber 
                                            mstruInternationalPort.PreviousReleaseNumber = Convert.ToString(.Item("PreviousReleaseNumber")).Trim

                                            '10. PreviousReleaseDate 
                                            If IsDBNull(.Item("PreviousReleaseDate")) OrElse .Item("PreviousReleaseDate") = Date.MinValue OrElse .Item("PreviousReleaseDate") = CalnoRixConstant.MinDate Then
                                                mstruInternationalPort.PreviousReleaseDate = CalnoRixConstant.MinDate
                                            Else
                                                mstruInternationalPort.PreviousReleaseDate = Convert.ToDateTime(.Item("PreviousReleaseDate"))
                                            End If

                                            '11. ReferenceID 
                                            mstruInternationalPort.ReferenceID = Convert.ToString(.Item("ReferenceID")).Trim

                                            '12. EffectiveDate 
                                            If .Item("EffectiveDate") = Date.MinValue Or .Item("EffectiveDate") = CalnoRixConstant.MinDate Then
                                                mstruInternationalPort.EffectiveDate = CalnoRixConstant.MinDate
                                            Else
                                                mstruInternationalPort.EffectiveDate = Convert.ToDateTime(.Item("EffectiveDate"))
                                            End If

                                            '13. ExpiryDate 
                                            If IsDBNull(.Item("ExpiryDate")) OrElse .Item("ExpiryDate") = Date.MinValue OrElse .Item("ExpiryDate") = CalnoRixConstant.MinDate Then
                                                mstruInternationalPort.ExpiryDate = CalnoRixConstant.MinDate
                                            Else
                                                mstruInternationalPort.ExpiryDate = Convert.ToDateTime(.Item("ExpiryDate"))
                                            End If

                                            '14. TimeStamp 
                                            If IsDBNull(.Item("Time_Stamp")) = True Then
                                                ' A null Time_Stamp becomes
                                                ' CalnoRixConstant.MinDate, the same no-date value
                                                ' used for the other dates.
                                                mstruInternationalPort.TimeStamp = CalnoRixConstant.MinDate
                                            Else
                                                mstruInternationalPort.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                                            End If

                                        End With

                                        Call mdcInternationalPort.Save(mstruInternationalPort, mstruInternationalPort.PortCode)

                                    Case "UPD"
                                        mstruInternationalPort = mdcInternationalPort.LoadRecord(Convert.ToString(mds.Tables(0).Rows(mintloopCount).Item("Port_Code")).Trim)

                                        ' A PortCode of Nothing from LoadRecord is taken as not
                                        ' found. An UPD for such a port is dropped rather than
                                        ' added, and its staging row is still cleared below.
                                        If mstruInternationalPort.PortCode Is Nothing Then
                                            Exit Select
                                        End If


                                        With mds.Tables(0).Rows(mintloopCount)

                                            '1. PortCode 
                                            mstruInternationalPort.PortCode = Convert.ToString(.Item("Port_Code")).Trim

                                            '2. PortName 
                                            If Len(Convert.ToString(.Item("Port_Name")).Trim) <> 0 Then
                                                ' A blank or whitespace-only Port_Name keeps the
                                                ' stored name, so an UPD cannot clear it. The same
                                                ' applies to PO_Description below. Every other field
                                                ' is overwritten, blanks included.
                                                mstruInternationalPort.PortName = Convert.ToString(.Item("Port_Name")).Trim
                                            End If

                                            '3. POImportIndicator 
                                            If Convert.ToString(.Item("PO_Import_Indicator")) = "0" Then
                                                mstruInternationalPort.POImportIndicator = False
                                            Else
                                                mstruInternationalPort.POImportIndicator = True
                                            End If

                                            '4. POExportIndicator 
                                            If Convert.ToString(.Item("PO_Export_Indicator")) = "0" Then
                                                mstruInternationalPort.POExportIndicator = False
                                            Else
                                                mstruInternationalPort.POExportIndicator = True
                                            End If

                                            '5. POBothIndicator 
                                            If Convert.ToString(.Item("PO_Both_Indicator")) = "0" Then
                                                mstruInternationalPort.POBothIndicator = False
                                            Else
                                                mstruInternationalPort.POBothIndicator = True
                                            End If

                                            '6. PODescription 
                                            If Len(Convert.ToString(.Item("PO_Description")).Trim) <> 0 Then
                                                mstruInternationalPort.PODescription = Convert.ToString(.Item("PO_Description")).Trim
                                            End If

                                            '7. ReleaseNumber 
                                            mstruInternationalPort.ReleaseNumber = Convert.ToString(.Item("ReleaseNumber"))

                                            '8. ReleaseDate 
                                            If IsDBNull(.Item("ReleaseDate")) OrElse .Item("ReleaseDate") = Date.MinValue OrElse .Item("ReleaseDate") = CalnoRixConstant.MinDate Then
                                                mstruInternationalPort.ReleaseDate = CalnoRixConstant.MinDate
                                            Else
                                                mstruInternationalPort.ReleaseDate = Convert.ToDateTime(.Item("ReleaseDate"))
                                            End If

                                            '9. PreviousReleaseNumber 
                                            mstruInternationalPort.PreviousReleaseNumber = Convert.ToString(.Item("PreviousReleaseNumber")).Trim

                                            '10. PreviousReleaseDate 
                                            If IsDBNull(.Item("PreviousReleaseDate")) OrElse .Item("PreviousReleaseDate") = Date.MinValue OrElse .Item("PreviousReleaseDate") = CalnoRixConstant.MinDate Then
                                                mstruInternationalPort.PreviousReleaseDate = CalnoRixConstant.MinDate
                                            Else
                                                mstruInternationalPort.PreviousReleaseDate = Convert.ToDateTime(.Item("PreviousReleaseDate"))
                                            End If

                                            '11. ReferenceID 
                                            mstruInternationalPort.ReferenceID = Convert.ToString(.Item("ReferenceID")).Trim

                                            '12. EffectiveDate 
                                            If .Item("EffectiveDate") = Date.MinValue Or .Item("EffectiveDate") = CalnoRixConstant.MinDate Then
                                                mstruInternationalPort.EffectiveDate = CalnoRixConstant.MinDate
                                            Else
                                                mstruInternationalPort.EffectiveDate = Convert.ToDateTime(.Item("EffectiveDate"))
                                            End If

                                            '13. ExpiryDate 
                                            If IsDBNull(.Item("ExpiryDate")) OrElse .Item("ExpiryDate") = Date.MinValue OrElse .Item("ExpiryDate") = CalnoRixConstant.MinDate Then
                                                mstruInternationalPort.ExpiryDate = CalnoRixConstant.MinDate
                                            Else
                                                mstruInternationalPort.ExpiryDate = Convert.ToDateTime(.Item("ExpiryDate"))
                                            End If

                                            '14. TimeStamp 
                                            If IsDBNull(.Item("Time_Stamp")) = True Then
                                                mstruInternationalPort.TimeStamp = CalnoRixConstant.MinDate
                                            Else
                                                mstruInternationalPort.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                                            End If

                                        End With

                                        Call mdcInternationalPort.Update(mstruInternationalPort, mstruInternationalPort.PortCode)

                                    Case "DEL"
                                        ' DEL goes straight to Delete with no lookup, so a code
                                        ' absent from the local list is passed through as it is.
                                        Call mdcInternationalPort.Delete(Convert.ToString(mds.Tables(0).Rows(mintloopCount).Item("Port_Code")).Trim)
                                End Select

                                ' Runs after every row, whether its operation was applied, skipped
                                ' or unrecognised, so each selected row is consumed once. The
                                ' delete matches on Port_Code and the select's cutoff, so every
                                ' selected staging row for this code is removed and rows with a
                                ' later EffectiveDate stay. Other selected rows for the same code are
                                ' still applied from mds on later passes. If Save, Update or
                                ' Delete throws, this line is not reached and the row stays in
                                ' staging.
                                mconSQL.Open()
                                ' A new command for each row carries only this row's @Port_Code.
                                ' Calling AddWithValue again on one reused command would add a
                                ' second parameter with the same name.
                                mcmdSQL = New SqlCommand

                                With mcmdSQL
                                    .Connection = mconSQL
                                    .CommandTimeout = 120
                                    .CommandText = "DELETE FROM ttec_international_port_code_temp WHERE Port_Code = @Port_Code AND EffectiveDate < @EffectiveDate"
                                    .Parameters.AddWithValue("@Port_Code", Convert.ToString(mds.Tables(0).Rows(mintloopCount).Item("Port_Code")).Trim)
                                    .Parameters.AddWithValue("@EffectiveDate", mdteDateTo)

                                    .ExecuteNonQuery()
                                End With

                                mconSQL.Close()
                                mcmdSQL.Dispose()

                                ' Steps once per selected row, including skipped and unrecognised
                                ' ones.
                                TradeEProgressBar.PerformStep()
                            Next

                        End If
                    End If

                    PerformUpdateInternationalPort = True

                Catch ex As Exception
                    mconSQL.Close()
                    ' Any failure ends the whole loop. Rows before it are already applied and
                    ' cleared, and the failing row and those after it stay in staging for the next
                    ' run. If the failure comes from the staging delete, the local change is
                    ' already made, so a rerun skips an ADD and repeats an UPD or DEL. The
                    ' exception is logged only when the Windows user is in the Administrators
                    ' role; otherwise it is dropped with no message.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                End Try

            ' Same steps as the SQLEXPRESS branch using the SQLite provider classes. The select
            ' has no NOLOCK hint, which SQLite does not support.
            Case "SQLite"

                Dim mstrConnString As String = CalnoRixRegReader.getConnString(mstrDBType, "")
                Dim mcmdSQL As New SQLiteCommand
                Dim mconSQL As New SQLiteConnection(mstrConnString)
                Dim madp As New SQLiteDataAdapter(mcmdSQL)
                Dim mds As New DataSet

                Try
                    mconSQL.Open()

                    With mcmdSQL
                        .Connection = mconSQL
                        .CommandTimeout = 120

                        ' Same strict less-than cutoff as the SQL Server branch: a row effective
                        ' exactly at mdteDateTo is not selected.
                        .CommandText = "SELECT * FROM ttec_international_port_code_temp WHERE EffectiveDate < @EffectiveDate ORDER BY EffectiveDate, Time_Stamp"
                        .Parameters.AddWithValue("@EffectiveDate", mdteDateTo)
                    End With

                    madp.Fill(mds)

                    mconSQL.Close()
                    madp.Dispose()
                    mcmdSQL.Dispose()

                    Dim mintloopCount As Integer = 0

                    If mds.Tables.Count > 0 Then
                        If mds.Tables(0).Rows.Count > 0 Then

                            For mintloopCount = 0 To mds.Tables(0).Rows.Count - 1
                                Dim mstruInternationalPort As New structInternationalPort
                                Dim mdcInternationalPort As New InternationalPortDC

                                Select Case Trim(mds.Tables(0).Rows(mintloopCount).Item("OperationCode").ToString)
                                    Case "ADD"
                                        mstruInternationalPort = mdcInternationalPort.LoadRecord(Convert.ToString(mds.Tables(0).Rows(mintloopCount).Item("Port_Code")).Trim)

                                        ' Existing port: the ADD is skipped as in the SQL Server
                                        ' branch, and the staging row is still cleared.
                                        If mstruInternationalPort.PortCode Is Nothing = False Then
                                            If mstruInternationalPort.PortCode = Convert.ToString(mds.Tables(0).Rows(mintloopCount).Item("Port_Code")).Trim Then
                                                Exit Select
                                            End If
                                        End If

                                        With mds.Tables(0).Rows(mintloopCount)

                                            '1. PortCode 
                                            mstruInternationalPort.PortCode = Convert.ToString(.Item("Port_Code")).Trim

                                            '2. PortName 
                                            mstruInternationalPort.PortName = Convert.ToString(.Item("Port_Name")).Trim

                                            '3. POImportIndicator 
                                            If Convert.ToString(.Item("PO_Import_Indicator")) = "0" Then
                                                mstruInternationalPort.POImportIndicator = False
                                            Else
                                                mstruInternationalPort.POImportIndicator = True
                                            End If

                                            '4. POExportIndicator 
                                            If Convert.ToString(.Item("PO_Export_Indicator")) = "0" Then
                                                mstruInternationalPort.POExportIndicator = False
                                            Else
                                                mstruInternationalPort.POExportIndicator = True
                                            End If

                                            '5. POBothIndicator 
                                            If Convert.ToString(.Item("PO_Both_Indicator")) = "0" Then
                                                mstruInternationalPort.POBothIndicator = False
                                            Else
                                                mstruInternationalPort.POBothIndicator = True
                                            End If

                                            '6. PODescription 
                                            mstruInternationalPort.PODescription = Convert.ToString(.Item("PO_Description")).Trim

                                            '7. ReleaseNumber 
                                            mstruInternationalPort.ReleaseNumber = Convert.ToString(.Item("ReleaseNumber"))

                                            '8. ReleaseDate 
                                            If IsDBNull(.Item("ReleaseDate")) OrElse .Item("ReleaseDate") = Date.MinValue OrElse .Item("ReleaseDate") = CalnoRixConstant.MinDate Then
                                                mstruInternationalPort.ReleaseDate = CalnoRixConstant.MinDate
                                            Else
                                                mstruInternationalPort.ReleaseDate = Convert.ToDateTime(.Item("ReleaseDate"))
                                            End If

                                            '9. PreviousReleaseNumber 
                                            mstruInternationalPort.PreviousReleaseNumber = Convert.ToString(.Item("PreviousReleaseNumber")).Trim

                                            '10. PreviousReleaseDate 
                                            If IsDBNull(.Item("PreviousReleaseDate")) OrElse .Item("PreviousReleaseDate") = Date.MinValue OrElse .Item("PreviousReleaseDate") = CalnoRixConstant.MinDate Then
                                                mstruInternationalPort.PreviousReleaseDate = CalnoRixConstant.MinDate
                                            Else
                                                mstruInternationalPort.PreviousReleaseDate = Convert.ToDateTime(.Item("PreviousReleaseDate"))
                                            End If

                                            '11. ReferenceID 
                                            mstruInternationalPort.ReferenceID = Convert.ToString(.Item("ReferenceID")).Trim

                                            '12. EffectiveDate 
                                            If .Item("EffectiveDate") = Date.MinValue Or .Item("EffectiveDate") = CalnoRixConstant.MinDate Then
                                                mstruInternationalPort.EffectiveDate = CalnoRixConstant.MinDate
                                            Else
                                                mstruInternationalPort.EffectiveDate = Convert.ToDateTime(.Item("EffectiveDate"))
                                            End If

                                            '13. ExpiryDate 
                                            If IsDBNull(.Item("ExpiryDate")) OrElse .Item("ExpiryDate") = Date.MinValue OrElse .Item("ExpiryDate") = CalnoRixConstant.MinDate Then
                                                mstruInternationalPort.ExpiryDate = CalnoRixConstant.MinDate
                                            Else
                                                mstruInternationalPort.ExpiryDate = Convert.ToDateTime(.Item("ExpiryDate"))
                                            End If

                                            '14. TimeStamp 
                                            If IsDBNull(.Item("Time_Stamp")) = True Then
                                                mstruInternationalPort.TimeStamp = CalnoRixConstant.MinDate
                                            Else
                                                mstruInternationalPort.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                                            End If

                                        End With

                                        Call mdcInternationalPort.Save(mstruInternationalPort, mstruInternationalPort.PortCode)

                                    Case "UPD"
                                        mstruInternationalPort = mdcInternationalPort.LoadRecord(Convert.ToString(mds.Tables(0).Rows(mintloopCount).Item("Port_Code")).Trim)

                                        ' Unknown port: the UPD is dropped as in the SQL Server
                                        ' branch, and the staging row is still cleared.
                                        If mstruInternationalPort.PortCode Is Nothing Then
                                            Exit Select
                                        End If


                                        With mds.Tables(0).Rows(mintloopCount)

                                            '1. PortCode 
                                            mstruInternationalPort.PortCode = Convert.ToString(.Item("Port_Code")).Trim

                                            '2. PortName 
                                            If Len(Convert.ToString(.Item("Port_Name")).Trim) <> 0 Then
                                                ' A blank Port_Name or PO_Description keeps the
                                                ' stored value, as in the SQL Server branch.
                                                mstruInternationalPort.PortName = Convert.ToString(.Item("Port_Name")).Trim
                                            End If

                                            '3. POImportIndicator 
                                            If Convert.ToString(.Item("PO_Import_Indicator")) = "0" Then
                                                mstruInternationalPort.POImportIndicator = False
                                            Else
                                                mstruInternationalPort.POImportIndicator = True
                                            End If

                                            '4. POExportIndicator 
                                            If Convert.ToString(.Item("PO_Export_Indicator")) = "0" Then
                                                mstruInternationalPort.POExportIndicator = False
                                            Else
                                                mstruInternationalPort.POExportIndicator = True
                                            End If

                                            '5. POBothIndicator 
                                            If Convert.ToString(.Item("PO_Both_Indicator")) = "0" Then
                                                mstruInternationalPort.POBothIndicator = False
                                            Else
                                                mstruInternationalPort.POBothIndicator = True
                                            End If

                                            '6. PODescription 
                                            If Len(Convert.ToString(.Item("PO_Description")).Trim) <> 0 Then
                                                mstruInternationalPort.PODescription = Convert.ToString(.Item("PO_Description")).Trim
                                            End If

                                            '7. ReleaseNumber 
                                            mstruInternationalPort.ReleaseNumber = Convert.ToString(.Item("ReleaseNumber"))

                                            '8. ReleaseDate 
                                            If IsDBNull(.Item("ReleaseDate")) OrElse .Item("ReleaseDate") = Date.MinValue OrElse .Item("ReleaseDate") = CalnoRixConstant.MinDate Then
                                                mstruInternationalPort.ReleaseDate = CalnoRixConstant.MinDate
                                            Else
                                                mstruInternationalPort.ReleaseDate = Convert.ToDateTime(.Item("ReleaseDate"))
                                            End If

                                            '9. PreviousReleaseNumber 
                                            mstruInternationalPort.PreviousReleaseNumber = Convert.ToString(.Item("PreviousReleaseNumber")).Trim

                                            '10. PreviousReleaseDate 
                                            If IsDBNull(.Item("PreviousReleaseDate")) OrElse .Item("PreviousReleaseDate") = Date.MinValue OrElse .Item("PreviousReleaseDate") = CalnoRixConstant.MinDate Then
                                                mstruInternationalPort.PreviousReleaseDate = CalnoRixConstant.MinDate
                                            Else
                                                mstruInternationalPort.PreviousReleaseDate = Convert.ToDateTime(.Item("PreviousReleaseDate"))
                                            End If

                                            '11. ReferenceID 
                                            mstruInternationalPort.ReferenceID = Convert.ToString(.Item("ReferenceID")).Trim

                                            '12. EffectiveDate 
                                            If .Item("EffectiveDate") = Date.MinValue Or .Item("EffectiveDate") = CalnoRixConstant.MinDate Then
                                                mstruInternationalPort.EffectiveDate = CalnoRixConstant.MinDate
                                            Else
                                                mstruInternationalPort.EffectiveDate = Convert.ToDateTime(.Item("EffectiveDate"))
                                            End If

                                            '13. ExpiryDate 
                                            If IsDBNull(.Item("ExpiryDate")) OrElse .Item("ExpiryDate") = Date.MinValue OrElse .Item("ExpiryDate") = CalnoRixConstant.MinDate Then
                                                mstruInternationalPort.ExpiryDate = CalnoRixConstant.MinDate
                                            Else
                                                mstruInternationalPort.ExpiryDate = Convert.ToDateTime(.Item("ExpiryDate"))
                                            End If

                                            '14. TimeStamp 
                                            If IsDBNull(.Item("Time_Stamp")) = True Then
                                                mstruInternationalPort.TimeStamp = CalnoRixConstant.MinDate
                                            Else
                                                mstruInternationalPort.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                                            End If

                                        End With

                                        Call mdcInternationalPort.Update(mstruInternationalPort, mstruInternationalPort.PortCode)

                                    Case "DEL"
                                        Call mdcInternationalPort.Delete(Convert.ToString(mds.Tables(0).Rows(mintloopCount).Item("Port_Code")).Trim)
                                End Select

                                ' Reached for every row, so the staging delete by Port_Code and the
                                ' select's cutoff removes all selected staging rows for this code.
                                mconSQL.Open()
                                ' A fresh command per row keeps a single @Port_Code parameter.
                                mcmdSQL = New SQLiteCommand

                                With mcmdSQL
                                    .Connection = mconSQL
                                    .CommandTimeout = 120
                                    .CommandText = "DELETE FROM ttec_international_port_code_temp WHERE Port_Code = @Port_Code AND EffectiveDate < @EffectiveDate"
                                    .Parameters.AddWithValue("@Port_Code", Convert.ToString(mds.Tables(0).Rows(mintloopCount).Item("Port_Code")).Trim)
                                    .Parameters.AddWithValue("@EffectiveDate", mdteDateTo)

                                    .ExecuteNonQuery()
                                End With

                                mconSQL.Close()
                                mcmdSQL.Dispose()

                                TradeEProgressBar.PerformStep()
                            Next

                        End If
                    End If

                    PerformUpdateInternationalPort = True

                Catch ex As Exception
                    mconSQL.Close()
                    ' Failures end the loop and are logged only for administrators, as in the SQL
                    ' Server branch.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                End Try

        End Select

    End Function

End Class
