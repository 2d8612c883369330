Partial Class frmRefund

    ''' <summary>
    ''' Closing validates the focused control only, as on Windows (FocusedValidation).
    ''' </summary>
    Public Overrides Function ValidateChildren() As Boolean
        Return CalnoRix.Windows.Control.Base.ValidateFocusedChild(Me, Function() MyBase.ValidateChildren())
    End Function

End Class
