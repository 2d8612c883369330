' Shows checkboxes that mirror the Boolean column flags of a shared IPTDecColumns object, so a
' user can choose which declaration columns are shown. Bind_Controls first reads the saved column
' list from My.Settings into that object's flags, then copies the flags onto the checkboxes. After
' that, the select-all and deselect-all methods and each checkbox Click handler write the checkbox
' state back to the object. The object must be supplied through the second constructor or
' MyReportSearch before any of these methods run or a checkbox is clicked.
Imports CalnoRix.Utilities

Public Class pnlIPTDecColumns

    ''' <summary>
    ''' Read once per panel instance, when the instance is constructed.
    ''' </summary>
    Dim mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory()
    ''' <summary>
    ''' The one object every method reads from and writes to. WithEvents fields must hold a class or
    ''' interface type, so callers that keep their own reference see each flag change made here.
    ''' </summary>
    Private WithEvents mobjReportSearch As IPTDecColumns
    Dim mstrSelectedColumns As String
    ''' <summary>
    ''' A field rather than a local, so it keeps the last column name parsed by
    ''' IPTLoadLastSavedColumns between calls.
    ''' </summary>
    Dim SelectedColumnValue As String = ""
    Dim mstrCurrentMessageType As String

    ''' <summary>
    ''' Leaves mobjReportSearch as Nothing; set MyReportSearch before calling Bind_Controls or the
    ''' select methods.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Stores the caller's object, so flag changes made by this panel are shared with the caller.
    ''' </summary>
    Public Sub New(ByRef objReportSearch As IPTDecColumns)
        InitializeComponent()
        mobjReportSearch = objReportSearch
    End Sub

#Region "Properties"
    ''' <summary>
    ''' Replacing the object here does not refresh the checkboxes; call Bind_Controls again to show
    ''' the new object's flags.
    ''' </summary>
    Public Property MyReportSearch() As IPTDecColumns
        Get
            MyReportSearch = mobjReportSearch
        End Get
        Set(ByVal Value As IPTDecColumns)
            mobjReportSearch = Value
        End Set
    End Property

    ''' <summary>
    ''' Only stores the value; there is no getter.
    ''' </summary>
    Public WriteOnly Property DisplayMessageType() As String
        Set(ByVal Value As String)
            mstrCurrentMessageType = Value
        End Set
    End Property
