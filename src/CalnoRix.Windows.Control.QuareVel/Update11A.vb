Imports CalnoRix.Windows.Control.Base

Public Class Update11A

    ''' <summary>
    ''' Code that uses lblAmendmentNote must run after InitializeComponent, which creates it.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

End Class
