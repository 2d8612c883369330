' Asks the user how many copies of an item to make and returns that count through
' ItemDuplicateCount. The caller sets the item number, HS code, maximum and current item counts
' before showing the form. Load copies these into text boxes and shows the remaining room as
' maximum minus current. Three handlers on the duplicate-count box (Enter key, text change,
' validation) share one check: blank or zero clears the box, and a value above the remaining room
' is warned about and cleared. OK re-checks for empty or zero and stores the entered count back
' into the field.
Imports CalnoRix.Windows.Control.Base
Imports CalnoRix.Utilities
Imports TradEConnectDC
Imports CalnoRix.Windows.Control.QuareVel.QuareVelCommon
Imports CalnoRix.Windows.Control.QuareVel.QuareVelCommonTypes
Imports QuareVel.Business.Rules
Imports TradEConnectShared

Public Class frmItemDuplicateConfirmation
    Inherits frmEditBase

    ''' <summary>
    ''' Plain backing fields: the caller fills them through the properties before Load, and OK
    ''' writes the chosen count back into mintDuplicateCount.
    ''' </summary>
    Private mintMaxItemCount As Integer
    Private mintCurrentItemCount As Integer
    Private mintRemainItemCount As Integer
    Private mintDuplicateCount As Integer

    Private mintCurrentSequenceNumber As Integer
    Private mstrCurrentHSCode As String

