' Holds the setup half of an invoice pane: constructors, write-only properties and a list loader
' that fill the pane's combo boxes. A host first passes in the invoice, the lookups and a
' DeclarationField through the write-only properties. The unit-price-term and currency lookups
' each come as a DataTable and a String array. Load_List_Choices then copies those lookups into
' eight combo boxes: one for unit price terms and seven that share the currency lookup. The Load
' event only resets the commission checkbox and reports any error to the user and to the logs.
Imports QuareVel.UC
Imports QuareVel.Business.Rules
Imports CalnoRix.Utilities
Imports TradEConnectDC


Partial Public Class Invoice03 : Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region "Controls"
#End Region

#Region "Fields"
    ''' <summary>
    ''' Read from the registry reader once per instance, when field initializers run at
    ''' construction, before the rest of either constructor body.
    ''' </summary>
    Private mstrXMLPath As String = Utilities.CalnoRixRegReader.getXMLDirectory()
    ''' <summary>
    ''' Declared WithEvents, so assigning a new object through the DeclarationField property moves
    ''' any Handles-clause handlers of this class from the old object to the new one.
    ''' </summary>
    Private WithEvents mobjDeclarationField As DeclarationField

    ''' <summary>
    ''' Set to True only after every combo in Load_List_Choices has been loaded. If any step throws,
    ''' it keeps its prior value.
    ''' </summary>
    Private mbolListLoaded As Boolean = False

#End Region

#Region "ShareConstr"
    Public Sub New()
        ' load the screen
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Stores the given invoice reference as the current invoice. The parameter is never
    ''' reassigned, so ByRef has no effect on the caller's variable.
    ''' </summary>
    Public Sub New(ByRef objInvoice As Invoice)
        ' load the screen
        InitializeComponent()
        mobjCurrentInvoice = objInvoice

    End Sub
#End Region

