' A Windows Forms panel of thirteen check boxes that mirrors the column-visibility flags held on a
' DecColumns object. Bind_Controls first applies the column list saved in application settings to
' that object, then copies the object's flags onto the boxes. SelectAllColumns and
' DeSelectAllColumns set every box and push the states back, and each box's Click handler writes
' its own flag back to the object. The DecColumns instance is the only shared state, so it must be
' supplied through the constructor or MyReportSearch before binding or any click, or each
' handler's member access throws a NullReferenceException.
#Region "Imports"
Imports Microsoft.VisualBasic.ControlChars
Imports CalnoRix.Utilities
Imports QuareVel.TranshipmentMovement.Business_Rules
#End Region

Public Class pnlDecColumns


#Region "Declarations"
    Private mstrXMLPath As String = CalnoRix.Utilities.CalnoRixRegReader.getXMLDirectory
    ''' <summary>
    ''' The object whose flags every method here reads or writes; it is the same reference the
    ''' caller holds, so the caller sees each change at once.
    ''' </summary>
    Private WithEvents mobjReportSearch As DecColumns
    Private mstrSelectedColumns As String
    ''' <summary>
    ''' Holds the trimmed column name of the entry LoadLastSavedColumns is processing, and keeps the
    ''' last one after the loop ends.
    ''' </summary>
    Private SelectedColumnValue As String = ""
    ''' <summary>
    ''' Only stored by DisplayMessageType; nothing in this class reads it.
    ''' </summary>
    Private mstrCurrentMessageType As String
#End Region


#Region "Constructors"
    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Only the reference is stored, so panel and caller share one DecColumns object and no copy is
    ''' made.
    ''' </summary>
    Public Sub New(ByRef objReportSearch As DecColumns)
        InitializeComponent()
        mobjReportSearch = objReportSearch
    End Sub
#End Region

#Region "Properties"
    Public Property MyReportSearch() As DecColumns
        Get
            Return mobjReportSearch
        End Get
        Set(ByVal value As DecColumns)
            mobjReportSearch = value
        End Set
    End Property
    ''' <summary>
    ''' Write-only: callers can set the message type but cannot read it back through this panel.
    ''' </summary>
    Public WriteOnly Property DisplayMessageType() As String
        Set(ByVal strValue As String)
            mstrCurrentMessageType = strValue
        End Set
    End Property
#End Region

