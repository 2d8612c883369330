' Declares the contract for links between an in-house short code and a license. The plain members
' carry remarks alongside both keys. The overloads taking a MySql, SqlClient or SQLite transaction
' let the work share the caller's transaction and take only the short code.
Imports TradEConnectShared.Structures

Namespace Interfaces
    <CLSCompliant(False)> _
    Public Interface ILicenseLinkHS
        Inherits IBaseInterface

        Function LoadProxyByInhouseShortCode(ByVal strInhouseShortCode As String) As DataSet
        Function LoadLicenseCode() As DataSet
        Function LoadRecord(ByVal strInhouseShortCode As String, ByVal strLicense As String) As structLicenseLinkHS
        ''' <summary>
        ''' This overload adds remarks to the lookup, beside the one that uses only the two keys.
        ''' </summary>
        Function LoadRecord(ByVal strInhouseShortCode As String, ByVal strLicense As String, ByVal strRemarks As String) As structLicenseLinkHS
        Sub Save(ByVal sLicenseLinkHS As structLicenseLinkHS, ByVal strInhouseShortCode As String, ByVal strLicense As String, ByVal Remarks As String)
        ''' <summary>
        ''' The transaction overloads of Save take no license and no remarks parameters.
        ''' </summary>
        Sub Save(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, ByVal sLicenseLinkHS As structLicenseLinkHS, ByVal strInhouseShortCode As String)
        Sub Save(ByVal t As System.Data.SqlClient.SqlTransaction, ByVal sLicenseLinkHS As structLicenseLinkHS, ByVal strInhouseShortCode As String)
        Sub Save(ByVal t As System.Data.SQLite.SQLiteTransaction, ByVal sLicenseLinkHS As structLicenseLinkHS, ByVal strInhouseShortCode As String)
        Sub Update(ByVal sLicenseLinkHS As structLicenseLinkHS, ByVal strInhouseShortCode As String, ByVal strLicense As String, ByVal Remarks As String)
        ''' <summary>
        ''' The transaction Update overloads take the short code ByRef.
        ''' </summary>
        Sub Update(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, ByVal sLicenseLinkHS As structLicenseLinkHS, ByRef strInhouseShortCode As String)
        Sub Update(ByVal t As System.Data.SqlClient.SqlTransaction, ByVal sLicenseLinkHS As structLicenseLinkHS, ByRef strInhouseShortCode As String)
        Sub Update(ByVal t As System.Data.SQLite.SQLiteTransaction, ByVal sLicenseLinkHS As structLicenseLinkHS, ByRef strInhouseShortCode As String)
        ''' <summary>
        ''' Delete needs remarks as well as both keys, unlike the two-key LoadRecord.
        ''' </summary>
        Sub Delete(ByVal strInhouseShortCode As String, ByVal strLicense As String, ByVal Remarks As String)
        ''' <summary>
        ''' DeleteRecords takes one overload per provider and is scoped by short code only.
        ''' </summary>
        Sub DeleteRecords(ByVal mysqlTran As MySql.Data.MySqlClient.MySqlTransaction, ByVal strInhouseShortCode As String)
        Sub DeleteRecords(ByVal sqlTran As System.Data.SqlClient.SqlTransaction, ByVal strInhouseShortCode As String)
        Sub DeleteRecords(ByVal sqlTran As System.Data.SQLite.SQLiteTransaction, ByVal strInhouseShortCode As String)
    End Interface
End Namespace
