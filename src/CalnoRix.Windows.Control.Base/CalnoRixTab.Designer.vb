Partial Class CalnoRixTab
    Inherits TabControl

    ' Property contains winform designer
    Private components As System.ComponentModel.IContainer

    ' ------------------------------------------------------------------------------
    ' Description: 
    ' Dispose method is implemented to the underlying component
    '
    ' Arguments:
    '   input disposing : boolean value
    '
    ' Returns:
    '   Nothing
    ' ------------------------------------------------------------------------------
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    ' ------------------------------------------------------------------------------
    ' Required method for Designer support - do not modify the contents of this method
    ' Defines the underlying component for disposal
    ' ------------------------------------------------------------------------------
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
    End Sub
End Class
