Imports CalnoRix.Utilities

''' <summary>
''' The explorer's shell: the values frmMain sets (DisplayCRNumber, DisplayUserID,
''' DisplayMailboxID, TaskName, then Bind_Controls), the folders COODEC / Partly Completed /
''' Completed / Sent over the declarations of a date range, and the Edit and Duplicate paths that
''' open the declaration form.
''' </summary>
Partial Public Class frmCertificateOfOriginExplorer

    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer

    Private mstrMailboxID As String
    Private mstrTaskName As String
    Private mobjAccount As TradEConnectUC.Account

    Public Sub New()
        InitializeComponent()
        mobjReportSearch = New COODCIColumns
    End Sub

    Public WriteOnly Property DisplayCRNumber() As String
        Set(ByVal Value As String)
            mstrCRNumber = Value
        End Set
    End Property

    Public WriteOnly Property DisplayUserID() As String
        Set(ByVal Value As String)
            mstrUserID = Value
        End Set
    End Property

    Public WriteOnly Property DisplayMailboxID() As String
        Set(ByVal Value As String)
            mstrMailboxID = Value
        End Set
    End Property

    ''' <summary>"Edit" opens a declaration on double-click; "Duplicate" copies it instead.</summary>
    Public WriteOnly Property TaskName() As String
        Set(ByVal Value As String)
            mstrTaskName = Value
        End Set
    End Property

    Public Sub Bind_Controls()
        Dim nodAll As TreeNode = tviewCertificateOfOrigin.Nodes.Add("COODEC")
        nodAll.Nodes.Add("Partly Completed")
        nodAll.Nodes.Add("Completed")
        nodAll.Nodes.Add("Sent")
        tviewCertificateOfOrigin.ExpandAll()
        ToolStripProgressBar1.Visible = False
        dtpDateTo.Value = Date.Now
        dtpDateFrom.Value = Date.Now.AddDays(-3)
        mdteDateTo = CDate(dtpDateTo.Value)
        mdteDateFrom = CDate(dtpDateFrom.Value)
    End Sub

    Private Sub frmCertificateOfOriginExplorer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusMailboxID.Text = mstrMailboxID
        tsStatusDateFormat.Text = Date.Now.Date.ToString
    End Sub

    Private Sub frmCertificateOfOriginExplorer_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        tviewCertificateOfOrigin_Select("COODEC")
        mbolListLoaded = True
    End Sub

    ''' <summary>
    ''' Lists the declarations of the chosen folder whose TradeNet message was created in the date
    ''' range; "COODEC" lists those of all three statuses.
    ''' </summary>
    Public Sub tviewCertificateOfOrigin_Select(ByVal tvSelectedText As String)
        mstrCurrentNode = tvSelectedText
        If mdteDateTo = CalnoRixConstant.MinDate And mdteDateFrom <> CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date To'.", "Certificate of Origin", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateFrom = CalnoRixConstant.MinDate And mdteDateTo <> CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date From'.", "Certificate of Origin", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateTo < mdteDateFrom Then
            MessageBox.Show("'Date FROM' should be earlier or equal 'Date TO'", "Certificate of Origin", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateFrom = CalnoRixConstant.MinDate And mdteDateTo = CalnoRixConstant.MinDate Then
            MessageBox.Show("Please select 'Date From' and 'Date To'.", "Certificate of Origin", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim astrStatus() As String
        Select Case tvSelectedText
            Case "Partly Completed" : astrStatus = New String() {"I"}
            Case "Completed" : astrStatus = New String() {"C"}
            Case "Sent" : astrStatus = New String() {"S"}
            Case "COODEC" : astrStatus = New String() {"I", "C", "S"}
            Case Else : Exit Sub
        End Select
        DuplicateToolStripMenuItem.Enabled = (tvSelectedText <> "Sent")
        mnuDuplicate.Enabled = DuplicateToolStripMenuItem.Enabled

        Dim tblDeclarations As New DataTable
        For Each strColumn As String In New String() {"Job_Number", "Message_Type", "Declaration_Type", "User_ID", "Certificate_Type", "Permit_Number", "Exporter", _
                                                      "OutMAWBOUCROBL_Number", "OutHAWBHUCRHBL_Number", "OutVesselFlight", "Total_Outer_Pack_Value", "Message_Status", "Message_Reference"}
            tblDeclarations.Columns.Add(strColumn)
        Next
        ToolStripProgressBar1.Visible = True
        For Each strStatus As String In astrStatus
            ToolStripProgressBar1.Value = 0
            For Each objDeclaration As QuareVel.UC.CertificateOfOrigin In New QuareVel.UC.CertificateOfOrigins(mstrCRNumber, mstrUserID, "COODEC", strStatus, mdteDateFrom, mdteDateTo, ToolStripProgressBar1)
                With objDeclaration
                    tblDeclarations.Rows.Add(.HeaderJobNumber, .HeaderMessageType, .HeaderDeclarationType, .HeaderUserID, _
                                             If(.Certificate.CertificateDetails.Count = 0, "", .Certificate.CertificateDetails(0).CertificateType), _
                                             .HeaderPermitNumber, .HeaderExporterName, .HeaderOutMAWBOUCROBLNumber, .HeaderOutHAWBHUCRHBLNumber, .HeaderOutVesselName, _
                                             .Summary.TotalOuterPackValue, .TradeNetMessageStatus, .HeaderMessageReference)
                End With
            Next
        Next
        ToolStripProgressBar1.Visible = False

        mbsCertificateOfOrigins = New BindingSource(tblDeclarations, "")
        All_Load_List_Choices()
        lblTotalMatch.Text = "There were " & tblDeclarations.Rows.Count & " record(s) found."
        lblSearchResultInfo.Visible = (tblDeclarations.Rows.Count = 0)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub All_Load_List_Choices()
        dgvCertificateOfOriginList.DataSource = mbsCertificateOfOrigins
        bnCertificateOfOriginList.BindingSource = mbsCertificateOfOrigins
        If mbsCertificateOfOrigins IsNot Nothing AndAlso mbsCertificateOfOrigins.Count <> 0 Then LoadLastSavedColumns()
        dgvCertificateOfOriginList.Refresh()
    End Sub

    Private Sub dgvCertificateOfOriginList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvCertificateOfOriginList.Click
        ' Clicking the grid disables the navigator's add button, as in the permit explorer.
        BindingNavigatorAddNewItem.Enabled = False
    End Sub

    ''' <summary>The job number of the row the list is on.</summary>
    Private Function CurrentJobNumber() As String
        If mbsCertificateOfOrigins Is Nothing OrElse mbsCertificateOfOrigins.Current Is Nothing Then Return ""
        Return CStr(CType(mbsCertificateOfOrigins.Current, DataRowView)("Job_Number"))
    End Function

    ''' <summary>
    ''' Opens the declaration of the current row for editing; a sent declaration stays as it is. In
    ''' the Duplicate task the row is duplicated instead.
    ''' </summary>
    Private Sub dgvCertificateOfOriginList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvCertificateOfOriginList.DoubleClick, EditToolStripMenuItem1.Click
        Dim strTreeNode As String = mstrCurrentNode
        Try
            If mstrTaskName = "Duplicate" Then
                DuplicateToolStripMenuItem_Click(DuplicateToolStripMenuItem, EventArgs.Empty)
                Exit Sub
            End If
            Dim strJobNumber As String = CurrentJobNumber()
            If strJobNumber.Length = 0 Then Exit Sub
            Dim objCertificateOfOrigin As New QuareVel.UC.CertificateOfOrigin
            objCertificateOfOrigin.LoadRecord(strJobNumber, mstrCRNumber, mstrUserID, "COODEC")
            If objCertificateOfOrigin.TradeNetMessage.MessageStatus = "S" Then Exit Sub
            mobjCurrentCertificateOfOrigin = objCertificateOfOrigin

            Dim frm As New frmCertificateOfOriginDeclaration(mobjCurrentCertificateOfOrigin)
            frm.RecordType = "Edit"
            frm.CRNumber = tsStatusCRNumber.Text
            frm.UserID = tsStatusUserID.Text
            frm.MailboxID = tsStatusMailboxID.Text
            frm.Bind_Controls()
            With New CalnoRix.Reports.Reports
                .Write_Audit_Trail(mstrCRNumber, mstrUserID, "COODEC", "Selected COODEC Declaration : " & strJobNumber)
            End With
            frm.ShowDialog()
            frm.Dispose()
            mobjCurrentCertificateOfOrigin = Nothing
            tviewCertificateOfOrigin_Select(strTreeNode)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("TradEConnect Error at dgvCertificateOfOriginList_DoubleClick: " & ex.Message & ". Error has been logged", "Certificate of Origin")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            FlushMemory()
        End Try
    End Sub

    ''' <summary>
    ''' Copies the declaration of the current row under a new job number of the account's range
    ''' and opens the copy as a new declaration.
    ''' </summary>
    Private Sub DuplicateToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DuplicateToolStripMenuItem.Click
        Dim strTreeNode As String = mstrCurrentNode
        Try
            Dim strJobNumber As String = CurrentJobNumber()
            If strJobNumber.Length = 0 Then Exit Sub
            If mobjAccount Is Nothing Then
                mobjAccount = New TradEConnectUC.Account(tsStatusUserID.Text)
                mobjAccount.LoadRecord()
            End If
            If Len(mobjAccount.MailboxTypeForSequence.Trim) = 0 Then
                Throw New CalnoRixException("No sequence number range assigned to this account.  Please check Account Configuration.")
            End If
            Dim strNewJobNumber As String = CreateNewJobNumber()

            Dim objCertificateOfOrigin As New QuareVel.UC.CertificateOfOrigin
            objCertificateOfOrigin.LoadRecord(strJobNumber, mstrCRNumber, mstrUserID, "COODEC")
            Dim objNewCertificateOfOrigin As QuareVel.UC.CertificateOfOrigin = objCertificateOfOrigin.DuplicateRecord(strNewJobNumber, mstrCRNumber, mstrUserID)
            ' The copy keeps the source job number as its message reference, as in the permit explorer.
            objNewCertificateOfOrigin.Header.MessageReference = strJobNumber
            objNewCertificateOfOrigin.TradeNetMessage.DateReceived = CalnoRixConstant.MinDate

            Dim frm As New frmCertificateOfOriginDeclaration(objNewCertificateOfOrigin)
            frm.RecordType = "New"
            frm.CRNumber = tsStatusCRNumber.Text
            frm.UserID = tsStatusUserID.Text
            frm.MailboxID = tsStatusMailboxID.Text
            frm.Bind_Controls()
            With New CalnoRix.Reports.Reports
                .Write_Audit_Trail(mstrCRNumber, mstrUserID, "COODEC", "Selected COODEC References : " & strJobNumber)
                .Write_Audit_Trail(mstrCRNumber, mstrUserID, "COODEC", "Duplicate COODEC Declaration : " & strNewJobNumber)
            End With
            frm.ShowDialog()
            frm.Dispose()
            mobjAccount = Nothing
            tviewCertificateOfOrigin_Select(strTreeNode)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("TradEConnect Error at DuplicateToolStripMenuItem_Click: " & ex.Message & ". Error has been logged", "Certificate of Origin")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            FlushMemory()
        End Try
    End Sub

    ''' <summary>The next job number of the account's sequence range (SequenceNumber.NextJobNumber).</summary>
    Private Function CreateNewJobNumber() As String
        Return New TradEConnectUC.SequenceNumber(tsStatusCRNumber.Text, mobjAccount.MailboxTypeForSequence).NextJobNumber()
    End Function

End Class
