Imports CalnoRix

Public Class MHXResetStatus

    Private msterMessageType As String = ""

    Private objTradeNetMessages As QuareVel.UC.TradeNetMessages
    Private mcolJobNumber As DataGridViewTextBoxColumn
    Private mcolMessageType As DataGridViewTextBoxColumn
    Private mcolDateCreated As DataGridViewTextBoxColumn
    Private mcolDateSubmitted As DataGridViewTextBoxColumn

    Private objTradeNetMessage As QuareVel.UC.TradeNetMessage
    Dim mstrCRNumber As String
    Dim mstrUserID As String
    Dim mstrMessageStatus As String
    Dim ds As DataSet
    Dim dtResetTable As DataTable
    Private WithEvents mbsMessages As BindingSource

    ''' <summary>
    ''' Loads the "ALL" list while the form is being built, using the CR number and user passed in.
    ''' Any exception during this first load is shown in a message and leaves an empty grid.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageStatus As String)
        InitializeComponent()
        mstrCRNumber = strCRNumber
        mstrUserID = strUserID
        mstrMessageStatus = strMessageStatus

        Try
            msterMessageType = "ALL"
            LoadAllDeclarationData()
        Catch ex As Exception
            MessageBox.Show("ResetSend - " & ex.Message, "Reset Send")
        End Try
    End Sub
    ''' <summary>
    ''' Setting Checked from code does not raise Click, so this only marks the ALL choice; it does
    ''' not reload the data loaded in the constructor.
    ''' </summary>
    Private Sub MHXResetStatus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Retrieve all Declaration not only imported once
        rbALL.Checked = True
    End Sub
    ''' <summary>
    ''' Clearing the columns and the DataSource first makes the grid rebuild its columns from the
    ''' table now bound to mbsMessages.
    ''' </summary>
    Private Sub All_Load_List_Choices()
        dgvSent.Columns.Clear()
        dgvSent.DataSource = Nothing
        If dgvSent.DataSource Is Nothing Then
            dgvSent.DataSource = mbsMessages
        End If
        dgvSent.Refresh()
    End Sub
    ''' <summary>
    ''' Each message-type handler unchecks every other button, sets msterMessageType to its own type
    ''' text and reloads. A new type button has to be added to the uncheck list in every handler.
    ''' </summary>
    Private Sub rbALL_Click(ByVal sender As Object, ByVal e As EventArgs) Handles rbALL.Click
        If rbALL.Checked = True Then
            rbIPTDEC.Checked = False
            rbIPTUPD.Checked = False
            rbINPDEC.Checked = False
            rbINPUPD.Checked = False
            rbOUTDEC.Checked = False
            rbOUTUPD.Checked = False
            rbTNPDEC.Checked = False
            rbTNPUPD.Checked = False
            rbCOODEC.Checked = False
            rbALL.Checked = True
        End If
        msterMessageType = "ALL"
        ' Reloads only once a CR number has been given.
        If mstrCRNumber IsNot Nothing Then
            LoadAllDeclarationData()
        End If
    End Sub
    Private Sub rbIPTDEC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles rbIPTDEC.Click
        If rbIPTDEC.Checked = True Then
            rbALL.Checked = False
            rbIPTUPD.Checked = False
            rbINPDEC.Checked = False
            rbINPUPD.Checked = False
            rbOUTDEC.Checked = False
            rbOUTUPD.Checked = False
            rbTNPDEC.Checked = False
            rbTNPUPD.Checked = False
            rbCOODEC.Checked = False
            rbIPTDEC.Checked = True
        End If
        msterMessageType = "IPTDEC"
        LoadAllDeclarationData()
    End Sub
    Private Sub rbIPTUPD_Click(ByVal sender As Object, ByVal e As EventArgs) Handles rbIPTUPD.Click
        If rbIPTUPD.Checked = True Then
            rbIPTDEC.Checked = False
            rbINPDEC.Checked = False
            rbINPUPD.Checked = False
            rbOUTDEC.Checked = False
            rbOUTUPD.Checked = False
            rbTNPDEC.Checked = False
            rbTNPUPD.Checked = False
            rbCOODEC.Checked = False
            rbALL.Checked = False
            rbIPTUPD.Checked = True
        End If
        msterMessageType = "IPTUPD"
        LoadAllDeclarationData()
    End Sub
    Private Sub rbINPDEC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles rbINPDEC.Click
        If rbINPDEC.Checked = True Then
            rbIPTDEC.Checked = False
            rbIPTUPD.Checked = False
            rbINPUPD.Checked = False
            rbOUTDEC.Checked = False
            rbOUTUPD.Checked = False
            rbTNPDEC.Checked = False
            rbTNPUPD.Checked = False
            rbCOODEC.Checked = False
            rbALL.Checked = False
            rbINPDEC.Checked = True
        End If
        msterMessageType = "INPDEC"
        LoadAllDeclarationData()
    End Sub
    Private Sub rbINPUPD_Click(ByVal sender As Object, ByVal e As EventArgs) Handles rbINPUPD.Click
        If rbINPUPD.Checked = True Then
            rbALL.Checked = False
            rbIPTDEC.Checked = False
            rbIPTUPD.Checked = False
            rbINPDEC.Checked = False
            rbOUTDEC.Checked = False
            rbOUTUPD.Checked = False
            rbTNPDEC.Checked = False
            rbTNPUPD.Checked = False
            rbCOODEC.Checked = False
            rbINPUPD.Checked = True
        End If
        msterMessageType = "INPUPD"
        LoadAllDeclarationData()
    End Sub
    Private Sub rbOUTDEC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles rbOUTDEC.Click
        If rbOUTDEC.Checked = True Then
            rbALL.Checked = False
            rbIPTDEC.Checked = False
            rbIPTUPD.Checked = False
            rbINPDEC.Checked = False
            rbINPUPD.Checked = False
            rbOUTUPD.Checked = False
            rbTNPDEC.Checked = False
            rbTNPUPD.Checked = False
            rbCOODEC.Checked = False
            rbOUTDEC.Checked = True
        End If
        msterMessageType = "OUTDEC"
        LoadAllDeclarationData()
    End Sub
    Private Sub rbOUTUPD_Click(ByVal sender As Object, ByVal e As EventArgs) Handles rbOUTUPD.Click
        If rbOUTUPD.Checked = True Then
            rbALL.Checked = False
            rbIPTDEC.Checked = False
            rbIPTUPD.Checked = False
            rbINPDEC.Checked = False
            rbINPUPD.Checked = False
            rbOUTDEC.Checked = False
            rbTNPDEC.Checked = False
            rbTNPUPD.Checked = False
            rbCOODEC.Checked = False
            rbOUTUPD.Checked = True
        End If
        msterMessageType = "OUTUPD"
        LoadAllDeclarationData()
    End Sub
    Private Sub rbTNPDEC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles rbTNPDEC.Click
        If rbTNPDEC.Checked = True Then
            rbALL.Checked = False
            rbIPTDEC.Checked = False
            rbIPTUPD.Checked = False
            rbINPDEC.Checked = False
            rbINPUPD.Checked = False
            rbOUTDEC.Checked = False
            rbOUTUPD.Checked = False
            rbTNPUPD.Checked = False
            rbCOODEC.Checked = False
            rbTNPDEC.Checked = True
        End If
        msterMessageType = "TNPDEC"
        LoadAllDeclarationData()
    End Sub
    Private Sub rbTNPUPD_Click(ByVal sender As Object, ByVal e As EventArgs) Handles rbTNPUPD.Click
        If rbTNPUPD.Checked = True Then
            rbALL.Checked = False
            rbIPTDEC.Checked = False
            rbIPTUPD.Checked = False
            rbINPDEC.Checked = False
            rbINPUPD.Checked = False
            rbOUTDEC.Checked = False
            rbOUTUPD.Checked = False
            rbTNPDEC.Checked = False
            rbCOODEC.Checked = False
            rbTNPUPD.Checked = True
        End If
        msterMessageType = "TNPUPD"
        LoadAllDeclarationData()
    End Sub
    Private Sub rbCOODEC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles rbCOODEC.Click
        If rbCOODEC.Checked = True Then
            rbALL.Checked = False
            rbIPTDEC.Checked = False
            rbIPTUPD.Checked = False
            rbINPDEC.Checked = False
            rbINPUPD.Checked = False
            rbOUTDEC.Checked = False
            rbOUTUPD.Checked = False
            rbTNPDEC.Checked = False
            rbTNPUPD.Checked = False
            rbCOODEC.Checked = True
        End If
        msterMessageType = "COODEC"
        LoadAllDeclarationData()
    End Sub
    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnReset.Click
        Try
            ' The wait cursor is put back in Finally even when ResetStatus throws.
            Cursor = Cursors.WaitCursor
            ResetStatus()
            ' ResetStatus has already reloaded the data in its Finally; this call binds the grid
            ' to mbsMessages once more.
            All_Load_List_Choices()
        Catch ex As Exception
            Throw ex
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClose.Click
        ' Close ends the dialog and gives the window below it back (disposing a shown dialog leaves
        ' that window disabled under Mono); the main window's LoadResetSend disposes it.
        Me.Close()
    End Sub
    Private Sub dgvSent_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvSent.RowPostPaint
        Try
            Using b As SolidBrush = New SolidBrush(dgvSent.RowHeadersDefaultCellStyle.ForeColor)
                ' Draws the 1-based row number in the row header, 20 px right of and 4 px below the
                ' row's corner. Row index 0 shows "1" and index 9 shows "10".
                e.Graphics.DrawString((e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture), e.InheritedRowStyle.Font, b, e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)
            End Using
        Catch
            ' Paint errors are ignored so the grid keeps drawing, as in MHXSend.
        End Try
    End Sub
    Private Sub dgvSent_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewDataErrorEventArgs) Handles dgvSent.DataError
        ' Cancelling stops the grid from raising its default error dialog when a cell value cannot
        ' be shown.
        e.Cancel = True
    End Sub
    Private Sub LoadAllDeclarationData()
        Dim strDatabaseType As String = Utilities.CalnoRixRegReader.getDatabaseType()
        ds = New DataSet
        dtResetTable = New DataTable
        dtResetTable.Locale = System.Globalization.CultureInfo.InvariantCulture
        ' "ALL" leaves Message_Type out of the WHERE clause; any other value is passed as
        ' @Message_Type. A store type other than "SQLEXPRESS" or "SQLite" runs no query and binds
        ' the empty dtResetTable created above.
        Select Case Trim(msterMessageType)
            Case "ALL"
                Select Case strDatabaseType
                    Case "SQLEXPRESS"
                        Dim strMHXConnection As String = Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                        Dim mcnMHX As New SqlClient.SqlConnection(strMHXConnection)
                        Dim mcmMHX As New SqlClient.SqlCommand
                        Dim sdaMHXDeclarationsTable As New SqlClient.SqlDataAdapter(mcmMHX)
                        mcnMHX.Open()
                        With mcmMHX
                            .Connection = mcnMHX
                            ' DISTINCT over these four columns gives one grid row per type, job
                            ' and date set, so copies that differ only in other columns appear
                            ' once. Only rows with status "S" are listed.
                            .CommandText = "SELECT DISTINCT Message_Type,Job_Number,Date_Created,Date_Submitted FROM TTEC_TED_TRADENET_MESSAGE "
                            .CommandText = .CommandText & "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Status = @Message_Status ) ORDER BY Job_Number DESC"
                            .Parameters.AddWithValue("@CR_Number", mstrCRNumber)
                            .Parameters.AddWithValue("@User_ID", mstrUserID)
                            .Parameters.AddWithValue("@Message_Status ", "S")
                        End With
                        sdaMHXDeclarationsTable.Fill(ds)
                        ''Reremove Deleted jobs
                        FilterSentDocuments()
                        dtResetTable = ds.Tables(0)
                        ' The sort is set again after FilterSentDocuments has rebuilt ds. ToTable
                        ' copies only the rows the view shows into a new table, in Job_Number
                        ' descending order. The default view filter leaves out rows marked
                        ' deleted.
                        Dim dataView As DataView = dtResetTable.DefaultView
                        dataView.Sort = "Job_Number DESC"
                        dtResetTable = dataView.ToTable
                        mcmMHX = Nothing
                        sdaMHXDeclarationsTable.Dispose()
                        mcnMHX.Dispose()
                    Case "SQLite"
                        Dim strMHXConnection As String = Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                        Dim mcnMHX As New SQLite.SQLiteConnection(strMHXConnection)
                        Dim mcmMHX As New SQLite.SQLiteCommand
                        Dim sdaMHXDeclarationsTable As New SQLite.SQLiteDataAdapter(mcmMHX)
                        mcnMHX.Open()
                        With mcmMHX
                            .Connection = mcnMHX
                            .CommandTimeout = 120
                            .CommandText = "SELECT DISTINCT Message_Type,Job_Number,Date_Created,Date_Submitted FROM TTEC_TED_TRADENET_MESSAGE "
                            .CommandText = .CommandText & "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Status = @Message_Status ) ORDER BY Job_Number DESC"
                            .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", mstrCRNumber))
                            .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", mstrUserID))
                            .Parameters.Add(New SQLite.SQLiteParameter("@Message_Status", "S"))
                        End With
                        sdaMHXDeclarationsTable.Fill(ds)

                        ''Reremove Deleted jobs
                        FilterSentDocuments()
                        dtResetTable = ds.Tables(0)
                        Dim dataView As DataView = dtResetTable.DefaultView
                        dataView.Sort = "Job_Number DESC"
                        dtResetTable = dataView.ToTable
                        mcmMHX = Nothing
                        sdaMHXDeclarationsTable.Dispose()
                        mcnMHX.Dispose()
                End Select
            Case Else
                Select Case strDatabaseType
                    Case "SQLEXPRESS"
                        Dim strMHXConnection As String = Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                        Dim mcnMHX As New SqlClient.SqlConnection(strMHXConnection)
                        Dim mcmMHX As New SqlClient.SqlCommand
                        Dim sdaMHXDeclarationsTable As New SqlClient.SqlDataAdapter(mcmMHX)
                        mcnMHX.Open()
                        With mcmMHX
                            .Connection = mcnMHX
                            .CommandTimeout = 120
                            .CommandText = "SELECT DISTINCT Message_Type,Job_Number,Date_Created,Date_Submitted from TTEC_TED_TRADENET_MESSAGE "
                            .CommandText = .CommandText & "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Status = @Message_Status AND Message_Type = @Message_Type ) ORDER BY Job_Number DESC"
                            .Parameters.AddWithValue("@CR_Number", mstrCRNumber)
                            .Parameters.AddWithValue("@User_ID", mstrUserID)
                            .Parameters.AddWithValue("@Message_Status ", "S")
                            .Parameters.AddWithValue("@Message_Type", msterMessageType)
                        End With
                        sdaMHXDeclarationsTable.Fill(ds)
                        ''Reremove Deleted jobs
                        FilterSentDocuments()
                        dtResetTable = ds.Tables(0)
                        Dim dataView As DataView = dtResetTable.DefaultView
                        dataView.Sort = "Job_Number DESC"
                        dtResetTable = dataView.ToTable
                        mcmMHX = Nothing
                        sdaMHXDeclarationsTable.Dispose()
                        mcnMHX.Dispose()
                    Case "SQLite"
                        Dim strMHXConnection As String = Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                        Dim mcnMHX As New SQLite.SQLiteConnection(strMHXConnection)
                        Dim mcmMHX As New SQLite.SQLiteCommand
                        Dim sdaMHXDeclarationsTable As New SQLite.SQLiteDataAdapter(mcmMHX)
                        mcnMHX.Open()
                        With mcmMHX
                            .Connection = mcnMHX
                            .CommandTimeout = 120
                            .CommandText = "SELECT DISTINCT Message_Type,Job_Number,Date_Created,Date_Submitted from TTEC_TED_TRADENET_MESSAGE "
                            .CommandText = .CommandText & "WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Status = @Message_Status AND Message_Type = @Message_Type ) ORDER BY Job_Number DESC"
                            .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", mstrCRNumber))
                            .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", mstrUserID))
                            .Parameters.Add(New SQLite.SQLiteParameter("@Message_Status", "S"))
                            .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", msterMessageType))
                        End With
                        sdaMHXDeclarationsTable.Fill(ds)
                        ''Reremove Deleted jobs
                        FilterSentDocuments()
                        dtResetTable = ds.Tables(0)
                        Dim dataView As DataView = dtResetTable.DefaultView
                        dataView.Sort = "Job_Number DESC"
                        dtResetTable = dataView.ToTable
                        mcmMHX = Nothing
                        sdaMHXDeclarationsTable.Dispose()
                        mcnMHX.Dispose()
                End Select
        End Select
        'Databinding
        If mbsMessages Is Nothing Then
            ' Create the Binding Source.
            mbsMessages = New BindingSource
        Else
            ' Clearing the BindingSource when a new report is created prevents subsequent errors.
            mbsMessages.DataSource = Nothing
        End If
        ' The binding source keeps its own reference to the table, so clearing ds and dtResetTable
        ' below does not empty the grid.
        mbsMessages.DataSource = dtResetTable
        All_Load_List_Choices()
        'Release Memory
        ds = Nothing
        dtResetTable = Nothing
    End Sub
    ''' <summary>
    ''' Hides every listed job whose Job_Number has exactly two rows in TTEC_TED_TRADENET_MESSAGE,
    ''' counting all users, CR numbers, statuses and types. A job with one row, or with three or
    ''' more, stays listed. It reads and rewrites the form-level ds, so it must run after Fill and
    ''' before ds.Tables(0) is taken.
    ''' </summary>
    Private Sub FilterSentDocuments()
        Dim strDatabaseType As String = Utilities.CalnoRixRegReader.getDatabaseType()
        Dim mcmMHX As SqlClient.SqlCommand = Nothing
        Dim mcmMHXSQLite As SQLite.SQLiteCommand = Nothing
        Dim mcnMHX As SqlClient.SqlConnection
        Dim mcnMHXSQLite As SQLite.SQLiteConnection
        Dim msql As String
        Dim ms As String
        Dim dsList As DataSet = New DataSet
        ' Rows are marked deleted on this merged copy, so ds itself is not touched until the end.
        dsList.Merge(ds)
        Select Case strDatabaseType
            Case "SQLEXPRESS"
                mcnMHX = New SqlClient.SqlConnection(Utilities.CalnoRixRegReader.getConnString(strDatabaseType, ""))
                mcnMHX.Open()
                mcmMHX = New SqlClient.SqlCommand
                mcmMHX.Connection = mcnMHX
            Case "SQLite"
                mcnMHXSQLite = New SQLite.SQLiteConnection(Utilities.CalnoRixRegReader.getConnString(strDatabaseType, ""))
                mcnMHXSQLite.Open()
                mcmMHXSQLite = New SQLite.SQLiteCommand(mcnMHXSQLite)
        End Select
        Dim rowtemp_0 As DataRow
        Dim eventcount As String

        'Find Deleted Status =2's copy
        For Each dRow As DataRow In dsList.Tables(0).Select()
            rowtemp_0 = dRow
            msql = "SELECT COUNT(*)FROM ttec_ted_tradenet_message where Job_Number=@Job_Number"

            Select Case strDatabaseType
                Case "SQLEXPRESS"
                    mcmMHX.CommandText = msql
                    mcmMHX.Parameters.Clear()
                    mcmMHX.Parameters.AddWithValue("@Job_Number", rowtemp_0("Job_Number").ToString)
                    ms = mcmMHX.ExecuteScalar.ToString
                    If ms IsNot Nothing Then
                        eventcount = ms
                        ' The count is compared as text. A count of 2 gives "2" and hides the row;
                        ' 3 gives "3" and keeps it.
                        If eventcount = "2" Then
                            rowtemp_0.Delete()
                        End If
                    End If
                Case "SQLite"
                    mcmMHXSQLite.CommandText = msql
                    mcmMHXSQLite.Parameters.Clear()
                    mcmMHXSQLite.Parameters.Add(New SQLite.SQLiteParameter("@Job_Number", rowtemp_0("Job_Number").ToString))
                    ms = mcmMHXSQLite.ExecuteScalar.ToString
                    If ms IsNot Nothing Then
                        eventcount = ms
                        If eventcount = "2" Then
                            rowtemp_0.Delete()
                        End If
                    End If
            End Select
        Next

        Select Case strDatabaseType
            Case "SQLEXPRESS"
                mcmMHX = Nothing
                mcnMHX.Dispose()
                mcnMHX = Nothing
            Case "SQLite"
                mcmMHXSQLite = Nothing
                mcnMHXSQLite.Dispose()
                mcnMHXSQLite = Nothing
        End Select

        ' ds is emptied and refilled from the copy, so the caller keeps the same DataSet object it
        ' reads Tables(0) from next.
        ds.Clear()
        ds.Merge(dsList)
        dsList = Nothing
    End Sub

    ''' <summary>
    ''' Sets every row matching a selected row's CR number, user, type and job to status "C" and
    ''' stamps Date_Last_Saved with the current time. The list only shows status "S", so reset jobs
    ''' drop out of the grid on the reload in Finally. Each job is its own UPDATE with no
    ''' transaction around the loop, so rows done before a failure stay reset.
    ''' </summary>
    Private Sub ResetStatus()
        Dim strDatabaseType As String = Utilities.CalnoRixRegReader.getDatabaseType()
        Dim strJobNumber As String
        Dim strMessageType As String
        Dim strStatus As String = "C"
        Dim dtDateLastSaved As Date = Date.Now
        Dim dtDateSubmitted As Date = Utilities.CalnoRixConstant.MinDate()
        Dim objReports As New Reports.Reports
        Try
            Select Case strDatabaseType
                Case "SQLEXPRESS"
                    Dim strMHXConnection As String = Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                    Dim mcnMHX As New SqlClient.SqlConnection(strMHXConnection)
                    Try
                        mcnMHX.Open()
                        Dim objRow As DataGridViewRow
                        ' The grid uses full-row selection, so SelectedRows holds every
                        ' highlighted job. The cells are read by name, which needs the Job_Number
                        ' and Message_Type columns generated from the bound table.
                        For Each objRow In dgvSent.SelectedRows
                            strJobNumber = Convert.ToString(objRow.Cells("Job_Number").Value)
                            strMessageType = Convert.ToString(objRow.Cells("Message_Type").Value)

                            Dim mcmMHX As New SqlClient.SqlCommand
                            Dim sdaMHXAcceptanceTable As New SqlClient.SqlDataAdapter(mcmMHX)
                            With mcmMHX
                                .Connection = mcnMHX
                                .CommandText = "UPDATE TTEC_TED_TRADENET_MESSAGE SET Message_Status = @Message_Status ,Date_Last_Saved = @Date_Last_Saved "
                                .CommandText = .CommandText & " WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Job_Number = @Job_Number )"
                                .Parameters.AddWithValue("@Message_Type", strMessageType)
                                .Parameters.AddWithValue("@Message_Status", strStatus)
                                .Parameters.AddWithValue("@Date_Last_Saved", dtDateLastSaved)
                                .Parameters.AddWithValue("@Date_Submitted", dtDateSubmitted)
                                .Parameters.AddWithValue("@Job_Number", strJobNumber)
                                .Parameters.AddWithValue("@CR_Number", mstrCRNumber)
                                .Parameters.AddWithValue("@User_ID", mstrUserID)
                                .ExecuteNonQuery()
                            End With
                            MessageBox.Show("JobNumber " & strJobNumber & " reset successfully.", "ResetSend", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            mcmMHX = Nothing
                            ' The audit entry is written only after the update and the message
                            ' box. An exception from ExecuteNonQuery skips both for that row and
                            ' ends the loop.
                            objReports.Write_Audit_Trail(mstrCRNumber, mstrUserID, "ResetSend", "Selected JobNumber for Reset: " & strJobNumber & " - " & strMessageType)
                        Next
                        objReports = Nothing
                    Catch exSQL As SqlClient.SqlException
                        MessageBox.Show("ResetSend - " & exSQL.Message, "Reset Send")
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQL)
                        TradEConnectDC.ErrorDatabase.LogException(exSQL)
                    Catch ex As Exception
                        Throw ex
                    Finally
                        mcnMHX.Dispose()
                    End Try
                Case "SQLite"
                    Dim strMHXConnection As String = Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                    Dim mcnMHX As New SQLite.SQLiteConnection(strMHXConnection)
                    Try
                        mcnMHX.Open()
                        Dim objRow As DataGridViewRow
                        For Each objRow In dgvSent.SelectedRows
                            strJobNumber = Convert.ToString(objRow.Cells("Job_Number").Value)
                            strMessageType = Convert.ToString(objRow.Cells("Message_Type").Value)

                            Dim mcmMHX As New SQLite.SQLiteCommand
                            Dim sdaMHXAcceptanceTable As New SQLite.SQLiteDataAdapter(mcmMHX)
                            With mcmMHX
                                .Connection = mcnMHX

                                .CommandText = "UPDATE TTEC_TED_TRADENET_MESSAGE SET Message_Status = @Message_Status ,Date_Last_Saved = @Date_Last_Saved "
                                .CommandText = .CommandText & " WHERE (CR_Number = @CR_Number AND User_ID = @User_ID AND Message_Type = @Message_Type AND Job_Number = @Job_Number )"
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Type", strMessageType))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Message_Status", strStatus))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_Last_Saved", dtDateLastSaved))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Date_Submitted", dtDateSubmitted))
                                .Parameters.Add(New SQLite.SQLiteParameter("@Job_Number", strJobNumber))
                                .Parameters.Add(New SQLite.SQLiteParameter("@CR_Number", mstrCRNumber))
                                .Parameters.Add(New SQLite.SQLiteParameter("@User_ID", mstrUserID))
                                .ExecuteNonQuery()
                            End With
                            MessageBox.Show("JobNumber " & strJobNumber & " reset successfully.", "ResetSend", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            mcmMHX = Nothing
                            objReports.Write_Audit_Trail(mstrCRNumber, mstrUserID, "ResetSend", "Selected JobNumber for Reset: " & strJobNumber & " - " & strMessageType)
                        Next
                        objReports = Nothing
                    Catch exSQLite As SQLite.SQLiteException
                        MessageBox.Show("ResetSend - " & exSQLite.Message, "Reset Send")
                        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then Utilities.CalnoRixExceptionEvent.LogNoPrompt(exSQLite)
                        TradEConnectDC.ErrorDatabase.LogException(exSQLite)
                    Catch ex As Exception
                        Throw ex
                    Finally
                        mcnMHX.Dispose()
                    End Try
            End Select
        Catch ex As Exception
            Throw ex
        Finally
            'Call button search method
            LoadAllDeclarationData()
        End Try
    End Sub
End Class
