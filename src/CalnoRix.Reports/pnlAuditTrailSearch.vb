' Lets the user edit an audit trail report search object held in mobjReportSearch. Bind_Controls
' copies the user ID and the two dates from that object into the controls, and each control's
' Validated handler writes its value back. Each time a combo's list is opened, the DropDown
' handlers rebuild it. The user list comes from AccountDC.LoadProxy plus an "ALL" row, and the
' function list comes from GetFunctionName, which reads distinct function names from
' TTEC_AUDIT_TRAIL for the CR number set through CRNumber. The search object must be assigned
' before Bind_Controls or any handler runs, because they all dereference it.
Option Strict On

Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.Others
Imports QuareVel.UC
Imports TradEConnectUC
Imports TradEConnectShared.DataClasses
Imports TradEConnectShared.Interfaces
Imports TradEConnectDC
Imports CalnoRix.Utilities

Public Class pnlAuditTrailSearch
    Inherits PaneCaption

    ''' <summary>
    ''' The search criteria shared by every handler. It stays Nothing until the second constructor
    ''' or MyReportSearch assigns it.
    ''' </summary>
    Private WithEvents mobjReportSearch As AuditTrailReportSearch
    ''' <summary>
    ''' Holds the column names for the user combo. It is built on the first user drop-down and
    ''' reused after that.
    ''' </summary>
    Dim mastrAccount As String()
    ''' <summary>
    ''' Filters the function list. It is read only inside GetFunctionName, so a new value takes
    ''' effect the next time the function list is opened.
    ''' </summary>
    Dim mastrCRNumber As String

    Public Sub New()
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The parameterless constructor leaves the search object unset, so a caller using it must set
    ''' MyReportSearch before the panel is used.
    ''' </summary>
    Public Sub New(ByRef objReportSearch As AuditTrailReportSearch)
        InitializeComponent()

        mobjReportSearch = objReportSearch

    End Sub

