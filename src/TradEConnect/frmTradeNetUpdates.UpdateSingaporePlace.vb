Imports CalnoRix.Utilities
Imports System.Data.SqlClient

Partial Public NotInheritable Class frmTradeNetUpdates
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Applies staged place-code changes whose EffectiveDate is before mdteDateTo, for SQL Server
    ''' Express or SQLite. Any other provider value matches no case, so nothing is read or changed.
    ''' </summary>
    Private Function PerformUpdateSingaporePlace(ByVal mdteDateFrom As Date, ByVal mdteDateTo As Date) As Boolean

        Dim _Provider As String = CalnoRixRegReader.getDatabaseType

        Select Case _Provider
            Case "SQLEXPRESS"
                Dim _ConnString As String = CalnoRixRegReader.getConnString(_Provider, "")
                Dim cnIn As New SqlConnection(_ConnString)
                Dim cmdIn As New SqlCommand
                Dim adapIn As New SqlDataAdapter(cmdIn)
                Dim dsIn As New DataSet

                Try
                    cnIn.Open()

                    With cmdIn
                        .Connection = cnIn
                        .CommandTimeout = 120
                        ' The comparison is strict: a row whose EffectiveDate equals mdteDateTo
                        ' stays staged for a later run. NOLOCK reads without shared locks, so rows
                        ' that other sessions have not yet committed can be picked up.
                        .CommandText = "SELECT * FROM ttec_singapore_place_code_temp WITH(NOLOCK) WHERE EffectiveDate < @EffectiveDate ORDER BY EffectiveDate, Time_Stamp"
                        .Parameters.AddWithValue("@EffectiveDate", mdteDateTo)
                    End With

                    adapIn.Fill(dsIn)
                    ' The DataSet keeps a disconnected copy of the rows, so deleting staged rows
                    ' further down does not disturb the loop. The connection is reopened once per
                    ' row.
                    cnIn.Close()
                    adapIn.Dispose()
                    cmdIn.Dispose()

                    Dim intIn As Integer = 0
                    If dsIn.Tables.Count > 0 Then
                        If dsIn.Tables(0).Rows.Count > 0 Then
                            For intIn = 0 To dsIn.Tables(0).Rows.Count - 1
                                ' A new structure and data class for every row, so no field values
                                ' carry over from the previous row.
                                Dim structIn As New TradEConnectShared.Structures.structSingaporePlace
                                Dim SingaporePlaceDC As New TradEConnectDC.SingaporePlaceDC

                                ' The code is trimmed before matching. A blank, DBNull or unknown
                                ' code matches no case, and the row is still removed from staging
                                ' below without touching the place list.
                                Select Case Trim(dsIn.Tables(0).Rows(intIn).Item("OperationCode").ToString)
                                    Case "ADD"
                                        ' ADD never overwrites. If a record with the same trimmed
                                        ' short code already exists, the row is skipped, but it is
                                        ' still deleted from staging.
                                        structIn = SingaporePlaceDC.LoadRecordByShCd(Convert.ToString(dsIn.Tables(0).Rows(intIn).Item("Inhouse_Short_Code")).Trim)
                                        If Not structIn.InhouseShortCode Is Nothing Then
                                            If structIn.InhouseShortCode = Convert.ToString(dsIn.Tables(0).Rows(intIn).Item("Inhouse_Short_Code")).Trim Then
                                                GoTo continueSingaporePlace
                                            End If
                                        End If

                                        With dsIn.Tables(0).Rows(intIn)

                                            ' ADD writes every column as staged, blanks included.
                                            ' Compare UPD, which keeps stored text when the staged
                                            ' text is blank.
                                            structIn.InhouseShortCode = Convert.ToString(.Item("Inhouse_Short_Code")).Trim
                                            structIn.PlaceCode = Convert.ToString(.Item("Place_Code")).Trim
                                            structIn.PlaceDescription = Convert.ToString(.Item("Place_Description")).Trim
                                            structIn.PlaceNameAddress1 = Convert.ToString(.Item("Place_Name_Address_1")).Trim
                                            structIn.PlaceNameAddress2 = Convert.ToString(.Item("Place_Name_Address_2")).Trim
                                            structIn.PlaceNameAddress3 = Convert.ToString(.Item("Place_Name_Address_3")).Trim
                                            ' A DBNull category becomes an empty string rather
                                            ' than being passed on.
                                            If IsDBNull(.Item("Place_Category")) Then
                                                structIn.PlaceCategory = ""
                                            Else
                                                structIn.PlaceCategory = Convert.ToString(.Item("Place_Category")).Trim
                                            End If
                                            ' The release number is stored as staged, without the
                                            ' Trim applied to the other text columns.
                                            structIn.ReleaseNumber = Convert.ToString(.Item("ReleaseNumber"))
                                            ' Both Date.MinValue and CalnoRixConstant.MinDate mean
                                            ' "no date" and are stored as
                                            ' CalnoRixConstant.MinDate. The same rule is used for
                                            ' every date column below.
                                            If IsDBNull(.Item("ReleaseDate")) OrElse .Item("ReleaseDate") = Date.MinValue OrElse .Item("ReleaseDate") = CalnoRixConstant.MinDate Then
                                                structIn.ReleaseDate = CalnoRixConstant.MinDate
                                            Else
                                                structIn.ReleaseDate = Convert.ToDateTime(.Item("ReleaseDate"))
                                            End If
                                            structIn.PreviousReleaseNumber = Convert.ToString(.Item("PreviousReleaseNumber")).Trim
                                            If IsDBNull(.Item("PreviousReleaseDate")) OrElse .Item("PreviousReleaseDate") = Date.MinValue OrElse .Item("PreviousReleaseDate") = CalnoRixConstant.MinDate Then
                                                structIn.PreviousReleaseDate = CalnoRixConstant.MinDate
                                            Else
                                                structIn.PreviousReleaseDate = Convert.ToDateTime(.Item("PreviousReleaseDate"))
                                            End If
                                            structIn.ReferenceID = Convert.ToString(.Item("ReferenceID")).Trim
                                            If .Item("EffectiveDate") = Date.MinValue Or .Item("EffectiveDate") = CalnoRixConstant.MinDate Then
                                                structIn.EffectiveDate = CalnoRixConstant.MinDate
                                            Else
                                                structIn.EffectiveDate = Convert.ToDateTime(.Item("EffectiveDate"))
                                            End If
                                            If IsDBNull(.Item("ExpiryDate")) OrElse .Item("ExpiryDate") = Date.MinValue OrElse .Item("ExpiryDate") = CalnoRixConstant.MinDate Then
                                                structIn.ExpiryDate = CalnoRixConstant.MinDate
                                            Else
                                                structIn.ExpiryDate = Convert.ToDateTime(.Item("ExpiryDate"))
                                            End If
                                            ' A missing timestamp is stored as
                                            ' CalnoRixConstant.MinDate, the same marker used for
                                            ' the empty dates above.
                                            If IsDBNull(.Item("Time_Stamp")) Then
                                                structIn.TimeStamp = CalnoRixConstant.MinDate
                                            Else
                                                structIn.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                                            End If

                                        End With

                                        SingaporePlaceDC.Save(structIn, structIn.InhouseShortCode)
                                    Case "UPD"
                                        ' UPD only changes an existing record. If no record has
                                        ' this short code, the row is skipped and still removed
                                        ' from staging.
                                        structIn = SingaporePlaceDC.LoadRecordByShCd(Convert.ToString(dsIn.Tables(0).Rows(intIn).Item("Inhouse_Short_Code")).Trim)
                                        If structIn.InhouseShortCode Is Nothing Then
                                            GoTo continueSingaporePlace
                                        End If

                                        With dsIn.Tables(0).Rows(intIn)

                                            structIn.InhouseShortCode = Convert.ToString(.Item("Inhouse_Short_Code")).Trim
                                            ' PlaceCode is always overwritten, even with a blank
                                            ' value, unlike the text columns that follow.
                                            structIn.PlaceCode = Convert.ToString(.Item("Place_Code")).Trim
                                            ' Len returns an Integer, and any non-zero value
                                            ' counts as True. A blank staged value therefore means
                                            ' "leave as is", so UPD cannot clear a description,
                                            ' address line or category.
                                            If Len(Convert.ToString(.Item("Place_Description")).Trim) Then
                                                structIn.PlaceDescription = Convert.ToString(.Item("Place_Description")).Trim
                                            End If
                                            If Len(Convert.ToString(.Item("Place_Name_Address_1")).Trim) Then
                                                structIn.PlaceNameAddress1 = Convert.ToString(.Item("Place_Name_Address_1")).Trim
                                            End If
                                            If Len(Convert.ToString(.Item("Place_Name_Address_2")).Trim) Then
                                                structIn.PlaceNameAddress2 = Convert.ToString(.Item("Place_Name_Address_2")).Trim
                                            End If
                                            If Len(Convert.ToString(.Item("Place_Name_Address_3")).Trim) Then
                                                structIn.PlaceNameAddress3 = Convert.ToString(.Item("Place_Name_Address_3")).Trim
                                            End If
                                            If Len(Convert.ToString(.Item("Place_Category")).Trim) Then
                                                structIn.PlaceCategory = Convert.ToString(.Item("Place_Category")).Trim
                                            End If
                                            ' Release data, reference and dates are always
                                            ' replaced on UPD, whether or not they are empty.
                                            structIn.ReleaseNumber = Convert.ToString(.Item("ReleaseNumber"))
                                            If IsDBNull(.Item("ReleaseDate")) OrElse .Item("ReleaseDate") = Date.MinValue OrElse .Item("ReleaseDate") = CalnoRixConstant.MinDate Then
                                                structIn.ReleaseDate = CalnoRixConstant.MinDate
                                            Else
                                                structIn.ReleaseDate = Convert.ToDateTime(.Item("ReleaseDate"))
                                            End If
                                            structIn.PreviousReleaseNumber = Convert.ToString(.Item("PreviousReleaseNumber")).Trim
                                            If IsDBNull(.Item("PreviousReleaseDate")) OrElse .Item("PreviousReleaseDate") = Date.MinValue OrElse .Item("PreviousReleaseDate") = CalnoRixConstant.MinDate Then
                                                structIn.PreviousReleaseDate = CalnoRixConstant.MinDate
                                            Else
                                                structIn.PreviousReleaseDate = Convert.ToDateTime(.Item("PreviousReleaseDate"))
                                            End If
                                            structIn.ReferenceID = Convert.ToString(.Item("ReferenceID")).Trim
                                            If .Item("EffectiveDate") = Date.MinValue Or .Item("EffectiveDate") = CalnoRixConstant.MinDate Then
                                                structIn.EffectiveDate = CalnoRixConstant.MinDate
                                            Else
                                                structIn.EffectiveDate = Convert.ToDateTime(.Item("EffectiveDate"))
                                            End If
                                            If IsDBNull(.Item("ExpiryDate")) OrElse .Item("ExpiryDate") = Date.MinValue OrElse .Item("ExpiryDate") = CalnoRixConstant.MinDate Then
                                                structIn.ExpiryDate = CalnoRixConstant.MinDate
                                            Else
                                                structIn.ExpiryDate = Convert.ToDateTime(.Item("ExpiryDate"))
                                            End If
                                            If IsDBNull(.Item("Time_Stamp")) Then
                                                structIn.TimeStamp = CalnoRixConstant.MinDate
                                            Else
                                                structIn.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                                            End If

                                        End With

                                        SingaporePlaceDC.Update(structIn, structIn.InhouseShortCode)
                                    Case "DEL"
                                        ' DEL does not check first whether the record exists.
                                        SingaporePlaceDC.Delete(Convert.ToString(dsIn.Tables(0).Rows(intIn).Item("Inhouse_Short_Code")).Trim)
                                End Select
