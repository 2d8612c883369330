Option Explicit On 
Option Strict On

Imports System.data.SqlClient
Imports System.Windows.Forms

''' <summary>
''' Data access for the TTEC_TEXTILE_CATEGORY_CODE table, where a row is addressed by the pair
''' Category_Code and Country. Every method reads the configured database type on each call and
''' runs one of three provider branches (MySQL, SQLEXPRESS or SQLite) that hold the same SQL. A
''' change to one branch has to be repeated in the other two. Inheriting MarshalByRefObject lets
''' the class be called through a proxy across an application domain boundary.
''' </summary>
Public Class TextileCategoryDC
    Inherits MarshalByRefObject
    Implements TradEConnectShared.Interfaces.ITextileCategory
    ''' <summary>
    ''' Holds the text looked up for the last SQL Server error number. It is cleared before each
    ''' lookup, so a stale message from an earlier failure is never shown.
    ''' </summary>
    Private mstrErrorMessage As String = ""
    Private mobjBusErr As Business.Rules.Base.Errors.BusinessErrors
    Private mobjVal As Business.Rules.Base.Validate.Validation

    ''' <summary>
    ''' These attributes are read by Validation.GetBusinessRules. CategoryCode is the only field
    ''' marked NotNull and NotEmpty, and it allows at most 5 characters.
    ''' </summary>
    <Business.Rules.Base.Attributes.MaxLength(5), _
    Business.Rules.Base.Attributes.DisplayName("Category Code"), _
    Business.Rules.Base.Attributes.NotNull(), _
    Business.Rules.Base.Attributes.NotEmpty()> Public CategoryCode As String


    ''' <summary>
    ''' Country allows at most 3 characters. Together with CategoryCode it forms the WHERE key
    ''' in every single-row statement.
    ''' </summary>
    <Business.Rules.Base.Attributes.MaxLength(3), Business.Rules.Base.Attributes.DisplayName("Country")> Public Country As String


    <Business.Rules.Base.Attributes.MaxLength(5), Business.Rules.Base.Attributes.DisplayName("UOM")> Public UOM As String


    ''' <summary>
    ''' Stored in Quota_Indicator as 1 or 0. A NULL in that column is read back as False.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayName("Quota Indicator")> Public QuotaIndicator As Boolean

    ''' <summary>
    ''' Desc1 to Desc13 map one-to-one onto the columns Desc_1 to Desc_13, and each allows at
    ''' most 35 characters.
    ''' </summary>
    <Business.Rules.Base.Attributes.MaxLength(35), Business.Rules.Base.Attributes.DisplayName("Description 1")> Public Desc1 As String


    <Business.Rules.Base.Attributes.DisplayName("Description 2"), Business.Rules.Base.Attributes.MaxLength(35)> Public Desc2 As String
    <Business.Rules.Base.Attributes.MaxLength(35), Business.Rules.Base.Attributes.DisplayName("Description 3")> Public Desc3 As String

    <Business.Rules.Base.Attributes.DisplayName("Description 4"), Business.Rules.Base.Attributes.MaxLength(35)> Public Desc4 As String

    <Business.Rules.Base.Attributes.DisplayName("Description 5"), Business.Rules.Base.Attributes.MaxLength(35)> Public Desc5 As String

    <Business.Rules.Base.Attributes.MaxLength(35), Business.Rules.Base.Attributes.DisplayName("Description 6")> Public Desc6 As String
    <Business.Rules.Base.Attributes.MaxLength(35), Business.Rules.Base.Attributes.DisplayName("Description 7")> Public Desc7 As String

    <Business.Rules.Base.Attributes.DisplayName("Description 8"), Business.Rules.Base.Attributes.MaxLength(35)> Public Desc8 As String

    <Business.Rules.Base.Attributes.DisplayName("Description 9"), Business.Rules.Base.Attributes.MaxLength(35)> Public Desc9 As String
    <Business.Rules.Base.Attributes.DisplayName("Description 10"), Business.Rules.Base.Attributes.MaxLength(35)> Public Desc10 As String

    <Business.Rules.Base.Attributes.DisplayName("Description 11"), Business.Rules.Base.Attributes.MaxLength(35)> Public Desc11 As String
    <Business.Rules.Base.Attributes.MaxLength(35), Business.Rules.Base.Attributes.DisplayName("Description 12")> Public Desc12 As String
    <Business.Rules.Base.Attributes.MaxLength(35), Business.Rules.Base.Attributes.DisplayName("Description 13")> Public Desc13 As String

    ''' <summary>
    ''' Save and Update never copy this field from the structure. The database always receives
    ''' Date.Now at the time of the write.
    ''' </summary>
    <Business.Rules.Base.Attributes.DisplayName("Time Stamp")> Public TimeStamp As DateTime


    ''' <summary>
    ''' Checks the values currently held in this instance's fields. Save and Update overwrite
    ''' those fields from the structure they receive.
    ''' </summary>
    Public Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors Implements TradEConnectShared.Interfaces.IBaseInterface.GetBusinessRules
        Return Business.Rules.Base.Validate.Validation.GetBusinessRules(Me)
    End Function

    ''' <summary>
    ''' Removes the rows that match both code and country. No matching row is not an error,
    ''' because the affected-row count is ignored. MySQL failures go to the caller. SQL Server
    ''' and SQLite failures are shown and logged here, and the method then returns normally.
    ''' </summary>
    Public Sub Delete(ByVal strCategoryCode As String, ByVal strCountry As String) Implements TradEConnectShared.Interfaces.ITextileCategory.Delete
        ' Read on every call, so a changed database setting takes effect without creating a
        ' new instance.
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Select Case strDBType
            Case "MySQL"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                ' MySql.Data marks named parameters with "?". The SQL Server and SQLite
                ' branches use "@".
                Dim objSQLConn = New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim command As New MySql.Data.MySqlClient.MySqlCommand()
                Try
                    objSQLConn.Open()
                    With command
                        .Connection = objSQLConn
                        .CommandText = "DELETE FROM TTEC_TEXTILE_CATEGORY_CODE WHERE (Category_Code = ?Category_Code AND Country = ?Country)"
                        .Parameters.Add("?Category_Code", strCategoryCode)
                        .Parameters.Add("?Country", strCountry)
                        .ExecuteNonQuery()
                    End With

                    command = Nothing
                    objSQLConn.Close()

                Catch errSQL As MySql.Data.MySqlClient.MySqlException
                    ' In the MySQL branch, failures are passed on to the caller rather than
                    ' shown to the user here.
                    Throw errSQL

                Catch ex As Exception
                    Throw ex

                Finally
                    objSQLConn.Dispose()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim objSQLConn = New SqlConnection(strConn)
                Dim command As New SqlCommand
                Try
                    objSQLConn.Open()
                    With command
                        .Connection = objSQLConn
                        ' 120 seconds. The MySQL branches set no timeout and keep the provider
                        ' default.
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TEXTILE_CATEGORY_CODE WHERE (Category_Code = @Category_Code AND Country = @Country)"
                        .Parameters.AddWithValue("@Category_Code", strCategoryCode)
                        .Parameters.AddWithValue("@Country", strCountry)
                        .ExecuteNonQuery()
                    End With

                    command = Nothing
                    objSQLConn.Close()

                Catch errSQL As SqlException
                    mstrErrorMessage = ""
                    ' Maps the SQL Server error number to display text. An empty result means
                    ' the number has no mapped text, and the generic message is shown instead.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", errSQL.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show(String.Format("Textile Category Code - Database SQL General Error.  Error has been logged."), "Delete Textile Category Code")
                    Else
                        MessageBox.Show(String.Format("Textile Category Code - {0}", mstrErrorMessage), "Delete Textile Category Code")
                    End If
                    ' The extra event log entry is written only when the current Windows user
                    ' is an administrator. ErrorDatabase.LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(errSQL)
                    End If

                    ErrorDatabase.LogException(errSQL)

                Catch ex As Exception
                    Throw ex
                Finally
                    objSQLConn.Dispose()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim objSQLConn = New System.Data.SQLite.SQLiteConnection(strConn)
                Dim command As New System.Data.SQLite.SQLiteCommand()
                Try
                    objSQLConn.Open()
                    With command
                        .Connection = objSQLConn
                        .CommandTimeout = 120
                        .CommandText = "DELETE FROM TTEC_TEXTILE_CATEGORY_CODE WHERE (Category_Code = @Category_Code AND Country = @Country)"
                        .Parameters.AddWithValue("@Category_Code", strCategoryCode)
                        .Parameters.AddWithValue("@Country", strCountry)
                        .ExecuteNonQuery()
                    End With

                    command = Nothing
                    objSQLConn.Close()

                Catch errSQL As System.Data.SQLite.SQLiteException
                    MessageBox.Show(String.Format("Textile Category Code - {0}", errSQL.Message), "Delete Textile Category Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(errSQL)
                    End If

                    ErrorDatabase.LogException(errSQL)

                Catch ex As Exception
                    Throw ex

                Finally
                    objSQLConn.Dispose()
                End Try
            ' Any database type other than the three exact names lands here. No statement runs
            ' and nothing is thrown.
            Case Else
                MessageBox.Show(String.Format("Please check configuration."))
        End Select
    End Sub

    ''' <summary>
    ''' Returns every row of the table in the first table of the DataSet. After a handled error
    ''' or an unknown database type, the DataSet comes back with no tables at all. Callers must
    ''' check Tables.Count before reading Tables(0).
    ''' </summary>
    Public Function LoadProxy() As System.Data.DataSet Implements TradEConnectShared.Interfaces.ITextileCategory.LoadProxy
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Dim objDs As New DataSet
        Select Case strDBType
            Case "MySQL"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim objSQLConn = New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim command As New MySql.Data.MySqlClient.MySqlCommand()
                ' The adapter keeps a reference to this command, so the Connection and
                ' CommandText set below are the ones Fill uses.
                Dim adapter As New MySql.Data.MySqlClient.MySqlDataAdapter(command)
                Try
                    objSQLConn.Open()
                    With command
                        .Connection = objSQLConn
                        .CommandText = "SELECT * FROM TTEC_TEXTILE_CATEGORY_CODE"
                    End With

                    ' The connection is already open, so Fill leaves it open until the Close
                    ' that follows.
                    adapter.Fill(objDs)
                    command = Nothing
                    objSQLConn.Close()

                Catch errSQL As MySql.Data.MySqlClient.MySqlException
                    Throw errSQL

                Catch ex As Exception
                    Throw ex

                Finally
                    objSQLConn.Dispose()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim objSQLConn = New SqlConnection(strConn)
                Dim command As New SqlCommand
                Dim adapter As New SqlDataAdapter(command)
                Try
                    objSQLConn.Open()
                    With command
                        .Connection = objSQLConn
                        .CommandTimeout = 120
                        ' WITH(NOLOCK) reads without taking shared locks. The list can
                        ' therefore include rows from other transactions that are not yet
                        ' committed, or miss rows they are changing.
                        .CommandText = "SELECT * FROM TTEC_TEXTILE_CATEGORY_CODE WITH(NOLOCK)"
                    End With

                    adapter.Fill(objDs)
                    command = Nothing
                    objSQLConn.Close()

                Catch errSQL As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", errSQL.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show(String.Format("Textile Category Code - Database SQL General Error.  Error has been logged."), "Load Textile Category Code")
                    Else
                        MessageBox.Show(String.Format("Textile Category Code - {0}", mstrErrorMessage), "Load Textile Category Code")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(errSQL)
                    End If

                    ErrorDatabase.LogException(errSQL)

                Catch ex As Exception
                    Throw ex
                Finally
                    objSQLConn.Dispose()
                End Try

            Case "SQLite"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim objSQLConn = New System.Data.SQLite.SQLiteConnection(strConn)
                Dim command As New System.Data.SQLite.SQLiteCommand()
                Dim adapter As New System.Data.SQLite.SQLiteDataAdapter(command)
                Try
                    objSQLConn.Open()
                    With command
                        .Connection = objSQLConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TEXTILE_CATEGORY_CODE"
                    End With

                    adapter.Fill(objDs)
                    command = Nothing
                    objSQLConn.Close()

                Catch errSQL As System.Data.SQLite.SQLiteException
                    MessageBox.Show(String.Format("Textile Category Code - {0}", errSQL.Message), "Load Textile Category Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(errSQL)
                    End If
                    ErrorDatabase.LogException(errSQL)

                Catch ex As Exception
                    Throw ex
                Finally
                    objSQLConn.Dispose()
                End Try
            Case Else
                MessageBox.Show(String.Format("Please check configuration."))
        End Select
        ' Returned even when nothing was loaded. No tables means the query did not run; one
        ' empty table means it ran and matched nothing.
        Return objDs

    End Function

    ''' <summary>
    ''' Reads one row by code and country into a new structure. strCountry is passed ByRef but
    ''' is never assigned. When no row matches, the structure keeps its default field values.
    ''' </summary>
    Public Function LoadRecord(ByVal strCategoryCode As String, ByRef strCountry As String) As TradEConnectShared.Structures.structTextileCategory Implements TradEConnectShared.Interfaces.ITextileCategory.LoadRecord
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Dim objDs As New DataSet
        Dim sresult As New TradEConnectShared.Structures.structTextileCategory
        Select Case strDBType
            Case "MySQL"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim objSQLConn = New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim command As New MySql.Data.MySqlClient.MySqlCommand()
                Dim adapter As New MySql.Data.MySqlClient.MySqlDataAdapter(command)
                Try
                    objSQLConn.Open()
                    With command
                        .Connection = objSQLConn
                        ' SELECT * returns every column. The mapping below reads columns by
                        ' name, so renaming or dropping any of them makes that line throw.
                        .CommandText = "SELECT * FROM TTEC_TEXTILE_CATEGORY_CODE WHERE (Category_Code = ?Category_Code AND Country = ?Country)"
                        .Parameters.Add("?Category_Code", strCategoryCode)
                        .Parameters.Add("?Country", strCountry)
                    End With

                    adapter.Fill(objDs)
                    command = Nothing
                    objSQLConn.Close()

                Catch errSQL As MySql.Data.MySqlClient.MySqlException
                    Throw errSQL

                Catch ex As Exception
                    Throw ex

                Finally
                    objSQLConn.Dispose()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim objSQLConn = New SqlConnection(strConn)
                Dim command As New SqlCommand()
                Dim adapter As New SqlDataAdapter(command)
                Try
                    objSQLConn.Open()
                    With command
                        .Connection = objSQLConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TEXTILE_CATEGORY_CODE WITH(NOLOCK) WHERE (Category_Code = @Category_Code AND Country = @Country)"
                        .Parameters.AddWithValue("@Category_Code", strCategoryCode)
                        .Parameters.AddWithValue("@Country", strCountry)
                    End With

                    adapter.Fill(objDs)
                    command = Nothing
                    objSQLConn.Close()

                Catch errSQL As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", errSQL.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show(String.Format("Textile Category Code - Database SQL General Error.  Error has been logged."), "Load Textile Category Code")
                    Else
                        MessageBox.Show(String.Format("Textile Category Code - {0}", mstrErrorMessage), "Load Textile Category Code")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(errSQL)
                    End If

                    ErrorDatabase.LogException(errSQL)

                Catch ex As Exception
                    Throw ex

                Finally
                    objSQLConn.Dispose()
                End Try
            Case "SQLite"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim objSQLConn = New System.Data.SQLite.SQLiteConnection(strConn)
                Dim command As New System.Data.SQLite.SQLiteCommand()
                Dim adapter As New System.Data.SQLite.SQLiteDataAdapter(command)
                Try
                    objSQLConn.Open()
                    With command
                        .Connection = objSQLConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TEXTILE_CATEGORY_CODE WHERE (Category_Code = @Category_Code AND Country = @Country)"
                        .Parameters.AddWithValue("@Category_Code", strCategoryCode)
                        .Parameters.AddWithValue("@Country", strCountry)
                    End With

                    adapter.Fill(objDs)
                    command = Nothing
                    objSQLConn.Close()

                Catch errSQL As System.Data.SQLite.SQLiteException
                    MessageBox.Show(String.Format("Textile Category Code - {0}", errSQL.Message), "Load Textile Category Code")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(errSQL)
                    End If
                    ErrorDatabase.LogException(errSQL)

                Catch ex As Exception
                    Throw ex

                Finally
                    objSQLConn.Dispose()
                End Try
            Case Else
                MessageBox.Show(String.Format("Please check configuration."))
        End Select

        ' Tables(0) exists only after Fill ran. After a handled database error or an unknown
        ' database type the DataSet has no table, and the structure keeps its default values.
        If objDs.Tables.Count > 0 AndAlso objDs.Tables(0).Rows.Count > 0 Then
            ' If more than one row matched, only the first is read.
            With objDs.Tables(0).Rows(0)
                ' ToString on a DBNull value gives an empty string, so NULL text columns come
                ' back as "" rather than Nothing.
                sresult.CategoryCode = .Item("Category_Code").ToString
                sresult.Country = .Item("Country").ToString
                sresult.UOM = .Item("UOM").ToString
                If IsDBNull(.Item("Quota_Indicator")) = True Then
                    sresult.QuotaIndicator = False
                Else
                    ' Convert.ToBoolean turns any nonzero number into True and zero into
                    ' False, which matches the 1 and 0 written by Save and Update.
                    sresult.QuotaIndicator = Convert.ToBoolean(.Item("Quota_Indicator"))
                End If
                sresult.Desc1 = .Item("Desc_1").ToString
                sresult.Desc2 = .Item("Desc_2").ToString
                sresult.Desc3 = .Item("Desc_3").ToString
                sresult.Desc4 = .Item("Desc_4").ToString
                sresult.Desc5 = .Item("Desc_5").ToString
                sresult.Desc6 = .Item("Desc_6").ToString
                sresult.Desc7 = .Item("Desc_7").ToString
                sresult.Desc8 = .Item("Desc_8").ToString
                sresult.Desc9 = .Item("Desc_9").ToString
                sresult.Desc10 = .Item("Desc_10").ToString
                sresult.Desc11 = .Item("Desc_11").ToString
                sresult.Desc12 = .Item("Desc_12").ToString
                sresult.Desc13 = .Item("Desc_13").ToString
                If IsDBNull(.Item("Time_Stamp")) = True Then
                    ' A NULL Time_Stamp becomes CalnoRixConstant.MinDate, so callers compare
                    ' against that constant rather than testing for NULL.
                    sresult.TimeStamp = CalnoRix.Utilities.CalnoRixConstant.MinDate
                Else
                    sresult.TimeStamp = Convert.ToDateTime(.Item("Time_Stamp"))
                End If
            End With
        End If
        objDs = Nothing
        Return sresult
    End Function

    ''' <summary>
    ''' Inserts a new row. The ByRef strCategoryCode and strCountry are set from the structure
    ''' before any database work, so the caller receives them even when the insert fails.
    ''' </summary>
    Public Sub Save(ByVal sTextileCategory As TradEConnectShared.Structures.structTextileCategory, ByRef strCategoryCode As String, ByRef strCountry As String) Implements TradEConnectShared.Interfaces.ITextileCategory.Save
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        With sTextileCategory
            ' The insert key comes from the structure. The values passed in for
            ' strCategoryCode and strCountry are overwritten and never used.
            strCategoryCode = .CategoryCode
            strCountry = .Country
            Me.Country = .Country
            Me.UOM = .UOM
            Me.QuotaIndicator = .QuotaIndicator
            Me.Desc1 = .Desc1
            Me.Desc2 = .Desc2
            Me.Desc3 = .Desc3
            Me.Desc4 = .Desc4
            Me.Desc5 = .Desc5
            Me.Desc6 = .Desc6
            Me.Desc7 = .Desc7
            Me.Desc8 = .Desc8
            Me.Desc9 = .Desc9
            Me.Desc10 = .Desc10
            Me.Desc11 = .Desc11
            Me.Desc12 = .Desc12
            Me.Desc13 = .Desc13
        End With

        Select Case strDBType
            Case "MySQL"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim objSQLConn = New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim command As New MySql.Data.MySqlClient.MySqlCommand()
                Try
                    objSQLConn.Open()
                    With command
                        .Connection = objSQLConn
                        .CommandText = "INSERT INTO TTEC_TEXTILE_CATEGORY_CODE ( Category_Code, Country, UOM, Quota_Indicator, " & _
                                    "Desc_1, Desc_2, Desc_3, Desc_4, Desc_5, Desc_6, Desc_7, Desc_8, Desc_9, Desc_10, Desc_11, Desc_12, Desc_13, " & _
                                    "Time_Stamp) VALUES ( ?Category_Code, ?Country, ?UOM, ?Quota_Indicator, " & _
                                    "?Desc_1, ?Desc_2, ?Desc_3, ?Desc_4, ?Desc_5, ?Desc_6, ?Desc_7, ?Desc_8, ?Desc_9, ?Desc_10, ?Desc_11, ?Desc_12, ?Desc_13, ?Time_Stamp)"


                        .Parameters.Add("?Category_Code", strCategoryCode)
                        .Parameters.Add("?Country", strCountry)
                        .Parameters.Add("?UOM", Me.UOM)
                        ' Written as 1 or 0. LoadRecord converts the value back with
                        ' Convert.ToBoolean.
                        If Me.QuotaIndicator = True Then
                            .Parameters.Add("?Quota_Indicator", 1)
                        Else
                            .Parameters.Add("?Quota_Indicator", 0)
                        End If

                        .Parameters.Add("?Desc_1", Me.Desc1)
                        .Parameters.Add("?Desc_2", Me.Desc2)
                        .Parameters.Add("?Desc_3", Me.Desc3)
                        .Parameters.Add("?Desc_4", Me.Desc4)
                        .Parameters.Add("?Desc_5", Me.Desc5)
                        .Parameters.Add("?Desc_6", Me.Desc6)
                        .Parameters.Add("?Desc_7", Me.Desc7)
                        .Parameters.Add("?Desc_8", Me.Desc8)
                        .Parameters.Add("?Desc_9", Me.Desc9)
                        .Parameters.Add("?Desc_10", Me.Desc10)
                        .Parameters.Add("?Desc_11", Me.Desc11)
                        .Parameters.Add("?Desc_12", Me.Desc12)
                        .Parameters.Add("?Desc_13", Me.Desc13)
                        ' Date.Now is the local clock of the machine running this code, not
                        ' the database server's clock.
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        .ExecuteNonQuery()
                    End With

                    command = Nothing
                    objSQLConn.Close()

                Catch errSQL As MySql.Data.MySqlClient.MySqlException
                    Throw errSQL

                Catch ex As Exception
                    Throw ex

                Finally
                    objSQLConn.Dispose()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim objSQLConn = New SqlConnection(strConn)
                Dim command As New SqlCommand
                Try
                    objSQLConn.Open()
                    With command
                        .Connection = objSQLConn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TEXTILE_CATEGORY_CODE ( Category_Code, Country, UOM, Quota_Indicator, " & _
                                    "Desc_1, Desc_2, Desc_3, Desc_4, Desc_5, Desc_6, Desc_7, Desc_8, Desc_9, Desc_10, Desc_11, Desc_12, Desc_13, " & _
                                    "Time_Stamp) VALUES ( @Category_Code, @Country, @UOM, @Quota_Indicator, " & _
                                    "@Desc_1, @Desc_2, @Desc_3, @Desc_4, @Desc_5, @Desc_6, @Desc_7, @Desc_8, @Desc_9, @Desc_10, @Desc_11, @Desc_12, @Desc_13, @Time_Stamp)"


                        .Parameters.AddWithValue("@Category_Code", strCategoryCode)
                        .Parameters.AddWithValue("@Country", strCountry)
                        .Parameters.AddWithValue("@UOM", Me.UOM)

                        If Me.QuotaIndicator = True Then
                            .Parameters.AddWithValue("@Quota_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Quota_Indicator", 0)
                        End If

                        .Parameters.AddWithValue("@Desc_1", Me.Desc1)
                        .Parameters.AddWithValue("@Desc_2", Me.Desc2)
                        .Parameters.AddWithValue("@Desc_3", Me.Desc3)
                        .Parameters.AddWithValue("@Desc_4", Me.Desc4)
                        .Parameters.AddWithValue("@Desc_5", Me.Desc5)
                        .Parameters.AddWithValue("@Desc_6", Me.Desc6)
                        .Parameters.AddWithValue("@Desc_7", Me.Desc7)
                        .Parameters.AddWithValue("@Desc_8", Me.Desc8)
                        .Parameters.AddWithValue("@Desc_9", Me.Desc9)
                        .Parameters.AddWithValue("@Desc_10", Me.Desc10)
                        .Parameters.AddWithValue("@Desc_11", Me.Desc11)
                        .Parameters.AddWithValue("@Desc_12", Me.Desc12)
                        .Parameters.AddWithValue("@Desc_13", Me.Desc13)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()

                    End With

                    command = Nothing
                    objSQLConn.Close()


                Catch errSQL As SqlException
                    ' Shown with the text found for its error number, or the general message,
                    ' and logged. It is not rethrown.
                    DCDatabase.ShowSqlError(errSQL, "Textile Category Code", "Save Textile Category Code")

                Catch ex As Exception
                    Throw ex
                Finally
                    objSQLConn.Dispose()
                End Try

            Case "SQLite"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim objSQLConn = New System.Data.SQLite.SQLiteConnection(strConn)
                Dim command As New System.Data.SQLite.SQLiteCommand()
                Try
                    objSQLConn.Open()
                    With command
                        .Connection = objSQLConn
                        .CommandTimeout = 120
                        .CommandText = "INSERT INTO TTEC_TEXTILE_CATEGORY_CODE ( Category_Code, Country, UOM, Quota_Indicator, " & _
                                    "Desc_1, Desc_2, Desc_3, Desc_4, Desc_5, Desc_6, Desc_7, Desc_8, Desc_9, Desc_10, Desc_11, Desc_12, Desc_13, " & _
                                    "Time_Stamp) VALUES ( @Category_Code, @Country, @UOM, @Quota_Indicator, " & _
                                    "@Desc_1, @Desc_2, @Desc_3, @Desc_4, @Desc_5, @Desc_6, @Desc_7, @Desc_8, @Desc_9, @Desc_10, @Desc_11, @Desc_12, @Desc_13, @Time_Stamp)"


                        .Parameters.AddWithValue("@Category_Code", strCategoryCode)
                        .Parameters.AddWithValue("@Country", strCountry)
                        .Parameters.AddWithValue("@UOM", Me.UOM)

                        If Me.QuotaIndicator = True Then
                            .Parameters.AddWithValue("@Quota_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Quota_Indicator", 0)
                        End If

                        .Parameters.AddWithValue("@Desc_1", Me.Desc1)
                        .Parameters.AddWithValue("@Desc_2", Me.Desc2)
                        .Parameters.AddWithValue("@Desc_3", Me.Desc3)
                        .Parameters.AddWithValue("@Desc_4", Me.Desc4)
                        .Parameters.AddWithValue("@Desc_5", Me.Desc5)
                        .Parameters.AddWithValue("@Desc_6", Me.Desc6)
                        .Parameters.AddWithValue("@Desc_7", Me.Desc7)
                        .Parameters.AddWithValue("@Desc_8", Me.Desc8)
                        .Parameters.AddWithValue("@Desc_9", Me.Desc9)
                        .Parameters.AddWithValue("@Desc_10", Me.Desc10)
                        .Parameters.AddWithValue("@Desc_11", Me.Desc11)
                        .Parameters.AddWithValue("@Desc_12", Me.Desc12)
                        .Parameters.AddWithValue("@Desc_13", Me.Desc13)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .ExecuteNonQuery()

                    End With

                    command = Nothing
                    objSQLConn.Close()


                Catch errSQL As System.Data.SQLite.SQLiteException
                    ' Shown as a duplicate code or with its own message, and logged. It is not
                    ' rethrown.
                    DCDatabase.ShowSQLiteSaveError(errSQL, String.Format("{0}  has already been added. Please use different Textile Category Code.", strCategoryCode), "Textile Category Code", "Save Textile Category Code")

                Catch ex As Exception
                    Throw ex
                Finally
                    objSQLConn.Dispose()
                End Try
            Case Else
                MessageBox.Show(String.Format("Please check configuration."))
        End Select
    End Sub

    ''' <summary>
    ''' Rewrites every non-key column of the row matched by the strCategoryCode and strCountry
    ''' arguments. Those arguments are ByRef but never assigned. The key values inside the
    ''' structure are copied into this instance but are not used in the SQL, so Update cannot
    ''' move a row to a new code or country. No matching row is not reported.
    ''' </summary>
    Public Sub Update(ByVal sTextileCategory As TradEConnectShared.Structures.structTextileCategory, ByRef strCategoryCode As String, ByRef strCountry As String) Implements TradEConnectShared.Interfaces.ITextileCategory.Update
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()

        ' Unlike Save, this copies CategoryCode as well, so GetBusinessRules afterwards checks
        ' the structure's code.
        With sTextileCategory
            Me.CategoryCode = .CategoryCode
            Me.Country = .Country
            Me.UOM = .UOM
            Me.QuotaIndicator = .QuotaIndicator
            Me.Desc1 = .Desc1
            Me.Desc2 = .Desc2
            Me.Desc3 = .Desc3
            Me.Desc4 = .Desc4
            Me.Desc5 = .Desc5
            Me.Desc6 = .Desc6
            Me.Desc7 = .Desc7
            Me.Desc8 = .Desc8
            Me.Desc9 = .Desc9
            Me.Desc10 = .Desc10
            Me.Desc11 = .Desc11
            Me.Desc12 = .Desc12
            Me.Desc13 = .Desc13
        End With

        Select Case strDBType
            Case "MySQL"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim objSQLConn = New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim command As New MySql.Data.MySqlClient.MySqlCommand()
                Try
                    objSQLConn.Open()
                    With command
                        .Connection = objSQLConn
                        ' Category_Code and Country appear only in the WHERE clause, never in
                        ' the SET list.
                        .CommandText = "UPDATE TTEC_TEXTILE_CATEGORY_CODE SET UOM = ?UOM, Quota_Indicator = ?Quota_Indicator, " & _
                                        "Desc_1 = ?Desc_1, Desc_2 = ?Desc_2, Desc_3 = ?Desc_3, Desc_4 = ?Desc_4, Desc_5 = ?Desc_5, " & _
                                        "Desc_6 = ?Desc_6, Desc_7 = ?Desc_7, Desc_8 = ?Desc_8, Desc_9 = ?Desc_9, Desc_10 = ?Desc_10, " & _
                                        "Desc_11 = ?Desc_11, Desc_12 = ?Desc_12, Desc_13 = ?Desc_13, " & _
                                        "Time_Stamp = ?Time_Stamp WHERE (Category_Code = ?Category_Code AND Country = ?Country)"
                        .Parameters.Add("?UOM", Me.UOM)
                        If Me.QuotaIndicator = True Then
                            .Parameters.Add("?Quota_Indicator", 1)
                        Else
                            .Parameters.Add("?Quota_Indicator", 0)
                        End If

                        .Parameters.Add("?Desc_1", Me.Desc1)
                        .Parameters.Add("?Desc_2", Me.Desc2)
                        .Parameters.Add("?Desc_3", Me.Desc3)
                        .Parameters.Add("?Desc_4", Me.Desc4)
                        .Parameters.Add("?Desc_5", Me.Desc5)
                        .Parameters.Add("?Desc_6", Me.Desc6)
                        .Parameters.Add("?Desc_7", Me.Desc7)
                        .Parameters.Add("?Desc_8", Me.Desc8)
                        .Parameters.Add("?Desc_9", Me.Desc9)
                        .Parameters.Add("?Desc_10", Me.Desc10)
                        .Parameters.Add("?Desc_11", Me.Desc11)
                        .Parameters.Add("?Desc_12", Me.Desc12)
                        .Parameters.Add("?Desc_13", Me.Desc13)
                        .Parameters.Add("?Time_Stamp", Date.Now)
                        ' Parameters bind by name, so the WHERE key values can be added after
                        ' the SET values.
                        .Parameters.Add("?Category_Code", strCategoryCode)
                        .Parameters.Add("?Country", strCountry)
                        .ExecuteNonQuery()
                    End With

                    command = Nothing
                    objSQLConn.Close()

                Catch errSQL As MySql.Data.MySqlClient.MySqlException
                    Throw errSQL

                Catch ex As Exception
                    Throw ex

                Finally
                    objSQLConn.Dispose()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim objSQLConn = New SqlConnection(strConn)
                Dim command As New SqlCommand
                Try
                    objSQLConn.Open()
                    With command
                        .Connection = objSQLConn
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_TEXTILE_CATEGORY_CODE SET UOM = @UOM, Quota_Indicator = @Quota_Indicator, " & _
                                        "Desc_1 = @Desc_1, Desc_2 = @Desc_2, Desc_3 = @Desc_3, Desc_4 = @Desc_4, Desc_5 = @Desc_5, " & _
                                        "Desc_6 = @Desc_6, Desc_7 = @Desc_7, Desc_8 = @Desc_8, Desc_9 = @Desc_9, Desc_10 = @Desc_10, " & _
                                        "Desc_11 = @Desc_11, Desc_12 = @Desc_12, Desc_13 = @Desc_13, " & _
                                        "Time_Stamp = @Time_Stamp WHERE (Category_Code = @Category_Code AND Country = @Country)"
                        .Parameters.AddWithValue("@UOM", Me.UOM)

                        If Me.QuotaIndicator = True Then
                            .Parameters.AddWithValue("@Quota_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Quota_Indicator", 0)
                        End If

                        .Parameters.AddWithValue("@Desc_1", Me.Desc1)
                        .Parameters.AddWithValue("@Desc_2", Me.Desc2)
                        .Parameters.AddWithValue("@Desc_3", Me.Desc3)
                        .Parameters.AddWithValue("@Desc_4", Me.Desc4)
                        .Parameters.AddWithValue("@Desc_5", Me.Desc5)
                        .Parameters.AddWithValue("@Desc_6", Me.Desc6)
                        .Parameters.AddWithValue("@Desc_7", Me.Desc7)
                        .Parameters.AddWithValue("@Desc_8", Me.Desc8)
                        .Parameters.AddWithValue("@Desc_9", Me.Desc9)
                        .Parameters.AddWithValue("@Desc_10", Me.Desc10)
                        .Parameters.AddWithValue("@Desc_11", Me.Desc11)
                        .Parameters.AddWithValue("@Desc_12", Me.Desc12)
                        .Parameters.AddWithValue("@Desc_13", Me.Desc13)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Category_Code", strCategoryCode)
                        .Parameters.AddWithValue("@Country", strCountry)
                        .ExecuteNonQuery()
                    End With

                    command = Nothing
                    objSQLConn.Close()


                Catch errSQL As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", errSQL.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show(String.Format("Textile Category Code - Database SQL General Error.  Error has been logged."), "Update Textile Category Code")
                    Else
                        MessageBox.Show(String.Format("Textile Category Code - {0}", mstrErrorMessage), "Update Textile Category Code")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(errSQL)
                    End If

                    ErrorDatabase.LogException(errSQL)

                Catch ex As Exception
                    Throw ex

                Finally
                    objSQLConn.Dispose()
                End Try

            Case "SQLite"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim objSQLConn = New System.Data.SQLite.SQLiteConnection(strConn)
                Dim command As New System.Data.SQLite.SQLiteCommand()
                Try
                    objSQLConn.Open()
                    With command
                        .Connection = objSQLConn
                        .CommandTimeout = 120
                        .CommandText = "UPDATE TTEC_TEXTILE_CATEGORY_CODE SET UOM = @UOM, Quota_Indicator = @Quota_Indicator, " & _
                                        "Desc_1 = @Desc_1, Desc_2 = @Desc_2, Desc_3 = @Desc_3, Desc_4 = @Desc_4, Desc_5 = @Desc_5, " & _
                                        "Desc_6 = @Desc_6, Desc_7 = @Desc_7, Desc_8 = @Desc_8, Desc_9 = @Desc_9, Desc_10 = @Desc_10, " & _
                                        "Desc_11 = @Desc_11, Desc_12 = @Desc_12, Desc_13 = @Desc_13, " & _
                                        "Time_Stamp = @Time_Stamp WHERE (Category_Code = @Category_Code AND Country = @Country)"
                        .Parameters.AddWithValue("@UOM", Me.UOM)

                        If Me.QuotaIndicator = True Then
                            .Parameters.AddWithValue("@Quota_Indicator", 1)
                        Else
                            .Parameters.AddWithValue("@Quota_Indicator", 0)
                        End If

                        .Parameters.AddWithValue("@Desc_1", Me.Desc1)
                        .Parameters.AddWithValue("@Desc_2", Me.Desc2)
                        .Parameters.AddWithValue("@Desc_3", Me.Desc3)
                        .Parameters.AddWithValue("@Desc_4", Me.Desc4)
                        .Parameters.AddWithValue("@Desc_5", Me.Desc5)
                        .Parameters.AddWithValue("@Desc_6", Me.Desc6)
                        .Parameters.AddWithValue("@Desc_7", Me.Desc7)
                        .Parameters.AddWithValue("@Desc_8", Me.Desc8)
                        .Parameters.AddWithValue("@Desc_9", Me.Desc9)
                        .Parameters.AddWithValue("@Desc_10", Me.Desc10)
                        .Parameters.AddWithValue("@Desc_11", Me.Desc11)
                        .Parameters.AddWithValue("@Desc_12", Me.Desc12)
                        .Parameters.AddWithValue("@Desc_13", Me.Desc13)
                        .Parameters.AddWithValue("@Time_Stamp", Date.Now)
                        .Parameters.AddWithValue("@Category_Code", strCategoryCode)
                        .Parameters.AddWithValue("@Country", strCountry)
                        .ExecuteNonQuery()
                    End With

                    command = Nothing
                    objSQLConn.Close()

                Catch errSQL As System.Data.SQLite.SQLiteException
                    MessageBox.Show(String.Format("Textile Category Code - {0}", errSQL.Message), "Update Textile Category Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(errSQL)
                    End If

                    ErrorDatabase.LogException(errSQL)

                Catch ex As Exception
                    Throw ex

                Finally
                    objSQLConn.Dispose()
                End Try
            Case Else
                MessageBox.Show(String.Format("Please check configuration."))
        End Select


    End Sub

    ''' <summary>
    ''' Returns the rows whose Country equals strCountry exactly. No match gives one empty
    ''' table. A handled error or an unknown database type gives a DataSet with no tables.
    ''' </summary>
    Public Function LoadProxyByCountry(ByVal strCountry As String) As System.Data.DataSet Implements TradEConnectShared.Interfaces.ITextileCategory.LoadProxyByCountry
        Dim strDBType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType()
        Dim objDs As New DataSet
        Select Case strDBType
            Case "MySQL"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim objSQLConn = New MySql.Data.MySqlClient.MySqlConnection(strConn)
                Dim command As New MySql.Data.MySqlClient.MySqlCommand()
                Dim adapter As New MySql.Data.MySqlClient.MySqlDataAdapter(command)
                Try
                    objSQLConn.Open()
                    With command
                        .Connection = objSQLConn
                        ' A Nothing strCountry would compare against NULL, and such a
                        ' comparison matches no row.
                        .CommandText = "SELECT * FROM TTEC_TEXTILE_CATEGORY_CODE WHERE (Country = ?Country)"
                        .Parameters.Add("?Country", strCountry)
                    End With

                    adapter.Fill(objDs)
                    command = Nothing
                    objSQLConn.Close()

                Catch errSQL As MySql.Data.MySqlClient.MySqlException
                    Throw errSQL

                Catch ex As Exception
                    Throw ex

                Finally
                    objSQLConn.Dispose()
                End Try
            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim objSQLConn = New SqlConnection(strConn)
                Dim command As New SqlCommand
                Dim adapter As New SqlDataAdapter(command)
                Try
                    objSQLConn.Open()
                    With command
                        .Connection = objSQLConn
                        .CommandTimeout = 120
                        ' Like the full list, this read takes no shared locks and can include
                        ' changes that are not yet committed.
                        .CommandText = "SELECT * FROM TTEC_TEXTILE_CATEGORY_CODE WITH(NOLOCK) WHERE (Country = @Country)"
                        .Parameters.AddWithValue("@Country", strCountry)
                    End With

                    adapter.Fill(objDs)
                    command = Nothing
                    objSQLConn.Close()

                Catch errSQL As SqlException
                    mstrErrorMessage = ""
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", errSQL.Number.ToString)

                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show(String.Format("Textile Category Code - Database SQL General Error.  Error has been logged."), "Load Textile Category Code")
                    Else
                        MessageBox.Show(String.Format("Textile Category Code - {0}", mstrErrorMessage), "Load Textile Category Code")
                    End If
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(errSQL)
                    End If

                    ErrorDatabase.LogException(errSQL)

                Catch ex As Exception
                    Throw ex
                Finally
                    objSQLConn.Dispose()
                End Try

            Case "SQLite"
                Dim strConn As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDBType, "")
                Dim objSQLConn = New System.Data.SQLite.SQLiteConnection(strConn)
                Dim command As New System.Data.SQLite.SQLiteCommand()
                Dim adapter As New System.Data.SQLite.SQLiteDataAdapter(command)
                Try
                    objSQLConn.Open()
                    With command
                        .Connection = objSQLConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT * FROM TTEC_TEXTILE_CATEGORY_CODE WHERE (Country = @Country)"
                        .Parameters.AddWithValue("@Country", strCountry)
                    End With

                    adapter.Fill(objDs)
                    command = Nothing
                    objSQLConn.Close()

                Catch errSQL As System.Data.SQLite.SQLiteException
                    MessageBox.Show(String.Format("Textile Category Code - {0}", errSQL.Message), "Load Textile Category Code")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(errSQL)
                    End If

                    ErrorDatabase.LogException(errSQL)

                Catch ex As Exception
                    Throw ex
                Finally
                    objSQLConn.Dispose()
                End Try

            Case Else
                MessageBox.Show(String.Format("Please check configuration."))
        End Select
        Return objDs

    End Function
End Class