#Region "Functions"
    Private Sub pnlColumns_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
    ''' <summary>
    ''' Saved settings are applied to the object first, so the boxes below show the saved choice
    ''' rather than the object's earlier flags. Any exception, such as a missing DecColumns object,
    ''' is swallowed, which can leave the boxes only partly updated.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            LoadLastSavedColumns()
            With mobjReportSearch
                ' Setting Checked from code raises CheckedChanged but not Click, so the Click
                ' handlers below do not write these values back a second time.
                cbxDeclarationType.Checked = .DeclarationType
                cbxUserID.Checked = .UserID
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
    ''' Each saved entry is a comma-separated string with at least five fields: field 1 is the
    ''' column name, field 3 a Boolean flag and field 4 an integer. For example,
    ''' "a,User_ID,b,True,2" sets UserID to True. A malformed entry throws, the Catch ends the whole
    ''' load, and entries after it in sorted order are not applied.
    ''' </summary>
    Private Sub LoadLastSavedColumns()
        Try
            If Not My.Settings.DataGridViewFormColumnName Is Nothing Then
                Dim o As Collections.Specialized.StringCollection
                o = My.Settings.DataGridViewFormColumnName
                ' The upper bound is Count - 1, so an empty collection gives a zero-length array,
                ' the loop does not run, and TotalSelectedColumnsCount becomes 0.
                Dim astr(o.Count - 1) As String
                o.CopyTo(astr, 0)
                ' Sorts the whole strings, so entries are handled in order of their leading text.
                ' If two entries name the same column, the one sorting later wins.
                Array.Sort(astr)
                Dim SelectionFlag As Boolean
                ' Counts every saved entry, including those whose flag is False and those whose
                ' name matches no case below.
                mobjReportSearch.TotalSelectedColumnsCount = o.Count
                For Each s As String In astr
                    Dim arr() As String = s.Split(","c)
                    ' Parsed only so that a non-integer fourth field raises an error; the value
                    ' itself is not used in this method.
                    Dim nOrder As Integer = Integer.Parse(arr(4))
                    ' Trim lets an entry with spaces around the name, such as " User_ID ", still
                    ' match its case. Names matching no case are skipped without error.
                    SelectedColumnValue = Trim(arr(1).ToString)
                    ' Boolean.Parse accepts "True" or "False" in any letter case and throws on any
                    ' other text, which ends the load.
                    SelectionFlag = Boolean.Parse(arr(3))
                    Select Case SelectedColumnValue
                        Case "Declaration_Type"
                            mobjReportSearch.DeclarationType = SelectionFlag
                        Case "User_ID"
                            mobjReportSearch.UserID = SelectionFlag
                        Case "Permit_Number"
                            mobjReportSearch.PermitNumber = SelectionFlag
                        Case "Importer"
                            mobjReportSearch.ImporterName = SelectionFlag
                        Case "InMAWBOUCROBL_Number"
                            mobjReportSearch.InMAWBOUCROBLNumber = SelectionFlag
                        Case "InHAWBHUCRHBL_Number"
                            mobjReportSearch.InHAWBHUCRHBLNumber = SelectionFlag
                        Case "InVesselFlight"
                            mobjReportSearch.InVesselFlightNumber = SelectionFlag
                        Case "Exporter"
                            mobjReportSearch.ExporterName = SelectionFlag
                        Case "OutMAWBOUCROBL_Number"
                            mobjReportSearch.OutMAWBOUCROBLNumber = SelectionFlag
                        Case "OutHAWBHUCRHBL_Number"
                            mobjReportSearch.OutHAWBHUCRHBLNumber = SelectionFlag
                        Case "OutVesselFlight"
                            mobjReportSearch.OutVesselFlightNumber = SelectionFlag
                        Case "Total_Outer_Pack_Value"
                            mobjReportSearch.TotalOuterPackValue = SelectionFlag
                        Case "Message_Reference"
                            mobjReportSearch.MessageReference = SelectionFlag
                    End Select
                Next
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Checks every box and then copies each box state into the object, since code-set Checked
    ''' values do not raise the Click handlers that normally keep the two in step.
    ''' </summary>
    Public Sub SelectAllColumns()

        cbxDeclarationType.Checked = True
        cbxUserID.Checked = True
        cbxPermitNumber.Checked = True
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

        ' Reading back from the boxes keeps the object equal to what the panel shows, here all
        ' True.
        With mobjReportSearch

            .DeclarationType = cbxDeclarationType.Checked
            .UserID = cbxUserID.Checked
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
    ''' Mirror of SelectAllColumns: clears every box, then writes the same cleared states into the
    ''' object.
    ''' </summary>
    Public Sub DeSelectAllColumns()

        cbxDeclarationType.Checked = False
        cbxUserID.Checked = False
        cbxPermitNumber.Checked = False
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

        ' Every flag ends False here, so a caller relying on TotalSelectedColumnsCount still sees
        ' the value set during the last load.
        With mobjReportSearch

            .DeclarationType = cbxDeclarationType.Checked
            .UserID = cbxUserID.Checked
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
    ''' Click runs after a user click has already toggled the box, so Checked holds the new state.
    ''' The If/Else is the same as assigning Checked to the flag directly.
    ''' </summary>
    Private Sub cbxDeclarationType_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxDeclarationType.Click
        If cbxDeclarationType.Checked Then
            mobjReportSearch.DeclarationType = True
        Else
            mobjReportSearch.DeclarationType = False
        End If

    End Sub
    ''' <summary>
    ''' Same pattern as the handler above; each of the thirteen handlers updates only its own flag.
    ''' </summary>
    Private Sub cbxUserID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxUserID.Click
        If cbxUserID.Checked Then
            mobjReportSearch.UserID = True
        Else
            mobjReportSearch.UserID = False
        End If
    End Sub
    Private Sub cbxPermitNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxPermitNumber.Click
        If cbxPermitNumber.Checked Then
            mobjReportSearch.PermitNumber = True
        Else
            mobjReportSearch.PermitNumber = False
        End If
    End Sub
    ''' <summary>
    ''' The Importer box maps to ImporterName, so box names and object members do not always match
    ''' one for one.
    ''' </summary>
    Private Sub cbxImporter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxImporter.Click
        If cbxImporter.Checked Then
            mobjReportSearch.ImporterName = True
        Else
            mobjReportSearch.ImporterName = False
        End If
    End Sub
    Private Sub cbxInMAWBOUCROBL_Number_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxInMAWBOUCROBL_Number.Click
        If cbxInMAWBOUCROBL_Number.Checked Then
            mobjReportSearch.InMAWBOUCROBLNumber = True
        Else
            mobjReportSearch.InMAWBOUCROBLNumber = False
        End If
    End Sub
    Private Sub cbxInHAWBHUCRHBL_Number_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxInHAWBHUCRHBL_Number.Click
        If cbxInHAWBHUCRHBL_Number.Checked Then
            mobjReportSearch.InHAWBHUCRHBLNumber = True
        Else
            mobjReportSearch.InHAWBHUCRHBLNumber = False
        End If
    End Sub
    ''' <summary>
    ''' The InVesselFlight box drives InVesselFlightNumber; the saved-settings key for this column
    ''' is "InVesselFlight".
    ''' </summary>
    Private Sub cbxInVesselFlight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxInVesselFlight.Click
        If cbxInVesselFlight.Checked Then
            mobjReportSearch.InVesselFlightNumber = True
        Else
            mobjReportSearch.InVesselFlightNumber = False
        End If
    End Sub
    Private Sub cbxExporter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxExporter.Click
        If cbxExporter.Checked Then
            mobjReportSearch.ExporterName = True
        Else
            mobjReportSearch.ExporterName = False
        End If
    End Sub
    ''' <summary>
    ''' This box's name has no underscore before Number, unlike its inbound counterpart, but it
    ''' still drives OutMAWBOUCROBLNumber.
    ''' </summary>
    Private Sub cbxOutMAWBOUCROBLNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxOutMAWBOUCROBLNumber.Click
        If cbxOutMAWBOUCROBLNumber.Checked Then
            mobjReportSearch.OutMAWBOUCROBLNumber = True
        Else
            mobjReportSearch.OutMAWBOUCROBLNumber = False
        End If
    End Sub
    Private Sub cbxOutHAWBHUCRHBL_Number_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxOutHAWBHUCRHBL_Number.Click
        If cbxOutHAWBHUCRHBL_Number.Checked Then
            mobjReportSearch.OutHAWBHUCRHBLNumber = True
        Else
            mobjReportSearch.OutHAWBHUCRHBLNumber = False
        End If
    End Sub
    ''' <summary>
    ''' The OutVesselFlight box drives OutVesselFlightNumber, matching the "OutVesselFlight" key
    ''' used when settings are loaded.
    ''' </summary>
    Private Sub cbxOutVesselFlight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxOutVesselFlight.Click
        If cbxOutVesselFlight.Checked Then
            mobjReportSearch.OutVesselFlightNumber = True
        Else
            mobjReportSearch.OutVesselFlightNumber = False
        End If
    End Sub
    Private Sub cbxTotal_Outer_Pack_Value_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxTotal_Outer_Pack_Value.Click
        If cbxTotal_Outer_Pack_Value.Checked Then
            mobjReportSearch.TotalOuterPackValue = True
        Else
            mobjReportSearch.TotalOuterPackValue = False
        End If
    End Sub
    ''' <summary>
    ''' Last of the per-box handlers: it keeps MessageReference equal to the box after each user
    ''' click, just as the handlers above do for their own flags.
    ''' </summary>
    Private Sub cbxMessage_Reference_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxMessage_Reference.Click
        If cbxMessage_Reference.Checked Then
            mobjReportSearch.MessageReference = True
        Else
            mobjReportSearch.MessageReference = False
        End If
    End Sub
#End Region

End Class
