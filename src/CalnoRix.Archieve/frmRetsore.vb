Imports CalnoRix.Utilities
Imports QuareVel
Imports QuareVel.UC
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Utilities
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.CalnoRixComboBox
Imports System.IO


Public Class frmRetsore
    Private mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory
    Private mobjListTradeNetMessages As New TradeNetMessages
    Private mobjSelectedTradeNetMessages As New TradeNetMessages

    Private WithEvents mobjReportSearch As SelectionCriteria
    Private WithEvents mbsListTradeNetMessages As BindingSource
    Private WithEvents mbsSelectedTradeNetMessages As BindingSource

    Private mcolJobNumber As DataGridViewTextBoxColumn
    Private mcolMessageType As DataGridViewTextBoxColumn
    Private mcolUserId As DataGridViewTextBoxColumn
    Private mcolDateReceived As DataGridViewTextBoxColumn
    Private mastrAccount As String()

    Private mstrJobNumber As String
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrMessageType As String
    Private mstrRecipientMailbox As String
    Private mstrUserMailbox As String
    Private mstrFilepath As String
    Private mstrOpenFilePath As String

    ''' <summary>
    ''' Holds paths of unpacked XML files for indexes 0 to 3000, in the order rows were added to
    ''' dgvAvailable.
    ''' </summary>
    Private EachFile(3000) As String

    ''' <summary>
    ''' Shown in the status strip once at Load and passed to the archive save on restore, so it must
    ''' be set before the form is shown.
    ''' </summary>
    Public WriteOnly Property LabelCRNumber() As String
        Set(ByVal value As String)
            mstrCRNumber = value
        End Set
    End Property


    ''' <summary>
    ''' Shown once at Load, used as the initial combo text, and passed to the archive save on
    ''' restore. It must be set before the form is shown.
    ''' </summary>
    Public WriteOnly Property LabelUserID() As String
        Set(ByVal value As String)
            mstrUserID = value
        End Set
    End Property

    Public WriteOnly Property UserMailbox() As String
        Set(ByVal value As String)
            mstrUserMailbox = value
        End Set
    End Property

    Public WriteOnly Property RecipientMailbox() As String
        Set(ByVal value As String)
            mstrRecipientMailbox = value
        End Set
    End Property

    Private Sub frmRetsore_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Me.tsCRNumber.Text = mstrCRNumber
        Me.tsUserID.Text = mstrUserID
        ' CStr formats the time with the current culture.
        Me.tsNothing.Text = CStr(DateTime.Now)
    End Sub
    ''' <summary>
    ''' Column setup happens only in Load_List_Choices, and every lookup of a cell by name elsewhere
    ''' depends on it.
    ''' </summary>
    Public Sub Bind_Controls()
        Call Check_Form()
        Me.cmbUserID.SelectedText = mstrUserID
        Call Load_List_Choices()
    End Sub

    ''' <summary>
    ''' Both grids get the same column names, because the move buttons and the restore loop read
    ''' cells by "JobNumber", "MessageType" and "DateReceived".
    ''' </summary>
    Private Sub Load_List_Choices()
        Dim index1 As Integer
        Dim iColumn As DataGridViewColumn
        Dim index As Integer

        Me.dgvSelected.Columns.Clear()
        Me.dgvSelected.Rows.Clear()
        '------------------------------------------
        '	Define Columns of the datagridview 
        '------------------------------------------
        mcolJobNumber = New DataGridViewTextBoxColumn()
        mcolJobNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        mcolJobNumber.DataPropertyName = "JobNumber"
        mcolJobNumber.HeaderText = "JobNumber"
        mcolJobNumber.Name = "JobNumber"
        mcolJobNumber.ReadOnly = True
        Me.dgvSelected.Columns.Add(mcolJobNumber)

        mcolMessageType = New DataGridViewTextBoxColumn()
        mcolMessageType.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        mcolMessageType.DataPropertyName = "MessageType"
        mcolMessageType.HeaderText = "Message Type"
        mcolMessageType.Name = "MessageType"
        mcolMessageType.ReadOnly = True
        Me.dgvSelected.Columns.Add(mcolMessageType)

        mcolDateReceived = New DataGridViewTextBoxColumn()
        mcolDateReceived.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        mcolDateReceived.DataPropertyName = "DateReceived"
        mcolDateReceived.HeaderText = "Date Received"
        mcolDateReceived.Name = "DateReceived"
        mcolDateReceived.ReadOnly = True
        Me.dgvSelected.Columns.Add(mcolDateReceived)

        For index1 = 0 To Me.dgvAvailable.Columns.Count - 1
            Me.dgvSelected.Columns(index1).SortMode = DataGridViewColumnSortMode.Programmatic
        Next
        For Each iColumn In Me.dgvSelected.Columns
            iColumn.SortMode = DataGridViewColumnSortMode.Automatic
        Next

        Me.dgvAvailable.Columns.Clear()
        Me.dgvAvailable.Rows.Clear()
        '------------------------------------------
        '	Define Columns of the datagridview 
        '------------------------------------------
        mcolJobNumber = New DataGridViewTextBoxColumn()
        mcolJobNumber.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        mcolJobNumber.DataPropertyName = "JobNumber"
        mcolJobNumber.HeaderText = "JobNumber"
        mcolJobNumber.Name = "JobNumber"
        mcolJobNumber.ReadOnly = True
        Me.dgvAvailable.Columns.Add(mcolJobNumber)

        mcolMessageType = New DataGridViewTextBoxColumn()
        mcolMessageType.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        mcolMessageType.DataPropertyName = "MessageType"
        mcolMessageType.HeaderText = "Message Type"
        mcolMessageType.Name = "MessageType"
        mcolMessageType.ReadOnly = True
        Me.dgvAvailable.Columns.Add(mcolMessageType)

        mcolDateReceived = New DataGridViewTextBoxColumn()
        mcolDateReceived.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
        mcolDateReceived.DataPropertyName = "DateReceived"
        mcolDateReceived.HeaderText = "Date Received"
        mcolDateReceived.Name = "DateReceived"
        mcolDateReceived.ReadOnly = True
        Me.dgvAvailable.Columns.Add(mcolDateReceived)

        grpDoc.Text = "Available Documents to Restore (" & Convert.ToString(Me.dgvSelected.RowCount) & ")"
        grpOut.Text = "Selected Documents (" & Convert.ToString(Me.dgvAvailable.RowCount) & ")"

        For index = 0 To Me.dgvAvailable.Columns.Count - 1
            Me.dgvAvailable.Columns(index).SortMode = DataGridViewColumnSortMode.Programmatic
        Next

        For Each iColumn In Me.dgvAvailable.Columns
            iColumn.SortMode = DataGridViewColumnSortMode.Automatic
        Next

    End Sub

    ''' <summary>
    ''' The account table is reloaded every time the list opens, and an ALL row is appended to it.
    ''' The first table of the proxy data set must have User_ID and Name_1 columns.
    ''' </summary>
    Private Sub cmbUserID_DropDown(ByVal sender As Object, ByVal e As EventArgs) Handles cmbUserID.DropDown
        Dim aobjCombox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Dim aobjDataSet As New DataSet
        Dim aobjAccount As IAccount
        Dim aobjDataTable As DataTable = Nothing
        Dim aobjNewDataRow As DataRow

        Try
            If Len(aobjCombox.Text.Trim) <> 0 Then
                Me.mobjReportSearch.SearchUserID = aobjCombox.Text
            End If
            aobjAccount = New TradEConnectDC.AccountDC
            aobjDataSet = aobjAccount.LoadProxy()
            aobjAccount = Nothing

            If aobjDataTable Is Nothing Then
                aobjDataTable = aobjDataSet.Tables(0)
            End If

            aobjNewDataRow = aobjDataTable.NewRow
            aobjNewDataRow.Item("User_ID") = "ALL"
            aobjNewDataRow.Item("Name_1") = "ALL USERS"
            aobjDataTable.Rows.Add(aobjNewDataRow)

            If mastrAccount Is Nothing Then
                mastrAccount = {"User_ID", "Name_1"}
            End If

            ' The selection is reset before the items are cleared, so no stale index points into
            ' the new list.
            Me.cmbUserID.SelectedIndex = -1
            Me.cmbUserID.Items.Clear()

            Me.cmbUserID.LoadingType = CalnoRixComboBox.CaricamentoCombo.ComboBox
            Me.cmbUserID.SourceDataString = mastrAccount
            Me.cmbUserID.SourceDataTable = aobjDataTable
            Me.cmbUserID.Invalidate()

        Catch aobjExcept As Exception
            ' The error is always written to the error database. The local log is written only
            ' when the user is an administrator.
            System.Windows.Forms.MessageBox.Show("User ID: " & aobjExcept.Message & ". Error has been logged", "Restore")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(aobjExcept)
            End If
            TradEConnectDC.ErrorDatabase.LogException(aobjExcept)
        End Try
    End Sub

    Private Sub cmbUserID_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles cmbUserID.Validated
        Dim aobjCombox As CalnoRixComboBox = CType(sender, CalnoRixComboBox)
        Try
            Me.mobjReportSearch.SearchUserID = aobjCombox.Text
        Catch aobjExcept As Exception
            System.Windows.Forms.MessageBox.Show("User ID: " & aobjExcept.Message & ". Error has been logged", "Restore")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(aobjExcept)
            End If
            TradEConnectDC.ErrorDatabase.LogException(aobjExcept)
        End Try
    End Sub

    ''' <summary>
    ''' Enables the move and restore buttons from the row counts and refreshes the header counts.
    ''' Call it after any change to either grid.
    ''' </summary>
    Private Sub Check_Form()
        If Me.dgvSelected.RowCount < 1 Then
            Me.btnRestore.Enabled = False
            Me.btnRL.Enabled = False
            Me.btnRAL.Enabled = False
        Else
            Me.btnRestore.Enabled = True
            Me.btnRL.Enabled = True
            Me.btnRAL.Enabled = True
        End If

        If Me.dgvAvailable.RowCount < 1 Then
            Me.btnAR.Enabled = False
            Me.btnAAR.Enabled = False
        Else
            Me.btnAR.Enabled = True
            Me.btnAAR.Enabled = True
        End If

        grpDoc.Text = "Available permits to restore (" & Convert.ToString(Me.dgvAvailable.RowCount) & ")"
        grpOut.Text = "Selected permits to restore (" & Convert.ToString(Me.dgvSelected.RowCount) & ")"
    End Sub

    ''' <summary>
    ''' Blanks every slot and returns slot 3000, which is empty by then. The assignment at the call
    ''' site therefore leaves that slot blank.
    ''' </summary>
    Public Function InitializeArray() As String
        Dim index As Integer

        For index = 0 To 3000
            EachFile(index) = ""
        Next

        Return EachFile(3000)
    End Function

    ''' <summary>
    ''' Shell.NameSpace needs an existing folder, so the destination is created first. The zip file
    ''' itself is opened as a folder and its items are copied out.
    ''' </summary>
    Private Sub UnZipFile(ByVal FileName As String, ByVal Destination As String)
        If Not (System.IO.Directory.Exists(Destination)) Then
            System.IO.Directory.CreateDirectory(Destination)
        End If
        Dim objShellApp As Shell32.Shell
        Dim folderContainingZipFile As Shell32.Folder
        Dim zipFolder As Shell32.Folder

        objShellApp = New Shell32.Shell
        folderContainingZipFile = objShellApp.NameSpace(FileName)
        zipFolder = objShellApp.NameSpace(Destination)
        zipFolder.CopyHere(folderContainingZipFile.Items(), Type.Missing)
    End Sub

    ''' <summary>
    ''' Top-level files are deleted first, then the folder is removed together with anything still
    ''' inside it.
    ''' </summary>
    Private Sub ClearTemp()
        ' The temp folder sits under the startup path, so that location must be writable.
        Dim DirInfo As New System.IO.DirectoryInfo(Application.StartupPath & "\temp")
        Dim fiArr As System.IO.FileInfo()
        Dim fri As System.IO.FileInfo
        If DirInfo.Exists Then
            fiArr = DirInfo.GetFiles("*.*")
            For Each fri In fiArr
                fri.Delete()
            Next
            DirInfo.Delete(True)
        End If
    End Sub

    Public Function FileNameWithoutExtension(ByVal FullPath As String) As String
        Return Path.GetFileNameWithoutExtension(FullPath)
    End Function

    ''' <summary>
    ''' Returns the message type code followed by the date and a four-digit sequence. For example
    ''' "IPTPMT" plus an eight-digit date plus sequence 7 gives 18 characters ending in "0007".
    ''' STATUSA and STATUSR are 7 characters, so those results are 19. When a file holds several
    ''' responses, each one overwrites the values, so the last response that sets them wins.
    ''' </summary>
    Private Function GetRestoreHeaders(ByVal strFolPath As String) As String
        Dim objStreamReader As New System.IO.StreamReader(strFolPath)
        Dim strFinalCombination As String = ""
        Dim strReadToEnd As String
        Dim ListOfString As New List(Of String)
        Dim strHeader As String = ""
        Dim strlobNumber As String = ""
        Dim strDate As String = ""
        Dim strTime As String = ""
        Dim strMessageType As String = ""
        Dim strNodeName As String

        Try
            strHeader = objStreamReader.ReadToEnd
            ' These five entities are turned back into characters before the response blocks are
            ' searched for. "&amp;" is left as it is.
            strHeader = strHeader.Replace("&quot;", Chr(34)).Replace("&apos;", Chr(39)).Replace("&lt;", Chr(60)).Replace("&gt;", Chr(62)).Replace("&#37;", Chr(37)).Trim
            objStreamReader.Close()
        Catch ex As Exception
            ' On a read failure the error is shown, the text is treated as empty, no blocks are
            ' found and an empty string is returned.
            MessageBox.Show("Error reading " & strFolPath & ": " & ex.Message, "Load Restore", MessageBoxButtons.OK, MessageBoxIcon.Error)
            strHeader = String.Empty
        End Try

        ' Each pass cuts one block from "<TradenetResponse" up to the end of its closing tag. 19
        ' is the length of "</TradenetResponse>". An opening tag with no closing tag makes the
        ' length negative, and Substring throws.
        Do Until strHeader.IndexOf("<TradenetResponse") < 0
            ListOfString.Add(strHeader.Substring(strHeader.IndexOf("<TradenetResponse"), strHeader.IndexOf("</TradenetResponse>") + 19 - strHeader.IndexOf("<TradenetResponse")))
            strHeader = strHeader.Substring(strHeader.IndexOf("</TradenetResponse>") + 19)
        Loop

        For Each strReadToEnd In ListOfString
            Dim objXmlDoc As New System.Xml.XmlDocument
            ' With no resolver, no external resources are fetched while the block is parsed.
            objXmlDoc.XmlResolver = Nothing
            objXmlDoc.LoadXml(strReadToEnd)

            ' GetElementsByTagName matches the qualified name, so the "cac:" and "cbc:" prefixes
            ' must appear exactly as written here.
            Dim objXMLUniqueReferenceNumber As System.Xml.XmlNodeList = objXmlDoc.GetElementsByTagName("cac:UniqueReferenceNumber")
            Dim objXmlNodLst As System.Xml.XmlNodeList
            Dim objXmlNodLst1 As System.Xml.XmlNodeList
            Dim objXmlNodLst2 As System.Xml.XmlNodeList
            Dim objXmlCurNode As System.Xml.XmlNode
            Dim objXmlCurNode1 As System.Xml.XmlNode
            Dim objXmlCurNode2 As System.Xml.XmlNode

            If objXMLUniqueReferenceNumber.Count > 0 Then
                For Each objXmlCurNode In objXMLUniqueReferenceNumber(0).ChildNodes
                    strNodeName = objXmlCurNode.Name
                    Select Case strNodeName
                        Case "cbc:ID"
                            strlobNumber = CStr(objXmlCurNode.InnerText.Trim)
                        Case "cbc:Date"
                            strDate = CStr(objXmlCurNode.InnerText.Trim)
                        ' The sequence is appended to the date read so far, so cbc:Date must come
                        ' before cbc:SequenceNumeric. Format pads to four digits but never cuts: 7
                        ' gives "0007", and 12345 stays "12345".
                        Case "cbc:SequenceNumeric"
                            strDate = strDate & Strings.Format(CInt(objXmlCurNode.InnerText.Trim), "0000")
                    End Select
                Next
            End If

            objXmlNodLst = objXmlDoc.GetElementsByTagName("OutboundMessage")

            For Each objXmlCurNode1 In objXmlNodLst
                objXmlNodLst1 = objXmlCurNode1.ChildNodes
                For Each objXmlCurNode2 In objXmlNodLst1
                    objXmlNodLst2 = objXmlCurNode2.ChildNodes
                    strNodeName = objXmlCurNode2.Name
                    ' Whitespace text nodes are skipped so they don't clear the type. Any other
                    ' unlisted element does clear it through Case Else.
                    If strNodeName <> "#text" Then
                        Select Case strNodeName
                            Case "ipt:InPaymentPermit"
                                strMessageType = "IPTPMT"
                            Case "ipt:InPaymentUpdatePermit"
                                strMessageType = "IPTUPT"
                            Case "inp:InNonPaymentPermit"
                                strMessageType = "INPPMT"
                            Case "inp:InNonPaymentUpdatePermit"
                                strMessageType = "INPUPT"
                            Case "out:OutwardPermit"
                                strMessageType = "OUTPMT"
                            Case "out:OutwardUpdatePermit"
                                strMessageType = "OUTUPT"
                            Case "tnp:TranshipmentMovementPermit"
                                strMessageType = "TNPPMT"
                            Case "tnp:TranshipmentUpdatePermit"
                                strMessageType = "TNPUPT"
                            Case "coo:CertificateOfOriginApproval"
                                strMessageType = "COODCI"
                            Case "ApprovalMessage"
                                strMessageType = "STATUSA"
                            Case "RejectionMessage"
                                strMessageType = "STATUSR"
                            Case "ErrorMessage"
                                strMessageType = "ERRORM"
                            Case "FeeMessage"
                                strMessageType = "FEEMSG"
                            Case Else
                                strMessageType = String.Empty
                        End Select
                    End If
                Next
            Next
        Next

        strFinalCombination = strMessageType & strDate
        Return strFinalCombination
    End Function

    Private Sub btnselect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnselect.Click
        Dim strMessagetype As String
        Dim strCRNumber As String
        Dim strMT400 As String
        Dim strDateReceived As String
        Dim DateReceived As String
        Dim strFilePath As String
        Dim DirInfo As System.IO.DirectoryInfo
        Dim i As Integer = 0

        Try
            Dim directoryPath As String
            Dim FileList() As FileInfo
            Dim objFile As FileInfo

            If OpenFileDialog1.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                btnRestore.Enabled = True

                ' The old temp files are removed first so they are not listed again.
                ' Load_List_Choices then rebuilds the columns and empties both grids.
                Call ClearTemp()
                Call Load_List_Choices()

                EachFile(3000) = InitializeArray()
                directoryPath = Application.StartupPath & "\temp"
                mstrFilepath = OpenFileDialog1.FileName

                ' Only the first chosen archive is unpacked, even when several are picked.
                mstrOpenFilePath = OpenFileDialog1.FileNames(0)
                Call UnZipFile(OpenFileDialog1.FileNames(0), directoryPath)

                DirInfo = New System.IO.DirectoryInfo(directoryPath)
                FileList = DirInfo.GetFiles("*.xml")
                Me.Cursor = Cursors.WaitCursor
                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0
                ' With no XML files the maximum is 0 and the loop adds no rows.
                ToolStripProgressBar1.Maximum = FileList.Length

                For Each objFile In FileList
                    strFilePath = directoryPath & "\" & objFile.ToString
                    strCRNumber = Path.GetFileNameWithoutExtension(strFilePath)

                    strMT400 = GetRestoreHeaders(strFilePath)
                    If strMT400.Length = 0 Then
                        ToolStripProgressBar1.PerformStep()
                        Continue For
                    End If

                    ' STATUS codes are one character longer, so the date starts at 7 instead of 6.
                    ' The 12 characters taken are the eight-digit date plus the four-digit
                    ' sequence. A shorter result makes Substring throw, which ends the whole load.
                    If strMT400.Contains("STATUS") Then
                        strMessagetype = strMT400.Substring(0, 7).Trim
                        strDateReceived = strMT400.Substring(7, 12).Trim
                    Else
                        strMessagetype = strMT400.Substring(0, 6).Trim
                        strDateReceived = strMT400.Substring(6, 12).Trim
                    End If

                    ' The date is expected as yyyyMMdd and is shown as MM/dd/yyyy. The sequence
                    ' digits are not displayed.
                    Dim strYear As String = strDateReceived.Substring(0, 4)
                    Dim strMonth As String = strDateReceived.Substring(4, 2)
                    Dim strDay As String = strDateReceived.Substring(6, 2)
                    DateReceived = strMonth & "/" & strDay & "/" & strYear

                    ' The file name without extension goes into the first column, JobNumber. Row i
                    ' matches EachFile(i) only because the grid was emptied beforehand and rows
                    ' are added in file order.
                    Me.dgvAvailable.Rows.Add(strCRNumber)
                    Me.dgvAvailable.Rows(i).Cells("MessageType").Value = strMessagetype
                    Me.dgvAvailable.Rows(i).Cells("DateReceived").Value = DateReceived
                    EachFile(i) = strFilePath
                    i = i + 1
                    ToolStripProgressBar1.PerformStep()
                Next
                Call Check_Form()
                Me.Cursor = Cursors.Default
                ToolStripProgressBar1.Visible = False
            Else
                MessageBox.Show("No record selected for Restore", "Restore", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch strError As Exception
            MessageBox.Show("Error at :" & strError.Message & ".", "Load Restore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Call Check_Form()
            Me.Cursor = Cursors.Default
            ToolStripProgressBar1.Visible = False
        End Try
    End Sub

    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClear.Click
        Try
            Me.dgvAvailable.Rows.Clear()
            Me.dgvSelected.Rows.Clear()
            Call Load_List_Choices()
            Call ClearTemp()

        Catch strErr As Exception
            MessageBox.Show("Error at :" & strErr.Message & ".", "Clear Restore", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub btnRestore_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRestore.Click
        Dim i As Integer = 0

        ' Restore is disabled while it runs. The rows it reads are cleared in Finally.
        btnRestore.Enabled = False
        Try
            Dim oFileInfo As FileInfo
            Dim strRestoreFile As String

            If Me.dgvSelected.Rows.Count > 0 Then
                Me.Cursor = Cursors.WaitCursor
                ToolStripProgressBar1.Visible = True
                ToolStripProgressBar1.Step = 1
                ToolStripProgressBar1.Value = 0
                ToolStripProgressBar1.Maximum = Me.dgvSelected.RowCount

                For i = 0 To dgvSelected.Rows.Count - 1
                    Try
                        ' EachFile(i) is only the fallback. Rows can be sorted or moved between
                        ' grids, so the file is matched by name against JobNumber, and the first
                        ' match wins.
                        strRestoreFile = EachFile(i)
                        For Each strFile As String In EachFile
                            If Not String.IsNullOrEmpty(strFile) AndAlso Path.GetFileNameWithoutExtension(strFile) = CStr(dgvSelected.Rows(i).Cells("JobNumber").Value) Then
                                strRestoreFile = strFile
                                Exit For
                            End If
                        Next
                        ' The unpacked file is deleted only after the save returns without an
                        ' exception. A failing row shows its error and the loop goes on to the
                        ' next row.
                        CreateXML.NewTradeNetResponseXML.saveArchiveOutboundMessage(mstrCRNumber, mstrUserID, strRestoreFile)
                        oFileInfo = New FileInfo(strRestoreFile)
                        oFileInfo.Delete()
                    Catch ex As Exception
                        MessageBox.Show("Error at Restore JobNumber : " & dgvSelected.Rows(i).Cells("JobNumber").Value.ToString & _
                            "  - MessageType :" & dgvSelected.Rows(i).Cells("MessageType").Value.ToString & "." & vbCrLf & ex.Message, "Restore", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    End Try
                    ToolStripProgressBar1.PerformStep()
                Next

                Call Check_Form()
                MessageBox.Show("Permit(s) restored successfully to your system.", "Restore", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.btnCancel.Text = "&Close"
            Else
                MessageBox.Show("No record found!.", "Restore", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch strError As Exception
        Finally
            ' This runs even after errors. The temp folder and the selected list are cleared, so
            ' rows left in the available list no longer have files behind them.
            Call ClearTemp()
            Me.btnCancel.Text = "&Close"
            Me.Cursor = Cursors.Default
            ToolStripProgressBar1.Visible = False

            Me.dgvSelected.Rows.Clear()
            Me.dgvSelected.Refresh()

        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Values are copied cell by cell, then the source is cleared in one step after the loop.
    ''' </summary>
    Private Sub btnRAL_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRAL.Click
        For Each aobjSelectedRow As DataGridViewRow In Me.dgvSelected.Rows
            Me.dgvAvailable.Rows.Add(aobjSelectedRow.Cells("JobNumber").Value, aobjSelectedRow.Cells("MessageType").Value, _
            aobjSelectedRow.Cells("DateReceived").Value)
            Try
            Catch aobjNullExc As NullReferenceException
                MsgBox("Error at Restore : " & aobjNullExc.Message)
            Catch aobjExc As Exception
                MsgBox("Error at Restore : " & aobjExc.Message)
            End Try
        Next
        Me.dgvSelected.Rows.Clear()
        Me.dgvAvailable.Refresh()
        Call Check_Form()
    End Sub

    Private Sub btnAAR_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAAR.Click
        For Each aobjSelectedRow As DataGridViewRow In Me.dgvAvailable.Rows
            Me.dgvSelected.Rows.Add(aobjSelectedRow.Cells("JobNumber").Value, aobjSelectedRow.Cells("MessageType").Value, _
            aobjSelectedRow.Cells("DateReceived").Value)
            Try
            Catch aobjNullExc As NullReferenceException
                MsgBox("Error at Restore : " & aobjNullExc.Message)
            Catch aobjExc As Exception
                MsgBox("Error at Restore : " & aobjExc.Message)
            End Try
        Next
        Me.dgvAvailable.Rows.Clear()
        Me.dgvSelected.Refresh()
        Call Check_Form()
    End Sub

    Private Sub btnAR_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAR.Click
        ' SelectedRows is taken once when the loop starts, and each row's Index is read at the
        ' moment it is removed. Earlier removals therefore don't shift later ones onto the wrong
        ' row.
        For Each aobjSelectedRow As DataGridViewRow In Me.dgvAvailable.SelectedRows
            Me.dgvSelected.Rows.Add(aobjSelectedRow.Cells("JobNumber").Value, aobjSelectedRow.Cells("MessageType").Value, _
            aobjSelectedRow.Cells("DateReceived").Value)
            Me.dgvAvailable.Rows.RemoveAt(aobjSelectedRow.Index)
            Try
            Catch aobjNullExc As NullReferenceException
                MsgBox("Error at Restore : " & aobjNullExc.Message)
            Catch aobjExc As Exception
                MsgBox("Error at Restore : " & aobjExc.Message)
            End Try
        Next
        Me.dgvSelected.Refresh()
        Me.dgvAvailable.Refresh()
        Call Check_Form()
    End Sub

    Private Sub btnRL_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRL.Click
        For Each aobjSelectedRow As DataGridViewRow In Me.dgvSelected.SelectedRows
            Me.dgvAvailable.Rows.Add(aobjSelectedRow.Cells("JobNumber").Value, aobjSelectedRow.Cells("MessageType").Value, _
            aobjSelectedRow.Cells("DateReceived").Value)
            Me.dgvSelected.Rows.RemoveAt(aobjSelectedRow.Index)

            Try
            Catch aobjNullExc As NullReferenceException
                MsgBox("Error at Restore : " & aobjNullExc.Message)
            Catch aobjExc As Exception
                MsgBox("Error at Restore : " & aobjExc.Message)
            End Try
        Next
        Me.dgvAvailable.Refresh()
        Call Check_Form()
    End Sub

    ''' <summary>
    ''' Draws a 1-based row number in the row header of dgvAvailable, 20 px in and 4 px down.
    ''' </summary>
    Private Sub dgvAvailable_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvAvailable.RowPostPaint
        Using b As SolidBrush = New SolidBrush(Me.dgvAvailable.RowHeadersDefaultCellStyle.ForeColor)
            e.Graphics.DrawString((e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture), If(e.InheritedRowStyle.Font, CType(sender, System.Windows.Forms.Control).Font), b, CType((e.RowBounds.Location.X + 20), Single), CType((e.RowBounds.Location.Y + 4), Single))
        End Using
    End Sub

    ''' <summary>
    ''' Draws a 1-based row number in the row header of dgvSelected, 20 px in and 4 px down.
    ''' </summary>
    Private Sub dgvSelected_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvSelected.RowPostPaint
        Using b As SolidBrush = New SolidBrush(Me.dgvSelected.RowHeadersDefaultCellStyle.ForeColor)
            e.Graphics.DrawString((e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture), If(e.InheritedRowStyle.Font, CType(sender, System.Windows.Forms.Control).Font), b, CType((e.RowBounds.Location.X + 20), Single), CType((e.RowBounds.Location.Y + 4), Single))
        End Using
    End Sub
End Class
