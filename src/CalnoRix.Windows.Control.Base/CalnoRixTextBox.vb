' A TextBox that can be flagged mandatory: turning the flag on paints the shared mandatory color
' and saves the earlier back color, and turning it off restores that color. Enter and leave focus
' colors are kept as plain stored values.
Imports CalnoRix.Utilities

Public Class CalnoRixTextBox
    Inherits TextBox

#Region "Mandatory Field"
    Private mbolMandatory As Boolean
    Public Property Mandatory() As Boolean
        Get
            Return mbolMandatory
        End Get
        Set(ByVal value As Boolean)
            ' The old flag is read before assignment so only an off-to-on change saves the color,
            ' and setting True twice never saves the mandatory color itself.
            Dim bolWasMandatory As Boolean = mbolMandatory
            mbolMandatory = value
            ' The color in place before Mandatory is turned on is saved, so turning it off can
            ' restore it.
            If mbolMandatory Then
                If Not bolWasMandatory Then mcolOriginalBackColor = Me.BackColor
                Me.BackColor = CalnoRixConstant.MandatoryColor
            ElseIf Me.BackColor = CalnoRixConstant.MandatoryColor Then
                ' Restores only while the mandatory color is still showing, so a color set during
                ' mandatory mode stays.
                Me.BackColor = mcolOriginalBackColor
            End If
        End Set
    End Property

    Private mcolOriginalBackColor As Drawing.Color
#End Region

#Region "Focus Color"
    Private mcolEnterFocusColor As Drawing.Color
    Public Property EnterFocusColor() As Drawing.Color
        Get
            Return mcolEnterFocusColor
        End Get
        Set(ByVal value As Drawing.Color)
            mcolEnterFocusColor = value
        End Set
    End Property

    Private mcolLeaveFocusColor As Drawing.Color
    Public Property LeaveFocusColor() As Drawing.Color
        Get
            Return mcolLeaveFocusColor
        End Get
        Set(ByVal value As Drawing.Color)
            mcolLeaveFocusColor = value
        End Set
    End Property

#End Region

End Class
