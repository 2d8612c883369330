' Represents one prohibition order type record with a code and a description, backed by
' `TradEConnectDC.ProhibitionOrderTypeDC`. Setters validate unless `Loading` is set, and broken
' rules plus the dirty flag decide whether `Save` or `Update` call the data layer. `LoadRecord`
' fetches a record by the current code into a stored structure that `LoadObject` copies into the
' fields, and `Rollback` reapplies that copy. Data calls are wrapped so that failures reach the
' caller.
Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports TradEConnectShared.Structures
Imports TradEConnectShared.Interfaces
Public Class ProhibitionOrderType
    Inherits BusinessBase

    ''' <summary>
    ''' This is the last record fetched by `LoadRecord`; `Rollback` restores the fields from it.
    ''' </summary>
    Private msProhibitionOrderType As structProhibitionOrderType
    Dim mstrPOTypeCode As String = ""
    Dim mstrPOTypeDescription As String = ""
    Dim mdteTimeStamp As Date = Nothing

    ''' <summary>
    ''' This is the outgoing structure that `Save` and `Update` fill before calling the data layer;
    ''' it persists between calls.
    ''' </summary>
    Private sProhibitionOrderType As structProhibitionOrderType

#Region " Properties "

    Public Event Errs(ByVal obj As Business.Rules.Base.Errors.BusinessErrors)

    <DisplayName("PO Type Code"), NotEmpty(), NotNull(), MaxLength(3)>
    Public Property POTypeCode() As String
        Get
            Return mstrPOTypeCode
        End Get
        Set(ByVal Value As String)
            ' Every assignment is stored and, outside `Loading`, validated. There is no
            ' unchanged-value check like the one in `PermitApprovalCode`'s condition setter.
            mstrPOTypeCode = Value
            If Loading = False Then
                Validate("POTypeCode")
            End If
        End Set
    End Property
    <DisplayName("PO Type Description"), NotEmpty(), NotNull(), MaxLength(35)>
    Public Property POTypeDescription() As String
        Get
            Return mstrPOTypeDescription
        End Get
        Set(ByVal Value As String)
            ' Unlike the permit condition, the description is required (not empty, not null) and
            ' limited to 35 characters.
            mstrPOTypeDescription = Value
            If Loading = False Then
                Validate("POTypeDescription")
            End If
        End Set
    End Property
#End Region

#Region " Methods "

    Public Sub New()
        mobjRules = New BrokenRules
        ' A blank object starts with its code rule broken, so `Save` and `Update` do nothing until
        ' a valid code is assigned.
        mobjRules.BrokenRule("POTypeCode", True)
    End Sub

    Public Sub New(ByVal strPOTypeCode As String)
        mobjRules = New BrokenRules
        ' The keyed constructor stores the code directly, with no validation and no broken rule.
        mstrPOTypeCode = strPOTypeCode
    End Sub

    Public Overrides Function ToString() As String
        Return mstrPOTypeCode
    End Function

    Public Sub LoadRecord()
        Try
            Dim oProhibitionOrderType As IProhibitionOrderType
            oProhibitionOrderType = New TradEConnectDC.ProhibitionOrderTypeDC
            ' The current code is the lookup key, and `LoadObject` then overwrites both fields
            ' from the fetched record.
            msProhibitionOrderType = oProhibitionOrderType.LoadRecord(mstrPOTypeCode)
            oProhibitionOrderType = Nothing
            LoadObject()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub LoadObject()
        mstrPOTypeCode = msProhibitionOrderType.POTypeCode
        mstrPOTypeDescription = msProhibitionOrderType.POTypeDescription
    End Sub

    Public Sub Rollback()
        ' This reverts the fields to the last record fetched by `LoadRecord`.
        LoadObject()
    End Sub

    Public Sub Delete()
        Try
            Dim oProhibitionOrderType As IProhibitionOrderType
            oProhibitionOrderType = New TradEConnectDC.ProhibitionOrderTypeDC
            oProhibitionOrderType.Delete(mstrPOTypeCode)
            oProhibitionOrderType = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Save()
        ' `Save` writes only when no rules are broken and the object is dirty; otherwise it does
        ' nothing.
        If mobjRules.Count = 0 Then
            Try
                If mblnDirty Then
                    Dim strID As String

                    strID = mstrPOTypeCode

                    sProhibitionOrderType.POTypeCode = mstrPOTypeCode
                    sProhibitionOrderType.POTypeDescription = mstrPOTypeDescription

                    Dim oProhibitionOrderType As IProhibitionOrderType
                    oProhibitionOrderType = New TradEConnectDC.ProhibitionOrderTypeDC
                    ' The code goes both inside the structure and as the separate key argument.
                    oProhibitionOrderType.Save(sProhibitionOrderType, mstrPOTypeCode)
                    oProhibitionOrderType = Nothing

                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))

                    ' The flag is cleared only after the data call and the `Added` event succeed;
                    ' if either throws, the exception reaches the caller with the object still
                    ' dirty.
                    mblnDirty = False
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End If
    End Sub

    Public Sub Update()
        If mobjRules.Count = 0 Then
            Try
                If mblnDirty Then
                    Dim strID As String

                    strID = mstrPOTypeCode

                    ' Only the description is copied into the structure; the code is passed to the
                    ' data layer as the key argument.
                    sProhibitionOrderType.POTypeDescription = mstrPOTypeDescription

                    Dim oProhibitionOrderType As IProhibitionOrderType
                    oProhibitionOrderType = New TradEConnectDC.ProhibitionOrderTypeDC
                    oProhibitionOrderType.Update(sProhibitionOrderType, mstrPOTypeCode)
                    oProhibitionOrderType = Nothing

                    CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Updated))

                    ' After the `Updated` event is raised, the object is marked clean, so
                    ' repeating `Update` does nothing until it becomes dirty again.
                    mblnDirty = False
                End If
            Catch ex As Exception
                Throw ex
            End Try
        End If
    End Sub
#End Region

End Class
