' Declares the audit-trail data contract, keyed by CR number and user ID. One LoadRecords overload
' further narrows results by function name and an inclusive-looking date pair. Save and Delete
' take optional keys, and separate members act on a date range.
Imports TradEConnectShared.Structures

Namespace Interfaces
    Public Interface IAuditTrail
        Inherits IBaseInterface

        Function LoadRecord(ByVal strCRNumber As String, ByVal strUserID As String) As structAuditTrail
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strFunction As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet
        ''' <summary>
        ''' The defaults are empty strings and #12:00:00 AM#, which is Date's default value. An
        ''' implementation therefore cannot tell an omitted argument from one passed explicitly with
        ''' that value.
        ''' </summary>
        Sub Save(ByVal sAuditTrail As structAuditTrail, Optional ByVal strCRNumber As String = "", Optional ByVal strUserID As String = "", Optional ByVal strExecutionDateTime As Date = #12:00:00 AM#)
        Sub ConditionSave(Optional ByVal strCRNumber As String = "", Optional ByVal strUserID As String = "")
        ''' <summary>
        ''' The range is given as a minimum and a maximum DateTime, with no single-record key.
        ''' </summary>
        Sub Save_By_Date_Range(ByVal dteMinimumDate As DateTime, ByVal dteMaximumDate As DateTime)
        Sub SaveProxy()
        ''' <summary>
        ''' Delete shares the same optional defaults as Save, so a call with no arguments passes
        ''' empty keys and the default date.
        ''' </summary>
        Sub Delete(Optional ByVal strCRNumber As String = "", Optional ByVal strUserID As String = "", Optional ByVal strExecutionDateTime As Date = #12:00:00 AM#)
        Sub Delete_By_Date_Range(ByVal dteMinimumDate As DateTime, ByVal dteMaximumDate As DateTime)
        Sub DeleteProxy()
    End Interface
End Namespace
