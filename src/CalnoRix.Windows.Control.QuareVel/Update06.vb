Imports QuareVel
Imports QuareVel.Business.Rules

''' <summary>
''' Summary panel of the permit wizard. Edited amounts go into the summary object it is given, and
''' the declaration flag goes into the header object.
''' </summary>
Public Class Update06

    Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' With this constructor, the header, items and summary must all be set through their
    ''' properties before use.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Only the references are stored. The item list must still be set through PermitItems before
    ''' Bind_Controls is called.
    ''' </summary>
    Public Sub New(ByRef objSummary As UC.Summary, ByRef objHeader As UC.Header)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        mobjSummary = objSummary
        mobjHeader = objHeader

    End Sub

    Private mobjItems As UC.Items
    Private mobjSummary As UC.Summary
    Private mobjHeader As UC.Header

    Public WriteOnly Property PermitHeader() As UC.Header
        Set(ByVal Value As UC.Header)
            mobjHeader = Value
        End Set
    End Property

    Public WriteOnly Property PermitItems() As UC.Items
        Set(ByVal Value As UC.Items)
            mobjItems = Value
        End Set
    End Property

    Public WriteOnly Property PermitSummary() As UC.Summary
        Set(ByVal Value As UC.Summary)
            mobjSummary = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' WithEvents means that assigning through the DeclarationField property hooks State_Change to
    ''' the new object, and assigning Nothing unhooks it.
    ''' </summary>
    Private WithEvents mobjDeclarationField As DeclarationField
    Private WithEvents mobjDeclarationFieldChanged As DeclarationFieldChanged
    Private mbolListLoaded As Boolean = False
    Private mbolMarkCompleteIndicator As Boolean = False
    Private mbolConfirmDeclaration As Boolean

    Public WriteOnly Property DeclarationField() As DeclarationField
        Set(ByVal Value As DeclarationField)
            mobjDeclarationField = Value
        End Set
    End Property

    Public WriteOnly Property DeclarationFieldChanged() As DeclarationFieldChanged
        Set(ByVal Value As DeclarationFieldChanged)
            mobjDeclarationFieldChanged = Value
        End Set
    End Property

    Public ReadOnly Property MarkCompleteIndicator() As Boolean
        Get
            Return mbolMarkCompleteIndicator
        End Get
    End Property

    Public Property ConfirmDeclaration() As Boolean
        Get
            ' Reads the checkbox directly, so it always reflects the current tick.
            Return cbxConfirmDeclaration.Checked
        End Get
        Set(ByVal Value As Boolean)
            mbolConfirmDeclaration = Value
            cbxConfirmDeclaration.Checked = Value
        End Set
    End Property

    Private Sub Update06_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' PermitItems and the summary must be set first. Otherwise the null reference is rethrown to
    ''' the caller.
    ''' </summary>
    Public Sub Bind_Controls()
        Try

            ' With no items, the stored summary totals are kept rather than overwritten with zero.
            ' The item count below is always refreshed.
            If mobjItems.Count <> 0 Then
                mobjSummary.TotalGoodsServicesTaxRefundAmount = mobjItems.TotalGSTRefundAmount()
                mobjSummary.TotalExciseDutyRefundAmount = mobjItems.TotalExciseDutyRefundAmount()
                mobjSummary.TotalCustomsDutyRefundAmount = mobjItems.TotalCustomsDutyRefundAmount()
                mobjSummary.TotalOtherTaxRefundAmount = mobjItems.TotalOtherTaxRefundAmount()
            End If

            mobjSummary.NumberOfItems = mobjItems.TotalItemCount()

            txtTotalNumberOfItems.Text = mobjSummary.NumberOfItems.ToString
            ' The "#" digits drop leading zeros and add no thousands separator. So 1234.5 shows as
            ' "1234.50" and zero shows as ".00", which is the text Check_SummaryTab looks for.
            txtTotalGSTRefundAmount.Text = Format(mobjSummary.TotalGoodsServicesTaxRefundAmount, "#############.00")
            txtTotalExerciseDutyRefundAmount.Text = Format(mobjSummary.TotalExciseDutyRefundAmount, "#############.00")
            txtTotalCustomDutyRefundAmount.Text = Format(mobjSummary.TotalCustomsDutyRefundAmount, "#############.00")
            txtTotalOtherTaxRefundAmount.Text = Format(mobjSummary.TotalOtherTaxRefundAmount, "#############.00")


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub txtTotalExerciseDutyRefundAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
                Handles txtTotalExerciseDutyRefundAmount.Validated
        Dim txtControl As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)
        Try

            ' An empty box becomes ".00" and stores 0 in the summary.
            If txtControl.Text.Trim.Length = 0 Then
                txtControl.Text = Format(0, "#############.00")
            Else
                ' Text that is not a number makes CDbl throw. The catch shows a message and the
                ' summary keeps its previous value.
                txtControl.Text = Format(CDbl(txtControl.Text), "#############.00")
            End If

            ' Without a summary the text is still reformatted, but nothing is stored.
            If Not mobjSummary Is Nothing Then
                ' The value is read back from the reformatted text, so the summary holds the
                ' two-decimal figure shown, e.g. "12.5" becomes "12.50" and stores 12.5.
                mobjSummary.TotalExciseDutyRefundAmount = CDbl(txtControl.Text)
            End If

        Catch ex As Exception
            MessageBox.Show("Total Exercise Duty Refund Amount: " & ex.Message & ". Error has been logged")
            ' The local log entry is written only for administrators. The error database entry
            ' below is written for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtTotalCustomDutyRefundAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
                Handles txtTotalCustomDutyRefundAmount.Validated

        Dim txtControl As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)
        Try

            If txtControl.Text.Trim.Length = 0 Then
                txtControl.Text = Format(0, "#############.00")
            Else
                txtControl.Text = Format(CDbl(txtControl.Text), "#############.00")
            End If

            If Not mobjSummary Is Nothing Then
                mobjSummary.TotalCustomsDutyRefundAmount = CDbl(txtControl.Text)
            End If

        Catch ex As Exception
            MessageBox.Show("Total Custom Duty Refund Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtTotalGSTRefundAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
                 Handles txtTotalGSTRefundAmount.Validated

        Dim txtControl As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)
        Try
            If Len(txtControl.Text.Trim) = 0 Then
                txtControl.Text = Format(0, "#############.00")
            Else
                txtControl.Text = Format(CDbl(txtControl.Text), "#############.00")
            End If

            If Not mobjSummary Is Nothing Then
                mobjSummary.TotalGoodsServicesTaxRefundAmount = CDbl(txtControl.Text)
            End If

        Catch ex As Exception
            MessageBox.Show("Total Custom Duty Refund Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtTotalOtherTaxRefundAmount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) _
                Handles txtTotalOtherTaxRefundAmount.Validated
        Dim txtControl As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)
        Try
            If txtControl.Text.Trim.Length = 0 Then
                txtControl.Text = Format(0, "#############.00")
            Else
                txtControl.Text = Format(CDbl(txtControl.Text), "#############.00")
            End If

            If Not mobjSummary Is Nothing Then
                mobjSummary.TotalOtherTaxRefundAmount = CDbl(txtControl.Text)
            End If

        Catch ex As Exception
            MessageBox.Show("Total Other Tax Refund Amount: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cbxConfirmDeclaration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxConfirmDeclaration.Click
        Dim objControl As CalnoRix.Windows.Control.Base.CalnoRixCheckBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixCheckBox)
        Try
            ' The header must be set through the constructor or PermitHeader. If it is not, the
            ' error is caught and reported here.
            mobjHeader.DeclarationIndicator = CBool(objControl.Checked)
            If Not mobjDeclarationField Is Nothing Then
                ' Tells the business rules whether saving is allowed, following the checkbox.
                mobjDeclarationField.ChangeStateSaveItem(CBool(objControl.Checked))
            End If
        Catch ex As Exception
            MessageBox.Show("Confirm Declaration: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cbxConfirmDeclaration_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxConfirmDeclaration.Validated
        Dim objControl As CalnoRix.Windows.Control.Base.CalnoRixCheckBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixCheckBox)
        Try
            ' Repeats the Click handler so the header and the save state match the box when focus
            ' leaves it.
            mobjHeader.DeclarationIndicator = CBool(objControl.Checked)
            If Not mobjDeclarationField Is Nothing Then
                mobjDeclarationField.ChangeStateSaveItem(CBool(objControl.Checked))
            End If
        Catch ex As Exception
            MessageBox.Show("Confirm Declaration: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cbxMarkCompleteIndicator_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbxMarkCompleteIndicator.Click
        Dim objControl As CalnoRix.Windows.Control.Base.CalnoRixCheckBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixCheckBox)
        Try
            ' The designer starts this box hidden, so the flag stays False unless the box is made
            ' visible.
            mbolMarkCompleteIndicator = objControl.Checked
        Catch ex As Exception
            MessageBox.Show("Mark Complete: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub cbxMarkCompleteIndicator_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxMarkCompleteIndicator.Validated
        Dim objControl As CalnoRix.Windows.Control.Base.CalnoRixCheckBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixCheckBox)
        Try
            mbolMarkCompleteIndicator = objControl.Checked
        Catch ex As Exception
            MessageBox.Show("Mark Complete: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    '--------------------------------------------------------------------------------
    ' - State  of the field has changed. Output from Business Class (Items).
    '--------------------------------------------------------------------------------
    Private Sub State_Change(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationField.StateChange
        Try
            Dim sData As String = sender
            Dim sFieldName As String = ""
            Dim sState As String = ""
            ' A blank or Nothing message leaves the name empty, so no case below matches and no
            ' control changes.
            If Len(Trim(sData)) > 0 Then
                ' The message has the form "Name=State". InStr gives the 1-based position of "=",
                ' so passing it to the 0-based Substring starts just after "=". For
                ' "TotalGSTRefundAmount=X", "=" is at 21, so the state is "X" and the name is the
                ' first 20 characters.
                sState = sData.Substring(InStr(1, sData, "="))
                ' A message without "=" makes InStr return 0, so this length is -1. Substring then
                ' throws and the catch block below shows the error.
                sFieldName = sData.Substring(0, InStr(1, sData, "=") - 1)
            End If

            ' Names are compared exactly as the business rules send them, including case. A name
            ' not listed here is ignored.
            Select Case sFieldName
                Case "NumberOfItems"
                    Field.ChangeState(txtTotalNumberOfItems, sState)
                    ' The item count is derived from the item list, so it is forced back to
                    ' disabled whatever state arrives.
                    txtTotalNumberOfItems.Enabled = False
                Case "TotalGoodsAndServicesRefundAmount"
                    Field.ChangeState(txtTotalGSTRefundAmount, sState)
                    ' Forced disabled after the state is applied, whatever state arrives.
                    txtTotalGSTRefundAmount.Enabled = False

                Case "TotalExerciseDutyRefundAmount"
                    Field.ChangeState(txtTotalExerciseDutyRefundAmount, sState)
                Case "TotalCustomDutyRefundAmount"
                    Field.ChangeState(txtTotalCustomDutyRefundAmount, sState)
                Case "TotalOtherTaxRefundAmount"
                    Field.ChangeState(txtTotalOtherTaxRefundAmount, sState)
                Case "TotalGSTRefundAmount"
                    Field.ChangeState(txtTotalGSTRefundAmount, sState)
            End Select

            sState = Nothing
            sFieldName = Nothing

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Update01-State_Change: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    '--------------------------------------------------------------------------------
    ' - Value  of the field has changed
    '   Data:   1 - Field Name
    '           2 - Value      
    '           3 - Field Name
    '           4 - Value
    ' Input:    TotalItemWeightKGM=300,NumberofItem=20
    ' Output:   Data  is split to its Name & value.
    '--------------------------------------------------------------------------------
    Private Sub Value_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles mobjDeclarationFieldChanged.ValueChanged
        Try
            Dim sData As String = sender
            Dim sFieldName As String = ""
            Dim sState As String = ""
            If Len(Trim(sData)) > 0 Then
                sState = sData.Substring(InStr(1, sData, "="))
                sFieldName = sData.Substring(0, InStr(1, sData, "=") - 1)
            End If

            sState = Nothing
            sFieldName = Nothing

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at Update06-Value_Changed: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) = True Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' True only when the GST, excise and customs boxes hold exactly ".00", the formatted zero. The
    ''' other-tax box is not checked, and an empty box counts as non-zero.
    ''' </summary>
    Public Function Check_SummaryTab() As Boolean
        Dim bolRet As Boolean = False
        If txtTotalGSTRefundAmount.Text = ".00" And txtTotalExerciseDutyRefundAmount.Text = ".00" And txtTotalCustomDutyRefundAmount.Text = ".00" Then
            bolRet = True
        Else
            bolRet = False
        End If

        Return bolRet

    End Function

    Public Sub Calculate_GSTRefundAmount()
        Dim dblGSTAmt As Double = 0
        Dim strGSTTotal As String

        ' With no item list or no items, the summary is left as it was. When items exist, the
        ' summary must be set.
        If Not mobjItems Is Nothing Then
            If mobjItems.Count > 0 Then
                Dim objItem As UC.Item

                ' Items are counted from 1, and the collection is indexed from 0 through Count -
                ' 1.
                For i As Integer = 1 To mobjItems.Count
                    objItem = CType(mobjItems.Item(i - 1), UC.Item)
                    dblGSTAmt = dblGSTAmt + objItem.GoodsServicesTaxRefundAmount
                Next

                ' Summing doubles can leave tiny fractions. Formatting and then converting back
                ' rounds to two decimals, e.g. 30.299999 becomes "30.30" and stores 30.3.
                strGSTTotal = Format(dblGSTAmt, "#############.00")
                mobjSummary.TotalGoodsServicesTaxRefundAmount = CDbl(strGSTTotal)
            End If
        End If


    End Sub

    Public Sub Calculate_ExerciseDutyRefundAmount()
        Dim dblGSTAmt As Double = 0
        Dim strGSTTotal As String

        If Not mobjItems Is Nothing Then
            If mobjItems.Count > 0 Then
                Dim objItem As UC.Item

                For i As Integer = 1 To mobjItems.Count
                    objItem = CType(mobjItems.Item(i - 1), UC.Item)
                    dblGSTAmt = dblGSTAmt + objItem.ExciseDutyRefundAmount
                Next

                strGSTTotal = Format(dblGSTAmt, "#############.00")
                mobjSummary.TotalExciseDutyRefundAmount = CDbl(strGSTTotal)
            End If
        End If


    End Sub

    Public Sub Calculate_CustomDutyRefundAmount()
        Dim dblGSTAmt As Double = 0
        Dim strGSTTotal As String

        If Not mobjItems Is Nothing Then
            If mobjItems.Count > 0 Then
                Dim objItem As UC.Item

                For i As Integer = 1 To mobjItems.Count
                    objItem = CType(mobjItems.Item(i - 1), UC.Item)
                    dblGSTAmt = dblGSTAmt + objItem.CustomsDutyRefundAmount
                Next

                strGSTTotal = Format(dblGSTAmt, "#############.00")
                mobjSummary.TotalCustomsDutyRefundAmount = CDbl(strGSTTotal)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Adds up OtherTaxRefundAmount over every item and stores the two-decimal total. With no
    ''' items, the stored total is unchanged.
    ''' </summary>
    Public Sub Calculate_OtherTaxRefundAmount()
        Dim dblGSTAmt As Double = 0
        Dim strGSTTotal As String

        If Not mobjItems Is Nothing Then
            If mobjItems.Count > 0 Then
                Dim objItem As UC.Item

                For i As Integer = 1 To mobjItems.Count
                    objItem = CType(mobjItems.Item(i - 1), UC.Item)
                    dblGSTAmt = dblGSTAmt + objItem.OtherTaxRefundAmount
                Next

                strGSTTotal = Format(dblGSTAmt, "#############.00")
                mobjSummary.TotalOtherTaxRefundAmount = CDbl(strGSTTotal)
            End If
        End If


    End Sub

End Class
