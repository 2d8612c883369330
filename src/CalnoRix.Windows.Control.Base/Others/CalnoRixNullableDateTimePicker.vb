Imports CalnoRix.Utilities

Namespace Others

    ''' <summary>
    ''' Date picker whose Value may be empty: DBNull or Nothing empties it, and then Value returns
    ''' Nothing and Text "". Delete or Backspace empties it too; picking a date fills it again.
    ''' </summary>
    Public Class CalnoRixNullableDateTimePicker
        Inherits DateTimePicker

        Private mbolIsNull As Boolean
        Private mbolSettingNull As Boolean
        Private mbolDroppedDown As Boolean
        Private mobjFormat As DateTimePickerFormat = DateTimePickerFormat.Long
        Private mstrCustomFormat As String
        Private mbolMandatory As Boolean
        Private mcolOriginalBackColor As Color

        Public Shadows Property Value() As Object
            Get
                If mbolIsNull Then Return Nothing
                Return MyBase.Value
            End Get
            Set(ByVal value As Object)
                If value Is Nothing OrElse IsDBNull(value) Then
                    If Not mbolIsNull Then
                        mbolSettingNull = True
                        mbolIsNull = True
                        ApplyFormat()
                        OnValueChanged(EventArgs.Empty)
                        mbolSettingNull = False
                    End If
                Else
                    Dim bolWasNull As Boolean = mbolIsNull
                    Dim dtmValue As Date = CDate(value)
                    mbolIsNull = False
                    ApplyFormat()
                    If MyBase.Value <> dtmValue Then
                        MyBase.Value = dtmValue
                    ElseIf bolWasNull Then
                        OnValueChanged(EventArgs.Empty)
                    End If
                End If
            End Set
        End Property

        Public Overrides Property Text() As String
            Get
                If mbolIsNull Then Return ""
                Return MyBase.Text
            End Get
            Set(ByVal value As String)
                MyBase.Text = value
            End Set
        End Property

        Public Shadows Property Format() As DateTimePickerFormat
            Get
                Return mobjFormat
            End Get
            Set(ByVal value As DateTimePickerFormat)
                mobjFormat = value
                ApplyFormat()
            End Set
        End Property

        Public Shadows Property CustomFormat() As String
            Get
                Return mstrCustomFormat
            End Get
            Set(ByVal value As String)
                mstrCustomFormat = value
                ApplyFormat()
            End Set
        End Property

        Public Property Mandatory() As Boolean
            Get
                Return mbolMandatory
            End Get
            Set(ByVal value As Boolean)
                ' As in the other CalnoRix controls, the colour in place before is restored only
                ' while the mandatory colour is still showing.
                If value AndAlso Not mbolMandatory Then mcolOriginalBackColor = Me.BackColor
                mbolMandatory = value
                If mbolMandatory Then
                    Me.BackColor = CalnoRixConstant.MandatoryColor
                ElseIf Me.BackColor = CalnoRixConstant.MandatoryColor Then
                    Me.BackColor = mcolOriginalBackColor
                End If
            End Set
        End Property

        ''' <summary>
        ''' An empty picker shows a blank; otherwise the format set by the caller applies.
        ''' </summary>
        Private Sub ApplyFormat()
            If mbolIsNull Then
                MyBase.Format = DateTimePickerFormat.Custom
                MyBase.CustomFormat = " "
            Else
                MyBase.Format = mobjFormat
                MyBase.CustomFormat = mstrCustomFormat
            End If
            ' Mono repaints on a new Format, not on a new CustomFormat.
            Me.Invalidate()
        End Sub

        ''' <summary>
        ''' A date changed by the user fills an empty picker.
        ''' </summary>
        Protected Overrides Sub OnValueChanged(ByVal eventargs As EventArgs)
            If mbolIsNull AndAlso Not mbolSettingNull Then
                mbolIsNull = False
                ApplyFormat()
            End If
            MyBase.OnValueChanged(eventargs)
        End Sub

        ''' <summary>
        ''' Closing the calendar on the date it showed fills an empty picker as well.
        ''' </summary>
        Protected Overrides Sub OnCloseUp(ByVal eventargs As EventArgs)
            mbolDroppedDown = False
            MyBase.OnCloseUp(eventargs)
            If mbolIsNull Then Me.Value = MyBase.Value
        End Sub

        ''' <summary>
        ''' Mono raises DropDown but no CloseUp: its calendar hands the focus back to the picker as
        ''' it closes, and that is taken as the close.
        ''' </summary>
        Private Sub CalnoRixNullableDateTimePicker_DropDown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.DropDown
            mbolDroppedDown = True
        End Sub

        Protected Overrides Sub OnGotFocus(ByVal e As EventArgs)
            MyBase.OnGotFocus(e)
            If mbolDroppedDown Then OnCloseUp(EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.KeyCode = Keys.Delete OrElse e.KeyCode = Keys.Back Then Me.Value = Nothing
        End Sub

    End Class

End Namespace
