' Shows a declaration's containers in an editable grid with a binding navigator. Both are bound
' through one BindingSource to the caller's container collection. The caller first sets the
' header, cargo, collection, lookup tables, declaration field and update type, then calls
' Bind_Controls. Bind_Controls does the one-time binding and column setup and applies the
' mandatory or optional state. State events from the declaration field switch that state, which
' Check_Container later relies on. Sequence numbers and header job, CR and user values are stamped
' onto each item as its row is painted; in amendment mode, unnumbered items get numbers after the
' highest existing one.
Imports QuareVel
Imports QuareVel.Business.Rules
Imports System.Text

Public Class Container
    Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region "Member Variables"
    ''' <summary>
    ''' Caller's collection of containers. Load_List_Choices reads its Count, so it must be set (by
    ''' constructor or PermitContainers) before Bind_Controls runs.
    ''' </summary>
    Private mobjContainers As UC.CargoTransportEquipments
    Private mobjHeader As UC.Header
    Private mobjCargo As UC.Cargo
    ''' <summary>
    ''' Single binding source shared by the grid and the navigator. A caller may supply it through
    ''' PermitBindingSourceContainers; otherwise Load_List_Choices creates one on first load.
    ''' </summary>
    Private WithEvents mbsCargoTransportEquipment As BindingSource
    Private mcolCompleteIndicator As DataGridViewCheckBoxColumn
    Private mcolEquipmentID As DataGridViewTextBoxColumn
    Private mcolType As DataGridViewComboBoxColumn
    Private mcolSize As DataGridViewComboBoxColumn
    Private mcolWeight As Windows.Control.Base.CalnoRixMaskedTextBoxColumn
    Private mcolShipperSealNumber As DataGridViewTextBoxColumn
    ''' <summary>
    ''' Declared WithEvents so its StateChange event reaches State_Change, which switches the grid
    ''' between states.
    ''' </summary>
    Private WithEvents mobjDeclarationField As DeclarationField
    ''' <summary>
    ''' Lookup table for the Type combo column. It is read only when the columns are built, so it
    ''' must be assigned before Bind_Controls.
    ''' </summary>
    Private mtblContainerType As DataTable
    Private mtblContainerSize As DataTable
    Private mtblContainerDirection As DataTable
    ''' <summary>
    ''' Scratch reference shared by the paint and delete handlers; it holds whichever item was last
    ''' assigned, not necessarily the selected row.
    ''' </summary>
    Private mobjCurrentCargoTransportEquipment As UC.CargoTransportEquipment
    ''' <summary>
    ''' False until the first full binding pass. BindingNavigatorDeleteAllItem_Click clears it to
    ''' force that pass again.
    ''' </summary>
    Private mbolListLoaded As Boolean = False
    ''' <summary>
    ''' Set by State_Change from the "ContainerInfo" state. Bind_Controls and Check_Container read
    ''' it to decide whether containers are required.
    ''' </summary>
    Private mbolRequiredMandatory As Boolean = False
    ''' <summary>
    ''' Compared against the exact text "Amendment"; any other value, including empty, is treated as
    ''' a non-amendment.
    ''' </summary>
    Private mstrUpdateType As String = ""
    Private mbolFirstLoadUpdateType As Boolean = False
    ''' <summary>
    ''' It is only ever set to True, and only when an amendment opens with no containers.
    ''' </summary>
    Private mbolFirstContainerAdded As Boolean = False
    ''' <summary>
    ''' Recreated on each call to GetLastMaxSequenceNumber, so it never carries numbers from an
    ''' earlier call.
    ''' </summary>
    Private dsCargoTransportSeqNos As DataSet
#End Region

#Region "Constructors"
    Sub New()
        ' Leaves the container collection unset, so PermitContainers must be assigned before
        ' binding.
        Me.InitializeComponent()
    End Sub
    Sub New(ByRef objContainers As UC.CargoTransportEquipments)

        Me.InitializeComponent()

        ' Keeps a reference to the caller's collection, so edits made through the grid land in
        ' that same collection.
        Me.mobjContainers = objContainers

    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Header whose JobNumber, CRNumber, UserID and MessageType are used for defaults,
    ''' container-number checks and Check_Container.
    ''' </summary>
    Public Property PermitHeader() As UC.Header
        Get
            Return Me.mobjHeader
        End Get
        Set(ByVal Value As UC.Header)
            Me.mobjHeader = Value
        End Set
    End Property
    ''' <summary>
    ''' Cargo whose packing type and location codes are passed to the declaration field's container
    ''' rule.
    ''' </summary>
    Public WriteOnly Property PermitCargo() As UC.Cargo
        Set(ByVal Value As UC.Cargo)
            Me.mobjCargo = Value
        End Set
    End Property
    Public Property PermitContainers() As UC.CargoTransportEquipments
        Get
            Return Me.mobjContainers
        End Get
        Set(ByVal Value As UC.CargoTransportEquipments)
            Me.mobjContainers = Value
        End Set
    End Property
    ''' <summary>
    ''' Setting this before Bind_Controls makes the control reuse the given binding source; its
    ''' DataSource is still replaced with the container collection.
    ''' </summary>
    Public Property PermitBindingSourceContainers() As BindingSource
        Get
            Return Me.mbsCargoTransportEquipment
        End Get
        Set(ByVal Value As BindingSource)
            Me.mbsCargoTransportEquipment = Value
        End Set
    End Property
    Public WriteOnly Property ContainerTypeDataTable() As DataTable
        Set(ByVal Value As DataTable)
            Me.mtblContainerType = Value
        End Set
    End Property
    Public WriteOnly Property ContainerSizeDataTable() As DataTable
        Set(ByVal Value As DataTable)
            Me.mtblContainerSize = Value
        End Set
    End Property
    Public WriteOnly Property ContainerDirectionDataTable() As DataTable
        Set(ByVal Value As DataTable)
            Me.mtblContainerDirection = Value
        End Set
    End Property
    Public WriteOnly Property DeclarationField() As DeclarationField
        Set(ByVal Value As DeclarationField)
            Me.mobjDeclarationField = Value
        End Set
    End Property
    ''' <summary>
    ''' Must be set before Bind_Controls: it decides whether the first-container flag is raised and
    ''' whether sequence numbers are assigned after binding.
    ''' </summary>
    Public WriteOnly Property UpdateType() As String
        Set(ByVal value As String)
            mstrUpdateType = value
        End Set
    End Property
#End Region

#Region "Methods"
    Private Sub Container_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Runs once when the control loads, passing the navigator strip to Align_Right.
        Align_Right(bnContainer)
    End Sub
    ''' ------------------------------------------------------------------------
    ''' <summary>
    ''' Binds the containers to the grid and creates its columns
    ''' </summary>
    ''' <remarks>
    ''' Revision Log:
    ''' DD-MMM-YY WWW Explanation
    ''' </remarks>
    ''' ------------------------------------------------------------------------
    Private Sub Load_List_Choices(Optional ByVal bolRefresh As Boolean = False)
        ' The first call binds the collection, builds the columns and applies the container rule.
        ' Later calls only refresh the grid from the binding source, so new columns or a new
        ' collection are not picked up unless mbolListLoaded is cleared.
        Try

            If mbolListLoaded = False Then

                ' New containers come from the navigator's Add, which throws under Mono while the
                ' grid has its own new-row line. Only the columns created below are shown.
                Me.dgvContainer.AllowUserToAddRows = False
                ' Without this the grid would add a column for every public property of the bound
                ' items.
                Me.dgvContainer.AutoGenerateColumns = False

                If mbsCargoTransportEquipment Is Nothing Then
                    mbsCargoTransportEquipment = New BindingSource
                End If

                mbsCargoTransportEquipment.DataSource = mobjContainers
                ' Clearing the DataSource first makes the grid drop any earlier binding before the
                ' shared source is attached.
                dgvContainer.DataSource = Nothing
                dgvContainer.DataSource = mbsCargoTransportEquipment
                bnContainer.BindingSource = mbsCargoTransportEquipment

                ' An amendment that opens with an empty collection raises the flag, so every
                ' container added later is numbered and marked as an amendment while painting.
                If Me.mobjContainers.Count = 0 AndAlso mstrUpdateType = "Amendment" Then
                    'Set the First Container Added for amendment
                    mbolFirstContainerAdded = True
                End If

                Create_ContainerDataGridView_Columns()

                ' Header and cargo are dereferenced here, so both must be set whenever a
                ' declaration field has been supplied.
                If Not mobjDeclarationField Is Nothing Then
                    mobjDeclarationField.ChangeStateContainerRule01(Me.mobjCargo.CargoPackingType, Me.mobjHeader.MessageType, _
                                Me.mobjHeader.DeclarationType, Me.mobjCargo.ReleaseLocationCode, _
                                Me.mobjCargo.ReceiptLocationCode, True)
                End If

                mbolListLoaded = True

            Else

                If Not IsNothing(Me.mbsCargoTransportEquipment) Then
                    ' Passing False tells bound controls that only item values changed, not the
                    ' schema.
                    Me.mbsCargoTransportEquipment.ResetBindings(False)
                End If

            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
   
    ''' <summary>
    ''' Rebuilds all five columns from scratch, so calling it again also picks up lookup tables
    ''' assigned since the last build.
    ''' </summary>
    Public Sub Create_ContainerDataGridView_Columns()

        Try

            ' Clears existing columns so repeated calls do not add duplicates.
            Me.dgvContainer.Columns.Clear()
            Me.dgvContainer.Refresh()

            '***********************************************************************************************************
            ' MUST BE ADDED IN THIS NUMBER SEQUENCE UNLESS MUST DO MANNUAL SEQUENCE NUMBER DOES NOT WORK
            '***********************************************************************************************************
            ' EquipmentID
            Me.mcolEquipmentID = New DataGridViewTextBoxColumn
            Me.mcolEquipmentID.Width = 230
            Me.mcolEquipmentID.DataPropertyName = "EquipmentID"
            Me.mcolEquipmentID.HeaderText = "Equipment ID/Container No"
            Me.mcolEquipmentID.Name = "EquipmentID"
            ' Caps typed container numbers at 13 characters.
            Me.mcolEquipmentID.MaxInputLength = 13
            Me.dgvContainer.Columns.Add(CType(mcolEquipmentID, DataGridViewColumn))

            ' Type
            Me.mcolType = New DataGridViewComboBoxColumn
            Me.mcolType.Width = 60
            Me.mcolType.DataPropertyName = "TypeCode"
            ' Bound to TypeCode, with the Type column of the lookup table shown. If the table is
            ' unset when this runs, the combo has no choices.
            Me.mcolType.DataSource = Me.mtblContainerType

            Me.mcolType.DisplayMember = "Type"
            Me.mcolType.SortMode = DataGridViewColumnSortMode.NotSortable
            Me.mcolType.HeaderText = "Type"
            Me.mcolType.Name = "TypeCode"
            Me.dgvContainer.Columns.Add(CType(mcolType, DataGridViewColumn))

            ' Size
            Me.mcolSize = New DataGridViewComboBoxColumn
            Me.mcolSize.Width = 60
            Me.mcolSize.DataPropertyName = "SizeCode"
            Me.mcolSize.DataSource = Me.mtblContainerSize
            Me.mcolSize.DisplayMember = "Size"
            Me.mcolSize.SortMode = DataGridViewColumnSortMode.NotSortable
            Me.mcolSize.HeaderText = "Size"
            Me.mcolSize.Name = "SizeCode"
            Me.dgvContainer.Columns.Add(CType(mcolSize, DataGridViewColumn))

            ' Total Weight of Container
            Me.mcolWeight = New Windows.Control.Base.CalnoRixMaskedTextBoxColumn()
            With mcolWeight
                .AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                .DataPropertyName = "EquipmentWeightMeasureNumeric"
                .HeaderText = "Weight (TNE)"
                .Name = "EquipmentWeightMeasureNumeric"
            End With
            ' Mask of three digit placeholders for the weight in tonnes.
            mcolWeight.Mask = "000"

            Me.dgvContainer.Columns.Add(mcolWeight)

            ' Shipper Seal Number
            Me.mcolShipperSealNumber = New DataGridViewTextBoxColumn
            Me.mcolShipperSealNumber.Width = 230
            Me.mcolShipperSealNumber.DataPropertyName = "TransportEquipmentSealID"
            Me.mcolShipperSealNumber.HeaderText = "Shipper Seal Number"
            Me.mcolShipperSealNumber.Name = "TransportEquipmentSealID"
            ' Seal IDs are capped at 35 characters.
            Me.mcolShipperSealNumber.MaxInputLength = 35
            Me.dgvContainer.Columns.Add(CType(mcolShipperSealNumber, DataGridViewColumn))

            Me.dgvContainer.Refresh()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' ----------------------------------------------------------------------------
    ''' <summary>
    ''' Databind the controls to a data source or object
    ''' </summary>
    ''' <remarks>
    ''' Revision Log:
    ''' DD-MMM-YYY WWW Explanation
    ''' </remarks>
    ''' ----------------------------------------------------------------------------
    Public Sub Bind_Controls()

        ' Entry point for callers after the properties are set. It is also called again by the
        ' delete-all handler after mbolListLoaded is reset.
        Try

            ' On the first call this binds and builds the columns; afterwards it only refreshes
            ' bindings.
            Me.Load_List_Choices()

            If Not mobjDeclarationField Is Nothing Then
                ' Runs on every call, including the first, where Load_List_Choices has already
                ' applied the same rule. Any StateChange this raises is handled by State_Change
                ' before the state is reapplied below.
                mobjDeclarationField.ChangeStateContainerRule01(Me.mobjCargo.CargoPackingType, Me.mobjHeader.MessageType, _
                                                            Me.mobjHeader.DeclarationType, Me.mobjCargo.ReleaseLocationCode, _
                                                            Me.mobjCargo.ReceiptLocationCode, True)
            End If

            ' Reapplies the state last recorded by State_Change, so a rebuilt grid keeps its
            ' mandatory or optional appearance.
            If mbolRequiredMandatory Then
                Field.ChangeState(dgvContainer, "Mandatory")
            Else
                Field.ChangeState(dgvContainer, "Optional")
            End If

            If mstrUpdateType = "Amendment" Then
                ' In amendment mode, items that still have sequence number zero are numbered after
                ' the highest existing number and marked as amendments.
                UpdateSequenceNumber()
            End If

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub dgvContainer_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles dgvContainer.CellFormatting
        Dim strValue As String = Nothing

        Try
            ' Only upper-cases values in the two listed column names. Any other column passes
            ' through untouched.
            If Not e.Value Is Nothing Then
                Select Case dgvContainer.Columns(e.ColumnIndex).Name
                    Case "DummyEquipmentID", "DummyShipperSealNumber"
                        strValue = CStr(e.Value)
                        strValue = strValue.ToUpper
                        e.Value = CObj(strValue)
                End Select
            End If
        Catch ex As Exception
            ' Errors are shown and logged instead of rethrown, so one bad cell does not stop the
            ' grid from painting. Administrators also get the LogNoPrompt entry.
            MessageBox.Show("TradEConnect Error at Container-CellFormatting: " & ex.Message & _
                    ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            strValue = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Formats a parsable date value as month/day/year without zero padding. The year is its string
    ''' with the first two characters removed, so a four-digit year becomes two digits.
    ''' </summary>
    Private Shared Sub ShortFormDateFormat(ByVal formatting As DataGridViewCellFormattingEventArgs)
        If formatting.Value Is Nothing Then
            Return
        End If

        Try
            Dim builder As New StringBuilder
            ' Throws FormatException when the value is not a date; the Catch flags formatting as
            ' not applied and rethrows it.
            Dim date_ As DateTime = DateTime.Parse(formatting.Value.ToString)


            builder.Append(date_.Month)
            builder.Append("/")
            builder.Append(date_.Day)
            builder.Append("/")
            builder.Append(date_.Year.ToString.Substring(2))


            formatting.Value = builder.ToString
            formatting.FormattingApplied = True
        Catch ex As FormatException
            formatting.FormattingApplied = False
            Throw ex
        End Try

    End Sub
    Private Sub dgvContainer_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles dgvContainer.EditingControlShowing
        ' Any text-box editor in the grid forces typed letters to upper case, so container numbers
        ' and seal IDs are stored upper-cased.
        If TypeOf e.Control Is TextBox Then
            CType(e.Control, TextBox).CharacterCasing = CharacterCasing.Upper
        End If
    End Sub
    ''' <summary>
    ''' Accepts digits, backspace (code 8) and a period (code 46). A period is refused once the box
    ''' already has one, so with "12.5" typed another "." is discarded.
    ''' </summary>
    Private Sub TextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        'Enusre only 1 "." is allowed for input
        If Char.IsDigit(e.KeyChar) Or Asc(e.KeyChar) = 8 Or Asc(e.KeyChar) = 46 Then
            If Asc(e.KeyChar) = 46 Then
                If CType(sender, TextBox).Text.Contains(".") Then
                    e.Handled = True
                Else
                    e.Handled = False
                End If
            Else
                e.Handled = False
            End If
        Else
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' RowCount includes every bound row, so leaving a row when there are 100 or more shows the
    ''' limit message each time.
    ''' </summary>
    Private Sub dgvContainer_RowLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvContainer.RowLeave
        'Disallowed user to add more rows if records exceed 99
        If dgvContainer.RowCount > 99 Then
            MessageBox.Show("Maximun records (99) reached.")
            dgvContainer.AllowUserToAddRows = False
        End If

    End Sub
    Private Sub dgvContainer_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles dgvContainer.RowPostPaint

        ' The grid can paint rows the binding source no longer holds, for example just after a
        ' removal, so only indices inside the source are touched.
        If mbsCargoTransportEquipment.Count > e.RowIndex Then
            If Not IsNothing(mbsCargoTransportEquipment.Item(e.RowIndex)) Then

                ' Outside amendments, each painted row's item gets its one-based position as its
                ' sequence number. For example, row index 2 gets 3. After a deletion the remaining
                ' rows renumber on the next repaint.
                If mstrUpdateType <> "Amendment" Then  'If not amendment
                    mobjCurrentCargoTransportEquipment = CType(mbsCargoTransportEquipment.Item(e.RowIndex), UC.CargoTransportEquipment)
                    mobjCurrentCargoTransportEquipment.SequenceNumber = e.RowIndex + 1
                    mobjCurrentCargoTransportEquipment.UpdateType = ""
                Else
                    'This section will decide if the first container is added on the amendment screen, each subsequent rows
                    'update type will be updated to the next.
                    'In this case, the first row will not be updated as Amendment
                    If mbolFirstContainerAdded Then
                        mobjCurrentCargoTransportEquipment = CType(mbsCargoTransportEquipment.Item(e.RowIndex), UC.CargoTransportEquipment)
                        mobjCurrentCargoTransportEquipment.SequenceNumber = e.RowIndex + 1
                        mobjCurrentCargoTransportEquipment.UpdateType = "Amendment"
                        'After the first Container added for this amendment, all subsequent row will update as amendment
                    End If

                End If


                ' Only blank values are filled from the header, so values already on a container
                ' are kept. A value of spaces alone counts as blank because it is trimmed.
                If Not IsNothing(mobjCurrentCargoTransportEquipment) Then
                    'Assign the header job number, cr number and userid to the container job number, cr nubmer
                    'and userid if it is not captured

                    If Microsoft.VisualBasic.Len(mobjCurrentCargoTransportEquipment.JobNumber.Trim) = 0 Then
                        mobjCurrentCargoTransportEquipment.JobNumber = mobjHeader.JobNumber

                    End If

                    If Microsoft.VisualBasic.Len(mobjCurrentCargoTransportEquipment.CRNumber.Trim) = 0 Then
                        mobjCurrentCargoTransportEquipment.CRNumber = mobjHeader.CRNumber
                    End If

                    If Microsoft.VisualBasic.Len(mobjCurrentCargoTransportEquipment.UserID.Trim) = 0 Then
                        mobjCurrentCargoTransportEquipment.UserID = mobjHeader.UserID
                    End If

                End If

            End If
        End If

        'Write the data grid view row header row index. The DataGrid does not support this capability at present
        Using b As SolidBrush = New SolidBrush(dgvContainer.RowHeadersDefaultCellStyle.ForeColor)
            ' Right to left reading order may need to be considered when working 
            ' with certain cultures, such as Arabic cultures.
            e.Graphics.DrawString((e.RowIndex + 1).ToString(System.Globalization.CultureInfo.CurrentUICulture), If(e.InheritedRowStyle.Font, CType(sender, System.Windows.Forms.Control).Font), b, _
                    e.RowBounds.Location.X + 20, e.RowBounds.Location.Y + 4)
        End Using

    End Sub

    Private Sub dgvContainer_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles dgvContainer.CellValidating

        Dim strContainerNumber As String = ""
        ' Cell colours follow the container number: a non-blank number marks Type, Size, Weight
        ' and Seal as required (yellow), and a blank one resets them to white. These offsets
        ' assume the column order set in Create_ContainerDataGridView_Columns.
        Try
            'Serveral logic is written here:
            '1.If the code is not provided, then set the backcolor to White
            '       for the next corresponding 4 cell
            '       We assume the Type Size and weight of cargo moving together are the
            '       same for all the packages on the same container
            '2.If the code is provided, then it is required to enter the Type
            '       Size, Weight and Shipper's SealNo for the cell
            If e.ColumnIndex = 0 Then
                If Microsoft.VisualBasic.Len(Microsoft.VisualBasic.Trim(e.FormattedValue.ToString)) <> 0 Then
                    dgvContainer.Item(e.ColumnIndex + 1, e.RowIndex).Style.BackColor = Color.Yellow
                    dgvContainer.Item(e.ColumnIndex + 2, e.RowIndex).Style.BackColor = Color.Yellow
                    dgvContainer.Item(e.ColumnIndex + 3, e.RowIndex).Style.BackColor = Color.Yellow
                    dgvContainer.Item(e.ColumnIndex + 4, e.RowIndex).Style.BackColor = Color.Yellow
                Else
                    dgvContainer.Item(e.ColumnIndex + 1, e.RowIndex).Style.BackColor = Color.White
                    dgvContainer.Item(e.ColumnIndex + 2, e.RowIndex).Style.BackColor = Color.White
                    dgvContainer.Item(e.ColumnIndex + 3, e.RowIndex).Style.BackColor = Color.White
                    dgvContainer.Item(e.ColumnIndex + 4, e.RowIndex).Style.BackColor = Color.White
                End If

                If dgvContainer.Columns(e.ColumnIndex).Name = "EquipmentID" AndAlso dgvContainer.IsCurrentCellInEditMode Then
                    ' Only an edited container number is checked, and a number equal to the
                    ' header's job number is skipped. The two checks run in order: length first,
                    ' then the ID check only if the length passes. Both only warn; the edit is
                    ' never cancelled.
                    strContainerNumber = e.FormattedValue.ToString.Trim
                    If strContainerNumber <> mobjHeader.JobNumber Then
                        Dim bolValid As Boolean = CalnoRixComputation.Valid_Container_Length(strContainerNumber)
                        If bolValid = False Then
                            MessageBox.Show("Non-11 digit Container Number?", "Equipment ID/Container Number", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Else
                            bolValid = CalnoRixComputation.Valid_Container_ID(strContainerNumber)
                            If bolValid = False Then
                                MessageBox.Show("Invalid Container Number Entry for 11-digit Container Number?", _
                                                "Equipment ID/Container Number", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            End If
                        End If
                    End If
                End If
            End If

            ' An edited cell in any of the five columns that is blank after trimming gets an empty
            ' string as its value. The edit is then ended, and validation is cancelled so the cell
            ' stays current.
            If dgvContainer.Columns(e.ColumnIndex).Name = "EquipmentID" Or _
            dgvContainer.Columns(e.ColumnIndex).Name = "TypeCode" Or _
            dgvContainer.Columns(e.ColumnIndex).Name = "SizeCode" Or _
            dgvContainer.Columns(e.ColumnIndex).Name = "EquipmentWeightMeasureNumeric" Or _
            dgvContainer.Columns(e.ColumnIndex).Name = "TransportEquipmentSealID" Then
                If dgvContainer.IsCurrentCellInEditMode Then
                    If Not e.FormattedValue Is Nothing Then
                        If String.IsNullOrEmpty(e.FormattedValue.ToString.Trim) Then
                            dgvContainer.CurrentRow.Cells(e.ColumnIndex).Value = String.Empty
                            dgvContainer.EndEdit()
                            e.Cancel = True
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ' As in CellFormatting, errors are shown and logged, not rethrown, so the grid stays
            ' usable.
            MessageBox.Show("TradEConnect Error at dgvContainer_CellValidating: " & ex.Message & _
                            ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Handling this event stops the grid from showing its default error dialog for values it
    ''' cannot convert or display, such as a code missing from a combo's lookup table.
    ''' </summary>
    Private Sub dgvContainer_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles dgvContainer.DataError

        e.Cancel = True


    End Sub
    ''' ------------------------------------------------------------------------
    ''' <summary>
    '''     Checks if the Container Container is valid.
    ''' </summary>
    ''' <returns>Returns True if invalid, else returns False.</returns>
    ''' <remarks>
    ''' Revision Log:
    ''' DD-MMM-YY WWW Explanation
    ''' </remarks>
    ''' ------------------------------------------------------------------------
    Public Function Check_Container() As Boolean
        ' Returns True (invalid), not False, when containers are missing. That happens only when
        ' all of these hold: the grid is mandatory, the header is set, the message type starts
        ' with IPT, INP, OUT or TNP, cargo is set, the grid has a displayed cell, and row 0's
        ' container number is null or blank. For example, an "OUT" message with an empty first
        ' container number returns True.
        Dim bolInvalid As Boolean = False
        If mbolRequiredMandatory AndAlso Not mobjHeader Is Nothing Then
            Select Case Mid(mobjHeader.MessageType, 1, 3)
                Case "IPT", "INP", "OUT", "TNP"
                    ' With no displayed cell the grid has no rows to read, so the check is skipped
                    ' and the result stays False.
                    If Not mobjCargo Is Nothing AndAlso Not Me.dgvContainer.FirstDisplayedCell Is Nothing Then
                        If dgvContainer.Rows(0).Cells.Item("EquipmentID").Value Is Nothing Then
                            bolInvalid = True
                        Else
                            If Microsoft.VisualBasic.Len(Microsoft.VisualBasic.Trim(dgvContainer.Rows(0).Cells.Item("EquipmentID").Value.ToString)) = 0 Then
                                bolInvalid = True
                            End If
                        End If
                    End If
            End Select
        End If

        Return bolInvalid
    End Function
    ''' ----------------------------------------------------------------------------
    ''' <summary>
    ''' If number of records ("Container Information") exceed 99, then Disable the
    ''' AddNewRow functionality
    ''' </summary>
    ''' <remarks>
    ''' Revision Log:
    ''' DD-MMM-YYYY WWW Explanation
    ''' </remarks>
    ''' ----------------------------------------------------------------------------
    Private Sub BindingNavigatorAddNewItem_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BindingNavigatorAddNewItem.MouseDown
        ' MouseDown fires before the navigator's Add runs, so the 99-row message appears as the
        ' user presses the Add button.
        If dgvContainer.RowCount >= 99 Then
            dgvContainer.AllowUserToAddRows = False
            MessageBox.Show("Maximun records (99) reached.")
        End If
    End Sub
    ''' ----------------------------------------------------------------------------
    ''' <summary>
    ''' Delete All from Container
    ''' </summary>
    ''' <remarks>
    ''' Revision Log:
    ''' DD-MMM-YYYY WWW Explanation
    ''' </remarks>
    ''' ----------------------------------------------------------------------------
    Private Sub BindingNavigatorDeleteAllItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteAllItem.Click

        ' Does nothing when there is no binding source or it is empty; the user may also back out
        ' at the prompt.
        If Not mbsCargoTransportEquipment Is Nothing AndAlso mbsCargoTransportEquipment.Count <> 0 Then
            If MessageBox.Show("Are you sure you want to delele all Container.?", _
                    "Delete Container", MessageBoxButtons.YesNo, MessageBoxIcon.Question) _
                    = System.Windows.Forms.DialogResult.No Then
                Return
            End If

            Me.mobjContainers.Clear()
            dgvContainer.Rows.Clear()
            Me.mbsCargoTransportEquipment.ResetBindings(False)
            ' Resetting the flag makes Bind_Controls rebuild the binding, columns and container
            ' rule. In an amendment the collection is now empty, so the first-container flag is
            ' raised as well.
            Me.mbolListLoaded = False
            Me.Bind_Controls()

        End If
    End Sub
    ''' ------------------------------------------------------------------------
    ''' <summary>
    '''     A selected row can be deleted. This method fires only when the
    '''     Delete Button is clicked.
    ''' </summary>
    ''' <param name="sender">Object</param>
    ''' <param name="e">EventArgs</param>
    ''' <remarks>
    ''' Revision Log:
    ''' DD-MMM-YY WWW Explanation
    ''' </remarks>
    ''' ------------------------------------------------------------------------
    Private Sub BindingNavigatorDeleteItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BindingNavigatorDeleteItem.Click

        Dim i As Integer
        ' Removes only the current item. Remaining items are renumbered later, by painting in
        ' non-amendment mode or by the amendment numbering routines.
        If Not mbsCargoTransportEquipment Is Nothing AndAlso mbsCargoTransportEquipment.Count <> 0 Then
            mobjCurrentCargoTransportEquipment = CType(mbsCargoTransportEquipment.Current, UC.CargoTransportEquipment)
            i = mobjCurrentCargoTransportEquipment.SequenceNumber
            mbsCargoTransportEquipment.RemoveCurrent()
        End If

    End Sub
    ''' ----------------------------------------------------------------------------
    ''' <summary>
    ''' Make dataGridView_Container UnWriteable and Required if the Declaration Type is Full Permit
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>
    ''' Revision Log:
    ''' DD-MMM-YYYY WWW Explanation
    ''' </remarks>
    ''' ----------------------------------------------------------------------------
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Dim strName As String
        Dim strState As String
        Dim strValue As String
        Try
            ' The sender is a "Name=State" string, not a control. For "ContainerInfo=Mandatory",
            ' InStr finds "=" at position 14, so the state is the text after it and the name is
            ' the first 13 characters. A non-blank string with no "=" makes the name Substring
            ' throw, and the Catch reports it.
            strValue = sender

            strName = ""
            strState = ""
            If Microsoft.VisualBasic.Len(Microsoft.VisualBasic.Trim(strValue)) > 0 Then
                strState = strValue.Substring(InStr(1, strValue, "=") + 0)
                strName = strValue.Substring(0, InStr(1, strValue, "=") - 1)
            End If
            ' Only the "ContainerInfo" name is handled; events for other fields are ignored.
            Select Case strName
                Case "ContainerInfo"

                    Field.ChangeState(dgvContainer, strState)

                    ' Any state other than "Mandatory" counts as not required for Check_Container
                    ' and Bind_Controls.
                    If strState = "Mandatory" Then
                        mbolRequiredMandatory = True
                    Else
                        mbolRequiredMandatory = False
                    End If
            End Select

            strState = Nothing
            strName = Nothing

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Container-StateChange: " & ex.Message & _
                    ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub
    ''' ----------------------------------------------------------------------------
    ''' <summary>
    ''' This routine will ensure that their sequence number in the 
    ''' CargoTransportEquipment are set. This ensures the
    ''' sequence numbers are corrected when deletions occur.
    ''' </summary>
    ''' <remarks>
    ''' Revision Log:
    ''' DD-MMM-YYY WWW Explanation
    ''' 19-Jan-2008   In NEW VB.net 2008 
    ''' this row currently does not work when you update 
    ''' the CargoTransportEquipment.SequenceNumber...
    ''' 
    ''' The sequence numbers are NOT being updated and keep
    ''' adding duplicated copies of the same row.
    ''' 
    ''' </remarks>
    ''' ----------------------------------------------------------------------------
    Public Sub UpdateSequenceNumber1()

        Dim i As Integer
        Dim mobjCargoTransportEquipmentTemp As New UC.CargoTransportEquipment
        Dim mobjCargoTransportEquipmentTemp2 As New UC.CargoTransportEquipment

        If Not Me.mbsCargoTransportEquipment Is Nothing AndAlso mbsCargoTransportEquipment.Count > 0 Then
            i = 1
            ' Loops by hand because items may be removed during the walk. Each item with sequence
            ' 0 and a container number gets the previous item's number plus 1, or 1 for the first
            ' item, along with header values and the complete flag. Items with sequence 0 and no
            ' number are removed. For example, sequence numbers 1, 0 (with number), 0 (blank), 0
            ' (with number) become 1, 2 and 3, with the blank item dropped.
            Do While i <= mbsCargoTransportEquipment.Count
                mobjCargoTransportEquipmentTemp = CType(mbsCargoTransportEquipment.Item(i - 1), UC.CargoTransportEquipment)

                If mobjCargoTransportEquipmentTemp.SequenceNumber = 0 And Not mobjCargoTransportEquipmentTemp.EquipmentID = ("") Then
                    If i > 1 Then mobjCargoTransportEquipmentTemp2 = CType(mbsCargoTransportEquipment.Item(i - 2), UC.CargoTransportEquipment)
                    CType(mbsCargoTransportEquipment.Item(i - 1), UC.CargoTransportEquipment).SequenceNumber = If(i > 1, mobjCargoTransportEquipmentTemp2.SequenceNumber, 0) + 1
                    CType(mbsCargoTransportEquipment.Item(i - 1), UC.CargoTransportEquipment).JobNumber = Me.mobjHeader.JobNumber
                    CType(mbsCargoTransportEquipment.Item(i - 1), UC.CargoTransportEquipment).CRNumber = Me.mobjHeader.CRNumber
                    CType(mbsCargoTransportEquipment.Item(i - 1), UC.CargoTransportEquipment).UserID = Me.mobjHeader.UserID
                    CType(mbsCargoTransportEquipment.Item(i - 1), UC.CargoTransportEquipment).CompleteIndicator = True


                ElseIf mobjCargoTransportEquipmentTemp.SequenceNumber = 0 And mobjCargoTransportEquipmentTemp.EquipmentID = ("") Then
                    Me.mbsCargoTransportEquipment.RemoveAt(i - 1)
                    Me.mbsCargoTransportEquipment.ResetBindings(False)
                    ' After RemoveAt the next item moves into the same index, so stepping back
                    ' makes the loop examine it.
                    i -= 1
                End If

                i += 1
            Loop

        End If

    End Sub

    ''' <summary>
    ''' Returns the highest nonzero sequence number among the bound items, or 0 when none is
    ''' nonzero. For sequence numbers 3, 0, 5 it returns 5. With no binding source or no items, the
    ''' function falls through and returns the Integer default 0.
    ''' </summary>
    Public Function GetLastMaxSequenceNumber() As Integer

        Dim mobjCargoTransportEquipmentTemp As New UC.CargoTransportEquipment


        If Not Me.mbsCargoTransportEquipment Is Nothing AndAlso mbsCargoTransportEquipment.Count > 0 Then
            dsCargoTransportSeqNos = New DataSet
            dsCargoTransportSeqNos.Clear()
            dsCargoTransportSeqNos.Tables.Add("Cargo")
            dsCargoTransportSeqNos.Tables(0).Columns.Add("SequenceNumber", Type.GetType("System.Int32"))

            For i As Integer = 1 To mbsCargoTransportEquipment.Count
                mobjCargoTransportEquipmentTemp = CType(mbsCargoTransportEquipment.Item(i - 1), UC.CargoTransportEquipment)
                ' Unnumbered items (0) are left out, so they never affect the maximum.
                If Not mobjCargoTransportEquipmentTemp.SequenceNumber = 0 Then
                    Dim NewRow As DataRow = dsCargoTransportSeqNos.Tables(0).NewRow
                    NewRow(0) = mobjCargoTransportEquipmentTemp.SequenceNumber
                    dsCargoTransportSeqNos.Tables(0).Rows.Add(NewRow)

                End If
            Next

            Dim rows() As DataRow
            dsCargoTransportSeqNos.AcceptChanges()
            ' The filter keeps only rows equal to the column's maximum; duplicates of it may
            ' appear, but all hold the same value.
            rows = dsCargoTransportSeqNos.Tables(0).Select("SequenceNumber = MAX(SequenceNumber)", "SequenceNumber DESC")  ' Select Max Sequence no.

            If rows.Length = 0 Then
                Return 0
            End If

            Return rows(0).Item(0)
        End If
    End Function
    ''' <summary>
    ''' Gives every item whose sequence number is 0 the next number after the current maximum. The
    ''' maximum is recomputed for each item, so numbers 1, 2, 0, 0 become 1, 2, 3, 4. Each such item
    ''' is marked as an amendment and has its job number, CR number and user ID overwritten from the
    ''' header.
    ''' </summary>
    Public Sub UpdateSequenceNumber()

        Dim mobjCargoTransportEquipmentTemp As New UC.CargoTransportEquipment
        Dim mobjCargoTransportEquipmentTemp2 As New UC.CargoTransportEquipment

        If Not Me.mbsCargoTransportEquipment Is Nothing AndAlso mbsCargoTransportEquipment.Count > 0 Then
            For i As Integer = 1 To mbsCargoTransportEquipment.Count
                mobjCargoTransportEquipmentTemp = CType(mbsCargoTransportEquipment.Item(i - 1), UC.CargoTransportEquipment)

                If mobjCargoTransportEquipmentTemp.SequenceNumber = 0 Then

                    'Write Update Type
                    mobjCargoTransportEquipmentTemp.UpdateType = "Amendment"
                    Dim maxSequenceNo As Integer = 0
                    maxSequenceNo = Me.GetLastMaxSequenceNumber
                    CType(mbsCargoTransportEquipment.Item(i - 1), UC.CargoTransportEquipment).UpdateType = "Amendment"

                    CType(mbsCargoTransportEquipment.Item(i - 1), UC.CargoTransportEquipment).SequenceNumber = maxSequenceNo + 1
                    CType(mbsCargoTransportEquipment.Item(i - 1), UC.CargoTransportEquipment).JobNumber = Me.mobjHeader.JobNumber
                    CType(mbsCargoTransportEquipment.Item(i - 1), UC.CargoTransportEquipment).CRNumber = Me.mobjHeader.CRNumber
                    CType(mbsCargoTransportEquipment.Item(i - 1), UC.CargoTransportEquipment).UserID = Me.mobjHeader.UserID
                    ' Refreshing after each item lets the grid show each new number as it is set.
                    Me.mbsCargoTransportEquipment.ResetBindings(False)
                End If

            Next

            'Ensures the DataGridView is databound with all the sequence number
            If Not IsNothing(Me.mbsCargoTransportEquipment) Then
                mbsCargoTransportEquipment.ResetBindings(False)
            End If
        End If
    End Sub

#End Region

End Class
