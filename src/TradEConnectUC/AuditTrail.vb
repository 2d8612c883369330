' Represents one audit entry (CR number, user, execution time, function name and action) as a
' validated business object that reads and writes through an IAuditTrail data component created
' fresh for each call. LoadRecord fetches a structAuditTrail into msAuditTrail and LoadObject
' copies it onto the properties. Save copies the properties back into that same structure before
' handing it to the data component, so msAuditTrail holds the last loaded or saved snapshot, which
' Rollback restores. The bulk delete, save and query methods work from their arguments rather than
' the instance's fields. Property setters call Validate only while Loading is False.
Imports System.Data.SqlClient
Imports System.Data
Imports CalnoRix.Utilities
Imports Business.Rules.Base
Imports Business.Rules.Base.Attributes
Imports Business.Rules.Base.Errors
Imports TradEConnectShared.Structures
Imports TradEConnectShared.Interfaces
<System.Diagnostics.DebuggerStepThrough()> _
Public Class AuditTrail
    Inherits BusinessBase

#Region " Declarations "
    Public Event Errs(ByVal obj As BusinessErrors)
    ''' <summary>
    ''' Snapshot shared by LoadRecord, LoadObject, Save and Rollback: filled from the data component
    ''' on load and overwritten from the fields on save.
    ''' </summary>
    Private msAuditTrail As structAuditTrail
