' Declares the contract for processing-code entries keyed by short code, procedure code and a
' sequence number. Save and Update pass the keys and the sequence number ByRef, so values can come
' back. The SqlClient and SQLite transaction overloads omit the procedure code.
Imports TradEConnectShared.Structures

Namespace Interfaces
    <CLSCompliant(False)> _
    Public Interface ICustomsProcessingCodeLinkHS
        Inherits IBaseInterface

        Function LoadProxyByInhouseShortCode(ByVal strInhouseShortCode As String) As DataSet
        Function LoadRecord(ByVal strInhouseShortCode As String, ByVal strCustomsProcedureCode As String) As structCustomsProcessingCodeLinkHS
        ''' <summary>
        ''' LoadRecords returns a DataSet for a short code and procedure code pair, while LoadRecord
        ''' gives one structure for the same pair.
        ''' </summary>
        Function LoadRecords(ByVal strInhouseShortCode As String, ByVal strCustomsProcedureCode As String) As DataSet
        'Begin : Modified (R20.12.5) -- added sequence number 
        Sub Save(ByVal sCustomsProcessingCodeLinkHS As structCustomsProcessingCodeLinkHS, ByRef strInhouseShortCode As String, ByRef strCustomsProcedureCode As String, ByRef SequenceNumber As Integer)
        ''' <summary>
        ''' The sequence number is ByRef here as well, so an implementation can report a number to
        ''' the caller.
        ''' </summary>
        Sub Save(ByVal t As System.Data.SqlClient.SqlTransaction, ByVal sCustomsProcessingCodeLinkHS As structCustomsProcessingCodeLinkHS, ByRef strInhouseShortCode As String, ByRef SequenceNumber As Integer)
        Sub Save(ByVal t As System.Data.SQLite.SQLiteTransaction, ByVal sCustomsProcessingCodeLinkHS As structCustomsProcessingCodeLinkHS, ByRef strInhouseShortCode As String, ByRef SequenceNumber As Integer)
        Sub Update(ByVal sCustomsProcessingCodeLinkHS As structCustomsProcessingCodeLinkHS, ByRef strInhouseShortCode As String, ByRef strCustomsProcedureCode As String, ByRef SequenceNumber As Integer)
        Sub Update(ByVal t As System.Data.SqlClient.SqlTransaction, ByVal sCustomsProcessingCodeLinkHS As structCustomsProcessingCodeLinkHS, ByRef strInhouseShortCode As String, ByRef SequenceNumber As Integer)
        Sub Update(ByVal t As System.Data.SQLite.SQLiteTransaction, ByVal sCustomsProcessingCodeLinkHS As structCustomsProcessingCodeLinkHS, ByRef strInhouseShortCode As String, ByRef SequenceNumber As Integer)
        'End : Modified (R20.12.5)
        Sub Delete(ByVal strInhouseShortCode As String, ByVal strCustomsProcedureCode As String, ByVal intSequenceNumber As Integer)
        ''' <summary>
        ''' DeleteRecords takes only the short code, so it is scoped more widely than Delete.
        ''' </summary>
        Sub DeleteRecords(ByVal t As System.Data.SqlClient.SqlTransaction, ByVal strInhouseShortCode As String)
        Sub DeleteRecords(ByVal t As System.Data.SQLite.SQLiteTransaction, ByVal strInhouseShortCode As String)
    End Interface
End Namespace
