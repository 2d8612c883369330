Imports CalnoRix
Imports TradEConnectShared

Partial Public Class CASCProductLinkHSDC
    Inherits MarshalByRefObject
    Implements TradEConnectShared.Interfaces.ICASCProductLinkHS


#Region "Properties"

#End Region

#Region "Public Function"


    ''' <summary>
    ''' Inserts one link row inside the caller's transaction and never commits or rolls back. The
    ''' command reuses tr.Connection, so tr must be open. A SQLiteException is logged and then
    ''' rethrown, so the caller can show it and roll back its transaction. Any other exception is
    ''' rethrown.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Sub Save(ByVal tr As SQLite.SQLiteTransaction, ByVal sCASCProductLinkHS As Structures.structCASCProductLinkHS, ByVal strInhouseShortCode As String) Implements TradEConnectShared.Interfaces.ICASCProductLinkHS.Save
        'Save all the variable to the database here
        Dim objCmd As New SQLite.SQLiteCommand

        InhouseShortCode = sCASCProductLinkHS.InhouseShortCode
        CASCProductCode = sCASCProductLinkHS.CASCProductCode
        CASCProductQuantity = sCASCProductLinkHS.CASCProductQuantity
        CASCProductUOM = sCASCProductLinkHS.CASCProductUOM
        Description1 = sCASCProductLinkHS.Description1
        ImportIndicator = sCASCProductLinkHS.ImportIndicator
        ExportIndicator = sCASCProductLinkHS.ExportIndicator
        TranshipmentIndicator = sCASCProductLinkHS.TranshipmentIndicator
        ImportControlDepartement = sCASCProductLinkHS.ImportControlDepartement
        ExportControlDepartement = sCASCProductLinkHS.ExportControlDepartement
        TranshipmentControlDepartement = sCASCProductLinkHS.TranshipmentControlDepartement
        ImportCDDescription = sCASCProductLinkHS.ImportCDDescription
        ExportCDDescription = sCASCProductLinkHS.ExportCDDescription
        TranshipmentCDDescription = sCASCProductLinkHS.TranshipmentCDDescription
        ReleaseNumber = sCASCProductLinkHS.ReleaseNumber
        ReleaseDate = sCASCProductLinkHS.ReleaseDate
        PreviousReleaseNumber = sCASCProductLinkHS.PreviousReleaseNumber
        PreviousReleaseDate = sCASCProductLinkHS.PreviousReleaseDate
        ReferenceID = sCASCProductLinkHS.ReferenceID
        EffectiveDate = sCASCProductLinkHS.EffectiveDate
        ExpiryDate = sCASCProductLinkHS.ExpiryDate
        Try
            With objCmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT " & _
                    "INTO TTEC_CASC_PRODUCT_CODE_LINK_HS " & _
                    "( Inhouse_Short_Code, " & _
                    "CASC_Product_Code, " & _
                    "CASC_Product_Quantity, " & _
                    "CASC_Product_UOM, " & _
                    "Description_1, " & _
                    "Time_Stamp," & _
                    "Import_Indicator," & _
                    "IM_Control_Departement," & _
                    "IM_CD_Description," & _
                    "Export_Indicator," & _
                    "EX_Control_Departement," & _
                    "EX_CD_Description," & _
                    "Transhipment_Indicator," & _
                    "TP_Control_Departement," & _
                    "TP_CD_Description, " & _
                    "ReleaseNumber, " & _
                    "ReleaseDate, " & _
                    "PreviousReleaseNumber, " & _
                    "PreviousReleaseDate, " & _
                    "ReferenceID," & _
                    "EffectiveDate," & _
                    "ExpiryDate ) " & _
                    "VALUES ( @Inhouse_Short_Code, " & _
                    "@CASC_Product_Code, " & _
                    "@CASC_Product_Quantity, " & _
                    "@CASC_Product_UOM, " & _
                    "@Description_1, " & _
                    "@Time_Stamp," & _
                    "@Import_Indicator," & _
                    "@IM_Control_Departement," & _
                    "@IM_CD_Description," & _
                    "@Export_Indicator," & _
                    "@EX_Control_Departement," & _
                    "@EX_CD_Description," & _
                    "@Transhipment_Indicator," & _
                    "@TP_Control_Departement," & _
                    "@TP_CD_Description, " & _
                    "@ReleaseNumber, " & _
                    "@ReleaseDate, " & _
                    "@PreviousReleaseNumber, " & _
                    "@PreviousReleaseDate, " & _
                    "@ReferenceID," & _
                    "@EffectiveDate," & _
                    "@ExpiryDate )"

                ' The key column takes strInhouseShortCode, not the struct's InhouseShortCode
                ' copied into the field above. A caller passing a different code stores the row
                ' under the argument.
                .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                .Parameters.AddWithValue("@CASC_Product_Code", CASCProductCode)
                .Parameters.AddWithValue("@CASC_Product_Quantity", CASCProductQuantity)
                .Parameters.AddWithValue("@CASC_Product_UOM", CASCProductUOM)
                .Parameters.AddWithValue("@Description_1", Description1)
                ' Booleans go in as integer 1 or 0 rather than as Boolean values. For example,
                ' ImportIndicator True writes 1.
                If ImportIndicator = True Then
                    .Parameters.AddWithValue("@Import_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Import_Indicator", 0)
                End If
                .Parameters.AddWithValue("@IM_Control_Departement", ImportControlDepartement)
                .Parameters.AddWithValue("@IM_CD_Description", ImportCDDescription)
                If ExportIndicator = True Then
                    .Parameters.AddWithValue("@Export_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Export_Indicator", 0)
                End If
                .Parameters.AddWithValue("@EX_Control_Departement", ExportControlDepartement)
                .Parameters.AddWithValue("@EX_CD_Description", ExportCDDescription)
                If TranshipmentIndicator = True Then
                    .Parameters.AddWithValue("@Transhipment_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Transhipment_Indicator", 0)
                End If

                .Parameters.AddWithValue("@TP_Control_Departement", TranshipmentControlDepartement)
                .Parameters.AddWithValue("@TP_CD_Description", TranshipmentCDDescription)
                .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)

                ' An unset Date (Nothing, which is 1 Jan 0001 00:00) and MinDate are both stored
                ' as MinDate, so the column never holds the VB default date. For example, a struct
                ' built without ReleaseDate writes MinDate here. The three dates below follow the
                ' same rule.
                If ReleaseDate = Nothing Or ReleaseDate = Utilities.CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@ReleaseDate", Utilities.CalnoRixConstant.MinDate)
                Else
                    .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))
                End If

                .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)

                If PreviousReleaseDate = Nothing Or PreviousReleaseDate = Utilities.CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@PreviousReleaseDate", Utilities.CalnoRixConstant.MinDate)
                Else
                    .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))
                End If

                .Parameters.AddWithValue("@ReferenceID", ReferenceID)

                If EffectiveDate = Nothing Or EffectiveDate = Utilities.CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@EffectiveDate", Utilities.CalnoRixConstant.MinDate)
                Else
                    .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                End If

                If ExpiryDate = Nothing Or ExpiryDate = Utilities.CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@ExpiryDate", Utilities.CalnoRixConstant.MinDate)
                Else
                    .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                End If
                ' Time_Stamp is always the clock at write time. Save does not read a stamp from
                ' the struct.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                .ExecuteNonQuery()
            End With
            objCmd = Nothing
        Catch sqlex As SQLite.SQLiteException
            ' The Windows event log entry is made only for administrators, and ErrorDatabase
            ' logs for every user. The exception is then rethrown to the caller, which shows it.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
            End If
            Call ErrorDatabase.LogException(sqlex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites the row keyed by strInhouseShortCode and strCASCProductCode, using the database
    ''' type read from configuration. Neither key column is in any SET list, so the struct's
    ''' InhouseShortCode and CASCProductCode never change which pair the row is stored under.
    ''' </summary>
    Public Sub Update(ByVal sCASCProductLinkHS As Structures.structCASCProductLinkHS, ByVal strInhouseShortCode As String, ByVal strCASCProductCode As String) Implements TradEConnectShared.Interfaces.ICASCProductLinkHS.Update

        ' The value must match "MySQL", "SQLEXPRESS" or "SQLite" as written. Anything else falls
        ' to Case Else.
        Dim strDBType As String = Utilities.CalnoRixRegReader.getDatabaseType

        InhouseShortCode = sCASCProductLinkHS.InhouseShortCode
        CASCProductCode = sCASCProductLinkHS.CASCProductCode
        CASCProductQuantity = sCASCProductLinkHS.CASCProductQuantity
        CASCProductUOM = sCASCProductLinkHS.CASCProductUOM
        Description1 = sCASCProductLinkHS.Description1
        ImportIndicator = sCASCProductLinkHS.ImportIndicator
        ExportIndicator = sCASCProductLinkHS.ExportIndicator
        TranshipmentIndicator = sCASCProductLinkHS.TranshipmentIndicator
        ImportControlDepartement = sCASCProductLinkHS.ImportControlDepartement
        ExportControlDepartement = sCASCProductLinkHS.ExportControlDepartement
        TranshipmentControlDepartement = sCASCProductLinkHS.TranshipmentControlDepartement
        ImportCDDescription = sCASCProductLinkHS.ImportCDDescription
        ExportCDDescription = sCASCProductLinkHS.ExportCDDescription
        TranshipmentCDDescription = sCASCProductLinkHS.TranshipmentCDDescription
        ReleaseNumber = sCASCProductLinkHS.ReleaseNumber
        ReleaseDate = sCASCProductLinkHS.ReleaseDate
        PreviousReleaseNumber = sCASCProductLinkHS.PreviousReleaseNumber
        PreviousReleaseDate = sCASCProductLinkHS.PreviousReleaseDate
        ReferenceID = sCASCProductLinkHS.ReferenceID
        EffectiveDate = sCASCProductLinkHS.EffectiveDate
        ExpiryDate = sCASCProductLinkHS.ExpiryDate
        ' Every branch below writes Date.Now to Time_Stamp, not this copied value.
        TimeStamp = sCASCProductLinkHS.TimeStamp

        Select Case strDBType
            Case "MySQL"
                ' The connection string is read on every call. Each branch opens its own
                ' connection and passes no transaction object, so this update is separate from any
                ' SQLite transaction used by Save.
                Dim conn As String = Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim dbConn As New MySql.Data.MySqlClient.MySqlConnection(conn)
                Dim cmd As New MySql.Data.MySqlClient.MySqlCommand
                ' Any failure in this branch is rethrown to the caller. Unlike the other two
                ' branches, nothing is shown or logged here.
                Try
                    dbConn.Open()
                    With cmd
                        .Connection = dbConn
                        ' On MySQL only quantity, UOM, description and time stamp are set. The
                        ' indicators, control departments, release numbers, reference and the
                        ' effective and expiry dates keep whatever the row already holds.
                        .CommandText = "UPDATE TTEC_CASC_PRODUCT_CODE_LINK_HS " & _
                                "SET CASC_Product_Quantity = ?CASC_Product_Quantity, " & _
                                "CASC_Product_UOM = ?CASC_Product_UOM, " & _
                                "Description_1 = ?Description_1, " & _
                                "Time_Stamp = ?Time_Stamp " & _
                                "WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code " & _
                                "AND CASC_Product_Code = ?CASC_Product_Code)"

                        ' MySql.Data binds the ?name placeholders by name, so the order these are
                        ' added in need not follow the SQL text.
                        .Parameters.Add("?CASC_Product_Quantity", CASCProductQuantity)
                        .Parameters.Add("?CASC_Product_UOM", CASCProductUOM)
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.Add("?CASC_Product_Code", strCASCProductCode)
                        .Parameters.Add("?Description_1", Description1)
                        .ExecuteNonQuery()
                    End With
                    cmd = Nothing
                    dbConn.Close()
                Catch sqlex As MySql.Data.MySqlClient.MySqlException
                    Throw sqlex
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLEXPRESS"
                Dim conn As String = Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim mdbConn As New SqlClient.SqlConnection(conn)
                Dim mdbComm As New SqlClient.SqlCommand
                Try
                    mdbConn.Open()
                    With mdbComm
                        .Connection = mdbConn
                        ' Allows the statement 120 seconds before it times out.
                        .CommandTimeout = 120
                        ' This column list must match the SQLite branch below, which writes the
                        ' same set.
                        .CommandText = "UPDATE TTEC_CASC_PRODUCT_CODE_LINK_HS " &
                                "SET CASC_Product_Quantity = @CASC_Product_Quantity, " &
                                "CASC_Product_UOM = @CASC_Product_UOM, " &
                                "Description_1 = @Description_1, " &
                                "Time_Stamp = @Time_Stamp, " &
                                "Import_Indicator = @Import_Indicator, " &
                                "IM_Control_Departement = @IM_Control_Departement, " &
                                "IM_CD_Description = @IM_CD_Description, " &
                                "Export_Indicator = @Export_Indicator, " &
                                "EX_Control_Departement = @EX_Control_Departement, " &
                                "EX_CD_Description = @EX_CD_Description, " &
                                "Transhipment_Indicator = @Transhipment_Indicator, " &
                                "TP_Control_Departement = @TP_Control_Departement, " &
                                "TP_CD_Description = @TP_CD_Description, " &
                                "ReleaseNumber = @ReleaseNumber, " &
                                "ReleaseDate = @ReleaseDate, " &
                                "PreviousReleaseNumber = @PreviousReleaseNumber, " &
                                "PreviousReleaseDate = @PreviousReleaseDate, " &
                                "ReferenceID = @ReferenceID, " &
                                "EffectiveDate  = @EffectiveDate, " &
                                "ExpiryDate = @ExpiryDate " &
                                "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code " &
                                "AND CASC_Product_Code = @CASC_Product_Code)"

                        .Parameters.AddWithValue("@CASC_Product_Quantity", CASCProductQuantity)
                        .Parameters.AddWithValue("@CASC_Product_UOM", CASCProductUOM)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                        .Parameters.AddWithValue("@Description_1", Description1)
                        If ImportIndicator = True Then
                            .Parameters.AddWithValue("@Import_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Import_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@IM_Control_Departement", ImportControlDepartement)
                        .Parameters.AddWithValue("@IM_CD_Description", ImportCDDescription)
                        If ExportIndicator = True Then
                            .Parameters.AddWithValue("@Export_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Export_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@EX_Control_Departement", ExportControlDepartement)
                        .Parameters.AddWithValue("@EX_CD_Description", ExportCDDescription)
                        If TranshipmentIndicator = True Then
                            .Parameters.AddWithValue("@Transhipment_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Transhipment_Indicator", 0)
                        End If

                        .Parameters.AddWithValue("@TP_Control_Departement", TranshipmentControlDepartement)
                        .Parameters.AddWithValue("@TP_CD_Description", TranshipmentCDDescription)
                        .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)

                        If ReleaseDate = Nothing Or ReleaseDate = Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@ReleaseDate", Utilities.CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))
                        End If

                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)

                        If PreviousReleaseDate = Nothing Or PreviousReleaseDate = Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", Utilities.CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))
                        End If

                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)

                        If EffectiveDate = Nothing Or EffectiveDate = Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@EffectiveDate", Utilities.CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                        End If

                        If ExpiryDate = Nothing Or ExpiryDate = Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@ExpiryDate", Utilities.CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                        End If

                        .ExecuteNonQuery()
                    End With
                    mdbComm = Nothing
                    mdbConn.Close()
                Catch sqlex As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' Looks up text for the SQL Server error number. An empty or blank result
                    ' falls back to the generic message below. The error is then logged and not
                    ' rethrown, so the caller carries on with no exception.
                    mstrErrorMessage = Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CASC Product Code Link HS - Database SQL General Error.  Error has been logged.", "Update CASC Product Code Link HS")
                    Else
                        MessageBox.Show("CASC Product Code Link HS - " & mstrErrorMessage, "Update CASC Product Code Link HS")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    Call ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case "SQLite"
                Dim connectionString As String = Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim connection As New SQLite.SQLiteConnection(connectionString)
                Dim command As New SQLite.SQLiteCommand
                Try
                    connection.Open()
                    With command
                        .Connection = connection
                        .CommandTimeout = 120
                        ' This branch sets the same columns as SQLEXPRESS, so the two lists must
                        ' change together.
                        .CommandText = "UPDATE TTEC_CASC_PRODUCT_CODE_LINK_HS " &
                                "SET CASC_Product_Quantity = @CASC_Product_Quantity, " &
                                "CASC_Product_UOM = @CASC_Product_UOM, " &
                                "Description_1 = @Description_1, " &
                                "Time_Stamp = @Time_Stamp, " &
                                "Import_Indicator = @Import_Indicator, " &
                                "IM_Control_Departement = @IM_Control_Departement, " &
                                "IM_CD_Description = @IM_CD_Description, " &
                                "Export_Indicator = @Export_Indicator, " &
                                "EX_Control_Departement = @EX_Control_Departement, " &
                                "EX_CD_Description = @EX_CD_Description, " &
                                "Transhipment_Indicator = @Transhipment_Indicator, " &
                                "TP_Control_Departement = @TP_Control_Departement, " &
                                "TP_CD_Description = @TP_CD_Description, " &
                                "ReleaseNumber = @ReleaseNumber, " &
                                "ReleaseDate = @ReleaseDate, " &
                                "PreviousReleaseNumber = @PreviousReleaseNumber, " &
                                "PreviousReleaseDate = @PreviousReleaseDate, " &
                                "ReferenceID = @ReferenceID, " &
                                "EffectiveDate  = @EffectiveDate, " &
                                "ExpiryDate = @ExpiryDate " &
                                "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code " &
                                "AND CASC_Product_Code = @CASC_Product_Code)"

                        .Parameters.AddWithValue("@CASC_Product_Quantity", CASCProductQuantity)
                        .Parameters.AddWithValue("@CASC_Product_UOM", CASCProductUOM)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                        .Parameters.AddWithValue("@Description_1", Description1)
                        If ImportIndicator = True Then
                            .Parameters.AddWithValue("@Import_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Import_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@IM_Control_Departement", ImportControlDepartement)
                        .Parameters.AddWithValue("@IM_CD_Description", ImportCDDescription)
                        If ExportIndicator = True Then
                            .Parameters.AddWithValue("@Export_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Export_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@EX_Control_Departement", ExportControlDepartement)
                        .Parameters.AddWithValue("@EX_CD_Description", ExportCDDescription)
                        If TranshipmentIndicator = True Then
                            .Parameters.AddWithValue("@Transhipment_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Transhipment_Indicator", 0)
                        End If

                        .Parameters.AddWithValue("@TP_Control_Departement", TranshipmentControlDepartement)
                        .Parameters.AddWithValue("@TP_CD_Description", TranshipmentCDDescription)
                        .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)

                        If ReleaseDate = Nothing Or ReleaseDate = Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@ReleaseDate", Utilities.CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))
                        End If

                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)

                        If PreviousReleaseDate = Nothing Or PreviousReleaseDate = Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", Utilities.CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))
                        End If

                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)

                        If EffectiveDate = Nothing Or EffectiveDate = Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@EffectiveDate", Utilities.CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                        End If

                        If ExpiryDate = Nothing Or ExpiryDate = Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@ExpiryDate", Utilities.CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                        End If

                        .ExecuteNonQuery()
                    End With
                    command = Nothing
                    connection.Close()
                Catch sqlex As SQLite.SQLiteException
                    ' The SQLite branch shows the provider's message directly, with no lookup by
                    ' error number.
                    MessageBox.Show("CASC Product Code Link HS - " & sqlex.Message, "Update CASC Product Code Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                        Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    Call ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                End Try
            Case Else
                ' No update is attempted, and the caller gets no exception, only this message.
                MessageBox.Show("Please check configuration.")
            End Select

    End Sub

#End Region

End Class
