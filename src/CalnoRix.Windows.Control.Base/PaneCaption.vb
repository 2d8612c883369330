Imports System.Drawing.Drawing2D

''' <summary>
''' Panel that paints its area with a vertical gradient and draws Caption at its top left. The
''' active colours are used while a control inside it has the focus, the inactive ones otherwise.
''' Used as a title bar and as the base of the section panels.
''' </summary>
Public Class PaneCaption
    Inherits System.Windows.Forms.UserControl

    Private mstrCaption As String = ""
    Private mbolAntiAlias As Boolean = True
    Private mcolActiveGradientHighColor As Color = Color.FromArgb(165, 199, 255)
    Private mcolActiveGradientLowColor As Color = Color.FromArgb(222, 231, 255)
    Private mcolInactiveGradientHighColor As Color = Color.FromArgb(222, 231, 255)
    Private mcolInactiveGradientLowColor As Color = Color.FromArgb(165, 199, 255)
    Private mcolInactiveTextColor As Color = Color.Black

    Public Sub New()
        MyBase.New()
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
    End Sub

    Public Property Caption() As String
        Get
            Return mstrCaption
        End Get
        Set(ByVal value As String)
            mstrCaption = value
            Me.Invalidate()
        End Set
    End Property

    Public Property AntiAlias() As Boolean
        Get
            Return mbolAntiAlias
        End Get
        Set(ByVal value As Boolean)
            mbolAntiAlias = value
            Me.Invalidate()
        End Set
    End Property

    Public Property ActiveGradientHighColor() As Color
        Get
            Return mcolActiveGradientHighColor
        End Get
        Set(ByVal value As Color)
            mcolActiveGradientHighColor = value
            Me.Invalidate()
        End Set
    End Property

    Public Property ActiveGradientLowColor() As Color
        Get
            Return mcolActiveGradientLowColor
        End Get
        Set(ByVal value As Color)
            mcolActiveGradientLowColor = value
            Me.Invalidate()
        End Set
    End Property

    Public Property InactiveGradientHighColor() As Color
        Get
            Return mcolInactiveGradientHighColor
        End Get
        Set(ByVal value As Color)
            mcolInactiveGradientHighColor = value
            Me.Invalidate()
        End Set
    End Property

    Public Property InactiveGradientLowColor() As Color
        Get
            Return mcolInactiveGradientLowColor
        End Get
        Set(ByVal value As Color)
            mcolInactiveGradientLowColor = value
            Me.Invalidate()
        End Set
    End Property

    Public Property InactiveTextColor() As Color
        Get
            Return mcolInactiveTextColor
        End Get
        Set(ByVal value As Color)
            mcolInactiveTextColor = value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Commits the entry of the control that holds the focus inside the pane, so that its Validated
    ''' handler has written the value before a check that follows reads it.
    ''' </summary>
    Public Sub Check_GotFocus()
        If Me.ContainsFocus Then Me.Validate()
    End Sub

    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        MyBase.OnEnter(e)
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        MyBase.OnLeave(e)
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim bolActive As Boolean = Me.ContainsFocus
        Dim rct As Rectangle = Me.ClientRectangle
        If rct.Width > 0 AndAlso rct.Height > 0 Then
            Using objBrush As New LinearGradientBrush(rct, _
                    If(bolActive, mcolActiveGradientHighColor, mcolInactiveGradientHighColor), _
                    If(bolActive, mcolActiveGradientLowColor, mcolInactiveGradientLowColor), _
                    LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(objBrush, rct)
            End Using
        End If
        If Not String.IsNullOrEmpty(mstrCaption) Then
            e.Graphics.TextRenderingHint = If(mbolAntiAlias, Drawing.Text.TextRenderingHint.AntiAlias, Drawing.Text.TextRenderingHint.SystemDefault)
            Using objTextBrush As New SolidBrush(If(bolActive, Me.ForeColor, mcolInactiveTextColor))
                e.Graphics.DrawString(mstrCaption, Me.Font, objTextBrush, 4, Math.Max(0, (Math.Min(rct.Height, Me.Font.Height + 4) - Me.Font.Height) \ 2))
            End Using
        End If
        MyBase.OnPaint(e)
    End Sub

End Class
