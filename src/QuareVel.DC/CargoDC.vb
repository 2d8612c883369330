Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms
Imports Business.Rules.Base
Imports Business.Rules.Base.Validate
Imports QuareVel.Shared.Structures
Imports QuareVel.Shared.Interfaces
Imports CalnoRix.Utilities

''' <summary>
''' Data component for one cargo row per Job_Number, CR_Number and User_ID in TTEC_TED_CARGO.
''' Each public method looks up the configured database type and runs the matching MySQL, SQL
''' Server Express or SQLite branch. Inheriting MarshalByRefObject lets callers in another
''' application domain use the object by reference rather than by copy.
''' </summary>
Public Class CargoDC
    Inherits MarshalByRefObject
    Implements ICargo
#Region "   Declarations    "
    '   Tracks error code and message
    Private mstrErrorMessage As String = ""
    '   Business errors
    Private mobjBusErr As New Errors.BusinessErrors
    '   Validation routines
    Private mobjVal As Validation

    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrCargoPackingType As String
    Private mstrReleaseLocationShortCode As String
    Private mstrReleaseLocationCode As String
    Private mstrReleaseLocationNameAddress As String
    Private mstrReleaseLocationCategory As String
    Private mstrReceiptLocationShortCode As String
    Private mstrReceiptLocationCode As String
    Private mstrReceiptLocationNameAddress As String
    Private mstrReceiptLocationCategory As String
    Private mstrStorageLocationShortCode As String
    Private mstrStorageLocationCode As String
    Private mstrStorageLocationCategory As String
    Private mbolSupplyIndicator As Boolean
    Private mdteExhibitionTemporaryImportPeriod As Date
    Private mdteExhibitionTemporaryImportPeriodStart As Date
    Private mdteRemovalStartDate As Date
    Private mbolCompleteIndicator As Boolean
    Private mstrTaskID As String
    Private mdteTimeStamp As Date
