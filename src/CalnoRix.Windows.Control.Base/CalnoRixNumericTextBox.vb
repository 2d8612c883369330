Imports System
Imports System.Windows.Forms
Imports CalnoRix.Utilities

Imports System.Drawing
''' <summary>
''' Text box that filters keystrokes to numbers, using DecimalPosition decimals (0 means whole
''' numbers only).
''' </summary>
Public Class CalnoRixNumericTextBox
  Inherits TextBox

  Private mbolMandatory As Boolean
  Private mcolEnterFocusColor As Color
  Private mcolLeaveFocusColor As Color
  Private mcolOriginalBackColor As Color
  Private mintDecimalPosition As Integer = 0

  Public Sub New()
    MyBase.New()
  End Sub

  Public Property Mandatory() As Boolean
    Get
      Return mbolMandatory
    End Get
    Set(ByVal Value As Boolean)
      If Value AndAlso Not mbolMandatory Then mcolOriginalBackColor = Me.BackColor
      mbolMandatory = Value
      If mbolMandatory Then
        Me.BackColor = CalnoRixConstant.MandatoryColor
      Else
        If BackColor = CalnoRixConstant.MandatoryColor Then BackColor = mcolOriginalBackColor
      End If
    End Set
  End Property
  Public Property DecimalPosition() As Integer
    Get
      Return mintDecimalPosition
    End Get
    Set(ByVal Value As Integer)
      mintDecimalPosition = Value
    End Set
  End Property
  Public Property EnterFocusColor() As Color
    Get
      Return mcolEnterFocusColor
    End Get
    Set(ByVal Value As Color)
      mcolEnterFocusColor = Value
    End Set
  End Property

  Public Property LeaveFocusColor() As Color
    Get
      Return mcolLeaveFocusColor
    End Get
    Set(ByVal Value As Color)
      mcolLeaveFocusColor = Value
    End Set
  End Property

  Private Sub CalnoRixNumericTextBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyClass.KeyPress
    Dim intAscii As Integer
    Dim objCalnoRixHelperNumber As CalnoRixNumber

    intAscii = Asc(e.KeyChar)
    objCalnoRixHelperNumber = New CalnoRixNumber

    If mintDecimalPosition = 0 Then
      intAscii = objCalnoRixHelperNumber.ValidWholeNumberValue(intAscii)
    Else
      ' The third argument reserves one character for the separator plus the decimals. For
      ' example, MaxLength 10 with 2 decimals passes 7.
      intAscii = objCalnoRixHelperNumber.ValidValue(CType(Me, TextBox), intAscii, Me.MaxLength - (1 + mintDecimalPosition), mintDecimalPosition)
    End If
    ' The helper returns 0 to reject the character. Handled stops it from being entered.
    If intAscii = 0 Then
      e.Handled = True
    End If

    objCalnoRixHelperNumber = Nothing
  End Sub

  Private Sub CalnoRixNumericTextBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyClass.KeyDown
    Dim txt As CalnoRixNumericTextBox
    txt = CType(sender, CalnoRixNumericTextBox)
    'Filthy hack to fix the tab and enter fault
    If (e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Tab) AndAlso Len(Trim(Me.Text)) = 0 Then
      Me.Text = "0"
    End If
  End Sub
End Class
