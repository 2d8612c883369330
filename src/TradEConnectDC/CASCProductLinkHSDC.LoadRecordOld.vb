Imports TradEConnectShared.Constants
Imports TradEConnectShared.Structures
Imports TradEConnectShared.Messages
Imports TradEConnectShared.Enumerations
Imports TradEConnectShared.Interfaces
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite
Imports Business.Rules.Base.Attributes
Imports CalnoRix.Utilities

Partial Public Class CASCProductLinkHSDC
    Inherits MarshalByRefObject
    Implements ICASCProductLinkHS


#Region " Properties "

#End Region

#Region " Functions "
    ''' <summary>
    ''' Loads one link row by in-house short code and CASC product code from whichever database type
    ''' the registry names. When no row matches, or a SQL Server or SQLite error was handled below,
    ''' every field keeps its default, including the two key fields.
    ''' </summary>
    Public Function LoadRecordOld(ByVal strInhouseShortCode As String, ByVal strCASCProductCode As String) As structCASCProductLinkHS Implements ICASCProductLinkHS.LoadRecordOld
        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        'If nothing found, return structure for "empty" record with the PK values supplied.
        Dim structDefaultOnly As New structCASCProductLinkHS
        Dim ds As DataSet = New DataSet
        Select Case strDatabaseType

            Case "MySQL"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnMySQL As MySqlConnection = New MySqlConnection(strConn)
                Dim cmd As New MySqlCommand
                Dim da As New MySqlDataAdapter(cmd)

                ' Errors in this branch are not handled here and always propagate to the caller.
                Try
                    cnMySQL.Open()

                    With cmd
                        .Connection = cnMySQL
                        ' Connector/NET binds parameters by the ?name prefix, unlike the @name
                        ' form used by the other two branches.
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_AHTN2017 WHERE (Inhouse_Short_Code = ?Inhouse_Short_Code AND CASC_Product_Code = ?CASC_Product_Code)"
                        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.Add("?CASC_Product_Code", strCASCProductCode)
                    End With

                    da.Fill(ds)
                    cmd = Nothing
                    cnMySQL.Close()
                Catch ex As Data.SqlClient.SqlException
                    Throw ex
                Catch ex As Exception
                    Throw ex
                Finally
                    cnMySQL.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnSQL As SqlConnection = New SqlConnection(strConn)
                Dim cmd As New SqlCommand
                Dim da As New SqlDataAdapter(cmd)

                Try
                    cnSQL.Open()

                    With cmd
                        .Connection = cnSQL
                        ' Seconds to wait before the query is abandoned.
                        .CommandTimeout = 120
                        ' NOLOCK reads without taking shared locks, so the row may reflect
                        ' uncommitted changes from other sessions.
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_AHTN2017 WITH(NOLOCK) WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND CASC_Product_Code = @CASC_Product_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                    End With

                    da.Fill(ds)
                    cmd = Nothing
                    cnSQL.Close()

                Catch ex As Data.SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' The message text is looked up by the SQL Server error number; an empty
                    ' result falls back to the general message below.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        Call MessageBox.Show("CASC Product Code Link HS - Database SQL General Error.  Error has been logged.", "Load CASC Product Code Link HS")
                    Else
                        Call MessageBox.Show("CASC Product Code Link HS - " & mstrErrorMessage, "Load CASC Product Code Link HS")
                    End If

                    ' The local log entry is written only for administrators, while the database
                    ' log below is written for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    Call ErrorDatabase.LogException(ex)

                Catch ex As Exception
                    Throw ex
                Finally
                    cnSQL.Close()
                End Try

            Case "SQLite"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnSQLite As SQLiteConnection = New SQLiteConnection(strConn)
                Dim cmd As New SQLiteCommand
                Dim da As New SQLiteDataAdapter(cmd)

                Try
                    cnSQLite.Open()

                    With cmd
                        .Connection = cnSQLite
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CASC_PRODUCT_CODE_LINK_HS_AHTN2017 WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND CASC_Product_Code = @CASC_Product_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
                    End With

                    da.Fill(ds)
                    cmd = Nothing
                    cnSQLite.Close()

                Catch ex As SQLiteException
                    Call MessageBox.Show("CASC Product Code Link HS - " & ex.Message, "Load CASC Product Code Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        Call CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    Call ErrorDatabase.LogException(ex)

                Catch ex As Exception
                    Throw ex
                Finally
                    cnSQLite.Close()
                End Try

            ' An unrecognised database type only shows a prompt, and the method goes on to return
            ' the default structure.
            Case Else
                Call MessageBox.Show("Please check configuration.")

        End Select

        ' Only the first row is read, and nothing is copied when the query failed or matched
        ' nothing.
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 Then
            With ds.Tables(0).Rows(0)
                ' Convert.ToString turns a DBNull column into an empty string, so the Trim calls
                ' on text columns do not fail on NULL.
                structDefaultOnly.InhouseShortCode = Convert.ToString(.Item("Inhouse_Short_Code")).Trim
                structDefaultOnly.CASCProductCode = Convert.ToString(.Item("CASC_Product_Code")).Trim
                If IsDBNull(.Item("CASC_Product_Quantity")) Then
                    structDefaultOnly.CASCProductQuantity = 0
                Else
                    structDefaultOnly.CASCProductQuantity = Convert.ToDouble(.Item("CASC_Product_Quantity"))
                End If
                structDefaultOnly.CASCProductUOM = Convert.ToString(.Item("CASC_Product_UOM")).Trim
                structDefaultOnly.Description1 = Convert.ToString(.Item("Description_1")).Trim
                ' A NULL indicator is read as False, so a missing flag is treated as not applying.
                If IsDBNull(.Item("Import_Indicator")) Then
                    structDefaultOnly.ImportIndicator = False
                Else
                    structDefaultOnly.ImportIndicator = Convert.ToBoolean(.Item("Import_Indicator"))
                End If
                If IsDBNull(.Item("Export_Indicator")) Then
                    structDefaultOnly.ExportIndicator = False
                Else
                    structDefaultOnly.ExportIndicator = Convert.ToBoolean(.Item("Export_Indicator"))
                End If
                If IsDBNull(.Item("Transhipment_Indicator")) Then
                    structDefaultOnly.TranshipmentIndicator = False
                Else
                    structDefaultOnly.TranshipmentIndicator = Convert.ToBoolean(.Item("Transhipment_Indicator"))
                End If
                structDefaultOnly.ImportControlDepartement = Convert.ToString(.Item("IM_Control_Departement")).Trim
                structDefaultOnly.ExportControlDepartement = Convert.ToString(.Item("EX_Control_Departement")).Trim
                structDefaultOnly.TranshipmentControlDepartement = Convert.ToString(.Item("TP_Control_Departement")).Trim
                structDefaultOnly.ImportCDDescription = Convert.ToString(.Item("IM_CD_Description")).Trim
                structDefaultOnly.ExportCDDescription = Convert.ToString(.Item("EX_CD_Description")).Trim
                structDefaultOnly.TranshipmentCDDescription = Convert.ToString(.Item("TP_CD_Description")).Trim
                structDefaultOnly.ReleaseNumber = Convert.ToString(.Item("ReleaseNumber")).Trim
                ' NULL dates become CalnoRixConstant.MinDate() rather than DateTime's default, so
                ' callers should test against that value for "no date".
                If IsDBNull(.Item("ReleaseDate")) Then
                    structDefaultOnly.ReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    structDefaultOnly.ReleaseDate = Convert.ToDateTime(.Item("ReleaseDate"))
                End If
                structDefaultOnly.PreviousReleaseNumber = Convert.ToString(.Item("PreviousReleaseNumber")).Trim
                If IsDBNull(.Item("PreviousReleaseDate")) Then
                    structDefaultOnly.PreviousReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    structDefaultOnly.PreviousReleaseDate = Convert.ToDateTime(.Item("PreviousReleaseDate"))
                End If
                structDefaultOnly.ReferenceID = Convert.ToString(.Item("ReferenceID")).Trim
                If IsDBNull(.Item("EffectiveDate")) Then
                    structDefaultOnly.EffectiveDate = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    structDefaultOnly.EffectiveDate = Convert.ToDateTime(.Item("EffectiveDate"))
                End If
                If IsDBNull(.Item("ExpiryDate")) Then
                    structDefaultOnly.ExpiryDate = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    structDefaultOnly.ExpiryDate = Convert.ToDateTime(.Item("ExpiryDate"))
                End If
                If IsDBNull(.Item("Time_Stamp")) Then
                    structDefaultOnly.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate()
                Else
                    structDefaultOnly.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        ds = Nothing

        Return structDefaultOnly

    End Function
#End Region

End Class
