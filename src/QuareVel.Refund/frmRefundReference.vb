' Declares a refund permit list form's controls and state: a grid with a binding navigator, a
' nullable date range, a search toolbar and a column selection panel. The grid's data arrives
' through a BindingSource that callers assign via PermitBindingSourceInPaymentPermits. A
' DecColumns object comes from the constructor or MyReportSearch, or else a new default instance
' is used. Write-only display properties store caller strings in fields for the form's other code
' to read. Search progress lives in the old search value, the found-index array and the counter.
Imports CalnoRix.Utilities
Imports System.Drawing.Printing
Imports QuareVel.UC
Imports CalnoRix.Reports
Imports CrystalDecisions.Windows.Forms

Partial Public Class frmRefundReference
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Controls are declared WithEvents so that handler methods in the class can attach to their
    ''' events with Handles clauses.
    ''' </summary>
    Friend WithEvents dgvRefundPermitList As System.Windows.Forms.DataGridView
    Friend WithEvents bnRefundPermitList As System.Windows.Forms.BindingNavigator
    Friend WithEvents BindingNavigatorAddNewRefund As System.Windows.Forms.ToolStripButton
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
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' These two pickers hold the date range; they are a nullable variant, so either bound may be
    ''' left blank.
    ''' </summary>
    Friend WithEvents dtpDateTo As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents dtpDateFrom As CalnoRix.Windows.Control.Base.Others.CalnoRixNullableDateTimePicker
    Friend WithEvents lblTotalMatch As System.Windows.Forms.Label
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    ''' <summary>
    ''' Search text box together with the search and find-next buttons that follow it.
    ''' </summary>
    Friend WithEvents tspFind As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents btnSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnFindNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents EditToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RetoreDefaultsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblSearchResultInfo As System.Windows.Forms.Label
    Friend WithEvents CmnuColumns As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsbSortAsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbSortDesc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSelectColumns As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Panel of column selection buttons, used alongside the column header menu with its sort and
    ''' select-columns items.
    ''' </summary>
    Friend WithEvents pnlColumns As System.Windows.Forms.Panel
    Friend WithEvents btnHide As System.Windows.Forms.Button
    Friend WithEvents cmdSelectAll As System.Windows.Forms.Button
    Friend WithEvents btnReset As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents PnlDecColumns1 As QuareVel.Refund.pnlDecColumns
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator

#Region " Member Variables "

    ''' <summary>
    ''' Stays Nothing until a caller assigns PermitBindingSourceInPaymentPermits; WithEvents allows
    ''' its events to be handled here.
    ''' </summary>
    Private WithEvents mbsInPaymentPermits As BindingSource

    ''' <summary>
    ''' Starts as a new instance, so it is only Nothing if a caller passes or assigns Nothing.
    ''' </summary>
    Private mobjReportSearch As New DecColumns
    ''' <summary>
    ''' Both date bounds start at CalnoRixConstant.MinDate() rather than Date's own default.
    ''' </summary>
    Private mdteDateFrom As Date = CalnoRixConstant.MinDate()
    Private mdteDateTo As Date = CalnoRixConstant.MinDate()

    ''' <summary>
    ''' Last search text, starting empty.
    ''' </summary>
    Private mstrSearchOldValue As String = ""


    ''' <summary>
    ''' The upper bound is 1, so the array has two elements, indices 0 and 1.
    ''' </summary>
    Private mSearchFoundIndex(1) As Integer
    ''' <summary>
    ''' Counter starts at zero.
    ''' </summary>
    Private mIntCounter As Integer = 0
    Private mstrErrorMessage As String = ""

#End Region

#Region " Constructor "

    ''' <summary>
    ''' This constructor keeps the default DecColumns created by the field initializer.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' ByRef would only let this method reassign the caller's variable; here it is only read. The
    ''' caller's value then replaces the default instance.
    ''' </summary>
    Public Sub New(ByRef objReportSearch As DecColumns)
        InitializeComponent()
        mobjReportSearch = objReportSearch
    End Sub

    ''' <summary>
    ''' Returns Nothing until a BindingSource has been assigned.
    ''' </summary>
    Public Property PermitBindingSourceInPaymentPermits() As BindingSource
        Get
            Return mbsInPaymentPermits
        End Get
        Set(ByVal value As BindingSource)
            mbsInPaymentPermits = value
        End Set
    End Property

    ''' <summary>
    ''' Write-only: callers can set the value, but it can only be read inside the class through its
    ''' backing field.
    ''' </summary>
    Public WriteOnly Property DisplayCRNumber() As String
        Set(ByVal value As String)
            mstrCRNumber = value
        End Set

    End Property

    Public WriteOnly Property DisplayUserID() As String
        Set(ByVal value As String)
            mstrUserID = value
        End Set

    End Property

    Public WriteOnly Property DisplayMailboxID() As String
        Set(ByVal value As String)
            mstrMailboxID = value
        End Set
    End Property


    ''' <summary>
    ''' Setting this replaces whatever DecColumns the constructor stored.
    ''' </summary>
    Public Property MyReportSearch() As DecColumns
        Get
            Return (mobjReportSearch)
        End Get
        Set(ByVal value As DecColumns)
            mobjReportSearch = value
        End Set
    End Property
#End Region

End Class
