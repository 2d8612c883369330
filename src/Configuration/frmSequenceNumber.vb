Imports CalnoRix.Utilities

Namespace Global.SequenceNumber

    ''' <summary>
    ''' Sequence ranges of one company, one row per sequence range type, edited in a grid. OK writes
    ''' the added and changed rows back. Without a CR number the company of the open system
    ''' configuration is taken, saved or not yet.
    ''' </summary>
    Public Class frmSequenceNumber
        Inherits CalnoRix.Windows.Control.Base.frmEditBase

        Private mstrCompanyCRNumber As String
        Private mobjSequenceNumber As TradEConnectUC.SequenceNumber
        Private mdsSequenceNumber As DataSet

        Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
        Friend WithEvents dgvSequenceNumber As System.Windows.Forms.DataGridView
        Friend WithEvents bnSequenceNumber As System.Windows.Forms.BindingNavigator

        Public Sub New()
            Me.New(Application.OpenForms.OfType(Of Global.Configuration.frmSystemConfiguration)().First().CompanyRegistrationNumber)
        End Sub

        Public Sub New(ByVal strCompanyCRNumber As String)
            MyBase.New()
            InitializeComponent()
            mstrCompanyCRNumber = strCompanyCRNumber
        End Sub

        Private Sub InitializeComponent()
            Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
            Me.dgvSequenceNumber = New System.Windows.Forms.DataGridView
            CType(Me.dgvSequenceNumber, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            Me.btnOK.Location = New System.Drawing.Point(538, 380)
            Me.btnCancel.Location = New System.Drawing.Point(626, 380)
            Me.btnRules.Location = New System.Drawing.Point(8, 380)
            Me.btnRules.Visible = False
            Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Top
            Me.PaneCaption1.Name = "PaneCaption1"
            Me.PaneCaption1.Size = New System.Drawing.Size(712, 24)
            Me.dgvSequenceNumber.Location = New System.Drawing.Point(8, 32)
            Me.dgvSequenceNumber.Size = New System.Drawing.Size(696, 340)
            Me.dgvSequenceNumber.Name = "dgvSequenceNumber"
            Me.dgvSequenceNumber.AllowUserToDeleteRows = False
            ' New lines come from the navigator's Add: under Mono the grid's own new row adds an empty
            ' line and then takes no more input.
            Me.dgvSequenceNumber.AllowUserToAddRows = False
            Me.bnSequenceNumber = New System.Windows.Forms.BindingNavigator(True) With {.Name = "bnSequenceNumber", .Dock = DockStyle.None, .Location = New System.Drawing.Point(8, 380)}
            Me.bnSequenceNumber.Items.Remove(Me.bnSequenceNumber.DeleteItem)
            Me.dgvSequenceNumber.TabIndex = 0
            Me.ClientSize = New System.Drawing.Size(712, 412)
            Me.Controls.Add(Me.dgvSequenceNumber)
            Me.Controls.Add(Me.bnSequenceNumber)
            Me.Controls.Add(Me.PaneCaption1)
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "frmSequenceNumber"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "Maintenance - Sequence Numbers"
            CType(Me.dgvSequenceNumber, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)
        End Sub

        Private Sub frmSequenceNumber_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            Try
                PaneCaption1.Caption = "Company CR Number : " & mstrCompanyCRNumber
                mobjSequenceNumber = New TradEConnectUC.SequenceNumber
                mdsSequenceNumber = mobjSequenceNumber.LoadRecords(mstrCompanyCRNumber)
                ' New rows belong to this company, their sequences at 0 (the data layer reads no empty one).
                mdsSequenceNumber.Tables(0).Columns("Company_CR_Number").DefaultValue = mstrCompanyCRNumber
                For Each dcSequence As DataColumn In mdsSequenceNumber.Tables(0).Columns
                    If dcSequence.ColumnName.EndsWith("Sequence") Then dcSequence.DefaultValue = 0
                Next
                bnSequenceNumber.BindingSource = New BindingSource(mdsSequenceNumber.Tables(0), "")
                dgvSequenceNumber.DataSource = bnSequenceNumber.BindingSource
                dgvSequenceNumber.Columns("Company_CR_Number").Visible = False
                dgvSequenceNumber.Columns("Time_Stamp").Visible = False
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
                dgvSequenceNumber.EndEdit()
                bnSequenceNumber.BindingSource.EndEdit()
                mobjSequenceNumber.UpdateSequenceNumbers(mdsSequenceNumber, mstrCompanyCRNumber)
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
