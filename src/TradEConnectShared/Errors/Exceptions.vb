' Defines validation exceptions that derive from ApplicationException, each building a fixed
' English message in its constructor, sometimes with a number or list spliced in. Callers throw
' them and show the resulting Message text. No type holds state beyond that message, and none adds
' members of its own.
Option Explicit On
Option Strict On


Namespace Errors

    Public Class AllowedValuesException
        Inherits ApplicationException

        Public Sub New(ByVal strValues As String)

            ' strValues is appended exactly as given, so the caller formats the list; passing "A,
            ' B" yields "The value must be one of the following: A, B".
            MyBase.New("The value must be one of the following: " + strValues)
        End Sub

    End Class

    Public Class FutureDateException
        Inherits ApplicationException

        Public Sub New()
            MyBase.New("This date can not occur in the future.")
        End Sub
    End Class

    Public Class UnderAgeException
        Inherits ApplicationException

        Public Sub New(ByVal intAge As Integer)
            ' An age of 18 produces "This person must be over 18.", so the text says "over"
            ' whatever the check actually compares.
            MyBase.New("This person must be over " + intAge.ToString + ".")
        End Sub
    End Class

    Public Class OverAgeException
        Inherits ApplicationException

        Public Sub New(ByVal intAge As Integer)
            ' CStr on an Integer gives the same digits as ToString; 65 yields "This person cannot
            ' be over the age of 65.".
            MyBase.New("This person cannot be over the age of " + CStr(intAge) + ".")
        End Sub
    End Class

    Public Class BeforeCompanyCreatedException
        Inherits ApplicationException

        Public Sub New()
            ' The founding date is fixed text inside the message and is not computed from
            ' anything, so changing it means editing this string.
            MyBase.New("This date cannot occur before the date the company was created on (1 January 1976).")
        End Sub
    End Class

    Public Class SpecificFutureDateException
        Inherits ApplicationException

        ''' <summary>
        ''' Member names appear verbatim in the message through ToString, so renaming a member
        ''' changes the text users see.
        ''' </summary>
        Public Enum Unit
            Days
            Weeks
            Months
            Years
        End Enum

        Public Sub New(ByVal intPeriod As Integer, ByVal intUnit As Unit)
            ' The arguments (3, Unit.Months) produce "This date may not occur more than 3
            ' Months.".
            MyBase.New("This date may not occur more than " + intPeriod.ToString + " " + intUnit.ToString + ".")
        End Sub
    End Class

    Public Class MaximumLengthException
        Inherits ApplicationException

        Public Sub New(ByVal MaxLength As Integer)
            MyBase.New("The maximum length for this value is " + MaxLength.ToString + " characters.")
        End Sub
    End Class

    Public Class RequiredLengthException
        Inherits ApplicationException

        Public Sub New(ByVal ReqLength As Integer)
            MyBase.New("The required length for this value is " + ReqLength.ToString + " characters.")
        End Sub
    End Class


    Public Class ZeroLengthException
        Inherits ApplicationException

        Public Sub New()
            MyBase.New("A value must be entered for this item.")
        End Sub
    End Class

    Public Class PasswordDoesntMatchConfirm
        Inherits ApplicationException

        Public Sub New()
            MyBase.New("Password does not match Confirm Password")
        End Sub
    End Class
End Namespace
