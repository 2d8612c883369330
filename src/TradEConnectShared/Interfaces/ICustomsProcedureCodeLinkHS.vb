' Declares the contract for links between an in-house short code and a customs procedure code,
' some of which also carry an additional procedure code. The plain Save and Update take all three
' keys. The transaction overloads exist only for SqlClient and SQLite, not MySql, and take just
' the short code. Delete and DeleteRecords come in several arities that narrow how many rows are
' matched.
Imports TradEConnectShared.Structures

Namespace Interfaces
    <CLSCompliant(False)> _
    Public Interface ICustomsProcedureCodeLinkHS
        Inherits IBaseInterface

        ''' <summary>
        ''' The overload with no argument and the overload with a code differ only in the filter
        ''' applied to the procedure code.
        ''' </summary>
        Function LoadCustomsProcedureCode() As DataSet
        Function LoadCustomsProcedureCode(ByVal strCPCCode As String) As DataSet
        Function LoadProxyByInhouseShortCode(ByVal strInhouseShortCode As String) As DataSet
        Function LoadProxyByCustomsProcedureCode(ByVal strCustomsProcedureCode As String) As DataSet
        Function LoadRecord(ByVal strInhouseShortCode As String, ByVal strCustomsProcedureCode As String) As structCustomsProcedureCodeLinkHS
        ''' <summary>
        ''' LoadRecord1 needs the full triple, including the additional procedure code, whereas
        ''' LoadRecord takes only the short code and the procedure code.
        ''' </summary>
        Function LoadRecord1(ByVal strInhouseShortCode As String, ByVal strAdditionalProcedureCode As String, ByVal strCustomsProcedureCode As String) As structCustomsProcedureCodeLinkHS
        ''' <summary>
        ''' The two single-key loads each return one structure, even though a short code or a
        ''' procedure code alone may match several links.
        ''' </summary>
        Function LoadRecordByInHouseShortCode(ByVal strInhouseShortCode As String) As structCustomsProcedureCodeLinkHS
        Function LoadRecordByCustomsProcedureCode(ByVal strCustomsProcedureCode As String) As structCustomsProcedureCodeLinkHS
        Function LoadRecordCusCom(ByVal strInhouseShortCode As String, ByVal strCustomsProcedureCode As String) As structCustomsProcedureCodeLinkHSTemp
        Sub Save(ByVal sCustomsProcedureCodeLinkHS As structCustomsProcedureCodeLinkHS, ByVal strInhouseShortCode As String, ByVal strAdditionalProcedureCode As String, ByVal strCustomsProcedureCode As String)
        ''' <summary>
        ''' A transaction overload joins work already running on the caller's SqlClient or SQLite
        ''' transaction. No MySql overload is declared here.
        ''' </summary>
        Sub Save(ByVal t As System.Data.SqlClient.SqlTransaction, ByVal sCustomsProcedureCodeLinkHS As structCustomsProcedureCodeLinkHS, ByVal strInhouseShortCode As String)
        Sub Save(ByVal t As System.Data.SQLite.SQLiteTransaction, ByVal sCustomsProcedureCodeLinkHS As structCustomsProcedureCodeLinkHS, ByVal strInhouseShortCode As String)
        Sub SaveCusCom(ByVal sCustomsProcedureCodeLinkHS As structCustomsProcedureCodeLinkHSTemp, ByVal strInhouseShortCode As String, ByVal strCustomsProcedureCode As String)
        Sub Update(ByVal sCustomsProcedureCodeLinkHS As structCustomsProcedureCodeLinkHS, ByVal strInhouseShortCode As String, ByVal strAdditionalProcedureCode As String, ByVal strCustomsProcedureCode As String)
        ''' <summary>
        ''' The short code is ByRef in the transaction Update overloads but ByVal in the transaction
        ''' Save overloads.
        ''' </summary>
        Sub Update(ByVal t As System.Data.SqlClient.SqlTransaction, ByVal sCustomsProcedureCodeLinkHS As structCustomsProcedureCodeLinkHS, ByRef strInhouseShortCode As String)
        Sub Update(ByVal t As System.Data.SQLite.SQLiteTransaction, ByVal sCustomsProcedureCodeLinkHS As structCustomsProcedureCodeLinkHS, ByRef strInhouseShortCode As String)
        Sub UpdateCusCom(ByVal sCustomsProcedureCodeLinkHS As structCustomsProcedureCodeLinkHSTemp, ByVal strInhouseShortCode As String, ByVal strCustomsProcedureCode As String)
        ''' <summary>
        ''' The three Delete overloads go from all three keys, to the short code with the procedure
        ''' code, to the short code alone.
        ''' </summary>
        Sub Delete(ByVal strInhouseShortCode As String, ByVal strAdditionalProcedureCode As String, ByVal strCustomsProcedureCode As String)
        Sub Delete(ByVal strInhouseShortCode As String, ByVal strCustomsProcedureCode As String)
        Sub Delete(ByVal strInhouseShortCode As String)
        ''' <summary>
        ''' DeleteRecords pairs each provider with either the short code alone or the short code
        ''' plus the procedure code, giving four overloads.
        ''' </summary>
        Sub DeleteRecords(ByVal t As System.Data.SqlClient.SqlTransaction, ByVal strInhouseShortCode As String)
        Sub DeleteRecords(ByVal t As System.Data.SQLite.SQLiteTransaction, ByVal strInhouseShortCode As String)
        Sub DeleteRecords(ByVal t As System.Data.SqlClient.SqlTransaction, ByVal strInhouseShortCode As String, ByVal strCustomsProcedureCode As String)
        Sub DeleteRecords(ByVal t As System.Data.SQLite.SQLiteTransaction, ByVal strInhouseShortCode As String, ByVal strCustomsProcedureCode As String)
    End Interface
End Namespace