#Region "Properties"

    Public Property MyReportSearch() As AuditTrailReportSearch
        Get
            Return mobjReportSearch
        End Get
        Set(ByVal value As AuditTrailReportSearch)
            mobjReportSearch = value
        End Set
    End Property

    ''' <summary>
    ''' Has no getter, so the only reader is the query in GetFunctionName.
    ''' </summary>
    Public WriteOnly Property CRNumber() As String
        Set(ByVal value As String)
            mastrCRNumber = value
        End Set
    End Property

#End Region ' Properties

#Region "Methods"

    ''' <summary>
    ''' Fills the user combo text and both date pickers, but leaves cmbFunction alone. Any exception
    ''' is passed on to the caller rather than shown here.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            With mobjReportSearch
                ' Assigns the text directly, so the stored user ID appears even though the list is
                ' loaded only when the combo is first opened.
                DirectCast(cmbUserID, CalnoRixComboBox).Text = .UserID
                ' CalnoRixConstant.MinDate means "no date" in the search object and is shown as
                ' today; the Validated handlers write it back when the picker is empty.
                If .StartDate = CalnoRixConstant.MinDate Then
                    dtpStartDate.Value = DateTime.Now
                Else
                    dtpStartDate.Value = .StartDate
                End If
                If .EndDate = CalnoRixConstant.MinDate Then
                    dtpEndDate.Value = DateTime.Now
                Else
                    dtpEndDate.Value = .EndDate
                End If
            End With
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#Region "Control"

    Private Sub cmbUserID_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbUserID.DropDown

        With DirectCast(sender, CalnoRixComboBox)
            Dim objData As New DataSet()
            Dim dtSource As New DataTable()
            Dim objAccount As IAccount

            Try

                ' Saves typed, non-blank text before the items are cleared so that the entry is
                ' not lost. Whitespace-only text is ignored here.
                If Len(.Text.Trim) <> 0 Then
                    mobjReportSearch.UserID = CType(.Text, String)
                End If

                ' Table 0 of the returned DataSet must have User_ID and Name_1 columns. Otherwise
                ' the new-row assignments below throw and the error path runs.
                objAccount = New AccountDC
                objData = objAccount.LoadProxy
                objAccount = Nothing

                ' The "ALL" row is appended last, and the User_ID sort then places it
                ' alphabetically. For example, IDs ADMIN and BOB are listed as ADMIN, ALL, BOB.
                Dim drNewRow As DataRow = objData.Tables(0).NewRow
                drNewRow("User_ID") = "ALL"
                drNewRow("Name_1") = "ALL USERS"
                objData.Tables(0).Rows.Add(drNewRow)
                dtSource = objData.Tables(0)

                dtSource.DefaultView.Sort = "User_ID ASC"
                ' Marks the added row as unchanged, so the table holds no pending insert.
                dtSource.AcceptChanges()

                If mastrAccount Is Nothing Then
                    mastrAccount = New String(1) {"User_ID", "Name_1"}
                End If

                ' Resets the selection and clears the old items before the new source table and
                ' column names are assigned.
                cmbUserID.SelectedIndex = -1
                cmbUserID.Items.Clear()
                cmbUserID.LoadingType = CalnoRixComboBox.CaricamentoCombo.Automatico
                cmbUserID.SourceDataString = mastrAccount '(0) = "User_ID" name of the Column into the Source Table
                cmbUserID.SourceDataTable = dtSource
                cmbUserID.Invalidate()

            Catch ex As Exception
                ' Every handler follows the same pattern: show the message, log without a prompt
                ' only for administrators, and always log to ErrorDatabase.
                MessageBox.Show("User ID: " & ex.Message & ". Error has been logged", "Audit Trail Report")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Unlike the DropDown handler, this writes whatever the combo holds, including blank text.
    ''' </summary>
    Private Sub cmbUserID_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbUserID.Validated

        With DirectCast(sender, CalnoRixComboBox)
            Try
                mobjReportSearch.UserID = CType(.Text, String)
            Catch ex As Exception
                MessageBox.Show("User ID: " & ex.Message & ". Error has been logged", "Audit Trail Report")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)
            End Try
        End With

    End Sub

    ''' <summary>
    ''' Works like the user drop-down, but the typed text is saved as AuditFunction and the rows
    ''' come from GetFunctionName.
    ''' </summary>
    Private Sub cmbFunction_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFunction.DropDown

        With DirectCast(sender, CalnoRixComboBox)

            Dim dtSource As New DataTable()
            Dim mastrFunctionName As String()

            Try

                If Len(.Text.Trim) <> 0 Then
                    mobjReportSearch.AuditFunction = CType(.Text, String)
                End If

                dtSource = GetFunctionName()
                ' A single-column name array, rebuilt on every drop-down.
                mastrFunctionName = New String(0) {"Function_Name"}

                cmbFunction.SelectedIndex = -1
                cmbFunction.Items.Clear()
                cmbFunction.LoadingType = CalnoRixComboBox.CaricamentoCombo.Automatico
                cmbFunction.SourceDataString = mastrFunctionName
                cmbFunction.SourceDataTable = dtSource
                cmbFunction.Invalidate()

            Catch ex As Exception
                MessageBox.Show("Function: " & ex.Message & ". Error has been logged", "Audit Trail Report")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)
            Finally
                dtSource.Dispose()
            End Try
        End With
    End Sub

    Private Sub cmbFunction_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbFunction.Validated

        With DirectCast(sender, CalnoRixComboBox)
            Try
                mobjReportSearch.AuditFunction = CType(.Text, String)
            Catch ex As Exception
                MessageBox.Show("Function: " & ex.Message & ". Error has been logged", "Audit Trail Report")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)
            End Try
        End With

    End Sub

    Private Sub dtpEndDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpEndDate.Validated

        ' The nullable picker's Value is an object, so CDate unwraps it. An empty picker yields
        ' Nothing.
        With DirectCast(sender, CalnoRixNullableDateTimePicker)
            Try
                ' An empty picker is stored as CalnoRixConstant.MinDate rather than Nothing,
                ' matching the check in Bind_Controls.
                If Not .Value Is Nothing Then
                    mobjReportSearch.EndDate = CDate(.Value)
                Else
                    mobjReportSearch.EndDate = CalnoRixConstant.MinDate
                End If
            Catch ex As System.Exception
                MessageBox.Show("End Date: " & ex.Message & ". Error has been logged", "Audit Trail Report")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)
            End Try
        End With

    End Sub

    Private Sub dtpStartDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpStartDate.Validated

        With DirectCast(sender, CalnoRixNullableDateTimePicker)
            Try
                If Not .Value Is Nothing Then
                    mobjReportSearch.StartDate = CDate(.Value)
                Else
                    mobjReportSearch.StartDate = CalnoRixConstant.MinDate
                End If
            Catch ex As System.Exception
                MessageBox.Show("Start Date: " & ex.Message & ". Error has been logged", "Audit Trail Report")
                If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                ErrorDatabase.LogException(ex)
            End Try
        End With

    End Sub

#End Region ' Control

    ''' <summary>
    ''' Chooses the data provider from the database type read through CalnoRixRegReader. Only
    ''' "SQLEXPRESS" and "SQLite" run a query. For any other type the table has no columns, so
    ''' drNewRow(0) throws and the catch reports the error.
    ''' </summary>
    Private Function GetFunctionName() As DataTable

        Dim dtTable As New DataTable()
        Dim drNewRow As DataRow

        Try

            Dim dbConnectionType As String = CalnoRixRegReader.getDatabaseType()
            Select Case dbConnectionType
                Case "SQLEXPRESS"

                    Dim connectionString As String = CalnoRixRegReader.getConnString(dbConnectionType, "")

                    'Open the connection.
                    Dim sqlConn As New SqlClient.SqlConnection(connectionString)
                    Dim sqlCmd As New SqlClient.SqlCommand
                    Dim sqlAdapter As New SqlClient.SqlDataAdapter(sqlCmd)

                    sqlConn.Open()

                    ' setup the command object
                    With sqlCmd
                        .Connection = sqlConn
                        ' Allows up to 120 seconds for the query.
                        .CommandTimeout = 120
                        .CommandText = "SELECT DISTINCT Function_Name " & _
                                       "FROM TTEC_AUDIT_TRAIL " & _
                                       "WHERE CR_Number = @CRNumber " & _
                                       "ORDER BY Function_Name ASC"
                        ' Passes the CR number as a parameter instead of building it into the SQL
                        ' text. A null field is replaced so the parameter always has a string
                        ' value.
                        .Parameters.AddWithValue("@CRNumber", If(mastrCRNumber, ""))
                    End With

                    ' Fill creates the Function_Name column from the result, and the "ALL" row
                    ' written by column index depends on that column.
                    sqlAdapter.Fill(dtTable)

                    sqlConn.Close()
                    sqlCmd.Dispose()
                    sqlAdapter.Dispose()

                Case "SQLite"

                    Dim connectionString As String = CalnoRixRegReader.getConnString(dbConnectionType, "")

                    'Open the connection.
                    Dim sqliteConn As New SQLite.SQLiteConnection(connectionString)
                    Dim sqliteCmd As New SQLite.SQLiteCommand
                    Dim sqliteAdapter As New SQLite.SQLiteDataAdapter(sqliteCmd)

                    sqliteConn.Open()

                    ' setup the command object
                    With sqliteCmd
                        .Connection = sqliteConn
                        .CommandTimeout = 120
                        .CommandText = "SELECT DISTINCT Function_Name " & _
                                       "FROM TTEC_AUDIT_TRAIL " & _
                                       "WHERE CR_Number = @CRNumber " & _
                                       "ORDER BY Function_Name ASC"
                        ' Uses the same SQL and the same named parameter as the SQL Server branch.
                        .Parameters.AddWithValue("@CRNumber", If(mastrCRNumber, ""))
                    End With

                    sqliteAdapter.Fill(dtTable)

                    sqliteConn.Close()
                    sqliteCmd.Dispose()
                    sqliteAdapter.Dispose()

            End Select

            ' Add the New Row as first
            drNewRow = dtTable.NewRow
            ' Despite the earlier comment, the row goes at the end of the table. The view sort
            ' then places it by name, so Add and Delete are listed as Add, ALL, Delete.
            drNewRow(0) = "ALL"
            dtTable.Rows.Add(drNewRow)

            dtTable.DefaultView.Sort = "Function_Name ASC"
            dtTable.AcceptChanges()


        Catch ex As Exception
            MessageBox.Show("GetFunctionName: " & ex.Message & ". Error has been logged", "Audit Trail Report")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)
        End Try

        ' Returns the table even after an error, in which case it may have no rows or no columns.
        Return dtTable

    End Function

#End Region ' Methods

End Class
