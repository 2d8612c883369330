' Compares the first two characters of the trimmed country of final destination with those of the
' trimmed port of discharge, doing all the work inside the constructor. The outcome goes into two
' fields that IsValid and ValidationError only read back. The check runs only when the class's own
' BusinessRules attribute has ForImplementation set; otherwise both fields keep their initial
' valid and empty values. Callers construct the object, read both results, then call Dispose.
Imports Business.Rules.Base.Attributes
<BusinessRules(ForImplementation:=True)> Public Class ValidateFinalDestinationRule02
    Implements DeclarationValidationStrategy
    Implements IDisposable

    ''' <summary>
    ''' Starts as valid, so a skipped check reports valid with an empty message.
    ''' </summary>
    Private mbolIsValid As Boolean = True
    Private mstrValidationError As String = ""

    Private bussRulesAttr As BusinessRules
    Private bolForImplementation As Boolean = False

    Public Sub New(ByVal strCountryOfDestination As String, ByVal strPortOfDischarge As String)
        Try
            ' If the attribute were absent, GetCustomAttribute gives Nothing, reading
            ' ForImplementation then throws, and the Catch below turns that into the wrapped
            ' exception.
            bussRulesAttr = Attribute.GetCustomAttribute(GetType(ValidateFinalDestinationRule02), GetType(BusinessRules))
            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation = True Then
                ' Example: "AB" against "ABXYZ" compares "AB" with "AB" and passes, while "CD"
                ' against "ABXYZ" fails. Left returns the whole string when it is shorter than two
                ' characters, so a one-letter value is compared as it stands.
                If Left(Trim(strCountryOfDestination), 2) <> Left(Trim(strPortOfDischarge), 2) Then
                    mbolIsValid = False
                    mstrValidationError = "Please confirm Country of Final Destination and Port of Discharge."
                Else
                    mbolIsValid = True
                    mstrValidationError = ""
                End If
            End If
            bussRulesAttr = Nothing
        Catch excep As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            ' The original exception is kept as the inner exception, and no instance reaches the
            ' caller because the constructor throws.
            Throw New Exception("Unable to validate rule : ValidateFinalDestinationRule02", excep)
        End Try
    End Sub

    Public Function IsValid() As Boolean Implements DeclarationValidationStrategy.IsValid
        Return mbolIsValid
    End Function

    Public Function ValidationError() As String Implements DeclarationValidationStrategy.ValidationError
        Return mstrValidationError
    End Function

#Region " IDisposable Support "
    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        ' Nothing is released on either path; the flag only records that Dispose has run, so
        ' repeated calls change nothing further.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose, DeclarationValidationStrategy.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region


#End Region

End Class
