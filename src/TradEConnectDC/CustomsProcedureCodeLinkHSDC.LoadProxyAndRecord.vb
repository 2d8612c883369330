Imports System.Data
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.structures
Imports TradEConnectShared.DocSetupTransactionDeclarationDC
Imports CalnoRix.Utilities
Imports System.Data.SQLite

Partial Public Class CustomsProcedureCodeLinkHSDC
    Inherits MarshalByRefObject
    Implements ICustomsProcedureCodeLinkHS

    ''' <summary>
    ''' Returns every link row ordered by CustomsProcedureCode, or Nothing when the configured
    ''' database type is unknown.
    ''' </summary>
    Function LoadProxy() As DataSet Implements ICustomsProcedureCodeLinkHS.LoadProxy

        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()

        Dim myDataSet As New DataSet
        Select Case strDBType
            Case "SQLEXPRESS"
                Dim mstrsqlconnectString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim mySqlConnection As New SqlConnection(mstrsqlconnectString)
                Dim mySqlCommand As New SqlCommand
                Dim myDataAdapter As SqlDataAdapter = New SqlDataAdapter(mySqlCommand)
                Try
                    mySqlConnection.Open()
                    With mySqlCommand
                        .Connection = mySqlConnection
                        ' CommandTimeout is in seconds, so 120 allows two minutes before the query
                        ' is abandoned.
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks, so rows from uncommitted
                        ' transactions can appear. SQLite has no table hints, so its query leaves
                        ' the hint out.
                        .CommandText = "SELECT * FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS WITH(NOLOCK) ORDER BY CustomsProcedureCode ASC"
                    End With
                    myDataAdapter.Fill(myDataSet)
                    mySqlCommand = Nothing
                    mySqlConnection.Close()
                Catch ex As SqlException
                    ' Cleared before each lookup so the message shown belongs to the current error
                    ' only.
                    mstrErrorMessage = ""
                    ' Maps the SQL Server error number to a message text. An empty lookup result
                    ' falls back to the generic message.
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CustomsProcedureCode Link HS - Database SQL General Error.  Error has been logged.", "Load CustomsProcedureCode Link HS")
                    Else
                        MessageBox.Show("CustomsProcedureCode Link HS - " + mstrErrorMessage, "Load CustomsProcedureCode Link HS")
                    End If
                    ' The prompt-free event log is written only for Windows administrators, while
                    ' ErrorDatabase.LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' Log error
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    mySqlConnection.Close()

                End Try
            Case "SQLite"
                Dim mstrsqlconnectString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim mySqlConnection As New SQLiteConnection(mstrsqlconnectString)
                Dim mySqlCommand As New SQLiteCommand
                Dim myDataAdapter As SQLiteDataAdapter = New SQLiteDataAdapter(mySqlCommand)
                Try
                    mySqlConnection.Open()
                    With mySqlCommand
                        .Connection = mySqlConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS ORDER BY CustomsProcedureCode ASC"
                    End With
                    myDataAdapter.Fill(myDataSet)
                    mySqlCommand = Nothing
                    mySqlConnection.Close()
                Catch ex As SQLiteException
                    ' SQLite errors have no message lookup, so the provider's own text is shown.
                    MessageBox.Show("CustomsProcedureCode Link HS - " + ex.Message, "Load CustomsProcedureCode Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' Log error
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    mySqlConnection.Close()

                End Try
            ' An unrecognised database type from the registry returns Nothing instead of a
            ' DataSet.
            Case Else
                MessageBox.Show("Please check configuration.")
                myDataSet = Nothing
        End Select

        ' After a caught database error the DataSet comes back with no tables. Only an
        ' unrecognised database type returns Nothing, so callers must handle both cases.
        Return myDataSet

    End Function

    ''' <summary>
    ''' Returns all link rows for one in-house short code, in no guaranteed order.
    ''' </summary>
    Function LoadProxyByInhouseShortCode(ByVal strInhouseShortCode As String) As DataSet Implements ICustomsProcedureCodeLinkHS.LoadProxyByInhouseShortCode
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()

        Dim myDataSet As New DataSet

        Select Case strDBType
            Case "SQLEXPRESS"
                Dim mstrsqlconnectString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim mySqlConnection As New SqlConnection(mstrsqlconnectString)
                Dim mySqlCommand As New SqlCommand
                Dim myDataAdapter As SqlDataAdapter = New SqlDataAdapter(mySqlCommand)
                Try
                    mySqlConnection.Open()
                    With mySqlCommand
                        .Connection = mySqlConnection
                        .CommandTimeout = 120
                        ' The short code is passed as a parameter and never spliced into the SQL
                        ' text. Results are not ordered, unlike LoadProxy.
                        .CommandText = "SELECT * FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS WITH(NOLOCK) WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                    End With
                    myDataAdapter.Fill(myDataSet)
                    mySqlCommand = Nothing
                    mySqlConnection.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CustomsProcedureCode Link HS - Database SQL General Error.  Error has been logged.", "Load CustomsProcedureCode Link HS")
                    Else
                        MessageBox.Show("CustomsProcedureCode Link HS - " + mstrErrorMessage, "Load CustomsProcedureCode Link HS")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' Log error
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    mySqlConnection.Close()

                End Try
            Case "SQLite"
                Dim mstrsqlconnectString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim mySqlConnection As New SQLiteConnection(mstrsqlconnectString)
                Dim mySqlCommand As New SQLiteCommand
                Dim myDataAdapter As SQLiteDataAdapter = New SQLiteDataAdapter(mySqlCommand)
                Try
                    mySqlConnection.Open()
                    With mySqlCommand
                        .Connection = mySqlConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS WHERE (Inhouse_Short_Code = @Inhouse_Short_Code)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                    End With
                    myDataAdapter.Fill(myDataSet)
                    mySqlCommand = Nothing
                    mySqlConnection.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("CustomsProcedureCode Link HS - " + ex.Message, "Load CustomsProcedureCode Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' Log error
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    mySqlConnection.Close()

                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
                myDataSet = Nothing
        End Select

        Return myDataSet
    End Function

    ''' <summary>
    ''' Returns a single column, CustomsProcedureShortCode_List, with one pipe-delimited entry per
    ''' row for the given procedure code.
    ''' </summary>
    Function LoadProxyByCustomsProcedureCode(ByVal strCustomsProcedureCode As String) As DataSet Implements ICustomsProcedureCodeLinkHS.LoadProxyByCustomsProcedureCode
        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()

        Dim myDataSet As New DataSet

        Select Case strDBType
            Case "SQLEXPRESS"
                Dim mstrsqlconnectString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim mySqlConnection As New SqlConnection(mstrsqlconnectString)
                Dim mySqlCommand As New SqlCommand
                Dim myDataAdapter As SqlDataAdapter = New SqlDataAdapter(mySqlCommand)
                Try
                    mySqlConnection.Open()
                    With mySqlCommand
                        .Connection = mySqlConnection
                        .CommandTimeout = 120
                        ' Builds one pipe-delimited column in the order short code|procedure
                        ' code|additional code|description, e.g. "S1|P1|A1|Text". Under the
                        ' default null-concatenation setting, a NULL in any of the four columns
                        ' makes the whole entry NULL. A '|' inside Description adds an extra field
                        ' for anyone splitting on the pipe.
                        .CommandText = "SELECT Inhouse_Short_Code + '|' + CustomsProcedureCode + '|' + AdditionalProcedureCode + '|' + Description as CustomsProcedureShortCode_List FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS WITH(NOLOCK) WHERE (CustomsProcedureCode = @CustomsProcedureCode)"
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                    End With
                    myDataAdapter.Fill(myDataSet)
                    mySqlCommand = Nothing
                    mySqlConnection.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CustomsProcedureCode Link HS - Database SQL General Error.  Error has been logged.", "Load CustomsProcedureCode Link HS")
                    Else
                        MessageBox.Show("CustomsProcedureCode Link HS - " + mstrErrorMessage, "Load CustomsProcedureCode Link HS")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' Log error
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    mySqlConnection.Close()

                End Try
            Case "SQLite"
                Dim mstrsqlconnectString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim mySqlConnection As New SQLiteConnection(mstrsqlconnectString)
                Dim mySqlCommand As New SQLiteCommand
                Dim myDataAdapter As SQLiteDataAdapter = New SQLiteDataAdapter(mySqlCommand)
                Try
                    mySqlConnection.Open()
                    With mySqlCommand
                        .Connection = mySqlConnection
                        .CommandTimeout = 120
                        ' SQLite needs || here because + is numeric addition in SQLite. A NULL in
                        ' any of the four columns likewise makes the whole entry NULL.
                        .CommandText = "SELECT Inhouse_Short_Code || '|' || CustomsProcedureCode || '|' || AdditionalProcedureCode || '|' || Description as CustomsProcedureShortCode_List FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS WHERE (CustomsProcedureCode = @CustomsProcedureCode)"
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                    End With
                    myDataAdapter.Fill(myDataSet)
                    mySqlCommand = Nothing
                    mySqlConnection.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("CustomsProcedureCode Link HS - " + ex.Message, "Load CustomsProcedureCode Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' Log error
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    mySqlConnection.Close()

                End Try
            Case Else
                MessageBox.Show("Please check configuration.")
                myDataSet = Nothing
        End Select

        Return myDataSet
    End Function

    ''' <summary>
    ''' Loads one link record by both keys and fills its processing-code array from the processing
    ''' table.
    ''' </summary>
    Function LoadRecord(ByVal strInhouseShortCode As String, _
       ByVal strCustomsProcedureCode As String) As structCustomsProcedureCodeLinkHS _
       Implements ICustomsProcedureCodeLinkHS.LoadRecord

        Dim strDBType As String = CalnoRixRegReader.getDatabaseType()
        ' When no row matches, every field keeps its default value and CustomsProcessingCodeLinkHS
        ' stays Nothing.
        Dim structCustomsProcedureCodeLinkHS As New structCustomsProcedureCodeLinkHS

        Dim myDataSet As New DataSet

        Select Case strDBType
            Case "SQLEXPRESS"
                Dim mstrsqlconnectString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim mySqlConnection As New SqlConnection(mstrsqlconnectString)
                Dim mySqlCommand As New SqlCommand
                Dim myDataAdapter As SqlDataAdapter = New SqlDataAdapter(mySqlCommand)
                Try
                    mySqlConnection.Open()
                    With mySqlCommand
                        .Connection = mySqlConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS WITH(NOLOCK) WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND CustomsProcedureCode = @CustomsProcedureCode)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                    End With
                    myDataAdapter.Fill(myDataSet)
                    mySqlCommand = Nothing
                    mySqlConnection.Close()
                Catch ex As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("CustomsProcedureCode Link HS - Database SQL General Error.  Error has been logged.", "Load CustomsProcedureCode Link HS")
                    Else
                        MessageBox.Show("CustomsProcedureCode Link HS - " + mstrErrorMessage, "Load CustomsProcedureCode Link HS")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' Log error
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    mySqlConnection.Close()

                End Try
            Case "SQLite"
                Dim mstrsqlconnectString As String = CalnoRixRegReader.getConnString(strDBType, "")
                Dim mySqlConnection As New SQLiteConnection(mstrsqlconnectString)
                Dim mySqlCommand As New SQLiteCommand
                Dim myDataAdapter As SQLiteDataAdapter = New SQLiteDataAdapter(mySqlCommand)
                Try
                    mySqlConnection.Open()
                    With mySqlCommand
                        .Connection = mySqlConnection
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_CUSTOMS_PROCEDURE_CODE_LINK_HS WHERE (Inhouse_Short_Code = @Inhouse_Short_Code AND CustomsProcedureCode = @CustomsProcedureCode)"
                        .Parameters.AddWithValue("@Inhouse_Short_Code", strInhouseShortCode)
                        .Parameters.AddWithValue("@CustomsProcedureCode", strCustomsProcedureCode)
                    End With
                    myDataAdapter.Fill(myDataSet)
                    mySqlCommand = Nothing
                    mySqlConnection.Close()
                Catch ex As SQLiteException
                    MessageBox.Show("CustomsProcedureCode Link HS - " + ex.Message, "Load CustomsProcedureCode Link HS")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ' Log error
                    Call ErrorDatabase.LogException(ex)
                Catch ex As Exception
                    Throw ex
                Finally
                    mySqlConnection.Close()

                End Try
            ' Unlike the other loaders, myDataSet is left as an empty DataSet here rather than set
            ' to Nothing.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

        ' Fill creates the table even when no row matches, so a miss leaves the struct with its
        ' default values. When several rows match both keys, only the first is read.
        If myDataSet.Tables.Count > 0 AndAlso myDataSet.Tables(0).Rows.Count > 0 Then
            With myDataSet.Tables(0).Rows(0)
                ' The key fields are trimmed so that trailing spaces stored in the columns do not
                ' reach callers.
                structCustomsProcedureCodeLinkHS.InhouseShortCode = _
                    Convert.ToString(.Item("Inhouse_Short_Code")).Trim
                structCustomsProcedureCodeLinkHS.AdditionalProcedureCode = _
                    Convert.ToString(.Item("AdditionalProcedureCode")).Trim
                structCustomsProcedureCodeLinkHS.CustomsProcedureCode = _
                    Convert.ToString(.Item("CustomsProcedureCode")).Trim
                structCustomsProcedureCodeLinkHS.Description = _
                    Convert.ToString(.Item("Description")).Trim
                ' Unlike the four key fields above, the release numbers and ReferenceID are not
                ' trimmed, so any padding stored in the column is kept.
                structCustomsProcedureCodeLinkHS.ReleaseNumber = _
                    Convert.ToString(.Item("ReleaseNumber"))
                If IsDBNull(.Item("ReleaseDate")) Then
                    ' A NULL date is stored as CalnoRixConstant.MinDate() because a Date field has
                    ' no null state. Compare against that constant to detect a missing date.
                    structCustomsProcedureCodeLinkHS.ReleaseDate = CalnoRixConstant.MinDate()
                Else
                    structCustomsProcedureCodeLinkHS.ReleaseDate = _
                        Convert.ToDateTime(.Item("ReleaseDate"))
                End If
                structCustomsProcedureCodeLinkHS.PreviousReleaseNumber = _
                    Convert.ToString(.Item("PreviousReleaseNumber"))
                If IsDBNull(.Item("PreviousReleaseDate")) Then
                    structCustomsProcedureCodeLinkHS.PreviousReleaseDate = CalnoRixConstant.MinDate()
                Else
                    structCustomsProcedureCodeLinkHS.PreviousReleaseDate = _
                        Convert.ToDateTime(.Item("PreviousReleaseDate"))
                End If
                If IsDBNull(.Item("EffectiveDate")) Then
                    structCustomsProcedureCodeLinkHS.EffectiveDate = CalnoRixConstant.MinDate()
                Else
                    structCustomsProcedureCodeLinkHS.EffectiveDate = _
                        Convert.ToDateTime(.Item("EffectiveDate"))
                End If
                If IsDBNull(.Item("ExpiryDate")) Then
                    structCustomsProcedureCodeLinkHS.ExpiryDate = CalnoRixConstant.MinDate()
                Else
                    structCustomsProcedureCodeLinkHS.ExpiryDate = _
                        Convert.ToDateTime(.Item("ExpiryDate"))
                End If
                structCustomsProcedureCodeLinkHS.ReferenceID = Convert.ToString(.Item("ReferenceID"))

                Dim myDataSet_CustomsProcessingCodeLinkHS As DataSet = Nothing
                Dim icounter As Integer = 0

                Dim objCustomsProcessingCodeLinkHS As ICustomsProcessingCodeLinkHS = New CustomsProcessingCodeLinkHSDC
                ' Processing codes are fetched by the in-house short code argument alone, so the
                ' array holds every processing row stored under that short code, whatever its
                ' customs procedure code.
                myDataSet_CustomsProcessingCodeLinkHS = objCustomsProcessingCodeLinkHS.LoadProxyByInhouseShortCode(strInhouseShortCode)
                objCustomsProcessingCodeLinkHS = Nothing

                ' With no processing rows the array is never dimensioned and stays Nothing, so
                ' callers must check for Nothing before reading its length. With 3 rows, ReDim to
                ' index 2 gives slots 0 to 2, one per row.
                If Not myDataSet_CustomsProcessingCodeLinkHS.Tables(0).Rows.Count = 0 Then
                    ReDim structCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(myDataSet_CustomsProcessingCodeLinkHS.Tables(0).Rows.Count - 1)
                End If
                icounter = 0
                For Each dataRow As DataRow In myDataSet_CustomsProcessingCodeLinkHS.Tables(0).Rows
                    ' Processing-row strings are copied without trimming, unlike the parent
                    ' record's key fields.
                    structCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(icounter).InhouseShortCode = _
                        Convert.ToString(dataRow("Inhouse_Short_Code"))
                    structCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(icounter).CustomsProcedureCode = _
                        Convert.ToString(dataRow("CustomsProcedureCode"))
                    structCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(icounter).SequenceNumber = _
                        Convert.ToInt32(dataRow("Sequence_Number"))
                    structCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(icounter).ProcessingCodeOne = _
                        Convert.ToString(dataRow("Processing_Code_One"))
                    structCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(icounter).ProcessingCodeTwo = _
                        Convert.ToString(dataRow("Processing_Code_Two"))
                    structCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(icounter).ProcessingCodeThree = _
                        Convert.ToString(dataRow("Processing_Code_Three"))
                    ' A NULL Time_Stamp on a processing row becomes MinDate, the same rule as the
                    ' parent's dates.
                    If IsDBNull(dataRow("Time_Stamp")) Then
                        structCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(icounter).TimeStamp = CalnoRixConstant.MinDate()
                    Else
                        structCustomsProcedureCodeLinkHS.CustomsProcessingCodeLinkHS(icounter).TimeStamp = _
                            Convert.ToDateTime(dataRow("Time_Stamp"))
                    End If
                    icounter = icounter + 1
                Next
                myDataSet_CustomsProcessingCodeLinkHS = Nothing


                If IsDBNull(.Item("Time_Stamp")) Then
                    structCustomsProcedureCodeLinkHS.TimeStamp = CalnoRixConstant.MinDate()
                Else
                    structCustomsProcedureCodeLinkHS.TimeStamp = _
                        Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        myDataSet = Nothing
        Return structCustomsProcedureCodeLinkHS
    End Function

End Class
