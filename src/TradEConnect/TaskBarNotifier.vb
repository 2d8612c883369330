''' <summary>
''' A small pop-up window above the task bar at the lower right of the screen, for the main
''' window's update and announcement notices (frmMain.UpdateNotifier, AnnouncementNotifier).
''' </summary>
Public Class TaskBarNotifier
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.ShowInTaskbar = False
        Me.TopMost = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Size = New System.Drawing.Size(250, 120)
        Me.Location = New System.Drawing.Point(Screen.PrimaryScreen.WorkingArea.Right - Me.Width, Screen.PrimaryScreen.WorkingArea.Bottom - Me.Height)
    End Sub

End Class
