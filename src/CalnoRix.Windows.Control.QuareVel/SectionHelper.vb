Imports CalnoRix.Utilities

''' <summary>
''' Steps the sections written for this library share: filling a list from the data the form hands
''' in, binding a box to the current permit object once, the current exchange rate of a currency,
''' and the usual way of reporting an error (message, local log for administrators, error database).
''' </summary>
Friend Module SectionHelper

    ''' <summary>
    ''' Fills a list with the columns named in astrDataString; the table is set only when one was
    ''' given, so a list that loads itself on DropDown keeps its own source.
    ''' </summary>
    Friend Sub Load_List(ByVal cmbList As Base.CalnoRixComboBox, ByVal astrDataString As String(), ByVal tblData As DataTable)
        cmbList.SelectedIndex = -1
        cmbList.Items.Clear()
        cmbList.LoadingType = Base.CalnoRixComboBox.CaricamentoCombo.DataTable
        cmbList.SourceDataString = astrDataString
        If tblData IsNot Nothing Then cmbList.SourceDataTable = tblData
    End Sub

    ''' <summary>
    ''' Binds the Text of a box to a member of the binding source's current object. A box is bound
    ''' only once; a numeric format also turns an empty or unreadable entry into 0. A box whose
    ''' value is computed in code passes bolOnChange, as setting Text raises no validation.
    ''' </summary>
    Friend Sub Bind_Text(ByVal ctlBox As System.Windows.Forms.Control, ByVal bsSource As BindingSource, ByVal strMember As String, Optional ByVal strFormat As String = "", Optional ByVal bolOnChange As Boolean = False)
        If ctlBox.DataBindings.Count <> 0 Then Exit Sub
        Dim bndText As New Binding("Text", bsSource, strMember, True, If(bolOnChange, DataSourceUpdateMode.OnPropertyChanged, DataSourceUpdateMode.OnValidation))
        If Len(strFormat) <> 0 Then
            bndText.FormatString = strFormat
            If TypeOf ctlBox Is Base.CalnoRixNumericTextBox Then AddHandler bndText.Parse, AddressOf Field.NumericFieldOnParse
        End If
        ctlBox.DataBindings.Add(bndText)
    End Sub

    ''' <summary>
    ''' Binds the Checked state of a box to a Boolean member, once.
    ''' </summary>
    Friend Sub Bind_Checked(ByVal cbxBox As CheckBox, ByVal bsSource As BindingSource, ByVal strMember As String)
        If cbxBox.DataBindings.Count = 0 Then cbxBox.DataBindings.Add(New Binding("Checked", bsSource, strMember, True, DataSourceUpdateMode.OnPropertyChanged))
    End Sub

    ''' <summary>
    ''' Splits the "Field=State" text that DeclarationField raises: returns the field and sets
    ''' strState. A text without "=" gives an empty field.
    ''' </summary>
    Friend Function Split_State(ByVal objSender As Object, ByRef strState As String) As String
        Dim strMessage As String = CStr(objSender)
        Dim intPosition As Integer = InStr(strMessage, "=")
        strState = Mid(strMessage, intPosition + 1)
        If intPosition = 0 Then Return ""
        Return Left(strMessage, intPosition - 1)
    End Function

    ''' <summary>
    ''' Today's exchange rate of a currency from the current rate table, as the invoice sections
    ''' read it; a blank code gives 0.
    ''' </summary>
    Friend Function Exchange_Rate(ByVal strCurrencyCode As String) As String
        If Len(Trim(strCurrencyCode)) = 0 Then Return Format(0, "####.000000")
        Dim objCurrencyExchangeRate As TradEConnectShared.Interfaces.ICurrencyExchangeRate = New TradEConnectDC.CurrencyExchangeRateDC
        Return (New CalnoRixData).GetValue(strCurrencyCode, 3, 6, "", objCurrencyExchangeRate.LoadCurrentProxy, "String")
    End Function

    Friend Sub Report_Error(ByVal strWhere As String, ByVal ex As Exception)
        MessageBox.Show(strWhere & ": " & ex.Message & ". Error has been logged")
        If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then CalnoRixExceptionEvent.LogNoPrompt(ex)
        TradEConnectDC.ErrorDatabase.LogException(ex)
    End Sub

    ''' <summary>
    ''' The reminder a section shows when data is entered before a row was added to its grid.
    ''' </summary>
    Friend Sub Remind_Add(ByVal strWhat As String, ByVal strField As String)
        MessageBox.Show("Please click 'Add New " & strWhat & "' icon found in the " & strWhat & " grid before entering data.", "Reminder Before Entering Data : " & strField, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Names a control of a hand-laid section and puts it at its place and size, next in tab order.
    ''' </summary>
    Friend Function Place(Of T As System.Windows.Forms.Control)(ByVal ctlParent As System.Windows.Forms.Control, ByVal strName As String, ByVal ctlControl As T, ByVal intLeft As Integer, ByVal intTop As Integer, ByVal intWidth As Integer, ByVal intHeight As Integer) As T
        ctlControl.Name = strName
        ctlControl.SetBounds(intLeft, intTop, intWidth, intHeight)
        ctlControl.TabIndex = ctlParent.Controls.Count
        ctlParent.Controls.Add(ctlControl)
        Return ctlControl
    End Function

    ''' <summary>
    ''' Puts the navigators' items at their right end, clear of the caption label they lie under:
    ''' Mono lays a tool strip out left to right whatever its RightToLeft.
    ''' </summary>
    Friend Sub Align_Right(ByVal ParamArray atsNavigators() As ToolStrip)
        For Each tsNavigator As ToolStrip In atsNavigators
            For Each tsiItem As ToolStripItem In tsNavigator.Items
                tsiItem.Alignment = ToolStripItemAlignment.Right
            Next
        Next
    End Sub

    Friend Sub Add_Label(ByVal ctlParent As System.Windows.Forms.Control, ByVal strText As String, ByVal intLeft As Integer, ByVal intTop As Integer)
        ctlParent.Controls.Add(New Label With {.Text = strText, .AutoSize = True, .BackColor = Color.Transparent, .Location = New Point(intLeft, intTop)})
    End Sub

End Module
