Imports System
Imports System.Data.SQLite
Imports System.Data.SqlClient
Imports CalnoRix.Utilities
Imports System.Windows.Forms
Imports CalnoRix.Utilities.CalnoRixRegReader
Imports TradEConnectDC
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports MySql.Data.MySqlClient

Partial Public Class ItemCertificateDC
    Inherits MarshalByRefObject
    Implements IItemCertificate

#Region " Variable Declaration "

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' Saves one item and all of its descriptions, opening and committing its own transaction. Use
    ''' the overload that takes a transaction when the item must be stored together with other
    ''' writes.
    ''' </summary>
    Public Overloads Sub Save(ByVal sItemCertificate As structItemCertificate) Implements IItemCertificate.Save

        ' The type string picks the branch below. It must match one of the Case labels ("MySQL",
        ' "SQLEXPRESS", "SQLite") or no data is saved.
        Dim m_Database As String = CalnoRixRegReader.getDatabaseType
        ' The structure's fields are copied into members first, so every branch binds the same
        ' values.
        JobNumber = sItemCertificate.JobNumber
        CRNumber = sItemCertificate.CRNumber
        UserID = sItemCertificate.UserID
        ItemNumber = sItemCertificate.ItemNumber
        ItemCertificateQuantity = sItemCertificate.ItemCertificateQuantity
        ItemCertificateUOM = sItemCertificate.ItemCertificateUOM
        ItemValue = sItemCertificate.ItemValue
        CIFFOBAmount = sItemCertificate.CIFFOBAmount
        ManufacturingCostDate = sItemCertificate.ManufacturingCostDate
        TextileCategoryCode = sItemCertificate.TextileCategoryCode
        TextileQuotaQuantity = sItemCertificate.TextileQuotaQuantity
        TextileQuotaUOM = sItemCertificate.TextileQuotaUOM
        ItemInvoiceNumber = sItemCertificate.ItemInvoiceNumber
        ItemInvoiceDate = sItemCertificate.ItemInvoiceDate
        OriginCriterion1 = sItemCertificate.OriginCriterion1
        OriginCriterion2 = sItemCertificate.OriginCriterion2
        OriginCriterion3 = sItemCertificate.OriginCriterion3
        CertificateHSCode = sItemCertificate.CertificateHSCode
        ContentPercent = sItemCertificate.ContentPercent
        CompleteIndicator = sItemCertificate.CompleteIndicator
        TaskID = sItemCertificate.TaskID
        TimeStamp = sItemCertificate.TimeStamp
        ItemDescriptions = sItemCertificate.ItemDescriptions

        ' All three branches insert the same 22 columns into TTEC_TED_ITEM_CERTIFICATE. They
        ' differ only in provider classes, placeholder style and error display.
        Select Case m_Database

            Case "MySQL"
                Dim strConn = getConnString(m_Database, "")
                Dim conn As MySqlConnection = New MySqlConnection(strConn)
                Dim tr As MySqlTransaction = Nothing
                Dim cmd As MySqlCommand = New MySqlCommand

                Try
                    conn.Open()
                    ' The transaction is opened before the insert so the item row and its
                    ' descriptions are stored as one unit.
                    tr = conn.BeginTransaction()
                    With cmd
                        .Connection = conn
                        ' 120 seconds, which is two minutes, for the insert before the provider
                        ' gives up and throws.
                        .CommandTimeout = 120
                        ' MySQL Connector/NET uses the ?name placeholder style here. Each name in
                        ' VALUES must match a parameter added below, or the insert fails.
                        .CommandText = "INSERT INTO TTEC_TED_ITEM_CERTIFICATE ( " & _
                                       "Job_Number, " & _
                                       "CR_Number, " & _
                                       "User_ID, " & _
                                       "Item_Number, " & _
                                       "Item_Certificate_Quantity, " & _
                                       "Item_Certificate_UOM, " & _
                                       "Item_Value, " & _
                                       "CIF_FOB_Amount, " & _
                                       "Manufacturing_Cost_Date, " & _
                                       "Textile_Category_Code, " & _
                                       "Textile_Quota_Quantity, " & _
                                       "Textile_Quota_UOM, " & _
                                       "Item_Invoice_Number, " & _
                                       "Item_Invoice_Date, " & _
                                       "Origin_Criterion_1, " & _
                                       "Origin_Criterion_2, " & _
                                       "Origin_Criterion_3, " & _
                                       "Certificate_HS_Code, " & _
                                       "Content_Percent, " & _
                                       "Complete_Indicator, " & _
                                       "Task_ID, " & _
                                       "Time_Stamp) " & _
                                       "VALUES ( " & _
                                       "?Job_Number, " & _
                                       "?CR_Number, " & _
                                       "?User_ID, " & _
                                       "?Item_Number, " & _
                                       "?Item_Certificate_Quantity, " & _
                                       "?Item_Certificate_UOM, " & _
                                       "?Item_Value, " & _
                                       "?CIF_FOB_Amount, " & _
                                       "?Manufacturing_Cost_Date, " & _
                                       "?Textile_Category_Code, " & _
                                       "?Textile_Quota_Quantity, " & _
                                       "?Textile_Quota_UOM, " & _
                                       "?Item_Invoice_Number, " & _
                                       "?Item_Invoice_Date, " & _
                                       "?Origin_Criterion_1, " & _
                                       "?Origin_Criterion_2, " & _
                                       "?Origin_Criterion_3, " & _
                                       "?Certificate_HS_Code, " & _
                                       "?Content_Percent, " & _
                                       "?Complete_Indicator, " & _
                                       "?Task_ID, " & _
                                       "?Time_Stamp)"

                        ' Parameters are added by name, so their order does not have to follow the
                        ' column list. Each name still has to appear in the command text.
                        .Parameters.Add("?Job_Number", JobNumber)
                        .Parameters.Add("?CR_Number", CRNumber)
                        .Parameters.Add("?User_ID", UserID)
                        .Parameters.Add("?Item_Number", ItemNumber)
                        .Parameters.Add("?Item_Certificate_Quantity", ItemCertificateQuantity)
                        .Parameters.Add("?Item_Certificate_UOM", ItemCertificateUOM)
                        .Parameters.Add("?Item_Value", ItemValue)
                        .Parameters.Add("?CIF_FOB_Amount", CIFFOBAmount)
                        ' CalnoRixConstant.MinDate marks "no date" and is stored as NULL. Any
                        ' other date is stored as given, so a caller that wants an empty date must
                        ' pass exactly MinDate.
                        If ManufacturingCostDate = CalnoRixConstant.MinDate Then
                            .Parameters.Add("?Manufacturing_Cost_Date", DBNull.Value)
                        Else
                            .Parameters.Add("?Manufacturing_Cost_Date", ManufacturingCostDate)
                        End If

                        .Parameters.Add("?Textile_Category_Code", TextileCategoryCode)
                        .Parameters.Add("?Textile_Quota_Quantity", TextileQuotaQuantity)
                        .Parameters.Add("?Textile_Quota_UOM", TextileQuotaUOM)
                        .Parameters.Add("?Item_Invoice_Number", ItemInvoiceNumber)
                        ' Same rule as the manufacturing cost date: MinDate becomes NULL, and
                        ' every other value is stored unchanged.
                        If ItemInvoiceDate = CalnoRixConstant.MinDate Then
                            .Parameters.Add("?Item_Invoice_Date", DBNull.Value)
                        Else
                            .Parameters.Add("?Item_Invoice_Date", ItemInvoiceDate)
                        End If
                        .Parameters.Add("?Origin_Criterion_1", OriginCriterion1)
                        .Parameters.Add("?Origin_Criterion_2", OriginCriterion2)
                        .Parameters.Add("?Origin_Criterion_3", OriginCriterion3)
                        .Parameters.Add("?Certificate_HS_Code", CertificateHSCode)
                        .Parameters.Add("?Content_Percent", ContentPercent)
                        ' The flag is written as the integer 1 or 0, not as a Boolean, so the same
                        ' column value works on all three databases (True gives 1, False gives 0).
                        If CompleteIndicator Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' The stored time stamp is the clock at insert time. The TimeStamp value
                        ' copied from the structure is not what gets written.
                        .Parameters.Add("?Time_Stamp", Date.Now)

                        .ExecuteNonQuery()
                    End With

                    Dim i As Integer
                    Dim clsItemDescription As IItemDescription

                    ' Each description is saved through the same transaction, so a failure in any
                    ' one of them stops the loop before the commit. With 3 descriptions, i runs 0
                    ' to 2. With an empty array, the range is 0 To -1 and the loop does not run.
                    ' If ItemDescriptions is Nothing, reading Length throws and the general catch
                    ' rolls back the item row.
                    For i = 0 To ItemDescriptions.Length - 1
                        clsItemDescription = New ItemCertificateDescriptionDC
                        ' A new description object is created for each entry, so no state carries
                        ' over from one description to the next.
                        clsItemDescription.Save(tr, ItemDescriptions(i))
                        clsItemDescription = Nothing
                    Next

                    ' The commit comes only after the item row and every description have been
                    ' written. Up to this point, a throw leaves nothing in the database once the
                    ' rollback runs.
                    tr.Commit()
                    tr = Nothing
                    i = Nothing
                    cmd = Nothing
                    ' The connection is closed only after the commit. Closing it first would
                    ' abandon the pending transaction.
                    conn.Close()

                Catch ex As MySqlException

                    ' The detailed event log entry is written only for users in the Administrators
                    ' role. ErrorDatabase.LogException below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' This logging happens before the rollback, so the error is recorded even if
                    ' the rollback itself throws.
                    ErrorDatabase.LogException(ex)
                    ' The rollback comes before the rethrow so the open transaction does not hold
                    ' the inserted row when the caller sees the error.
                    If tr IsNot Nothing Then tr.Rollback()
                    tr = Nothing
                    conn.Close()
                    ' The exception is rethrown after cleanup, so callers always see the failure
                    ' and can stop further steps.
                    Throw ex

                Catch ex As Exception
                    ' Errors other than the typed database exception, such as one raised while
                    ' saving a description, still roll back and close before being rethrown.
                    If tr IsNot Nothing Then tr.Rollback()
                    tr = Nothing
                    ' The connection is closed on the failure path as well, so each call leaves no
                    ' connection open.
                    conn.Close()
                    Throw ex

                Finally
                    conn.Close()
                End Try

            ' The SQL Server branch also shows a message box to the user before rethrowing, so it
            ' must run where a window can be displayed.
            Case "SQLEXPRESS"
                Dim strConn = getConnString(m_Database, "")
                Dim conn As SqlConnection = New SqlConnection(strConn)
                Dim tr As SqlTransaction = Nothing
                Dim cmd As SqlCommand = New SqlCommand

                Try
                    conn.Open()
                    tr = conn.BeginTransaction()
                    With cmd
                        .Connection = conn
                        .Transaction = tr
                        .CommandTimeout = 120
                        ' SqlClient uses @name placeholders. Every name here must match a name
                        ' passed to AddWithValue below.
                        .CommandText = "INSERT INTO TTEC_TED_ITEM_CERTIFICATE ( " & _
                                       "Job_Number, " & _
                                       "CR_Number, " & _
                                       "User_ID, " & _
                                       "Item_Number, " & _
                                       "Item_Certificate_Quantity, " & _
                                       "Item_Certificate_UOM, " & _
                                       "Item_Value, " & _
                                       "CIF_FOB_Amount, " & _
                                       "Manufacturing_Cost_Date, " & _
                                       "Textile_Category_Code, " & _
                                       "Textile_Quota_Quantity, " & _
                                       "Textile_Quota_UOM, " & _
                                       "Item_Invoice_Number, " & _
                                       "Item_Invoice_Date, " & _
                                       "Origin_Criterion_1, " & _
                                       "Origin_Criterion_2, " & _
                                       "Origin_Criterion_3, " & _
                                       "Certificate_HS_Code, " & _
                                       "Content_Percent, " & _
                                       "Complete_Indicator, " & _
                                       "Task_ID, " & _
                                       "Time_Stamp) " & _
                                       "VALUES ( " & _
                                       "@Job_Number, " & _
                                       "@CR_Number, " & _
                                       "@User_ID, " & _
                                       "@Item_Number, " & _
                                       "@Item_Certificate_Quantity, " & _
                                       "@Item_Certificate_UOM, " & _
                                       "@Item_Value, " & _
                                       "@CIF_FOB_Amount, " & _
                                       "@Manufacturing_Cost_Date, " & _
                                       "@Textile_Category_Code, " & _
                                       "@Textile_Quota_Quantity, " & _
                                       "@Textile_Quota_UOM, " & _
                                       "@Item_Invoice_Number, " & _
                                       "@Item_Invoice_Date, " & _
                                       "@Origin_Criterion_1, " & _
                                       "@Origin_Criterion_2, " & _
                                       "@Origin_Criterion_3, " & _
                                       "@Certificate_HS_Code, " & _
                                       "@Content_Percent, " & _
                                       "@Complete_Indicator, " & _
                                       "@Task_ID, " & _
                                       "@Time_Stamp)"

                        ' AddWithValue infers each parameter type from the .NET value, so the
                        ' column types follow the types of these members.
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Item_Number", ItemNumber)
                        .Parameters.AddWithValue("@Item_Certificate_Quantity", ItemCertificateQuantity)
                        .Parameters.AddWithValue("@Item_Certificate_UOM", ItemCertificateUOM)
                        .Parameters.AddWithValue("@Item_Value", ItemValue)
                        .Parameters.AddWithValue("@CIF_FOB_Amount", CIFFOBAmount)
                        If ManufacturingCostDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Manufacturing_Cost_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Manufacturing_Cost_Date", ManufacturingCostDate)
                        End If

                        .Parameters.AddWithValue("@Textile_Category_Code", TextileCategoryCode)
                        .Parameters.AddWithValue("@Textile_Quota_Quantity", TextileQuotaQuantity)
                        .Parameters.AddWithValue("@Textile_Quota_UOM", TextileQuotaUOM)
                        .Parameters.AddWithValue("@Item_Invoice_Number", ItemInvoiceNumber)
                        If ItemInvoiceDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Item_Invoice_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Item_Invoice_Date", ItemInvoiceDate)
                        End If
                        .Parameters.AddWithValue("@Origin_Criterion_1", OriginCriterion1)
                        .Parameters.AddWithValue("@Origin_Criterion_2", OriginCriterion2)
                        .Parameters.AddWithValue("@Origin_Criterion_3", OriginCriterion3)
                        .Parameters.AddWithValue("@Certificate_HS_Code", CertificateHSCode)
                        .Parameters.AddWithValue("@Content_Percent", ContentPercent)
                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                        .ExecuteNonQuery()
                    End With

                    Dim i As Integer
                    Dim clsItemDescription As IItemDescription

                    ' The same loop rules apply as in the MySQL branch: an empty array writes only
                    ' the item row.
                    For i = 0 To ItemDescriptions.Length - 1
                        clsItemDescription = New ItemCertificateDescriptionDC
                        clsItemDescription.Save(tr, ItemDescriptions(i))
                        clsItemDescription = Nothing
                    Next

                    ' Reaching this line means the insert and every description save succeeded on
                    ' this transaction.
                    tr.Commit()
                    tr = Nothing
                    i = Nothing
                    cmd = Nothing
                    conn.Close()

                Catch ex As SqlException
                    ' The field is cleared before the lookup so text from an earlier failure is
                    ' never shown for this one.
                    mstrErrorMessage = ""
                    ' The user-facing text is looked up by SQL Server error number. When the
                    ' lookup returns blank or whitespace, a generic message is shown instead.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    ' Len of the trimmed text is 0 for both an empty string and a whitespace-only
                    ' message, and both get the generic text.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' This message box is shown from the data layer, so the save blocks until
                        ' the user dismisses it.
                        MessageBox.Show("Item - Database SQL General Error.  Error has been logged.", "Save Item")
                    Else
                        MessageBox.Show("Item - " & mstrErrorMessage, "Save Item")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                    If tr IsNot Nothing Then tr.Rollback()
                    tr = Nothing
                    conn.Close()
                    Throw ex

                Catch ex As Exception
                    If tr IsNot Nothing Then tr.Rollback()
                    tr = Nothing
                    conn.Close()
                    Throw ex

                Finally
                    conn.Close()
                End Try

            Case "SQLite"
                ' SQLite gets its connection string from the same helper, keyed by this database
                ' type.
                Dim strConn = getConnString(m_Database, "")
                Dim conn As SQLiteConnection = New SQLiteConnection(strConn)
                Dim tr As SQLiteTransaction = Nothing
                Dim cmd As SQLiteCommand = New SQLiteCommand

                Try
                    conn.Open()
                    ' SQLite stores the item row and its descriptions under one transaction, just
                    ' like the other two databases.
                    tr = conn.BeginTransaction()
                    With cmd
                        .Connection = conn
                        .CommandTimeout = 120
                        ' System.Data.SQLite takes the same @name placeholders as SqlClient, so
                        ' this text matches the SQL Server branch.
                        .CommandText = "INSERT INTO TTEC_TED_ITEM_CERTIFICATE ( " & _
                                       "Job_Number, " & _
                                       "CR_Number, " & _
                                       "User_ID, " & _
                                       "Item_Number, " & _
                                       "Item_Certificate_Quantity, " & _
                                       "Item_Certificate_UOM, " & _
                                       "Item_Value, " & _
                                       "CIF_FOB_Amount, " & _
                                       "Manufacturing_Cost_Date, " & _
                                       "Textile_Category_Code, " & _
                                       "Textile_Quota_Quantity, " & _
                                       "Textile_Quota_UOM, " & _
                                       "Item_Invoice_Number, " & _
                                       "Item_Invoice_Date, " & _
                                       "Origin_Criterion_1, " & _
                                       "Origin_Criterion_2, " & _
                                       "Origin_Criterion_3, " & _
                                       "Certificate_HS_Code, " & _
                                       "Content_Percent, " & _
                                       "Complete_Indicator, " & _
                                       "Task_ID, " & _
                                       "Time_Stamp) " & _
                                       "VALUES ( " & _
                                       "@Job_Number, " & _
                                       "@CR_Number, " & _
                                       "@User_ID, " & _
                                       "@Item_Number, " & _
                                       "@Item_Certificate_Quantity, " & _
                                       "@Item_Certificate_UOM, " & _
                                       "@Item_Value, " & _
                                       "@CIF_FOB_Amount, " & _
                                       "@Manufacturing_Cost_Date, " & _
                                       "@Textile_Category_Code, " & _
                                       "@Textile_Quota_Quantity, " & _
                                       "@Textile_Quota_UOM, " & _
                                       "@Item_Invoice_Number, " & _
                                       "@Item_Invoice_Date, " & _
                                       "@Origin_Criterion_1, " & _
                                       "@Origin_Criterion_2, " & _
                                       "@Origin_Criterion_3, " & _
                                       "@Certificate_HS_Code, " & _
                                       "@Content_Percent, " & _
                                       "@Complete_Indicator, " & _
                                       "@Task_ID, " & _
                                       "@Time_Stamp)"

                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Item_Number", ItemNumber)
                        .Parameters.AddWithValue("@Item_Certificate_Quantity", ItemCertificateQuantity)
                        .Parameters.AddWithValue("@Item_Certificate_UOM", ItemCertificateUOM)
                        .Parameters.AddWithValue("@Item_Value", ItemValue)
                        .Parameters.AddWithValue("@CIF_FOB_Amount", CIFFOBAmount)
                        If ManufacturingCostDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Manufacturing_Cost_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Manufacturing_Cost_Date", ManufacturingCostDate)
                        End If

                        .Parameters.AddWithValue("@Textile_Category_Code", TextileCategoryCode)
                        .Parameters.AddWithValue("@Textile_Quota_Quantity", TextileQuotaQuantity)
                        .Parameters.AddWithValue("@Textile_Quota_UOM", TextileQuotaUOM)
                        .Parameters.AddWithValue("@Item_Invoice_Number", ItemInvoiceNumber)
                        If ItemInvoiceDate = CalnoRixConstant.MinDate Then
                            .Parameters.AddWithValue("@Item_Invoice_Date", DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Item_Invoice_Date", ItemInvoiceDate)
                        End If
                        .Parameters.AddWithValue("@Origin_Criterion_1", OriginCriterion1)
                        .Parameters.AddWithValue("@Origin_Criterion_2", OriginCriterion2)
                        .Parameters.AddWithValue("@Origin_Criterion_3", OriginCriterion3)
                        .Parameters.AddWithValue("@Certificate_HS_Code", CertificateHSCode)
                        .Parameters.AddWithValue("@Content_Percent", ContentPercent)
                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)

                        .ExecuteNonQuery()
                    End With

                    Dim i As Integer
                    Dim clsItemDescription As IItemDescription

                    For i = 0 To ItemDescriptions.Length - 1
                        clsItemDescription = New ItemCertificateDescriptionDC
                        clsItemDescription.Save(tr, ItemDescriptions(i))
                        clsItemDescription = Nothing
                    Next

                    ' The commit makes the item and its descriptions visible together. Nothing
                    ' from this call is kept if an exception is thrown before it.
                    tr.Commit()
                    tr = Nothing
                    i = Nothing
                    cmd = Nothing
                    conn.Close()

                Catch ex As SQLiteException

                    ' SQLite errors are shown with the driver's own message, because the
                    ' error-number lookup is used only for SQL Server.
                    MessageBox.Show("Item - " & ex.Message, "Save Item")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)
                    If tr IsNot Nothing Then tr.Rollback()
                    tr = Nothing
                    conn.Close()
                    Throw ex

                Catch ex As Exception
                    If tr IsNot Nothing Then tr.Rollback()
                    tr = Nothing
                    conn.Close()
                    Throw ex

                Finally
                    conn.Close()
                End Try

            ' An unrecognised database type shows this message and returns. Nothing is written and
            ' no exception is raised.
            Case Else
                MessageBox.Show("Please check configuration.")

        End Select

    End Sub
#End Region

#Region " Public Overloads Methods "

    ''' <summary>
    ''' Joins a MySQL transaction the caller already opened, so this row and its descriptions commit
    ''' or fail together with the caller's other work. This overload never commits and never closes
    ''' the connection; the caller owns both. On any error it rolls back the caller's whole
    ''' transaction before rethrowing, so the caller must not keep using that transaction
    ''' afterwards.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Overloads Sub Save(ByVal tr As MySqlTransaction, ByVal sItemCertificate As structItemCertificate) _
                Implements IItemCertificate.Save

        ' A fresh command is made for each call, so parameters never accumulate across saves.
        Dim cmd As MySqlCommand = New MySqlCommand

        ' The copied fields are the same as in the self-contained Save, so both paths store
        ' identical column values for the same structure.
        JobNumber = sItemCertificate.JobNumber
        CRNumber = sItemCertificate.CRNumber
        UserID = sItemCertificate.UserID
        ItemNumber = sItemCertificate.ItemNumber
        ItemCertificateQuantity = sItemCertificate.ItemCertificateQuantity
        ItemCertificateUOM = sItemCertificate.ItemCertificateUOM
        ItemValue = sItemCertificate.ItemValue
        CIFFOBAmount = sItemCertificate.CIFFOBAmount
        ManufacturingCostDate = sItemCertificate.ManufacturingCostDate
        TextileCategoryCode = sItemCertificate.TextileCategoryCode
        TextileQuotaQuantity = sItemCertificate.TextileQuotaQuantity
        TextileQuotaUOM = sItemCertificate.TextileQuotaUOM
        ItemInvoiceNumber = sItemCertificate.ItemInvoiceNumber
        ItemInvoiceDate = sItemCertificate.ItemInvoiceDate
        OriginCriterion1 = sItemCertificate.OriginCriterion1
        OriginCriterion2 = sItemCertificate.OriginCriterion2
        OriginCriterion3 = sItemCertificate.OriginCriterion3
        CertificateHSCode = sItemCertificate.CertificateHSCode
        ContentPercent = sItemCertificate.ContentPercent
        CompleteIndicator = sItemCertificate.CompleteIndicator
        TaskID = sItemCertificate.TaskID
        TimeStamp = sItemCertificate.TimeStamp
        ItemDescriptions = sItemCertificate.ItemDescriptions

        Try
            With cmd
                ' The connection comes from the transaction, so the insert runs on the caller's
                ' open connection and no new one is opened here.
                .Connection = tr.Connection
                ' The transaction is set explicitly so the insert is enlisted in the caller's
                ' transaction on the shared connection.
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_ITEM_CERTIFICATE ( " & _
                               "Job_Number, " & _
                               "CR_Number, " & _
                               "User_ID, " & _
                               "Item_Number, " & _
                               "Item_Certificate_Quantity, " & _
                               "Item_Certificate_UOM, " & _
                               "Item_Value, " & _
                               "CIF_FOB_Amount, " & _
                               "Manufacturing_Cost_Date, " & _
                               "Textile_Category_Code, " & _
                               "Textile_Quota_Quantity, " & _
                               "Textile_Quota_UOM, " & _
                               "Item_Invoice_Number, " & _
                               "Item_Invoice_Date, " & _
                               "Origin_Criterion_1, " & _
                               "Origin_Criterion_2, " & _
                               "Origin_Criterion_3, " & _
                               "Certificate_HS_Code, " & _
                               "Content_Percent, " & _
                               "Complete_Indicator, " & _
                               "Task_ID, " & _
                               "Time_Stamp) " & _
                               "VALUES ( " & _
                               "?Job_Number, " & _
                               "?CR_Number, " & _
                               "?User_ID, " & _
                               "?Item_Number, " & _
                               "?Item_Certificate_Quantity, " & _
                               "?Item_Certificate_UOM, " & _
                               "?Item_Value, " & _
                               "?CIF_FOB_Amount, " & _
                               "?Manufacturing_Cost_Date, " & _
                               "?Textile_Category_Code, " & _
                               "?Textile_Quota_Quantity, " & _
                               "?Textile_Quota_UOM, " & _
                               "?Item_Invoice_Number, " & _
                               "?Item_Invoice_Date, " & _
                               "?Origin_Criterion_1, " & _
                               "?Origin_Criterion_2, " & _
                               "?Origin_Criterion_3, " & _
                               "?Certificate_HS_Code, " & _
                               "?Content_Percent, " & _
                               "?Complete_Indicator, " & _
                               "?Task_ID, " & _
                               "?Time_Stamp)"

                .Parameters.Add("?Job_Number", JobNumber)
                .Parameters.Add("?CR_Number", CRNumber)
                .Parameters.Add("?User_ID", UserID)
                .Parameters.Add("?Item_Number", ItemNumber)
                .Parameters.Add("?Item_Certificate_Quantity", ItemCertificateQuantity)
                .Parameters.Add("?Item_Certificate_UOM", ItemCertificateUOM)
                .Parameters.Add("?Item_Value", ItemValue)
                .Parameters.Add("?CIF_FOB_Amount", CIFFOBAmount)
                If ManufacturingCostDate = CalnoRixConstant.MinDate Then
                    .Parameters.Add("?Manufacturing_Cost_Date", DBNull.Value)
                Else
                    .Parameters.Add("?Manufacturing_Cost_Date", ManufacturingCostDate)
                End If

                .Parameters.Add("?Textile_Category_Code", TextileCategoryCode)
                .Parameters.Add("?Textile_Quota_Quantity", TextileQuotaQuantity)
                .Parameters.Add("?Textile_Quota_UOM", TextileQuotaUOM)
                .Parameters.Add("?Item_Invoice_Number", ItemInvoiceNumber)
                If ItemInvoiceDate = CalnoRixConstant.MinDate Then
                    .Parameters.Add("?Item_Invoice_Date", DBNull.Value)
                Else
                    .Parameters.Add("?Item_Invoice_Date", ItemInvoiceDate)
                End If
                .Parameters.Add("?Origin_Criterion_1", OriginCriterion1)
                .Parameters.Add("?Origin_Criterion_2", OriginCriterion2)
                .Parameters.Add("?Origin_Criterion_3", OriginCriterion3)
                .Parameters.Add("?Certificate_HS_Code", CertificateHSCode)
                .Parameters.Add("?Content_Percent", ContentPercent)
                If CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                ' As in the other path, the stored time is taken at insert and not from the
                ' structure.
                .Parameters.Add("?Time_Stamp", Date.Now)

                .ExecuteNonQuery()
            End With

            Dim i As Integer
            Dim clsItemDescription As IItemDescription

            ' Descriptions are written through the caller's transaction, and none of them is
            ' committed here.
            For i = 0 To ItemDescriptions.Length - 1
                clsItemDescription = New ItemCertificateDescriptionDC
                clsItemDescription.Save(tr, ItemDescriptions(i))
                clsItemDescription = Nothing
            Next

            ' There is no commit here. The rows stay pending until the caller commits the
            ' transaction passed in.
            i = Nothing
            cmd = Nothing

        Catch ex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
            ' This undoes everything in the caller's transaction, including rows written before
            ' this method was called, not only this item.
            tr.Rollback()
            tr = Nothing
            Throw ex

        Catch ex As Exception
            ' Any other failure also rolls back the caller's transaction, then rethrows so the
            ' caller can abandon its remaining steps.
            tr.Rollback()
            tr = Nothing
            Throw ex

        End Try

    End Sub

#End Region

End Class
