' A combo box that discards every WM_KEYUP message before the base window procedure, so key
' releases never reach it.
Imports System.Windows.Forms

Namespace CalnoRixDataGrid
Public Class CalnoRixNoKeyUp
  Inherits ComboBox

  Private WM_KEYUP As Integer = &H101
  Protected Overloads Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
    If m.Msg = WM_KEYUP Then
      Exit Sub
    End If
    MyBase.WndProc(m)
  End Sub
End Class
End Namespace
