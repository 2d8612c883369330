Imports CalnoRix.Utilities

Namespace Global.SingaporePlace

    ''' <summary>
    ''' Entry form of one Singapore place code. A new or duplicated place is saved, one with a
    ''' short code is updated; the short code and place code can't change once stored.
    ''' </summary>
    Public Class frmSingaporePlace
        Inherits CalnoRix.Windows.Control.Base.frmEditBase

        Private WithEvents mobjSingaporePlace As TradEConnectUC.SingaporePlace

        Friend WithEvents lblInhouseShortCode As System.Windows.Forms.Label
        Friend WithEvents txtInhouseShortCode As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Friend WithEvents lblPlaceCode As System.Windows.Forms.Label
        Friend WithEvents txtPlaceCode As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Friend WithEvents lblPlaceDescription As System.Windows.Forms.Label
        Friend WithEvents txtPlaceDescription As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Friend WithEvents lblPlaceNameAddress1 As System.Windows.Forms.Label
        Friend WithEvents txtPlaceNameAddress1 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Friend WithEvents lblPlaceNameAddress2 As System.Windows.Forms.Label
        Friend WithEvents txtPlaceNameAddress2 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Friend WithEvents lblPlaceNameAddress3 As System.Windows.Forms.Label
        Friend WithEvents txtPlaceNameAddress3 As CalnoRix.Windows.Control.Base.CalnoRixTextBox
        Friend WithEvents lblPlaceCategory As System.Windows.Forms.Label
        Friend WithEvents txtPlaceCategory As CalnoRix.Windows.Control.Base.CalnoRixTextBox

        Public Sub New(ByRef objSingaporePlace As TradEConnectUC.SingaporePlace)
            MyBase.New()
            InitializeComponent()
            mobjSingaporePlace = objSingaporePlace
            ' OK starts disabled for an invalid object; the BrokenRule handler turns it back on.
            If Not mobjSingaporePlace.IsValid Then btnOK.Enabled = False
            ' A stored record keeps its key: the key boxes are closed and OK updates it.
            If mobjSingaporePlace.InhouseShortCode.Length <> 0 Then
                txtInhouseShortCode.Enabled = False
                txtPlaceCode.Enabled = False
            End If
        End Sub

        ''' <summary>"Duplicate" opens the key boxes again, so the copy is saved under a new key.</summary>
        Public WriteOnly Property TaskName() As String
            Set(ByVal Value As String)
                If Value = "Duplicate" Then
                    txtInhouseShortCode.Enabled = True
                    txtPlaceCode.Enabled = True
                End If
            End Set
        End Property

        Private Sub InitializeComponent()
            Me.lblInhouseShortCode = New System.Windows.Forms.Label
            Me.txtInhouseShortCode = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
            Me.lblPlaceCode = New System.Windows.Forms.Label
            Me.txtPlaceCode = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
            Me.lblPlaceDescription = New System.Windows.Forms.Label
            Me.txtPlaceDescription = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
            Me.lblPlaceNameAddress1 = New System.Windows.Forms.Label
            Me.txtPlaceNameAddress1 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
            Me.lblPlaceNameAddress2 = New System.Windows.Forms.Label
            Me.txtPlaceNameAddress2 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
            Me.lblPlaceNameAddress3 = New System.Windows.Forms.Label
            Me.txtPlaceNameAddress3 = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
            Me.lblPlaceCategory = New System.Windows.Forms.Label
            Me.txtPlaceCategory = New CalnoRix.Windows.Control.Base.CalnoRixTextBox
            Me.SuspendLayout()
            Me.lblInhouseShortCode.Text = "Inhouse/Short Code"
            Me.lblInhouseShortCode.SetBounds(12, 15, 130, 20)
            Me.txtInhouseShortCode.Name = "txtInhouseShortCode"
            Me.txtInhouseShortCode.MaxLength = 10
            Me.txtInhouseShortCode.SetBounds(150, 12, 300, 20)
            Me.txtInhouseShortCode.TabIndex = 0
            Me.lblPlaceCode.Text = "Place Code"
            Me.lblPlaceCode.SetBounds(12, 43, 130, 20)
            Me.txtPlaceCode.Name = "txtPlaceCode"
            Me.txtPlaceCode.MaxLength = 7
            Me.txtPlaceCode.SetBounds(150, 40, 300, 20)
            Me.txtPlaceCode.TabIndex = 1
            Me.lblPlaceDescription.Text = "Description"
            Me.lblPlaceDescription.SetBounds(12, 71, 130, 20)
            Me.txtPlaceDescription.Name = "txtPlaceDescription"
            Me.txtPlaceDescription.MaxLength = 1024
            Me.txtPlaceDescription.SetBounds(150, 68, 300, 20)
            Me.txtPlaceDescription.TabIndex = 2
            Me.lblPlaceNameAddress1.Text = "Name/Address 1"
            Me.lblPlaceNameAddress1.SetBounds(12, 99, 130, 20)
            Me.txtPlaceNameAddress1.Name = "txtPlaceNameAddress1"
            Me.txtPlaceNameAddress1.MaxLength = 35
            Me.txtPlaceNameAddress1.SetBounds(150, 96, 300, 20)
            Me.txtPlaceNameAddress1.TabIndex = 3
            Me.lblPlaceNameAddress2.Text = "Name/Address 2"
            Me.lblPlaceNameAddress2.SetBounds(12, 127, 130, 20)
            Me.txtPlaceNameAddress2.Name = "txtPlaceNameAddress2"
            Me.txtPlaceNameAddress2.MaxLength = 35
            Me.txtPlaceNameAddress2.SetBounds(150, 124, 300, 20)
            Me.txtPlaceNameAddress2.TabIndex = 4
            Me.lblPlaceNameAddress3.Text = "Name/Address 3"
            Me.lblPlaceNameAddress3.SetBounds(12, 155, 130, 20)
            Me.txtPlaceNameAddress3.Name = "txtPlaceNameAddress3"
            Me.txtPlaceNameAddress3.MaxLength = 35
            Me.txtPlaceNameAddress3.SetBounds(150, 152, 300, 20)
            Me.txtPlaceNameAddress3.TabIndex = 5
            Me.lblPlaceCategory.Text = "Category"
            Me.lblPlaceCategory.SetBounds(12, 183, 130, 20)
            Me.txtPlaceCategory.Name = "txtPlaceCategory"
            Me.txtPlaceCategory.SetBounds(150, 180, 300, 20)
            Me.txtPlaceCategory.TabIndex = 6
            Me.btnOK.Location = New System.Drawing.Point(290, 216)
            Me.btnCancel.Location = New System.Drawing.Point(375, 216)
            Me.btnRules.Location = New System.Drawing.Point(12, 216)
            Me.btnRules.Visible = False
            Me.ClientSize = New System.Drawing.Size(462, 249)
            Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblInhouseShortCode, Me.txtInhouseShortCode, Me.lblPlaceCode, Me.txtPlaceCode, Me.lblPlaceDescription, Me.txtPlaceDescription, Me.lblPlaceNameAddress1, Me.txtPlaceNameAddress1, Me.lblPlaceNameAddress2, Me.txtPlaceNameAddress2, Me.lblPlaceNameAddress3, Me.txtPlaceNameAddress3, Me.lblPlaceCategory, Me.txtPlaceCategory})
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "frmSingaporePlace"
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
            Me.Text = "Maintenance - Singapore Place Code"
            Me.ResumeLayout(False)
        End Sub

        Private Sub frmSingaporePlace_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            With mobjSingaporePlace
                txtInhouseShortCode.Text = .InhouseShortCode
                txtPlaceCode.Text = .PlaceCode
                txtPlaceDescription.Text = .PlaceDescription
                txtPlaceNameAddress1.Text = .PlaceNameAddress1
                txtPlaceNameAddress2.Text = .PlaceNameAddress2
                txtPlaceNameAddress3.Text = .PlaceNameAddress3
                txtPlaceCategory.Text = .PlaceCategory
            End With
            txtInhouseShortCode.Mandatory = True
            txtPlaceCode.Mandatory = True
            txtPlaceDescription.Mandatory = True
        End Sub

        Private Sub txtInhouseShortCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtInhouseShortCode.Validated
            Try
                mobjSingaporePlace.InhouseShortCode = Trim(txtInhouseShortCode.Text)
            Catch ex As Exception
                MessageBox.Show("Inhouse/Short Code: " & ex.Message & ". Error has been logged", "Singapore Place Code")
                If Global.CodeMaintenance.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            End Try
        End Sub

        Private Sub txtPlaceCode_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPlaceCode.Validated
            Try
                mobjSingaporePlace.PlaceCode = Trim(txtPlaceCode.Text)
            Catch ex As Exception
                MessageBox.Show("Place Code: " & ex.Message & ". Error has been logged", "Singapore Place Code")
                If Global.CodeMaintenance.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            End Try
        End Sub

        Private Sub txtPlaceDescription_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPlaceDescription.Validated
            Try
                mobjSingaporePlace.PlaceDescription = Trim(txtPlaceDescription.Text)
            Catch ex As Exception
                MessageBox.Show("Description: " & ex.Message & ". Error has been logged", "Singapore Place Code")
                If Global.CodeMaintenance.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            End Try
        End Sub

        Private Sub txtPlaceNameAddress1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPlaceNameAddress1.Validated
            Try
                mobjSingaporePlace.PlaceNameAddress1 = Trim(txtPlaceNameAddress1.Text)
            Catch ex As Exception
                MessageBox.Show("Name/Address 1: " & ex.Message & ". Error has been logged", "Singapore Place Code")
                If Global.CodeMaintenance.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            End Try
        End Sub

        Private Sub txtPlaceNameAddress2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPlaceNameAddress2.Validated
            Try
                mobjSingaporePlace.PlaceNameAddress2 = Trim(txtPlaceNameAddress2.Text)
            Catch ex As Exception
                MessageBox.Show("Name/Address 2: " & ex.Message & ". Error has been logged", "Singapore Place Code")
                If Global.CodeMaintenance.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            End Try
        End Sub

        Private Sub txtPlaceNameAddress3_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPlaceNameAddress3.Validated
            Try
                mobjSingaporePlace.PlaceNameAddress3 = Trim(txtPlaceNameAddress3.Text)
            Catch ex As Exception
                MessageBox.Show("Name/Address 3: " & ex.Message & ". Error has been logged", "Singapore Place Code")
                If Global.CodeMaintenance.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            End Try
        End Sub

        Private Sub txtPlaceCategory_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPlaceCategory.Validated
            Try
                mobjSingaporePlace.PlaceCategory = Trim(txtPlaceCategory.Text)
            Catch ex As Exception
                MessageBox.Show("Category: " & ex.Message & ". Error has been logged", "Singapore Place Code")
                If Global.CodeMaintenance.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            End Try
        End Sub

        Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
            Try
                If Required_Mandatory() Then
                    MessageBox.Show("Please fill-in required field(s)", "Save - Singapore Place Code", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Exit Sub
                End If
                Me.Cursor = Cursors.WaitCursor
                If txtInhouseShortCode.Enabled Then
                    mobjSingaporePlace.Save()
                Else
                    mobjSingaporePlace.Update()
                End If
                Me.Close()
            Catch ex As Exception
                MessageBox.Show("TradEConnect Error: " & ex.Message & ". Error has been logged")
                If Global.CodeMaintenance.My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                    CalnoRixExceptionEvent.LogNoPrompt(ex)
                End If
                TradEConnectDC.ErrorDatabase.LogException(ex)
            Finally
                Me.Cursor = Cursors.Default
            End Try
        End Sub


        Private Sub mobjSingaporePlace_BrokenRule(ByVal IsBroken As Boolean) Handles mobjSingaporePlace.BrokenRule
            btnOK.Enabled = Not IsBroken
        End Sub

        Private Function Required_Mandatory() As Boolean
            Return Len(mobjSingaporePlace.InhouseShortCode.Trim) = 0 _
                Or Len(mobjSingaporePlace.PlaceCode.Trim) = 0 _
                Or Len(mobjSingaporePlace.PlaceDescription.Trim) = 0
        End Function

    End Class

End Namespace
