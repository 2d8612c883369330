''' <summary>
''' The column chooser of the INPPMT/INPUPT CCP explorer: one check box per optional list column.
''' The boxes edit the explorer's INPDecColumns flags, and Bind_Controls first takes the flags from
''' the column layout the explorer saved in INPDataGridViewFormColumnName.
''' </summary>
Public Class pnlINPDecColumns
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Per optional column: its name in the list, its flag in INPDecColumns and the box's text.
    ''' </summary>
    Private Shared ReadOnly mstrColumns(,) As String = { _
        {"User_ID", "UserID", "User ID"}, _
        {"Declaration_Type", "DeclarationType", "Declaration Type"}, _
        {"Update_Indicator", "UpdateIndicator", "Update Indicator"}, _
        {"Supplier_Manufacturer_Name", "SupplierManufacturerName", "Supplier/Manufacturer Name"}, _
        {"Permit_Number", "PermitNumber", "Permit Number"}, _
        {"Importer", "ImporterName", "Importer"}, _
        {"InMAWBOUCROBL_Number", "InMAWBOUCROBLNumber", "In MAWBOUCROBL Number"}, _
        {"InHAWBHUCRHBL_Number", "InHAWBHUCRHBLNumber", "In HAWBHUCRHBL Number"}, _
        {"InVesselFlight", "InVesselFlightNumber", "In Vessel Flight"}, _
        {"Exporter", "ExporterName", "Exporter"}, _
        {"OutMAWBOUCROBL_Number", "OutMAWBOUCROBLNumber", "Out MAWBOUCROBL Number"}, _
        {"OutHAWBHUCRHBL_Number", "OutHAWBHUCRHBLNumber", "Out HAWBHUCRHBL Number"}, _
        {"OutVesselFlight", "OutVesselFlightNumber", "Out Vessel Flight"}, _
        {"Total_Outer_Pack_Value", "TotalOuterPackValue", "Total Outer Pack Value"}, _
        {"Message_Reference", "MessageReference", "Message Reference"}}

    Private mobjReportSearch As INPDecColumns
    Private mstrCurrentMessageType As String
    Private mcbxColumns As New List(Of CheckBox)

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByRef objReportSearch As INPDecColumns)
        InitializeComponent()
        mobjReportSearch = objReportSearch
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        For intIndex As Integer = 0 To mstrColumns.GetUpperBound(0)
            Dim cbxColumn As New CheckBox()
            cbxColumn.AutoSize = True
            cbxColumn.Location = New System.Drawing.Point(12, 3 + intIndex * 22)
            cbxColumn.Name = "cbx" & mstrColumns(intIndex, 0)
            cbxColumn.Text = mstrColumns(intIndex, 2)
            AddHandler cbxColumn.Click, AddressOf cbxColumn_Click
            Me.Controls.Add(cbxColumn)
            mcbxColumns.Add(cbxColumn)
        Next
        Me.Name = "pnlINPDecColumns"
        Me.Size = New System.Drawing.Size(293, 340)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Public Property MyReportSearch() As INPDecColumns
        Get
            Return mobjReportSearch
        End Get
        Set(ByVal value As INPDecColumns)
            mobjReportSearch = value
        End Set
    End Property

    Public WriteOnly Property DisplayMessageType() As String
        Set(ByVal value As String)
            mstrCurrentMessageType = value
        End Set
    End Property

    ''' <summary>
    ''' Takes the flags from the saved layout, then shows them in the boxes.
    ''' </summary>
    Public Sub Bind_Controls()
        LoadLastSavedColumns()
        For intIndex As Integer = 0 To mstrColumns.GetUpperBound(0)
            mcbxColumns(intIndex).Checked = CBool(CallByName(mobjReportSearch, mstrColumns(intIndex, 1), CallType.Get))
        Next
    End Sub

    ''' <summary>
    ''' Each saved entry reads DisplayIndex,Name,Width,Visible,position; an optional column's flag
    ''' takes its Visible field.
    ''' </summary>
    Private Sub LoadLastSavedColumns()
        If My.Settings.INPDataGridViewFormColumnName Is Nothing Then Exit Sub
        mobjReportSearch.TotalSelectedColumnsCount = My.Settings.INPDataGridViewFormColumnName.Count
        For Each strColumn As String In My.Settings.INPDataGridViewFormColumnName
            Dim strRecord() As String = strColumn.Split(","c)
            For intIndex As Integer = 0 To mstrColumns.GetUpperBound(0)
                If strRecord(1).Trim = mstrColumns(intIndex, 0) Then
                    CallByName(mobjReportSearch, mstrColumns(intIndex, 1), CallType.Let, Boolean.Parse(strRecord(3)))
                End If
            Next
        Next
    End Sub

    Public Sub SelectAllColumns()
        SetAllColumns(True)
    End Sub

    Public Sub DeSelectAllColumns()
        SetAllColumns(False)
    End Sub

    Private Sub SetAllColumns(ByVal bolShow As Boolean)
        For intIndex As Integer = 0 To mstrColumns.GetUpperBound(0)
            mcbxColumns(intIndex).Checked = bolShow
            CallByName(mobjReportSearch, mstrColumns(intIndex, 1), CallType.Let, bolShow)
        Next
    End Sub

    Private Sub cbxColumn_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim intIndex As Integer = mcbxColumns.IndexOf(CType(sender, CheckBox))
        CallByName(mobjReportSearch, mstrColumns(intIndex, 1), CallType.Let, mcbxColumns(intIndex).Checked)
    End Sub

End Class
