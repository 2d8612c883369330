Imports TradEConnectShared
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports System.Data.SQLite

Public Class frmCodeUpdates

    Private mstrDatabasePath As String = CalnoRixRegReader.getDatabaseDirectory
    Public Event FileDownloadComplete()
    Public Event FileDownloadCancel()
    Public Event FileDownloadFailed(ByVal ex As Exception)
    Dim whereToSave As String
    Dim URL As String
    Dim bolError As Boolean
    Dim mstrCRNumber As String
    Dim mstrUserID As String
    Dim mdteDate As DateTime
    Dim mstrDatabaseName As String
    Dim dtExcelList As DataTable

    Dim mstrDownloadingFileNameInfo As String = ""
    Dim mstrImportFilePath As String = ""
    Dim mstrImportCASCCode As String = ""
    Dim mstrImportCountryCode As String = ""
    Dim mstrImportCPCCode As String = ""
    Dim mstrImportHSCode As String = ""
    Dim mstrImportPortCode As String = ""
    Dim mstrImportSGPlaceCode As String = ""

    Delegate Sub ChangeTextsSafe(ByVal length As Long, ByVal position As Integer, ByVal percent As Integer, ByVal speed As Double)
    Delegate Sub DownloadCompleteSafe(ByVal cancelled As Boolean)

    Public WriteOnly Property DisplayCRNumber() As String
        Set(ByVal value As String)
            mstrCRNumber = value
        End Set
    End Property
    Public WriteOnly Property DisplayUserID() As String
        Set(ByVal value As String)
            mstrUserID = value
        End Set
    End Property

    Public WriteOnly Property DisplayDateTime() As DateTime
        Set(ByVal value As DateTime)
            mdteDate = value
        End Set
    End Property

    Public Sub DownloadComplete(ByVal cancelled As Boolean)
        If cancelled = True Then
            DownloadWorker.CancelAsync()
            DownloadWorker = Nothing

            lblStatusinfo.Text = "Download Status :" + vbNewLine + "Due to a Server problem, code updates have failed. Please Try later."
            lblStatusinfo.ForeColor = Color.Red
            lblStatusinfo.Update()
            TradeEProgressBar.Value = 0
            lblDownload.Text = ""

            TradeEProgressBar.Visible = False
            btnUpdate.Enabled = True
            btnCancel.Enabled = True

        Else

            TradeEProgressBar.Value = 0
            TradeEProgressBar.Style = ProgressBarStyle.Marquee
            TradeEProgressBar.Update()
            lblDownload.Text = ""
            btnUpdate.Enabled = False
            btnCancel.Enabled = False

            lblStatusinfo.Text = "Code Updates Processing...Please wait..."
            Me.Invalidate()


            UpdateWorker.WorkerReportsProgress = True
            UpdateWorker.WorkerSupportsCancellation = True
            UpdateWorker.RunWorkerAsync()
        End If


    End Sub

    Public Sub ChangeTexts(ByVal length As Long, ByVal position As Integer, ByVal percent As Integer, ByVal speed As Double)

        lblDownload.Text = "Downloading  : " & mstrDownloadingFileNameInfo

        lblStatusinfo.Text = "Downloaded  : " & Math.Round(position / 1024, 2) & " KB" & " of " & Math.Round(length / 1024, 2) & "KB" & " (" & TradeEProgressBar.Value & "%)"

        TradeEProgressBar.Value = percent
    End Sub

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub frmCodeUpdates_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        tsCRNumber.Text = mstrCRNumber
        tsUserID.Text = mstrUserID
        tsDateTime.Text = DateTime.Now

        rbLive.Checked = True
        If rbLive.Checked = True Then
            rbManual.Checked = False
        End If
        mstrDatabaseName = UCase(CalnoRixRegReader.getDatabaseName)
        lblStatusinfo.Text = "To Click Update Now button to start Live Updates."
        lblDownload.Text = ""

        btnUpdate.Enabled = True
        btnCancel.Enabled = True
        TradeEProgressBar.Visible = False

    End Sub

    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click

        If rbLive.Checked = True Then
            Cursor = Cursors.WaitCursor
            lblStatusinfo.Text = "Connecting to internet..."
            lblStatusinfo.Update()
            Me.Invalidate()
            If My.Computer.Network.Ping("www.google.com.sg") = False Then
                Cursor = Cursors.Default
                lblStatusinfo.Text = "You are not connected to the internet." + vbNewLine + "Please have an internet connection before you can updates the Codes."
                lblStatusinfo.Update()
                Me.Invalidate()
                Exit Sub
            End If
            Cursor = Cursors.Default

            btnUpdate.Enabled = False
            btnCancel.Enabled = True
            TradeEProgressBar.Visible = True

            lblStatusinfo.Text = "Download Code Processing..."

            DownloadWorker.RunWorkerAsync()
        Else
            If rbManual.Checked = True Then
                If OpenFiledlg.ShowDialog() = DialogResult.OK Then
                    mstrImportFilePath = OpenFiledlg.FileName
                    If fn_VerifyExcelDataFile(mstrImportFilePath) = False Then
                        MessageBox.Show("Invalid Excel File!. Please check and Import Valid File.", "Error : Validate Excel File", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                    TradeEProgressBar.Visible = True
                    TradeEProgressBar.Value = 0
                    TradeEProgressBar.Style = ProgressBarStyle.Marquee
                    TradeEProgressBar.Update()
                    lblDownload.Text = ""
                    btnUpdate.Enabled = False
                    btnCancel.Enabled = False

                    lblStatusinfo.Text = "Code Updates Processing..."
                    Me.Invalidate()

                    UpdateWorker.WorkerReportsProgress = True
                    UpdateWorker.WorkerSupportsCancellation = True
                    UpdateWorker.RunWorkerAsync()
                Else
                    mstrImportFilePath = ""
                    mstrImportCASCCode = ""
                    mstrImportCountryCode = ""
                    mstrImportCPCCode = ""
                    mstrImportHSCode = ""
                    mstrImportPortCode = ""
                    mstrImportSGPlaceCode = ""
                End If
            End If
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Try
            DownloadWorker.CancelAsync()
            UpdateWorker.CancelAsync()

            Dim strFullFilePath As String = CalnoRixRegReader.getDatabaseDirectory
            Dim info As New System.IO.DirectoryInfo(strFullFilePath)
            Dim fileinfo() As System.IO.FileInfo
            fileinfo = info.GetFiles("*.xls")
            For Each file As System.IO.FileInfo In fileinfo
                Select Case file.Name
                    Case "CASCProductCode.xls", "CountryCode.xls", "CustomsProcedureCode.xls", "HSCode.xls", "PortCode.xls", "SGPlaceCode.xls"
                        file.Delete()
                End Select
            Next

            If DownloadWorker.IsBusy = False Then
                Me.Close()
            End If

        Catch ex As Exception
            Me.Close()
        End Try
    End Sub
    Private Sub rbManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbManual.Click
        rbManual.Checked = True
        If rbManual.Checked = True Then
            lblStatusinfo.Text = "Click Update Now button to select File and Updates."
            rbLive.Checked = False
        End If
    End Sub

    Private Sub rbLive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbLive.Click
        rbLive.Checked = True
        If rbLive.Checked = True Then
            lblStatusinfo.Text = "To Click Update Now button to start Live Updates."
            rbManual.Checked = False
        End If
    End Sub

    ' purpose: check if a url is responding and connected
    ' input:   strURI - the url to test
    ' output:  false in case of an exception in the function above
    '          true when url is responding, false if not
    Public Function IsConnectionAvailable(ByVal strURI As String) As Boolean

        Dim objURI As System.Uri
        Dim objResponse As System.net.WebResponse
        Dim objRequest As System.Net.WebRequest
        Dim bReturn As Boolean

        ' set return value to true
        bReturn = True

        ' test whether we have a http uri here
        objURI = New Uri(strURI)
        objRequest = System.Net.WebRequest.Create(objURI)
        Try
            ' try to get response from url here
            objResponse = objRequest.GetResponse()
            objResponse.Close()
            objRequest = Nothing
            bReturn = True
        Catch ex As Exception
            '   connection to url is NOT available !
            objResponse = Nothing
            objRequest = Nothing
            bReturn = False
        End Try

        ' return the result
        Return bReturn

    End Function
    Private Sub DownloadWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles DownloadWorker.DoWork
        For i As Integer = 1 To 6
            Select Case i
                Case 1
                    URL = "http://www.codeupdates.example/tradenet/codes/AllProductCode.xls"
                    whereToSave = mstrDatabasePath & "AllProductCode.xls"

                    mstrDownloadingFileNameInfo = "CASCProductCode..."

                Case 2
                    URL = "http://www.codeupdates.example/tradenet/codes/CountryPortCode.xls"
                    whereToSave = mstrDatabasePath & "CountryPortCode.xls"
                    mstrDownloadingFileNameInfo = "CountryCode..."
                Case 3
                    URL = "http://www.codeupdates.example/tradenet/codes/CustomsProcedureCode.xls"
                    whereToSave = mstrDatabasePath & "CustomsProcedureCode.xls"
                    mstrDownloadingFileNameInfo = "CustomsProcedureCode..."
                Case 4


                    URL = "http://www.codeupdates.example/tradenet/codes/HSCode.xls"
                    whereToSave = mstrDatabasePath & "HSCode.xls"

                    mstrDownloadingFileNameInfo = "HSCode..."
                Case 5

                    URL = "http://www.codeupdates.example/tradenet/codes/CountryPortCode.xls"
                    whereToSave = mstrDatabasePath & "CountryPortCode.xls"
                    mstrDownloadingFileNameInfo = "PortCode..."
                Case 6


                    URL = "http://www.codeupdates.example/tradenet/codes/SGPlaceCode.xls"
                    whereToSave = mstrDatabasePath & "SGPlaceCode.xls"
                    mstrDownloadingFileNameInfo = "SGPlaceCode..."
            End Select

            Dim realUri As New Uri(URL)
            Dim response As Net.WebResponse
            Dim request As Net.WebRequest
            Try
                request = Net.WebRequest.Create(realUri)
                response = request.GetResponse
            Catch ex As Exception
                request = Nothing
                response = Nothing
                MessageBox.Show("An error occurred while downloading file. Possibe causes:" & Chr(13) + Chr(10) & "1) File doesn't exist" & Chr(13) + Chr(10) & "2) Remote server error", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.Invoke(New DownloadCompleteSafe(AddressOf DownloadComplete), True)
                Exit For


            End Try

            Dim fileLength As Long = response.ContentLength
            Me.Invoke(New ChangeTextsSafe(AddressOf ChangeTexts), fileLength, 0, 0, 0)

            Dim fs As New IO.FileStream(whereToSave, IO.FileMode.Create)
            ' download as blocks
            Dim buffer As Byte()
            Dim nor As Integer
            Dim totalReadPosition As Integer = 0

            Dim percent As Short

            Dim timer As New Diagnostics.Stopwatch ' to calculate speed
            Dim speed As Double = -1 ' to store last speed, so we won't set it to 0 when the stopwatch is stopped
            Dim times As Integer = 0
            Try
                Do
                    If DownloadWorker.CancellationPending Then
                        Exit Do
                    End If


                    timer.Start() ' start to calculate speed

                    buffer = New Byte(4095) {}
                    nor = response.GetResponseStream.Read(buffer, 0, 4096)
                    totalReadPosition += nor
                    percent = totalReadPosition * 100 / fileLength
                    Me.Invoke(New ChangeTextsSafe(AddressOf ChangeTexts), fileLength, totalReadPosition, percent, speed)

                    If nor = 0 Then Exit Do
                    fs.Write(buffer, 0, nor)


                    timer.Stop() ' stop calculatine speed to make operations
                    times += 1
                    If times >= 5 Then ' it is better to calculate the speed using average of bytes and time from some iterations
                        speed = 4096 * 5 / (timer.ElapsedMilliseconds / 1000) ' speed in bytes per seconds (the bytes given to stream * iterations)
                        timer.Reset()
                        times = 0
                    End If

                Loop

                response.GetResponseStream.Close()
                response = Nothing
                request = Nothing
                fileLength = Nothing
                totalReadPosition = Nothing
                fs.Close()
                fs.Dispose()

                If DownloadWorker.CancellationPending Then

                    IO.File.Delete(whereToSave)
                    Me.Invoke(New DownloadCompleteSafe(AddressOf DownloadComplete), True)

                    Exit For
                Else
                    If i <> 1 Then
                        Me.Invoke(New DownloadCompleteSafe(AddressOf DownloadComplete), False)
                        Exit For
                    End If
                End If
            Catch ex As Exception
                timer.Stop()
                response = Nothing
                request = Nothing
                DownloadWorker.CancelAsync()
                DownloadWorker.Dispose()

                Exit For

            End Try
        Next
    End Sub

    Private Sub UpdateWorker_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles UpdateWorker.DoWork
        Dim dtTable As New DataTable()
        If System.IO.File.Exists(mstrDatabasePath & "AllProductCode.xls") Or Len(mstrImportCASCCode) <> 0 Then
            If Len(mstrImportFilePath) > 0 Then
                mstrDatabasePath = System.IO.Path.GetDirectoryName(mstrImportFilePath) & "\"
            End If
            Dim info As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(If(Len(mstrImportCASCCode) <> 0, mstrImportFilePath, mstrDatabasePath & "AllProductCode.xls"))
            Dim Size As String
            Size = FormatFileSize(info.Length)
            If Size.ToString <> "0" Then
                fn_DirectFetchExcelFile(info.FullName, dtTable)
                If UpdateWorker.CancellationPending Then
                    Exit Sub
                End If
                fn_PerformExecuteOperation("CASCProductCode", dtTable)
                If UpdateWorker.CancellationPending Then
                    Exit Sub
                End If
            End If
        End If
        If System.IO.File.Exists(mstrDatabasePath & "CountryPortCode.xls") Or Len(mstrImportCountryCode) <> 0 Then
            If Len(mstrImportFilePath) > 0 Then
                mstrDatabasePath = System.IO.Path.GetDirectoryName(mstrImportFilePath) & "\"
            End If
            Dim info As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(If(Len(mstrImportCountryCode) <> 0, mstrImportFilePath, mstrDatabasePath & "CountryPortCode.xls"))
            Dim Size As String
            Size = FormatFileSize(info.Length)
            If Size.ToString <> "0" Then
                fn_DirectFetchExcelFile(info.FullName, dtTable)
                If UpdateWorker.CancellationPending Then
                    Exit Sub
                End If
                fn_PerformExecuteOperation("CountryCode", dtTable)
                If UpdateWorker.CancellationPending Then
                    Exit Sub
                End If
            End If
        End If

        If System.IO.File.Exists(mstrDatabasePath & "CountryPortCode.xls") Or Len(mstrImportPortCode) <> 0 Then
            If Len(mstrImportFilePath) > 0 Then
                mstrDatabasePath = System.IO.Path.GetDirectoryName(mstrImportFilePath) & "\"
            End If
            Dim info As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(If(Len(mstrImportPortCode) <> 0, mstrImportFilePath, mstrDatabasePath & "CountryPortCode.xls"))
            Dim Size As String
            Size = FormatFileSize(info.Length)
            If Size.ToString <> "0" Then
                fn_DirectFetchExcelFile(info.FullName, dtTable)
                If UpdateWorker.CancellationPending Then
                    Exit Sub
                End If
                fn_PerformExecuteOperation("PortCode", dtTable)
                If UpdateWorker.CancellationPending Then
                    Exit Sub
                End If
            End If
        End If
    End Sub
    Private Sub UpdateWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles UpdateWorker.RunWorkerCompleted
        ShrinkDatabase()
        lblStatusinfo.Text = "Download Status :" + vbNewLine + "Code Maintenance Updates Done Sucessfully."
        lblStatusinfo.ForeColor = Color.Black
        lblStatusinfo.Update()

        TradeEProgressBar.Visible = False

        btnCancel.Enabled = True
        btnUpdate.Enabled = True
        btnCancel.Text = "&Close"
        btnCancel.Update()
        mstrImportFilePath = ""
        mstrImportCASCCode = ""
        mstrImportCountryCode = ""
        mstrImportCPCCode = ""
        mstrImportHSCode = ""
        mstrImportPortCode = ""
        mstrImportSGPlaceCode = ""
        Me.Invalidate()
    End Sub

    Private Function fn_VerifyExcelDataFile(ByVal vstrFileName As String) As Boolean
        Dim connection As OleDbConnection = Nothing
        Dim LoadDataAdapter As OleDbDataAdapter
        Dim LoadDataTable As New DataTable
        Dim lexception As New Exception
        lblStatusinfo.Text = "Verifying Excel Data file..."
        Try
            ' Jet is Windows only. Mono's OleDbConnection throws from its constructor, and the half-made
            ' object's finalizer throws again later and ends the program, so none is made here.
            If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Throw New PlatformNotSupportedException("Excel files need the Jet OLE DB provider, which is Windows only.")
            connection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + vstrFileName + ";Extended Properties=Excel 8.0;")
            LoadDataAdapter = New OleDbDataAdapter("Select top 1 * FROM [Sheet 1$]", connection)
            LoadDataAdapter.Fill(LoadDataTable)

            connection.Close()
            LoadDataAdapter.Dispose()
            connection.Dispose()
            If LoadDataTable.Rows.Count = 0 Then
                Return False
            End If
            If LoadDataTable.Columns.Contains("Product Code") And LoadDataTable.Columns.Contains("Product Description") And LoadDataTable.Columns.Contains("ReferenceId") Then

                'first verify the size of the file before trying to import it
                Dim info As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(vstrFileName)
                Dim Size As String
                Size = FormatFileSize(info.Length)
                If Size.ToString = "0" Then
                    lexception.Source = "Error at fn_VerifyExcelDataFile, Details: CASCProductCode file not valid."
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(lexception)
                    End If
                Else
                    mstrImportCASCCode = "CASCProductCode"
                    Return True
                End If
            ElseIf LoadDataTable.Columns.Contains("Country Code") And LoadDataTable.Columns.Contains("Country Description") Then

                Dim infoCountry As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(vstrFileName)
                Dim SizeCountry As String
                SizeCountry = FormatFileSize(infoCountry.Length)
                If SizeCountry.ToString = "0" Then
                    lexception.Source = "Error at fn_VerifyExcelDataFile, Details: CountryCode file not valid."
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(lexception)
                    End If
                Else
                    mstrImportCountryCode = "CountryCode"
                    Return True
                End If
            ElseIf LoadDataTable.Columns.Contains("Port Code") And LoadDataTable.Columns.Contains("Port Description") Then

                Dim infoPort As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(vstrFileName)
                Dim SizePort As String
                SizePort = FormatFileSize(infoPort.Length)
                If SizePort.ToString = "0" Then
                    lexception.Source = "Error at fn_VerifyExcelDataFile, Details: PortCode file not valid."
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(lexception)
                    End If
                Else
                    mstrImportPortCode = "PortCode"
                    Return True
                End If
            End If

        Catch ex As Exception
            lblStatusinfo.Text = ""
            mstrImportCASCCode = ""
            mstrImportCountryCode = ""
            mstrImportCPCCode = ""
            mstrImportHSCode = ""
            mstrImportPortCode = ""
            mstrImportSGPlaceCode = ""
        Finally
            Cursor = Cursors.Default
            If Not connection Is Nothing Then
                If (connection.State = ConnectionState.Open) Then
                    connection.Close()
                End If
            End If
        End Try

    End Function
    Private Function fn_DirectFetchExcelFile(ByVal vstrFileName As String, Optional ByRef LDT_Table As DataTable = Nothing) As Boolean
        Dim connection As OleDbConnection = Nothing
        Try
            ' As in fn_VerifyExcelDataFile, no connection is made where Jet can't be had.
            If Environment.OSVersion.Platform <> PlatformID.Win32NT Then Throw New PlatformNotSupportedException("Excel files need the Jet OLE DB provider, which is Windows only.")
            connection = New OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + vstrFileName + ";Extended Properties=Excel 8.0;")
            Dim LoadDataAdapter As New OleDbDataAdapter("Select * FROM [Sheet 1$]", connection)
            LDT_Table = New DataTable
            LDT_Table.Clear()

            LoadDataAdapter.Fill(LDT_Table)
            connection.Close()
            LoadDataAdapter.Dispose()

        Catch ex As Exception
            If connection IsNot Nothing Then connection.Close()
            TradeEProgressBar.Visible = False
            lblDownload.Text = ""
            lblDownload.Update()
            UpdateWorker.CancelAsync()
            lblStatusinfo.Text = "Code Updates Error at [fn_DirectFetchExcelFile] : " + vstrFileName + " :" & vbNewLine & ex.Message
            lblStatusinfo.Update()
        End Try
    End Function
    Private Function fn_RemoveDuplicateDataTable(ByVal LDT_Table As DataTable, ByVal colName As String, Optional ByRef ADT_Table As DataTable = Nothing) As Boolean
        Dim ldt_TmpTable As New DataTable
        Dim hTable As New Hashtable()
        Dim duplicateList As New ArrayList()
        Try
            ldt_TmpTable.Merge(LDT_Table)
            ' Identify duplicates
            For Each dr As DataRow In ldt_TmpTable.Rows
                If hTable.Contains(dr(colName)) Then
                    duplicateList.Add(dr)
                Else
                    hTable.Add(dr(colName), String.Empty)
                End If
            Next
            ' remove any duplicate records
            For Each dr As DataRow In duplicateList
                ldt_TmpTable.Rows.Remove(dr)
            Next
            ' accept changes
            ldt_TmpTable.AcceptChanges()
            ADT_Table.Clear()
            ADT_Table.Merge(ldt_TmpTable)
            Return True
        Catch ex As Exception

        Finally
            ldt_TmpTable = Nothing
            hTable = Nothing
            duplicateList = Nothing
        End Try
    End Function
    Private Shared Sub SetSQLiteParameters(ByVal cmd As SQLiteCommand, ByVal ParamArray values() As Object)
        cmd.Parameters.Clear()
        For i As Integer = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, values(i))
        Next
    End Sub
    Private Sub ImportToDataTable(ByVal dtImportTable As DataTable, ByVal SqlTableName As String)
        Dim dbType As String = CalnoRixRegReader.getDatabaseType()
        Dim LDT_Table As New DataTable
        Select Case dbType
            Case "SQLEXPRESS"
                ' Open the connection where you want to import your Data from Excel File.
                Dim destConnectionString As String = CalnoRixRegReader.getConnString(dbType, "")
                Dim destConnection As New SqlClient.SqlConnection(destConnectionString)
                Dim trans As SqlTransaction = Nothing
                Try
                    destConnection.Open()
                    Select Case SqlTableName
                        Case "CASCProductCode"

                            dtImportTable.DefaultView.Sort = "HS Code ASC"
                            dtImportTable.AcceptChanges()
                            CopyMISCtoTempTable(destConnection, trans)
                            UpdateProductCodes(dtImportTable, destConnection, trans)
                        Case "CountryCode"
                            fn_RemoveDuplicateDataTable(dtImportTable, "Country Code", LDT_Table)
                            ImportCountryCodes(LDT_Table, destConnection, trans)

                        Case "CustomsProcedureCode"
                            ImportCustomsProcedureCodes(dtImportTable, destConnection, trans)

                        Case "HSCode"

                            dtImportTable.DefaultView.Sort = "HS Code ASC"
                            dtImportTable.AcceptChanges()
                            fn_RemoveDuplicateDataTable(dtImportTable, "HS Code", LDT_Table)

                            ImportHSCodes(LDT_Table, destConnection, trans)

                        Case "PortCode"
                            fn_RemoveDuplicateDataTable(dtImportTable, "Port Code", LDT_Table)
                            ImportPortCodes(dtImportTable, destConnection, trans)

                        Case "SGPlaceCode"
                            fn_RemoveDuplicateDataTable(dtImportTable, "Place Code", LDT_Table)
                            ImportSGPlaceCode(dtImportTable, destConnection, trans)

                    End Select
                    destConnection.Close()
                Catch ex As SqlException
                    MessageBox.Show("Code Updates Error - Updates Failed.  Error has been logged.", "Online Code Maintenance Updates")

                    trans.Rollback()
                    trans = Nothing
                    destConnection.Close()

                    UpdateWorker.CancelAsync()
                    UpdateWorker.Dispose()
                    TradeEProgressBar.Visible = False

                Catch ex As Exception
                    trans.Rollback()
                    trans = Nothing
                    destConnection.Close()

                    UpdateWorker.CancelAsync()
                    UpdateWorker.Dispose()
                    TradeEProgressBar.Visible = False
                End Try
            Case "SQLite"
                ' Define the Create Connection String. 
                Dim destConnectionString As String = CalnoRixRegReader.getConnString(dbType, "")

                Dim destConnection As New SQLiteConnection(destConnectionString)
                Dim trans As SQLiteTransaction
                Try

                    destConnection.Open()
                    trans = destConnection.BeginTransaction()
                    Select Case SqlTableName
                        Case "CASCProductCode"
                            Dim cmd As New SQLiteCommand("DELETE FROM ttec_casc_product_code_link_hs", trans.Connection)
                            cmd.ExecuteNonQuery()
                            Dim dr As DataRow
                            For Each dr In dtImportTable.Rows
                                cmd.CommandText = "INSERT INTO ttec_casc_product_code_link_hs(Inhouse_Short_Code,CASC_Product_Code," & _
                                "CASC_Product_Quantity,CASC_Product_UOM,Time_Stamp,[Description_1],[Import_Indicator], " & _
                                "[IM_Control_Departement], [IM_CD_Description], [Export_Indicator], [Ex_Control_Departement]," & _
                                "[Ex_CD_Description],[Transhipment_Indicator],[TP_Control_Departement],[TP_CD_Description]," & _
                                "[ReleaseNumber],[ReleaseDate],[PreviousReleaseNumber],[PreviousReleaseDate],[ReferenceID]," & _
                                "[EffectiveDate],[ExpiryDate]) VALUES (@p0,@p1,0.0,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11,@p12,@p13,@p14,@p15,@p16,@p17,@p18,@p19,@p20)"
                                SetSQLiteParameters(cmd, dr(0).ToString, dr(1).ToString, dr(3).ToString, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), dr(5).ToString, _
                                dr(6).ToString, dr(7).ToString, dr(8).ToString, dr(9).ToString, dr(10).ToString, dr(11).ToString, dr(12).ToString, dr(13).ToString, dr(14).ToString, _
                                dr(15).ToString, dr(16).ToString, dr(17).ToString, dr(18).ToString, dr(19).ToString, dr(20).ToString, dr(21).ToString)
                                cmd.ExecuteNonQuery()
                            Next
                        Case "CountryCode"
                            fn_RemoveDuplicateDataTable(dtImportTable, "Country Code", LDT_Table)

                            Dim destTable As New DataTable
                            destTable.Locale = System.Globalization.CultureInfo.InvariantCulture
                            destTable.Merge(dtImportTable)

                            destTable.DefaultView.Sort = "Country Code ASC"
                            destTable.AcceptChanges()

                            Dim cmd As New SQLiteCommand("DELETE FROM ttec_country_code", trans.Connection)
                            cmd.ExecuteNonQuery()

                            Dim dr As DataRow

                            For Each dr In destTable.Rows
                                cmd.CommandText = "INSERT INTO ttec_country_code(Country_Code,Country_Name,PO_Import_Indicator,PO_Export_Indicator,PO_Both_Indicator,PO_Description,Time_Stamp,ReleaseNumber,ReleaseDate,PreviousReleaseNumber,PreviousReleaseDate,ReferenceID,EffectiveDate,ExpiryDate)VALUES (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11,@p12,@p13)"
                                SetSQLiteParameters(cmd, dr(0).ToString, dr(1).ToString, dr(2).ToString, dr(3).ToString, dr(4).ToString, dr(1).ToString, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), _
                                dr(7).ToString, dr(8).ToString, dr(9).ToString, dr(10).ToString, dr(11).ToString, dr(12).ToString, dr(13).ToString)
                                cmd.ExecuteNonQuery()
                            Next


                        Case "CustomsProcedureCode"

                            Dim cmd As New SQLiteCommand("DELETE FROM ttec_customs_procedure_code_link_hs", trans.Connection)
                            cmd.ExecuteNonQuery()

                            Dim dr As DataRow
                            For Each dr In dtImportTable.Rows
                                cmd.CommandText = "INSERT INTO ttec_customs_procedure_code_link_hs([Inhouse_Short_Code],[AdditionalProcedureCode],[CustomsProcedureCode],[Description],[Time_Stamp],[ReleaseNumber],[ReleaseDate],[PreviousReleaseNumber],[PreviousReleaseDate],[ReferenceID],[EffectiveDate],[ExpiryDate]) VALUES (@p0,@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11)"
                                SetSQLiteParameters(cmd, dr(0).ToString, dr(1).ToString, dr(2).ToString, dr(3).ToString, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), dr(5).ToString, dr(6).ToString, _
                                dr(7).ToString, dr(8).ToString, dr(9).ToString, dr(10).ToString, dr(11).ToString)
                                cmd.ExecuteNonQuery()
                            Next
                        Case "HSCode"
                            dtImportTable.DefaultView.Sort = "HS Code ASC"
                            dtImportTable.AcceptChanges()
                            fn_RemoveDuplicateDataTable(dtImportTable, "HS Code", LDT_Table)

                            Dim destTable As New DataTable
                            destTable.Locale = System.Globalization.CultureInfo.InvariantCulture
                            destTable.Merge(dtImportTable)

                            destTable.DefaultView.Sort = "HS Code ASC"
                            destTable.AcceptChanges()

                            Dim cmd As New SQLiteCommand("DELETE FROM TTEC_HARMONISE_SYSTEM_CODE", trans.Connection)
                            cmd.ExecuteNonQuery()

                            Dim dr As DataRow
                            Dim sqlString As String
                            For Each dr In destTable.Rows
                                sqlString = "INSERT INTO TTEC_HARMONISE_SYSTEM_CODE ( Inhouse_Short_Code, HS_Code, SITC_Code, " & _
                                "Description_1, Description_2, Description_3, Description_4, HS_UOM, HS_Type, Six_Digit_AHTN_Indicator," & _
                                " Brand, Model, Controlled_Indicator, Import_Indicator, Export_Indicator, Transhipment_Indicator, " & _
                                "Duty_Rate_Description, Duty_Rate_UOM, Duty_Rate_Type, Duty_Rate_1_Full, Duty_Rate_2_Excise, Duty_Rate_3, " & _
                                "Preferential_Rate, PO_Import_Indicator, PO_Export_Indicator, PO_Both_Indicator, PO_Description, Time_Stamp, " & _
                                "Other_Tax_Rate, IM_CA_Description, EX_CA_Description, TP_CA_Description, ReleaseNumber, ReleaseDate, " & _
                                "PreviousReleaseNumber, PreviousReleaseDate, ReferenceID, Description_5, Description_6, Description_7, Description_8, Description_9, Description_10, Description_11,EffectiveDate, " & _
                                "ExpiryDate) VALUES ( @p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12, @p13, @p14, @p15, @p16, @p17, @p18, @p19, @p20," & _
                                " @p21, @p22, @p23, @p24, @p25, @p26, @p27, @p28, @p29, @p30, @p31, @p32, @p33, @p34, @p35, @p36, @p37, @p38, @p39, @p40, @p41, @p42, @p43, @p44, @p45 )"
                                cmd.CommandText = sqlString
                                cmd.Parameters.Clear()
                                For iCol As Integer = 0 To 45
                                    If iCol = 27 Then
                                        cmd.Parameters.AddWithValue("@p27", DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                                    Else
                                        cmd.Parameters.AddWithValue("@p" & iCol, dr(iCol).ToString)
                                    End If
                                Next
                                cmd.ExecuteNonQuery()
                            Next

                        Case "PortCode"
                            fn_RemoveDuplicateDataTable(dtImportTable, "Port Code", LDT_Table)

                            Dim destTable As New DataTable
                            destTable.Locale = System.Globalization.CultureInfo.InvariantCulture
                            destTable.Merge(dtImportTable)

                            destTable.DefaultView.Sort = "Port Code ASC"
                            destTable.AcceptChanges()

                            Dim cmd As New SQLiteCommand("DELETE FROM ttec_international_port_code", trans.Connection)
                            cmd.ExecuteNonQuery()

                            Dim dr As DataRow

                            For Each dr In destTable.Rows
                                cmd.CommandText = "INSERT INTO ttec_international_port_code(Port_Code,Port_Name,PO_Import_Indicator,PO_Export_Indicator,PO_Both_Indicator,PO_Description,Time_Stamp)VALUES (@p0,@p1,@p2,@p3,@p4,@p5,@p6)"
                                SetSQLiteParameters(cmd, dr(0).ToString, dr(1).ToString, dr(2).ToString, dr(3).ToString, dr(4).ToString, dr(1).ToString, DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"))
                                cmd.ExecuteNonQuery()
                            Next
                        Case "SGPlaceCode"

                            Dim cmd As New SQLiteCommand("DELETE FROM ttec_singapore_place_code", trans.Connection)
                            cmd.ExecuteNonQuery()

                            Dim dr As DataRow
                            For Each dr In dtImportTable.Rows
                                cmd.CommandText = "INSERT INTO ttec_singapore_place_code ([Inhouse_Short_Code],[Place_Code],[Place_Description],[Place_Name_Address_1],[Place_Name_Address_2],[Place_Name_Address_3]," & _
                                "[Place_Category],[Time_Stamp],[ReleaseNumber],[ReleaseDate],[PreviousReleaseNumber],[PreviousReleaseDate],[ReferenceID],[EffectiveDate],[ExpiryDate])VALUES (@p0," & _
                                "@p1,@p2,@p3,@p4,@p5,@p6,@p7,@p8,@p9,@p10,@p11,@p12,@p13,@p14)"
                                SetSQLiteParameters(cmd, dr(0).ToString, dr(1).ToString, dr(2).ToString, dr(3).ToString, dr(4).ToString, dr(5).ToString, dr(6).ToString, _
                                DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"), dr(8).ToString, dr(9).ToString, dr(10).ToString, dr(11).ToString, _
                                dr(12).ToString, dr(13).ToString, dr(14).ToString)

                                Try
                                    cmd.ExecuteNonQuery()
                                Catch ex As Exception
                                End Try

                            Next

                    End Select

                    trans.Commit()
                    trans = Nothing
                    destConnection.Close()
                Catch ex As SQLiteException
                    UpdateWorker.CancelAsync()
                    MessageBox.Show("Code Updates Error - Updates Failed.  Error has been logged.", "Online Code Maintenance Updates")
                    trans.Rollback()
                    trans = Nothing
                    destConnection.Close()
                    TradeEProgressBar.Visible = False
                Catch ex As Exception

                    UpdateWorker.CancelAsync()
                    UpdateWorker.Dispose()
                    trans.Rollback()
                    trans = Nothing
                    destConnection.Close()
                    TradeEProgressBar.Visible = False
                End Try
        End Select
    End Sub
    Public Sub UpdateProductCodes(ByVal DtExcelTable As DataTable, ByVal destConnection As SqlClient.SqlConnection, ByVal trans As SqlClient.SqlTransaction)
        Try
            Dim iColCounter As Integer
            Dim dtTempTable As New DataTable
            dtTempTable.Locale = System.Globalization.CultureInfo.InvariantCulture
            dtTempTable.Merge(DtExcelTable)
            dtTempTable.DefaultView.Sort = "HS Code ASC"
            dtTempTable.AcceptChanges()

            Dim Sqlcmd As SqlClient.SqlCommand
            Dim strIEFields As String = "INSERT INTO ttec_casc_product_code_link_hs ([Inhouse_Short_Code],[CASC_Product_Code],[CASC_Product_Quantity],[CASC_Product_UOM],[Time_Stamp],[Description_1])VALUES (@Inhouse_Short_Code,@CASC_Product_Code,@CASC_Product_Quantity,@CASC_Product_UOM,@Time_Stamp,@Description_1) "

            Sqlcmd = New SqlClient.SqlCommand(strIEFields, destConnection)
            Sqlcmd.Transaction = trans
            Sqlcmd.CommandType = CommandType.Text
            Sqlcmd.Parameters.AddWithValue("@Inhouse_Short_Code", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@CASC_Product_Code", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@CASC_Product_Quantity", SqlDbType.Decimal)
            Sqlcmd.Parameters.AddWithValue("@CASC_Product_UOM", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@Time_Stamp", SqlDbType.DateTime)
            Sqlcmd.Parameters.AddWithValue("@Description_1", SqlDbType.VarChar)

            iColCounter = 0

            For Each dr As DataRow In dtTempTable.Rows
                iColCounter = 0
                Do
                    If iColCounter = 2 Then
                        Sqlcmd.Parameters(iColCounter).Value = "0.00"
                    ElseIf iColCounter = 4 Then
                        Sqlcmd.Parameters(iColCounter).Value = DateTime.Now
                    Else
                        Sqlcmd.Parameters(iColCounter).Value = dr(iColCounter)
                    End If
                    iColCounter += 1
                Loop Until iColCounter > 5
                If UpdateWorker.CancellationPending = True Then
                    trans.Rollback()
                    trans = Nothing
                    destConnection.Close()
                    Exit Sub
                End If
                Sqlcmd.ExecuteNonQuery()
            Next

            Sqlcmd = Nothing

        Catch ex As Exception

        End Try
    End Sub
    Public Sub CopyMISCtoTempTable(ByVal destConnection As SqlClient.SqlConnection, ByVal trans As SqlClient.SqlTransaction)
        'STEP-1 COPY ENTRIES WITH PRODUCT CODE AS 'MISC' INTO A TEMP TABLE
        Dim Sqlcmd As SqlClient.SqlCommand
        Sqlcmd = New SqlClient.SqlCommand("CREATE TABLE #TmpCASCCode ([Inhouse_Short_Code] [varchar](10) NOT NULL,[CASC_Product_Code] [varchar](18) NOT NULL," & _
                                        "	[CASC_Product_Quantity] [decimal](16, 4) NULL,[CASC_Product_UOM] [varchar](3) NULL,[Time_Stamp] [datetime] NULL,[Description_1] [varchar](255) NULL)", destConnection)
        Sqlcmd.Transaction = trans
        Sqlcmd.ExecuteNonQuery()
        Sqlcmd = Nothing

        Sqlcmd = New SqlClient.SqlCommand("INSERT INTO #TmpCASCCode ([Inhouse_Short_Code],[CASC_Product_Code],[CASC_Product_Quantity]," & _
                                        "[CASC_Product_UOM],[Time_Stamp],[Description_1]) SELECT * FROM ttec_casc_product_code_link_hs WHERE CASC_Product_Code = 'MISC'", destConnection)
        Sqlcmd.Transaction = trans
        Sqlcmd.ExecuteNonQuery()
        Sqlcmd = Nothing
        'STEP-2 DELETE DATA IN TRADECONNECT TABLE CATEGORIES
        Sqlcmd = New SqlClient.SqlCommand("DELETE FROM ttec_casc_product_code_link_hs", destConnection)
        Sqlcmd.Transaction = trans
        Sqlcmd.ExecuteNonQuery()
        Sqlcmd = Nothing
        'STEP-3 COPY DATA FROM TEMP TABLE INTO THE TRADECONNECT TABLE CATEGORIES
        Sqlcmd = New SqlClient.SqlCommand("INSERT INTO ttec_casc_product_code_link_hs ([Inhouse_Short_Code],[CASC_Product_Code],[CASC_Product_Quantity]," & _
                                        "[CASC_Product_UOM],[Time_Stamp],[Description_1]) SELECT * FROM #TmpCASCCode WHERE CASC_Product_Code = 'MISC'", destConnection)
        Sqlcmd.Transaction = trans
        Sqlcmd.ExecuteNonQuery()
    End Sub
    Public Sub ImportProductCodes(ByVal DtExcelTable As DataTable, ByVal destConnection As SqlClient.SqlConnection, ByVal trans As SqlClient.SqlTransaction)
        Dim Sqlcmd As SqlClient.SqlCommand
        'STEP-2 DELETE DATA IN TRADECONNECT TABLE CATEGORIES
        Sqlcmd = New SqlClient.SqlCommand("DELETE FROM ttec_casc_product_code_link_hs", destConnection)
        Sqlcmd.Transaction = trans
        Sqlcmd.ExecuteNonQuery()

        Sqlcmd = Nothing

        Dim iCol As Integer
        Dim strIEFields As String = "INSERT INTO [ttec_casc_product_code_link_hs]([Inhouse_Short_Code],[CASC_Product_Code]," & _
        "[CASC_Product_Quantity],[CASC_Product_UOM],[Time_Stamp],[Description_1],[Import_Indicator], [IM_Control_Departement], [IM_CD_Description], [Export_Indicator], [Ex_Control_Departement],[Ex_CD_Description],[Transhipment_Indicator],[TP_Control_Departement],[TP_CD_Description],[ReleaseNumber],[ReleaseDate],[PreviousReleaseNumber]," & _
            "[PreviousReleaseDate],[ReferenceID],[EffectiveDate],[ExpiryDate]) VALUES (@Inhouse_Short_Code,@CASC_Product_Code,@CASC_Product_Quantity,@CASC_Product_UOM," & _
            " @Time_Stamp, @Description_1, @Import_Indicator,@IM_Control_Departement, @IM_CD_Description, @Export_Indicator,@Ex_Control_Departement, @Ex_CD_Description, @Transhipment_Indicator, @TP_Control_Departement, @TP_CD_Description, @ReleaseNumber, @ReleaseDate,@PreviousReleaseNumber," & _
            " @PreviousReleaseDate, @ReferenceID, @EffectiveDate,@ExpiryDate)"

        Sqlcmd = New SqlClient.SqlCommand(strIEFields, destConnection)
        Sqlcmd.Transaction = trans
        Sqlcmd.CommandTimeout = 0
        Sqlcmd.CommandType = CommandType.Text

        iCol = 0

        For Each dr As DataRow In DtExcelTable.Rows
            Sqlcmd.Parameters.AddWithValue("@Inhouse_Short_Code", dr.Item("HS Code"))
            Sqlcmd.Parameters.AddWithValue("@CASC_Product_Code", dr.Item("Product Code"))
            Sqlcmd.Parameters.AddWithValue("@CASC_Product_Quantity", "0.00")
            Sqlcmd.Parameters.AddWithValue("@CASC_Product_UOM", dr.Item("Product UOM"))
            Sqlcmd.Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
            Sqlcmd.Parameters.AddWithValue("@Description_1", dr.Item("Product Description"))
            Sqlcmd.Parameters.AddWithValue("@Import_Indicator", False)
            Sqlcmd.Parameters.AddWithValue("@IM_Control_Departement", "")
            Sqlcmd.Parameters.AddWithValue("@IM_CD_Description", "")
            Sqlcmd.Parameters.AddWithValue("@Export_Indicator", False)
            Sqlcmd.Parameters.AddWithValue("@Ex_Control_Departement", "")
            Sqlcmd.Parameters.AddWithValue("@Ex_CD_Description", "")
            Sqlcmd.Parameters.AddWithValue("@Transhipment_Indicator", False)
            Sqlcmd.Parameters.AddWithValue("@TP_Control_Departement", "")
            Sqlcmd.Parameters.AddWithValue("@TP_CD_Description", "")
            Sqlcmd.Parameters.AddWithValue("@ReleaseNumber", "")
            Sqlcmd.Parameters.AddWithValue("@ReleaseDate", DateTime.MinValue)
            Sqlcmd.Parameters.AddWithValue("@PreviousReleaseNumber", "")
            Sqlcmd.Parameters.AddWithValue("@PreviousReleaseDate", DateTime.MinValue)
            Sqlcmd.Parameters.AddWithValue("@ReferenceID", dr.Item("ReferenceId"))
            Sqlcmd.Parameters.AddWithValue("@EffectiveDate", DateTime.MinValue)
            Sqlcmd.Parameters.AddWithValue("@ExpiryDate", DateTime.MinValue)
            If UpdateWorker.CancellationPending = True Then
                trans.Rollback()
                trans = Nothing
                destConnection.Close()
                Exit Sub
            End If

            Sqlcmd.ExecuteNonQuery()
        Next

        Sqlcmd = Nothing

    End Sub

    Private Sub UpdateHSCodes(ByVal DtExcelTable As DataTable, ByVal destConnection As SqlClient.SqlConnection, ByVal trans As SqlClient.SqlTransaction)
        Dim strHSCode As String = String.Empty
        Try
            Dim Sqlcmd As SqlClient.SqlCommand
            Dim iColcounter As Integer

            Dim dtTempTable As New DataTable
            dtTempTable.Locale = System.Globalization.CultureInfo.InvariantCulture
            dtTempTable.Merge(DtExcelTable)
            dtTempTable.DefaultView.Sort = "HS Code ASC"
            dtTempTable.AcceptChanges()


            Sqlcmd = New SqlClient.SqlCommand("DELETE FROM TTEC_HARMONISE_SYSTEM_CODE", destConnection)
            Sqlcmd.Transaction = trans
            Sqlcmd.ExecuteNonQuery()
            Sqlcmd = Nothing

            'UPDATE DATA TO TRADECONNECT TABLE CATEGORIES
            Dim strIEFields As String = "INSERT INTO TTEC_HARMONISE_SYSTEM_CODE ( Inhouse_Short_Code, HS_Code, SITC_Code, " & _
            "Description_1, Description_2, Description_3, Description_4, HS_UOM, HS_Type, Six_Digit_AHTN_Indicator," & _
            " Brand, Model, Controlled_Indicator, Import_Indicator, Export_Indicator, Transhipment_Indicator, " & _
            "Duty_Rate_Description, Duty_Rate_UOM, Duty_Rate_Type, Duty_Rate_1_Full, Duty_Rate_2_Excise, Duty_Rate_3, " & _
            "Preferential_Rate, PO_Import_Indicator, PO_Export_Indicator, PO_Both_Indicator, PO_Description, Time_Stamp, " & _
            "Other_Tax_Rate, IM_CA_Description, EX_CA_Description, TP_CA_Description, ReleaseNumber, ReleaseDate, " & _
            "PreviousReleaseNumber, PreviousReleaseDate, ReferenceID, Description_5, Description_6, Description_7, Description_8, Description_9, Description_10, Description_11,EffectiveDate, " & _
            "ExpiryDate) VALUES ( @Inhouse_Short_Code, @HS_Code, @SITC_Code, @Description_1, @Description_2, @Description_3, @Description_4," & _
            " @HS_UOM, @HS_Type, @Six_Digit_AHTN_Indicator, @Brand, @Model, @Controlled_Indicator, @Import_Indicator, @Export_Indicator, @Transhipment_Indicator," & _
            " @Duty_Rate_Description, @Duty_Rate_UOM, @Duty_Rate_Type, @Duty_Rate_1_Full, @Duty_Rate_2_Excise, @Duty_Rate_3, @Preferential_Rate, " & _
            " @PO_Import_Indicator, @PO_Export_Indicator, @PO_Both_Indicator,  @PO_Description, @Time_Stamp," & _
            " @Other_Tax_Rate, @IM_CA_Description, @EX_CA_Description, @TP_CA_Description, @ReleaseNumber, @ReleaseDate," & _
            " @PreviousReleaseNumber, @PreviousReleaseDate, @ReferenceID, @Description_5, @Description_6, @Description_7, @Description_8, @Description_9, @Description_10, @Description_11,@EffectiveDate," & _
            " @ExpiryDate)"

            Sqlcmd = New SqlClient.SqlCommand(strIEFields, destConnection)
            Sqlcmd.Transaction = trans
            Sqlcmd.CommandType = CommandType.Text
            Sqlcmd.CommandTimeout = 120 'set timeout to 2 minutes

            Sqlcmd.Parameters.AddWithValue("@Inhouse_Short_Code", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@HS_Code", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@SITC_Code", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@Description_1", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@Description_2", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@Description_3", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@Description_4", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@HS_UOM", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@HS_Type", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@Six_Digit_AHTN_Indicator", SqlDbType.TinyInt)
            Sqlcmd.Parameters.AddWithValue("@Brand", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@Model", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@Controlled_Indicator", SqlDbType.TinyInt)
            Sqlcmd.Parameters.AddWithValue("@Import_Indicator", SqlDbType.TinyInt)
            Sqlcmd.Parameters.AddWithValue("@Export_Indicator", SqlDbType.TinyInt)
            Sqlcmd.Parameters.AddWithValue("@Transhipment_Indicator", SqlDbType.TinyInt)
            Sqlcmd.Parameters.AddWithValue("@Duty_Rate_Description", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@Duty_Rate_UOM", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@Duty_Rate_Type", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@Duty_Rate_1_Full", SqlDbType.Decimal)
            Sqlcmd.Parameters.AddWithValue("@Duty_Rate_2_Excise", SqlDbType.Decimal)
            Sqlcmd.Parameters.AddWithValue("@Duty_Rate_3", SqlDbType.Decimal)
            Sqlcmd.Parameters.AddWithValue("@Preferential_Rate", SqlDbType.Decimal)
            Sqlcmd.Parameters.AddWithValue("@PO_Import_Indicator", SqlDbType.TinyInt)
            Sqlcmd.Parameters.AddWithValue("@PO_Export_Indicator", SqlDbType.TinyInt)
            Sqlcmd.Parameters.AddWithValue("@PO_Both_Indicator", SqlDbType.TinyInt)
            Sqlcmd.Parameters.AddWithValue("@PO_Description", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
            Sqlcmd.Parameters.AddWithValue("@Other_Tax_Rate", SqlDbType.Decimal)
            Sqlcmd.Parameters.AddWithValue("@IM_CA_Description", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@EX_CA_Description", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@TP_CA_Description", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@ReleaseNumber", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@ReleaseDate", SqlDbType.DateTime)
            Sqlcmd.Parameters.AddWithValue("@PreviousReleaseNumber", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@PreviousReleaseDate", SqlDbType.DateTime)
            Sqlcmd.Parameters.AddWithValue("@ReferenceID", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@Description_5", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@Description_6", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@Description_7", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@Description_8", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@Description_9", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@Description_10", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@Description_11", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@EffectiveDate", SqlDbType.DateTime)
            Sqlcmd.Parameters.AddWithValue("@ExpiryDate", SqlDbType.DateTime)


            iColcounter = 0
            For Each dr As DataRow In dtTempTable.Rows
                If dr.Item(0).ToString = DBNull.Value.ToString Then
                    GoTo Jump
                End If
                strHSCode = CStr(dr.Item(0))
                iColcounter = 0

                Do
                    Select Case iColcounter
                        Case "19", "20", "21", "22"
                            Sqlcmd.Parameters.Item(iColcounter).Value = CDec(dr.Item(iColcounter))
                        Case Else
                            If dr.Item(iColcounter).ToString = DBNull.Value.ToString Then
                                Sqlcmd.Parameters.Item(iColcounter).Value = String.Empty
                            Else
                                Sqlcmd.Parameters.Item(iColcounter).Value = dr.Item(iColcounter)
                            End If
                    End Select
                    iColcounter += 1
                Loop Until iColcounter > 43
                If UpdateWorker.CancellationPending = True Then
                    trans.Rollback()
                    trans = Nothing
                    destConnection.Close()
                    Exit Sub
                End If
                Sqlcmd.ExecuteNonQuery()
            Next
Jump:
            Sqlcmd = Nothing

        Catch exc As Exception
            MsgBox("Error while importing HSCode,Details :" + strHSCode & "-" & exc.Message)
        End Try

    End Sub

    Private Sub ImportHSCodes(ByVal DtExcelTable As DataTable, ByVal destConnection As SqlClient.SqlConnection, ByVal trans As SqlClient.SqlTransaction)
        Dim Sqlcmd As New SqlClient.SqlCommand
        Dim strIEFields As String

        'delete the existing data in the TradEconnect HarmoniseSystemCode table
        Sqlcmd = New SqlClient.SqlCommand("DELETE FROM TTEC_HARMONISE_SYSTEM_CODE", destConnection)
        Sqlcmd.Transaction = trans
        Sqlcmd.ExecuteNonQuery()

        Sqlcmd = Nothing
        Dim iCol As Integer

        'UPDATE DATA TO TRADECONNECT TABLE CATEGORIES
        strIEFields = "INSERT INTO TTEC_HARMONISE_SYSTEM_CODE ( Inhouse_Short_Code, HS_Code, SITC_Code, " & _
        "Description_1, Description_2, Description_3, Description_4, HS_UOM, HS_Type, Six_Digit_AHTN_Indicator," & _
        " Brand, Model, Controlled_Indicator, Import_Indicator, Export_Indicator, Transhipment_Indicator, " & _
        "Duty_Rate_Description, Duty_Rate_UOM, Duty_Rate_Type, Duty_Rate_1_Full, Duty_Rate_2_Excise, Duty_Rate_3, " & _
        "Preferential_Rate, PO_Import_Indicator, PO_Export_Indicator, PO_Both_Indicator, PO_Description, Time_Stamp, " & _
        "Other_Tax_Rate, IM_CA_Description, EX_CA_Description, TP_CA_Description, ReleaseNumber, ReleaseDate, " & _
        "PreviousReleaseNumber, PreviousReleaseDate, ReferenceID, Description_5, Description_6, Description_7, Description_8, Description_9, Description_10, Description_11,EffectiveDate, " & _
        "ExpiryDate) VALUES ( @Inhouse_Short_Code, @HS_Code, @SITC_Code, @Description_1, @Description_2, @Description_3, @Description_4," & _
        " @HS_UOM, @HS_Type, @Six_Digit_AHTN_Indicator, @Brand, @Model, @Controlled_Indicator, @Import_Indicator, @Export_Indicator, @Transhipment_Indicator," & _
        " @Duty_Rate_Description, @Duty_Rate_UOM, @Duty_Rate_Type, @Duty_Rate_1_Full, @Duty_Rate_2_Excise, @Duty_Rate_3, @Preferential_Rate, " & _
        " @PO_Import_Indicator, @PO_Export_Indicator, @PO_Both_Indicator,  @PO_Description, @Time_Stamp," & _
        " @Other_Tax_Rate, @IM_CA_Description, @EX_CA_Description, @TP_CA_Description, @ReleaseNumber, @ReleaseDate," & _
        " @PreviousReleaseNumber, @PreviousReleaseDate, @ReferenceID, @Description_5, @Description_6, @Description_7, @Description_8, @Description_9, @Description_10, @Description_11,@EffectiveDate," & _
        " @ExpiryDate)"

        Sqlcmd = New SqlClient.SqlCommand(strIEFields, destConnection)
        Sqlcmd.Transaction = trans
        Sqlcmd.CommandTimeout = 0
        Sqlcmd.CommandType = CommandType.Text

        Sqlcmd.Parameters.AddWithValue("@Inhouse_Short_Code", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@HS_Code", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@SITC_Code", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Description_1", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Description_2", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Description_3", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Description_4", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@HS_UOM", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@HS_Type", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Six_Digit_AHTN_Indicator", SqlDbType.TinyInt)
        Sqlcmd.Parameters.AddWithValue("@Brand", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Model", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Controlled_Indicator", SqlDbType.TinyInt)
        Sqlcmd.Parameters.AddWithValue("@Import_Indicator", SqlDbType.TinyInt)
        Sqlcmd.Parameters.AddWithValue("@Export_Indicator", SqlDbType.TinyInt)
        Sqlcmd.Parameters.AddWithValue("@Transhipment_Indicator", SqlDbType.TinyInt)
        Sqlcmd.Parameters.AddWithValue("@Duty_Rate_Description", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Duty_Rate_UOM", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Duty_Rate_Type", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Duty_Rate_1_Full", SqlDbType.Decimal)
        Sqlcmd.Parameters.AddWithValue("@Duty_Rate_2_Excise", SqlDbType.Decimal)
        Sqlcmd.Parameters.AddWithValue("@Duty_Rate_3", SqlDbType.Decimal)
        Sqlcmd.Parameters.AddWithValue("@Preferential_Rate", SqlDbType.Decimal)
        Sqlcmd.Parameters.AddWithValue("@PO_Import_Indicator", SqlDbType.TinyInt)
        Sqlcmd.Parameters.AddWithValue("@PO_Export_Indicator", SqlDbType.TinyInt)
        Sqlcmd.Parameters.AddWithValue("@PO_Both_Indicator", SqlDbType.TinyInt)
        Sqlcmd.Parameters.AddWithValue("@PO_Description", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Time_Stamp", DateTime.Now)
        Sqlcmd.Parameters.AddWithValue("@Other_Tax_Rate", SqlDbType.Decimal)
        Sqlcmd.Parameters.AddWithValue("@IM_CA_Description", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@EX_CA_Description", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@TP_CA_Description", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@ReleaseNumber", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@ReleaseDate", SqlDbType.DateTime)
        Sqlcmd.Parameters.AddWithValue("@PreviousReleaseNumber", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@PreviousReleaseDate", SqlDbType.DateTime)
        Sqlcmd.Parameters.AddWithValue("@ReferenceID", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Description_5", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Description_6", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Description_7", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Description_8", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Description_9", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Description_10", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Description_11", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@EffectiveDate", SqlDbType.DateTime)
        Sqlcmd.Parameters.AddWithValue("@ExpiryDate", SqlDbType.DateTime)
        iCol = 0
        For Each dr As DataRow In DtExcelTable.Rows
            If dr.Item(0).ToString = DBNull.Value.ToString Then
                GoTo Jump
            End If
            iCol = 0
            Do
                Select Case iCol
                    Case "19", "20", "21", "22"
                        Sqlcmd.Parameters.Item(iCol).Value = CDec(dr.Item(iCol))
                    Case Else
                        If dr.Item(iCol).ToString = DBNull.Value.ToString Then
                            Sqlcmd.Parameters.Item(iCol).Value = String.Empty
                        Else
                            Sqlcmd.Parameters.Item(iCol).Value = dr.Item(iCol)
                        End If
                End Select
                iCol += 1
            Loop Until iCol > 43

            If UpdateWorker.CancellationPending = True Then
                trans.Rollback()
                trans = Nothing
                destConnection.Close()
                Exit Sub
            End If
            Sqlcmd.ExecuteNonQuery()
        Next
Jump:
        Sqlcmd = Nothing
    End Sub
    Public Sub UpdateCountryCodes(ByVal DtExcelTable As DataTable, ByVal destConnection As SqlClient.SqlConnection, ByVal trans As SqlClient.SqlTransaction)
        Try
            Dim Sqlcmd As SqlClient.SqlCommand
            Dim iCol As Integer
            Dim dtTempTable As New DataTable
            dtTempTable.Locale = System.Globalization.CultureInfo.InvariantCulture
            dtTempTable.Merge(DtExcelTable)
            dtTempTable.DefaultView.Sort = "Country Code ASC"
            dtTempTable.AcceptChanges()

            Sqlcmd = New SqlClient.SqlCommand("DELETE FROM ttec_country_code", destConnection)
            Sqlcmd.Transaction = trans
            Sqlcmd.ExecuteNonQuery()
            Sqlcmd = Nothing
            'STEP-4 UPDATE DATA TO TRADECONNECT TABLE CATEGORIES
            Dim strIEFields As String = "INSERT INTO ttec_country_code ([Country_Code],[Country_Name],[PO_Import_Indicator],[PO_Export_Indicator],[PO_Both_Indicator],[PO_Description],[Time_Stamp])VALUES (@Country_Code,@Country_Name,@PO_Import_Indicator,@PO_Export_Indicator,@PO_Both_Indicator,@PO_Description,@Time_Stamp) "

            Sqlcmd = New SqlClient.SqlCommand(strIEFields, destConnection)
            Sqlcmd.Transaction = trans
            Sqlcmd.CommandType = CommandType.Text

            Sqlcmd.Parameters.AddWithValue("@Country_Code", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@Country_Name", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@PO_Import_Indicator", SqlDbType.TinyInt)
            Sqlcmd.Parameters.AddWithValue("@PO_Export_Indicator", SqlDbType.TinyInt)
            Sqlcmd.Parameters.AddWithValue("@PO_Both_Indicator", SqlDbType.TinyInt)
            Sqlcmd.Parameters.AddWithValue("@PO_Description", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@Time_Stamp", SqlDbType.DateTime)

            iCol = 0
            For Each dr As DataRow In dtTempTable.Rows
                iCol = 0
                Do
                    Select Case iCol
                        Case "2", "3", "4"
                            Sqlcmd.Parameters.Item(iCol).Value = "0"
                        Case "5"
                            Sqlcmd.Parameters.Item(iCol).Value = dr(1)
                        Case "6"
                            Sqlcmd.Parameters.Item(iCol).Value = DateTime.Now
                        Case Else
                            Sqlcmd.Parameters.Item(iCol).Value = dr(iCol)
                    End Select
                    iCol += 1
                Loop Until iCol > 6

                Sqlcmd.ExecuteNonQuery()
                If UpdateWorker.CancellationPending = True Then
                    trans.Rollback()
                    trans = Nothing
                    destConnection.Close()
                    Exit Sub
                End If
            Next

            Sqlcmd = Nothing
        Catch ex As Exception

        End Try

    End Sub

    Public Sub ImportCountryCodes(ByVal DtExcelTable As DataTable, ByVal destConnection As SqlClient.SqlConnection, ByVal trans As SqlClient.SqlTransaction)
        Dim Sqlcmd As SqlClient.SqlCommand
        Sqlcmd = New SqlClient.SqlCommand("DELETE FROM ttec_country_code", destConnection)
        Sqlcmd.Transaction = trans
        Sqlcmd.ExecuteNonQuery()
        Sqlcmd = Nothing
        Dim iCol As Integer

        Dim strIEFields As String = "INSERT INTO ttec_country_code ([Country_Code],[Country_Name],[PO_Import_Indicator],[PO_Export_Indicator],[PO_Both_Indicator],[PO_Description],[Time_Stamp],ReleaseNumber,ReleaseDate,PreviousReleaseNumber,PreviousReleaseDate,ReferenceID,EffectiveDate,ExpiryDate)VALUES (@Country_Code,@Country_Name,@PO_Import_Indicator,@PO_Export_Indicator,@PO_Both_Indicator,@PO_Description,@Time_Stamp,@ReleaseNumber,@ReleaseDate,@PreviousReleaseNumber,@PreviousReleaseDate,@ReferenceID,@EffectiveDate,@ExpiryDate) "

        Sqlcmd = New SqlClient.SqlCommand(strIEFields, destConnection)
        Sqlcmd.Transaction = trans
        Sqlcmd.CommandTimeout = 0
        Sqlcmd.CommandType = CommandType.Text
        Sqlcmd.Parameters.AddWithValue("@Country_Code", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Country_Name", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@PO_Import_Indicator", SqlDbType.TinyInt)
        Sqlcmd.Parameters.AddWithValue("@PO_Export_Indicator", SqlDbType.TinyInt)
        Sqlcmd.Parameters.AddWithValue("@PO_Both_Indicator", SqlDbType.TinyInt)
        Sqlcmd.Parameters.AddWithValue("@PO_Description", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Time_Stamp", SqlDbType.DateTime)
        Sqlcmd.Parameters.AddWithValue("@ReleaseNumber", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@ReleaseDate", SqlDbType.DateTime)
        Sqlcmd.Parameters.AddWithValue("@PreviousReleaseNumber", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@PreviousReleaseDate", SqlDbType.DateTime)
        Sqlcmd.Parameters.AddWithValue("@ReferenceID", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@EffectiveDate", SqlDbType.DateTime)
        Sqlcmd.Parameters.AddWithValue("@ExpiryDate", SqlDbType.DateTime)

        iCol = 0
        For Each dr As DataRow In DtExcelTable.Rows
            iCol = 0
            Do
                Select Case iCol
                    Case "2", "3", "4"
                        Sqlcmd.Parameters.Item(iCol).Value = "0"
                    Case "5"
                        Sqlcmd.Parameters.Item(iCol).Value = dr(1)
                    Case "6"
                        Sqlcmd.Parameters.Item(iCol).Value = DateTime.Now
                    Case Else
                        Sqlcmd.Parameters.Item(iCol).Value = dr(iCol)
                End Select
                iCol += 1
            Loop Until iCol > 13

            If UpdateWorker.CancellationPending = True Then
                trans.Rollback()
                trans = Nothing
                destConnection.Close()
                Exit Sub
            End If
            Sqlcmd.ExecuteNonQuery()
        Next
        Sqlcmd = Nothing
    End Sub

    Private Sub ImportCustomsProcedureCodes(ByVal DtExcelTable As DataTable, ByVal destConnection As SqlClient.SqlConnection, ByVal trans As SqlClient.SqlTransaction)
        Dim Sqlcmd As SqlClient.SqlCommand
        'delete the existing data in the TradEconnect CustomsProcedureCode table
        Sqlcmd = New SqlClient.SqlCommand("DELETE FROM ttec_customs_procedure_code_link_hs", destConnection)
        Sqlcmd.Transaction = trans
        Sqlcmd.ExecuteNonQuery()
        Sqlcmd = Nothing

        Dim strIEFields As String = "INSERT INTO ttec_customs_procedure_code_link_hs ([Inhouse_Short_Code],[AdditionalProcedureCode],[CustomsProcedureCode],[Description],[Time_Stamp],[ReleaseNumber],[ReleaseDate],[PreviousReleaseNumber],[PreviousReleaseDate],[ReferenceID],[EffectiveDate],[ExpiryDate]) VALUES (@Inhouse_Short_Code,@AdditionalProcedureCode,@CustomsProcedureCode,@Description,@Time_Stamp,@ReleaseNumber,@ReleaseDate,@PreviousReleaseNumber,@PreviousReleaseDate,@ReferenceID,@EffectiveDate,@ExpiryDate) "
        Dim iCol As Integer

        Sqlcmd = New SqlClient.SqlCommand(strIEFields, destConnection)
        Sqlcmd.Transaction = trans
        Sqlcmd.CommandTimeout = 0
        Sqlcmd.CommandType = CommandType.Text
        Sqlcmd.Parameters.AddWithValue("@Inhouse_Short_Code", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@AdditionalProcedureCode", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@CustomsProcedureCode", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Description", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Time_Stamp", SqlDbType.DateTime)
        Sqlcmd.Parameters.AddWithValue("@ReleaseNumber", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@ReleaseDate", SqlDbType.DateTime)
        Sqlcmd.Parameters.AddWithValue("@PreviousReleaseNumber", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@PreviousReleaseDate", SqlDbType.DateTime)
        Sqlcmd.Parameters.AddWithValue("@ReferenceID", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@EffectiveDate", SqlDbType.DateTime)
        Sqlcmd.Parameters.AddWithValue("@ExpiryDate", SqlDbType.DateTime)

        iCol = 0

        For Each dr As DataRow In DtExcelTable.Rows

            iCol = 0
            Do
                Select Case iCol
                    Case "4"
                        Sqlcmd.Parameters.Item(iCol).Value = DateTime.Now
                    Case Else
                        Sqlcmd.Parameters.Item(iCol).Value = dr(iCol)
                End Select
                iCol += 1
            Loop Until iCol > 11
            If UpdateWorker.CancellationPending = True Then
                trans.Rollback()
                trans = Nothing
                destConnection.Close()
                Exit Sub
            End If
            Sqlcmd.ExecuteNonQuery()
        Next
        Sqlcmd = Nothing
    End Sub

    Private Sub UpdatePortCodes(ByVal DtExcelTable As DataTable, ByVal destConnection As SqlClient.SqlConnection, ByVal trans As SqlClient.SqlTransaction)
        Try
            Dim Sqlcmd As SqlClient.SqlCommand
            Dim iCol As Integer
            Dim dtTempTable As New DataTable
            dtTempTable.Locale = System.Globalization.CultureInfo.InvariantCulture
            dtTempTable.Merge(DtExcelTable)
            dtTempTable.DefaultView.Sort = "Port Code ASC"
            dtTempTable.AcceptChanges()

            Sqlcmd = New SqlClient.SqlCommand("DELETE FROM ttec_international_port_code", destConnection)
            Sqlcmd.Transaction = trans
            Sqlcmd.ExecuteNonQuery()
            Sqlcmd = Nothing
            'STEP-4 UPDATE DATA TO TRADECONNECT TABLE CATEGORIES
            Dim strIEFields As String = "INSERT INTO ttec_international_port_code ([Port_Code],[Port_Name],[PO_Import_Indicator],[PO_Export_Indicator],[PO_Both_Indicator],[PO_Description],[Time_Stamp])VALUES (@Port_Code,@Port_Name,@PO_Import_Indicator,@PO_Export_Indicator,@PO_Both_Indicator,@PO_Description,@Time_Stamp) "

            Sqlcmd = New SqlClient.SqlCommand(strIEFields, destConnection)
            Sqlcmd.Transaction = trans
            Sqlcmd.CommandType = CommandType.Text

            Sqlcmd.Parameters.AddWithValue("@Port_Code", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@Port_Name", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@PO_Import_Indicator", SqlDbType.TinyInt)
            Sqlcmd.Parameters.AddWithValue("@PO_Export_Indicator", SqlDbType.TinyInt)
            Sqlcmd.Parameters.AddWithValue("@PO_Both_Indicator", SqlDbType.TinyInt)
            Sqlcmd.Parameters.AddWithValue("@PO_Description", SqlDbType.VarChar)
            Sqlcmd.Parameters.AddWithValue("@Time_Stamp", SqlDbType.DateTime)

            iCol = 0
            For Each dr As DataRow In dtTempTable.Rows
                iCol = 0
                Do
                    Select Case iCol
                        Case "2", "3", "4"
                            Sqlcmd.Parameters.Item(iCol).Value = "0"
                        Case "5"
                            Sqlcmd.Parameters.Item(iCol).Value = dr(1)
                        Case "6"
                            Sqlcmd.Parameters.Item(iCol).Value = DateTime.Now
                        Case Else
                            Sqlcmd.Parameters.Item(iCol).Value = dr(iCol)
                    End Select
                    iCol += 1
                Loop Until iCol > 6
                If UpdateWorker.CancellationPending = True Then
                    trans.Rollback()
                    trans = Nothing
                    destConnection.Close()
                    Exit Sub
                End If
                Sqlcmd.ExecuteNonQuery()
            Next

            Sqlcmd = Nothing
        Catch ex As Exception

        End Try
    End Sub

    Private Sub ImportPortCodes(ByVal DtExcelTable As DataTable, ByVal destConnection As SqlClient.SqlConnection, ByVal trans As SqlClient.SqlTransaction)
        Dim Sqlcmd As SqlClient.SqlCommand
        Dim iCol As Integer
        Sqlcmd = New SqlClient.SqlCommand("DELETE FROM ttec_international_port_code", destConnection)
        Sqlcmd.Transaction = trans
        Sqlcmd.ExecuteNonQuery()
        Sqlcmd = Nothing
        'STEP-4 UPDATE DATA TO TRADECONNECT TABLE CATEGORIES
        Dim strIEFields As String = "INSERT INTO ttec_international_port_code ([Port_Code],[Port_Name],[PO_Import_Indicator],[PO_Export_Indicator]," & _
        "[PO_Both_Indicator],[PO_Description],[Time_Stamp],ReleaseNumber,ReleaseDate,PreviousReleaseNumber,PreviousReleaseDate," & _
        "ReferenceID,EffectiveDate,ExpiryDate)VALUES (@Port_Code,@Port_Name,@PO_Import_Indicator,@PO_Export_Indicator,@PO_Both_Indicator," & _
        "@PO_Description,@Time_Stamp,@ReleaseNumber,@ReleaseDate,@PreviousReleaseNumber,@PreviousReleaseDate," & _
        "@ReferenceID,@EffectiveDate,@ExpiryDate) "

        Sqlcmd = New SqlClient.SqlCommand(strIEFields, destConnection)
        Sqlcmd.Transaction = trans
        Sqlcmd.CommandTimeout = 0
        Sqlcmd.CommandType = CommandType.Text

        Sqlcmd.Parameters.AddWithValue("@Port_Code", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Port_Name", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@PO_Import_Indicator", SqlDbType.TinyInt)
        Sqlcmd.Parameters.AddWithValue("@PO_Export_Indicator", SqlDbType.TinyInt)
        Sqlcmd.Parameters.AddWithValue("@PO_Both_Indicator", SqlDbType.TinyInt)
        Sqlcmd.Parameters.AddWithValue("@PO_Description", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Time_Stamp", SqlDbType.DateTime)
        Sqlcmd.Parameters.AddWithValue("@ReleaseNumber", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@ReleaseDate", SqlDbType.DateTime)
        Sqlcmd.Parameters.AddWithValue("@PreviousReleaseNumber", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@PreviousReleaseDate", SqlDbType.DateTime)
        Sqlcmd.Parameters.AddWithValue("@ReferenceID", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@EffectiveDate", SqlDbType.DateTime)
        Sqlcmd.Parameters.AddWithValue("@ExpiryDate", SqlDbType.DateTime)

        iCol = 0
        For Each dr As DataRow In DtExcelTable.Rows
            iCol = 0
            Do
                Select Case iCol
                    Case "2", "3", "4"
                        Sqlcmd.Parameters.Item(iCol).Value = "0"
                    Case "5"
                        Sqlcmd.Parameters.Item(iCol).Value = dr(1)
                    Case "6"
                        Sqlcmd.Parameters.Item(iCol).Value = DateTime.Now
                    Case Else
                        Sqlcmd.Parameters.Item(iCol).Value = dr(iCol)
                End Select
                iCol += 1
            Loop Until iCol > 13
            If UpdateWorker.CancellationPending = True Then
                trans.Rollback()
                trans = Nothing
                destConnection.Close()
                Exit Sub
            End If
            Sqlcmd.ExecuteNonQuery()
        Next
        Sqlcmd = Nothing
    End Sub

    Private Sub ImportSGPlaceCode(ByVal dtImportTable As DataTable, ByVal destConnection As SqlClient.SqlConnection, ByVal trans As SqlClient.SqlTransaction)
        Dim Sqlcmd As SqlClient.SqlCommand
        Dim iColcounter As Integer
        'STEP 3 : UPDATE DATA TO TRADECONNECT TABLE CATEGORIES
        Dim strIEFields As String = "INSERT INTO ttec_singapore_place_code ([Inhouse_Short_Code],[Place_Code],[Place_Description],[Place_Name_Address_1],[Place_Name_Address_2],[Place_Name_Address_3]," &
         "[Place_Category],[Time_Stamp],[ReleaseNumber],[ReleaseDate],[PreviousReleaseNumber],[PreviousReleaseDate],[ReferenceID],[EffectiveDate],[ExpiryDate])VALUES (@Inhouse_Short_Code," &
         "@Place_Code,@Place_Description,@Place_Name_Address_1,@Place_Name_Address_2,@Place_Name_Address_3,@Place_Category,@Time_Stamp,@ReleaseNumber,@ReleaseDate,@PreviousReleaseNumber,@PreviousReleaseDate,@ReferenceID,@EffectiveDate,@ExpiryDate) "

        Sqlcmd = New SqlClient.SqlCommand(strIEFields, destConnection)
        Sqlcmd.Transaction = trans
        Sqlcmd.CommandTimeout = 0
        Sqlcmd.CommandType = CommandType.Text

        Sqlcmd.Parameters.AddWithValue("@Inhouse_Short_Code", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Place_Code", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Place_Description", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Place_Name_Address_1", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Place_Name_Address_2", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Place_Name_Address_3", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Place_Category", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@Time_Stamp", SqlDbType.DateTime)
        Sqlcmd.Parameters.AddWithValue("@ReleaseNumber", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@ReleaseDate", SqlDbType.DateTime)
        Sqlcmd.Parameters.AddWithValue("@PreviousReleaseNumber", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@PreviousReleaseDate", SqlDbType.DateTime)
        Sqlcmd.Parameters.AddWithValue("@ReferenceID", SqlDbType.VarChar)
        Sqlcmd.Parameters.AddWithValue("@EffectiveDate", SqlDbType.DateTime)
        Sqlcmd.Parameters.AddWithValue("@ExpiryDate", SqlDbType.DateTime)

        iColcounter = 0

        For Each dr As DataRow In dtImportTable.Rows
            iColcounter = 0
            Do
                Select Case iColcounter
                    Case "7"
                        Sqlcmd.Parameters.Item(iColcounter).Value = DateTime.Now
                    Case Else
                        Sqlcmd.Parameters.Item(iColcounter).Value = dr(iColcounter)
                End Select
                iColcounter += 1
            Loop Until iColcounter > 14
            If UpdateWorker.CancellationPending = True Then
                trans.Rollback()
                trans = Nothing
                destConnection.Close()
                Exit Sub
            End If
            Sqlcmd.ExecuteNonQuery()
        Next

        Sqlcmd = Nothing
    End Sub

    Public Shared Function FormatFileSize(ByVal Size As Long) As String
        Dim lstrFormated As String = String.Empty
        Try
            ''Formating filesize to human read
            ''double the size each time and show the size approprietly
            Dim i As Integer = 1024    ' Size 
            Dim j As Integer = i * i    ' Size squared

            If Size < i Then
                lstrFormated = Size.ToString("D") & " bytes"
            Else
                Select Case (CDbl(Size) / CDbl(i))
                    Case Is < 1000
                        lstrFormated = (CDbl(Size) / CDbl(i)).ToString("N") & "KB"
                    Case Is < 1000000
                        lstrFormated = (CDbl(Size) / CDbl(j)).ToString("N") & "MB"
                    Case Is < 10000000
                        lstrFormated = (CDbl((CDbl(Size) / CDbl(j))) / CDbl(i)).ToString("N") & "GB"
                End Select
            End If
        Catch ex As Exception
            lstrFormated = Size.ToString
        End Try
        Return lstrFormated
    End Function

    Private Sub ShrinkDatabase()
        Dim dbType As String = CalnoRixRegReader.getDatabaseType()
        Select Case dbType
            Case "SQLEXPRESS"
                Dim destConnectionString As String = CalnoRixRegReader.getConnString(dbType, "")
                Dim destConnection As New SqlClient.SqlConnection(destConnectionString)

                Dim cmd As New SqlCommand
                Try
                    destConnection.Open()
                    With cmd
                        .Connection = destConnection
                        .CommandTimeout = 120
                        .CommandText = "DBCC SHRINKDATABASE ([" & mstrDatabaseName.Replace("]", "]]") & "], 10)"
                        .ExecuteNonQuery()
                    End With

                    With cmd
                        .Connection = destConnection
                        .CommandTimeout = 120
                        .CommandText = "ALTER DATABASE [" & mstrDatabaseName.Replace("]", "]]") & "] SET RECOVERY SIMPLE;"
                        .ExecuteNonQuery()
                    End With

                    With cmd
                        .Connection = destConnection
                        .CommandTimeout = 120
                        .CommandText = "DBCC SHRINKFILE ([TECSYSTEM_LOG], 0)"
                        .ExecuteNonQuery()
                    End With

                    With cmd
                        .Connection = destConnection
                        .CommandTimeout = 120
                        .CommandText = "ALTER DATABASE [" & mstrDatabaseName.Replace("]", "]]") & "] SET RECOVERY FULL;"
                        .ExecuteNonQuery()
                    End With

                    cmd.Dispose()
                    destConnection.Dispose()
                Catch ex As Exception
                    destConnection.Close()

                End Try

        End Select

    End Sub

    Private Sub frmCodeUpdates_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Try
            Dim strFullFilePath As String = CalnoRixRegReader.getDatabaseDirectory
            Dim info As New System.IO.DirectoryInfo(strFullFilePath)
            Dim fileinfo() As System.IO.FileInfo
            fileinfo = info.GetFiles("*.xls")
            For Each file As System.IO.FileInfo In fileinfo
                Select Case file.Name
                    Case "AllProductCode.xls"
                        file.Delete()
                    Case "CountryPortCode.xls"
                        file.Delete()
                End Select
            Next

            DownloadWorker.CancelAsync()
            UpdateWorker.CancelAsync()
            If DownloadWorker.IsBusy = False Then
                Me.Close()
            End If

        Catch ex As Exception
            Me.Close()
        End Try
    End Sub

    Private Sub CodeUpdates()
        ' Fire CodeUpdates here
        If System.IO.File.Exists(mstrDatabasePath & "AllProductCode.xls") Then
            Dim info As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(mstrDatabasePath & "AllProductCode.xls")
            Dim Size As String
            Size = FormatFileSize(info.Length)
            If Size.ToString <> "0" Then
                btnUpdate.Enabled = False
                lblDownload.Text = ""
                lblDownload.Update()
                lblStatusinfo.Text = "Updating CASCProductCode ..."
                lblStatusinfo.ForeColor = Color.Black

                lblStatusinfo.Update()
                Me.Invalidate()
                fn_DirectFetchExcelFile(mstrDatabasePath & "AllProductCode.xls")
                ImportToDataTable(dtExcelList, "CASCProductCode")
            End If
        End If
        If System.IO.File.Exists(mstrDatabasePath & "CountryPortCode.xls") Then
            Dim info As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(mstrDatabasePath & "CountryPortCode.xls")
            Dim Size As String
            Size = FormatFileSize(info.Length)
            If Size.ToString <> "0" Then
                btnUpdate.Enabled = False
                lblDownload.Text = ""
                lblDownload.Update()
                lblStatusinfo.Text = "Updating CountryCode ..."
                lblStatusinfo.ForeColor = Color.Black

                lblStatusinfo.Update()
                Me.Invalidate()
                fn_DirectFetchExcelFile(mstrDatabasePath & "CountryPortCode.xls")
                ImportToDataTable(dtExcelList, "CountryCode")

                lblStatusinfo.Text = "Updating PortCode ..."
                lblStatusinfo.ForeColor = Color.Black

                lblStatusinfo.Update()
                Me.Invalidate()
                fn_DirectFetchExcelFile(mstrDatabasePath & "CountryPortCode.xls")
                ImportToDataTable(dtExcelList, "PortCode")
            End If
        End If

        ShrinkDatabase()
        lblStatusinfo.Text = "Download Status :" + vbNewLine + "Code Maintenance Update Complete Sucessfully."
        lblStatusinfo.ForeColor = Color.Black
        lblStatusinfo.Update()
        TradeEProgressBar.Visible = False
        btnCancel.Text = "&Close"
        btnCancel.Update()
        Me.Invalidate()
    End Sub

    Private Function fn_PerformExecuteOperation(ByVal vstrTable As String, ByVal LDT_Table As DataTable) As Boolean
        Dim ldtn_Sheet1 As New DataSet
        Dim ldt_Temp As New DataTable
        Select Case vstrTable
            Case "CASCProductCode"
                LDT_Table.DefaultView.Sort = "HS Code ASC"
                LDT_Table.AcceptChanges()

                ldtn_Sheet1.Tables.Add(LDT_Table)
                PerformUpdateCASCCode(ldtn_Sheet1)
            Case "CountryCode"
                fn_RemoveDuplicateDataTable(LDT_Table, "Country Code", ldt_Temp)
                ldtn_Sheet1.Tables.Add(ldt_Temp)
                PerformUpdateCountryCode(ldtn_Sheet1)
            Case "PortCode"
                fn_RemoveDuplicateDataTable(LDT_Table, "Port Code", ldt_Temp)
                ldtn_Sheet1.Tables.Add(ldt_Temp)
                PerformUpdateInternationalPort(ldtn_Sheet1)
        End Select
        ldtn_Sheet1 = Nothing
        ldt_Temp = Nothing
        LDT_Table = Nothing
    End Function
    Private Function PerformUpdateCASCCode(ByVal ds As DataSet) As Boolean
        Try
            Dim INT_Counter As Integer = 0
            Dim objCASCProductLinkHSDC As TradEConnectDC.CASCProductLinkHSDC
            Dim ostrSearchRecord As TradEConnectShared.Structures.structCASCProductLinkHS
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    For INT_Counter = 0 To ds.Tables(0).Rows.Count - 1
                        ostrSearchRecord = Nothing
                        objCASCProductLinkHSDC = New TradEConnectDC.CASCProductLinkHSDC
                        ostrSearchRecord = objCASCProductLinkHSDC.LoadRecord(Convert.ToString(ds.Tables(0).Rows(INT_Counter).Item("HS Code")).Trim, Convert.ToString(ds.Tables(0).Rows(INT_Counter).Item("Product Code")).Trim)
                        If Not ostrSearchRecord.InhouseShortCode Is Nothing Then
                            If ostrSearchRecord.ReferenceID = Convert.ToString(ds.Tables(0).Rows(INT_Counter).Item("ReferenceId")).Trim Then
                                With ds.Tables(0).Rows(INT_Counter)
                                    ostrSearchRecord.InhouseShortCode = Convert.ToString(.Item("HS Code")).Trim
                                    ostrSearchRecord.CASCProductCode = Convert.ToString(.Item("Product Code")).Trim

                                    ostrSearchRecord.CASCProductQuantity = Convert.ToDouble("0.00")
                                    If Len(Convert.ToString(.Item("Product UOM")).Trim) <> 0 Then ostrSearchRecord.CASCProductUOM = Convert.ToString(.Item("Product UOM")).Trim
                                    If Len(Convert.ToString(.Item("Product Description")).Trim) <> 0 Then ostrSearchRecord.Description1 = Convert.ToString(.Item("Product Description")).Trim
                                    ostrSearchRecord.ReferenceID = Convert.ToString(.Item("ReferenceId")).Trim
                                    ostrSearchRecord.TimeStamp = DateTime.Now
                                End With
                                objCASCProductLinkHSDC.Update(ostrSearchRecord, ostrSearchRecord.InhouseShortCode, ostrSearchRecord.CASCProductCode)
                            End If
                        Else
                            With ds.Tables(0).Rows(INT_Counter)
                                ostrSearchRecord.InhouseShortCode = Convert.ToString(.Item("HS Code")).Trim
                                ostrSearchRecord.CASCProductCode = Convert.ToString(.Item("Product Code")).Trim
                                ostrSearchRecord.CASCProductQuantity = Convert.ToDouble("0.00")
                                ostrSearchRecord.CASCProductUOM = Convert.ToString(.Item("Product UOM")).Trim
                                ostrSearchRecord.Description1 = Convert.ToString(.Item("Product Description")).Trim
                                ostrSearchRecord.ImportIndicator = False
                                ostrSearchRecord.ImportCDDescription = ""
                                ostrSearchRecord.ImportControlDepartement = ""
                                ostrSearchRecord.ExportIndicator = False
                                ostrSearchRecord.ExportCDDescription = ""
                                ostrSearchRecord.ExportControlDepartement = ""
                                ostrSearchRecord.TranshipmentIndicator = False
                                ostrSearchRecord.TranshipmentCDDescription = ""
                                ostrSearchRecord.TranshipmentControlDepartement = ""
                                ostrSearchRecord.ReleaseNumber = ""
                                ostrSearchRecord.ReleaseDate = CalnoRixConstant.MinDate
                                ostrSearchRecord.PreviousReleaseNumber = ""
                                ostrSearchRecord.PreviousReleaseDate = CalnoRixConstant.MinDate
                                ostrSearchRecord.EffectiveDate = CalnoRixConstant.MinDate
                                ostrSearchRecord.ExpiryDate = CalnoRixConstant.MinDate
                                ostrSearchRecord.ReferenceID = Convert.ToString(.Item("ReferenceId")).Trim
                                ostrSearchRecord.TimeStamp = DateTime.Now
                            End With
                            objCASCProductLinkHSDC.Save(ostrSearchRecord, ostrSearchRecord.InhouseShortCode, ostrSearchRecord.CASCProductCode)
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
        End Try
    End Function
    Private Function PerformUpdateCountryCode(ByVal ds As DataSet) As Boolean
        Try
            Dim INT_Counter As Integer = 0
            Dim objCountryDC As TradEConnectDC.CountryDC
            Dim ostrSearchRecord As TradEConnectShared.Structures.structCountry
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    For INT_Counter = 0 To ds.Tables(0).Rows.Count - 1
                        ostrSearchRecord = Nothing
                        objCountryDC = New TradEConnectDC.CountryDC
                        ostrSearchRecord = objCountryDC.LoadRecord(Convert.ToString(ds.Tables(0).Rows(INT_Counter).Item("Country Code")).Trim)
                        If Not ostrSearchRecord.CountryCode Is Nothing Then
                            If ostrSearchRecord.ReferenceID = Convert.ToString(ds.Tables(0).Rows(INT_Counter).Item("CountryReferenceId")).Trim Then
                                With ds.Tables(0).Rows(INT_Counter)
                                    ostrSearchRecord.CountryCode = Convert.ToString(.Item("Country Code")).Trim
                                    If Len(Convert.ToString(.Item("Country Description")).Trim) <> 0 Then ostrSearchRecord.CountryName = Convert.ToString(.Item("Country Description")).Trim
                                    ostrSearchRecord.ReferenceID = Convert.ToString(.Item("CountryReferenceId")).Trim
                                    ostrSearchRecord.TimeStamp = DateTime.Now
                                End With
                                objCountryDC.Update(ostrSearchRecord, ostrSearchRecord.CountryCode)
                            End If
                        Else
                            With ds.Tables(0).Rows(INT_Counter)
                                ostrSearchRecord.CountryCode = Convert.ToString(.Item("Country Code")).Trim
                                ostrSearchRecord.CountryName = Convert.ToString(.Item("Country Description")).Trim
                                ostrSearchRecord.PODescription = Convert.ToString(.Item("Country Description")).Trim
                                ostrSearchRecord.POImportIndicator = False
                                ostrSearchRecord.POExportIndicator = False
                                ostrSearchRecord.POBothIndicator = False
                                ostrSearchRecord.ReleaseNumber = ""
                                ostrSearchRecord.ReleaseDate = CalnoRixConstant.MinDate
                                ostrSearchRecord.PreviousReleaseNumber = ""
                                ostrSearchRecord.PreviousReleaseDate = CalnoRixConstant.MinDate
                                ostrSearchRecord.EffectiveDate = CalnoRixConstant.MinDate
                                ostrSearchRecord.ExpiryDate = CalnoRixConstant.MinDate
                                ostrSearchRecord.ReferenceID = Convert.ToString(.Item("CountryReferenceId")).Trim
                                ostrSearchRecord.TimeStamp = DateTime.Now
                            End With
                            objCountryDC.Save(ostrSearchRecord, ostrSearchRecord.CountryCode)
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
        End Try
    End Function
    Private Function PerformUpdateInternationalPort(ByVal ds As DataSet) As Boolean
        Try
            Dim INT_Counter As Integer = 0
            Dim objInternationalPortDC As TradEConnectDC.InternationalPortDC
            Dim ostrSearchRecord As TradEConnectShared.Structures.structInternationalPort
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    For INT_Counter = 0 To ds.Tables(0).Rows.Count - 1
                        ostrSearchRecord = Nothing
                        objInternationalPortDC = New TradEConnectDC.InternationalPortDC
                        ostrSearchRecord = objInternationalPortDC.LoadRecord(Convert.ToString(ds.Tables(0).Rows(INT_Counter).Item("Port Code")).Trim)
                        If Not ostrSearchRecord.PortCode Is Nothing Then
                            If ostrSearchRecord.ReferenceID = Convert.ToString(ds.Tables(0).Rows(INT_Counter).Item("PortReferenceId")).Trim Then
                                With ds.Tables(0).Rows(INT_Counter)
                                    ostrSearchRecord.PortCode = Convert.ToString(.Item("Port Code")).Trim
                                    If Len(Convert.ToString(.Item("Port Description")).Trim) <> 0 Then ostrSearchRecord.PortName = Convert.ToString(.Item("Port Description")).Trim
                                    ostrSearchRecord.ReferenceID = Convert.ToString(.Item("PortReferenceId")).Trim
                                    ostrSearchRecord.TimeStamp = DateTime.Now
                                End With
                                objInternationalPortDC.Update(ostrSearchRecord, ostrSearchRecord.PortCode)
                            End If
                        Else
                            With ds.Tables(0).Rows(INT_Counter)
                                ostrSearchRecord.PortCode = Convert.ToString(.Item("Port Code")).Trim
                                ostrSearchRecord.PortName = Convert.ToString(.Item("Port Description")).Trim
                                ostrSearchRecord.PODescription = Convert.ToString(.Item("Port Description")).Trim
                                ostrSearchRecord.POImportIndicator = False
                                ostrSearchRecord.POExportIndicator = False
                                ostrSearchRecord.POBothIndicator = False
                                ostrSearchRecord.ReleaseNumber = ""
                                ostrSearchRecord.ReleaseDate = CalnoRixConstant.MinDate
                                ostrSearchRecord.PreviousReleaseNumber = ""
                                ostrSearchRecord.PreviousReleaseDate = CalnoRixConstant.MinDate
                                ostrSearchRecord.EffectiveDate = CalnoRixConstant.MinDate
                                ostrSearchRecord.ExpiryDate = CalnoRixConstant.MinDate
                                ostrSearchRecord.ReferenceID = Convert.ToString(.Item("PortReferenceId")).Trim
                                ostrSearchRecord.TimeStamp = DateTime.Now
                            End With
                            objInternationalPortDC.Save(ostrSearchRecord, ostrSearchRecord.PortCode)
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
        End Try
    End Function
End Class
