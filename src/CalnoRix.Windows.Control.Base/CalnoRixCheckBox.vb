' A checkbox that can be flagged as mandatory, which paints its background in the shared mandatory
' colour and puts back the earlier background when the flag is cleared. It also holds enter and
' leave focus colours, which this class only stores.
Option Strict Off
Option Explicit On

Imports CalnoRix.Utilities

Public Class CalnoRixCheckBox
    Inherits System.Windows.Forms.CheckBox
#Region "Private Variables"
    Private mbolMandatory As Boolean
    Private mcolEnterFocusColor As System.Drawing.Color ' Color to display on Enter
    Private mcolLeaveFocusColor As System.Drawing.Color ' Color to display on Leave
    Private mcolOriginalBackColor As System.Drawing.Color
#End Region

#Region "Properties"
    Public Property Mandatory() As Boolean
        Get
            Mandatory = mbolMandatory
        End Get
        Set(ByVal New_Mandatory As Boolean)
            ' Only a false-to-true change saves the background, so setting Mandatory to True twice
            ' does not overwrite the saved colour with the mandatory colour.
            If New_Mandatory AndAlso Not mbolMandatory Then mcolOriginalBackColor = MyBase.BackColor
            mbolMandatory = New_Mandatory
            If mbolMandatory = True Then
                MyBase.BackColor = CalnoRixConstant.MandatoryColor
            Else
                ' The saved colour comes back only while the mandatory colour is still showing, so
                ' a background changed in the meantime is kept.
                If MyBase.BackColor = CalnoRixConstant.MandatoryColor Then
                    MyBase.BackColor = mcolOriginalBackColor
                End If
            End If
        End Set
    End Property

    Public Property EnterFocusColor() As System.Drawing.Color
        Get
            EnterFocusColor = mcolEnterFocusColor
        End Get
        Set(ByVal New_EnterFocusColor As System.Drawing.Color)
            mcolEnterFocusColor = New_EnterFocusColor
        End Set
    End Property

    Public Property LeaveFocusColor() As System.Drawing.Color
        Get
            LeaveFocusColor = mcolLeaveFocusColor
        End Get
        Set(ByVal New_LeaveFocusColor As System.Drawing.Color)
            mcolLeaveFocusColor = New_LeaveFocusColor
        End Set
    End Property

#End Region

End Class
