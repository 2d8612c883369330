<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmInTrayExplorer
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Form behind the permit inbox explorer. Controls are declared WithEvents so handlers
    ''' elsewhere in the class can attach with Handles clauses. Renaming one breaks those clauses
    ''' and the designer's references.
    ''' </summary>
    Friend WithEvents ToolStripContainer As System.Windows.Forms.ToolStripContainer
    Friend WithEvents TreeNodeImageList As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents BackToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents statStripInTray As System.Windows.Forms.StatusStrip
    Friend WithEvents tsStatusCRNumber As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Holds the non-control components, such as the timer, tooltip and image list. They are
    ''' released through Dispose below, not through the Controls collection.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    Friend WithEvents RetoreDefaultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarkAsPrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MarkAsUnPrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblSearchResultInfo As System.Windows.Forms.Label
    Friend WithEvents btn As System.Windows.Forms.ToolStripButton
    Friend WithEvents ForwardToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents fbdExport As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnClearSearch As System.Windows.Forms.Button
    Friend WithEvents tsmDuplicate As System.Windows.Forms.ToolStripMenuItem

    ''' <summary>
    ''' Printer names are matched against the printers installed on the machine, so the text must
    ''' equal the installed name exactly.
    ''' </summary>
    Private Const mstrExportPrinterName As String = "Microsoft Print to PDF"
    Private Const mstrExportPrinterNameXPS As String = "Microsoft XPS Document Writer"
    ''' <summary>
    ''' The trailing backslash lets a file name be appended without adding a separator.
    ''' </summary>
    Private Const mstrDefaultExportFolder As String = "C:\CCP\"
    ''' <summary>
    ''' Extensions include the leading dot, so they are appended directly to a base file name.
    ''' </summary>
    Private Const mstrDefaultExportFormat As String = ".pdf"
    Private Const mstrDefaultExportFormatXPS As String = ".xps"

    Private objPermitDC As DC.TradeNetMessageDC

    Private clExc As CalnoRix.Utilities.CalnoRixException

    'SET STRING
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrMailboxID As String
    Private mstrAccountType As String

    'SET BOOLEAN
    Private mbolListLoaded As Boolean
    Private mbolInTrayClicked As Boolean

    'SET DATA-TABLE

    'SET OBJECT
    Private mobjAccount As TradEConnectUC.Account

	Private mobjCurrentInPayment As QuareVel.UC.InPayment
	Private mobjCurrentInNonPayment As QuareVel.UC.InNonPayment
	Private mobjCurrentOutward As QuareVel.UC.Outward
	Private mobjCurrentTranshipment As QuareVel.UC.TranshipmentMovement
    Private mobjCurrentCertificateOfOrigin As QuareVel.UC.CertificateOfOriginApproval
    Private mobjCurrentInPaymentUpdatePermit As QuareVel.UC.InPaymentUpdatePermit
    Private mobjCurrentInNonPaymentUpdatePermit As QuareVel.UC.InNonPaymentUpdatePermit
    Private mobjCurrentOutwardUpdatePermit As QuareVel.UC.OutwardUpdatePermit
    Private mobjCurrentTranshipmentUpdatePermit As QuareVel.UC.TranshipmentMovementUpdatePermit
    ''' <summary>
    ''' Win32 call from kernel32. Passing -1 for both sizes asks Windows to trim the process working
    ''' set; this moves pages out of memory but frees no managed objects.
    ''' </summary>
    Public Declare Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call; from the finalizer, managed members
        ' must not be touched. components stays Nothing when no designer component needed a
        ' container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs in both cases so the base form always releases its window handle and child
        ' controls.
        MyBase.Dispose(disposing)
    End Sub

End Class