#Region "Assignment Properties"
    ''' <summary>
    ''' These setters only store the value. They must be called before Load_List_Choices runs, or
    ''' the combos are built from whatever the fields held before.
    ''' </summary>
    Public WriteOnly Property PermitCurrentInvoice() As Invoice
        Set(ByVal value As Invoice)
            mobjCurrentInvoice = value
        End Set
    End Property

    Public WriteOnly Property UnitPriceTermTypeDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblUnitPriceTermType = value
        End Set
    End Property

    Public WriteOnly Property UnitPriceTermTypeDataString() As String()
        Set(ByVal value As String())
            mastrUnitPriceTermType = value
        End Set
    End Property


    Public WriteOnly Property CurrencyCodeDataTable() As DataTable
        Set(ByVal value As DataTable)
            ' store the value
            mtblCurrencyCode = value
        End Set
    End Property

    Public WriteOnly Property CurrencyCodeDataString() As String()
        Set(ByVal value As String())
            ' store the value
            mastrCurrencyCode = value
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As DeclarationField
        Set(ByVal value As DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property
#End Region

#Region "Private Function: Load_List_Choices"
    ''' <summary>
    ''' Each combo is reset the same way: selection cleared, items removed, and loading type set to
    ''' DataTable. The string array is then assigned unconditionally, so a null array is passed
    ''' through as is, while the table is assigned only when one was supplied.
    ''' </summary>
    Private Sub Load_List_Choices()
        Try

            'Load Unit Price Term Type
            Me.cmbUnitPriceTermType.SelectedIndex = -1
            Me.cmbUnitPriceTermType.Items.Clear()
            Me.cmbUnitPriceTermType.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.DataTable
            Me.cmbUnitPriceTermType.SourceDataString = mastrUnitPriceTermType
            ' When no table was supplied, SourceDataTable is not assigned, so the combo keeps
            ' whatever table it already held from an earlier load.
            If Not mtblUnitPriceTermType Is Nothing Then
                Me.cmbUnitPriceTermType.SourceDataTable = mtblUnitPriceTermType
            End If

            'Load Total Invoice Currency Code 
            Me.cmbTotalInvoiceCurrencyCode.SelectedIndex = -1
            Me.cmbTotalInvoiceCurrencyCode.Items.Clear()
            Me.cmbTotalInvoiceCurrencyCode.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.DataTable
            Me.cmbTotalInvoiceCurrencyCode.SourceDataString = mastrCurrencyCode
            ' The same currency table and array feed this combo and the six currency combos below,
            ' so a new CurrencyCodeDataTable changes all seven at the next load.
            If Not mtblCurrencyCode Is Nothing Then
                Me.cmbTotalInvoiceCurrencyCode.SourceDataTable = mtblCurrencyCode
            End If

            'Load Optional Item Charge Currency Code 
            Me.cmbOptionalItemChargeCurrencyCode.SelectedIndex = -1
            Me.cmbOptionalItemChargeCurrencyCode.Items.Clear()
            Me.cmbOptionalItemChargeCurrencyCode.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.DataTable
            Me.cmbOptionalItemChargeCurrencyCode.SourceDataString = mastrCurrencyCode
            If Not mtblCurrencyCode Is Nothing Then
                Me.cmbOptionalItemChargeCurrencyCode.SourceDataTable = mtblCurrencyCode
            End If

            'Load Other Taxable Commission Currency code
            Me.cmbOtherTaxableCommissionChargeCurrencyCode.SelectedIndex = -1
            Me.cmbOtherTaxableCommissionChargeCurrencyCode.Items.Clear()
            Me.cmbOtherTaxableCommissionChargeCurrencyCode.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.DataTable
            Me.cmbOtherTaxableCommissionChargeCurrencyCode.SourceDataString = mastrCurrencyCode
            If Not mtblCurrencyCode Is Nothing Then
                Me.cmbOtherTaxableCommissionChargeCurrencyCode.SourceDataTable = mtblCurrencyCode
            End If

            'Load Other Taxable Discount Currency code
            Me.cmbOtherTaxableDiscountChargeCurrencyCode.SelectedIndex = -1
            Me.cmbOtherTaxableDiscountChargeCurrencyCode.Items.Clear()
            Me.cmbOtherTaxableDiscountChargeCurrencyCode.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.DataTable
            Me.cmbOtherTaxableDiscountChargeCurrencyCode.SourceDataString = mastrCurrencyCode
            If Not mtblCurrencyCode Is Nothing Then
                Me.cmbOtherTaxableDiscountChargeCurrencyCode.SourceDataTable = mtblCurrencyCode
            End If

            'Load Other Taxable Others Currency code
            Me.cmbOtherTaxableOthersChargeCurrencyCode.SelectedIndex = -1
            Me.cmbOtherTaxableOthersChargeCurrencyCode.Items.Clear()
            Me.cmbOtherTaxableOthersChargeCurrencyCode.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.DataTable
            Me.cmbOtherTaxableOthersChargeCurrencyCode.SourceDataString = mastrCurrencyCode
            If Not mtblCurrencyCode Is Nothing Then
                Me.cmbOtherTaxableOthersChargeCurrencyCode.SourceDataTable = mtblCurrencyCode
            End If

            'Load Total Other Taxable Charge Currency code
            Me.cmbTotalOtherTaxableCurrencyCode.SelectedIndex = -1
            Me.cmbTotalOtherTaxableCurrencyCode.Items.Clear()
            Me.cmbTotalOtherTaxableCurrencyCode.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.DataTable
            Me.cmbTotalOtherTaxableCurrencyCode.SourceDataString = mastrCurrencyCode
            If Not mtblCurrencyCode Is Nothing Then
                Me.cmbTotalOtherTaxableCurrencyCode.SourceDataTable = mtblCurrencyCode
            End If

            'Load Freight Charge Currency Code
            Me.cmbFreightChargeCurrencyCode.SelectedIndex = -1
            Me.cmbFreightChargeCurrencyCode.Items.Clear()
            Me.cmbFreightChargeCurrencyCode.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.DataTable
            Me.cmbFreightChargeCurrencyCode.SourceDataString = mastrCurrencyCode
            If Not mtblCurrencyCode Is Nothing Then
                Me.cmbFreightChargeCurrencyCode.SourceDataTable = mtblCurrencyCode
            End If

            'Load Insurance Charge Currency Code
            Me.cmbInsuranceChargeCurrencyCode.SelectedIndex = -1
            Me.cmbInsuranceChargeCurrencyCode.Items.Clear()
            Me.cmbInsuranceChargeCurrencyCode.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.DataTable
            Me.cmbInsuranceChargeCurrencyCode.SourceDataString = mastrCurrencyCode
            If Not mtblCurrencyCode Is Nothing Then
                Me.cmbInsuranceChargeCurrencyCode.SourceDataTable = mtblCurrencyCode
            End If

            mbolListLoaded = True

        Catch ex As Exception
            ' Failures go back to the caller, who must handle them. mbolListLoaded is left
            ' unchanged in that case.
            Throw ex
        End Try
    End Sub
#End Region

#Region " Event load"
    Private Sub Invoice03_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            ' Each time the pane loads, the commission checkbox starts unchecked regardless of its
            ' earlier state.
            Me.cbxEnterCommissionEtc.Checked = False

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
            ' The CalnoRixExceptionEvent log is written only when the current Windows user is in
            ' the built-in Administrators role. The ErrorDatabase log on the next line is written
            ' for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
            ErrorDatabase.LogException(ex)
        End Try

    End Sub
#End Region
End Class
