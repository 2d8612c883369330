' Windows form that lets the user move trade messages between an available list (dgvDoc, backed by
' objTradeNetMessagesDoc) and an out tray (dgvOut, backed by objTradeNetMessagesOut), then hands
' the out tray to the external MHAccess.exe client. On load it checks that the client exists in a
' configured communication directory. On Shown it builds the grid columns and loads the available
' messages with their supporting-document counts and sizes, and only then sets bolisLoaded so that
' filter changes start reloading. The move buttons keep each grid and its collection in step, and
' checkForm refreshes buttons, counts and totals after every change. Sending writes declaration
' XML and a send.msg command file, runs the client, records its status through MHXXml, marks the
' messages as sent and archives the exchanged files before the form closes.
Imports System.ComponentModel
Imports System.Threading
Imports System.Globalization
Imports System.IO
Imports System.IO.Directory
Imports CalnoRix.Utilities


Public Class MHXSend

#Region "Private Variables"
    ''' <summary>
    ''' Messages shown in dgvDoc. Every move button changes this collection together with the grid
    ''' so the two describe the same set, and LoadRecords rebuilds it from scratch.
    ''' </summary>
    Private objTradeNetMessagesDoc As QuareVel.UC.TradeNetMessages
    ''' <summary>
    ''' Messages shown in dgvOut, and the set that btnSend_Click transmits, marks as sent and
    ''' archives. LoadRecords empties it, so changing a filter drops the out tray and the reload
    ''' returns matching messages to the available list.
    ''' </summary>
    Private objTradeNetMessagesOut As QuareVel.UC.TradeNetMessages
    ''' <summary>
    ''' Scratch holder, reloaded per message wherever supporting documents are counted or listed; it
    ''' carries no state between calls.
    ''' </summary>
    Private objSupportingDocRef As QuareVel.UC.SupportingDocRefs
    ''' <summary>
    ''' Scratch holder for the headers of one job; only the first header's DeclarationType is read,
    ''' to fill the grid's fourth column.
    ''' </summary>
    Private objHeader As QuareVel.UC.Headers

    Private mcolJobNumber As DataGridViewTextBoxColumn
    Private mcolMessageType As DataGridViewTextBoxColumn
    Private mcolDateCreated As DataGridViewTextBoxColumn
    Private mcolDeclarationType As DataGridViewTextBoxColumn
    Private mcolTotalSupportingDoc As DataGridViewTextBoxColumn
    Private mcolTotalSupportingDocSize As DataGridViewTextBoxColumn

    ''' <summary>
    ''' Directory that holds MHAccess.exe and the files exchanged with it. It is set from the
    ''' configuration list, so with several configurations the last one listed wins. When that
    ''' directory exists it is given a trailing backslash, which every path built from it below
    ''' relies on.
    ''' </summary>
    Private mstrCommunicationDirectory As String = ""
    Private mstrRecipientID As String = "DCST.DCST401"
    ''' <summary>
    ''' Notification code written into the notifn= field of each send.msg command; it starts as "N"
    ''' and is changed only by the four radio buttons.
    ''' </summary>
    Private strNotifn As String = "N"
    Private mstrDocType As String = ""
    Private mstrRecipientMailbox As String
    Private mstrUserMailbox As String
    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrMessageType As String
    Private mstrMessageStatus As String

    Private mdteStartDate As Date
    Private mdteEndDate As Date

    ''' <summary>
    ''' Stays False until MHXSend_Shown has set the date pickers and combo box, so the change
    ''' handlers fired by those assignments do not reload the lists during setup. LoadRecords also
    ''' uses it to skip the message-type filter on the first load.
    ''' </summary>
    Private bolisLoaded As Boolean = False
    ''' <summary>
    ''' Receives the full MHXCommStatus table from MHXXml.GetCommStatus during a send.
    ''' </summary>
    Private objDSMHXCommStatus As New DataSet
#End Region

#Region "Attachment Lists"

    ''' <summary>
    ''' Field initializers run before the constructor body assigns mstrCRNumber and mstrUserID, so
    ''' these two lists are built while both are still Nothing. btnSend_Click fills them by
    ''' splitting the out tray on whether a message has supporting-document references.
    ''' </summary>
    Private objTradeNetMsgWithAttachment As New QuareVel.UC.TradeNetMessages(mstrCRNumber, mstrUserID, False)
    Private objTradeNetMsgNOAttachment As New QuareVel.UC.TradeNetMessages(mstrCRNumber, mstrUserID, False)

#End Region

#Region "Public Constructors"
    ''' <summary>
    ''' Stores the caller's identity and mailboxes, then loads the available messages with status
    ''' "C" whatever strMessageStatus was passed. LoadRecords later replaces this list with a
    ''' date-filtered one.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strRecipientMailbox As String, ByVal strUserMailbox As String, ByVal strMessageStatus As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        mstrCRNumber = strCRNumber
        mstrUserID = strUserID
        mstrMessageStatus = strMessageStatus
        mstrRecipientMailbox = strRecipientMailbox
        mstrUserMailbox = strUserMailbox
        '-- Auto Pass "C"
        mstrMessageStatus = "C"

        objTradeNetMessagesDoc = New QuareVel.UC.TradeNetMessages(mstrCRNumber, mstrUserID, mstrMessageStatus, Me.ToolStripProgressBar1, True)
        objTradeNetMessagesDoc.DoSort()
        ' The out tray is loaded here without a status filter, but LoadRecords clears it before
        ' the form is shown, so the user always starts with an empty tray.
        objTradeNetMessagesOut = New QuareVel.UC.TradeNetMessages(mstrCRNumber, mstrUserID, False)
        objTradeNetMessagesOut.DoSort()

    End Sub

#End Region

