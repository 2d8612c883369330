' Shows submitted declarations in a grid: callers set the CR number and user ID before the form
' loads, Load copies them into the status strip, and Shown starts the data load.
' All_Load_List_Choices rebinds the grid to the message BindingSource and rebuilds its columns.
Option Explicit On

Imports TradEConnect.UC
Imports TradEConnect.Shared

Imports CrystalDecisions.Shared
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Windows.Forms
Imports System.Data.SqlClient

Partial Public Class frmSubmittedDeclaration
    Inherits System.Windows.Forms.Form

    Private WithEvents mbsMessages As BindingSource 'Store bookings in a BindingSource tht act as a proxy
    Private WithEvents mfrmCCP As frmCCP


    ''' <summary>
    ''' Must be set before the form loads, because the Load handler copies it into the status strip
    ''' only once.
    ''' </summary>
    Public WriteOnly Property DisplayCRNumber() As String
        Set(ByVal Value As String)
            mstrCRNumber = Value
        End Set
    End Property

    Public WriteOnly Property DisplayUserID() As String
        Set(ByVal Value As String)
            mstrUserID = Value
        End Set
    End Property


    Private Sub frmSubmittedDeclaration_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'INITIALIZATION
        tsStatusCRNumber.Text = mstrCRNumber
        tsStatusUserID.Text = mstrUserID

    End Sub

    ''' <summary>
    ''' Loading runs on Shown, not Load, so it starts only after the form is first displayed.
    ''' </summary>
    Private Sub frmSubmittedDeclaration_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        LoadDataOnStartUp()
    End Sub

    Private Sub All_Load_List_Choices()


        ' Clearing columns first means the column creation below starts from an empty grid.
        dgvSubmittedDecList.Columns.Clear()

        'avoid databinding to the Empty datagridview
        dgvSubmittedDecList.DataSource = Nothing

        If dgvSubmittedDecList.DataSource Is Nothing Then
            'avoid databinding to the Empty datagridview
            dgvSubmittedDecList.DataSource = Me.mbsMessages
        End If

        Create_SubmittedDecDataGridView_Columns()

        dgvSubmittedDecList.Refresh()

    End Sub

End Class
