Imports CalnoRix.Utilities
Imports System.IO

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public NotInheritable Class frmTradeNetUpdates
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmTradeNetUpdates))
        Me.PaneCaption2 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.PaneCaption4 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.PaneCaption3 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.TradeEProgressBar = New System.Windows.Forms.ProgressBar
        Me.fadeTimer = New System.Windows.Forms.Timer(Me.components)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PaneCaption2
        '
        Me.PaneCaption2.Caption = "         iTradeConnect                                                      v4.1"
        Me.PaneCaption2.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption2.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption2.InactiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PaneCaption2.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption2.Name = "PaneCaption2"
        Me.PaneCaption2.Size = New System.Drawing.Size(497, 55)
        Me.PaneCaption2.TabIndex = 13
        '
        'PaneCaption4
        '
        Me.PaneCaption4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PaneCaption4.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption4.InactiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PaneCaption4.InactiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PaneCaption4.Location = New System.Drawing.Point(0, 55)
        Me.PaneCaption4.Name = "PaneCaption4"
        Me.PaneCaption4.Size = New System.Drawing.Size(497, 132)
        Me.PaneCaption4.TabIndex = 15
        '
        'PaneCaption3
        '
        Me.PaneCaption3.Caption = "by Bluefield Software  -  TradeNet v4.1 Updates"
        Me.PaneCaption3.Dock = System.Windows.Forms.DockStyle.Top
        Me.PaneCaption3.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PaneCaption3.InactiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PaneCaption3.InactiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PaneCaption3.InactiveTextColor = System.Drawing.Color.MidnightBlue
        Me.PaneCaption3.Location = New System.Drawing.Point(0, 55)
        Me.PaneCaption3.Name = "PaneCaption3"
        Me.PaneCaption3.Size = New System.Drawing.Size(497, 28)
        Me.PaneCaption3.TabIndex = 16
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.InitialImage = CType(resources.GetObject("PictureBox1.InitialImage"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(11, 12)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(30, 29)
        Me.PictureBox1.TabIndex = 17
        Me.PictureBox1.TabStop = False
        '
        'PaneCaption1
        '
        Me.PaneCaption1.Caption = "Update Progressing...Please wait..."
        Me.PaneCaption1.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PaneCaption1.InactiveGradientHighColor = System.Drawing.Color.FromArgb(CType(CType(222, Byte), Integer), CType(CType(231, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PaneCaption1.InactiveGradientLowColor = System.Drawing.Color.FromArgb(CType(CType(165, Byte), Integer), CType(CType(199, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.PaneCaption1.InactiveTextColor = System.Drawing.Color.Black
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 112)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(497, 28)
        Me.PaneCaption1.TabIndex = 18
        '
        'TradeEProgressBar
        '
        Me.TradeEProgressBar.Location = New System.Drawing.Point(0, 146)
        Me.TradeEProgressBar.Name = "TradeEProgressBar"
        Me.TradeEProgressBar.Size = New System.Drawing.Size(497, 29)
        Me.TradeEProgressBar.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.TradeEProgressBar.TabIndex = 19
        Me.TradeEProgressBar.Visible = False
        '
        'fadeTimer
        '
        '
        'frmTradeNetUpdates
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(497, 187)
        Me.ControlBox = False
        Me.Controls.Add(Me.TradeEProgressBar)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PaneCaption3)
        Me.Controls.Add(Me.PaneCaption4)
        Me.Controls.Add(Me.PaneCaption2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTradeNetUpdates"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PaneCaption2 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption4 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PaneCaption3 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents TradeEProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents fadeTimer As System.Windows.Forms.Timer

#Region "Variables"

    ' fading variables
    Private bolIsShowing As Boolean = True

    ' database records
    Private mintCASCCode As Integer
    Private mintCountryCode As Integer
    Private mintCPCCode As Integer
    Private mintHSCCode As Integer
    Private mintPortCode As Integer
    Private mintSGPlaceCode As Integer
    Private mstrDatabaseName As String

    ' import variables
    Private dtExcelDatas As DataTable
    Private drExcelDatas As Data.SqlClient.SqlDataReader

    ' filename
    Private mstrFileName As String = ""
    Private mstrImportFilePath As String = ""

    ' tradenet code routines
    Private mstrImportCASCCode As String = ""
    Private mstrImportCountryCode As String = ""
    Private mstrImportCPCCode As String = ""
    Private mstrImportHSCode As String = ""
    Private mstrImportPortCode As String = ""
    Private mstrImportSGPlaceCode As String = ""

#End Region

#Region "Database Records"

    ''' <summary>
    ''' The setter narrows a Long into an Integer field. Values outside the Integer range raise
    ''' OverflowException under default integer overflow checking. The same holds for the count
    ''' properties below.
    ''' </summary>
    Public WriteOnly Property CASCCount() As Long
        Set(ByVal lngCASCCode As Long)
            mintCASCCode = lngCASCCode
        End Set
    End Property

    Public WriteOnly Property CountryCodeCount() As Long
        Set(ByVal lngCountryCode As Long)
            mintCountryCode = lngCountryCode
        End Set
    End Property

    Public WriteOnly Property CPCCodeCount() As Long
        Set(ByVal lngCPCCode As Long)
            mintCPCCode = lngCPCCode
        End Set
    End Property

    Public WriteOnly Property HSCCodeCount() As Long
        Set(ByVal lngHSCCode As Long)
            mintHSCCode = lngHSCCode
        End Set
    End Property

    Public WriteOnly Property PortCodeCount() As Long
        Set(ByVal lngPortCode As Long)
            mintPortCode = lngPortCode
        End Set
    End Property

    Public WriteOnly Property SGPlaceCodeCount() As Long
        Set(ByVal lngSGPlaceCode As Long)
            mintSGPlaceCode = lngSGPlaceCode
        End Set
    End Property

#End Region

#Region "Form Load/Close Methods"

    Private Sub frmTradeNetUpdates_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The form starts fully transparent so the timer can fade it in from zero.
        Me.Opacity = 0.0

        ' fade in form
        Me.Activate()
        Me.Refresh()

        ' start the timer
        fadeTimer.Start()

    End Sub

    ''' <summary>
    ''' The progress bar is hidden in the designer and only shown once the form is on screen.
    ''' </summary>
    Private Sub frmTradeNetUpdates_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        ' start the progress bar
        TradeEProgressBar.Visible = True

    End Sub

    ''' <summary>
    ''' Clearing the flag turns every later tick into a fade-out step.
    ''' </summary>
    Private Sub frmTradeNetUpdates_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If bolIsShowing Then
            ' keep the form open until the fade-out has finished
            e.Cancel = True

            ' set fade variables
            bolIsShowing = False

            ' start timer
            fadeTimer.Start()
        End If

    End Sub

    Private Sub fadeTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles fadeTimer.Tick

        ' The same tick handler serves both directions; bolIsShowing selects fade-in or fade-out.
        If bolIsShowing = True Then

            ' With the default 100 ms timer interval this is (1000 / 100) / 100 = 0.1 opacity per
            ' tick, so a fade takes about ten ticks, or one second. A shorter interval gives a
            ' larger step per tick, e.g. 50 ms gives 0.2.
            Dim FadeInterval As Double = ((1000 / fadeTimer.Interval) / 100)

            If (Me.Opacity + FadeInterval) >= 1 Then
                Me.Opacity = 1
                ' The timer is stopped before the long update runs on the UI thread, so no further
                ' tick can start the update a second time.
                fadeTimer.Stop()

                ' perform the update
                PerformCuscomUpdateTrxn()

                ' shrink the database
                ShrinkDatabase()
                ' Closing raises FormClosing, which switches the timer to the fade-out branch
                ' below.
                Me.Close()

            Else
                Me.Opacity = (Me.Opacity + FadeInterval)
            End If

        Else

            Dim FadeInterval As Double = ((1000 / fadeTimer.Interval) / 100)
            If ((Me.Opacity - FadeInterval) <= 0) Then
                Me.Opacity = 0
                fadeTimer.Stop()
                Me.Close()
            Else
                Me.Opacity = (Me.Opacity - FadeInterval)
            End If
        End If

    End Sub

#End Region

#Region "Special TradeNet Updates"

    ''' <summary>
    ''' The steps run in a fixed order, and each step writes its own marker once it has committed.
    ''' </summary>
    Private Function PerformTradeNetUpgrade() As Boolean

        ' The marker file means the whole upgrade has already run. Each step below also checks its
        ' own marker, so a run that stopped partway skips the steps that already committed.
        If File.Exists(CalnoRixRegReader.getSystemDirectory & "UpdateTradeNetSystemv4.1.txt") Then
            Exit Function
        End If

        ' pause for 1 second
        Threading.Thread.Sleep(1000)

        ' alter table columns
        AlterTableColumnValues()

        ' update TradeConnect fields
        UpdateTradeConnectFields()

        ' create new tables
        CreateTradeConnectTables()

        ' alter table add new fields
        AlterTradeConnectAddNewFields()

        ' finished
        PaneCaption1.Text = "TradeNet v4.1 update complete successfully."
        ' The UI thread is busy and about to sleep, so the label is repainted now or the message
        ' would not appear.
        PaneCaption1.Update()

        ' sleep
        Threading.Thread.Sleep(3000)

        ' create file
        If File.Exists(CalnoRixRegReader.getSystemDirectory & "UpdateTradeConnectFieldsV4.1.txt") _
            AndAlso File.Exists(CalnoRixRegReader.getSystemDirectory & "CreateV4.1Tables.txt") _
            AndAlso File.Exists(CalnoRixRegReader.getSystemDirectory & "AlterTradeConnectAddNewFieldsV4.1.txt") Then
            File.Create(CalnoRixRegReader.getSystemDirectory & "UpdateTradeNetSystemv4.1.txt").Close()
        End If

    End Function


    Private Sub UpdateTradeConnectFields()

        ' A step whose marker exists is skipped entirely. The marker is only written at the end of
        ' the method, after its script has committed.
        If File.Exists(CalnoRixRegReader.getSystemDirectory & "UpdateTradeConnectFieldsV4.1.txt") Then
            Exit Sub
        End If

        Dim strConnectionString As String
        Dim cmdScript As Data.SqlClient.SqlCommand
        Dim conNewConnection As Data.SqlClient.SqlConnection
        Dim dbtTransaction As Data.SqlClient.SqlTransaction
        Dim srReader As System.IO.StreamReader
        Dim sqlStr As System.Text.StringBuilder
        Dim strCommand As String
        Dim strFilePath As String

        ' declare strings
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        srReader = Nothing
        sqlStr = Nothing
        strCommand = ""
        strFilePath = CalnoRixRegReader.getDatabaseDirectory & "TradeConnect_AlterFieldsv4.1.sql"

        ' A missing script exits before the marker is written, so this step is tried again on the
        ' next run.
        If File.Exists(strFilePath) = False Then
            Exit Sub
        End If

        ' set further information
        TradeEProgressBar.Value = 0
        ' With the bar's default Maximum of 100, ten batches fill it. Further batches leave it at
        ' the maximum, because PerformStep does not go past Maximum.
        TradeEProgressBar.Step = 10

        ' check the database type to use
        Select Case strDatabaseType
            ' Only this database type runs the script. For any other value the Select does
            ' nothing, and the marker below is still written.
            Case "SQLEXPRESS"
                strConnectionString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                conNewConnection = New Data.SqlClient.SqlConnection(strConnectionString)
                cmdScript = New Data.SqlClient.SqlCommand
                dbtTransaction = Nothing

                ' go to the file path
                srReader = New StreamReader(strFilePath)
                sqlStr = New System.Text.StringBuilder

                Try
                    conNewConnection.Open()

                    ' start a new transaction
                    dbtTransaction = conNewConnection.BeginTransaction

                    ' Each pass collects one batch: lines up to a line that is exactly "GO". The
                    ' line is compared before trimming, so a "GO" with surrounding spaces is sent
                    ' to the server as SQL.
                    Do
                        sqlStr = New System.Text.StringBuilder
                        ' keep going through while file has still got lines in it
                        Do
                            ' read a line from the file
                            strCommand = srReader.ReadLine

                            ' go through each line and end when a "go" is found
                            If strCommand = "GO" Or strCommand Is Nothing Then
                                Exit Do
                            Else
                                ' Lines are trimmed and rejoined with newlines, so a "--" comment
                                ' still ends at its own line. The leading newline on the first
                                ' line is harmless.
                                sqlStr.Append(vbNewLine & Trim(strCommand))
                            End If
                        Loop

                        ' if commmand is empty, exit the loop
                        If strCommand Is Nothing Then
                            ' At end of file, text collected after the last "GO" is dropped
                            ' without being executed. Scripts must therefore end with a "GO" line.
                            ' Two "GO" lines in a row give an empty command, which ExecuteNonQuery
                            ' rejects, and that rolls back the whole step.
                            Exit Do
                        Else
                            ' execute the command
                            cmdScript = New Data.SqlClient.SqlCommand
                            With cmdScript
                                .Connection = conNewConnection
                                ' The connection has an open local transaction, and SqlCommand
                                ' refuses to execute on it unless the command is enlisted in that
                                ' transaction.
                                .Transaction = dbtTransaction
                                .CommandType = CommandType.Text
                                .CommandText = sqlStr.ToString
                                .ExecuteNonQuery()
                            End With

                            ' perform a step on the progress bar
                            TradeEProgressBar.PerformStep()
                        End If
                    Loop Until strCommand Is Nothing

                    ' commit all records
                    TradeEProgressBar.Value = 0
                    ' Commit happens only after every batch has succeeded. Any failure rolls back
                    ' the whole script, and the marker is not written.
                    dbtTransaction.Commit()

                    ' do not forget to clean up
                    cmdScript = Nothing
                    conNewConnection.Close()
                Catch odbcEx As Data.SqlClient.SqlException

                    ' error on any step, do rollback
                    If dbtTransaction IsNot Nothing Then dbtTransaction.Rollback()

                    ' set the transaction to nothing
                    dbtTransaction = Nothing

                    ' close connection
                    conNewConnection.Close()

                    ' throw the error
                    Throw odbcEx
                Catch exRecord As Exception

                    ' error on any step, do rollback
                    If dbtTransaction IsNot Nothing Then dbtTransaction.Rollback()

                    ' set the transaction to nothing
                    dbtTransaction = Nothing

                    ' close connection
                    conNewConnection.Close()

                    ' throw the error
                    Throw exRecord
                Finally
                    ' The script file is closed on success and failure alike. The catch blocks
                    ' rethrow, so only this cleanup always runs.
                    If Not srReader Is Nothing Then
                        srReader.Close()
                    End If
                End Try
        End Select

        ' An exception from the script skips this line, leaving the step to be retried on the next
        ' run.
        File.Create(CalnoRixRegReader.getSystemDirectory & "UpdateTradeConnectFieldsV4.1.txt").Close()

    End Sub


    Private Sub CreateTradeConnectTables()

        ' Same pattern as UpdateTradeConnectFields: skip if the marker exists, run the script's
        ' batches in one transaction, write the marker after commit.
        If File.Exists(CalnoRixRegReader.getSystemDirectory & "CreateV4.1Tables.txt") Then
            Exit Sub
        End If

        Dim strConnectionString As String
        Dim cmdScript As Data.SqlClient.SqlCommand
        Dim conNewConnection As Data.SqlClient.SqlConnection
        Dim dbtTransaction As Data.SqlClient.SqlTransaction
        Dim srReader As System.IO.StreamReader
        Dim sqlStr As System.Text.StringBuilder
        Dim strCommand As String
        Dim strFilePath As String

        ' declare strings
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        srReader = Nothing
        sqlStr = Nothing
        strCommand = ""
        strFilePath = CalnoRixRegReader.getDatabaseDirectory & "TradeConnectNewTablesV4.1.sql"

        ' A missing script leaves no marker, so the step is retried later.
        If File.Exists(strFilePath) = False Then
            Exit Sub
        End If

        ' set further information
        TradeEProgressBar.Value = 0
        TradeEProgressBar.Step = 10

        ' check the database type to use
        Select Case strDatabaseType
            Case "SQLEXPRESS"
                strConnectionString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                conNewConnection = New Data.SqlClient.SqlConnection(strConnectionString)
                cmdScript = New Data.SqlClient.SqlCommand
                dbtTransaction = Nothing

                ' go to the file path
                srReader = New StreamReader(strFilePath)
                sqlStr = New System.Text.StringBuilder

                Try
                    conNewConnection.Open()

                    ' start a new transaction
                    dbtTransaction = conNewConnection.BeginTransaction

                    ' Batches are split on lines that are exactly "GO". Any trailing text after
                    ' the last "GO" is not executed.
                    Do
                        sqlStr = New System.Text.StringBuilder
                        ' keep going through while file has still got lines in it
                        Do
                            ' read a line from the file
                            strCommand = srReader.ReadLine

                            ' go through each line and end when a "go" is found
                            If strCommand = "GO" Or strCommand Is Nothing Then
                                Exit Do
                            Else
                                sqlStr.Append(vbNewLine & Trim(strCommand))
                            End If
                        Loop

                        ' if commmand is empty, exit the loop
                        If strCommand Is Nothing Then
                            Exit Do
                        Else
                            ' execute the command
                            cmdScript = New Data.SqlClient.SqlCommand
                            With cmdScript
                                .Connection = conNewConnection
                                .Transaction = dbtTransaction
                                .CommandType = CommandType.Text
                                .CommandText = sqlStr.ToString
                                .ExecuteNonQuery()
                            End With

                            ' perform a step on the progress bar
                            TradeEProgressBar.PerformStep()
                        End If
                    Loop Until strCommand Is Nothing

                    ' commit all records
                    TradeEProgressBar.Value = 0
                    ' All batches commit together or, on error, roll back together.
                    dbtTransaction.Commit()

                    ' do not forget to clean up
                    cmdScript = Nothing
                    conNewConnection.Close()
                Catch odbcEx As Data.SqlClient.SqlException

                    ' error on any step, do rollback
                    If dbtTransaction IsNot Nothing Then dbtTransaction.Rollback()

                    ' set the transaction to nothing
                    dbtTransaction = Nothing

                    ' close connection
                    conNewConnection.Close()

                    ' throw the error
                    Throw odbcEx
                Catch exRecord As Exception

                    ' error on any step, do rollback
                    If dbtTransaction IsNot Nothing Then dbtTransaction.Rollback()

                    ' set the transaction to nothing
                    dbtTransaction = Nothing

                    ' close connection
                    conNewConnection.Close()

                    ' throw the error
                    Throw exRecord
                Finally
                    If Not srReader Is Nothing Then
                        srReader.Close()
                    End If
                End Try
        End Select

        ' Reached only when the script committed or the database type was not matched.
        File.Create(CalnoRixRegReader.getSystemDirectory & "CreateV4.1Tables.txt").Close()

    End Sub

    Private Sub AlterTradeConnectAddNewFields()

        ' Same pattern as UpdateTradeConnectFields, for the new-fields script.
        If File.Exists(CalnoRixRegReader.getSystemDirectory & "AlterTradeConnectAddNewFieldsV4.1.txt") Then
            Exit Sub
        End If

        Dim strConnectionString As String
        Dim cmdScript As Data.SqlClient.SqlCommand
        Dim conNewConnection As Data.SqlClient.SqlConnection
        Dim dbtTransaction As Data.SqlClient.SqlTransaction
        Dim srReader As System.IO.StreamReader
        Dim sqlStr As System.Text.StringBuilder
        Dim strCommand As String
        Dim strFilePath As String

        ' declare strings
        Dim strDatabaseType As String = CalnoRixRegReader.getDatabaseType

        srReader = Nothing
        sqlStr = Nothing
        strCommand = ""
        strFilePath = CalnoRixRegReader.getDatabaseDirectory & "TradeConnect_NewFieldsv4.1.sql"

        ' A missing script leaves no marker, so the step is retried later.
        If File.Exists(strFilePath) = False Then
            Exit Sub
        End If

        ' set further information
        TradeEProgressBar.Value = 0
        TradeEProgressBar.Step = 10

        ' check the database type to use
        Select Case strDatabaseType
            Case "SQLEXPRESS"
                strConnectionString = CalnoRixRegReader.getConnString(strDatabaseType, "")
                conNewConnection = New Data.SqlClient.SqlConnection(strConnectionString)
                cmdScript = New Data.SqlClient.SqlCommand
                dbtTransaction = Nothing

                ' go to the file path
                srReader = New StreamReader(strFilePath)
                sqlStr = New System.Text.StringBuilder

                Try
                    conNewConnection.Open()

                    ' start a new transaction
                    dbtTransaction = conNewConnection.BeginTransaction

                    ' Batches are split on lines that are exactly "GO". Any trailing text after
                    ' the last "GO" is not executed.
                    Do
                        sqlStr = New System.Text.StringBuilder
                        ' keep going through while file has still got lines in it
                        Do
                            ' read a line from the file
                            strCommand = srReader.ReadLine

                            ' go through each line and end when a "go" is found
                            If strCommand = "GO" Or strCommand Is Nothing Then
                                Exit Do
                            Else
                                sqlStr.Append(vbNewLine & Trim(strCommand))
                            End If
                        Loop

                        ' if commmand is empty, exit the loop
                        If strCommand Is Nothing Then
                            Exit Do
                        Else
                            ' execute the command
                            cmdScript = New Data.SqlClient.SqlCommand
                            With cmdScript
                                .Connection = conNewConnection
                                .Transaction = dbtTransaction
                                .CommandType = CommandType.Text
                                .CommandText = sqlStr.ToString
                                .ExecuteNonQuery()
                            End With

                            ' perform a step on the progress bar
                            TradeEProgressBar.PerformStep()
                        End If
                    Loop Until strCommand Is Nothing

                    ' commit all records
                    dbtTransaction.Commit()

                    ' do not forget to clean up
                    cmdScript = Nothing
                    conNewConnection.Close()
                Catch odbcEx As Data.SqlClient.SqlException

                    ' error on any step, do rollback
                    If dbtTransaction IsNot Nothing Then dbtTransaction.Rollback()

                    ' set the transaction to nothing
                    dbtTransaction = Nothing

                    ' close connection
                    conNewConnection.Close()

                    ' throw the error
                    Throw odbcEx
                Catch exRecord As Exception

                    ' error on any step, do rollback
                    If dbtTransaction IsNot Nothing Then dbtTransaction.Rollback()

                    ' set the transaction to nothing
                    dbtTransaction = Nothing

                    ' close connection
                    conNewConnection.Close()

                    ' throw the error
                    Throw exRecord
                Finally
                    If Not srReader Is Nothing Then
                        srReader.Close()
                    End If
                End Try
        End Select

        ' Reached only when the script committed or the database type was not matched.
        File.Create(CalnoRixRegReader.getSystemDirectory & "AlterTradeConnectAddNewFieldsV4.1.txt").Close()

    End Sub


#End Region

End Class
