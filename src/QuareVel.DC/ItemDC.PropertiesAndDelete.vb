Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Enumerations
Imports CalnoRix.Utilities.CalnoRixRegReader

Partial Public Class ItemDC
    Inherits MarshalByRefObject
    Implements IItem

    '-----START VARIABLES to match Interface

    '-----END VARIABLES to match Interface

    '-----START PROPERTIES to match Interface
    Public Property EngineCapacityCode() As String Implements IItem.EngineCapacityCode
        Get
            Return mstrEngineCapacityCode
        End Get
        Set(ByVal Value As String)
            ' The setters record problems instead of throwing. A value over the limit is
            ' caught, and so is Nothing, because reading Length on it throws. The message is
            ' added to mobjBusErr under the field's display name, and the field keeps its
            ' previous value. Callers must read the collected errors rather than expect an
            ' exception.
            Try
                ' ToString on a String yields the same text, so this is a plain 7 character
                ' limit.
                If Value.ToString.Length > 7 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(7)
                Else
                    mstrEngineCapacityCode = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Engine Capacity Code", ex.Message)
            End Try
        End Set
    End Property

    Public Property VehicleType() As String Implements IItem.VehicleType
        Get
            Return mstrVehicleType
        End Get
        Set(ByVal Value As String)
            Try
                ' At most one character is allowed, and an empty string passes.
                If Value.Length > 1 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(1)
                Else
                    mstrVehicleType = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Vehicle Type", ex.Message)
            End Try
        End Set
    End Property

    Public Property VehicleRegistrationNumber() As String Implements IItem.VehicleRegistrationNumber
        Get
            Return mstrVehicleRegistrationNumber
        End Get
        Set(ByVal Value As String)
            Try
                ' At most 17 characters; longer registration numbers are recorded as a
                ' business error.
                If Value.Length > 17 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(17)
                Else
                    mstrVehicleRegistrationNumber = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Vehicle Registration Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property OriginalRegistrationDate() As Date Implements IItem.OriginalRegistrationDate
        Get
            Return mdteOriginalRegistrationDate
        End Get
        Set(ByVal Value As Date)
            ' No check here, so any Date is stored, including the type's default value.
            mdteOriginalRegistrationDate = Value
        End Set
    End Property

    Public Property PreferentialCode() As String Implements IItem.PreferentialCode
        Get
            Return mstrPreferentialCode
        End Get
        Set(ByVal Value As String)
            Try
                ' At most 3 characters.
                If Value.Length > 3 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(3)
                Else
                    mstrPreferentialCode = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Preferential Code", ex.Message)
            End Try
        End Set
    End Property

    Public Property GoodsServicesTaxPercent() As Integer Implements IItem.GoodsServicesTaxPercent
        Get
            Return mintGoodsServicesTaxPercent
        End Get
        Set(ByVal Value As Integer)
            Try
                ' The integer percent is limited to two characters. Values 0 to 99 pass, 100
                ' is rejected, and a negative value passes only down to -9.
                If Value.ToString.Length > 2 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(2)
                Else
                    mintGoodsServicesTaxPercent = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Goods Services Tax Percent", ex.Message)
            End Try
        End Set
    End Property

    Public Property GoodsServicesTaxAmount() As Double Implements IItem.GoodsServicesTaxAmount
        Get
            Return mdblGoodsServicesTaxAmount
        End Get
        Set(ByVal Value As Double)
            Try
                ' The length is that of the Double's default string form in the current
                ' culture, so the sign and the decimal separator count. For example,
                ' -1234567890.12345 is 17 characters and is rejected, while 1234567890.1234 is
                ' 15 and is kept.
                If Value.ToString.Length > 16 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(16)
                Else
                    mdblGoodsServicesTaxAmount = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Goods Services Tax Amount", ex.Message)
            End Try
        End Set
    End Property

    Public Property ExciseDutyRateValue() As Double Implements IItem.ExciseDutyRateValue
        Get
            Return mdblExciseDutyRateValue
        End Get
        Set(ByVal Value As Double)
            Try
                ' Rate values allow 8 characters, so 12.34567 is kept and 12.345678 (9
                ' characters) is not.
                If Value.ToString.Length > 8 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(8)
                Else
                    mdblExciseDutyRateValue = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Excise Duty Rate Value", ex.Message)
            End Try
        End Set
    End Property

    Public Property ExciseDutyRateUOM() As String Implements IItem.ExciseDutyRateUOM
        Get
            Return mstrExciseDutyRateUOM
        End Get
        Set(ByVal Value As String)
            Try
                ' Units of measure are limited to 3 characters here and in the other UOM
                ' setters.
                If Value.Length > 3 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(3)
                Else
                    mstrExciseDutyRateUOM = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Excise Duty Rate UOM", ex.Message)
            End Try
        End Set
    End Property

    Public Property ExciseDutyRateAmount() As Double Implements IItem.ExciseDutyRateAmount
        Get
            Return mdblExciseDutyRateAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(16)
                Else
                    mdblExciseDutyRateAmount = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Excise Duty Rate Amount", ex.Message)
            End Try
        End Set
    End Property

    Public Property CustomsDutyRateValue() As Double Implements IItem.CustomsDutyRateValue
        Get
            Return mdblCustomsDutyRateValue
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 8 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(8)
                Else
                    mdblCustomsDutyRateValue = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Customs Duty Rate Value", ex.Message)
            End Try
        End Set
    End Property

    Public Property CustomsDutyRateUOM() As String Implements IItem.CustomsDutyRateUOM
        Get
            Return mstrCustomsDutyRateUOM
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 3 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(3)
                Else
                    mstrCustomsDutyRateUOM = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Customs Duty Rate UOM", ex.Message)
            End Try
        End Set
    End Property

    Public Property CustomsDutyRateAmount() As Double Implements IItem.CustomsDutyRateAmount
        Get
            Return mdblCustomsDutyRateAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(16)
                Else
                    mdblCustomsDutyRateAmount = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Customs Duty Rate Amount", ex.Message)
            End Try
        End Set
    End Property

    Public Property OtherTaxRateValue() As Double Implements IItem.OtherTaxRateValue
        Get
            Return mdblOtherTaxRateValue
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 8 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(8)
                Else
                    mdblOtherTaxRateValue = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Other Tax Rate Value", ex.Message)
            End Try
        End Set
    End Property

    Public Property OtherTaxRateUOM() As String Implements IItem.OtherTaxRateUOM
        Get
            Return mstrOtherTaxRateUOM
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 3 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(3)
                Else
                    mstrOtherTaxRateUOM = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Other Tax Rate UOM", ex.Message)
            End Try
        End Set
    End Property

    Public Property OtherTaxAmount() As Double Implements IItem.OtherTaxAmount
        Get
            Return mdblOtherTaxAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(16)
                Else
                    mdblOtherTaxAmount = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Other Tax Amount", ex.Message)
            End Try
        End Set
    End Property

    Public Property GoodsServicesTaxRefundAmount() As Double Implements IItem.GoodsServicesTaxRefundAmount
        Get
            Return mdblGoodsServicesTaxRefundAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(16)
                Else
                    mdblGoodsServicesTaxRefundAmount = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Goods Services Tax Refund Amount", ex.Message)
            End Try
        End Set
    End Property

    Public Property ExciseDutyRefundAmount() As Double Implements IItem.ExciseDutyRefundAmount
        Get
            Return mdblExciseDutyRefundAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(16)
                Else
                    mdblExciseDutyRefundAmount = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Excise Duty Refund Amount", ex.Message)
            End Try
        End Set
    End Property

    Public Property CustomsDutyRefundAmount() As Double Implements IItem.CustomsDutyRefundAmount
        Get
            Return mdblCustomsDutyRefundAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(16)
                Else
                    mdblCustomsDutyRefundAmount = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Customs Duty Refund Amount", ex.Message)
            End Try
        End Set
    End Property

    Public Property OtherTaxRefundAmount() As Double Implements IItem.OtherTaxRefundAmount
        Get
            Return mdblOtherTaxRefundAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(16)
                Else
                    mdblOtherTaxRefundAmount = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Other Tax Refund Amount", ex.Message)
            End Try
        End Set
    End Property

    Public Property ItemDescriptions() As QuareVel.Shared.Structures.structItemDescription() Implements IItem.ItemDescriptions
        Get
            Return msItemDescription
        End Get
        Set(ByVal value As QuareVel.Shared.Structures.structItemDescription())
            ' Stores the caller's array reference, not a copy, so later changes the caller
            ' makes to its elements are seen here.
            msItemDescription = value
        End Set
    End Property

    Public Property ItemMarksAndNumbers() As QuareVel.Shared.Structures.structItemMarksAndNumbers() Implements IItem.ItemMarksAndNumbers
        Get
            Return msItemMarksAndNumbers
        End Get
        Set(ByVal value As QuareVel.Shared.Structures.structItemMarksAndNumbers())
            ' Stores the caller's array reference, not a copy.
            msItemMarksAndNumbers = value
        End Set
    End Property

    Public Property ItemCASCProducts() As QuareVel.Shared.Structures.structItemCASCProduct() Implements IItem.ItemCASCProducts
        Get
            Return msItemCASCProduct
        End Get
        Set(ByVal value As QuareVel.Shared.Structures.structItemCASCProduct())
            ' Stores the caller's array reference, not a copy.
            msItemCASCProduct = value
        End Set
    End Property

    Public Property ItemCertificate() As QuareVel.Shared.Structures.structItemCertificate Implements IItem.ItemCertificate
        Get
            Return msItemCertificate
        End Get
        Set(ByVal value As QuareVel.Shared.Structures.structItemCertificate)
            msItemCertificate = value
        End Set
    End Property

    Public Property CompleteIndicator() As Boolean Implements IItem.CompleteIndicator
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property

    Public Property TaskID() As String Implements IItem.TaskID
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            Try
                ' At most 10 characters.
                If Value.Length > 10 Then
                    Throw New TradEConnectShared.Errors.MaximumLengthException(10)
                Else
                    mstrTaskID = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Task ID", ex.Message)
            End Try
        End Set
    End Property

    Public Property TimeStamp() As Date Implements IItem.TimeStamp
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
            ' No check, so any Date is stored as given.
            mdteTimeStamp = Value
        End Set
    End Property

    Public Property ItemCertficateCDSIndicator() As Boolean Implements IItem.ItemCertficateCDSIndicator
        Get
            Return mbolItemCertficateCDSIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolItemCertficateCDSIndicator = Value
        End Set
    End Property
    '-----END PROPERTIES to match Interface

    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors Implements IItem.GetBusinessRules
        ' The rules themselves live in Business.Rules. This class only passes itself to them.
        Return Business.Rules.Base.Validate.Validation.GetBusinessRules(Me)
    End Function

    ''' <summary>
    ''' Returns every item row of one declaration (CR number) for one user in a new DataSet. On
    ''' a database exception the error is logged and the DataSet is returned as it stands,
    ''' without throwing. A failed load and an empty declaration therefore look alike to the
    ''' caller. Other exceptions are rethrown. An unrecognised database type shows a
    ''' configuration message and returns the empty DataSet.
    ''' </summary>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As System.Data.DataSet Implements IBaseInterface.LoadProxy

        ' Only "MySQL", "SQLEXPRESS" and "SQLite" select a branch, in both methods. Any other
        ' value falls to Case Else.
        Dim strDatabaseType As String = getDatabaseType()
        Dim dsData As DataSet = New DataSet

        Select Case strDatabaseType

            '-----------------------------------------------------
            Case Is = "MySQL"

                Dim mysqlcmdGet As MySql.Data.MySqlClient.MySqlCommand
                Dim mysqlconGet As MySql.Data.MySqlClient.MySqlConnection
                Dim mysqldaStreamData As MySql.Data.MySqlClient.MySqlDataAdapter
                Dim strMYSQLConnection As String

                strMYSQLConnection = getConnString(strDatabaseType)
                mysqlconGet = New MySql.Data.MySqlClient.MySqlConnection(strMYSQLConnection)
                mysqlcmdGet = New MySql.Data.MySqlClient.MySqlCommand
                mysqldaStreamData = New MySql.Data.MySqlClient.MySqlDataAdapter(mysqlcmdGet)

                Try
                    mysqlconGet.Open()

                    With mysqlcmdGet
                        .Connection = mysqlconGet
                        ' Allows up to 120 seconds for the query before the provider raises a
                        ' timeout exception.
                        .CommandTimeout = 120

                        .CommandText = "SELECT * FROM TTEC_TED_ITEM " & _
                                       "WHERE (CR_Number = ?CR_Number AND " & _
                                       "User_ID = ?User_ID)"

                        ' MySQL Connector/NET here uses ?name parameter markers. The other two
                        ' engines use @name.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With

                    ' Adds one table holding the matching rows. The table is empty when no row
                    ' matches.
                    mysqldaStreamData.Fill(dsData)

                    mysqlcmdGet = Nothing
                    mysqlconGet.Close()

                Catch MySQLex As MySql.Data.MySqlClient.MySqlException

                    'Shared Code
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(MySQLex)
                    ' MySQL errors are only logged here. Unlike the other two branches, no
                    ' message box is shown to the user.
                    TradEConnectDC.ErrorDatabase.LogException(MySQLex)

                Catch ex As Exception

                    Throw ex

                Finally
                    mysqlconGet.Close()
                End Try
                '-----------------------------------------------------
            Case Is = "SQLEXPRESS"

                Dim cmdGet As SqlClient.SqlCommand
                Dim conGet As SqlClient.SqlConnection
                Dim daStreamData As SqlClient.SqlDataAdapter
                Dim strConnString As String = ""

                strConnString = getConnString(strDatabaseType)
                conGet = New SqlClient.SqlConnection(strConnString)
                cmdGet = New SqlClient.SqlCommand
                daStreamData = New SqlClient.SqlDataAdapter(cmdGet)

                Try
                    conGet.Open()

                    With cmdGet
                        .Connection = conGet
                        .CommandTimeout = 120

                        ' WITH(NOLOCK) reads without taking shared locks, so rows written by a
                        ' transaction that has not yet committed, such as an item delete still
                        ' running, can appear in the result.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM WITH(NOLOCK) " & _
                                       "WHERE (CR_Number = @CR_Number AND " & _
                                       "User_ID = @User_ID)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    daStreamData.Fill(dsData)

                    cmdGet = Nothing
                    conGet.Close()

                Catch objSQLEx As System.Data.SqlClient.SqlException

                    mstrErrorMessage = ""
                    ' Looks up a user message by SQL Server error number. A blank result falls
                    ' back to the general message below.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQLEx.Number.ToString())

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        Windows.Forms.MessageBox.Show("Item - Database SQL General Error.  Error has been logged.", "Load Item")
                    Else
                        Windows.Forms.MessageBox.Show("Item - " & mstrErrorMessage, "Load Item")
                    End If

                    ' The event log entry is written only for users in the Administrators
                    ' role. The database log entry on the next line is written for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQLEx)
                    TradEConnectDC.ErrorDatabase.LogException(objSQLEx)

                Catch ex As Exception

                    Throw ex

                Finally
                    conGet.Close()
                End Try
                '-----------------------------------------------------
            Case Is = "SQLite"

                Dim sqlitecmdGet As SQLite.SQLiteCommand
                Dim sqliteconGet As SQLite.SQLiteConnection
                Dim sqlitedaStreamData As SQLite.SQLiteDataAdapter
                Dim strSQLiteConn As String

                strSQLiteConn = getConnString(strDatabaseType)
                sqliteconGet = New SQLite.SQLiteConnection(strSQLiteConn)
                sqlitecmdGet = New SQLite.SQLiteCommand
                sqlitedaStreamData = New SQLite.SQLiteDataAdapter(sqlitecmdGet)

                Try
                    sqliteconGet.Open()

                    With sqlitecmdGet
                        .Connection = sqliteconGet
                        .CommandTimeout = 120

                        .CommandText = "SELECT * FROM TTEC_TED_ITEM " & _
                                       "WHERE (CR_Number = @CR_Number AND " & _
                                       "User_ID = @User_ID)"

                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With

                    sqlitedaStreamData.Fill(dsData)

                    sqlitecmdGet = Nothing
                    sqliteconGet.Close()

                Catch lite As SQLite.SQLiteException

                    ' The SQLite message text is shown as it is, with no lookup by error
                    ' number as in the SQL Server branch.
                    Windows.Forms.MessageBox.Show("Item - " & lite.Message, "Load Item")

                    'Shared Code
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(lite)
                    TradEConnectDC.ErrorDatabase.LogException(lite)

                Catch ex As Exception

                    Throw ex

                Finally
                    sqliteconGet.Close()
                End Try
                '-----------------------------------------------------
            Case Else

                ' Nothing is queried, and the empty DataSet is returned.
                Windows.Forms.MessageBox.Show("Please check configuration.")

        End Select

        Return dsData

    End Function

    ''' <summary>
    ''' Deletes one item row and then its descriptions, marks and numbers, CASC products and
    ''' certificate, all inside one transaction opened here. Commit runs only after every delete
    ''' has returned, so an exception at any step rolls the item row back too. Database
    ''' exceptions are logged, shown to the user except under MySQL, rolled back and rethrown.
    ''' Any other exception is rolled back and rethrown without a message.
    ''' </summary>
    Public Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, _
                       ByVal strUserID As String, ByVal intSequenceNumber As Integer) Implements IItem.Delete

        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        Select Case strDatabaseType

            Case "MySQL"

                Dim cmdDelete As MySql.Data.MySqlClient.MySqlCommand
                Dim conDelete As MySql.Data.MySqlClient.MySqlConnection
                Dim strConnString As String
                Dim dbTrans As MySql.Data.MySqlClient.MySqlTransaction = Nothing

                'Get the Connection String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType)

                'Define the Connection
                conDelete = New MySql.Data.MySqlClient.MySqlConnection(strConnString)

                'Define the Command to process the query/stored procedure
                cmdDelete = New MySql.Data.MySqlClient.MySqlCommand

                Try

                    conDelete.Open()
                    ' The transaction begins right after Open. The item delete and every child
                    ' delete share it.
                    dbTrans = conDelete.BeginTransaction
                    'Define the command and its parameters.
                    With cmdDelete
                        ' The connection is taken from the transaction, so the command and its
                        ' transaction always use the same connection.
                        .Connection = dbTrans.Connection
                        .Transaction = dbTrans

                        .CommandText = "DELETE FROM TTEC_TED_ITEM " & _
                                        "WHERE (Job_Number =  ?Job_Number AND " & _
                                        "CR_Number = ?CR_Number AND " & _
                                        "User_ID = ?User_ID AND " & _
                                        "Sequence_Number = ?Sequence_Number)"

                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        ' The item row must match all four keys. Sequence_Number picks the
                        ' single item within the job, declaration and user.
                        .Parameters.Add("?Sequence_Number", intSequenceNumber)

                        'Execute the Non Query
                        .ExecuteNonQuery()
                    End With

                    'Now delete the Item's Child Records
                    Dim dcItemDescription As QuareVel.Shared.Interfaces.IItemDescription
                    dcItemDescription = New QuareVel.DC.ItemDescriptionDC
                    ' The child data classes receive dbTrans, so their deletes run on this
                    ' connection and inside this transaction, and the rollback below can undo
                    ' them together with the item row.
                    dcItemDescription.DeleteRecords(dbTrans, strJobNumber, strCRNumber, strUserID, intSequenceNumber, "GDS")
                    dcItemDescription = Nothing

                    Dim dcItemMarksAndNumbers As QuareVel.Shared.Interfaces.IItemMarksAndNumbers
                    dcItemMarksAndNumbers = New QuareVel.DC.ItemMarksAndNumbersDC
                    dcItemMarksAndNumbers.DeleteRecords(dbTrans, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                    dcItemMarksAndNumbers = Nothing

                    Dim dcItemCASCProduct As QuareVel.Shared.Interfaces.IItemCASCProduct
                    dcItemCASCProduct = New QuareVel.DC.ItemCASCProductDC
                    dcItemCASCProduct.DeleteRecords(dbTrans, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                    dcItemCASCProduct = Nothing

                    Dim dcItemCertificate As QuareVel.Shared.Interfaces.IItemCertificate
                    dcItemCertificate = New QuareVel.DC.ItemCertificateDC
                    ' In this branch the certificate delete is also handed dbTrans, so it
                    ' commits or rolls back with the rest.
                    dcItemCertificate.Delete(dbTrans, strJobNumber, strCRNumber, strUserID, intSequenceNumber)

                    ' Commit is the last database step, so none of the deletes above is
                    ' permanent until this line.
                    dbTrans.Commit()
                    'End of Record
                    dbTrans = Nothing
                    cmdDelete = Nothing
                    conDelete.Close()

                Catch myException As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(myException)
                    TradEConnectDC.ErrorDatabase.LogException(myException)
                    ' Rolls back the whole delete, including any child rows already removed,
                    ' and then rethrows to the caller.
                    If dbTrans IsNot Nothing Then dbTrans.Rollback()
                    dbTrans = Nothing
                    conDelete.Close()
                    Throw myException
                Catch myException As Exception
                    If dbTrans IsNot Nothing Then dbTrans.Rollback()
                    dbTrans = Nothing
                    conDelete.Close()
                    Throw myException
                End Try

            Case "SQLEXPRESS"

                Dim cmdDelete As SqlClient.SqlCommand
                Dim conDelete As SqlClient.SqlConnection
                Dim strConnString As String
                Dim dbTrans As System.Data.SqlClient.SqlTransaction = Nothing

                'Get the Connection String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType)

                'Define the Connection
                conDelete = New SqlClient.SqlConnection(strConnString)

                'Define the Command to process the query/stored procedure
                cmdDelete = New SqlClient.SqlCommand

                Try

                    conDelete.Open()
                    dbTrans = conDelete.BeginTransaction
                    'Define the command and its parameters.
                    With cmdDelete
                        .Connection = dbTrans.Connection
                        .Transaction = dbTrans

                        .CommandText = "DELETE FROM TTEC_TED_ITEM " & _
                                        "WHERE (Job_Number =  @Job_Number AND " & _
                                        "CR_Number = @CR_Number AND " & _
                                        "User_ID = @User_ID AND " & _
                                        "Sequence_Number = @Sequence_Number)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                        'Execute the Non Query
                        .ExecuteNonQuery()
                    End With

                    'Now delete the Item's Child Records
                    Dim dcItemDescription As QuareVel.Shared.Interfaces.IItemDescription
                    dcItemDescription = New QuareVel.DC.ItemDescriptionDC
                    dcItemDescription.DeleteRecords(dbTrans, strJobNumber, strCRNumber, strUserID, intSequenceNumber, "GDS")
                    dcItemDescription = Nothing

                    Dim dcItemMarksAndNumbers As QuareVel.Shared.Interfaces.IItemMarksAndNumbers
                    dcItemMarksAndNumbers = New QuareVel.DC.ItemMarksAndNumbersDC
                    dcItemMarksAndNumbers.DeleteRecords(dbTrans, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                    dcItemMarksAndNumbers = Nothing

                    Dim dcItemCASCProduct As QuareVel.Shared.Interfaces.IItemCASCProduct
                    dcItemCASCProduct = New QuareVel.DC.ItemCASCProductDC
                    dcItemCASCProduct.DeleteRecords(dbTrans, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                    dcItemCASCProduct = Nothing

                    Dim dcItemCertificate As QuareVel.Shared.Interfaces.IItemCertificate
                    dcItemCertificate = New QuareVel.DC.ItemCertificateDC
                    ' The certificate delete is also handed dbTrans, as with the three child
                    ' deletes above.
                    dcItemCertificate.Delete(dbTrans, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                    dcItemCertificate = Nothing
                    dbTrans.Commit()
                    'End of Record
                    dbTrans = Nothing
                    cmdDelete = Nothing
                    conDelete.Close()

                Catch objSQLEx As System.Data.SqlClient.SqlException

                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", objSQLEx.Number.ToString())

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        Windows.Forms.MessageBox.Show("Item - Database SQL General Error.  Error has been logged.", "Delete Item")
                    Else
                        Windows.Forms.MessageBox.Show("Item - " & mstrErrorMessage, "Delete Item")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(objSQLEx)
                    TradEConnectDC.ErrorDatabase.LogException(objSQLEx)
                    If dbTrans IsNot Nothing Then dbTrans.Rollback()
                    dbTrans = Nothing
                    conDelete.Close()
                    ' After showing and logging, the original SqlException is rethrown, so the
                    ' caller still sees the failure.
                    Throw objSQLEx
                Catch myException As Exception
                    If dbTrans IsNot Nothing Then dbTrans.Rollback()
                    dbTrans = Nothing
                    conDelete.Close()
                    Throw myException
                End Try

            Case "SQLite"

                Dim cmdDelete As SQLite.SQLiteCommand
                Dim conDelete As SQLite.SQLiteConnection
                Dim strConnString As String
                Dim dbTrans As SQLite.SQLiteTransaction = Nothing

                'Get the Connection String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType)

                'Define the Connection
                conDelete = New SQLite.SQLiteConnection(strConnString)

                'Define the Command to process the query/stored procedure
                cmdDelete = New SQLite.SQLiteCommand

                Try

                    conDelete.Open()
                    dbTrans = conDelete.BeginTransaction
                    'Define the command and its parameters.
                    With cmdDelete
                        .Connection = dbTrans.Connection
                        .Transaction = dbTrans

                        .CommandText = "DELETE FROM TTEC_TED_ITEM " & _
                                        "WHERE (Job_Number =  @Job_Number AND " & _
                                        "CR_Number = @CR_Number AND " & _
                                        "User_ID = @User_ID AND " & _
                                        "Sequence_Number = @Sequence_Number)"

                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Sequence_Number", intSequenceNumber)

                        'Execute the Non Query
                        .ExecuteNonQuery()
                    End With

                    'Now delete the Item's Child Records
                    Dim dcItemDescription As QuareVel.Shared.Interfaces.IItemDescription
                    dcItemDescription = New QuareVel.DC.ItemDescriptionDC
                    dcItemDescription.DeleteRecords(dbTrans, strJobNumber, strCRNumber, strUserID, intSequenceNumber, "GDS")
                    dcItemDescription = Nothing

                    Dim dcItemMarksAndNumbers As QuareVel.Shared.Interfaces.IItemMarksAndNumbers
                    dcItemMarksAndNumbers = New QuareVel.DC.ItemMarksAndNumbersDC
                    dcItemMarksAndNumbers.DeleteRecords(dbTrans, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                    dcItemMarksAndNumbers = Nothing

                    Dim dcItemCASCProduct As QuareVel.Shared.Interfaces.IItemCASCProduct
                    dcItemCASCProduct = New QuareVel.DC.ItemCASCProductDC
                    dcItemCASCProduct.DeleteRecords(dbTrans, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                    dcItemCASCProduct = Nothing

                    Dim dcItemCertificate As QuareVel.Shared.Interfaces.IItemCertificate
                    dcItemCertificate = New QuareVel.DC.ItemCertificateDC
                    ' The certificate delete is also handed dbTrans, as with the three child
                    ' deletes above.
                    dcItemCertificate.Delete(dbTrans, strJobNumber, strCRNumber, strUserID, intSequenceNumber)
                    dcItemCertificate = Nothing
                    dbTrans.Commit()
                    'End of Record
                    dbTrans = Nothing
                    cmdDelete = Nothing
                    conDelete.Close()

                Catch lite As SQLite.SQLiteException

                    ' The SQLite message text is shown as it is, with no lookup by error
                    ' number as in the SQL Server branch.
                    Windows.Forms.MessageBox.Show("Item - " & lite.Message, "Delete Item")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(lite)
                    TradEConnectDC.ErrorDatabase.LogException(lite)
                    If dbTrans IsNot Nothing Then dbTrans.Rollback()
                    dbTrans = Nothing
                    conDelete.Close()
                    Throw lite
                Catch myException As Exception
                    If dbTrans IsNot Nothing Then dbTrans.Rollback()
                    dbTrans = Nothing
                    conDelete.Close()
                    Throw myException

                End Try

            Case Else

                ' Nothing is deleted, and no exception is raised for an unrecognised database
                ' type.
                Windows.Forms.MessageBox.Show("Please check configuration.")

        End Select

    End Sub


End Class
