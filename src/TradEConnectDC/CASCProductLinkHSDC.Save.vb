Option Strict Off
Option Explicit On

Imports System
Imports TradEConnectShared
Imports TradEConnectShared.DTOs
Imports TradEConnectShared.Structures
Imports CalnoRix.Utilities
Imports Business.Rules.Base.Attributes
Imports TradEConnectShared.Interfaces
Imports System.Windows.Forms

Partial Public Class CASCProductLinkHSDC
    Inherits MarshalByRefObject
    Implements ICASCProductLinkHS

    '---[HS DETAILS]------------------------------------------------------

    ''' <summary>
    ''' Inserts one row for the structure into TTEC_CASC_PRODUCT_CODE_LINK_HS, in the database whose
    ''' type the configuration names. A database error is shown on SQL Server and SQLite, and
    ''' every exception is rethrown to the caller, so a row that was not written is not taken as
    ''' saved.
    ''' </summary>
    Public Sub Save(ByVal sCASCProductLinkHS As structCASCProductLinkHS, ByVal strInhouseShortCode As String, ByVal strCASCProductCode As String) Implements Interfaces.ICASCProductLinkHS.Save

        Dim strDatabaseType As String

        ' This value alone picks the branch below, and each branch asks for the connection string
        ' for this same type.
        strDatabaseType = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        ' The two code arguments are overwritten here with the structure's values, so what the
        ' caller passes in them is never written. Being ByVal, the caller's own variables stay
        ' unchanged.
        strInhouseShortCode = sCASCProductLinkHS.InhouseShortCode

        strCASCProductCode = sCASCProductLinkHS.CASCProductCode

        ' The structure is copied into the public fields before writing, so after a call they hold
        ' the last values saved.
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

        ' The match is exact and case-sensitive, since no Option Compare is set and Binary
        ' applies. Any other spelling falls to Case Else and nothing is saved.
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objMySQLConnection As New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                Dim objMySQL As New MySql.Data.MySqlClient.MySqlCommand
                Try
                    objMySQLConnection.Open()
                    With objMySQL
                        .Connection = objMySQLConnection
                        ' "?name" is the MySql.Data parameter marker. The names added below must
                        ' use the same prefix and spelling, or the values will not bind.
                        .CommandText = "INSERT INTO TTEC_CASC_PRODUCT_CODE_LINK_HS ( Inhouse_Short_Code, CASC_Product_Code, " & _
                                       "CASC_Product_Quantity, CASC_Product_UOM, Description_1, Time_Stamp,Import_Indicator," & _
                                        "IM_Control_Departement,IM_CD_Description," & _
                                        "Export_Indicator,EX_Control_Departement,EX_CD_Description," & _
                                        "Transhipment_Indicator,TP_Control_Departement,TP_CD_Description, ReleaseNumber, ReleaseDate, " & _
 "PreviousReleaseNumber, PreviousReleaseDate, ReferenceID, EffectiveDate, ExpiryDate) VALUES ( ?Inhouse_Short_Code, " & _
                                       "?CASC_Product_Code, ?CASC_Product_Quantity, ?CASC_Product_UOM, ?Description_1, ?Time_Stamp," & _
                                        "?Import_Indicator,?IM_Control_Departement,?IM_CD_Description," & _
                                        "?Export_Indicator,?EX_Control_Departement,?EX_CD_Description," & _
                                        "?Transhipment_Indicator,?TP_Control_Departement,?TP_CD_Description, ?ReleaseNumber, ?ReleaseDate," & _
 "?PreviousReleaseNumber,?PreviousReleaseDate,?ReferenceID,?EffectiveDate,?ExpiryDate)"
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.Add("?CASC_Product_Code", strCASCProductCode)
                        .Parameters.Add("?CASC_Product_Quantity", CASCProductQuantity)
                        .Parameters.Add("?CASC_Product_UOM", CASCProductUOM)
                        .Parameters.Add("?Description_1", Description1)
                        .Parameters.Add("?Import_Indicator", IIf(ImportIndicator = True, 1, 0))
                        .Parameters.Add("?IM_Control_Departement", ImportControlDepartement)
                        .Parameters.Add("?IM_CD_Description", ImportCDDescription)
                        .Parameters.Add("?Export_Indicator", IIf(ExportIndicator = True, 1, 0))
                        .Parameters.Add("?EX_Control_Departement", ExportControlDepartement)
                        .Parameters.Add("?EX_CD_Description", ExportCDDescription)
                        .Parameters.Add("?Transhipment_Indicator", IIf(TranshipmentIndicator = True, 1, 0))
                        .Parameters.Add("?TP_Control_Departement", TranshipmentControlDepartement)
                        .Parameters.Add("?TP_CD_Description", TranshipmentCDDescription)
                        .Parameters.Add("?ReleaseNumber", ReleaseNumber)
                        .Parameters.Add("?ReleaseDate", IIf(ReleaseDate = Nothing Or ReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate(), CalnoRix.Utilities.CalnoRixConstant.MinDate(), Convert.ToDateTime(ReleaseDate)))
                        .Parameters.Add("?PreviousReleaseNumber", PreviousReleaseNumber)
                        .Parameters.Add("?PreviousReleaseDate", IIf(PreviousReleaseDate = Nothing Or PreviousReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate(), CalnoRix.Utilities.CalnoRixConstant.MinDate(), Convert.ToDateTime(PreviousReleaseDate)))
                        .Parameters.Add("?ReferenceID", ReferenceID)
                        .Parameters.Add("?EffectiveDate", IIf(EffectiveDate = Nothing Or EffectiveDate = CalnoRix.Utilities.CalnoRixConstant.MinDate(), CalnoRix.Utilities.CalnoRixConstant.MinDate(), Convert.ToDateTime(EffectiveDate)))
                        .Parameters.Add("?ExpiryDate", IIf(ExpiryDate = Nothing Or ExpiryDate = CalnoRix.Utilities.CalnoRixConstant.MinDate(), CalnoRix.Utilities.CalnoRixConstant.MinDate(), Convert.ToDateTime(ExpiryDate)))
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    objMySQL = Nothing
                    objMySQLConnection.Close()
                Catch objException As MySql.Data.MySqlClient.MySqlException
                    Throw objException
                Catch objException As Exception
                    Throw objException
                Finally
                    objMySQLConnection.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objSQLConnection As New SqlClient.SqlConnection(strConnString)
                Dim objSQL As New SqlClient.SqlCommand
                Try
                    objSQLConnection.Open()
                    With objSQL
                        .Connection = objSQLConnection
                        ' Allows the insert up to 120 seconds before the command times out.
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_CASC_PRODUCT_CODE_LINK_HS ( Inhouse_Short_Code, CASC_Product_Code, " & _
                                       "CASC_Product_Quantity, CASC_Product_UOM, Description_1, Time_Stamp,Import_Indicator," & _
                                        "IM_Control_Departement,IM_CD_Description," & _
                                        "Export_Indicator,EX_Control_Departement,EX_CD_Description," & _
                                        "Transhipment_Indicator,TP_Control_Departement,TP_CD_Description, ReleaseNumber, ReleaseDate, " & _
 "PreviousReleaseNumber, PreviousReleaseDate, ReferenceID, EffectiveDate, ExpiryDate) VALUES " & _
                                         "( @Inhouse_Short_Code, " & _
                                       "@CASC_Product_Code, @CASC_Product_Quantity, @CASC_Product_UOM, @Description_1, @Time_Stamp," & _
                                        "@Import_Indicator,@IM_Control_Departement,@IM_CD_Description," & _
                                        "@Export_Indicator,@EX_Control_Departement,@EX_CD_Description," & _
                                        "@Transhipment_Indicator,@TP_Control_Departement,@TP_CD_Description, @ReleaseNumber, @ReleaseDate," & _
 "@PreviousReleaseNumber,@PreviousReleaseDate,@ReferenceID,@EffectiveDate,@ExpiryDate )"

                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                        .Parameters.AddWithValue("@CASC_Product_Quantity", CASCProductQuantity)
                        .Parameters.AddWithValue("@CASC_Product_UOM", CASCProductUOM)
                        .Parameters.AddWithValue("@Description_1", Description1)
                        ' Each flag is sent as the integer 1 or 0 rather than as a Boolean.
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
                        ' An unset Date equals Date.MinValue, which is what Nothing means for a
                        ' Date in VB. Both that and MinDate are stored as MinDate, so every row
                        ' with no date carries the same value. The other three dates below follow
                        ' the same rule.
                        If ReleaseDate = Nothing Or ReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@ReleaseDate", CalnoRix.Utilities.CalnoRixConstant.MinDate())
                        Else
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))
                        End If
                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
                        If PreviousReleaseDate = Nothing Or PreviousReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRix.Utilities.CalnoRixConstant.MinDate())
                        Else
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))
                        End If
                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)

                        If EffectiveDate = Nothing Or EffectiveDate = CalnoRix.Utilities.CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@EffectiveDate", CalnoRix.Utilities.CalnoRixConstant.MinDate())
                        Else
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                        End If

                        If ExpiryDate = Nothing Or ExpiryDate = CalnoRix.Utilities.CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@ExpiryDate", CalnoRix.Utilities.CalnoRixConstant.MinDate())
                        Else
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                        End If

                        ' Time_Stamp is added last but bound by name, so the order of the Add
                        ' calls need not follow the column list. It records local time at the
                        ' moment of the insert.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    objSQL = Nothing
                    objSQLConnection.Close()
                Catch objException As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", objException.Number.ToString)
                    ' Any error number with a message in the lookup is reported as a duplicate
                    ' code. Any other number gets the general message. In both cases the exception
                    ' is rethrown, so the caller can tell that no row was written.
                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("CASC Product Code - Database SQL General Error.  Error has been logged.", "Save CASC Product Code")
                    Else
                        MessageBox.Show(strCASCProductCode & "  has already been added. Please use different CASC Product Code.", "Save CASC Product Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If
                    Throw
                Catch objException As Exception
                    Throw objException
                Finally
                    objSQLConnection.Close()
                End Try

            Case "SQLite"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objSQLiteConnection As New SQLite.SQLiteConnection(strConnString)
                Dim objSQLite As New SQLite.SQLiteCommand
                Try
                    objSQLiteConnection.Open()
                    With objSQLite
                        .Connection = objSQLiteConnection
                        ' Same 120-second limit as the SQLEXPRESS branch.
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_CASC_PRODUCT_CODE_LINK_HS ( Inhouse_Short_Code, CASC_Product_Code, " & _
                                       "CASC_Product_Quantity, CASC_Product_UOM, Description_1, Time_Stamp,Import_Indicator," & _
                                        "IM_Control_Departement,IM_CD_Description," & _
                                        "Export_Indicator,EX_Control_Departement,EX_CD_Description," & _
                                        "Transhipment_Indicator,TP_Control_Departement,TP_CD_Description, ReleaseNumber, ReleaseDate, " & _
 "PreviousReleaseNumber, PreviousReleaseDate, ReferenceID,EffectiveDate,ExpiryDate ) VALUES " & _
                                         "( @Inhouse_Short_Code, " & _
                                       "@CASC_Product_Code, @CASC_Product_Quantity, @CASC_Product_UOM, @Description_1, @Time_Stamp," & _
                                        "@Import_Indicator,@IM_Control_Departement,@IM_CD_Description," & _
                                        "@Export_Indicator,@EX_Control_Departement,@EX_CD_Description," & _
                                        "@Transhipment_Indicator,@TP_Control_Departement,@TP_CD_Description, @ReleaseNumber, @ReleaseDate," & _
  " @PreviousReleaseNumber, @PreviousReleaseDate, @ReferenceID,@EffectiveDate,@ExpiryDate )"

                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                        .Parameters.AddWithValue("@CASC_Product_Quantity", CASCProductQuantity)
                        .Parameters.AddWithValue("@CASC_Product_UOM", CASCProductUOM)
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
                        ' Same MinDate substitution as the SQLEXPRESS branch. Both branches have
                        ' to keep it in step, or the two databases will store "no date"
                        ' differently.
                        If ReleaseDate = Nothing Or ReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@ReleaseDate", CalnoRix.Utilities.CalnoRixConstant.MinDate())
                        Else
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))
                        End If
                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
                        If PreviousReleaseDate = Nothing Or PreviousReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRix.Utilities.CalnoRixConstant.MinDate())
                        Else
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))
                        End If
                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)

                        If EffectiveDate = Nothing Or EffectiveDate = CalnoRix.Utilities.CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@EffectiveDate", CalnoRix.Utilities.CalnoRixConstant.MinDate())
                        Else
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                        End If

                        If ExpiryDate = Nothing Or ExpiryDate = CalnoRix.Utilities.CalnoRixConstant.MinDate() Then
                            .Parameters.AddWithValue("@ExpiryDate", CalnoRix.Utilities.CalnoRixConstant.MinDate())
                        Else
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                        End If

                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    objSQLite = Nothing
                    objSQLiteConnection.Close()
                Catch objException As SQLite.SQLiteException
                    ' Shown as a duplicate code or with its own message, logged and rethrown.
                    DCDatabase.ShowSQLiteSaveError(objException, strCASCProductCode & "  has already been added. Please use different CASC Product Code.", "CASC Product Code", "Save CASC Product Code")
                    Throw
                Catch objException As Exception
                    Throw objException
                Finally
                    objSQLiteConnection.Close()
                End Try

            Case Else
                ' Reached when the configured type is none of the three names. No row is written
                ' and no exception is raised, so the caller sees a normal return.
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub


End Class
