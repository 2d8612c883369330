''' <summary>
''' Base of the panels placed on the edit dialogs; erpMain shows the field messages.
''' </summary>
Public Class PaneControlBase
    Inherits System.Windows.Forms.UserControl

    Protected Friend WithEvents erpMain As System.Windows.Forms.ErrorProvider

    Public Sub New()
        MyBase.New()
        Me.erpMain = New System.Windows.Forms.ErrorProvider
        Me.erpMain.ContainerControl = Me
    End Sub

End Class
