Imports CalnoRix.Utilities
Imports TradEConnectUC

Namespace Global.AccountType

    ''' <summary>
    ''' Access rights of one account type: every menu function open to user maintenance, with an
    ''' Enable box per function. OK stores each function's access, and enables or disables its menu
    ''' item with it; the other menu rows of the account type stay as they are.
    ''' </summary>
    Public Class frmAccountType
        Inherits CalnoRix.Windows.Control.Base.frmEditBase

        Private mstrAccountType As String
        Private mobjAccessRights As UIMenus

        Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
        Friend WithEvents dgvAccessRights As System.Windows.Forms.DataGridView

        Public Sub New(ByVal strAccountType As String)
            MyBase.New()
            InitializeComponent()
            mstrAccountType = strAccountType
        End Sub

        Private Sub InitializeComponent()
            Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
            Me.dgvAccessRights = New System.Windows.Forms.DataGridView
            CType(Me.dgvAccessRights, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            Me.btnOK.Location = New System.Drawing.Point(378, 380)
            Me.btnCancel.Location = New System.Drawing.Point(466, 380)
            Me.btnRules.Location = New System.Drawing.Point(8, 380)
            Me.btnRules.Visible = False
            Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
            Me.PaneCaption1.Name = "PaneCaption1"
            Me.PaneCaption1.Size = New System.Drawing.Size(552, 24)
            Me.dgvAccessRights.Location = New System.Drawing.Point(8, 32)
            Me.dgvAccessRights.Size = New System.Drawing.Size(536, 340)
            Me.dgvAccessRights.Name = "dgvAccessRights"
            Me.dgvAccessRights.AllowUserToAddRows = False
            Me.dgvAccessRights.AllowUserToDeleteRows = False
            Me.dgvAccessRights.AutoGenerateColumns = False
            Me.dgvAccessRights.RowHeadersVisible = False
            Me.dgvAccessRights.TabIndex = 0
            Me.ClientSize = New System.Drawing.Size(552, 412)
            Me.Controls.Add(Me.dgvAccessRights)
            Me.Controls.Add(Me.PaneCaption1)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "frmAccountType"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "Maintenance - Account Type"
            CType(Me.dgvAccessRights, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)
        End Sub

        Private Sub frmAccountType_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Dim colDescription As New DataGridViewTextBoxColumn
            Dim colGotAccess As New DataGridViewCheckBoxColumn
            Try
                PaneCaption1.Caption = "Account Type : " & mstrAccountType
                colDescription.DataPropertyName = "Description"
                colDescription.HeaderText = "Function"
                colDescription.Name = "Description"
                colDescription.ReadOnly = True
                colDescription.Width = 420
                dgvAccessRights.Columns.Add(colDescription)
                colGotAccess.DataPropertyName = "GotAccess"
                colGotAccess.HeaderText = "Enable"
                colGotAccess.Name = "GotAccess"
                dgvAccessRights.Columns.Add(colGotAccess)

                mobjAccessRights = New UIMenus(True, mstrAccountType)
                dgvAccessRights.DataSource = mobjAccessRights
            Catch ex As Exception
                MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
                If Global.Account.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            End Try
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
            Try
                Me.Cursor = Cursors.WaitCursor
                dgvAccessRights.EndEdit()
                For Each objAccessRight As UIMenu In mobjAccessRights
                    objAccessRight.Enabled = objAccessRight.GotAccess
                    objAccessRight.Update()
                Next
                Me.Close()
            Catch ex As Exception
                MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
                If Global.Account.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            Finally
                Me.Cursor = Cursors.Default
            End Try
        End Sub

    End Class

End Namespace