' Every loaded row reaches this point, whether it was applied, skipped or unrecognised. That way
' each staged entry is handled once.
continueSingaporePlace:
                                cnIn.Open()
                                ' A new command is needed because the previous one was disposed.
                                cmdIn = New SqlCommand
                                With cmdIn
                                    .Connection = cnIn
                                    .CommandTimeout = 120
                                    ' The delete matches on short code and the select's cut-off.
                                    ' It removes every staged row with that code dated before
                                    ' mdteDateTo; rows not yet due wait for a later run. Rows with
                                    ' the same code that are already in dsIn are still processed,
                                    ' in EffectiveDate and Time_Stamp order.
                                    .CommandText = "DELETE FROM ttec_singapore_place_code_temp WHERE Inhouse_Short_Code = @Inhouse_Short_Code AND EffectiveDate < @EffectiveDate"
                                    .Parameters.AddWithValue("@Inhouse_Short_Code", Convert.ToString(dsIn.Tables(0).Rows(intIn).Item("Inhouse_Short_Code")).Trim)
                                    .Parameters.AddWithValue("@EffectiveDate", mdteDateTo)
                                    .ExecuteNonQuery()
                                End With
                                cnIn.Close()
                                cmdIn.Dispose()

                                ' The progress bar steps once for each loaded row, skipped rows
                                ' included.
                                TradeEProgressBar.PerformStep()
                            Next
                        End If
                    End If

                    PerformUpdateSingaporePlace = True

                Catch ex As Exception
                    cnIn.Close()
                    ' The first exception stops the rest of the rows. Rows handled before it are
                    ' already gone from staging, so a rerun continues with the remaining ones. The
                    ' error is logged only when the user is in the Administrator role; otherwise
                    ' it is dropped without notice.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                End Try
            ' Same steps as the SQL Server branch. The SELECT has no NOLOCK hint, because SQLite
            ' has no table hints.
            Case "SQLite"
                Dim _ConnString As String = CalnoRixRegReader.getConnString(_Provider, "")
                Dim cnIn As New System.Data.SQLite.SQLiteConnection(_ConnString)
                Dim cmdIn As New System.Data.SQLite.SQLiteCommand
                Dim adapIn As New System.Data.SQLite.SQLiteDataAdapter(cmdIn)
                Dim dsIn As New DataSet

                Try
                    cnIn.Open()

                    With cmdIn
                        .Connection = cnIn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM ttec_singapore_place_code_temp WHERE EffectiveDate < @EffectiveDate ORDER BY EffectiveDate, Time_Stamp"
                        .Parameters.AddWithValue("@EffectiveDate", mdteDateTo)
                    End With

                    adapIn.Fill(dsIn)
                    cnIn.Close()
                    adapIn.Dispose()
                    cmdIn.Dispose()

                    Dim intIn As Integer = 0
                    If dsIn.Tables.Count > 0 Then
                        If dsIn.Tables(0).Rows.Count > 0 Then
                            For intIn = 0 To dsIn.Tables(0).Rows.Count - 1
                                Dim structIn As New TradEConnectShared.Structures.structSingaporePlace
                                Dim SingaporePlaceDC As New TradEConnectDC.SingaporePlaceDC

                                Select Case Trim(dsIn.Tables(0).Rows(intIn).Item("OperationCode").ToString)
                                    Case "ADD"
                                        ' ADD never overwrites. If a record with the same trimmed
                                        ' short code already exists, the row is skipped, but it is
                                        ' still deleted from staging.
                                        structIn = SingaporePlaceDC.LoadRecordByShCd(Convert.ToString(dsIn.Tables(0).Rows(intIn).Item("Inhouse_Short_Code")).Trim)
                                        If Not structIn.InhouseShortCode Is Nothing Then
                                            If structIn.InhouseShortCode = Convert.ToString(dsIn.Tables(0).Rows(intIn).Item("Inhouse_Short_Code")).Trim Then
                                                ' The label name differs from the SQL Server branch
                                                ' because Visual Basic labels must be unique within
                                                ' the whole method.
                                                GoTo continueSingaporePlaceSQL
                                            End If
                                        End If

                                        With dsIn.Tables(0).Rows(intIn)

                                            structIn.InhouseShortCode = Convert.ToString(.Item("Inhouse_Short_Code")).Trim
                                            structIn.PlaceCode = Convert.ToString(.Item("Place_Code")).Trim
                                            structIn.PlaceDescription = Convert.ToString(.Item("Place_Description")).Trim
                                            structIn.PlaceNameAddress1 = Convert.ToString(.Item("Place_Name_Address_1")).Trim
                                            structIn.PlaceNameAddress2 = Convert.ToString(.Item("Place_Name_Address_2")).Trim
                                            structIn.PlaceNameAddress3 = Convert.ToString(.Item("Place_Name_Address_3")).Trim
                                            If IsDBNull(.Item("Place_Category")) Then
                                                structIn.PlaceCategory = ""
                                            Else
                                                structIn.PlaceCategory = Convert.ToString(.Item("Place_Category")).Trim
                                            End If
                                            structIn.ReleaseNumber = Convert.ToString(.Item("ReleaseNumber"))
                                            If IsDBNull(.Item("ReleaseDate")) OrElse .Item("ReleaseDate") = Date.MinValue OrElse .Item("ReleaseDate") = CalnoRixConstant.MinDate Then
                                                structIn.ReleaseDate = CalnoRixConstant.MinDate
                                            Else
                                                structIn.ReleaseDate = Convert.ToDateTime(.Item("ReleaseDate"))
                                            End If
                                            structIn.PreviousReleaseNumber = Convert.ToString(.Item("PreviousReleaseNumber")).Trim
                                            If IsDBNull(.Item("PreviousReleaseDate")) OrElse .Item("PreviousReleaseDate") = Date.MinValue OrElse .Item("PreviousReleaseDate") = CalnoRixConstant.MinDate Then
                                                structIn.PreviousReleaseDate = CalnoRixConstant.MinDate
                                            Else
                                                structIn.PreviousReleaseDate = Convert.ToDateTime(.Item("PreviousReleaseDate"))
                                            End If
                                            structIn.ReferenceID = Convert.ToString(.Item("ReferenceID")).Trim
                                            If .Item("EffectiveDate") = Date.MinValue Or .Item("EffectiveDate") = CalnoRixConstant.MinDate Then
                                                structIn.EffectiveDate = CalnoRixConstant.MinDate
                                            Else
                                                structIn.EffectiveDate = Convert.ToDateTime(.Item("EffectiveDate"))
                                            End If
                                            If IsDBNull(.Item("ExpiryDate")) OrElse .Item("ExpiryDate") = Date.MinValue OrElse .Item("ExpiryDate") = CalnoRixConstant.MinDate Then
                                                structIn.ExpiryDate = CalnoRixConstant.MinDate
                                            Else
                                                structIn.ExpiryDate = Convert.ToDateTime(.Item("ExpiryDate"))
                                            End If
                                            If IsDBNull(.Item("Time_Stamp")) Then
                                                structIn.TimeStamp = CalnoRixConstant.MinDate
                                            Else
                                                structIn.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                                            End If

                                        End With

                                        SingaporePlaceDC.Save(structIn, structIn.InhouseShortCode)
                                    Case "UPD"
                                        ' UPD only changes an existing record. If no record has
                                        ' this short code, the row is skipped and still removed
                                        ' from staging.
                                        structIn = SingaporePlaceDC.LoadRecordByShCd(Convert.ToString(dsIn.Tables(0).Rows(intIn).Item("Inhouse_Short_Code")).Trim)
                                        If structIn.InhouseShortCode Is Nothing Then
                                            GoTo continueSingaporePlaceSQL
                                        End If

                                        With dsIn.Tables(0).Rows(intIn)

                                            structIn.InhouseShortCode = Convert.ToString(.Item("Inhouse_Short_Code")).Trim
                                            structIn.PlaceCode = Convert.ToString(.Item("Place_Code")).Trim
                                            ' A blank staged value keeps the stored text, so UPD
                                            ' cannot clear these columns. PlaceCode above is
                                            ' always overwritten.
                                            If Len(Convert.ToString(.Item("Place_Description")).Trim) Then
                                                structIn.PlaceDescription = Convert.ToString(.Item("Place_Description")).Trim
                                            End If
                                            If Len(Convert.ToString(.Item("Place_Name_Address_1")).Trim) Then
                                                structIn.PlaceNameAddress1 = Convert.ToString(.Item("Place_Name_Address_1")).Trim
                                            End If
                                            If Len(Convert.ToString(.Item("Place_Name_Address_2")).Trim) Then
                                                structIn.PlaceNameAddress2 = Convert.ToString(.Item("Place_Name_Address_2")).Trim
                                            End If
                                            If Len(Convert.ToString(.Item("Place_Name_Address_3")).Trim) Then
                                                structIn.PlaceNameAddress3 = Convert.ToString(.Item("Place_Name_Address_3")).Trim
                                            End If
                                            If Len(Convert.ToString(.Item("Place_Category")).Trim) Then
                                                structIn.PlaceCategory = Convert.ToString(.Item("Place_Category")).Trim
                                            End If
                                            structIn.ReleaseNumber = Convert.ToString(.Item("ReleaseNumber"))
                                            If IsDBNull(.Item("ReleaseDate")) OrElse .Item("ReleaseDate") = Date.MinValue OrElse .Item("ReleaseDate") = CalnoRixConstant.MinDate Then
                                                structIn.ReleaseDate = CalnoRixConstant.MinDate
                                            Else
                                                structIn.ReleaseDate = Convert.ToDateTime(.Item("ReleaseDate"))
                                            End If
                                            structIn.PreviousReleaseNumber = Convert.ToString(.Item("PreviousReleaseNumber")).Trim
                                            If IsDBNull(.Item("PreviousReleaseDate")) OrElse .Item("PreviousReleaseDate") = Date.MinValue OrElse .Item("PreviousReleaseDate") = CalnoRixConstant.MinDate Then
                                                structIn.PreviousReleaseDate = CalnoRixConstant.MinDate
                                            Else
                                                structIn.PreviousReleaseDate = Convert.ToDateTime(.Item("PreviousReleaseDate"))
                                            End If
                                            structIn.ReferenceID = Convert.ToString(.Item("ReferenceID")).Trim
                                            If .Item("EffectiveDate") = Date.MinValue Or .Item("EffectiveDate") = CalnoRixConstant.MinDate Then
                                                structIn.EffectiveDate = CalnoRixConstant.MinDate
                                            Else
                                                structIn.EffectiveDate = Convert.ToDateTime(.Item("EffectiveDate"))
                                            End If
                                            If IsDBNull(.Item("ExpiryDate")) OrElse .Item("ExpiryDate") = Date.MinValue OrElse .Item("ExpiryDate") = CalnoRixConstant.MinDate Then
                                                structIn.ExpiryDate = CalnoRixConstant.MinDate
                                            Else
                                                structIn.ExpiryDate = Convert.ToDateTime(.Item("ExpiryDate"))
                                            End If
                                            If IsDBNull(.Item("Time_Stamp")) Then
                                                structIn.TimeStamp = CalnoRixConstant.MinDate
                                            Else
                                                structIn.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                                            End If

                                        End With

                                        SingaporePlaceDC.Update(structIn, structIn.InhouseShortCode)
                                    Case "DEL"
                                        SingaporePlaceDC.Delete(Convert.ToString(dsIn.Tables(0).Rows(intIn).Item("Inhouse_Short_Code")).Trim)
                                End Select
continueSingaporePlaceSQL:
                                cnIn.Open()
                                cmdIn = New System.Data.SQLite.SQLiteCommand
                                With cmdIn
                                    .Connection = cnIn
                                    .CommandTimeout = 120
                                    ' Removes every staged row with this short code dated before
                                    ' mdteDateTo; rows not yet due stay staged.
                                    .CommandText = "DELETE FROM ttec_singapore_place_code_temp WHERE Inhouse_Short_Code = @Inhouse_Short_Code AND EffectiveDate < @EffectiveDate"
                                    .Parameters.AddWithValue("@Inhouse_Short_Code", Convert.ToString(dsIn.Tables(0).Rows(intIn).Item("Inhouse_Short_Code")).Trim)
                                    .Parameters.AddWithValue("@EffectiveDate", mdteDateTo)
                                    .ExecuteNonQuery()
                                End With
                                cnIn.Close()
                                cmdIn.Dispose()

                                TradeEProgressBar.PerformStep()
                            Next
                        End If
                    End If

                    PerformUpdateSingaporePlace = True

                Catch ex As Exception
                    cnIn.Close()
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                End Try
        End Select

    End Function

End Class
