' Calls Compute_FOBAmount again whenever rbtnMinusDiscount's checked state changes.
Imports QuareVel.BR.Invoice

Partial Public Class Invoice03
  Inherits CalnoRix.Windows.Control.Base.PaneCaption

#Region "Private Methods"
  Private Sub rbtnMinusDiscount_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnMinusDiscount.CheckedChanged
    ' This runs when the control is checked and also when it is unchecked, so the amount is
    ' recomputed on every toggle.
    Me.Compute_FOBAmount()
  End Sub

#End Region

End Class
