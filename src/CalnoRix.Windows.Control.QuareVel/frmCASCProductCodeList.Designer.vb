<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCASCProductCodeList
    Inherits CalnoRix.Windows.Control.Base.frmEditBase

#Region " Windows Form Designer generated code "

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents PaneCaption1 As CalnoRix.Windows.Control.Base.PaneCaption
    Friend WithEvents lblCASCProductCode As System.Windows.Forms.Label
    Friend WithEvents cmbCASCProductCode As CalnoRix.Windows.Control.Base.CalnoRixComboBox

    ' è stato eseguito l'override del metodo Dispose per pulire la lista dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTA: la procedura che segue è richiesta da Windows Form Designer
    'Può essere modificata utilizzando Windows Form Designer.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PaneCaption1 = New CalnoRix.Windows.Control.Base.PaneCaption
        Me.lblCASCProductCode = New System.Windows.Forms.Label
        Me.cmbCASCProductCode = New CalnoRix.Windows.Control.Base.CalnoRixComboBox
        CType(Me.erpMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(110, 34)
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(198, 34)
        '
        'btnRules
        '
        Me.btnRules.Location = New System.Drawing.Point(8, 34)
        '
        'PaneCaption1
        '
        Me.PaneCaption1.BackColor = System.Drawing.Color.Lavender
        Me.PaneCaption1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PaneCaption1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.PaneCaption1.InactiveGradientHighColor = System.Drawing.Color.Lavender
        Me.PaneCaption1.InactiveGradientLowColor = System.Drawing.Color.Lavender
        Me.PaneCaption1.Location = New System.Drawing.Point(0, 0)
        Me.PaneCaption1.Name = "PaneCaption1"
        Me.PaneCaption1.Size = New System.Drawing.Size(278, 63)
        Me.PaneCaption1.TabIndex = 3
        '
        'lblCASCProductCode
        '
        Me.lblCASCProductCode.AutoSize = True
        Me.lblCASCProductCode.BackColor = System.Drawing.Color.Lavender
        Me.lblCASCProductCode.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblCASCProductCode.Location = New System.Drawing.Point(5, 9)
        Me.lblCASCProductCode.Name = "lblCASCProductCode"
        Me.lblCASCProductCode.Size = New System.Drawing.Size(99, 14)
        Me.lblCASCProductCode.TabIndex = 0
        Me.lblCASCProductCode.Text = "Invoice Number :"
        Me.lblCASCProductCode.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmbCASCProductCode
        '
        Me.cmbCASCProductCode.BorderStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.TipiBordi.NoneD
        Me.cmbCASCProductCode.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.cmbCASCProductCode.ColumnNum = 4
        Me.cmbCASCProductCode.ColumnWidth = "60; 120; 80; 80"
        Me.cmbCASCProductCode.DisplayMember = "Text"
        Me.cmbCASCProductCode.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbCASCProductCode.DropDownBackColor = System.Drawing.Color.FromArgb(CType(CType(193, Byte), Integer), CType(CType(210, Byte), Integer), CType(CType(238, Byte), Integer))
        Me.cmbCASCProductCode.DropDownForeColor = System.Drawing.Color.Black
        Me.cmbCASCProductCode.DropDownStyle = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CustomDropDownStyle.DropDownList
        Me.cmbCASCProductCode.DropDownWidth = 360
        Me.cmbCASCProductCode.EnterFocusColor = System.Drawing.Color.Empty
        Me.cmbCASCProductCode.GridLineColor = System.Drawing.Color.LightGray
        Me.cmbCASCProductCode.GridLineHorizontal = False
        Me.cmbCASCProductCode.GridLineVertical = False
        Me.cmbCASCProductCode.LeaveFocusColor = System.Drawing.Color.Empty
        Me.cmbCASCProductCode.LoadingType = CalnoRix.Windows.Control.Base.CalnoRixComboBox.CaricamentoCombo.Manual
        Me.cmbCASCProductCode.Location = New System.Drawing.Point(148, 2)
        Me.cmbCASCProductCode.ManagingFastMouseMoving = True
        Me.cmbCASCProductCode.ManagingFastMouseMovingInterval = 30
        Me.cmbCASCProductCode.Mandatory = False
        Me.cmbCASCProductCode.Name = "cmbCASCProductCode"
        Me.cmbCASCProductCode.Size = New System.Drawing.Size(128, 21)
        Me.cmbCASCProductCode.TabIndex = 8
        '
        'frmCASCProductCodeList
        '
        Me.ClientSize = New System.Drawing.Size(278, 63)
        Me.Controls.Add(Me.cmbCASCProductCode)
        Me.Controls.Add(Me.lblCASCProductCode)
        Me.Controls.Add(Me.PaneCaption1)
        Me.Name = "frmCASCProductCodeList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CASC Product Code List"
        Me.Controls.SetChildIndex(Me.PaneCaption1, 0)
        Me.Controls.SetChildIndex(Me.btnOK, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.btnRules, 0)
        Me.Controls.SetChildIndex(Me.lblCASCProductCode, 0)
        Me.Controls.SetChildIndex(Me.cmbCASCProductCode, 0)
        CType(Me.erpMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
