''' <summary>
''' Panel that edits one CurrencyExchangeRate. Each field writes back to the record in its Validated
''' handler, so the record changes one field at a time as focus leaves each control, not in one save
''' step.
''' </summary>
Public Class pnlCurrencyExchangeRate
#Region "Local Variable"

    Private WithEvents mobjCurrencyExchangeRate As TradEConnectUC.CurrencyExchangeRate

#End Region

#Region "Constructor"

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The panel keeps a reference to the caller's object, so every edit made here is visible to
    ''' the caller straight away.
    ''' </summary>
    Public Sub New(ByRef objCurrencyExchangeRate As TradEconnectUC.CurrencyExchangeRate)
        InitializeComponent()

        Me.mobjCurrencyExchangeRate = objCurrencyExchangeRate
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Setting this does not refresh the controls; call Bind_Controls afterwards to show the new
    ''' record.
    ''' </summary>
    Public Property CurrencyExchangeRate() As TradEConnectUC.CurrencyExchangeRate
        Get
            Return mobjCurrencyExchangeRate
        End Get
        Set(ByVal value As TradEConnectUC.CurrencyExchangeRate)
            mobjCurrencyExchangeRate = value
        End Set
    End Property

#End Region

#Region "Event"

    Private Sub CurrencyExchangeRate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

#End Region

#Region "Method"

    ''' <summary>
    ''' Fills every control from the record. With no record assigned, the first field read throws
    ''' and the exception is passed on to the caller.
    ''' </summary>
    Public Sub Bind_Controls()
        Try
            With mobjCurrencyExchangeRate

                Me.txtCurrencyCode.Text = .CurrencyCode
                Me.txtCountryCode.Text = .CountryCode
                Me.txtDescription.Text = .CurrencyDescription
                Me.txtExchangeRate.Text = .CurrencyExchangeRate.ToString
                Me.txtUnitRate.Text = .UnitRate.ToString
                Me.txtRemarks1.Text = .Remarks1
                Me.txtRemarks2.Text = .Remarks2
                Me.txtRemarks3.Text = .Remarks3
                Me.txtRemarks4.Text = .Remarks4
                Me.txtRemarks5.Text = .Remarks5

                ' CalnoRixConstant.MinDate marks an empty date. For such a date the picker is set
                ' to its own MinDate, so no date from the designer or an earlier record is kept.
                If .IssueDate = CalnoRix.Utilities.CalnoRixConstant.MinDate() Then
                    Me.dtpIssueDate.Value = Me.dtpIssueDate.MinDate
                Else
                    Me.dtpIssueDate.Value = .IssueDate
                End If

                If .StartDate = CalnoRix.Utilities.CalnoRixConstant.MinDate() Then
                    Me.dtpStartDate.Value = Me.dtpStartDate.MinDate
                Else
                    Me.dtpStartDate.Value = .StartDate
                End If

                If .EndDate = CalnoRix.Utilities.CalnoRixConstant.MinDate() Then
                    Me.dtpEndDate.Value = Me.dtpEndDate.MinDate
                Else
                    Me.dtpEndDate.Value = .EndDate
                End If


            End With

            ' Currency code becomes required only here, after the fields are filled. Until
            ' Bind_Controls runs it stays optional, as set in the designer.
            Me.txtCurrencyCode.Mandatory = True
            ' Places the caret at the start of the currency code with nothing selected.
            Me.txtCurrencyCode.Select(0, 0)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub txtCurrencyCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCurrencyCode.Validated
        Dim objTextBox As CalnoRix.Windows.Control.Base.CalnoRixTextBox = sender
        Try
            ' Trimmed before storing, so the record never keeps leading or trailing spaces even
            ' though the box may still show them.
            mobjCurrencyExchangeRate.CurrencyCode = Trim(objTextBox.Text)
        Catch ex As Exception
            MessageBox.Show("Currency Code: " & ex.Message & ". Error has been logged", "Currency Exchange Rate")
            ' Only administrators get the local log entry. The database log below is written for
            ' every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtCountryCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCountryCode.Validated
        Dim objTextBox As CalnoRix.Windows.Control.Base.CalnoRixTextBox = sender
        Try
            mobjCurrencyExchangeRate.CountryCode = Trim(objTextBox.Text)
        Catch ex As Exception
            MessageBox.Show("Country Code: " & ex.Message & ". Error has been logged", "Currency Exchange Rate")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtExchangeRate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtExchangeRate.Validated
        Dim objTextBox As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = sender
        Try
            ' CDec throws on empty or non-numeric text and reads the text using the current
            ' culture. On failure the record keeps its previous rate.
            mobjCurrencyExchangeRate.CurrencyExchangeRate = CDec(objTextBox.Text)
        Catch ex As Exception
            MessageBox.Show("Currency Exchange Rate: " & ex.Message & ". Error has been logged", "Currency Exchange Rate")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtDescription_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.Validated
        Dim objTextBox As CalnoRix.Windows.Control.Base.CalnoRixTextBox = sender
        Try
            mobjCurrencyExchangeRate.CurrencyDescription = Trim(objTextBox.Text)
        Catch ex As Exception
            MessageBox.Show("Currency Description: " & ex.Message & ". Error has been logged", "Currency Exchange Rate")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtUnitRate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUnitRate.Validated
        Dim objTextBox As CalnoRix.Windows.Control.Base.CalnoRixNumericTextBox = sender
        Try
            ' The trimmed text is assigned as a string, so any conversion to the type of UnitRate
            ' happens on assignment. A conversion failure is caught below and the record keeps its
            ' previous value.
            mobjCurrencyExchangeRate.UnitRate = Trim(objTextBox.Text)
        Catch ex As Exception
            MessageBox.Show("Unit Rate: " & ex.Message & ". Error has been logged", "Unit Rate")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtRemarks1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRemarks1.Validated
        Dim objTextBox As CalnoRix.Windows.Control.Base.CalnoRixTextBox = sender
        Try
            mobjCurrencyExchangeRate.Remarks1 = Trim(objTextBox.Text)
        Catch ex As Exception
            MessageBox.Show("Remarks 1 : " & ex.Message & ". Error has been logged", "Currency Exchange Rate")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtRemarks2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRemarks2.Validated
        Dim objTextBox As CalnoRix.Windows.Control.Base.CalnoRixTextBox = sender
        Try
            mobjCurrencyExchangeRate.Remarks2 = Trim(objTextBox.Text)
        Catch ex As Exception
            MessageBox.Show("Remarks 2 : " & ex.Message & ". Error has been logged", "Currency Exchange Rate")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtRemarks3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRemarks3.Validated
        Dim objTextBox As CalnoRix.Windows.Control.Base.CalnoRixTextBox = sender
        Try
            mobjCurrencyExchangeRate.Remarks3 = Trim(objTextBox.Text)
        Catch ex As Exception
            MessageBox.Show("Remarks 3 : " & ex.Message & ". Error has been logged", "Currency Exchange Rate")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtRemarks4_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRemarks4.Validated
        Dim objTextBox As CalnoRix.Windows.Control.Base.CalnoRixTextBox = sender
        Try
            mobjCurrencyExchangeRate.Remarks4 = Trim(objTextBox.Text)
        Catch ex As Exception
            MessageBox.Show("Remarks 4 : " & ex.Message & ". Error has been logged", "Currency Exchange Rate")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtRemarks5_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRemarks5.Validated
        Dim objTextBox As CalnoRix.Windows.Control.Base.CalnoRixTextBox = sender
        Try
            mobjCurrencyExchangeRate.Remarks5 = Trim(objTextBox.Text)
        Catch ex As Exception
            MessageBox.Show("Remarks 5 : " & ex.Message & ". Error has been logged", "Currency Exchange Rate")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub dtpEndDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpEndDate.Validated
        Dim objDate As CalnoRix.Windows.Control.Base.CalnoRixDateTimePicker = sender
        Try
            ' Empty picker text is stored as the picker's MinDate. Bind_Controls treats a date as
            ' empty only when it equals CalnoRixConstant.MinDate, so the two values must match for
            ' an empty date to load back as empty.
            If Len(objDate.Text.Trim()) = 0 Then
                mobjCurrencyExchangeRate.EndDate = objDate.MinDate
            Else
                mobjCurrencyExchangeRate.EndDate = objDate.Value
            End If
        Catch ex As Exception
            MessageBox.Show("EndDate : " & ex.Message & ". Error has been logged", "Currency Exchange Rate")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub dtpIssueDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpIssueDate.Validated
        Dim objDate As CalnoRix.Windows.Control.Base.CalnoRixDateTimePicker = sender
        Try
            ' Same empty-date rule as the end date. The stored MinDate must equal
            ' CalnoRixConstant.MinDate for Bind_Controls to skip it on the next load.
            If Len(objDate.Text.Trim()) = 0 Then
                mobjCurrencyExchangeRate.IssueDate = objDate.MinDate
            Else
                mobjCurrencyExchangeRate.IssueDate = objDate.Value
            End If
        Catch ex As Exception
            MessageBox.Show("IssueDate : " & ex.Message & ". Error has been logged", "Currency Exchange Rate")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub dtpStartDate_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpStartDate.Validated
        Dim objDate As CalnoRix.Windows.Control.Base.CalnoRixDateTimePicker = sender
        Try
            ' Same empty-date rule as the end date. The stored MinDate must equal
            ' CalnoRixConstant.MinDate for Bind_Controls to skip it on the next load.
            If Len(objDate.Text.Trim()) = 0 Then
                mobjCurrencyExchangeRate.StartDate = objDate.MinDate
            Else
                mobjCurrencyExchangeRate.StartDate = objDate.Value
            End If
        Catch ex As Exception
            MessageBox.Show("StartDate : " & ex.Message & ". Error has been logged", "Currency Exchange Rate")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        End Try
    End Sub

#End Region

End Class
