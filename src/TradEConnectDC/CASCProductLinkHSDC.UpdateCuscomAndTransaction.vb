Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient

Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures

Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes

Partial Public Class CASCProductLinkHSDC
    Inherits MarshalByRefObject
    Implements ICASCProductLinkHS

#Region "Public Properties and Fields"

    ''' <summary>
    ''' Writes one row of the _TEMP link table on a connection this method opens and closes itself.
    ''' The write is not part of any caller's transaction. The database kind comes from
    ''' getDatabaseType, and only "SQLEXPRESS" and "SQLite" lead to a write.
    ''' </summary>
    Public Sub UpdateCuscom(ByVal sCASCProductLinkHS As structCASCProductLinkHSTemp, _
                            ByVal strInhouseShortCode As String, _
                            ByVal strCASCProductCode As String) Implements ICASCProductLinkHS.UpdateCuscom
        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        ' Every field of the instance is overwritten from the structure before the statement is
        ' built. Two calls running on one instance at the same time would overwrite each other's
        ' values.
        With sCASCProductLinkHS
            InhouseShortCode = .InhouseShortCode
            CASCProductCode = .CASCProductCode
            CASCProductQuantity = .CASCProductQuantity
            CASCProductUOM = .CASCProductUOM
            Description1 = .Description1
            ImportIndicator = .ImportIndicator
            ExportIndicator = .ExportIndicator
            TranshipmentIndicator = .TranshipmentIndicator
            ImportControlDepartement = .ImportControlDepartement
            ExportControlDepartement = .ExportControlDepartement
            TranshipmentControlDepartement = .TranshipmentControlDepartement
            ImportCDDescription = .ImportCDDescription
            ExportCDDescription = .ExportCDDescription
            TranshipmentCDDescription = .TranshipmentCDDescription
            ReleaseNumber = .ReleaseNumber
            ReleaseDate = .ReleaseDate
            PreviousReleaseNumber = .PreviousReleaseNumber
            PreviousReleaseDate = .PreviousReleaseDate
            ReferenceID = .ReferenceID
            EffectiveDate = .EffectiveDate
            ExpiryDate = .ExpiryDate
            OperationCode = .OperationCode
            TimeStamp = .TimeStamp
        End With

        Select Case strDatabaseType
            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnn1 As New System.Data.SqlClient.SqlConnection(strConnString)
                Dim cmd1 As New System.Data.SqlClient.SqlCommand

                Try
                    cnn1.Open()
                    With cmd1
                        .Connection = cnn1
                        ' The timeout is 120 seconds for this one statement.
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_CASC_PRODUCT_CODE_LINK_HS_TEMP SET " & _
                                       "CASC_Product_Quantity = @CASC_Product_Quantity, " & _
                                       "CASC_Product_UOM = @CASC_Product_UOM, " & _
                                       "Description_1 = @Description_1, " & _
                                       "Time_Stamp = @Time_Stamp, " & _
                                       "Import_Indicator = @Import_Indicator, " & _
                                       "IM_Control_Departement = @IM_Control_Departement, " & _
                                       "IM_CD_Description = @IM_CD_Description, " & _
                                       "Export_Indicator = @Export_Indicator, " & _
                                       "EX_Control_Departement = @EX_Control_Departement, " & _
                                       "EX_CD_Description = @EX_CD_Description, " & _
                                       "Transhipment_Indicator = @Transhipment_Indicator, " & _
                                       "TP_Control_Departement = @TP_Control_Departement, " & _
                                       "TP_CD_Description = @TP_CD_Description, " & _
                                       "ReleaseNumber = @ReleaseNumber, " & _
                                       "ReleaseDate = @ReleaseDate, " & _
                                       "PreviousReleaseNumber = @PreviousReleaseNumber, " & _
                                       "PreviousReleaseDate = @PreviousReleaseDate, " & _
                                       "ReferenceID = @ReferenceID, " & _
                                       "EffectiveDate  = @EffectiveDate, " & _
                                       "ExpiryDate = @ExpiryDate, " & _
                                       "OperationCode = @OperationCode " & _
                                       "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code " & _
                                       "AND CASC_Product_Code = @CASC_Product_Code)"
                        ' Parameters are bound by name, so the order of these calls does not need
                        ' to follow the order of the SET list.
                        .Parameters.AddWithValue("@CASC_Product_Quantity", CASCProductQuantity)
                        .Parameters.AddWithValue("@CASC_Product_UOM", CASCProductUOM)
                        ' The stored Time_Stamp is the time of this write. The TimeStamp copied
                        ' from the structure is never sent.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        ' The row is located by the two string arguments, not by the key fields
                        ' copied from the structure. The key columns are not in the SET list, so
                        ' this statement can never change a row's key.
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                        .Parameters.AddWithValue("@Description_1", Description1)
                        ' Each flag is passed as the Integer 1 or 0, not as a Boolean. The column
                        ' therefore receives a plain numeric flag whatever the provider's Boolean
                        ' mapping is.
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
                        ' An unset date arrives as Date.MinValue. Both it and
                        ' CalnoRixConstant.MinDate are written as CalnoRixConstant.MinDate, so the
                        ' column holds one value meaning "no date" instead of two.
                        If ReleaseDate = Date.MinValue Or _
                           ReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@ReleaseDate", CalnoRix.Utilities.CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ReleaseDate", ReleaseDate)
                        End If
                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
                        If PreviousReleaseDate = Date.MinValue Or _
                           PreviousReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRix.Utilities.CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@PreviousReleaseDate", PreviousReleaseDate)
                        End If
                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)
                        ' Only Date.MinValue is tested here. A value already equal to
                        ' CalnoRixConstant.MinDate goes through the Else branch unchanged, so the
                        ' stored result matches the release-date handling above.
                        If EffectiveDate = Date.MinValue Then
                            .Parameters.AddWithValue("@EffectiveDate", CalnoRix.Utilities.CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                        End If
                        If ExpiryDate = Date.MinValue Then
                            .Parameters.AddWithValue("@ExpiryDate", CalnoRix.Utilities.CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                        End If
                        .Parameters.AddWithValue("@OperationCode", OperationCode)
                        ' The affected-row count is not read. A key pair that matches no row
                        ' leaves the table unchanged, and the caller gets no signal of it.
                        .ExecuteNonQuery()
                    End With

                    cmd1 = Nothing
                    cnn1.Close()

                Catch SQLErr As SqlException
                    ErrorDatabase.LogException(SQLErr)
                    Throw
                Catch Exp As Exception
                    Throw
                Finally
                    cnn1.Close()
                End Try
            ' This branch runs the same UPDATE as the SQL Server branch against the same _TEMP
            ' table. It uses the same date and flag rules, with SQLite types.
            Case "SQLite"
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnn As New System.Data.SQLite.SQLiteConnection(strConnString)
                Dim cmd As New System.Data.SQLite.SQLiteCommand

                Try
                    cnn.Open()
                    With cmd
                        .Connection = cnn
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_CASC_PRODUCT_CODE_LINK_HS_TEMP SET " & _
                                       "CASC_Product_Quantity = @CASC_Product_Quantity, " & _
                                       "CASC_Product_UOM = @CASC_Product_UOM, " & _
                                       "Description_1 = @Description_1, " & _
                                       "Time_Stamp = @Time_Stamp, " & _
                                       "Import_Indicator = @Import_Indicator, " & _
                                       "IM_Control_Departement = @IM_Control_Departement, " & _
                                       "IM_CD_Description = @IM_CD_Description, " & _
                                       "Export_Indicator = @Export_Indicator, " & _
                                       "EX_Control_Departement = @EX_Control_Departement, " & _
                                       "EX_CD_Description = @EX_CD_Description, " & _
                                       "Transhipment_Indicator = @Transhipment_Indicator, " & _
                                       "TP_Control_Departement = @TP_Control_Departement, " & _
                                       "TP_CD_Description = @TP_CD_Description, " & _
                                       "ReleaseNumber = @ReleaseNumber, " & _
                                       "ReleaseDate = @ReleaseDate, " & _
                                       "PreviousReleaseNumber = @PreviousReleaseNumber, " & _
                                       "PreviousReleaseDate = @PreviousReleaseDate, " & _
                                       "ReferenceID = @ReferenceID, " & _
                                       "EffectiveDate  = @EffectiveDate, " & _
                                       "ExpiryDate = @ExpiryDate, " & _
                                       "OperationCode = @OperationCode " & _
                                       "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code " & _
                                       "AND CASC_Product_Code = @CASC_Product_Code)"
                        .Parameters.AddWithValue("@CASC_Product_Quantity", CASCProductQuantity)
                        .Parameters.AddWithValue("@CASC_Product_UOM", CASCProductUOM)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                        .Parameters.AddWithValue("@Description_1", Description1)
                        ' SQLite has no Boolean column type, so the flag is stored as the integer
                        ' 1 or 0.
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
                        ' This applies the same "no date" rule as the SQL Server branch:
                        ' Date.MinValue and CalnoRixConstant.MinDate both become
                        ' CalnoRixConstant.MinDate.
                        If ReleaseDate = Date.MinValue Or _
                           ReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@ReleaseDate", CalnoRix.Utilities.CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ReleaseDate", ReleaseDate)
                        End If
                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
                        If PreviousReleaseDate = Date.MinValue Or _
                           PreviousReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRix.Utilities.CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@PreviousReleaseDate", PreviousReleaseDate)
                        End If
                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)
                        ' As in the SQL Server branch, only Date.MinValue is tested.
                        ' CalnoRixConstant.MinDate passes through unchanged, so the stored result is
                        ' the same.
                        If EffectiveDate = Date.MinValue Then
                            .Parameters.AddWithValue("@EffectiveDate", CalnoRix.Utilities.CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                        End If
                        If ExpiryDate = Date.MinValue Then
                            .Parameters.AddWithValue("@ExpiryDate", CalnoRix.Utilities.CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                        End If
                        .Parameters.AddWithValue("@OperationCode", OperationCode)
                        .ExecuteNonQuery()
                    End With

                    cmd = Nothing
                    cnn.Close()

                Catch SQLErr As SQLiteException
                    ErrorDatabase.LogException(SQLErr)
                    Throw
                Catch Exp As Exception
                    Throw
                Finally
                    cnn.Close()
                End Try
            ' Case Else covers any database type other than the two exact strings above. It shows
            ' a message and writes nothing.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
#End Region

#Region "ICASCProductLinkHS Interface"
    ''' <summary>
    ''' Updates the main link table inside the caller's MySQL transaction. The caller owns the
    ''' connection, the commit and the rollback, and this method never opens or closes the
    ''' connection.
    ''' </summary>
    <System.CLSCompliant(False)> Public Sub Update(ByVal tr As MySqlTransaction, ByVal sCASCProductLinkHS As structCASCProductLinkHS, ByRef strInhouseShortCode As String, ByRef strCASCProductCode As String) Implements ICASCProductLinkHS.Update
        Dim cmd As MySqlCommand = New MySqlCommand
        With sCASCProductLinkHS
            InhouseShortCode = .InhouseShortCode
            CASCProductCode = .CASCProductCode
            CASCProductQuantity = .CASCProductQuantity
            CASCProductUOM = .CASCProductUOM
            Description1 = .Description1
            ImportIndicator = .ImportIndicator
            ExportIndicator = .ExportIndicator
            TranshipmentIndicator = .TranshipmentIndicator
            ImportControlDepartement = .ImportControlDepartement
            ExportControlDepartement = .ExportControlDepartement
            TranshipmentControlDepartement = .TranshipmentControlDepartement
            ImportCDDescription = .ImportCDDescription
            ExportCDDescription = .ExportCDDescription
            TranshipmentCDDescription = .TranshipmentCDDescription
            ReleaseNumber = .ReleaseNumber
            ReleaseDate = .ReleaseDate
            PreviousReleaseNumber = .PreviousReleaseNumber
            PreviousReleaseDate = .PreviousReleaseDate
            ReferenceID = .ReferenceID
            TimeStamp = .TimeStamp
        End With

        Try
            With cmd
                ' The command runs on the transaction's own connection and is enlisted in the
                ' transaction. The update is therefore committed or rolled back together with the
                ' caller's other work.
                .Connection = tr.Connection
                .Transaction = tr

                ' On MySQL only quantity, UOM, description and time stamp are written. The
                ' indicator, control department, release and validity columns keep their stored
                ' values. The placeholders use the "?" prefix that MySql.Data binds by name.
                .CommandText = "UPDATE TTEC_CASC_PRODUCT_CODE_LINK_HS SET " & _
                                "CASC_Product_Quantity = ?CASC_Product_Quantity, " & _
                                "CASC_Product_UOM = ?CASC_Product_UOM, " & _
                                "Description_1 = ?Description_1, " & _
                                "Time_Stamp = ?Time_Stamp " & _
                                "WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code AND CASC_Product_Code = ?CASC_Product_Code)"
                .Parameters.Add("?CASC_Product_Quantity", CASCProductQuantity)
                .Parameters.Add("?CASC_Product_UOM", CASCProductUOM)
                .Parameters.Add("?Description_1", Description1)
                ' As in the other paths, the time stamp is the time of this write, not the value
                ' from the structure.
                .Parameters.Add("?Time_Stamp", Date.Now)
                ' The row is found by the two string arguments, and the key columns themselves are
                ' not updated.
                .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                .Parameters.Add("?CASC_Product_Code", strCASCProductCode)
                .ExecuteNonQuery()
            End With

            cmd = Nothing

        Catch SQLErr As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLErr)
            End If

            ErrorDatabase.LogException(SQLErr)
            Throw

        Catch Exp As Exception
            Throw Exp
        End Try

    End Sub

    ''' <summary>
    ''' Updates the main link table inside the caller's SQL Server transaction. The caller owns the
    ''' connection, the commit and the rollback.
    ''' </summary>
    <System.CLSCompliant(False)> Public Sub Update(ByVal tr As SqlTransaction, ByVal sCASCProductLinkHS As structCASCProductLinkHS, ByRef strInhouseShortCode As String, ByRef strCASCProductCode As String) Implements ICASCProductLinkHS.Update
        Dim cmd As SqlCommand = New SqlCommand
        With sCASCProductLinkHS
            InhouseShortCode = .InhouseShortCode
            CASCProductCode = .CASCProductCode
            CASCProductQuantity = .CASCProductQuantity
            CASCProductUOM = .CASCProductUOM
            Description1 = .Description1
            ImportIndicator = .ImportIndicator
            ExportIndicator = .ExportIndicator
            TranshipmentIndicator = .TranshipmentIndicator
            ImportControlDepartement = .ImportControlDepartement
            ExportControlDepartement = .ExportControlDepartement
            TranshipmentControlDepartement = .TranshipmentControlDepartement
            ImportCDDescription = .ImportCDDescription
            ExportCDDescription = .ExportCDDescription
            TranshipmentCDDescription = .TranshipmentCDDescription
            ReleaseNumber = .ReleaseNumber
            ReleaseDate = .ReleaseDate
            PreviousReleaseNumber = .PreviousReleaseNumber
            PreviousReleaseDate = .PreviousReleaseDate
            ReferenceID = .ReferenceID
            EffectiveDate = .EffectiveDate
            ExpiryDate = .ExpiryDate
        End With

        Try
            With cmd
                ' The command uses the transaction's connection and is enlisted in the
                ' transaction. On SqlClient the transaction must match the connection for the
                ' command to run.
                .Connection = tr.Connection
                .Transaction = tr

                ' This writes the same columns as UpdateCuscom except OperationCode, which is not
                ' in this statement.
                .CommandText = "UPDATE TTEC_CASC_PRODUCT_CODE_LINK_HS SET " & _
                               "CASC_Product_Quantity = @CASC_Product_Quantity, " & _
                               "CASC_Product_UOM = @CASC_Product_UOM, " & _
                               "Description_1 = @Description_1, " & _
                               "Time_Stamp = @Time_Stamp, " & _
                               "Import_Indicator = @Import_Indicator, " & _
                               "IM_Control_Departement = @IM_Control_Departement, " & _
                               "IM_CD_Description = @IM_CD_Description, " & _
                               "Export_Indicator = @Export_Indicator, " & _
                               "EX_Control_Departement = @EX_Control_Departement, " & _
                               "EX_CD_Description = @EX_CD_Description, " & _
                               "Transhipment_Indicator = @Transhipment_Indicator, " & _
                               "TP_Control_Departement = @TP_Control_Departement, " & _
                               "TP_CD_Description = @TP_CD_Description, " & _
                               "ReleaseNumber = @ReleaseNumber, " & _
                               "ReleaseDate = @ReleaseDate, " & _
                               "PreviousReleaseNumber = @PreviousReleaseNumber, " & _
                               "PreviousReleaseDate = @PreviousReleaseDate, " & _
                               "ReferenceID = @ReferenceID, " & _
                               "EffectiveDate  = @EffectiveDate, " & _
                               "ExpiryDate = @ExpiryDate " & _
                               "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code " & _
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
                ' Unlike UpdateCuscom, this path tests all four dates against both Date.MinValue
                ' and CalnoRixConstant.MinDate. Either value is stored as CalnoRixConstant.MinDate.
                If ReleaseDate = Date.MinValue Or _
                   ReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@ReleaseDate", CalnoRix.Utilities.CalnoRixConstant.MinDate)
                Else
                    .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))
                End If
                .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
                If PreviousReleaseDate = Date.MinValue Or _
                   PreviousReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRix.Utilities.CalnoRixConstant.MinDate)
                Else
                    .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))
                End If
                .Parameters.AddWithValue("@ReferenceID", ReferenceID)
                If EffectiveDate = Date.MinValue Or _
                   EffectiveDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@EffectiveDate", CalnoRix.Utilities.CalnoRixConstant.MinDate)
                Else
                    .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                End If
                If ExpiryDate = Date.MinValue Or _
                   ExpiryDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@ExpiryDate", CalnoRix.Utilities.CalnoRixConstant.MinDate)
                Else
                    .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                End If
                .ExecuteNonQuery()
            End With

            cmd = Nothing

        Catch SQLErr As SqlException
            ' SQL errors are shown and logged here and then passed back to the caller, as any
            ' other exception is.
            mstrErrorMessage = ""

            ' The user-facing text is looked up by the SQL Server error number. For example, a
            ' SqlException with Number 2627 looks up the key "2627" under "SQLEXPRESS".
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", SQLErr.Number.ToString)

            ' A blank lookup result falls back to the generic message, so the user sees some
            ' message for every SQL error.
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("CASC Product Link HS - Database SQL General Error.  Error has been logged.", "Update CASC Product Link HS")
            Else
                MessageBox.Show("CASC Product Link HS - " & mstrErrorMessage, "Update CASC Product Link HS")
            End If

            ' Only administrators get the extra local log entry. ErrorDatabase.LogException below
            ' runs for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(SQLErr)
            End If

            ErrorDatabase.LogException(SQLErr)
            Throw

        Catch Exp As Exception
            Throw Exp
        End Try

    End Sub
#End Region

End Class
