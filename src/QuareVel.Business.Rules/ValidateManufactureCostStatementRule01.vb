' Asks the user, when the rule is built, to confirm that the manufacture cost statement date is
' still valid, and records the answer as the rule's result. The dialog appears only when the
' caller passes a trigger and this class's BusinessRulesAttribute has ForImplementation set;
' otherwise the result is a pass. IsValid and ValidationError return the stored values, and
' Dispose frees nothing.
Imports System.Windows.Forms
Imports Business.Rules
Imports Business.Rules.Base.Attributes.BusinessRulesAttribute
<Global.Business.Rules.Base.Attributes.BusinessRulesAttribute(ForImplementation:=True)> _
Public Class ValidateManufactureCostStatementRule01
    Implements DeclarationValidationStrategy, IDisposable

    Dim mbolIsValid As Boolean = True
    ''' <summary>
    ''' In this rule the field holds the user's answer, "Yes" or "No", rather than an error message.
    ''' It stays empty when the attribute turns the rule off.
    ''' </summary>
    Dim mstrValidationError As String = ""
    Dim bussRulesAttr As Global.Business.Rules.Base.Attributes.BusinessRulesAttribute
    Dim bolForImplementation As Boolean = False
    Public Sub New(ByVal bolTrigger As Boolean)
        Try
            bussRulesAttr = System.Attribute.GetCustomAttribute(GetType(ValidateManufactureCostStatementRule01), GetType(Global.Business.Rules.Base.Attributes.BusinessRulesAttribute))
            bolForImplementation = bussRulesAttr.ForImplementation

            If bolForImplementation Then
                If bolTrigger Then
                    Dim dr As DialogResult
                    ' MessageBox.Show blocks the constructor until the user answers, so this rule
                    ' must be created on a thread that can show Windows Forms dialogs. Yes is the
                    ' default button, and the text is right-aligned.
                    dr = MessageBox.Show("Are you sure that the Manufacture Cost Statement Date is still valid?", "Manufacture Cost Statement Date", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1, MessageBoxOptions.RightAlign)
                    If dr = DialogResult.Yes Then
                        mbolIsValid = True
                        mstrValidationError = "Yes"
                    Else
                        mbolIsValid = False
                        mstrValidationError = "No"
                    End If
                Else
                    ' With no trigger no question is asked: the rule passes and reports "Yes" as
                    ' if the date had been confirmed.
                    mbolIsValid = True
                    mstrValidationError = "Yes"
                End If
            End If

            bussRulesAttr = Nothing
        Catch ex As Exception
            bussRulesAttr = Nothing
            mbolIsValid = False
            Throw New Exception("Unable to validate rule : ValidateManufactureCostStatementRule01", ex)
        End Try
    End Sub

    Public Function IsValid() As Boolean Implements DeclarationValidationStrategy.IsValid
        Return mbolIsValid
    End Function

    Public Function ValidationError() As String Implements DeclarationValidationStrategy.ValidationError
        Return mstrValidationError
    End Function

    Private disposedValue As Boolean = False        ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable If overriding Dispose is needed. 
    Public Sub Dispose() Implements IDisposable.Dispose, DeclarationValidationStrategy.Dispose
        ' Do Not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region
End Class