#End Region
#Region " Properties "

    ''' <summary>
    ''' The setter skips both the assignment and Validate when the value is unchanged, and skips
    ''' Validate while Loading is set, so bulk loaders can fill fields without triggering rule
    ''' checks.
    ''' </summary>
    <NotNull(), NotEmpty(), MaxLength(20), DisplayName("CR Number")> _
    Public Property CRNumber() As String
        Get
            Return mstrCRNumber
        End Get
        Set(ByVal Value As String)
            If mstrCRNumber <> Value Then
                mstrCRNumber = Value
                If Not Loading Then Validate("CRNumber")
            End If
        End Set
    End Property
    Private mstrCRNumber As String = ""
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    <DisplayName("UserID"), NotNull(), MaxLength(20), NotEmpty()> _
    Public Property UserID() As String
        Get
            Return mstrUserID
        End Get
        Set(ByVal Value As String)
            ' Unlike CRNumber, this setter assigns, and validates when not loading, even if the
            ' value is unchanged.
            mstrUserID = Value
            If Not Loading Then Validate("UserID")
        End Set
    End Property
    Private mstrUserID As String = ""
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    <DisplayName("Execution Date Time")> _
    Public Property ExecutionDateTime() As Date
        Get
            Return mdteExecutionDateTime
        End Get
        Set(ByVal Value As Date)
            If mdteExecutionDateTime <> Value Then
                mdteExecutionDateTime = Value
                If Not Loading Then Validate("ExecutionDateTime")
            End If
        End Set
    End Property
    Private mdteExecutionDateTime As Date
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    <DisplayName("Function Name"), MaxLength(40)> _
    Public Property FunctionName() As String
        Get
            Return mstrFunctionName
        End Get
        Set(ByVal Value As String)
            ' The stored value is trimmed before comparing but the incoming one is not, so
            ' assigning "Post " over "Post" counts as a change while assigning "Post" over "Post "
            ' does not.
            If mstrFunctionName.Trim <> Value Then
                mstrFunctionName = Value
                If Not Loading Then Validate("FunctionName")
            End If
        End Set
    End Property
    Private mstrFunctionName As String = ""
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    <MaxLength(70), DisplayName("Action")> _
    Public Property Action() As String
        Get
            Return mstrAction
        End Get
        Set(ByVal Value As String)
            ' Uses the same trimmed-stored-value comparison as FunctionName.
            If mstrAction.Trim <> Value Then
                mstrAction = Value
                If Not Loading Then Validate("Action")
            End If
        End Set
    End Property
    Private mstrAction As String = ""
    Private sAuditTrail As structAuditTrail
#End Region
#Region " public "
    ''' <summary>
    ''' Starts with CRNumber and UserID marked broken, so Save returns without writing until both
    ''' rules are removed from mobjRules.
    ''' </summary>
    Public Sub New()
        mobjRules = New BrokenRules()
        mobjRules.BrokenRule("CRNumber", True)
        mobjRules.BrokenRule("UserID", True)
    End Sub

    ''' <summary>
    ''' Assigns the key fields directly, bypassing the setters, and starts with no broken rules; the
    ''' collection loaders use this and then set each property.
    ''' </summary>
    Public Sub New(ByVal strCRNumber As String, ByVal strUserID As String)
        mobjRules = New BrokenRules()
        mstrCRNumber = strCRNumber
        mstrUserID = strUserID
    End Sub
    Public Overrides Function ToString() As String
        Return mstrCRNumber
    End Function
    ''' <summary>
    ''' Reads the entry for the current CRNumber and UserID into msAuditTrail, then copies it onto
    ''' the properties; any data-layer exception reaches the caller.
    ''' </summary>
    Public Sub LoadRecord()
        Try
            Dim objAuditTrail As IAuditTrail
            objAuditTrail = New TradEConnectDC.AuditTrailDC()
            msAuditTrail = objAuditTrail.LoadRecord(mstrCRNumber, mstrUserID)
            objAuditTrail = Nothing
            LoadObject()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Private Sub LoadObject()
        With Me
            .CRNumber = msAuditTrail.CRNumber
            ' UserID is written to the field directly, so it is not validated here, while the
            ' other properties go through their setters and validate unless Loading is set.
            .mstrUserID = msAuditTrail.UserID
            .ExecutionDateTime = msAuditTrail.ExecutionDateTime
            .FunctionName = msAuditTrail.FunctionName
            .Action = msAuditTrail.Action
        End With
    End Sub

    Public Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
        Dim odsAuditTrail As New DataSet
        Try
            Dim objAuditTrail As IAuditTrail
            objAuditTrail = New TradEConnectDC.AuditTrailDC()
            odsAuditTrail = objAuditTrail.LoadRecords(strCRNumber, strUserID)
            objAuditTrail = Nothing
        Catch ex As Exception
            Throw ex
        End Try
        Return odsAuditTrail
    End Function
    ''' <summary>
    ''' Discards unsaved edits by re-applying msAuditTrail, that is, the values from the last
    ''' LoadRecord or Save.
    ''' </summary>
    Public Sub Rollback()
        LoadObject()
    End Sub
    ''' <summary>
    ''' Empty defaults are passed through as they are, with Date.MinValue as the date argument;
    ''' which rows match is decided by the data component.
    ''' </summary>
    Public Sub Delete(Optional ByVal strCRNumber As String = "", Optional ByVal strUserID As String = "")
        Try
            Dim objAuditTrail As IAuditTrail
            objAuditTrail = New TradEConnectDC.AuditTrailDC()
            objAuditTrail.Delete(strCRNumber, strUserID, Date.MinValue)
            objAuditTrail = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub Delete_By_Date_Range(ByVal dteMinimumDate As Date, ByVal dteMaximumDate As Date)
        Try
            Dim objAuditTrail As IAuditTrail
            objAuditTrail = New TradEConnectDC.AuditTrailDC()
            objAuditTrail.Delete_By_Date_Range(dteMinimumDate, dteMaximumDate)
            objAuditTrail = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub DeleteAll()
        Try
            Dim objAuditTrail As IAuditTrail
            objAuditTrail = New TradEConnectDC.AuditTrailDC()
            objAuditTrail.DeleteProxy()
            objAuditTrail = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    Public Sub Save()
        ' Any broken rule makes Save a silent no-op: no exception, no write and no Changed event.
        If mobjRules.Count <> 0 Then Return
        Try
            ' Only a dirty object is written; mblnDirty is reset after a successful write, so a
            ' second Save with no further edits does nothing.
            If mblnDirty Then
                Dim strCRNumber As String = mstrCRNumber
                Dim strUserID As String = mstrUserID

                With msAuditTrail
                    .CRNumber = strCRNumber
                    .UserID = strUserID
                    .ExecutionDateTime = mdteExecutionDateTime
                    .FunctionName = mstrFunctionName
                    .Action = mstrAction
                End With

                Dim objAuditTrail As IAuditTrail
                objAuditTrail = New TradEConnectDC.AuditTrailDC()
                ' The two empty strings and Date.MinValue are fixed arguments, so the entry's data
                ' travels only in the structure.
                objAuditTrail.Save(msAuditTrail, "", "", Date.MinValue)
                objAuditTrail = Nothing

                ' Listeners receive an Added change only after the write returns without throwing;
                ' if the write throws, mblnDirty stays True and a later Save tries again.
                CallChangedEvent(Me, New ChangedEventArgs(ChangedEventArgs.eChange.Added))
                mblnDirty = False
            End If
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Like the other bulk operations, this delegates the whole range to the data component and
    ''' changes no state on this object.
    ''' </summary>
    Public Sub Save_By_Date_Range(ByVal dteMinimumDate As Date, ByVal dteMaximumDate As Date)
        Try
            Dim objAuditTrail As IAuditTrail
            objAuditTrail = New TradEConnectDC.AuditTrailDC()
            objAuditTrail.Save_By_Date_Range(dteMinimumDate, dteMaximumDate)
            objAuditTrail = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub Save_By_Condition(Optional ByVal strCRNumber As String = "", Optional ByVal strUserID As String = "")
        Try
            Dim objAuditTrail As IAuditTrail
            objAuditTrail = New TradEConnectDC.AuditTrailDC()
            objAuditTrail.ConditionSave(strCRNumber, strUserID)
            objAuditTrail = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Sub SaveAll()
        Try
            Dim objAuditTrail As IAuditTrail
            objAuditTrail = New TradEConnectDC.AuditTrailDC()
            objAuditTrail.SaveProxy()
            objAuditTrail = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub
#End Region
End Class
