' A user control of check boxes for choosing which of ten columns are shown, kept in step with a
' COODCIColumns object whose Boolean flags carry the choice. The caller supplies that object
' through the second constructor or MyReportSearch, then calls Bind_Controls. Bind_Controls first
' lays the choices saved in My.Settings over the object's flags, then copies the flags into the
' boxes. From then on, each box's Click handler, SelectAllColumns and DeSelectAllColumns write box
' state back into the same object, so the object, not the control, holds the current selection.
Option Strict Off
Option Explicit On
Public Class pnlColumns
    Inherits System.Windows.Forms.UserControl
    Private mstrXMLPath As String = CalnoRix.Utilities.CalnoRixRegReader.getXMLDirectory

    ''' <summary>
    ''' Every method and handler below reads or writes this object without checking for Nothing, so
    ''' it must be set before Bind_Controls runs or any box is clicked.
    ''' </summary>
    Private WithEvents mobjReportSearch As COODCIColumns

    ''' <summary>
    ''' Returned, trimmed, by ChangeToSQLColumnName.
    ''' </summary>
    Private mstrSelectedColumns As String
    Dim Dt As DataTable
    ''' <summary>
    ''' Kept at class level, so after LoadLastSavedColumns it still holds the trimmed column name of
    ''' the last settings entry parsed.
    ''' </summary>
    Dim SelectedColumnValue As String = ""
    Dim CurrentSelectedTreeNode As String = ""

    ''' <summary>
    ''' Set through DisplayMessageType, which has no getter.
    ''' </summary>
    Private mstrCurrentMessageType As String

    Public Sub New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' For the parameterless constructor, MyReportSearch must be assigned before Bind_Controls is
    ''' called.
    ''' </summary>
    Public Sub New(ByRef objReportSearch As COODCIColumns)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        mobjReportSearch = objReportSearch
    End Sub

#Region "Properties"
    Public Property MyReportSearch() As COODCIColumns
        Get
            Return mobjReportSearch
        End Get
        Set(ByVal Value As COODCIColumns)
            mobjReportSearch = Value
        End Set
    End Property



    Public WriteOnly Property DisplayMessageType() As String
        Set(ByVal Value As String)
            mstrCurrentMessageType = Value
        End Set
    End Property

#End Region

    Private Sub pnlColumns_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub


    ''' <summary>
    ''' The order matters: saved settings are applied to the object first, so the boxes show the
    ''' saved choice wherever an entry exists and the object's own flag elsewhere. Setting Checked
    ''' in code does not raise Click, so these assignments do not feed back through the Click
    ''' handlers.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            Call LoadLastSavedColumns()
            With mobjReportSearch
                cbxDeclarationType.Checked = .DeclarationType
                cbxUserID.Checked = .UserId
                CbxCertificateType.Checked = .CertificateType
                cbxPermitNumber.Checked = .PermitNumber
                cbxExporter.Checked = .ExporterName
                cbxOutMAWBOUCROBLNumber.Checked = .OutMAWBOUCROBLNumber
                cbxOutHAWBHUCRHBL_Number.Checked = .OutHAWBHUCRHBLNumber
                cbxOutVesselFlight.Checked = .OutVesselFlightNumber
                cbxTotal_Outer_Pack_Value.Checked = .TotalOuterPackValue
                cbxMessage_Reference.Checked = .MessageReference
            End With

        Catch tmpex As Exception
            ' Passes any failure, such as a Nothing mobjReportSearch, on to the caller.
            Throw tmpex
        End Try
    End Sub

''' <summary>
''' Each settings entry is a comma-separated string in which field 1 is the column name, field 3 a
''' Boolean and field 4 an integer. For example, an entry "a,Exporter,b,True,120" sets ExporterName
''' to True. Names not listed in the Select Case are skipped.
''' </summary>
Private Sub LoadLastSavedColumns()

    ' The empty Catch means a bad entry stops the loop without error. Entries with fewer than five
    ' fields, a width that is not an integer, or field 3 not "True" or "False" all end it there,
    ' and entries applied before it stay applied.
    Try
        If Not My.Settings.DataGridViewFormColumnName Is Nothing Then
            Dim coll As Specialized.StringCollection = My.Settings.DataGridViewFormColumnName

            ' An empty collection gives an upper bound of -1, so the array has no elements and the
            ' loop does not run.
            Dim arrColumns(coll.Count - 1) As String
            coll.CopyTo(arrColumns, 0)
            ' Entries are applied in sorted string order. If two entries name the same column, the
            ' one that sorts later decides its flag.
            Array.Sort(arrColumns)
            Dim i As Integer
            Dim Row() As String
            Dim ColumnWidth As Integer
            Dim Selected As Boolean
            For i = 0 To arrColumns.Length - 1 'sorted collection
                Dim sz As String = arrColumns(i)
                ' With Option Strict Off, the one-character string "," is converted to the Char
                ' separator.
                Row = sz.Split(",")
                ' Parsed before the name and flag are read, so a bad width rejects the entry even
                ' though only fields 1 and 3 affect the flags.
                ColumnWidth = Integer.Parse(Row(4))
                ' Trim lets names padded with spaces, such as " Exporter", still match the cases
                ' below.
                SelectedColumnValue = Trim(Row(1).ToString)
                Selected = Boolean.Parse(Row(3))
                Select Case SelectedColumnValue

                    Case "Declaration_Type"
                        mobjReportSearch.DeclarationType = Selected

                    Case "User_ID"
                        mobjReportSearch.UserId = Selected

                    Case "Certificate_Type"
                        mobjReportSearch.CertificateType = Selected

                    Case "Permit_Number"
                        mobjReportSearch.PermitNumber = Selected

                    Case "Exporter"
                        mobjReportSearch.ExporterName = Selected

                    Case "OutMAWBOUCROBL_Number"
                        mobjReportSearch.OutMAWBOUCROBLNumber = Selected

                    Case "OutHAWBHUCRHBL_Number"
                        mobjReportSearch.OutHAWBHUCRHBLNumber = Selected

                    Case "OutVesselFlight"
                        mobjReportSearch.OutVesselFlightNumber = Selected

                    Case "Total_Outer_Pack_Value"
                        mobjReportSearch.TotalOuterPackValue = Selected


                    Case "Message_Reference"
                        mobjReportSearch.MessageReference = Selected

                End Select
            Next
        End If

    Catch ex As Exception

    End Try
