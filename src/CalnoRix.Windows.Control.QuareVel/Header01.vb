Imports CalnoRix.Windows.Control.Base

''' <summary>
''' The declaration's job number, message type and declaration type. The declaration type is
''' chosen from the list the form hands in (its first column the code, the second the
''' description) and written to the header; an update keeps the type of the permit it updates.
''' </summary>
Public Class Header01
    Inherits PaneCaption

    Friend WithEvents txtJobNumber As CalnoRixTextBox
    Friend WithEvents txtMessageType As CalnoRixTextBox
    Friend WithEvents cmbDeclarationType As CalnoRixComboBox
    Friend WithEvents txtDeclarationType As CalnoRixTextBox

    Private mobjHeader As Global.QuareVel.UC.Header
    Private mobjCargo As Global.QuareVel.UC.Cargo
    Private mobjItems As Global.QuareVel.UC.Items
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    Private mtblDeclarationType As DataTable
    Private mastrDeclarationType As String()
    Private mstrUpdateType As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        Add_Label(Me, "Job Number :", 6, 12)
        txtJobNumber = Place(Me, "txtJobNumber", New CalnoRixTextBox With {.ReadOnly = True, .TabStop = False}, 150, 9, 200, 20)
        Add_Label(Me, "Message Type :", 400, 12)
        txtMessageType = Place(Me, "txtMessageType", New CalnoRixTextBox With {.ReadOnly = True, .TabStop = False}, 520, 9, 100, 20)
        Add_Label(Me, "Declaration Type :", 6, 42)
        cmbDeclarationType = Place(Me, "cmbDeclarationType", New CalnoRixComboBox With {.CharacterCasing = CharacterCasing.Upper, .ColumnNum = 2, .ColumnWidth = "60;300"}, 150, 39, 80, 20)
        txtDeclarationType = Place(Me, "txtDeclarationType", New CalnoRixTextBox With {.ReadOnly = True, .TabStop = False}, 235, 39, 400, 20)
        Me.Font = New Font("Arial", 8.25!, FontStyle.Bold)
        Me.Name = "Header01"
        Me.Size = New Size(810, 112)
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

    Public Property PermitCargo() As Global.QuareVel.UC.Cargo
        Get
            Return mobjCargo
        End Get
        Set(ByVal value As Global.QuareVel.UC.Cargo)
            mobjCargo = value
        End Set
    End Property

    Public Property PermitItems() As Global.QuareVel.UC.Items
        Get
            Return mobjItems
        End Get
        Set(ByVal value As Global.QuareVel.UC.Items)
            mobjItems = value
        End Set
    End Property

    ''' <summary>
    ''' The kind of update the form makes (e.g. "Cancellation"); empty for a new declaration.
    ''' </summary>
    Public Property UpdateType() As String
        Get
            Return mstrUpdateType
        End Get
        Set(ByVal value As String)
            mstrUpdateType = value
        End Set
    End Property

    Public WriteOnly Property DeclarationTypeCodeDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblDeclarationType = value
        End Set
    End Property

    Public WriteOnly Property DeclarationTypeCodeDataString() As String()
        Set(ByVal value As String())
            mastrDeclarationType = value
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property

    Public Sub Bind_Controls()
        Load_List(cmbDeclarationType, mastrDeclarationType, mtblDeclarationType)
        txtJobNumber.Text = mobjHeader.JobNumber
        txtMessageType.Text = mobjHeader.MessageType
        cmbDeclarationType.Text = mobjHeader.DeclarationType
        txtDeclarationType.Text = Declaration_Type_Description(mobjHeader.DeclarationType)
        If mobjDeclarationField IsNot Nothing Then mobjDeclarationField.ChangeStateDeclarationTypeRule00(mobjHeader.MessageType)
        If Len(Trim(mstrUpdateType)) <> 0 Then cmbDeclarationType.Enabled = False
    End Sub

    Private Function Declaration_Type_Description(ByVal strCode As String) As String
        If mtblDeclarationType Is Nothing OrElse mastrDeclarationType Is Nothing OrElse mastrDeclarationType.Length < 2 Then Return ""
        For Each rowType As DataRow In mtblDeclarationType.Rows
            If CStr(rowType(mastrDeclarationType(0))) = strCode Then Return CStr(rowType(mastrDeclarationType(1)))
        Next
        Return ""
    End Function

    Private Sub cmbDeclarationType_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbDeclarationType.Validated
        Try
            If mobjHeader Is Nothing Then Exit Sub
            mobjHeader.DeclarationType = Trim(cmbDeclarationType.Text)
            txtDeclarationType.Text = Declaration_Type_Description(mobjHeader.DeclarationType)
        Catch ex As Exception
            Report_Error("Declaration Type", ex)
        End Try
    End Sub

    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Try
            Dim strState As String = ""
            If Split_State(sender, strState) = "DeclarationType" Then Field.ChangeState(cmbDeclarationType, strState)
        Catch ex As Exception
            Report_Error("TradEConnect Error at Header01-StateChange", ex)
        End Try
    End Sub

End Class
