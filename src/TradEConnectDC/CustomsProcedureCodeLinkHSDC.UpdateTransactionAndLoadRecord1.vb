Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports Business.Rules.Base.Attributes
Imports TradEConnectShared.Structures
Imports TradEConnectShared.Interfaces
Partial Public Class CustomsProcedureCodeLinkHSDC
    Inherits MarshalByRefObject
    Implements ICustomsProcedureCodeLinkHS

    <CLSCompliant(False)> Public Overloads Sub Update(ByVal tr As SqlClient.SqlTransaction, ByVal sCustomsProcedureCodeLinkHS As TradEConnectShared.Structures.structCustomsProcedureCodeLinkHS, ByRef strInhouseShortCode As String) Implements ICustomsProcedureCodeLinkHS.Update
        Dim com As New SqlClient.SqlCommand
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
        Try
            With com
                .Connection = tr.Connection
                .Transaction = tr
                ' CustomsProcedureCode and AdditionalProcedureCode appear in SET and WHERE with
                ' the same parameters, so they are rewritten with the values they already hold.
                ' Only the other columns can change. If no row matches, zero rows are affected and
                ' no exception is raised.
                .CommandText = "UPDATE TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS " & _
                                                "SET CustomsProcedureCode = @CustomsProcedureCode, " & _
                                                    "AdditionalProcedureCode = @AdditionalProcedureCode, " & _
                                                    "Description = @Description, " & _
                                                    "Time_Stamp = @Time_Stamp, " & _
                                                    "ReleaseNumber = @ReleaseNumber, " & _
                                                    "ReleaseDate = @ReleaseDate, " & _
                                                    "PreviousReleaseNumber = @PreviousReleaseNumber, " & _
                                                    "PreviousReleaseDate = @PreviousReleaseDate, " & _
                                                    "ReferenceID = @ReferenceID, " & _
                                                    "EffectiveDate = @EffectiveDate, " & _
                                                    "ExpiryDate = @ExpiryDate " & _
                                                "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code" & _
                                                " AND AdditionalProcedureCode = @AdditionalProcedureCode" & _
                                                " AND CustomsProcedureCode = @CustomsProcedureCode)"
                ' The row is matched by the strInhouseShortCode argument, not by the
                ' InhouseShortCode field copied from the structure. The same argument keys the
                ' child delete and the child saves.
                .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                .Parameters.AddWithValue("@AdditionalProcedureCode", AdditionalProcedureCode)
                .Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
                .Parameters.AddWithValue("@Description", Description)
                .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)
                ' Date.MinValue and MinDate are both written as MinDate, so an unset date is
                ' always stored as one sentinel value. LoadRecord1 returns that same value for a
                ' NULL column. A DateTime parameter maps to the SQL Server datetime type, whose
                ' range starts in 1753, so Date.MinValue (year 1) could not be sent as it is.
                If ReleaseDate = Date.MinValue Or ReleaseDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate)
                Else
                    .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))
                End If
                .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
                If PreviousReleaseDate = Date.MinValue Or PreviousReleaseDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate)
                Else
                    .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))
                End If
                .Parameters.AddWithValue("@ReferenceID", ReferenceID)
                If EffectiveDate = Date.MinValue Or EffectiveDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate)
                Else
                    .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                End If
                If ExpiryDate = Date.MinValue Or ExpiryDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate)
                Else
                    .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                End If
                ' Set from the local clock at the moment of the update. The TimeStamp in the
                ' structure is never read here.
                .Parameters.AddWithValue("@Time_Stamp", Now)
                .ExecuteNonQuery()
            End With
            Dim objCustomsProcessingCodeLinkHSDC As ICustomsProcessingCodeLinkHS = New CustomsProcessingCodeLinkHSDC
            ' Child rows are replaced, not merged. Every processing-code row under
            ' strInhouseShortCode is deleted, and then the array is saved. The delete is keyed on
            ' the short code alone, so it is not limited to this procedure code. It runs even when
            ' the UPDATE matched no row. Both steps use tr, so the caller's commit or rollback
            ' covers the parent and the children together.
            objCustomsProcessingCodeLinkHSDC.DeleteRecords(tr, strInhouseShortCode)
            objCustomsProcessingCodeLinkHSDC = Nothing
            ' A Nothing array leaves the short code with no child rows after the delete above. A
            ' zero-length array gives the same result.
            If Not CustomsProcessingCodeLinkHS Is Nothing Then
                Dim i As Integer
                For i = 0 To CustomsProcessingCodeLinkHS.Length - 1
                    objCustomsProcessingCodeLinkHSDC = New CustomsProcessingCodeLinkHSDC
                    ' Rows are saved in array order, each with the SequenceNumber it carries, not
                    ' the loop index.
                    objCustomsProcessingCodeLinkHSDC.Save(tr, CustomsProcessingCodeLinkHS(i), strInhouseShortCode, CustomsProcessingCodeLinkHS(i).SequenceNumber)
                    objCustomsProcessingCodeLinkHSDC = Nothing
                Next
            End If
            com = Nothing
        Catch err As SqlClient.SqlException
            mstrErrorMessage = ""
            ' The message is looked up by the SQL Server error number. An empty lookup result
            ' falls back to the generic text.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", err.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("CustomsProcedureCode Link HS - Database SQL General Error.  Error has been logged.", "Update CustomsProcedureCode Link HS")
            Else
                MessageBox.Show("CustomsProcedureCode Link HS - " & mstrErrorMessage, "Update CustomsProcedureCode Link HS")
            End If
            ' The extra prompt-free log is written only for administrators. ErrorDatabase logging
            ' happens for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(err)
            End If
            ErrorDatabase.LogException(err)
            Throw
        Catch err As Exception
            Throw err
        End Try
    End Sub
    ''' <summary>
    ''' SQLite counterpart of the update above. It runs the same statement and does the same child
    ''' replacement; only the error reporting differs.
    ''' </summary>
    <CLSCompliant(False)> Public Overloads Sub Update(ByVal tr As SQLiteTransaction, ByVal sCustomsProcedureCodeLinkHS As TradEConnectShared.Structures.structCustomsProcedureCodeLinkHS, ByRef strInhouseShortCode As String) Implements ICustomsProcedureCodeLinkHS.Update
        Dim com As New SQLiteCommand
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
        Try
            With com
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS " & _
                                                "SET CustomsProcedureCode = @CustomsProcedureCode, " & _
                                                    "AdditionalProcedureCode = @AdditionalProcedureCode, " & _
                                                    "Description = @Description, " & _
                                                    "Time_Stamp = @Time_Stamp, " & _
                                                    "ReleaseNumber = @ReleaseNumber, " & _
                                                    "ReleaseDate = @ReleaseDate, " & _
                                                    "PreviousReleaseNumber = @PreviousReleaseNumber, " & _
                                                    "PreviousReleaseDate = @PreviousReleaseDate, " & _
                                                    "ReferenceID = @ReferenceID, " & _
                                                    "EffectiveDate = @EffectiveDate, " & _
                                                    "ExpiryDate = @ExpiryDate " & _
                                                "WHERE (Inhouse_Short_Code = @Inhouse_Short_Code" & _
                                                " AND AdditionalProcedureCode = @AdditionalProcedureCode" & _
                                                " AND CustomsProcedureCode = @CustomsProcedureCode)"
                .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                .Parameters.AddWithValue("@AdditionalProcedureCode", AdditionalProcedureCode)
                .Parameters.AddWithValue("@CustomsProcedureCode", CustomsProcedureCode)
                .Parameters.AddWithValue("@Description", Description)
                .Parameters.AddWithValue("@ReleaseNumber", ReleaseNumber)
                If ReleaseDate = Date.MinValue Or ReleaseDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate)
                Else
                    .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(ReleaseDate))
                End If
                .Parameters.AddWithValue("@PreviousReleaseNumber", PreviousReleaseNumber)
                If PreviousReleaseDate = Date.MinValue Or PreviousReleaseDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate)
                Else
                    .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(PreviousReleaseDate))
                End If
                .Parameters.AddWithValue("@ReferenceID", ReferenceID)
                If EffectiveDate = Date.MinValue Or EffectiveDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate)
                Else
                    .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(EffectiveDate))
                End If
                If ExpiryDate = Date.MinValue Or ExpiryDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate)
                Else
                    .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(ExpiryDate))
                End If
                .Parameters.AddWithValue("@Time_Stamp", Now)
                .ExecuteNonQuery()
            End With
            Dim objCustomsProcessingCodeLinkHSDC As ICustomsProcessingCodeLinkHS = New CustomsProcessingCodeLinkHSDC
            objCustomsProcessingCodeLinkHSDC.DeleteRecords(tr, strInhouseShortCode)
            objCustomsProcessingCodeLinkHSDC = Nothing
            If Not CustomsProcessingCodeLinkHS Is Nothing Then
                Dim i As Integer
                For i = 0 To CustomsProcessingCodeLinkHS.Length - 1
                    objCustomsProcessingCodeLinkHSDC = New CustomsProcessingCodeLinkHSDC
                    objCustomsProcessingCodeLinkHSDC.Save(tr, CustomsProcessingCodeLinkHS(i), strInhouseShortCode, CustomsProcessingCodeLinkHS(i).SequenceNumber)
                    objCustomsProcessingCodeLinkHSDC = Nothing
                Next
            End If
            com = Nothing
        Catch err As SQLiteException
            ' SQLite errors show the provider's own message, with no lookup by error number.
            MessageBox.Show("CustomsProcedureCode Link HS - " & err.Message, "Update CustomsProcedureCode Link HS")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(err)
            End If
            ErrorDatabase.LogException(err)
            Throw
        Catch err As Exception
            Throw err
        End Try
    End Sub
    ''' <summary>
    ''' Loads one link by its full three-part key. The result is an empty structure with default
    ''' fields when the database type is not recognised, when a database error occurred, or when no
    ''' row matches. The return value does not distinguish these cases.
    ''' </summary>
    Public Function LoadRecord1(ByVal strInhouseShortCode As String, ByVal strAdditionalProcedureCode As String, ByVal strCustomsProcedureCode As String) As TradEConnectShared.Structures.structCustomsProcedureCodeLinkHS Implements ICustomsProcedureCodeLinkHS.LoadRecord1
        ' The database type is read on every call, and only "SQLEXPRESS" and "SQLite" are handled.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim sCustomsProcedureCodeLinkHS As New TradEConnectShared.Structures.structCustomsProcedureCodeLinkHS
        Dim objDataSet As New DataSet
        Select Case strDatabaseType
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqlConn As New SqlConnection(strConn)
                Dim sqlCom As New SqlCommand
                Dim sqlDataApapter As New SqlDataAdapter(sqlCom)
                Try
                    sqlConn.Open()
                    With sqlCom
                        .Connection = sqlConn
                        ' Both branches allow 120 seconds per command.
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads uncommitted data, so this can return changes from a
                        ' transaction that is still open or is later rolled back.
                        .CommandText = "SELECT * FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS WITH(NOLOCK)" & _
                                        " WHERE (Inhouse_Short_Code = @Inhouse_Short_Code" & _
                                        " AND AdditionalProcedureCode = @AdditionalProcedureCode" & _
                                        " AND CustomsProcedureCode = @CustomsProcedureCode)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@AdditionalProcedureCode", strAdditionalProcedureCode)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                    End With
                    sqlDataApapter.Fill(objDataSet)
                    sqlCom = Nothing
                    sqlConn.Close()
                Catch err As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", err.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CustomsProcedureCode Link HS - Database SQL General Error.  Error has been logged.", "Load CustomsProcedureCode Link HS")
                    Else
                        MessageBox.Show("CustomsProcedureCode Link HS - " & mstrErrorMessage, "Load CustomsProcedureCode Link HS")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    ErrorDatabase.LogException(err)
                Catch err As Exception
                    Throw err
                Finally
                    sqlConn.Dispose()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim sqlConn As New SQLiteConnection(strConn)
                Dim sqlCom As New SQLiteCommand
                Dim sqlDataApapter As New SQLiteDataAdapter(sqlCom)
                Try
                    sqlConn.Open()
                    With sqlCom
                        .Connection = sqlConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS" & _
                                        " WHERE (Inhouse_Short_Code = @Inhouse_Short_Code" & _
                                        " AND AdditionalProcedureCode = @AdditionalProcedureCode" & _
                                        " AND CustomsProcedureCode = @CustomsProcedureCode)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@AdditionalProcedureCode", strAdditionalProcedureCode)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                    End With
                    sqlDataApapter.Fill(objDataSet)
                    sqlCom = Nothing
                    sqlConn.Close()
                Catch err As SQLiteException
                    MessageBox.Show("CustomsProcedureCode Link HS - " & err.Message, "Load CustomsProcedureCode Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    ErrorDatabase.LogException(err)
                Catch err As Exception
                    Throw err
                Finally
                    sqlConn.Dispose()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        ' The table count is zero when Fill never ran, which happens after a caught error or with
        ' an unknown database type.
        If objDataSet.Tables.Count > 0 Then
            If objDataSet.Tables(0).Rows.Count > 0 Then
                Dim objDataRow As DataRow
                ' Only the first matching row is used; any further rows are ignored.
                objDataRow = objDataSet.Tables(0).Rows(0)
                ' Only these four text columns are trimmed. ReleaseNumber, PreviousReleaseNumber
                ' and ReferenceID keep any padding. Convert.ToString turns DBNull into an empty
                ' string.
                sCustomsProcedureCodeLinkHS.InhouseShortCode = Convert.ToString(objDataRow("Inhouse_Short_Code")).Trim
                sCustomsProcedureCodeLinkHS.AdditionalProcedureCode = Convert.ToString(objDataRow("AdditionalProcedureCode")).Trim
                sCustomsProcedureCodeLinkHS.CustomsProcedureCode = Convert.ToString(objDataRow("CustomsProcedureCode")).Trim
                sCustomsProcedureCodeLinkHS.Description = Convert.ToString(objDataRow("Description")).Trim
                sCustomsProcedureCodeLinkHS.ReleaseNumber = Convert.ToString(objDataRow("ReleaseNumber"))
                ' A NULL date becomes MinDate, which is the same sentinel Update writes for an
                ' unset date.
                If IsDBNull(objDataRow("ReleaseDate")) Then
                    sCustomsProcedureCodeLinkHS.ReleaseDate = CalnoRixConstant.MinDate
                Else
                    sCustomsProcedureCodeLinkHS.ReleaseDate = Convert.ToDateTime(objDataRow("ReleaseDate"))
                End If
                sCustomsProcedureCodeLinkHS.PreviousReleaseNumber = Convert.ToString(objDataRow("PreviousReleaseNumber"))
                If IsDBNull(objDataRow("PreviousReleaseDate")) Then
                    sCustomsProcedureCodeLinkHS.PreviousReleaseDate = CalnoRixConstant.MinDate
                Else
                    sCustomsProcedureCodeLinkHS.PreviousReleaseDate = Convert.ToDateTime(objDataRow("PreviousReleaseDate"))
                End If
                If IsDBNull(objDataRow("EffectiveDate")) Then
                    sCustomsProcedureCodeLinkHS.EffectiveDate = CalnoRixConstant.MinDate
                Else
                    sCustomsProcedureCodeLinkHS.EffectiveDate = Convert.ToDateTime(objDataRow("EffectiveDate"))
                End If
                If IsDBNull(objDataRow("ExpiryDate")) Then
                    sCustomsProcedureCodeLinkHS.ExpiryDate = CalnoRixConstant.MinDate
                Else
                    sCustomsProcedureCodeLinkHS.ExpiryDate = Convert.ToDateTime(objDataRow("ExpiryDate"))
                End If
                sCustomsProcedureCodeLinkHS.ReferenceID = Convert.ToString(objDataRow("ReferenceID"))
                Dim objDataSet2 As Data.DataSet = Nothing
                Dim i As Integer = 0
                Dim objCustomsProcessingCodeLinkHS As ICustomsProcessingCodeLinkHS = New CustomsProcessingCodeLinkHSDC
                ' Only the short code is passed, so the additional and customs procedure codes do
                ' not narrow this result. This mirrors the delete that Update performs.
                objDataSet2 = objCustomsProcessingCodeLinkHS.LoadProxyByInhouseShortCode(strInhouseShortCode)
                objCustomsProcessingCodeLinkHS = Nothing
                ' With no child rows the array stays Nothing rather than zero-length, which Update
                ' also treats as having no children.
                If objDataSet2.Tables(0).Rows.Count <> 0 Then
                    ReDim sCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(objDataSet2.Tables(0).Rows.Count - 1)
                End If
                i = 0
                For Each objDataRow2 As DataRow In objDataSet2.Tables(0).Rows
                    sCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(i).InhouseShortCode = Convert.ToString(objDataRow2("Inhouse_Short_Code"))
                    sCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(i).CustomsProcedureCode = Convert.ToString(objDataRow2("CustomsProcedureCode"))
                    ' Convert.ToInt32 throws on DBNull, so a NULL Sequence_Number makes the load
                    ' fail. NULL text columns become empty strings instead.
                    sCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(i).SequenceNumber = Convert.ToInt32(objDataRow2("Sequence_Number"))
                    sCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(i).ProcessingCodeOne = Convert.ToString(objDataRow2("Processing_Code_One"))
                    sCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(i).ProcessingCodeTwo = Convert.ToString(objDataRow2("Processing_Code_Two"))
                    sCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(i).ProcessingCodeThree = Convert.ToString(objDataRow2("Processing_Code_Three"))
                    If IsDBNull(objDataRow2("Time_Stamp")) Then
                        sCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(i).TimeStamp = CalnoRixConstant.MinDate
                    Else
                        sCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(i).TimeStamp = Convert.ToDateTime(objDataRow2("Time_Stamp"))
                    End If
                    i = i + 1
                Next
                objDataSet2 = Nothing
                ' The parent time stamp is read last, and a NULL value becomes MinDate.
                If IsDBNull(objDataRow("Time_Stamp")) Then
                    sCustomsProcedureCodeLinkHS.TimeStamp = CalnoRixConstant.MinDate
                Else
                    sCustomsProcedureCodeLinkHS.TimeStamp = Convert.ToDateTime(objDataRow("Time_Stamp"))
                End If
                objDataRow = Nothing
            End If
        End If
        objDataSet = Nothing
        Return sCustomsProcedureCodeLinkHS
    End Function
End Class
