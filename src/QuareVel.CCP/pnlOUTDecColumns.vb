' Provides a panel of fifteen checkboxes that choose which columns are visible, kept in step with
' one shared OUTDecColumns object that holds a flag per column. Bind_Controls first fills that
' object from the column list saved in My.Settings and then copies its flags onto the checkboxes.
' After that, each checkbox click writes its new state straight back to the object, and
' SelectAllColumns and DeSelectAllColumns set every box and copy all fifteen flags at once. The
' object must be supplied, through the second constructor or MyReportSearch, before binding or any
' click, because every path reads or writes it.
Imports CalnoRix.Utilities
Imports System.Drawing
Imports System.Windows.Forms
Imports CalnoRix.UI.Controls
Imports QuareVel.UC
Imports TradEConnectUC
Imports CalnoRix.Windows.Controls.Base

Public Class pnlOUTDecColumns

#Region " Member Variables "
    Private mstrXMLPath As String = CalnoRix.Utilities.CalnoRixRegReader.getXMLDirectory
    ''' <summary>
    ''' Holds a reference rather than a copy, so the flags set here are the ones the caller sees on
    ''' its own OUTDecColumns instance.
    ''' </summary>
    Private WithEvents mobjReportSearch As OUTDecColumns
    Private mstrSelectedColumns As String
    ''' <summary>
    ''' Holds the trimmed column name of the saved entry most recently parsed by
    ''' LoadLastSavedColumns, and it is left at that value after the loop ends.
    ''' </summary>
    Private SelectedColumnValue As String = ""
    Private mstrCurrentMessageType As String
#End Region

#Region " Initialization and Load "

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Stores the caller's object so the panel and the caller work on the same flags; the reference
    ''' is only read here, and the caller's variable is never reassigned.
    ''' </summary>
    Public Sub New(ByRef objReportSearch As OUTDecColumns)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'Bind The Search Object Reference To This UserControl
        Me.mobjReportSearch = objReportSearch
        'Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Lets the shared object be supplied or replaced after construction; assign it before calling
    ''' Bind_Controls so the checkboxes reflect the right instance.
    ''' </summary>
    Public Property MyReportSearch() As OUTDecColumns
        Get
            Return mobjReportSearch
        End Get
        Set(ByVal value As OUTDecColumns)
            mobjReportSearch = value
        End Set
    End Property

    Public WriteOnly Property DisplayMessageType() As String
        Set(ByVal value As String)
            mstrCurrentMessageType = value
        End Set
    End Property
#End Region

