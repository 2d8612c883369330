''' <summary>
''' The progress window that frmDBBackup shows while it backs up or tunes the database.
''' </summary>
Public Class frmBackupSplash
    Inherits System.Windows.Forms.Form

    Friend WithEvents PaneCaption4 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblStatusinfo As System.Windows.Forms.Label
    Friend WithEvents TradeEProgressBar As System.Windows.Forms.ProgressBar

    Public Sub New()
        MyBase.New()
        Me.PaneCaption4 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.lblStatusinfo = New System.Windows.Forms.Label
        Me.TradeEProgressBar = New System.Windows.Forms.ProgressBar
        Me.PaneCaption4.Dock = DockStyle.Fill
        Me.PaneCaption4.Caption = "iTradeConnect Database"
        Me.lblStatusinfo.SetBounds(12, 40, 336, 20)
        Me.TradeEProgressBar.SetBounds(12, 65, 336, 20)
        Me.PaneCaption4.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblStatusinfo, Me.TradeEProgressBar})
        Me.ClientSize = New System.Drawing.Size(360, 100)
        Me.Controls.Add(Me.PaneCaption4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmBackupSplash"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.TopMost = True
    End Sub

End Class
