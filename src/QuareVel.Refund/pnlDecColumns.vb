' Keeps a panel of column checkboxes and the visibility flags of a DecColumns object in step.
' Bind_Controls first loads the saved column list from user settings into that object, then copies
' each flag onto its checkbox. SelectAllColumns and DeSelectAllColumns set every box and then copy
' the boxes back to the object, and each checkbox Click handler writes its own state to the
' matching flag. The DecColumns object comes from the constructor or MyReportSearch and must be
' set before any of these run, because every path dereferences it. Errors while loading or binding
' are swallowed, so a bad saved entry stops loading at that point and keeps the flags already set.
Imports QuareVel.Business.My.QuareVel.Utilities
Imports System.Data.SQLite
Imports QuareVel.Business
Imports SQLE = QuareVel.Business.My.QuareVel.Resources.StaticStrings.SQLElements
Imports System.Windows.Forms
Public Class pnlDecColumns
    ''' <summary>
    ''' Read once, when the panel instance is created.
    ''' </summary>
    Private mstrXMLPath As String = CalnoRix.Utilities.CalnoRixRegReader.getXMLDirectory
    ''' <summary>
    ''' Every method below reads or writes this object, so it must be assigned before Bind_Controls,
    ''' the select methods or any checkbox click.
    ''' </summary>
    Private WithEvents mobjReportSearch As DecColumns
    Private mstrSelectedColumns As String
    ''' <summary>
    ''' Holds the trimmed column name of the most recently parsed saved entry and keeps it between
    ''' calls.
    ''' </summary>
    Private SelectedColumnValue As String = ""
    ''' <summary>
    ''' Written only through DisplayMessageType.
    ''' </summary>
    Private mstrCurrentMessageType As String
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' Assigning the parameter to the field stores whatever the argument holds; a later change to
    ''' the field does not reassign the caller's variable.
    ''' </summary>
    Public Sub New(ByRef objReportSearch As DecColumns)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        mobjReportSearch = objReportSearch
    End Sub
    Public Property MyReportSearch() As DecColumns
        Get
            Return mobjReportSearch
        End Get
        Set(ByVal value As DecColumns)
            mobjReportSearch = value
        End Set
    End Property
    Public WriteOnly Property DisplayMessageType() As String
        Set(value As String)
            mstrCurrentMessageType = value
        End Set
    End Property
    Private Sub pnlColumns_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    ''' <summary>
    ''' Loading comes first, so the checkboxes show the saved choices and not the object's earlier
    ''' flags. If the object is Nothing, the exception is caught and no box is changed.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            LoadLastSavedColumns()
            With mobjReportSearch
                cbxDeclarationType.Checked = .DeclarationType
                cbxUserID.Checked = .UserID
                cbxSupplierManufacturerName.Checked = .SupplierManufacturerName
                cbxPermitNumber.Checked = .PermitNumber
                cbxImporter.Checked = .ImporterName
                cbxInMAWBOUCROBL_Number.Checked = .InMAWBOUCROBLNumber
                cbxInHAWBHUCRHBL_Number.Checked = .InHAWBHUCRHBLNumber
                cbxInVesselFlight.Checked = .InVesselFlightNumber
                cbxTotal_Outer_Pack_Value.Checked = .TotalOuterPackValue
                cbxMessage_Reference.Checked = .MessageReference
            End With
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Each saved entry is a comma-separated string whose field 1 is the column name, field 3 the
    ''' visibility and field 4 the display index. For example, "a, User_ID,b,False,2" trims to
    ''' "User_ID", parses False and clears UserID.
    ''' </summary>
    Private Sub LoadLastSavedColumns()
        Try
            If My.Settings.DataGridViewFormColumnName IsNot Nothing Then
                Dim selectedColumns As System.Collections.Specialized.StringCollection = My.Settings.DataGridViewFormColumnName
                ' An empty collection gives a zero-length array, so the loop below does not run,
                ' and the count is set to 0.
                Dim arrSelectedColumns(selectedColumns.Count - 1) As String
                selectedColumns.CopyTo(arrSelectedColumns, 0)
                ' Sorting orders entries by their whole text. Each name sets only its own flag, so
                ' order matters only when a name appears twice, and then the later one after
                ' sorting wins.
                Array.Sort(arrSelectedColumns)
                Dim arr As String()
                Dim intDisplayIndex As Integer
                Dim blnVisible As Boolean
                ' Counts every saved entry, whether it is visible or not and whether or not its
                ' name is matched below.
                mobjReportSearch.TotalSelectedColumnsCount = selectedColumns.Count
                For i = 0 To arrSelectedColumns.Length - 1
                    arr = arrSelectedColumns(i).Split(",")
                    ' An entry with fewer than five fields or a non-integer index throws here. The
                    ' catch ends the loop, and the flags set by earlier entries stay.
                    intDisplayIndex = Integer.Parse(arr(4))
                    SelectedColumnValue = Trim(arr(1).ToString)
                    ' Accepts only True or False text, in any case. Any other value throws and
                    ' ends the loop in the same way.
                    blnVisible = Boolean.Parse(arr(3))

                    ' Names not listed here are skipped and leave every flag unchanged.
                    Select Case SelectedColumnValue
                        Case "Declaration_Type"
                            mobjReportSearch.DeclarationType = blnVisible
                        Case "User_ID"
                            mobjReportSearch.UserID = blnVisible
                        Case "Supplier_Manufacturer_Name"
                            mobjReportSearch.SupplierManufacturerName = blnVisible
                        Case "Permit_Number"
                            mobjReportSearch.PermitNumber = blnVisible
                        Case "Importer"
                            mobjReportSearch.ImporterName = blnVisible
                        Case "InMAWBOUCROBL_Number"
                            mobjReportSearch.InMAWBOUCROBLNumber = blnVisible
                        Case "InHAWBHUCRHBL_Number"
                            mobjReportSearch.InHAWBHUCRHBLNumber = blnVisible
                        Case "InVesselFlight"
                            mobjReportSearch.InVesselFlightNumber = blnVisible
                        Case "Total_Outer_Pack_Value"
                            mobjReportSearch.TotalOuterPackValue = blnVisible
                        Case "Message_Reference"
                            mobjReportSearch.MessageReference = blnVisible
                    End Select
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' The boxes are set first and then copied to the object. Setting Checked in code does not
    ''' raise the Click events below, so the handlers would not update the object on their own.
    ''' </summary>
    Public Sub SelectAllColumns()
        cbxDeclarationType.Checked = True
        cbxUserID.Checked = True
        cbxSupplierManufacturerName.Checked = True
        cbxPermitNumber.Checked = True
        cbxImporter.Checked = True
        cbxInMAWBOUCROBL_Number.Checked = True
        cbxInHAWBHUCRHBL_Number.Checked = True
        cbxInVesselFlight.Checked = True
        cbxTotal_Outer_Pack_Value.Checked = True
        cbxMessage_Reference.Checked = True
        ' Copies from the boxes and not from a literal, so the object always matches what the
        ' panel shows.
        With mobjReportSearch
            .DeclarationType = cbxDeclarationType.Checked
            .UserID = cbxUserID.Checked
            .SupplierManufacturerName = cbxSupplierManufacturerName.Checked
            .PermitNumber = cbxPermitNumber.Checked
            .ImporterName = cbxImporter.Checked
            .InMAWBOUCROBLNumber = cbxInMAWBOUCROBL_Number.Checked
            .InHAWBHUCRHBLNumber = cbxInHAWBHUCRHBL_Number.Checked
            .InVesselFlightNumber = cbxInVesselFlight.Checked
            .TotalOuterPackValue = cbxTotal_Outer_Pack_Value.Checked
            .MessageReference = cbxMessage_Reference.Checked
        End With
    End Sub

    ''' <summary>
    ''' Mirrors SelectAllColumns with False and copies the boxes back for the same reason.
    ''' </summary>
    Public Sub DeSelectAllColumns()
        cbxDeclarationType.Checked = False
        cbxUserID.Checked = False
        cbxPermitNumber.Checked = False
        cbxSupplierManufacturerName.Checked = False
        cbxImporter.Checked = False
        cbxInMAWBOUCROBL_Number.Checked = False
        cbxInHAWBHUCRHBL_Number.Checked = False
        cbxInVesselFlight.Checked = False
        cbxTotal_Outer_Pack_Value.Checked = False
        cbxMessage_Reference.Checked = False

        With mobjReportSearch
            .DeclarationType = cbxDeclarationType.Checked
            .UserID = cbxUserID.Checked
            .SupplierManufacturerName = cbxSupplierManufacturerName.Checked
            .PermitNumber = cbxPermitNumber.Checked
            .ImporterName = cbxImporter.Checked
            .InMAWBOUCROBLNumber = cbxInMAWBOUCROBL_Number.Checked
            .InHAWBHUCRHBLNumber = cbxInHAWBHUCRHBL_Number.Checked
            .InVesselFlightNumber = cbxInVesselFlight.Checked
            .TotalOuterPackValue = cbxTotal_Outer_Pack_Value.Checked
            .MessageReference = cbxMessage_Reference.Checked
        End With
    End Sub

    ''' <summary>
    ''' Click fires after a user click has toggled an auto-checking box, so Checked already holds
    ''' the new state that is copied here. The handlers below follow the same pattern, each for its
    ''' own flag.
    ''' </summary>
    Private Sub cbxDeclarationType_Click(sender As System.Object, e As System.EventArgs) Handles cbxDeclarationType.Click
        If cbxDeclarationType.Checked = True Then
            mobjReportSearch.DeclarationType = True
        Else
            mobjReportSearch.DeclarationType = False
        End If
    End Sub
    Private Sub cbxUserID_Click(sender As System.Object, e As System.EventArgs) Handles cbxUserID.Click
        If cbxUserID.Checked = True Then
            mobjReportSearch.UserID = True
        Else
            mobjReportSearch.UserID = False
        End If
    End Sub
    Private Sub cbxPermitNumber_Click(sender As System.Object, e As System.EventArgs) Handles cbxPermitNumber.Click
        If cbxPermitNumber.Checked = True Then
            mobjReportSearch.PermitNumber = True
        Else
            mobjReportSearch.PermitNumber = False
        End If
    End Sub
    Private Sub cbxSupplierManufacturerName_Click(sender As Object, e As System.EventArgs) Handles cbxSupplierManufacturerName.Click
        If cbxSupplierManufacturerName.Checked = True Then
            mobjReportSearch.SupplierManufacturerName = True
        Else
            mobjReportSearch.SupplierManufacturerName = False
        End If
    End Sub
    Private Sub cbxImporter_Click(sender As Object, e As System.EventArgs) Handles cbxImporter.Click
        If cbxImporter.Checked = True Then
            mobjReportSearch.ImporterName = True
        Else
            mobjReportSearch.ImporterName = False
        End If
    End Sub
    Private Sub cbxInMAWBOUCROBL_Number_Click(sender As Object, e As System.EventArgs) Handles cbxInMAWBOUCROBL_Number.Click
        If cbxInMAWBOUCROBL_Number.Checked = True Then
            mobjReportSearch.InMAWBOUCROBLNumber = True
        Else
            mobjReportSearch.InMAWBOUCROBLNumber = False
        End If
    End Sub
    Private Sub cbxInHAWBHUCRHBL_Number_Click(sender As Object, e As System.EventArgs) Handles cbxInHAWBHUCRHBL_Number.Click
        If cbxInHAWBHUCRHBL_Number.Checked = True Then
            mobjReportSearch.InHAWBHUCRHBLNumber = True
        Else
            mobjReportSearch.InHAWBHUCRHBLNumber = False
        End If
    End Sub
    Private Sub cbxInVesselFlight_Click(sender As Object, e As System.EventArgs) Handles cbxInVesselFlight.Click
        If cbxInVesselFlight.Checked = True Then
            mobjReportSearch.InVesselFlightNumber = True
        Else
            mobjReportSearch.InVesselFlightNumber = False
        End If
    End Sub
    Private Sub cbxTotal_Outer_Pack_Value_Click(sender As Object, e As System.EventArgs) Handles cbxTotal_Outer_Pack_Value.Click
        If cbxTotal_Outer_Pack_Value.Checked = True Then
            mobjReportSearch.TotalOuterPackValue = True
        Else
            mobjReportSearch.TotalOuterPackValue = False
        End If
    End Sub
    ''' <summary>
    ''' Like the other handlers, this one updates only its own flag and leaves
    ''' TotalSelectedColumnsCount as LoadLastSavedColumns set it.
    ''' </summary>
    Private Sub cbxMessage_Reference_Click(sender As Object, e As System.EventArgs) Handles cbxMessage_Reference.Click
        If cbxMessage_Reference.Checked = True Then
            mobjReportSearch.MessageReference = True
        Else
            mobjReportSearch.MessageReference = False
        End If
    End Sub
End Class