#Region " pnlColumns Control Handlers "
    Private Sub pnlColumns_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    ''' <summary>
    ''' Every exception is swallowed, so a missing object or a bad saved entry leaves the checkboxes
    ''' partly or wholly unchanged, with no error shown.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            ' Runs first so the saved visibility flags overwrite the object's current values
            ' before those values are copied onto the checkboxes.
            LoadLastSavedColumns()
            With mobjReportSearch
                cbxUserID.Checked = .UserID
                cbxDeclarationType.Checked = .DeclarationType
                cbxCertificateType.Checked = .CertificateType
                cbxUpdateIndicator.Checked = .UpdateIndicator
                cbxPermitNumber.Checked = .PermitNumber
                cbxImporter.Checked = .ImporterName
                cbxInMAWBOUCROBL_Number.Checked = .InMAWBOUCROBLNumber
                cbxInHAWBHUCRHBL_Number.Checked = .InHAWBHUCRHBLNumber
                cbxInVesselFlight.Checked = .InVesselFlightNumber
                cbxExporter.Checked = .ExporterName
                cbxOutMAWBOUCROBLNumber.Checked = .OutMAWBOUCROBLNumber
                cbxOutHAWBHUCRHBL_Number.Checked = .OutHAWBHUCRHBLNumber
                cbxOutVesselFlight.Checked = .OutVesselFlightNumber
                cbxTotal_Outer_Pack_Value.Checked = .TotalOuterPackValue
                cbxMessage_Reference.Checked = .MessageReference
            End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Each saved entry is a comma-separated string read by position: field 1 is the column name,
    ''' field 3 is True or False, and field 4 must parse as an integer. For example,
    ''' "a,User_ID,b,True,2" sets UserID to True. Fields 0 and 2 are not read.
    ''' </summary>
    Private Sub LoadLastSavedColumns()

        Try
            ' When no column list has been saved, the object's flags and TotalSelectedColumnsCount
            ' are left exactly as they were.
            If My.Settings.OUTDataGridViewFormColumnName IsNot Nothing Then
                Dim strSelectedColumns As Specialized.StringCollection
                strSelectedColumns = My.Settings.OUTDataGridViewFormColumnName
                ' Sizes the array to the collection's count; an empty collection gives Dim
                ' result(-1), a valid zero-length array, so the loop does not run and the count is
                ' set to 0.
                Dim result(strSelectedColumns.Count - 1) As String
                strSelectedColumns.CopyTo(result, 0)
                ' Sorts whole entry strings, so the order is decided by the leading field; when
                ' two entries name the same column, the one that sorts later sets the final flag.
                Array.Sort(result)
                ' Counts every saved entry, including hidden ones and names that match no case
                ' below.
                mobjReportSearch.TotalSelectedColumnsCount = strSelectedColumns.Count
                For z As Integer = 0 To result.Length - 1
                    Dim ColumnName As String = result(z)
                    ' An entry with fewer than five fields, or a field 4 or field 3 that will not
                    ' parse, throws here. The catch then stops the loop, so the entries already
                    ' applied keep their values and later ones are skipped.
                    Dim parts() As String = ColumnName.Split(","c)
                    Dim Order As Integer = Integer.Parse(parts(4))

                    SelectedColumnValue = Trim(parts(1).ToString)
                    Dim Visible As Boolean = Boolean.Parse(parts(3))

                    ' Names that match no case are ignored, so extra saved columns do not disturb
                    ' the fifteen flags handled here.
                    Select Case SelectedColumnValue
                        Case "Declaration_Type"
                            mobjReportSearch.DeclarationType = Visible
                        Case "User_ID"
                            mobjReportSearch.UserID = Visible
                        Case "Certificate_Type"
                            mobjReportSearch.CertificateType = Visible
                        Case "Update_Indicator"
                            mobjReportSearch.UpdateIndicator = Visible
                        Case "Permit_Number"
                            mobjReportSearch.PermitNumber = Visible
                        Case "Importer"
                            mobjReportSearch.ImporterName = Visible
                        Case "InMAWBOUCROBL_Number"
                            mobjReportSearch.InMAWBOUCROBLNumber = Visible
                        Case "InHAWBHUCRHBL_Number"
                            mobjReportSearch.InHAWBHUCRHBLNumber = Visible
                        Case "InVesselFlight"
                            mobjReportSearch.InVesselFlightNumber = Visible
                        Case "Exporter"
                            mobjReportSearch.ExporterName = Visible
                        Case "OutMAWBOUCROBL_Number"
                            mobjReportSearch.OutMAWBOUCROBLNumber = Visible
                        Case "OutHAWBHUCRHBL_Number"
                            mobjReportSearch.OutHAWBHUCRHBLNumber = Visible
                        Case "OutVesselFlight"
                            mobjReportSearch.OutVesselFlightNumber = Visible
                        Case "Total_Outer_Pack_Value"
                            mobjReportSearch.TotalOuterPackValue = Visible
                        Case "Message_Reference"
                            mobjReportSearch.MessageReference = Visible
                    End Select

                Next
            End If

        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region " Public Methods "
    ''' <summary>
    ''' Setting Checked from code raises CheckedChanged but not Click, so the Click handlers below
    ''' do not run. The With block afterwards is what pushes the new states into the shared object.
    ''' </summary>
    Public Sub SelectAllColumns()

        cbxDeclarationType.Checked = True
        cbxUserID.Checked = True
        cbxPermitNumber.Checked = True
        cbxCertificateType.Checked = True
        cbxUpdateIndicator.Checked = True
        cbxImporter.Checked = True
        cbxInMAWBOUCROBL_Number.Checked = True
        cbxInHAWBHUCRHBL_Number.Checked = True
        cbxInVesselFlight.Checked = True
        cbxExporter.Checked = True
        cbxOutMAWBOUCROBLNumber.Checked = True
        cbxOutHAWBHUCRHBL_Number.Checked = True
        cbxOutVesselFlight.Checked = True
        cbxTotal_Outer_Pack_Value.Checked = True
        cbxMessage_Reference.Checked = True


        ' Copies from the checkboxes rather than assigning True directly, so the object always
        ' ends up matching what the panel shows.
        With mobjReportSearch
            .DeclarationType = cbxDeclarationType.Checked
            .UserID = cbxUserID.Checked
            .UpdateIndicator = cbxUpdateIndicator.Checked
            .CertificateType = cbxCertificateType.Checked
            .PermitNumber = cbxPermitNumber.Checked
            .ImporterName = cbxImporter.Checked
            .InMAWBOUCROBLNumber = cbxInMAWBOUCROBL_Number.Checked
            .InHAWBHUCRHBLNumber = cbxInHAWBHUCRHBL_Number.Checked
            .InVesselFlightNumber = cbxInVesselFlight.Checked
            .ExporterName = cbxExporter.Checked
            .OutMAWBOUCROBLNumber = cbxOutMAWBOUCROBLNumber.Checked
            .OutHAWBHUCRHBLNumber = cbxOutHAWBHUCRHBL_Number.Checked
            .OutVesselFlightNumber = cbxOutVesselFlight.Checked
            .TotalOuterPackValue = cbxTotal_Outer_Pack_Value.Checked
            .MessageReference = cbxMessage_Reference.Checked
        End With

    End Sub
    ''' <summary>
    ''' Clears every box and then copies the states across, for the same reason as SelectAllColumns,
    ''' since no Click handler fires for changes made in code.
    ''' </summary>
    Public Sub DeSelectAllColumns()
        cbxDeclarationType.Checked = False
        cbxUserID.Checked = False
        cbxPermitNumber.Checked = False
        cbxCertificateType.Checked = False
        cbxUpdateIndicator.Checked = False
        cbxImporter.Checked = False
        cbxInMAWBOUCROBL_Number.Checked = False
        cbxInHAWBHUCRHBL_Number.Checked = False
        cbxInVesselFlight.Checked = False
        cbxExporter.Checked = False
        cbxOutMAWBOUCROBLNumber.Checked = False
        cbxOutHAWBHUCRHBL_Number.Checked = False
        cbxOutVesselFlight.Checked = False
        cbxTotal_Outer_Pack_Value.Checked = False
        cbxMessage_Reference.Checked = False

        With mobjReportSearch
            .DeclarationType = cbxDeclarationType.Checked
            .UserID = cbxUserID.Checked
            .UpdateIndicator = cbxUpdateIndicator.Checked
            .CertificateType = cbxCertificateType.Checked
            .PermitNumber = cbxPermitNumber.Checked
            .ImporterName = cbxImporter.Checked
            .InMAWBOUCROBLNumber = cbxInMAWBOUCROBL_Number.Checked
            .InHAWBHUCRHBLNumber = cbxInHAWBHUCRHBL_Number.Checked
            .InVesselFlightNumber = cbxInVesselFlight.Checked
            .ExporterName = cbxExporter.Checked
            .OutMAWBOUCROBLNumber = cbxOutMAWBOUCROBLNumber.Checked
            .OutHAWBHUCRHBLNumber = cbxOutHAWBHUCRHBL_Number.Checked
            .OutVesselFlightNumber = cbxOutVesselFlight.Checked
            .TotalOuterPackValue = cbxTotal_Outer_Pack_Value.Checked
            .MessageReference = cbxMessage_Reference.Checked
        End With
    End Sub
