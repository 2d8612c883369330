' Declares the state of a Windows Forms explorer window that shows records in a DataGridView, with
' a BindingNavigator toolbar, paired nullable date pickers, a find box with search and find-next
' buttons, context menus and a column-selection panel. Every control field is declared WithEvents,
' so handlers with Handles clauses attach to a control as soon as it is assigned to its field. The
' constructor must run InitializeComponent before anything else touches these fields, since until
' then they are Nothing.
Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.Others
Imports CalnoRix.Windows.Control.QuareVel
Imports CalnoRix.Reports


Partial Public Class frmInNonPaymentUpdateExplorer

    Inherits System.Windows.Forms.Form


    #Region "Member"


    ''' <summary>
    ''' The report viewer field stays Nothing until a form is assigned, and only then are its events
    ''' routed to this class's handlers.
    ''' </summary>
    Private WithEvents frmRptViewer As frmReportViewer
    ''' <summary>
    ''' Declared without New, so this binding source is Nothing at construction and must be assigned
    ''' before the grid or navigator can be bound through it.
    ''' </summary>
    Private WithEvents mbsInNonPaymentUpdates As BindingSource

    ''' <summary>
    ''' Created eagerly with the form, so unlike the binding source this object already exists when
    ''' the constructor runs.
    ''' </summary>
    Private mobjReportSearch As New DecColumns
    ''' <summary>
    ''' Friend scope makes these controls reachable from anywhere in the same assembly, not just
    ''' this class.
    ''' </summary>
    Friend WithEvents dgvInNonPaymentUpdateList As System.Windows.Forms.DataGridView
    Friend WithEvents bnInNonPaymentUpdateList As System.Windows.Forms.BindingNavigator
    Friend WithEvents BindingNavigatorAddNewItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorCountItem As System.Windows.Forms.ToolStripLabel
    Friend WithEvents BindingNavigatorDeleteItem As System.Windows.Forms.ToolStripButton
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
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' The nullable picker type comes from the imported CalnoRix.Windows.Control.Base.Others
    ''' namespace and is written here with its full name.
    ''' </summary>
    Friend WithEvents dtpDateTo As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents dtpDateFrom As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents lblTotalMatch As System.Windows.Forms.Label
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tspFind As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents btnSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnFindNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuDuplicate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MnuPrintPreview As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RetoreDefaultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblSearchResultInfo As System.Windows.Forms.Label
    Friend WithEvents pnlColumns As System.Windows.Forms.Panel
    Friend WithEvents btnHide As System.Windows.Forms.Button
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents CmnuColumns As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSelectColumns As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' This panel's type comes from the QuareVel.InNonPaymentUpdate namespace rather than from the
    ''' imported control libraries.
    ''' </summary>
    Friend WithEvents PnlDecColumns1 As QuareVel.InNonPaymentUpdate.pnlDecColumns
    ''' <summary>
    ''' Both range bounds start at the same CalnoRixConstant.MinDate() value, so the stored range is
    ''' equal at both ends until one is changed.
    ''' </summary>
    Dim mdteDateFrom As Date = CalnoRixConstant.MinDate()
    Dim mdteDateTo As Date = CalnoRixConstant.MinDate()

    Dim strOldValue As String = ""
    ''' <summary>
    ''' In VB the number in the declaration is the upper bound, so this array has two elements,
    ''' indices 0 and 1, both starting at 0.
    ''' </summary>
    Dim FoundIndex(1) As Integer
    ''' <summary>
    ''' Starts at 0 with each new form instance.
    ''' </summary>
    Dim IntCounter As Integer = 0
    Dim mstrErrorMessage As String = ""
    ''' <summary>
    ''' Starts False, so any check on it treats the form as not yet loaded until something sets it
    ''' True.
    ''' </summary>
    Dim mbolLoaded As Boolean = False

    #End Region

    ''' <summary>
    ''' InitializeComponent assigns the WithEvents control fields, which attaches their
    ''' Handles-clause handlers. Code placed after that call can therefore rely on both the controls
    ''' and their event wiring.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