End Sub

    ''' <summary>
    ''' Sets every box, then copies every box into the object. The copy is needed because setting
    ''' Checked in code does not raise the Click handlers that would otherwise update the object.
    ''' </summary>
    Public Sub SelectAllColumns()

        Me.cbxDeclarationType.Checked = True
        Me.cbxUserID.Checked = True
        Me.CbxCertificateType.Checked = True
        Me.cbxPermitNumber.Checked = True
        Me.cbxExporter.Checked = True
        Me.cbxOutMAWBOUCROBLNumber.Checked = True
        Me.cbxOutHAWBHUCRHBL_Number.Checked = True
        Me.cbxOutVesselFlight.Checked = True
        Me.cbxTotal_Outer_Pack_Value.Checked = True
        Me.cbxMessage_Reference.Checked = True


        ' Reading the boxes back rather than assigning True keeps the object equal to what the
        ' user sees.
        With mobjReportSearch
            .DeclarationType = Me.cbxDeclarationType.Checked
            .UserID = Me.cbxUserID.Checked
            .CertificateType = Me.CbxCertificateType.Checked
            .PermitNumber = Me.cbxPermitNumber.Checked
            .ExporterName = Me.cbxExporter.Checked
            .OutMAWBOUCROBLNumber = Me.cbxOutMAWBOUCROBLNumber.Checked
            .OutHAWBHUCRHBLNumber = Me.cbxOutHAWBHUCRHBL_Number.Checked
            .OutVesselFlightNumber = Me.cbxOutVesselFlight.Checked
            .TotalOuterPackValue = Me.cbxTotal_Outer_Pack_Value.Checked
            .MessageReference = Me.cbxMessage_Reference.Checked

        End With
    End Sub

    ''' <summary>
    ''' Mirrors SelectAllColumns with False. The explicit copy to the object is needed for the same
    ''' reason.
    ''' </summary>
    Public Sub DeSelectAllColumns()

        Me.cbxDeclarationType.Checked = False
        Me.cbxUserID.Checked = False
        Me.CbxCertificateType.Checked = False
        Me.cbxPermitNumber.Checked = False
        Me.cbxExporter.Checked = False
        Me.cbxOutMAWBOUCROBLNumber.Checked = False
        Me.cbxOutHAWBHUCRHBL_Number.Checked = False
        Me.cbxOutVesselFlight.Checked = False
        Me.cbxTotal_Outer_Pack_Value.Checked = False
        Me.cbxMessage_Reference.Checked = False


        With mobjReportSearch
            .DeclarationType = Me.cbxDeclarationType.Checked
            .UserID = Me.cbxUserID.Checked
            .CertificateType = Me.CbxCertificateType.Checked
            .PermitNumber = Me.cbxPermitNumber.Checked
            .ExporterName = Me.cbxExporter.Checked
            .OutMAWBOUCROBLNumber = Me.cbxOutMAWBOUCROBLNumber.Checked
            .OutHAWBHUCRHBLNumber = Me.cbxOutHAWBHUCRHBL_Number.Checked
            .OutVesselFlightNumber = Me.cbxOutVesselFlight.Checked
            .TotalOuterPackValue = Me.cbxTotal_Outer_Pack_Value.Checked
            .MessageReference = Me.cbxMessage_Reference.Checked

        End With
    End Sub


    ''' <summary>
    ''' Click is raised after the box has toggled its own Checked state, whether by mouse or by the
    ''' space key. So Checked already holds the new value, and the flag ends up equal to it. The
    ''' other handlers below follow the same pattern, each for its own flag.
    ''' </summary>
    Private Sub cbxDeclarationType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxDeclarationType.Click
        If Me.cbxDeclarationType.Checked = True Then
            mobjReportSearch.DeclarationType = True
        Else
            mobjReportSearch.DeclarationType = False
        End If
    End Sub

    Private Sub cbxUserID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxUserID.Click
        If Me.cbxUserID.Checked = True Then
            mobjReportSearch.UserID = True
        Else
            mobjReportSearch.UserID = False
        End If
    End Sub

    Private Sub CbxCertificateType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CbxCertificateType.Click
        If Me.CbxCertificateType.Checked = True Then
            mobjReportSearch.CertificateType = True
        Else
            mobjReportSearch.CertificateType = False
        End If
    End Sub


    Private Sub cbxPermitNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxPermitNumber.Click
        If Me.cbxPermitNumber.Checked = True Then
            mobjReportSearch.PermitNumber = True
        Else
            mobjReportSearch.PermitNumber = False
        End If
    End Sub

    Private Sub cbxExporter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxExporter.Click
        If Me.cbxExporter.Checked = True Then
            mobjReportSearch.ExporterName = True
        Else
            mobjReportSearch.ExporterName = False
        End If
    End Sub


    Private Sub cbxOutMAWBOUCROBLNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxOutMAWBOUCROBLNumber.Click
        If Me.cbxOutMAWBOUCROBLNumber.Checked = True Then
            mobjReportSearch.OutMAWBOUCROBLNumber = True
        Else
            mobjReportSearch.OutMAWBOUCROBLNumber = False
        End If
    End Sub

    Private Sub cbxOutHAWBHUCRHBL_Number_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxOutHAWBHUCRHBL_Number.Click
        If Me.cbxOutHAWBHUCRHBL_Number.Checked = True Then
            mobjReportSearch.OutHAWBHUCRHBLNumber = True
        Else
            mobjReportSearch.OutHAWBHUCRHBLNumber = False
        End If
    End Sub


    Private Sub cbxOutVesselFlight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxOutVesselFlight.Click
        If Me.cbxOutVesselFlight.Checked = True Then
            mobjReportSearch.OutVesselFlightNumber = True
        Else
            mobjReportSearch.OutVesselFlightNumber = False
        End If
    End Sub


    Private Sub cbxTotal_Outer_Pack_Value_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxTotal_Outer_Pack_Value.Click
        If Me.cbxTotal_Outer_Pack_Value.Checked = True Then
            mobjReportSearch.TotalOuterPackValue = True
        Else
            mobjReportSearch.TotalOuterPackValue = False
        End If
    End Sub

    Private Sub cbxMessage_Reference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxMessage_Reference.Click
        If Me.cbxMessage_Reference.Checked = True Then
            mobjReportSearch.MessageReference = True
        Else
            mobjReportSearch.MessageReference = False
        End If
    End Sub

    Private Sub Load_List_Choices()

    End Sub
    ''' <summary>
    ''' Turns on the flag for the given column name after trimming it, and never turns a flag off.
    ''' "User_ID", "Permit_Number" and any name not listed change nothing, and Trim turns a Nothing
    ''' argument into an empty string that matches no case. The return value does not depend on the
    ''' argument. For example, "  Exporter " sets ExporterName to True and returns
    ''' Trim(mstrSelectedColumns).
    ''' </summary>
    Public Function ChangeToSQLColumnName(ByVal SQLColumnName As String) As String

        Select Case Trim(SQLColumnName)
            Case "Declaration_Type"
                mobjReportSearch.DeclarationType = True
            Case "Certificate_Type"
                mobjReportSearch.CertificateType = True
            Case "Exporter"
                mobjReportSearch.ExporterName = True
            Case "OutMAWBOUCROBL_Number"
                mobjReportSearch.OutMAWBOUCROBLNumber = True
            Case "OutHAWBHUCRHBL_Number"
                mobjReportSearch.OutHAWBHUCRHBLNumber = True
            Case "OutVesselFlight"
                mobjReportSearch.OutVesselFlightNumber = True
            Case "Total_Outer_Pack_Value"
                mobjReportSearch.TotalOuterPackValue = True
            ' Matched but left empty, so this name changes no flag.
            Case "Message_Status"

            Case "Message_Reference"
                mobjReportSearch.MessageReference = True
        End Select

        ' Trim returns an empty string when mstrSelectedColumns is Nothing, so the caller never
        ' receives Nothing.
        Return Trim(mstrSelectedColumns)

    End Function

End Class
