Imports CalnoRix.Utilities

Namespace Global.RecipientMailbox

    ''' <summary>
    ''' Primary and secondary recipient mailbox of each module, edited in a grid. OK writes the
    ''' added and changed rows back.
    ''' </summary>
    Public Class frmRecipientMailbox
        Inherits CalnoRix.Windows.Control.Base.frmEditBase

        Private mobjRecipientMailbox As TradEConnectUC.RecipientMailbox
        Private mdsRecipientMailbox As DataSet

        Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
        Friend WithEvents dgvRecipientMailbox As System.Windows.Forms.DataGridView
        Friend WithEvents bnRecipientMailbox As System.Windows.Forms.BindingNavigator

        Public Sub New()
            MyBase.New()
            InitializeComponent()
        End Sub

        Private Sub InitializeComponent()
            Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
            Me.dgvRecipientMailbox = New System.Windows.Forms.DataGridView
            CType(Me.dgvRecipientMailbox, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            Me.btnOK.Location = New System.Drawing.Point(378, 380)
            Me.btnCancel.Location = New System.Drawing.Point(466, 380)
            Me.btnRules.Location = New System.Drawing.Point(8, 380)
            Me.btnRules.Visible = False
            Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
            Me.PaneCaption1.Name = "PaneCaption1"
            Me.PaneCaption1.Size = New System.Drawing.Size(552, 24)
            Me.dgvRecipientMailbox.Location = New System.Drawing.Point(8, 32)
            Me.dgvRecipientMailbox.Size = New System.Drawing.Size(536, 340)
            Me.dgvRecipientMailbox.Name = "dgvRecipientMailbox"
            Me.dgvRecipientMailbox.AllowUserToDeleteRows = False
            ' New lines come from the navigator's Add, as in frmSequenceNumber.
            Me.dgvRecipientMailbox.AllowUserToAddRows = False
            Me.bnRecipientMailbox = New System.Windows.Forms.BindingNavigator(True) With {.Name = "bnRecipientMailbox", .Dock = DockStyle.None, .Location = New System.Drawing.Point(8, 380)}
            Me.bnRecipientMailbox.Items.Remove(Me.bnRecipientMailbox.DeleteItem)
            Me.dgvRecipientMailbox.TabIndex = 0
            Me.ClientSize = New System.Drawing.Size(552, 412)
            Me.Controls.Add(Me.dgvRecipientMailbox)
            Me.Controls.Add(Me.bnRecipientMailbox)
            Me.Controls.Add(Me.PaneCaption1)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "frmRecipientMailbox"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "Maintenance - Recipient Mailboxes"
            CType(Me.dgvRecipientMailbox, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)
        End Sub

        Private Sub frmRecipientMailbox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Try
                PaneCaption1.Caption = "Recipient Mailboxes"
                mobjRecipientMailbox = New TradEConnectUC.RecipientMailbox
                mdsRecipientMailbox = mobjRecipientMailbox.LoadRecords()
                bnRecipientMailbox.BindingSource = New BindingSource(mdsRecipientMailbox.Tables(0), "")
                dgvRecipientMailbox.DataSource = bnRecipientMailbox.BindingSource
                dgvRecipientMailbox.Columns("Time_Stamp").Visible = False
            Catch ex As Exception
                MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
                If Global.Configuration.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            End Try
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
            Try
                Me.Cursor = Cursors.WaitCursor
                dgvRecipientMailbox.EndEdit()
                bnRecipientMailbox.BindingSource.EndEdit()
                mobjRecipientMailbox.UpdateRecipientMailboxes(mdsRecipientMailbox)
                Me.Close()
            Catch ex As Exception
                MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
                If Global.Configuration.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            Finally
                Me.Cursor = Cursors.Default
            End Try
        End Sub


    End Class

End Namespace
