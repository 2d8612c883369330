<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmInTrayMailBoxIDExplorer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only when called from Dispose, never from the finalizer,
        ' where they may already have been collected.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base class must always be called, even when components is Nothing, or the form's own
        ' handle and resources are not released.
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents ToolStripContainer As System.Windows.Forms.ToolStripContainer
    Friend WithEvents TreeNodeImageList As System.Windows.Forms.ImageList
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents BackToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents statStripInTray As System.Windows.Forms.StatusStrip
    Friend WithEvents tsStatusCRNumber As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents dgvInTrayMailBoxIDList As System.Windows.Forms.DataGridView
    Friend WithEvents bnInTrayList As System.Windows.Forms.BindingNavigator
    Friend WithEvents BindingNavigatorCountItem As System.Windows.Forms.ToolStripLabel
    Friend WithEvents BindingNavigatorMoveFirstItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMovePreviousItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorPositionItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents BindingNavigatorSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorMoveNextItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveLastItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsStatusUserID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusMailboxID As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsStatusDateFormat As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents PrintDlg As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents tsmPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmPrintPreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents dtpDateTo As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents dtpDateFrom As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents btnSearch As System.Windows.Forms.Button
    Friend WithEvents lbltViewSelected As System.Windows.Forms.Label
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents CmbDateParam As System.Windows.Forms.ComboBox
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents tsmDuplicate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmExportPermit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents tviewInTray As System.Windows.Forms.TreeView
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RetoreDefaultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmMarkAsPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmMarkAsUnPrint As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblSearchResultInfo As System.Windows.Forms.Label
    Friend WithEvents ForwardToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents fbdExport As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents btnClearSearch As System.Windows.Forms.Button
    Friend WithEvents PnlInTraySearch1 As pnlInTraySearchMB
    Friend WithEvents dgvContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents TimerRefresh As System.Windows.Forms.Timer
    Friend WithEvents BindingNavigatorProgressBar As System.Windows.Forms.ToolStripProgressBar

    Private Const mstrExportPrinterName As String = "Microsoft Print to PDF"
    Private Const mstrExportPrinterNameXPS As String = "Microsoft XPS Document Writer"
    ''' <summary>
    ''' Ends in a backslash, so a file name can be appended directly to it.
    ''' </summary>
    Private Const mstrDefaultExportFolder As String = "C:\CCP\"
    ''' <summary>
    ''' Includes the leading dot, so it is appended to a file name as is, with no separator added.
    ''' </summary>
    Private Const mstrDefaultExportFormat As String = ".pdf"
    ''' <summary>
    ''' Also includes the leading dot.
    ''' </summary>
    Private Const mstrDefaultExportFormatXPS As String = ".xps"
    Private mstrXMLPath As String
    ''' <summary>
    ''' Because this field is WithEvents, assigning a new object moves any Handles clauses onto it,
    ''' and setting it to Nothing detaches them.
    ''' </summary>
    Friend WithEvents mfrmCCP As CalnoRix.Windows.Control.Base.frmReportViewer
    ''' <summary>
    ''' Also WithEvents, so replacing this binding source rebinds its event handlers to the new
    ''' instance.
    ''' </summary>
    Friend WithEvents mbsInPayments As System.Windows.Forms.BindingSource
    Private mobjReportSearch As InTrayReportSearch
    Private objPermitDC As QuareVel.DC.TradeNetMessageDC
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
    Private clExc As CalnoRix.Utilities.CalnoRixException
    Private ITD_Table As System.Data.DataTable
    Private mstrCRNumber As String
    Private mstrUserID As String
    Private mstrMailboxID As String
    ''' <summary>
    ''' Date is a value type, so an unset range holds Date.MinValue rather than Nothing. Test
    ''' against that value for "no date".
    ''' </summary>
    Private mdteDateFrom As Date
    ''' <summary>
    ''' Same rule as the start date: the default is Date.MinValue, never Nothing.
    ''' </summary>
    Private mdteDateTo As Date
    Private mstrAccountType As String
    Private mintViewType As Integer
    Private mstrCurrentNode As String
    Private mstrItemMenuSelect As String
    Private mstrDateParam As String
    Private mstrErrorMessage As String
    Private mstrSelectedMessage As String
    ''' <summary>
    ''' These flags all start as False until the form code sets them.
    ''' </summary>
    Private mbolViewAllClicked As Boolean
    Private mbolLoaded As Boolean
    Private mbolListLoaded As Boolean
    Private mbolInTrayClicked As Boolean
    ''' <summary>
    ''' ArrayList is untyped, so each item comes back as Object and must be cast before use.
    ''' </summary>
    Private selectedIndex As System.Collections.ArrayList
    ''' <summary>
    ''' Defaults to 0, which is also the first valid row index. Zero therefore does not mean that no
    ''' row was saved.
    ''' </summary>
    Private mintfirstDisplayeddRowIndex As Integer
    ''' <summary>
    ''' Same default of 0 as above, and likewise not a "none selected" marker.
    ''' </summary>
    Private mintCurrentSelectedRowIndex As Integer

    ''' <summary>
    ''' Ansi only affects how strings are marshalled, and this signature has none. Windows treats -1
    ''' for both sizes as a request to trim the process working set. A zero return means the call
    ''' failed.
    ''' </summary>
    Public Declare Ansi Function SetProcessWorkingSetSize Lib "kernel32.dll" (ByVal process As IntPtr, ByVal minimumWorkingSetSize As IntPtr, ByVal maximumWorkingSetSize As IntPtr) As Integer

End Class
