Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Windows.Control.Base.Others
Imports CalnoRix.Utilities

''' <summary>
''' Motor vehicle details of the current item: engine capacity with its unit, registration number
''' and original registration date. The boxes follow the items' binding source; the date, which
''' may be empty, is copied in on each move and written back when it is validated.
''' </summary>
Public Class Item07
    Inherits PaneCaption

    Friend WithEvents txtEngineCapacity As CalnoRixNumericTextBox
    Friend WithEvents cmbEngineCapacityCode As CalnoRixComboBox
    Friend WithEvents txtVehicleRegistrationNumber As CalnoRixTextBox
    Friend WithEvents dtpOriginalRegistrationDate As CalnoRixNullableDateTimePicker

    Private mobjHeader As Global.QuareVel.UC.Header
    Private mobjCargo As Global.QuareVel.UC.Cargo
    Private mobjInvoices As Global.QuareVel.UC.Invoices
    Private mobjCurrentItem As Global.QuareVel.UC.Item
    Private WithEvents mbsItems As BindingSource
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    Private mtblEngineCapacityCode As DataTable
    Private mastrEngineCapacityCode As String()
    Private mbolListLoaded As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Add_Label(Me, "Engine Capacity :", 6, 9)
        txtEngineCapacity = Place(Me, "txtEngineCapacity", New CalnoRixNumericTextBox With {.DecimalPosition = 2, .TextAlign = HorizontalAlignment.Right, .MaxLength = 12}, 190, 6, 110, 20)
        cmbEngineCapacityCode = Place(Me, "cmbEngineCapacityCode", New CalnoRixComboBox With {.CharacterCasing = CharacterCasing.Upper, .ColumnNum = 2, .ColumnWidth = "60;160"}, 305, 6, 80, 20)
        Add_Label(Me, "Vehicle Registration No :", 6, 35)
        txtVehicleRegistrationNumber = Place(Me, "txtVehicleRegistrationNumber", New CalnoRixTextBox With {.CharacterCasing = CharacterCasing.Upper, .MaxLength = 35}, 190, 32, 195, 20)
        Add_Label(Me, "Original Registration Date :", 420, 35)
        dtpOriginalRegistrationDate = Place(Me, "dtpOriginalRegistrationDate", New CalnoRixNullableDateTimePicker, 610, 32, 120, 20)
        Me.Font = New Font("Arial", 8.25!, FontStyle.Bold)
        Me.Name = "Item07"
        Me.Size = New Size(810, 68)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Public Property PermitHeader() As Global.QuareVel.UC.Header
        Get
            Return mobjHeader
        End Get
        Set(ByVal value As Global.QuareVel.UC.Header)
            mobjHeader = value
        End Set
    End Property

    Public WriteOnly Property PermitCargo() As Global.QuareVel.UC.Cargo
        Set(ByVal value As Global.QuareVel.UC.Cargo)
            mobjCargo = value
        End Set
    End Property

    Public WriteOnly Property PermitInvoices() As Global.QuareVel.UC.Invoices
        Set(ByVal value As Global.QuareVel.UC.Invoices)
            mobjInvoices = value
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

    Public WriteOnly Property EngineCapacityCodeDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblEngineCapacityCode = value
        End Set
    End Property

    Public WriteOnly Property EngineCapacityCodeDataString() As String()
        Set(ByVal value As String())
            mastrEngineCapacityCode = value
        End Set
    End Property

    Public Sub Bind_Controls(Optional ByRef bsItems As BindingSource = Nothing)
        If Not mbolListLoaded Then
            Load_List(cmbEngineCapacityCode, mastrEngineCapacityCode, mtblEngineCapacityCode)
            mbolListLoaded = True
        End If
        If bsItems IsNot Nothing Then mbsItems = bsItems
        Bind_Text(txtEngineCapacity, mbsItems, "EngineCapacityValue", "#########.00")
        Bind_Text(cmbEngineCapacityCode, mbsItems, "EngineCapacityCode")
        Bind_Text(txtVehicleRegistrationNumber, mbsItems, "VehicleRegistrationNumber")
        mbsItems_CurrentChanged(mbsItems, EventArgs.Empty)
    End Sub

    Public Sub Check_State_Fields()
        If mobjDeclarationField Is Nothing OrElse mobjHeader Is Nothing OrElse mobjCurrentItem Is Nothing Then Exit Sub
        mobjDeclarationField.ChangeStateEngineCapacityRule(mobjHeader.MessageType, mobjCurrentItem.HSType)
    End Sub

    Private Sub mbsItems_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbsItems.CurrentChanged
        mobjCurrentItem = Nothing
        If mbsItems.Count <> 0 Then mobjCurrentItem = DirectCast(mbsItems.Current, Global.QuareVel.UC.Item)
        If mobjCurrentItem Is Nothing OrElse mobjCurrentItem.OriginalRegistrationDate = CalnoRixConstant.MinDate OrElse mobjCurrentItem.OriginalRegistrationDate = Date.MinValue Then
            dtpOriginalRegistrationDate.Value = DBNull.Value
        Else
            dtpOriginalRegistrationDate.Value = mobjCurrentItem.OriginalRegistrationDate
        End If
        Check_State_Fields()
    End Sub

    Private Sub dtpOriginalRegistrationDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpOriginalRegistrationDate.Validated
        Try
            If mobjCurrentItem Is Nothing Then
                Remind_Add("Item", "Original Registration Date")
            ElseIf dtpOriginalRegistrationDate.Value Is Nothing Then
                mobjCurrentItem.OriginalRegistrationDate = CalnoRixConstant.MinDate
            Else
                mobjCurrentItem.OriginalRegistrationDate = CDate(dtpOriginalRegistrationDate.Value)
            End If
        Catch ex As Exception
            Report_Error("Original Registration Date", ex)
        End Try
    End Sub

    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Try
            Dim strState As String = ""
            Select Case Split_State(sender, strState)
                Case "EngineCapacity"
                    Field.ChangeState(txtEngineCapacity, strState)
                    Field.ChangeState(cmbEngineCapacityCode, strState)
                Case "VehicleRegistrationNumber"
                    Field.ChangeState(txtVehicleRegistrationNumber, strState)
                Case "OriginalRegistrationDate"
                    Field.ChangeState(dtpOriginalRegistrationDate, strState)
            End Select
        Catch ex As Exception
            Report_Error("TradEConnect Error at Item07-StateChange", ex)
        End Try
    End Sub

End Class