#Region "Private Procedures"

    ''' <summary>
    ''' Closes the form with an error when no configured communication directory holds MHAccess.exe;
    ''' otherwise the status strip shows the CR number, the user and the time the form opened.
    ''' </summary>
    Private Sub MHAccess_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Not MHAccess_Exists("MHAccess.exe") Then
            MessageBox.Show("MHAccess program was not installed or MHAccess path was not set in System Configuration.", "Communication - Out-Tray", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        End If

        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusDateFormat.Text = Now().ToString
    End Sub

    ''' <summary>
    ''' Returns True only when the last configuration whose directory exists contains strFileName; a
    ''' later existing directory without the file overwrites an earlier match. Example:
    ''' configurations A (exists, has the file) then B (exists, no file) give False. A then C
    ''' (directory missing) give True, because C's iteration leaves the result untouched, yet
    ''' mstrCommunicationDirectory still ends up as C's path.
    ''' </summary>
    Private Function MHAccess_Exists(ByVal strFileName As String) As Boolean
        MHAccess_Exists = False
        Dim objMHAccess As New TradEConnectUC.Configurations(True)

        If objMHAccess.Count > 0 Then
            Dim objMHAccessConfig As TradEConnectUC.Configuration

            For Each objMHAccessConfig In objMHAccess
                If System.IO.Directory.Exists(objMHAccessConfig.CommunicationDirectory) Then
                    ' Appends and saves a missing trailing backslash so later code can join file
                    ' names straight onto the directory, e.g. "C:\Comm" becomes "C:\Comm\" and
                    ' "C:\Comm\MHAccess.exe" can then be checked.
                    If objMHAccessConfig.CommunicationDirectory.Substring(objMHAccessConfig.CommunicationDirectory.Length - 1) <> "\" Then
                        objMHAccessConfig.CommunicationDirectory = objMHAccessConfig.CommunicationDirectory & "\"
                        objMHAccessConfig.Update()
                    End If

                    If Not System.IO.File.Exists(objMHAccessConfig.CommunicationDirectory & strFileName) Then
                        MHAccess_Exists = False
                    Else
                        MHAccess_Exists = True
                    End If

                End If
                ' Runs for every configuration, including ones whose directory is missing, so the
                ' last configuration decides the directory.
                mstrCommunicationDirectory = objMHAccessConfig.CommunicationDirectory
            Next
        Else
            MHAccess_Exists = False
        End If
        objMHAccess = Nothing
    End Function

    ''' <summary>
    ''' Sets the date range and the first filter choice while bolisLoaded is still False, so their
    ''' change events do not reload. It then builds and fills the grids with the unfiltered first
    ''' load and repeats the directory normalisation, and only at the end switches the change
    ''' handlers on.
    ''' </summary>
    Private Sub MHXSend_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        dtpDateFrom.Value = New DateTime(2000, 1, 1)
        dtpDateTo.Value = Date.Now
        cmbDoc.SelectedIndex = 0
        Call All_Load_List_Choices()

        ' Same walk as MHAccess_Exists but without the file check: missing trailing backslashes
        ' are added and saved, and the last configuration listed sets mstrCommunicationDirectory.
        Dim objMHAccess As New TradEConnectUC.Configurations(True)
        Dim objMHAccessConfig As TradEConnectUC.Configuration

        For Each objMHAccessConfig In objMHAccess
            If System.IO.Directory.Exists(objMHAccessConfig.CommunicationDirectory) Then
                If objMHAccessConfig.CommunicationDirectory.Substring(objMHAccessConfig.CommunicationDirectory.Length - 1) <> "\" Then
                    objMHAccessConfig.CommunicationDirectory = objMHAccessConfig.CommunicationDirectory & "\"
                    objMHAccessConfig.Update()
                End If
            End If
            mstrCommunicationDirectory = objMHAccessConfig.CommunicationDirectory
        Next
        objMHAccess = Nothing
        bolisLoaded = True
    End Sub

    ''' <summary>
    ''' Order matters: checkForm reads the row counts that Create_Document_Columns produces through
    ''' LoadRecords.
    ''' </summary>
    Private Sub All_Load_List_Choices()
        Create_Document_Columns()
        checkForm()
    End Sub

    ''' <summary>
    ''' Both grids get the same six columns, in the same order and with the same Names, because the
    ''' move buttons copy cells by these names into the other grid and read MessageType and
    ''' JobNumber as cells 0 and 1. The last two columns have no DataPropertyName; LoadRecords fills
    ''' every cell through Rows.Add in this column order.
    ''' </summary>
    Private Sub Create_Document_Columns()
        '=== DOCUMENT GRIDVIEW ======
        Dim mclstColumnText As DataGridViewTextBoxColumn

        mclstColumnText = New DataGridViewTextBoxColumn
        With mclstColumnText
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            .SortMode = DataGridViewColumnSortMode.Automatic
            .DataPropertyName = "MessageType"
            .HeaderText = "Message Type"
            .Name = "MessageType"
            dgvDoc.Columns.Add(mclstColumnText)
        End With

        Dim mclstColumnText1 As DataGridViewTextBoxColumn
        mclstColumnText1 = New DataGridViewTextBoxColumn
        With mclstColumnText1
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            .SortMode = DataGridViewColumnSortMode.Automatic
            .DataPropertyName = "JobNumber"
            .HeaderText = "Job Number"
            .Name = "JobNumber"
            dgvDoc.Columns.Add(mclstColumnText1)
        End With

        Dim mclstColumnText2 As DataGridViewTextBoxColumn
        mclstColumnText2 = New DataGridViewTextBoxColumn
        With mclstColumnText2
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            .SortMode = DataGridViewColumnSortMode.Automatic
            .DataPropertyName = "DateCreated"
            .HeaderText = "Date Created"
            .Name = "DateCreated"
            dgvDoc.Columns.Add(mclstColumnText2)
        End With

        ' mcolDeclarationType, mcolTotalSupportingDoc and mcolTotalSupportingDocSize are
        ' reassigned for dgvOut below, so after this method they refer to the out grid's columns.
        mcolDeclarationType = New DataGridViewTextBoxColumn
        With mcolDeclarationType
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            .SortMode = DataGridViewColumnSortMode.Automatic
            .DataPropertyName = "DeclarationType"
            .HeaderText = "Declaration Type"
            .Name = "DeclarationType"
            dgvDoc.Columns.Add(mcolDeclarationType)
        End With


        'Total Supporting Documents
        mcolTotalSupportingDoc = New DataGridViewTextBoxColumn
        With mcolTotalSupportingDoc
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            .SortMode = DataGridViewColumnSortMode.Automatic
            .HeaderText = "Total Supporting Documents"
            .Name = "TotalSupportingDoc"
            dgvDoc.Columns.Add(mcolTotalSupportingDoc)
        End With

        'TotalSupportingDocSize
        mcolTotalSupportingDocSize = New DataGridViewTextBoxColumn
        With mcolTotalSupportingDocSize
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            .SortMode = DataGridViewColumnSortMode.Automatic
            .HeaderText = "Total Supporting Documents Size"
            .Name = "TotalSupportingDocSize"
            dgvDoc.Columns.Add(mcolTotalSupportingDocSize)
        End With

        '=== OUT GRIDVIEW ======
        'Out
        Dim clsOutMessageType As DataGridViewTextBoxColumn

        clsOutMessageType = New DataGridViewTextBoxColumn
        With clsOutMessageType
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            .SortMode = DataGridViewColumnSortMode.Automatic
            .DataPropertyName = "MessageType"
            .HeaderText = "Message Type"
            .Name = "MessageType"
            dgvOut.Columns.Add(clsOutMessageType)
        End With

        Dim clsOutJobNumber As DataGridViewTextBoxColumn

        clsOutJobNumber = New DataGridViewTextBoxColumn
        With clsOutJobNumber
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            .SortMode = DataGridViewColumnSortMode.Automatic
            .DataPropertyName = "JobNumber"
            .HeaderText = "Job Number"
            .Name = "JobNumber"
            dgvOut.Columns.Add(clsOutJobNumber)
        End With

        Dim clsOutDateCreated As DataGridViewTextBoxColumn

        clsOutDateCreated = New DataGridViewTextBoxColumn
        With clsOutDateCreated
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            .SortMode = DataGridViewColumnSortMode.Automatic
            .DataPropertyName = "DateCreated"
            .HeaderText = "Date Created"
            .Name = "DateCreated"
            dgvOut.Columns.Add(clsOutDateCreated)
        End With

        mcolDeclarationType = New DataGridViewTextBoxColumn
        With mcolDeclarationType
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            .SortMode = DataGridViewColumnSortMode.Automatic
            .DataPropertyName = "DeclarationType"
            .HeaderText = "Declaration Type"
            .Name = "DeclarationType"
            dgvOut.Columns.Add(mcolDeclarationType)
        End With

        'Total Supporting Documents
        mcolTotalSupportingDoc = New DataGridViewTextBoxColumn
        With mcolTotalSupportingDoc
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            .SortMode = DataGridViewColumnSortMode.Automatic
            .HeaderText = "Total Supporting Document"
            .Name = "TotalSupportingDoc"
            dgvOut.Columns.Add(mcolTotalSupportingDoc)
        End With

        'TotalSupportingDocSize
        mcolTotalSupportingDocSize = New DataGridViewTextBoxColumn
        With mcolTotalSupportingDocSize
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.DisplayedCells
            .SortMode = DataGridViewColumnSortMode.Automatic
            .HeaderText = "Total Supporting Documents Size"
            .Name = "TotalSupportingDocSize"
            dgvOut.Columns.Add(mcolTotalSupportingDocSize)
        End With

        '=== AVAILABLE GRIDVIEW ======
        LoadRecords()

        ' Both grids show the highest job number first; the move buttons re-apply this sort after
        ' each change.
        dgvDoc.Sort(dgvDoc.Columns("JobNumber"), System.ComponentModel.ListSortDirection.Descending)
        dgvDoc.Refresh()

        dgvOut.Sort(dgvOut.Columns("JobNumber"), System.ComponentModel.ListSortDirection.Descending)
        dgvOut.Refresh()
    End Sub

    ''' <summary>
    ''' Enables btnSend, btnRL and btnRAL only when dgvOut has rows, and btnAR and btnAAR only when
    ''' dgvDoc has rows. It also shows each grid's row count in its group title, e.g. "Out Tray
    ''' (3)", then recomputes the out-tray attachment totals.
    ''' </summary>
    Private Sub checkForm()
        Dim i As Integer

        'Out tab
        'If no data then the button should not be visible
        i = Me.dgvOut.RowCount
        If i < 1 Then
            btnSend.Enabled = False
            btnRL.Enabled = False
            btnRAL.Enabled = False
        Else
            btnSend.Enabled = True
            btnRL.Enabled = True
            btnRAL.Enabled = True
        End If

        'Available tab
        'If no data then the button should not be visible
        i = Me.dgvDoc.RowCount
        If i < 1 Then
            btnAR.Enabled = False
            btnAAR.Enabled = False
        Else
            btnAAR.Enabled = True
            btnAR.Enabled = True
        End If

        Me.grpDoc.Text = "Document (" & Convert.ToString(dgvDoc.RowCount) & ")"
        Me.grpOut.Text = "Out Tray (" & Convert.ToString(dgvOut.RowCount) & ")"
        UpdateSupportingDocumentInfo()
    End Sub

    ''' <summary>
    ''' Rebuilds the available list from scratch. It clears both grids and the out-tray collection,
    ''' reloads messages for the current status and date range, and adds one dgvDoc row per message
    ''' with its declaration type, the number of its supporting files found on disk and their total
    ''' size.
    ''' </summary>
    Private Sub LoadRecords()

        Dim fInfo As System.IO.FileInfo

        Dim strSupportingDoc As String
        Dim strTotalSupportingDoc As String
        Dim longTotalSupportingDoc As Long
        Dim longTotalSupportingDocSize As Long
        Dim longTotalCount As Long = 0

        longTotalSupportingDoc = 0
        longTotalSupportingDocSize = 0

        ' Rows are cleared before reloading so repeated filter changes do not duplicate them; the
        ' out-tray collection is emptied to match the cleared dgvOut.
        Me.dgvDoc.Rows.Clear()
        Me.dgvOut.Rows.Clear()

        objTradeNetMessagesOut.Clear()

        ' A new collection replaces the old one, so any message previously moved to the out tray
        ' comes back here if it still matches the status and dates.
        objTradeNetMessagesDoc = New QuareVel.UC.TradeNetMessages(mstrCRNumber, mstrUserID, mstrMessageStatus, dtpDateFrom.Value, dtpDateTo.Value, New ToolStripProgressBar, New ToolStripProgressBar, True)
        objTradeNetMessagesDoc.DoSort()

        ' Before setup finishes every message is listed; afterwards the combo text filters by
        ' type.
        If bolisLoaded = True Then
            For Each objTradeNetDoc In objTradeNetMessagesDoc
                With objTradeNetDoc
                    ' Filter text longer than 3 characters is taken as a type code followed by a
                    ' space and more text, and only the part before the first space is compared.
                    ' For example, "ABC123 Some text" keeps messages of type "ABC123". Text of 3
                    ' characters or less lists every type, as the other branch does.
                    If Len(cmbDoc.Text.Trim) > 3 Then
                        If .MessageType = cmbDoc.Text.Substring(0, cmbDoc.Text.IndexOf(" ")) Then

                            objSupportingDocRef = New QuareVel.UC.SupportingDocRefs(.JobNumber, .CRNumber, .UserID, True)
                            For Each objDocRef In objSupportingDocRef
                                ' Each referenced file is resolved with FoundPath and counted only
                                ' if it exists; an error while resolving or reading one file skips
                                ' just that file.
                                strSupportingDoc = Trim(objDocRef.FileName.Trim)

                                Try
                                    strSupportingDoc = FoundPath(strSupportingDoc)
                                    If (System.IO.File.Exists(strSupportingDoc)) Then
                                        fInfo = New System.IO.FileInfo(strSupportingDoc)
                                        longTotalSupportingDocSize = longTotalSupportingDocSize + fInfo.Length
                                        longTotalCount = longTotalCount + 1
                                    End If
                                Catch ex As Exception
                                    ' Do Nothing File Not Exist
                                End Try

                            Next

                            strTotalSupportingDoc = String.Empty
                            ' A total of zero leaves the size cell blank rather than showing "0
                            ' bytes".
                            If longTotalSupportingDocSize <> 0 Then
                                strTotalSupportingDoc = FormatFileSize(longTotalSupportingDocSize)
                            End If

                            objHeader = New QuareVel.UC.Headers(.JobNumber, .CRNumber, .UserID, True)
                            ' Only the first header is read, so a job needs at least one header to
                            ' be listed.
                            Me.dgvDoc.Rows.Add(.MessageType, .JobNumber, .DateCreated, objHeader(0).DeclarationType, longTotalCount, strTotalSupportingDoc)
                            longTotalSupportingDoc = longTotalSupportingDoc + longTotalCount
                            ' The per-message counters are reset here so the next row starts from
                            ' zero, while longTotalSupportingDoc keeps the running total across
                            ' rows.
                            longTotalCount = 0
                            longTotalSupportingDocSize = 0
                        End If
                    Else


                        ' Same counting as the filtered branch, applied to every message.
                        objSupportingDocRef = New QuareVel.UC.SupportingDocRefs(.JobNumber, .CRNumber, .UserID, True)
                        For Each objDocRef In objSupportingDocRef
                            strSupportingDoc = Trim(objDocRef.FileName.Trim)

                            Try
                                strSupportingDoc = FoundPath(strSupportingDoc)
                                If (System.IO.File.Exists(strSupportingDoc)) Then
                                    fInfo = New System.IO.FileInfo(strSupportingDoc)
                                    longTotalSupportingDocSize = longTotalSupportingDocSize + fInfo.Length
                                    longTotalCount = longTotalCount + 1
                                End If
                            Catch ex As Exception
                                ' Do Nothing File Not Exist
                            End Try

                        Next

                        strTotalSupportingDoc = String.Empty
                        If longTotalSupportingDocSize <> 0 Then
                            strTotalSupportingDoc = FormatFileSize(longTotalSupportingDocSize)
                        End If

                        objHeader = New QuareVel.UC.Headers(.JobNumber, .CRNumber, .UserID, True)
                        Me.dgvDoc.Rows.Add(.MessageType, .JobNumber, .DateCreated, objHeader(0).DeclarationType, longTotalCount, strTotalSupportingDoc)
                        longTotalSupportingDoc = longTotalSupportingDoc + longTotalCount
                        longTotalCount = 0
                        longTotalSupportingDocSize = 0
                    End If
                End With
            Next
        Else
            ' First load, before bolisLoaded is set: the same per-message counting with no type
            ' filter.
            For Each objTradeNetDoc In objTradeNetMessagesDoc
                With objTradeNetDoc
                    objSupportingDocRef = New QuareVel.UC.SupportingDocRefs(.JobNumber, .CRNumber, .UserID, True)
                    For Each objDocRef In objSupportingDocRef
                        strSupportingDoc = Trim(objDocRef.FileName.Trim)

                        Try
                            strSupportingDoc = FoundPath(strSupportingDoc)
                            If (System.IO.File.Exists(strSupportingDoc)) Then
                                fInfo = New System.IO.FileInfo(strSupportingDoc)
                                longTotalSupportingDocSize = longTotalSupportingDocSize + fInfo.Length
                                longTotalCount = longTotalCount + 1
                            End If
                        Catch ex As Exception
                            ' Do Nothing File Not Exist
                        End Try

                    Next

                    strTotalSupportingDoc = String.Empty
                    If longTotalSupportingDocSize <> 0 Then
                        strTotalSupportingDoc = FormatFileSize(longTotalSupportingDocSize)
                    End If

                    objHeader = New QuareVel.UC.Headers(.JobNumber, .CRNumber, .UserID, True)
                    Me.dgvDoc.Rows.Add(.MessageType, .JobNumber, .DateCreated, objHeader(0).DeclarationType, longTotalCount, strTotalSupportingDoc)
                    longTotalSupportingDoc = longTotalSupportingDoc + longTotalCount
                    longTotalCount = 0
                    longTotalSupportingDocSize = 0
                End With
            Next

        End If

        Me.dgvDoc.Refresh()
        Me.dgvOut.Refresh()

        objSupportingDocRef = Nothing
        objHeader = Nothing
    End Sub

    ''' <summary>
    ''' Repaints both grids only; reloading happens when a filter changes.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Me.dgvDoc.Refresh()
        Me.dgvOut.Refresh()
    End Sub

    ''' <summary>
    ''' Each filter change rebuilds the lists, which also empties the out tray, then refreshes the
    ''' buttons and totals.
    ''' </summary>
    Private Sub cmbDoc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDoc.SelectedIndexChanged
        If bolisLoaded = True Then
            LoadRecords()
            checkForm()
        End If
    End Sub

    ''' <summary>
    ''' Same reload as the type filter, guarded so that the assignments in MHXSend_Shown do not
    ''' trigger it.
    ''' </summary>
    Private Sub dtpDateFrom_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateFrom.ValueChanged
        If bolisLoaded = True Then
            LoadRecords()
            checkForm()
        End If
    End Sub

    Private Sub dtpDateTo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpDateTo.ValueChanged
        If bolisLoaded = True Then
            LoadRecords()
            checkForm()
        End If
    End Sub

    ''' <summary>
    ''' CheckedChanged fires both for the radio being cleared and for the one being checked, so each
    ''' handler acts only when its own button becomes checked; the last one checked sets strNotifn.
    ''' </summary>
    Private Sub radNR_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radNR.CheckedChanged
        If radNR.Checked Then
            strNotifn = "N"
        End If
    End Sub

    Private Sub radDN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radDN.CheckedChanged
        If radDN.Checked = True Then
            strNotifn = "D"
        End If
    End Sub

    Private Sub radRO_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radRO.CheckedChanged
        If radRO.Checked = True Then
            strNotifn = "R"
        End If
    End Sub

    Private Sub radBH_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles radBH.CheckedChanged
        If radBH.Checked = True Then
            strNotifn = "B"
        End If
    End Sub

    ''' <summary>
    ''' Moves the selected available rows into the out tray. Each row is copied by column name into
    ''' dgvOut and removed from dgvDoc. The removed row object still holds its values, so its
    ''' MessageType (cell 0) and JobNumber (cell 1) can be read afterwards to move the matching
    ''' message between the collections.
    ''' </summary>
    Private Sub btnAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAR.Click


        For Each row As DataGridViewRow In dgvDoc.SelectedRows
            Dim addNewRows As Object() = {row.Cells("MessageType").Value, row.Cells("JobNumber").Value, row.Cells("DateCreated").Value, row.Cells("DeclarationType").Value, row.Cells("TotalSupportingDoc").Value, row.Cells("TotalSupportingDocSize").Value}
            dgvOut.Rows.Add(addNewRows)
            dgvDoc.Rows.RemoveAt(row.Index)

            mstrMessageType = Convert.ToString(row.Cells(0).Value.ToString.Trim)
            mstrJobNumber = Convert.ToString(row.Cells(1).Value.ToString.Trim)
            Try
                ' GetItem is keyed by job number, CR number, user and message type. RemoveItem is
                ' keyed without the type and returns the collection to use from then on, which
                ' replaces the field. Example: job "J1", CR "C1", user "U1" and type "T1" look up
                ' "J1C1U1T1" and remove "J1C1U1".
                objTradeNetMessagesOut.Add(objTradeNetMessagesDoc.GetItem(mstrJobNumber & mstrCRNumber & mstrUserID & mstrMessageType))
                objTradeNetMessagesDoc = objTradeNetMessagesDoc.RemoveItem(mstrJobNumber & mstrCRNumber & mstrUserID)
            Catch exNull As NullReferenceException
                ' A failure is reported for that row and the loop goes on; the grid move already
                ' made for the row is not undone.
                MsgBox("Error at Out Tray :" & exNull.Message)
            Catch ex As Exception
                MsgBox("Error at Out Tray :" & ex.Message)
            End Try

        Next

        objTradeNetMessagesDoc.DoSort()
        Me.dgvDoc.Refresh()

        objTradeNetMessagesOut.DoSort()
        ' Only dgvOut is re-sorted; rows were only removed from dgvDoc, so its order stands.
        Me.dgvOut.Sort(Me.dgvOut.Columns("JobNumber"), System.ComponentModel.ListSortDirection.Descending)
        Me.dgvOut.Refresh()

        checkForm()
    End Sub

    ''' <summary>
    ''' Moves every available row. Rows are copied inside the loop, but dgvDoc is cleared only after
    ''' it, so the loop never removes from the collection it is enumerating. The Doc collection is
    ''' then cleared as well.
    ''' </summary>
    Private Sub btnAAR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAAR.Click
        'Go through all in available grid
        For Each row As DataGridViewRow In dgvDoc.Rows
            Dim addNewRows As Object() = {row.Cells("MessageType").Value, row.Cells("JobNumber").Value, row.Cells("DateCreated").Value, row.Cells("DeclarationType").Value, row.Cells("TotalSupportingDoc").Value, row.Cells("TotalSupportingDocSize").Value}
            dgvOut.Rows.Add(addNewRows)

            mstrMessageType = Convert.ToString(row.Cells(0).Value.ToString.Trim)
            mstrJobNumber = Convert.ToString(row.Cells(1).Value.ToString.Trim)
            Try
                objTradeNetMessagesOut.Add(objTradeNetMessagesDoc.GetItem(mstrJobNumber & mstrCRNumber & mstrUserID & mstrMessageType))
                objTradeNetMessagesDoc = objTradeNetMessagesDoc.RemoveItem(mstrJobNumber & mstrCRNumber & mstrUserID)
            Catch exNull As NullReferenceException
                MsgBox("Error at Out Tray :" & exNull.Message)
            Catch ex As Exception
                MsgBox("Error at Out Tray :" & ex.Message)
            End Try

        Next

        Me.dgvDoc.Rows.Clear()
        objTradeNetMessagesDoc.Clear()

        objTradeNetMessagesOut.DoSort()
        Me.dgvOut.Sort(Me.dgvOut.Columns("JobNumber"), System.ComponentModel.ListSortDirection.Descending)
        Me.dgvOut.Refresh()

        checkForm()
    End Sub

    ''' <summary>
    ''' Mirror of btnAR_Click: moves the selected out-tray rows and their messages back to the
    ''' available list, using the same two keys.
    ''' </summary>
    Private Sub btnRL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRL.Click

        For Each row As DataGridViewRow In dgvOut.SelectedRows
            Dim addNewRows As Object() = {row.Cells("MessageType").Value, row.Cells("JobNumber").Value, row.Cells("DateCreated").Value, row.Cells("DeclarationType").Value, row.Cells("TotalSupportingDoc").Value, row.Cells("TotalSupportingDocSize").Value}
            dgvDoc.Rows.Add(addNewRows)
            dgvOut.Rows.RemoveAt(row.Index)

            mstrMessageType = Convert.ToString(row.Cells(0).Value.ToString.Trim)
            mstrJobNumber = Convert.ToString(row.Cells(1).Value.ToString.Trim)
            Try
                objTradeNetMessagesDoc.Add(objTradeNetMessagesOut.GetItem(mstrJobNumber & mstrCRNumber & mstrUserID & mstrMessageType))
                objTradeNetMessagesOut = objTradeNetMessagesOut.RemoveItem(mstrJobNumber & mstrCRNumber & mstrUserID)
            Catch exNull As NullReferenceException
                MsgBox("Error at In Tray :" & exNull.Message)
            Catch ex As Exception
                MsgBox("Error at In Tray :" & ex.Message)
            End Try
        Next

        dgvOut.Refresh()

        objTradeNetMessagesOut.DoSort()

        objTradeNetMessagesDoc.DoSort()
        Me.dgvDoc.Sort(Me.dgvDoc.Columns("JobNumber"), System.ComponentModel.ListSortDirection.Descending)
        Me.dgvDoc.Refresh()

        checkForm()
    End Sub

    ''' <summary>
    ''' Mirror of btnAAR_Click: copies every out-tray row back, then clears dgvOut and the out-tray
    ''' collection.
    ''' </summary>
    Private Sub btnRAL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRAL.Click

        For Each row As DataGridViewRow In dgvOut.Rows
            Dim addNewRows As Object() = {row.Cells("MessageType").Value, row.Cells("JobNumber").Value, row.Cells("DateCreated").Value, row.Cells("DeclarationType").Value, row.Cells("TotalSupportingDoc").Value, row.Cells("TotalSupportingDocSize").Value}
            dgvDoc.Rows.Add(addNewRows)

            mstrMessageType = Convert.ToString(row.Cells(0).Value.ToString.Trim)
            mstrJobNumber = Convert.ToString(row.Cells(1).Value.ToString.Trim)
            Try
                objTradeNetMessagesDoc.Add(objTradeNetMessagesOut.GetItem(mstrJobNumber & mstrCRNumber & mstrUserID & mstrMessageType))
                objTradeNetMessagesOut = objTradeNetMessagesOut.RemoveItem(mstrJobNumber & mstrCRNumber & mstrUserID)
            Catch exNull As NullReferenceException
                MsgBox("Error at In Tray :" & exNull.Message)
            Catch ex As Exception
                MsgBox("Error at In Tray :" & ex.Message)
            End Try
        Next

        Me.dgvOut.Rows.Clear()
        objTradeNetMessagesOut.Clear()

        objTradeNetMessagesDoc.DoSort()
        Me.dgvDoc.Sort(Me.dgvDoc.Columns("JobNumber"), System.ComponentModel.ListSortDirection.Descending)
        Me.dgvDoc.Refresh()

        checkForm()
    End Sub

    ''' <summary>
    ''' Draws the 1-based row number into the row header, 20 pixels right of and 4 down from the
    ''' row's top-left corner, so row index 0 shows "1". A drawing error is ignored so that painting
    ''' carries on.
    ''' </summary>
    Private Sub dgvDoc_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvDoc.RowPostPaint
        'Numbering the rows
        Try
            Using b As SolidBrush = New SolidBrush(dgvDoc.RowHeadersDefaultCellStyle.ForeColor)
                e.Graphics.DrawString((e.RowIndex + 1).ToString(CultureInfo.CurrentUICulture), e.InheritedRowStyle.Font, b, e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)
            End Using
        Catch
            ' Do Nothing
        End Try
    End Sub

    Private Sub dgvOut_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvOut.RowPostPaint
        'Numbering the rows
        Try
            Using b As SolidBrush = New SolidBrush(dgvOut.RowHeadersDefaultCellStyle.ForeColor)
                e.Graphics.DrawString((e.RowIndex + 1).ToString(CultureInfo.CurrentUICulture), e.InheritedRowStyle.Font, b, e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)
            End Using
        Catch
            ' Do Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Totals supporting documents across the whole out-tray collection, not the grid. Each
    ''' message's existing files are counted, and their sizes are summed into one running total
    ''' that, unlike in LoadRecords, is not reset between messages. The results go to the two total
    ''' labels; nothing is returned, so the Boolean result is the default False.
    ''' </summary>
    Private Function UpdateSupportingDocumentInfo() As Boolean
        Dim strSupportingDoc As String
        Dim fInfo As System.IO.FileInfo

        Dim longTotalSupportingDoc As Long
        Dim longTotalSupportingDocSize As Long
        Dim longTotalCount As Long = 0

        longTotalSupportingDoc = 0
        longTotalSupportingDocSize = 0

        For Each objTradeNet In objTradeNetMessagesOut
            objSupportingDocRef = New QuareVel.UC.SupportingDocRefs(objTradeNet.JobNumber, objTradeNet.CRNumber, objTradeNet.UserID, True)
            For Each objDocRef In objSupportingDocRef
                strSupportingDoc = Trim(objDocRef.FileName.Trim)

                Try

                    strSupportingDoc = FoundPath(strSupportingDoc)
                    If (System.IO.File.Exists(strSupportingDoc)) Then
                        fInfo = New System.IO.FileInfo(strSupportingDoc)
                        longTotalSupportingDocSize = longTotalSupportingDocSize + fInfo.Length
                        longTotalCount = longTotalCount + 1
                    End If
                Catch ex As Exception
                    'Do Nothing
                End Try

            Next

            longTotalSupportingDoc = longTotalSupportingDoc + longTotalCount
            longTotalCount = 0

        Next

        Me.lblTotalSupportDocSize.Text = FormatFileSize(longTotalSupportingDocSize)
        Me.lblTotalSupportDoc.Text = longTotalSupportingDoc.ToString
    End Function

    ''' <summary>
    ''' Picks a unit from the byte count, dividing by 1024 per step and formatting with "N", which
    ''' uses the culture's default decimals (usually two). For example, 500 gives "500 bytes"; 1536
    ''' gives 1.5, shown as "1.50 KB"; and 5,000,000 gives 4,882.8 KB, which is at least 1000, so
    ''' 5,000,000/1,048,576 is shown as "4.77 MB". Thresholds are tested against the KB value: from
    ''' 1000 KB the result switches to MB and from 1,000,000 KB to GB. At 10,000,000 KB or more no
    ''' branch matches and the empty string is returned.
    ''' </summary>
    Public Function FormatFileSize(ByVal Size As Long) As String
        Dim T As String = String.Empty

        Try

            Dim intBase As Integer = 1024
            Dim intMultiplier As Integer = intBase * intBase
            If Size < intBase Then
                T = Size.ToString("D") + " bytes"
                Return T
            ElseIf Size / intBase < 1000 Then
                T = (Size / intBase).ToString("N") + " KB"
                Return T
            ElseIf Size / intBase < 1000000 Then
                T = (Size / intMultiplier).ToString("N") + " MB"
                Return T
            ElseIf Size / intBase < 10000000 Then
                T = (Size / intMultiplier / intBase).ToString("N") + " GB"
                Return T
            End If

        Catch ex As Exception
            T = Size.ToString
        End Try

        Return T

    End Function

    ''' <summary>
    ''' Sends the out tray. Messages without supporting documents go into one shared declaration
    ''' file referenced by the first send.msg line; each message with supporting documents gets its
    ''' own declaration and an appended send.msg line listing its files. MHAccess.exe is then run
    ''' and waited for, and its status is stored through MHXXml. On success every out-tray message
    ''' is marked "S" with the submission time and audited before the report viewer opens.
    ''' </summary>
    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        Dim mclsReports As New CalnoRix.Reports.Reports
        Dim WR As StreamWriter
        Dim oList As ArrayList
        Dim objTradeNetMsg As QuareVel.UC.TradeNetMessage
        Dim fileCount As Long = 0
        Dim pdfForm As CalnoRix.Windows.Control.Base.frmReportViewer
        Dim objECSMsgAttachmentList As ArrayList
        Dim objECSMsgNOAttachmentList As ArrayList

        Dim path As String

        Dim strPmmoutMsg As String
        Dim boolComStatus As Boolean

        oList = New ArrayList()
        objECSMsgAttachmentList = New ArrayList()
        objECSMsgNOAttachmentList = New ArrayList()

        Try

            'Write the Outgoing Declaration to the communication directory
            'Delete any existing output and command files
            If CalnoRixRegReader.isUsingDBExtPath Then
                path = CalnoRixRegReader.DBExtPath
                If path.Substring(path.Length - 1) <> "\" Then
                    path = path & "\"
                End If
            End If

            ' The old command file is removed first because the attachment lines below are
            ' appended; without this, a send holding only attachment messages would also replay
            ' the previous commands.
            If File.Exists(mstrCommunicationDirectory & path & "send.msg") Then
                File.Delete(mstrCommunicationDirectory & path & "send.msg")
            End If

            ' A message goes to the attachment list when it has at least one supporting-document
            ' reference, whether or not the files exist.
            For Each objTradeNetMsg In objTradeNetMessagesOut
                objSupportingDocRef = New QuareVel.UC.SupportingDocRefs(objTradeNetMsg.JobNumber, objTradeNetMsg.CRNumber, objTradeNetMsg.UserID, True)
                If objSupportingDocRef.Count > 0 Then
                    objTradeNetMsgWithAttachment.Add(objTradeNetMsg)
                Else
                    objTradeNetMsgNOAttachment.Add(objTradeNetMsg)
                End If
            Next

            If objTradeNetMsgNOAttachment.Count > 0 Then
                ' Batch ID built from the two-digit year, month, day, hour, minute, second and
                ' hundredths of a second, 14 digits in all (yyMMddHHmmssff).
                Dim strFullTime(6) As String
                strFullTime(0) = Convert.ToString(Now.Year).Substring(2, 2)
                strFullTime(1) = Format(Now.Month, "00")
                strFullTime(2) = Format(Now.Day, "00")
                strFullTime(3) = Format(Now.Hour, "00")
                strFullTime(4) = Format(Now.Minute, "00")
                strFullTime(5) = Format(Now.Second, "00")
                strFullTime(6) = Now.ToString("ff")

                Dim strJobNumberID As String = String.Concat(strFullTime)

                If CalnoRixRegReader.isUsingDBExtPath Then
                    ' With an external DB path the declarations are written under the
                    ' communication directory + "\" + DBExtPath. Otherwise they go under the
                    ' communication directory without its trailing backslash, so "C:\Comm\" is
                    ' passed as "C:\Comm".
                    CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclaration("041", _
                                                                                    mstrUserMailbox, _
                                                                                    mstrRecipientMailbox, _
                                                                                    objTradeNetMsgNOAttachment.Count, _
                                                                                    objTradeNetMsgNOAttachment, mstrCommunicationDirectory + "\" + CalnoRixRegReader.DBExtPath, strJobNumberID)
                    ' path is reassigned so that the command line below points into the same
                    ' subfolder.
                    path = CalnoRixRegReader.DBExtPath & "\"

                Else
                    CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclaration("041", _
                                                                                    mstrUserMailbox, _
                                                                                    mstrRecipientMailbox, _
                                                                                    objTradeNetMsgNOAttachment.Count, _
                                                                                    objTradeNetMsgNOAttachment, Mid(mstrCommunicationDirectory, 1, Len(mstrCommunicationDirectory.Trim) - 1), strJobNumberID)
                End If
                ''***Only No Attachment file***
                ''Create the command file
                WR = New StreamWriter(mstrCommunicationDirectory & path & "send.msg", False)
                ' Overwrites send.msg (append False) with one Submit command for the shared
                ' send.xml; the attachment loop below appends to this file.
                WR.WriteLine("Command=Submit|filename=" & mstrCommunicationDirectory & path & "send.xml" & "|cont_type=F|recip_id=" & mstrRecipientMailbox & "|notifn=" & strNotifn)
                WR.Close()

            End If

            'Make a momentary delay in order to transmit the declarations
            Thread.Sleep(500) 'Sleeps for x milliseconds

            Dim objDocTradeNetMsg As QuareVel.UC.TradeNetMessage
            Dim strAttachedFileList As String = ""
            If objTradeNetMsgWithAttachment.Count > 0 Then

                ' oList is cleared for each message so that each command lists only that message's
                ' files.
                For Each objDocTradeNetMsg In objTradeNetMsgWithAttachment
                    oList.Clear() 'Clear, avoid duplicate copy when switching "Change Filter"
                    strAttachedFileList = String.Empty
                    Dim strJobNumberID As String = String.Empty

                    objSupportingDocRef = New QuareVel.UC.SupportingDocRefs(objDocTradeNetMsg.JobNumber, objDocTradeNetMsg.CRNumber, objDocTradeNetMsg.UserID, True)
                    If objSupportingDocRef.Count > 0 Then
                        objSupportingDocRef = New QuareVel.UC.SupportingDocRefs(objDocTradeNetMsg.JobNumber, objDocTradeNetMsg.CRNumber, objDocTradeNetMsg.UserID, True)
                        Dim strstrSupportingDocFileName As String
                        For Each objDocRef In objSupportingDocRef
                            strstrSupportingDocFileName = Trim(objDocRef.FileName)
                            ' Blank file names are skipped, and the two XML entities that a
                            ' reference may contain are turned back into & and ' before the names
                            ' are joined.
                            If Not String.IsNullOrEmpty(strstrSupportingDocFileName) Then
                                'This is to handle if the document ref contain URL characters and all other kind of weird file name/characters
                                strstrSupportingDocFileName = strstrSupportingDocFileName.Replace("&amp;", "&")
                                strstrSupportingDocFileName = strstrSupportingDocFileName.Replace("&apos;", "'")
                                oList.Add(strstrSupportingDocFileName)
                            End If
                        Next
                    End If

                    objSupportingDocRef = Nothing

                    ' Each attachment message gets its own timestamp ID, which is passed to the
                    ' XML writer and written as cont_id. The 500 ms pause at the end of each
                    ' iteration keeps consecutive IDs apart, since they only resolve to hundredths
                    ' of a second.
                    Dim strFullTime(6) As String
                    strFullTime(0) = Convert.ToString(Now.Year).Substring(2, 2)
                    strFullTime(1) = Format(Now.Month, "00")
                    strFullTime(2) = Format(Now.Day, "00")
                    strFullTime(3) = Format(Now.Hour, "00")
                    strFullTime(4) = Format(Now.Minute, "00")
                    strFullTime(5) = Format(Now.Second, "00")
                    strFullTime(6) = Now.ToString("ff")

                    strJobNumberID = String.Concat(strFullTime)

                    If CalnoRixRegReader.isUsingDBExtPath Then
                        CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationWithAttachment("041", _
                                                                                     mstrUserMailbox, _
                                                                                     mstrRecipientMailbox, _
                                                                                     1, objDocTradeNetMsg, mstrCommunicationDirectory + "\" + CalnoRixRegReader.DBExtPath, strJobNumberID)
                        path = CalnoRixRegReader.DBExtPath & "\"
                    Else
                        CreateXML.NewTradeNetDeclarationXML.WriteNewTradeNetDeclarationWithAttachment("041", _
                                                                                           mstrUserMailbox, _
                                                                                           mstrRecipientMailbox, _
                                                                                           1, objDocTradeNetMsg, Mid(mstrCommunicationDirectory, 1, Len(mstrCommunicationDirectory.Trim) - 1), strJobNumberID)
                    End If

                    ' Joins the names with commas, e.g. "a.pdf" and "b&c.pdf" give
                    ' "a.pdf,b&c.pdf".
                    strAttachedFileList = String.Join(",", CType(oList.ToArray(System.Type.GetType("System.String")), String()))  'multiple String with comma ","

                    ''Create the command file
                    WR = New StreamWriter(mstrCommunicationDirectory & path & "send.msg", True)
                    ' Appends one Submit line naming JobNumber.xml, the file list, attachment=true
                    ' and the cont_id from above.
                    WR.WriteLine("Command=Submit|filename=" & mstrCommunicationDirectory & path & objDocTradeNetMsg.JobNumber & ".xml" & "|cont_type=F|recip_id=" & mstrRecipientMailbox & "|notifn=" & strNotifn & "|attachment_files=" & strAttachedFileList & "|attachment=true|cont_id=" & strJobNumberID)
                    WR.Close()
                    strJobNumberID = String.Empty

                    'Make a momentary delay in order to transmit the declarations
                    Thread.Sleep(500) 'Sleeps for x milliseconds
                Next
            End If

            ' Runs the client from the communication directory and blocks until it exits. Its
            ' argument is path, plus the user mailbox from its sixth character on, plus ".pro";
            ' e.g. mailbox "ABCDEXYZ" with no DB path gives "XYZ.pro".
            Dim pro As Process = System.Diagnostics.Process.Start(mstrCommunicationDirectory & "\MHAccess.exe", path & Mid(mstrUserMailbox, 6, Len(mstrUserMailbox) - 5) & ".pro")
            pro.WaitForExit()

            '********WRITE TO DATABASE and XML************
            MHXXml.GetCommStatus(objTradeNetMessagesOut, mstrRecipientMailbox, mstrUserMailbox, mstrCommunicationDirectory & path, objDSMHXCommStatus)
            ' writeXML runs after GetCommStatus, which creates MHXCommStatus.db if it is missing;
            ' writeXML opens the database without creating it.
            MHXXml.writeXML(objTradeNetMessagesOut, mstrRecipientMailbox, mstrUserMailbox, mstrCommunicationDirectory & path, objDSMHXCommStatus)
            ' Reads the client's result: the ErrorMsg text from pmmout.msg or, failing that, from
            ' phoenix.sta. An empty string means success.
            strPmmoutMsg = Retrieve_MHXCommunication_Status(path & "pmmout.msg", path & "phoenix.sta")
            If Not String.IsNullOrEmpty(strPmmoutMsg) Then
                MessageBox.Show("MHAccess Error : " & strPmmoutMsg, "Communication - Out-Tray", MessageBoxButtons.OK, MessageBoxIcon.Error)
                boolComStatus = False
                ' Leaving here skips the marking and the report viewer, but the Finally block
                ' below still runs.
                Exit Sub
            Else
                boolComStatus = True
                ' Each sent message is marked "S", stamped with the submit time, saved and given
                ' two audit entries.
                For Each objTradeNetMsg1 As QuareVel.UC.TradeNetMessage In objTradeNetMessagesOut
                    objTradeNetMsg1.MessageStatus = "S"
                    objTradeNetMsg1.DateSubmitted = Date.Now()
                    objTradeNetMsg1.Update()
                    mclsReports.Write_Audit_Trail(objTradeNetMsg1.CRNumber, objTradeNetMsg1.UserID, "Communication - Out-Tray", "Send Document References : " & objTradeNetMsg1.JobNumber.ToString & "/" & objTradeNetMsg1.MessageType.ToString)
                    mclsReports.Write_Audit_Trail(objTradeNetMsg1.CRNumber, objTradeNetMsg1.UserID, "Communication - Out-Tray", "Send Document Status References : Document sent successfully")

                Next
            End If

            pdfForm = New CalnoRix.Windows.Control.Base.frmReportViewer("SendReceive")
            pdfForm.WindowState = FormWindowState.Maximized
            pdfForm.ShowDialog()
            pdfForm = Nothing

        Catch ex As Exception
            MessageBox.Show("Error at Send : " & ex.Message, "Communication - Out-Tray", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs on every path, including errors and the early Exit Sub. The files are archived
            ' once the client has run and its result was read (strPmmoutMsg is set); a send that
            ' failed before that keeps them. Close ends the dialog and gives the window below it
            ' back (disposing it while shown leaves that window disabled under Mono); the main
            ' window's LoadCommunicationSend disposes it.
            If strPmmoutMsg IsNot Nothing Then CheckPermitAndZipXMLFiles(objTradeNetMessagesOut)
            Me.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Disposes the form directly instead of closing it.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Dispose()
    End Sub

    ''' <summary>
    ''' Returns the client's error text, or an empty string on success or when neither file exists.
    ''' pmmout.msg takes priority, and its last line containing "ErrorMsg=" decides: "ErrorMsg=null"
    ''' clears the text, and any other such line supplies the text after the line's last "|". Mid is
    ''' 1-based, so LastIndexOf + 2 is the first character after the "|"; e.g. "x|ErrorMsg=bad"
    ''' yields "ErrorMsg=bad".
    ''' </summary>
    Private Function Retrieve_MHXCommunication_Status(ByVal strFileName As String, ByVal strFileName1 As String) As String

        Dim strErrorMsg As String = String.Empty
        Dim oString As String = String.Empty
        Dim strLine As String = String.Empty
        Dim bolError As Boolean = False

        If File.Exists(mstrCommunicationDirectory & strFileName) Then

            Using sr As StreamReader = File.OpenText(mstrCommunicationDirectory & strFileName)
                Do While sr.EndOfStream = False
                    strLine = sr.ReadLine()
                    If strLine.Contains("ErrorMsg=null") Then
                        strErrorMsg = String.Empty
                    ElseIf strLine.Contains("ErrorMsg=") Then
                        strErrorMsg = Mid(strLine, strLine.LastIndexOf("|") + 2)
                    End If
                Loop
            End Using
        ElseIf File.Exists(mstrCommunicationDirectory & strFileName1) Then
            ' phoenix.sta is read only when pmmout.msg is absent. A line containing "0" means
            ' success and stops reading; once a line containing "-1" appears, that line and every
            ' later one are appended with a leading space. The "0" test comes first, so a line
            ' such as "-10" counts as success.
            Using sr1 As StreamReader = File.OpenText(mstrCommunicationDirectory & strFileName1)
                Do While sr1.EndOfStream = False
                    strLine = sr1.ReadLine()
                    If strLine.Contains("0") Then
                        strErrorMsg = String.Empty
                        Exit Do
                    ElseIf strLine.Contains("-1") Then
                        bolError = True
                    End If

                    If (bolError = True) Then
                        strErrorMsg = strErrorMsg + " " + strLine
                    End If
                Loop

            End Using
        End If

        Return strErrorMsg

    End Function
    ''' <summary>
    ''' Archives the exchanged files into outmsg\Archive.&lt;yyyyMMddHHmmss&gt;.zip: send.xml when
    ''' present, send.msg, pmmout.msg, phoenix.trc and each out-tray message's JobNumber.xml. Only
    ''' after the zip is created are the per-job XML files deleted; the other files stay, and
    ''' send.msg is deleted at the start of the next send. Any error is swallowed, so the send
    ''' result is not affected.
    ''' </summary>
    Private Function CheckPermitAndZipXMLFiles(ByVal objTradeNetMessages As QuareVel.UC.TradeNetMessages) As Boolean


        Dim swfiles As New System.Collections.Specialized.StringCollection()

        Try

            ' construct a list of files to be archived
            Dim xmlFilename As String
            Dim strDBExtPath As String
            ' Without an external DB path strDBExtPath stays Nothing, which & treats as empty, so
            ' every file is looked for directly in the communication directory.
            If CalnoRixRegReader.isUsingDBExtPath Then
                strDBExtPath = CalnoRixRegReader.DBExtPath
                If strDBExtPath.Substring(strDBExtPath.Length - 1) <> "\" Then
                    strDBExtPath = strDBExtPath & "\"
                End If
            End If

            Dim strDirectoryName As String = mstrCommunicationDirectory & strDBExtPath & "outmsg"
            ' The archive folder is created on first use.
            If (Not System.IO.Directory.Exists(strDirectoryName)) Then System.IO.Directory.CreateDirectory(strDirectoryName)

            ' send.xml is listed only when it exists; the next three names are listed
            ' unconditionally.
            If (System.IO.File.Exists(mstrCommunicationDirectory & strDBExtPath & "send.xml")) Then
                swfiles.Add(mstrCommunicationDirectory & strDBExtPath & "send.xml")
            End If


            swfiles.Add(mstrCommunicationDirectory & strDBExtPath & "send.msg")
            swfiles.Add(mstrCommunicationDirectory & strDBExtPath & "pmmout.msg")
            swfiles.Add(mstrCommunicationDirectory & strDBExtPath & "phoenix.trc")

            For Each objTradeNetMsg As QuareVel.UC.TradeNetMessage In objTradeNetMessages

                xmlFilename = mstrCommunicationDirectory & strDBExtPath & "" & objTradeNetMsg.JobNumber & "" & ".xml"

                swfiles.Add(xmlFilename)

            Next


            ' Zip the xml file and copy the zip file for store
            Dim strPermitArchiveFilename As String = strDirectoryName & "\" & "Archive" & "." & Date.Now.ToString("yyyyMMddHHmmss") & ".zip"

            If (ZipUtility.CreateZip(swfiles, strPermitArchiveFilename) = True) Then
                For Each objTradeNetMsg2 As QuareVel.UC.TradeNetMessage In objTradeNetMessages

                    Dim xmlFilename2 As String = mstrCommunicationDirectory & strDBExtPath & "" & objTradeNetMsg2.JobNumber & "" & ".xml"

                    If (System.IO.File.Exists(xmlFilename2)) Then
                        System.IO.File.Delete(xmlFilename2)
                    End If

                Next
            End If


        Catch ex As Exception
        Finally
        End Try

    End Function

#End Region

End Class
