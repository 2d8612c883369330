Imports CalnoRix.Windows.Control.Base

''' <summary>
''' The vehicle type and the CASC products of the current item, each product with its additional
''' codes. The grids are chained to the items' binding source, so they follow the item the form
''' moves to.
''' </summary>
Public Class Item04A
    Inherits PaneCaption

    Friend WithEvents cmbVehicleType As CalnoRixComboBox
    Friend WithEvents bnCASCProducts As BindingNavigator
    Friend WithEvents dgvCASCProducts As DataGridView
    Friend WithEvents dgvCASCProductAdditionals As DataGridView

    Private mobjHeader As Global.QuareVel.UC.Header
    Private mobjCargo As Global.QuareVel.UC.Cargo
    Private mobjCurrentItem As Global.QuareVel.UC.Item
    Private WithEvents mbsItems As BindingSource
    Private WithEvents mbsCASCProducts As BindingSource
    Private WithEvents mbsCASCProductAdditionals As BindingSource
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    Private mtblCASCProductLinkHS As DataTable
    Private mtblUnitOfMeasurement As DataTable
    Private mtblVehicleType As DataTable

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Add_Label(Me, "Vehicle Type :", 6, 9)
        cmbVehicleType = Place(Me, "cmbVehicleType", New CalnoRixComboBox With {.CharacterCasing = CharacterCasing.Upper, .ColumnNum = 2, .ColumnWidth = "60;200"}, 130, 6, 100, 20)
        Add_Label(Me, "CASC Products :", 6, 36)
        bnCASCProducts = Place(Me, "bnCASCProducts", New BindingNavigator(True) With {.Dock = DockStyle.None}, 130, 31, 300, 25)
        dgvCASCProducts = Place(Me, "dgvCASCProducts", New DataGridView With {.AutoGenerateColumns = False}, 6, 58, 795, 140)
        Add_Label(Me, "Additional Codes of the CASC Product :", 6, 205)
        dgvCASCProductAdditionals = Place(Me, "dgvCASCProductAdditionals", New DataGridView With {.AutoGenerateColumns = False}, 6, 223, 795, 120)
        dgvCASCProducts.Columns.Add(New DataGridViewComboBoxColumn With {.DataPropertyName = "CASCProductCode", .HeaderText = "CASC Product Code", .Name = "CASCProductCode", .Width = 300, .ValueMember = "CASC_Product_Code", .DisplayMember = "CASC_Product_Code"})
        dgvCASCProducts.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = "CASCProductQuantity", .HeaderText = "Quantity", .Name = "CASCProductQuantity", .Width = 120})
        dgvCASCProducts.Columns.Add(New DataGridViewComboBoxColumn With {.DataPropertyName = "CASCProductUOM", .HeaderText = "UOM", .Name = "CASCProductUOM", .Width = 100, .ValueMember = "UOM_Code", .DisplayMember = "UOM_Code"})
        For Each strMember As String In New String() {"CASCCodeOne", "CASCCodeTwo", "CASCCodeThree"}
            dgvCASCProductAdditionals.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = strMember, .HeaderText = "CASC Code " & strMember.Substring(8), .Name = strMember, .Width = 250, .MaxInputLength = 35})
        Next
        Me.Font = New Font("Arial", 8.25!, FontStyle.Bold)
        Me.Name = "Item04A"
        Me.Size = New Size(810, 352)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Public WriteOnly Property PermitHeader() As Global.QuareVel.UC.Header
        Set(ByVal value As Global.QuareVel.UC.Header)
            mobjHeader = value
        End Set
    End Property

    Public WriteOnly Property PermitCargo() As Global.QuareVel.UC.Cargo
        Set(ByVal value As Global.QuareVel.UC.Cargo)
            mobjCargo = value
        End Set
    End Property

    Public Property PermitCurrentItem() As Global.QuareVel.UC.Item
        Get
            Return mobjCurrentItem
        End Get
        Set(ByVal value As Global.QuareVel.UC.Item)
            mobjCurrentItem = value
        End Set
    End Property

    Public Property ItemsBindingSource() As BindingSource
        Get
            Return mbsItems
        End Get
        Set(ByVal value As BindingSource)
            mbsItems = value
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property

    ''' <summary>
    ''' The CASC products linked to the current item's HS short code.
    ''' </summary>
    Public WriteOnly Property CASCProductLinkHSDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblCASCProductLinkHS = value
        End Set
    End Property

    Public WriteOnly Property UnitOfMeasurementDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblUnitOfMeasurement = value
        End Set
    End Property

    Public WriteOnly Property VehicleTypeDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblVehicleType = value
        End Set
    End Property

    Public Sub Bind_Controls(Optional ByRef bsItems As BindingSource = Nothing)
        If bsItems IsNot Nothing Then mbsItems = bsItems
        If mtblVehicleType IsNot Nothing AndAlso mtblVehicleType.Columns.Count > 1 Then
            Load_List(cmbVehicleType, New String() {mtblVehicleType.Columns(0).ColumnName, mtblVehicleType.Columns(1).ColumnName}, mtblVehicleType)
        End If
        CType(dgvCASCProducts.Columns("CASCProductCode"), DataGridViewComboBoxColumn).DataSource = mtblCASCProductLinkHS
        CType(dgvCASCProducts.Columns("CASCProductUOM"), DataGridViewComboBoxColumn).DataSource = mtblUnitOfMeasurement
        Bind_Text(cmbVehicleType, mbsItems, "VehicleType")
        If mbsCASCProducts Is Nothing AndAlso mbsItems.Count <> 0 Then
            mbsCASCProducts = New BindingSource(mbsItems, "ItemCASCProducts")
            mbsCASCProductAdditionals = New BindingSource(mbsCASCProducts, "ItemCASCProductAdditionals")
            dgvCASCProducts.DataSource = mbsCASCProducts
            bnCASCProducts.BindingSource = mbsCASCProducts
            dgvCASCProductAdditionals.DataSource = mbsCASCProductAdditionals
        End If
        mbsItems_CurrentChanged(mbsItems, EventArgs.Empty)
    End Sub

    Public Sub Check_State_Fields()
        If mobjDeclarationField Is Nothing OrElse mobjCurrentItem Is Nothing OrElse mobjCurrentItem.ItemCASCProducts.Count = 0 Then Exit Sub
        mobjDeclarationField.ChangeStateCASCProductRule01(mobjCurrentItem.ItemCASCProducts(0).CASCProductCode)
    End Sub

    ''' <summary>
    ''' True when the item's HS code is linked to CASC products and the item has none, or one of
    ''' its products lacks a code or a quantity.
    ''' </summary>
    Public Function Check_CASCProduct() As Boolean
        If mobjCurrentItem Is Nothing Then Return False
        If mobjCurrentItem.ItemCASCProducts.Count = 0 Then Return mtblCASCProductLinkHS IsNot Nothing AndAlso mtblCASCProductLinkHS.Rows.Count > 0
        For Each objProduct As Global.QuareVel.UC.ItemCASCProduct In mobjCurrentItem.ItemCASCProducts
            If Len(Trim(objProduct.CASCProductCode)) = 0 OrElse objProduct.CASCProductQuantity = 0 Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' True when an additional row of one of the item's CASC products lacks its first code.
    ''' </summary>
    Public Function Check_dgvCASCProductAdditional() As Boolean
        If mobjCurrentItem Is Nothing Then Return False
        For Each objProduct As Global.QuareVel.UC.ItemCASCProduct In mobjCurrentItem.ItemCASCProducts
            For Each objAdditional As Global.QuareVel.UC.ItemCASCProductAdditional In objProduct.ItemCASCProductAdditionals
                If Len(Trim(objAdditional.CASCCodeOne)) = 0 Then Return True
            Next
        Next
        Return False
    End Function

    Private Sub mbsItems_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbsItems.CurrentChanged
        mobjCurrentItem = Nothing
        If mbsItems.Count <> 0 Then mobjCurrentItem = DirectCast(mbsItems.Current, Global.QuareVel.UC.Item)
        Check_State_Fields()
    End Sub

    ''' <summary>
    ''' A new CASC product row belongs to the current item and follows its last product.
    ''' </summary>
    Private Sub mbsCASCProducts_AddingNew(ByVal sender As Object, ByVal e As System.ComponentModel.AddingNewEventArgs) Handles mbsCASCProducts.AddingNew
        If mobjCurrentItem Is Nothing Then Exit Sub
        Dim objProduct As New Global.QuareVel.UC.ItemCASCProduct
        objProduct.JobNumber = mobjCurrentItem.JobNumber
        objProduct.CRNumber = mobjCurrentItem.CRNumber
        objProduct.UserID = mobjCurrentItem.UserID
        objProduct.ItemNumber = mobjCurrentItem.SequenceNumber
        objProduct.SequenceNumber = mobjCurrentItem.ItemCASCProducts.Count + 1
        e.NewObject = objProduct
    End Sub

    Private Sub mbsCASCProductAdditionals_AddingNew(ByVal sender As Object, ByVal e As System.ComponentModel.AddingNewEventArgs) Handles mbsCASCProductAdditionals.AddingNew
        Dim objProduct As Global.QuareVel.UC.ItemCASCProduct = TryCast(mbsCASCProducts.Current, Global.QuareVel.UC.ItemCASCProduct)
        If objProduct Is Nothing Then Exit Sub
        Dim objAdditional As New Global.QuareVel.UC.ItemCASCProductAdditional
        objAdditional.JobNumber = objProduct.JobNumber
        objAdditional.CRNumber = objProduct.CRNumber
        objAdditional.UserID = objProduct.UserID
        objAdditional.ItemNumber = objProduct.ItemNumber
        objAdditional.SequenceNumber = objProduct.SequenceNumber
        objAdditional.CASCProductCode = objProduct.CASCProductCode
        objAdditional.AdditionalSequenceNumber = objProduct.ItemCASCProductAdditionals.Count + 1
        e.NewObject = objAdditional
    End Sub

    ''' <summary>
    ''' A code that is not in the list of the item's links is kept as it is, not reported.
    ''' </summary>
    Private Sub Grid_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles dgvCASCProducts.DataError, dgvCASCProductAdditionals.DataError
        e.ThrowException = False
    End Sub

    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Try
            Dim strState As String = ""
            If Split_State(sender, strState) = "CASCProductInfo" Then Field.ChangeState(dgvCASCProductAdditionals, strState)
        Catch ex As Exception
            Report_Error("TradEConnect Error at Item04A-StateChange", ex)
        End Try
    End Sub

End Class
