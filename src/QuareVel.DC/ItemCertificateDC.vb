Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports TradEConnectShared.Errors
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite

Partial Public Class ItemCertificateDC
    Inherits System.MarshalByRefObject
    Implements IItemCertificate


#Region "Class Wide Variables"

    ''' <summary>
    ''' Backing fields for the item properties. String and numeric setters check length and record
    ''' any problem in mobjBusErr under a display name instead of throwing, so callers must read the
    ''' collected errors after assigning values.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As New Business.Rules.Base.Errors.BusinessErrors
    Private mobjVal As Business.Rules.Base.Validate.Validation


    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mintItemNumber As Integer
    Private mdblItemCertificateQuantity As Double
    Private mstrItemCertificateUOM As String
    Private mdblItemValue As Double
    Private mdblCIFFOBAmount As Double
    Private mdteManufacturingCostDate As Date
    Private mstrTextileCategoryCode As String
    Private mdblTextileQuotaQuantity As Double
    Private mstrTextileQuotaUOM As String
    Private mstrItemInvoiceNumber As String
    Private mdteItemInvoiceDate As Date
    Private mstrOriginCriterion1 As String
    Private mstrOriginCriterion2 As String
    Private mstrOriginCriterion3 As String
    Private mstrCertificateHSCode As String
    Private mintContentPercent As Integer
    Private mbolCompleteIndicator As Boolean
    Private mstrTaskID As String
    Private mdteTimeStamp As Date
    Private msItemDescription() As structItemDescription
#End Region


