' Tracks broken property rules keyed by property name and raises RuleBroken after every BrokenRule
' call, reporting whether any rule remains.
Imports System.ComponentModel.DataObjectAttribute

Public Class BrokenRules
    Inherits System.Collections.DictionaryBase


    Public Event RuleBroken(ByVal IsBroken As Boolean)

    Public Sub BrokenRule(ByVal strProperty As String, ByVal blnBroken As Boolean)

        ' A duplicate add's exception is swallowed, so re-marking a broken rule is harmless.
        Try
            If blnBroken Then
                Dictionary.Add(strProperty, blnBroken)
            Else
                Dictionary.Remove(strProperty)
            End If
        Catch
        Finally
            If Dictionary.Count > 0 Then
                RaiseEvent RuleBroken(True)
            Else
                RaiseEvent RuleBroken(False)
            End If
        End Try
    End Sub
    Public Sub ClearRules()
        Dictionary.Clear()
    End Sub
End Class
