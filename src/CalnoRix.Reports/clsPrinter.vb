' Prints a Crystal Reports document on the printer chosen in a print dialog, copying that
' printer's paper size, paper source, name, copies, collation and page range onto the report
' first. Nothing prints if the dialog is cancelled or no printers are installed.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared

Public Class clsPrinter

    Private prtDialog As New System.Windows.Forms.PrintDialog

    Public Sub PrintReport(ByVal rpt As ReportDocument)
        Dim PName As System.Drawing.Printing.PrinterSettings.StringCollection

        With prtDialog
            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                .AllowSomePages = True

                ' Verifico que exista al menos una impresora instalada 
                PName = System.Drawing.Printing.PrinterSettings.InstalledPrinters
                If IsNothing(PName) OrElse PName.Count <= 0 Then
                    Exit Sub
                End If
                ' Establesco las configuraciones de impresión
                rpt.PrintOptions.PaperSize = CType(.PrinterSettings.DefaultPageSettings.PaperSize.RawKind, PaperSize)
                rpt.PrintOptions.PaperSource = CType(.PrinterSettings.DefaultPageSettings.PaperSource.RawKind, PaperSource)
                rpt.PrintOptions.PrinterName = .PrinterSettings.PrinterName
                rpt.PrintToPrinter(.PrinterSettings.Copies, .PrinterSettings.Collate, .PrinterSettings.FromPage, .PrinterSettings.ToPage)

            End If
        End With
    End Sub


End Class
