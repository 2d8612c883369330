' Presents a permit's certificate details as an editable grid with a binding navigator, bound
' through one BindingSource to a CertificateDetailsS collection. Callers set
' PermitCertificateDetails (or pass it to the constructor), CertificateTypeDataTable and
' PermitHeader, then call Bind_Controls, which builds the binding and the three columns; the Load
' handler does nothing. Whenever a row is painted, its item gets a sequence number and any blank
' job, CR and user fields are filled from the header, and the row header shows a 1-based row
' number. Choosing a certificate type copies its display text into Description, and StateChange
' events from the declaration field are acted on for the "CertificateDetail" section.
Imports CalnoRix.Windows.Control.Base
Imports QuareVel.UC
Imports QuareVel.Business.Rules
Imports System.Data
Imports CalnoRix.Utilities
Imports TradEConnectDC

Public Class Certificate02A
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region "Variable"

    ''' <summary>
    ''' Read in RowPostPaint for default JobNumber, CRNumber and UserID, so it must be set before
    ''' the grid paints any bound row.
    ''' </summary>
    Private mobjHeader As Header
    Private mobjCertificateDetails As CertificateDetailsS
    ''' <summary>
    ''' Scratch reference reused by RowPostPaint for the item of the row being painted.
    ''' </summary>
    Private mobjCurrentCertificateDetails As CertificateDetails

    ''' <summary>
    ''' Created only by Load_List_Choices, which is why the delete handlers check it for Nothing.
    ''' </summary>
    Private mbsCertificateDetails As BindingSource

    Private mcolCertificateType As DataGridViewComboBoxColumn
    Private mcolDescription As DataGridViewTextBoxColumn
    Private mcolAdditionalCopies As CalnoRixMaskedTextBoxColumn

    ''' <summary>
    ''' Its StateChange events are handled by State_Change.
    ''' </summary>
    Private WithEvents mobjDeclarationField As DeclarationField

    'Table
    Private mtblCertificateType As DataTable

    Private mbolListLoaded As Boolean = False
    ''' <summary>
    ''' Only the exact value "Amendment" switches sequence numbering to the previous-row rule in
    ''' RowPostPaint.
    ''' </summary>
    Private mstrUpdateType As String = ""


#End Region

#Region "Method"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Sub New(ByRef objCertificateDetails As CertificateDetailsS)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mobjCertificateDetails = objCertificateDetails

    End Sub

#End Region

#Region "Property"
    Public WriteOnly Property PermitHeader() As Header
        Set(ByVal value As Header)
            mobjHeader = value
        End Set
    End Property

    ''' <summary>
    ''' The table must provide Certificate_Type_Code and Certificate_Type_Description columns, which
    ''' the certificate type combo uses as value and display text.
    ''' </summary>
    Public WriteOnly Property CertificateTypeDataTable() As DataTable
        Set(ByVal value As DataTable)
            mtblCertificateType = value
        End Set
    End Property

    Public Property PermitCertificateDetails() As CertificateDetailsS
        Get
            Return mobjCertificateDetails
        End Get
        Set(ByVal value As CertificateDetailsS)
            mobjCertificateDetails = value
        End Set
    End Property

    Public WriteOnly Property UpdateType() As String
        Set(ByVal value As String)
            mstrUpdateType = value
        End Set
    End Property

#End Region

#Region "Event"

    Private Sub Certificate02A_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


    End Sub

    ''' <summary>
    ''' Builds a new BindingSource each call, so calling it again rebinds the grid and navigator to
    ''' whatever collection PermitCertificateDetails holds at that moment.
    ''' </summary>
    Private Sub Load_List_Choices()

        Try
            'BindingSource
            mbsCertificateDetails = New BindingSource
            mbsCertificateDetails.DataSource = mobjCertificateDetails
            dgvCertificateDetails.DataSource = mbsCertificateDetails
            bnCertificateDetails.BindingSource = mbsCertificateDetails

            ' Setting DataSource lets the grid generate its own columns; clearing them first
            ' leaves only the three defined below, in the order CellValidating depends on (type at
            ' index 0, Description at index 1).
            dgvCertificateDetails.Columns.Clear()

            'Column
            ' Certificate Type
            mcolCertificateType = New DataGridViewComboBoxColumn
            With mcolCertificateType
                .Width = 150
                .DataSource = mtblCertificateType
                .DisplayMember = "Certificate_Type_Description"
                .ValueMember = "Certificate_Type_Code"
                ' The combo stores the chosen Certificate_Type_Code in each item's CertificateType
                ' property.
                .DataPropertyName = "CertificateType" 'Datamember
                .SortMode = DataGridViewColumnSortMode.NotSortable
                .HeaderText = "Certificate Type"
                .Name = "CertificateType"
            End With
            dgvCertificateDetails.Columns.Add(mcolCertificateType)

            'Certificate Description
            mcolDescription = New DataGridViewTextBoxColumn
            With mcolDescription
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                ' Left unbound, so this column holds only display text, written by CellValidating.
                .DataPropertyName = "" 'Unbound
                .HeaderText = "Description"
                .Name = "Description"
            End With
            dgvCertificateDetails.Columns.Add(mcolDescription)

            'Additional Copies
            mcolAdditionalCopies = New CalnoRixMaskedTextBoxColumn
            With mcolAdditionalCopies
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                .DataPropertyName = "CopiesNumeric" 'DataMember
                .HeaderText = "Additional Copies"
                .Name = "CopiesNumeric"
                ' The mask is handed to the column's own editing control.
                .Mask = "00"
            End With
            dgvCertificateDetails.Columns.Add(mcolAdditionalCopies)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Public entry point; the properties above must already be set, because the columns and
    ''' binding read them here.
    ''' </summary>
    Public Sub Bind_Controls()

        Try
            Load_List_Choices()

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    Private Sub dgvCertificateDetails_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvCertificateDetails.CellValidating
        Try
            ' Commits any pending edit before the validated value is examined.
            dgvCertificateDetails.EndEdit()

            If e.ColumnIndex = 0 Then
                If Len(Trim(e.FormattedValue.ToString)) <> 0 Then
                    ' FormattedValue of the combo is its display text, so e.g. picking a type
                    ' copies its Certificate_Type_Description into the Description cell of the
                    ' same row; a blank choice leaves Description as it was.
                    dgvCertificateDetails(e.ColumnIndex + 1, e.RowIndex).Value = e.FormattedValue
                End If
            End If

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at dgvCertificateDetails_CellValidating: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)

        End Try

    End Sub

    Private Sub dgvCertificateDetails_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles dgvCertificateDetails.EditingControlShowing

        ' Editing controls that are TextBoxes force typed text to upper case.
        If TypeOf e.Control Is TextBox Then
            CType(e.Control, TextBox).CharacterCasing = CharacterCasing.Upper
        End If

    End Sub

    Private Sub dgvCertificateDetails_RowPostPaint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvCertificateDetails.RowPostPaint

        ' Skips rows with no bound item, such as the grid's new-row placeholder whose index equals
        ' the item count.
        If mbsCertificateDetails.Count > e.RowIndex Then

            If mbsCertificateDetails.Item(e.RowIndex) IsNot Nothing Then 'Prevent index out of range

                mobjCurrentCertificateDetails = CType(mbsCertificateDetails.Item(e.RowIndex), CertificateDetails)

                ' Set Sequence Number
                If mstrUpdateType = "Amendment" Then
                    ' Under "Amendment" the first row keeps whatever SequenceNumber it already
                    ' has; each later row takes the previous row's number plus one, e.g. previous
                    ' 5 gives 6.
                    If e.RowIndex > 0 Then
                        mobjCurrentCertificateDetails.SequenceNumber = CType(mbsCertificateDetails.Item(e.RowIndex - 1), CertificateDetails).SequenceNumber + 1
                    End If
                Else
                    mobjCurrentCertificateDetails = CType(mbsCertificateDetails.Item(e.RowIndex), CertificateDetails)
                    ' Otherwise numbering follows grid position: the row at index 2 gets sequence
                    ' number 3.
                    mobjCurrentCertificateDetails.SequenceNumber = e.RowIndex + 1
                End If

                ' Only blank values are replaced; the Trim calls need these strings to be
                ' non-Nothing.
                If Len(mobjCurrentCertificateDetails.JobNumber.Trim) = 0 Then mobjCurrentCertificateDetails.JobNumber = mobjHeader.JobNumber
                If Len(mobjCurrentCertificateDetails.CRNumber.Trim) = 0 Then mobjCurrentCertificateDetails.CRNumber = mobjHeader.CRNumber
                If Len(mobjCurrentCertificateDetails.UserID.Trim) = 0 Then mobjCurrentCertificateDetails.UserID = mobjHeader.UserID

            End If

        End If

        Using RowNumberBrush As New SolidBrush(dgvCertificateDetails.RowHeadersDefaultCellStyle.ForeColor)

            ' Draws the 1-based row number into the row header, 20 pixels right and 4 down from
            ' the row's top-left corner, using the row font or else the grid's font.
            e.Graphics.DrawString((e.RowIndex + 1).ToString(Globalization.CultureInfo.CurrentUICulture), If(e.InheritedRowStyle.Font, CType(sender, System.Windows.Forms.Control).Font), RowNumberBrush, e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)

        End Using

    End Sub

    Private Sub dgvCertificateDetails_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgvCertificateDetails.Leave

    End Sub

    Private Sub State_Change(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Try
            Dim strSender As String
            Dim strSectionName As String
            Dim strControlName As String

            ' The sender is expected to be a string shaped "Section=Control".
            strSender = sender
            strSectionName = ""
            strControlName = ""

            ' Get section and control name
            If Len(Trim(strSender)) > 0 Then
                ' InStr gives the 1-based position of "=", which as a 0-based Substring start
                ' skips past it: for "CertificateDetail=CopiesNumeric" it is 18, giving
                ' "CopiesNumeric" here and "CertificateDetail" from Substring(0, 17) below.
                strControlName = strSender.Substring(InStr(1, strSender, "="))
                ' With no "=" in the sender the length becomes -1, Substring throws, and the Catch
                ' below reports it.
                strSectionName = strSender.Substring(0, InStr(1, strSender, "=") - 1)
            End If

            ' Only the "CertificateDetail" section is acted on; it passes the grid, True and the
            ' control name to Field.ChangeState.
            Select Case strSectionName
                Case "CertificateDetail"
                    Field.ChangeState(dgvCertificateDetails, True, strControlName)
            End Select

            strControlName = Nothing
            strSectionName = Nothing

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Certificate02A-StateChange: " & ex.Message & ". Error has been logged")

            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            ErrorDatabase.LogException(ex)

        End Try
    End Sub

    Private Sub BindingNavigatorDeleteAllItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteAllItem.Click
        ' Runs only once Bind_Controls has built the binding and there is at least one item to
        ' remove.
        If Not IsNothing(mbsCertificateDetails) AndAlso Not mobjCertificateDetails Is Nothing AndAlso mbsCertificateDetails.Count <> 0 Then
            If MessageBox.Show("Are you sure you want to delele all CertificateDetails.?", _
                "Delete CertificateDetails", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then

                Exit Sub
            End If
            ' Empties the underlying collection first, then the grid rows, and
            ' ResetBindings(False) refreshes the grid and navigator from the now-empty list.
            mobjCertificateDetails.Clear()
            dgvCertificateDetails.Rows.Clear()
            mbsCertificateDetails.ResetBindings(False)
        End If
    End Sub

    Private Sub BindingNavigatorDeleteItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click
        If Not IsNothing(mbsCertificateDetails) Then
            If mbsCertificateDetails.Count <> 0 Then
                ' RemoveCurrent removes the item at the navigator's current position; the count
                ' check keeps it from running on an empty list.
                mbsCertificateDetails.RemoveCurrent()
            End If
        End If
    End Sub

#End Region

End Class
