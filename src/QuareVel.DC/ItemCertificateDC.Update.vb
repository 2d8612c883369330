#If Not CONFIG = "CR" Then
Imports System.Data.SqlClient
Imports QuareVel.[Shared]
Imports System.CLSCompliantAttribute
Imports CalnoRix.Utilities
Imports TradEConnectShared.Structures
Imports TradEConnectDC
Imports CalnoRix


#Region "User Code"

Partial Class ItemCertificateDC : Inherits MarshalByRefObject : Implements [Shared].Interfaces.IItemCertificate
    ''' <summary>
    ''' Set only in the SQL Server Express error path, where it holds the message found for the
    ''' error number.
    ''' </summary>
#If False Then ' Left out: ItemCertificateDC.vb declares this field.
    Private mstrErrorMessage As String
#End If

#Region " Update Subroutines "

    ''' <summary>
    ''' Saves one product line, identified by job, CR, user and item number, then replaces its
    ''' descriptions, all in one transaction on the configured database. On failure it rolls
    ''' back and rethrows to the caller. The ByRef key arguments are only read here, never
    ''' changed.
    ''' </summary>
    Public Sub Update(ByVal sItemCertificate As [Shared].Structures.structItemCertificate, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer) Implements [Shared].Interfaces.IItemCertificate.Update

        'Get the database type
        Dim sDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        'MySQL Database
        Dim sMySQLConnString As String = ""
        Dim mcConn As MySql.Data.MySqlClient.MySqlConnection
        Dim mcComm As MySql.Data.MySqlClient.MySqlCommand
        Dim mtTrans As MySql.Data.MySqlClient.MySqlTransaction
        Dim i As Integer

        'SQL Server Database
        Dim sSQLConnString As String = ""

        'SQL Express Database
        Dim seConn As System.Data.SqlClient.SqlConnection
        Dim seComm As System.Data.SqlClient.SqlCommand
        Dim setTrans As System.Data.SqlClient.SqlTransaction

        'SQLite Database
        Dim m_sSQLiteConnString As String = ""
        Dim m_cConn As System.Data.SQLite.SQLiteConnection
        Dim m_cComm As System.Data.SQLite.SQLiteCommand
        Dim m_tTrans As System.Data.SQLite.SQLiteTransaction

        'Set up the items to save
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
        ' TimeStamp is copied into the member but never written. The Time_Stamp column always
        ' receives DateTime.Now at save time.
        TimeStamp = sItemCertificate.TimeStamp
        ItemDescriptions = sItemCertificate.ItemDescriptions

        ' The database type string must match one of these cases exactly. Any other value
        ' matches nothing, so the method returns without opening a connection or raising an
        ' error.
        Select Case sDatabaseType
            Case "MySQL"
                sMySQLConnString = CalnoRixRegReader.getConnString(sDatabaseType, "")
                mcConn = New MySql.Data.MySqlClient.MySqlConnection(sMySQLConnString)
                mtTrans = Nothing
                mcComm = New MySql.Data.MySqlClient.MySqlCommand
                Try
                    mcConn.Open()

                    'Begin transaction
                    mtTrans = mcConn.BeginTransaction()

                    mcComm.Connection = mcConn
                    ' Allows up to 120 seconds for the UPDATE statement on this command. The
                    ' description delete and saves use their own commands.
                    mcComm.CommandTimeout = 120
                    ' MySQL Connector/NET marks named parameters with "?", while the SQL
                    ' Server and SQLite branches use "@". The names in the text must match the
                    ' Parameters entries exactly.
                    mcComm.CommandText = "UPDATE TTEC_TED_ITEM_CERTIFICATE " & _
                                            "SET Item_Certificate_Quantity = ?Item_Certificate_Quantity, " & _
                                                "Item_Certificate_UOM = ?Item_Certificate_UOM, " & _
                                                "Item_Value = ?Item_Value, " & _
                                                "CIF_FOB_Amount = ?CIF_FOB_Amount, " & _
                                                "Manufacturing_Cost_Date = ?Manufacturing_Cost_Date, " & _
                                                "Textile_Category_Code = ?Textile_Category_Code, " & _
                                                "Textile_Quota_Quantity = ?Textile_Quota_Quantity, " & _
                                                "Textile_Quota_UOM = ?Textile_Quota_UOM, " & _
                                                "Item_Invoice_Number = ?Item_Invoice_Number, " & _
                                                "Item_Invoice_Date = ?Item_Invoice_Date, " & _
                                                "Origin_Criterion_1 = ?Origin_Criterion_1, " & _
                                                "Origin_Criterion_2 = ?Origin_Criterion_2, " & _
                                                "Origin_Criterion_3 = ?Origin_Criterion_3, " & _
                                                "Certificate_HS_Code = ?Certificate_HS_Code, " & _
                                                "Content_Percent = ?Content_Percent, " & _
                                                "Complete_Indicator = ?Complete_Indicator, " & _
                                                "Task_ID = ?Task_ID, " & _
                                                "Time_Stamp = ?Time_Stamp " & _
                                            "WHERE (Job_Number = ?Job_Number AND " & _
                                                "CR_Number = ?CR_Number AND " & _
                                                "User_ID = ?User_ID AND " & _
                                                "Item_Number = ?Item_Number)"
                    ' Parameters are bound by name, so the order of these Add calls does not
                    ' have to follow the order in the SQL text.
                    mcComm.Parameters.Add("?Item_Certificate_Quantity", ItemCertificateQuantity)
                    mcComm.Parameters.Add("?Item_Certificate_UOM", ItemCertificateUOM)
                    mcComm.Parameters.Add("?Item_Value", ItemValue)
                    mcComm.Parameters.Add("?CIF_FOB_Amount", CIFFOBAmount)
                    ' CalnoRixConstant.MinDate marks "no date", so it is written as NULL
                    ' rather than stored as a real date. Any other value, including one tick
                    ' later, is saved as given.
                    If ManufacturingCostDate = CalnoRixConstant.MinDate Then
                        mcComm.Parameters.Add("?Manufacturing_Cost_Date", DBNull.Value)
                    Else
                        mcComm.Parameters.Add("?Manufacturing_Cost_Date", ManufacturingCostDate)
                    End If
                    mcComm.Parameters.Add("?Textile_Category_Code", TextileCategoryCode)
                    mcComm.Parameters.Add("?Textile_Quota_Quantity", TextileQuotaQuantity)
                    mcComm.Parameters.Add("?Textile_Quota_UOM", TextileQuotaUOM)
                    mcComm.Parameters.Add("?Item_Invoice_Number", ItemInvoiceNumber)
                    If ItemInvoiceDate = CalnoRixConstant.MinDate Then
                        mcComm.Parameters.Add("?Item_Invoice_Date", DBNull.Value)
                    Else
                        mcComm.Parameters.Add("?Item_Invoice_Date", ItemInvoiceDate)
                    End If
                    mcComm.Parameters.Add("?Origin_Criterion_1", OriginCriterion1)
                    mcComm.Parameters.Add("?Origin_Criterion_2", OriginCriterion2)
                    mcComm.Parameters.Add("?Origin_Criterion_3", OriginCriterion3)
                    mcComm.Parameters.Add("?Certificate_HS_Code", CertificateHSCode)
                    mcComm.Parameters.Add("?Content_Percent", ContentPercent)
                    ' The Boolean is stored as the integer 1 or 0, so the column holds the
                    ' same values on MySQL, SQL Server Express and SQLite.
                    If CompleteIndicator = True Then
                        mcComm.Parameters.Add("?Complete_Indicator", 1)
                    Else
                        mcComm.Parameters.Add("?Complete_Indicator", 0)
                    End If
                    mcComm.Parameters.Add("?Task_ID", TaskID)
                    ' This is the local clock of the machine running this code when the
                    ' command is built, not the TimeStamp passed in.
                    mcComm.Parameters.Add("?Time_Stamp", DateTime.Now)

                    'WHERE Clause
                    mcComm.Parameters.Add("?Job_Number", strJobNumber)
                    mcComm.Parameters.Add("?CR_Number", strCRNumber)
                    mcComm.Parameters.Add("?User_ID", strUserID)
                    mcComm.Parameters.Add("?Item_Number", intItemNumber)

                    'Execute the command.
                    mcComm.ExecuteNonQuery()

                    'Delete the item certificate entries
                    Dim objItemCertDis As [Shared].Interfaces.IItemDescription = New ItemCertificateDescriptionDC
                    ' Only this item's certificate ("CDS") descriptions are deleted, so the other
                    ' items' and the goods descriptions stay. Deleting must come before the saves
                    ' below, or the new descriptions would be removed along with the old ones.
                    objItemCertDis.DeleteRecords(mtTrans, strJobNumber, strCRNumber, strUserID, intItemNumber, "CDS")
                    objItemCertDis = Nothing

                    'Save the item certificate entries
                    For i = 0 To ItemDescriptions.Length - 1
                        objItemCertDis = New ItemCertificateDescriptionDC
                        objItemCertDis.Save(mtTrans, ItemDescriptions(i))
                        objItemCertDis = Nothing
                    Next

                    'Commit the transaction
                    mtTrans.Commit()
                    mtTrans = Nothing
                    mcComm = Nothing
                    mcConn.Close()

                    ' Returning here keeps a successful save from falling through to the end
                    ' of the Select.
                    Return

                Catch myEx As MySql.Data.MySqlClient.MySqlException
                    'Log this exception to the database before rollback.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEx)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(myEx)

                    'Rollback the transaction
                    If mtTrans IsNot Nothing Then mtTrans.Rollback()
                    mcComm = Nothing
                    mcConn.Close()

                    'Throw the exception back up to the client
                    Throw myEx

                Catch ex As Exception
                    'Rollback the transaction
                    If mtTrans IsNot Nothing Then mtTrans.Rollback()
                    mcComm = Nothing
                    mcConn.Close()
                    ' Other failures skip the message box and logging, roll back, and pass the
                    ' exception to the caller unchanged in type.
                    Throw ex
                Finally
                    mcConn.Close()
                End Try

            Case "SQLEXPRESS"
                sSQLConnString = CalnoRixRegReader.getConnString(sDatabaseType, "")
                ' A new connection is opened for each call and closed on every path that
                ' leaves the Try, so nothing is shared between calls.
                seConn = New System.Data.SqlClient.SqlConnection(sSQLConnString)
                setTrans = Nothing
                seComm = New System.Data.SqlClient.SqlCommand
                Try
                    seConn.Open()

                    'Begin transaction
                    setTrans = seConn.BeginTransaction()

                    seComm.Connection = seConn
                    ' SqlClient requires a command to carry the pending local transaction of
                    ' its connection. Without this line ExecuteNonQuery throws
                    ' InvalidOperationException.
                    seComm.Transaction = setTrans
                    ' Allows up to 120 seconds for the UPDATE statement. The description calls
                    ' below create their own commands.
                    seComm.CommandTimeout = 120
                    seComm.CommandText = "UPDATE TTEC_TED_ITEM_CERTIFICATE " & _
                                            "SET Item_Certificate_Quantity = @Item_Certificate_Quantity, " & _
                                                "Item_Certificate_UOM = @Item_Certificate_UOM, " & _
                                                "Item_Value = @Item_Value, " & _
                                                "CIF_FOB_Amount = @CIF_FOB_Amount, " & _
                                                "Manufacturing_Cost_Date = @Manufacturing_Cost_Date, " & _
                                                "Textile_Category_Code = @Textile_Category_Code, " & _
                                                "Textile_Quota_Quantity = @Textile_Quota_Quantity, " & _
                                                "Textile_Quota_UOM = @Textile_Quota_UOM, " & _
                                                "Item_Invoice_Number = @Item_Invoice_Number, " & _
                                                "Item_Invoice_Date = @Item_Invoice_Date, " & _
                                                "Origin_Criterion_1 = @Origin_Criterion_1, " & _
                                                "Origin_Criterion_2 = @Origin_Criterion_2, " & _
                                                "Origin_Criterion_3 = @Origin_Criterion_3, " & _
                                                "Certificate_HS_Code = @Certificate_HS_Code, " & _
                                                "Content_Percent = @Content_Percent, " & _
                                                "Complete_Indicator = @Complete_Indicator, " & _
                                                "Task_ID = @Task_ID, " & _
                                                "Time_Stamp = @Time_Stamp " & _
                                            "WHERE (Job_Number = @Job_Number AND " & _
                                                "CR_Number = @CR_Number AND " & _
                                                "User_ID = @User_ID AND " & _
                                                "Item_Number = @Item_Number)"
                    ' AddWithValue infers the SQL type from the .NET value. The types of the
                    ' member fields therefore decide how each value is sent.
                    seComm.Parameters.AddWithValue("@Item_Certificate_Quantity", ItemCertificateQuantity)
                    seComm.Parameters.AddWithValue("@Item_Certificate_UOM", ItemCertificateUOM)
                    seComm.Parameters.AddWithValue("@Item_Value", ItemValue)
                    seComm.Parameters.AddWithValue("@CIF_FOB_Amount", CIFFOBAmount)
                    If ManufacturingCostDate = CalnoRixConstant.MinDate Then
                        seComm.Parameters.AddWithValue("@Manufacturing_Cost_Date", DBNull.Value)
                    Else
                        seComm.Parameters.AddWithValue("@Manufacturing_Cost_Date", ManufacturingCostDate)
                    End If
                    seComm.Parameters.AddWithValue("@Textile_Category_Code", TextileCategoryCode)
                    seComm.Parameters.AddWithValue("@Textile_Quota_Quantity", TextileQuotaQuantity)
                    seComm.Parameters.AddWithValue("@Textile_Quota_UOM", TextileQuotaUOM)
                    seComm.Parameters.AddWithValue("@Item_Invoice_Number", ItemInvoiceNumber)
                    If ItemInvoiceDate = CalnoRixConstant.MinDate Then
                        seComm.Parameters.AddWithValue("@Item_Invoice_Date", DBNull.Value)
                    Else
                        seComm.Parameters.AddWithValue("@Item_Invoice_Date", ItemInvoiceDate)
                    End If
                    seComm.Parameters.AddWithValue("@Origin_Criterion_1", OriginCriterion1)
                    seComm.Parameters.AddWithValue("@Origin_Criterion_2", OriginCriterion2)
                    seComm.Parameters.AddWithValue("@Origin_Criterion_3", OriginCriterion3)
                    seComm.Parameters.AddWithValue("@Certificate_HS_Code", CertificateHSCode)
                    seComm.Parameters.AddWithValue("@Content_Percent", ContentPercent)
                    If CompleteIndicator = True Then
                        seComm.Parameters.AddWithValue("@Complete_Indicator", 1)
                    Else
                        seComm.Parameters.AddWithValue("@Complete_Indicator", 0)
                    End If
                    seComm.Parameters.AddWithValue("@Task_ID", TaskID)
                    seComm.Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                    'WHERE Clause
                    seComm.Parameters.AddWithValue("@Job_Number", strJobNumber)
                    seComm.Parameters.AddWithValue("@CR_Number", strCRNumber)
                    seComm.Parameters.AddWithValue("@User_ID", strUserID)
                    seComm.Parameters.AddWithValue("@Item_Number", intItemNumber)

                    'Execute the command.
                    seComm.ExecuteNonQuery()

                    'Delete the item certificate entries
                    Dim objItemCertDis As [Shared].Interfaces.IItemDescription = New ItemCertificateDescriptionDC
                    ' The SQL Server transaction is handed on, so the description delete and
                    ' saves commit or roll back together with the row update.
                    objItemCertDis.DeleteRecords(setTrans, strJobNumber, strCRNumber, strUserID, intItemNumber, "CDS")
                    objItemCertDis = Nothing

                    'Save the item certificate entries
                    For i = 0 To ItemDescriptions.Length - 1
                        objItemCertDis = New ItemCertificateDescriptionDC
                        objItemCertDis.Save(setTrans, ItemDescriptions(i))
                        objItemCertDis = Nothing
                    Next

                    'Commit the transaction
                    setTrans.Commit()
                    setTrans = Nothing
                    seComm = Nothing
                    seConn.Close()

                    Return

                Catch myEx As System.Data.SqlClient.SqlException
                    'Log this exception to the database before rollback.
                    mstrErrorMessage = ""
                    'Get the appropriate message from the XML file.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", myEx.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' The message box is modal, so logging, rollback and closing the
                        ' connection wait until the user dismisses it.
                        System.Windows.Forms.MessageBox.Show("Item - Database SQL General Error.  Error has been logged.", "Update Item")
                    Else
                        ' The looked-up text is prefixed with "Item - " so the user can tell
                        ' which save failed.
                        System.Windows.Forms.MessageBox.Show("Item - " & mstrErrorMessage, "Update Item")
                    End If

                    'Log this exception to the database before rollback.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEx)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(myEx)

                    'Rollback the transaction
                    If setTrans IsNot Nothing Then setTrans.Rollback()
                    seComm = Nothing
                    seConn.Close()

                    'Throw the exception back up to the client
                    Throw myEx

                Catch ex As Exception
                    'Rollback the transaction if needed
                    If setTrans IsNot Nothing Then setTrans.Rollback()
                    ' Other failures skip the message box and logging, roll back, close the
                    ' connection and pass the exception on.
                    seComm = Nothing
                    seConn.Close()

                    'Throw the exception back up to the client
                    Throw ex
                Finally
                    seConn.Close()
                End Try

            Case "SQLite"
                m_sSQLiteConnString = CalnoRixRegReader.getConnString(sDatabaseType, "")
                ' A new connection is opened for each call and closed on every path that
                ' leaves the Try, so nothing is shared between calls.
                m_cConn = New System.Data.SQLite.SQLiteConnection(m_sSQLiteConnString)
                m_tTrans = Nothing
                m_cComm = New System.Data.SQLite.SQLiteCommand
                Try
                    m_cConn.Open()

                    'Begin transaction
                    m_tTrans = m_cConn.BeginTransaction()

                    m_cComm.Connection = m_cConn
                    ' Allows up to 120 seconds for the UPDATE statement. The description calls
                    ' below create their own commands.
                    m_cComm.CommandTimeout = 120
                    m_cComm.CommandText = "UPDATE TTEC_TED_ITEM_CERTIFICATE " & _
                                            "SET Item_Certificate_Quantity = @Item_Certificate_Quantity, " & _
                                                "Item_Certificate_UOM = @Item_Certificate_UOM, " & _
                                                "Item_Value = @Item_Value, " & _
                                                "CIF_FOB_Amount = @CIF_FOB_Amount, " & _
                                                "Manufacturing_Cost_Date = @Manufacturing_Cost_Date, " & _
                                                "Textile_Category_Code = @Textile_Category_Code, " & _
                                                "Textile_Quota_Quantity = @Textile_Quota_Quantity, " & _
                                                "Textile_Quota_UOM = @Textile_Quota_UOM, " & _
                                                "Item_Invoice_Number = @Item_Invoice_Number, " & _
                                                "Item_Invoice_Date = @Item_Invoice_Date, " & _
                                                "Origin_Criterion_1 = @Origin_Criterion_1, " & _
                                                "Origin_Criterion_2 = @Origin_Criterion_2, " & _
                                                "Origin_Criterion_3 = @Origin_Criterion_3, " & _
                                                "Certificate_HS_Code = @Certificate_HS_Code, " & _
                                                "Content_Percent = @Content_Percent, " & _
                                                "Complete_Indicator = @Complete_Indicator, " & _
                                                "Task_ID = @Task_ID, " & _
                                                "Time_Stamp = @Time_Stamp " & _
                                            "WHERE (Job_Number = @Job_Number AND " & _
                                                "CR_Number = @CR_Number AND " & _
                                                "User_ID = @User_ID AND " & _
                                                "Item_Number = @Item_Number)"
                    ' AddWithValue infers the provider type from each .NET value, so the types
                    ' of the member fields decide how each column value is sent.
                    m_cComm.Parameters.AddWithValue("@Item_Certificate_Quantity", ItemCertificateQuantity)
                    m_cComm.Parameters.AddWithValue("@Item_Certificate_UOM", ItemCertificateUOM)
                    m_cComm.Parameters.AddWithValue("@Item_Value", ItemValue)
                    m_cComm.Parameters.AddWithValue("@CIF_FOB_Amount", CIFFOBAmount)
                    If ManufacturingCostDate = CalnoRixConstant.MinDate Then
                        m_cComm.Parameters.AddWithValue("@Manufacturing_Cost_Date", DBNull.Value)
                    Else
                        m_cComm.Parameters.AddWithValue("@Manufacturing_Cost_Date", ManufacturingCostDate)
                    End If
                    m_cComm.Parameters.AddWithValue("@Textile_Category_Code", TextileCategoryCode)
                    m_cComm.Parameters.AddWithValue("@Textile_Quota_Quantity", TextileQuotaQuantity)
                    m_cComm.Parameters.AddWithValue("@Textile_Quota_UOM", TextileQuotaUOM)
                    m_cComm.Parameters.AddWithValue("@Item_Invoice_Number", ItemInvoiceNumber)
                    If ItemInvoiceDate = CalnoRixConstant.MinDate Then
                        m_cComm.Parameters.AddWithValue("@Item_Invoice_Date", DBNull.Value)
                    Else
                        m_cComm.Parameters.AddWithValue("@Item_Invoice_Date", ItemInvoiceDate)
                    End If
                    m_cComm.Parameters.AddWithValue("@Origin_Criterion_1", OriginCriterion1)
                    m_cComm.Parameters.AddWithValue("@Origin_Criterion_2", OriginCriterion2)
                    m_cComm.Parameters.AddWithValue("@Origin_Criterion_3", OriginCriterion3)
                    m_cComm.Parameters.AddWithValue("@Certificate_HS_Code", CertificateHSCode)
                    m_cComm.Parameters.AddWithValue("@Content_Percent", ContentPercent)
                    If CompleteIndicator = True Then
                        m_cComm.Parameters.AddWithValue("@Complete_Indicator", 1)
                    Else
                        m_cComm.Parameters.AddWithValue("@Complete_Indicator", 0)
                    End If
                    m_cComm.Parameters.AddWithValue("@Task_ID", TaskID)
                    m_cComm.Parameters.AddWithValue("@Time_Stamp", DateTime.Now)

                    'WHERE Clause
                    m_cComm.Parameters.AddWithValue("@Job_Number", strJobNumber)
                    m_cComm.Parameters.AddWithValue("@CR_Number", strCRNumber)
                    m_cComm.Parameters.AddWithValue("@User_ID", strUserID)
                    m_cComm.Parameters.AddWithValue("@Item_Number", intItemNumber)

                    'Execute the command.
                    m_cComm.ExecuteNonQuery()

                    'Delete the item certificate entries
                    Dim objItemCertDis As [Shared].Interfaces.IItemDescription = New ItemCertificateDescriptionDC
                    ' The SQLite transaction is handed on, so the description delete and saves
                    ' commit or roll back together with the row update.
                    objItemCertDis.DeleteRecords(m_tTrans, strJobNumber, strCRNumber, strUserID, intItemNumber, "CDS")
                    objItemCertDis = Nothing

                    'Save the item certificate entries
                    For i = 0 To ItemDescriptions.Length - 1
                        objItemCertDis = New ItemCertificateDescriptionDC
                        objItemCertDis.Save(m_tTrans, ItemDescriptions(i))
                        objItemCertDis = Nothing
                    Next

                    'Commit the transaction
                    m_tTrans.Commit()
                    m_tTrans = Nothing
                    m_cComm = Nothing
                    m_cConn.Close()

                    Return

                Catch myEx As System.Data.SQLite.SQLiteException
                    ' SQLite errors show the provider's own message text, with no lookup by
                    ' error number.
                    System.Windows.Forms.MessageBox.Show("Item - " & myEx.Message, "Update Item")

                    'Log this exception to the database before rollback.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(myEx)
                    End If

                    TradEConnectDC.ErrorDatabase.LogException(myEx)

                    'Rollback the transaction
                    If m_tTrans IsNot Nothing Then m_tTrans.Rollback()
                    m_cComm = Nothing
                    m_cConn.Close()

                    'Throw the exception back up to the client
                    Throw myEx

                Catch ex As Exception
                    'Rollback the transaction
                    If m_tTrans IsNot Nothing Then m_tTrans.Rollback()
                    m_cComm = Nothing
                    m_cConn.Close()
                    ' Other failures skip the message box and logging, roll back, close the
                    ' connection and pass the exception on.
                    Throw ex

                Finally
                    m_cConn.Close()
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' Joins a MySQL transaction the caller already began and runs on that transaction's
    ''' connection. It never commits or closes anything, so the caller owns the commit. After an
    ''' exception the caller's transaction has already been rolled back here, so the caller must
    ''' not use it again.
    ''' </summary>
    <CLSCompliant(False)> Public Sub Update(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal sItemCertificate As [Shared].Structures.structItemCertificate, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intItemNumber As Integer) Implements [Shared].Interfaces.IItemCertificate.Update

        'MySQL Database
        Dim m_cComm As New MySql.Data.MySqlClient.MySqlCommand
        Dim i As Integer

        'Set up the items to save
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
            ' The command runs on the transaction's own connection, which must already be
            ' open, so it shares the caller's session and uncommitted changes.
            m_cComm.Connection = tr.Connection
            ' The command is tied to the caller's transaction, so the update lands in the same
            ' unit of work as the caller's other statements.
            m_cComm.Transaction = tr
            m_cComm.CommandText = "UPDATE TTEC_TED_ITEM_CERTIFICATE " & _
                                    "SET Item_Certificate_Quantity = ?Item_Certificate_Quantity, " & _
                                        "Item_Certificate_UOM = ?Item_Certificate_UOM, " & _
                                        "Item_Value = ?Item_Value, " & _
                                        "CIF_FOB_Amount = ?CIF_FOB_Amount, " & _
                                        "Manufacturing_Cost_Date = ?Manufacturing_Cost_Date, " & _
                                        "Textile_Category_Code = ?Textile_Category_Code, " & _
                                        "Textile_Quota_Quantity = ?Textile_Quota_Quantity, " & _
                                        "Textile_Quota_UOM = ?Textile_Quota_UOM, " & _
                                        "Item_Invoice_Number = ?Item_Invoice_Number, " & _
                                        "Item_Invoice_Date = ?Item_Invoice_Date, " & _
                                        "Origin_Criterion_1 = ?Origin_Criterion_1, " & _
                                        "Origin_Criterion_2 = ?Origin_Criterion_2, " & _
                                        "Origin_Criterion_3 = ?Origin_Criterion_3, " & _
                                        "Certificate_HS_Code = ?Certificate_HS_Code, " & _
                                        "Content_Percent = ?Content_Percent, " & _
                                        "Complete_Indicator = ?Complete_Indicator, " & _
                                        "Task_ID = ?Task_ID, " & _
                                        "Time_Stamp = ?Time_Stamp " & _
                                    "WHERE (Job_Number = ?Job_Number AND " & _
                                        "CR_Number = ?CR_Number AND " & _
                                        "User_ID = ?User_ID AND " & _
                                        "Item_Number = ?Item_Number)"
            m_cComm.Parameters.Add("?Item_Certificate_Quantity", ItemCertificateQuantity)
            m_cComm.Parameters.Add("?Item_Certificate_UOM", ItemCertificateUOM)
            m_cComm.Parameters.Add("?Item_Value", ItemValue)
            m_cComm.Parameters.Add("?CIF_FOB_Amount", CIFFOBAmount)
            If ManufacturingCostDate = CalnoRixConstant.MinDate Then
                m_cComm.Parameters.Add("?Manufacturing_Cost_Date", DBNull.Value)
            Else
                m_cComm.Parameters.Add("?Manufacturing_Cost_Date", ManufacturingCostDate)
            End If
            m_cComm.Parameters.Add("?Textile_Category_Code", TextileCategoryCode)
            m_cComm.Parameters.Add("?Textile_Quota_Quantity", TextileQuotaQuantity)
            m_cComm.Parameters.Add("?Textile_Quota_UOM", TextileQuotaUOM)
            m_cComm.Parameters.Add("?Item_Invoice_Number", ItemInvoiceNumber)
            If ItemInvoiceDate = CalnoRixConstant.MinDate Then
                m_cComm.Parameters.Add("?Item_Invoice_Date", DBNull.Value)
            Else
                m_cComm.Parameters.Add("?Item_Invoice_Date", ItemInvoiceDate)
            End If
            m_cComm.Parameters.Add("?Origin_Criterion_1", OriginCriterion1)
            m_cComm.Parameters.Add("?Origin_Criterion_2", OriginCriterion2)
            m_cComm.Parameters.Add("?Origin_Criterion_3", OriginCriterion3)
            m_cComm.Parameters.Add("?Certificate_HS_Code", CertificateHSCode)
            m_cComm.Parameters.Add("?Content_Percent", ContentPercent)
            If CompleteIndicator = True Then
                m_cComm.Parameters.Add("?Complete_Indicator", 1)
            Else
                m_cComm.Parameters.Add("?Complete_Indicator", 0)
            End If
            m_cComm.Parameters.Add("?Task_ID", TaskID)
            m_cComm.Parameters.Add("?Time_Stamp", DateTime.Now)

            'WHERE Clause
            m_cComm.Parameters.Add("?Job_Number", strJobNumber)
            m_cComm.Parameters.Add("?CR_Number", strCRNumber)
            m_cComm.Parameters.Add("?User_ID", strUserID)
            m_cComm.Parameters.Add("?Item_Number", intItemNumber)

            'Execute the command.
            m_cComm.ExecuteNonQuery()

            'Delete the item certificate entries
            Dim objItemCertDis As [Shared].Interfaces.IItemDescription = New ItemCertificateDescriptionDC
            ' The caller's transaction is passed on, so the description delete and saves
            ' commit or roll back with whatever else the caller has done.
            objItemCertDis.DeleteRecords(tr, strJobNumber, strCRNumber, strUserID, intItemNumber, "CDS")
            objItemCertDis = Nothing

            'Save the item certificate entries
            For i = 0 To ItemDescriptions.Length - 1
                objItemCertDis = New ItemCertificateDescriptionDC
                objItemCertDis.Save(tr, ItemDescriptions(i))
                objItemCertDis = Nothing
            Next

            ' No commit here. The changes stay pending until the caller commits tr.
            m_cComm = Nothing

        Catch myEx As MySql.Data.MySqlClient.MySqlException
            'Log this exception to the database before rollback.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(myEx)
            End If
            TradEConnectDC.ErrorDatabase.LogException(myEx)

            'Rollback the transaction
            tr.Rollback()
            m_cComm = Nothing

            'Throw the exception back up to the client
            Throw myEx

        Catch ex As Exception
            'Rollback the transaction
            tr.Rollback()
            m_cComm = Nothing
            Throw ex
        End Try
    End Sub

#End Region

End Class

#End Region
#End If
