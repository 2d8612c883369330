' Represents one permit approval code record with a code and a condition, backed by
' `TradEConnectDC.PermitApprovalCodeDC`. The property setters call the base `Validate` unless
' `Loading` is set. Broken rules and the dirty flag decide whether `Save` or `Update` reach the
' data layer. `LoadRecord` fetches a record by the current code into a stored structure, and
' `LoadObject` copies that structure into the fields; `Rollback` reuses the same copy step. `Save`
' and `Update` each fill a second structure, pass it with the code, raise a change event and clear
' the dirty flag.
Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports TradEConnectShared.Interfaces
Imports TradEConnectShared.Structures
Imports Business.Rules.Base.Errors
Public Class PermitApprovalCode
    Inherits BusinessBase

    ''' <summary>
    ''' This is the last record fetched by `LoadRecord`, and `Rollback` restores the fields from it.
    ''' </summary>
    Private msPermitApprovalCode As structPermitApprovalCode
    Dim mstrCASCPermitCode As String = ""
    Dim mstrCASCPermitCondition As String = ""
    Dim mdteTimeStamp As Date = Nothing

    ''' <summary>
    ''' This is the outgoing structure filled by `Save` and `Update`; it keeps its values between
    ''' those calls.
    ''' </summary>
    Private sPermitApprovalCode As structPermitApprovalCode

#Region " Properties "

    Public Event Errs(ByVal obj As BusinessErrors)

    <DisplayName("CASC Permit Code"), NotEmpty(), NotNull(), MaxLength(3)>
    Public Property CASCPermitCode() As String
        Get
            Return mstrCASCPermitCode
        End Get
        Set(ByVal Value As String)
            mstrCASCPermitCode = Value
            ' While `Loading` is `True`, such as during a bulk fill, the value is stored without
            ' validation.
            If Loading = False Then
                Validate("CASCPermitCode")
            End If
        End Set
    End Property
    <DisplayName("CASC Permit Condition"), MaxLength(60)>
    Public Property CASCPermitCondition() As String
        Get
            Return mstrCASCPermitCondition
        End Get
        Set(ByVal Value As String)
            ' The trimmed current value is compared with the untrimmed new value. For example, if
            ' the current value is "ABC " and the new value is "ABC", they compare equal, so
            ' nothing is stored or validated.
            If mstrCASCPermitCondition.Trim <> Value Then
                mstrCASCPermitCondition = Value
                If Loading = False Then
                    Validate("CASCPermitCondition")
                End If
            End If
        End Set
    End Property
#End Region

#Region " Methods "

    Public Sub New()
        mobjRules = New BrokenRules
        ' A new blank object starts with its code rule broken, so `Save` and `Update` do nothing
        ' until a valid code is set.
        mobjRules.BrokenRule("CASCPermitCode", True)
    End Sub

    Public Sub New(ByVal strCASCPermitCode As String)
        mobjRules = New BrokenRules
        ' The keyed constructor stores the code directly without validation and marks no rule
        ' broken.
        mstrCASCPermitCode = strCASCPermitCode
    End Sub

    Public Overrides Function ToString() As String
        Return mstrCASCPermitCode
    End Function

    Public Sub LoadRecord()
        Dim oPermitApprovalCode As IPermitApprovalCode
        oPermitApprovalCode = New TradEConnectDC.PermitApprovalCodeDC
        ' The record is fetched using the current code as the key, and then both fields are
        ' replaced from the result.
        msPermitApprovalCode = oPermitApprovalCode.LoadRecord(mstrCASCPermitCode)
        oPermitApprovalCode = Nothing
        LoadObject()
    End Sub

    Private Sub LoadObject()
        mstrCASCPermitCode = msPermitApprovalCode.CASCPermitCode
        mstrCASCPermitCondition = msPermitApprovalCode.CASCPermitCondition
    End Sub

    Public Sub Rollback()
        LoadObject()
    End Sub

    Public Sub Delete()
        Dim oPermitApprovalCode As IPermitApprovalCode
        oPermitApprovalCode = New TradEConnectDC.PermitApprovalCodeDC
        oPermitApprovalCode.Delete(mstrCASCPermitCode)
        oPermitApprovalCode = Nothing
    End Sub

    Public Sub Save()
        ' `Save` writes only when no rules are broken and the object is dirty; otherwise it
        ' returns silently.
        If mobjRules.Count = 0 Then
            If mblnDirty Then
                Dim strID As String

                strID = mstrCASCPermitCode

                sPermitApprovalCode.CASCPermitCode = mstrCASCPermitCode
                sPermitApprovalCode.CASCPermitCondition = mstrCASCPermitCondition

                Dim oPermitApprovalCode As IPermitApprovalCode
                oPermitApprovalCode = New TradEConnectDC.PermitApprovalCodeDC
                ' The code is sent both inside the structure and as a separate argument.
                oPermitApprovalCode.Save(sPermitApprovalCode, mstrCASCPermitCode)
                oPermitApprovalCode = Nothing

                CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))

                ' The dirty flag is cleared only after the data call and the `Added` event. If
                ' either throws, the object stays dirty.
                mblnDirty = False
            End If
        End If
    End Sub

    Public Sub Update()
        If mobjRules.Count = 0 Then
            If mblnDirty Then
                Dim strID As String

                strID = mstrCASCPermitCode

                ' Only the condition is copied into the structure here; the code goes to the data
                ' layer as the separate key argument.
                sPermitApprovalCode.CASCPermitCondition = mstrCASCPermitCondition

                Dim oPermitApprovalCode As IPermitApprovalCode
                oPermitApprovalCode = New TradEConnectDC.PermitApprovalCodeDC
                oPermitApprovalCode.Update(sPermitApprovalCode, mstrCASCPermitCode)
                oPermitApprovalCode = Nothing

                CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))

                mblnDirty = False
            End If
        End If
    End Sub
#End Region

End Class
