Imports System.Data.SqlClient
Imports CalnoRix.Utilities
Imports System.Data.SQLite
Imports Microsoft
Imports CalnoRix.ArchiveRestore
Imports CalnoRix.ArchiveRestore.SyncData
Imports CalnoRix.ArchiveRestore.dataReset
Imports ICSharpCode
Imports System.Data

Partial Public NotInheritable Class frmTradeNetUpdates
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Applies staged country operations dated before the cutoff, then removes each handled code
    ''' from staging and steps the progress bar. Work done before an error is kept; it is not rolled
    ''' back.
    ''' </summary>
    Private Function PerformUpdateCountryCode(ByVal mdteDateFrom As Date, ByVal mdteDateTo As Date) As Boolean

        Dim mstrDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        ' Only the two names handled here do anything. Any other database type leaves the staging
        ' table untouched and the function returns without work.
        Select Case mstrDatabaseType
            Case "SQLEXPRESS"
                Dim connString As String
                connString = CalnoRixRegReader.getConnString(mstrDatabaseType, "")

                Dim connDB As New SqlConnection(connString)
                Dim comDB As New SqlClient.SqlCommand
                Dim daDB As New SqlClient.SqlDataAdapter(comDB)
                Dim dsDB As New DataSet
                Dim intRow As Integer

                Try
                    connDB.Open()
                    With comDB
                        .Connection = connDB
                        ' The timeout is in seconds and applies to this query only. Each delete
                        ' command below sets its own.
                        .CommandTimeout = 120
                        ' The comparison is strict, so a row dated exactly at the cutoff stays
                        ' staged until a later run. The first date parameter plays no part in the
                        ' filter.
                        .CommandText = "SELECT * FROM ttec_country_code_temp WITH(NOLOCK) WHERE EffectiveDate < @EffectiveDate ORDER BY EffectiveDate, Time_Stamp"
                        .Parameters.AddWithValue("@EffectiveDate", mdteDateTo)
                    End With

                    ' The whole result is loaded into memory and the connection is closed before
                    ' any row is applied. Rows staged after this point are not seen until the next
                    ' run.
                    daDB.Fill(dsDB)
                    connDB.Close()
                    daDB.Dispose()
                    comDB.Dispose()

                    intRow = 0

                    ' An empty result skips the loop, so nothing is deleted and the progress bar
                    ' does not move.
                    If dsDB.Tables.Count > 0 Then
                        If dsDB.Tables(0).Rows.Count > 0 Then
                            ' Rows are applied in EffectiveDate and Time_Stamp order, so one
                            ' code's staged operations are applied in the order they were dated.
                            For intRow = 0 To dsDB.Tables(0).Rows.Count - 1 Step 1

                                ' A fresh data object and structure are made for each row. Nothing
                                ' loaded or set for one country can leak into the next.
                                Dim COObj As TradEConnectDC.CountryDC
                                Dim COValue As TradEConnectShared.Structures.structCountry

                                COValue = New TradEConnectShared.Structures.structCountry
                                COObj = New TradEConnectDC.CountryDC

                                Select Case Microsoft.VisualBasic.Trim(dsDB.Tables(0).Rows(intRow).Item("OperationCode").ToString())
                                    Case "ADD"
                                        COValue = COObj.LoadRecord(Convert.ToString(dsDB.Tables(0).Rows(intRow).Item("Country_Code")).Trim())

                                        ' Both a non-empty code and an exact match after trimming
                                        ' are needed to treat the country as already present.
                                        ' Otherwise the staged values are written as a new record,
                                        ' built on the returned structure.
                                        If COValue.CountryCode IsNot Nothing AndAlso COValue.CountryCode = Convert.ToString(dsDB.Tables(0).Rows(intRow).Item("Country_Code")).Trim() Then
                                            'Found No need to insert.
                                        Else
                                            With dsDB.Tables(0).Rows(intRow)
                                                COValue.CountryCode = Convert.ToString(.Item("Country_Code")).Trim()
                                                COValue.CountryName = Convert.ToString(.Item("Country_Name")).Trim()

                                                ' Only the exact text "0" gives False. Any other
                                                ' value, including a null column (which
                                                ' Convert.ToString turns into an empty string), "1",
                                                ' "N" or " 0", gives True.
                                                If Convert.ToString(.Item("PO_Import_Indicator")) = "0" Then
                                                    COValue.POImportIndicator = False
                                                Else
                                                    COValue.POImportIndicator = True
                                                End If

                                                If Convert.ToString(.Item("PO_Export_Indicator")) = "0" Then
                                                    COValue.POExportIndicator = False
                                                Else
                                                    COValue.POExportIndicator = True
                                                End If

                                                If Convert.ToString(.Item("PO_Both_Indicator")) = "0" Then
                                                    COValue.POBothIndicator = False
                                                Else
                                                    COValue.POBothIndicator = True
                                                End If

                                                COValue.PODescription = Convert.ToString(.Item("PO_Description")).Trim()

                                                ' The release number is copied as read. Unlike the
                                                ' other text fields it is not trimmed.
                                                COValue.ReleaseNumber = Convert.ToString(.Item("ReleaseNumber"))

                                                ' Both the framework minimum date and the
                                                ' application's own minimum are mapped to the
                                                ' application's minimum. The record then carries one
                                                ' "no date" value whichever of the two arrived.
                                                If IsDBNull(.Item("ReleaseDate")) OrElse .Item("ReleaseDate") = Date.MinValue OrElse .Item("ReleaseDate") = CalnoRixConstant.MinDate Then
                                                    COValue.ReleaseDate = CalnoRixConstant.MinDate
                                                Else
                                                    COValue.ReleaseDate = Convert.ToDateTime(.Item("ReleaseDate"))
                                                End If

                                                COValue.PreviousReleaseNumber = Convert.ToString(.Item("PreviousReleaseNumber")).Trim()

                                                If IsDBNull(.Item("PreviousReleaseDate")) OrElse .Item("PreviousReleaseDate") = Date.MinValue OrElse .Item("PreviousReleaseDate") = CalnoRixConstant.MinDate Then
                                                    COValue.PreviousReleaseDate = CalnoRixConstant.MinDate
                                                Else
                                                    COValue.PreviousReleaseDate = Convert.ToDateTime(.Item("PreviousReleaseDate"))
                                                End If

                                                COValue.ReferenceID = Convert.ToString(.Item("ReferenceID")).Trim()

                                                If .Item("EffectiveDate") = Date.MinValue Or .Item("EffectiveDate") = CalnoRixConstant.MinDate Then
                                                    COValue.EffectiveDate = CalnoRixConstant.MinDate
                                                Else
                                                    COValue.EffectiveDate = Convert.ToDateTime(.Item("EffectiveDate"))
                                                End If

                                                If IsDBNull(.Item("ExpiryDate")) OrElse .Item("ExpiryDate") = Date.MinValue OrElse .Item("ExpiryDate") = CalnoRixConstant.MinDate Then
                                                    COValue.ExpiryDate = CalnoRixConstant.MinDate
                                                Else
                                                    COValue.ExpiryDate = Convert.ToDateTime(.Item("ExpiryDate"))
                                                End If

                                                ' Only the time stamp is checked for a database null
                                                ' before conversion; a null here becomes the
                                                ' application's minimum date.
                                                If IsDBNull(.Item("Time_Stamp")) = True Then
                                                    COValue.TimeStamp = CalnoRixConstant.MinDate
                                                Else
                                                    COValue.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                                                End If
                                            End With
                                            COObj.Save(COValue, COValue.CountryCode)
                                        End If
                                    Case "UPD"
                                        COValue = COObj.LoadRecord(Convert.ToString(dsDB.Tables(0).Rows(intRow).Item("Country_Code")).Trim())

                                        ' An update is only applied when a local record exists. A
                                        ' staged change for an unknown code is not turned into an
                                        ' insert, and its staging row is still removed below.
                                        If COValue.CountryCode IsNot Nothing Then
                                            With dsDB.Tables(0).Rows(intRow)
                                                COValue.CountryCode = Convert.ToString(.Item("Country_Code")).Trim()

                                                ' An empty or blank name in the staging row keeps
                                                ' the stored name. The indicators, release fields,
                                                ' reference and dates below are always overwritten,
                                                ' even when blank.
                                                If Len(Convert.ToString(.Item("Country_Name")).Trim()) <> 0 Then
                                                    COValue.CountryName = Convert.ToString(.Item("Country_Name")).Trim()
                                                End If

                                                If Convert.ToString(.Item("PO_Import_Indicator")) = "0" Then
                                                    COValue.POImportIndicator = False
                                                Else
                                                    COValue.POImportIndicator = True
                                                End If

                                                If Convert.ToString(.Item("PO_Export_Indicator")) = "0" Then
                                                    COValue.POExportIndicator = False
                                                Else
                                                    COValue.POExportIndicator = True
                                                End If

                                                If Convert.ToString(.Item("PO_Both_Indicator")) = "0" Then
                                                    COValue.POBothIndicator = False
                                                Else
                                                    COValue.POBothIndicator = True
                                                End If

                                                ' The description follows the same rule as the name:
                                                ' blank staging text leaves the stored description
                                                ' unchanged.
                                                If Len(Convert.ToString(.Item("PO_Description")).Trim()) <> 0 Then
                                                    COValue.PODescription = Convert.ToString(.Item("PO_Description")).Trim()
                                                End If

                                                COValue.ReleaseNumber = Convert.ToString(.Item("ReleaseNumber"))

                                                If IsDBNull(.Item("ReleaseDate")) OrElse .Item("ReleaseDate") = Date.MinValue OrElse .Item("ReleaseDate") = CalnoRixConstant.MinDate Then
                                                    COValue.ReleaseDate = CalnoRixConstant.MinDate
                                                Else
                                                    COValue.ReleaseDate = Convert.ToDateTime(.Item("ReleaseDate"))
                                                End If

                                                COValue.PreviousReleaseNumber = Convert.ToString(.Item("PreviousReleaseNumber")).Trim()

                                                If IsDBNull(.Item("PreviousReleaseDate")) OrElse .Item("PreviousReleaseDate") = Date.MinValue OrElse .Item("PreviousReleaseDate") = CalnoRixConstant.MinDate Then
                                                    COValue.PreviousReleaseDate = CalnoRixConstant.MinDate
                                                Else
                                                    COValue.PreviousReleaseDate = Convert.ToDateTime(.Item("PreviousReleaseDate"))
                                                End If

                                                COValue.ReferenceID = Convert.ToString(.Item("ReferenceID")).Trim()

                                                If .Item("EffectiveDate") = Date.MinValue Or .Item("EffectiveDate") = CalnoRixConstant.MinDate Then
                                                    COValue.EffectiveDate = CalnoRixConstant.MinDate
                                                Else
                                                    COValue.EffectiveDate = Convert.ToDateTime(.Item("EffectiveDate"))
                                                End If

                                                If IsDBNull(.Item("ExpiryDate")) OrElse .Item("ExpiryDate") = Date.MinValue OrElse .Item("ExpiryDate") = CalnoRixConstant.MinDate Then
                                                    COValue.ExpiryDate = CalnoRixConstant.MinDate
                                                Else
                                                    COValue.ExpiryDate = Convert.ToDateTime(.Item("ExpiryDate"))
                                                End If

                                                If IsDBNull(.Item("Time_Stamp")) = True Then
                                                    COValue.TimeStamp = CalnoRixConstant.MinDate
                                                Else
                                                    COValue.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                                                End If
                                            End With
                                            COObj.Update(COValue, COValue.CountryCode)
                                        End If
                                    ' A delete is issued whether or not the code exists locally.
                                    ' No lookup is done first.
                                    Case "DEL"
                                        COObj.Delete(Convert.ToString(dsDB.Tables(0).Rows(intRow).Item("Country_Code")).Trim())
                                End Select


                                ' Every staging row with this code dated before the cutoff is
                                ' deleted, not only the one just handled. Later-dated rows for the
                                ' same code stay staged for a later run.
                                connDB.Open()
                                comDB = New SqlClient.SqlCommand
                                With comDB
                                    .Connection = connDB
                                    .CommandTimeout = 120
                                    .CommandText = "DELETE FROM ttec_country_code_temp WHERE Country_Code = @Country_Code AND EffectiveDate < @EffectiveDate"
                                    .Parameters.AddWithValue("@Country_Code", Convert.ToString(dsDB.Tables(0).Rows(intRow).Item("Country_Code")).Trim())
                                    .Parameters.AddWithValue("@EffectiveDate", mdteDateTo)
                                    .ExecuteNonQuery()
                                End With
                                connDB.Close()
                                comDB.Dispose()
                                ' The bar moves one step per staging row read, including skipped
                                ' and unknown ones. A full run therefore moves it once for each
                                ' row the cutoff query returned.
                                Me.TradeEProgressBar.PerformStep()
                            Next
                        End If
                    End If
                    PerformUpdateCountryCode = True
                Catch ex As Exception
                    ' Non-administrators get no log entry and no prompt. A failed run returns
                    ' False, so the caller can tell it from a run with nothing to do.
                    PerformUpdateCountryCode = False
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                Finally
                    connDB.Dispose()
                End Try
            ' The embedded branch repeats the server branch step for step: same filter, same field
            ' rules, same unconditional staging delete and the same error handling.
            Case "SQLite"
                Dim connString As String
                connString = CalnoRixRegReader.getConnString(mstrDatabaseType, "")
                Dim connDB As New SQLiteConnection(connString)
                Dim comDB As New SQLiteCommand
                Dim daDB As New SQLiteDataAdapter(comDB)

                Dim dsDB As New DataSet
                Dim intRow As Integer

                Try
                    connDB.Open()
                    With comDB
                        .Connection = connDB
                        .CommandTimeout = 120
                        ' SQLite has no table hints, so the query leaves out NOLOCK. The strict
                        ' cutoff comparison is the same as on the server.
                        .CommandText = "SELECT * FROM ttec_country_code_temp WHERE EffectiveDate < @EffectiveDate ORDER BY EffectiveDate, Time_Stamp"
                        ' The date is bound as a parameter. How it compares with the stored
                        ' EffectiveDate depends on the format the staging rows were written in,
                        ' since SQLite keeps dates as text or numbers.
                        .Parameters.AddWithValue("@EffectiveDate", mdteDateTo)
                    End With

                    daDB.Fill(dsDB)
                    connDB.Close()
                    daDB.Dispose()
                    comDB.Dispose()

                    intRow = 0

                    If dsDB.Tables.Count > 0 Then
                        If dsDB.Tables(0).Rows.Count > 0 Then
                            For intRow = 0 To dsDB.Tables(0).Rows.Count - 1 Step 1

                                Dim COObj As TradEConnectDC.CountryDC
                                Dim COValue As TradEConnectShared.Structures.structCountry

                                COValue = New TradEConnectShared.Structures.structCountry
                                COObj = New TradEConnectDC.CountryDC

                                Select Case Microsoft.VisualBasic.Trim(dsDB.Tables(0).Rows(intRow).Item("OperationCode").ToString())
                                    Case "ADD"
                                        COValue = COObj.LoadRecord(Convert.ToString(dsDB.Tables(0).Rows(intRow).Item("Country_Code")).Trim())

                                        ' As on the server, a matching code after trimming means
                                        ' the country is already present and no insert is made.
                                        If COValue.CountryCode IsNot Nothing AndAlso COValue.CountryCode = Convert.ToString(dsDB.Tables(0).Rows(intRow).Item("Country_Code")).Trim() Then
                                            'Found No need to insert.
                                        Else
                                            With dsDB.Tables(0).Rows(intRow)
                                                COValue.CountryCode = Convert.ToString(.Item("Country_Code")).Trim()
                                                COValue.CountryName = Convert.ToString(.Item("Country_Name")).Trim()

                                                ' Only the exact text "0" gives False; a null column
                                                ' or any other text gives True.
                                                If Convert.ToString(.Item("PO_Import_Indicator")) = "0" Then
                                                    COValue.POImportIndicator = False
                                                Else
                                                    COValue.POImportIndicator = True
                                                End If

                                                If Convert.ToString(.Item("PO_Export_Indicator")) = "0" Then
                                                    COValue.POExportIndicator = False
                                                Else
                                                    COValue.POExportIndicator = True
                                                End If

                                                If Convert.ToString(.Item("PO_Both_Indicator")) = "0" Then
                                                    COValue.POBothIndicator = False
                                                Else
                                                    COValue.POBothIndicator = True
                                                End If

                                                COValue.PODescription = Convert.ToString(.Item("PO_Description")).Trim()

                                                COValue.ReleaseNumber = Convert.ToString(.Item("ReleaseNumber"))

                                                If IsDBNull(.Item("ReleaseDate")) OrElse .Item("ReleaseDate") = Date.MinValue OrElse .Item("ReleaseDate") = CalnoRixConstant.MinDate Then
                                                    COValue.ReleaseDate = CalnoRixConstant.MinDate
                                                Else
                                                    COValue.ReleaseDate = Convert.ToDateTime(.Item("ReleaseDate"))
                                                End If

                                                COValue.PreviousReleaseNumber = Convert.ToString(.Item("PreviousReleaseNumber")).Trim()

                                                If IsDBNull(.Item("PreviousReleaseDate")) OrElse .Item("PreviousReleaseDate") = Date.MinValue OrElse .Item("PreviousReleaseDate") = CalnoRixConstant.MinDate Then
                                                    COValue.PreviousReleaseDate = CalnoRixConstant.MinDate
                                                Else
                                                    COValue.PreviousReleaseDate = Convert.ToDateTime(.Item("PreviousReleaseDate"))
                                                End If

                                                COValue.ReferenceID = Convert.ToString(.Item("ReferenceID")).Trim()

                                                If .Item("EffectiveDate") = Date.MinValue Or .Item("EffectiveDate") = CalnoRixConstant.MinDate Then
                                                    COValue.EffectiveDate = CalnoRixConstant.MinDate
                                                Else
                                                    COValue.EffectiveDate = Convert.ToDateTime(.Item("EffectiveDate"))
                                                End If

                                                If IsDBNull(.Item("ExpiryDate")) OrElse .Item("ExpiryDate") = Date.MinValue OrElse .Item("ExpiryDate") = CalnoRixConstant.MinDate Then
                                                    COValue.ExpiryDate = CalnoRixConstant.MinDate
                                                Else
                                                    COValue.ExpiryDate = Convert.ToDateTime(.Item("ExpiryDate"))
                                                End If

                                                If IsDBNull(.Item("Time_Stamp")) = True Then
                                                    COValue.TimeStamp = CalnoRixConstant.MinDate
                                                Else
                                                    COValue.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                                                End If
                                            End With
                                            COObj.Save(COValue, COValue.CountryCode)
                                        End If
                                    Case "UPD"
                                        COValue = COObj.LoadRecord(Convert.ToString(dsDB.Tables(0).Rows(intRow).Item("Country_Code")).Trim())

                                        ' An update for a code with no local record is dropped,
                                        ' and its staging row is still removed below.
                                        If COValue.CountryCode IsNot Nothing Then
                                            With dsDB.Tables(0).Rows(intRow)
                                                COValue.CountryCode = Convert.ToString(.Item("Country_Code")).Trim()

                                                ' A blank name or description keeps the stored
                                                ' value; all other fields are overwritten.
                                                If Len(Convert.ToString(.Item("Country_Name")).Trim()) <> 0 Then
                                                    COValue.CountryName = Convert.ToString(.Item("Country_Name")).Trim()
                                                End If

                                                If Convert.ToString(.Item("PO_Import_Indicator")) = "0" Then
                                                    COValue.POImportIndicator = False
                                                Else
                                                    COValue.POImportIndicator = True
                                                End If

                                                If Convert.ToString(.Item("PO_Export_Indicator")) = "0" Then
                                                    COValue.POExportIndicator = False
                                                Else
                                                    COValue.POExportIndicator = True
                                                End If

                                                If Convert.ToString(.Item("PO_Both_Indicator")) = "0" Then
                                                    COValue.POBothIndicator = False
                                                Else
                                                    COValue.POBothIndicator = True
                                                End If

                                                If Len(Convert.ToString(.Item("PO_Description")).Trim()) <> 0 Then
                                                    COValue.PODescription = Convert.ToString(.Item("PO_Description")).Trim()
                                                End If

                                                COValue.ReleaseNumber = Convert.ToString(.Item("ReleaseNumber"))

                                                If IsDBNull(.Item("ReleaseDate")) OrElse .Item("ReleaseDate") = Date.MinValue OrElse .Item("ReleaseDate") = CalnoRixConstant.MinDate Then
                                                    COValue.ReleaseDate = CalnoRixConstant.MinDate
                                                Else
                                                    COValue.ReleaseDate = Convert.ToDateTime(.Item("ReleaseDate"))
                                                End If

                                                COValue.PreviousReleaseNumber = Convert.ToString(.Item("PreviousReleaseNumber")).Trim()

                                                If IsDBNull(.Item("PreviousReleaseDate")) OrElse .Item("PreviousReleaseDate") = Date.MinValue OrElse .Item("PreviousReleaseDate") = CalnoRixConstant.MinDate Then
                                                    COValue.PreviousReleaseDate = CalnoRixConstant.MinDate
                                                Else
                                                    COValue.PreviousReleaseDate = Convert.ToDateTime(.Item("PreviousReleaseDate"))
                                                End If

                                                COValue.ReferenceID = Convert.ToString(.Item("ReferenceID")).Trim()

                                                If .Item("EffectiveDate") = Date.MinValue Or .Item("EffectiveDate") = CalnoRixConstant.MinDate Then
                                                    COValue.EffectiveDate = CalnoRixConstant.MinDate
                                                Else
                                                    COValue.EffectiveDate = Convert.ToDateTime(.Item("EffectiveDate"))
                                                End If

                                                If IsDBNull(.Item("ExpiryDate")) OrElse .Item("ExpiryDate") = Date.MinValue OrElse .Item("ExpiryDate") = CalnoRixConstant.MinDate Then
                                                    COValue.ExpiryDate = CalnoRixConstant.MinDate
                                                Else
                                                    COValue.ExpiryDate = Convert.ToDateTime(.Item("ExpiryDate"))
                                                End If

                                                If IsDBNull(.Item("Time_Stamp")) = True Then
                                                    COValue.TimeStamp = CalnoRixConstant.MinDate
                                                Else
                                                    COValue.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                                                End If
                                            End With

                                            COObj.Update(COValue, COValue.CountryCode)
                                        End If
                                    Case "DEL"
                                        COObj.Delete(Convert.ToString(dsDB.Tables(0).Rows(intRow).Item("Country_Code")).Trim())
                                End Select


                                ' Every staged row with this code dated before the cutoff is
                                ' deleted, whatever the outcome above. Later-dated ones the cutoff
                                ' query left out stay staged.
                                connDB.Open()
                                comDB = New SQLiteCommand
                                With comDB
                                    .Connection = connDB
                                    .CommandTimeout = 120
                                    .CommandText = "DELETE FROM ttec_country_code_temp WHERE Country_Code = @Country_Code AND EffectiveDate < @EffectiveDate"
                                    .Parameters.AddWithValue("@Country_Code", Convert.ToString(dsDB.Tables(0).Rows(intRow).Item("Country_Code")).Trim())
                                    .Parameters.AddWithValue("@EffectiveDate", mdteDateTo)
                                    .ExecuteNonQuery()
                                End With
                                connDB.Close()
                                comDB.Dispose()
                                ' One step per row read, handled or not.
                                Me.TradeEProgressBar.PerformStep()
                            Next
                        End If
                    End If
                    PerformUpdateCountryCode = True
                Catch ex As Exception
                    PerformUpdateCountryCode = False
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                Finally
                    connDB.Dispose()
                End Try
        End Select
    End Function

End Class
