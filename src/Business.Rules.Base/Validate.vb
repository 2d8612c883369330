Imports Business.Rules.Base.Attributes
Imports Business.Rules.Base.Errors

Namespace Validate

    ''' <summary>An object that reports the violations of its own business rules.</summary>
    Public Interface IEntityValidation
        Function GetBusinessRules() As BusinessErrors
    End Interface

    ''' <summary>
    ''' Checks the rule attributes on an object's public fields and properties against their
    ''' current values.
    ''' </summary>
    Public Class Validation

        ''' <summary>
        ''' Returns one entry for each broken rule, under the member's DisplayName (or its name).
        ''' NotNull fails on Nothing, NotEmpty on an empty text; MaxLength and MinLength compare the
        ''' length of the value as text and pass over Nothing. Properties are checked only where they
        ''' carry an attribute.
        ''' </summary>
        Public Shared Function GetBusinessRules(ByVal objEntity As Object) As BusinessErrors
            Dim objErrors As New BusinessErrors
            For Each objMember As MemberInfo In objEntity.GetType().GetMembers(BindingFlags.Public Or BindingFlags.Instance)
                CheckMember(objEntity, objMember, objErrors)
            Next
            Return objErrors
        End Function

        ''' <summary>The same rules, on the one public field or property named.</summary>
        Public Shared Function GetBusinessRules(ByVal objEntity As Object, ByVal strMemberName As String) As BusinessErrors
            Dim objErrors As New BusinessErrors
            For Each objMember As MemberInfo In objEntity.GetType().GetMember(strMemberName, BindingFlags.Public Or BindingFlags.Instance)
                CheckMember(objEntity, objMember, objErrors)
            Next
            Return objErrors
        End Function

        Private Shared Sub CheckMember(ByVal objEntity As Object, ByVal objMember As MemberInfo, ByVal objErrors As BusinessErrors)
            Dim objValue As Object
            If TypeOf objMember Is FieldInfo Then
                objValue = DirectCast(objMember, FieldInfo).GetValue(objEntity)
            ElseIf TypeOf objMember Is PropertyInfo AndAlso DirectCast(objMember, PropertyInfo).CanRead _
                    AndAlso DirectCast(objMember, PropertyInfo).GetIndexParameters().Length = 0 _
                    AndAlso objMember.IsDefined(GetType(Attribute), False) Then
                objValue = DirectCast(objMember, PropertyInfo).GetValue(objEntity, Nothing)
            Else
                Return
            End If

            Dim objName As DisplayNameAttribute = Attribute.GetCustomAttribute(objMember, GetType(DisplayNameAttribute))
            Dim strName As String = If(objName Is Nothing, objMember.Name, objName.Text)
            Dim objMax As MaxLengthAttribute = Attribute.GetCustomAttribute(objMember, GetType(MaxLengthAttribute))
            Dim objMin As MinLengthAttribute = Attribute.GetCustomAttribute(objMember, GetType(MinLengthAttribute))

            If objValue Is Nothing Then
                If objMember.IsDefined(GetType(NotNullAttribute), False) Then
                    objErrors.Add(strName, strName & " must not be null.")
                End If
                Return
            End If
            Dim strValue As String = objValue.ToString()
            If strValue.Length = 0 AndAlso objMember.IsDefined(GetType(NotEmptyAttribute), False) Then
                objErrors.Add(strName, strName & " must not be empty.")
            End If
            If objMax IsNot Nothing AndAlso strValue.Length > objMax.Length Then
                objErrors.Add(strName, strName & " must be at most " & objMax.Length & " characters.")
            End If
            If objMin IsNot Nothing AndAlso strValue.Length < objMin.Length Then
                objErrors.Add(strName, strName & " must be at least " & objMin.Length & " characters.")
            End If
        End Sub

    End Class

End Namespace
