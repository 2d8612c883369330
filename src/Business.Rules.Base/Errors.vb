Namespace Errors

    ''' <summary>
    ''' The business-rule violations found on an object: each message is added under the display
    ''' name of the field it concerns; one field may hold several messages.
    ''' </summary>
    Public Class BusinessErrors
        Inherits NameValueCollection
    End Class

End Namespace
