Imports System.ComponentModel
Imports CalnoRix.Windows.Control.Base

''' <summary>
''' The customs procedure codes of the header, each with its processing codes. A code is chosen
''' from the customs procedure code links the form hands in, whose list text is
''' "short code|procedure code|additional code|description".
''' </summary>
Public Class Header03
    Inherits PaneCaption

    Friend WithEvents cmbCustomsProcedureCode As CalnoRixComboBox
    Friend WithEvents bnCustomsProcedureCodes As BindingNavigator
    Friend WithEvents dgvCustomsProcedureCodes As DataGridView
    Friend WithEvents dgvCustomsProcessingCodes As DataGridView
    Friend WithEvents bnCustomsProcessingCodes As BindingNavigator

    Private mobjHeader As Global.QuareVel.UC.Header
    Private mobjCustomsProcedureCodes As Global.QuareVel.UC.HeaderCustomsProcedureCodes
    Private mobjCustomsProcessingCodes As Global.QuareVel.UC.HeaderCustomsProcessingCodes
    Private WithEvents mbsCustomsProcedureCodes As BindingSource
    Private WithEvents mbsCustomsProcessingCodes As BindingSource
    Private WithEvents mobjDeclarationField As Global.QuareVel.Business.Rules.DeclarationField
    Private mtblCustomsProcedureCodeLinkHS As DataTable

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.SuspendLayout()
        bnCustomsProcedureCodes = Place(Me, "bnCustomsProcedureCodes", New BindingNavigator(True) With {.Dock = DockStyle.None}, 3, 3, 300, 25)
        Add_Label(Me, "Customs Procedure Code :", 6, 36)
        cmbCustomsProcedureCode = Place(Me, "cmbCustomsProcedureCode", New CalnoRixComboBox With {.CharacterCasing = CharacterCasing.Upper, .ColumnNum = 1, .ColumnWidth = "450"}, 180, 33, 450, 20)
        dgvCustomsProcedureCodes = Place(Me, "dgvCustomsProcedureCodes", New DataGridView With {.AutoGenerateColumns = False, .ReadOnly = True, .AllowUserToAddRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect}, 6, 60, 835, 150)
        For Each astrColumn As String() In New String()() {New String() {"SequenceNumber", "No", "40"}, New String() {"CustomsProcedureShortCode", "Short Code", "120"}, New String() {"CustomsProcedureCode", "Procedure Code", "120"}, New String() {"AdditionalProcedureCode", "Additional Code", "120"}, New String() {"Description", "Description", "400"}}
            dgvCustomsProcedureCodes.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = astrColumn(0), .HeaderText = astrColumn(1), .Name = astrColumn(0), .Width = CInt(astrColumn(2))})
        Next
        Add_Label(Me, "Processing Codes of the Customs Procedure Code :", 6, 218)
        ' New processing codes come from the navigator's "+": the grid's own new row throws under Mono.
        bnCustomsProcessingCodes = Place(Me, "bnCustomsProcessingCodes", New BindingNavigator(True) With {.Dock = DockStyle.None}, 330, 210, 300, 25)
        dgvCustomsProcessingCodes = Place(Me, "dgvCustomsProcessingCodes", New DataGridView With {.AutoGenerateColumns = False, .AllowUserToAddRows = False}, 6, 236, 835, 110)
        For Each strMember As String In New String() {"ProcessingCodeOne", "ProcessingCodeTwo", "ProcessingCodeThree"}
            dgvCustomsProcessingCodes.Columns.Add(New DataGridViewTextBoxColumn With {.DataPropertyName = strMember, .HeaderText = "Processing Code " & strMember.Substring(14), .Name = strMember, .Width = 250, .MaxInputLength = 10})
        Next
        Me.Font = New Font("Arial", 8.25!, FontStyle.Bold)
        Me.Name = "Header03"
        Me.Size = New Size(851, 352)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Public WriteOnly Property PermitHeader() As Global.QuareVel.UC.Header
        Set(ByVal value As Global.QuareVel.UC.Header)
            mobjHeader = value
        End Set
    End Property

    Public Property PermitCustomsProcedureCodes() As Global.QuareVel.UC.HeaderCustomsProcedureCodes
        Get
            Return mobjCustomsProcedureCodes
        End Get
        Set(ByVal value As Global.QuareVel.UC.HeaderCustomsProcedureCodes)
            mobjCustomsProcedureCodes = value
        End Set
    End Property

    ''' <summary>
    ''' The processing codes of the customs procedure code the grid is on.
    ''' </summary>
    Public Property PermitCustomsProcessingCodes() As Global.QuareVel.UC.HeaderCustomsProcessingCodes
        Get
            Return mobjCustomsProcessingCodes
        End Get
        Set(ByVal value As Global.QuareVel.UC.HeaderCustomsProcessingCodes)
            mobjCustomsProcessingCodes = value
        End Set
    End Property

    Public WriteOnly Property CustomsProcedureCodeLinkHSDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblCustomsProcedureCodeLinkHS = value
        End Set
    End Property

    Public WriteOnly Property DeclarationField() As Global.QuareVel.Business.Rules.DeclarationField
        Set(ByVal value As Global.QuareVel.Business.Rules.DeclarationField)
            mobjDeclarationField = value
        End Set
    End Property

    Public Sub Bind_Controls()
        Load_List(cmbCustomsProcedureCode, New String() {"CustomsProcedureShortCode_List"}, mtblCustomsProcedureCodeLinkHS)
        If mbsCustomsProcedureCodes Is Nothing Then
            mbsCustomsProcedureCodes = New BindingSource(mobjCustomsProcedureCodes, "")
            ' The processing codes are those of the current code (CurrentChanged): Mono makes a
            ' BindingSource chained through the list property a list of lists.
            mbsCustomsProcessingCodes = New BindingSource(New Global.QuareVel.UC.HeaderCustomsProcessingCodes, "")
            dgvCustomsProcedureCodes.DataSource = mbsCustomsProcedureCodes
            bnCustomsProcedureCodes.BindingSource = mbsCustomsProcedureCodes
            dgvCustomsProcessingCodes.DataSource = mbsCustomsProcessingCodes
            bnCustomsProcessingCodes.BindingSource = mbsCustomsProcessingCodes
        End If
        mbsCustomsProcedureCodes.DataSource = mobjCustomsProcedureCodes
        mbsCustomsProcedureCodes_CurrentChanged(mbsCustomsProcedureCodes, EventArgs.Empty)
    End Sub

    Private Sub mbsCustomsProcedureCodes_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles mbsCustomsProcedureCodes.CurrentChanged
        Dim objCode As Global.QuareVel.UC.HeaderCustomsProcedureCode = TryCast(mbsCustomsProcedureCodes.Current, Global.QuareVel.UC.HeaderCustomsProcedureCode)
        mobjCustomsProcessingCodes = Nothing
        cmbCustomsProcedureCode.Text = ""
        mbsCustomsProcessingCodes.DataSource = If(objCode Is Nothing, New Global.QuareVel.UC.HeaderCustomsProcessingCodes, objCode.HeaderCustomsProcessingCodes)
        If objCode Is Nothing Then Exit Sub
        mobjCustomsProcessingCodes = objCode.HeaderCustomsProcessingCodes
        cmbCustomsProcedureCode.Text = Join(New String() {objCode.CustomsProcedureShortCode, objCode.CustomsProcedureCode, objCode.AdditionalProcedureCode, objCode.Description}, "|")
    End Sub

    ''' <summary>
    ''' A new customs procedure code belongs to the header and comes after the last one.
    ''' </summary>
    Private Sub mbsCustomsProcedureCodes_AddingNew(ByVal sender As Object, ByVal e As AddingNewEventArgs) Handles mbsCustomsProcedureCodes.AddingNew
        Dim objCode As New Global.QuareVel.UC.HeaderCustomsProcedureCode
        If mobjHeader IsNot Nothing Then
            objCode.JobNumber = mobjHeader.JobNumber
            objCode.CRNumber = mobjHeader.CRNumber
            objCode.UserID = mobjHeader.UserID
        End If
        objCode.SequenceNumber = mbsCustomsProcedureCodes.Count + 1
        e.NewObject = objCode
    End Sub

    ''' <summary>
    ''' The new customs procedure code becomes the current one: Mono's AddNew leaves the position
    ''' where it was, and moves to a first code without CurrentChanged.
    ''' </summary>
    Private Sub mbsCustomsProcedureCodes_ListChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs) Handles mbsCustomsProcedureCodes.ListChanged
        If e.ListChangedType <> ListChangedType.ItemAdded Then Exit Sub
        If mbsCustomsProcedureCodes.Position = e.NewIndex Then mbsCustomsProcedureCodes_CurrentChanged(sender, EventArgs.Empty) Else mbsCustomsProcedureCodes.Position = e.NewIndex
    End Sub

    Private Sub mbsCustomsProcessingCodes_AddingNew(ByVal sender As Object, ByVal e As AddingNewEventArgs) Handles mbsCustomsProcessingCodes.AddingNew
        Dim objCode As Global.QuareVel.UC.HeaderCustomsProcedureCode = TryCast(mbsCustomsProcedureCodes.Current, Global.QuareVel.UC.HeaderCustomsProcedureCode)
        If objCode Is Nothing Then Exit Sub
        Dim objProcessing As New Global.QuareVel.UC.HeaderCustomsProcessingCode
        objProcessing.JobNumber = objCode.JobNumber
        objProcessing.CRNumber = objCode.CRNumber
        objProcessing.UserID = objCode.UserID
        objProcessing.SequenceNumber = objCode.SequenceNumber
        objProcessing.CustomsProcedureCode = objCode.CustomsProcedureCode
        objProcessing.AdditionalSequenceNumber = objCode.HeaderCustomsProcessingCodes.Count + 1
        e.NewObject = objProcessing
    End Sub

    ''' <summary>
    ''' The chosen link fills the short code, procedure code, additional code and description of
    ''' the customs procedure code the grid is on.
    ''' </summary>
    Private Sub cmbCustomsProcedureCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCustomsProcedureCode.Validated
        Try
            Dim objCode As Global.QuareVel.UC.HeaderCustomsProcedureCode = TryCast(mbsCustomsProcedureCodes.Current, Global.QuareVel.UC.HeaderCustomsProcedureCode)
            If objCode Is Nothing Then
                If Len(Trim(cmbCustomsProcedureCode.Text)) <> 0 Then Remind_Add("Customs Procedure Code", "Customs Procedure Code")
                Exit Sub
            End If
            Dim astrPart() As String = (cmbCustomsProcedureCode.Text & "|||").Split("|"c)
            objCode.CustomsProcedureShortCode = astrPart(0)
            objCode.CustomsProcedureCode = astrPart(1)
            objCode.AdditionalProcedureCode = astrPart(2)
            objCode.Description = astrPart(3)
            mbsCustomsProcedureCodes.ResetCurrentItem()
            If mobjDeclarationField IsNot Nothing Then mobjDeclarationField.ChangeStateCustomsProcedureCodeRule01(objCode.CustomsProcedureCode)
        Catch ex As Exception
            Report_Error("Customs Procedure Code", ex)
        End Try
    End Sub

    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Try
            Dim strState As String = ""
            If Split_State(sender, strState) = "CustomsProcedureInfo" Then Field.ChangeState(dgvCustomsProcessingCodes, strState)
        Catch ex As Exception
            Report_Error("TradEConnect Error at Header03-StateChange", ex)
        End Try
    End Sub

End Class
