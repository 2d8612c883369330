' Shows one of several Crystal Reports in a viewer form, chosen by a report type string passed to
' the constructor. For each known type the constructor reads the report's XML data and its .rpt
' layout from the directory returned by CalnoRixRegReader.getDatabaseDirectory, then adjusts
' sorting or grouping from the optional sort field and direction. The data set is then bound to
' the report, printer settings from PrintDialog1 are copied when any printer is installed, and the
' report is handed to the crvCCP viewer. From then on the viewer holds the ReportDocument, and the
' FormClosed handler detaches, closes and disposes it; if construction fails before that, the
' catch block closes and disposes it instead.
Imports System.Data
Imports CalnoRix.Utilities
Imports System.Drawing.Printing
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine


Public Class frmCCP

    ''' <summary>
    ''' strReportType is trimmed before matching, but strSortDirection is compared exactly, so only
    ''' "DESC" or "ASC" change anything; "desc", " ASC" or an empty string leave the direction
    ''' stored in the .rpt file. Errors are shown in a message box rather than thrown, so the form
    ''' is still created even when the report failed to load.
    ''' </summary>
    Public Sub New(ByVal strReportType As String, _
                            Optional ByVal strSortFieldName As String = "", _
                            Optional ByVal strSortDirection As String = "", _
                            Optional ByVal strPath As String = "C:\Program Files\Sample Vendor\iTradEConnect\Database\")
        ' This call is required by the Windows Form Designer.
        Dim crsCCP As ReportDocument = New ReportDocument
        Dim CrysCCPDepartPoint As FieldDefinition
        Dim dsReport As DataSet = New DataSet

        InitializeComponent()

        Try
            ' A type that matches no case reads no data and loads no layout, yet the binding and
            ' printer steps after the Select still run on the empty document.
            Select Case Trim(strReportType)
                Case "rpvMessageStatus"
                    dsReport.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "ReplyStatusReport.xml")
                    crsCCP.Load(CalnoRixRegReader.getDatabaseDirectory & "rpvMessageStatus.rpt")
                    ' Tables(3) is a zero-based position in the report's table list, so this
                    ' depends on table order in the .rpt. Sort field 0 is always pointed at
                    ' JobNumber; only its direction varies.
                    CrysCCPDepartPoint = crsCCP.Database.Tables(3).Fields("JobNumber")
                    crsCCP.DataDefinition.SortFields(0).Field = CrysCCPDepartPoint
                    If strSortDirection = "DESC" Then
                        crsCCP.DataDefinition.SortFields(0).SortDirection = SortDirection.DescendingOrder
                    ElseIf strSortDirection = "ASC" Then
                        crsCCP.DataDefinition.SortFields(0).SortDirection = SortDirection.AscendingOrder
                    End If

                Case "SubmittedDeclarationReport"
                    dsReport.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "SubmittedDeclarationReport.xml")
                    crsCCP.Load(CalnoRixRegReader.getDatabaseDirectory & "SubmittedDeclarationReport.rpt")
                    ' Example: field "Permit_Number" with "ASC" hides GroupHeaderSection1 and
                    ' sorts field 0 ascending on that column; an empty field name with "DESC"
                    ' takes the Else branch instead.
                    If Not (String.IsNullOrEmpty(strSortFieldName)) Then
                        crsCCP.ReportDefinition.Sections("GroupHeaderSection1").SectionFormat.EnableSuppress = True
                        CrysCCPDepartPoint = crsCCP.Database.Tables(2).Fields(strSortFieldName)
                        crsCCP.DataDefinition.SortFields(0).Field = CrysCCPDepartPoint
                        If strSortDirection = "DESC" Then
                            crsCCP.DataDefinition.SortFields(0).SortDirection = SortDirection.DescendingOrder
                        ElseIf strSortDirection = "ASC" Then
                            crsCCP.DataDefinition.SortFields(0).SortDirection = SortDirection.AscendingOrder
                        End If
                    Else
                        CrysCCPDepartPoint = crsCCP.Database.Tables(2).Fields("Permit_Number")
                        ' Groups records by Permit_Number; the direction is applied to sort field
                        ' 1 here, whereas the GST report applies it to sort field 0.
                        crsCCP.DataDefinition.GroupNameFields(0).Group.ConditionField = CrysCCPDepartPoint
                        If strSortDirection = "DESC" Then
                            crsCCP.DataDefinition.SortFields(1).SortDirection = SortDirection.DescendingOrder
                        ElseIf strSortDirection = "ASC" Then
                            crsCCP.DataDefinition.SortFields(1).SortDirection = SortDirection.AscendingOrder
                        End If

                    End If

                Case "GSTDutyReport"
                    dsReport.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "GSTDutyReport.xml")
                    crsCCP.Load(CalnoRixRegReader.getDatabaseDirectory & "GSTDutyReport.rpt")
                    If Not (String.IsNullOrEmpty(strSortFieldName)) Then
                        ' Same pattern as the submitted declaration report: a caller-chosen field
                        ' hides the group header and replaces sort field 0, which throws if the
                        ' name is not a field of table 2.
                        crsCCP.ReportDefinition.Sections("GroupHeaderSection1").SectionFormat.EnableSuppress = True
                        CrysCCPDepartPoint = crsCCP.Database.Tables(2).Fields(strSortFieldName)
                        crsCCP.DataDefinition.SortFields(0).Field = CrysCCPDepartPoint
                        If strSortDirection = "DESC" Then
                            crsCCP.DataDefinition.SortFields(0).SortDirection = SortDirection.DescendingOrder
                        ElseIf strSortDirection = "ASC" Then
                            crsCCP.DataDefinition.SortFields(0).SortDirection = SortDirection.AscendingOrder
                        End If
                    Else
                        CrysCCPDepartPoint = crsCCP.Database.Tables(2).Fields("Permit_Number")
                        crsCCP.DataDefinition.GroupNameFields(0).Group.ConditionField = CrysCCPDepartPoint
                        If strSortDirection = "DESC" Then
                            crsCCP.DataDefinition.SortFields(0).SortDirection = SortDirection.DescendingOrder
                        ElseIf strSortDirection = "ASC" Then
                            crsCCP.DataDefinition.SortFields(0).SortDirection = SortDirection.AscendingOrder
                        End If

                    End If

                ' Audit trail and user statistics reports keep the sorting and grouping saved in
                ' their .rpt files.
                Case "AuditTrailReport"
                    dsReport.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "AuditTrailReport.xml")
                    crsCCP.Load(CalnoRixRegReader.getDatabaseDirectory & "AuditTrailReport.rpt")
                Case "UpdateReport"
                    dsReport.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "UpdateReport.xml")
                    crsCCP.Load(CalnoRixRegReader.getDatabaseDirectory & "UpdateReport.rpt")
                    ' This report groups on table 1 and spells the field PermitNumber, unlike the
                    ' Permit_Number used by the other reports.
                    CrysCCPDepartPoint = crsCCP.Database.Tables(1).Fields("PermitNumber")
                    crsCCP.DataDefinition.GroupNameFields(0).Group.ConditionField = CrysCCPDepartPoint
                    If strSortDirection = "DESC" Then
                        crsCCP.DataDefinition.SortFields(0).SortDirection = SortDirection.DescendingOrder
                    ElseIf strSortDirection = "ASC" Then
                        crsCCP.DataDefinition.SortFields(0).SortDirection = SortDirection.AscendingOrder
                    End If

                Case "UserStatisticsReport"
                    dsReport.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "UserStatisticsReport.xml")
                    crsCCP.Load(CalnoRixRegReader.getDatabaseDirectory & "UserStatisticsReport.rpt")
                Case "PermitConditionReport"
                    dsReport.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "PermitConditionReport.xml")
                    crsCCP.Load(CalnoRixRegReader.getDatabaseDirectory & "PermitConditionlReport.rpt")
                    CrysCCPDepartPoint = crsCCP.Database.Tables(3).Fields("JobNumber")
                    crsCCP.DataDefinition.SortFields(0).Field = CrysCCPDepartPoint
                    If strSortDirection = "DESC" Then
                        crsCCP.DataDefinition.SortFields(0).SortDirection = SortDirection.DescendingOrder
                    ElseIf strSortDirection = "ASC" Then
                        crsCCP.DataDefinition.SortFields(0).SortDirection = SortDirection.AscendingOrder
                    End If

                Case "CusComReport"
                    dsReport.ReadXml(CalnoRixRegReader.getDatabaseDirectory & "CusComReport.xml")
                    crsCCP.Load(CalnoRixRegReader.getDatabaseDirectory & "CusComReport.rpt")
                    CrysCCPDepartPoint = crsCCP.Database.Tables(3).Fields("ReleaseNumber")
                    crsCCP.DataDefinition.SortFields(0).Field = CrysCCPDepartPoint
                    If strSortDirection = "DESC" Then
                        crsCCP.DataDefinition.SortFields(0).SortDirection = SortDirection.DescendingOrder
                    ElseIf strSortDirection = "ASC" Then
                        crsCCP.DataDefinition.SortFields(0).SortDirection = SortDirection.AscendingOrder
                    End If

            End Select

            ' Binding happens after all layout changes, so every report type shares this single
            ' call.
            crsCCP.SetDataSource(dsReport)

            Dim installedPrinters As PrinterSettings.StringCollection

            installedPrinters = PrinterSettings.InstalledPrinters

            ' Both checks are needed: with no installed printer the print options saved in the
            ' .rpt are left as they are.
            If Not installedPrinters Is Nothing Then
                If installedPrinters.Count > 0 Then
                    ' RawKind is the numeric paper kind, passed straight to the report's print
                    ' options.
                    crsCCP.PrintOptions.PaperSize = PrintDialog1.PrinterSettings.DefaultPageSettings.PaperSize.RawKind
                    crsCCP.PrintOptions.PaperSource = PrintDialog1.PrinterSettings.DefaultPageSettings.PaperSource.RawKind
                    crsCCP.PrintOptions.PrinterName = PrintDialog1.PrinterSettings.PrinterName
                End If
            End If

            crvCCP.ReportSource = crsCCP
            ' Only landscape layouts get an explicit zoom; portrait reports keep the viewer's
            ' default.
            If crsCCP.PrintOptions.PaperOrientation = PaperOrientation.Landscape Then
                crvCCP.Zoom(1)
            End If

        Catch ex As Exception
            MessageBox.Show("Error at ReportViewer: " & ex.Message & ". Error has been logged", "Report Viewer", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If crvCCP.ReportSource IsNot crsCCP Then
                crsCCP.Close()
                crsCCP.Dispose()
            End If
            ' Only users in the local Administrators role have the exception logged; everyone else
            ' sees just the message box.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
        Finally
            ' Runs on success and failure alike, so the data set is disposed every time the
            ' constructor finishes.
            dsReport.Dispose()
        End Try

    End Sub

    Private Sub ReleaseReport_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ' TryCast yields Nothing when no report was assigned, for example when the constructor
        ' failed before setting ReportSource, and the cleanup is then skipped.
        Dim rpt As ReportDocument = TryCast(crvCCP.ReportSource, ReportDocument)
        If rpt IsNot Nothing Then
            ' The viewer is detached before the document is closed, so it does not keep a
            ' reference to a disposed report.
            crvCCP.ReportSource = Nothing
            rpt.Close()
            rpt.Dispose()
        End If
    End Sub
End Class
