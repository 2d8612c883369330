Imports CalnoRix.Utilities
Imports CalnoRix.Windows.Control.Base.Others
Imports System.Threading
Imports QuareVel.Business.DataAccess
Imports QuareVel.Business.Utilities.Constant
Imports QuareVel.Business.Component
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.QuareVel.Permit
Imports QuareVel.Navigation
Imports QuareVel.Business.DataAccess.DAOFactory
Imports QuareVel.Business.DataCollection
Imports TradEShared.DC.UI
Imports System.Data.OleDb
Imports QuareVel.Business.Rules.Trade
Imports TradEConnectDC
Imports System.ComponentModel
Imports QuareVel.Business.Utilities
Imports QuareVel.Business.Rules
Imports QuareVel.Business.DataCollection.UI
Imports TraderEasy.LiveSupport.UserSupportLib.Database.Shared
Imports TraderEasy.LiveSupport.UserSupportLib.Database.Local
Imports TradEShared.DC
Imports TradEShared.ServiceRate
Imports System.Data.SQLite

Partial Public Class frmInNonPaymentUpdateReference
    Inherits System.Windows.Forms.Form

    Friend WithEvents dgvInNonPaymentPermitList As System.Windows.Forms.DataGridView
    Friend WithEvents bnInNonPaymentPermitList As System.Windows.Forms.BindingNavigator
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
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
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
    Friend WithEvents PnlDecColumns1 As pnlDecColumns
    Friend WithEvents CmnuColumns As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents tsbSortAsc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsbSortDesc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSelectColumns As System.Windows.Forms.ToolStripMenuItem

    Private WithEvents mbsInNonPaymentPermits As BindingSource
    ''' <summary>
    ''' Only the parameterless constructor keeps this default instance. The other constructor and
    ''' the MyReportSearch setter replace it.
    ''' </summary>
    Dim mobjReportSearch As New DecColumns
    ''' <summary>
    ''' These stay Nothing until the matching Display property setters are called.
    ''' </summary>
    Dim mstrCRNumber, mstrUserID, mstrMailboxID As String
    ''' <summary>
    ''' DateTime is a structure, so both range bounds hold CalnoRixConstant.MinDate until they are
    ''' set, rather than being empty.
    ''' </summary>
    Dim mdteDateFrom As DateTime = CalnoRixConstant.MinDate
    Dim mdteDateTo As DateTime = CalnoRixConstant.MinDate
    Dim strOldValue As String = ""
    ''' <summary>
    ''' New Integer(1) gives an upper bound of 1, so this array holds two elements, at indices 0 and
    ''' 1.
    ''' </summary>
    Dim FoundIndex As Integer() = New Integer(1) {}
    Dim IntCounter As Integer = 0
    Dim mstrErrorMessage As String = ""

    Dim mbolLoaded As Boolean = False

    Public Sub New()
        ' The base Form must be constructed before InitializeComponent creates and places the
        ' controls.
        MyBase.New()
        'This call is required by the designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Passed DEC Columns
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(ByRef objReportSearch As DecColumns)
        ' The base Form is constructed first, and the controls exist only after
        ' InitializeComponent, before the field below is assigned.
        MyBase.New()
        'This call is required by the designer.
        InitializeComponent()

        ' This runs after InitializeComponent and replaces the instance created by the field
        ' initializer, so the form works on the passed DecColumns. The constructor never assigns
        ' to the parameter itself, so ByRef leaves the caller's variable unchanged.
        mobjReportSearch = objReportSearch
    End Sub

    Public Property PermitBindingSourceInNonPaymentPermits() As BindingSource
        Get
            ' This returns the stored reference itself, so callers share the same BindingSource as
            ' the form.
            PermitBindingSourceInNonPaymentPermits = mbsInNonPaymentPermits
        End Get
        Set(ByVal Value As BindingSource)
            ' The field is declared WithEvents, so assigning a new BindingSource moves this form's
            ' Handles event handlers from the old source to the new one.
            mbsInNonPaymentPermits = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting of permit header CR number
    ''' </summary>
    ''' <remarks></remarks>
    Public WriteOnly Property DisplayCRNumber() As String
        Set(ByVal Value As String)
            ' This only stores the value. Nothing on screen changes in this setter.
            mstrCRNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting of permit header user ID
    ''' </summary>
    ''' <remarks></remarks>
    Public WriteOnly Property DisplayUserID() As String
        Set(ByVal Value As String)
            ' This only stores the value. The status bar is not updated here.
            mstrUserID = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting of permit header mailbox ID
    ''' </summary>
    ''' <remarks></remarks>
    Public WriteOnly Property DisplayMailboxID() As String
        Set(ByVal Value As String)
            ' This only stores the value. The status bar is not updated here.
            mstrMailboxID = Value
        End Set
    End Property


    ''' <summary>
    ''' Sent pased dec columns
    ''' </summary>
    ''' <remarks></remarks>
    Public Property MyReportSearch() As DecColumns
        Get
            MyReportSearch = mobjReportSearch
        End Get
        Set(ByVal value As DecColumns)
            mobjReportSearch = value
        End Set
    End Property

End Class
