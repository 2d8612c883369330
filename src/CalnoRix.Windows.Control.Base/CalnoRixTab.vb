Imports System.Drawing
Imports System.ComponentModel

Partial Public Class CalnoRixTab
    Inherits TabControl

    ' ------------------------------------------------------------------------------
    ' Common constants used to draw a tab component
    ' ------------------------------------------------------------------------------
    Private Const selfoc As Integer = 17
    ''' <summary>
    ''' Vertical text offset for an unselected tab. OnDrawItem swaps it for -1 on the selected tab,
    ''' so selected text sits two pixels higher.
    ''' </summary>
    Private Const sel As Integer = 1
    ''' <summary>
    ''' The mask lets a tab that is also selected or focused still match the Disabled and HotLight
    ''' cases below.
    ''' </summary>
    Private Const notsf As Integer = -50  ' Clears the Selected, Focus and Default states

    ' ------------------------------------------------------------------------------
    ' Description: Base constructor currently sets owner draw mode so that we may
    ' customize the tab appearance.
    '
    ' Arguments:
    '   None
    '
    ' Returns:
    '   Nothing
    ' ------------------------------------------------------------------------------
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.DrawMode = TabDrawMode.OwnerDrawFixed
    End Sub

    ' ------------------------------------------------------------------------------
    ' Description: This mutates the Keys to support tab shortcuts in the form of
    ' <Alt>+<character>
    '
    ' Arguments:
    '   input charCode : character used together with <Alt> key as shortcut key
    '
    ' Returns:
    '   True if match is found
    ' ------------------------------------------------------------------------------
    Protected Overrides Function ProcessMnemonic(ByVal charCode As Char) As Boolean

        ' The first page whose text carries the matching & mnemonic wins, so later pages with the
        ' same letter cannot be reached this way.
        For Each ctrlTabPage As TabPage In TabPages
            If System.Windows.Forms.Control.IsMnemonic(charCode, ctrlTabPage.Text) Then
                Me.SelectedTab = ctrlTabPage
                Me.Focus()
                Return True
            End If
        Next
        ' False lets the key go on to the mnemonics of other controls.
        Return False
    End Function

    ' ------------------------------------------------------------------------------
    ' Description: Paints the tab appearance
    '
    ' Arguments:
    '   Standard
    '
    ' Returns:
    '   Nothing
    ' ------------------------------------------------------------------------------
    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
        MyBase.OnDrawItem(e)

        Dim g As Graphics = e.Graphics
        Dim selected As Integer = sel
        ' Left and Right are the only TabAlignment values above Bottom, so this is true only for
        ' side tabs.
        Dim vertical As Boolean = Me.Alignment > TabAlignment.Bottom
        If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
            selected = -1
        End If
        Dim backBrush As Brush
        Dim bounds As System.Drawing.Rectangle = e.Bounds
        Dim rect As RectangleF
        Dim format As StringFormat = New StringFormat(StringFormatFlags.NoWrap + StringFormatFlags.NoClip)
        With format
            ' Show draws the & prefix as an underline, marking the same letter that
            ' ProcessMnemonic tests.
            .HotkeyPrefix = Drawing.Text.HotkeyPrefix.Show
            .Alignment = StringAlignment.Center
            .LineAlignment = StringAlignment.Center
        End With
        If vertical Then
            Dim path As Drawing2D.Matrix
            path = New Drawing2D.Matrix
            ' Rotating 270 degrees about the tab corner makes the text run bottom to top. The
            ' rectangle swaps width and height to fit the rotated space, and both offsets use the
            ' first page's Top.
            path.Translate(0, bounds.Height - Me.TabPages(0).Top)
            path.RotateAt(270, New PointF(bounds.X, bounds.Y))
            g.Transform = path
            rect = New RectangleF(bounds.Left - Me.TabPages(0).Top, bounds.Top + selected, _
                                  bounds.Height, bounds.Width)
        Else
            rect = New RectangleF(bounds.X, bounds.Y + selected, _
                                  bounds.Width, bounds.Height)
        End If

        Select Case CType(e.State And notsf, DrawItemState)
            Case DrawItemState.Disabled
                backBrush = New SolidBrush(SystemColors.GrayText)
                Exit Select
            Case DrawItemState.HotLight
                backBrush = New SolidBrush(SystemColors.HotTrack)
                Exit Select
            Case Else
                backBrush = New SolidBrush(SystemColors.MenuText)
                Exit Select
        End Select

        g.DrawString(Me.TabPages(e.Index).Text, Me.Font, backBrush, rect, format)
        backBrush.Dispose()

        If vertical Then
            ' The transform is reset first so the focus rectangle is drawn in plain coordinates on
            ' e.Bounds.
            g.ResetTransform()
        End If

        ' The focus rectangle needs both Focus and Selected. Inflating by -1 keeps it inside the
        ' tab edge.
        If (e.State And (DrawItemState.Focus Or DrawItemState.Selected)) = _
            (DrawItemState.Focus Or DrawItemState.Selected) Then
            ControlPaint.DrawFocusRectangle(g, Rectangle.Inflate(e.Bounds, -1, -1))
        End If

        format.Dispose()
    End Sub
End Class
