' Edits one currency exchange rate, captioned as the old rate, in a dialog. The constructor keeps
' the object, Load binds it to the panel, and OK checks the code and writes the object back with
' its dates as they stand. The constructor enables the currency code box only when the object has
' no code yet, and that choice later decides Save or Update. BrokenRule events from the object
' toggle the OK button.
Imports CalnoRix.Utilities, TradEConnectDC

Public Class frmOldCurrencyExchangeRate
    Inherits CalnoRix.Windows.Control.Base.frmEditBase

    Private WithEvents mobjCurrencyExchangeRate As TradEConnectUC.CurrencyExchangeRate
    ''' <summary>
    ''' Checked before closing, and only the Save path resets it to False.
    ''' </summary>
    Private mblnErrors As Boolean = False

    Public Sub New(ByRef objCurrencyExchangeRate As TradEConnectUC.CurrencyExchangeRate)

        MyBase.New()
        InitializeComponent()

        mobjCurrencyExchangeRate = objCurrencyExchangeRate

        ' An object that is invalid on arrival starts with OK disabled.
        If mobjCurrencyExchangeRate.IsValid = False Then
            btnOK.Enabled = False
        End If

        ' A non-zero Length reads as True, which locks the box for a record that already has a
        ' code.
        If mobjCurrencyExchangeRate.CurrencyCode.Length Then
            Me.pnlCurrencyExchangeRate.txtCurrencyCode.Enabled = False
        Else
            Me.pnlCurrencyExchangeRate.txtCurrencyCode.Enabled = True
        End If

    End Sub

    Private Sub frmCASCProductCode_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            pnlCurrencyExchangeRate.PaneCaption1.Caption = "Old Exchange Rate"
            pnlCurrencyExchangeRate.CurrencyExchangeRate = mobjCurrencyExchangeRate
            ' Binding runs after the object is handed to the panel. Errors are shown and logged,
            ' and for administrators also logged without a prompt.
            Me.pnlCurrencyExchangeRate.Bind_Controls()

        Catch excError As Exception
            MessageBox.Show("TradEConnect Error: " & excError.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excError)
            End If
            ErrorDatabase.LogException(excError)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If Required_Mandatory() Then
                MessageBox.Show("Please fill-in required field(s)", "Save - Currency Exchange Rate", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

            ' Save versus Update is chosen by whether the currency code box is enabled.
            If Me.pnlCurrencyExchangeRate.txtCurrencyCode.Enabled Then
                ' Only a changed new record is saved, but the form still closes when nothing was
                ' saved.
                If mobjCurrencyExchangeRate.IsDirty Then
                    mblnErrors = False
                    mobjCurrencyExchangeRate.CurrencyCode = Me.pnlCurrencyExchangeRate.txtCurrencyCode.Text
                    mobjCurrencyExchangeRate.CountryCode = Me.pnlCurrencyExchangeRate.txtCountryCode.Text
                    mobjCurrencyExchangeRate.Save()
                End If

                If mblnErrors = False Then Me.Close()
            Else
                mobjCurrencyExchangeRate.CurrencyCode = Me.pnlCurrencyExchangeRate.txtCurrencyCode.Text
                mobjCurrencyExchangeRate.CountryCode = Me.pnlCurrencyExchangeRate.txtCountryCode.Text
                ' Update always runs here, after the codes from the boxes are copied in.
                mobjCurrencyExchangeRate.Update()

                If mblnErrors = False Then Me.Close()
            End If

        Catch excError As Exception
            MessageBox.Show("TradEConnect Error: " & excError.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(excError)
            End If
            ErrorDatabase.LogException(excError)
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub mobjCurrencyExchangeRate_BrokenRule(ByVal IsBroken As Boolean) Handles mobjCurrencyExchangeRate.BrokenRule
        ' OK follows the object's validation state as the user edits.
        If IsBroken Then
            btnOK.Enabled = False
        Else
            btnOK.Enabled = True
        End If
    End Sub

    Private Function Required_Mandatory() As Boolean
        ' Description: Fields that cannot be null.
        Required_Mandatory = False
        ' Because of Trim, a code made only of whitespace counts as empty.
        If Len(mobjCurrencyExchangeRate.CurrencyCode.Trim) = 0 Then Required_Mandatory = True
    End Function
End Class
