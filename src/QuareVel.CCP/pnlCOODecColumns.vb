''' <summary>
''' Keeps ten column checkboxes in step with the matching Boolean flags of a COODecColumns object,
''' which the panel holds by reference and shares with whoever supplies it. Bind_Controls first
''' loads the saved column list from application settings into that object, then copies its flags
''' onto the checkboxes. After that, each checkbox Click writes its one flag back, and
''' SelectAllColumns or DeSelectAllColumns set every box and flag together. The object must be
''' assigned, through the constructor or MyReportSearch, before Bind_Controls or any click runs,
''' because the handlers use it without a check.
''' </summary>
Public Class pnlCOODecColumns
    Private mstrXMLPath As String = CalnoRix.Utilities.CalnoRixRegReader.getXMLDirectory()
    Private WithEvents mobjReportSearch As COODecColumns
    Private mstrSelectedColumns As String
    ''' <summary>
    ''' Holds the trimmed column name of the settings entry being matched in LoadLastSavedColumns;
    ''' as a field it keeps the last name read after the loop ends.
    ''' </summary>
    Private SelectedColumnValue As String = ""

    Private mstrCurrentMessageType As String

    Public Sub New()
        MyBase.New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Only the reference is stored, so every later change made by this panel lands on the caller's
    ''' own object.
    ''' </summary>
    Public Sub New(ByRef objReportSearch As COODecColumns)
        MyBase.New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjReportSearch = objReportSearch
    End Sub

    ''' <summary>
    ''' Lets the owner supply or swap the object after construction; whatever is set here is what
    ''' Bind_Controls and all click handlers write to.
    ''' </summary>
    Property MyReportSearch() As COODecColumns
        Set(ByVal objReportSearch As COODecColumns)
            mobjReportSearch = objReportSearch

        End Set
        Get
            Return mobjReportSearch
        End Get
    End Property

    WriteOnly Property DisplayMessageType() As String
        Set(ByVal Value As String)
            mstrCurrentMessageType = Value
        End Set
    End Property

    ''' <summary>
    ''' Nothing is bound on Load, so the owner has to call Bind_Controls itself once the object is
    ''' in place.
    ''' </summary>
    Private Sub pnlColumns_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Saved settings must be loaded before the With block, or the boxes would show the object's
    ''' earlier values instead of the saved choice. Any exception is swallowed, so a failure partway
    ''' leaves the boxes set before it changed and the rest untouched.
    ''' </summary>
    Sub Bind_Controls()
        'Bind controls in to the object.
        Try

            'Control Binding
            LoadLastSavedColumns()
            
            ' All ten flags are copied, including those no saved entry touched; those keep
            ' whatever value the object already had.
            With mobjReportSearch
                cbxUserID.Checked = .UserID
                cbxDeclarationType.Checked = .DeclarationType
                cbxCertificateType.Checked = .CertificateType
                cbxPermitNumber.Checked = .PermitNumber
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
    ''' Each saved entry is a comma-separated string: field 1 is the column name, field 3 a Boolean,
    ''' field 4 an integer. For example, "a,Exporter,b,True,3" splits into five parts, trims to
    ''' "Exporter" and sets ExporterName to True.
    ''' </summary>
    Private Sub LoadLastSavedColumns()
        'Load the Last Selected Columns
        Dim MySavedColumns As System.Collections.Specialized.StringCollection
        Dim MySavedColumnArray As String()
        Dim Counter As Integer
        Dim blnResult As Boolean
        Dim strArray As String() 'this will contian the column name and the result an array
        Dim intOrderColumn As Integer 'this will contian the column value
        Try
            ' With no saved setting, the object is left as it was and TotalSelectedColumnsCount is
            ' not changed.
            If Not My.Settings.COODataGridViewFormColumnName Is Nothing Then
                MySavedColumns = My.Settings.COODataGridViewFormColumnName
                ' An empty collection gives a zero-length array, so the loop is skipped and the
                ' count below becomes 0.
                ReDim MySavedColumnArray(MySavedColumns.Count - 1)
                MySavedColumns.CopyTo(MySavedColumnArray, 0)
                ' Whole strings are sorted, so entries are handled in order of their leading text.
                ' If two entries name the same column, the one sorting last decides the flag.
                Array.Sort(MySavedColumnArray)
                ' Counts every saved entry, including any whose name matches none of the cases
                ' below.
                mobjReportSearch.TotalSelectedColumnsCount = MySavedColumns.Count

                For Counter = 0 To MySavedColumnArray.Length - 1
                    strArray = MySavedColumnArray(Counter).Split(","c)
                    ' An entry with fewer than five fields, or a non-numeric fifth field, throws
                    ' here. The catch then ends the whole loop, keeping only the entries applied
                    ' before it.
                    intOrderColumn = Integer.Parse(strArray(4))
                    SelectedColumnValue = Trim(strArray(1).ToString())
                    ' Boolean.Parse accepts only "True" or "False", ignoring case and surrounding
                    ' spaces; any other text also ends the loop through the catch.
                    blnResult = Boolean.Parse(strArray(3))
                    ' Names that match no case are skipped without error, so unknown columns leave
                    ' the object unchanged.
                    Select Case SelectedColumnValue
                        Case "Declaration_Type"
                            mobjReportSearch.DeclarationType = blnResult
                        Case "User_ID"
                            mobjReportSearch.UserID = blnResult
                        Case "Certificate_Type"
                            mobjReportSearch.CertificateType = blnResult
                        Case "Permit_Number"
                            mobjReportSearch.PermitNumber = blnResult
                        Case "Exporter"
                            mobjReportSearch.ExporterName = blnResult
                        Case "OutMAWBOUCROBL_Number"
                            mobjReportSearch.OutMAWBOUCROBLNumber = blnResult
                        Case "OutHAWBHUCRHBL_Number"
                            mobjReportSearch.OutHAWBHUCRHBLNumber = blnResult
                        Case "OutVesselFlight"
                            mobjReportSearch.OutVesselFlightNumber = blnResult
                        Case "Total_Outer_Pack_Value"
                            mobjReportSearch.TotalOuterPackValue = blnResult
                        Case "Message_Reference"
                            mobjReportSearch.MessageReference = blnResult
                    End Select
                Next
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Setting Checked from code does not raise Click, so the handlers below do not run here. That
    ''' is why the object is updated explicitly afterwards, copying from the boxes so both end up
    ''' identical.
    ''' </summary>
    Sub SelectAllColumns()
        'Sets all the Columns Visible properties to True
        cbxDeclarationType.Checked = True
        cbxUserID.Checked = True
        cbxPermitNumber.Checked = True
        cbxCertificateType.Checked = True
        cbxExporter.Checked = True
        cbxOutMAWBOUCROBLNumber.Checked = True
        cbxOutHAWBHUCRHBL_Number.Checked = True
        cbxOutVesselFlight.Checked = True
        cbxTotal_Outer_Pack_Value.Checked = True
        cbxMessage_Reference.Checked = True

        With mobjReportSearch
            .DeclarationType = cbxDeclarationType.Checked
            .UserID = cbxUserID.Checked
            .CertificateType = cbxCertificateType.Checked
            .PermitNumber = cbxPermitNumber.Checked
            .ExporterName = cbxExporter.Checked
            .OutMAWBOUCROBLNumber = cbxOutMAWBOUCROBLNumber.Checked
            .OutHAWBHUCRHBLNumber = cbxOutHAWBHUCRHBL_Number.Checked
            .OutVesselFlightNumber = cbxOutVesselFlight.Checked
            .TotalOuterPackValue = cbxTotal_Outer_Pack_Value.Checked
            .MessageReference = cbxMessage_Reference.Checked
        End With

    End Sub

    ''' <summary>
    ''' Mirrors SelectAllColumns with False. Because Click is not raised, the explicit copy into the
    ''' object is again what keeps the flags cleared.
    ''' </summary>
    Sub DeSelectAllColumns()
        'Sets all the Columns Visible properties to False
        cbxDeclarationType.Checked = False
        cbxUserID.Checked = False
        cbxPermitNumber.Checked = False
        cbxCertificateType.Checked = False
        cbxExporter.Checked = False
        cbxOutMAWBOUCROBLNumber.Checked = False
        cbxOutHAWBHUCRHBL_Number.Checked = False
        cbxOutVesselFlight.Checked = False
        cbxTotal_Outer_Pack_Value.Checked = False
        cbxMessage_Reference.Checked = False

        With mobjReportSearch
            .DeclarationType = cbxDeclarationType.Checked
            .UserID = cbxUserID.Checked
            .CertificateType = cbxCertificateType.Checked
            .PermitNumber = cbxPermitNumber.Checked
            .ExporterName = cbxExporter.Checked
            .OutMAWBOUCROBLNumber = cbxOutMAWBOUCROBLNumber.Checked
            .OutHAWBHUCRHBLNumber = cbxOutHAWBHUCRHBL_Number.Checked
            .OutVesselFlightNumber = cbxOutVesselFlight.Checked
            .TotalOuterPackValue = cbxTotal_Outer_Pack_Value.Checked
            .MessageReference = cbxMessage_Reference.Checked
        End With
    End Sub

    ''' <summary>
    ''' On a user click the checkbox has already toggled Checked before Click fires, so each handler
    ''' copies the new state into just its own flag and leaves the other nine alone.
    ''' </summary>
    Private Sub cbxDeclarationType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxDeclarationType.Click
        If cbxDeclarationType.Checked = True Then
            mobjReportSearch.DeclarationType = True
        Else
            mobjReportSearch.DeclarationType = False
        End If
    End Sub

    Private Sub cbxUserID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxUserID.Click
        If cbxUserID.Checked = True Then
            mobjReportSearch.UserID = True
        Else
            mobjReportSearch.UserID = False
        End If
    End Sub

    Private Sub cbxPermitNumber_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxPermitNumber.Click
        If cbxPermitNumber.Checked = True Then
            mobjReportSearch.PermitNumber = True
        Else
            mobjReportSearch.PermitNumber = False
        End If
    End Sub

    Private Sub cbxCertificateType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxCertificateType.Click
        If cbxCertificateType.Checked = True Then
            mobjReportSearch.CertificateType = True
        Else
            mobjReportSearch.CertificateType = False
        End If
    End Sub

    ''' <summary>
    ''' The Exporter box drives the ExporterName property, the same pairing used in Bind_Controls
    ''' and for the saved name "Exporter".
    ''' </summary>
    Private Sub cbxExporter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxExporter.Click
        If cbxExporter.Checked = True Then
            mobjReportSearch.ExporterName = True
        Else
            mobjReportSearch.ExporterName = False
        End If
    End Sub

    Private Sub cbxOutMAWBOUCROBLNumber_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxOutMAWBOUCROBLNumber.Click
        If cbxOutMAWBOUCROBLNumber.Checked = True Then
            mobjReportSearch.OutMAWBOUCROBLNumber = True
        Else
            mobjReportSearch.OutMAWBOUCROBLNumber = False
        End If
    End Sub

    Private Sub cbxOutHAWBHUCRHBL_Number_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxOutHAWBHUCRHBL_Number.Click
        If cbxOutHAWBHUCRHBL_Number.Checked = True Then
            mobjReportSearch.OutHAWBHUCRHBLNumber = True
        Else
            mobjReportSearch.OutHAWBHUCRHBLNumber = False
        End If
    End Sub

    ''' <summary>
    ''' The OutVesselFlight box maps to OutVesselFlightNumber, matching the saved column name
    ''' "OutVesselFlight" handled in LoadLastSavedColumns.
    ''' </summary>
    Private Sub cbxOutVesselFlight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxOutVesselFlight.Click
        If cbxOutVesselFlight.Checked = True Then
            mobjReportSearch.OutVesselFlightNumber = True
        Else
            mobjReportSearch.OutVesselFlightNumber = False
        End If
    End Sub

    Private Sub cbxTotal_Outer_Pack_Value_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxTotal_Outer_Pack_Value.Click
        If cbxTotal_Outer_Pack_Value.Checked = True Then
            mobjReportSearch.TotalOuterPackValue = True
        Else
            mobjReportSearch.TotalOuterPackValue = False
        End If
    End Sub

    ''' <summary>
    ''' Like the other handlers, this one writes only when the user clicks. Programmatic changes to
    ''' this box from SelectAllColumns or DeSelectAllColumns do not reach here.
    ''' </summary>
    Private Sub cbxMessage_Reference_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxMessage_Reference.Click
        If cbxMessage_Reference.Checked = True Then
            mobjReportSearch.MessageReference = True
        Else
            mobjReportSearch.MessageReference = False
        End If
    End Sub

End Class
