' Declares the contract for communication log records keyed by the pair of CR number and user ID.
' Save and Update take both keys ByRef so they can be returned to the caller.
Imports TradEConnectShared.Structures

Namespace Interfaces
    Public Interface ICommunicationLog
        Inherits IBaseInterface

        ''' <summary>
        ''' LoadRecord yields one structure for the pair, while LoadRecords returns a DataSet for
        ''' the same pair.
        ''' </summary>
        Function LoadRecord(ByVal strCRNumber As String, ByVal strUserID As String) As structCommunicationLog
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
        Sub Save(ByVal sCommunicationLog As structCommunicationLog, ByRef strCRNumber As String, ByRef strUserID As String)
        Sub Update(ByVal sCommunicationLog As structCommunicationLog, ByRef strCRNumber As String, ByRef strUserID As String)
        Sub Delete(ByVal strCRNumber As String, ByVal strUserID As String)
    End Interface
End Namespace
