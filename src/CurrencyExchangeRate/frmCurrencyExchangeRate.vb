' Edits one currency exchange rate in a dialog. The constructor keeps the object, Load binds it to
' the panel, and OK checks the code, widens the dates to whole days and writes the object back.
' The constructor enables the currency code box only when the object has no code yet, and that
' choice later picks Save or Update. The object's BrokenRule event switches the OK button on and
' off while the user edits.
Imports CalnoRix.Utilities, TradEConnectDC

Public Class frmCurrencyExchangeRate
    Inherits CalnoRix.Windows.Control.Base.frmEditBase

    ''' <summary>
    ''' WithEvents lets BrokenRule reach the handler that toggles OK.
    ''' </summary>
    Private WithEvents mobjCurrencyExchangeRate As TradEConnectUC.CurrencyExchangeRate
    Private mblnErrors As Boolean = False

    Public Sub New(ByRef objCurrencyExchangeRate As TradEConnectUC.CurrencyExchangeRate)

        MyBase.New()
        InitializeComponent()

        mobjCurrencyExchangeRate = objCurrencyExchangeRate

        If mobjCurrencyExchangeRate.IsValid = False Then
            btnOK.Enabled = False
        End If

        ' Length acts as a Boolean here. A non-zero length locks the box for a record that already
        ' has a code, and an empty code leaves it open for a new one.
        If mobjCurrencyExchangeRate.CurrencyCode.Length Then
            Me.pnlCurrencyExchangeRate.txtCurrencyCode.Enabled = False
        Else
            Me.pnlCurrencyExchangeRate.txtCurrencyCode.Enabled = True
        End If

    End Sub

    Private Sub frmCASCProductCode_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            pnlCurrencyExchangeRate.PaneCaption1.Caption = "Current Exchange Rate"
            pnlCurrencyExchangeRate.CurrencyExchangeRate = mobjCurrencyExchangeRate
            ' The object is set before binding so the controls bind to it. Failures are shown and
            ' logged, with an extra no-prompt log for administrators.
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

            If Not IsNothing(mobjCurrencyExchangeRate) Then
                With mobjCurrencyExchangeRate
                    ' Issue and start dates move to one second past midnight, and the end date to
                    ' 23:59:59. An end date at 09:30 therefore covers the rest of that day.
                    .IssueDate = New Date(.IssueDate.Year, .IssueDate.Month, .IssueDate.Day, 0, 0, 1)
                    .StartDate = New Date(.StartDate.Year, .StartDate.Month, .StartDate.Day, 0, 0, 1)
                    .EndDate = New Date(.EndDate.Year, .EndDate.Month, .EndDate.Day, 23, 59, 59)
                End With
            End If


            If Me.pnlCurrencyExchangeRate.txtCurrencyCode.Enabled Then
                ' For a new record, the object is saved only if it changed, yet the form closes
                ' either way.
                If mobjCurrencyExchangeRate.IsDirty Then
                    mblnErrors = False
                    mobjCurrencyExchangeRate.CurrencyCode = Me.pnlCurrencyExchangeRate.txtCurrencyCode.Text
                    mobjCurrencyExchangeRate.CountryCode = Me.pnlCurrencyExchangeRate.txtCountryCode.Text
                    mobjCurrencyExchangeRate.Save()
                End If

                If mblnErrors = False Then Me.Close()
            Else
                ' For an existing record, Update runs whether or not anything changed.
                mobjCurrencyExchangeRate.CurrencyCode = Me.pnlCurrencyExchangeRate.txtCurrencyCode.Text
                mobjCurrencyExchangeRate.CountryCode = Me.pnlCurrencyExchangeRate.txtCountryCode.Text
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
            ' Restores the default cursor on success or failure.
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub mobjCurrencyExchangeRate_BrokenRule(ByVal IsBroken As Boolean) Handles mobjCurrencyExchangeRate.BrokenRule
        If IsBroken Then
            btnOK.Enabled = False
        Else
            btnOK.Enabled = True
        End If
    End Sub

    Private Function Required_Mandatory() As Boolean
        ' Description: Fields that cannot be null.
        Required_Mandatory = False
        ' Checks the object's code, not the text box, and a code of only spaces counts as empty.
        If Len(mobjCurrencyExchangeRate.CurrencyCode.Trim) = 0 Then Required_Mandatory = True
    End Function
End Class
