Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports TradEConnectShared.Structures
Imports TradEConnectShared.Interfaces
Imports CalnoRix.Utilities
Imports Business.Rules.Base.Attributes


Partial Public Class CustomsProcedureCodeLinkHSDC
INHERITS MarshalByRefObject
Implements ICustomsProcedureCodeLinkHS

#Region "Property Declarations"

#End Region
    ''' <summary>
    ''' Returns one row per distinct short code, procedure code, additional code and description
    ''' whose procedure code starts with strCPCCode, ordered by short code.
    ''' </summary>
    Public Function LoadCustomsProcedureCode(ByVal strCPCCode As String) As DataSet Implements ICustomsProcedureCodeLinkHS.LoadCustomsProcedureCode
        ' Only "SQLEXPRESS" and "SQLite" select a database. Any other configured value shows a
        ' prompt instead of querying.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim dstData As DataSet = New DataSet

        Select Case (strDatabaseType)
            Case "SQLEXPRESS"
                Dim sqlConnection As SqlConnection
                Dim sqlCommand As SqlCommand
                Dim sqlAdapter As SqlDataAdapter
                Dim strConnString As String
                Dim sqlEx As SqlException
                Dim ex As Exception

                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                sqlConnection = New SqlConnection(strConnString)
                sqlCommand = New SqlCommand()
                sqlAdapter = New SqlDataAdapter(sqlCommand)

                Try

                    sqlConnection.Open()
                    With sqlCommand
                        .Connection = sqlConnection
                        ' A query may run for up to 120 seconds before it times out.
                        .CommandTimeout = 120

                        ' Each list entry joins short code, procedure code, additional code and
                        ' description with '|', for example "AB|4000000|C01|Import". Under default
                        ' settings, if any of the four columns is null the whole entry is null.
                        .CommandText = "SELECT Inhouse_Short_Code + '|' + CustomsProcedureCode + '|' + AdditionalProcedureCode + '|' + Description as CustomsProcedureShortCode_List,CustomsProcedureCode "
                        ' NOLOCK reads without waiting on locks, so rows from a save that has not
                        ' yet committed can appear.
                        .CommandText += "FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS WITH(NOLOCK) "
                        .CommandText += "WHERE CustomsProcedureCode like @CustomsProcedureCode "
                        ' GROUP BY collapses rows that repeat the same four values into one list
                        ' entry.
                        .CommandText += "GROUP BY Inhouse_Short_Code,CustomsProcedureCode,AdditionalProcedureCode,Description "
                        .CommandText += "ORDER BY Inhouse_Short_Code ASC"
                        ' This is a prefix match: "40" becomes "40%" and matches every code
                        ' starting with 40. An empty string matches all rows, and a % or _ inside
                        ' the argument also acts as a wildcard.
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCPCCode & "%")

                        sqlAdapter.Fill(dstData)
                        sqlCommand = Nothing
                    End With
                    sqlConnection.Close()
                Catch sqlEx
                    ' Cleared first so that, if the lookup throws, no earlier message remains in
                    ' the field.
                    mstrErrorMessage = ""
                    ' The SQL Server error number is looked up for a readable message. An empty
                    ' result falls back to the general notice below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlEx.Number.ToString())

                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("CustomsProcedureCode Link HS - Database SQL General Error.  Error has been logged.", "Load CustomsProcedureCode Link HS")
                    Else
                        MessageBox.Show("CustomsProcedureCode Link HS - " & mstrErrorMessage, "Load CustomsProcedureCode Link HS")
                    End If

                    ' This log runs only for administrators. ErrorDatabase.LogException below
                    ' records every database error regardless of role.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If

                    ErrorDatabase.LogException(sqlEx)
                Catch ex
                    ' Errors other than database errors are not shown to the user and are passed
                    ' on to the caller.
                    Throw ex
                Finally
                    sqlConnection.Close()
                End Try

            Case "SQLite"

                Dim sqlLiteConnection As SQLiteConnection
                Dim sqlLiteCommand As SQLiteCommand
                Dim sqlLiteAdapter As SQLiteDataAdapter
                Dim strConnString As String
                Dim sqlLiteEx As SQLiteException
                Dim ex As Exception

                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                sqlLiteConnection = New SQLiteConnection(strConnString)
                sqlLiteCommand = New SQLiteCommand()
                sqlLiteAdapter = New SQLiteDataAdapter(sqlLiteCommand)

                Try

                    sqlLiteConnection.Open()

                    With sqlLiteCommand
                        .Connection = sqlLiteConnection
                        .CommandTimeout = 120

                        ' SQLite concatenates with || instead of +, and has no NOLOCK hint.
                        ' Otherwise this query matches the SQL Server one.
                        .CommandText = "SELECT Inhouse_Short_Code || '|' || CustomsProcedureCode || '|' || AdditionalProcedureCode || '|' || Description as CustomsProcedureShortCode_List, CustomsProcedureCode "
                        .CommandText += "FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS "
                        .CommandText += "WHERE CustomsProcedureCode like @CustomsProcedureCode "
                        .CommandText += "GROUP BY Inhouse_Short_Code,CustomsProcedureCode,AdditionalProcedureCode,Description "
                        .CommandText += "ORDER BY Inhouse_Short_Code ASC"
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCPCCode & "%")

                        sqlLiteAdapter.Fill(dstData)

                        sqlLiteCommand = Nothing
                    End With
                    sqlLiteConnection.Close()

                Catch sqlLiteEx
                    MessageBox.Show("CustomsProcedureCode Link HS - " & sqlLiteEx.Message, "Load CustomsProcedureCode Link HS")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlLiteEx)
                    End If

                    ErrorDatabase.LogException(sqlLiteEx)
                Catch ex
                    Throw ex
                Finally
                    sqlLiteConnection.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
                ' An unknown database type returns Nothing, while a caught database error returns
                ' the DataSet as the failed Fill left it. Callers must handle both.
                Return Nothing
        End Select

        Return dstData

    End Function
    ''' <summary>
    ''' Loads one record from the temporary link table by short code and procedure code.
    ''' </summary>
    Public Function LoadRecordCusCom(ByVal strInhouseShortCode As String, ByVal strCustomsProcedureCode As String) As structCustomsProcedureCodeLinkHSTemp Implements ICustomsProcedureCodeLinkHS.LoadRecordCusCom
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim dstData As DataSet = New DataSet
        Dim sAdditionalProcedureCode As structCustomsProcedureCodeLinkHSTemp = Nothing
        Select Case (strDatabaseType)
            Case "SQLEXPRESS"
                Dim sqlConnection As SqlConnection
                Dim sqlCommand As SqlCommand
                Dim sqlAdapter As SqlDataAdapter
                Dim strConnString As String
                Dim sqlEx As SqlException
                Dim ex As Exception

                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                sqlConnection = New SqlConnection(strConnString)
                sqlCommand = New SqlCommand()
                sqlAdapter = New SqlDataAdapter(sqlCommand)

                Try

                    sqlConnection.Open()
                    With sqlCommand
                        .Connection = sqlConnection
                        .CommandTimeout = 120

                        ' Reads from the _TEMP table, not the table Save inserts into. Both key
                        ' columns must match exactly; there is no prefix match here.
                        .CommandText = "SELECT * FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS_TEMP WITH(NOLOCK) WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND CustomsProcedureCode = @CustomsProcedureCode)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)

                        sqlAdapter.Fill(dstData)
                        sqlCommand = Nothing
                    End With
                    sqlConnection.Close()
                Catch sqlEx
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlEx.Number.ToString())

                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("CustomsProcedureCode Link HS - Database SQL General Error.  Error has been logged.", "Load CustomsProcedureCode Link HS")
                    Else
                        MessageBox.Show("CustomsProcedureCode Link HS - " & mstrErrorMessage, "Load CustomsProcedureCode Link HS")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlEx)
                    End If

                    ErrorDatabase.LogException(sqlEx)
                Catch ex
                    Throw ex
                Finally
                    sqlConnection.Close()
                End Try

            Case "SQLite"

                Dim sqlLiteConnection As SQLiteConnection
                Dim sqlLiteCommand As SQLiteCommand
                Dim sqlLiteAdapter As SQLiteDataAdapter
                Dim strConnString As String
                Dim sqlLiteEx As SQLiteException
                Dim ex As Exception

                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                sqlLiteConnection = New SQLiteConnection(strConnString)
                sqlLiteCommand = New SQLiteCommand()
                sqlLiteAdapter = New SQLiteDataAdapter(sqlLiteCommand)

                Try

                    sqlLiteConnection.Open()

                    With sqlLiteCommand
                        .Connection = sqlLiteConnection
                        .CommandTimeout = 120

                        .CommandText = "SELECT * FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS_TEMP WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND CustomsProcedureCode = @CustomsProcedureCode)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)

                        sqlLiteAdapter.Fill(dstData)

                        sqlLiteCommand = Nothing
                    End With
                    sqlLiteConnection.Close()

                Catch sqlLiteEx
                    MessageBox.Show("CustomsProcedureCode Link HS - " & sqlLiteEx.Message, "Load CustomsProcedureCode Link HS")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlLiteEx)
                    End If

                    ErrorDatabase.LogException(sqlLiteEx)
                Catch ex
                    Throw ex
                Finally
                    sqlLiteConnection.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' Tables(0) is present only after Fill has run. After a caught database error, or with an
        ' unknown database type, the DataSet has no table, and the initial Nothing value is returned.
        If dstData.Tables.Count > 0 AndAlso dstData.Tables(0).Rows.Count > 0 Then
            ' Only the first matching row is read. With no row, the initial Nothing value is
            ' returned unchanged.
            With dstData.Tables(0).Rows(0)
                ' Only the four key columns are trimmed; the other text columns are returned as
                ' stored. Convert.ToString turns a null column into an empty string.
                sAdditionalProcedureCode.InhouseShortCode = Convert.ToString(.Item("Inhouse_Short_Code")).Trim
                sAdditionalProcedureCode.AdditionalProcedureCode = Convert.ToString(.Item("AdditionalProcedureCode")).Trim
                sAdditionalProcedureCode.CustomsProcedureCode = Convert.ToString(.Item("CustomsProcedureCode")).Trim
                sAdditionalProcedureCode.Description = Convert.ToString(.Item("Description")).Trim
                sAdditionalProcedureCode.ReleaseNumber = Convert.ToString(.Item("ReleaseNumber"))
                If IsDBNull(.Item("ReleaseDate")) Then
                    ' A null date becomes CalnoRixConstant.MinDate, the same value Save writes for a
                    ' missing date. A missing date therefore reads back the same way whichever
                    ' path produced it.
                    sAdditionalProcedureCode.ReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    sAdditionalProcedureCode.ReleaseDate = Convert.ToDateTime(.Item("ReleaseDate"))
                End If
                sAdditionalProcedureCode.PreviousReleaseNumber = Convert.ToString(.Item("PreviousReleaseNumber"))
                If IsDBNull(.Item("PreviousReleaseDate")) Then
                    sAdditionalProcedureCode.PreviousReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    sAdditionalProcedureCode.PreviousReleaseDate = Convert.ToDateTime(.Item("PreviousReleaseDate"))
                End If
                sAdditionalProcedureCode.ReferenceID = Convert.ToString(.Item("ReferenceID"))
                If IsDBNull(.Item("EffectiveDate")) Then
                    sAdditionalProcedureCode.EffectiveDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    sAdditionalProcedureCode.EffectiveDate = Convert.ToDateTime(.Item("EffectiveDate"))
                End If
                If IsDBNull(.Item("ExpiryDate")) Then
                    sAdditionalProcedureCode.ExpiryDate = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    sAdditionalProcedureCode.ExpiryDate = Convert.ToDateTime(.Item("ExpiryDate"))
                End If

                sAdditionalProcedureCode.OperationCode = Convert.ToString(.Item("OperationCode"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    sAdditionalProcedureCode.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    sAdditionalProcedureCode.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))

                End If

            End With
        End If
        dstData = Nothing
        Return sAdditionalProcedureCode
    End Function
    ''' <summary>
    ''' Inserts one header row and then its processing codes in a single transaction. It only
    ''' inserts and never updates an existing row.
    ''' </summary>
    Public Overloads Sub Save(ByVal sCustomsProcedureCodeLinkHS As structCustomsProcedureCodeLinkHS, ByVal strInhouseShortCode As String, ByVal strAdditionalProcedureCode As String, ByVal strCustomsProcedureCode As String) Implements ICustomsProcedureCodeLinkHS.Save
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        ' The short code and procedure code arguments are replaced here by the struct's values, so
        ' the values passed in for them are never used. The additional procedure code is not
        ' replaced: the insert uses its argument, not the struct's field.
        strInhouseShortCode = sCustomsProcedureCodeLinkHS.InhouseShortCode
        strCustomsProcedureCode = sCustomsProcedureCodeLinkHS.CustomsProcedureCode

        InhouseShortCode = sCustomsProcedureCodeLinkHS.InhouseShortCode
        AdditionalProcedureCode = sCustomsProcedureCodeLinkHS.AdditionalProcedureCode
        CustomsProcedureCode = sCustomsProcedureCodeLinkHS.CustomsProcedureCode

        Description = sCustomsProcedureCodeLinkHS.Description

        ReleaseNumber = sCustomsProcedureCodeLinkHS.ReleaseNumber
        ReleaseDate = sCustomsProcedureCodeLinkHS.ReleaseDate
        PreviousReleaseNumber = sCustomsProcedureCodeLinkHS.PreviousReleaseNumber
        PreviousReleaseDate = sCustomsProcedureCodeLinkHS.PreviousReleaseDate
        ReferenceID = sCustomsProcedureCodeLinkHS.ReferenceID
        EffectiveDate = sCustomsProcedureCodeLinkHS.EffectiveDate
        ExpiryDate = sCustomsProcedureCodeLinkHS.ExpiryDate
        CustomsProcessingCodeLinkHS = sCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS

        Select Case (strDatabaseType)

            Case "SQLEXPRESS"
                Dim sqlConnection As SqlConnection
                Dim sqlCommand As SqlCommand
                Dim strConnString As String
                Dim sqlTransaction As SqlTransaction
                Dim i As Integer
                Dim sqlEx As SqlException
                Dim ex As Exception

                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                sqlConnection = New SqlConnection(strConnString)
                sqlTransaction = Nothing
                sqlCommand = New SqlCommand()

                Try
                    sqlConnection.Open()
                    ' The transaction starts before the header insert so that the header row is
                    ' undone if any processing code fails.
                    sqlTransaction = sqlConnection.BeginTransaction()

                    With sqlCommand
                        .Connection = sqlConnection
                        .CommandTimeout = 120
                        .Transaction = sqlTransaction
                        .CommandText = "INSERT INTO TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS ( " & _
                                        "Inhouse_Short_Code, " & _
                                        "AdditionalProcedureCode," & _
                                        "CustomsProcedureCode, " & _
                                        "Description," & _
                                        "Time_Stamp, " & _
                                        "ReleaseNumber, " & _
                                        "ReleaseDate, " & _
                                        "PreviousReleaseNumber, " & _
                                        "PreviousReleaseDate, " & _
                                        "ReferenceID," & _
                                        "EffectiveDate," & _
                                        "ExpiryDate" & _
                                        ") VALUES ( " & _
                                        "@Inhouse_Short_Code, " & _
                                        "@AdditionalProcedureCode," & _
                                        "@CustomsProcedureCode, " & _
                                        "@Description," & _
                                        "@Time_Stamp, " & _
                                        "@ReleaseNumber, " & _
                                        "@ReleaseDate, " & _
                                        "@PreviousReleaseNumber, " & _
                                        "@PreviousReleaseDate, " & _
                                        "@ReferenceID," & _
                                        "@EffectiveDate," & _
                                        "@ExpiryDate" & _
                                        " )"

                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@AdditionalProcedureCode", strAdditionalProcedureCode)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                        .Parameters.AddWithValue("@Description", Description)
                        .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)
                        ' A date that was never set (DateTime.MinValue) and one already holding
                        ' CalnoRixConstant.MinDate are both written as CalnoRixConstant.MinDate. The row
                        ' therefore holds one value for "no date" and never null.
                        If ReleaseDate = DateTime.MinValue Or ReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@ReleaseDate", CalnoRix.Utilities.CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))
                        End If
                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
                        If PreviousReleaseDate = DateTime.MinValue Or PreviousReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRix.Utilities.CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))
                        End If
                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)
                        If EffectiveDate = DateTime.MinValue Or EffectiveDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@EffectiveDate", CalnoRix.Utilities.CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                        End If
                        If ExpiryDate = DateTime.MinValue Or ExpiryDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@ExpiryDate", CalnoRix.Utilities.CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                        End If
                        ' The stored time stamp is the local clock at save time, and the struct's
                        ' TimeStamp is not used. OperationCode is neither copied from the struct
                        ' nor inserted.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                        .ExecuteNonQuery()
                        sqlCommand = Nothing
                    End With

                    ' A null array saves only the header row, and an empty array does the same.
                    If Not (CustomsProcessingCodeLinkHS Is Nothing) Then
                        For i = 0 To CustomsProcessingCodeLinkHS.Length - 1
                            Dim dcCustomsProcessingCodeLinkHS As ICustomsProcessingCodeLinkHS = New CustomsProcessingCodeLinkHSDC()
                            ' Each processing code is saved on the same transaction, so it commits
                            ' or rolls back together with the header row inserted above. Each is
                            ' keyed by the short code and its own SequenceNumber.
                            dcCustomsProcessingCodeLinkHS.Save(sqlTransaction, CustomsProcessingCodeLinkHS(i), strInhouseShortCode, CustomsProcessingCodeLinkHS(i).SequenceNumber)
                            dcCustomsProcessingCodeLinkHS = Nothing
                        Next i

                    End If

                    ' Commit happens only after the header and every processing code have been
                    ' written. An exception before this point leaves none of them saved.
                    sqlTransaction.Commit()
                    sqlTransaction = Nothing
                    i = 0
                    sqlCommand = Nothing
                    sqlConnection.Close()

                Catch sqlEx
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlEx.Number.ToString())

                    If Len(mstrErrorMessage.Trim()) = 0 Then
                        MessageBox.Show("CustomsProcedureCode - Database SQL General Error.  Error has been logged.", "Save CustomsProcedureCode")
                    Else
                        ' Any SQL Server error that has a mapped message is reported as a
                        ' duplicate short code, and the mapped text itself is not shown. An error
                        ' with no mapped message gets the general notice instead.
                        MessageBox.Show(strInhouseShortCode & "  has already been added. Please use different CustomsProcedureCode.", "Save CustomsProcedureCode", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End If

                    ' The error is handled here and not rethrown, so the caller cannot tell from
                    ' this method that the save failed. Unlike the load methods, nothing is
                    ' logged.
                    If sqlTransaction IsNot Nothing Then sqlTransaction.Rollback()
                    sqlTransaction = Nothing

                    sqlConnection.Close()
                Catch ex
                    If sqlTransaction IsNot Nothing Then sqlTransaction.Rollback()
                    sqlTransaction = Nothing
                    sqlConnection.Close()

                    Throw ex
                End Try

            Case "SQLite"
                Dim sqlLiteConnection As SQLiteConnection
                Dim sqlLiteCommand As SQLiteCommand
                Dim strConnString As String
                Dim sqlLiteTransaction As SQLiteTransaction
                Dim j As Integer
                Dim sqlLiteEx As SQLiteException
                Dim ex As Exception

                strConnString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                sqlLiteConnection = New SQLiteConnection(strConnString)
                sqlLiteTransaction = Nothing
                sqlLiteCommand = New SQLiteCommand()

                Try
                    sqlLiteConnection.Open()
                    sqlLiteTransaction = sqlLiteConnection.BeginTransaction()

                    With sqlLiteCommand
                        .Connection = sqlLiteConnection
                        .CommandTimeout = 120
                        .Transaction = sqlLiteTransaction
                        .CommandText = "INSERT INTO TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS ( " & _
                                         "Inhouse_Short_Code, " & _
                                         "AdditionalProcedureCode," & _
                                         "CustomsProcedureCode, " & _
                                         "Description," & _
                                         "Time_Stamp, " & _
                                         "ReleaseNumber, " & _
                                         "ReleaseDate, " & _
                                         "PreviousReleaseNumber, " & _
                                         "PreviousReleaseDate, " & _
                                         "ReferenceID," & _
                                         "EffectiveDate," & _
                                         "ExpiryDate" & _
                                         ") VALUES ( " & _
                                         "@Inhouse_Short_Code, " & _
                                         "@AdditionalProcedureCode," & _
                                         "@CustomsProcedureCode, " & _
                                         "@Description," & _
                                         "@Time_Stamp, " & _
                                         "@ReleaseNumber, " & _
                                         "@ReleaseDate, " & _
                                         "@PreviousReleaseNumber, " & _
                                         "@PreviousReleaseDate, " & _
                                         "@ReferenceID," & _
                                         "@EffectiveDate," & _
                                         "@ExpiryDate" & _
                                         " )"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@AdditionalProcedureCode", strAdditionalProcedureCode)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                        .Parameters.AddWithValue("@Description", Description)
                        .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)
                        If ReleaseDate = DateTime.MinValue Or ReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@ReleaseDate", CalnoRix.Utilities.CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))
                        End If
                        .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
                        If PreviousReleaseDate = DateTime.MinValue Or PreviousReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRix.Utilities.CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))
                        End If
                        .Parameters.AddWithValue("@ReferenceID", ReferenceID)
                        If EffectiveDate = DateTime.MinValue Or EffectiveDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@EffectiveDate", CalnoRix.Utilities.CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                        End If
                        If ExpiryDate = DateTime.MinValue Or ExpiryDate = CalnoRix.Utilities.CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@ExpiryDate", CalnoRix.Utilities.CalnoRixConstant.MinDate)
                        Else
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                        End If
                        .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                        .ExecuteNonQuery()
                        sqlLiteCommand = Nothing
                    End With

                    If Not (CustomsProcessingCodeLinkHS Is Nothing) Then
                        For j = 0 To CustomsProcessingCodeLinkHS.Length - 1
                            Dim dcCustomsProcessingCodeLinkHS As ICustomsProcessingCodeLinkHS = New CustomsProcessingCodeLinkHSDC()
                            dcCustomsProcessingCodeLinkHS.Save(sqlLiteTransaction, CustomsProcessingCodeLinkHS(j), strInhouseShortCode, CustomsProcessingCodeLinkHS(j).SequenceNumber)
                            dcCustomsProcessingCodeLinkHS = Nothing
                        Next j

                    End If

                    sqlLiteTransaction.Commit()
                    sqlLiteTransaction = Nothing
                    j = 0
                    sqlLiteCommand = Nothing
                    sqlLiteConnection.Close()

                Catch sqlLiteEx
                    ' Shown as a duplicate short code or with its own message, logged, not
                    ' rethrown.
                    DCDatabase.ShowSQLiteSaveError(sqlLiteEx, strInhouseShortCode & "  has already been added. Please use different CustomsProcedureCode.", "CustomsProcedureCode", "Save CustomsProcedureCode")
                    If sqlLiteTransaction IsNot Nothing Then sqlLiteTransaction.Rollback()
                    sqlLiteTransaction = Nothing
                    sqlLiteConnection.Close()
                Catch ex
                    If sqlLiteTransaction IsNot Nothing Then sqlLiteTransaction.Rollback()
                    sqlLiteTransaction = Nothing
                    sqlLiteConnection.Close()

                    Throw ex
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

End Class
