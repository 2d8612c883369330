Option Strict Off
Option Explicit On 
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports CalnoRix.Utilities
Imports Business.Rules.Base.Attributes
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Windows.Forms
Partial Public Class CustomsProcedureCodeLinkHSDC
    Inherits MarshalByRefObject
    Implements ICustomsProcedureCodeLinkHS

    Public Sub SaveCusCom(ByVal sCustomsProcedureCodeLinkHS As structCustomsProcedureCodeLinkHSTemp, ByVal strInhouseShortCode As String, ByVal strCustomsProcedureCode As String) Implements TradEConnectShared.Interfaces.ICustomsProcedureCodeLinkHS.SaveCusCom
        Dim pvtstrDBConnectString As String
        Dim DBConnect As String = CalnoRixRegReader.getDatabaseType()
        ' The two string arguments are replaced here by the structure's own codes. Whatever
        ' the caller passes in for them is never written.
        strInhouseShortCode = sCustomsProcedureCodeLinkHS.InhouseShortCode
        strCustomsProcedureCode = sCustomsProcedureCodeLinkHS.CustomsProcedureCode
        ' These instance fields are overwritten on every call, so two calls running at once on
        ' one instance would mix their values.
        Me.InhouseShortCode = sCustomsProcedureCodeLinkHS.InhouseShortCode
        Me.AdditionalProcedureCode = sCustomsProcedureCodeLinkHS.AdditionalProcedureCode
        Me.CustomsProcedureCode = sCustomsProcedureCodeLinkHS.CustomsProcedureCode
        Me.Description = sCustomsProcedureCodeLinkHS.Description
        Me.ReleaseNumber = sCustomsProcedureCodeLinkHS.ReleaseNumber
        Me.ReleaseDate = sCustomsProcedureCodeLinkHS.ReleaseDate
        Me.PreviousReleaseNumber = sCustomsProcedureCodeLinkHS.PreviousReleaseNumber
        Me.PreviousReleaseDate = sCustomsProcedureCodeLinkHS.PreviousReleaseDate
        Me.ReferenceID = sCustomsProcedureCodeLinkHS.ReferenceID
        Me.EffectiveDate = sCustomsProcedureCodeLinkHS.EffectiveDate
        Me.ExpiryDate = sCustomsProcedureCodeLinkHS.ExpiryDate
        Me.OperationCode = sCustomsProcedureCodeLinkHS.OperationCode
        ' Only "SQLEXPRESS" and "SQLite" are handled. Any other configured type shows a
        ' message box and writes nothing.
        Select Case DBConnect
            Case "SQLEXPRESS"
                pvtstrDBConnectString = CalnoRixRegReader.getConnString(DBConnect, "")
                Dim scnDatabase As New SqlClient.SqlConnection(pvtstrDBConnectString)
                Dim trnTransaction As SqlClient.SqlTransaction = Nothing
                Dim ins_cmd As New SqlClient.SqlCommand

                Try
                    scnDatabase.Open()

                    trnTransaction = scnDatabase.BeginTransaction
                    With ins_cmd
                        .Connection = scnDatabase
                        ' The timeout is 120 seconds, which applies to this single insert.
                        .CommandTimeout = 120
                        .Transaction = trnTransaction
                        ' The staging table has an OperationCode column, but the final table
                        ' insert in Save does not write one. OperationCode is therefore kept
                        ' only in staging rows.
                        .CommandText = "INSERT INTO TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS_TEMP ( Inhouse_Short_Code, AdditionalProcedureCode,CustomsProcedureCode, Description,Time_Stamp, ReleaseNumber, ReleaseDate, PreviousReleaseNumber, PreviousReleaseDate, ReferenceID,EffectiveDate,ExpiryDate,OperationCode) VALUES ( @Inhouse_Short_Code, @AdditionalProcedureCode,@CustomsProcedureCode, @Description,@Time_Stamp, @ReleaseNumber, @ReleaseDate, @PreviousReleaseNumber, @PreviousReleaseDate, @ReferenceID ,@EffectiveDate,@ExpiryDate,@OperationCode)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@AdditionalProcedureCode", sCustomsProcedureCodeLinkHS.AdditionalProcedureCode)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                        .Parameters.AddWithValue("@Description", Me.Description)
                        .Parameters.AddWithValue("@ReleaseNumber", Me.ReleaseNumber)
                        ' DateTime.MinValue means the date was not set, and it is written as
                        ' CalnoRixConstant.MinDate() instead. The three dates below follow the
                        ' same rule, and the SQLite branch repeats it.
                        If Me.ReleaseDate = System.DateTime.MinValue Then
                            .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate())
                        Else
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(Me.ReleaseDate))
                        End If
                        .Parameters.AddWithValue("@PreviousReleaseNumber", Me.PreviousReleaseNumber)
                        If Me.PreviousReleaseDate = System.DateTime.MinValue Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate())
                        Else
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(Me.PreviousReleaseDate))
                        End If
                        .Parameters.AddWithValue("@ReferenceID", Me.ReferenceID)
                        If Me.EffectiveDate = System.DateTime.MinValue Then
                            .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate())
                        Else
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(Me.EffectiveDate))
                        End If
                        If Me.ExpiryDate = System.DateTime.MinValue Then
                            .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate())
                        Else
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(Me.ExpiryDate))
                        End If
                        .Parameters.AddWithValue("@OperationCode", Me.OperationCode)
                        ' The timestamp is the local machine's clock at the moment of insert,
                        ' not the database server's time.
                        .Parameters.AddWithValue("@Time_Stamp", System.DateTime.Now)
                        .ExecuteNonQuery()
                    End With
                    ' The commit comes only after ExecuteNonQuery returns. Any failure before
                    ' this point reaches a catch with the transaction still open.
                    trnTransaction.Commit()
                    trnTransaction = Nothing
                    ins_cmd = Nothing

                    scnDatabase.Close()
                Catch SqlExcp As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' trnTransaction is still Nothing if Open or BeginTransaction failed, so a
                    ' rollback is only attempted once a transaction exists.
                    If trnTransaction IsNot Nothing Then trnTransaction.Rollback()
                    trnTransaction = Nothing
                    scnDatabase.Close()
                    Throw
                Catch ex As Exception
                    If trnTransaction IsNot Nothing Then trnTransaction.Rollback()
                    trnTransaction = Nothing
                    scnDatabase.Close()
                    Throw
                End Try
            ' This branch mirrors the SQL Server one column for column. Any change to the
            ' staging insert has to be made in both branches.
            Case "SQLite"
                pvtstrDBConnectString = CalnoRixRegReader.getConnString(DBConnect, "")
                Dim scnDatabase As New SQLiteConnection(pvtstrDBConnectString)
                Dim trnTransaction As SQLiteTransaction = Nothing
                Dim ins_cmd As New SQLiteCommand

                Try
                    scnDatabase.Open()

                    trnTransaction = scnDatabase.BeginTransaction
                    With ins_cmd
                        .Connection = scnDatabase
                        .CommandTimeout = 120
                        .Transaction = trnTransaction
                        .CommandText = "INSERT INTO TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS_TEMP ( Inhouse_Short_Code, AdditionalProcedureCode,CustomsProcedureCode, Description,Time_Stamp, ReleaseNumber, ReleaseDate, PreviousReleaseNumber, PreviousReleaseDate, ReferenceID,EffectiveDate,ExpiryDate,OperationCode) VALUES ( @Inhouse_Short_Code, @AdditionalProcedureCode,@CustomsProcedureCode, @Description,@Time_Stamp, @ReleaseNumber, @ReleaseDate, @PreviousReleaseNumber, @PreviousReleaseDate, @ReferenceID ,@EffectiveDate,@ExpiryDate,@OperationCode)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@AdditionalProcedureCode", sCustomsProcedureCodeLinkHS.AdditionalProcedureCode)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                        .Parameters.AddWithValue("@Description", Me.Description)
                        .Parameters.AddWithValue("@ReleaseNumber", Me.ReleaseNumber)
                        If Me.ReleaseDate = System.DateTime.MinValue Then
                            .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate())
                        Else
                            .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(Me.ReleaseDate))
                        End If
                        .Parameters.AddWithValue("@PreviousReleaseNumber", Me.PreviousReleaseNumber)
                        If Me.PreviousReleaseDate = System.DateTime.MinValue Then
                            .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate())
                        Else
                            .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(Me.PreviousReleaseDate))
                        End If
                        .Parameters.AddWithValue("@ReferenceID", Me.ReferenceID)
                        If Me.EffectiveDate = System.DateTime.MinValue Then
                            .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate())
                        Else
                            .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(Me.EffectiveDate))
                        End If
                        If Me.ExpiryDate = System.DateTime.MinValue Then
                            .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate())
                        Else
                            .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(Me.ExpiryDate))
                        End If
                        .Parameters.AddWithValue("@OperationCode", Me.OperationCode)
                        .Parameters.AddWithValue("@Time_Stamp", System.DateTime.Now)
                        .ExecuteNonQuery()
                    End With
                    trnTransaction.Commit()
                    trnTransaction = Nothing
                    ins_cmd = Nothing

                    scnDatabase.Close()
                Catch SqlExcp As SQLiteException
                    If trnTransaction IsNot Nothing Then trnTransaction.Rollback()
                    trnTransaction = Nothing
                    scnDatabase.Close()
                    Throw
                Catch ex As Exception
                    If trnTransaction IsNot Nothing Then trnTransaction.Rollback()
                    trnTransaction = Nothing
                    scnDatabase.Close()
                    Throw
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
    ''' <summary>
    ''' save customs procedure code detail
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Save(ByVal tr As System.Data.SqlClient.SqlTransaction, ByVal sCustomsProcedureCodeLinkHS As structCustomsProcedureCodeLinkHS, ByVal strInhouseShortCode As String) Implements ICustomsProcedureCodeLinkHS.Save
        ' The caller owns tr. This method neither commits nor rolls back, so the header row
        ' and every processing-code row share the same outcome as the caller's transaction.
        Dim ins_cmd As New System.Data.SqlClient.SqlCommand
        ' Populate local variables with respective structure variables. 
        Me.InhouseShortCode = sCustomsProcedureCodeLinkHS.InhouseShortCode
        Me.AdditionalProcedureCode = sCustomsProcedureCodeLinkHS.AdditionalProcedureCode
        Me.CustomsProcedureCode = sCustomsProcedureCodeLinkHS.CustomsProcedureCode
        Me.Description = sCustomsProcedureCodeLinkHS.Description
        Me.ReleaseNumber = sCustomsProcedureCodeLinkHS.ReleaseNumber
        Me.ReleaseDate = sCustomsProcedureCodeLinkHS.ReleaseDate
        Me.PreviousReleaseNumber = sCustomsProcedureCodeLinkHS.PreviousReleaseNumber
        Me.PreviousReleaseDate = sCustomsProcedureCodeLinkHS.PreviousReleaseDate
        Me.ReferenceID = sCustomsProcedureCodeLinkHS.ReferenceID
        Me.EffectiveDate = sCustomsProcedureCodeLinkHS.EffectiveDate
        Me.ExpiryDate = sCustomsProcedureCodeLinkHS.ExpiryDate
        Me.CustomsProcessingCodeLinkHS = sCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS

        Try
            With ins_cmd
                ' Taking the connection from tr keeps the command on the caller's open
                ' connection and inside its transaction.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS ( Inhouse_Short_Code, AdditionalProcedureCode,CustomsProcedureCode, Description,Time_Stamp, ReleaseNumber, ReleaseDate, PreviousReleaseNumber, PreviousReleaseDate, ReferenceID,EffectiveDate,ExpiryDate) VALUES ( @Inhouse_Short_Code, @AdditionalProcedureCode,@CustomsProcedureCode, @Description,@Time_Stamp, @ReleaseNumber, @ReleaseDate, @PreviousReleaseNumber, @PreviousReleaseDate, @ReferenceID,@EffectiveDate,@ExpiryDate )"
                .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                .Parameters.AddWithValue("@AdditionalProcedureCode", sCustomsProcedureCodeLinkHS.AdditionalProcedureCode)
                .Parameters.AddWithValue("@CustomsProcedureCode", Me.CustomsProcedureCode)
                .Parameters.AddWithValue("@Description", Me.Description)
                .Parameters.AddWithValue("@ReleaseNumber", Me.ReleaseNumber)
                ' Both an unset date (DateTime.MinValue) and one already equal to
                ' CalnoRixConstant.MinDate() are stored as MinDate(). Every unset date
                ' therefore ends up as that one value.
                If Me.ReleaseDate = System.DateTime.MinValue Or Me.ReleaseDate = CalnoRixConstant.MinDate() Then
                    .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate())
                Else
                    .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(Me.ReleaseDate))
                End If
                .Parameters.AddWithValue("@PreviousReleaseNumber", Me.PreviousReleaseNumber)
                If Me.PreviousReleaseDate = System.DateTime.MinValue Or Me.PreviousReleaseDate = CalnoRixConstant.MinDate() Then
                    .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate())
                Else
                    .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(Me.PreviousReleaseDate))
                End If
                .Parameters.AddWithValue("@ReferenceID", Me.ReferenceID)
                If Me.EffectiveDate = System.DateTime.MinValue Or Me.EffectiveDate = CalnoRixConstant.MinDate() Then
                    .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate())
                Else
                    .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(Me.EffectiveDate))
                End If
                If Me.ExpiryDate = System.DateTime.MinValue Or Me.ExpiryDate = CalnoRixConstant.MinDate() Then
                    .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate())
                Else
                    .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(Me.ExpiryDate))
                End If
                .Parameters.AddWithValue("@Time_Stamp", System.DateTime.Now)
                .ExecuteNonQuery()
            End With
            ' If CustomsProcessingCodeLinkHS is Nothing, only the header row is written, and
            ' an empty array does the same. Each child row is saved on the same transaction
            ' under the header's Inhouse Short Code, with its own SequenceNumber.
            If Not Me.CustomsProcessingCodeLinkHS Is Nothing Then
                ' The loop runs from 0 to Length - 1, so each element is saved once, in array
                ' order.
                For idx As Integer = 0 To Me.CustomsProcessingCodeLinkHS.Length - 1
                    Dim cp As ICustomsProcessingCodeLinkHS = New CustomsProcessingCodeLinkHSDC
                    cp.Save(tr, Me.CustomsProcessingCodeLinkHS(idx), strInhouseShortCode, Me.CustomsProcessingCodeLinkHS(idx).SequenceNumber)
                    cp = Nothing
                Next
            End If

            ins_cmd = Nothing
        Catch SqlExcp As SqlException
            ' A SqlException shows a message box and is then rethrown. Any other
            ' exception goes on to the caller, who still holds the transaction.
            mstrErrorMessage = ""
            ' The XML lookup turns the SQL Server error number into a message. Any number with
            ' a non-empty message is reported to the user as a duplicate code, and an empty
            ' message gets the general error text instead.
            Me.mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", SqlExcp.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("CustomsProcedureCode - Database SQL General Error.  Error has been logged.", "Save Customs Procedure Code")
            Else
                MessageBox.Show(strInhouseShortCode + "  has already been added. Please use different Customs Procedure Code", "Save Customs Procedure Code", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            Throw
        Catch ex As Exception
            Throw (ex)
        End Try

    End Sub


    <CLSCompliant(False)> _
    Public Overloads Sub Save(ByVal tr As System.Data.SQLite.SQLiteTransaction, ByVal sCustomsProcedureCodeLinkHS As structCustomsProcedureCodeLinkHS, ByVal strInhouseShortCode As String) Implements ICustomsProcedureCodeLinkHS.Save
        ' This is the SQLite counterpart of the overload above. It writes the same columns and
        ' saves the child rows the same way, and only its error handling differs.
        Dim ins_cmd As New System.Data.SQLite.SQLiteCommand
        ' Populate local variables with respective structure variables. 
        Me.InhouseShortCode = sCustomsProcedureCodeLinkHS.InhouseShortCode
        Me.AdditionalProcedureCode = sCustomsProcedureCodeLinkHS.AdditionalProcedureCode
        Me.CustomsProcedureCode = sCustomsProcedureCodeLinkHS.CustomsProcedureCode
        Me.Description = sCustomsProcedureCodeLinkHS.Description
        Me.ReleaseNumber = sCustomsProcedureCodeLinkHS.ReleaseNumber
        Me.ReleaseDate = sCustomsProcedureCodeLinkHS.ReleaseDate
        Me.PreviousReleaseNumber = sCustomsProcedureCodeLinkHS.PreviousReleaseNumber
        Me.PreviousReleaseDate = sCustomsProcedureCodeLinkHS.PreviousReleaseDate
        Me.ReferenceID = sCustomsProcedureCodeLinkHS.ReferenceID
        Me.EffectiveDate = sCustomsProcedureCodeLinkHS.EffectiveDate
        Me.ExpiryDate = sCustomsProcedureCodeLinkHS.ExpiryDate
        Me.CustomsProcessingCodeLinkHS = sCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS

        Try
            With ins_cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS ( Inhouse_Short_Code, AdditionalProcedureCode,CustomsProcedureCode, Description,Time_Stamp, ReleaseNumber, ReleaseDate, PreviousReleaseNumber, PreviousReleaseDate, ReferenceID,EffectiveDate,ExpiryDate) VALUES ( @Inhouse_Short_Code, @AdditionalProcedureCode,@CustomsProcedureCode, @Description,@Time_Stamp, @ReleaseNumber, @ReleaseDate, @PreviousReleaseNumber, @PreviousReleaseDate, @ReferenceID,@EffectiveDate,@ExpiryDate )"
                .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                .Parameters.AddWithValue("@AdditionalProcedureCode", sCustomsProcedureCodeLinkHS.AdditionalProcedureCode)
                .Parameters.AddWithValue("@CustomsProcedureCode", Me.CustomsProcedureCode)
                .Parameters.AddWithValue("@Description", Me.Description)
                .Parameters.AddWithValue("@ReleaseNumber", Me.ReleaseNumber)
                If Me.ReleaseDate = System.DateTime.MinValue Or Me.ReleaseDate = CalnoRixConstant.MinDate() Then
                    .Parameters.AddWithValue("@ReleaseDate", CalnoRixConstant.MinDate())
                Else
                    .Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(Me.ReleaseDate))
                End If
                .Parameters.AddWithValue("@PreviousReleaseNumber", Me.PreviousReleaseNumber)
                If Me.PreviousReleaseDate = System.DateTime.MinValue Or Me.PreviousReleaseDate = CalnoRixConstant.MinDate() Then
                    .Parameters.AddWithValue("@PreviousReleaseDate", CalnoRixConstant.MinDate())
                Else
                    .Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(Me.PreviousReleaseDate))
                End If
                .Parameters.AddWithValue("@ReferenceID", Me.ReferenceID)
                If Me.EffectiveDate = System.DateTime.MinValue Or Me.EffectiveDate = CalnoRixConstant.MinDate() Then
                    .Parameters.AddWithValue("@EffectiveDate", CalnoRixConstant.MinDate())
                Else
                    .Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(Me.EffectiveDate))
                End If
                If Me.ExpiryDate = System.DateTime.MinValue Or Me.ExpiryDate = CalnoRixConstant.MinDate() Then
                    .Parameters.AddWithValue("@ExpiryDate", CalnoRixConstant.MinDate())
                Else
                    .Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(Me.ExpiryDate))
                End If
                .Parameters.AddWithValue("@Time_Stamp", System.DateTime.Now)
                .ExecuteNonQuery()
            End With
            If Not Me.CustomsProcessingCodeLinkHS Is Nothing Then
                For idx As Integer = 0 To Me.CustomsProcessingCodeLinkHS.Length - 1
                    Dim cp As ICustomsProcessingCodeLinkHS = New CustomsProcessingCodeLinkHSDC
                    cp.Save(tr, Me.CustomsProcessingCodeLinkHS(idx), strInhouseShortCode, Me.CustomsProcessingCodeLinkHS(idx).SequenceNumber)
                    cp = Nothing
                Next
            End If

            ins_cmd = Nothing
        Catch SQLEx As SQLiteException
            ' Shown as a duplicate code or with its own message, logged and rethrown, so the
            ' caller gets the exception.
            DCDatabase.ShowSQLiteSaveError(SQLEx, strInhouseShortCode + "  has already been added. Please use different CustomsProcedureCode.", "CustomsProcedureCode", "Save CustomsProcedureCode")
            Throw
        Catch ex As Exception
            Throw (ex)
        End Try

    End Sub

End Class
