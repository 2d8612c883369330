''' <summary>
''' Go-between of an item section and the calculator panel (CalnoRixCalculator) that share one
''' instance. The section fills the values and calls Open, which raises Panel_Open for the panel;
''' the panel hands its result back through TotalAmount and CloseAndPost, which the section
''' receives as Panel_Close.
''' </summary>
Public Class Calculator

    ''' <summary>
    ''' The sender is the invoice number the calculation is for.
    ''' </summary>
    Public Event Panel_Open(ByVal sender As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' bolPost is True when the panel's total is to be taken, False when it was cancelled.
    ''' </summary>
    Public Event Panel_Close(ByVal bolPost As Boolean)

    Public Property PermitItems() As Global.QuareVel.UC.Items
    Public Property InvoiceNumber() As String = ""
    Public Property SequenceNumber() As Integer
    Public Property UnitPriceAmount() As String = ""
    Public Property UnitPriceUOM() As String = ""
    Public Property CIFAmount() As Double
    Public Property TotalAmount() As String = ""

    Public Sub Open()
        RaiseEvent Panel_Open(InvoiceNumber, System.EventArgs.Empty)
    End Sub

    Public Sub CloseAndPost(ByVal bolPost As Boolean)
        RaiseEvent Panel_Close(bolPost)
    End Sub

End Class
