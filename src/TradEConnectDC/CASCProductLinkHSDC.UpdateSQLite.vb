Imports System.Data.SQLite
Imports System.Windows.Forms
Imports Business.Rules.Base.Attributes
Imports TradEConnectShared
Imports CalnoRix.Utilities


Partial Public Class CASCProductLinkHSDC
    Inherits MarshalByRefObject
    Implements Interfaces.ICASCProductLinkHS

    ' The public fields match those in the database Table

    ' -----------------------------------------------------

    '  ------------------------------------------------------

    ' TTEC 362

    <CLSCompliant(False)> _
     Public Sub Update(ByVal tr As SQLiteTransaction, ByVal sCASCProductLinkHS As TradEConnectShared.Structures.structCASCProductLinkHS, _
                   ByRef strInhouseShortCode As String, ByRef strCASCProductCode As String) Implements TradEConnectShared.Interfaces.ICASCProductLinkHS.Update
        ' Updates the stored link for one product pair inside the caller's transaction. The
        ' caller owns the commit or rollback. The fields are copied from the structure before
        ' the query runs, so this object holds the new values even if the update then fails.
        Dim UpdateCmd As New SQLiteCommand()
        Me.InhouseShortCode = sCASCProductLinkHS.InhouseShortCode
        Me.CASCProductCode = sCASCProductLinkHS.CASCProductCode
        Me.CASCProductQuantity = sCASCProductLinkHS.CASCProductQuantity
        Me.CASCProductUOM = sCASCProductLinkHS.CASCProductUOM
        Me.Description1 = sCASCProductLinkHS.Description1
        Me.ImportIndicator = sCASCProductLinkHS.ImportIndicator
        Me.ExportIndicator = sCASCProductLinkHS.ExportIndicator
        Me.TranshipmentIndicator = sCASCProductLinkHS.TranshipmentIndicator
        Me.ImportControlDepartement = sCASCProductLinkHS.ImportControlDepartement
        Me.ExportControlDepartement = sCASCProductLinkHS.ExportControlDepartement
        Me.TranshipmentControlDepartement = sCASCProductLinkHS.TranshipmentControlDepartement
        Me.ImportCDDescription = sCASCProductLinkHS.ImportCDDescription
        Me.ExportCDDescription = sCASCProductLinkHS.ExportCDDescription
        Me.TranshipmentCDDescription = sCASCProductLinkHS.TranshipmentCDDescription


        Me.ReleaseNumber = sCASCProductLinkHS.ReleaseNumber
        Me.ReleaseDate = sCASCProductLinkHS.ReleaseDate
        Me.PreviousReleaseNumber = sCASCProductLinkHS.PreviousReleaseNumber
        Me.PreviousReleaseDate = sCASCProductLinkHS.PreviousReleaseDate
        Me.ReferenceID = sCASCProductLinkHS.ReferenceID
        Me.EffectiveDate = sCASCProductLinkHS.EffectiveDate
        Me.ExpiryDate = sCASCProductLinkHS.ExpiryDate

        Try
            With UpdateCmd
                ' Both the connection and the transaction come from tr, so this write commits
                ' or rolls back together with the caller's other work.
                UpdateCmd.Connection = tr.Connection
                UpdateCmd.Transaction = tr
                ' Neither key column is in the SET list, so this statement never changes a
                ' link's key. If no row matches the WHERE clause, nothing is updated and no
                ' error is raised.
                UpdateCmd.CommandText = "UPDATE TTEC_CASC_PRODUCT_CODE_LINK_HS SET " & _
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

                UpdateCmd.Parameters.AddWithValue("@CASC_Product_Quantity", Me.CASCProductQuantity)
                UpdateCmd.Parameters.AddWithValue("@CASC_Product_UOM", Me.CASCProductUOM)
                ' The timestamp is the local clock at the moment of the update, not a value
                ' taken from the structure.
                UpdateCmd.Parameters.AddWithValue("@Time_Stamp", Date.Now)
                ' The row is found by the key passed in, not by the key copied into this
                ' object. The caller can therefore locate a row by one key while the structure
                ' carries another.
                UpdateCmd.Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                UpdateCmd.Parameters.AddWithValue("@CASC_Product_Code", strCASCProductCode)


                UpdateCmd.Parameters.AddWithValue("@Description_1", Me.Description1)
                ' The indicator columns receive 1 or 0 rather than a Boolean value.
                If Me.ImportIndicator = True Then
                    UpdateCmd.Parameters.AddWithValue("@Import_Indicator", 1)
                Else
                    UpdateCmd.Parameters.AddWithValue("@Import_Indicator", 0)
                End If
                UpdateCmd.Parameters.AddWithValue("@IM_Control_Departement", Me.ImportControlDepartement)
                UpdateCmd.Parameters.AddWithValue("@IM_CD_Description", Me.ImportCDDescription)
                If Me.ExportIndicator = True Then
                    UpdateCmd.Parameters.AddWithValue("@Export_Indicator", 1)
                Else
                    UpdateCmd.Parameters.AddWithValue("@Export_Indicator", 0)
                End If
                UpdateCmd.Parameters.AddWithValue("@EX_Control_Departement", Me.ExportControlDepartement)
                UpdateCmd.Parameters.AddWithValue("@EX_CD_Description", Me.ExportCDDescription)
                If Me.TranshipmentIndicator = True Then
                    UpdateCmd.Parameters.AddWithValue("@Transhipment_Indicator", 1)
                Else
                    UpdateCmd.Parameters.AddWithValue("@Transhipment_Indicator", 0)
                End If
                UpdateCmd.Parameters.AddWithValue("@TP_Control_Departement", Me.TranshipmentControlDepartement)
                UpdateCmd.Parameters.AddWithValue("@TP_CD_Description", Me.TranshipmentCDDescription)

                UpdateCmd.Parameters.AddWithValue("@ReleaseNumber", Me.ReleaseNumber)
                ' Both DateTime.MinValue and CalnoRixConstant.MinDate() count as an unset date
                ' and are always stored as MinDate(). The table therefore has one value
                ' meaning "unset" per date column, and reads should test for MinDate() rather
                ' than DateTime.MinValue.
                If Me.ReleaseDate = System.DateTime.MinValue = True Or Me.ReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate() = True Then
                    UpdateCmd.Parameters.AddWithValue("@ReleaseDate", CalnoRix.Utilities.CalnoRixConstant.MinDate())
                Else
                    UpdateCmd.Parameters.AddWithValue("@ReleaseDate", Convert.ToDateTime(Me.ReleaseDate))
                End If

                UpdateCmd.Parameters.AddWithValue("@PreviousReleaseNumber", Me.PreviousReleaseNumber)
                ' Uses the same unset-date rule as the release date.
                If Me.PreviousReleaseDate = System.DateTime.MinValue = True Or Me.PreviousReleaseDate = CalnoRix.Utilities.CalnoRixConstant.MinDate() = True Then
                    UpdateCmd.Parameters.AddWithValue("@PreviousReleaseDate", CalnoRix.Utilities.CalnoRixConstant.MinDate())
                Else
                    UpdateCmd.Parameters.AddWithValue("@PreviousReleaseDate", Convert.ToDateTime(Me.PreviousReleaseDate))
                End If
                UpdateCmd.Parameters.AddWithValue("@ReferenceID", Me.ReferenceID)

                ' Uses the same unset-date rule as the release date. An unset effective date
                ' is stored as MinDate(), not left unchanged.
                If Me.EffectiveDate = System.DateTime.MinValue = True Or Me.EffectiveDate = CalnoRix.Utilities.CalnoRixConstant.MinDate() = True Then
                    UpdateCmd.Parameters.AddWithValue("@EffectiveDate", CalnoRix.Utilities.CalnoRixConstant.MinDate())
                Else
                    UpdateCmd.Parameters.AddWithValue("@EffectiveDate", Convert.ToDateTime(Me.EffectiveDate))
                End If


                ' Uses the same unset-date rule as the release date, so an unset expiry is
                ' stored as MinDate() rather than as an open-ended value.
                If Me.ExpiryDate = System.DateTime.MinValue = True Or Me.ExpiryDate = CalnoRix.Utilities.CalnoRixConstant.MinDate() = True Then
                    UpdateCmd.Parameters.AddWithValue("@ExpiryDate", CalnoRix.Utilities.CalnoRixConstant.MinDate())
                Else
                    UpdateCmd.Parameters.AddWithValue("@ExpiryDate", Convert.ToDateTime(Me.ExpiryDate))
                End If

                UpdateCmd.ExecuteNonQuery()
            End With
            UpdateCmd.Dispose()
            UpdateCmd = Nothing
        Catch ex As SQLiteException
            ' A database error is shown to the user and logged, and then passed on to the
            ' caller, which learns that the row was not updated and still has to decide
            ' what to do with the transaction.
            MessageBox.Show("CASC Product Link HS - " & ex.Message, "Update CASC Product Link HS")
            ' The prompt-free log entry is written only when the current Windows user is in
            ' the Administrators role. The ErrorDatabase entry below is always written.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            Throw
        Catch ex As Exception
            ' Errors that are not SQLite errors skip the message box and logging and go
            ' straight back to the caller.
            Throw ex
        Finally
            If UpdateCmd IsNot Nothing Then UpdateCmd.Dispose()
        End Try
    End Sub


End Class