#Region " Class Properties "
    ''' <summary>
    ''' Exposes the sequence field under a different name; Load shows it in txtItemNumber.
    ''' </summary>
    Public Property CurrentItemNumber() As Integer
        Get
            Return mintCurrentSequenceNumber
        End Get
        Set(ByVal Value As Integer)
            mintCurrentSequenceNumber = Value
        End Set
    End Property

    Public Property CurrentHSCode() As String
        Get
            Return mstrCurrentHSCode
        End Get
        Set(ByVal Value As String)
            mstrCurrentHSCode = Value
        End Set
    End Property

    Public Property MaximumItemCount() As Integer
        Get
            Return mintMaxItemCount
        End Get
        Set(ByVal Value As Integer)
            mintMaxItemCount = Value
        End Set
    End Property

    Public Property CurrentItemCount() As Integer
        Get
            Return mintCurrentItemCount
        End Get
        Set(ByVal Value As Integer)
            mintCurrentItemCount = Value
        End Set
    End Property
    Public Property ItemRemainCount() As Integer
        Get
            Return mintRemainItemCount
        End Get
        Set(ByVal Value As Integer)
            mintRemainItemCount = Value
        End Set
    End Property
    Public Property ItemDuplicateCount() As Integer
        Get
            Return mintDuplicateCount
        End Get
        Set(ByVal Value As Integer)
            mintDuplicateCount = Value
        End Set
    End Property
#End Region

    Private Sub frmItemDuplicateConfirmation_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtItemNumber.Text = mintCurrentSequenceNumber
        Me.txtHSCode.Text = mstrCurrentHSCode
        ' The box shows remaining room, not the current count. For example, maximum 50 and current
        ' 12 show 38, and every later check compares against that text.
        Me.txtCurrentItemCount.Text = (mintMaxItemCount - mintCurrentItemCount)
        Me.txtItemDuplicateCount.Text = mintDuplicateCount

        ' OK stays disabled until a handler sees a non-zero value in the duplicate-count box.
        Me.btnOK.Enabled = False
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Val gives 0 for text that does not start with a number, so "abc" is rejected here just
        ' like "0".
        If Me.txtItemDuplicateCount.Text = "" Or Microsoft.VisualBasic.Val(Me.txtItemDuplicateCount.Text) = 0 Then
            MessageBox.Show("No Of Duplicates field cannot be zero or empty. Please enter value [1-50] or Click Cancel button to proceed.", "Item Duplicate", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Resets the form's result so that, if the click already set one, the dialog stays
            ' open.
            Me.DialogResult = System.Windows.Forms.DialogResult.None
            Exit Sub
        Else
            ' Relies on implicit string-to-Integer conversion of the trimmed text, so " 5 " is
            ' stored as 5.
            mintDuplicateCount = Me.txtItemDuplicateCount.Text.Trim
        End If
    End Sub

#Region " CalnoRixNumericTextBox Events "
    Private Sub txtItemDuplicateCount_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtItemDuplicateCount.KeyDown
        Dim objText As CalnoRixNumericTextBox

        objText = CType(sender, CalnoRixNumericTextBox)

        Try
            If e.KeyCode = Keys.Enter Then
                ' Enter with a key value of 0 is swallowed without running the check.
                If e.KeyValue = 0 Then
                    e.SuppressKeyPress = True
                    Exit Sub
                Else
                    ' Val reads leading digits, so "3x" counts as 3, while "" and "0" are both
                    ' treated as no value.
                    If Trim(objText.Text) = "" Or Val(Trim(objText.Text)) = 0 Then
                        ' sender is this same box, so both assignments clear one control. Clearing
                        ' raises TextChanged once more, which finds the box empty and stops.
                        objText.Text = ""
                        Me.txtItemDuplicateCount.Text = ""

                        objText.Focus()
                        Exit Sub
                    Else
                        Me.btnOK.Enabled = True
                        ' Compared with the remaining-room text. With 38 shown, entering 40 warns
                        ' and clears the box, while 38 is accepted.
                        If Val(objText.Text) > Val(Me.txtCurrentItemCount.Text) Then
                            MessageBox.Show("The No Of Duplicates Exceeds Maximum (" & Me.txtCurrentItemCount.Text & ") Allowed.", "Item Duplicate", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            objText.Text = ""
                            Me.txtItemDuplicateCount.Text = ""

                            objText.Focus()
                            Exit Sub
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at ItemDuplicate: " & ex.Message & ". Error has been logged", "Item Duplicate", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' Only administrators get the extra exception-event log; the error database entry
            ' below is written for every user.
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtItemDuplicateCount_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItemDuplicateCount.TextChanged
        Dim objText As CalnoRixNumericTextBox

        objText = CType(sender, CalnoRixNumericTextBox)

        Try
            ' Runs on every keystroke, so a value that drops to zero or becomes blank clears the
            ' box right away and keeps focus there.
            If Trim(objText.Text) = "" Or Val(Trim(objText.Text)) = 0 Then
                objText.Text = ""
                Me.txtItemDuplicateCount.Text = ""

                objText.Focus()
                Exit Sub
            Else
                Me.btnOK.Enabled = True
                ' A multi-digit entry is checked after each digit, so with 38 remaining, typing
                ' "4" passes but "40" is rejected on the second key.
                If Val(objText.Text) > Val(Me.txtCurrentItemCount.Text) Then
                    MessageBox.Show("The No Of Duplicates Exceeds Maximum (" & Me.txtCurrentItemCount.Text & ") Allowed.", "Item Duplicate", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    objText.Text = ""
                    Me.txtItemDuplicateCount.Text = ""

                    objText.Focus()
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at ItemDuplicate: " & ex.Message & ". Error has been logged", "Item Duplicate", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            ErrorDatabase.LogException(ex)
        End Try
    End Sub

    Private Sub txtItemDuplicateCount_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtItemDuplicateCount.Validated
        Dim objText As CalnoRixNumericTextBox

        objText = CType(sender, CalnoRixNumericTextBox)

        Try
            ' Unlike the other two handlers, the empty case does not take focus back, so the user
            ' can leave a blank box and reach Cancel.
            If Trim(objText.Text) = "" Or Val(Trim(objText.Text)) = 0 Then
                objText.Text = ""
                Me.txtItemDuplicateCount.Text = ""

                Exit Sub
            Else
                Me.btnOK.Enabled = True
                ' Catches a value that got past the typing checks. When it is too large, focus
                ' returns to the box so it must be corrected before moving on.
                If Val(objText.Text) > Val(Me.txtCurrentItemCount.Text) Then
                    MessageBox.Show("The No Of Duplicates Exceeds Maximum (" & Me.txtCurrentItemCount.Text & ") Allowed.", "Item Duplicate", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    objText.Text = ""
                    Me.txtItemDuplicateCount.Text = ""

                    objText.Focus()
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("TradEConnect Error at ItemDuplicate: " & ex.Message & ". Error has been logged", "Item Duplicate", MessageBoxButtons.OK, MessageBoxIcon.Error)
            If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                CalnoRixExceptionEvent.LogNoPrompt(ex)
            End If

            ErrorDatabase.LogException(ex)
        End Try
    End Sub
#End Region
End Class
