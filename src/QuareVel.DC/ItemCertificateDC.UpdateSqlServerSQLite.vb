Imports Microsoft.VisualBasic
Imports System
Imports System.Data.SqlClient
Imports CalnoRix.Utilities
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures

Partial Public Class ItemCertificateDC
    Inherits MarshalByRefObject
    Implements IItemCertificate

    ''' <summary>
    ''' Updates one item line and replaces its descriptions inside the caller's SQL Server
    ''' transaction. The transaction is never committed here. On any error it is rolled back before
    ''' the exception is rethrown, so the caller must not commit or roll it back again.
    ''' </summary>
    <CLSCompliant(False)>
    Public Sub Update(ByVal tr As SqlTransaction, ByVal sItemCertificate As structItemCertificate, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer) Implements IItemCertificate.Update
        Dim cmdUpdate As New SqlCommand
        Dim X As Integer
        Dim objCertificateDescription As IItemDescription

        ' The SET values come from the structure copied here. The WHERE clause uses the separate
        ' key arguments instead of JobNumber, CRNumber, UserID and ItemNumber from the structure,
        ' so the key arguments decide which row changes.
        Me.JobNumber = sItemCertificate.JobNumber
        Me.CRNumber = sItemCertificate.CRNumber
        Me.UserID = sItemCertificate.UserID
        Me.ItemNumber = sItemCertificate.ItemNumber
        Me.ItemCertificateQuantity = sItemCertificate.ItemCertificateQuantity
        Me.ItemCertificateUOM = sItemCertificate.ItemCertificateUOM
        Me.ItemValue = sItemCertificate.ItemValue
        Me.CIFFOBAmount = sItemCertificate.CIFFOBAmount
        Me.ManufacturingCostDate = sItemCertificate.ManufacturingCostDate
        Me.TextileCategoryCode = sItemCertificate.TextileCategoryCode
        Me.TextileQuotaQuantity = sItemCertificate.TextileQuotaQuantity
        Me.TextileQuotaUOM = sItemCertificate.TextileQuotaUOM
        Me.ItemInvoiceNumber = sItemCertificate.ItemInvoiceNumber
        Me.ItemInvoiceDate = sItemCertificate.ItemInvoiceDate
        Me.OriginCriterion1 = sItemCertificate.OriginCriterion1
        Me.OriginCriterion2 = sItemCertificate.OriginCriterion2
        Me.OriginCriterion3 = sItemCertificate.OriginCriterion3
        Me.CertificateHSCode = sItemCertificate.CertificateHSCode
        Me.ContentPercent = sItemCertificate.ContentPercent
        Me.CompleteIndicator = sItemCertificate.CompleteIndicator
        Me.TaskID = sItemCertificate.TaskID
        Me.TimeStamp = sItemCertificate.TimeStamp
        Me.ItemDescriptions = sItemCertificate.ItemDescriptions

        Try
            With cmdUpdate
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_ITEM_CERTIFICATE " & _
                               "SET Item_Certificate_Quantity = @Item_Certificate_Quantity, Item_Certificate_UOM = @Item_Certificate_UOM, " & _
                               "Item_Value = @Item_Value, CIF_FOB_Amount = @CIF_FOB_Amount, Manufacturing_Cost_Date = @Manufacturing_Cost_Date, " & _
                               "Textile_Category_Code = @Textile_Category_Code, Textile_Quota_Quantity = @Textile_Quota_Quantity, Textile_Quota_UOM = @Textile_Quota_UOM, " & _
                               "Item_Invoice_Number = @Item_Invoice_Number, Item_Invoice_Date = @Item_Invoice_Date, Origin_Criterion_1 = @Origin_Criterion_1, " & _
                               "Origin_Criterion_2 = @Origin_Criterion_2, Origin_Criterion_3 = @Origin_Criterion_3, Certificate_HS_Code = @Certificate_HS_Code, " & _
                               "Content_Percent = @Content_Percent, Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp " & _
                               "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"

                .Parameters.AddWithValue("@Item_Certificate_Quantity", Me.ItemCertificateQuantity)
                .Parameters.AddWithValue("@Item_Certificate_UOM", Me.ItemCertificateUOM)
                .Parameters.AddWithValue("@Item_Value", Me.ItemValue)
                .Parameters.AddWithValue("@CIF_FOB_Amount", Me.CIFFOBAmount)
                ' CalnoRixConstant.MinDate stands for "no date" and is stored as NULL rather than
                ' as a real date.
                If Me.ManufacturingCostDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Manufacturing_Cost_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Manufacturing_Cost_Date", Me.ManufacturingCostDate)
                End If
                .Parameters.AddWithValue("@Textile_Category_Code", Me.TextileCategoryCode)
                .Parameters.AddWithValue("@Textile_Quota_Quantity", Me.TextileQuotaQuantity)
                .Parameters.AddWithValue("@Textile_Quota_UOM", Me.TextileQuotaUOM)
                .Parameters.AddWithValue("@Item_Invoice_Number", Me.ItemInvoiceNumber)
                If Me.ItemInvoiceDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Item_Invoice_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Item_Invoice_Date", Me.ItemInvoiceDate)
                End If
                .Parameters.AddWithValue("@Origin_Criterion_1", Me.OriginCriterion1)
                .Parameters.AddWithValue("@Origin_Criterion_2", Me.OriginCriterion2)
                .Parameters.AddWithValue("@Origin_Criterion_3", Me.OriginCriterion3)
                .Parameters.AddWithValue("@Certificate_HS_Code", Me.CertificateHSCode)
                .Parameters.AddWithValue("@Content_Percent", Me.ContentPercent)
                ' The indicator is stored as 1 or 0, not as a Boolean.
                If Me.CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                ' The row time stamp is set from the local clock at update time. Me.TimeStamp is
                ' not written.
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                ' The affected row count is not checked. If no row matches the keys, nothing is
                ' updated, no error is raised, and the descriptions below are still replaced.
                .ExecuteNonQuery()
            End With

            ' Existing descriptions are deleted before the new ones are saved, so the saved set
            ' replaces them instead of adding to them. Both steps use the same transaction, so a
            ' failure in either undoes the row update too.
            objCertificateDescription = New ItemCertificateDescriptionDC
            objCertificateDescription.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intItemNumber, "CDS")
            objCertificateDescription = Nothing

            ' If ItemDescriptions is Nothing, reading Length throws a NullReferenceException. The
            ' general handler then rolls back. An empty array saves nothing, but the deletion
            ' above still happens.
            For X = 0 To Me.ItemDescriptions.Length - 1
                objCertificateDescription = New ItemCertificateDescriptionDC
                objCertificateDescription.Save(tr, Me.ItemDescriptions(X))
                objCertificateDescription = Nothing
            Next X

            cmdUpdate.Dispose()
            cmdUpdate = Nothing

        Catch ex As SqlException
            cmdUpdate.Dispose()
            mstrErrorMessage = ""
            ' Looks up a readable message by the SQL Server error number. If none is found, a
            ' general message is shown instead.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)

            If Len(mstrErrorMessage.Trim) = 0 Then
                ' The message box is modal, so the rollback below runs only after the user closes
                ' it, and the transaction stays open until then.
                System.Windows.Forms.MessageBox.Show("Item - Database SQL General Error.  Error has been logged.", "Update Item")
            Else
                System.Windows.Forms.MessageBox.Show("Item - " & mstrErrorMessage, "Update Item")
            End If

            ' This local log is written only for users in the Administrator role. The error
            ' database log below is written for everyone.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)

            tr.Rollback()

            cmdUpdate = Nothing

            Throw ex
        Catch ex As Exception
            cmdUpdate.Dispose()
            tr.Rollback()

            cmdUpdate = Nothing

            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Does the same update against a local SQLite database in the caller's transaction. It has the
    ''' same key, date, indicator and rollback rules as the SQL Server version.
    ''' </summary>
    <CLSCompliant(False)>
    Public Sub Update(ByVal tr As SQLite.SQLiteTransaction, ByVal sItemCertificate As structItemCertificate, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer) Implements IItemCertificate.Update
        Dim cmdUpdate As New SQLite.SQLiteCommand
        Dim X As Integer
        Dim objCertificateDescription As IItemDescription

        Me.JobNumber = sItemCertificate.JobNumber
        Me.CRNumber = sItemCertificate.CRNumber
        Me.UserID = sItemCertificate.UserID
        Me.ItemNumber = sItemCertificate.ItemNumber
        Me.ItemCertificateQuantity = sItemCertificate.ItemCertificateQuantity
        Me.ItemCertificateUOM = sItemCertificate.ItemCertificateUOM
        Me.ItemValue = sItemCertificate.ItemValue
        Me.CIFFOBAmount = sItemCertificate.CIFFOBAmount
        Me.ManufacturingCostDate = sItemCertificate.ManufacturingCostDate
        Me.TextileCategoryCode = sItemCertificate.TextileCategoryCode
        Me.TextileQuotaQuantity = sItemCertificate.TextileQuotaQuantity
        Me.TextileQuotaUOM = sItemCertificate.TextileQuotaUOM
        Me.ItemInvoiceNumber = sItemCertificate.ItemInvoiceNumber
        Me.ItemInvoiceDate = sItemCertificate.ItemInvoiceDate
        Me.OriginCriterion1 = sItemCertificate.OriginCriterion1
        Me.OriginCriterion2 = sItemCertificate.OriginCriterion2
        Me.OriginCriterion3 = sItemCertificate.OriginCriterion3
        Me.CertificateHSCode = sItemCertificate.CertificateHSCode
        Me.ContentPercent = sItemCertificate.ContentPercent
        Me.CompleteIndicator = sItemCertificate.CompleteIndicator
        Me.TaskID = sItemCertificate.TaskID
        Me.TimeStamp = sItemCertificate.TimeStamp
        Me.ItemDescriptions = sItemCertificate.ItemDescriptions

        Try
            With cmdUpdate
                .Connection = tr.Connection
                .Transaction = tr
                ' SQLite accepts the same @name parameters, so the statement text matches the SQL
                ' Server version.
                .CommandText = "UPDATE TTEC_TED_ITEM_CERTIFICATE " & _
                               "SET Item_Certificate_Quantity = @Item_Certificate_Quantity, Item_Certificate_UOM = @Item_Certificate_UOM, " & _
                               "Item_Value = @Item_Value, CIF_FOB_Amount = @CIF_FOB_Amount, Manufacturing_Cost_Date = @Manufacturing_Cost_Date, " & _
                               "Textile_Category_Code = @Textile_Category_Code, Textile_Quota_Quantity = @Textile_Quota_Quantity, Textile_Quota_UOM = @Textile_Quota_UOM, " & _
                               "Item_Invoice_Number = @Item_Invoice_Number, Item_Invoice_Date = @Item_Invoice_Date, Origin_Criterion_1 = @Origin_Criterion_1, " & _
                               "Origin_Criterion_2 = @Origin_Criterion_2, Origin_Criterion_3 = @Origin_Criterion_3, Certificate_HS_Code = @Certificate_HS_Code, " & _
                               "Content_Percent = @Content_Percent, Complete_Indicator = @Complete_Indicator, Task_ID = @Task_ID, Time_Stamp = @Time_Stamp " & _
                               "WHERE (Job_Number = @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"

                .Parameters.AddWithValue("@Item_Certificate_Quantity", Me.ItemCertificateQuantity)
                .Parameters.AddWithValue("@Item_Certificate_UOM", Me.ItemCertificateUOM)
                .Parameters.AddWithValue("@Item_Value", Me.ItemValue)
                .Parameters.AddWithValue("@CIF_FOB_Amount", Me.CIFFOBAmount)
                If Me.ManufacturingCostDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Manufacturing_Cost_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Manufacturing_Cost_Date", Me.ManufacturingCostDate)
                End If
                .Parameters.AddWithValue("@Textile_Category_Code", Me.TextileCategoryCode)
                .Parameters.AddWithValue("@Textile_Quota_Quantity", Me.TextileQuotaQuantity)
                .Parameters.AddWithValue("@Textile_Quota_UOM", Me.TextileQuotaUOM)
                .Parameters.AddWithValue("@Item_Invoice_Number", Me.ItemInvoiceNumber)
                If Me.ItemInvoiceDate = CalnoRixConstant.MinDate Then
                    .Parameters.AddWithValue("@Item_Invoice_Date", DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Item_Invoice_Date", Me.ItemInvoiceDate)
                End If
                .Parameters.AddWithValue("@Origin_Criterion_1", Me.OriginCriterion1)
                .Parameters.AddWithValue("@Origin_Criterion_2", Me.OriginCriterion2)
                .Parameters.AddWithValue("@Origin_Criterion_3", Me.OriginCriterion3)
                .Parameters.AddWithValue("@Certificate_HS_Code", Me.CertificateHSCode)
                .Parameters.AddWithValue("@Content_Percent", Me.ContentPercent)
                If Me.CompleteIndicator = True Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                .Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .Parameters.AddWithValue("@Item_Number", intItemNumber)
                ' As in the SQL Server version, a missing row is not reported, and the
                ' descriptions are still replaced.
                .ExecuteNonQuery()
            End With

            objCertificateDescription = New ItemCertificateDescriptionDC
            ' Deletion runs before saving, so the new descriptions replace the old ones inside
            ' this same transaction.
            objCertificateDescription.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intItemNumber, "CDS")
            objCertificateDescription = Nothing

            ' A Nothing ItemDescriptions array throws here and leads to a rollback in the general
            ' handler.
            For X = 0 To Me.ItemDescriptions.Length - 1
                objCertificateDescription = New ItemCertificateDescriptionDC
                objCertificateDescription.Save(tr, Me.ItemDescriptions(X))
                objCertificateDescription = Nothing
            Next X

            cmdUpdate.Dispose()
            cmdUpdate = Nothing

        Catch ex As SQLite.SQLiteException
            cmdUpdate.Dispose()
            ' SQLite errors have no message lookup, so the exception text is shown as is.
            System.Windows.Forms.MessageBox.Show("Item - " & ex.Message, "Update Item")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            TradEConnectDC.ErrorDatabase.LogException(ex)

            ' Rollback follows logging, so the error is recorded even if the rollback itself
            ' throws.
            tr.Rollback()

            cmdUpdate = Nothing

            Throw ex
        Catch ex As Exception
            cmdUpdate.Dispose()
            tr.Rollback()

            cmdUpdate = Nothing

            Throw ex
        End Try
    End Sub

End Class
