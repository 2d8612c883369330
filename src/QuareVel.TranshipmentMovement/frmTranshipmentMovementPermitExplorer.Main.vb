Imports System.ComponentModel
Imports System.Collections.Specialized
Imports CalnoRix.Utilities
Imports CalnoRix.Utilities.CalnoRixConstant

''' <summary>
''' The permit explorer's shell: how the main window sets it up, the received permits it lists,
''' and the list's sorting and column chooser.
''' </summary>
Partial Public Class frmTranshipmentMovementPermitExplorer

    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents PnlDecColumns1 As QuareVel.TranshipmentMovement.pnlDecColumns

    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Int32

    Private mstrMailboxID As String
    Private mstrTaskName As String
    Private mstrAccountType As String
    Private mobjReportSearch As New DecColumns

    Public Sub New()
        InitializeComponent()
    End Sub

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

    Public WriteOnly Property DisplayMailboxID() As String
        Set(ByVal value As String)
            mstrMailboxID = value
        End Set
    End Property

    Public WriteOnly Property DisplayAccountType() As String
        Set(ByVal value As String)
            mstrAccountType = value
        End Set
    End Property

    Public WriteOnly Property TaskName() As String
        Set(ByVal value As String)
            mstrTaskName = value
        End Set
    End Property

    ''' <summary>
    ''' Call before the form is shown: builds the tree and sets the last three days, which Shown
    ''' lists.
    ''' </summary>
    Public Sub Bind_Controls()
        tviewTranshipment.Nodes.Add("TNPPMT").Nodes.Add("Received")
        All_Load_List_Choices()
        tviewTranshipment.ExpandAll()
        ToolStripProgressBar1.Visible = False
        DuplicateToolStripMenuItem.Enabled = True
        dtpDateTo.Value = DateTime.Now
        dtpDateFrom.Value = DateTime.Now.AddDays(-3)
        mdteDateTo = CDate(dtpDateTo.Value)
        mdteDateFrom = CDate(dtpDateFrom.Value)
    End Sub

    Private Sub frmTranshipmentMovementPermitExplorer_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID
        tsStatusMailboxID.Text = mstrMailboxID
        tsStatusDateFormat.Text = CStr(Date.Now)
    End Sub

    Private Sub frmTranshipmentMovementPermitExplorer_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        tviewTranshipmentPmt_Select("TNPPMT")
        mbolLoaded = True
    End Sub

    ''' <summary>
    ''' Lists the permits received between the two dates; both must be chosen, From first.
    ''' </summary>
    Public Sub tviewTranshipmentPmt_Select(ByVal tvSelectedText As String)
        mstrCurrentNode = tvSelectedText
        If mdteDateTo = MinDate() And mdteDateFrom <> MinDate() Then
            MessageBox.Show("Please select 'Date To'.", "Transhipment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateFrom = MinDate() And mdteDateTo <> MinDate() Then
            MessageBox.Show("Please select 'Date From'.", "Transhipment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateTo < mdteDateFrom Then
            MessageBox.Show("'Date FROM' should be earlier or equal 'Date TO'", "Transhipment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        ElseIf mdteDateFrom = MinDate() And mdteDateTo = MinDate() Then
            MessageBox.Show("Please select 'Date From' and 'Date To'.", "Transhipment", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If

        Dim objDC As New QuareVel.DC.TradeNetMessageDC
        mbsTranshipmentMovements = New BindingSource
        mbsTranshipmentMovements.DataSource = objDC.LoadInTrayPermitRecords(mstrCRNumber, mstrUserID, "TNPPMT - Transhipment/Movement Permit", "Permit Received From", mdteDateFrom, mdteDateTo)
        lblSearchResultInfo.Visible = (mbsTranshipmentMovements.Count = 0)
        All_Load_List_Choices()
        Cursor = Cursors.Default
    End Sub

    Private Sub All_Load_List_Choices()
        dgvTranshipmentMovementList.Columns.Clear()
        dgvTranshipmentMovementList.DataSource = Nothing
        dgvTranshipmentMovementList.DataSource = mbsTranshipmentMovements
        bnTranshipmentMovementList.BindingSource = mbsTranshipmentMovements
        If mbsTranshipmentMovements IsNot Nothing AndAlso mbsTranshipmentMovements.Count <> 0 Then
            LoadLastSavedColumns()
        End If
        dgvTranshipmentMovementList.Refresh()
    End Sub

    Public Sub FlushMemory()
        Try
            GC.Collect()
            GC.WaitForPendingFinalizers()
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                SetProcessWorkingSetSize(System.Diagnostics.Process.GetCurrentProcess().Handle, -1, -1)
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub dgvTranshipmentMovementList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvTranshipmentMovementList.Click
        bnTranshipmentMovementList.AddNewItem.Enabled = False
    End Sub

    ''' <summary>
    ''' In the Duplicate task a double-click duplicates the permit, as the Duplicate menu does.
    ''' </summary>
    Private Sub dgvTranshipmentMovementList_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvTranshipmentMovementList.DoubleClick
        If mstrTaskName = "Duplicate" Then
            DuplicateToolStripMenuItem_Click(DuplicateToolStripMenuItem, EventArgs.Empty)
        End If
    End Sub

    Private mintMenuColumnIndex As Integer = -1

    Private Sub dgvTranshipmentMovementList_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvTranshipmentMovementList.ColumnHeaderMouseClick
        If e.Button = Windows.Forms.MouseButtons.Right Then
            mintMenuColumnIndex = e.ColumnIndex
            Dim pt As Point = dgvTranshipmentMovementList.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, True).Location
            pt.X += e.X
            pt.Y += e.Y
            CmnuColumns.Show(dgvTranshipmentMovementList, pt)
        End If
    End Sub

    Private Sub tsbSortAsc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSortAsc.Click
        If tsbSortAsc.Checked Then
            tsbSortDesc.Checked = False
            SortCurrentColumn(ListSortDirection.Ascending)
        End If
    End Sub

    Private Sub tsbSortDesc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSortDesc.Click
        If tsbSortDesc.Checked Then
            tsbSortAsc.Checked = False
            SortCurrentColumn(ListSortDirection.Descending)
        End If
    End Sub

    ''' <summary>Sorts the list by the column whose header was right-clicked, else by the column of the current cell.</summary>
    Private Sub SortCurrentColumn(ByVal enmDirection As ListSortDirection)
        If mintMenuColumnIndex < 0 AndAlso dgvTranshipmentMovementList.CurrentCell Is Nothing Then Exit Sub
        Dim objColumn As DataGridViewColumn = dgvTranshipmentMovementList.Columns(If(mintMenuColumnIndex >= 0, mintMenuColumnIndex, dgvTranshipmentMovementList.CurrentCell.ColumnIndex))
        dgvTranshipmentMovementList.Sort(objColumn, enmDirection)
        objColumn.HeaderCell.SortGlyphDirection = If(enmDirection = ListSortDirection.Ascending, SortOrder.Ascending, SortOrder.Descending)
    End Sub

    Private Sub tsbSelectColumns_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbSelectColumns.Click
        PnlDecColumns1.MyReportSearch = mobjReportSearch
        PnlDecColumns1.DisplayMessageType = "TNPPMT"
        PnlDecColumns1.Bind_Controls()
        pnlColumns.Visible = True
        pnlColumns.Show()
    End Sub

    ''' <summary>
    ''' Shows the columns ticked in the chooser and keeps the layout in the user settings.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        For Each c As DataGridViewColumn In dgvTranshipmentMovementList.Columns
            Select Case c.Name
                Case "Declaration_Type" : c.Visible = mobjReportSearch.DeclarationType
                Case "User_ID" : c.Visible = mobjReportSearch.UserID
                Case "Permit_Number" : c.Visible = mobjReportSearch.PermitNumber
                Case "Importer" : c.Visible = mobjReportSearch.ImporterName
                Case "InMAWBOUCROBL_Number" : c.Visible = mobjReportSearch.InMAWBOUCROBLNumber
                Case "InHAWBHUCRHBL_Number" : c.Visible = mobjReportSearch.InHAWBHUCRHBLNumber
                Case "InVesselFlight" : c.Visible = mobjReportSearch.InVesselFlightNumber
                Case "Exporter" : c.Visible = mobjReportSearch.ExporterName
                Case "OutMAWBOUCROBL_Number" : c.Visible = mobjReportSearch.OutMAWBOUCROBLNumber
                Case "OutHAWBHUCRHBL_Number" : c.Visible = mobjReportSearch.OutHAWBHUCRHBLNumber
                Case "OutVesselFlight" : c.Visible = mobjReportSearch.OutVesselFlightNumber
                Case "Total_Outer_Pack_Value" : c.Visible = mobjReportSearch.TotalOuterPackValue
                Case "Message_Reference" : c.Visible = mobjReportSearch.MessageReference
            End Select
        Next
        SaveViewColumns()
        All_Load_List_Choices()
        pnlColumns.Hide()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        pnlColumns.Hide()
        SaveViewColumns()
        All_Load_List_Choices()
    End Sub

    Private Sub btnReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReset.Click
        My.Settings.Reset()
        All_Load_List_Choices()
    End Sub

    Private Sub cmdSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSelectAll.Click
        PnlDecColumns1.SelectAllColumns()
    End Sub

    Private Sub btnHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHide.Click
        PnlDecColumns1.DeSelectAllColumns()
    End Sub

    Public Sub SaveViewColumns()
        Dim strCol As New StringCollection
        Dim iCount As Integer = 0
        For Each c As DataGridViewColumn In dgvTranshipmentMovementList.Columns
            strCol.Add(String.Format("{0},{1},{2},{3},{4}", c.DisplayIndex.ToString("D2"), c.Name, c.Width, c.Visible, iCount))
            iCount += 1
        Next
        My.Settings.DataGridViewFormColumnName = strCol
        My.Settings.Save()
    End Sub

End Class
