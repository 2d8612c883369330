''' <summary>
''' Mono validates every child control of a form that closes, where Windows validates only the
''' focused one: the forms that would then report fields never entered override ValidateChildren
''' with ValidateFocusedChild. (Mono's Validate() does nothing, so the focused control is kept by
''' leaving the others out.)
''' </summary>
Public Module FocusedValidation

    ''' <summary>
    ''' Runs objValidateChildren (the form's own ValidateChildren) with every control outside the
    ''' focused one left out of validation, and puts them back.
    ''' </summary>
    Public Function ValidateFocusedChild(ByVal ctlForm As System.Windows.Forms.Control, ByVal objValidateChildren As Func(Of Boolean)) As Boolean
        Dim lstQuiet As New List(Of System.Windows.Forms.Control)
        QuietUnfocused(ctlForm, lstQuiet)
        ValidateFocusedChild = objValidateChildren()
        For Each ctl As System.Windows.Forms.Control In lstQuiet
            ctl.CausesValidation = True
        Next
    End Function

    Private Sub QuietUnfocused(ByVal ctlParent As System.Windows.Forms.Control, ByVal lstQuiet As List(Of System.Windows.Forms.Control))
        For Each ctl As System.Windows.Forms.Control In ctlParent.Controls
            If ctl.CausesValidation AndAlso Not ctl.ContainsFocus Then
                ctl.CausesValidation = False
                lstQuiet.Add(ctl)
            End If
            QuietUnfocused(ctl, lstQuiet)
        Next
    End Sub

End Module
