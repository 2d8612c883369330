Imports Business.Rules.Base.Errors
Imports Business.Rules.Base.Validate

''' <summary>
''' Base of the business objects. A property setter calls Validate with its own name: the rule
''' attributes on that property are checked, the object becomes dirty, and the property is added
''' to or removed from the broken rules. Save and Update of the subclasses write only when no
''' rule is broken and the object is dirty.
''' </summary>
Public MustInherit Class BusinessBase

    Public Event BrokenRule(ByVal IsBroken As Boolean)
    Public Event ObjectChanged(ByVal sender As Object, ByVal e As ChangedEventArgs)
    Public Event Errs(ByVal obj As BusinessErrors)

    Protected WithEvents mobjRules As New BrokenRules
    Protected mblnDirty As Boolean = False
    Private mblnLoading As Boolean = False

    ''' <summary>
    ''' Set while a loader fills the properties, so that loaded values are not validated.
    ''' </summary>
    Public Property Loading() As Boolean
        Get
            Return mblnLoading
        End Get
        Set(ByVal Value As Boolean)
            mblnLoading = Value
        End Set
    End Property

    Public ReadOnly Property IsValid() As Boolean
        Get
            Return mobjRules.Count = 0
        End Get
    End Property

    Public ReadOnly Property IsDirty() As Boolean
        Get
            Return mblnDirty
        End Get
    End Property

    Protected Sub Validate(ByVal strPropertyName As String)
        Dim objErrors As BusinessErrors = Validation.GetBusinessRules(Me, strPropertyName)
        mblnDirty = True
        mobjRules.BrokenRule(strPropertyName, objErrors.Count > 0)
        If objErrors.Count > 0 Then
            RaiseEvent Errs(objErrors)
        End If
    End Sub

    Protected Sub CallChangedEvent(ByVal sender As Object, ByVal e As ChangedEventArgs)
        RaiseEvent ObjectChanged(sender, e)
    End Sub

    Private Sub mobjRules_RuleBroken(ByVal IsBroken As Boolean) Handles mobjRules.RuleBroken
        RaiseEvent BrokenRule(IsBroken)
    End Sub

End Class
