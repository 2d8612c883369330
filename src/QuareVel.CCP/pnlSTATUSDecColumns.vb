' Shows a set of check boxes that choose which columns of a status report are displayed, and keeps
' each box in step with a matching Boolean property on a shared STATUSDecColumns object.
' Bind_Controls first loads the saved column layout from application settings into that object and
' then copies its flags onto the boxes. SelectAllColumns and DeSelectAllColumns set every box and
' then copy the boxes back to the object, while each box's Click handler writes its own new state
' to its property. The object must be supplied through the second constructor or MyReportSearch
' before any of these run, because all of them read or write it directly.
Option Explicit On 
Public Class pnlSTATUSDecColumns
    Private mstrXMLPath As String = CalnoRix.Utilities.CalnoRixRegReader.getXMLDirectory
    ''' <summary>
    ''' The column-choice object shared with the caller. Every box reads its starting state from it
    ''' and writes changes back to it, so the caller sees the user's choices through the same
    ''' instance.
    ''' </summary>
    Private WithEvents mobjReportSearch As STATUSDecColumns
    Dim mstrSelectedColumns As String
    ''' <summary>
    ''' Holds the trimmed header name of the saved entry most recently parsed by
    ''' LoadLastSavedColumns, and keeps that value after the method returns.
    ''' </summary>
    Dim SelectedColumnValue As String = ""
    ''' <summary>
    ''' Set only through the write-only DisplayMessageType property.
    ''' </summary>
    Private mstrCurrentMessageType As String


    ''' <summary>
    ''' Leaves mobjReportSearch as Nothing, so MyReportSearch must be set before Bind_Controls or
    ''' the select methods are called.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Because STATUSDecColumns is a class, the panel and the caller share one instance, and
    ''' changes made here are seen by the caller.
    ''' </summary>
    Public Sub New(ByRef objReportSearch As STATUSDecColumns)
        ' This call is required by the designer.
        InitializeComponent()

        mobjReportSearch = objReportSearch
        ' Add any initialization after the InitializeComponent() call.
    End Sub
    ''' <summary>
    ''' Lets a caller that used the parameterless constructor supply the shared object, or swap it
    ''' for another one later.
    ''' </summary>
    Public Property MyReportSearch() As STATUSDecColumns
        Get
            Return mobjReportSearch
        End Get
        Set(ByVal value As STATUSDecColumns)
            mobjReportSearch = value
        End Set
    End Property
    ''' <summary>
    ''' The value can be set but not read back through this property.
    ''' </summary>
    Public WriteOnly Property DisplayMessageType() As String
        Set(ByVal value As String)
            mstrCurrentMessageType = value
        End Set
    End Property
    Private Sub pnlColumns_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
    ''' <summary>
    ''' LoadLastSavedColumns must run first, so that the saved flags overwrite the object before
    ''' they are copied onto the boxes. If the object is Nothing or any step throws, the exception
    ''' is caught and ignored, and the boxes keep whatever state they had.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            LoadLastSavedColumns()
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
                Me.cbxExporter.Checked = .ExporterName
                Me.cbxOutMAWBOUCROBLNumber.Checked = .OutMAWBOUCROBLNumber
                Me.cbxOutHAWBHUCRHBL_Number.Checked = .OutHAWBHUCRHBLNumber
                Me.cbxOutVesselFlight.Checked = .OutVesselFlightNumber
                Me.cbxTotal_Outer_Pack_Value.Checked = .TotalOuterPackValue
                Me.cbxMessage_Reference.Checked = .MessageReference
                End With
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Each saved setting entry is one comma-separated string. Only field 1 (header name) and field
    ''' 3 (checked flag) decide the result. For example, the entry "2,Permit_Number,True,False,2"
    ''' sets PermitNumber to False. If the setting is Nothing, nothing changes.
    ''' </summary>
    Private Sub LoadLastSavedColumns()
        Try
            If My.Settings.STATUSDataGridViewFormColumnName IsNot Nothing Then
                Dim ColumnNames As System.Collections.Specialized.StringCollection
                ColumnNames = My.Settings.STATUSDataGridViewFormColumnName()

                ' For an empty collection the upper bound is -1, which gives a zero-length array,
                ' so the loop below never runs.
                Dim stringArray(ColumnNames.Count - 1) As String
                ColumnNames.CopyTo(stringArray, 0)

                'This orders the array in DataGridView ColumnIndex asc
                Array.Sort(stringArray)

                'This returns DataGridView ColumnIndex "," ColumnHeaderName "," ColumnVisibility "," ColumnChecked "," ColumnIndex

                'go though the column names and select the columns that are checked
                Dim records As String()
                Dim MyDataGridViewCellIndex As Integer
                Dim MyCheckBoxChecked As Boolean

                ' Counts every saved entry, checked or not, and not only those that match a case
                ' below.
                mobjReportSearch.TotalSelectedColumnsCount = ColumnNames.Count

                Dim iCount As Integer
                ' Each entry sets only the property named in it. Order matters only when a header
                ' name appears twice, and then the entry that sorts last wins.
                For iCount = 0 To stringArray.Length - 1

                    'look on the string array for each List item for DataGridView to display data
                    Dim ColumnDetails As String = stringArray(iCount)
                    ' An entry with fewer than five fields makes the indexing below throw. The
                    ' Catch then ends the whole loop, so entries already processed stay applied
                    ' and the rest are skipped.
                    records = ColumnDetails.Split(","c) 'records returned by the Split function

                    ' Field 4 must parse as an integer and field 3 as a Boolean ("True"/"False" in
                    ' any case), or Parse throws and the loop stops the same way.
                    MyDataGridViewCellIndex = Integer.Parse(records(4))
                    ' Trimming lets a name such as " Exporter" with stray spaces still match its
                    ' case.
                    SelectedColumnValue = Trim(records(1).ToString)
                    MyCheckBoxChecked = Boolean.Parse(records(3))

                    ' A header name not listed here leaves the object unchanged. The names here
                    ' are the grid's header names, which differ in places from the property names
                    ' (for example, "Importer" maps to ImporterName).
                    Select Case SelectedColumnValue
                            Case "Declaration_Type"
                                mobjReportSearch.DeclarationType = MyCheckBoxChecked

                            Case "User_ID"
                                mobjReportSearch.UserID = MyCheckBoxChecked

                            Case "Update_Indicator"
                                mobjReportSearch.UpdateIndicator() = MyCheckBoxChecked

                            Case "Supplier_Manufacturer_Name"
                                mobjReportSearch.SupplierManufacturerName = MyCheckBoxChecked

                            Case "Permit_Number"
                                mobjReportSearch.PermitNumber() = MyCheckBoxChecked

                            Case "Importer"
                                mobjReportSearch.ImporterName() = MyCheckBoxChecked

                            Case "InMAWBOUCROBL_Number"
                                mobjReportSearch.InMAWBOUCROBLNumber = MyCheckBoxChecked

                            Case "InHAWBHUCRHBL_Number"
                                mobjReportSearch.InHAWBHUCRHBLNumber = MyCheckBoxChecked

                            Case "InVesselFlight"
                                mobjReportSearch.InVesselFlightNumber() = MyCheckBoxChecked

                            Case "Exporter"
                                mobjReportSearch.ExporterName() = MyCheckBoxChecked

                            Case "OutMAWBOUCROBL_Number"
                                mobjReportSearch.OutMAWBOUCROBLNumber() = MyCheckBoxChecked

                            Case "OutHAWBHUCRHBL_Number"
                                mobjReportSearch.OutHAWBHUCRHBLNumber = MyCheckBoxChecked

                            Case "OutVesselFlight"
                                mobjReportSearch.OutVesselFlightNumber() = MyCheckBoxChecked

                            Case "Total_Outer_Pack_Value"
                                mobjReportSearch.TotalOuterPackValue() = MyCheckBoxChecked

                            Case "Message_Reference"
                                mobjReportSearch.MessageReference = MyCheckBoxChecked
                    End Select
                Next

            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Setting Checked in code does not raise a check box's Click event, so the per-box handlers
    ''' never run here. The object has to be updated explicitly in the With block below.
    ''' </summary>
    Public Sub SelectAllColumns()

        Me.cbxDeclarationType.Checked = True
        Me.cbxUserID.Checked = True
        Me.cbxPermitNumber.Checked = True
        Me.cbxUpdateIndicator.Checked = True
        Me.cbxSupplierManufacturerName.Checked = True
        Me.cbxImporter.Checked = True
        Me.cbxInMAWBOUCROBL_Number.Checked = True
        Me.cbxInHAWBHUCRHBL_Number.Checked = True
        Me.cbxInVesselFlight.Checked = True
        Me.cbxExporter.Checked = True
        Me.cbxOutMAWBOUCROBLNumber.Checked = True
        Me.cbxOutHAWBHUCRHBL_Number.Checked = True
        Me.cbxOutVesselFlight.Checked = True
        Me.cbxTotal_Outer_Pack_Value.Checked = True
        Me.cbxMessage_Reference.Checked = True

        ' Copying from the boxes, rather than assigning True directly, keeps the object equal to
        ' exactly what the panel shows.
        With mobjReportSearch
            .DeclarationType = Me.cbxDeclarationType.Checked
            .UserID = Me.cbxUserID.Checked
            .UpdateIndicator = Me.cbxUpdateIndicator.Checked
            .PermitNumber = Me.cbxPermitNumber.Checked
            .SupplierManufacturerName = Me.cbxSupplierManufacturerName.Checked
            .ImporterName = Me.cbxImporter.Checked
            .InMAWBOUCROBLNumber = Me.cbxInMAWBOUCROBL_Number.Checked
            .InHAWBHUCRHBLNumber = Me.cbxInHAWBHUCRHBL_Number.Checked
            .InVesselFlightNumber = Me.cbxInVesselFlight.Checked
            .ExporterName = Me.cbxExporter.Checked
            .OutMAWBOUCROBLNumber = Me.cbxOutMAWBOUCROBLNumber.Checked
            .OutHAWBHUCRHBLNumber = Me.cbxOutHAWBHUCRHBL_Number.Checked
            .OutVesselFlightNumber = Me.cbxOutVesselFlight.Checked
            .TotalOuterPackValue = Me.cbxTotal_Outer_Pack_Value.Checked
            .MessageReference = Me.cbxMessage_Reference.Checked

        End With

    End Sub
    ''' <summary>
    ''' Mirrors SelectAllColumns. The boxes are cleared first, then their state is copied to the
    ''' object, because clearing them in code raises no Click handlers.
    ''' </summary>
    Public Sub DeSelectAllColumns()

        Me.cbxDeclarationType.Checked = False
        Me.cbxUserID.Checked = False
        Me.cbxPermitNumber.Checked = False
        Me.cbxUpdateIndicator.Checked = False
        Me.cbxSupplierManufacturerName.Checked = False
        Me.cbxImporter.Checked = False
        Me.cbxInMAWBOUCROBL_Number.Checked = False
        Me.cbxInHAWBHUCRHBL_Number.Checked = False
        Me.cbxInVesselFlight.Checked = False
        Me.cbxExporter.Checked = False
        Me.cbxOutMAWBOUCROBLNumber.Checked = False
        Me.cbxOutHAWBHUCRHBL_Number.Checked = False
        Me.cbxOutVesselFlight.Checked = False
        Me.cbxTotal_Outer_Pack_Value.Checked = False
        Me.cbxMessage_Reference.Checked = False

        With mobjReportSearch

            .DeclarationType = Me.cbxDeclarationType.Checked
            .UserID = Me.cbxUserID.Checked
            .UpdateIndicator = Me.cbxUpdateIndicator.Checked
            .PermitNumber = Me.cbxPermitNumber.Checked
            .SupplierManufacturerName = Me.cbxSupplierManufacturerName.Checked
            .ImporterName = Me.cbxImporter.Checked
            .InMAWBOUCROBLNumber = Me.cbxInMAWBOUCROBL_Number.Checked
            .InHAWBHUCRHBLNumber = Me.cbxInHAWBHUCRHBL_Number.Checked
            .InVesselFlightNumber = Me.cbxInVesselFlight.Checked
            .ExporterName = Me.cbxExporter.Checked
            .OutMAWBOUCROBLNumber = Me.cbxOutMAWBOUCROBLNumber.Checked
            .OutHAWBHUCRHBLNumber = Me.cbxOutHAWBHUCRHBL_Number.Checked
            .OutVesselFlightNumber = Me.cbxOutVesselFlight.Checked
            .TotalOuterPackValue = Me.cbxTotal_Outer_Pack_Value.Checked
            .MessageReference = Me.cbxMessage_Reference.Checked

        End With

    End Sub
    ''' <summary>
    ''' By the time Click is raised, a check box with AutoCheck has already toggled, so Checked
    ''' holds the new state. Each handler copies that state to one property, and the other handlers
    ''' follow the same pattern.
    ''' </summary>
    Private Sub cbxDeclarationType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxDeclarationType.Click
        If Me.cbxDeclarationType.Checked Then
            mobjReportSearch.DeclarationType = True
        Else
            mobjReportSearch.DeclarationType = False
        End If
    End Sub
    Private Sub cbxUserID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxUserID.Click
        If Me.cbxUserID.Checked Then
            mobjReportSearch.UserID = True
        Else
            mobjReportSearch.UserID = False
        End If
    End Sub
    Private Sub cbxPermitNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxPermitNumber.Click
        If Me.cbxPermitNumber.Checked Then
            mobjReportSearch.PermitNumber = True
        Else
            mobjReportSearch.PermitNumber = False
        End If
    End Sub
    Private Sub cbxSupplierManufacturerName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxSupplierManufacturerName.Click
        If Me.cbxSupplierManufacturerName.Checked Then
            mobjReportSearch.SupplierManufacturerName = True
        Else
            mobjReportSearch.SupplierManufacturerName = False
        End If
    End Sub
    ''' <summary>
    ''' cbxImporter maps to ImporterName, not to a property named Importer.
    ''' </summary>
    Private Sub cbxImporter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxImporter.Click
        If Me.cbxImporter.Checked Then
            mobjReportSearch.ImporterName = True
        Else
            mobjReportSearch.ImporterName = False
        End If
    End Sub
    Private Sub cbxInMAWBOUCROBL_Number_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxInMAWBOUCROBL_Number.Click
        If Me.cbxInMAWBOUCROBL_Number.Checked Then
            mobjReportSearch.InMAWBOUCROBLNumber = True
        Else
            mobjReportSearch.InMAWBOUCROBLNumber = False
        End If
    End Sub
    Private Sub cbxInHAWBHUCRHBL_Number_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxInHAWBHUCRHBL_Number.Click
        If Me.cbxInHAWBHUCRHBL_Number.Checked Then
            mobjReportSearch.InHAWBHUCRHBLNumber = True
        Else
            mobjReportSearch.InHAWBHUCRHBLNumber = False
        End If
    End Sub
    Private Sub cbxUpdateIndicator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxUpdateIndicator.Click
        If Me.cbxUpdateIndicator.Checked Then
            mobjReportSearch.UpdateIndicator = True
        Else
            mobjReportSearch.UpdateIndicator = False
        End If
    End Sub
    ''' <summary>
    ''' cbxInVesselFlight maps to InVesselFlightNumber. The saved header name for it is
    ''' "InVesselFlight".
    ''' </summary>
    Private Sub cbxInVesselFlight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxInVesselFlight.Click
        If Me.cbxInVesselFlight.Checked Then
            mobjReportSearch.InVesselFlightNumber = True
        Else
            mobjReportSearch.InVesselFlightNumber = False
        End If
    End Sub
    ''' <summary>
    ''' cbxExporter maps to ExporterName.
    ''' </summary>
    Private Sub cbxExporter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxExporter.Click
        If Me.cbxExporter.Checked Then
            mobjReportSearch.ExporterName = True
        Else
            mobjReportSearch.ExporterName = False
        End If
    End Sub
    Private Sub cbxOutMAWBOUCROBLNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxOutMAWBOUCROBLNumber.Click
        If Me.cbxOutMAWBOUCROBLNumber.Checked Then
            mobjReportSearch.OutMAWBOUCROBLNumber = True
        Else
            mobjReportSearch.OutMAWBOUCROBLNumber = False
        End If
    End Sub
    Private Sub cbxOutHAWBHUCRHBL_Number_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxOutHAWBHUCRHBL_Number.Click
        If Me.cbxOutHAWBHUCRHBL_Number.Checked Then
            mobjReportSearch.OutHAWBHUCRHBLNumber = True
        Else
            mobjReportSearch.OutHAWBHUCRHBLNumber = False
        End If
    End Sub
    Private Sub cbxOutVesselFlight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxOutVesselFlight.Click
        If Me.cbxOutVesselFlight.Checked Then
            mobjReportSearch.OutVesselFlightNumber = True
        Else
            mobjReportSearch.OutVesselFlightNumber = False
        End If
    End Sub
    Private Sub cbxTotal_Outer_Pack_Value_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxTotal_Outer_Pack_Value.Click
        If Me.cbxTotal_Outer_Pack_Value.Checked Then
            mobjReportSearch.TotalOuterPackValue = True
        Else
            mobjReportSearch.TotalOuterPackValue = False
        End If
    End Sub
    ''' <summary>
    ''' Adding a column needs the same pieces this one has: a box, a Click handler like this, a Case
    ''' in LoadLastSavedColumns, and a line in each of Bind_Controls, SelectAllColumns and
    ''' DeSelectAllColumns. If any piece is missing, the box and the object drift apart.
    ''' </summary>
    Private Sub cbxMessage_Reference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxMessage_Reference.Click
        If Me.cbxMessage_Reference.Checked Then
            mobjReportSearch.MessageReference = True
        Else
            mobjReportSearch.MessageReference = False
        End If
    End Sub
End Class
