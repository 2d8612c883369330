''' <summary>
''' Friend, so these helpers are visible only inside this assembly. The ChangeState overload is
''' chosen by the declared type of the control passed.
''' </summary>
Friend Module Field
    ''' <summary>
    ''' Changes the state of a CalnoRixComboBox based on the given state string.
    ''' </summary>
    ''' <param name="cmbControl">The CalnoRixComboBox control to change.</param>
    ''' <param name="Status">The state to change it to. Can be "Mandatory", "Optional" or "Disable".</param>
    Public Sub ChangeState(ByRef cmbControl As Base.CalnoRixComboBox, ByVal Status As String)
        Try
            ' Mandatory leaves BackColor untouched, so a box coming back from Disable keeps
            ' LightGray unless setting Mandatory changes it. A status other than the three names
            ' matches no branch and the box is left as it is.
            If Status = "Mandatory" Then
                cmbControl.Mandatory = True
                cmbControl.Enabled = True
            ElseIf Status = "Optional" Then
                cmbControl.Mandatory = False
                cmbControl.BackColor = Color.White
                cmbControl.Enabled = True
            ElseIf Status = "Disable" Then
                cmbControl.Mandatory = False
                cmbControl.BackColor = Color.LightGray
                cmbControl.Enabled = False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Changes the state of CalnoRixTextBox control based on the given parameters.
    ''' </summary>
    ''' <param name="txbControl">The CalnoRixTextBox control to change the state of.</param>
    ''' <param name="Status">The status to set the textbox to. Can be "Mandatory", "Optional", or "Disable".</param>
    ''' <remarks>
    ''' This method changes the state of the textbox by setting the Mandatory property and the Enabled property, and also changing the
    ''' BackColor of the textbox.
    ''' </remarks>
    Public Sub ChangeState(ByRef txbControl As Base.CalnoRixTextBox, ByVal Status As String)
        Try
            ' Same rules as the combo box overload: exact status names only, and Mandatory does
            ' not reset the LightGray left by Disable.
            If Status = "Mandatory" Then
                txbControl.Mandatory = True
                txbControl.Enabled = True
            ElseIf Status = "Optional" Then
                txbControl.Mandatory = False
                txbControl.BackColor = Color.White
                txbControl.Enabled = True
            ElseIf Status = "Disable" Then
                txbControl.Mandatory = False
                txbControl.BackColor = Color.LightGray
                txbControl.Enabled = False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Changes the state of a CalnoRixNumericTextBox based on the provided status.
    ''' </summary>
    ''' <param name="ntbControl">The CalnoRixNumericTextBox to change the state of.</param>
    ''' <param name="Status">The status to change the CalnoRixNumericTextBox to. Can be "Mandatory", "Optional" or "Disable".</param>
    Public Sub ChangeState(ByRef ntbControl As Base.CalnoRixNumericTextBox, ByVal Status As String)
        Try
            ' Same rules as the combo box overload: exact status names only, and Mandatory does
            ' not reset the LightGray left by Disable.
            If Status = "Mandatory" Then
                ntbControl.Mandatory = True
                ntbControl.Enabled = True
            ElseIf Status = "Optional" Then
                ntbControl.Mandatory = False
                ntbControl.BackColor = Color.White
                ntbControl.Enabled = True
            ElseIf Status = "Disable" Then
                ntbControl.Mandatory = False
                ntbControl.BackColor = Color.LightGray
                ntbControl.Enabled = False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Changes the state of a given CalnoRixDateTimePicker based on a given status.
    ''' </summary>
    ''' <param name="dtpControl">The CalnoRixDateTimePicker control to change the state of.</param>
    ''' <param name="Status">The state to change the CalnoRixDateTimePicker control to. Can be "Mandatory", "Optional", or "Disable".</param>
    Public Sub ChangeState(ByRef dtpControl As Base.CalnoRixDateTimePicker, ByVal Status As String)
        Try
            ' No branch touches BackColor, so only Mandatory and Enabled change.
            If Status = "Mandatory" Then
                dtpControl.Mandatory = True
                dtpControl.Enabled = True
            ElseIf Status = "Optional" Then
                dtpControl.Mandatory = False
                dtpControl.Enabled = True
            ElseIf Status = "Disable" Then
                dtpControl.Mandatory = False
                dtpControl.Enabled = False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Changes the state of the CalnoRixNullableDateTimePicker control.
    ''' </summary>
    ''' <param name="dtpControl">The CalnoRixNullableDateTimePicker control to change the state of.</param>
    ''' <param name="Status">The state to change the control to. Can be "Mandatory", "Optional" or "Disable".</param>
    ''' <remarks>
    ''' When the state is set to "Mandatory", the control will be enabled and the BackColor will be set to Yellow.
    ''' When the state is set to "Optional", the control will be enabled and the BackColor will be set to White.
    ''' When the state is set to "Disable", the control will be disabled and its Value will be set to DBNull.Value.
    ''' </remarks>
    Public Sub ChangeState(ByRef dtpControl As Base.Others.CalnoRixNullableDateTimePicker, ByVal Status As String)
        Try
            If Status = "Mandatory" Then
                dtpControl.Mandatory = True
                ' This is the only overload that sets Yellow for Mandatory itself. The others
                ' leave BackColor as it was in that branch.
                dtpControl.BackColor = Color.Yellow
                dtpControl.Enabled = True
            ElseIf Status = "Optional" Then
                dtpControl.Mandatory = False
                dtpControl.BackColor = Color.White
                dtpControl.Enabled = True
            ElseIf Status = "Disable" Then
                dtpControl.Mandatory = False
                dtpControl.BackColor = Color.White
                ' Unlike the other overloads, Disable also clears the value to DBNull, so a
                ' disabled date reads back as empty. Re-enabling does not restore the old date.
                dtpControl.Value = DBNull.Value
                dtpControl.Enabled = False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Changes the state of the given CalnoRixCheckBox control based on the given status.
    ''' </summary>
    ''' <param name="cbxControl">The CalnoRixCheckBox control to change the state of.</param>
    ''' <param name="Status">The status to set the CalnoRixCheckBox control to. Can be Mandatory, Optional, Disable, Enable, Visible or Invisible.</param>
    ''' <remarks>
    ''' The following statuses are supported:
    ''' - Mandatory: The control will be set to a mandatory state and enabled.
    ''' - Optional: The control will be set to an optional state, with a white background color and enabled.
    ''' - Disable: The control will be set to a disabled state, with a white background color and disabled.
    ''' - Enable: The control will be set to an enabled state, with a transparent background color and enabled.
    ''' - Visible: The control will be set to a visible state, with a white background color and enabled.
    ''' - Invisible: The control will be set to an invisible state, with a white background color.
    ''' </remarks>
    Public Sub ChangeState(ByRef cbxControl As Base.CalnoRixCheckBox, ByVal Status As String)
        Try
            ' Only Visible and Invisible change Visible. Every other status leaves the box shown
            ' or hidden as it was.
            If Status = "Mandatory" Then
                'Make the control mandatory and do appropriate backcolor, lable, ...
                cbxControl.Mandatory = True
                cbxControl.Enabled = True
            ElseIf Status = "Optional" Then
                'Make the checkbox a non-mandatory checkbox
                cbxControl.Mandatory = False
                cbxControl.BackColor = Color.White
                cbxControl.Enabled = True
            ElseIf Status = "Disable" Then
                ' This option will be disable a checkbox control whether a required checkbox control or an optional checkbox control
                cbxControl.Mandatory = False
                ' Disable uses White here, not the LightGray used for text and combo boxes.
                cbxControl.BackColor = Color.White
                cbxControl.Enabled = False
            ElseIf Status = "Enable" Then
                ' This option will be enable a checkbox control whether a required checkbox control or an optional checkbox control
                cbxControl.Mandatory = False
                ' Enable clears Mandatory as well, so it cannot be used to re-enable a box while
                ' keeping it mandatory.
                cbxControl.BackColor = Color.Transparent
                cbxControl.Enabled = True
            ElseIf Status = "Visible" Then
                ' This option will be visible a checkbox control whether a required checkbox control or an optional checkbox control
                cbxControl.Mandatory = False
                cbxControl.BackColor = Color.White
                cbxControl.Visible = True
                cbxControl.Enabled = True
            ElseIf Status = "Invisible" Then
                ' This option will be invisible a checkbox control whether a required checkbox control or an optional checkbox control
                cbxControl.Mandatory = False
                cbxControl.BackColor = Color.White
                ' Invisible does not change Enabled, so a box hidden while disabled comes back
                ' disabled only through a status that re-enables it.
                cbxControl.Visible = False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Changes the state of a <see cref="CalnoRixMaskedTextBox"/> control based on the provided status.
    ''' </summary>
    ''' <param name="mtbControl">The <see cref="CalnoRixMaskedTextBox"/> control to change the state of.</param>
    ''' <param name="Status">The status to set the control to. Can be "Mandatory", "Optional", or "Disable".</param>
    Public Sub ChangeState(ByRef mtbControl As Base.CalnoRixMaskedTextBox, ByVal Status As String)
        Try
            ' No branch touches BackColor, so only Mandatory and Enabled change.
            If Status = "Mandatory" Then
                'Make the control mandatory and do appropriate backcolor, lable, ...
                mtbControl.Mandatory = True
                mtbControl.Enabled = True
            ElseIf Status = "Optional" Then
                'Make the control a non-mandatory control
                mtbControl.Mandatory = False
                mtbControl.Enabled = True
            ElseIf Status = "Disable" Then
                ' This option will be disable a control whether a required control or an optional control
                mtbControl.Mandatory = False
                mtbControl.Enabled = False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Changes the state of the DataGridView control.
    ''' </summary>
    ''' <param name="dgvControl">The DataGridView control to change the state of.</param>
    ''' <param name="Status">The state to change the DataGridView control to. Can be "Mandatory", "Optional" or "Disable".</param>
    Public Sub ChangeState(ByRef dgvControl As DataGridView, ByVal Status As String)
        Dim Index As Integer = 0
        Dim intColCount As Integer = 0
        Try
            ' The loops run from 1 to the count and index Index - 1, so a grid with no columns
            ' runs no iterations and only Enabled changes.
            intColCount = dgvControl.Columns.Count
            'Change the whole row along the columns
            If Status = "Mandatory" Then
                'Make the control mandatory and do appropriate backcolor,...
                For Index = 1 To intColCount
                    ' Column DefaultCellStyle only; cells carrying their own Style keep their
                    ' colour.
                    dgvControl.Columns(Index - 1).DefaultCellStyle.BackColor = Color.Yellow
                Next
                dgvControl.Enabled = True
            ElseIf Status = "Optional" Then
                For Index = 1 To intColCount
                    dgvControl.Columns(Index - 1).DefaultCellStyle.BackColor = Color.White
                Next
                dgvControl.Enabled = True
            ElseIf Status = "Disable" Then
                For Index = 1 To intColCount
                    dgvControl.Columns(Index - 1).DefaultCellStyle.BackColor = Color.White
                Next
                dgvControl.Enabled = False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Changes the state of a DataGridView control.
    ''' </summary>
    ''' <param name="dgvControl">The DataGridView control to change the state of.</param>
    ''' <param name="bolFirstRec">A boolean value indicating whether only the first displayed cell is changed.</param>
    ''' <param name="Status">A string indicating the new state of the DataGridView control.
    ''' Can be "Mandatory", "Optional" or "Disable".
    ''' </param>
    ''' <remarks>
    ''' The method changes the background color of the DataGridView control to indicate its state.
    ''' If the status is "Mandatory", the back color will be set to Yellow. If the status is "Optional",
    ''' the back color will be set to White. If the status is "Disable", the back color will be set to White
    ''' and the control will be disabled.
    ''' </remarks>
    Public Sub ChangeState(ByRef dgvControl As DataGridView, ByVal bolFirstRec As Boolean, ByVal Status As String)
        Dim Index As Integer = 0
        Dim intColCount As Integer = 0
        Try
            intColCount = dgvControl.Columns.Count
            ' With no rows this overload does nothing at all, not even Enabled, unlike the
            ' two-argument overload, which colours the columns of an empty grid.
            If dgvControl.Rows.Count > 0 Then
                'Change the whole row along the columns
                If Status = "Mandatory" Then
                    'Make the control mandatory and do appropriate backcolor,...
                    If bolFirstRec Then
                        ' FirstDisplayedCell is Nothing when no cell is on screen, for example
                        ' when the grid is scrolled or sized so no cell shows. Then only Enabled
                        ' changes.
                        If dgvControl.FirstDisplayedCell Is Nothing = False Then
                            ' A cell's own Style wins over the column DefaultCellStyle. Colour set
                            ' here stays after a later whole-grid call that only resets column
                            ' defaults.
                            dgvControl.FirstDisplayedCell.Style.BackColor = Color.Yellow
                        End If
                    Else
                        For Index = 1 To intColCount
                            dgvControl.Columns(Index - 1).DefaultCellStyle.BackColor = Color.Yellow
                        Next
                    End If
                    dgvControl.Enabled = True
                ElseIf Status = "Optional" Then
                    If bolFirstRec Then
                        If dgvControl.FirstDisplayedCell Is Nothing = False Then
                            dgvControl.FirstDisplayedCell.Style.BackColor = Color.White
                        End If
                    Else
                        For Index = 1 To intColCount
                            dgvControl.Columns(Index - 1).DefaultCellStyle.BackColor = Color.White
                        Next
                    End If
                    dgvControl.Enabled = True
                ElseIf Status = "Disable" Then
                    If bolFirstRec Then
                        If dgvControl.FirstDisplayedCell Is Nothing = False Then
                            dgvControl.FirstDisplayedCell.Style.BackColor = Color.White
                        End If
                    Else
                        For Index = 1 To intColCount
                            dgvControl.Columns(Index - 1).DefaultCellStyle.BackColor = Color.White
                        Next
                    End If
                    dgvControl.Enabled = False
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Changes the state of a DataGridView control, based on a given status.
    ''' </summary>
    ''' <param name="dgvControl">The DataGridView control to change the state of.</param>
    ''' <param name="bolSecondRec">Whether only a single cell or column is changed instead of all columns.</param>
    ''' <param name="Status">The state to change the DataGridView control to. Can be "Mandatory", "Enable" or "Disable".</param>
    Public Sub ChangeState01(ByRef dgvControl As DataGridView, ByVal bolSecondRec As Boolean, ByVal Status As String)
        Dim Index As Integer = 0
        Dim intColCount As Integer = 0
        Try
            intColCount = dgvControl.Columns.Count
            If dgvControl.Rows.Count > 0 Then
                'Change the whole row along the columns
                If Status = "Mandatory" Then
                    'Make the control mandatory and do appropriate backcolor,...
                    If bolSecondRec Then
                        If dgvControl.FirstDisplayedCell Is Nothing = False Then
                            dgvControl.FirstDisplayedCell.Style.BackColor = Color.Yellow
                        End If
                    Else
                        For Index = 1 To intColCount
                            dgvControl.Columns(Index - 1).DefaultCellStyle.BackColor = Color.Yellow
                        Next
                    End If
                    dgvControl.Enabled = True
                ElseIf Status = "Enable" Then
                    If bolSecondRec Then
                        ' The bolSecondRec branch for Enable and Disable colours the column at
                        ' index 1, the second column, so the grid needs at least two columns.
                        ' Mandatory with bolSecondRec colours the first displayed cell instead.
                        dgvControl.Columns(1).DefaultCellStyle.BackColor = Color.White
                    Else
                        For Index = 1 To intColCount
                            dgvControl.Columns(Index - 1).DefaultCellStyle.BackColor = Color.White
                        Next
                    End If
                    dgvControl.Enabled = True
                ElseIf Status = "Disable" Then
                    If bolSecondRec Then
                        dgvControl.Columns(1).DefaultCellStyle.BackColor = Color.White
                    Else
                        For Index = 1 To intColCount
                            dgvControl.Columns(Index - 1).DefaultCellStyle.BackColor = Color.White
                        Next
                    End If
                    dgvControl.Enabled = False
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Changes the state of a DataGridView control based on a given Status string.
    ''' </summary>
    ''' <param name="dgvControl">The DataGridView control to modify.</param>
    ''' <param name="bolFirstRec">A boolean indicating whether the first record or not.</param>
    ''' <param name="Status">The new status of the control. Can be "Mandatory", "Optional" or "Disable".</param>
    Public Sub ChangeState02(ByRef dgvControl As DataGridView, ByVal bolFirstRec As Boolean, ByVal Status As String)
        Dim Index As Integer = 0
        Dim intColCount As Integer = 0
        Try
            intColCount = dgvControl.Columns.Count
            If dgvControl.Rows.Count > 0 Then
                'Change the whole row along the columns
                If Status = "Mandatory" Then
                    'Make the control mandatory and do appropriate backcolor,...
                    If bolFirstRec Then
                        ' The guard tests FirstDisplayedCell, but the cell coloured is always row
                        ' 0 of the "CASCProductCode" column, whichever cell is displayed. A grid
                        ' without that column name throws.
                        If dgvControl.FirstDisplayedCell Is Nothing = False Then
                            dgvControl.Rows(0).Cells("CASCProductCode").Style.BackColor = Color.Yellow
                        End If
                    Else
                        For Index = 1 To intColCount
                            dgvControl.Columns(Index - 1).DefaultCellStyle.BackColor = Color.Yellow
                        Next
                        dgvControl.Rows(intColCount).DefaultCellStyle.BackColor = Color.Yellow
                    End If
                    dgvControl.Enabled = True
                ElseIf Status = "Optional" Then
                    If bolFirstRec Then
                        If dgvControl.FirstDisplayedCell Is Nothing = False Then
                            ' With bolFirstRec only the first displayed cell is reset, so the
                            ' style set on the named cell in Mandatory stays unless that cell is
                            ' the one displayed.
                            dgvControl.FirstDisplayedCell.Style.BackColor = Color.White
                        End If
                    Else
                        For Index = 1 To intColCount
                            dgvControl.Columns(Index - 1).DefaultCellStyle.BackColor = Color.White
                        Next
                    End If
                    dgvControl.Enabled = True
                ElseIf Status = "Disable" Then
                    If bolFirstRec Then
                        If dgvControl.FirstDisplayedCell Is Nothing = False Then
                            dgvControl.FirstDisplayedCell.Style.BackColor = Color.White
                        End If
                    Else
                        For Index = 1 To intColCount
                            dgvControl.Columns(Index - 1).DefaultCellStyle.BackColor = Color.White
                        Next
                    End If
                    dgvControl.Enabled = False
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Changes the state of a DataGridView based on the given parameters.
    ''' </summary>
    ''' <param name="dgvControl">The DataGridView to change state of.</param>
    ''' <param name="bolFirstRec">Boolean value indicating whether the first record should be changed.</param>
    ''' <param name="Status">String value indicating the status of the DataGridView, 
    ''' accepts values "Mandatory", "Optional" or "Disable".</param>
    Public Sub ChangeState03(ByRef dgvControl As DataGridView, ByVal bolFirstRec As Boolean, ByVal Status As String)
        Dim Index As Integer = 0
        Dim intColCount As Integer = 0
        Try
            intColCount = dgvControl.Columns.Count
            If dgvControl.Rows.Count > 0 Then
                'Change the whole row along the columns
                If Status = "Mandatory" Then
                    'Make the control mandatory and do appropriate backcolor,...
                    If bolFirstRec Then
                        ' All four named columns must exist in the grid, or the first missing name
                        ' throws and the cells after it stay uncoloured.
                        If dgvControl.FirstDisplayedCell Is Nothing = False Then
                            dgvControl.Rows(0).Cells("CASCCodeOne").Style.BackColor = Color.Yellow
                            dgvControl.Rows(0).Cells("CASCCodeTwo").Style.BackColor = Color.Yellow
                            dgvControl.Rows(0).Cells("CASCCodeThree").Style.BackColor = Color.Yellow
                            dgvControl.Rows(0).Cells("EndUseDescription1").Style.BackColor = Color.Yellow
                        End If
                    Else
                        For Index = 1 To intColCount
                            dgvControl.Columns(Index - 1).DefaultCellStyle.BackColor = Color.Yellow
                        Next
                        dgvControl.Rows(intColCount).DefaultCellStyle.BackColor = Color.Yellow
                    End If
                    dgvControl.Enabled = True
                ElseIf Status = "Optional" Then
                    If bolFirstRec Then
                        If dgvControl.FirstDisplayedCell Is Nothing = False Then
                            dgvControl.FirstDisplayedCell.Style.BackColor = Color.White
                        End If
                    Else
                        For Index = 1 To intColCount
                            dgvControl.Columns(Index - 1).DefaultCellStyle.BackColor = Color.White
                        Next
                    End If
                    dgvControl.Enabled = True
                ElseIf Status = "Disable" Then
                    If bolFirstRec Then
                        If dgvControl.FirstDisplayedCell Is Nothing = False Then
                            dgvControl.FirstDisplayedCell.Style.BackColor = Color.White
                        End If
                    Else
                        For Index = 1 To intColCount
                            dgvControl.Columns(Index - 1).DefaultCellStyle.BackColor = Color.White
                        Next
                    End If
                    dgvControl.Enabled = False
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Changes the state of a DataGridView based on the given parameters.
    ''' </summary>
    ''' <param name="dgvControl">The DataGridView control to change the state of.</param>
    ''' <param name="bolFirstRec">Boolean value indicating whether the first record should be highlighted.</param>
    ''' <param name="Status">String value indicating the state to change to. Can be "Mandatory", "Optional" or "Disable".</param>
    Public Sub ChangeState04(ByRef dgvControl As DataGridView, ByVal bolFirstRec As Boolean, ByVal Status As String)
        Dim Index As Integer = 0
        Dim intColCount As Integer = 0
        Try
            intColCount = dgvControl.Columns.Count
            If dgvControl.Rows.Count > 0 Then
                'Change the whole row along the columns
                If Status = "Mandatory" Then
                    'Make the control mandatory and do appropriate backcolor,...
                    If bolFirstRec Then
                        ' The "Reason" column must exist in the grid. Its row 0 cell is coloured
                        ' whichever cell is first displayed.
                        If dgvControl.FirstDisplayedCell Is Nothing = False Then
                            dgvControl.Rows(0).Cells("Reason").Style.BackColor = Color.Yellow
                        End If
                    Else
                        For Index = 1 To intColCount
                            dgvControl.Columns(Index - 1).DefaultCellStyle.BackColor = Color.Yellow
                        Next
                        dgvControl.Rows(intColCount).DefaultCellStyle.BackColor = Color.Yellow
                    End If
                    dgvControl.Enabled = True
                ElseIf Status = "Optional" Then
                    If bolFirstRec Then
                        If dgvControl.FirstDisplayedCell Is Nothing = False Then
                            dgvControl.FirstDisplayedCell.Style.BackColor = Color.White
                        End If
                    Else
                        For Index = 1 To intColCount
                            dgvControl.Columns(Index - 1).DefaultCellStyle.BackColor = Color.White
                        Next
                    End If
                    dgvControl.Enabled = True
                ElseIf Status = "Disable" Then
                    If bolFirstRec Then
                        If dgvControl.FirstDisplayedCell Is Nothing = False Then
                            dgvControl.FirstDisplayedCell.Style.BackColor = Color.White
                        End If
                    Else
                        For Index = 1 To intColCount
                            dgvControl.Columns(Index - 1).DefaultCellStyle.BackColor = Color.White
                        Next
                    End If
                    dgvControl.Enabled = False
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub ChangeState(ByRef pane As Base.PaneCaption, ByVal strStatus As String)
        Try
            ' Optional is treated the same as Enable. Visible and Invisible change only
            ' visibility, and any other status is ignored.
            Select Case strStatus
                Case "Visible"
                    pane.Visible = True
                Case "Invisible"
                    pane.Visible = False
                Case "Enable"
                    pane.Enabled = True
                Case "Disable"
                    pane.Enabled = False
                Case "Optional"
                    pane.Enabled = True
            End Select
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub ChangeLabel(ByRef lblControl As Label, ByVal strLabel As String)
        lblControl.Text = strLabel
    End Sub
    ''' <summary>
    ''' Changes the status of a given Pane caption and docks or undocks it.
    ''' </summary>
    ''' <param name="pane">The Pane caption to change.</param>
    ''' <param name="strStatus">The status to change it to. When it contains "Enable" and "Vehicle", the Invoice03A pane is enabled and filled; a status without "Enable" disables and undocks the pane.</param>
    Public Sub DockState(ByRef pane As Base.PaneCaption, ByVal strStatus As String)
        ' A Nothing status throws on Trim, and an empty or all-blank status changes nothing.
        Try
            If Len(strStatus.Trim) <> 0 Then
                ' String.Contains is ordinal, so the match is case-sensitive. Any non-empty status
                ' without "Enable" takes the else branch, "Disable" included.
                If strStatus.Contains("Enable") Then
                    ' A status with "Enable" but without "Vehicle", or a pane whose name lacks
                    ' "Invoice03A", leaves the pane exactly as it was.
                    If strStatus.Contains("Vehicle") Then
                        If pane.Name.Contains("Invoice03A") Then
                            pane.Enabled = True
                            pane.Dock = DockStyle.Fill
                        End If
                    End If
                Else
                    pane.Enabled = False
                    ' Dock is cleared first because a docked control's position is set by the
                    ' parent's layout. Only after undocking does the fixed Location take hold.
                    pane.Dock = DockStyle.None
                    pane.Location = New Point(850, 430)
                End If
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Handler for a Binding's Parse event, so o must be the Binding and its bound component a
    ''' CalnoRixNumericTextBox, or the casts throw. The control's Text is parsed, not e.Value, and
    ''' e.Value is replaced only when that text cannot be read as a Double.
    ''' </summary>
    Public Sub NumericFieldOnParse(ByVal o As Object, ByVal e As ConvertEventArgs)
        Dim binding As Binding
        Dim dbNumericTextBox As Base.CalnoRixNumericTextBox
        Dim doubleValue As Double
        Try
            binding = CType(o, Binding)
            dbNumericTextBox = CType(binding.BindableComponent, Base.CalnoRixNumericTextBox)
            Dim tx As String = dbNumericTextBox.Text

            ' Double.TryParse uses the current culture. An empty, blank or non-numeric text such
            ' as "abc" gives 0, while text such as "12.5" leaves e.Value as the binding already
            ' converted it.
            If Not Double.TryParse(tx, doubleValue) Then
                ' The zero is a boxed Integer, not a Double.
                e.Value = 0
            End If
            binding = Nothing
            dbNumericTextBox = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
End Module
