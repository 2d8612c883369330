''' <summary>
''' Rules placed on the public fields and properties of the data and user-control classes, and
''' the marker on the declaration rule classes. Validation.GetBusinessRules reads them.
''' </summary>
Namespace Attributes

    ''' <summary>The label a violation is reported under, in place of the member's name.</summary>
    Public Class DisplayNameAttribute
        Inherits Attribute
        Public ReadOnly Text As String
        Public Sub New(ByVal strText As String)
            Text = strText
        End Sub
    End Class

    ''' <summary>The value must not be Nothing.</summary>
    Public Class NotNullAttribute
        Inherits Attribute
    End Class

    ''' <summary>The value must not be an empty text.</summary>
    Public Class NotEmptyAttribute
        Inherits Attribute
    End Class

    ''' <summary>The value, as text, may be at most Length characters long.</summary>
    Public Class MaxLengthAttribute
        Inherits Attribute
        Public ReadOnly Length As Integer
        Public Sub New(ByVal intLength As Integer)
            Length = intLength
        End Sub
    End Class

    ''' <summary>The value, as text, must be at least Length characters long.</summary>
    Public Class MinLengthAttribute
        Inherits Attribute
        Public ReadOnly Length As Integer
        Public Sub New(ByVal intLength As Integer)
            Length = intLength
        End Sub
    End Class

    ''' <summary>Marks a declaration rule class; the rule checks its input only when ForImplementation is True.</summary>
    <AttributeUsage(AttributeTargets.Class)> _
    Public Class BusinessRulesAttribute
        Inherits Attribute
        Public Property ForImplementation As Boolean
    End Class

End Namespace
