''' <summary>
''' A configuration panel with two buttons, each opening a settings dialog modally. Failures are
''' reported to the user and logged. The wait cursor is reset whatever the outcome.
''' </summary>
Public Class pnlOthers
    Inherits CalnoRix.Windows.Control.Base.PaneControlBase
    ''' <summary>
    ''' Holds the dialog only while it is open; it is cleared to Nothing afterwards, so each click
    ''' builds a fresh form.
    ''' </summary>
    Private mfrmSequenceNumber As SequenceNumber.frmSequenceNumber
    Private mfrmRecipientMailbox As RecipientMailbox.frmRecipientMailbox
    Private strMessageTrace As String
    Private Sub btnSequenceNumbers_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSequenceNumbers.Click
        Try
            Cursor = Cursors.WaitCursor
            mfrmSequenceNumber = New SequenceNumber.frmSequenceNumber
            ' ShowDialog blocks until the user dismisses the dialog, so the Close and clearing
            ' steps run only after it ends.
            mfrmSequenceNumber.ShowDialog()
            mfrmSequenceNumber.Close()
            mfrmSequenceNumber = Nothing
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
            ' Administrators also get a LogNoPrompt entry; every user's error still reaches the
            ' error database two lines below.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                'Note: The Log method is used by administrators so that they are not prompted 
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            ' Runs even if the dialog or the logging throws, so the wait cursor never sticks.
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub btnRecipientMailboxes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRecipientMailboxes.Click
        Try
            Cursor = Cursors.WaitCursor
            ' Same create, show, close and clear sequence as the sequence-number handler.
            mfrmRecipientMailbox = New RecipientMailbox.frmRecipientMailbox
            mfrmRecipientMailbox.ShowDialog()
            mfrmRecipientMailbox.Close()
            mfrmRecipientMailbox = Nothing
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                'Note: The Log method is used by administrators so that they are not prompted
                CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If
            TradEConnectDC.ErrorDatabase.LogException(ex)
        Finally
            Cursor = Cursors.Default
        End Try

    End Sub
    Public WriteOnly Property MessageTrace() As String
        Set(ByVal value As String)
            strMessageTrace = value
        End Set
    End Property

End Class
