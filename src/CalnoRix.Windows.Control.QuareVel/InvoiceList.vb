Imports System.ComponentModel
Imports CalnoRix.Windows.Control.Base

''' <summary>
''' The grid of a permit's invoices, on the invoices' binding source that the invoice sections
''' share, with the total invoice value the form writes below it. Its Check_ functions tell the
''' form whether an invoice still lacks what the invoice tab requires (True means missing).
''' </summary>
Public Class InvoiceList
    Inherits PaneCaption

    Friend WithEvents bnInvoiceList As BindingNavigator
    Friend WithEvents dgvInvoiceList As DataGridView
    ''' <summary>
    ''' Public, as the forms write the total of the invoices into it.
    ''' </summary>
    Public WithEvents txtTotalInvoice As CalnoRixMaskedTextBox

    Private mobjInvoices As Global.QuareVel.UC.Invoices
    Private WithEvents mbsInvoices As BindingSource
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        bnInvoiceList = Place(Me, "bnInvoiceList", New BindingNavigator(True) With {.Dock = DockStyle.None}, 3, 3, 300, 25)
        dgvInvoiceList = Place(Me, "dgvInvoiceList", New DataGridView With {.AutoGenerateColumns = False, .ReadOnly = True, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect}, 3, 30, 835, 85)
        For Each astrColumn As String() In New String()() {New String() {"SequenceNumber", "No", "40"}, New String() {"InvoiceNumber", "Invoice Number", "150"}, New String() {"InvoiceDateText", "Invoice Date", "90"}, New String() {"SupplierManufacturerName1", "Supplier/Manufacturer", "220"}, New String() {"TotalInvoiceCurrencyCode", "Currency", "70"}, New String() {"TotalInvoiceAmount", "Total Invoice", "110"}, New String() {"CIFAmount", "CIF (S$)", "100"}}
            dgvInvoiceList.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = astrColumn(0), .HeaderText = astrColumn(1), .Name = astrColumn(0), .Width = CInt(astrColumn(2))})
        Next
        dgvInvoiceList.Columns.Add(New DataGridViewCheckBoxColumn With {.DataPropertyName = "CompleteIndicator", .HeaderText = "Complete", .Name = "CompleteIndicator", .Width = 60})
        Add_Label(Me, "Total Invoice (S$) :", 560, 121)
        txtTotalInvoice = Place(Me, "txtTotalInvoice", New CalnoRixMaskedTextBox With {.ReadOnly = True, .TextAlign = HorizontalAlignment.Right}, 700, 118, 135, 20)
        Me.Font = New Font("Arial", 8.25!, FontStyle.Bold)
        Me.Name = "InvoiceList"
        Me.Size = New Size(841, 142)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Public Property PermitBindingSourceInvoices() As BindingSource
        Get
            Return mbsInvoices
        End Get
        Set(ByVal value As BindingSource)
            mbsInvoices = value
        End Set
    End Property

    ''' <summary>
    ''' The invoices of the binding source, or the list set here when there is none.
    ''' </summary>
    Public Property PermitInvoices() As Global.QuareVel.UC.Invoices
        Get
            If mbsInvoices IsNot Nothing AndAlso TypeOf mbsInvoices.DataSource Is Global.QuareVel.UC.Invoices Then Return DirectCast(mbsInvoices.DataSource, Global.QuareVel.UC.Invoices)
            Return mobjInvoices
        End Get
        Set(ByVal value As Global.QuareVel.UC.Invoices)
            mobjInvoices = value
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property

    Public Sub Bind_Controls()
        If mbsInvoices Is Nothing Then
            mbsInvoices = New BindingSource
            mbsInvoices.DataSource = mobjInvoices
        End If
        dgvInvoiceList.DataSource = mbsInvoices
        bnInvoiceList.BindingSource = mbsInvoices
        Refresh_CompleteIndicator()
    End Sub

    Public Sub Refresh_CompleteIndicator()
        dgvInvoiceList.Refresh()
    End Sub

    ''' <summary>
    ''' Every invoice needs its supplier or manufacturer when the form asks for one.
    ''' </summary>
    Public Function Check_GSTInvoiceList() As Boolean
        Return Any_Invoice(Function(objInvoice) Len(Trim(objInvoice.SupplierManufacturerName1)) = 0)
    End Function

    ''' <summary>
    ''' Every invoice needs its number and date when the form asks for them.
    ''' </summary>
    Public Function Check_BKTInvoiceList() As Boolean
        Return Any_Invoice(Function(objInvoice) Len(Trim(objInvoice.InvoiceNumber)) = 0 OrElse objInvoice.InvoiceDate = CalnoRix.Utilities.CalnoRixConstant.MinDate)
    End Function

    Public Function Check_InvoiceList() As Boolean
        Return Check_GSTInvoiceList() OrElse Check_BKTInvoiceList()
    End Function

    Private Function Any_Invoice(ByVal fncMissing As Func(Of Global.QuareVel.UC.Invoice, Boolean)) As Boolean
        If PermitInvoices Is Nothing Then Return False
        For Each objInvoice As Global.QuareVel.UC.Invoice In PermitInvoices
            If objInvoice IsNot Nothing AndAlso fncMissing(objInvoice) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' A new invoice belongs to the permit of the first one and comes after the last one.
    ''' </summary>
    Private Sub mbsInvoices_AddingNew(ByVal sender As Object, ByVal e As AddingNewEventArgs) Handles mbsInvoices.AddingNew
        Dim objInvoice As New Global.QuareVel.UC.Invoice
        If mbsInvoices.Count <> 0 Then
            Dim objFirst As Global.QuareVel.UC.Invoice = DirectCast(mbsInvoices(0), Global.QuareVel.UC.Invoice)
            objInvoice.JobNumber = objFirst.JobNumber
            objInvoice.CRNumber = objFirst.CRNumber
            objInvoice.UserID = objFirst.UserID
        End If
        objInvoice.SequenceNumber = mbsInvoices.Count + 1
        e.NewObject = objInvoice
    End Sub

End Class