#End Region

#Region " Checkbox Handlers "
    ''' <summary>
    ''' A CheckBox toggles Checked before it raises Click, so Checked already holds the state the
    ''' user has just chosen and can be copied to the matching flag as it is.
    ''' </summary>
    Private Sub cbxDeclarationType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxDeclarationType.Click
        If cbxDeclarationType.Checked Then
            mobjReportSearch.DeclarationType = True
        Else
            mobjReportSearch.DeclarationType = False
        End If
    End Sub

    ''' <summary>
    ''' Follows the same pattern as the other handlers, and each one touches only its own flag, so
    ''' the order in which the boxes are clicked does not matter.
    ''' </summary>
    Private Sub cbxUserID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxUserID.Click
        If cbxUserID.Checked Then
            mobjReportSearch.UserID = True
        Else
            mobjReportSearch.UserID = False
        End If
    End Sub
    Private Sub cbxPermitNumber_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxPermitNumber.Click
        If cbxPermitNumber.Checked Then
            mobjReportSearch.PermitNumber = True
        Else
            mobjReportSearch.PermitNumber = False
        End If
    End Sub
    Private Sub cbxCertificateType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxCertificateType.Click
        If cbxCertificateType.Checked Then
            mobjReportSearch.CertificateType = True
        Else
            mobjReportSearch.CertificateType = False
        End If
    End Sub
    Private Sub cbxImporter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxImporter.Click
        If cbxImporter.Checked Then
            mobjReportSearch.ImporterName = True
        Else
            mobjReportSearch.ImporterName = False
        End If
    End Sub
    Private Sub cbxInMAWBOUCROBL_Number_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxInMAWBOUCROBL_Number.Click
        If cbxInMAWBOUCROBL_Number.Checked Then
            mobjReportSearch.InMAWBOUCROBLNumber = True
        Else
            mobjReportSearch.InMAWBOUCROBLNumber = False
        End If
    End Sub
    Private Sub cbxInHAWBHUCRHBL_Number_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxInHAWBHUCRHBL_Number.Click
        If cbxInHAWBHUCRHBL_Number.Checked Then
            mobjReportSearch.InHAWBHUCRHBLNumber = True
        Else
            mobjReportSearch.InHAWBHUCRHBLNumber = False
        End If
    End Sub
    ''' <summary>
    ''' Sets only UpdateIndicator. The other fourteen flags keep whatever Bind_Controls or an
    ''' earlier click gave them.
    ''' </summary>
    Private Sub cbxUpdateIndicator_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxUpdateIndicator.Click
        If cbxUpdateIndicator.Checked Then
            mobjReportSearch.UpdateIndicator = True
        Else
            mobjReportSearch.UpdateIndicator = False
        End If
    End Sub
    Private Sub cbxInVesselFlight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxInVesselFlight.Click
        If cbxInVesselFlight.Checked Then
            mobjReportSearch.InVesselFlightNumber = True
        Else
            mobjReportSearch.InVesselFlightNumber = False
        End If
    End Sub
    Private Sub cbxExporter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxExporter.Click
        If cbxExporter.Checked Then
            mobjReportSearch.ExporterName = True
        Else
            mobjReportSearch.ExporterName = False
        End If
    End Sub
    Private Sub cbxOutMAWBOUCROBLNumber_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxOutMAWBOUCROBLNumber.Click
        If cbxOutMAWBOUCROBLNumber.Checked Then
            mobjReportSearch.OutMAWBOUCROBLNumber = True
        Else
            mobjReportSearch.OutMAWBOUCROBLNumber = False
        End If
    End Sub
    Private Sub cbxOutHAWBHUCRHBL_Number_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxOutHAWBHUCRHBL_Number.Click
        If cbxOutHAWBHUCRHBL_Number.Checked Then
            mobjReportSearch.OutHAWBHUCRHBLNumber = True
        Else
            mobjReportSearch.OutHAWBHUCRHBLNumber = False
        End If
    End Sub
    ''' <summary>
    ''' Inbound and outbound columns are separate flags, so OutVesselFlightNumber changes
    ''' independently of InVesselFlightNumber.
    ''' </summary>
    Private Sub cbxOutVesselFlight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxOutVesselFlight.Click
        If cbxOutVesselFlight.Checked Then
            mobjReportSearch.OutVesselFlightNumber = True
        Else
            mobjReportSearch.OutVesselFlightNumber = False
        End If
    End Sub
    Private Sub cbxTotal_Outer_Pack_Value_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxTotal_Outer_Pack_Value.Click
        If cbxTotal_Outer_Pack_Value.Checked Then
            mobjReportSearch.TotalOuterPackValue = True
        Else
            mobjReportSearch.TotalOuterPackValue = False
        End If
    End Sub
    ''' <summary>
    ''' Like every checkbox handler, this writes only to the shared object and not to My.Settings,
    ''' so the saved list that LoadLastSavedColumns reads is unchanged by a click.
    ''' </summary>
    Private Sub cbxMessage_Reference_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxMessage_Reference.Click
        If cbxMessage_Reference.Checked Then
            mobjReportSearch.MessageReference = True
        Else
            mobjReportSearch.MessageReference = False
        End If
    End Sub
#End Region

End Class