#End Region


    ''' <summary>
    ''' Any exception, including one caused by a missing mobjReportSearch, is swallowed, so the
    ''' checkboxes are then simply left as they were.
    ''' </summary>
    Public Sub Bind_Controls()

        Try
            ' Must run before the With block so the checkboxes show the saved flags. Flags with no
            ' saved entry keep whatever value the object already had.
            Call IPTLoadLastSavedColumns()

            With mobjReportSearch
                Me.cbxUserID.Checked = .UserID
                Me.cbxDeclarationType.Checked = .DeclarationType
                Me.cbxUpdateIndicator.Checked = .UpdateIndicator
                Me.cbxSupplierManufacturerName.Checked = .SupplierManufacturerName
                Me.cbxPermitNumber.Checked = .PermitNumber
                Me.cbxImporter.Checked = .ImporterName
                Me.cbxInMAWBOUCROBL_Number.Checked = .InMAWBOUCROBLNumber
                Me.cbxInHAWBHUCRHBL_Number.Checked = .InHAWBHUCRHBLNumber
                Me.cbxInVesselFlight.Checked = .InVesselFlightNumber
                Me.cbxTotal_Outer_Pack_Value.Checked = .TotalOuterPackValue
                Me.cbxMessage_Reference.Checked = .MessageReference
            End With

        Catch exp As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Each saved entry is a comma-separated line. Field 1 is the column name, field 3 its
    ''' visibility and field 4 an integer column index, so "a, Permit_Number, b, True, 3" sets
    ''' PermitNumber to True.
    ''' </summary>
    Private Sub IPTLoadLastSavedColumns()

        Dim arrStr() As String
        Dim strArray() As String
        Dim strSelectedColumns As System.Collections.Specialized.StringCollection
        Dim iCtr As Integer
        Dim intColNdx As Integer
        Dim bolColVisible As Boolean


        Try

            ' A settings value of Nothing leaves every flag and TotalSelectedColumnsCount
            ' untouched.
            If My.Settings.IPTDataGridViewFormColumnName IsNot Nothing Then

                strSelectedColumns = My.Settings.IPTDataGridViewFormColumnName
                ' For an empty collection, ReDim with -1 makes a zero-length array and the loop
                ' below never runs.
                ReDim arrStr(strSelectedColumns.Count - 1)
                strSelectedColumns.CopyTo(arrStr, 0)

                ' After sorting, if a column name appears twice, the entry that sorts later is
                ' applied last and wins.
                Array.Sort(arrStr)

                ' Counts every saved entry, whether visible or not and whether or not its name
                ' matches a case below.
                mobjReportSearch.TotalSelectedColumnsCount = strSelectedColumns.Count

                For iCtr = 0 To arrStr.Length - 1
                    strArray = arrStr(iCtr).Split(CChar(","))

                    ' An entry with fewer than five fields, a non-integer index or a non-Boolean
                    ' visibility throws here. The outer Catch then ends the whole loop, so entries
                    ' before it stay applied and the rest are skipped.
                    intColNdx = Integer.Parse(strArray(4))
                    SelectedColumnValue = Trim(strArray(1).ToString)
                    bolColVisible = Boolean.Parse(strArray(3))

                    ' Names that match no case are ignored; the comparison is case-sensitive after
                    ' Trim.
                    Select Case SelectedColumnValue
                        Case "Declaration_Type"
                            Me.mobjReportSearch.DeclarationType = bolColVisible
                        Case "User_ID"
                            Me.mobjReportSearch.UserID = bolColVisible
                        Case "Update_Indicator"
                            Me.mobjReportSearch.UpdateIndicator = bolColVisible
                        Case "Supplier_Manufacturer_Name"
                            Me.mobjReportSearch.SupplierManufacturerName = bolColVisible
                        Case "Permit_Number"
                            Me.mobjReportSearch.PermitNumber = bolColVisible
                        Case "Importer"
                            Me.mobjReportSearch.ImporterName = bolColVisible
                        Case "InMAWBOUCROBL_Number"
                            Me.mobjReportSearch.InMAWBOUCROBLNumber = bolColVisible
                        Case "InHAWBHUCRHBL_Number"
                            Me.mobjReportSearch.InHAWBHUCRHBLNumber = bolColVisible
                        Case "InVesselFlight"
                            Me.mobjReportSearch.InVesselFlightNumber = bolColVisible
                        Case "Total_Outer_Pack_Value"
                            Me.mobjReportSearch.TotalOuterPackValue = bolColVisible
                        Case "Message_Reference"
                            Me.mobjReportSearch.MessageReference = bolColVisible
                    End Select
                Next
            End If

        Catch exp As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Setting Checked from code does not raise the checkboxes' Click events, so the flags are
    ''' copied to the object explicitly afterwards.
    ''' </summary>
    Public Sub SelectAllColumns()
        'Select all the columns
        Me.cbxDeclarationType.Checked = True
        Me.cbxUserID.Checked = True
        Me.cbxPermitNumber.Checked = True
        Me.cbxUpdateIndicator.Checked = True
        Me.cbxSupplierManufacturerName.Checked = True
        Me.cbxImporter.Checked = True
        Me.cbxInMAWBOUCROBL_Number.Checked = True
        Me.cbxInHAWBHUCRHBL_Number.Checked = True
        Me.cbxInVesselFlight.Checked = True
        Me.cbxTotal_Outer_Pack_Value.Checked = True
        Me.cbxMessage_Reference.Checked = True

        ' Copies from the checkboxes rather than writing True directly, so the object always
        ' matches what is shown.
        With mobjReportSearch
            .DeclarationType = Me.cbxDeclarationType.Checked
            .UserID = Me.cbxUserID.Checked
            .UpdateIndicator = Me.cbxUpdateIndicator.Checked
            .SupplierManufacturerName = Me.cbxSupplierManufacturerName.Checked
            .PermitNumber = Me.cbxPermitNumber.Checked
            .ImporterName = Me.cbxImporter.Checked
            .InMAWBOUCROBLNumber = Me.cbxInMAWBOUCROBL_Number.Checked
            .InHAWBHUCRHBLNumber = Me.cbxInHAWBHUCRHBL_Number.Checked
            .InVesselFlightNumber = Me.cbxInVesselFlight.Checked
            .TotalOuterPackValue = Me.cbxTotal_Outer_Pack_Value.Checked
            .MessageReference = Me.cbxMessage_Reference.Checked
        End With

    End Sub

    ''' <summary>
    ''' Mirrors SelectAllColumns with False, again pushing the values to the object itself, because
    ''' no Click handler fires.
    ''' </summary>
    Public Sub DeSelectAllColumns()
        'De-Select all the columns
        Me.cbxDeclarationType.Checked = False
        Me.cbxUserID.Checked = False
        Me.cbxPermitNumber.Checked = False
        Me.cbxUpdateIndicator.Checked = False
        Me.cbxSupplierManufacturerName.Checked = False
        Me.cbxImporter.Checked = False
        Me.cbxInMAWBOUCROBL_Number.Checked = False
        Me.cbxInHAWBHUCRHBL_Number.Checked = False
        Me.cbxInVesselFlight.Checked = False
        Me.cbxTotal_Outer_Pack_Value.Checked = False
        Me.cbxMessage_Reference.Checked = False

        With mobjReportSearch
            .DeclarationType = Me.cbxDeclarationType.Checked
            .UserID = Me.cbxUserID.Checked
            .UpdateIndicator = Me.cbxUpdateIndicator.Checked
            .SupplierManufacturerName = Me.cbxSupplierManufacturerName.Checked
            .PermitNumber = Me.cbxPermitNumber.Checked
            .ImporterName = Me.cbxImporter.Checked
            .InMAWBOUCROBLNumber = Me.cbxInMAWBOUCROBL_Number.Checked
            .InHAWBHUCRHBLNumber = Me.cbxInHAWBHUCRHBL_Number.Checked
            .InVesselFlightNumber = Me.cbxInVesselFlight.Checked
            .TotalOuterPackValue = Me.cbxTotal_Outer_Pack_Value.Checked
            .MessageReference = Me.cbxMessage_Reference.Checked
        End With

    End Sub

    ''' <summary>
    ''' With the default AutoCheck, a CheckBox toggles Checked before raising Click, so Checked
    ''' already holds the new state here. Each handler below follows this pattern for one flag.
    ''' </summary>
    Private Sub cbxDeclarationType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxDeclarationType.Click
        If cbxDeclarationType.Checked = True Then
            Me.mobjReportSearch.DeclarationType = True
        Else
            Me.mobjReportSearch.DeclarationType = False
        End If
    End Sub

    ''' <summary>
    ''' Only user clicks reach this; changes made from code are copied to the object by the other
    ''' methods.
    ''' </summary>
    Private Sub cbxUserID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxUserID.Click
        If cbxUserID.Checked = True Then
            Me.mobjReportSearch.UserID = True
        Else
            Me.mobjReportSearch.UserID = False
        End If
    End Sub

    Private Sub cbxPermitNumber_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxPermitNumber.Click
        If cbxPermitNumber.Checked = True Then
            Me.mobjReportSearch.PermitNumber = True
        Else
            Me.mobjReportSearch.PermitNumber = False
        End If
    End Sub

    Private Sub cbxSupplierManufacturerName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxSupplierManufacturerName.Click
        If cbxSupplierManufacturerName.Checked = True Then
            Me.mobjReportSearch.SupplierManufacturerName = True
        Else
            Me.mobjReportSearch.SupplierManufacturerName = False
        End If
    End Sub

    ''' <summary>
    ''' The Importer checkbox drives the ImporterName flag, matching the "Importer" name in the
    ''' saved settings.
    ''' </summary>
    Private Sub cbxImporter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxImporter.Click
        If cbxImporter.Checked = True Then
            Me.mobjReportSearch.ImporterName = True
        Else
            Me.mobjReportSearch.ImporterName = False
        End If
    End Sub

    Private Sub cbxInMAWBOUCROBL_Number_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxInMAWBOUCROBL_Number.Click
        If cbxInMAWBOUCROBL_Number.Checked = True Then
            Me.mobjReportSearch.InMAWBOUCROBLNumber = True
        Else
            Me.mobjReportSearch.InMAWBOUCROBLNumber = False
        End If
    End Sub

    Private Sub cbxInHAWBHUCRHBL_Number_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxInHAWBHUCRHBL_Number.Click
        If cbxInHAWBHUCRHBL_Number.Checked = True Then
            Me.mobjReportSearch.InHAWBHUCRHBLNumber = True
        Else
            Me.mobjReportSearch.InHAWBHUCRHBLNumber = False
        End If
    End Sub

    Private Sub cbxUpdateIndicator_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxUpdateIndicator.Click
        If cbxUpdateIndicator.Checked = True Then
            Me.mobjReportSearch.UpdateIndicator = True
        Else
            Me.mobjReportSearch.UpdateIndicator = False
        End If
    End Sub

    ''' <summary>
    ''' The InVesselFlight checkbox maps to InVesselFlightNumber, matching the "InVesselFlight"
    ''' settings name.
    ''' </summary>
    Private Sub cbxInVesselFlight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxInVesselFlight.Click
        If cbxInVesselFlight.Checked = True Then
            Me.mobjReportSearch.InVesselFlightNumber = True
        Else
            Me.mobjReportSearch.InVesselFlightNumber = False
        End If
    End Sub

    Private Sub cbxTotal_Outer_Pack_Value_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxTotal_Outer_Pack_Value.Click
        If cbxTotal_Outer_Pack_Value.Checked = True Then
            Me.mobjReportSearch.TotalOuterPackValue = True
        Else
            Me.mobjReportSearch.TotalOuterPackValue = False
        End If
    End Sub

    ''' <summary>
    ''' Like the others, this throws if mobjReportSearch was never set, because there is no Try
    ''' block here.
    ''' </summary>
    Private Sub cbxMessage_Reference_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxMessage_Reference.Click
        If cbxMessage_Reference.Checked = True Then
            Me.mobjReportSearch.MessageReference = True
        Else
            Me.mobjReportSearch.MessageReference = False
        End If
    End Sub

End Class