#End Region
#Region "   Custom Properties   "
    ''' <summary>
    ''' Part of the three-value row key used by Load, Delete and Update. The setter rejects
    ''' Nothing, an empty string, or more than 12 characters, and a rejected value leaves the
    ''' field unchanged.
    ''' </summary>
    Public Property JobNumber() As String Implements ICargo.JobNumber
        Get
            Return mstrJobNumber
        End Get
        Set(ByVal strJobNumber As String)
            Try
                ' The Nothing check must come before the Length checks, because reading Length
                ' on Nothing would throw NullReferenceException.
                If strJobNumber Is Nothing Then Throw New ArgumentNullException("Job Number")
                If strJobNumber.Length = 0 Then Throw New Global.TradEConnectShared.Errors.ZeroLengthException
                ' For example, a 12-character job number is stored, while a 13-character one
                ' is rejected.
                If strJobNumber.Length > 12 Then Throw New Global.TradEConnectShared.Errors.MaximumLengthException(12)
                ' Reached only when every check above passes.
                mstrJobNumber = strJobNumber
            Catch oExcept As Exception
                ' Any failure is handed to mobjBusErr.Add under the label "Job Number" instead
                ' of being thrown to the code that set the property.
                mobjBusErr.Add("Job Number", oExcept.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Key field. Nothing, an empty string, or more than 20 characters is rejected, and the
    ''' field keeps its previous value.
    ''' </summary>
    Public Property CRNumber() As String Implements ICargo.CRNumber
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal strCRNumber As String)
            Try
                If strCRNumber Is Nothing Then Throw New ArgumentNullException("CR Number")
                If strCRNumber.Length = 0 Then Throw New Global.TradEConnectShared.Errors.ZeroLengthException
                ' For example, 20 characters is accepted and 21 is rejected.
                If strCRNumber.Length > 20 Then Throw New Global.TradEConnectShared.Errors.MaximumLengthException(20)
                mstrCRNumber = strCRNumber
            Catch oExcept As Exception
                ' Failures go to mobjBusErr.Add under "CR Number" rather than to the caller.
                mobjBusErr.Add("CR Number", oExcept.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Key field. Nothing, an empty string, or more than 18 characters is rejected, and the
    ''' field keeps its previous value.
    ''' </summary>
    Public Property UserID() As String Implements ICargo.UserID
        Get
            Return mstrUserID
        End Get
        Set(ByVal strUserID As String)
            Try
                If strUserID Is Nothing Then Throw New ArgumentNullException("User ID")
                If strUserID.Length = 0 Then Throw New Global.TradEConnectShared.Errors.ZeroLengthException
                ' For example, 18 characters is accepted and 19 is rejected.
                If strUserID.Length > 18 Then Throw New Global.TradEConnectShared.Errors.MaximumLengthException(18)
                mstrUserID = strUserID
            Catch oExcept As Exception
                ' Failures go to mobjBusErr.Add under "User ID" rather than to the caller.
                mobjBusErr.Add("User ID", oExcept.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Optional text field with no empty check, so "" is stored. Nothing fails at Length and is
    ''' handled like an over-long value, leaving the field unchanged.
    ''' </summary>
    Public Property CargoPackingType() As String Implements ICargo.CargoPackingType
        Get
            Return mstrCargoPackingType
        End Get
        Set(ByVal strCargoPackingType As String)
            Try
                ' At most 3 characters. For example, "ABC" is kept and "ABCD" is rejected.
                If strCargoPackingType.Length > 3 Then Throw New Global.TradEConnectShared.Errors.MaximumLengthException(3)
                mstrCargoPackingType = strCargoPackingType
            Catch oExcept As Exception
                ' Failures go to mobjBusErr.Add under "Cargo Packing Type".
                mobjBusErr.Add("Cargo Packing Type", oExcept.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Optional. At most 10 characters. "" is accepted, and Nothing is rejected through the
    ''' catch.
    ''' </summary>
    Public Property ReleaseLocationShortCode() As String Implements ICargo.ReleaseLocationShortCode
        Get
            Return mstrReleaseLocationShortCode
        End Get
        Set(ByVal strReleaseLocationShortCode As String)
            Try
                If strReleaseLocationShortCode.Length > 10 Then Throw New Global.TradEConnectShared.Errors.MaximumLengthException(10)
                mstrReleaseLocationShortCode = strReleaseLocationShortCode
            Catch oExcept As Exception
                mobjBusErr.Add("Release Location Short Code", oExcept.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Optional. At most 7 characters, with the same empty and Nothing handling as the other
    ''' optional fields.
    ''' </summary>
    Public Property ReleaseLocationCode() As String Implements ICargo.ReleaseLocationCode
        Get
            Return mstrReleaseLocationCode
        End Get
        Set(ByVal strReleaseLocationCode As String)
            Try
                If strReleaseLocationCode.Length > 7 Then Throw New Global.TradEConnectShared.Errors.MaximumLengthException(7)
                mstrReleaseLocationCode = strReleaseLocationCode
            Catch oExcept As Exception
                mobjBusErr.Add("Release Location Code", oExcept.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Optional. At most 256 characters. For example, 256 is stored and 257 is rejected.
    ''' </summary>
    Public Property ReleaseLocationNameAddress() As String Implements ICargo.ReleaseLocationNameAddress
        Get
            Return mstrReleaseLocationNameAddress
        End Get
        Set(ByVal strReleaseLocationNameAddress As String)
            Try
                If strReleaseLocationNameAddress.Length > 256 Then Throw New Global.TradEConnectShared.Errors.MaximumLengthException(256)
                mstrReleaseLocationNameAddress = strReleaseLocationNameAddress
            Catch oExcept As Exception
                mobjBusErr.Add("Release Location Name Address", oExcept.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Optional. At most 5 characters.
    ''' </summary>
    Public Property ReleaseLocationCategory() As String Implements ICargo.ReleaseLocationCategory
        Get
            Return mstrReleaseLocationCategory
        End Get
        Set(ByVal strReleaseLocationCategory As String)
            Try
                If strReleaseLocationCategory.Length > 5 Then Throw New Global.TradEConnectShared.Errors.MaximumLengthException(5)
                mstrReleaseLocationCategory = strReleaseLocationCategory
            Catch oExcept As Exception
                mobjBusErr.Add("Release Location Category", oExcept.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Optional. At most 10 characters.
    ''' </summary>
    Public Property ReceiptLocationShortCode() As String Implements ICargo.ReceiptLocationShortCode
        Get
            Return mstrReceiptLocationShortCode
        End Get
        Set(ByVal strReceiptLocationShortCode As String)
            Try
                If strReceiptLocationShortCode.Length > 10 Then Throw New Global.TradEConnectShared.Errors.MaximumLengthException(10)
                mstrReceiptLocationShortCode = strReceiptLocationShortCode
            Catch oExcept As Exception
                mobjBusErr.Add("Receipt Location Short Code", oExcept.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Optional. At most 7 characters.
    ''' </summary>
    Public Property ReceiptLocationCode() As String Implements ICargo.ReceiptLocationCode
        Get
            Return mstrReceiptLocationCode
        End Get
        Set(ByVal strReceiptLocationCode As String)
            Try
                If strReceiptLocationCode.Length > 7 Then Throw New Global.TradEConnectShared.Errors.MaximumLengthException(7)
                mstrReceiptLocationCode = strReceiptLocationCode
            Catch oExcept As Exception
                mobjBusErr.Add("Receipt Location Code", oExcept.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Optional. At most 256 characters.
    ''' </summary>
    Public Property ReceiptLocationNameAddress() As String Implements ICargo.ReceiptLocationNameAddress
        Get
            Return mstrReceiptLocationNameAddress
        End Get
        Set(ByVal strReceiptLocationNameAddress As String)
            Try
                If strReceiptLocationNameAddress.Length > 256 Then Throw New Global.TradEConnectShared.Errors.MaximumLengthException(256)
                mstrReceiptLocationNameAddress = strReceiptLocationNameAddress
            Catch oExcept As Exception
                mobjBusErr.Add("Receipt Location Name Address", oExcept.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Optional. At most 5 characters.
    ''' </summary>
    Public Property ReceiptLocationCategory() As String Implements ICargo.ReceiptLocationCategory
        Get
            Return mstrReceiptLocationCategory
        End Get
        Set(ByVal strReceiptLocationCategory As String)
            Try
                If strReceiptLocationCategory.Length > 5 Then Throw New Global.TradEConnectShared.Errors.MaximumLengthException(5)
                mstrReceiptLocationCategory = strReceiptLocationCategory
            Catch oExcept As Exception
                mobjBusErr.Add("Receipt Location Category", oExcept.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Optional. At most 10 characters.
    ''' </summary>
    Public Property StorageLocationShortCode() As String Implements ICargo.StorageLocationShortCode
        Get
            Return mstrStorageLocationShortCode
        End Get
        Set(ByVal strStorageLocationShortCode As String)
            Try
                If strStorageLocationShortCode.Length > 10 Then Throw New Global.TradEConnectShared.Errors.MaximumLengthException(10)
                mstrStorageLocationShortCode = strStorageLocationShortCode
            Catch oExcept As Exception
                mobjBusErr.Add("Storage Location Short Code", oExcept.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Optional. At most 7 characters.
    ''' </summary>
    Public Property StorageLocationCode() As String Implements ICargo.StorageLocationCode
        Get
            Return mstrStorageLocationCode
        End Get
        Set(ByVal strStorageLocationCode As String)
            Try
                If strStorageLocationCode.Length > 7 Then Throw New Global.TradEConnectShared.Errors.MaximumLengthException(7)
                mstrStorageLocationCode = strStorageLocationCode
            Catch oExcept As Exception
                mobjBusErr.Add("Storage Location Code", oExcept.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Optional. At most 5 characters.
    ''' </summary>
    Public Property StorageLocationCategory() As String Implements ICargo.StorageLocationCategory
        Get
            Return mstrStorageLocationCategory
        End Get
        Set(ByVal strStorageLocationCategory As String)
            Try
                If strStorageLocationCategory.Length > 5 Then Throw New Global.TradEConnectShared.Errors.MaximumLengthException(5)
                mstrStorageLocationCategory = strStorageLocationCategory
            Catch oExcept As Exception
                mobjBusErr.Add("Storage Location Category", oExcept.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' No validation. The save paths store it as 1 or 0.
    ''' </summary>
    Public Property SupplyIndicator() As Boolean Implements ICargo.SupplyIndicator
        Get
            Return mbolSupplyIndicator
        End Get
        Set(ByVal bolSupplyIndicator As Boolean)
            mbolSupplyIndicator = bolSupplyIndicator
        End Set
    End Property
    ''' <summary>
    ''' Any date is accepted. The MinDate() sentinel means "no date", and the update paths write
    ''' it as NULL.
    ''' </summary>
    Public Property RemovalStartDate() As Date Implements ICargo.RemovalStartDate
        Get
            Return mdteRemovalStartDate
        End Get
        Set(ByVal dteRemovalStartDate As Date)
            mdteRemovalStartDate = dteRemovalStartDate
        End Set
    End Property
    ''' <summary>
    ''' Any date is accepted. The MinDate() sentinel is written as NULL by the save and update
    ''' paths.
    ''' </summary>
    Public Property ExhibitionTemporaryImportPeriod() As Date Implements ICargo.ExhibitionTemporaryImportPeriod
        Get
            Return mdteExhibitionTemporaryImportPeriod
        End Get
        Set(ByVal dteExhibitionTemporaryImportPeriod As Date)
            mdteExhibitionTemporaryImportPeriod = dteExhibitionTemporaryImportPeriod
        End Set
    End Property
    ''' <summary>
    ''' Any date is accepted. The MinDate() sentinel is written as NULL wherever the start
    ''' column is bound.
    ''' </summary>
    Public Property ExhibitionTemporaryImportPeriodStart() As Date Implements ICargo.ExhibitionTemporaryImportPeriodStart
        Get
            Return mdteExhibitionTemporaryImportPeriodStart
        End Get
        Set(ByVal dteExhibitionTemporaryImportPeriodStart As Date)
            mdteExhibitionTemporaryImportPeriodStart = dteExhibitionTemporaryImportPeriodStart
        End Set
    End Property
    ''' <summary>
    ''' No validation. The save paths store it as 1 or 0.
    ''' </summary>
    Public Property CompleteIndicator() As Boolean Implements ICargo.CompleteIndicator
        Get
            Return mbolCompleteIndicator
        End Get
        Set(ByVal bolCompleteIndicator As Boolean)
            mbolCompleteIndicator = bolCompleteIndicator
        End Set
    End Property
    ''' <summary>
    ''' Optional. At most 10 characters. Nothing is rejected through the catch, and "" is
    ''' accepted.
    ''' </summary>
    Public Property TaskID() As String Implements ICargo.TaskID
        Get
            Return mstrTaskID
        End Get
        Set(ByVal strTaskID As String)
            Try
                If strTaskID.Length > 10 Then Throw New Global.TradEConnectShared.Errors.MaximumLengthException(10)
                mstrTaskID = strTaskID
            Catch oExcept As Exception
                mobjBusErr.Add("Task ID", oExcept.Message)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Set from sCargo in Save and Update, but the stored Time_Stamp is always the current time
    ''' at execution.
    ''' </summary>
    Public Property TimeStamp() As Date Implements ICargo.TimeStamp
        Get
            Return mdteTimeStamp
        End Get
        Set(ByVal dteTimeStamp As Date)
            mdteTimeStamp = dteTimeStamp
        End Set
    End Property
#End Region
#Region "   Class Methods   "
    '   Summary:    Returns the business rule errors of this object.
    Public Function GetBusinessRules() As Errors.BusinessErrors Implements IBaseInterface.GetBusinessRules
        ' The result comes from the shared Validation routine, given this instance.
        Return Validation.GetBusinessRules(Me)
    End Function

    '   Summary:    Loads a DataSet
    Public Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet Implements IBaseInterface.LoadProxy
        ' The database type and connection string are looked up on every call rather than held
        ' in this object.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim dsData As New DataSet
        Dim strSQL As String

        ' The configured type must match one of these literals exactly. Anything else falls
        ' through to Case Else.
        Select Case strDatabaseType
            Case "MySQL"
                '   Create Connection                
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnDatabase As New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                '   Create Command and Data Adapter
                Dim cmdDatabase As New MySql.Data.MySqlClient.MySqlCommand
                Dim daDatabase As New MySql.Data.MySqlClient.MySqlDataAdapter(cmdDatabase)
                '   Try
                Try
                    cnnDatabase.Open()
                    With cmdDatabase
                        .Connection = cnnDatabase
                        ' The 120-second timeout applies only to this command. The transaction
                        ' overloads leave the provider's default timeout.
                        .CommandTimeout = 120
                        ' Unlike Load, this filters only on CR number and user, so it returns
                        ' every job's cargo rows for that pair, from zero to many.
                        .CommandText = "SELECT * FROM TTEC_TED_CARGO " & _
                                        "WHERE (CR_Number = ?CR_Number AND " & _
                                            "User_ID = ?User_ID)"
                        ' MySQL Connector/NET binds the ?-prefixed names used in this command
                        ' text. Each name added here must match its placeholder exactly.
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    ' Fill adds one table to dsData. When nothing matches, that table exists
                    ' with zero rows, so Tables(0) is present but empty.
                    daDatabase.Fill(dsData)
                    cmdDatabase = Nothing
                    cnnDatabase.Close()
                Catch err As MySql.Data.MySqlClient.MySqlException
                    ' The extra LogNoPrompt entry is written only when the current Windows
                    ' user is in the Administrators role. LogException below runs for every
                    ' user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(err)
                Catch e As Exception
                    ' Exceptions other than the type caught above are passed on to the caller.
                    ' The caught type is handled here and the method returns normally.
                    Throw e
                Finally
                    cnnDatabase.Close()
                End Try

            Case "SQLEXPRESS"
                '   Create Connection                
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnDatabase As New SqlClient.SqlConnection(strConnString)
                '   Create Command and Data Adapter
                Dim cmdDatabase As New SqlClient.SqlCommand
                Dim daDatabase As New SqlClient.SqlDataAdapter(cmdDatabase)
                '   Try
                Try
                    cnnDatabase.Open()
                    With cmdDatabase
                        .Connection = cnnDatabase
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_CARGO " & _
                                        "WHERE (CR_Number = @CR_Number AND " & _
                                            "User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    daDatabase.Fill(dsData)
                    cmdDatabase = Nothing
                    cnnDatabase.Close()
                Catch err As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' The user-facing text is looked up by the SQL Server error number, passed
                    ' as a string, in the SQLEXPRESS message set.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", err.Number.ToString)
                    ' Len of the trimmed text treats an empty or whitespace-only lookup result
                    ' as missing, and the generic message is shown instead.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        ' MessageBox.Show is modal, so the logging calls below run only after
                        ' the user closes this dialog.
                        MessageBox.Show("Cargo - Database SQL General Error.  Error has been logged.", "Load Cargo")
                    Else
                        MessageBox.Show("Cargo - " & mstrErrorMessage, "Load Cargo")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    ' After logging, control leaves the Try and the method returns normally.
                    ' The caller receives no exception for this error.
                    TradEConnectDC.ErrorDatabase.LogException(err)
                Catch e As Exception
                    Throw e
                Finally
                    cnnDatabase.Close()
                End Try
            Case "SQLite"
                '   Create Connection                
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnDatabase As New SQLite.SQLiteConnection(strConnString)
                '   Create Command and Data Adapter
                Dim cmdDatabase As New SQLite.SQLiteCommand
                Dim daDatabase As New SQLite.SQLiteDataAdapter(cmdDatabase)
                '   Try
                Try
                    cnnDatabase.Open()
                    With cmdDatabase
                        .Connection = cnnDatabase
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_CARGO " & _
                                        "WHERE (CR_Number = @CR_Number AND " & _
                                            "User_ID = @User_ID)"
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    daDatabase.Fill(dsData)
                    cmdDatabase = Nothing
                    cnnDatabase.Close()
                Catch err As SQLite.SQLiteException
                    ' SQLite errors show the provider's own message text. No lookup by error
                    ' number is done for this engine.
                    MessageBox.Show("Cargo - " & err.Message, "Load Cargo")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(err)
                Catch e As Exception
                    Throw e
                Finally
                    cnnDatabase.Close()
                End Try
            Case Else
                ' An unrecognised database type only shows this message. No query runs, and
                ' the empty DataSet is returned.
                MessageBox.Show("Please check configuration.")
        End Select

        ' After a handled database error, the DataSet is returned as it stood at that point.
        ' It may hold no tables, so callers must check Tables.Count before reading Tables(0).
        Return dsData
    End Function

    '   Summary:    Deletes a SQL Server row.
    '   Parameters: Primary key chosen for a unique row value.
    '   Returns:    Nothing.    
    Public Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) _
    Implements ICargo.Delete
        ' Deletes only rows matching all three key values. A key with no row is not an error,
        ' because the affected-row count from ExecuteNonQuery is discarded.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Select Case strDatabaseType
            Case "MySQL"
                '   Create Connection                
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnDatabase As New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                '   Create Command and Data Adapter
                Dim cmdDatabase As New MySql.Data.MySqlClient.MySqlCommand
                '   Try
                Try
                    cnnDatabase.Open()
                    With cmdDatabase
                        .Connection = cnnDatabase
                        .CommandTimeout = 120
                        ' All three conditions are required. Dropping one would delete the
                        ' rows of other jobs or users that share the remaining values.
                        .CommandText = "DELETE FROM TTEC_TED_CARGO " & _
                                        "WHERE (Job_Number =  ?Job_Number AND " & _
                                            "CR_Number = ?CR_Number AND " & _
                                            "User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                        ' ExecuteNonQuery returns the number of deleted rows, which this
                        ' method does not use.
                        .ExecuteNonQuery()
                    End With
                    cmdDatabase = Nothing
                    cnnDatabase.Close()
                Catch err As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    ' The method returns normally after this catch, so callers cannot tell
                    ' from the call alone whether the delete ran.
                    TradEConnectDC.ErrorDatabase.LogException(err)
                Catch e As Exception
                    Throw e
                Finally
                    cnnDatabase.Close()
                End Try

            Case "SQLEXPRESS"
                '   Create Connection                
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnDatabase As New SqlClient.SqlConnection(strConnString)
                '   Create Command and Data Adapter
                Dim cmdDatabase As New SqlClient.SqlCommand
                '   Try
                Try
                    cnnDatabase.Open()
                    With cmdDatabase
                        .Connection = cnnDatabase
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_CARGO " & _
                                        "WHERE (Job_Number =  @Job_Number AND " & _
                                            "CR_Number = @CR_Number AND " & _
                                            "User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    cmdDatabase = Nothing
                    cnnDatabase.Close()
                Catch err As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", err.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Cargo - Database SQL General Error.  Error has been logged.", "Delete Cargo")
                    Else
                        MessageBox.Show("Cargo - " & mstrErrorMessage, "Delete Cargo")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(err)
                Catch e As Exception
                    Throw e
                Finally
                    cnnDatabase.Close()
                End Try
            Case "SQLite"
                '   Create Connection                
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnDatabase As New SQLite.SQLiteConnection(strConnString)
                '   Create Command and Data Adapter
                Dim cmdDatabase As New SQLite.SQLiteCommand
                '   Try
                Try
                    cnnDatabase.Open()
                    With cmdDatabase
                        .Connection = cnnDatabase
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TED_CARGO " & _
                                        "WHERE (Job_Number =  @Job_Number AND " & _
                                            "CR_Number = @CR_Number AND " & _
                                            "User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    cmdDatabase = Nothing
                    cnnDatabase.Close()
                Catch err As SQLite.SQLiteException
                    MessageBox.Show("Cargo - " & err.Message, "Delete Cargo")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(err)
                Catch e As Exception
                    Throw e
                Finally
                    cnnDatabase.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
    '   Summary:    Deletes a mysql row.
    '   Parameters: Primary key chosen for a unique row value.
    '   Returns:    Nothing. 
    <CLSCompliantAttribute(False)> _
    Public Sub Delete(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements ICargo.Delete
        ' Runs inside a transaction owned by the caller. This method never opens, closes,
        ' commits or rolls back the connection, so those steps stay with the caller.
        Dim cmdDatabase As New MySql.Data.MySqlClient.MySqlCommand

        '   Try
        Try
            With cmdDatabase
                ' The command must use the transaction's own connection, and Transaction must
                ' be set as well. The providers reject a command whose connection has an
                ' active transaction that the command does not name.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_CARGO " & _
                                "WHERE (Job_Number =  ?Job_Number AND " & _
                                    "CR_Number = ?CR_Number AND " & _
                                    "User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            ' Releasing the reference here does not affect the caller's transaction or
            ' connection.
            cmdDatabase = Nothing
        Catch err As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(err)
            End If
            TradEConnectDC.ErrorDatabase.LogException(err)
        Catch e As Exception
            Throw e
        End Try
    End Sub
    '   Summary:    Deletes a sql row.
    '   Parameters: Primary key chosen for a unique row value.
    '   Returns:    Nothing. 
    <CLSCompliantAttribute(False)> _
    Public Sub Delete(ByVal tr As SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements ICargo.Delete
        ' Same rules as the MySQL transaction overload: the caller owns the connection and the
        ' transaction, and must keep both open until this returns.
        Dim cmdDatabase As New SqlClient.SqlCommand

        '   Try
        Try
            With cmdDatabase
                ' SqlClient requires Transaction to be set whenever the connection has a
                ' pending local transaction. Otherwise ExecuteNonQuery throws.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_CARGO " & _
                                        "WHERE (Job_Number =  @Job_Number AND " & _
                                            "CR_Number = @CR_Number AND " & _
                                            "User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmdDatabase = Nothing
        Catch err As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", err.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Amendment Reasons - Database SQL General Error.  Error has been logged.", "Delete Amendment Reasons")
            Else
                MessageBox.Show("Amendment Reasons - " & mstrErrorMessage, "Update Amendment Reasons")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(err)
            End If
            TradEConnectDC.ErrorDatabase.LogException(err)
        Catch e As Exception
            Throw e
        End Try
    End Sub
    '   Summary:    Deletes a sqlite row.
    '   Parameters: Primary key chosen for a unique row value.
    '   Returns:    Nothing. 
    <CLSCompliantAttribute(False)> _
    Public Sub Delete(ByVal tr As SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) Implements ICargo.Delete
        ' Same rules as the other transaction overloads: the caller's transaction decides
        ' whether this delete is kept.
        Dim cmdDatabase As New SQLite.SQLiteCommand

        '   Try
        Try
            With cmdDatabase
                ' The command takes both the connection and the transaction from tr, so it
                ' sees the caller's uncommitted work.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "DELETE FROM TTEC_TED_CARGO " & _
                                        "WHERE (Job_Number =  @Job_Number AND " & _
                                            "CR_Number = @CR_Number AND " & _
                                            "User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmdDatabase = Nothing
        Catch err As SQLite.SQLiteException
            MessageBox.Show("Amendment Reasons - " & err.Message, "Update Amendment Reasons")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(err)
            End If
            TradEConnectDC.ErrorDatabase.LogException(err)
        Catch e As Exception
            Throw e
        End Try
    End Sub
    '   Summary:    Loads a structure.
    '   Parameters: Primary key chosen for a unique row value.
    '   Returns:    A structure holding record data.
    Public Function Load( _
    ByVal strJobNumber As String, _
    ByVal strCRNumber As String, _
    ByVal strUserID As String) As structCargo Implements ICargo.Load

        ' Returns a structCargo. When no row matches, or a handled database error occurs
        ' before Fill, the fields keep the values New structCargo gives them.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        Dim dsData As New DataSet
        Dim strSQL As String
        Dim sCargo As New structCargo

        ' Each branch only fills dsData. The copy into sCargo below is shared by all three
        ' engines, so column names must match in every database.
        Select Case strDatabaseType
            Case "MySQL"
                '   Create Connection                
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnDatabase As New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                '   Create Command and Data Adapter
                Dim cmdDatabase As New MySql.Data.MySqlClient.MySqlCommand
                Dim daDatabase As New MySql.Data.MySqlClient.MySqlDataAdapter(cmdDatabase)
                '   Try
                Try
                    cnnDatabase.Open()
                    With cmdDatabase
                        .Connection = cnnDatabase
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_CARGO " & _
                                        "WHERE (Job_Number = ?Job_Number AND " & _
                                            "CR_Number = ?CR_Number AND " & _
                                            "User_ID = ?User_ID)"
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)
                    End With
                    ' The connection was opened above, so Fill leaves it open, and it is
                    ' closed on the next lines.
                    daDatabase.Fill(dsData)
                    cmdDatabase = Nothing
                    cnnDatabase.Close()
                Catch err As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(err)
                Catch e As Exception
                    Throw e
                Finally
                    cnnDatabase.Close()
                End Try

            Case "SQLEXPRESS"
                '   Create Connection                
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnDatabase As New SqlClient.SqlConnection(strConnString)
                '   Create Command and Data Adapter
                Dim cmdDatabase As New SqlClient.SqlCommand
                Dim daDatabase As New SqlClient.SqlDataAdapter(cmdDatabase)
                '   Try
                Try
                    cnnDatabase.Open()
                    With cmdDatabase
                        .Connection = cnnDatabase
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_CARGO " & _
                                        "WHERE (Job_Number = @Job_Number AND " & _
                                            "CR_Number = @CR_Number AND " & _
                                            "User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    daDatabase.Fill(dsData)
                    cmdDatabase = Nothing
                    cnnDatabase.Close()
                Catch err As SqlClient.SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", err.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Cargo - Database SQL General Error.  Error has been logged.", "Load Cargo")
                    Else
                        MessageBox.Show("Cargo - " & mstrErrorMessage, "Load Cargo")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(err)
                Catch e As Exception
                    Throw e
                Finally
                    cnnDatabase.Close()
                End Try
            Case "SQLite"
                '   Create Connection                
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnDatabase As New SQLite.SQLiteConnection(strConnString)
                '   Create Command and Data Adapter
                Dim cmdDatabase As New SQLite.SQLiteCommand
                Dim daDatabase As New SQLite.SQLiteDataAdapter(cmdDatabase)
                '   Try
                Try
                    cnnDatabase.Open()
                    With cmdDatabase
                        .Connection = cnnDatabase
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TED_CARGO " & _
                                        "WHERE (Job_Number = @Job_Number AND " & _
                                            "CR_Number = @CR_Number AND " & _
                                            "User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                    End With
                    daDatabase.Fill(dsData)
                    cmdDatabase = Nothing
                    cnnDatabase.Close()
                Catch err As SQLite.SQLiteException
                    MessageBox.Show("Cargo - " & err.Message, "Load Cargo")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(err)
                Catch e As Exception
                    Throw e
                Finally
                    cnnDatabase.Close()
                End Try
            ' With an unrecognised type, dsData has no tables when the copy below runs.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        '   Copy from the Data Table to the BusinessDC Object
        If dsData.Tables.Count > 0 AndAlso dsData.Tables(0).Rows.Count > 0 Then
            ' Only the first row is copied. The three-part key is expected to select a single
            ' row, and any further rows are ignored.
            With dsData.Tables(0).Rows(0)
                ' Convert.ToString returns an empty string for DBNull. A null text column
                ' therefore loads as "" rather than Nothing, and "" passes every optional
                ' setter when the structure is saved again.
                sCargo.JobNumber = Convert.ToString(.Item("Job_Number"))
                sCargo.CRNumber = Convert.ToString(.Item("CR_Number"))
                sCargo.UserID = Convert.ToString(.Item("User_ID"))
                sCargo.CargoPackingType = Convert.ToString(.Item("Cargo_Packing_Type"))
                sCargo.ReleaseLocationShortCode = Convert.ToString(.Item("Release_Location_Short_Code"))
                sCargo.ReleaseLocationCode = Convert.ToString(.Item("Release_Location_Code"))
                sCargo.ReleaseLocationNameAddress = Convert.ToString(.Item("Release_Location_Name_Address"))
                sCargo.ReleaseLocationCategory = Convert.ToString(.Item("Release_Location_Category"))
                sCargo.ReceiptLocationShortCode = Convert.ToString(.Item("Receipt_Location_Short_Code"))
                sCargo.ReceiptLocationCode = Convert.ToString(.Item("Receipt_Location_Code"))
                sCargo.ReceiptLocationNameAddress = Convert.ToString(.Item("Receipt_Location_Name_Address"))
                sCargo.ReceiptLocationCategory = Convert.ToString(.Item("Receipt_Location_Category"))
                sCargo.StorageLocationShortCode = Convert.ToString(.Item("Storage_Location_Short_Code"))
                sCargo.StorageLocationCode = Convert.ToString(.Item("Storage_Location_Code"))
                sCargo.StorageLocationCategory = Convert.ToString(.Item("Storage_Location_Category"))
                ' A null Supply_Indicator reads as False, which matches the 0 the save paths
                ' write for False.
                If IsDBNull(.Item("Supply_Indicator")) Then
                    sCargo.SupplyIndicator = False
                Else
                    ' Convert.ToBoolean accepts the 1 or 0 stored by the save paths. For
                    ' example, 1 gives True.
                    sCargo.SupplyIndicator = Convert.ToBoolean(.Item("Supply_Indicator"))
                End If
                '   Contract Requirement for an Exhibition
                'CLD0144 - make Exhibition_Temporary_Import_Period be removalable
                If IsDBNull(.Item("Exhibition_Temporary_Import_Period")) Then
                    ' A null date becomes the MinDate() sentinel because a Date field cannot
                    ' hold Nothing. The save and update paths compare against the same
                    ' sentinel to write NULL, so any change to the sentinel must be made on
                    ' both sides together.
                    sCargo.ExhibitionTemporaryImportPeriod = CalnoRixConstant.MinDate()   'CLD0159
                Else
                    sCargo.ExhibitionTemporaryImportPeriod = Convert.ToDateTime(.Item("Exhibition_Temporary_Import_Period"))
                End If
                ' The start date uses the same sentinel rule as the period above. Both columns
                ' may be null independently.
                If IsDBNull(.Item("Exhibition_Temporary_Import_Period_Start")) Then
                    sCargo.ExhibitionTemporaryImportPeriodStart = CalnoRixConstant.MinDate()   'CLD0159
                Else
                    sCargo.ExhibitionTemporaryImportPeriodStart = Convert.ToDateTime(.Item("Exhibition_Temporary_Import_Period_Start"))
                End If

                '   Contract Requirement for an Removal
                '   Can be null.
                If IsDBNull(.Item("Removal_Start_Date")) Then
                    ' A null removal date loads as the sentinel. The update paths turn the
                    ' sentinel back into NULL.
                    sCargo.RemovalStartDate = CalnoRixConstant.MinDate()   'CLD0159
                Else
                    sCargo.RemovalStartDate = Convert.ToDateTime(.Item("Removal_Start_Date"))
                End If

                ' A null Complete_Indicator reads as False. The save paths always write 1 or
                ' 0, so null appears only in rows written elsewhere.
                If IsDBNull(.Item("Complete_Indicator")) Then
                    sCargo.CompleteIndicator = False
                Else
                    sCargo.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                ' A null Task_ID loads as an empty string, which the TaskID setter accepts.
                sCargo.TaskID = Convert.ToString(.Item("Task_ID"))
                ' A null Time_Stamp loads as the sentinel. Any stored value is the time of the
                ' last insert or update, because the save paths always write the current time.
                If IsDBNull(.Item("Time_Stamp")) Then
                    sCargo.TimeStamp = CalnoRixConstant.MinDate()   'CLD0159
                Else
                    sCargo.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        ' Assigning to the function name sets the return value. The structure is a value type,
        ' so the caller receives its own copy.
        Load = sCargo
    End Function
    '   Summary:    Loads a mysql row.
    '   Parameters: Primary key chosen for a unique row value.
    '   Returns:    A structure holding record data.
    <CLSCompliantAttribute(False)> _
    Public Function Load(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structCargo Implements ICargo.Load
        ' Reads through the caller's transaction, so rows inserted or changed earlier in the
        ' same transaction are visible even before commit.
        Dim cmdDatabase As New MySql.Data.MySqlClient.MySqlCommand
        Dim daDatabase As New MySql.Data.MySqlClient.MySqlDataAdapter(cmdDatabase)
        Dim dsData As New DataSet
        Dim sCargo As New structCargo

        '   Try
        Try
            With cmdDatabase
                ' The command shares the transaction's connection and must not open or close
                ' it.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_CARGO " & _
                                "WHERE (Job_Number = ?Job_Number AND " & _
                                    "CR_Number = ?CR_Number AND " & _
                                    "User_ID = ?User_ID)"
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
            End With
            ' Fill on an already open connection leaves it open, which the caller's
            ' transaction needs.
            daDatabase.Fill(dsData)
            cmdDatabase = Nothing
        Catch err As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(err)
            End If
            TradEConnectDC.ErrorDatabase.LogException(err)
        Catch e As Exception
            Throw e
        End Try

        '   Copy from the Data Table to the BusinessDC Object
        If dsData.Tables.Count > 0 AndAlso dsData.Tables(0).Rows.Count > 0 Then
            ' The same column-to-field mapping as the non-transaction Load. A column renamed
            ' in one place must be renamed in all four.
            With dsData.Tables(0).Rows(0)
                sCargo.JobNumber = Convert.ToString(.Item("Job_Number"))
                sCargo.CRNumber = Convert.ToString(.Item("CR_Number"))
                sCargo.UserID = Convert.ToString(.Item("User_ID"))
                sCargo.CargoPackingType = Convert.ToString(.Item("Cargo_Packing_Type"))
                sCargo.ReleaseLocationShortCode = Convert.ToString(.Item("Release_Location_Short_Code"))
                sCargo.ReleaseLocationCode = Convert.ToString(.Item("Release_Location_Code"))
                sCargo.ReleaseLocationNameAddress = Convert.ToString(.Item("Release_Location_Name_Address"))
                sCargo.ReleaseLocationCategory = Convert.ToString(.Item("Release_Location_Category"))
                sCargo.ReceiptLocationShortCode = Convert.ToString(.Item("Receipt_Location_Short_Code"))
                sCargo.ReceiptLocationCode = Convert.ToString(.Item("Receipt_Location_Code"))
                sCargo.ReceiptLocationNameAddress = Convert.ToString(.Item("Receipt_Location_Name_Address"))
                sCargo.ReceiptLocationCategory = Convert.ToString(.Item("Receipt_Location_Category"))
                sCargo.StorageLocationShortCode = Convert.ToString(.Item("Storage_Location_Short_Code"))
                sCargo.StorageLocationCode = Convert.ToString(.Item("Storage_Location_Code"))
                sCargo.StorageLocationCategory = Convert.ToString(.Item("Storage_Location_Category"))
                If IsDBNull(.Item("Supply_Indicator")) Then
                    sCargo.SupplyIndicator = False
                Else
                    sCargo.SupplyIndicator = Convert.ToBoolean(.Item("Supply_Indicator"))
                End If
                '   Contract Requirement for an Exhibition
                'CLD0144 - make Exhibition_Temporary_Import_Period be removalable
                If IsDBNull(.Item("Exhibition_Temporary_Import_Period")) Then
                    sCargo.ExhibitionTemporaryImportPeriod = CalnoRixConstant.MinDate()   'CLD0159
                Else
                    sCargo.ExhibitionTemporaryImportPeriod = Convert.ToDateTime(.Item("Exhibition_Temporary_Import_Period"))
                End If
                If IsDBNull(.Item("Exhibition_Temporary_Import_Period_Start")) Then
                    sCargo.ExhibitionTemporaryImportPeriodStart = CalnoRixConstant.MinDate()  'CLD0159
                Else
                    sCargo.ExhibitionTemporaryImportPeriodStart = Convert.ToDateTime(.Item("Exhibition_Temporary_Import_Period_Start"))
                End If

                '   Contract Requirement for an Removal
                '   Can be null.
                If IsDBNull(.Item("Removal_Start_Date")) Then
                    sCargo.RemovalStartDate = CalnoRixConstant.MinDate()   'CLD0159
                Else
                    sCargo.RemovalStartDate = Convert.ToDateTime(.Item("Removal_Start_Date"))
                End If

                If IsDBNull(.Item("Complete_Indicator")) Then
                    sCargo.CompleteIndicator = False
                Else
                    sCargo.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                sCargo.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    sCargo.TimeStamp = CalnoRixConstant.MinDate()   'CLD0159
                Else
                    sCargo.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        '   Pass back a values.
        Load = sCargo
    End Function
    '   Summary:    Loads a sql row.
    '   Parameters: Primary key chosen for a unique row value.
    '   Returns:    A structure holding record data.
    <CLSCompliantAttribute(False)> _
    Public Function Load(ByVal tr As SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structCargo Implements ICargo.Load
        ' Reads inside the caller's SqlClient transaction, and sees its uncommitted changes.
        Dim cmdDatabase As New SqlClient.SqlCommand
        Dim daDatabase As New SqlClient.SqlDataAdapter(cmdDatabase)
        Dim dsData As New DataSet
        Dim sCargo As New structCargo

        '   Try
        Try
            With cmdDatabase
                .Connection = tr.Connection
                ' SqlClient requires the command's Transaction to match the connection's
                ' pending transaction.
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_CARGO " & _
                                "WHERE (Job_Number = @Job_Number AND " & _
                                    "CR_Number = @CR_Number AND " & _
                                    "User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            ' Fill uses the open connection from tr and does not close it.
            daDatabase.Fill(dsData)
            cmdDatabase = Nothing
        Catch err As SqlClient.SqlException
            mstrErrorMessage = ""
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", err.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Cargo - Database SQL General Error.  Error has been logged.", "Load Cargo")
            Else
                MessageBox.Show("Cargo - " & mstrErrorMessage, "Load Cargo")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(err)
            End If
            TradEConnectDC.ErrorDatabase.LogException(err)
        Catch e As Exception
            Throw e
        End Try

        '   Copy from the Data Table to the BusinessDC Object
        If dsData.Tables.Count > 0 AndAlso dsData.Tables(0).Rows.Count > 0 Then
            ' The same mapping as the other Load overloads. The first row only is used.
            With dsData.Tables(0).Rows(0)
                sCargo.JobNumber = Convert.ToString(.Item("Job_Number"))
                sCargo.CRNumber = Convert.ToString(.Item("CR_Number"))
                sCargo.UserID = Convert.ToString(.Item("User_ID"))
                sCargo.CargoPackingType = Convert.ToString(.Item("Cargo_Packing_Type"))
                sCargo.ReleaseLocationShortCode = Convert.ToString(.Item("Release_Location_Short_Code"))
                sCargo.ReleaseLocationCode = Convert.ToString(.Item("Release_Location_Code"))
                sCargo.ReleaseLocationNameAddress = Convert.ToString(.Item("Release_Location_Name_Address"))
                sCargo.ReleaseLocationCategory = Convert.ToString(.Item("Release_Location_Category"))
                sCargo.ReceiptLocationShortCode = Convert.ToString(.Item("Receipt_Location_Short_Code"))
                sCargo.ReceiptLocationCode = Convert.ToString(.Item("Receipt_Location_Code"))
                sCargo.ReceiptLocationNameAddress = Convert.ToString(.Item("Receipt_Location_Name_Address"))
                sCargo.ReceiptLocationCategory = Convert.ToString(.Item("Receipt_Location_Category"))
                sCargo.StorageLocationShortCode = Convert.ToString(.Item("Storage_Location_Short_Code"))
                sCargo.StorageLocationCode = Convert.ToString(.Item("Storage_Location_Code"))
                sCargo.StorageLocationCategory = Convert.ToString(.Item("Storage_Location_Category"))
                If IsDBNull(.Item("Supply_Indicator")) Then
                    sCargo.SupplyIndicator = False
                Else
                    sCargo.SupplyIndicator = Convert.ToBoolean(.Item("Supply_Indicator"))
                End If
                '   Contract Requirement for an Exhibition
                'CLD0144 - make Exhibition_Temporary_Import_Period be removalable
                If IsDBNull(.Item("Exhibition_Temporary_Import_Period")) Then
                    sCargo.ExhibitionTemporaryImportPeriod = CalnoRixConstant.MinDate()   'CLD0159
                Else
                    sCargo.ExhibitionTemporaryImportPeriod = Convert.ToDateTime(.Item("Exhibition_Temporary_Import_Period"))
                End If
                If IsDBNull(.Item("Exhibition_Temporary_Import_Period_Start")) Then
                    sCargo.ExhibitionTemporaryImportPeriodStart = CalnoRixConstant.MinDate()   'CLD0159
                Else
                    sCargo.ExhibitionTemporaryImportPeriodStart = Convert.ToDateTime(.Item("Exhibition_Temporary_Import_Period_Start"))
                End If

                '   Contract Requirement for an Removal
                '   Can be null.
                If IsDBNull(.Item("Removal_Start_Date")) Then
                    sCargo.RemovalStartDate = CalnoRixConstant.MinDate()   'CLD0159
                Else
                    sCargo.RemovalStartDate = Convert.ToDateTime(.Item("Removal_Start_Date"))
                End If

                If IsDBNull(.Item("Complete_Indicator")) Then
                    sCargo.CompleteIndicator = False
                Else
                    sCargo.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                sCargo.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    sCargo.TimeStamp = CalnoRixConstant.MinDate()   'CLD0159
                Else
                    sCargo.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        '   Pass back a values.
        Load = sCargo
    End Function
    '   Summary:    Loads a sqlite row.
    '   Parameters: Primary key chosen for a unique row value.
    '   Returns:    A structure holding record data.
    <CLSCompliantAttribute(False)> _
    Public Function Load(ByVal tr As SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structCargo Implements ICargo.Load
        ' Reads inside the caller's SQLite transaction. The caller keeps ownership of the
        ' connection.
        Dim cmdDatabase As New SQLite.SQLiteCommand
        Dim daDatabase As New SQLite.SQLiteDataAdapter(cmdDatabase)
        Dim dsData As New DataSet
        Dim sCargo As New structCargo

        '   Try
        Try
            With cmdDatabase
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "SELECT * FROM TTEC_TED_CARGO " & _
                                "WHERE (Job_Number = @Job_Number AND " & _
                                    "CR_Number = @CR_Number AND " & _
                                    "User_ID = @User_ID)"
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
            End With
            ' Fill leaves the transaction's connection open.
            daDatabase.Fill(dsData)
            cmdDatabase = Nothing
        Catch err As SQLite.SQLiteException
            MessageBox.Show("Cargo - " & err.Message, "Load Cargo")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(err)
            End If
            TradEConnectDC.ErrorDatabase.LogException(err)
        Catch e As Exception
            Throw e
        End Try

        '   Copy from the Data Table to the BusinessDC Object
        If dsData.Tables.Count > 0 AndAlso dsData.Tables(0).Rows.Count > 0 Then
            ' The same mapping as the other Load overloads.
            With dsData.Tables(0).Rows(0)
                sCargo.JobNumber = Convert.ToString(.Item("Job_Number"))
                sCargo.CRNumber = Convert.ToString(.Item("CR_Number"))
                sCargo.UserID = Convert.ToString(.Item("User_ID"))
                sCargo.CargoPackingType = Convert.ToString(.Item("Cargo_Packing_Type"))
                sCargo.ReleaseLocationShortCode = Convert.ToString(.Item("Release_Location_Short_Code"))
                sCargo.ReleaseLocationCode = Convert.ToString(.Item("Release_Location_Code"))
                sCargo.ReleaseLocationNameAddress = Convert.ToString(.Item("Release_Location_Name_Address"))
                sCargo.ReleaseLocationCategory = Convert.ToString(.Item("Release_Location_Category"))
                sCargo.ReceiptLocationShortCode = Convert.ToString(.Item("Receipt_Location_Short_Code"))
                sCargo.ReceiptLocationCode = Convert.ToString(.Item("Receipt_Location_Code"))
                sCargo.ReceiptLocationNameAddress = Convert.ToString(.Item("Receipt_Location_Name_Address"))
                sCargo.ReceiptLocationCategory = Convert.ToString(.Item("Receipt_Location_Category"))
                sCargo.StorageLocationShortCode = Convert.ToString(.Item("Storage_Location_Short_Code"))
                sCargo.StorageLocationCode = Convert.ToString(.Item("Storage_Location_Code"))
                sCargo.StorageLocationCategory = Convert.ToString(.Item("Storage_Location_Category"))
                If IsDBNull(.Item("Supply_Indicator")) Then
                    sCargo.SupplyIndicator = False
                Else
                    sCargo.SupplyIndicator = Convert.ToBoolean(.Item("Supply_Indicator"))
                End If
                '   Contract Requirement for an Exhibition
                'CLD0144 - make Exhibition_Temporary_Import_Period be removalable
                If IsDBNull(.Item("Exhibition_Temporary_Import_Period")) Then
                    sCargo.ExhibitionTemporaryImportPeriod = CalnoRixConstant.MinDate()   'CLD0159
                Else
                    sCargo.ExhibitionTemporaryImportPeriod = Convert.ToDateTime(.Item("Exhibition_Temporary_Import_Period"))
                End If
                If IsDBNull(.Item("Exhibition_Temporary_Import_Period_Start")) Then
                    sCargo.ExhibitionTemporaryImportPeriodStart = CalnoRixConstant.MinDate()   'CLD0159
                Else
                    sCargo.ExhibitionTemporaryImportPeriodStart = Convert.ToDateTime(.Item("Exhibition_Temporary_Import_Period_Start"))
                End If

                '   Contract Requirement for an Removal
                '   Can be null.
                If IsDBNull(.Item("Removal_Start_Date")) Then
                    sCargo.RemovalStartDate = CalnoRixConstant.MinDate()   'CLD0159
                Else
                    sCargo.RemovalStartDate = Convert.ToDateTime(.Item("Removal_Start_Date"))
                End If

                If IsDBNull(.Item("Complete_Indicator")) Then
                    sCargo.CompleteIndicator = False
                Else
                    sCargo.CompleteIndicator = Convert.ToBoolean(.Item("Complete_Indicator"))
                End If
                sCargo.TaskID = Convert.ToString(.Item("Task_ID"))
                If IsDBNull(.Item("Time_Stamp")) Then
                    sCargo.TimeStamp = CalnoRixConstant.MinDate()   'CLD0159
                Else
                    sCargo.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If

        '   Pass back a values.
        Load = sCargo
    End Function
    '   Summary:    Saves a structure.
    '   Parameters: Structure containing all values to be saved.
    '   Returns:    Nothing.        
    Public Sub Save(ByVal sCargo As structCargo) Implements ICargo.Save

        ' Inserts a new row. This method does not first look for an existing row with the same
        ' key, so whether a duplicate fails depends on the table's own constraints.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        ' The assignments go through the property setters so the length and empty checks run
        ' before any SQL is built. They must stay ahead of the Select Case, because every
        ' branch below reads the properties.
        JobNumber = sCargo.JobNumber
        CRNumber = sCargo.CRNumber
        UserID = sCargo.UserID
        CargoPackingType = sCargo.CargoPackingType
        ReleaseLocationShortCode = sCargo.ReleaseLocationShortCode
        ReleaseLocationCode = sCargo.ReleaseLocationCode
        ReleaseLocationNameAddress = sCargo.ReleaseLocationNameAddress
        ReleaseLocationCategory = sCargo.ReleaseLocationCategory
        ReceiptLocationShortCode = sCargo.ReceiptLocationShortCode
        ReceiptLocationCode = sCargo.ReceiptLocationCode
        ReceiptLocationNameAddress = sCargo.ReceiptLocationNameAddress
        ReceiptLocationCategory = sCargo.ReceiptLocationCategory
        StorageLocationShortCode = sCargo.StorageLocationShortCode
        StorageLocationCode = sCargo.StorageLocationCode
        StorageLocationCategory = sCargo.StorageLocationCategory
        ' Booleans and dates are not validated by their setters, so they are copied unchanged.
        SupplyIndicator = sCargo.SupplyIndicator
        ' A date equal to the MinDate() sentinel here is written as NULL by the checks below.
        ExhibitionTemporaryImportPeriod = sCargo.ExhibitionTemporaryImportPeriod
        ExhibitionTemporaryImportPeriodStart = sCargo.ExhibitionTemporaryImportPeriodStart
        RemovalStartDate = sCargo.RemovalStartDate
        CompleteIndicator = sCargo.CompleteIndicator
        TaskID = sCargo.TaskID
        ' TimeStamp is copied for completeness only. The INSERT writes the current time
        ' instead.
        TimeStamp = sCargo.TimeStamp

        Select Case strDatabaseType
            Case "MySQL"
                '   If the dates are Min Date, then make them null.
                '   If it is an Exhibition then a valid data is needed.
                '   Create Connection                
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                ' A new connection is opened for this single INSERT and closed afterwards. For
                ' a multi-statement unit, use the transaction overload.
                Dim cnnDatabase As New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                '   Create Command and Data Adapter
                Dim cmdDatabase As New MySql.Data.MySqlClient.MySqlCommand
                '   Try
                Try
                    cnnDatabase.Open()
                    With cmdDatabase
                        .Connection = cnnDatabase
                        .CommandTimeout = 120
                        ' Parameters are bound from the properties assigned above, not from
                        ' sCargo. Only values that passed the setter checks reach the
                        ' database. A rejected value leaves whatever the property held before.
                        .CommandText = "INSERT INTO TTEC_TED_CARGO " & _
                                            "( Job_Number, " & _
                                            "CR_Number, " & _
                                            "User_ID, " & _
                                            "Cargo_Packing_Type, " & _
                                            "Release_Location_Short_Code, " & _
                                            "Release_Location_Code, " & _
                                            "Release_Location_Name_Address, " & _
                                            "Release_Location_Category, " & _
                                            "Receipt_Location_Short_Code, " & _
                                            "Receipt_Location_Code, " & _
                                            "Receipt_Location_Name_Address, " & _
                                            "Receipt_Location_Category, " & _
                                            "Storage_Location_Short_Code, " & _
                                            "Storage_Location_Code, " & _
                                            "Storage_Location_Category, " & _
                                            "Supply_Indicator, " & _
                                            "Exhibition_Temporary_Import_Period, " & _
                                            "Exhibition_Temporary_Import_Period_Start," & _
                                            "Removal_Start_Date, " & _
                                            "Complete_Indicator, " & _
                                            "Task_ID, " & _
                                            "Time_Stamp) " & _
                                       "VALUES ( " & _
                                            "?Job_Number, " & _
                                            "?CR_Number, " & _
                                            "?User_ID, " & _
                                            "?Cargo_Packing_Type, " & _
                                            "?Release_Location_Short_Code, " & _
                                            "?Release_Location_Code, " & _
                                            "?Release_Location_Name_Address, " & _
                                            "?Release_Location_Category, " & _
                                            "?Receipt_Location_Short_Code, " & _
                                            "?Receipt_Location_Code, " & _
                                            "?Receipt_Location_Name_Address, " & _
                                            "?Receipt_Location_Category, " & _
                                            "?Storage_Location_Short_Code, " & _
                                            "?Storage_Location_Code, " & _
                                            "?Storage_Location_Category, " & _
                                            "?Supply_Indicator, " & _
                                            "?Exhibition_Temporary_Import_Period," & _
                                            "?Exhibition_Temporary_Import_Period_Start," & _
                                            "?Removal_Start_Date, " & _
                                            "?Complete_Indicator, " & _
                                            "?Task_ID, " & _
                                            "?Time_Stamp)"
                        '   Set Parameters

                        .Parameters.Add("?Job_Number", JobNumber)
                        ' The parameter names must match the ?-placeholders in the VALUES
                        ' list. Binding is by name, so the order of these calls does not
                        ' matter.
                        .Parameters.Add("?CR_Number", CRNumber)
                        .Parameters.Add("?User_ID", UserID)
                        .Parameters.Add("?Cargo_Packing_Type", CargoPackingType)
                        .Parameters.Add("?Release_Location_Short_Code", ReleaseLocationShortCode)
                        .Parameters.Add("?Release_Location_Code", ReleaseLocationCode)
                        .Parameters.Add("?Release_Location_Name_Address", ReleaseLocationNameAddress)
                        .Parameters.Add("?Release_Location_Category", ReleaseLocationCategory)
                        .Parameters.Add("?Receipt_Location_Short_Code", ReceiptLocationShortCode)
                        .Parameters.Add("?Receipt_Location_Code", ReceiptLocationCode)
                        .Parameters.Add("?Receipt_Location_Name_Address", ReceiptLocationNameAddress)
                        .Parameters.Add("?Receipt_Location_Category", ReceiptLocationCategory)
                        .Parameters.Add("?Storage_Location_Short_Code", StorageLocationShortCode)
                        .Parameters.Add("?Storage_Location_Code", StorageLocationCode)
                        .Parameters.Add("?Storage_Location_Category", StorageLocationCategory)

                        ' Booleans are written as 1 or 0. Load reads them back with
                        ' Convert.ToBoolean, which gives False for 0 and True for any other
                        ' number.
                        If SupplyIndicator Then
                            .Parameters.Add("?Supply_Indicator", 1)
                        Else
                            .Parameters.Add("?Supply_Indicator", 0)
                        End If
                        '   Contract Requirement for an Exhibition
                        'CLD0144 - make Exhibition_Temporary_Import_Period be removalable
                        If ExhibitionTemporaryImportPeriod = CalnoRixConstant.MinDate() Then   'CLD0159
                            ' DBNull.Value, not Nothing, is what the provider turns into SQL
                            ' NULL.
                            .Parameters.Add("?Exhibition_Temporary_Import_Period", System.DBNull.Value)
                        Else
                            .Parameters.Add("?Exhibition_Temporary_Import_Period", ExhibitionTemporaryImportPeriod)
                        End If
                        If ExhibitionTemporaryImportPeriodStart = CalnoRixConstant.MinDate() Then   'CLD0159
                            .Parameters.Add("?Exhibition_Temporary_Import_Period_Start", System.DBNull.Value)
                        Else
                            .Parameters.Add("?Exhibition_Temporary_Import_Period_Start", ExhibitionTemporaryImportPeriodStart)
                        End If
                        '   Contract Requirement for an Removal
                        '   Can be null.
                        If RemovalStartDate = CalnoRixConstant.MinDate() Then   'CLD0159
                            ' A sentinel removal date is stored as NULL.
                            .Parameters.Add("?Removal_Start_Date", System.DBNull.Value)
                        Else
                            .Parameters.Add("?Removal_Start_Date", RemovalStartDate)
                        End If


                        ' Complete_Indicator follows the same 1 or 0 rule as Supply_Indicator.
                        If CompleteIndicator Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' The stored Time_Stamp is the current local time, not
                        ' sCargo.TimeStamp. The TimeStamp property is assigned above but is
                        ' not used for this column.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        ' One row is inserted. Any error from the database lands in the
                        ' catches below, and the method then returns normally.
                        .ExecuteNonQuery()
                    End With
                    cmdDatabase = Nothing
                    cnnDatabase.Close()
                Catch err As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(err)
                Catch e As Exception
                    ' Other exceptions, such as a failure to open the connection that is not
                    ' of the caught type, reach the caller.
                    Throw e
                Finally
                    cnnDatabase.Close()
                End Try

            Case "SQLEXPRESS"
                '   If the dates are Min Date, then make them null.
                '   If it is an Exhibition then a valid data is needed.
                '   Create Connection                
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnDatabase As New SqlClient.SqlConnection(strConnString)
                '   Create Command and Data Adapter
                Dim cmdDatabase As New SqlClient.SqlCommand
                '   Try
                Try
                    ' Opening inside the Try sends SqlException failures from Open through the
                    ' same message-and-log path as failures from the INSERT.
                    cnnDatabase.Open()
                    With cmdDatabase
                        .Connection = cnnDatabase
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TED_CARGO " & _
                                            "( Job_Number, " & _
                                            "CR_Number, " & _
                                            "User_ID, " & _
                                            "Cargo_Packing_Type, " & _
                                            "Release_Location_Short_Code, " & _
                                            "Release_Location_Code, " & _
                                            "Release_Location_Name_Address, " & _
                                            "Release_Location_Category, " & _
                                            "Receipt_Location_Short_Code, " & _
                                            "Receipt_Location_Code, " & _
                                            "Receipt_Location_Name_Address, " & _
                                            "Receipt_Location_Category, " & _
                                            "Storage_Location_Short_Code, " & _
                                            "Storage_Location_Code, " & _
                                            "Storage_Location_Category, " & _
                                            "Supply_Indicator, " & _
                                            "Exhibition_Temporary_Import_Period, " & _
                                            "Exhibition_Temporary_Import_Period_Start, " & _
                                            "Removal_Start_Date, " & _
                                            "Complete_Indicator, " & _
                                            "Task_ID, " & _
                                            "Time_Stamp) " & _
                                       "VALUES ( " & _
                                            "@Job_Number, " & _
                                            "@CR_Number, " & _
                                            "@User_ID, " & _
                                            "@Cargo_Packing_Type, " & _
                                            "@Release_Location_Short_Code, " & _
                                            "@Release_Location_Code, " & _
                                            "@Release_Location_Name_Address, " & _
                                            "@Release_Location_Category, " & _
                                            "@Receipt_Location_Short_Code, " & _
                                            "@Receipt_Location_Code, " & _
                                            "@Receipt_Location_Name_Address, " & _
                                            "@Receipt_Location_Category, " & _
                                            "@Storage_Location_Short_Code, " & _
                                            "@Storage_Location_Code, " & _
                                            "@Storage_Location_Category, " & _
                                            "@Supply_Indicator, " & _
                                            "@Exhibition_Temporary_Import_Period, " & _
                                            "@Exhibition_Temporary_Import_Period_Start, " & _
                                            "@Removal_Start_Date, " & _
                                            "@Complete_Indicator, " & _
                                            "@Task_ID, " & _
                                            "@Time_Stamp)"
                        '   Set Parameters
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        ' AddWithValue takes the parameter type from the .NET value, so a
                        ' String gives a character parameter and a Date a date-time parameter.
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Cargo_Packing_Type", CargoPackingType)
                        .Parameters.AddWithValue("@Release_Location_Short_Code", ReleaseLocationShortCode)
                        .Parameters.AddWithValue("@Release_Location_Code", ReleaseLocationCode)
                        .Parameters.AddWithValue("@Release_Location_Name_Address", ReleaseLocationNameAddress)
                        .Parameters.AddWithValue("@Release_Location_Category", ReleaseLocationCategory)
                        .Parameters.AddWithValue("@Receipt_Location_Short_Code", ReceiptLocationShortCode)
                        .Parameters.AddWithValue("@Receipt_Location_Code", ReceiptLocationCode)
                        .Parameters.AddWithValue("@Receipt_Location_Name_Address", ReceiptLocationNameAddress)
                        .Parameters.AddWithValue("@Receipt_Location_Category", ReceiptLocationCategory)
                        .Parameters.AddWithValue("@Storage_Location_Short_Code", StorageLocationShortCode)
                        .Parameters.AddWithValue("@Storage_Location_Code", StorageLocationCode)
                        .Parameters.AddWithValue("@Storage_Location_Category", StorageLocationCategory)
                        ' Integers 1 and 0 are sent rather than a Boolean, matching the other
                        ' engines.
                        If SupplyIndicator Then
                            .Parameters.AddWithValue("@Supply_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Supply_Indicator", 0)
                        End If
                        '   Contract Requirement for an Exhibition
                        'CLD0144 - make Exhibition_Temporary_Import_Period be removalable
                        If ExhibitionTemporaryImportPeriod = CalnoRixConstant.MinDate() Then   'CLD0159
                            .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period", System.DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period", ExhibitionTemporaryImportPeriod)
                        End If
                        If ExhibitionTemporaryImportPeriodStart = CalnoRixConstant.MinDate() Then   'CLD0159
                            .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period_Start", System.DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period_Start", ExhibitionTemporaryImportPeriodStart)
                        End If

                        '   Contract Requirement for an Removal
                        .Parameters.AddWithValue("@Removal_Start_Date", RemovalStartDate)

                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        ' The current local time is stored, not the TimeStamp property.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    cmdDatabase = Nothing
                    cnnDatabase.Close()
                Catch err As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' The lookup key is the SQL Server error number as text, taken from the
                    ' exception's Number property.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", err.Number.ToString)
                    ' A blank lookup result falls back to the generic message, which tells the
                    ' user the error has been logged.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Cargo - Database SQL General Error.  Error has been logged.", "Save Cargo")
                    Else
                        MessageBox.Show("Cargo - " & mstrErrorMessage, "Save Cargo")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    ' LogException runs for every user, after any dialog has been closed.
                    TradEConnectDC.ErrorDatabase.LogException(err)
                Catch e As Exception
                    Throw e
                Finally
                    cnnDatabase.Close()
                End Try
            Case "SQLite"
                '   If the dates are Min Date, then make them null.
                '   If it is an Exhibition then a valid data is needed.
                '   Create Connection                
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnDatabase As New SQLite.SQLiteConnection(strConnString)
                '   Create Command and Data Adapter
                Dim cmdDatabase As New SQLite.SQLiteCommand
                '   Try
                Try
                    ' SQLite opens the database named in the connection string. Failures from
                    ' Open go to the catches below.
                    cnnDatabase.Open()
                    With cmdDatabase
                        .Connection = cnnDatabase
                        .CommandTimeout = 120
                        ' The placeholders use @ names, which System.Data.SQLite binds by
                        ' name.
                        .CommandText = "INSERT INTO TTEC_TED_CARGO " & _
                                            "( Job_Number, " & _
                                            "CR_Number, " & _
                                            "User_ID, " & _
                                            "Cargo_Packing_Type, " & _
                                            "Release_Location_Short_Code, " & _
                                            "Release_Location_Code, " & _
                                            "Release_Location_Name_Address, " & _
                                            "Release_Location_Category, " & _
                                            "Receipt_Location_Short_Code, " & _
                                            "Receipt_Location_Code, " & _
                                            "Receipt_Location_Name_Address, " & _
                                            "Receipt_Location_Category, " & _
                                            "Storage_Location_Short_Code, " & _
                                            "Storage_Location_Code, " & _
                                            "Storage_Location_Category, " & _
                                            "Supply_Indicator, " & _
                                            "Exhibition_Temporary_Import_Period, " & _
                                            "Exhibition_Temporary_Import_Period_Start, " & _
                                            "Removal_Start_Date, " & _
                                            "Complete_Indicator, " & _
                                            "Task_ID, " & _
                                            "Time_Stamp) " & _
                                       "VALUES ( " & _
                                            "@Job_Number, " & _
                                            "@CR_Number, " & _
                                            "@User_ID, " & _
                                            "@Cargo_Packing_Type, " & _
                                            "@Release_Location_Short_Code, " & _
                                            "@Release_Location_Code, " & _
                                            "@Release_Location_Name_Address, " & _
                                            "@Release_Location_Category, " & _
                                            "@Receipt_Location_Short_Code, " & _
                                            "@Receipt_Location_Code, " & _
                                            "@Receipt_Location_Name_Address, " & _
                                            "@Receipt_Location_Category, " & _
                                            "@Storage_Location_Short_Code, " & _
                                            "@Storage_Location_Code, " & _
                                            "@Storage_Location_Category, " & _
                                            "@Supply_Indicator, " & _
                                            "@Exhibition_Temporary_Import_Period, " & _
                                            "@Exhibition_Temporary_Import_Period_Start, " & _
                                            "@Removal_Start_Date, " & _
                                            "@Complete_Indicator, " & _
                                            "@Task_ID, " & _
                                            "@Time_Stamp)"
                        '   Set Parameters
                        .Parameters.AddWithValue("@Job_Number", JobNumber)
                        .Parameters.AddWithValue("@CR_Number", CRNumber)
                        .Parameters.AddWithValue("@User_ID", UserID)
                        .Parameters.AddWithValue("@Cargo_Packing_Type", CargoPackingType)
                        .Parameters.AddWithValue("@Release_Location_Short_Code", ReleaseLocationShortCode)
                        .Parameters.AddWithValue("@Release_Location_Code", ReleaseLocationCode)
                        .Parameters.AddWithValue("@Release_Location_Name_Address", ReleaseLocationNameAddress)
                        .Parameters.AddWithValue("@Release_Location_Category", ReleaseLocationCategory)
                        .Parameters.AddWithValue("@Receipt_Location_Short_Code", ReceiptLocationShortCode)
                        .Parameters.AddWithValue("@Receipt_Location_Code", ReceiptLocationCode)
                        .Parameters.AddWithValue("@Receipt_Location_Name_Address", ReceiptLocationNameAddress)
                        .Parameters.AddWithValue("@Receipt_Location_Category", ReceiptLocationCategory)
                        .Parameters.AddWithValue("@Storage_Location_Short_Code", StorageLocationShortCode)
                        .Parameters.AddWithValue("@Storage_Location_Code", StorageLocationCode)
                        .Parameters.AddWithValue("@Storage_Location_Category", StorageLocationCategory)
                        ' SQLite has no Boolean column type, so 1 and 0 are stored as integers
                        ' and read back with Convert.ToBoolean.
                        If SupplyIndicator Then
                            .Parameters.AddWithValue("@Supply_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Supply_Indicator", 0)
                        End If
                        '   Contract Requirement for an Exhibition
                        'CLD0144 - make Exhibition_Temporary_Import_Period be removalable
                        If ExhibitionTemporaryImportPeriod = CalnoRixConstant.MinDate() Then   'CLD0159
                            .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period", System.DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period", ExhibitionTemporaryImportPeriod)
                        End If
                        If ExhibitionTemporaryImportPeriodStart = CalnoRixConstant.MinDate() Then   'CLD0159
                            .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period_Start", System.DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period_Start", ExhibitionTemporaryImportPeriodStart)
                        End If
                        '   Contract Requirement for an Removal
                        .Parameters.AddWithValue("@Removal_Start_Date", RemovalStartDate)

                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        ' The current local time is stored, whatever sCargo.TimeStamp holds.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With
                    cmdDatabase = Nothing
                    cnnDatabase.Close()
                Catch err As SQLite.SQLiteException
                    ' SQLite failures show the provider's message directly. No lookup by error
                    ' number is done.
                    MessageBox.Show("Cargo - " & err.Message, "Save Cargo")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(err)
                Catch e As Exception
                    Throw e
                Finally
                    cnnDatabase.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
    '   Summary:    Saves a mysql row.
    '   Parameters: Structure containing all values to be saved.
    '   Returns:    Nothing.        
    <CLSCompliantAttribute(False)> _
    Public Sub Save(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal sCargo As structCargo) Implements ICargo.Save
        ' Insert inside the caller's MySQL transaction. The caller must commit for the row to
        ' persist, and a rollback removes it.
        Dim cmdDatabase As New MySql.Data.MySqlClient.MySqlCommand

        ' The setters run before the command is built, so only values that passed validation
        ' are bound below.
        JobNumber = sCargo.JobNumber
        CRNumber = sCargo.CRNumber
        UserID = sCargo.UserID
        CargoPackingType = sCargo.CargoPackingType
        ReleaseLocationShortCode = sCargo.ReleaseLocationShortCode
        ReleaseLocationCode = sCargo.ReleaseLocationCode
        ReleaseLocationNameAddress = sCargo.ReleaseLocationNameAddress
        ReleaseLocationCategory = sCargo.ReleaseLocationCategory
        ReceiptLocationShortCode = sCargo.ReceiptLocationShortCode
        ReceiptLocationCode = sCargo.ReceiptLocationCode
        ReceiptLocationNameAddress = sCargo.ReceiptLocationNameAddress
        ReceiptLocationCategory = sCargo.ReceiptLocationCategory
        StorageLocationShortCode = sCargo.StorageLocationShortCode
        StorageLocationCode = sCargo.StorageLocationCode
        StorageLocationCategory = sCargo.StorageLocationCategory
        SupplyIndicator = sCargo.SupplyIndicator
        ExhibitionTemporaryImportPeriod = sCargo.ExhibitionTemporaryImportPeriod
        ExhibitionTemporaryImportPeriodStart = sCargo.ExhibitionTemporaryImportPeriodStart
        RemovalStartDate = sCargo.RemovalStartDate
        CompleteIndicator = sCargo.CompleteIndicator
        TaskID = sCargo.TaskID
        TimeStamp = sCargo.TimeStamp

        '   Try
        Try

            With cmdDatabase
                ' The command reuses the transaction's connection and never opens or closes
                ' it.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_CARGO " & _
                                    "( Job_Number, " & _
                                    "CR_Number, " & _
                                    "User_ID, " & _
                                    "Cargo_Packing_Type, " & _
                                    "Release_Location_Short_Code, " & _
                                    "Release_Location_Code, " & _
                                    "Release_Location_Name_Address, " & _
                                    "Release_Location_Category, " & _
                                    "Receipt_Location_Short_Code, " & _
                                    "Receipt_Location_Code, " & _
                                    "Receipt_Location_Name_Address, " & _
                                    "Receipt_Location_Category, " & _
                                    "Storage_Location_Short_Code, " & _
                                    "Storage_Location_Code, " & _
                                    "Storage_Location_Category, " & _
                                    "Supply_Indicator, " & _
                                    "Exhibition_Temporary_Import_Period, " & _
                                    "Removal_Start_Date, " & _
                                    "Complete_Indicator, " & _
                                    "Task_ID, " & _
                                    "Time_Stamp) " & _
                               "VALUES ( " & _
                                    "?Job_Number, " & _
                                    "?CR_Number, " & _
                                    "?User_ID, " & _
                                    "?Cargo_Packing_Type, " & _
                                    "?Release_Location_Short_Code, " & _
                                    "?Release_Location_Code, " & _
                                    "?Release_Location_Name_Address, " & _
                                    "?Release_Location_Category, " & _
                                    "?Receipt_Location_Short_Code, " & _
                                    "?Receipt_Location_Code, " & _
                                    "?Receipt_Location_Name_Address, " & _
                                    "?Receipt_Location_Category, " & _
                                    "?Storage_Location_Short_Code, " & _
                                    "?Storage_Location_Code, " & _
                                    "?Storage_Location_Category, " & _
                                    "?Supply_Indicator, " & _
                                    "?Exhibition_Temporary_Import_Period, " & _
                                    "?Removal_Start_Date, " & _
                                    "?Complete_Indicator, " & _
                                    "?Task_ID, " & _
                                    "?Time_Stamp)"
                '   Set Parameters
                .Parameters.Add("?Job_Number", JobNumber)
                ' Bound by name to the ?-placeholders, so the order of these calls is free.
                .Parameters.Add("?CR_Number", CRNumber)
                .Parameters.Add("?User_ID", UserID)
                .Parameters.Add("?Cargo_Packing_Type", CargoPackingType)
                .Parameters.Add("?Release_Location_Short_Code", ReleaseLocationShortCode)
                .Parameters.Add("?Release_Location_Code", ReleaseLocationCode)
                .Parameters.Add("?Release_Location_Name_Address", ReleaseLocationNameAddress)
                .Parameters.Add("?Release_Location_Category", ReleaseLocationCategory)
                .Parameters.Add("?Receipt_Location_Short_Code", ReceiptLocationShortCode)
                .Parameters.Add("?Receipt_Location_Code", ReceiptLocationCode)
                .Parameters.Add("?Receipt_Location_Name_Address", ReceiptLocationNameAddress)
                .Parameters.Add("?Receipt_Location_Category", ReceiptLocationCategory)
                .Parameters.Add("?Storage_Location_Short_Code", StorageLocationShortCode)
                .Parameters.Add("?Storage_Location_Code", StorageLocationCode)
                .Parameters.Add("?Storage_Location_Category", StorageLocationCategory)
                ' 1 or 0, matching what Load reads back.
                If SupplyIndicator Then
                    .Parameters.Add("?Supply_Indicator", 1)
                Else
                    .Parameters.Add("?Supply_Indicator", 0)
                End If

                '   Contract Requirement for an Exhibition
                'CLD0144 - make Exhibition_Temporary_Import_Period be removalable
                If ExhibitionTemporaryImportPeriod = CalnoRixConstant.MinDate() Then  'CLD0159
                    .Parameters.Add("?Exhibition_Temporary_Import_Period", System.DBNull.Value)
                Else
                    .Parameters.Add("?Exhibition_Temporary_Import_Period", ExhibitionTemporaryImportPeriod)
                End If

                '   Contract Requirement for an Removal
                '   Can be null.
                If RemovalStartDate = CalnoRixConstant.MinDate() Then  'CLD0159
                    .Parameters.Add("?Removal_Start_Date", System.DBNull.Value)
                Else
                    .Parameters.Add("?Removal_Start_Date", RemovalStartDate)
                End If

                If CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                ' The current local time is stored rather than sCargo.TimeStamp.
                .Parameters.Add("?Time_Stamp", Date.Now)
                ' Executes within tr. Nothing is visible to other connections until the caller
                ' commits.
                .ExecuteNonQuery()
            End With
            cmdDatabase = Nothing
        Catch err As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(err)
            End If
            TradEConnectDC.ErrorDatabase.LogException(err)
            Throw
        Catch e As Exception
            Throw e
        End Try
    End Sub
    '   Summary:    Saves a sql row.
    '   Parameters: Structure containing all values to be saved.
    '   Returns:    Nothing.        
    <CLSCompliantAttribute(False)> _
    Public Sub Save(ByVal tr As SqlClient.SqlTransaction, ByVal sCargo As structCargo) Implements ICargo.Save
        ' Insert inside the caller's SqlClient transaction. Commit and rollback stay with the
        ' caller.
        Dim cmdDatabase As New SqlClient.SqlCommand
        ' The setters run first, so the bound values are the validated ones.
        JobNumber = sCargo.JobNumber
        CRNumber = sCargo.CRNumber
        UserID = sCargo.UserID
        CargoPackingType = sCargo.CargoPackingType
        ReleaseLocationShortCode = sCargo.ReleaseLocationShortCode
        ReleaseLocationCode = sCargo.ReleaseLocationCode
        ReleaseLocationNameAddress = sCargo.ReleaseLocationNameAddress
        ReleaseLocationCategory = sCargo.ReleaseLocationCategory
        ReceiptLocationShortCode = sCargo.ReceiptLocationShortCode
        ReceiptLocationCode = sCargo.ReceiptLocationCode
        ReceiptLocationNameAddress = sCargo.ReceiptLocationNameAddress
        ReceiptLocationCategory = sCargo.ReceiptLocationCategory
        StorageLocationShortCode = sCargo.StorageLocationShortCode
        StorageLocationCode = sCargo.StorageLocationCode
        StorageLocationCategory = sCargo.StorageLocationCategory
        SupplyIndicator = sCargo.SupplyIndicator
        ExhibitionTemporaryImportPeriod = sCargo.ExhibitionTemporaryImportPeriod
        ExhibitionTemporaryImportPeriodStart = sCargo.ExhibitionTemporaryImportPeriodStart
        RemovalStartDate = sCargo.RemovalStartDate
        CompleteIndicator = sCargo.CompleteIndicator
        TaskID = sCargo.TaskID
        TimeStamp = sCargo.TimeStamp

        '   Try
        Try
            With cmdDatabase
                .Connection = tr.Connection
                ' Transaction must be set to tr, or SqlClient rejects the command on a
                ' connection with a pending transaction.
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_CARGO " & _
                                    "( Job_Number, " & _
                                    "CR_Number, " & _
                                    "User_ID, " & _
                                    "Cargo_Packing_Type, " & _
                                    "Release_Location_Short_Code, " & _
                                    "Release_Location_Code, " & _
                                    "Release_Location_Name_Address, " & _
                                    "Release_Location_Category, " & _
                                    "Receipt_Location_Short_Code, " & _
                                    "Receipt_Location_Code, " & _
                                    "Receipt_Location_Name_Address, " & _
                                    "Receipt_Location_Category, " & _
                                    "Storage_Location_Short_Code, " & _
                                    "Storage_Location_Code, " & _
                                    "Storage_Location_Category, " & _
                                    "Supply_Indicator, " & _
                                    "Exhibition_Temporary_Import_Period, " & _
                                    "Exhibition_Temporary_Import_Period_Start, " & _
                                    "Removal_Start_Date, " & _
                                    "Complete_Indicator, " & _
                                    "Task_ID, " & _
                                    "Time_Stamp) " & _
                               "VALUES ( " & _
                                    "@Job_Number, " & _
                                    "@CR_Number, " & _
                                    "@User_ID, " & _
                                    "@Cargo_Packing_Type, " & _
                                    "@Release_Location_Short_Code, " & _
                                    "@Release_Location_Code, " & _
                                    "@Release_Location_Name_Address, " & _
                                    "@Release_Location_Category, " & _
                                    "@Receipt_Location_Short_Code, " & _
                                    "@Receipt_Location_Code, " & _
                                    "@Receipt_Location_Name_Address, " & _
                                    "@Receipt_Location_Category, " & _
                                    "@Storage_Location_Short_Code, " & _
                                    "@Storage_Location_Code, " & _
                                    "@Storage_Location_Category, " & _
                                    "@Supply_Indicator, " & _
                                    "@Exhibition_Temporary_Import_Period, " & _
                                    "@Exhibition_Temporary_Import_Period_Start," & _
                                    "@Removal_Start_Date, " & _
                                    "@Complete_Indicator, " & _
                                    "@Task_ID, " & _
                                    "@Time_Stamp)"
                '   Set Parameters
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                ' AddWithValue infers each type from the property's .NET value.
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Cargo_Packing_Type", CargoPackingType)
                .Parameters.AddWithValue("@Release_Location_Short_Code", ReleaseLocationShortCode)
                .Parameters.AddWithValue("@Release_Location_Code", ReleaseLocationCode)
                .Parameters.AddWithValue("@Release_Location_Name_Address", ReleaseLocationNameAddress)
                .Parameters.AddWithValue("@Release_Location_Category", ReleaseLocationCategory)
                .Parameters.AddWithValue("@Receipt_Location_Short_Code", ReceiptLocationShortCode)
                .Parameters.AddWithValue("@Receipt_Location_Code", ReceiptLocationCode)
                .Parameters.AddWithValue("@Receipt_Location_Name_Address", ReceiptLocationNameAddress)
                .Parameters.AddWithValue("@Receipt_Location_Category", ReceiptLocationCategory)
                .Parameters.AddWithValue("@Storage_Location_Short_Code", StorageLocationShortCode)
                .Parameters.AddWithValue("@Storage_Location_Code", StorageLocationCode)
                .Parameters.AddWithValue("@Storage_Location_Category", StorageLocationCategory)
                ' 1 or 0 for the Boolean, read back by Convert.ToBoolean in Load.
                If SupplyIndicator Then
                    .Parameters.AddWithValue("@Supply_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Supply_Indicator", 0)
                End If
                '   Contract Requirement for an Exhibition
                'CLD0144 - make Exhibition_Temporary_Import_Period be removalable
                If ExhibitionTemporaryImportPeriod = CalnoRixConstant.MinDate() Then  'CLD0159
                    .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period", System.DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period", ExhibitionTemporaryImportPeriod)
                End If
                ' A sentinel start date is stored as NULL, independently of the period.
                If ExhibitionTemporaryImportPeriodStart = CalnoRixConstant.MinDate() Then  'CLD0159
                    .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period_Start", System.DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period_Start", ExhibitionTemporaryImportPeriodStart)
                End If

                '   Contract Requirement for an Removal
                If RemovalStartDate = CalnoRixConstant.MinDate() Then  'CLD0159
                    .Parameters.AddWithValue("@Removal_Start_Date", System.DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Removal_Start_Date", RemovalStartDate)
                End If

                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' The current local time is stored, not sCargo.TimeStamp.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With
            cmdDatabase = Nothing
        Catch err As SqlClient.SqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(err)
            End If
            ' The transaction is left as it is. The error is then passed on, so the caller
            ' shows it once and rolls back instead of committing.
            TradEConnectDC.ErrorDatabase.LogException(err)
            Throw
        Catch e As Exception
            Throw e
        End Try
    End Sub
    '   Summary:    Saves a sqlite row.
    '   Parameters: Structure containing all values to be saved.
    '   Returns:    Nothing.        
    <CLSCompliantAttribute(False)> _
    Public Sub Save(ByVal tr As SQLite.SQLiteTransaction, ByVal sCargo As structCargo) Implements ICargo.Save
        ' Insert inside the caller's SQLite transaction. The caller commits or rolls back.
        Dim cmdDatabase As New SQLite.SQLiteCommand
        ' The setters run first, so only validated values are bound.
        JobNumber = sCargo.JobNumber
        CRNumber = sCargo.CRNumber
        UserID = sCargo.UserID
        CargoPackingType = sCargo.CargoPackingType
        ReleaseLocationShortCode = sCargo.ReleaseLocationShortCode
        ReleaseLocationCode = sCargo.ReleaseLocationCode
        ReleaseLocationNameAddress = sCargo.ReleaseLocationNameAddress
        ReleaseLocationCategory = sCargo.ReleaseLocationCategory
        ReceiptLocationShortCode = sCargo.ReceiptLocationShortCode
        ReceiptLocationCode = sCargo.ReceiptLocationCode
        ReceiptLocationNameAddress = sCargo.ReceiptLocationNameAddress
        ReceiptLocationCategory = sCargo.ReceiptLocationCategory
        StorageLocationShortCode = sCargo.StorageLocationShortCode
        StorageLocationCode = sCargo.StorageLocationCode
        StorageLocationCategory = sCargo.StorageLocationCategory
        SupplyIndicator = sCargo.SupplyIndicator
        ExhibitionTemporaryImportPeriod = sCargo.ExhibitionTemporaryImportPeriod
        ExhibitionTemporaryImportPeriodStart = sCargo.ExhibitionTemporaryImportPeriodStart
        RemovalStartDate = sCargo.RemovalStartDate
        CompleteIndicator = sCargo.CompleteIndicator
        TaskID = sCargo.TaskID
        TimeStamp = sCargo.TimeStamp

        '   Try
        Try
            With cmdDatabase
                .Connection = tr.Connection
                ' Setting Transaction ties the insert to tr, so a rollback by the caller
                ' removes it.
                .Transaction = tr
                .CommandText = "INSERT INTO TTEC_TED_CARGO " & _
                                    "( Job_Number, " & _
                                    "CR_Number, " & _
                                    "User_ID, " & _
                                    "Cargo_Packing_Type, " & _
                                    "Release_Location_Short_Code, " & _
                                    "Release_Location_Code, " & _
                                    "Release_Location_Name_Address, " & _
                                    "Release_Location_Category, " & _
                                    "Receipt_Location_Short_Code, " & _
                                    "Receipt_Location_Code, " & _
                                    "Receipt_Location_Name_Address, " & _
                                    "Receipt_Location_Category, " & _
                                    "Storage_Location_Short_Code, " & _
                                    "Storage_Location_Code, " & _
                                    "Storage_Location_Category, " & _
                                    "Supply_Indicator, " & _
                                    "Exhibition_Temporary_Import_Period, " & _
                                    "Exhibition_Temporary_Import_Period_Start, " & _
                                    "Removal_Start_Date, " & _
                                    "Complete_Indicator, " & _
                                    "Task_ID, " & _
                                    "Time_Stamp) " & _
                               "VALUES ( " & _
                                    "@Job_Number, " & _
                                    "@CR_Number, " & _
                                    "@User_ID, " & _
                                    "@Cargo_Packing_Type, " & _
                                    "@Release_Location_Short_Code, " & _
                                    "@Release_Location_Code, " & _
                                    "@Release_Location_Name_Address, " & _
                                    "@Release_Location_Category, " & _
                                    "@Receipt_Location_Short_Code, " & _
                                    "@Receipt_Location_Code, " & _
                                    "@Receipt_Location_Name_Address, " & _
                                    "@Receipt_Location_Category, " & _
                                    "@Storage_Location_Short_Code, " & _
                                    "@Storage_Location_Code, " & _
                                    "@Storage_Location_Category, " & _
                                    "@Supply_Indicator, " & _
                                    "@Exhibition_Temporary_Import_Period, " & _
                                    "@Exhibition_Temporary_Import_Period_Start, " & _
                                    "@Removal_Start_Date, " & _
                                    "@Complete_Indicator, " & _
                                    "@Task_ID, " & _
                                    "@Time_Stamp)"
                '   Set Parameters
                .Parameters.AddWithValue("@Job_Number", JobNumber)
                .Parameters.AddWithValue("@CR_Number", CRNumber)
                .Parameters.AddWithValue("@User_ID", UserID)
                .Parameters.AddWithValue("@Cargo_Packing_Type", CargoPackingType)
                .Parameters.AddWithValue("@Release_Location_Short_Code", ReleaseLocationShortCode)
                .Parameters.AddWithValue("@Release_Location_Code", ReleaseLocationCode)
                .Parameters.AddWithValue("@Release_Location_Name_Address", ReleaseLocationNameAddress)
                .Parameters.AddWithValue("@Release_Location_Category", ReleaseLocationCategory)
                .Parameters.AddWithValue("@Receipt_Location_Short_Code", ReceiptLocationShortCode)
                .Parameters.AddWithValue("@Receipt_Location_Code", ReceiptLocationCode)
                .Parameters.AddWithValue("@Receipt_Location_Name_Address", ReceiptLocationNameAddress)
                .Parameters.AddWithValue("@Receipt_Location_Category", ReceiptLocationCategory)
                .Parameters.AddWithValue("@Storage_Location_Short_Code", StorageLocationShortCode)
                .Parameters.AddWithValue("@Storage_Location_Code", StorageLocationCode)
                .Parameters.AddWithValue("@Storage_Location_Category", StorageLocationCategory)
                ' Integer 1 or 0, since SQLite has no separate Boolean type.
                If SupplyIndicator Then
                    .Parameters.AddWithValue("@Supply_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Supply_Indicator", 0)
                End If
                '   Contract Requirement for an Exhibition
                'CLD0144 - make Exhibition_Temporary_Import_Period be removalable
                If ExhibitionTemporaryImportPeriod = CalnoRixConstant.MinDate() Then  'CLD0159
                    .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period", System.DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period", ExhibitionTemporaryImportPeriod)
                End If
                ' A sentinel start date is stored as NULL.
                If ExhibitionTemporaryImportPeriodStart = CalnoRixConstant.MinDate() Then  'CLD0159
                    .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period_Start", System.DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period_Start", ExhibitionTemporaryImportPeriodStart)
                End If

                '   Contract Requirement for an Removal
                If RemovalStartDate = CalnoRixConstant.MinDate() Then  'CLD0159
                    .Parameters.AddWithValue("@Removal_Start_Date", System.DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Removal_Start_Date", RemovalStartDate)
                End If

                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' The current local time is stored rather than the TimeStamp property.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                .ExecuteNonQuery()
            End With
            cmdDatabase = Nothing
        Catch err As SQLite.SQLiteException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(err)
            End If
            ' The SQLite error is logged and passed on, so the caller shows it once and rolls
            ' back instead of committing.
            TradEConnectDC.ErrorDatabase.LogException(err)
            Throw
        Catch e As Exception
            Throw e
        End Try
    End Sub
    '   Summary:    Updates a structure.
    '   Parameters: Structure containing all values to be saved.
    '   Returns:    Nothing.
    Public Sub Update( _
    ByVal sCargo As structCargo, _
    ByRef strJobNumber As String, _
    ByRef strCRNumber As String, _
    ByRef strUserID As String) _
    Implements ICargo.Update

        ' Updates the row found by strJobNumber, strCRNumber and strUserID in place. The three
        ' arguments are ByRef but are only read, never assigned. If no row matches, nothing is
        ' changed and nothing is reported, because the affected-row count from ExecuteNonQuery
        ' is discarded.
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType()
        ' The setters validate even the key fields from sCargo, although the statement below
        ' takes its key from the arguments.
        JobNumber = sCargo.JobNumber
        CRNumber = sCargo.CRNumber
        UserID = sCargo.UserID
        CargoPackingType = sCargo.CargoPackingType
        ReleaseLocationShortCode = sCargo.ReleaseLocationShortCode
        ReleaseLocationCode = sCargo.ReleaseLocationCode
        ReleaseLocationNameAddress = sCargo.ReleaseLocationNameAddress
        ReleaseLocationCategory = sCargo.ReleaseLocationCategory
        ReceiptLocationShortCode = sCargo.ReceiptLocationShortCode
        ReceiptLocationCode = sCargo.ReceiptLocationCode
        ReceiptLocationNameAddress = sCargo.ReceiptLocationNameAddress
        ReceiptLocationCategory = sCargo.ReceiptLocationCategory
        StorageLocationShortCode = sCargo.StorageLocationShortCode
        StorageLocationCode = sCargo.StorageLocationCode
        StorageLocationCategory = sCargo.StorageLocationCategory
        SupplyIndicator = sCargo.SupplyIndicator
        ExhibitionTemporaryImportPeriod = sCargo.ExhibitionTemporaryImportPeriod
        ExhibitionTemporaryImportPeriodStart = sCargo.ExhibitionTemporaryImportPeriodStart
        RemovalStartDate = sCargo.RemovalStartDate
        CompleteIndicator = sCargo.CompleteIndicator
        TaskID = sCargo.TaskID
        TimeStamp = sCargo.TimeStamp

        Select Case strDatabaseType
            Case "MySQL"
                '   If the dates are Min Date, then make them null.
                '   If it is an Exhibition then a valid data is needed.
                '   Create Connection                
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnDatabase As New MySql.Data.MySqlClient.MySqlConnection(strConnString)
                '   Create Command and Data Adapter
                Dim cmdDatabase As New MySql.Data.MySqlClient.MySqlCommand
                '   Try
                Try
                    cnnDatabase.Open()
                    With cmdDatabase
                        .Connection = cnnDatabase
                        .CommandTimeout = 120
                        ' Every non-key column is overwritten, so a caller that changes one
                        ' field must still pass the full current structure.
                        .CommandText = "UPDATE TTEC_TED_CARGO " & _
                                         "SET Cargo_Packing_Type = ?Cargo_Packing_Type, " & _
                                        "Release_Location_Short_Code = ?Release_Location_Short_Code, " & _
                                        "Release_Location_Code = ?Release_Location_Code, " & _
                                        "Release_Location_Name_Address = ?Release_Location_Name_Address, " & _
                                        "Release_Location_Category = ?Release_Location_Category, " & _
                                        "Receipt_Location_Short_Code = ?Receipt_Location_Short_Code, " & _
                                        "Receipt_Location_Code = ?Receipt_Location_Code, " & _
                                        "Receipt_Location_Name_Address = ?Receipt_Location_Name_Address, " & _
                                        "Receipt_Location_Category = ?Receipt_Location_Category, " & _
                                        "Storage_Location_Short_Code = ?Storage_Location_Short_Code, " & _
                                        "Storage_Location_Code = ?Storage_Location_Code, " & _
                                        "Storage_Location_Category = ?Storage_Location_Category, " & _
                                        "Supply_Indicator = ?Supply_Indicator, " & _
                                        "Exhibition_Temporary_Import_Period = ?Exhibition_Temporary_Import_Period, " & _
                                        "Removal_Start_Date = ?Removal_Start_Date, " & _
                                        "Complete_Indicator = ?Complete_Indicator, " & _
                                        "Task_ID = ?Task_ID, " & _
                                        "Time_Stamp = ?Time_Stamp " & _
                                    "WHERE (Job_Number = ?Job_Number AND " & _
                                        "CR_Number = ?CR_Number AND " & _
                                        "User_ID = ?User_ID)"
                        .Parameters.Add("?Cargo_Packing_Type", CargoPackingType)
                        .Parameters.Add("?Release_Location_Short_Code", ReleaseLocationShortCode)
                        .Parameters.Add("?Release_Location_Code", ReleaseLocationCode)
                        .Parameters.Add("?Release_Location_Name_Address", ReleaseLocationNameAddress)
                        .Parameters.Add("?Release_Location_Category", ReleaseLocationCategory)
                        .Parameters.Add("?Receipt_Location_Short_Code", ReceiptLocationShortCode)
                        .Parameters.Add("?Receipt_Location_Code", ReceiptLocationCode)
                        .Parameters.Add("?Receipt_Location_Name_Address", ReceiptLocationNameAddress)
                        .Parameters.Add("?Receipt_Location_Category", ReceiptLocationCategory)
                        .Parameters.Add("?Storage_Location_Short_Code", StorageLocationShortCode)
                        .Parameters.Add("?Storage_Location_Code", StorageLocationCode)
                        .Parameters.Add("?Storage_Location_Category", StorageLocationCategory)
                        ' 1 or 0, matching the other save paths.
                        If SupplyIndicator Then
                            .Parameters.Add("?Supply_Indicator", 1)
                        Else
                            .Parameters.Add("?Supply_Indicator", 0)
                        End If

                        '   Contract Requirement for an Exhibition Temporary Import
                        'CLD0144 - make Exhibition_Temporary_Import_Period be removalable
                        If ExhibitionTemporaryImportPeriod = CalnoRixConstant.MinDate() Then   'CLD0159
                            .Parameters.Add("?Exhibition_Temporary_Import_Period", System.DBNull.Value)
                        Else
                            .Parameters.Add("?Exhibition_Temporary_Import_Period", ExhibitionTemporaryImportPeriod)
                        End If

                        '   Contract Requirement for Removal
                        If RemovalStartDate = CalnoRixConstant.MinDate() Then   'CLD0159
                            .Parameters.Add("?Removal_Start_Date", System.DBNull.Value)
                        Else
                            .Parameters.Add("?Removal_Start_Date", RemovalStartDate)
                        End If

                        If CompleteIndicator Then
                            .Parameters.Add("?Complete_Indicator", 1)
                        Else
                            .Parameters.Add("?Complete_Indicator", 0)
                        End If
                        .Parameters.Add("?Task_ID", TaskID)
                        ' Time_Stamp is always written as the local time at execution, not the
                        ' TimeStamp property copied from sCargo above. A TimeStamp value
                        ' supplied by the caller never reaches the database through this
                        ' method.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        ' The WHERE key comes from the three arguments, not from sCargo. The
                        ' SET list leaves Job_Number, CR_Number and User_ID untouched, so the
                        ' key fields in sCargo are validated by the setters but never written.
                        .Parameters.Add("?Job_Number", strJobNumber)
                        .Parameters.Add("?CR_Number", strCRNumber)
                        .Parameters.Add("?User_ID", strUserID)


                        ' The affected-row count is discarded, so an update of a missing key
                        ' passes silently.
                        .ExecuteNonQuery()
                    End With
                    cmdDatabase = Nothing
                    cnnDatabase.Close()
                Catch err As MySql.Data.MySqlClient.MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(err)
                Catch e As Exception
                    Throw e
                Finally
                    cnnDatabase.Close()
                End Try

            Case "SQLEXPRESS"
                '   If the dates are Min Date, then make them null.
                '   If it is an Exhibition then a valid data is needed.
                '   Create Connection                
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnDatabase As New SqlClient.SqlConnection(strConnString)
                '   Create Command and Data Adapter
                Dim cmdDatabase As New SqlClient.SqlCommand
                '   Try
                Try
                    cnnDatabase.Open()
                    With cmdDatabase
                        .Connection = cnnDatabase
                        .CommandTimeout = 120
                        ' Overwrites all non-key columns of the row selected by the three
                        ' arguments.
                        .CommandText = "UPDATE TTEC_TED_CARGO " & _
                                            "SET Cargo_Packing_Type = @Cargo_Packing_Type, " & _
                                            "Release_Location_Short_Code = @Release_Location_Short_Code, " & _
                                            "Release_Location_Code = @Release_Location_Code, " & _
                                            "Release_Location_Name_Address = @Release_Location_Name_Address, " & _
                                            "Release_Location_Category = @Release_Location_Category, " & _
                                            "Receipt_Location_Short_Code = @Receipt_Location_Short_Code, " & _
                                            "Receipt_Location_Code = @Receipt_Location_Code, " & _
                                            "Receipt_Location_Name_Address = @Receipt_Location_Name_Address, " & _
                                            "Receipt_Location_Category = @Receipt_Location_Category, " & _
                                            "Storage_Location_Short_Code = @Storage_Location_Short_Code, " & _
                                            "Storage_Location_Code = @Storage_Location_Code, " & _
                                            "Storage_Location_Category = @Storage_Location_Category, " & _
                                            "Supply_Indicator = @Supply_Indicator, " & _
                                            "Exhibition_Temporary_Import_Period = @Exhibition_Temporary_Import_Period, " & _
                                            "Exhibition_Temporary_Import_Period_Start = @Exhibition_Temporary_Import_Period_Start, " & _
                                            "Removal_Start_Date = @Removal_Start_Date, " & _
                                            "Complete_Indicator = @Complete_Indicator, " & _
                                            "Task_ID = @Task_ID, " & _
                                            "Time_Stamp = @Time_Stamp " & _
                                        "WHERE (Job_Number = @Job_Number AND " & _
                                            "CR_Number = @CR_Number AND " & _
                                            "User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Cargo_Packing_Type", CargoPackingType)
                        .Parameters.AddWithValue("@Release_Location_Short_Code", ReleaseLocationShortCode)
                        .Parameters.AddWithValue("@Release_Location_Code", ReleaseLocationCode)
                        .Parameters.AddWithValue("@Release_Location_Name_Address", ReleaseLocationNameAddress)
                        .Parameters.AddWithValue("@Release_Location_Category", ReleaseLocationCategory)
                        .Parameters.AddWithValue("@Receipt_Location_Short_Code", ReceiptLocationShortCode)
                        .Parameters.AddWithValue("@Receipt_Location_Code", ReceiptLocationCode)
                        .Parameters.AddWithValue("@Receipt_Location_Name_Address", ReceiptLocationNameAddress)
                        .Parameters.AddWithValue("@Receipt_Location_Category", ReceiptLocationCategory)
                        .Parameters.AddWithValue("@Storage_Location_Short_Code", StorageLocationShortCode)
                        .Parameters.AddWithValue("@Storage_Location_Code", StorageLocationCode)
                        .Parameters.AddWithValue("@Storage_Location_Category", StorageLocationCategory)
                        ' 1 or 0, matching the other save paths.
                        If SupplyIndicator Then
                            .Parameters.AddWithValue("@Supply_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Supply_Indicator", 0)
                        End If

                        '   Contract Requirement for an Exhibition
                        'CLD0144 - make Exhibition_Temporary_Import_Period be removalable
                        If ExhibitionTemporaryImportPeriod = CalnoRixConstant.MinDate() Then   'CLD0159
                            .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period", System.DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period", ExhibitionTemporaryImportPeriod)
                        End If
                        ' A sentinel clears the stored start date to NULL.
                        If ExhibitionTemporaryImportPeriodStart = CalnoRixConstant.MinDate() Then   'CLD0159
                            .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period_Start", System.DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period_Start", ExhibitionTemporaryImportPeriodStart)
                        End If

                        '   Contract Requirement for a Removal
                        If RemovalStartDate = CalnoRixConstant.MinDate() Then   'CLD0159
                            .Parameters.AddWithValue("@Removal_Start_Date", System.DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Removal_Start_Date", RemovalStartDate)
                        End If

                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        ' The current local time replaces the stored Time_Stamp on every
                        ' update.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        ' The key values come from the arguments, so the row can be addressed
                        ' even when sCargo carries different key values.
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    cmdDatabase = Nothing
                    cnnDatabase.Close()
                Catch err As SqlClient.SqlException
                    mstrErrorMessage = ""
                    ' The user message is looked up by SQL Server error number. A blank result
                    ' uses the generic text.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", err.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("Cargo - Database SQL General Error.  Error has been logged.", "Update Cargo")
                    Else
                        MessageBox.Show("Cargo - " & mstrErrorMessage, "Update Cargo")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(err)
                Catch e As Exception
                    Throw e
                Finally
                    cnnDatabase.Close()
                End Try
            Case "SQLite"
                '   If the dates are Min Date, then make them null.
                '   If it is an Exhibition then a valid data is needed.
                '   Create Connection                
                Dim strConnString As String = CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnDatabase As New SQLite.SQLiteConnection(strConnString)
                '   Create Command and Data Adapter
                Dim cmdDatabase As New SQLite.SQLiteCommand
                '   Try
                Try
                    cnnDatabase.Open()
                    With cmdDatabase
                        .Connection = cnnDatabase
                        .CommandTimeout = 120
                        ' Overwrites every non-key column of the selected row.
                        .CommandText = "UPDATE TTEC_TED_CARGO " & _
                                            "SET Cargo_Packing_Type = @Cargo_Packing_Type, " & _
                                            "Release_Location_Short_Code = @Release_Location_Short_Code, " & _
                                            "Release_Location_Code = @Release_Location_Code, " & _
                                            "Release_Location_Name_Address = @Release_Location_Name_Address, " & _
                                            "Release_Location_Category = @Release_Location_Category, " & _
                                            "Receipt_Location_Short_Code = @Receipt_Location_Short_Code, " & _
                                            "Receipt_Location_Code = @Receipt_Location_Code, " & _
                                            "Receipt_Location_Name_Address = @Receipt_Location_Name_Address, " & _
                                            "Receipt_Location_Category = @Receipt_Location_Category, " & _
                                            "Storage_Location_Short_Code = @Storage_Location_Short_Code, " & _
                                            "Storage_Location_Code = @Storage_Location_Code, " & _
                                            "Storage_Location_Category = @Storage_Location_Category, " & _
                                            "Supply_Indicator = @Supply_Indicator, " & _
                                            "Exhibition_Temporary_Import_Period = @Exhibition_Temporary_Import_Period, " & _
                                            "Exhibition_Temporary_Import_Period_Start = @Exhibition_Temporary_Import_Period_Start, " & _
                                            "Removal_Start_Date = @Removal_Start_Date, " & _
                                            "Complete_Indicator = @Complete_Indicator, " & _
                                            "Task_ID = @Task_ID, " & _
                                            "Time_Stamp = @Time_Stamp " & _
                                        "WHERE (Job_Number = @Job_Number AND " & _
                                            "CR_Number = @CR_Number AND " & _
                                            "User_ID = @User_ID)"
                        .Parameters.AddWithValue("@Cargo_Packing_Type", CargoPackingType)
                        .Parameters.AddWithValue("@Release_Location_Short_Code", ReleaseLocationShortCode)
                        .Parameters.AddWithValue("@Release_Location_Code", ReleaseLocationCode)
                        .Parameters.AddWithValue("@Release_Location_Name_Address", ReleaseLocationNameAddress)
                        .Parameters.AddWithValue("@Release_Location_Category", ReleaseLocationCategory)
                        .Parameters.AddWithValue("@Receipt_Location_Short_Code", ReceiptLocationShortCode)
                        .Parameters.AddWithValue("@Receipt_Location_Code", ReceiptLocationCode)
                        .Parameters.AddWithValue("@Receipt_Location_Name_Address", ReceiptLocationNameAddress)
                        .Parameters.AddWithValue("@Receipt_Location_Category", ReceiptLocationCategory)
                        .Parameters.AddWithValue("@Storage_Location_Short_Code", StorageLocationShortCode)
                        .Parameters.AddWithValue("@Storage_Location_Code", StorageLocationCode)
                        .Parameters.AddWithValue("@Storage_Location_Category", StorageLocationCategory)
                        ' 1 or 0, since SQLite stores these as integers.
                        If SupplyIndicator Then
                            .Parameters.AddWithValue("@Supply_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Supply_Indicator", 0)
                        End If

                        '   Contract Requirement for an Exhibition
                        'CLD0144 - make Exhibition_Temporary_Import_Period be removalable
                        If ExhibitionTemporaryImportPeriod = CalnoRixConstant.MinDate() Then   'CLD0159
                            .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period", System.DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period", ExhibitionTemporaryImportPeriod)
                        End If
                        ' A sentinel clears the start date to NULL.
                        If ExhibitionTemporaryImportPeriodStart = CalnoRixConstant.MinDate() Then   'CLD0159
                            .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period_Start", System.DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period_Start", ExhibitionTemporaryImportPeriodStart)
                        End If

                        '   Contract Requirement for a Removal
                        If RemovalStartDate = CalnoRixConstant.MinDate() Then   'CLD0159
                            .Parameters.AddWithValue("@Removal_Start_Date", System.DBNull.Value)
                        Else
                            .Parameters.AddWithValue("@Removal_Start_Date", RemovalStartDate)
                        End If

                        If CompleteIndicator Then
                            .Parameters.AddWithValue("@Complete_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Complete_Indicator", 0)
                        End If
                        .Parameters.AddWithValue("@Task_ID", TaskID)
                        ' Every update stamps the current local time.
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        ' The row is addressed by the arguments, not by sCargo's key fields.
                        .Parameters.AddWithValue("@Job_Number", strJobNumber)
                        .Parameters.AddWithValue("@CR_Number", strCRNumber)
                        .Parameters.AddWithValue("@User_ID", strUserID)
                        .ExecuteNonQuery()
                    End With
                    cmdDatabase = Nothing
                    cnnDatabase.Close()
                Catch err As SQLite.SQLiteException
                    ' The SQLite message is shown directly to the user. Logging follows after
                    ' the dialog closes.
                    MessageBox.Show("Cargo - " & err.Message, "Update Cargo")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(err)
                    End If
                    TradEConnectDC.ErrorDatabase.LogException(err)
                Catch e As Exception
                    Throw e
                Finally
                    cnnDatabase.Close()
                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select
    End Sub
    '   Summary:    Updates a mysql row.
    '   Parameters: Structure containing all values to be saved.
    '   Returns:    Nothing.
    <CLSCompliantAttribute(False)> _
    Public Sub Update(ByVal tr As MySql.Data.MySqlClient.MySqlTransaction, ByVal sCargo As structCargo, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements ICargo.Update
        ' Update inside the caller's MySQL transaction. Nothing here commits, rolls back or
        ' closes the connection.
        Dim cmdDatabase As New MySql.Data.MySqlClient.MySqlCommand

        ' The setters run first, so the bound values are the validated ones.
        JobNumber = sCargo.JobNumber
        CRNumber = sCargo.CRNumber
        UserID = sCargo.UserID
        CargoPackingType = sCargo.CargoPackingType
        ReleaseLocationShortCode = sCargo.ReleaseLocationShortCode
        ReleaseLocationCode = sCargo.ReleaseLocationCode
        ReleaseLocationNameAddress = sCargo.ReleaseLocationNameAddress
        ReleaseLocationCategory = sCargo.ReleaseLocationCategory
        ReceiptLocationShortCode = sCargo.ReceiptLocationShortCode
        ReceiptLocationCode = sCargo.ReceiptLocationCode
        ReceiptLocationNameAddress = sCargo.ReceiptLocationNameAddress
        ReceiptLocationCategory = sCargo.ReceiptLocationCategory
        StorageLocationShortCode = sCargo.StorageLocationShortCode
        StorageLocationCode = sCargo.StorageLocationCode
        StorageLocationCategory = sCargo.StorageLocationCategory
        SupplyIndicator = sCargo.SupplyIndicator
        ExhibitionTemporaryImportPeriod = sCargo.ExhibitionTemporaryImportPeriod
        ExhibitionTemporaryImportPeriodStart = sCargo.ExhibitionTemporaryImportPeriodStart
        RemovalStartDate = sCargo.RemovalStartDate
        CompleteIndicator = sCargo.CompleteIndicator
        TaskID = sCargo.TaskID
        TimeStamp = sCargo.TimeStamp

        '   Try
        Try
            With cmdDatabase
                ' The command uses the transaction's connection, which must already be open.
                .Connection = tr.Connection
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_CARGO " & _
                                 "SET Cargo_Packing_Type = ?Cargo_Packing_Type, " & _
                                    "Release_Location_Short_Code = ?Release_Location_Short_Code, " & _
                                    "Release_Location_Code = ?Release_Location_Code, " & _
                                    "Release_Location_Name_Address = ?Release_Location_Name_Address, " & _
                                    "Release_Location_Category = ?Release_Location_Category, " & _
                                    "Receipt_Location_Short_Code = ?Receipt_Location_Short_Code, " & _
                                    "Receipt_Location_Code = ?Receipt_Location_Code, " & _
                                    "Receipt_Location_Name_Address = ?Receipt_Location_Name_Address, " & _
                                    "Receipt_Location_Category = ?Receipt_Location_Category, " & _
                                    "Storage_Location_Short_Code = ?Storage_Location_Short_Code, " & _
                                    "Storage_Location_Code = ?Storage_Location_Code, " & _
                                    "Storage_Location_Category = ?Storage_Location_Category, " & _
                                    "Supply_Indicator = ?Supply_Indicator, " & _
                                    "Exhibition_Temporary_Import_Period = ?Exhibition_Temporary_Import_Period, " & _
                                    "Removal_Start_Date = ?Removal_Start_Date, " & _
                                    "Complete_Indicator = ?Complete_Indicator, " & _
                                    "Task_ID = ?Task_ID, " & _
                                    "Time_Stamp = ?Time_Stamp " & _
                                "WHERE (Job_Number = ?Job_Number AND " & _
                                    "CR_Number = ?CR_Number AND " & _
                                    "User_ID = ?User_ID)"
                .Parameters.Add("?Cargo_Packing_Type", CargoPackingType)
                .Parameters.Add("?Release_Location_Short_Code", ReleaseLocationShortCode)
                .Parameters.Add("?Release_Location_Code", ReleaseLocationCode)
                .Parameters.Add("?Release_Location_Name_Address", ReleaseLocationNameAddress)
                .Parameters.Add("?Release_Location_Category", ReleaseLocationCategory)
                .Parameters.Add("?Receipt_Location_Short_Code", ReceiptLocationShortCode)
                .Parameters.Add("?Receipt_Location_Code", ReceiptLocationCode)
                .Parameters.Add("?Receipt_Location_Name_Address", ReceiptLocationNameAddress)
                .Parameters.Add("?Receipt_Location_Category", ReceiptLocationCategory)
                .Parameters.Add("?Storage_Location_Short_Code", StorageLocationShortCode)
                .Parameters.Add("?Storage_Location_Code", StorageLocationCode)
                .Parameters.Add("?Storage_Location_Category", StorageLocationCategory)
                ' 1 or 0 for the Boolean.
                If SupplyIndicator Then
                    .Parameters.Add("?Supply_Indicator", 1)
                Else
                    .Parameters.Add("?Supply_Indicator", 0)
                End If

                '   Contract Requirement for an Exhibition
                'CLD0144 - make Exhibition_Temporary_Import_Period be removalable
                If ExhibitionTemporaryImportPeriod = CalnoRixConstant.MinDate() Then   'CLD0159
                    .Parameters.Add("?Exhibition_Temporary_Import_Period", System.DBNull.Value)
                Else
                    .Parameters.Add("?Exhibition_Temporary_Import_Period", ExhibitionTemporaryImportPeriod)
                End If

                '   Contract Requirement for a Removal
                '   Can be null.
                If RemovalStartDate = CalnoRixConstant.MinDate() Then   'CLD0159
                    .Parameters.Add("?Removal_Start_Date", System.DBNull.Value)
                Else
                    .Parameters.Add("?Removal_Start_Date", RemovalStartDate)
                End If

                If CompleteIndicator Then
                    .Parameters.Add("?Complete_Indicator", 1)
                Else
                    .Parameters.Add("?Complete_Indicator", 0)
                End If
                .Parameters.Add("?Task_ID", TaskID)
                ' The current local time is stored on every update.
                .Parameters.Add("?Time_Stamp", Date.Now)
                ' The row is selected by the ByRef arguments, which this method only reads.
                .Parameters.Add("?Job_Number", strJobNumber)
                .Parameters.Add("?CR_Number", strCRNumber)
                .Parameters.Add("?User_ID", strUserID)
                ' Runs within tr. The change becomes visible to others only when the caller
                ' commits.
                .ExecuteNonQuery()
            End With
            cmdDatabase = Nothing
        Catch err As MySql.Data.MySqlClient.MySqlException
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(err)
            End If
            TradEConnectDC.ErrorDatabase.LogException(err)
        Catch e As Exception
            Throw e
        End Try
    End Sub
    '   Summary:    Updates a sql row.
    '   Parameters: Structure containing all values to be saved.
    '   Returns:    Nothing.
    <CLSCompliantAttribute(False)> _
    Public Sub Update(ByVal tr As SqlClient.SqlTransaction, ByVal sCargo As structCargo, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements ICargo.Update
        ' Update inside the caller's SqlClient transaction. The caller keeps control of commit
        ' and rollback.
        Dim cmdDatabase As New SqlClient.SqlCommand
        ' The setters run before binding, so the rejected values are not the ones sent.
        JobNumber = sCargo.JobNumber
        CRNumber = sCargo.CRNumber
        UserID = sCargo.UserID
        CargoPackingType = sCargo.CargoPackingType
        ReleaseLocationShortCode = sCargo.ReleaseLocationShortCode
        ReleaseLocationCode = sCargo.ReleaseLocationCode
        ReleaseLocationNameAddress = sCargo.ReleaseLocationNameAddress
        ReleaseLocationCategory = sCargo.ReleaseLocationCategory
        ReceiptLocationShortCode = sCargo.ReceiptLocationShortCode
        ReceiptLocationCode = sCargo.ReceiptLocationCode
        ReceiptLocationNameAddress = sCargo.ReceiptLocationNameAddress
        ReceiptLocationCategory = sCargo.ReceiptLocationCategory
        StorageLocationShortCode = sCargo.StorageLocationShortCode
        StorageLocationCode = sCargo.StorageLocationCode
        StorageLocationCategory = sCargo.StorageLocationCategory
        SupplyIndicator = sCargo.SupplyIndicator
        ExhibitionTemporaryImportPeriod = sCargo.ExhibitionTemporaryImportPeriod
        ExhibitionTemporaryImportPeriodStart = sCargo.ExhibitionTemporaryImportPeriodStart
        RemovalStartDate = sCargo.RemovalStartDate
        CompleteIndicator = sCargo.CompleteIndicator
        TaskID = sCargo.TaskID
        TimeStamp = sCargo.TimeStamp

        '   Try
        Try
            With cmdDatabase
                .Connection = tr.Connection
                ' SqlClient requires this Transaction assignment on a connection with a
                ' pending transaction.
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_CARGO " & _
                                    "SET Cargo_Packing_Type = @Cargo_Packing_Type, " & _
                                        "Release_Location_Short_Code = @Release_Location_Short_Code, " & _
                                        "Release_Location_Code = @Release_Location_Code, " & _
                                        "Release_Location_Name_Address = @Release_Location_Name_Address, " & _
                                        "Release_Location_Category = @Release_Location_Category, " & _
                                        "Receipt_Location_Short_Code = @Receipt_Location_Short_Code, " & _
                                        "Receipt_Location_Code = @Receipt_Location_Code, " & _
                                        "Receipt_Location_Name_Address = @Receipt_Location_Name_Address, " & _
                                        "Receipt_Location_Category = @Receipt_Location_Category, " & _
                                        "Storage_Location_Short_Code = @Storage_Location_Short_Code, " & _
                                        "Storage_Location_Code = @Storage_Location_Code, " & _
                                        "Storage_Location_Category = @Storage_Location_Category, " & _
                                        "Supply_Indicator = @Supply_Indicator, " & _
                                        "Exhibition_Temporary_Import_Period = @Exhibition_Temporary_Import_Period, " & _
                                        "Exhibition_Temporary_Import_Period_Start = @Exhibition_Temporary_Import_Period_Start, " & _
                                        "Removal_Start_Date = @Removal_Start_Date, " & _
                                        "Complete_Indicator = @Complete_Indicator, " & _
                                        "Task_ID = @Task_ID, " & _
                                        "Time_Stamp = @Time_Stamp " & _
                                    "WHERE (Job_Number = @Job_Number AND " & _
                                        "CR_Number = @CR_Number AND " & _
                                        "User_ID = @User_ID)"
                .Parameters.AddWithValue("@Cargo_Packing_Type", CargoPackingType)
                .Parameters.AddWithValue("@Release_Location_Short_Code", ReleaseLocationShortCode)
                .Parameters.AddWithValue("@Release_Location_Code", ReleaseLocationCode)
                .Parameters.AddWithValue("@Release_Location_Name_Address", ReleaseLocationNameAddress)
                .Parameters.AddWithValue("@Release_Location_Category", ReleaseLocationCategory)
                .Parameters.AddWithValue("@Receipt_Location_Short_Code", ReceiptLocationShortCode)
                .Parameters.AddWithValue("@Receipt_Location_Code", ReceiptLocationCode)
                .Parameters.AddWithValue("@Receipt_Location_Name_Address", ReceiptLocationNameAddress)
                .Parameters.AddWithValue("@Receipt_Location_Category", ReceiptLocationCategory)
                .Parameters.AddWithValue("@Storage_Location_Short_Code", StorageLocationShortCode)
                .Parameters.AddWithValue("@Storage_Location_Code", StorageLocationCode)
                .Parameters.AddWithValue("@Storage_Location_Category", StorageLocationCategory)
                ' 1 or 0 for the Boolean.
                If SupplyIndicator Then
                    .Parameters.AddWithValue("@Supply_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Supply_Indicator", 0)
                End If
                '   Contract Requirement for an Exhibition
                'CLD0144 - make Exhibition_Temporary_Import_Period be removalable
                If ExhibitionTemporaryImportPeriod = CalnoRixConstant.MinDate() Then   'CLD0159
                    .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period", System.DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period", ExhibitionTemporaryImportPeriod)
                End If
                ' A sentinel start date clears the column to NULL.
                If ExhibitionTemporaryImportPeriodStart = CalnoRixConstant.MinDate() Then   'CLD0159
                    .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period_Start", System.DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period_Start", ExhibitionTemporaryImportPeriodStart)
                End If

                '   Contract Requirement for a Removal
                If RemovalStartDate = CalnoRixConstant.MinDate() Then   'CLD0159
                    .Parameters.AddWithValue("@Removal_Start_Date", System.DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Removal_Start_Date", RemovalStartDate)
                End If

                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' The current local time is stored rather than sCargo.TimeStamp.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                ' The key comes from the arguments. The SET list never changes key columns.
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmdDatabase = Nothing
        Catch err As SqlClient.SqlException
            mstrErrorMessage = ""
            ' The message is looked up by SQL Server error number. The transaction is left to
            ' the caller.
            mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", err.Number.ToString)
            If Len(mstrErrorMessage.Trim) = 0 Then
                MessageBox.Show("Cargo - Database SQL General Error.  Error has been logged.", "Update Cargo")
            Else
                MessageBox.Show("Cargo - " & mstrErrorMessage, "Update Cargo")
            End If
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(err)
            End If
            TradEConnectDC.ErrorDatabase.LogException(err)
        Catch e As Exception
            Throw e
        End Try
    End Sub
    '   Summary:    Updates a sqlite row.
    '   Parameters: Structure containing all values to be saved.
    '   Returns:    Nothing.
    <CLSCompliantAttribute(False)> _
    Public Sub Update(ByVal tr As SQLite.SQLiteTransaction, ByVal sCargo As structCargo, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String) Implements ICargo.Update
        ' Update inside the caller's SQLite transaction. Commit and rollback stay with the
        ' caller.
        Dim cmdDatabase As New SQLite.SQLiteCommand
        ' The setters run first, so only validated values are bound.
        JobNumber = sCargo.JobNumber
        CRNumber = sCargo.CRNumber
        UserID = sCargo.UserID
        CargoPackingType = sCargo.CargoPackingType
        ReleaseLocationShortCode = sCargo.ReleaseLocationShortCode
        ReleaseLocationCode = sCargo.ReleaseLocationCode
        ReleaseLocationNameAddress = sCargo.ReleaseLocationNameAddress
        ReleaseLocationCategory = sCargo.ReleaseLocationCategory
        ReceiptLocationShortCode = sCargo.ReceiptLocationShortCode
        ReceiptLocationCode = sCargo.ReceiptLocationCode
        ReceiptLocationNameAddress = sCargo.ReceiptLocationNameAddress
        ReceiptLocationCategory = sCargo.ReceiptLocationCategory
        StorageLocationShortCode = sCargo.StorageLocationShortCode
        StorageLocationCode = sCargo.StorageLocationCode
        StorageLocationCategory = sCargo.StorageLocationCategory
        SupplyIndicator = sCargo.SupplyIndicator
        ExhibitionTemporaryImportPeriod = sCargo.ExhibitionTemporaryImportPeriod
        ExhibitionTemporaryImportPeriodStart = sCargo.ExhibitionTemporaryImportPeriodStart
        RemovalStartDate = sCargo.RemovalStartDate
        CompleteIndicator = sCargo.CompleteIndicator
        TaskID = sCargo.TaskID
        TimeStamp = sCargo.TimeStamp

        '   Try
        Try
            With cmdDatabase
                .Connection = tr.Connection
                ' Setting Transaction ties the update to tr, so the caller's rollback undoes
                ' it.
                .Transaction = tr
                .CommandText = "UPDATE TTEC_TED_CARGO " & _
                                    "SET Cargo_Packing_Type = @Cargo_Packing_Type, " & _
                                        "Release_Location_Short_Code = @Release_Location_Short_Code, " & _
                                        "Release_Location_Code = @Release_Location_Code, " & _
                                        "Release_Location_Name_Address = @Release_Location_Name_Address, " & _
                                        "Release_Location_Category = @Release_Location_Category, " & _
                                        "Receipt_Location_Short_Code = @Receipt_Location_Short_Code, " & _
                                        "Receipt_Location_Code = @Receipt_Location_Code, " & _
                                        "Receipt_Location_Name_Address = @Receipt_Location_Name_Address, " & _
                                        "Receipt_Location_Category = @Receipt_Location_Category, " & _
                                        "Storage_Location_Short_Code = @Storage_Location_Short_Code, " & _
                                        "Storage_Location_Code = @Storage_Location_Code, " & _
                                        "Storage_Location_Category = @Storage_Location_Category, " & _
                                        "Supply_Indicator = @Supply_Indicator, " & _
                                        "Exhibition_Temporary_Import_Period = @Exhibition_Temporary_Import_Period, " & _
                                        "Exhibition_Temporary_Import_Period_Start = @Exhibition_Temporary_Import_Period_Start, " & _
                                        "Removal_Start_Date = @Removal_Start_Date, " & _
                                        "Complete_Indicator = @Complete_Indicator, " & _
                                        "Task_ID = @Task_ID, " & _
                                        "Time_Stamp = @Time_Stamp " & _
                                    "WHERE (Job_Number = @Job_Number AND " & _
                                        "CR_Number = @CR_Number AND " & _
                                        "User_ID = @User_ID)"
                .Parameters.AddWithValue("@Cargo_Packing_Type", CargoPackingType)
                .Parameters.AddWithValue("@Release_Location_Short_Code", ReleaseLocationShortCode)
                .Parameters.AddWithValue("@Release_Location_Code", ReleaseLocationCode)
                .Parameters.AddWithValue("@Release_Location_Name_Address", ReleaseLocationNameAddress)
                .Parameters.AddWithValue("@Release_Location_Category", ReleaseLocationCategory)
                .Parameters.AddWithValue("@Receipt_Location_Short_Code", ReceiptLocationShortCode)
                .Parameters.AddWithValue("@Receipt_Location_Code", ReceiptLocationCode)
                .Parameters.AddWithValue("@Receipt_Location_Name_Address", ReceiptLocationNameAddress)
                .Parameters.AddWithValue("@Receipt_Location_Category", ReceiptLocationCategory)
                .Parameters.AddWithValue("@Storage_Location_Short_Code", StorageLocationShortCode)
                .Parameters.AddWithValue("@Storage_Location_Code", StorageLocationCode)
                .Parameters.AddWithValue("@Storage_Location_Category", StorageLocationCategory)
                ' Integer 1 or 0 for the Boolean.
                If SupplyIndicator Then
                    .Parameters.AddWithValue("@Supply_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Supply_Indicator", 0)
                End If
                '   Contract Requirement for an Exhibition
                'CLD0144 - make Exhibition_Temporary_Import_Period be removalable
                If ExhibitionTemporaryImportPeriod = CalnoRixConstant.MinDate() Then   'CLD0159
                    .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period", System.DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period", ExhibitionTemporaryImportPeriod)
                End If
                ' A sentinel start date clears the column to NULL.
                If ExhibitionTemporaryImportPeriodStart = CalnoRixConstant.MinDate() Then   'CLD0159
                    .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period_Start", System.DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Exhibition_Temporary_Import_Period_Start", ExhibitionTemporaryImportPeriodStart)
                End If

                '   Contract Requirement for a Removal
                If RemovalStartDate = CalnoRixConstant.MinDate() Then   'CLD0159
                    .Parameters.AddWithValue("@Removal_Start_Date", System.DBNull.Value)
                Else
                    .Parameters.AddWithValue("@Removal_Start_Date", RemovalStartDate)
                End If

                If CompleteIndicator Then
                    .Parameters.AddWithValue("@Complete_Indicator", 1)
                Else
                    .Parameters.AddWithValue("@Complete_Indicator", 0)
                End If
                .Parameters.AddWithValue("@Task_ID", TaskID)
                ' The current local time is stored on every update.
                .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                ' The row is selected by the arguments, not by sCargo's key fields.
                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                .Parameters.AddWithValue("@CR_Number", strCRNumber)
                .Parameters.AddWithValue("@User_ID", strUserID)
                .ExecuteNonQuery()
            End With
            cmdDatabase = Nothing
        Catch err As SQLite.SQLiteException
            ' The SQLite message is shown, the error is logged, and the method returns with
            ' the transaction still open.
            MessageBox.Show("Cargo - " & err.Message, "Update Cargo")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(err)
            End If
            TradEConnectDC.ErrorDatabase.LogException(err)
        Catch e As Exception
            Throw e
        End Try
    End Sub
#End Region
End Class