#Region "Properties"
    ''' <summary>
    ''' Required, 1 to 12 characters. A rejected value leaves the previous job number in place and
    ''' adds a "Job Number" business error.
    ''' </summary>
    Public Property JobNumber() As String Implements IItemCertificate.JobNumber
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("Job Number")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 12 Then
                    Throw New MaximumLengthException(12)
                End If
                mstrJobNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Job Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Required, 1 to 20 characters. A rejected value keeps the old CR number.
    ''' </summary>
    Public Property CRNumber() As String Implements IItemCertificate.CRNumber
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("CR Number")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 20 Then
                    Throw New MaximumLengthException(20)
                End If
                mstrCRNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("CR Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Required, 1 to 18 characters. A rejected value keeps the old user ID.
    ''' </summary>
    Public Property UserID() As String Implements IItemCertificate.UserID
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            Try
                If Value Is Nothing Then
                    Throw New ArgumentNullException("User ID")
                ElseIf Value.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.Length > 18 Then
                    Throw New MaximumLengthException(18)
                End If
                mstrUserID = Value
            Catch ex As Exception
                mobjBusErr.Add("User ID", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The limit is on the decimal text of the number, not its value: 0 to 999 pass and 1000 fails.
    ''' The minus sign counts, so -99 passes and -100 fails.
    ''' </summary>
    Public Property ItemNumber() As Integer Implements IItemCertificate.ItemNumber
        Get
            Return mintItemNumber
        End Get
        Set(ByVal Value As Integer)
            ' An Integer always formats to at least one character, so the length limit is the
            ' check that can actually reject a value here.
            Try
                If Value.ToString Is Nothing Then
                    Throw New ArgumentNullException("Item Number")
                ElseIf Value.ToString.Length = 0 Then
                    Throw New ZeroLengthException
                ElseIf Value.ToString.Length > 3 Then
                    Throw New MaximumLengthException(3)
                End If
                mintItemNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Item Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The limit counts the characters of Double.ToString, including any sign and decimal
    ''' separator, and these follow the current culture. For example, 1234567.89 is 10 characters
    ''' and passes. Very large values format in exponent form, so this limits the printed length
    ''' rather than the magnitude.
    ''' </summary>
    Public Property ItemCertificateQuantity() As Double Implements IItemCertificate.ItemCertificateQuantity
        Get
            Return mdblItemCertificateQuantity
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New MaximumLengthException(16)
                End If
                mdblItemCertificateQuantity = Value
            Catch ex As Exception
                mobjBusErr.Add("Item Certificate Quantity", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Optional, at most 3 characters. Nothing is not checked first: Value.Length then throws, the
    ''' catch turns that into an "Item Certificate UOM" business error, and the field keeps its old
    ''' value.
    ''' </summary>
    Public Property ItemCertificateUOM() As String Implements IItemCertificate.ItemCertificateUOM
        Get
            Return mstrItemCertificateUOM
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 3 Then
                    Throw New MaximumLengthException(3)
                End If
                mstrItemCertificateUOM = Value
            Catch ex As Exception
                mobjBusErr.Add("Item Certificate UOM", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Same 16-character printed-length rule as ItemCertificateQuantity.
    ''' </summary>
    Public Property ItemValue() As Double Implements IItemCertificate.ItemValue
        Get
            Return mdblItemValue
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New MaximumLengthException(16)
                End If
                mdblItemValue = Value
            Catch ex As Exception
                mobjBusErr.Add("Item Value", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Same 16-character printed-length rule as ItemCertificateQuantity.
    ''' </summary>
    Public Property CIFFOBAmount() As Double Implements IItemCertificate.CIFFOBAmount
        Get
            Return mdblCIFFOBAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New MaximumLengthException(16)
                End If
                mdblCIFFOBAmount = Value
            Catch ex As Exception
                mobjBusErr.Add("CIF FOB Amount", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Dates are stored without any check or business error.
    ''' </summary>
    Public Property ManufacturingCostDate() As Date Implements IItemCertificate.ManufacturingCostDate
        Get
            Return mdteManufacturingCostDate
        End Get
        Set(ByVal Value As Date)
            mdteManufacturingCostDate = Value
        End Set
    End Property

    ''' <summary>
    ''' At most 5 characters. A null value becomes a business error through the catch.
    ''' </summary>
    Public Property TextileCategoryCode() As String Implements IItemCertificate.TextileCategoryCode
        Get
            Return mstrTextileCategoryCode
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 5 Then
                    Throw New MaximumLengthException(5)
                End If
                mstrTextileCategoryCode = Value
            Catch ex As Exception
                mobjBusErr.Add("Textile Category Code", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Same 16-character printed-length rule as ItemCertificateQuantity.
    ''' </summary>
    Public Property TextileQuotaQuantity() As Double Implements IItemCertificate.TextileQuotaQuantity
        Get
            Return mdblTextileQuotaQuantity
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw New MaximumLengthException(16)
                End If
                mdblTextileQuotaQuantity = Value
            Catch ex As Exception
                mobjBusErr.Add("Textile Quota Quantity", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' At most 3 characters. A null value becomes a business error through the catch.
    ''' </summary>
    Public Property TextileQuotaUOM() As String Implements IItemCertificate.TextileQuotaUOM
        Get
            Return mstrTextileQuotaUOM
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 3 Then
                    Throw New MaximumLengthException(3)
                End If
                mstrTextileQuotaUOM = Value
            Catch ex As Exception
                mobjBusErr.Add("Textile Quota UOM", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' At most 35 characters. A null value becomes a business error through the catch.
    ''' </summary>
    Public Property ItemInvoiceNumber() As String Implements IItemCertificate.ItemInvoiceNumber
        Get
            Return mstrItemInvoiceNumber
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 35 Then
                    Throw New MaximumLengthException(35)
                End If
                mstrItemInvoiceNumber = Value
            Catch ex As Exception
                mobjBusErr.Add("Item Invoice Number", ex.Message)
            End Try
        End Set
    End Property

    Public Property ItemInvoiceDate() As Date Implements IItemCertificate.ItemInvoiceDate
        Get
            Return mdteItemInvoiceDate
        End Get
        Set(ByVal Value As Date)
            mdteItemInvoiceDate = Value
        End Set
    End Property

    ''' <summary>
    ''' The three origin criteria share the same 35-character rule. Each reports under its own
    ''' numbered name.
    ''' </summary>
    Public Property OriginCriterion1() As String Implements IItemCertificate.OriginCriterion1
        Get
            Return mstrOriginCriterion1
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 35 Then
                    Throw New MaximumLengthException(35)
                End If
                mstrOriginCriterion1 = Value
            Catch ex As Exception
                mobjBusErr.Add("Origin Criterion 1", ex.Message)
            End Try
        End Set
    End Property

    Public Property OriginCriterion2() As String Implements IItemCertificate.OriginCriterion2
        Get
            Return mstrOriginCriterion2
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 35 Then
                    Throw New MaximumLengthException(35)
                End If
                mstrOriginCriterion2 = Value
            Catch ex As Exception
                mobjBusErr.Add("Origin Criterion 2", ex.Message)
            End Try
        End Set
    End Property

    Public Property OriginCriterion3() As String Implements IItemCertificate.OriginCriterion3
        Get
            Return mstrOriginCriterion3
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 35 Then
                    Throw New MaximumLengthException(35)
                End If
                mstrOriginCriterion3 = Value
            Catch ex As Exception
                mobjBusErr.Add("Origin Criterion 3", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' At most 10 characters. A null value becomes a business error through the catch.
    ''' </summary>
    Public Property CertificateHSCode() As String Implements IItemCertificate.CertificateHSCode
        Get
            Return mstrCertificateHSCode
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 10 Then
                    Throw New MaximumLengthException(10)
                End If
                mstrCertificateHSCode = Value
            Catch ex As Exception
                mobjBusErr.Add("Certificate HS Code", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Same printed-length rule as ItemNumber: 999 passes, 1000 fails, and -99 is the lowest value
    ''' that passes. There is no 0 to 100 range check here.
    ''' </summary>
    Public Property ContentPercent() As Integer Implements IItemCertificate.ContentPercent
        Get
            Return mintContentPercent
        End Get
        Set(ByVal Value As Integer)
            Try
                If Value.ToString.Length > 3 Then
                    Throw New MaximumLengthException(3)
                End If
                mintContentPercent = Value
            Catch ex As Exception
                mobjBusErr.Add("Content Percent", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Stored without validation.
    ''' </summary>
    Public Property CompleteIndicator() As Boolean Implements IItemCertificate.CompleteIndicator
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property

    ''' <summary>
    ''' At most 10 characters. A null value becomes a business error through the catch.
    ''' </summary>
    Public Property TaskID() As String Implements IItemCertificate.TaskID
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 10 Then
                    Throw New MaximumLengthException(10)
                End If
                mstrTaskID = Value
            Catch ex As Exception
                mobjBusErr.Add("Task ID", ex.Message)
            End Try
        End Set
    End Property

    Public Property TimeStamp() As Date Implements IItemCertificate.TimeStamp
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
            mdteTimeStamp = Value
        End Set
    End Property

    ''' <summary>
    ''' The array reference is stored as given, so changes the caller makes to its elements later
    ''' are visible through this property.
    ''' </summary>
    Public Property ItemDescriptions() As structItemDescription() Implements IItemCertificate.ItemDescriptions
        Get
            Return msItemDescription
        End Get
        Set(ByVal Value As structItemDescription())
            msItemDescription = Value
        End Set
    End Property


#End Region

#Region "Business Rules Method"
    ''' <summary>
    ''' Hands this instance to the shared Validation rules and returns the error collection they
    ''' produce.
    ''' </summary>
    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors Implements IItemCertificate.GetBusinessRules
        GetBusinessRules = Business.Rules.Base.Validate.Validation.GetBusinessRules(Me)
    End Function
#End Region
#Region " Data Access Methods "

    ''' <summary>
    ''' Load Item Certificate data into a dataset.
    ''' </summary>
    ''' <returns>A DataSet of Item Certificate data.</returns>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IItemCertificate.LoadProxy
        ' Determine DATABASE TYPE
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        ' This DataSet is always returned, even when the configured type is unknown or a caught
        ' database error occurs. In those cases it may have no tables, so callers must check
        ' before indexing Tables(0).
        Dim dataResults As New DataSet

        ' The configured type string must match one of these cases. Any other value only shows a
        ' configuration message.
        Select Case strDatabaseType
            Case "MySQL"
                Dim mysqlConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim mysqlConn As New MySqlConnection(mysqlConnString)
                Dim mysqlCmd As New MySqlCommand
                Dim mysqlAdapter As New MySqlDataAdapter(mysqlCmd)

                Try
                    mysqlConn.Open()   ' Open connection.

                    With mysqlCmd
                        .Connection = mysqlConn
                        ' Value is in seconds. The same limit is used for every provider in this
                        ' class.
                        .CommandTimeout = 120
                        ' MySQL parameters use the ?Name form. The other providers use @Name.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_CERTIFICATE " & _
                                "WHERE (CR_Number = ?CR_Number AND User_ID = ?User_ID)"
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    ' Fill takes the table name from the adapter's default, not from the database
                    ' table name.
                    mysqlAdapter.Fill(dataResults)
                    mysqlCmd = Nothing

                    mysqlConn.Close()  ' Close connection.
                Catch mysqlExcept As MySqlException
                    ' Only administrators get the event-log entry. ErrorDatabase.LogException runs
                    ' for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(mysqlExcept)
                    End If
                    ErrorDatabase.LogException(mysqlExcept)
                Catch excpOther As Exception
                    Throw excpOther
                Finally
                    mysqlConn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim MSSQLConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MSSQLConnection As New SqlConnection(MSSQLConnString)
                Dim MSSQLCommand As New SqlCommand
                Dim MSSQLAdapter As New SqlDataAdapter(MSSQLCommand)

                Try
                    MSSQLConnection.Open()   ' Open connection.

                    With MSSQLCommand
                        .Connection = MSSQLConnection
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) lets SQL Server return rows from uncommitted transactions
                        ' without waiting for locks. Results can include changes that are later
                        ' rolled back.
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_CERTIFICATE WITH(NOLOCK) " & _
                                "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    MSSQLAdapter.Fill(dataResults)
                    MSSQLCommand = Nothing

                    MSSQLConnection.Close()  ' Close connection.
                Catch objException As SqlException
                    mstrErrorMessage = ""
                    ' The message is looked up by SQL Server error number. An empty or blank
                    ' result falls back to the generic text below.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage(strDatabaseType, objException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Item Certificate - Database SQL General Error.  Error has been logged.", "Load Item Certificate")
                    Else
                        MessageBox.Show("Item Certificate - " & mstrErrorMessage, "Load Item Certificate")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    ErrorDatabase.LogException(objException)
                Catch excpOther As Exception
                    Throw excpOther
                Finally
                    MSSQLConnection.Close()
                End Try

            Case "SQLite"
                Dim SQLiteConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim SQLiteConn As New SQLiteConnection(SQLiteConnString)
                Dim SQLiteCmd As New SQLiteCommand
                Dim SQLiteAdapter As New SQLiteDataAdapter(SQLiteCmd)

                Try
                    SQLiteConn.Open()   ' Open connection.

                    With SQLiteCmd
                        .Connection = SQLiteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_ITEM_CERTIFICATE " & _
                                "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    SQLiteAdapter.Fill(dataResults)
                    SQLiteCmd = Nothing

                    SQLiteConn.Close()  ' Close connection.
                Catch SQLiteExcept As SQLiteException
                    ' SQLite errors show the provider's own message text. There is no lookup by
                    ' error number.
                    MessageBox.Show("Item Certificate - " & SQLiteExcept.Message, "Load Item Certificate")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExcept)
                    End If
                    ErrorDatabase.LogException(SQLiteExcept)
                Catch excpOther As Exception
                    Throw excpOther
                Finally
                    SQLiteConn.Close()
                End Try

            ' No database call is made. The empty DataSet from above is returned.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
        Return dataResults

    End Function


    ''' <summary>
    ''' Deletes the one row matching all four keys, using its own connection. If no row matches,
    ''' nothing happens and no error is reported, because the affected-row count is not read.
    ''' </summary>
    Public Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer) Implements IItemCertificate.Delete
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()

        ' Each branch opens and closes its own connection, so this delete cannot join a caller's
        ' transaction. Use the MySqlTransaction overload for that.
        Select Case strDatabaseType

            Case "MySQL"
                Dim MySQLConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MySQLConn As New MySqlConnection(MySQLConnString)
                Dim MySQLCmd As New MySqlCommand
                Try
                    MySQLConn.Open()   ' Open connection.

                    With MySQLCmd
                        .Connection = MySQLConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_CERTIFICATE " & _
                        "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        .Parameters.Add("?Item_Number", intItemNumber)

                        .ExecuteNonQuery()
                    End With
                    MySQLCmd = Nothing

                    MySQLConn.Close()  ' Close connection.
                Catch MySQLExcept As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(MySQLExcept)
                    End If
                    ErrorDatabase.LogException(MySQLExcept)
                Catch excpOther As Exception
                    Throw excpOther
                Finally
                    MySQLConn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim MSSQLConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim MSSQLConnection As New SqlConnection(MSSQLConnString)
                Dim MSSQLCommand As New SqlCommand

                Try
                    MSSQLConnection.Open()   ' Open connection.

                    With MSSQLCommand
                        .Connection = MSSQLConnection
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_CERTIFICATE " & _
                                "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)

                        .ExecuteNonQuery()
                    End With
                    MSSQLCommand = Nothing

                    MSSQLConnection.Close()  ' Close connection.
                Catch objException As SqlException
                    mstrErrorMessage = ""
                    ' The database type is written as a literal here. It matches the case label,
                    ' so the lookup is the same as in LoadProxy.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", objException.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Item Certificate - Database SQL General Error.  Error has been logged.", "Delete Item Certificate")
                    Else
                        MessageBox.Show("Item Certificate - " & mstrErrorMessage, "Delete Item Certificate")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(objException)
                    End If
                    ErrorDatabase.LogException(objException)
                Catch excpOther As Exception
                    Throw excpOther
                Finally
                    MSSQLConnection.Close()
                End Try

            Case "SQLite"
                Dim SQLiteConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim SQLiteConn As New SQLiteConnection(SQLiteConnString)
                Dim SQLiteCmd As New SQLiteCommand

                Try
                    SQLiteConn.Open()   ' Open connection.

                    With SQLiteCmd
                        .Connection = SQLiteConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_ITEM_CERTIFICATE " & _
                                "WHERE (Job_Number =  @Job_Number AND CR_Number = @CR_Number AND User_ID = @User_ID AND Item_Number = @Item_Number)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .Parameters.AddWithValue("@Item_Number", intItemNumber)

                        .ExecuteNonQuery()
                    End With
                    SQLiteCmd = Nothing

                    SQLiteConn.Close()  ' Close connection.
                Catch SQLiteExcept As SQLiteException
                    ' Shows the SQLite message, then logs it the same way as the other branches.
                    MessageBox.Show("Item Certificate - " & SQLiteExcept.Message, "Delete Item Certificate")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(SQLiteExcept)
                    End If
                    ErrorDatabase.LogException(SQLiteExcept)
                Catch excpOther As Exception
                    Throw excpOther
                Finally
                    SQLiteConn.Close()
                End Try

            ' Nothing is deleted and no exception is raised. The caller sees only the message box.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub

    ''' <summary>
    '''  Delete from Item Certificate table.
    ''' </summary>
    <CLSCompliantAttribute(False)> _
    Public Overloads Sub Delete(ByVal tr As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer) Implements IItemCertificate.Delete

        ' The caller owns the transaction and its connection. This method neither opens, closes,
        ' commits nor rolls back, and the delete takes effect only when the caller commits.
        Dim mysqlCmd As New MySqlCommand

        Try
            With mysqlCmd
                ' The command must use the transaction's own connection. If tr is Nothing, the
                ' resulting exception is rethrown by the general catch.
                .Connection = tr.Connection
                .Transaction = tr
                ' No CommandTimeout is set, so the provider default applies instead of the 120
                ' seconds used elsewhere.
                .CommandText = "DELETE FROM TTEC_TED_ITEM_CERTIFICATE " & _
                "WHERE (Job_Number =  ?Job_Number AND CR_Number = ?CR_Number AND User_ID = ?User_ID AND Item_Number = ?Item_Number)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .Parameters.Add("?Item_Number", intItemNumber)

                .ExecuteNonQuery()
            End With
            mysqlCmd = Nothing

        Catch mysqlExcept As MySqlException
            ' This overload shows no message box, so reporting failures to the user is left to the
            ' caller.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(mysqlExcept)
            End If
            ErrorDatabase.LogException(mysqlExcept)
        Catch excpOther As Exception
            Throw excpOther
        End Try
    End Sub
#End Region

End Class
