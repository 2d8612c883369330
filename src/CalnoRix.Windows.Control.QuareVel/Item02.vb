Imports CalnoRix.Windows.Control.Base

''' <summary>
''' The item value section of the certificate of origin form, one row (810 x 42): the invoice
''' number, the item quantity with its unit, and the CIF/FOB value with its calculator, from the
''' value rows of Item06, whose members it shares. The tariff charges are not shown.
''' </summary>
Public Class Item02
    Inherits Item06

    Friend WithEvents txtItemQuantity As CalnoRixNumericTextBox
    Friend WithEvents cmbItemQuantity As CalnoRixComboBox

    Private mbolQuantityListLoaded As Boolean

    Public Sub New()
        gbxTariffCharge.Visible = False
        ' The invoice hint gives its room to the quantity.
        Label4.Visible = False
        gbxCharges.Width = 800
        Add_Label(gbxCharges, "Item Quantity :", 235, 16)
        txtItemQuantity = Place(gbxCharges, "txtItemQuantity", New CalnoRixNumericTextBox With {.DecimalPosition = 4, .TextAlign = HorizontalAlignment.Right, .MaxLength = 16}, 325, 12, 90, 20)
        cmbItemQuantity = Place(gbxCharges, "cmbItemQuantity", New CalnoRixComboBox With {.CharacterCasing = CharacterCasing.Upper, .ColumnNum = 2, .ColumnWidth = "40;100", .MaxLength = 3, .DropDownWidth = 200}, 418, 12, 56, 21)
        lblCIFFOBValue.Location = New Point(485, 15)
        txtCIFFOB.Location = New Point(570, 12)
        btnCIFFOBCalculator.Location = New Point(686, 12)
    End Sub

    ''' <summary>
    ''' Binds the value rows, and the quantity and its unit as Item05 binds them (the units Item06
    ''' has read for its lists).
    ''' </summary>
    Public Shadows Sub Bind_Controls(Optional ByRef bsItems As BindingSource = Nothing)
        MyBase.Bind_Controls(bsItems)
        If Not mbolQuantityListLoaded AndAlso mastrUnitOfMeasurement IsNot Nothing Then
            Load_List(cmbItemQuantity, mastrUnitOfMeasurement, mtblUnitOfMeasurement)
            mbolQuantityListLoaded = True
        End If
        Bind_Text(txtItemQuantity, ItemsBindingSource, "ItemQuantity", "##########.####")
        Bind_Text(cmbItemQuantity, ItemsBindingSource, "ItemUOM")
        Check_State_Fields()
    End Sub

    Public Shadows Sub Check_State_Fields()
        MyBase.Check_State_Fields()
        If mobjDeclarationField Is Nothing OrElse PermitHeader Is Nothing Then Exit Sub
        mobjDeclarationField.ChangeStateItemQuantityRule00(PermitHeader.MessageType)
    End Sub

    Private Sub Quantity_State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Try
            Dim strState As String = ""
            If Split_State(sender, strState) <> "ItemQuantity" Then Exit Sub
            Field.ChangeState(txtItemQuantity, strState)
            Field.ChangeState(cmbItemQuantity, strState)
        Catch ex As Exception
            Report_Error("TradEConnect Error at Item02-StateChange", ex)
        End Try
    End Sub

End Class
