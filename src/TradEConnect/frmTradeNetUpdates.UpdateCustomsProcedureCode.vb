Imports TradEConnectDC
Imports CalnoRix.Utilities
Imports TradEConnectShared
Imports TradEConnectUC

Partial Public NotInheritable Class frmTradeNetUpdates
    Inherits System.Windows.Forms.Form

#Region "TradeNet Updates - Core Function"

#Region "Shared"



#End Region


    ''' <summary>
    ''' Process CustomsProcedureCodeLinkHSDCTemp and store the data into CustomsProcedureCodeLinkHS Table.
    ''' </summary>
    Private Function PerformUpdateCustomsProcedureCodeLinkHS(ByVal mdteDateFrom As Date, ByVal mdteDateTo As Date) As Boolean
        ' The database type string must be exactly "SQLEXPRESS" or "SQLite". Any other value
        ' matches no case and nothing is processed.
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        Select Case strDBType
            Case "SQLEXPRESS"
                Dim cnn As System.Data.SqlClient.SqlConnection
                Dim cmd As System.Data.SqlClient.SqlCommand
                Dim oDA As System.Data.SqlClient.SqlDataAdapter
                Dim oDs As System.Data.DataSet
                Dim strConnString As String

                strConnString = CalnoRixRegReader.getConnString(strDBType, "")

                cnn = New System.Data.SqlClient.SqlConnection(strConnString)
                cmd = New System.Data.SqlClient.SqlCommand
                oDA = New System.Data.SqlClient.SqlDataAdapter(cmd)
                oDs = New System.Data.DataSet

                Try
                    cnn.Open()
                    With cmd
                        .Connection = cnn
                        .CommandTimeout = 120
                        ' Only rows whose EffectiveDate is strictly earlier than mdteDateTo are
                        ' applied. A row dated exactly mdteDateTo waits for a later run. NOLOCK
                        ' reads without shared locks and may see uncommitted staged rows.
                        .CommandText = "SELECT * FROM ttec_customs_procedure_code_link_hs_temp WITH(NOLOCK) WHERE EffectiveDate < @EffectiveDate ORDER BY EffectiveDate, Time_Stamp"
                        .Parameters.AddWithValue("@EffectiveDate", mdteDateTo)
                    End With
                    ' Rows are buffered before the loop so the connection can close while the data
                    ' objects do their own work. Each row then reopens it only for the staged
                    ' delete.
                    oDA.Fill(oDs)
                    cnn.Close()
                    oDA.Dispose()
                    cmd.Dispose()

                    Dim intLoop As Integer = 0
                    If oDs.Tables.Count > 0 Then
                        If oDs.Tables(0).Rows.Count > 0 Then
                            For intLoop = 0 To oDs.Tables(0).Rows.Count - 1
                                ' A fresh structure and data object per row keep values from the
                                ' previous row from carrying into this one.
                                Dim fstrCPCLinkHS As New Structures.structCustomsProcedureCodeLinkHS
                                Dim foCPCLinkHS As New CustomsProcedureCodeLinkHSDC
                                ' OperationCode is trimmed but matched case-sensitively. Any value
                                ' other than ADD, UPD or DEL applies nothing, yet the staged row
                                ' is still deleted below.
                                Select Case Trim(oDs.Tables(0).Rows(intLoop).Item("OperationCode").ToString)
                                    Case "ADD"
                                        fstrCPCLinkHS = foCPCLinkHS.LoadRecord(Convert.ToString(oDs.Tables(0).Rows(intLoop).Item("Inhouse_Short_Code")).Trim(), Convert.ToString(oDs.Tables(0).Rows(intLoop).Item("CustomsProcedureCode")).Trim())
                                        If fstrCPCLinkHS.InhouseShortCode IsNot Nothing Then
                                            If fstrCPCLinkHS.InhouseShortCode = Convert.ToString(oDs.Tables(0).Rows(intLoop).Item("Inhouse_Short_Code")).Trim() And fstrCPCLinkHS.CustomsProcedureCode = Convert.ToString(oDs.Tables(0).Rows(intLoop).Item("CustomsProcedureCode")).Trim() Then
                                                ' A link that already exists jumps past Save to
                                                ' Skip, so the staged ADD row is still deleted and
                                                ' the progress bar still advances. The duplicate is
                                                ' consumed without changing the stored record.
                                                GoTo Skip
                                            End If
                                        End If

                                        With oDs.Tables(0).Rows(intLoop)
                                            fstrCPCLinkHS.InhouseShortCode = Convert.ToString(.Item("Inhouse_Short_Code")).Trim()
                                            fstrCPCLinkHS.AdditionalProcedureCode = Convert.ToString(.Item("AdditionalProcedureCode")).Trim()
                                            fstrCPCLinkHS.CustomsProcedureCode = Convert.ToString(.Item("CustomsProcedureCode")).Trim()
                                            fstrCPCLinkHS.Description = Convert.ToString(.Item("Description")).Trim()
                                            ' ReleaseNumber is stored as read, without trimming,
                                            ' unlike the other text fields.
                                            fstrCPCLinkHS.ReleaseNumber = Convert.ToString(.Item("ReleaseNumber"))
                                            ' Both Date.MinValue and CalnoRixConstant.MinDate are
                                            ' stored as CalnoRixConstant.MinDate, so the two "no
                                            ' date" forms end up identical. The same rule applies
                                            ' to the other three date columns.
                                            If IsDBNull(.Item("ReleaseDate")) OrElse .Item("ReleaseDate") = Date.MinValue OrElse .Item("ReleaseDate") = CalnoRixConstant.MinDate Then fstrCPCLinkHS.ReleaseDate = CalnoRixConstant.MinDate Else fstrCPCLinkHS.ReleaseDate = Convert.ToDateTime(.Item("ReleaseDate"))
                                            fstrCPCLinkHS.PreviousReleaseNumber = Convert.ToString(.Item("PreviousReleaseNumber")).Trim()
                                            If IsDBNull(.Item("PreviousReleaseDate")) OrElse .Item("PreviousReleaseDate") = Date.MinValue OrElse .Item("PreviousReleaseDate") = CalnoRixConstant.MinDate Then fstrCPCLinkHS.PreviousReleaseDate = CalnoRixConstant.MinDate Else fstrCPCLinkHS.PreviousReleaseDate = Convert.ToDateTime(.Item("PreviousReleaseDate"))
                                            fstrCPCLinkHS.ReferenceID = Convert.ToString(.Item("ReferenceID")).Trim()
                                            If .Item("EffectiveDate") = Date.MinValue Or .Item("EffectiveDate") = CalnoRixConstant.MinDate Then fstrCPCLinkHS.EffectiveDate = CalnoRixConstant.MinDate Else fstrCPCLinkHS.EffectiveDate = Convert.ToDateTime(.Item("EffectiveDate"))
                                            If IsDBNull(.Item("ExpiryDate")) OrElse .Item("ExpiryDate") = Date.MinValue OrElse .Item("ExpiryDate") = CalnoRixConstant.MinDate Then fstrCPCLinkHS.ExpiryDate = CalnoRixConstant.MinDate Else fstrCPCLinkHS.ExpiryDate = Convert.ToDateTime(.Item("ExpiryDate"))
                                        End With

                                        ' Save is given the short code, additional code and
                                        ' procedure code as the key of the new link.
                                        foCPCLinkHS.Save(fstrCPCLinkHS, fstrCPCLinkHS.InhouseShortCode, fstrCPCLinkHS.AdditionalProcedureCode, fstrCPCLinkHS.CustomsProcedureCode)
                                    Case "UPD"
                                        ' The lookup uses only short code and procedure code,
                                        ' while Update below receives the staged
                                        ' AdditionalProcedureCode as one of its three key values.
                                        fstrCPCLinkHS = foCPCLinkHS.LoadRecord(Convert.ToString(oDs.Tables(0).Rows(intLoop).Item("Inhouse_Short_Code")).Trim(), Convert.ToString(oDs.Tables(0).Rows(intLoop).Item("CustomsProcedureCode")).Trim())
                                        ' An existing record is detected by a non-Nothing
                                        ' InhouseShortCode. An UPD with no matching link applies
                                        ' nothing, but its staged row is still removed.
                                        If fstrCPCLinkHS.InhouseShortCode IsNot Nothing Then
                                            With oDs.Tables(0).Rows(intLoop)
                                                fstrCPCLinkHS.InhouseShortCode = Convert.ToString(.Item("Inhouse_Short_Code")).Trim()
                                                fstrCPCLinkHS.AdditionalProcedureCode = Convert.ToString(.Item("AdditionalProcedureCode")).Trim()
                                                fstrCPCLinkHS.CustomsProcedureCode = Convert.ToString(.Item("CustomsProcedureCode")).Trim()

                                                ' A blank staged Description keeps the stored one.
                                                ' Every other field is overwritten from the staged
                                                ' row, even when blank.
                                                If Len(Convert.ToString(.Item("Description")).Trim()) <> 0 Then
                                                    fstrCPCLinkHS.Description = Convert.ToString(.Item("Description")).Trim()
                                                End If
                                                fstrCPCLinkHS.ReleaseNumber = Convert.ToString(.Item("ReleaseNumber"))
                                                If IsDBNull(.Item("ReleaseDate")) OrElse .Item("ReleaseDate") = Date.MinValue OrElse .Item("ReleaseDate") = CalnoRixConstant.MinDate Then fstrCPCLinkHS.ReleaseDate = CalnoRixConstant.MinDate Else fstrCPCLinkHS.ReleaseDate = Convert.ToDateTime(.Item("ReleaseDate"))
                                                fstrCPCLinkHS.PreviousReleaseNumber = Convert.ToString(.Item("PreviousReleaseNumber")).Trim()
                                                If IsDBNull(.Item("PreviousReleaseDate")) OrElse .Item("PreviousReleaseDate") = Date.MinValue OrElse .Item("PreviousReleaseDate") = CalnoRixConstant.MinDate Then fstrCPCLinkHS.PreviousReleaseDate = CalnoRixConstant.MinDate Else fstrCPCLinkHS.PreviousReleaseDate = Convert.ToDateTime(.Item("PreviousReleaseDate"))
                                                fstrCPCLinkHS.ReferenceID = Convert.ToString(.Item("ReferenceID")).Trim()
                                                If .Item("EffectiveDate") = Date.MinValue Or .Item("EffectiveDate") = CalnoRixConstant.MinDate Then fstrCPCLinkHS.EffectiveDate = CalnoRixConstant.MinDate Else fstrCPCLinkHS.EffectiveDate = Convert.ToDateTime(.Item("EffectiveDate"))
                                                If IsDBNull(.Item("ExpiryDate")) OrElse .Item("ExpiryDate") = Date.MinValue OrElse .Item("ExpiryDate") = CalnoRixConstant.MinDate Then fstrCPCLinkHS.ExpiryDate = CalnoRixConstant.MinDate Else fstrCPCLinkHS.ExpiryDate = Convert.ToDateTime(.Item("ExpiryDate"))
                                            End With
                                            foCPCLinkHS.Update(fstrCPCLinkHS, fstrCPCLinkHS.InhouseShortCode, fstrCPCLinkHS.AdditionalProcedureCode, fstrCPCLinkHS.CustomsProcedureCode)
                                        End If
                                    Case "DEL"
                                        ' Deletes by short code and procedure code, so every
                                        ' stored link with that pair is targeted, whatever its
                                        ' AdditionalProcedureCode.
                                        foCPCLinkHS.Delete(Convert.ToString(oDs.Tables(0).Rows(intLoop).Item("Inhouse_Short_Code")).Trim(), Convert.ToString(oDs.Tables(0).Rows(intLoop).Item("CustomsProcedureCode")).Trim())
                                End Select
Skip:
                                ' This delete matches on short code, procedure code and the same
                                ' date cut-off, so it removes every staged row with that pair
                                ' dated before mdteDateTo. Later-dated rows wait for a later run.
                                ' Later rows in oDs are still processed, because the dataset is an
                                ' in-memory snapshot.
                                cnn.Open()
                                ' A new command is created per row because parameters are added
                                ' each time. Reusing one command would stack duplicate
                                ' @Inhouse_Short_Code parameters.
                                cmd = New System.Data.SqlClient.SqlCommand
                                With cmd
                                    .Connection = cnn
                                    .CommandTimeout = 120
                                    .CommandText = "DELETE FROM ttec_customs_procedure_code_link_hs_temp WHERE Inhouse_Short_Code = @Inhouse_Short_Code AND CustomsProcedureCode = @CustomsProcedureCode AND EffectiveDate < @EffectiveDate"
                                    .Parameters.AddWithValue("@Inhouse_Short_Code", Convert.ToString(oDs.Tables(0).Rows(intLoop).Item("Inhouse_Short_Code")).Trim())
                                    .Parameters.AddWithValue("@CustomsProcedureCode", Convert.ToString(oDs.Tables(0).Rows(intLoop).Item("CustomsProcedureCode")).Trim())
                                    .Parameters.AddWithValue("@EffectiveDate", mdteDateTo)
                                    .ExecuteNonQuery()
                                End With
                                cnn.Close()
                                cmd.Dispose()

                                ' The bar steps once per staged row, whether the row was applied,
                                ' skipped or ignored.
                                TradeEProgressBar.PerformStep()
                            Next
                        End If
                    End If
                    PerformUpdateCustomsProcedureCodeLinkHS = True
                Catch oEx As System.Exception
                    cnn.Close()
                    ' Any exception ends the whole loop. Rows before it are already applied and
                    ' removed, and the failing row and later rows stay staged for the next run.
                    ' The error is logged only when the user is in the Administrator role;
                    ' otherwise nothing is reported.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(oEx)
                    End If

                End Try

            ' Same flow as the SQL Server branch, with the same date filter, skip rules and
            ' staged-row delete. Only the provider classes and the missing NOLOCK hint differ.
            Case "SQLite"
                Dim cnn As System.Data.SQLite.SQLiteConnection
                Dim cmd As System.Data.SQLite.SQLiteCommand
                Dim oDA As System.Data.SQLite.SQLiteDataAdapter
                Dim oDs As System.Data.DataSet
                Dim strConnString As String

                strConnString = CalnoRixRegReader.getConnString(strDBType, "")

                cnn = New System.Data.SQLite.SQLiteConnection(strConnString)
                cmd = New System.Data.SQLite.SQLiteCommand
                oDA = New System.Data.SQLite.SQLiteDataAdapter(cmd)
                oDs = New System.Data.DataSet

                Try
                    cnn.Open()
                    With cmd
                        .Connection = cnn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM ttec_customs_procedure_code_link_hs_temp WHERE EffectiveDate < @EffectiveDate ORDER BY EffectiveDate, Time_Stamp"
                        .Parameters.AddWithValue("@EffectiveDate", mdteDateTo)
                    End With
                    oDA.Fill(oDs)
                    cnn.Close()
                    oDA.Dispose()
                    cmd.Dispose()

                    Dim intLoop As Integer = 0
                    If oDs.Tables.Count > 0 Then
                        If oDs.Tables(0).Rows.Count > 0 Then
                            For intLoop = 0 To oDs.Tables(0).Rows.Count - 1
                                Dim fstrCPCLinkHS As New Structures.structCustomsProcedureCodeLinkHS
                                Dim foCPCLinkHS As New CustomsProcedureCodeLinkHSDC
                                Select Case Trim(oDs.Tables(0).Rows(intLoop).Item("OperationCode").ToString)
                                    Case "ADD"
                                        fstrCPCLinkHS = foCPCLinkHS.LoadRecord(Convert.ToString(oDs.Tables(0).Rows(intLoop).Item("Inhouse_Short_Code")).Trim(), Convert.ToString(oDs.Tables(0).Rows(intLoop).Item("CustomsProcedureCode")).Trim())
                                        If fstrCPCLinkHS.InhouseShortCode IsNot Nothing Then
                                            If fstrCPCLinkHS.InhouseShortCode = Convert.ToString(oDs.Tables(0).Rows(intLoop).Item("Inhouse_Short_Code")).Trim() And fstrCPCLinkHS.CustomsProcedureCode = Convert.ToString(oDs.Tables(0).Rows(intLoop).Item("CustomsProcedureCode")).Trim() Then
                                                ' Existing links jump past Save to SkipLite, so the
                                                ' staged row is still deleted and the bar still
                                                ' advances.
                                                GoTo SkipLite
                                            End If
                                        End If

                                        With oDs.Tables(0).Rows(intLoop)
                                            fstrCPCLinkHS.InhouseShortCode = Convert.ToString(.Item("Inhouse_Short_Code")).Trim()
                                            fstrCPCLinkHS.AdditionalProcedureCode = Convert.ToString(.Item("AdditionalProcedureCode")).Trim()
                                            fstrCPCLinkHS.CustomsProcedureCode = Convert.ToString(.Item("CustomsProcedureCode")).Trim()
                                            fstrCPCLinkHS.Description = Convert.ToString(.Item("Description")).Trim()
                                            fstrCPCLinkHS.ReleaseNumber = Convert.ToString(.Item("ReleaseNumber"))
                                            If IsDBNull(.Item("ReleaseDate")) OrElse .Item("ReleaseDate") = Date.MinValue OrElse .Item("ReleaseDate") = CalnoRixConstant.MinDate Then fstrCPCLinkHS.ReleaseDate = CalnoRixConstant.MinDate Else fstrCPCLinkHS.ReleaseDate = Convert.ToDateTime(.Item("ReleaseDate"))
                                            fstrCPCLinkHS.PreviousReleaseNumber = Convert.ToString(.Item("PreviousReleaseNumber")).Trim()
                                            If IsDBNull(.Item("PreviousReleaseDate")) OrElse .Item("PreviousReleaseDate") = Date.MinValue OrElse .Item("PreviousReleaseDate") = CalnoRixConstant.MinDate Then fstrCPCLinkHS.PreviousReleaseDate = CalnoRixConstant.MinDate Else fstrCPCLinkHS.PreviousReleaseDate = Convert.ToDateTime(.Item("PreviousReleaseDate"))
                                            fstrCPCLinkHS.ReferenceID = Convert.ToString(.Item("ReferenceID")).Trim()
                                            If .Item("EffectiveDate") = Date.MinValue Or .Item("EffectiveDate") = CalnoRixConstant.MinDate Then fstrCPCLinkHS.EffectiveDate = CalnoRixConstant.MinDate Else fstrCPCLinkHS.EffectiveDate = Convert.ToDateTime(.Item("EffectiveDate"))
                                            If IsDBNull(.Item("ExpiryDate")) OrElse .Item("ExpiryDate") = Date.MinValue OrElse .Item("ExpiryDate") = CalnoRixConstant.MinDate Then fstrCPCLinkHS.ExpiryDate = CalnoRixConstant.MinDate Else fstrCPCLinkHS.ExpiryDate = Convert.ToDateTime(.Item("ExpiryDate"))
                                        End With

                                        foCPCLinkHS.Save(fstrCPCLinkHS, fstrCPCLinkHS.InhouseShortCode, fstrCPCLinkHS.AdditionalProcedureCode, fstrCPCLinkHS.CustomsProcedureCode)
                                    Case "UPD"
                                        fstrCPCLinkHS = foCPCLinkHS.LoadRecord(Convert.ToString(oDs.Tables(0).Rows(intLoop).Item("Inhouse_Short_Code")).Trim(), Convert.ToString(oDs.Tables(0).Rows(intLoop).Item("CustomsProcedureCode")).Trim())
                                        If fstrCPCLinkHS.InhouseShortCode IsNot Nothing Then
                                            With oDs.Tables(0).Rows(intLoop)
                                                fstrCPCLinkHS.InhouseShortCode = Convert.ToString(.Item("Inhouse_Short_Code")).Trim()
                                                fstrCPCLinkHS.AdditionalProcedureCode = Convert.ToString(.Item("AdditionalProcedureCode")).Trim()
                                                fstrCPCLinkHS.CustomsProcedureCode = Convert.ToString(.Item("CustomsProcedureCode")).Trim()

                                                If Len(Convert.ToString(.Item("Description")).Trim()) <> 0 Then
                                                    fstrCPCLinkHS.Description = Convert.ToString(.Item("Description")).Trim()
                                                End If
                                                fstrCPCLinkHS.ReleaseNumber = Convert.ToString(.Item("ReleaseNumber"))
                                                If IsDBNull(.Item("ReleaseDate")) OrElse .Item("ReleaseDate") = Date.MinValue OrElse .Item("ReleaseDate") = CalnoRixConstant.MinDate Then fstrCPCLinkHS.ReleaseDate = CalnoRixConstant.MinDate Else fstrCPCLinkHS.ReleaseDate = Convert.ToDateTime(.Item("ReleaseDate"))
                                                fstrCPCLinkHS.PreviousReleaseNumber = Convert.ToString(.Item("PreviousReleaseNumber")).Trim()
                                                If IsDBNull(.Item("PreviousReleaseDate")) OrElse .Item("PreviousReleaseDate") = Date.MinValue OrElse .Item("PreviousReleaseDate") = CalnoRixConstant.MinDate Then fstrCPCLinkHS.PreviousReleaseDate = CalnoRixConstant.MinDate Else fstrCPCLinkHS.PreviousReleaseDate = Convert.ToDateTime(.Item("PreviousReleaseDate"))
                                                fstrCPCLinkHS.ReferenceID = Convert.ToString(.Item("ReferenceID")).Trim()
                                                If .Item("EffectiveDate") = Date.MinValue Or .Item("EffectiveDate") = CalnoRixConstant.MinDate Then fstrCPCLinkHS.EffectiveDate = CalnoRixConstant.MinDate Else fstrCPCLinkHS.EffectiveDate = Convert.ToDateTime(.Item("EffectiveDate"))
                                                If IsDBNull(.Item("ExpiryDate")) OrElse .Item("ExpiryDate") = Date.MinValue OrElse .Item("ExpiryDate") = CalnoRixConstant.MinDate Then fstrCPCLinkHS.ExpiryDate = CalnoRixConstant.MinDate Else fstrCPCLinkHS.ExpiryDate = Convert.ToDateTime(.Item("ExpiryDate"))
                                            End With
                                            foCPCLinkHS.Update(fstrCPCLinkHS, fstrCPCLinkHS.InhouseShortCode, fstrCPCLinkHS.AdditionalProcedureCode, fstrCPCLinkHS.CustomsProcedureCode)
                                        End If
                                    Case "DEL"
                                        foCPCLinkHS.Delete(Convert.ToString(oDs.Tables(0).Rows(intLoop).Item("Inhouse_Short_Code")).Trim(), Convert.ToString(oDs.Tables(0).Rows(intLoop).Item("CustomsProcedureCode")).Trim())
                                End Select
' This delete removes every staged row for this short code and procedure code dated before
' mdteDateTo; later-dated rows wait for a later run.
SkipLite:
                                cnn.Open()
                                cmd = New System.Data.SQLite.SQLiteCommand
                                With cmd
                                    .Connection = cnn
                                    .CommandTimeout = 120
                                    .CommandText = "DELETE FROM ttec_customs_procedure_code_link_hs_temp WHERE Inhouse_Short_Code = @Inhouse_Short_Code AND CustomsProcedureCode = @CustomsProcedureCode AND EffectiveDate < @EffectiveDate"
                                    .Parameters.AddWithValue("@Inhouse_Short_Code", Convert.ToString(oDs.Tables(0).Rows(intLoop).Item("Inhouse_Short_Code")).Trim())
                                    .Parameters.AddWithValue("@CustomsProcedureCode", Convert.ToString(oDs.Tables(0).Rows(intLoop).Item("CustomsProcedureCode")).Trim())
                                    .Parameters.AddWithValue("@EffectiveDate", mdteDateTo)
                                    .ExecuteNonQuery()
                                End With
                                cnn.Close()
                                cmd.Dispose()

                                TradeEProgressBar.PerformStep()
                            Next
                        End If
                    End If
                    PerformUpdateCustomsProcedureCodeLinkHS = True
                Catch oEx As System.Exception
                    cnn.Close()
                    ' A failure stops the loop with earlier rows already applied. It is logged
                    ' only for users in the Administrator role.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        CalnoRixExceptionEvent.LogNoPrompt(oEx)
                    End If

                End Try


        End Select
    End Function
#End Region
End Class
