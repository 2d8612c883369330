#Region "   Imports"

Imports System
Imports System.Data
Imports System.Data.SqlTypes
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.ApplicationServices
Imports System.Deployment.Application

Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base
Imports TradEConnectDC
Imports TradEConnectUC
Imports TradEConnectShared
Imports TradEConnectShared.Structures
Imports QuareVel.Business.Rules

#End Region

Partial Public NotInheritable Class frmTradeNetUpdates
    Inherits System.Windows.Forms.Form

#Region "   Private Variables"

#End Region

#Region "   Update Internal Functions"

#Region "   Update Changes 51: Update CASCProductCode"

    ''' <summary>
    ''' Applies staged CASC product-code link changes to the local reference data, one staged row at
    ''' a time, and removes each row from staging once it has been handled. Rows are read only for
    ''' the SQLEXPRESS and SQLite database types; for any other type nothing is read or changed.
    ''' </summary>
    Private Function PerformUpdateCASCCode(ByVal mdteDateFrom As Date, ByVal mdteDateTo As Date) As Boolean

        ' The value must be exactly "SQLEXPRESS" or "SQLite" to match a branch, because Select
        ' Case compares the whole string.
        Dim lstrDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        Select Case lstrDatabaseType
            Case "SQLEXPRESS"
                Dim lsqlConnection As SqlConnection
                Dim lsqlCommand As SqlCommand
                Dim lsqlDataAdapter As SqlDataAdapter
                Dim ds As DataSet

                Dim lstrConnString As String

                Dim lintIndex As Integer

                Dim lCCP As CASCProductLinkHSDC
                Dim structData As structCASCProductLinkHS

                lstrConnString = CalnoRixRegReader.getConnString(lstrDatabaseType, "")

                lsqlConnection = New SqlConnection(lstrConnString)
                lsqlCommand = New SqlCommand
                lsqlDataAdapter = New SqlDataAdapter(lsqlCommand)
                ds = New DataSet

                Try

                    lsqlConnection.Open()

                    With lsqlCommand
                        .Connection = lsqlConnection
                        .CommandTimeout = 120
                        ' Only rows whose EffectiveDate is strictly before mdteDateTo are read, so
                        ' a row dated exactly at mdteDateTo stays staged for a later run. NOLOCK
                        ' lets this read go ahead without waiting on writers, so it may see
                        ' uncommitted staging rows.
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_TEMP WITH(NOLOCK) WHERE EffectiveDate < @EffectiveDate ORDER BY EffectiveDate, Time_Stamp"
                        .Parameters.AddWithValue("@EffectiveDate", mdteDateTo)
                    End With

                    ' The staged rows are copied into the DataSet here. Every later step reads
                    ' from this copy, not from the table.
                    lsqlDataAdapter.Fill(ds)

                    ' The connection is closed before any row is applied and reopened only for
                    ' each staging delete, so it is not held open while the data component does
                    ' its own work.
                    lsqlConnection.Close()

                    lsqlDataAdapter.Dispose()
                    lsqlCommand.Dispose()

                    lintIndex = 0

                    If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                        ' When several rows share a key pair, they are applied in EffectiveDate
                        ' and Time_Stamp order.
                        For lintIndex = 0 To ds.Tables(0).Rows.Count - 1

                            structData = New structCASCProductLinkHS
                            ' A fresh data component and record are made for each row, so no
                            ' values carry over from the previous row.
                            lCCP = New CASCProductLinkHSDC

                            ' The code is trimmed before matching, so a padded value like "ADD "
                            ' still counts as ADD. A row with any other code changes nothing but
                            ' is still removed from staging.
                            Select Case Trim(ds.Tables(0).Rows(lintIndex)("OperationCode").ToString)

                                Case "ADD"
                                    ' LoadRecord is keyed by both short code and product code. A
                                    ' record whose InhouseShortCode is Nothing is taken to mean no
                                    ' record exists.
                                    structData = lCCP.LoadRecord(Convert.ToString(ds.Tables(0).Rows(lintIndex)("Inhouse_Short_Code")).Trim(), Convert.ToString(ds.Tables(0).Rows(lintIndex)("CASC_Product_Code")).Trim())
                                    If Not structData.InhouseShortCode Is Nothing Then
                                        If structData.InhouseShortCode = Convert.ToString(ds.Tables(0).Rows(lintIndex)("Inhouse_Short_Code")).Trim() Then
                                            ' If the link already exists, the ADD is not applied.
                                            ' Jumping to the label still removes the staged row,
                                            ' so a repeated ADD is dropped instead of retried.
                                            GoTo NextDSIndex
                                        End If
                                    End If

                                    With ds.Tables(0).Rows(lintIndex)
                                        structData.InhouseShortCode = Convert.ToString(.Item("Inhouse_Short_Code")).Trim()
                                        structData.CASCProductCode = Convert.ToString(.Item("CASC_Product_Code")).Trim()
                                        structData.CASCProductQuantity = Convert.ToDouble(.Item("CASC_Product_Quantity"))
                                        structData.CASCProductUOM = Convert.ToString(.Item("CASC_Product_UOM")).Trim()
                                        structData.Description1 = Convert.ToString(.Item("Description_1")).Trim()
                                        ' Only the exact text "0" gives False. Any other value,
                                        ' including a DBNull that converts to an empty string,
                                        ' gives True.
                                        If Convert.ToString(.Item("Import_Indicator")) = "0" Then
                                            structData.ImportIndicator = False
                                        Else
                                            structData.ImportIndicator = True
                                        End If
                                        If Convert.ToString(.Item("Export_Indicator")) = "0" Then
                                            structData.ExportIndicator = False
                                        Else
                                            structData.ExportIndicator = True
                                        End If
                                        If Convert.ToString(.Item("Transhipment_Indicator")) = "0" Then
                                            structData.TranshipmentIndicator = False
                                        Else
                                            structData.TranshipmentIndicator = True
                                        End If
                                        structData.ImportControlDepartement = Convert.ToString(.Item("IM_Control_Departement")).Trim()
                                        structData.ExportControlDepartement = Convert.ToString(.Item("EX_Control_Departement")).Trim()
                                        structData.TranshipmentControlDepartement = Convert.ToString(.Item("TP_Control_Departement")).Trim()
                                        structData.ImportCDDescription = Convert.ToString(.Item("IM_CD_Description")).Trim()
                                        structData.ExportCDDescription = Convert.ToString(.Item("EX_CD_Description")).Trim()
                                        structData.TranshipmentCDDescription = Convert.ToString(.Item("TP_CD_Description")).Trim()
                                        structData.ReleaseNumber = Convert.ToString(.Item("ReleaseNumber")).Trim()
                                        ' Date.MinValue and CalnoRixConstant.MinDate are both
                                        ' stored as CalnoRixConstant.MinDate, so only one "no
                                        ' date" value is saved. The same rule applies to the other
                                        ' three dates below.
                                        If IsDBNull(.Item("ReleaseDate")) OrElse .Item("ReleaseDate") = Date.MinValue OrElse .Item("ReleaseDate") = CalnoRixConstant.MinDate Then
                                            structData.ReleaseDate = CalnoRixConstant.MinDate
                                        Else
                                            structData.ReleaseDate = Convert.ToDateTime(.Item("ReleaseDate"))
                                        End If
                                        structData.PreviousReleaseNumber = Convert.ToString(.Item("PreviousReleaseNumber")).Trim()
                                        If IsDBNull(.Item("PreviousReleaseDate")) OrElse .Item("PreviousReleaseDate") = Date.MinValue OrElse .Item("PreviousReleaseDate") = CalnoRixConstant.MinDate Then
                                            structData.PreviousReleaseDate = CalnoRixConstant.MinDate
                                        Else
                                            structData.PreviousReleaseDate = Convert.ToDateTime(.Item("PreviousReleaseDate"))
                                        End If
                                        structData.ReferenceID = Convert.ToString(.Item("ReferenceID")).Trim()
                                        If IsDBNull(.Item("EffectiveDate")) OrElse .Item("EffectiveDate") = Date.MinValue OrElse .Item("EffectiveDate") = CalnoRixConstant.MinDate Then
                                            structData.EffectiveDate = CalnoRixConstant.MinDate
                                        Else
                                            structData.EffectiveDate = Convert.ToDateTime(.Item("EffectiveDate"))
                                        End If
                                        If IsDBNull(.Item("ExpiryDate")) OrElse .Item("ExpiryDate") = Date.MinValue OrElse .Item("ExpiryDate") = CalnoRixConstant.MinDate Then
                                            structData.ExpiryDate = CalnoRixConstant.MinDate
                                        Else
                                            structData.ExpiryDate = Convert.ToDateTime(.Item("ExpiryDate"))
                                        End If
                                        ' A null Time_Stamp is stored as CalnoRixConstant.MinDate
                                        ' rather than left empty.
                                        If IsDBNull(.Item("Time_Stamp")) Then
                                            structData.TimeStamp = CalnoRixConstant.MinDate
                                        Else
                                            structData.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                                        End If
                                    End With

                                    ' The new link is saved under the short code and product code
                                    ' just copied from the staged row.
                                    lCCP.Save(structData, structData.InhouseShortCode, structData.CASCProductCode)

                                Case "UPD"
                                    structData = lCCP.LoadRecord(Convert.ToString(ds.Tables(0).Rows(lintIndex)("Inhouse_Short_Code")).Trim(), Convert.ToString(ds.Tables(0).Rows(lintIndex)("CASC_Product_Code")).Trim())
                                    ' An UPD for a link that does not exist is discarded. The
                                    ' staged row is still removed and no record is created.
                                    If structData.InhouseShortCode Is Nothing Then
                                        GoTo NextDSIndex
                                    End If

                                    With ds.Tables(0).Rows(lintIndex)
                                        ' For UPD, a blank or whitespace-only text field keeps the
                                        ' value already stored. Only non-blank staged text
                                        ' replaces it.
                                        If Len(Convert.ToString(.Item("CASC_Product_UOM")).Trim()) <> 0 Then
                                            structData.CASCProductUOM = Convert.ToString(.Item("CASC_Product_UOM")).Trim()
                                        End If

                                        If Len(Convert.ToString(.Item("Description_1")).Trim()) <> 0 Then
                                            structData.Description1 = Convert.ToString(.Item("Description_1")).Trim()
                                        End If

                                        ' Unlike the text fields, the three indicators are always
                                        ' overwritten, so a blank staged indicator becomes True.
                                        If Convert.ToString(.Item("Import_Indicator")) = "0" Then
                                            structData.ImportIndicator = False
                                        Else
                                            structData.ImportIndicator = True
                                        End If

                                        If Convert.ToString(.Item("Export_Indicator")) = "0" Then
                                            structData.ExportIndicator = False
                                        Else
                                            structData.ExportIndicator = True
                                        End If

                                        If Convert.ToString(.Item("Transhipment_Indicator")) = "0" Then
                                            structData.TranshipmentIndicator = False
                                        Else
                                            structData.TranshipmentIndicator = True
                                        End If

                                        If Len(Convert.ToString(.Item("IM_Control_Departement")).Trim()) <> 0 Then
                                            structData.ImportControlDepartement = Convert.ToString(.Item("IM_Control_Departement")).Trim()
                                        End If

                                        If Len(Convert.ToString(.Item("EX_Control_Departement")).Trim()) <> 0 Then
                                            structData.ExportControlDepartement = Convert.ToString(.Item("EX_Control_Departement")).Trim()
                                        End If

                                        If Len(Convert.ToString(.Item("TP_Control_Departement")).Trim()) <> 0 Then
                                            structData.TranshipmentControlDepartement = Convert.ToString(.Item("TP_Control_Departement")).Trim()
                                        End If

                                        If Len(Convert.ToString(.Item("IM_CD_Description")).Trim()) <> 0 Then
                                            structData.ImportCDDescription = Convert.ToString(.Item("IM_CD_Description")).Trim()
                                        End If

                                        If Len(Convert.ToString(.Item("EX_CD_Description")).Trim()) <> 0 Then
                                            structData.ExportCDDescription = Convert.ToString(.Item("EX_CD_Description")).Trim()
                                        End If

                                        If Len(Convert.ToString(.Item("TP_CD_Description")).Trim()) <> 0 Then
                                            structData.TranshipmentCDDescription = Convert.ToString(.Item("TP_CD_Description")).Trim()
                                        End If

                                        ' Release numbers, reference ID and all dates are always
                                        ' overwritten, even when the staged value is blank or a
                                        ' minimum date.
                                        structData.ReleaseNumber = Convert.ToString(.Item("ReleaseNumber")).Trim()
                                        If IsDBNull(.Item("ReleaseDate")) OrElse .Item("ReleaseDate") = Date.MinValue OrElse .Item("ReleaseDate") = CalnoRixConstant.MinDate Then
                                            structData.ReleaseDate = CalnoRixConstant.MinDate
                                        Else
                                            structData.ReleaseDate = Convert.ToDateTime(.Item("ReleaseDate"))
                                        End If
                                        structData.PreviousReleaseNumber = Convert.ToString(.Item("PreviousReleaseNumber")).Trim()
                                        If IsDBNull(.Item("PreviousReleaseDate")) OrElse .Item("PreviousReleaseDate") = Date.MinValue OrElse .Item("PreviousReleaseDate") = CalnoRixConstant.MinDate Then
                                            structData.PreviousReleaseDate = CalnoRixConstant.MinDate
                                        Else
                                            structData.PreviousReleaseDate = Convert.ToDateTime(.Item("PreviousReleaseDate"))
                                        End If
                                        structData.ReferenceID = Convert.ToString(.Item("ReferenceID")).Trim()
                                        If .Item("EffectiveDate") = Date.MinValue Or .Item("EffectiveDate") = CalnoRixConstant.MinDate Then
                                            structData.EffectiveDate = CalnoRixConstant.MinDate
                                        Else
                                            structData.EffectiveDate = Convert.ToDateTime(.Item("EffectiveDate"))
                                        End If
                                        If IsDBNull(.Item("ExpiryDate")) OrElse .Item("ExpiryDate") = Date.MinValue OrElse .Item("ExpiryDate") = CalnoRixConstant.MinDate Then
                                            structData.ExpiryDate = CalnoRixConstant.MinDate
                                        Else
                                            structData.ExpiryDate = Convert.ToDateTime(.Item("ExpiryDate"))
                                        End If
                                        If IsDBNull(.Item("Time_Stamp")) Then
                                            structData.TimeStamp = CalnoRixConstant.MinDate
                                        Else
                                            structData.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                                        End If
                                    End With

                                    ' The update is keyed by the loaded record's own codes.
                                    ' CASCProductQuantity is never taken from an UPD row, so the
                                    ' stored quantity is kept.
                                    lCCP.Update(structData, structData.InhouseShortCode, structData.CASCProductCode)

                                Case "DEL"
                                    ' DEL is sent to the data component whether or not a matching
                                    ' link exists.
                                    lCCP.Delete(Convert.ToString(ds.Tables(0).Rows(lintIndex)("Inhouse_Short_Code")).Trim(), Convert.ToString(ds.Tables(0).Rows(lintIndex)("CASC_Product_Code")).Trim())

                            End Select

' Reached after every operation and after every skip, so each row read from staging gets exactly
' one staging delete and one progress step unless an exception occurs first.
NextDSIndex:

                            ' The staging delete runs only after the change has been applied. If
                            ' applying throws, control goes to the Catch first and the row stays
                            ' staged for the next run.
                            lsqlConnection.Open()

                            lsqlCommand = New SqlCommand
                            With lsqlCommand
                                .Connection = lsqlConnection
                                .CommandTimeout = 120
                                ' The delete matches on the key pair and the same date cut-off as
                                ' the read. It also removes any other staged rows with the same
                                ' pair dated before mdteDateTo. Rows with that pair already
                                ' in the DataSet are still applied later in this loop.
                                .CommandText = "DELETE FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_TEMP WHERE Inhouse_Short_Code = @Inhouse_Short_Code AND CASC_Product_Code = @CASC_Product_Code AND EffectiveDate < @EffectiveDate"
                                .Parameters.AddWithValue("@Inhouse_Short_Code", Convert.ToString(ds.Tables(0).Rows(lintIndex)("Inhouse_Short_Code")).Trim())
                                .Parameters.AddWithValue("@CASC_Product_Code", Convert.ToString(ds.Tables(0).Rows(lintIndex)("CASC_Product_Code")).Trim())
                                .Parameters.AddWithValue("@EffectiveDate", mdteDateTo)
                                .ExecuteNonQuery()
                            End With

                            lsqlConnection.Close()
                            lsqlCommand.Dispose()

                            ' The bar advances once per staged row read, including skipped rows
                            ' and rows with unknown codes. After an exception it stops short.
                            TradeEProgressBar.PerformStep()

                        Next
                    End If

                    PerformUpdateCASCCode = True

                Catch myException As Exception

                    lsqlConnection.Close()

                    ' Exceptions are caught and the function returns False. They are logged only when
                    ' the user is in the Administrator role; for other users nothing is recorded.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If

                End Try

            ' This branch mirrors the SQL Server branch step for step. Only the provider classes
            ' and the missing NOLOCK hint differ.
            Case "SQLite"
                Dim lsqlConnection As SQLite.SQLiteConnection
                Dim lsqlCommand As SQLite.SQLiteCommand
                Dim lsqlDataAdapter As SQLite.SQLiteDataAdapter
                Dim ds As DataSet

                Dim lstrConnString As String

                Dim lintIndex As Integer

                Dim lCCP As CASCProductLinkHSDC
                Dim structData As structCASCProductLinkHS

                lstrConnString = CalnoRixRegReader.getConnString(lstrDatabaseType, "")

                lsqlConnection = New SQLite.SQLiteConnection(lstrConnString)
                lsqlCommand = New SQLite.SQLiteCommand
                lsqlDataAdapter = New SQLite.SQLiteDataAdapter(lsqlCommand)
                ds = New DataSet

                Try

                    lsqlConnection.Open()

                    With lsqlCommand
                        .Connection = lsqlConnection
                        .CommandTimeout = 120
                        ' SQLite has no NOLOCK table hint, so the same filter is used without it.
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_TEMP WHERE EffectiveDate < @EffectiveDate ORDER BY EffectiveDate, Time_Stamp"
                        .Parameters.AddWithValue("@EffectiveDate", mdteDateTo)
                    End With

                    lsqlDataAdapter.Fill(ds)

                    lsqlConnection.Close()

                    lsqlDataAdapter.Dispose()
                    lsqlCommand.Dispose()

                    ' Same per-row handling as the SQL Server branch. Each staged row is applied,
                    ' then removed from staging, then counted on the progress bar.
                    lintIndex = 0

                    If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
                        For lintIndex = 0 To ds.Tables(0).Rows.Count - 1

                            structData = New structCASCProductLinkHS
                            lCCP = New CASCProductLinkHSDC

                            Select Case Trim(ds.Tables(0).Rows(lintIndex)("OperationCode").ToString)

                                Case "ADD"
                                    ' A record whose InhouseShortCode is Nothing is taken to mean
                                    ' no link exists yet.
                                    structData = lCCP.LoadRecord(Convert.ToString(ds.Tables(0).Rows(lintIndex)("Inhouse_Short_Code")).Trim(), Convert.ToString(ds.Tables(0).Rows(lintIndex)("CASC_Product_Code")).Trim())
                                    If Not structData.InhouseShortCode Is Nothing Then
                                        If structData.InhouseShortCode = Convert.ToString(ds.Tables(0).Rows(lintIndex)("Inhouse_Short_Code")).Trim() Then
                                            ' An existing link skips the insert, but the staged
                                            ' row is still removed.
                                            GoTo NextSQLiteIndex
                                        End If
                                    End If

                                    With ds.Tables(0).Rows(lintIndex)
                                        structData.InhouseShortCode = Convert.ToString(.Item("Inhouse_Short_Code")).Trim()
                                        structData.CASCProductCode = Convert.ToString(.Item("CASC_Product_Code")).Trim()
                                        ' A DBNull quantity throws here, and the Catch ends
                                        ' processing of this row and all remaining rows.
                                        structData.CASCProductQuantity = Convert.ToDouble(.Item("CASC_Product_Quantity"))
                                        structData.CASCProductUOM = Convert.ToString(.Item("CASC_Product_UOM")).Trim()
                                        structData.Description1 = Convert.ToString(.Item("Description_1")).Trim()
                                        ' Only the exact text "0" gives False; anything else,
                                        ' including an empty value, gives True.
                                        If Convert.ToString(.Item("Import_Indicator")) = "0" Then
                                            structData.ImportIndicator = False
                                        Else
                                            structData.ImportIndicator = True
                                        End If
                                        If Convert.ToString(.Item("Export_Indicator")) = "0" Then
                                            structData.ExportIndicator = False
                                        Else
                                            structData.ExportIndicator = True
                                        End If
                                        If Convert.ToString(.Item("Transhipment_Indicator")) = "0" Then
                                            structData.TranshipmentIndicator = False
                                        Else
                                            structData.TranshipmentIndicator = True
                                        End If
                                        structData.ImportControlDepartement = Convert.ToString(.Item("IM_Control_Departement")).Trim()
                                        structData.ExportControlDepartement = Convert.ToString(.Item("EX_Control_Departement")).Trim()
                                        structData.TranshipmentControlDepartement = Convert.ToString(.Item("TP_Control_Departement")).Trim()
                                        structData.ImportCDDescription = Convert.ToString(.Item("IM_CD_Description")).Trim()
                                        structData.ExportCDDescription = Convert.ToString(.Item("EX_CD_Description")).Trim()
                                        structData.TranshipmentCDDescription = Convert.ToString(.Item("TP_CD_Description")).Trim()
                                        structData.ReleaseNumber = Convert.ToString(.Item("ReleaseNumber")).Trim()
                                        ' Both minimum-date forms are stored as
                                        ' CalnoRixConstant.MinDate.
                                        If IsDBNull(.Item("ReleaseDate")) OrElse .Item("ReleaseDate") = Date.MinValue OrElse .Item("ReleaseDate") = CalnoRixConstant.MinDate Then
                                            structData.ReleaseDate = CalnoRixConstant.MinDate
                                        Else
                                            structData.ReleaseDate = Convert.ToDateTime(.Item("ReleaseDate"))
                                        End If
                                        structData.PreviousReleaseNumber = Convert.ToString(.Item("PreviousReleaseNumber")).Trim()
                                        If IsDBNull(.Item("PreviousReleaseDate")) OrElse .Item("PreviousReleaseDate") = Date.MinValue OrElse .Item("PreviousReleaseDate") = CalnoRixConstant.MinDate Then
                                            structData.PreviousReleaseDate = CalnoRixConstant.MinDate
                                        Else
                                            structData.PreviousReleaseDate = Convert.ToDateTime(.Item("PreviousReleaseDate"))
                                        End If
                                        structData.ReferenceID = Convert.ToString(.Item("ReferenceID")).Trim()
                                        If .Item("EffectiveDate") = Date.MinValue Or .Item("EffectiveDate") = CalnoRixConstant.MinDate Then
                                            structData.EffectiveDate = CalnoRixConstant.MinDate
                                        Else
                                            structData.EffectiveDate = Convert.ToDateTime(.Item("EffectiveDate"))
                                        End If
                                        If IsDBNull(.Item("ExpiryDate")) OrElse .Item("ExpiryDate") = Date.MinValue OrElse .Item("ExpiryDate") = CalnoRixConstant.MinDate Then
                                            structData.ExpiryDate = CalnoRixConstant.MinDate
                                        Else
                                            structData.ExpiryDate = Convert.ToDateTime(.Item("ExpiryDate"))
                                        End If
                                        If IsDBNull(.Item("Time_Stamp")) Then
                                            structData.TimeStamp = CalnoRixConstant.MinDate
                                        Else
                                            structData.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                                        End If
                                    End With

                                    lCCP.Save(structData, structData.InhouseShortCode, structData.CASCProductCode)

                                Case "UPD"
                                    structData = lCCP.LoadRecord(Convert.ToString(ds.Tables(0).Rows(lintIndex)("Inhouse_Short_Code")).Trim(), Convert.ToString(ds.Tables(0).Rows(lintIndex)("CASC_Product_Code")).Trim())
                                    ' An UPD for a missing link is discarded but still removed
                                    ' from staging.
                                    If structData.InhouseShortCode Is Nothing Then
                                        GoTo NextSQLiteIndex
                                    End If

                                    With ds.Tables(0).Rows(lintIndex)
                                        ' Blank staged text keeps the stored value. Indicators,
                                        ' release fields and dates below are always overwritten.
                                        If Len(Convert.ToString(.Item("CASC_Product_UOM")).Trim()) <> 0 Then
                                            structData.CASCProductUOM = Convert.ToString(.Item("CASC_Product_UOM")).Trim()
                                        End If

                                        If Len(Convert.ToString(.Item("Description_1")).Trim()) <> 0 Then
                                            structData.Description1 = Convert.ToString(.Item("Description_1")).Trim()
                                        End If

                                        If Convert.ToString(.Item("Import_Indicator")) = "0" Then
                                            structData.ImportIndicator = False
                                        Else
                                            structData.ImportIndicator = True
                                        End If

                                        If Convert.ToString(.Item("Export_Indicator")) = "0" Then
                                            structData.ExportIndicator = False
                                        Else
                                            structData.ExportIndicator = True
                                        End If

                                        If Convert.ToString(.Item("Transhipment_Indicator")) = "0" Then
                                            structData.TranshipmentIndicator = False
                                        Else
                                            structData.TranshipmentIndicator = True
                                        End If

                                        If Len(Convert.ToString(.Item("IM_Control_Departement")).Trim()) <> 0 Then
                                            structData.ImportControlDepartement = Convert.ToString(.Item("IM_Control_Departement")).Trim()
                                        End If

                                        If Len(Convert.ToString(.Item("EX_Control_Departement")).Trim()) <> 0 Then
                                            structData.ExportControlDepartement = Convert.ToString(.Item("EX_Control_Departement")).Trim()
                                        End If

                                        If Len(Convert.ToString(.Item("TP_Control_Departement")).Trim()) <> 0 Then
                                            structData.TranshipmentControlDepartement = Convert.ToString(.Item("TP_Control_Departement")).Trim()
                                        End If

                                        If Len(Convert.ToString(.Item("IM_CD_Description")).Trim()) <> 0 Then
                                            structData.ImportCDDescription = Convert.ToString(.Item("IM_CD_Description")).Trim()
                                        End If

                                        If Len(Convert.ToString(.Item("EX_CD_Description")).Trim()) <> 0 Then
                                            structData.ExportCDDescription = Convert.ToString(.Item("EX_CD_Description")).Trim()
                                        End If

                                        If Len(Convert.ToString(.Item("TP_CD_Description")).Trim()) <> 0 Then
                                            structData.TranshipmentCDDescription = Convert.ToString(.Item("TP_CD_Description")).Trim()
                                        End If

                                        structData.ReleaseNumber = Convert.ToString(.Item("ReleaseNumber")).Trim()
                                        If IsDBNull(.Item("ReleaseDate")) OrElse .Item("ReleaseDate") = Date.MinValue OrElse .Item("ReleaseDate") = CalnoRixConstant.MinDate Then
                                            structData.ReleaseDate = CalnoRixConstant.MinDate
                                        Else
                                            structData.ReleaseDate = Convert.ToDateTime(.Item("ReleaseDate"))
                                        End If
                                        structData.PreviousReleaseNumber = Convert.ToString(.Item("PreviousReleaseNumber")).Trim()
                                        If IsDBNull(.Item("PreviousReleaseDate")) OrElse .Item("PreviousReleaseDate") = Date.MinValue OrElse .Item("PreviousReleaseDate") = CalnoRixConstant.MinDate Then
                                            structData.PreviousReleaseDate = CalnoRixConstant.MinDate
                                        Else
                                            structData.PreviousReleaseDate = Convert.ToDateTime(.Item("PreviousReleaseDate"))
                                        End If
                                        structData.ReferenceID = Convert.ToString(.Item("ReferenceID")).Trim()
                                        If .Item("EffectiveDate") = Date.MinValue Or .Item("EffectiveDate") = CalnoRixConstant.MinDate Then
                                            structData.EffectiveDate = CalnoRixConstant.MinDate
                                        Else
                                            structData.EffectiveDate = Convert.ToDateTime(.Item("EffectiveDate"))
                                        End If
                                        If IsDBNull(.Item("ExpiryDate")) OrElse .Item("ExpiryDate") = Date.MinValue OrElse .Item("ExpiryDate") = CalnoRixConstant.MinDate Then
                                            structData.ExpiryDate = CalnoRixConstant.MinDate
                                        Else
                                            structData.ExpiryDate = Convert.ToDateTime(.Item("ExpiryDate"))
                                        End If
                                        If IsDBNull(.Item("Time_Stamp")) Then
                                            structData.TimeStamp = CalnoRixConstant.MinDate
                                        Else
                                            structData.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                                        End If
                                    End With

                                    ' The stored CASCProductQuantity is kept, because an UPD never
                                    ' sets it.
                                    lCCP.Update(structData, structData.InhouseShortCode, structData.CASCProductCode)

                                Case "DEL"
                                    lCCP.Delete(Convert.ToString(ds.Tables(0).Rows(lintIndex)("Inhouse_Short_Code")).Trim(), Convert.ToString(ds.Tables(0).Rows(lintIndex)("CASC_Product_Code")).Trim())

                            End Select

' Every path through the Select Case reaches this label, so each row read gets one staging delete
' and one progress step.
NextSQLiteIndex:

                            ' The connection is reopened only for this single delete and closed
                            ' straight after.
                            lsqlConnection.Open()

                            lsqlCommand = New SQLite.SQLiteCommand
                            With lsqlCommand
                                .Connection = lsqlConnection
                                .CommandTimeout = 120
                                ' Matches on the key pair and the read's date cut-off, so any other
                                ' staged rows with the same pair dated before mdteDateTo are removed too.
                                .CommandText = "DELETE FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_TEMP WHERE Inhouse_Short_Code = @Inhouse_Short_Code AND CASC_Product_Code = @CASC_Product_Code AND EffectiveDate < @EffectiveDate"
                                .Parameters.AddWithValue("@Inhouse_Short_Code", Convert.ToString(ds.Tables(0).Rows(lintIndex)("Inhouse_Short_Code")).Trim())
                                .Parameters.AddWithValue("@CASC_Product_Code", Convert.ToString(ds.Tables(0).Rows(lintIndex)("CASC_Product_Code")).Trim())
                                .Parameters.AddWithValue("@EffectiveDate", mdteDateTo)
                                .ExecuteNonQuery()
                            End With

                            lsqlConnection.Close()
                            lsqlCommand.Dispose()

                            ' The bar advances once for every staged row that reaches this point.
                            TradeEProgressBar.PerformStep()

                        Next
                    End If

                    PerformUpdateCASCCode = True

                Catch myException As Exception

                    lsqlConnection.Close()

                    ' Exceptions are logged only for administrators; for every user the
                    ' function returns False.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myException)
                    End If

                End Try

        End Select

    End Function

#End Region

#End Region

End Class
