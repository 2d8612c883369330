' Stand-in for the third-party control XPanderControl.XPander, which can't be had here: a panel
' with a caption bar that folds the panel up to the bar and opens it again when the bar is clicked.
' Only the members the system configuration form sets are written.
Public Class XPander
    Inherits Panel

    Private Const CaptionHeight As Integer = 25
    Private mstrCaptionText As String = ""
    Private mfntCaption As Font = New Font("Microsoft Sans Serif", 8.0!, FontStyle.Bold)
    Private mclrCaption As Color = SystemColors.ActiveCaption
    Private mclrCaptionText As Color = SystemColors.ActiveCaptionText
    Private mclrCaptionTextHighlight As Color = SystemColors.HighlightText
    Private mbolHighlight As Boolean = False
    Private mbolCollapsed As Boolean = False
    Private mintExpandedHeight As Integer

    Public Sub New()
        SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.AllPaintingInWmPaint, True)
    End Sub

    Public Property CaptionText() As String
        Get
            Return mstrCaptionText
        End Get
        Set(ByVal value As String)
            mstrCaptionText = value
            Invalidate()
        End Set
    End Property

    Public Property CaptionFont() As Font
        Get
            Return mfntCaption
        End Get
        Set(ByVal value As Font)
            mfntCaption = value
            Invalidate()
        End Set
    End Property

    Public Property CaptionColor() As Color
        Get
            Return mclrCaption
        End Get
        Set(ByVal value As Color)
            mclrCaption = value
            Invalidate()
        End Set
    End Property

    Public Property CaptionTextColor() As Color
        Get
            Return mclrCaptionText
        End Get
        Set(ByVal value As Color)
            mclrCaptionText = value
            Invalidate()
        End Set
    End Property

    Public Property CaptionTextHighlightColor() As Color
        Get
            Return mclrCaptionTextHighlight
        End Get
        Set(ByVal value As Color)
            mclrCaptionTextHighlight = value
            Invalidate()
        End Set
    End Property

    ''' <summary>Folds the panel up to its caption bar, or opens it to its former height.</summary>
    Private Sub Toggle()
        If mbolCollapsed Then
            mbolCollapsed = False
            Height = mintExpandedHeight
        Else
            mintExpandedHeight = Height
            mbolCollapsed = True
            Height = CaptionHeight
        End If
        For Each objControl As Control In Controls
            objControl.Visible = Not mbolCollapsed
        Next
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim rctCaption As New Rectangle(0, 0, Width, CaptionHeight)
        Using brsCaption As New SolidBrush(mclrCaption)
            e.Graphics.FillRectangle(brsCaption, rctCaption)
        End Using
        Dim clrText As Color = If(mbolHighlight, mclrCaptionTextHighlight, mclrCaptionText)
        TextRenderer.DrawText(e.Graphics, mstrCaptionText & If(mbolCollapsed, "  +", "  -"), mfntCaption, _
            New Rectangle(6, 0, Width - 6, CaptionHeight), clrText, TextFormatFlags.VerticalCenter Or TextFormatFlags.Left)
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        SetHighlight(e.Y < CaptionHeight)
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        MyBase.OnMouseLeave(e)
        SetHighlight(False)
    End Sub

    Protected Overrides Sub OnMouseClick(ByVal e As MouseEventArgs)
        MyBase.OnMouseClick(e)
        If e.Y < CaptionHeight Then Toggle()
    End Sub

    Private Sub SetHighlight(ByVal bolHighlight As Boolean)
        If mbolHighlight <> bolHighlight Then
            mbolHighlight = bolHighlight
            Invalidate(New Rectangle(0, 0, Width, CaptionHeight))
        End If
    End Sub

End Class
