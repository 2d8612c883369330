Partial Class frmRefund

    ''' <summary>
    ''' Mono validates every child control of a form that closes, where Windows validates only the
    ''' focused one; the item section would then report the item a refund lacks. (Mono's Validate()
    ''' does nothing, so the focused control is kept by leaving the others out.)
    ''' </summary>
    Public Overrides Function ValidateChildren() As Boolean
        Dim lstQuiet As New List(Of Control)
        QuietUnfocused(Me, lstQuiet)
        ValidateChildren = MyBase.ValidateChildren()
        For Each ctl As Control In lstQuiet
            ctl.CausesValidation = True
        Next
    End Function

    Private Shared Sub QuietUnfocused(ByVal ctlParent As Control, ByVal lstQuiet As List(Of Control))
        For Each ctl As Control In ctlParent.Controls
            If ctl.CausesValidation AndAlso Not ctl.ContainsFocus Then
                ctl.CausesValidation = False
                lstQuiet.Add(ctl)
            End If
            QuietUnfocused(ctl, lstQuiet)
        Next
    End Sub

End Class
