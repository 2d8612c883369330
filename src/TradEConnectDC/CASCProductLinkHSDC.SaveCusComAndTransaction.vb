Option Explicit On
Option Strict On

Imports TradEConnectShared.Structures
Imports TradEConnectShared.Interfaces
Imports System.Data.SqlClient
Imports CalnoRix.Utilities
Imports MySql.Data.MySqlClient
Imports Business.Rules.Base.Attributes
Imports System.Data.SQLite
Imports System.Windows.Forms

Partial Public Class CASCProductLinkHSDC
  Inherits System.MarshalByRefObject
  Implements ICASCProductLinkHS

  'ReleaseNumber

  'ReleaseDate

  'PreviousReleaseNumber

  'PreviousReleaseDate

  'ReferenceID

  'EffectiveDate 

  'ExpiryDate

  'OperationCode

  ''' <summary>
  ''' Writes one row to the staging table TTEC_CASC_PRODUCT_CODE_LINK_HS_TEMP on a connection it
  ''' opens itself, outside any caller transaction. The database type comes from CalnoRixRegReader,
  ''' and only "SQLEXPRESS" and "SQLite" insert anything.
  ''' </summary>
  Public Sub SaveCusCom(ByVal sCASCProductLinkHS As structCASCProductLinkHSTemp, ByVal strInhouseShortCode As String, ByVal strCASCProductCode As String) Implements ICASCProductLinkHS.SaveCusCom
    Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
    ' Both code arguments are overwritten here from the structure, so the values the caller passed
    ' for them are never used. The insert always takes both codes from sCASCProductLinkHS.
    strInhouseShortCode = sCASCProductLinkHS.InhouseShortCode
    strCASCProductCode = sCASCProductLinkHS.CASCProductCode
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
    OperationCode = sCASCProductLinkHS.OperationCode

    Select Case strDatabaseType
      Case "SQLEXPRESS"
        Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
        Dim sqlConn As New SqlConnection(strConnString)
        Dim sqlCmd As New SqlCommand
        ' Exceptions from opening the connection or running the insert are caught below,
        ' logged and passed on to the caller.
        Try
          sqlConn.Open()
          With sqlCmd
            .Connection = sqlConn
            ' CommandTimeout is in seconds, so this insert is allowed up to 120 seconds.
            .CommandTimeout = 120
            ' Parameters are bound by name, so the order of the AddWithValue calls below need not
            ' follow the column list.
            .CommandText = "INSERT INTO TTEC_CASC_PRODUCT_CODE_LINK_HS_TEMP ( Inhouse_Short_Code, CASC_Product_Code, CASC_Product_Quantity, CASC_Product_UOM, Description_1, Time_Stamp,Import_Indicator,IM_Control_Departement,IM_CD_Description,Export_Indicator,EX_Control_Departement,EX_CD_Description,Transhipment_Indicator,TP_Control_Departement,TP_CD_Description, ReleaseNumber, ReleaseDate, PreviousReleaseNumber, PreviousReleaseDate, ReferenceID, EffectiveDate, ExpiryDate,OperationCode) VALUES ( @Inhouse_Short_Code, @CASC_Product_Code, @CASC_Product_Quantity, @CASC_Product_UOM, @Description_1, @Time_Stamp,@Import_Indicator,@IM_Control_Departement,@IM_CD_Description,@Export_Indicator,@EX_Control_Departement,@EX_CD_Description,@Transhipment_Indicator,@TP_Control_Departement,@TP_CD_Description, @ReleaseNumber, @ReleaseDate,@PreviousReleaseNumber,@PreviousReleaseDate,@ReferenceID,@EffectiveDate,@ExpiryDate,@OperationCode )"
            .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
            .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
            .Parameters.AddWithValue("@CASC_Product_Quantity", CASCProductQuantity)
            .Parameters.AddWithValue("@CASC_Product_UOM", CASCProductUOM)
            .Parameters.AddWithValue("@Description_1", If(Description1, ""))
            ' Indicators are sent as the integers 1 or 0 rather than as Boolean, so the column
            ' gets the same value on every provider.
            If ImportIndicator Then
              .Parameters.AddWithValue("@Import_Indicator", 1)
            Else
              .Parameters.AddWithValue("@Import_Indicator", 0)
            End If
            .Parameters.AddWithValue("@IM_Control_Departement", If(ImportControlDepartement, ""))
            .Parameters.AddWithValue("@IM_CD_Description", ImportCDDescription)
            If ExportIndicator Then
              .Parameters.AddWithValue("@Export_Indicator", 1)
            Else
              .Parameters.AddWithValue("@Export_Indicator", 0)
            End If
            .Parameters.AddWithValue("@EX_Control_Departement", If(ExportControlDepartement, ""))
            .Parameters.AddWithValue("@EX_CD_Description", ExportCDDescription)
            If TranshipmentIndicator Then
              .Parameters.AddWithValue("@Transhipment_Indicator", 1)
            Else
              .Parameters.AddWithValue("@Transhipment_Indicator", 0)
            End If
            .Parameters.AddWithValue("@TP_Control_Departement", If(TranshipmentControlDepartement, ""))
            .Parameters.AddWithValue("@TP_CD_Description", TranshipmentCDDescription)
            .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)
            ' An unset Date field holds DateTime.MinValue and is written as
            ' CalnoRixConstant.MinDate() instead, so every missing date reaches the table as that
            ' one value. The other three dates below follow the same rule.
            If ReleaseDate = DateTime.MinValue Then
              .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate())
            Else
              .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))
            End If
            .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
            If PreviousReleaseDate = DateTime.MinValue Then
              .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate())
            Else
              .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))
            End If
            .Parameters.AddWithValue("@ReferenceID", ReferenceID)
            If EffectiveDate = DateTime.MinValue Then
              .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate())
            Else
              .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
            End If
            If ExpiryDate = DateTime.MinValue Then
              .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate())
            Else
              .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
            End If
            .Parameters.AddWithValue("@OperationCode", OperationCode)
            ' Time_Stamp is always the moment of this insert, not a value taken from the
            ' structure.
            .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
            .ExecuteNonQuery()
          End With
          sqlCmd = Nothing
          sqlConn.Close()
        Catch ex As SqlException
          ErrorDatabase.LogException(ex)
          Throw
        Catch ex As Exception
          ErrorDatabase.LogException(ex)
          Throw
        Finally
          sqlConn.Dispose()
        End Try
      Case "SQLite"
        Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
        Dim liteConn As New SQLiteConnection(strConnString)
        Dim liteCmd As New SQLiteCommand
        ' This branch logs errors and passes them on in the same way as the SQL Server branch.
        Try
          liteConn.Open()
          With liteCmd
            .Connection = liteConn
            .CommandTimeout = 120
            ' This uses the same columns and date and indicator rules as the SQL Server branch, so
            ' keep the two in step when a column changes.
            .CommandText = "INSERT INTO TTEC_CASC_PRODUCT_CODE_LINK_HS_TEMP ( Inhouse_Short_Code, CASC_Product_Code, CASC_Product_Quantity, CASC_Product_UOM, Description_1, Time_Stamp,Import_Indicator,IM_Control_Departement,IM_CD_Description,Export_Indicator,EX_Control_Departement,EX_CD_Description,Transhipment_Indicator,TP_Control_Departement,TP_CD_Description, ReleaseNumber, ReleaseDate, PreviousReleaseNumber, PreviousReleaseDate, ReferenceID,EffectiveDate,ExpiryDate,OperationCode ) VALUES ( @Inhouse_Short_Code, @CASC_Product_Code, @CASC_Product_Quantity, @CASC_Product_UOM, @Description_1, @Time_Stamp,@Import_Indicator,@IM_Control_Departement,@IM_CD_Description,@Export_Indicator,@EX_Control_Departement,@EX_CD_Description,@Transhipment_Indicator,@TP_Control_Departement,@TP_CD_Description, @ReleaseNumber, @ReleaseDate, @PreviousReleaseNumber, @PreviousReleaseDate, @ReferenceID,@EffectiveDate,@ExpiryDate,@OperationCode )"
            .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
            .Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)
            .Parameters.AddWithValue("@CASC_Product_Quantity", CASCProductQuantity)
            .Parameters.AddWithValue("@CASC_Product_UOM", CASCProductUOM)
            .Parameters.AddWithValue("@Description_1", Description1)
            If ImportIndicator Then
              .Parameters.AddWithValue("@Import_Indicator", 1)
            Else
              .Parameters.AddWithValue("@Import_Indicator", 0)
            End If
            .Parameters.AddWithValue("@IM_Control_Departement", ImportControlDepartement)
            .Parameters.AddWithValue("@IM_CD_Description", ImportCDDescription)
            If ExportIndicator Then
              .Parameters.AddWithValue("@Export_Indicator", 1)
            Else
              .Parameters.AddWithValue("@Export_Indicator", 0)
            End If
            .Parameters.AddWithValue("@EX_Control_Departement", ExportControlDepartement)
            .Parameters.AddWithValue("@EX_CD_Description", ExportCDDescription)
            If TranshipmentIndicator Then
              .Parameters.AddWithValue("@Transhipment_Indicator", 1)
            Else
              .Parameters.AddWithValue("@Transhipment_Indicator", 0)
            End If
            .Parameters.AddWithValue("@TP_Control_Departement", TranshipmentControlDepartement)
            .Parameters.AddWithValue("@TP_CD_Description", TranshipmentCDDescription)
            .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)
            If ReleaseDate = DateTime.MinValue Then
              .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate())
            Else
              .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))
            End If
            .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
            If PreviousReleaseDate = DateTime.MinValue Then
              .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate())
            Else
              .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))
            End If
            .Parameters.AddWithValue("@ReferenceID", ReferenceID)
            If EffectiveDate = DateTime.MinValue Then
              .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate())
            Else
              .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
            End If
            If ExpiryDate = DateTime.MinValue Then
              .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate())
            Else
              .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
            End If
            .Parameters.AddWithValue("@OperationCode", OperationCode)
            .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
            .ExecuteNonQuery()
          End With
          liteCmd = Nothing
          liteConn.Close()
        Catch ex As SQLiteException
          ErrorDatabase.LogException(ex)
          Throw
        Catch ex As Exception
          ErrorDatabase.LogException(ex)
          Throw
        Finally
          liteConn.Dispose()
        End Try
      ' Any other database type, MySQL included, inserts nothing. The user sees this message and
      ' the method returns normally.
      Case Else
        MessageBox.Show("Please check configuration.")
    End Select
  End Sub

  ''' <summary>
  ''' MySQL save into the main table inside the caller's transaction. Only the six columns in the
  ''' statement are written. The indicators, control departments, descriptions, release data and
  ''' reference ID are copied into fields but not inserted.
  ''' </summary>
  <CLSCompliant(False)> _
  Public Sub Save(ByVal tr As MySqlTransaction, ByVal sCASCProductLinkHS As structCASCProductLinkHS, ByVal strInhouseShortCode As String) Implements ICASCProductLinkHS.Save
    Dim cmd As New MySqlCommand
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
    ' TimeStamp is copied from the structure, but the insert below writes DateTime.Now.
    TimeStamp = sCASCProductLinkHS.TimeStamp
    Try
      With cmd
        ' The command borrows the transaction's connection and must carry tr as its Transaction so
        ' the insert commits or rolls back with the caller's other work.
        .Connection = tr.Connection
        .Transaction = tr
        ' These parameter names use the ? prefix to match the placeholders in this statement.
        .CommandText = "INSERT INTO TTEC_CASC_PRODUCT_CODE_LINK_HS ( Inhouse_Short_Code, CASC_Product_Code, CASC_Product_Quantity, CASC_Product_UOM, Description_1, Time_Stamp) VALUES ( ?Inhouse_Short_Code, ?CASC_Product_Code, ?CASC_Product_Quantity, ?CASC_Product_UOM, ?Description_1, ?Time_Stamp)"
        .Parameters.Add("?Inhouse_Short_Code", strInhouseShortCode)
        .Parameters.Add("?CASC_Product_Code", CASCProductCode)
        .Parameters.Add("?CASC_Product_Quantity", CASCProductQuantity)
        .Parameters.Add("?CASC_Product_UOM", CASCProductUOM)
        .Parameters.Add("?Description_1", Description1)
        .Parameters.Add("?Time_Stamp", DateTime.Now)
        .ExecuteNonQuery()
      End With
      cmd = Nothing
    Catch ex As MySqlException
      ' Administrators also get an event log entry, while ErrorDatabase logs the exception for
      ' every user. The exception is then rethrown, so the caller rolls back tr.
      If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
      ErrorDatabase.LogException(ex)
      Throw
    Catch ex As Exception
      ' Any other exception propagates, and tr is left for the caller to commit or roll back.
      Throw ex
    End Try
  End Sub

  ''' <summary>
  ''' SQL Server save into the main table inside the caller's transaction. SqlClient refuses to run
  ''' a command on a connection with a pending transaction unless the command's Transaction is set
  ''' to it, so both settings below are required. OperationCode is copied on the staging path but is
  ''' not written here.
  ''' </summary>
  <CLSCompliant(False)> _
  Public Sub Save(ByVal tr As SqlTransaction, ByVal sCASCProductLinkHS As structCASCProductLinkHS, ByVal strInhouseShortCode As String) Implements ICASCProductLinkHS.Save
    Dim cmd As New SqlCommand
    InhouseShortCode = sCASCProductLinkHS.InhouseShortCode
    CASCProductCode = sCASCProductLinkHS.CASCProductCode
    CASCProductQuantity = sCASCProductLinkHS.CASCProductQuantity
    CASCProductUOM = sCASCProductLinkHS.CASCProductUOM
    Description1 = sCASCProductLinkHS.Description1
    ImportIndicator = sCASCProductLinkHS.ImportIndicator
    ImportControlDepartement = sCASCProductLinkHS.ImportControlDepartement
    ImportCDDescription = sCASCProductLinkHS.ImportCDDescription
    ExportIndicator = sCASCProductLinkHS.ExportIndicator
    ExportControlDepartement = sCASCProductLinkHS.ExportControlDepartement
    ExportCDDescription = sCASCProductLinkHS.ExportCDDescription
    TranshipmentIndicator = sCASCProductLinkHS.TranshipmentIndicator
    TranshipmentControlDepartement = sCASCProductLinkHS.TranshipmentControlDepartement
    TranshipmentCDDescription = sCASCProductLinkHS.TranshipmentCDDescription
    ReleaseNumber = sCASCProductLinkHS.ReleaseNumber
    ReleaseDate = sCASCProductLinkHS.ReleaseDate
    PreviousReleaseNumber = sCASCProductLinkHS.PreviousReleaseNumber
    PreviousReleaseDate = sCASCProductLinkHS.PreviousReleaseDate
    ReferenceID = sCASCProductLinkHS.ReferenceID
    EffectiveDate = sCASCProductLinkHS.EffectiveDate
    ExpiryDate = sCASCProductLinkHS.ExpiryDate
    Try
      With cmd
        .Connection = tr.Connection
        .Transaction = tr
        .CommandText = "INSERT INTO TTEC_CASC_PRODUCT_CODE_LINK_HS ( Inhouse_Short_Code, CASC_Product_Code, CASC_Product_Quantity, CASC_Product_UOM, Description_1, Time_Stamp, Import_Indicator, IM_Control_Departement, IM_CD_Description, Export_Indicator, EX_Control_Departement, EX_CD_Description, Transhipment_Indicator, TP_Control_Departement, TP_CD_Description, ReleaseNumber, ReleaseDate, PreviousReleaseNumber, PreviousReleaseDate, ReferenceID, EffectiveDate, ExpiryDate) VALUES ( @Inhouse_Short_Code, @CASC_Product_Code, @CASC_Product_Quantity, @CASC_Product_UOM, @Description_1,@Time_Stamp, @Import_Indicator, @IM_Control_Departement, @IM_CD_Description, @Export_Indicator, @EX_Control_Departement, @EX_CD_Description, @Transhipment_Indicator, @TP_Control_Departement, @TP_CD_Description, @ReleaseNumber, @ReleaseDate, @PreviousReleaseNumber, @PreviousReleaseDate, @ReferenceID, @EffectiveDate, @ExpiryDate)"
        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
        .Parameters.AddWithValue("@CASC_Product_Code", CASCProductCode)
        .Parameters.AddWithValue("@CASC_Product_Quantity", CASCProductQuantity)
        .Parameters.AddWithValue("@CASC_Product_UOM", CASCProductUOM)
        ' SqlClient treats a parameter whose value is Nothing as not supplied, and the insert then
        ' fails. A missing description is therefore sent as an empty string.
        If Not IsNothing(Description1) Then
          .Parameters.AddWithValue("@Description_1", Description1)
        Else
          .Parameters.AddWithValue("@Description_1", "")
        End If
        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
        If ImportIndicator Then
          .Parameters.AddWithValue("@Import_Indicator", 1)
        Else
          .Parameters.AddWithValue("@Import_Indicator", 0)
        End If
        .Parameters.AddWithValue("@IM_Control_Departement", ImportControlDepartement)
        .Parameters.AddWithValue("@IM_CD_Description", ImportCDDescription)
        If ExportIndicator Then
          .Parameters.AddWithValue("@Export_Indicator", 1)
        Else
          .Parameters.AddWithValue("@Export_Indicator", 0)
        End If
        .Parameters.AddWithValue("@EX_Control_Departement", ExportControlDepartement)
        .Parameters.AddWithValue("@EX_CD_Description", ExportCDDescription)
        If TranshipmentIndicator Then
          .Parameters.AddWithValue("@Transhipment_Indicator", 1)
        Else
          .Parameters.AddWithValue("@Transhipment_Indicator", 0)
        End If
        .Parameters.AddWithValue("@TP_Control_Departement", TranshipmentControlDepartement)
        .Parameters.AddWithValue("@TP_CD_Description", TranshipmentCDDescription)
        .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)
        ' Here both DateTime.MinValue and MinDate() itself count as unset and are written as
        ' MinDate(). Any other date passes through unchanged, and the three dates below follow the
        ' same rule.
        If ReleaseDate = DateTime.MinValue Or ReleaseDate = CalnoRixConstant.MinDate() Then
          .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate())
        Else
          .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))
        End If
        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
        If PreviousReleaseDate = DateTime.MinValue Or PreviousReleaseDate = CalnoRixConstant.MinDate() Then
          .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate())
        Else
          .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))
        End If
        .Parameters.AddWithValue("@ReferenceID", ReferenceID)
        If EffectiveDate = DateTime.MinValue Or EffectiveDate = CalnoRixConstant.MinDate() Then
          .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate())
        Else
          .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
        End If
        If ExpiryDate = DateTime.MinValue Or ExpiryDate = CalnoRixConstant.MinDate() Then
          .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate())
        Else
          .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
        End If
        .ExecuteNonQuery()
      End With
      cmd = Nothing
    Catch ex As SqlException
      ' The error is logged and rethrown. The caller shows it and rolls back tr.
      If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
      ErrorDatabase.LogException(ex)
      Throw
    Catch ex As Exception
      ' Non-SQL exceptions propagate, and rolling back tr is left to the caller.
      Throw ex
    End Try
  End Sub
End Class
