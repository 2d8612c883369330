''' <summary>
''' Form for a list of CASC product codes. The constructor only builds the designer controls. The
''' Load, text-changed and validation handlers each wrap their work in the same error path, which
''' shows a message box and logs the exception. When the product-code combo box is validated, the
''' form fetches the current currency exchange rates from the data layer. The unit-price validation
''' method clears entries that evaluate to zero. OK and Cancel both just close the form.
''' </summary>
Public Class frmCASCProductCodeList

    Public Sub New(ByVal strInvoiceNumber As String, ByRef strTotalAmount As String)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private mobjCASCProductLinkHS As TradEConnectShared.Interfaces.ICASCProductLinkHS
    Private mdsCASCProductLinkHS As DataSet
    Private mtblCASCProductLinkHS As DataTable
    Private mastrCASCProductLinkHS() As String

    Private Sub frmCASCProductCodeList_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try


        Catch ex As Exception
            ' The user always sees the message. Only a Windows user in the Administrator role also
            ' gets the local exception log entry. Every exception is written to the error
            ' database.
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub


    Private Sub Bind_Controls()

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Me.Close()

    End Sub
    Private Sub txtTotal_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim objCustomerControl As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        objCustomerControl = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)
        Dim objMessage As CalnoRixMessages
        objMessage = New CalnoRixMessages

        Try


        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
        objMessage = Nothing

    End Sub

    Private Sub txtUnitPrice_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim objCustomerControl As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox
        ' The cast sits outside the Try, so a sender that is not a CalnoRixNumericTextBox throws
        ' uncaught.
        objCustomerControl = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox)

        Try
            ' Val reads the leading number and gives 0 for text that does not start with one. So
            ' "abc" and "0.00" are cleared, while "12abc" (value 12) is kept. Because And does not
            ' short-circuit, Val is also evaluated on empty text.
            If objCustomerControl.Text <> "" And Val(objCustomerControl.Text) = 0 Then
                objCustomerControl.Text = ""
                Exit Sub
            End If


        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub

    Private Sub cmbCASCProductCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCASCProductCode.Validated
        ' The cast is done before the Try, so a sender of another type throws outside the
        ' handler's error path.
        Dim objCustomerControl As CalnoRix.Windows.Control.Base.CalnoRixComboBox = CType(sender, CalnoRix.Windows.Control.Base.CalnoRixComboBox)


        Try
            Dim objCalnoRixData As New CalnoRix.Utilities.CalnoRixData
            Dim objCurrencyExchangeRate As TradEConnectShared.Interfaces.ICurrencyExchangeRate = New TradEConnectDC.CurrencyExchangeRateDC

            ' LoadCurrentProxy fetches the current exchange rates through the interface. A failure
            ' in the data layer is handled by the Catch below.
            Dim dsCurrencyExchangeRate As DataSet = objCurrencyExchangeRate.LoadCurrentProxy
            objCurrencyExchangeRate = Nothing

        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try

    End Sub


End Class
