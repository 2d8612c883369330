' A masked text box with a Mandatory flag that paints the background in the shared mandatory
' colour and restores the earlier colour when cleared, plus enter and leave focus colours that are
' only stored here.
Imports System.Drawing
Imports System.Windows.Forms
Imports CalnoRix.Utilities
Public Class CalnoRixMaskedTextBox
    Inherits MaskedTextBox


    Private mbolMandatory As Boolean

    Private mcolEnterFocusColor As Color
    Private mcolLeaveFocusColor As Color

    Private mcolOriginalBackColor As Color

    Public Property Mandatory() As Boolean
        Get
            Return mbolMandatory
        End Get
        Set(ByVal Value As Boolean)
            ' The colour to restore is saved only on a false-to-true change; clearing restores it
            ' only while the mandatory colour still shows, keeping any colour set in between.
            If Value AndAlso Not mbolMandatory Then mcolOriginalBackColor = Me.BackColor
            mbolMandatory = Value
            If mbolMandatory Then
                Me.BackColor = CalnoRixConstant.MandatoryColor
            Else
                If Me.BackColor = CalnoRixConstant.MandatoryColor Then Me.BackColor = mcolOriginalBackColor
            End If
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


End Class
