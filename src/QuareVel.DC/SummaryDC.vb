Imports TradEConnectDC
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports QuareVel.Shared

''' <summary>
''' This is data access for one summary row of table TTEC_TED_SUMMARY, identified by job number,
''' declaration (CR) number and user ID. Each operation exists in a self-connecting form that reads
''' the database type and connection string from configuration, and in MySQL, SQL Server and SQLite
''' transaction forms. Because it derives from MarshalByRefObject, an instance can be used by
''' reference across application domain boundaries.
''' </summary>
Public Class SummaryDC : Inherits MarshalByRefObject
    Implements QuareVel.Shared.Interfaces.ISummary
    ''' <summary>
    ''' Holds only the most recent looked-up SQL Server error text. It is overwritten in each
    ''' SqlException handler and never read outside them.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    ''' <summary>
    ''' Setter rejections are collected here, keyed by a readable field label. Assignments never
    ''' throw to the caller.
    ''' </summary>
    Private mobjBusErr As New Business.Rules.Base.Errors.BusinessErrors
    Private mobjVal As Business.Rules.Base.Validate.Validation

#Region "Constructor"
#End Region

#Region "Class Properties"
    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mintNumberOfItems As Integer
    Private mdblTotalCIFFOBAmount As Double
    Private mdblTotalOuterPackValue As Double
    Private mstrTotalOuterPackUOM As String
    Private mdblTotalGrossWeightValue As Double
    Private mstrTotalGrossWeightUOM As String
    Private mdblTotalGoodsServicesTaxAmount As Double
    Private mdblTotalExciseDutyAmount As Double
    Private mdblTotalCustomsDutyAmount As Double
    Private mdblTotalOtherTaxAmount As Double
    Private mdblTotalAmountPayable As Double
    Private mdblTotalGoodsServicesTaxRefundAmount As Double
    Private mdblTotalExciseDutyRefundAmount As Double
    Private mdblTotalCustomsDutyRefundAmount As Double
    Private mdblTotalOtherTaxRefundAmount As Double
    Private mbolCompleteIndicator As Boolean
    Private mstrTaskID As String
    Private mdteTimeStamp As Date

    ''' <summary>
    ''' Key field. It must be 1 to 12 characters, and Nothing or an empty string is refused.
    ''' </summary>
    Public Property JobNumber() As String
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal Value As String)
            Try
                ' The null test comes first, so Nothing yields a named ArgumentNullException
                ' message rather than a null-reference failure on Length.
                If Value Is Nothing Then
                    Throw (New ArgumentNullException("Job Number"))
                End If
                ' An empty string and an overlong string are distinct errors, so the business
                ' error message tells the user which bound was broken.
                If Value.Length = 0 Then
                    Throw (New TradEConnectShared.Errors.ZeroLengthException)
                ElseIf Value.Length > 12 Then
                    Throw (New TradEConnectShared.Errors.MaximumLengthException(12))
                Else
                    mstrJobNumber = Value
                End If
            Catch ex As Exception
                ' A failed check never reaches the caller as an exception. The message is added to
                ' the business error list under the field label, and the field keeps its previous
                ' value. Callers must inspect that list to find out that an assignment was
                ' refused.
                mobjBusErr.Add("Job Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Key field. It must be 1 to 20 characters; null and empty values are refused the same way as
    ''' JobNumber.
    ''' </summary>
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            Try
                If Value Is Nothing Then
                    Throw (New ArgumentNullException("CR Number"))
                End If
                ' For example, a 21-character declaration number is rejected and the old value is
                ' kept.
                If Value.Length = 0 Then
                    Throw (New TradEConnectShared.Errors.ZeroLengthException)
                ElseIf Value.Length > 20 Then
                    Throw (New TradEConnectShared.Errors.MaximumLengthException(20))
                Else
                    mstrCRNumber = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("CR Number", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Key field. It must be 1 to 18 characters; null and empty values are refused.
    ''' </summary>
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            Try
                If Value Is Nothing Then
                    Throw (New ArgumentNullException("User ID"))
                End If
                ' Empty is checked before the maximum, so a zero-length ID always reports the
                ' zero-length error.
                If Value.Length = 0 Then
                    Throw (New TradEConnectShared.Errors.ZeroLengthException)
                ElseIf Value.Length > 18 Then
                    Throw (New TradEConnectShared.Errors.MaximumLengthException(18))
                Else
                    mstrUserID = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("User ID", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Negative counts are accepted, because only the length of the text form is checked.
    ''' </summary>
    Public Property NumberOfItems() As Integer
        Get
            Return mintNumberOfItems
        End Get
        Set(ByVal Value As Integer)
            Try
                ' This counts the characters of the integer's text form, so a minus sign uses one
                ' of the five. For example, 99999 (5 characters) and -9999 (5) are accepted, while
                ' 100000 (6) and -10000 (6) are rejected.
                If Value.ToString.Length > 5 Then
                    Throw (New TradEConnectShared.Errors.MaximumLengthException(5))
                Else
                    mintNumberOfItems = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Number Of Items", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Amount limit of 16 characters of text. No sign or range check is made, so negative amounts
    ''' are accepted.
    ''' </summary>
    Public Property TotalCIFFOBAmount() As Double
        Get
            Return mdblTotalCIFFOBAmount
        End Get
        Set(ByVal Value As Double)
            Try
                ' This counts the characters of the Double's default current-culture text, so the
                ' sign and the decimal separator both count. For example, 12345678901234.5 is 16
                ' characters and is accepted, while -12345678901234.5 is 17 and is rejected. Very
                ' large values are formatted with an exponent, so 1E+16 is only 5 characters and
                ' passes.
                If Value.ToString.Length > 16 Then
                    Throw (New TradEConnectShared.Errors.MaximumLengthException(16))
                Else
                    mdblTotalCIFFOBAmount = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Total CIF FOB Amount", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Package count held as a Double with an 8-character text limit, so fractional values are
    ''' accepted.
    ''' </summary>
    Public Property TotalOuterPackValue() As Double
        Get
            Return mdblTotalOuterPackValue
        End Get
        Set(ByVal Value As Double)
            Try
                ' The limit is 8 characters of text, including the sign and the decimal separator.
                ' For example, 1234567.5 is 9 characters and is rejected, while 123456.5 is 8 and
                ' is accepted.
                If Value.ToString.Length > 8 Then
                    Throw (New TradEConnectShared.Errors.MaximumLengthException(8))
                Else
                    mdblTotalOuterPackValue = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Total Outer Pack Value", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Unit code of at most 3 characters. An empty string is accepted, because only the upper bound
    ''' is checked.
    ''' </summary>
    Public Property TotalOuterPackUOM() As String
        Get
            Return mstrTotalOuterPackUOM
        End Get
        Set(ByVal Value As String)
            Try
                ' There is no null check before Length. A Nothing value raises
                ' NullReferenceException, which the Catch below turns into a business error, so a
                ' null UOM is refused and not stored.
                If Value.Length > 3 Then
                    Throw (New TradEConnectShared.Errors.MaximumLengthException(3))
                Else
                    mstrTotalOuterPackUOM = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Total Outer Pack UOM", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Weight limit of 15 characters of text. The unit is held separately in TotalGrossWeightUOM.
    ''' </summary>
    Public Property TotalGrossWeightValue() As Double
        Get
            Return mdblTotalGrossWeightValue
        End Get
        Set(ByVal Value As Double)
            Try
                ' The limit is 15 characters of text, which is one fewer than the amount fields.
                ' For example, a weight of 1234567890123.45 is 16 characters and is rejected.
                If Value.ToString.Length > 15 Then
                    Throw (New TradEConnectShared.Errors.MaximumLengthException(15))
                Else
                    mdblTotalGrossWeightValue = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Total Gross Weight Value", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Same rule as TotalOuterPackUOM: at most 3 characters, and Nothing is refused through the
    ''' caught exception.
    ''' </summary>
    Public Property TotalGrossWeightUOM() As String
        Get
            Return mstrTotalGrossWeightUOM
        End Get
        Set(ByVal Value As String)
            Try
                If Value.Length > 3 Then
                    Throw (New TradEConnectShared.Errors.MaximumLengthException(3))
                Else
                    mstrTotalGrossWeightUOM = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Total Gross Weight UOM", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' All tax, duty, payable and refund amounts share the same 16-character text limit.
    ''' </summary>
    Public Property TotalGoodsServicesTaxAmount() As Double
        Get
            Return mdblTotalGoodsServicesTaxAmount
        End Get
        Set(ByVal Value As Double)
            Try
                ' As with TotalCIFFOBAmount, the sign and the decimal separator count toward the
                ' 16 characters.
                If Value.ToString.Length > 16 Then
                    Throw (New TradEConnectShared.Errors.MaximumLengthException(16))
                Else
                    mdblTotalGoodsServicesTaxAmount = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Total Goods Services Tax Amount", ex.Message)
            End Try
        End Set
    End Property

    Public Property TotalExciseDutyAmount() As Double
        Get
            Return mdblTotalExciseDutyAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw (New TradEConnectShared.Errors.MaximumLengthException(16))
                Else
                    mdblTotalExciseDutyAmount = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Total Excise Duty Amount", ex.Message)
            End Try
        End Set
    End Property

    Public Property TotalCustomsDutyAmount() As Double
        Get
            Return mdblTotalCustomsDutyAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw (New TradEConnectShared.Errors.MaximumLengthException(16))
                Else
                    mdblTotalCustomsDutyAmount = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Total Customs Duty Amount", ex.Message)
            End Try
        End Set
    End Property

    Public Property TotalOtherTaxAmount() As Double
        Get
            Return mdblTotalOtherTaxAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw (New TradEConnectShared.Errors.MaximumLengthException(16))
                Else
                    mdblTotalOtherTaxAmount = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Total Other Tax Amount", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' The payable total is stored as given. It is not computed from the tax and duty amounts, so
    ''' callers must keep it consistent themselves.
    ''' </summary>
    Public Property TotalAmountPayable() As Double
        Get
            Return mdblTotalAmountPayable
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw (New TradEConnectShared.Errors.MaximumLengthException(16))
                Else
                    mdblTotalAmountPayable = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Total Amount Payable", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Refund amounts use the same 16-character rule and accept any sign.
    ''' </summary>
    Public Property TotalGoodsServicesTaxRefundAmount() As Double
        Get
            Return mdblTotalGoodsServicesTaxRefundAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw (New TradEConnectShared.Errors.MaximumLengthException(16))
                Else
                    mdblTotalGoodsServicesTaxRefundAmount = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Total Goods Services Tax Refund Amount", ex.Message)
            End Try
        End Set
    End Property

    Public Property TotalExciseDutyRefundAmount() As Double
        Get
            Return mdblTotalExciseDutyRefundAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw (New TradEConnectShared.Errors.MaximumLengthException(16))
                Else
                    mdblTotalExciseDutyRefundAmount = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Total Excise Duty Refund Amount", ex.Message)
            End Try
        End Set
    End Property

    Public Property TotalCustomsDutyRefundAmount() As Double
        Get
            Return mdblTotalCustomsDutyRefundAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw (New TradEConnectShared.Errors.MaximumLengthException(16))
                Else
                    mdblTotalCustomsDutyRefundAmount = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Total Customs Duty Refund Amount", ex.Message)
            End Try
        End Set
    End Property

    Public Property TotalOtherTaxRefundAmount() As Double
        Get
            Return mdblTotalOtherTaxRefundAmount
        End Get
        Set(ByVal Value As Double)
            Try
                If Value.ToString.Length > 16 Then
                    Throw (New TradEConnectShared.Errors.MaximumLengthException(16))
                Else
                    mdblTotalOtherTaxRefundAmount = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Total Other Tax Refund Amount", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' No validation is done. Writes store it as 1 or 0, and reads treat DBNull as False.
    ''' </summary>
    Public Property CompleteIndicator() As Boolean
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal Value As Boolean)
            mbolCompleteIndicator = Value
        End Set
    End Property

    ''' <summary>
    ''' Optional field of at most 10 characters.
    ''' </summary>
    Public Property TaskID() As String
        Get
            Return mstrTaskID
        End Get
        Set(ByVal Value As String)
            Try
                ' Length on Nothing throws inside the Try, so a null TaskID is recorded as a
                ' business error and the previous value is kept. An empty string passes, because
                ' only the upper bound of 10 characters is checked.
                If Value.Length > 10 Then
                    Throw (New TradEConnectShared.Errors.MaximumLengthException(10))
                Else
                    mstrTaskID = Value
                End If
            Catch ex As Exception
                mobjBusErr.Add("Task ID", ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Accepted without checks. The write methods ignore it and stamp the row with the current time
    ''' instead.
    ''' </summary>
    Public Property TimeStamp() As Date
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal Value As Date)
            mdteTimeStamp = Value
        End Set
    End Property

#End Region


#Region "Class Methods"

#Region "Business Rules Functions"

    ''' <summary>
    ''' The validation receives this instance, so it sees only the values the setters last accepted,
    ''' not any that were rejected.
    ''' </summary>
    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors Implements QuareVel.Shared.Interfaces.ISummary.GetBusinessRules
        Return Business.Rules.Base.Validate.Validation.GetBusinessRules(Me)
    End Function

#End Region

#Region "Load/Delete/Save Methods"

    ''' <summary>
    ''' Load the Summary Information from Database 
    ''' </summary>
    ''' <returns>Returns a DataSet</returns>
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements QuareVel.Shared.Interfaces.ISummary.LoadProxy
        ' This returns every summary row for one declaration and user, across all job numbers;
        ' unlike Load, Job_Number is not filtered. The DataSet is returned even after a caught
        ' database error, in which case it holds no tables.
        Dim strDatabaseType As String
        Dim objDataSet As New DataSet

        'Get the Database Type
        strDatabaseType = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        ' The configured type must match one of the case labels exactly. Any other value,
        ' including an empty one, falls to Case Else.
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objMySQLConn As New MySqlConnection(strConnString)
                Dim objMySQLCmdSel As New MySqlCommand
                Dim objMySQLDataAdapter As New MySqlDataAdapter(objMySQLCmdSel)

                ' Select From Database 
                Try
                    objMySQLConn.Open()
                    With objMySQLCmdSel
                        .Connection = objMySQLConn
                        ' A 120-second timeout applies to this query. The transaction overloads
                        ' set none and so use the provider default.
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_SUMMARY" & _
                                " WHERE (CR_Number = ?CR_Number" & _
                                " AND User_ID = ?User_ID)"
                        ' MySQL parameters here use the ?name form to match the placeholders in
                        ' the statement; the SQL Server and SQLite paths use @name.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    ' Fill opens no connection of its own here, because the connection was already
                    ' opened above. The first table of objDataSet receives the result.
                    objMySQLDataAdapter.Fill(objDataSet)
                    objMySQLCmdSel = Nothing
                    objMySQLConn.Close()
                Catch ogex As MySqlException
                    ' A MySQL error is logged but not shown and not rethrown. The method then
                    ' returns the DataSet as it stands, possibly with no tables.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ogex)
                    End If
                    ' Every caught database error is written to the error database. The extra
                    ' exception event is written only when the Windows user is in the
                    ' Administrators role.
                    TradEConnectDC.ErrorDatabase.LogException(ogex)
                Catch ex As Exception
                    ' Any other exception type is rethrown to the caller. Rethrowing through the
                    ' variable restarts its stack trace at this line.
                    Throw ex
                Finally
                    objMySQLConn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objSqlConn As New SqlConnection(strConnString)
                Dim objCmdSel As New SqlCommand
                Dim objDataAdapter As New SqlDataAdapter(objCmdSel)

                ' Select From Database 
                Try
                    objSqlConn.Open()
                    With objCmdSel
                        .Connection = objSqlConn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks, so the result can
                        ' include rows that another transaction has written but not yet committed,
                        ' or later rolls back.
                        .CommandText = "SELECT * FROM TTEC_TED_SUMMARY WITH(NOLOCK)" & _
                                " WHERE (CR_Number = @CR_Number" & _
                                " AND User_ID = @User_ID)"
                        ' AddWithValue infers the parameter type from the .NET value, so a String
                        ' key is sent as Unicode text.
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    objDataAdapter.Fill(objDataSet)
                    objCmdSel = Nothing
                    objSqlConn.Close()
                Catch sqlex As SqlException
                    mstrErrorMessage = ""
                    ' The SQL Server error number is looked up together with the database type. A
                    ' blank lookup result falls back to a generic message instead of an empty box.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(strDatabaseType, sqlex.Number.ToString)
                    ' Len of the trimmed text treats a message of only spaces the same as no
                    ' message.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("Summary - Database SQL General Error.  Error has been logged.", "Load Summary")
                    Else
                        System.Windows.Forms.MessageBox.Show("Summary - " & mstrErrorMessage, "Load Summary")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                Finally
                    objSqlConn.Close()
                End Try

            Case "SQLite"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New SQLiteConnection(strConnString)
                Dim objSQLiteCmdSel As New SQLiteCommand
                Dim objSQLiteDataAdapter As New SQLiteDataAdapter(objSQLiteCmdSel)

                ' Select From Database 
                Try
                    objConn.Open()
                    With objSQLiteCmdSel
                        .Connection = objConn
                        .CommandTimeout = 120
                        ' The SQLite query has no lock hint. Reads follow SQLite's own locking for
                        ' the connection.
                        .CommandText = "SELECT * FROM TTEC_TED_SUMMARY" & _
                                " WHERE (CR_Number = @CR_Number" & _
                                " AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    objSQLiteDataAdapter.Fill(objDataSet)
                    objSQLiteCmdSel = Nothing
                    objConn.Close()
                Catch sqlex As SQLiteException
                    ' SQLite errors show the provider's own message text directly, with no lookup.
                    System.Windows.Forms.MessageBox.Show("Summary - " & sqlex.Message, "Load Summary")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConn.Close()
                End Try

            Case Else
                ' For an unknown database type, a message is shown and the empty DataSet is
                ' returned. No exception is raised.
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select

        ' Return the DataSet containing the information requested
        Return objDataSet
    End Function
    ''' <summary>
    ''' Delete the Summary Information From Database 
    ''' </summary>
    Public Sub Delete( _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) Implements QuareVel.Shared.Interfaces.ISummary.Delete
        ' Removes every row matching all three keys. If none match, nothing happens and no error
        ' is raised.
        Dim strDatabaseType As String

        'Get the Database Type
        strDatabaseType = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        Select Case strDatabaseType
            ' MySQL path. The connection is opened here and closed after the delete.
            Case "MySQL"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objMySQLConn As New MySqlConnection(strConnString)
                Dim objMySQLCmdDel As New MySqlCommand

                ' Delete Row From Database 
                Try
                    objMySQLConn.Open()
                    With objMySQLCmdDel
                        .Connection = objMySQLConn
                        .CommandTimeout = 120
                        ' All three keys are required in the filter, so one user's delete never
                        ' touches another user's row for the same job and declaration.
                        .CommandText = "DELETE FROM TTEC_TED_SUMMARY" & _
                                " WHERE (Job_Number =  ?Job_Number" & _
                                " AND CR_Number = ?CR_Number" & _
                                " AND User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        ' The affected-row count is discarded, so deleting a missing row looks the
                        ' same as a successful delete.
                        .ExecuteNonQuery()
                    End With
                    objMySQLCmdDel = Nothing
                    objMySQLConn.Close()
                Catch ogex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ogex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ogex)
                Catch ex As Exception
                    Throw ex
                Finally
                    objMySQLConn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objSqlConn As New SqlConnection(strConnString)
                Dim objCmdDel As New SqlCommand

                ' Delete Row From Database 
                Try
                    objSqlConn.Open()
                    With objCmdDel
                        .Connection = objSqlConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_SUMMARY" & _
                                " WHERE (Job_Number =  @Job_Number" & _
                                " AND CR_Number = @CR_Number" & _
                                " AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    objCmdDel = Nothing
                    objSqlConn.Close()
                Catch sqlex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(strDatabaseType, sqlex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("Summary - Database SQL General Error.  Error has been logged.", "Delete Summary")
                    Else
                        System.Windows.Forms.MessageBox.Show("Summary - " & mstrErrorMessage, "Delete Summary")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                Finally
                    objSqlConn.Close()
                End Try

            ' SQLite path. It shows the provider's own message on failure and does not rethrow.
            Case "SQLite"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New SQLiteConnection(strConnString)
                Dim objSQLiteCmdDel As New SQLiteCommand

                ' Delete Row From Database 
                Try
                    objConn.Open()
                    With objSQLiteCmdDel
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_SUMMARY" & _
                                " WHERE (Job_Number =  @Job_Number" & _
                                " AND CR_Number = @CR_Number" & _
                                " AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    objSQLiteCmdDel = Nothing
                    objConn.Close()
                Catch sqlex As SQLiteException
                    System.Windows.Forms.MessageBox.Show("Summary - " & sqlex.Message, "Delete Summary")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConn.Close()
                End Try

        End Select

    End Sub
    ''' <summary>
    ''' Delete the Summary Information From Database using a MySqlTransaction
    ''' </summary>
    <CLSCompliant(False)> Public Sub Delete( _
            ByVal tr As MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) Implements QuareVel.Shared.Interfaces.ISummary.Delete
        ' The command runs on the transaction's connection, which must already be open. Commit,
        ' rollback and closing stay with the caller.
        Dim objCmdDel As New MySqlCommand

        ' Delete Row From Database 
        Try
            With objCmdDel
                ' The connection is taken from the transaction, so the command cannot run against
                ' a different connection than tr.
                .Connection = tr.Connection
                .Transaction = tr
                ' No CommandTimeout is set here, so the provider default applies instead of the
                ' 120 seconds used by the self-connecting form.
                .CommandText = "DELETE FROM TTEC_TED_SUMMARY" & _
                        " WHERE (Job_Number =  ?Job_Number" & _
                        " AND CR_Number = ?CR_Number" & _
                        " AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            objCmdDel = Nothing
        Catch ogex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ogex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ogex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Delete the Summary Information From Database using a SqlTransaction
    ''' </summary>
    <CLSCompliant(False)> Public Sub Delete( _
            ByVal tr As SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) Implements QuareVel.Shared.Interfaces.ISummary.Delete
        ' Same contract as the MySQL overload. The caller opens the connection, owns tr and
        ' decides commit or rollback.
        Dim objCmdDel As New SqlCommand

        ' Delete Row From Database 
        Try
            With objCmdDel
                .Connection = tr.Connection
                .Transaction = tr
                ' Without NOLOCK here: a delete always takes its normal locks inside the caller's
                ' transaction.
                .CommandText = "DELETE FROM TTEC_TED_SUMMARY" & _
                        " WHERE (Job_Number =  @Job_Number" & _
                        " AND CR_Number = @CR_Number" & _
                        " AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            objCmdDel = Nothing
        Catch sqlex As SqlException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(sqlex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Delete the Summary Information From Database using a SQLiteTransaction
    ''' </summary>
    <CLSCompliant(False)> Public Sub Delete( _
            ByVal tr As SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) Implements QuareVel.Shared.Interfaces.ISummary.Delete
        ' SQLite form. tr must belong to an open connection, and the caller ends the transaction.
        Dim objCmdDel As New SQLiteCommand

        ' Delete Row From Database 
        Try
            With objCmdDel
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_SUMMARY" & _
                        " WHERE (Job_Number =  @Job_Number" & _
                        " AND CR_Number = @CR_Number" & _
                        " AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            objCmdDel = Nothing
        Catch sqlex As SQLiteException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(sqlex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Load the  Summary Information From Database
    ''' </summary>
    ''' <returns>Returns a Summary Structure</returns>
    Public Function Load( _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As QuareVel.Shared.Structures.structSummary Implements QuareVel.Shared.Interfaces.ISummary.Load
        ' Reads one summary row by all three keys and returns it as a structure. The structure
        ' stays at its defaults if nothing was found.
        Dim strDatabaseType As String
        Dim objDataSet As New DataSet
        Dim structSummary As New QuareVel.Shared.Structures.structSummary

        'Get the Database Type
        strDatabaseType = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        ' Same dispatch as LoadProxy. An unmatched type shows a message and falls through to the
        ' row check below.
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objMySQLConn As New MySqlConnection(strConnString)
                Dim objMySQLCmdSel As New MySqlCommand
                Dim objMySQLDataAdapter As New MySqlDataAdapter(objMySQLCmdSel)

                ' Select From Database 
                Try
                    objMySQLConn.Open()
                    With objMySQLCmdSel
                        .Connection = objMySQLConn
                        .CommandTimeout = 120
                        ' The filter includes Job_Number, so at most one job's row is expected
                        ' here, unlike LoadProxy.
                        .CommandText = "SELECT * FROM TTEC_TED_SUMMARY" & _
                                " WHERE (Job_Number = ?Job_Number" & _
                                " AND CR_Number = ?CR_Number" & _
                                " AND User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    objMySQLDataAdapter.Fill(objDataSet)
                    objMySQLCmdSel = Nothing
                    objMySQLConn.Close()
                Catch ogex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ogex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ogex)
                Catch ex As Exception
                    Throw ex
                Finally
                    objMySQLConn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objSqlConn As New SqlConnection(strConnString)
                Dim objCmdSel As New SqlCommand
                Dim objDataAdapter As New SqlDataAdapter(objCmdSel)

                ' Select From Database 
                Try
                    objSqlConn.Open()
                    With objCmdSel
                        .Connection = objSqlConn
                        .CommandTimeout = 120
                        ' Same NOLOCK read as LoadProxy, so uncommitted data from other sessions
                        ' can appear in the returned structure.
                        .CommandText = "SELECT * FROM TTEC_TED_SUMMARY WITH(NOLOCK)" & _
                                " WHERE (Job_Number = @Job_Number" & _
                                " AND CR_Number = @CR_Number" & _
                                " AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    objDataAdapter.Fill(objDataSet)
                    objCmdSel = Nothing
                    objSqlConn.Close()
                Catch sqlex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(strDatabaseType, sqlex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("Summary - Database SQL General Error.  Error has been logged.", "Load Summary")
                    Else
                        System.Windows.Forms.MessageBox.Show("Summary - " & mstrErrorMessage, "Load Summary")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                Finally
                    objSqlConn.Close()
                End Try

            Case "SQLite"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New SQLiteConnection(strConnString)
                Dim objSQLiteCmdSel As New SQLiteCommand
                Dim objSQLiteDataAdapter As New SQLiteDataAdapter(objSQLiteCmdSel)

                ' Select From Database 
                Try
                    objConn.Open()
                    With objSQLiteCmdSel
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_SUMMARY" & _
                                " WHERE (Job_Number = @Job_Number" & _
                                " AND CR_Number = @CR_Number" & _
                                " AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    objSQLiteDataAdapter.Fill(objDataSet)
                    objSQLiteCmdSel = Nothing
                    objConn.Close()
                Catch sqlex As SQLiteException
                    System.Windows.Forms.MessageBox.Show("Summary - " & sqlex.Message, "Load Summary")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConn.Close()
                End Try

            Case Else
                ' For an unknown type, a message is shown, and the row check below then runs
                ' against the DataSet filled so far.
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select

        ' Fill the structure with the information requested
        If objDataSet.Tables.Count > 0 AndAlso objDataSet.Tables(0).Rows.Count > 0 Then
            ' Only the first matching row is read. If duplicate keys exist, the others are
            ' silently ignored.
            With objDataSet.Tables(0).Rows(0)
                ' Convert.ToString turns DBNull into an empty string, so a null text column comes
                ' back as "" rather than Nothing.
                structSummary.JobNumber = Convert.ToString(.Item("Job_Number"))
                structSummary.CRNumber = Convert.ToString(.Item("CR_Number"))
                structSummary.UserID = Convert.ToString(.Item("User_ID"))
                structSummary.NumberOfItems = Convert.ToInt32(.Item("Number_Of_Items"))
                ' This column is read through Decimal and then narrowed to Double. A stored
                ' decimal such as 1234.56 comes back as the nearest Double, not as an exact
                ' decimal value.
                structSummary.TotalCIFFOBAmount = CDbl(Convert.ToDecimal(.Item("Total_CIF_FOB_Amount")))
                structSummary.TotalOuterPackValue = Convert.ToDouble(.Item("Total_Outer_Pack_Value"))
                structSummary.TotalOuterPackUOM = Convert.ToString(.Item("Total_Outer_Pack_UOM"))
                structSummary.TotalGrossWeightValue = Convert.ToDouble(.Item("Total_Gross_Weight_Value"))
                structSummary.TotalGrossWeightUOM = Convert.ToString(.Item("Total_Gross_Weight_UOM"))
                structSummary.TotalGoodsServicesTaxAmount = Convert.ToDouble(.Item("Total_Goods_Services_Tax_Amount"))
                structSummary.TotalExciseDutyAmount = Convert.ToDouble(.Item("Total_Excise_Duty_Amount"))
                structSummary.TotalCustomsDutyAmount = Convert.ToDouble(.Item("Total_Customs_Duty_Amount"))
                structSummary.TotalOtherTaxAmount = Convert.ToDouble(.Item("Total_Other_Tax_Amount"))
                structSummary.TotalAmountPayable = Convert.ToDouble(.Item("Total_Amount_Payable"))
                structSummary.TotalGoodsServicesTaxRefundAmount = Convert.ToDouble(.Item("Total_Goods_Services_Tax_Refund_Amount"))
                structSummary.TotalExciseDutyRefundAmount = Convert.ToDouble(.Item("Total_Excise_Duty_Refund_Amount"))
                structSummary.TotalCustomsDutyRefundAmount = Convert.ToDouble(.Item("Total_Customs_Duty_Refund_Amount"))
                structSummary.TotalOtherTaxRefundAmount = Convert.ToDouble(.Item("Total_Other_Tax_Refund_Amount"))
                ' A null completion flag reads as False, so "never set" and "not complete" look
                ' the same to the caller.
                If IsDBNull(.Item("Complete_Indicator")) Then
                    structSummary.CompleteIndicator = False
                Else
                    structSummary.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                structSummary.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    ' A null stamp is replaced by the shared MinDate constant rather than left as
                    ' the Date default. Compare against that constant to detect "no stamp".
                    structSummary.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    structSummary.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        ' Releases the local reference only; the returned structure is independent of the DataSet.
        objDataSet = Nothing

        ' If no row matched, the structure is returned with every field at its type default.
        ' Callers tell "not found" apart by the empty JobNumber.
        Return structSummary
    End Function
    ''' <summary>
    ''' Load the  Summary Information From Database using a MySqlTransaction
    ''' </summary>
    ''' <returns>Returns a Summary Structure</returns>
    <CLSCompliant(False)> Public Function Load( _
            ByVal tr As MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As QuareVel.Shared.Structures.structSummary Implements QuareVel.Shared.Interfaces.ISummary.Load

        ' MySQL transaction form. Reading and mapping both happen inside the Try, so a MySQL error
        ' is logged and the default structure is returned.
        Dim objCmdSel As New MySqlCommand
        Dim objMySQLDataAdapter As New MySqlDataAdapter(objCmdSel)
        Dim objDataSet As New DataSet
        Dim structSummary As New QuareVel.Shared.Structures.structSummary

        ' Select From Database 
        Try
            With objCmdSel
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_SUMMARY" & _
                        " WHERE (Job_Number = ?Job_Number" & _
                        " AND CR_Number = ?CR_Number" & _
                        " AND User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With
            ' The command runs on tr's connection, so this read sees rows written earlier in the
            ' same transaction.
            objMySQLDataAdapter.Fill(objDataSet)
            objCmdSel = Nothing

            ' Mapping is inside the Try here, unlike the SQL Server and SQLite overloads, where it
            ' follows the Try.
            If objDataSet.Tables(0).Rows.Count > 0 Then
                With objDataSet.Tables(0).Rows(0)
                    structSummary.JobNumber = Convert.ToString(.Item("Job_Number"))
                    structSummary.CRNumber = Convert.ToString(.Item("CR_Number"))
                    structSummary.UserID = Convert.ToString(.Item("User_ID"))
                    structSummary.NumberOfItems = Convert.ToInt32(.Item("Number_Of_Items"))
                    structSummary.TotalCIFFOBAmount = CDbl(Convert.ToDecimal(.Item("Total_CIF_FOB_Amount")))
                    structSummary.TotalOuterPackValue = Convert.ToDouble(.Item("Total_Outer_Pack_Value"))
                    structSummary.TotalOuterPackUOM = Convert.ToString(.Item("Total_Outer_Pack_UOM"))
                    structSummary.TotalGrossWeightValue = Convert.ToDouble(.Item("Total_Gross_Weight_Value"))
                    structSummary.TotalGrossWeightUOM = Convert.ToString(.Item("Total_Gross_Weight_UOM"))
                    structSummary.TotalGoodsServicesTaxAmount = Convert.ToDouble(.Item("Total_Goods_Services_Tax_Amount"))
                    structSummary.TotalExciseDutyAmount = Convert.ToDouble(.Item("Total_Excise_Duty_Amount"))
                    structSummary.TotalCustomsDutyAmount = Convert.ToDouble(.Item("Total_Customs_Duty_Amount"))
                    structSummary.TotalOtherTaxAmount = Convert.ToDouble(.Item("Total_Other_Tax_Amount"))
                    structSummary.TotalAmountPayable = Convert.ToDouble(.Item("Total_Amount_Payable"))
                    structSummary.TotalGoodsServicesTaxRefundAmount = Convert.ToDouble(.Item("Total_Goods_Services_Tax_Refund_Amount"))
                    structSummary.TotalExciseDutyRefundAmount = Convert.ToDouble(.Item("Total_Excise_Duty_Refund_Amount"))
                    structSummary.TotalCustomsDutyRefundAmount = Convert.ToDouble(.Item("Total_Customs_Duty_Refund_Amount"))
                    structSummary.TotalOtherTaxRefundAmount = Convert.ToDouble(.Item("Total_Other_Tax_Refund_Amount"))
                    If IsDBNull(.Item("Complete_Indicator")) Then
                        structSummary.CompleteIndicator = False
                    Else
                        structSummary.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                    End If
                    structSummary.TaskID = Convert.ToString(.Item("Task_ID"))
                    If IsDBNull(.Item("Time_Stamp")) Then
                        structSummary.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                    Else
                        structSummary.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                    End If
                End With
            End If
            objDataSet = Nothing
        Catch ogex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ogex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ogex)
        Catch ex As Exception
            Throw ex
        End Try

        Return structSummary
    End Function
    ''' <summary>
    ''' Load the  Summary Information From Database using a SqlTransaction
    ''' </summary>
    ''' <returns>Returns a Summary Structure</returns>
    <CLSCompliant(False)> Public Function Load( _
            ByVal tr As SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As QuareVel.Shared.Structures.structSummary Implements QuareVel.Shared.Interfaces.ISummary.Load
        ' SQL Server transaction form. The caller's open connection and transaction are used as
        ' given.
        Dim objCmdSel As New SqlCommand
        Dim objSqlDataAdapter As New SqlDataAdapter(objCmdSel)
        Dim objDataSet As New DataSet
        Dim structSummary As New QuareVel.Shared.Structures.structSummary

        ' Select From Database 
        Try
            With objCmdSel
                .Connection = tr.Connection
                .Transaction = tr
                ' NOLOCK also applies inside the caller's transaction. Rows written earlier in
                ' this same transaction are visible anyway, but uncommitted changes from other
                ' sessions can be read too.
                .CommandText = "SELECT * FROM TTEC_TED_SUMMARY WITH(NOLOCK)" & _
                        " WHERE (Job_Number = @Job_Number" & _
                        " AND CR_Number = @CR_Number" & _
                        " AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            objSqlDataAdapter.Fill(objDataSet)
            objCmdSel = Nothing
        Catch sqlex As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlex.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                System.Windows.Forms.MessageBox.Show("Summary Information - Database SQL General Error.  Error has been logged.", "Load Summary Information")
            Else
                System.Windows.Forms.MessageBox.Show("Summary Information - " & mstrErrorMessage, "Load Summary Information")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(sqlex)
        Catch ex As Exception
            Throw ex
        End Try


        ' This check runs after the Try. After a SqlException the handler above has shown and
        ' logged, the DataSet holds no table and the check is skipped.
        If objDataSet.Tables.Count > 0 AndAlso objDataSet.Tables(0).Rows.Count > 0 Then
            With objDataSet.Tables(0).Rows(0)
                structSummary.JobNumber = Convert.ToString(.Item("Job_Number"))
                structSummary.CRNumber = Convert.ToString(.Item("CR_Number"))
                structSummary.UserID = Convert.ToString(.Item("User_ID"))
                structSummary.NumberOfItems = Convert.ToInt32(.Item("Number_Of_Items"))
                structSummary.TotalCIFFOBAmount = CDbl(Convert.ToDecimal(.Item("Total_CIF_FOB_Amount")))
                structSummary.TotalOuterPackValue = Convert.ToDouble(.Item("Total_Outer_Pack_Value"))
                structSummary.TotalOuterPackUOM = Convert.ToString(.Item("Total_Outer_Pack_UOM"))
                structSummary.TotalGrossWeightValue = Convert.ToDouble(.Item("Total_Gross_Weight_Value"))
                structSummary.TotalGrossWeightUOM = Convert.ToString(.Item("Total_Gross_Weight_UOM"))
                structSummary.TotalGoodsServicesTaxAmount = Convert.ToDouble(.Item("Total_Goods_Services_Tax_Amount"))
                structSummary.TotalExciseDutyAmount = Convert.ToDouble(.Item("Total_Excise_Duty_Amount"))
                structSummary.TotalCustomsDutyAmount = Convert.ToDouble(.Item("Total_Customs_Duty_Amount"))
                structSummary.TotalOtherTaxAmount = Convert.ToDouble(.Item("Total_Other_Tax_Amount"))
                structSummary.TotalAmountPayable = Convert.ToDouble(.Item("Total_Amount_Payable"))
                structSummary.TotalGoodsServicesTaxRefundAmount = Convert.ToDouble(.Item("Total_Goods_Services_Tax_Refund_Amount"))
                structSummary.TotalExciseDutyRefundAmount = Convert.ToDouble(.Item("Total_Excise_Duty_Refund_Amount"))
                structSummary.TotalCustomsDutyRefundAmount = Convert.ToDouble(.Item("Total_Customs_Duty_Refund_Amount"))
                structSummary.TotalOtherTaxRefundAmount = Convert.ToDouble(.Item("Total_Other_Tax_Refund_Amount"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    structSummary.CompleteIndicator = False
                Else
                    structSummary.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                structSummary.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    structSummary.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    structSummary.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        objDataSet = Nothing

        Return structSummary
    End Function
    ''' <summary>
    ''' Load the  Summary Information From Database using a SQLiteTransaction
    ''' </summary>
    ''' <returns>Returns a Summary Structure</returns>
    <CLSCompliant(False)> Public Function Load( _
            ByVal tr As SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As QuareVel.Shared.Structures.structSummary Implements QuareVel.Shared.Interfaces.ISummary.Load
        ' SQLite transaction form. tr must be active on an open SQLiteConnection.
        Dim objCmdSel As New SQLiteCommand
        Dim objSQLiteDataAdapter As New SQLiteDataAdapter(objCmdSel)
        Dim objDataSet As New DataSet
        Dim structSummary As New QuareVel.Shared.Structures.structSummary

        ' Select From Database 
        Try
            With objCmdSel
                .Connection = tr.Connection
                .Transaction = tr
                ' There is no lock hint here. The read sees the transaction's own uncommitted
                ' writes.
                .CommandText = "SELECT * FROM TTEC_TED_SUMMARY" & _
                        " WHERE (Job_Number = @Job_Number" & _
                        " AND CR_Number = @CR_Number" & _
                        " AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            objSQLiteDataAdapter.Fill(objDataSet)
            objCmdSel = Nothing
        Catch sqlex As SQLiteException
            System.Windows.Forms.MessageBox.Show("Summary Information - " & sqlex.Message, "Load Summary Information")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(sqlex)
        Catch ex As Exception
            Throw ex
        End Try


        ' As in the SQL Server overload, mapping happens outside the Try, after any SQLite error
        ' has been shown and logged.
        If objDataSet.Tables.Count > 0 AndAlso objDataSet.Tables(0).Rows.Count > 0 Then
            With objDataSet.Tables(0).Rows(0)
                structSummary.JobNumber = Convert.ToString(.Item("Job_Number"))
                structSummary.CRNumber = Convert.ToString(.Item("CR_Number"))
                structSummary.UserID = Convert.ToString(.Item("User_ID"))
                structSummary.NumberOfItems = Convert.ToInt32(.Item("Number_Of_Items"))
                structSummary.TotalCIFFOBAmount = CDbl(Convert.ToDecimal(.Item("Total_CIF_FOB_Amount")))
                structSummary.TotalOuterPackValue = Convert.ToDouble(.Item("Total_Outer_Pack_Value"))
                structSummary.TotalOuterPackUOM = Convert.ToString(.Item("Total_Outer_Pack_UOM"))
                structSummary.TotalGrossWeightValue = Convert.ToDouble(.Item("Total_Gross_Weight_Value"))
                structSummary.TotalGrossWeightUOM = Convert.ToString(.Item("Total_Gross_Weight_UOM"))
                structSummary.TotalGoodsServicesTaxAmount = Convert.ToDouble(.Item("Total_Goods_Services_Tax_Amount"))
                structSummary.TotalExciseDutyAmount = Convert.ToDouble(.Item("Total_Excise_Duty_Amount"))
                structSummary.TotalCustomsDutyAmount = Convert.ToDouble(.Item("Total_Customs_Duty_Amount"))
                structSummary.TotalOtherTaxAmount = Convert.ToDouble(.Item("Total_Other_Tax_Amount"))
                structSummary.TotalAmountPayable = Convert.ToDouble(.Item("Total_Amount_Payable"))
                structSummary.TotalGoodsServicesTaxRefundAmount = Convert.ToDouble(.Item("Total_Goods_Services_Tax_Refund_Amount"))
                structSummary.TotalExciseDutyRefundAmount = Convert.ToDouble(.Item("Total_Excise_Duty_Refund_Amount"))
                structSummary.TotalCustomsDutyRefundAmount = Convert.ToDouble(.Item("Total_Customs_Duty_Refund_Amount"))
                structSummary.TotalOtherTaxRefundAmount = Convert.ToDouble(.Item("Total_Other_Tax_Refund_Amount"))
                If IsDBNull(.Item("Complete_Indicator")) Then
                    structSummary.CompleteIndicator = False
                Else
                    structSummary.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                structSummary.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    structSummary.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    structSummary.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        objDataSet = Nothing

        Return structSummary
    End Function
    ''' <summary>
    ''' Save the Summary Information Into Database
    ''' </summary>
    ''' <param name="sSummary">Summary Structure</param>
    Public Sub Save(ByVal sSummary As QuareVel.Shared.Structures.structSummary) Implements QuareVel.Shared.Interfaces.ISummary.Save
        ' Always inserts a new row and never checks for an existing one. Whether a duplicate key
        ' fails depends on the table's constraints, not on this code.
        Dim strDatabaseType As String

        'Get the Database Type
        strDatabaseType = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        ' Every field passes through the validating property setters before any SQL is built. A
        ' value a setter rejects is not stored, so the insert then writes whatever the property
        ' held before: its type default on a new instance, or the value left by an earlier Save,
        ' Update or assignment on the same instance. The rejection is only recorded in the
        ' business error list; this method does not stop because of it.
        With sSummary
            ' Assign Properties
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            ' Assign Properties
            Me.UserID = .UserID
            ' The item count passes the 5-character check before reaching the parameter below.
            Me.NumberOfItems = .NumberOfItems
            Me.TotalCIFFOBAmount = .TotalCIFFOBAmount
            Me.TotalOuterPackValue = .TotalOuterPackValue
            ' Assign Properties
            Me.TotalOuterPackUOM = .TotalOuterPackUOM
            Me.TotalGrossWeightValue = .TotalGrossWeightValue
            ' Assign Properties
            Me.TotalGrossWeightUOM = .TotalGrossWeightUOM
            Me.TotalGoodsServicesTaxAmount = .TotalGoodsServicesTaxAmount
            ' Assign Properties
            Me.TotalExciseDutyAmount = .TotalExciseDutyAmount
            Me.TotalCustomsDutyAmount = .TotalCustomsDutyAmount
            Me.TotalAmountPayable = .TotalAmountPayable
            ' Assign Properties
            Me.TotalGoodsServicesTaxRefundAmount = .TotalGoodsServicesTaxRefundAmount
            Me.TotalExciseDutyRefundAmount = .TotalExciseDutyRefundAmount
            ' Assign Properties
            Me.TotalCustomsDutyRefundAmount = .TotalCustomsDutyRefundAmount
            Me.TotalOtherTaxAmount = .TotalOtherTaxAmount
            Me.TotalOtherTaxRefundAmount = .TotalOtherTaxRefundAmount
            ' Assign Properties
            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
        End With
        ' The database type was read before the property copy, but it is only used from here on.
        Select Case strDatabaseType
            ' MySQL path. It opens and closes its own connection with a 120-second timeout.
            Case "MySQL"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objMySQLConn As New MySqlConnection(strConnString)
                Dim objMySQLCmdIns As New MySqlCommand

                ' Insert Into Database 
                Try
                    objMySQLConn.Open()
                    With objMySQLCmdIns
                        .Connection = objMySQLConn
                        .CommandTimeout = 120
                        ' The parameter names must match these placeholders. The MySQL provider
                        ' binds by name, so the order of the Add calls does not need to follow the
                        ' column list.
                        .CommandText = "INSERT INTO TTEC_TED_SUMMARY ( " & _
                                " Job_Number, " & _
                                " CR_Number, " & _
                                " User_ID, " & _
                                " Number_Of_Items, " & _
                                " Total_CIF_FOB_Amount, " & _
                                " Total_Outer_Pack_Value, " & _
                                " Total_Outer_Pack_UOM, " & _
                                " Total_Gross_Weight_Value, " & _
                                " Total_Gross_Weight_UOM, " & _
                                " Total_Goods_Services_Tax_Amount, " & _
                                " Total_Excise_Duty_Amount, " & _
                                " Total_Customs_Duty_Amount, " & _
                                " Total_Other_Tax_Amount, " & _
                                " Total_Amount_Payable, " & _
                                " Total_Goods_Services_Tax_Refund_Amount, " & _
                                " Total_Excise_Duty_Refund_Amount, " & _
                                " Total_Customs_Duty_Refund_Amount, " & _
                                " Total_Other_Tax_Refund_Amount, " & _
                                " Complete_Indicator, " & _
                                " Task_ID, " & _
                                " Time_Stamp) " & _
                            "VALUES ( " & _
                                " ?Job_Number, " & _
                                " ?CR_Number, " & _
                                " ?User_ID, " & _
                                " ?Number_Of_Items, " & _
                                " ?Total_CIF_FOB_Amount, " & _
                                " ?Total_Outer_Pack_Value, " & _
                                " ?Total_Outer_Pack_UOM, " & _
                                " ?Total_Gross_Weight_Value, " & _
                                " ?Total_Gross_Weight_UOM, " & _
                                " ?Total_Goods_Services_Tax_Amount, " & _
                                " ?Total_Excise_Duty_Amount, " & _
                                " ?Total_Customs_Duty_Amount, " & _
                                " ?Total_Other_Tax_Amount, " & _
                                " ?Total_Amount_Payable, " & _
                                " ?Total_Goods_Services_Tax_Refund_Amount, " & _
                                " ?Total_Excise_Duty_Refund_Amount, " & _
                                " ?Total_Customs_Duty_Refund_Amount, " & _
                                " ?Total_Other_Tax_Refund_Amount, " & _
                                " ?Complete_Indicator, " & _
                                " ?Task_ID, " & _
                                " ?Time_Stamp)"
                        .Parameters.Add("?Job_Number", Me.JobNumber)
                        .Parameters.Add("?CR_Number", Me.CRNumber)
                        .Parameters.Add("?User_ID", Me.UserID)
                        ' NumberOfItems is already an Integer, so CInt does not change the value.
                        .Parameters.Add("?Number_Of_Items", CInt(Me.NumberOfItems))
                        .Parameters.Add("?Total_CIF_FOB_Amount", Me.TotalCIFFOBAmount)
                        .Parameters.Add("?Total_Outer_Pack_Value", Me.TotalOuterPackValue)
                        .Parameters.Add("?Total_Outer_Pack_UOM", Me.TotalOuterPackUOM)
                        .Parameters.Add("?Total_Gross_Weight_Value", Me.TotalGrossWeightValue)
                        .Parameters.Add("?Total_Gross_Weight_UOM", Me.TotalGrossWeightUOM)
                        .Parameters.Add("?Total_Goods_Services_Tax_Amount", Me.TotalGoodsServicesTaxAmount)
                        .Parameters.Add("?Total_Excise_Duty_Amount", Me.TotalExciseDutyAmount)
                        .Parameters.Add("?Total_Customs_Duty_Amount", Me.TotalCustomsDutyAmount)
                        .Parameters.Add("?Total_Amount_Payable", Me.TotalAmountPayable)
                        .Parameters.Add("?Total_Goods_Services_Tax_Refund_Amount", Me.TotalGoodsServicesTaxRefundAmount)
                        .Parameters.Add("?Total_Excise_Duty_Refund_Amount", Me.TotalExciseDutyRefundAmount)
                        .Parameters.Add("?Total_Customs_Duty_Refund_Amount", Me.TotalCustomsDutyRefundAmount)
                        .Parameters.Add("?Total_Other_Tax_Amount", Me.TotalOtherTaxAmount)
                        .Parameters.Add("?Total_Other_Tax_Refund_Amount", Me.TotalOtherTaxRefundAmount)
                        ' The flag is written as the integer 1 or 0 rather than as a Boolean, so
                        ' the column receives the same numeric form on every provider.
                        If CompleteIndicator Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", Me.TaskID)
                        ' The stored Time_Stamp is always the moment of this insert. The TimeStamp
                        ' property copied from sSummary is never bound to a parameter, so a caller
                        ' cannot write its own stamp through Save.
                        .Parameters.Add("?Time_Stamp", Date.Now())
                        .ExecuteNonQuery()
                    End With
                    objMySQLCmdIns = Nothing
                    objMySQLConn.Close()
                Catch ogex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ogex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ogex)
                Catch ex As Exception
                    Throw ex
                Finally
                    objMySQLConn.Close()
                End Try

            ' SQL Server path. Errors are shown through the looked-up message and logged, then the
            ' method returns normally.
            Case "SQLEXPRESS"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objSqlConn As New SqlConnection(strConnString)
                Dim objCmdIns As New SqlCommand

                ' Insert Into Database 
                Try
                    objSqlConn.Open()
                    With objCmdIns
                        .Connection = objSqlConn
                        .CommandTimeout = 120
                        ' This column list includes both Total_Other_Tax columns. Placeholders are
                        ' matched by name, so the columns here and the parameters below need not
                        ' be in the same order.
                        .CommandText = "INSERT INTO TTEC_TED_SUMMARY ( " & _
                                " Job_Number, " & _
                                " CR_Number, " & _
                                " User_ID, " & _
                                " Number_Of_Items, " & _
                                " Total_CIF_FOB_Amount, " & _
                                " Total_Outer_Pack_Value, " & _
                                " Total_Outer_Pack_UOM, " & _
                                " Total_Gross_Weight_Value, " & _
                                " Total_Gross_Weight_UOM, " & _
                                " Total_Goods_Services_Tax_Amount, " & _
                                " Total_Excise_Duty_Amount, " & _
                                " Total_Customs_Duty_Amount, " & _
                                " Total_Other_Tax_Amount, " & _
                                " Total_Amount_Payable, " & _
                                " Total_Goods_Services_Tax_Refund_Amount, " & _
                                " Total_Excise_Duty_Refund_Amount, " & _
                                " Total_Customs_Duty_Refund_Amount, " & _
                                " Total_Other_Tax_Refund_Amount,Complete_Indicator, " & _
                                " Task_ID, " & _
                                " Time_Stamp) " & _
                            "VALUES ( " & _
                                " @Job_Number, " & _
                                " @CR_Number, " & _
                                " @User_ID, " & _
                                " @Number_Of_Items, " & _
                                " @Total_CIF_FOB_Amount, " & _
                                " @Total_Outer_Pack_Value, " & _
                                " @Total_Outer_Pack_UOM, " & _
                                " @Total_Gross_Weight_Value, " & _
                                " @Total_Gross_Weight_UOM, " & _
                                " @Total_Goods_Services_Tax_Amount, " & _
                                " @Total_Excise_Duty_Amount, " & _
                                " @Total_Customs_Duty_Amount, " & _
                                " @Total_Other_Tax_Amount, " & _
                                " @Total_Amount_Payable, " & _
                                " @Total_Goods_Services_Tax_Refund_Amount, " & _
                                " @Total_Excise_Duty_Refund_Amount, " & _
                                " @Total_Customs_Duty_Refund_Amount, " & _
                                " @Total_Other_Tax_Refund_Amount, " & _
                                " @Complete_Indicator, " & _
                                " @Task_ID, " & _
                                " @Time_Stamp)"
                        .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                        .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                        .Parameters.AddWithValue("@User_ID", Me.UserID)
                        .Parameters.AddWithValue("@Number_Of_Items", CInt(Me.NumberOfItems))
                        .Parameters.AddWithValue("@Total_CIF_FOB_Amount", Me.TotalCIFFOBAmount)
                        .Parameters.AddWithValue("@Total_Outer_Pack_Value", Me.TotalOuterPackValue)
                        .Parameters.AddWithValue("@Total_Outer_Pack_UOM", Me.TotalOuterPackUOM)
                        .Parameters.AddWithValue("@Total_Gross_Weight_Value", Me.TotalGrossWeightValue)
                        .Parameters.AddWithValue("@Total_Gross_Weight_UOM", Me.TotalGrossWeightUOM)
                        .Parameters.AddWithValue("@Total_Goods_Services_Tax_Amount", Me.TotalGoodsServicesTaxAmount)
                        .Parameters.AddWithValue("@Total_Excise_Duty_Amount", Me.TotalExciseDutyAmount)
                        .Parameters.AddWithValue("@Total_Customs_Duty_Amount", Me.TotalCustomsDutyAmount)
                        .Parameters.AddWithValue("@Total_Amount_Payable", Me.TotalAmountPayable)
                        .Parameters.AddWithValue("@Total_Goods_Services_Tax_Refund_Amount", Me.TotalGoodsServicesTaxRefundAmount)
                        .Parameters.AddWithValue("@Total_Excise_Duty_Refund_Amount", Me.TotalExciseDutyRefundAmount)
                        .Parameters.AddWithValue("@Total_Customs_Duty_Refund_Amount", Me.TotalCustomsDutyRefundAmount)
                        ' These two parameters are added after the refund amounts even though
                        ' their columns appear earlier in the statement. SqlCommand binds by name,
                        ' so the order is harmless.
                        .Parameters.AddWithValue("@Total_Other_Tax_Amount", Me.TotalOtherTaxAmount)
                        .Parameters.AddWithValue("@Total_Other_Tax_Refund_Amount", Me.TotalOtherTaxRefundAmount)
                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                        ' The current time is stamped at insert, regardless of the TimeStamp
                        ' property.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now())
                        .ExecuteNonQuery()
                    End With
                    objCmdIns = Nothing
                    objSqlConn.Close()
                Catch sqlex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(strDatabaseType, sqlex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("Summary - Database SQL General Error.  Error has been logged.", "Save Summary")
                    Else
                        System.Windows.Forms.MessageBox.Show("Summary - " & mstrErrorMessage, "Save Summary")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                Finally
                    objSqlConn.Close()
                End Try

            ' SQLite path. It opens its own connection, and errors show the provider's message
            ' directly.
            Case "SQLite"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New SQLiteConnection(strConnString)
                Dim objSQLiteCmdIns As New SQLiteCommand

                ' Insert Into Database 
                Try
                    objConn.Open()
                    With objSQLiteCmdIns
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_SUMMARY ( " & _
                                " Job_Number, " & _
                                " CR_Number, " & _
                                " User_ID, " & _
                                " Number_Of_Items, " & _
                                " Total_CIF_FOB_Amount, " & _
                                " Total_Outer_Pack_Value, " & _
                                " Total_Outer_Pack_UOM, " & _
                                " Total_Gross_Weight_Value, " & _
                                " Total_Gross_Weight_UOM, " & _
                                " Total_Goods_Services_Tax_Amount, " & _
                                " Total_Excise_Duty_Amount, " & _
                                " Total_Customs_Duty_Amount, " & _
                                " Total_Other_Tax_Amount, " & _
                                " Total_Amount_Payable, " & _
                                " Total_Goods_Services_Tax_Refund_Amount, " & _
                                " Total_Excise_Duty_Refund_Amount, " & _
                                " Total_Customs_Duty_Refund_Amount, " & _
                                " Total_Other_Tax_Refund_Amount,Complete_Indicator, " & _
                                " Task_ID, " & _
                                " Time_Stamp) " & _
                            "VALUES ( " & _
                                " @Job_Number, " & _
                                " @CR_Number, " & _
                                " @User_ID, " & _
                                " @Number_Of_Items, " & _
                                " @Total_CIF_FOB_Amount, " & _
                                " @Total_Outer_Pack_Value, " & _
                                " @Total_Outer_Pack_UOM, " & _
                                " @Total_Gross_Weight_Value, " & _
                                " @Total_Gross_Weight_UOM, " & _
                                " @Total_Goods_Services_Tax_Amount, " & _
                                " @Total_Excise_Duty_Amount, " & _
                                " @Total_Customs_Duty_Amount, " & _
                                " @Total_Other_Tax_Amount, " & _
                                " @Total_Amount_Payable, " & _
                                " @Total_Goods_Services_Tax_Refund_Amount, " & _
                                " @Total_Excise_Duty_Refund_Amount, " & _
                                " @Total_Customs_Duty_Refund_Amount, " & _
                                " @Total_Other_Tax_Refund_Amount, " & _
                                " @Complete_Indicator, " & _
                                " @Task_ID, " & _
                                " @Time_Stamp)"
                        .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                        .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                        .Parameters.AddWithValue("@User_ID", Me.UserID)
                        .Parameters.AddWithValue("@Number_Of_Items", CInt(Me.NumberOfItems))
                        .Parameters.AddWithValue("@Total_CIF_FOB_Amount", Me.TotalCIFFOBAmount)
                        .Parameters.AddWithValue("@Total_Outer_Pack_Value", Me.TotalOuterPackValue)
                        .Parameters.AddWithValue("@Total_Outer_Pack_UOM", Me.TotalOuterPackUOM)
                        .Parameters.AddWithValue("@Total_Gross_Weight_Value", Me.TotalGrossWeightValue)
                        .Parameters.AddWithValue("@Total_Gross_Weight_UOM", Me.TotalGrossWeightUOM)
                        .Parameters.AddWithValue("@Total_Goods_Services_Tax_Amount", Me.TotalGoodsServicesTaxAmount)
                        .Parameters.AddWithValue("@Total_Excise_Duty_Amount", Me.TotalExciseDutyAmount)
                        .Parameters.AddWithValue("@Total_Customs_Duty_Amount", Me.TotalCustomsDutyAmount)
                        .Parameters.AddWithValue("@Total_Amount_Payable", Me.TotalAmountPayable)
                        .Parameters.AddWithValue("@Total_Goods_Services_Tax_Refund_Amount", Me.TotalGoodsServicesTaxRefundAmount)
                        .Parameters.AddWithValue("@Total_Excise_Duty_Refund_Amount", Me.TotalExciseDutyRefundAmount)
                        .Parameters.AddWithValue("@Total_Customs_Duty_Refund_Amount", Me.TotalCustomsDutyRefundAmount)
                        .Parameters.AddWithValue("@Total_Other_Tax_Amount", Me.TotalOtherTaxAmount)
                        .Parameters.AddWithValue("@Total_Other_Tax_Refund_Amount", Me.TotalOtherTaxRefundAmount)
                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now())
                        .ExecuteNonQuery()
                    End With
                    objSQLiteCmdIns = Nothing
                    objConn.Close()
                Catch sqlex As SQLiteException
                    System.Windows.Forms.MessageBox.Show("Summary - " & sqlex.Message, "Save Summary")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConn.Close()
                End Try

            ' For an unknown database type, a message is shown and nothing is written, although
            ' the properties have already been updated from sSummary.
            Case Else
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select

    End Sub
    ''' <summary>
    ''' Save the Summary Information Into Database using a MySqlTransaction
    ''' </summary>
    ''' <param name="sSummary">Summary Structure</param>
    <CLSCompliant(False)> Public Sub Save( _
            ByVal tr As MySqlTransaction, _
            ByVal sSummary As QuareVel.Shared.Structures.structSummary) Implements QuareVel.Shared.Interfaces.ISummary.Save
        ' MySQL transaction form of Save. The caller owns the connection and the transaction; this
        ' method only runs the insert.
        Dim objCmdIns As New MySqlCommand

        ' The copy runs through the validating setters before anything is sent, so limit
        ' violations land in the business error list before the insert.
        With sSummary
            ' Assign Properties
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            ' Assign Properties
            Me.UserID = .UserID
            Me.NumberOfItems = .NumberOfItems
            Me.TotalCIFFOBAmount = .TotalCIFFOBAmount
            Me.TotalOuterPackValue = .TotalOuterPackValue
            ' Assign Properties
            Me.TotalOuterPackUOM = .TotalOuterPackUOM
            Me.TotalGrossWeightValue = .TotalGrossWeightValue
            ' Assign Properties
            Me.TotalGrossWeightUOM = .TotalGrossWeightUOM
            Me.TotalGoodsServicesTaxAmount = .TotalGoodsServicesTaxAmount
            ' Assign Properties
            Me.TotalExciseDutyAmount = .TotalExciseDutyAmount
            Me.TotalCustomsDutyAmount = .TotalCustomsDutyAmount
            Me.TotalAmountPayable = .TotalAmountPayable
            ' Assign Properties
            Me.TotalGoodsServicesTaxRefundAmount = .TotalGoodsServicesTaxRefundAmount
            Me.TotalExciseDutyRefundAmount = .TotalExciseDutyRefundAmount
            ' Assign Properties
            Me.TotalCustomsDutyRefundAmount = .TotalCustomsDutyRefundAmount
            Me.TotalOtherTaxAmount = .TotalOtherTaxAmount
            Me.TotalOtherTaxRefundAmount = .TotalOtherTaxRefundAmount
            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
        End With

        ' Insert Into Database 
        Try
            ' The command is bound to tr and its connection, so the insert commits or rolls back
            ' with the caller's other work.
            With objCmdIns
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_SUMMARY ( " & _
                        " Job_Number, " & _
                        " CR_Number, " & _
                        " User_ID, " & _
                        " Number_Of_Items, " & _
                        " Total_CIF_FOB_Amount, " & _
                        " Total_Outer_Pack_Value, " & _
                        " Total_Outer_Pack_UOM, " & _
                        " Total_Gross_Weight_Value, " & _
                        " Total_Gross_Weight_UOM, " & _
                        " Total_Goods_Services_Tax_Amount, " & _
                        " Total_Excise_Duty_Amount, " & _
                        " Total_Customs_Duty_Amount, " & _
                        " Total_Other_Tax_Amount, " & _
                        " Total_Amount_Payable, " & _
                        " Total_Goods_Services_Tax_Refund_Amount, " & _
                        " Total_Excise_Duty_Refund_Amount, " & _
                        " Total_Customs_Duty_Refund_Amount, " & _
                        " Total_Other_Tax_Refund_Amount, " & _
                        " Complete_Indicator, " & _
                        " Task_ID, " & _
                        " Time_Stamp) " & _
                    "VALUES ( " & _
                        " ?Job_Number, " & _
                        " ?CR_Number, " & _
                        " ?User_ID, " & _
                        " ?Number_Of_Items, " & _
                        " ?Total_CIF_FOB_Amount, " & _
                        " ?Total_Outer_Pack_Value, " & _
                        " ?Total_Outer_Pack_UOM, " & _
                        " ?Total_Gross_Weight_Value, " & _
                        " ?Total_Gross_Weight_UOM, " & _
                        " ?Total_Goods_Services_Tax_Amount, " & _
                        " ?Total_Excise_Duty_Amount, " & _
                        " ?Total_Customs_Duty_Amount, " & _
                        " ?Total_Other_Tax_Amount, " & _
                        " ?Total_Amount_Payable, " & _
                        " ?Total_Goods_Services_Tax_Refund_Amount, " & _
                        " ?Total_Excise_Duty_Refund_Amount, " & _
                        " ?Total_Customs_Duty_Refund_Amount, " & _
                        " ?Total_Other_Tax_Refund_Amount, " & _
                        " ?Complete_Indicator, " & _
                        " ?Task_ID, " & _
                        " ?Time_Stamp)"
                .Parameters.Add("?Job_Number", Me.JobNumber)
                .Parameters.Add("?CR_Number", Me.CRNumber)
                .Parameters.Add("?User_ID", Me.UserID)
                .Parameters.Add("?Number_Of_Items", CInt(Me.NumberOfItems))
                .Parameters.Add("?Total_CIF_FOB_Amount", Me.TotalCIFFOBAmount)
                .Parameters.Add("?Total_Outer_Pack_Value", Me.TotalOuterPackValue)
                .Parameters.Add("?Total_Outer_Pack_UOM", Me.TotalOuterPackUOM)
                .Parameters.Add("?Total_Gross_Weight_Value", Me.TotalGrossWeightValue)
                .Parameters.Add("?Total_Gross_Weight_UOM", Me.TotalGrossWeightUOM)
                .Parameters.Add("?Total_Goods_Services_Tax_Amount", Me.TotalGoodsServicesTaxAmount)
                .Parameters.Add("?Total_Excise_Duty_Amount", Me.TotalExciseDutyAmount)
                .Parameters.Add("?Total_Customs_Duty_Amount", Me.TotalCustomsDutyAmount)
                .Parameters.Add("?Total_Amount_Payable", Me.TotalAmountPayable)
                .Parameters.Add("?Total_Goods_Services_Tax_Refund_Amount", Me.TotalGoodsServicesTaxRefundAmount)
                .Parameters.Add("?Total_Excise_Duty_Refund_Amount", Me.TotalExciseDutyRefundAmount)
                .Parameters.Add("?Total_Customs_Duty_Refund_Amount", Me.TotalCustomsDutyRefundAmount)
                If CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Total_Other_Tax_Amount", Me.TotalOtherTaxAmount)
                .Parameters.Add("?Total_Other_Tax_Refund_Amount", Me.TotalOtherTaxRefundAmount)
                .Parameters.Add("?Task_ID", Me.TaskID)
                ' As in the self-connecting Save, the stamp is the insert time and not
                ' sSummary.TimeStamp.
                .Parameters.Add("?Time_Stamp", Date.Now())
                .ExecuteNonQuery()
            End With
            objCmdIns = Nothing
        Catch ogex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ogex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ogex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Save the Summary Information Into Database using a SqlTransaction
    ''' </summary>
    ''' <param name="sSummary">Summary Structure</param>
    <CLSCompliant(False)> Public Sub Save( _
            ByVal tr As SqlTransaction, _
            ByVal sSummary As QuareVel.Shared.Structures.structSummary) Implements QuareVel.Shared.Interfaces.ISummary.Save
        ' SQL Server transaction form. Nothing here opens, commits or closes anything.
        Dim objCmdIns As New SqlCommand

        With sSummary
            ' Assign Properties
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            ' Assign Properties
            Me.UserID = .UserID
            Me.NumberOfItems = .NumberOfItems
            Me.TotalCIFFOBAmount = .TotalCIFFOBAmount
            Me.TotalOuterPackValue = .TotalOuterPackValue
            ' Assign Properties
            Me.TotalOuterPackUOM = .TotalOuterPackUOM
            Me.TotalGrossWeightValue = .TotalGrossWeightValue
            ' Assign Properties
            Me.TotalGrossWeightUOM = .TotalGrossWeightUOM
            Me.TotalGoodsServicesTaxAmount = .TotalGoodsServicesTaxAmount
            ' Assign Properties
            Me.TotalExciseDutyAmount = .TotalExciseDutyAmount
            Me.TotalCustomsDutyAmount = .TotalCustomsDutyAmount
            Me.TotalAmountPayable = .TotalAmountPayable
            ' Assign Properties
            Me.TotalGoodsServicesTaxRefundAmount = .TotalGoodsServicesTaxRefundAmount
            Me.TotalExciseDutyRefundAmount = .TotalExciseDutyRefundAmount
            ' Assign Properties
            Me.TotalCustomsDutyRefundAmount = .TotalCustomsDutyRefundAmount
            Me.TotalOtherTaxAmount = .TotalOtherTaxAmount
            Me.TotalOtherTaxRefundAmount = .TotalOtherTaxRefundAmount
            ' Assign Properties
            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
        End With

        ' Insert Into Database 
        Try
            ' Named @ placeholders are used, so the order of the AddWithValue calls below is free.
            With objCmdIns
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_SUMMARY ( " & _
                        " Job_Number, " & _
                        " CR_Number, " & _
                        " User_ID, " & _
                        " Number_Of_Items, " & _
                        " Total_CIF_FOB_Amount, " & _
                        " Total_Outer_Pack_Value, " & _
                        " Total_Outer_Pack_UOM, " & _
                        " Total_Gross_Weight_Value, " & _
                        " Total_Gross_Weight_UOM, " & _
                        " Total_Goods_Services_Tax_Amount, " & _
                        " Total_Excise_Duty_Amount, " & _
                        " Total_Customs_Duty_Amount, " & _
                        " Total_Other_Tax_Amount, " & _
                        " Total_Amount_Payable, " & _
                        " Total_Goods_Services_Tax_Refund_Amount, " & _
                        " Total_Excise_Duty_Refund_Amount, " & _
                        " Total_Customs_Duty_Refund_Amount, " & _
                        " Total_Other_Tax_Refund_Amount,Complete_Indicator, " & _
                        " Task_ID, " & _
                        " Time_Stamp) " & _
                    "VALUES ( " & _
                        " @Job_Number, " & _
                        " @CR_Number, " & _
                        " @User_ID, " & _
                        " @Number_Of_Items, " & _
                        " @Total_CIF_FOB_Amount, " & _
                        " @Total_Outer_Pack_Value, " & _
                        " @Total_Outer_Pack_UOM, " & _
                        " @Total_Gross_Weight_Value, " & _
                        " @Total_Gross_Weight_UOM, " & _
                        " @Total_Goods_Services_Tax_Amount, " & _
                        " @Total_Excise_Duty_Amount, " & _
                        " @Total_Customs_Duty_Amount, " & _
                        " @Total_Other_Tax_Amount, " & _
                        " @Total_Amount_Payable, " & _
                        " @Total_Goods_Services_Tax_Refund_Amount, " & _
                        " @Total_Excise_Duty_Refund_Amount, " & _
                        " @Total_Customs_Duty_Refund_Amount, " & _
                        " @Total_Other_Tax_Refund_Amount, " & _
                        " @Complete_Indicator, " & _
                        " @Task_ID, " & _
                        " @Time_Stamp)"
                .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                .Parameters.AddWithValue("@User_ID", Me.UserID)
                .Parameters.AddWithValue("@Number_Of_Items", CInt(Me.NumberOfItems))
                .Parameters.AddWithValue("@Total_CIF_FOB_Amount", Me.TotalCIFFOBAmount)
                .Parameters.AddWithValue("@Total_Outer_Pack_Value", Me.TotalOuterPackValue)
                .Parameters.AddWithValue("@Total_Outer_Pack_UOM", Me.TotalOuterPackUOM)
                .Parameters.AddWithValue("@Total_Gross_Weight_Value", Me.TotalGrossWeightValue)
                .Parameters.AddWithValue("@Total_Gross_Weight_UOM", Me.TotalGrossWeightUOM)
                .Parameters.AddWithValue("@Total_Goods_Services_Tax_Amount", Me.TotalGoodsServicesTaxAmount)
                .Parameters.AddWithValue("@Total_Excise_Duty_Amount", Me.TotalExciseDutyAmount)
                .Parameters.AddWithValue("@Total_Customs_Duty_Amount", Me.TotalCustomsDutyAmount)
                .Parameters.AddWithValue("@Total_Amount_Payable", Me.TotalAmountPayable)
                .Parameters.AddWithValue("@Total_Goods_Services_Tax_Refund_Amount", Me.TotalGoodsServicesTaxRefundAmount)
                .Parameters.AddWithValue("@Total_Excise_Duty_Refund_Amount", Me.TotalExciseDutyRefundAmount)
                .Parameters.AddWithValue("@Total_Customs_Duty_Refund_Amount", Me.TotalCustomsDutyRefundAmount)
                ' The other-tax parameters come last in the list but match their columns by name.
                .Parameters.AddWithValue("@Total_Other_Tax_Amount", Me.TotalOtherTaxAmount)
                .Parameters.AddWithValue("@Total_Other_Tax_Refund_Amount", Me.TotalOtherTaxRefundAmount)
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now())
                .ExecuteNonQuery()
            End With
            objCmdIns = Nothing
        Catch sqlex As SqlException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(sqlex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Save the Summary Information Into Database using a SQLiteTransaction
    ''' </summary>
    ''' <param name="sSummary">Summary Structure</param>
    <CLSCompliant(False)> Public Sub Save( _
            ByVal tr As SQLiteTransaction, _
            ByVal sSummary As QuareVel.Shared.Structures.structSummary) Implements QuareVel.Shared.Interfaces.ISummary.Save
        ' SQLite transaction form. The insert joins tr and becomes visible to other connections
        ' only after the caller commits.
        Dim objCmdIns As New SQLiteCommand

        With sSummary
            ' Assign Properties
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            ' Assign Properties
            Me.UserID = .UserID
            Me.NumberOfItems = .NumberOfItems
            Me.TotalCIFFOBAmount = .TotalCIFFOBAmount
            Me.TotalOuterPackValue = .TotalOuterPackValue
            ' Assign Properties
            Me.TotalOuterPackUOM = .TotalOuterPackUOM
            Me.TotalGrossWeightValue = .TotalGrossWeightValue
            ' Assign Properties
            Me.TotalGrossWeightUOM = .TotalGrossWeightUOM
            Me.TotalGoodsServicesTaxAmount = .TotalGoodsServicesTaxAmount
            ' Assign Properties
            Me.TotalExciseDutyAmount = .TotalExciseDutyAmount
            Me.TotalCustomsDutyAmount = .TotalCustomsDutyAmount
            Me.TotalAmountPayable = .TotalAmountPayable
            ' Assign Properties
            Me.TotalGoodsServicesTaxRefundAmount = .TotalGoodsServicesTaxRefundAmount
            Me.TotalExciseDutyRefundAmount = .TotalExciseDutyRefundAmount
            ' Assign Properties
            Me.TotalCustomsDutyRefundAmount = .TotalCustomsDutyRefundAmount
            Me.TotalOtherTaxAmount = .TotalOtherTaxAmount
            Me.TotalOtherTaxRefundAmount = .TotalOtherTaxRefundAmount
            ' Assign Properties
            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
        End With

        ' Insert Into Database 
        Try
            With objCmdIns
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_SUMMARY ( " & _
                        " Job_Number, " & _
                        " CR_Number, " & _
                        " User_ID, " & _
                        " Number_Of_Items, " & _
                        " Total_CIF_FOB_Amount, " & _
                        " Total_Outer_Pack_Value, " & _
                        " Total_Outer_Pack_UOM, " & _
                        " Total_Gross_Weight_Value, " & _
                        " Total_Gross_Weight_UOM, " & _
                        " Total_Goods_Services_Tax_Amount, " & _
                        " Total_Excise_Duty_Amount, " & _
                        " Total_Customs_Duty_Amount, " & _
                        " Total_Other_Tax_Amount, " & _
                        " Total_Amount_Payable, " & _
                        " Total_Goods_Services_Tax_Refund_Amount, " & _
                        " Total_Excise_Duty_Refund_Amount, " & _
                        " Total_Customs_Duty_Refund_Amount, " & _
                        " Total_Other_Tax_Refund_Amount,Complete_Indicator, " & _
                        " Task_ID, " & _
                        " Time_Stamp) " & _
                    "VALUES ( " & _
                        " @Job_Number, " & _
                        " @CR_Number, " & _
                        " @User_ID, " & _
                        " @Number_Of_Items, " & _
                        " @Total_CIF_FOB_Amount, " & _
                        " @Total_Outer_Pack_Value, " & _
                        " @Total_Outer_Pack_UOM, " & _
                        " @Total_Gross_Weight_Value, " & _
                        " @Total_Gross_Weight_UOM, " & _
                        " @Total_Goods_Services_Tax_Amount, " & _
                        " @Total_Excise_Duty_Amount, " & _
                        " @Total_Customs_Duty_Amount, " & _
                        " @Total_Other_Tax_Amount, " & _
                        " @Total_Amount_Payable, " & _
                        " @Total_Goods_Services_Tax_Refund_Amount, " & _
                        " @Total_Excise_Duty_Refund_Amount, " & _
                        " @Total_Customs_Duty_Refund_Amount, " & _
                        " @Total_Other_Tax_Refund_Amount, " & _
                        " @Complete_Indicator, " & _
                        " @Task_ID, " & _
                        " @Time_Stamp)"
                .Parameters.AddWithValue("@Job_Number", Me.JobNumber)
                .Parameters.AddWithValue("@CR_Number", Me.CRNumber)
                .Parameters.AddWithValue("@User_ID", Me.UserID)
                .Parameters.AddWithValue("@Number_Of_Items", CInt(Me.NumberOfItems))
                .Parameters.AddWithValue("@Total_CIF_FOB_Amount", Me.TotalCIFFOBAmount)
                .Parameters.AddWithValue("@Total_Outer_Pack_Value", Me.TotalOuterPackValue)
                .Parameters.AddWithValue("@Total_Outer_Pack_UOM", Me.TotalOuterPackUOM)
                .Parameters.AddWithValue("@Total_Gross_Weight_Value", Me.TotalGrossWeightValue)
                .Parameters.AddWithValue("@Total_Gross_Weight_UOM", Me.TotalGrossWeightUOM)
                .Parameters.AddWithValue("@Total_Goods_Services_Tax_Amount", Me.TotalGoodsServicesTaxAmount)
                .Parameters.AddWithValue("@Total_Excise_Duty_Amount", Me.TotalExciseDutyAmount)
                .Parameters.AddWithValue("@Total_Customs_Duty_Amount", Me.TotalCustomsDutyAmount)
                .Parameters.AddWithValue("@Total_Amount_Payable", Me.TotalAmountPayable)
                .Parameters.AddWithValue("@Total_Goods_Services_Tax_Refund_Amount", Me.TotalGoodsServicesTaxRefundAmount)
                .Parameters.AddWithValue("@Total_Excise_Duty_Refund_Amount", Me.TotalExciseDutyRefundAmount)
                .Parameters.AddWithValue("@Total_Customs_Duty_Refund_Amount", Me.TotalCustomsDutyRefundAmount)
                .Parameters.AddWithValue("@Total_Other_Tax_Amount", Me.TotalOtherTaxAmount)
                .Parameters.AddWithValue("@Total_Other_Tax_Refund_Amount", Me.TotalOtherTaxRefundAmount)
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now())
                .ExecuteNonQuery()
            End With
            objCmdIns = Nothing
        Catch sqlex As SQLiteException
            ' Logged and rethrown: the caller shows the error and rolls back tr.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(sqlex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Update the Summary Information In Database
    ''' </summary>
    ''' <param name="sSummary">Summary Structure</param>
    ''' <param name="strJobNumber">Unique Job Number Parameter</param>
    ''' <param name="strCRNumber">Unique CR Number Parameter</param>
    ''' <param name="strUserID">Unique User ID Parameter</param>
    Public Sub Update( _
            ByVal sSummary As QuareVel.Shared.Structures.structSummary, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String) Implements QuareVel.Shared.Interfaces.ISummary.Update
        ' Overwrites the totals, flag, task ID and stamp of an existing row. It never inserts, so
        ' a missing row stays missing.
        Dim strDatabaseType As String

        'Get the Database Type
        strDatabaseType = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType
        ' Values are copied through the validating setters, so the length limits apply here too. A
        ' rejected value leaves the previous property value in place, and that older value is what
        ' the UPDATE writes.
        With sSummary
            ' Assign Properties
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            ' Assign Properties
            Me.UserID = .UserID
            Me.NumberOfItems = .NumberOfItems
            Me.TotalCIFFOBAmount = .TotalCIFFOBAmount
            ' Assign Properties
            Me.TotalOuterPackValue = .TotalOuterPackValue
            Me.TotalOuterPackUOM = .TotalOuterPackUOM
            ' Assign Properties
            Me.TotalGrossWeightValue = .TotalGrossWeightValue
            Me.TotalGrossWeightUOM = .TotalGrossWeightUOM
            ' Assign Properties
            Me.TotalGoodsServicesTaxAmount = .TotalGoodsServicesTaxAmount
            Me.TotalExciseDutyAmount = .TotalExciseDutyAmount
            ' Assign Properties
            Me.TotalCustomsDutyAmount = .TotalCustomsDutyAmount
            Me.TotalAmountPayable = .TotalAmountPayable
            ' Assign Properties
            Me.TotalGoodsServicesTaxRefundAmount = .TotalGoodsServicesTaxRefundAmount
            Me.TotalExciseDutyRefundAmount = .TotalExciseDutyRefundAmount
            ' Assign Properties
            Me.TotalCustomsDutyRefundAmount = .TotalCustomsDutyRefundAmount
            Me.TotalOtherTaxAmount = .TotalOtherTaxAmount
            Me.TotalOtherTaxRefundAmount = .TotalOtherTaxRefundAmount
            ' Assign Properties
            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
        End With
        Select Case strDatabaseType
            Case "MySQL"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objMySQLConn As New MySqlConnection(strConnString)
                Dim objMySQLCmdUpd As New MySqlCommand

                ' Update Database 
                Try
                    objMySQLConn.Open()
                    With objMySQLCmdUpd
                        .Connection = objMySQLConn
                        .CommandTimeout = 120
                        ' Only the totals, flag, task ID and stamp are in SET; the identifying
                        ' columns are used only in WHERE.
                        .CommandText = "UPDATE TTEC_TED_SUMMARY SET " & _
                            "Number_Of_Items = ?Number_Of_Items, " & _
                            "Total_CIF_FOB_Amount = ?Total_CIF_FOB_Amount, " & _
                            "Total_Outer_Pack_Value = ?Total_Outer_Pack_Value, " & _
                            "Total_Outer_Pack_UOM = ?Total_Outer_Pack_UOM, " & _
                            "Total_Gross_Weight_Value = ?Total_Gross_Weight_Value, " & _
                            "Total_Gross_Weight_UOM = ?Total_Gross_Weight_UOM, " & _
                            "Total_Goods_Services_Tax_Amount = ?Total_Goods_Services_Tax_Amount, " & _
                            "Total_Excise_Duty_Amount = ?Total_Excise_Duty_Amount, " & _
                            "Total_Customs_Duty_Amount = ?Total_Customs_Duty_Amount, " & _
                            "Total_Other_Tax_Amount = ?Total_Other_Tax_Amount, " & _
                            "Total_Amount_Payable = ?Total_Amount_Payable, " & _
                            "Total_Goods_Services_Tax_Refund_Amount = ?Total_Goods_Services_Tax_Refund_Amount, " & _
                            "Total_Excise_Duty_Refund_Amount = ?Total_Excise_Duty_Refund_Amount, " & _
                            "Total_Customs_Duty_Refund_Amount = ?Total_Customs_Duty_Refund_Amount, " & _
                            "Total_Other_Tax_Refund_Amount = ?Total_Other_Tax_Refund_Amount, " & _
                            "Complete_Indicator = ?Complete_Indicator, " & _
                            "Task_ID = ?Task_ID, " & _
                            "Time_Stamp = ?Time_Stamp" & _
                        " WHERE (Job_Number = ?Job_Number" & _
                        " AND CR_Number = ?CR_Number" & _
                        " AND User_ID = ?User_ID)"
                        .Parameters.Add("?Number_Of_Items", CInt(Me.NumberOfItems))
                        .Parameters.Add("?Total_CIF_FOB_Amount", Me.TotalCIFFOBAmount)
                        .Parameters.Add("?Total_Outer_Pack_Value", Me.TotalOuterPackValue)
                        .Parameters.Add("?Total_Outer_Pack_UOM", Me.TotalOuterPackUOM)
                        .Parameters.Add("?Total_Gross_Weight_Value", Me.TotalGrossWeightValue)
                        .Parameters.Add("?Total_Gross_Weight_UOM", Me.TotalGrossWeightUOM)
                        .Parameters.Add("?Total_Goods_Services_Tax_Amount", Me.TotalGoodsServicesTaxAmount)
                        .Parameters.Add("?Total_Excise_Duty_Amount", Me.TotalExciseDutyAmount)
                        .Parameters.Add("?Total_Customs_Duty_Amount", Me.TotalCustomsDutyAmount)
                        .Parameters.Add("?Total_Amount_Payable", Me.TotalAmountPayable)
                        .Parameters.Add("?Total_Goods_Services_Tax_Refund_Amount", Me.TotalGoodsServicesTaxRefundAmount)
                        .Parameters.Add("?Total_Excise_Duty_Refund_Amount", Me.TotalExciseDutyRefundAmount)
                        .Parameters.Add("?Total_Customs_Duty_Refund_Amount", Me.TotalCustomsDutyRefundAmount)
                        If CompleteIndicator Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Total_Other_Tax_Amount", Me.TotalOtherTaxAmount)
                        .Parameters.Add("?Total_Other_Tax_Refund_Amount", Me.TotalOtherTaxRefundAmount)
                        .Parameters.Add("?Task_ID", Me.TaskID)
                        .Parameters.Add("?Time_Stamp", Date.Now())
                        ' The WHERE keys come from the three arguments, not from the key fields in
                        ' sSummary. Key columns never appear in the SET list, so an update can
                        ' only change the totals of an existing row and can never move it to
                        ' another job, declaration or user. The arguments are declared ByRef but
                        ' are only read.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        ' The affected-row count is not checked. If no row matches the three keys,
                        ' nothing changes and no error is raised, so the caller gets no sign that
                        ' the row was missing.
                        .ExecuteNonQuery()
                    End With
                    objMySQLCmdUpd = Nothing
                    objMySQLConn.Close()
                Catch ogex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ogex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(ogex)
                Catch ex As Exception
                    Throw ex
                Finally
                    objMySQLConn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objSqlConn As New SqlConnection(strConnString)
                Dim objCmdUpd As New SqlCommand

                ' Update Database 
                Try
                    objSqlConn.Open()
                    With objCmdUpd
                        .Connection = objSqlConn
                        .CommandTimeout = 120
                        ' This SET list includes both Total_Other_Tax columns. Placeholders bind
                        ' by name, so their position in the parameter list does not matter.
                        .CommandText = "UPDATE TTEC_TED_SUMMARY SET " & _
                            "Number_Of_Items = @Number_Of_Items, " & _
                            "Total_CIF_FOB_Amount = @Total_CIF_FOB_Amount, " & _
                            "Total_Outer_Pack_Value = @Total_Outer_Pack_Value, " & _
                            "Total_Outer_Pack_UOM = @Total_Outer_Pack_UOM, " & _
                            "Total_Gross_Weight_Value = @Total_Gross_Weight_Value, " & _
                            "Total_Gross_Weight_UOM = @Total_Gross_Weight_UOM, " & _
                            "Total_Goods_Services_Tax_Amount = @Total_Goods_Services_Tax_Amount, " & _
                            "Total_Excise_Duty_Amount = @Total_Excise_Duty_Amount, " & _
                            "Total_Customs_Duty_Amount = @Total_Customs_Duty_Amount, " & _
                            "Total_Other_Tax_Amount = @Total_Other_Tax_Amount, " & _
                            "Total_Amount_Payable = @Total_Amount_Payable, " & _
                            "Total_Goods_Services_Tax_Refund_Amount = @Total_Goods_Services_Tax_Refund_Amount, " & _
                            "Total_Excise_Duty_Refund_Amount = @Total_Excise_Duty_Refund_Amount, " & _
                            "Total_Customs_Duty_Refund_Amount = @Total_Customs_Duty_Refund_Amount, " & _
                            "Total_Other_Tax_Refund_Amount = @Total_Other_Tax_Refund_Amount, " & _
                            "Complete_Indicator = @Complete_Indicator, " & _
                            "Task_ID = @Task_ID, " & _
                            "Time_Stamp = @Time_Stamp" & _
                        " WHERE (Job_Number = @Job_Number" & _
                        " AND CR_Number = @CR_Number" & _
                        " AND User_ID = @User_ID)"
                        ' The SET parameters are added first and the key parameters last; with
                        ' named binding this is only for readability.
                        .Parameters.AddWithValue("@Number_Of_Items", CInt(Me.NumberOfItems))
                        .Parameters.AddWithValue("@Total_CIF_FOB_Amount", Me.TotalCIFFOBAmount)
                        .Parameters.AddWithValue("@Total_Outer_Pack_Value", Me.TotalOuterPackValue)
                        .Parameters.AddWithValue("@Total_Outer_Pack_UOM", Me.TotalOuterPackUOM)
                        .Parameters.AddWithValue("@Total_Gross_Weight_Value", Me.TotalGrossWeightValue)
                        .Parameters.AddWithValue("@Total_Gross_Weight_UOM", Me.TotalGrossWeightUOM)
                        .Parameters.AddWithValue("@Total_Goods_Services_Tax_Amount", Me.TotalGoodsServicesTaxAmount)
                        .Parameters.AddWithValue("@Total_Excise_Duty_Amount", Me.TotalExciseDutyAmount)
                        .Parameters.AddWithValue("@Total_Customs_Duty_Amount", Me.TotalCustomsDutyAmount)
                        .Parameters.AddWithValue("@Total_Amount_Payable", Me.TotalAmountPayable)
                        .Parameters.AddWithValue("@Total_Goods_Services_Tax_Refund_Amount", Me.TotalGoodsServicesTaxRefundAmount)
                        .Parameters.AddWithValue("@Total_Excise_Duty_Refund_Amount", Me.TotalExciseDutyRefundAmount)
                        .Parameters.AddWithValue("@Total_Customs_Duty_Refund_Amount", Me.TotalCustomsDutyRefundAmount)
                        .Parameters.AddWithValue("@Total_Other_Tax_Amount", Me.TotalOtherTaxAmount)
                        .Parameters.AddWithValue("@Total_Other_Tax_Refund_Amount", Me.TotalOtherTaxRefundAmount)
                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now())
                        ' The WHERE keys are taken from the arguments, not from the key fields in
                        ' sSummary.
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    objCmdUpd = Nothing
                    objSqlConn.Close()
                Catch sqlex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage(strDatabaseType, sqlex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        System.Windows.Forms.MessageBox.Show("Summary - Database SQL General Error.  Error has been logged.", "Update Summary")
                    Else
                        System.Windows.Forms.MessageBox.Show("Summary - " & mstrErrorMessage, "Update Summary")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                Finally
                    objSqlConn.Close()
                End Try

            Case "SQLite"
                Dim strConnString As String
                strConnString = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim objConn As New SQLiteConnection(strConnString)
                Dim objSQLiteCmdUpd As New SQLiteCommand

                ' Update Database 
                Try
                    objConn.Open()
                    With objSQLiteCmdUpd
                        .Connection = objConn
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_TED_SUMMARY SET " & _
                            "Number_Of_Items = @Number_Of_Items, " & _
                            "Total_CIF_FOB_Amount = @Total_CIF_FOB_Amount, " & _
                            "Total_Outer_Pack_Value = @Total_Outer_Pack_Value, " & _
                            "Total_Outer_Pack_UOM = @Total_Outer_Pack_UOM, " & _
                            "Total_Gross_Weight_Value = @Total_Gross_Weight_Value, " & _
                            "Total_Gross_Weight_UOM = @Total_Gross_Weight_UOM, " & _
                            "Total_Goods_Services_Tax_Amount = @Total_Goods_Services_Tax_Amount, " & _
                            "Total_Excise_Duty_Amount = @Total_Excise_Duty_Amount, " & _
                            "Total_Customs_Duty_Amount = @Total_Customs_Duty_Amount, " & _
                            "Total_Other_Tax_Amount = @Total_Other_Tax_Amount, " & _
                            "Total_Amount_Payable = @Total_Amount_Payable, " & _
                            "Total_Goods_Services_Tax_Refund_Amount = @Total_Goods_Services_Tax_Refund_Amount, " & _
                            "Total_Excise_Duty_Refund_Amount = @Total_Excise_Duty_Refund_Amount, " & _
                            "Total_Customs_Duty_Refund_Amount = @Total_Customs_Duty_Refund_Amount, " & _
                            "Total_Other_Tax_Refund_Amount = @Total_Other_Tax_Refund_Amount, " & _
                            "Complete_Indicator = @Complete_Indicator, " & _
                            "Task_ID = @Task_ID, " & _
                            "Time_Stamp = @Time_Stamp" & _
                        " WHERE (Job_Number = @Job_Number" & _
                        " AND CR_Number = @CR_Number" & _
                        " AND User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Number_Of_Items", CInt(Me.NumberOfItems))
                        .Parameters.AddWithValue("@Total_CIF_FOB_Amount", Me.TotalCIFFOBAmount)
                        .Parameters.AddWithValue("@Total_Outer_Pack_Value", Me.TotalOuterPackValue)
                        .Parameters.AddWithValue("@Total_Outer_Pack_UOM", Me.TotalOuterPackUOM)
                        .Parameters.AddWithValue("@Total_Gross_Weight_Value", Me.TotalGrossWeightValue)
                        .Parameters.AddWithValue("@Total_Gross_Weight_UOM", Me.TotalGrossWeightUOM)
                        .Parameters.AddWithValue("@Total_Goods_Services_Tax_Amount", Me.TotalGoodsServicesTaxAmount)
                        .Parameters.AddWithValue("@Total_Excise_Duty_Amount", Me.TotalExciseDutyAmount)
                        .Parameters.AddWithValue("@Total_Customs_Duty_Amount", Me.TotalCustomsDutyAmount)
                        .Parameters.AddWithValue("@Total_Amount_Payable", Me.TotalAmountPayable)
                        .Parameters.AddWithValue("@Total_Goods_Services_Tax_Refund_Amount", Me.TotalGoodsServicesTaxRefundAmount)
                        .Parameters.AddWithValue("@Total_Excise_Duty_Refund_Amount", Me.TotalExciseDutyRefundAmount)
                        .Parameters.AddWithValue("@Total_Customs_Duty_Refund_Amount", Me.TotalCustomsDutyRefundAmount)
                        .Parameters.AddWithValue("@Total_Other_Tax_Amount", Me.TotalOtherTaxAmount)
                        .Parameters.AddWithValue("@Total_Other_Tax_Refund_Amount", Me.TotalOtherTaxRefundAmount)
                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now())
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    objSQLiteCmdUpd = Nothing
                    objConn.Close()
                Catch sqlex As SQLiteException
                    System.Windows.Forms.MessageBox.Show("Summary - " & sqlex.Message, "Update Summary")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(sqlex)
                Catch ex As Exception
                    Throw ex
                Finally
                    objConn.Close()
                End Try

            ' For an unknown database type, nothing is written, but the properties already hold
            ' the values copied from sSummary.
            Case Else
                System.Windows.Forms.MessageBox.Show("Please check configuration.")
        End Select

    End Sub
    ''' <summary>
    ''' Update the Summary Information In Database
    ''' </summary>
    ''' <param name="tr">MySqlTransaction</param>
    ''' <param name="sSummary">Summary Structure</param>
    ''' <param name="strJobNumber">Unique Job Number Parameter</param>
    ''' <param name="strCRNumber">Unique CR Number Parameter</param>
    ''' <param name="strUserID">Unique User ID Parameter</param>
    <CLSCompliant(False)> Public Sub Update( _
            ByVal tr As MySqlTransaction, _
            ByVal sSummary As QuareVel.Shared.Structures.structSummary, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String) Implements QuareVel.Shared.Interfaces.ISummary.Update
        ' MySQL transaction form of Update. The caller must supply an active transaction and
        ' decide commit or rollback.
        Dim objCmdUpd As New MySqlCommand

        With sSummary
            ' Assign Properties
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            ' Assign Properties
            Me.UserID = .UserID
            Me.NumberOfItems = .NumberOfItems
            Me.TotalCIFFOBAmount = .TotalCIFFOBAmount
            ' Assign Properties
            Me.TotalOuterPackValue = .TotalOuterPackValue
            Me.TotalOuterPackUOM = .TotalOuterPackUOM
            ' Assign Properties
            Me.TotalGrossWeightValue = .TotalGrossWeightValue
            Me.TotalGrossWeightUOM = .TotalGrossWeightUOM
            ' Assign Properties
            Me.TotalGoodsServicesTaxAmount = .TotalGoodsServicesTaxAmount
            Me.TotalExciseDutyAmount = .TotalExciseDutyAmount
            ' Assign Properties
            Me.TotalCustomsDutyAmount = .TotalCustomsDutyAmount
            Me.TotalAmountPayable = .TotalAmountPayable
            ' Assign Properties
            Me.TotalGoodsServicesTaxRefundAmount = .TotalGoodsServicesTaxRefundAmount
            Me.TotalExciseDutyRefundAmount = .TotalExciseDutyRefundAmount
            ' Assign Properties
            Me.TotalCustomsDutyRefundAmount = .TotalCustomsDutyRefundAmount
            Me.TotalOtherTaxAmount = .TotalOtherTaxAmount
            Me.TotalOtherTaxRefundAmount = .TotalOtherTaxRefundAmount
            ' Assign Properties
            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
        End With

        ' Update Database 
        Try
            ' The command is bound to tr, so the update is undone if the caller rolls back.
            With objCmdUpd
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_SUMMARY SET " & _
                    "Number_Of_Items = ?Number_Of_Items, " & _
                    "Total_CIF_FOB_Amount = ?Total_CIF_FOB_Amount, " & _
                    "Total_Outer_Pack_Value = ?Total_Outer_Pack_Value, " & _
                    "Total_Outer_Pack_UOM = ?Total_Outer_Pack_UOM, " & _
                    "Total_Gross_Weight_Value = ?Total_Gross_Weight_Value, " & _
                    "Total_Gross_Weight_UOM = ?Total_Gross_Weight_UOM, " & _
                    "Total_Goods_Services_Tax_Amount = ?Total_Goods_Services_Tax_Amount, " & _
                    "Total_Excise_Duty_Amount = ?Total_Excise_Duty_Amount, " & _
                    "Total_Customs_Duty_Amount = ?Total_Customs_Duty_Amount, " & _
                    "Total_Other_Tax_Amount = ?Total_Other_Tax_Amount, " & _
                    "Total_Amount_Payable = ?Total_Amount_Payable, " & _
                    "Total_Goods_Services_Tax_Refund_Amount = ?Total_Goods_Services_Tax_Refund_Amount, " & _
                    "Total_Excise_Duty_Refund_Amount = ?Total_Excise_Duty_Refund_Amount, " & _
                    "Total_Customs_Duty_Refund_Amount = ?Total_Customs_Duty_Refund_Amount, " & _
                    "Total_Other_Tax_Refund_Amount = ?Total_Other_Tax_Refund_Amount, " & _
                    "Complete_Indicator = ?Complete_Indicator, " & _
                    "Task_ID = ?Task_ID, " & _
                    "Time_Stamp = ?Time_Stamp" & _
                " WHERE (Job_Number = ?Job_Number" & _
                " AND CR_Number = ?CR_Number" & _
                " AND User_ID = ?User_ID)"
                .Parameters.Add("?Number_Of_Items", CInt(Me.NumberOfItems))
                .Parameters.Add("?Total_CIF_FOB_Amount", Me.TotalCIFFOBAmount)
                .Parameters.Add("?Total_Outer_Pack_Value", Me.TotalOuterPackValue)
                .Parameters.Add("?Total_Outer_Pack_UOM", Me.TotalOuterPackUOM)
                .Parameters.Add("?Total_Gross_Weight_Value", Me.TotalGrossWeightValue)
                .Parameters.Add("?Total_Gross_Weight_UOM", Me.TotalGrossWeightUOM)
                .Parameters.Add("?Total_Goods_Services_Tax_Amount", Me.TotalGoodsServicesTaxAmount)
                .Parameters.Add("?Total_Excise_Duty_Amount", Me.TotalExciseDutyAmount)
                .Parameters.Add("?Total_Customs_Duty_Amount", Me.TotalCustomsDutyAmount)
                .Parameters.Add("?Total_Amount_Payable", Me.TotalAmountPayable)
                .Parameters.Add("?Total_Goods_Services_Tax_Refund_Amount", Me.TotalGoodsServicesTaxRefundAmount)
                .Parameters.Add("?Total_Excise_Duty_Refund_Amount", Me.TotalExciseDutyRefundAmount)
                .Parameters.Add("?Total_Customs_Duty_Refund_Amount", Me.TotalCustomsDutyRefundAmount)
                If CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", Me.TaskID)
                .Parameters.Add("?Total_Other_Tax_Amount", Me.TotalOtherTaxAmount)
                .Parameters.Add("?Total_Other_Tax_Refund_Amount", Me.TotalOtherTaxRefundAmount)
                .Parameters.Add("?Time_Stamp", Date.Now())
                ' The keys come from the arguments, as in the self-connecting Update. A key
                ' mismatch updates nothing and raises no error.
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            objCmdUpd = Nothing
        Catch ogex As MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ogex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ogex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Update the Summary Information In Database
    ''' </summary>
    ''' <param name="tr">SqlTransaction</param>
    ''' <param name="sSummary">Summary Structure</param>
    ''' <param name="strJobNumber">Unique Job Number Parameter</param>
    ''' <param name="strCRNumber">Unique CR Number Parameter</param>
    ''' <param name="strUserID">Unique User ID Parameter</param>
    <CLSCompliant(False)> Public Sub Update( _
            ByVal tr As SqlTransaction, _
            ByVal sSummary As QuareVel.Shared.Structures.structSummary, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String) Implements QuareVel.Shared.Interfaces.ISummary.Update
        ' SQL Server transaction form of Update. No connection is opened or closed here.
        Dim objCmdUpd As New SqlCommand

        With sSummary
            ' Assign Properties
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            ' Assign Properties
            Me.UserID = .UserID
            Me.NumberOfItems = .NumberOfItems
            Me.TotalCIFFOBAmount = .TotalCIFFOBAmount
            ' Assign Properties
            Me.TotalOuterPackValue = .TotalOuterPackValue
            Me.TotalOuterPackUOM = .TotalOuterPackUOM
            ' Assign Properties
            Me.TotalGrossWeightValue = .TotalGrossWeightValue
            Me.TotalGrossWeightUOM = .TotalGrossWeightUOM
            ' Assign Properties
            Me.TotalGoodsServicesTaxAmount = .TotalGoodsServicesTaxAmount
            Me.TotalExciseDutyAmount = .TotalExciseDutyAmount
            ' Assign Properties
            Me.TotalCustomsDutyAmount = .TotalCustomsDutyAmount
            Me.TotalAmountPayable = .TotalAmountPayable
            ' Assign Properties
            Me.TotalGoodsServicesTaxRefundAmount = .TotalGoodsServicesTaxRefundAmount
            Me.TotalExciseDutyRefundAmount = .TotalExciseDutyRefundAmount
            ' Assign Properties
            Me.TotalCustomsDutyRefundAmount = .TotalCustomsDutyRefundAmount
            Me.TotalOtherTaxAmount = .TotalOtherTaxAmount
            Me.TotalOtherTaxRefundAmount = .TotalOtherTaxRefundAmount
            ' Assign Properties
            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
        End With

        ' Update Database 
        Try
            With objCmdUpd
                .Connection = tr.Connection
                .Transaction = tr
                ' There is no NOLOCK or other hint; the update takes its normal locks within tr
                ' until the caller ends it.
                .CommandText = "UPDATE TTEC_TED_SUMMARY SET " & _
                    "Number_Of_Items = @Number_Of_Items, " & _
                    "Total_CIF_FOB_Amount = @Total_CIF_FOB_Amount, " & _
                    "Total_Outer_Pack_Value = @Total_Outer_Pack_Value, " & _
                    "Total_Outer_Pack_UOM = @Total_Outer_Pack_UOM, " & _
                    "Total_Gross_Weight_Value = @Total_Gross_Weight_Value, " & _
                    "Total_Gross_Weight_UOM = @Total_Gross_Weight_UOM, " & _
                    "Total_Goods_Services_Tax_Amount = @Total_Goods_Services_Tax_Amount, " & _
                    "Total_Excise_Duty_Amount = @Total_Excise_Duty_Amount, " & _
                    "Total_Customs_Duty_Amount = @Total_Customs_Duty_Amount, " & _
                    "Total_Other_Tax_Amount = @Total_Other_Tax_Amount, " & _
                    "Total_Amount_Payable = @Total_Amount_Payable, " & _
                    "Total_Goods_Services_Tax_Refund_Amount = @Total_Goods_Services_Tax_Refund_Amount, " & _
                    "Total_Excise_Duty_Refund_Amount = @Total_Excise_Duty_Refund_Amount, " & _
                    "Total_Customs_Duty_Refund_Amount = @Total_Customs_Duty_Refund_Amount, " & _
                    "Total_Other_Tax_Refund_Amount = @Total_Other_Tax_Refund_Amount, " & _
                    "Complete_Indicator = @Complete_Indicator, " & _
                    "Task_ID = @Task_ID, " & _
                    "Time_Stamp = @Time_Stamp" & _
                " WHERE (Job_Number = @Job_Number" & _
                " AND CR_Number = @CR_Number" & _
                " AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Number_Of_Items", CInt(Me.NumberOfItems))
                .Parameters.AddWithValue("@Total_CIF_FOB_Amount", Me.TotalCIFFOBAmount)
                .Parameters.AddWithValue("@Total_Outer_Pack_Value", Me.TotalOuterPackValue)
                .Parameters.AddWithValue("@Total_Outer_Pack_UOM", Me.TotalOuterPackUOM)
                .Parameters.AddWithValue("@Total_Gross_Weight_Value", Me.TotalGrossWeightValue)
                .Parameters.AddWithValue("@Total_Gross_Weight_UOM", Me.TotalGrossWeightUOM)
                .Parameters.AddWithValue("@Total_Goods_Services_Tax_Amount", Me.TotalGoodsServicesTaxAmount)
                .Parameters.AddWithValue("@Total_Excise_Duty_Amount", Me.TotalExciseDutyAmount)
                .Parameters.AddWithValue("@Total_Customs_Duty_Amount", Me.TotalCustomsDutyAmount)
                .Parameters.AddWithValue("@Total_Amount_Payable", Me.TotalAmountPayable)
                .Parameters.AddWithValue("@Total_Goods_Services_Tax_Refund_Amount", Me.TotalGoodsServicesTaxRefundAmount)
                .Parameters.AddWithValue("@Total_Excise_Duty_Refund_Amount", Me.TotalExciseDutyRefundAmount)
                .Parameters.AddWithValue("@Total_Customs_Duty_Refund_Amount", Me.TotalCustomsDutyRefundAmount)
                .Parameters.AddWithValue("@Total_Other_Tax_Amount", Me.TotalOtherTaxAmount)
                .Parameters.AddWithValue("@Total_Other_Tax_Refund_Amount", Me.TotalOtherTaxRefundAmount)
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now())
                ' The WHERE keys come from the arguments. The affected-row count is not checked,
                ' so a missing row goes unreported.
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            objCmdUpd = Nothing
        Catch sqlex As SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", sqlex.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                System.Windows.Forms.MessageBox.Show("Summary Information - Database SQL General Error.  Error has been logged.", "Update Summary Information")
            Else
                System.Windows.Forms.MessageBox.Show("Summary Information - " & mstrErrorMessage, "Update Summary Information")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(sqlex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try

    End Sub
    ''' <summary>
    ''' Update the Summary Information In Database
    ''' </summary>
    ''' <param name="tr">SQLiteTransaction</param>
    ''' <param name="sSummary">Summary Structure</param>
    ''' <param name="strJobNumber">Unique Job Number Parameter</param>
    ''' <param name="strCRNumber">Unique CR Number Parameter</param>
    ''' <param name="strUserID">Unique User ID Parameter</param>
    <CLSCompliant(False)> Public Sub Update( _
            ByVal tr As SQLiteTransaction, _
            ByVal sSummary As QuareVel.Shared.Structures.structSummary, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String) Implements QuareVel.Shared.Interfaces.ISummary.Update
        ' SQLite transaction form of Update. The caller's SQLiteTransaction must still be active
        ' when this runs.
        Dim objCmdUpd As New SQLiteCommand

        With sSummary
            ' Assign Properties
            Me.JobNumber = .JobNumber
            Me.CRNumber = .CRNumber
            ' Assign Properties
            Me.UserID = .UserID
            Me.NumberOfItems = .NumberOfItems
            Me.TotalCIFFOBAmount = .TotalCIFFOBAmount
            ' Assign Properties
            Me.TotalOuterPackValue = .TotalOuterPackValue
            Me.TotalOuterPackUOM = .TotalOuterPackUOM
            ' Assign Properties
            Me.TotalGrossWeightValue = .TotalGrossWeightValue
            Me.TotalGrossWeightUOM = .TotalGrossWeightUOM
            ' Assign Properties
            Me.TotalGoodsServicesTaxAmount = .TotalGoodsServicesTaxAmount
            Me.TotalExciseDutyAmount = .TotalExciseDutyAmount
            ' Assign Properties
            Me.TotalCustomsDutyAmount = .TotalCustomsDutyAmount
            Me.TotalAmountPayable = .TotalAmountPayable
            ' Assign Properties
            Me.TotalGoodsServicesTaxRefundAmount = .TotalGoodsServicesTaxRefundAmount
            Me.TotalExciseDutyRefundAmount = .TotalExciseDutyRefundAmount
            ' Assign Properties
            Me.TotalCustomsDutyRefundAmount = .TotalCustomsDutyRefundAmount
            Me.TotalOtherTaxAmount = .TotalOtherTaxAmount
            Me.TotalOtherTaxRefundAmount = .TotalOtherTaxRefundAmount
            ' Assign Properties
            Me.CompleteIndicator = .CompleteIndicator
            Me.TaskID = .TaskID
            Me.TimeStamp = .TimeStamp
        End With

        ' Update Database 
        Try
            With objCmdUpd
                .Connection = tr.Connection
                .Transaction = tr
                ' The key columns stay out of the SET list, so the keys of an existing row never
                ' change.
                .CommandText = "UPDATE TTEC_TED_SUMMARY SET " & _
                    "Number_Of_Items = @Number_Of_Items, " & _
                    "Total_CIF_FOB_Amount = @Total_CIF_FOB_Amount, " & _
                    "Total_Outer_Pack_Value = @Total_Outer_Pack_Value, " & _
                    "Total_Outer_Pack_UOM = @Total_Outer_Pack_UOM, " & _
                    "Total_Gross_Weight_Value = @Total_Gross_Weight_Value, " & _
                    "Total_Gross_Weight_UOM = @Total_Gross_Weight_UOM, " & _
                    "Total_Goods_Services_Tax_Amount = @Total_Goods_Services_Tax_Amount, " & _
                    "Total_Excise_Duty_Amount = @Total_Excise_Duty_Amount, " & _
                    "Total_Customs_Duty_Amount = @Total_Customs_Duty_Amount, " & _
                    "Total_Other_Tax_Amount = @Total_Other_Tax_Amount, " & _
                    "Total_Amount_Payable = @Total_Amount_Payable, " & _
                    "Total_Goods_Services_Tax_Refund_Amount = @Total_Goods_Services_Tax_Refund_Amount, " & _
                    "Total_Excise_Duty_Refund_Amount = @Total_Excise_Duty_Refund_Amount, " & _
                    "Total_Customs_Duty_Refund_Amount = @Total_Customs_Duty_Refund_Amount, " & _
                    "Total_Other_Tax_Refund_Amount = @Total_Other_Tax_Refund_Amount, " & _
                    "Complete_Indicator = @Complete_Indicator, " & _
                    "Task_ID = @Task_ID, " & _
                    "Time_Stamp = @Time_Stamp" & _
                " WHERE (Job_Number = @Job_Number" & _
                " AND CR_Number = @CR_Number" & _
                " AND User_ID = @User_ID)"
                .Parameters.AddWithValue("@Number_Of_Items", CInt(Me.NumberOfItems))
                .Parameters.AddWithValue("@Total_CIF_FOB_Amount", Me.TotalCIFFOBAmount)
                .Parameters.AddWithValue("@Total_Outer_Pack_Value", Me.TotalOuterPackValue)
                .Parameters.AddWithValue("@Total_Outer_Pack_UOM", Me.TotalOuterPackUOM)
                .Parameters.AddWithValue("@Total_Gross_Weight_Value", Me.TotalGrossWeightValue)
                .Parameters.AddWithValue("@Total_Gross_Weight_UOM", Me.TotalGrossWeightUOM)
                .Parameters.AddWithValue("@Total_Goods_Services_Tax_Amount", Me.TotalGoodsServicesTaxAmount)
                .Parameters.AddWithValue("@Total_Excise_Duty_Amount", Me.TotalExciseDutyAmount)
                .Parameters.AddWithValue("@Total_Customs_Duty_Amount", Me.TotalCustomsDutyAmount)
                .Parameters.AddWithValue("@Total_Amount_Payable", Me.TotalAmountPayable)
                .Parameters.AddWithValue("@Total_Goods_Services_Tax_Refund_Amount", Me.TotalGoodsServicesTaxRefundAmount)
                .Parameters.AddWithValue("@Total_Excise_Duty_Refund_Amount", Me.TotalExciseDutyRefundAmount)
                .Parameters.AddWithValue("@Total_Customs_Duty_Refund_Amount", Me.TotalCustomsDutyRefundAmount)
                .Parameters.AddWithValue("@Total_Other_Tax_Amount", Me.TotalOtherTaxAmount)
                .Parameters.AddWithValue("@Total_Other_Tax_Refund_Amount", Me.TotalOtherTaxRefundAmount)
                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", Me.TaskID)
                .Parameters.AddWithValue("@Time_Stamp", Date.Now())
                ' The keys come from the arguments. If no row matches, nothing is written and no
                ' error is raised.
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            objCmdUpd = Nothing
        Catch sqlex As SQLiteException
            System.Windows.Forms.MessageBox.Show("Summary Information - " & sqlex.Message, "Update Summary Information")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(sqlex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(sqlex)
            Throw
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#End Region

End Class
