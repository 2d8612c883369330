' Lets the user pick which fields of a declaration grid are shown, keeping fourteen checkboxes in
' step with Boolean flags on a TNPDecColumns object shared with the caller. The caller hands in
' that object through the constructor or MyReportSearch, then calls Bind_Controls. Bind_Controls
' first overwrites the flags from the column list saved in My.Settings and then copies the flags
' into the checkboxes. After that, data flows the other way: each checkbox Click handler, and the
' select-all and deselect-all methods, write the box state back into the same object. The panel
' reads the saved settings but never writes them.
Option Strict On
Option Explicit On

Imports System.Collections.Specialized
Imports CalnoRix.Utilities

Public Class pnlTNPDecColumns

    ''' <summary>
    ''' Filled once, when the panel instance is created, from the registry-backed directory lookup.
    ''' </summary>
    Private mstrXMLPath As String = CalnoRixRegReader.getXMLDirectory()
    Private WithEvents mobjReportSearch As TNPDecColumns
    Private mstrSelectedColumns As String
    ''' <summary>
    ''' Class-level, so after LoadLastSavedColumns it holds the trimmed name from the last saved
    ''' entry it parsed.
    ''' </summary>
    Private SelectedColumnValue As String = ""
    Private mstrCurrentMessageType As String

    Public Sub New()

        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' The panel stores this reference rather than a copy, so every flag changed here is visible to
    ''' the caller through its own variable.
    ''' </summary>
    Public Sub New(ByRef objReportSearch As TNPDecColumns)

        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjReportSearch = objReportSearch
    End Sub

    ''' <summary>
    ''' Replacing the object after Bind_Controls does not refresh the checkboxes; call Bind_Controls
    ''' again to show the new object's flags.
    ''' </summary>
    Public Property MyReportSearch() As TNPDecColumns
        Get
            Return mobjReportSearch
        End Get
        Set(ByVal Value As TNPDecColumns)
            mobjReportSearch = Value
        End Set
    End Property

    ''' <summary>
    ''' Only stores the value in mstrCurrentMessageType; nothing on the panel changes when it is
    ''' set.
    ''' </summary>
    Public WriteOnly Property DisplayMessageType() As String
        Set(ByVal Value As String)
            mstrCurrentMessageType = Value
        End Set
    End Property

    Private Sub pnlColumns_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Needs mobjReportSearch to be set first. If it is Nothing, the loader's own Try swallows its
    ''' failure, the With block throws, and the catch below leaves every checkbox as it was.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            ' Runs before the copy so the boxes show the saved layout. When no setting exists, the
            ' boxes instead show whatever flags the object already held.
            LoadLastSavedColumns()

            With mobjReportSearch
                Me.cbxUserID.Checked = .UserID
                Me.cbxDeclarationType.Checked = .DeclarationType
                Me.cbxUpdateIndicator.Checked = .UpdateIndicator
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
    ''' Each saved entry is a comma-separated string whose field 1 is the column name, field 3 a
    ''' Boolean visibility and field 4 an integer order. Only the name and visibility are applied to
    ''' the shared object.
    ''' </summary>
    Private Sub LoadLastSavedColumns()
        Try

            ' A missing setting leaves every flag and TotalSelectedColumnsCount untouched.
            If My.Settings.TNPDataGridViewFormColumnName IsNot Nothing Then

                Dim strColumnNames As StringCollection = My.Settings.TNPDataGridViewFormColumnName
                ' For an empty collection this declares MyArray(-1), a zero-length array, so the
                ' loop below does not run and the count becomes 0.
                Dim MyArray(strColumnNames.Count - 1) As String 'define array
                strColumnNames.CopyTo(MyArray, 0)  'copy contents of collection to array
                ' The sort does not change which flag each entry sets. If two entries share a
                ' name, the one that sorts later wins, because it is applied last.
                System.Array.Sort(MyArray)
                Dim index As Integer
                Dim strSelectedColumnCaption As String()
                Dim intColumnOrder As Integer
                Dim blnVisible As Boolean
                ' Counts every saved entry, including ones whose names match none of the cases
                ' below.
                mobjReportSearch.TotalSelectedColumnsCount = strColumnNames.Count

                For index = 0 To MyArray.Length - 1
                    ' For example, "a, User_ID ,b,True,3" splits into five fields: field 1 trims
                    ' to "User_ID", field 3 parses to True, and UserID becomes True.
                    strSelectedColumnCaption = MyArray(index).Split(CChar(","))
                    ' An entry with fewer than five fields, or whose field 3 or 4 does not parse,
                    ' throws here or below. The catch then ends the whole loop, so earlier entries
                    ' stay applied and later ones are skipped.
                    intColumnOrder = Integer.Parse(strSelectedColumnCaption(4))


                    SelectedColumnValue = Trim(strSelectedColumnCaption(1).ToString())

                    blnVisible = Boolean.Parse(strSelectedColumnCaption(3))

                    ' The match is case-sensitive. A name that matches no case leaves all flags
                    ' unchanged for that entry.
                    Select Case SelectedColumnValue
                        Case "Declaration_Type"
                            mobjReportSearch.DeclarationType = blnVisible
                        Case "User_ID"
                            mobjReportSearch.UserID = blnVisible
                        Case "Permit_Number"
                            mobjReportSearch.PermitNumber = blnVisible
                        Case "Update_Indicator"
                            mobjReportSearch.UpdateIndicator = blnVisible

                        Case "Importer"
                            mobjReportSearch.ImporterName = blnVisible
                        Case "InMAWBOUCROBL_Number"
                            mobjReportSearch.InMAWBOUCROBLNumber = blnVisible
                        Case "InHAWBHUCRHBL_Number"
                            mobjReportSearch.InHAWBHUCRHBLNumber = blnVisible
                        Case "InVesselFlight"
                            mobjReportSearch.InVesselFlightNumber = blnVisible

                        Case "Exporter"
                            mobjReportSearch.ExporterName = blnVisible
                        Case "OutMAWBOUCROBL_Number"
                            mobjReportSearch.OutMAWBOUCROBLNumber = blnVisible
                        Case "OutHAWBHUCRHBL_Number"
                            mobjReportSearch.OutHAWBHUCRHBLNumber = blnVisible
                        Case "OutVesselFlight"
                            mobjReportSearch.OutVesselFlightNumber = blnVisible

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
    ''' Ticks every box and then sets all fourteen flags on the shared object to True.
    ''' </summary>
    Public Sub SelectAllColumns()

        Me.cbxDeclarationType.Checked = True
        Me.cbxUserID.Checked = True
        Me.cbxPermitNumber.Checked = True
        Me.cbxUpdateIndicator.Checked = True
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

        ' Setting Checked in code does not raise the Click event, so the handlers below never run
        ' here, and each flag has to be copied across explicitly.
        With mobjReportSearch
            .DeclarationType = Me.cbxDeclarationType.Checked
            .UserID = Me.cbxUserID.Checked
            .UpdateIndicator = Me.cbxUpdateIndicator.Checked
            .PermitNumber = Me.cbxPermitNumber.Checked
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
    ''' Mirror of SelectAllColumns: clears every box and sets all fourteen flags to False, for the
    ''' same reason that Click is not raised by code.
    ''' </summary>
    Public Sub DeSelectAllColumns()

        Me.cbxDeclarationType.Checked = False
        Me.cbxUserID.Checked = False
        Me.cbxPermitNumber.Checked = False
        Me.cbxUpdateIndicator.Checked = False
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
    ''' Click is raised after the box has already toggled, so Checked holds the new state. The
    ''' If/Else simply copies that Boolean into the matching flag; each handler below follows the
    ''' same pattern for its own checkbox.
    ''' </summary>
    Private Sub cbxDeclarationType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxDeclarationType.Click
        If Me.cbxDeclarationType.Checked = True Then
            mobjReportSearch.DeclarationType = True
        Else
            mobjReportSearch.DeclarationType = False
        End If
    End Sub

    Private Sub cbxUserID_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxUserID.Click
        If Me.cbxUserID.Checked = True Then
            mobjReportSearch.UserID = True
        Else
            mobjReportSearch.UserID = False
        End If
    End Sub

    Private Sub cbxPermitNumber_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxPermitNumber.Click
        If Me.cbxPermitNumber.Checked = True Then
            mobjReportSearch.PermitNumber = True
        Else
            mobjReportSearch.PermitNumber = False
        End If
    End Sub

    Private Sub cbxImporter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxImporter.Click
        If Me.cbxImporter.Checked = True Then
            mobjReportSearch.ImporterName = True
        Else
            mobjReportSearch.ImporterName = False
        End If
    End Sub

    Private Sub cbxInMAWBOUCROBL_Number_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxInMAWBOUCROBL_Number.Click
        If Me.cbxInMAWBOUCROBL_Number.Checked = True Then
            mobjReportSearch.InMAWBOUCROBLNumber = True
        Else
            mobjReportSearch.InMAWBOUCROBLNumber = False
        End If
    End Sub

    Private Sub cbxInHAWBHUCRHBL_Number_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxInHAWBHUCRHBL_Number.Click
        If Me.cbxInHAWBHUCRHBL_Number.Checked = True Then
            mobjReportSearch.InHAWBHUCRHBLNumber = True
        Else
            mobjReportSearch.InHAWBHUCRHBLNumber = False
        End If
    End Sub

    Private Sub cbxUpdateIndicator_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxUpdateIndicator.Click
        If Me.cbxUpdateIndicator.Checked = True Then
            mobjReportSearch.UpdateIndicator = True
        Else
            mobjReportSearch.UpdateIndicator = False
        End If
    End Sub

    Private Sub cbxInVesselFlight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxInVesselFlight.Click
        If Me.cbxInVesselFlight.Checked = True Then
            mobjReportSearch.InVesselFlightNumber = True
        Else
            mobjReportSearch.InVesselFlightNumber = False
        End If
    End Sub

    Private Sub cbxExporter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxExporter.Click
        If Me.cbxExporter.Checked = True Then
            mobjReportSearch.ExporterName = True
        Else
            mobjReportSearch.ExporterName = False
        End If
    End Sub

    Private Sub cbxOutMAWBOUCROBLNumber_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxOutMAWBOUCROBLNumber.Click
        If Me.cbxOutMAWBOUCROBLNumber.Checked = True Then
            mobjReportSearch.OutMAWBOUCROBLNumber = True
        Else
            mobjReportSearch.OutMAWBOUCROBLNumber = False
        End If
    End Sub

    Private Sub cbxOutHAWBHUCRHBL_Number_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxOutHAWBHUCRHBL_Number.Click
        If Me.cbxOutHAWBHUCRHBL_Number.Checked = True Then
            mobjReportSearch.OutHAWBHUCRHBLNumber = True
        Else
            mobjReportSearch.OutHAWBHUCRHBLNumber = False
        End If
    End Sub

    Private Sub cbxOutVesselFlight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxOutVesselFlight.Click
        If Me.cbxOutVesselFlight.Checked = True Then
            mobjReportSearch.OutVesselFlightNumber = True
        Else
            mobjReportSearch.OutVesselFlightNumber = False
        End If
    End Sub

    Private Sub cbxTotal_Outer_Pack_Value_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxTotal_Outer_Pack_Value.Click
        If Me.cbxTotal_Outer_Pack_Value.Checked = True Then
            mobjReportSearch.TotalOuterPackValue = True
        Else
            mobjReportSearch.TotalOuterPackValue = False
        End If
    End Sub

    ''' <summary>
    ''' Like the other handlers, this updates the shared object at once. Nothing on the panel saves
    ''' the choice back to My.Settings, so persisting it is left to whoever reads the object
    ''' afterwards.
    ''' </summary>
    Private Sub cbxMessage_Reference_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxMessage_Reference.Click
        If Me.cbxMessage_Reference.Checked = True Then
            mobjReportSearch.MessageReference = True
        Else
            mobjReportSearch.MessageReference = False
        End If
    End Sub


End Class
