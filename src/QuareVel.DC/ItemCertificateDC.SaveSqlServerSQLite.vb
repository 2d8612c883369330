Imports System.Windows.Forms
Imports Business.Rules.Base
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports [Shared] = QuareVel.Shared
Imports SCS = QuareVel.Shared.Structures

Partial Public Class ItemCertificateDC
    Inherits MarshalByRefObject
    Implements [Shared].Interfaces.IItemCertificate

#Region "Class Data"
#End Region

#Region "Save Sub"
    ''' <summary>
    ''' Copies the structure into this object's properties, then inserts one item row and its
    ''' valid descriptions inside the caller's open SQL Server transaction. On any failure the
    ''' transaction is rolled back here before the exception is rethrown, so the caller must not
    ''' commit or roll it back again.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Save(ByVal tr As System.Data.SqlClient.SqlTransaction, ByVal sItemCertificate As SCS.structItemCertificate) _
        Implements [Shared].Interfaces.IItemCertificate.Save

        Dim cmd As New System.Data.SqlClient.SqlCommand
        Dim item As [Shared].Interfaces.IItemDescription
        Dim x As Integer

        With sItemCertificate
            JobNumber = .JobNumber
            CRNumber = .CRNumber
            UserID = .UserID
            ItemNumber = .ItemNumber
            ItemCertificateQuantity = .ItemCertificateQuantity
            ItemCertificateUOM = .ItemCertificateUOM
            ItemValue = .ItemValue
            CIFFOBAmount = .CIFFOBAmount
            ManufacturingCostDate = .ManufacturingCostDate
            TextileCategoryCode = .TextileCategoryCode
            TextileQuotaQuantity = .TextileQuotaQuantity
            TextileQuotaUOM = .TextileQuotaUOM
            ItemInvoiceNumber = .ItemInvoiceNumber
            ItemInvoiceDate = .ItemInvoiceDate
            OriginCriterion1 = .OriginCriterion1
            OriginCriterion2 = .OriginCriterion2
            OriginCriterion3 = .OriginCriterion3
            CertificateHSCode = .CertificateHSCode
            ContentPercent = .ContentPercent
            CompleteIndicator = .CompleteIndicator
            TaskID = .TaskID
            TimeStamp = .TimeStamp
            ItemDescriptions = .ItemDescriptions
        End With

        Try
            With cmd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = _
                    "INSERT INTO TTEC_TED_ITEM_CERTIFICATE " & _
                    "( Job_Number, CR_Number, User_ID, Item_Number, Item_Certificate_Quantity, Item_Certificate_UOM, " & _
                    "Item_Value, CIF_FOB_Amount, Manufacturing_Cost_Date, Textile_Category_Code, " & _
                    "Textile_Quota_Quantity, Textile_Quota_UOM, Item_Invoice_Number, Item_Invoice_Date, " & _
                    "Origin_Criterion_1, Origin_Criterion_2, Origin_Criterion_3, Certificate_HS_Code, " & _
                    "Content_Percent, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( @Job_Number, @CR_Number, " & _
                    "@User_ID, @Item_Number, @Item_Certificate_Quantity, @Item_Certificate_UOM, @Item_Value, @CIF_FOB_Amount, " & _
                    "@Manufacturing_Cost_Date, @Textile_Category_Code, @Textile_Quota_Quantity, @Textile_Quota_UOM, " & _
                    "@Item_Invoice_Number, @Item_Invoice_Date, @Origin_Criterion_1, @Origin_Criterion_2, @Origin_Criterion_3, " & _
                    "@Certificate_HS_Code, @Content_Percent, @Complete_Indicator, @Task_ID, @Time_Stamp)"

                With .Parameters
                    .AddWithValue("@Job_Number", JobNumber)
                    .AddWithValue("@CR_Number", CRNumber)
                    .AddWithValue("@User_ID", UserID)
                    .AddWithValue("@Item_Number", ItemNumber)
                    .AddWithValue("@Item_Certificate_Quantity", ItemCertificateQuantity)
                    .AddWithValue("@Item_Certificate_UOM", ItemCertificateUOM)
                    .AddWithValue("@Item_Value", ItemValue)
                    .AddWithValue("@CIF_FOB_Amount", CIFFOBAmount)
                    ' The MinDate sentinel means "no date" and is stored as NULL rather than
                    ' as a real date value.
                    If ManufacturingCostDate = CalnoRixConstant.MinDate Then
                        .AddWithValue("@Manufacturing_Cost_Date", DBNull.Value)
                    Else
                        .AddWithValue("@Manufacturing_Cost_Date", ManufacturingCostDate)
                    End If
                    .AddWithValue("@Textile_Category_Code", TextileCategoryCode)
                    .AddWithValue("@Textile_Quota_Quantity", TextileQuotaQuantity)
                    .AddWithValue("@Textile_Quota_UOM", TextileQuotaUOM)
                    .AddWithValue("@Item_Invoice_Number", ItemInvoiceNumber)
                    ' Same sentinel rule as the manufacturing cost date: MinDate is written as
                    ' NULL.
                    If ItemInvoiceDate = CalnoRixConstant.MinDate Then
                        .AddWithValue("@Item_Invoice_Date", DBNull.Value)
                    Else
                        .AddWithValue("@Item_Invoice_Date", ItemInvoiceDate)
                    End If
                    .AddWithValue("@Origin_Criterion_1", OriginCriterion1)
                    .AddWithValue("@Origin_Criterion_2", OriginCriterion2)
                    .AddWithValue("@Origin_Criterion_3", OriginCriterion3)
                    .AddWithValue("@Certificate_HS_Code", CertificateHSCode)
                    .AddWithValue("@Content_Percent", ContentPercent)
                    ' The flag is stored as the integer 1 or 0, not as a Boolean.
                    If CompleteIndicator = True Then
                        .AddWithValue("@Complete_Indicator", 1)
                    Else
                        .AddWithValue("@Complete_Indicator", 0)
                    End If
                    .AddWithValue("@Task_ID", TaskID)
                    ' The stored time stamp is the clock at the moment of this insert, not the
                    ' TimeStamp value copied from the structure.
                    .AddWithValue("@Time_Stamp", Date.Now)
                End With
                .ExecuteNonQuery()
            End With

            ' Descriptions are written after the parent row, in the same transaction, so a
            ' failing description also rolls back the item row. An empty array runs no
            ' iterations and saves only the item.
            For x = 0 To ItemDescriptions.Length - 1
                item = New ItemCertificateDescriptionDC
                ' A description is saved only when all five key fields are present and
                ' non-empty. Any other description is skipped silently, with no error raised.
                If ItemDescriptions(x).JobNumber IsNot Nothing And ItemDescriptions(x).CRNumber IsNot Nothing And _
                   ItemDescriptions(x).UserID IsNot Nothing And ItemDescriptions(x).DescriptionType IsNot Nothing And _
                   ItemDescriptions(x).Description1 IsNot Nothing Then
                    If Len(ItemDescriptions(x).JobNumber) <> 0 And Len(ItemDescriptions(x).CRNumber) <> 0 And _
                       Len(ItemDescriptions(x).UserID) <> 0 And Len(ItemDescriptions(x).DescriptionType) <> 0 And _
                       Len(ItemDescriptions(x).Description1) <> 0 Then
                        item.Save(tr, ItemDescriptions(x))
                        item = Nothing
                    End If
                End If
            Next x
            x = Nothing

            cmd = Nothing

        Catch ex As SqlClient.SqlException
            mstrErrorMessage = ""
            ' The message text is looked up by the SQL error number. If the lookup returns
            ' blank, the general message below is shown instead.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Item - Database SQL General Error.  Error has been logged.", "Save Item")
            Else
                MessageBox.Show("Item - " & mstrErrorMessage, "Save Item")
            End If
            ' The prompt-free exception log is written only for users in the Administrators
            ' role. The error database log below is always written.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            ' Clearing tr affects only this ByVal copy. The caller still holds the now
            ' rolled-back transaction object.
            tr.Rollback()
            tr = Nothing
            Throw ex
        Catch ex As Exception
            tr.Rollback()
            tr = Nothing
            Throw ex
        End Try

    End Sub
#End Region

#Region "Save SQLite Sub"
    ''' <summary>
    ''' SQLite counterpart of the SQL Server save, with the same column list, sentinel and flag
    ''' rules, description filter and rollback behaviour.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Save(ByVal tr As System.Data.SQLite.SQLiteTransaction, ByVal sItemCertificate As SCS.structItemCertificate) _
        Implements [Shared].Interfaces.IItemCertificate.Save

        Dim cmd As New System.Data.SQLite.SQLiteCommand
        Dim item As [Shared].Interfaces.IItemDescription
        Dim x As Integer

        With sItemCertificate
            JobNumber = .JobNumber
            CRNumber = .CRNumber
            UserID = .UserID
            ItemNumber = .ItemNumber
            ItemCertificateQuantity = .ItemCertificateQuantity
            ItemCertificateUOM = .ItemCertificateUOM
            ItemValue = .ItemValue
            CIFFOBAmount = .CIFFOBAmount
            ManufacturingCostDate = .ManufacturingCostDate
            TextileCategoryCode = .TextileCategoryCode
            TextileQuotaQuantity = .TextileQuotaQuantity
            TextileQuotaUOM = .TextileQuotaUOM
            ItemInvoiceNumber = .ItemInvoiceNumber
            ItemInvoiceDate = .ItemInvoiceDate
            OriginCriterion1 = .OriginCriterion1
            OriginCriterion2 = .OriginCriterion2
            OriginCriterion3 = .OriginCriterion3
            CertificateHSCode = .CertificateHSCode
            ContentPercent = .ContentPercent
            CompleteIndicator = .CompleteIndicator
            TaskID = .TaskID
            TimeStamp = .TimeStamp
            ItemDescriptions = .ItemDescriptions
        End With

        Try
            With cmd
                ' The command runs on the transaction's own connection, so that connection
                ' must still be open and the transaction not yet completed.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = _
                    "INSERT INTO TTEC_TED_ITEM_CERTIFICATE " & _
                    "( Job_Number, CR_Number, User_ID, Item_Number, Item_Certificate_Quantity, Item_Certificate_UOM, " & _
                    "Item_Value, CIF_FOB_Amount, Manufacturing_Cost_Date, Textile_Category_Code, " & _
                    "Textile_Quota_Quantity, Textile_Quota_UOM, Item_Invoice_Number, Item_Invoice_Date, " & _
                    "Origin_Criterion_1, Origin_Criterion_2, Origin_Criterion_3, Certificate_HS_Code, " & _
                    "Content_Percent, Complete_Indicator, Task_ID, Time_Stamp) VALUES ( @Job_Number, @CR_Number, " & _
                    "@User_ID, @Item_Number, @Item_Certificate_Quantity, @Item_Certificate_UOM, @Item_Value, @CIF_FOB_Amount, " & _
                    "@Manufacturing_Cost_Date, @Textile_Category_Code, @Textile_Quota_Quantity, @Textile_Quota_UOM, " & _
                    "@Item_Invoice_Number, @Item_Invoice_Date, @Origin_Criterion_1, @Origin_Criterion_2, @Origin_Criterion_3, " & _
                    "@Certificate_HS_Code, @Content_Percent, @Complete_Indicator, @Task_ID, @Time_Stamp)"

                With .Parameters
                    .AddWithValue("@Job_Number", JobNumber)
                    .AddWithValue("@CR_Number", CRNumber)
                    .AddWithValue("@User_ID", UserID)
                    .AddWithValue("@Item_Number", ItemNumber)
                    .AddWithValue("@Item_Certificate_Quantity", ItemCertificateQuantity)
                    .AddWithValue("@Item_Certificate_UOM", ItemCertificateUOM)
                    .AddWithValue("@Item_Value", ItemValue)
                    .AddWithValue("@CIF_FOB_Amount", CIFFOBAmount)
                    ' MinDate means "no date" and is stored as NULL.
                    If ManufacturingCostDate = CalnoRixConstant.MinDate Then
                        .AddWithValue("@Manufacturing_Cost_Date", DBNull.Value)
                    Else
                        .AddWithValue("@Manufacturing_Cost_Date", ManufacturingCostDate)
                    End If
                    .AddWithValue("@Textile_Category_Code", TextileCategoryCode)
                    .AddWithValue("@Textile_Quota_Quantity", TextileQuotaQuantity)
                    .AddWithValue("@Textile_Quota_UOM", TextileQuotaUOM)
                    .AddWithValue("@Item_Invoice_Number", ItemInvoiceNumber)
                    ' Same MinDate-to-NULL rule for the invoice date.
                    If ItemInvoiceDate = CalnoRixConstant.MinDate Then
                        .AddWithValue("@Item_Invoice_Date", DBNull.Value)
                    Else
                        .AddWithValue("@Item_Invoice_Date", ItemInvoiceDate)
                    End If
                    .AddWithValue("@Origin_Criterion_1", OriginCriterion1)
                    .AddWithValue("@Origin_Criterion_2", OriginCriterion2)
                    .AddWithValue("@Origin_Criterion_3", OriginCriterion3)
                    .AddWithValue("@Certificate_HS_Code", CertificateHSCode)
                    .AddWithValue("@Content_Percent", ContentPercent)
                    ' Stored as the integer 1 or 0.
                    If CompleteIndicator = True Then
                        .AddWithValue("@Complete_Indicator", 1)
                    Else
                        .AddWithValue("@Complete_Indicator", 0)
                    End If
                    .AddWithValue("@Task_ID", TaskID)
                    ' Records the time of this insert, not the copied TimeStamp value.
                    .AddWithValue("@Time_Stamp", Date.Now)
                End With
                .ExecuteNonQuery()
            End With

            ' Descriptions follow the parent row in the same transaction. An empty array saves
            ' only the item.
            For x = 0 To ItemDescriptions.Length - 1
                item = New ItemCertificateDescriptionDC
                ' Only descriptions whose five key fields are all present and non-empty are
                ' saved. Any others are skipped without error.
                If ItemDescriptions(x).JobNumber IsNot Nothing And ItemDescriptions(x).CRNumber IsNot Nothing And _
                   ItemDescriptions(x).UserID IsNot Nothing And ItemDescriptions(x).DescriptionType IsNot Nothing And _
                   ItemDescriptions(x).Description1 IsNot Nothing Then
                    If Len(ItemDescriptions(x).JobNumber) <> 0 And Len(ItemDescriptions(x).CRNumber) <> 0 And _
                       Len(ItemDescriptions(x).UserID) <> 0 And Len(ItemDescriptions(x).DescriptionType) <> 0 And _
                       Len(ItemDescriptions(x).Description1) <> 0 Then
                        item.Save(tr, ItemDescriptions(x))
                        item = Nothing
                    End If
                End If
            Next x
            x = Nothing

            cmd.Dispose()
            cmd = Nothing

        Catch ex As SQLite.SQLiteException
            ' Unlike the SQL Server path, the provider's own message is shown directly, with
            ' no lookup by error number.
            MessageBox.Show("Item - " & ex.Message, "Save Item")
            ' The prompt-free log is written only for administrators. The error database log
            ' is always written.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                Call CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            tr.Rollback()
            tr = Nothing
            Throw ex
        Catch ex As Exception
            tr.Rollback()
            tr = Nothing
            Throw ex
        Finally
            If cmd IsNot Nothing Then cmd.Dispose()
        End Try

    End Sub
#End Region

End Class
