' Declares a read-only contract for permit header views. It has loads by permit number, message
' type and previous permit number, plus permit-number lists with an all-numbers flag. It declares
' no Save, Update or Delete.
Imports TradEConnectShared.Structures

Namespace Interfaces
    Public Interface IHeaderViewPermit
        Inherits IBaseInterface

        Function LoadRecord(ByVal strPermitNumber As String) As structHeaderViewPermit
        ''' <summary>
        ''' The parameter is named strUserID in both this load and LoadByPermitNumber.
        ''' </summary>
        Function LoadByJobNumber(ByVal strUserID As String) As DataSet
        Function LoadByPermitNumber(ByVal strUserID As String) As DataSet
        Function LoadByMessageType(ByVal strMessageType As String) As DataSet
        Function LoadByPreviousPermitNumber(ByVal strPermitNumber As String) As DataSet
        ''' <summary>
        ''' This overload adds a CR number to the previous-permit lookup.
        ''' </summary>
        Function LoadByPreviousPermitNumber(ByVal strCRNumber As String, ByVal strPermitNumber As String) As DataSet
        ''' <summary>
        ''' The two overloads differ only by strSection. The Boolean flag asks for all permit
        ''' numbers.
        ''' </summary>
        Function LoadPermitNumberRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strSection As String, ByVal bolLoadAllPermitNo As Boolean) As DataSet
        Function LoadPermitNumberRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal bolLoadAllPermitNo As Boolean) As DataSet

    End Interface
End Namespace
