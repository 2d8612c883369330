' Declares the contract for links between an in-house short code and a CASC product code. The
' plain members take both keys. The overloads taking a MySql, SqlClient or SQLite transaction let
' the work share a transaction the caller holds, and they take only the short code. The CusCom
' members use structCASCProductLinkHSTemp instead of the main structure. A parallel set of members
' suffixed Old mirrors the load and delete signatures.
Imports TradEConnectShared.Structures

Namespace Interfaces
    ''' <summary>
    ''' With CLSCompliant(False), tools that check CLS compliance do not require it of this
    ''' interface.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Interface ICASCProductLinkHS
        Inherits IBaseInterface

        Function LoadProxyByInhouseShortCode(ByVal strInhouseShortCode As String) As DataSet
        ''' <summary>
        ''' Has the same signature as LoadProxyByInhouseShortCode, so the two are told apart only by
        ''' name.
        ''' </summary>
        Function LoadProxyByInhouseShortCode1(ByVal strInhouseShortCode As String) As DataSet
        Function LoadRecord(ByVal strInhouseShortCode As String, ByVal strCASCProductCode As String) As structCASCProductLinkHS
        Function LoadRecordCusCom(ByVal strInhouseShortCode As String, ByVal strCASCProductCode As String) As structCASCProductLinkHSTemp
        Sub Save(ByVal sCASCProductLinkHS As structCASCProductLinkHS, ByVal strInhouseShortCode As String, ByVal strCASCProductCode As String)
        Sub SaveCusCom(ByVal sCASCProductLinkHS As structCASCProductLinkHSTemp, ByVal strInhouseShortCode As String, ByVal strCASCProductCode As String)
        ''' <summary>
        ''' The three transaction overloads differ only in the provider type of t. The product code
        ''' is absent here and can only reach an implementation through the structure.
        ''' </summary>
        Sub Save(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, ByVal sCASCProductLinkHS As structCASCProductLinkHS, ByVal strInhouseShortCode As String)
        Sub Save(ByVal t As System.Data.SqlClient.SqlTransaction, ByVal sCASCProductLinkHS As structCASCProductLinkHS, ByVal strInhouseShortCode As String)
        Sub Save(ByVal t As System.Data.SQLite.SQLiteTransaction, ByVal sCASCProductLinkHS As structCASCProductLinkHS, ByVal strInhouseShortCode As String)
        Sub Update(ByVal sCASCProductLinkHS As structCASCProductLinkHS, ByVal strInhouseShortCode As String, ByVal strCASCProductCode As String)
        Sub UpdateCuscom(ByVal sCASCProductLinkHS As structCASCProductLinkHSTemp, ByVal strInhouseShortCode As String, ByVal strCASCProductCode As String)
        ''' <summary>
        ''' Unlike the transaction Save overloads, the transaction Update overloads pass both keys
        ''' ByRef, so an implementation may write new key values back.
        ''' </summary>
        Sub Update(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, ByVal sCASCProductLinkHS As structCASCProductLinkHS, ByRef strInhouseShortCode As String, ByRef strCASCProductCode As String)
        Sub Update(ByVal t As System.Data.SqlClient.SqlTransaction, ByVal sCASCProductLinkHS As structCASCProductLinkHS, ByRef strInhouseShortCode As String, ByRef strCASCProductCode As String)
        Sub Update(ByVal t As System.Data.SQLite.SQLiteTransaction, ByVal sCASCProductLinkHS As structCASCProductLinkHS, ByRef strInhouseShortCode As String, ByRef strCASCProductCode As String)
        ''' <summary>
        ''' Deleting with both keys targets one link, while the overload below takes only the short
        ''' code.
        ''' </summary>
        Sub Delete(ByVal strInhouseShortCode As String, ByVal strCASCProductCode As String)
        Sub Delete(ByVal strInhouseShortCode As String)
        ''' <summary>
        ''' DeleteRecords has one overload per provider, each taking that provider's transaction
        ''' plus the short code.
        ''' </summary>
        Sub DeleteRecords(ByVal mysqlTran As MySql.Data.MySqlClient.MySqlTransaction, ByVal strInhouseShortCode As String)
        Sub DeleteRecords(ByVal sqlTran As System.Data.SqlClient.SqlTransaction, ByVal strInhouseShortCode As String)
        Sub DeleteRecords(ByVal sqlTran As System.Data.SQLite.SQLiteTransaction, ByVal strInhouseShortCode As String)

        'Begin : Modified (R20.12.8)
        Function LoadProxyOld() As DataSet
        ''' <summary>
        ''' The Old members repeat the shapes of their unsuffixed counterparts, so a signature
        ''' change on one side is not carried to the other.
        ''' </summary>
        Function LoadProxyByInhouseShortCodeOld(ByVal strInhouseShortCode As String) As DataSet
        Function LoadProxyByInhouseShortCode1Old(ByVal strInhouseShortCode As String) As DataSet
        Function LoadRecordOld(ByVal strInhouseShortCode As String, ByVal strCASCProductCode As String) As structCASCProductLinkHS
        Sub DeleteOld(ByVal strInhouseShortCode As String, ByVal strCASCProductCode As String)
        Sub DeleteOld(ByVal strInhouseShortCode As String)
        Sub DeleteRecordsOld(ByVal mysqlTran As MySql.Data.MySqlClient.MySqlTransaction, ByVal strInhouseShortCode As String)
        Sub DeleteRecordsOld(ByVal sqlTran As System.Data.SqlClient.SqlTransaction, ByVal strInhouseShortCode As String)
        Sub DeleteRecordsOld(ByVal sqlTran As System.Data.SQLite.SQLiteTransaction, ByVal strInhouseShortCode As String)
        'End : Modified (R20.12.8)
    End Interface
End Namespace
