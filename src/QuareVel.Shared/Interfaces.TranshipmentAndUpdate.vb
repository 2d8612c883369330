Imports QuareVel.[Shared].Structures
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports Business.Rules.Base

Partial Public Class Interfaces

    ''' <summary>
    ''' Marks the contract as not CLS-compliant, so its member signatures are not held to CLS rules.
    ''' The attribute sits on each interface whose members take MySQL, SQL Server or SQLite
    ''' transaction types, and the interfaces without such overloads omit it. The #12:00:00 AM#
    ''' default of dteLastDateReceived carries no date part, so it equals Date.MinValue, midnight on
    ''' 1 January 0001.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Interface ITradeNetMessage
        Inherits IBaseInterface

        ''' <summary>
        ''' Gets the records
        ''' </summary>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The dataset containing the records</returns>
        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitNumber As String, ByVal strJobNumberReference As String, ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date) As DataSet

        ''' <summary>
        ''' Gets the records
        ''' </summary>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The dataset containing the records</returns>
        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet

        ''' <summary>
        ''' Gets the records
        ''' </summary>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The dataset containing the records</returns>
        Function LoadSentProxy(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageStatus As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet

        ''' <summary>
        ''' Gets the records
        ''' </summary>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The dataset containing the records</returns>
        Function LoadAllProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageStatus As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, ByVal mstrDateParam As String) As DataSet

        ''' <summary>
        ''' Gets the records
        ''' </summary>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The dataset containing the records</returns>
        Function LoadOutTrayProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageStatus As String) As DataSet

        ''' <summary>
        ''' Gets the records
        ''' </summary>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The dataset containing the records</returns>
        Function LoadOutTray(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageStatus As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet

        ''' <summary>
        ''' Gets the records
        ''' </summary>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The dataset containing the records</returns>
        Function LoadArchieveProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet

        ''' <summary>
        ''' Gets the user Ids
        ''' </summary>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <returns>The dataset containing the records</returns>
        Function LoadUserIDProxy(ByVal strCRNumber As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet

        ''' <summary>
        ''' Gets the record
        ''' </summary>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strMessageType">The type of message</param>
        ''' <returns>The structure containing the record</returns>
        Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strMessageType As String) As structTradeNetMessage

        ''' <summary>
        ''' Gets the records
        ''' </summary>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The dataset containing the record</returns>
        Function LoadPermitRpt(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strPreviousPermitNo As String) As DataSet

        ''' <summary>
        ''' Gets the records
        ''' </summary>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The dataset containing the records</returns>
        Function LoadReplyProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageStatus As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet


        ''' <summary>
        ''' Gets the InTray Records
        ''' </summary>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The data table containing the records</returns>
        Function LoadInTrayLastReceivedRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDateParam As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, Optional ByRef dteLastDateReceived As Date = #12:00:00 AM#, Optional ByRef ADT_Table As DataTable = Nothing) As DataTable

        ''' <summary>
        ''' Loads the InTray Search Records
        ''' </summary>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <param name="strMessageType">The type of message</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strPermitNumber">The permit number</param>
        ''' <param name="strImporterName">The importer's Name</param>
        ''' <param name="strExporterName">The exporter's name</param>
        ''' <param name="strSupplierManufacturerName">The supplier's/manufacturer's name</param>
        ''' <returns>The data table containing the list of records</returns>
        Function LoadInTraySearchRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDateParam As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, _
                                        ByVal strJobNumber As String, ByVal strPermitNumber As String, ByVal strImporterName As String, ByVal strExporterName As String, _
                                    ByVal strSupplierManufacturerName As String, ByVal strInVesselName As String, ByVal strOutVesselName As String, ByVal strInFlightNumber As String, ByVal strOutFlightNumber As String, Optional ByRef ADT_Table As DataTable = Nothing) As DataTable

        ''' <summary>
        ''' Loads the InTray Records
        ''' </summary>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The data table containing the records</returns>
        Function LoadInTrayPermitRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDateParam As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date, Optional ByRef ADT_Table As DataTable = Nothing) As DataTable

        ''' <summary>
        ''' Gets the record
        ''' </summary>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The structure containing the record</returns>
        Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structTradeNetMessage

        ''' <summary>
        ''' Gets the record
        ''' </summary>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The structure containing the record</returns>
        Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As structTradeNetMessage

        ''' <summary>
        ''' Gets the record using the supplied database
        ''' connection
        ''' </summary>
        ''' <param name="t">The MySQL transaction to use</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The structure containing the record</returns>
        Overloads Function Load(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structTradeNetMessage

        ''' <summary>
        ''' Gets the record using the supplied database
        ''' connection
        ''' </summary>
        ''' <param name="t">The MySQL transaction to use</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The structure containing the record</returns>
        Overloads Function Load(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As structTradeNetMessage

        ''' <summary>
        ''' Gets the record using the supplied database
        ''' connection
        ''' </summary>
        ''' <param name="t">The MySQL transaction to use</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The structure containing the record</returns>
        Overloads Function Load(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDocumentStatus As String) As structTradeNetMessage

        ''' <summary>
        ''' Gets the record using the supplied database
        ''' connection
        ''' </summary>
        ''' <param name="t">The SQL Server transaction to use</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The structure containing the record</returns>
        Overloads Function Load(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structTradeNetMessage

        ''' <summary>
        ''' Gets the record using the supplied database
        ''' connection
        ''' </summary>
        ''' <param name="t">The SQL Server transaction to use</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The structure containing the record</returns>
        Overloads Function Load(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As structTradeNetMessage

        ''' <summary>
        ''' Gets the record using the supplied database
        ''' connection
        ''' </summary>
        ''' <param name="t">The SQL Server transaction to use</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The structure containing the record</returns>
        Overloads Function Load(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDocumentStatus As String) As structTradeNetMessage

        ''' <summary>
        ''' Gets the record using the supplied database
        ''' connection
        ''' </summary>
        ''' <param name="t">The SQLite transaction to use</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The structure containing the record</returns>
        Overloads Function Load(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structTradeNetMessage

        ''' <summary>
        ''' Gets the record using the supplied database
        ''' connection
        ''' </summary>
        ''' <param name="t">The SQLite transaction to use</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The structure containing the record</returns>
        Overloads Function Load(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As structTradeNetMessage

        ''' <summary>
        ''' Gets the record using the supplied database
        ''' connection
        ''' </summary>
        ''' <param name="t">The SQLite transaction to use</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The structure containing the record</returns>
        Overloads Function Load(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDocumentStatus As String) As structTradeNetMessage

        ''' <summary>
        ''' Gets the records by message type
        ''' </summary>
        ''' <param name="strUserID">The user identification</param>
        ''' <param name="strMessageType">The message type</param>
        ''' <returns>The dataset containing the list of records</returns>
        Function Load_By_Message_Type(ByVal strUserID As String, ByVal strMessageType As String) As DataSet

        ''' <summary>
        ''' Saves the record
        ''' </summary>
        ''' <param name="sTradeNetMessage">The structure containing
        ''' the record</param>
        Overloads Sub Save(ByVal sTradeNetMessage As structTradeNetMessage)

        ''' <summary>
        ''' Saves the record using the supplied database connection
        ''' </summary>
        ''' <param name="t">The MySQL transaction to use</param>
        ''' <param name="sTradeNetMessage">The structure containing
        ''' the record</param>
        Overloads Sub Save(ByVal t As MySqlTransaction, ByVal sTradeNetMessage As structTradeNetMessage)

        ''' <summary>
        ''' Saves the record using the supplied database connection
        ''' </summary>
        ''' <param name="t">The SQL Server transaction to use</param>
        ''' <param name="sTradeNetMessage">The structure containing
        ''' the record</param>
        Overloads Sub Save(ByVal t As SqlTransaction, ByVal sTradeNetMessage As structTradeNetMessage)

        ''' <summary>
        ''' Saves the record using the supplied database connection
        ''' </summary>
        ''' <param name="t">The SQLite transaction to use</param>
        ''' <param name="sTradeNetMessage">The structure containing
        ''' the record</param>
        Overloads Sub Save(ByVal t As SQLiteTransaction, ByVal sTradeNetMessage As structTradeNetMessage)

        ''' <summary>
        ''' Updates the record
        ''' </summary>
        ''' <param name="sTradeNetMessage">The structure containing
        ''' the record</param>
        Overloads Sub Update(ByVal sTradeNetMessage As structTradeNetMessage, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)

        ''' <summary>
        ''' Updates the record
        ''' </summary>
        ''' <param name="sTradeNetMessage">The structure containing
        ''' the record</param>
        Overloads Sub Update(ByVal sTradeNetMessage As structTradeNetMessage, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String)

        ''' <summary>
        ''' Updates the record using the supplied database connection
        ''' </summary>
        ''' <param name="t">The MySQL transaction to use</param>
        ''' <param name="sTradeNetMessage">The structure containing
        ''' the record</param>
        Overloads Sub Update(ByVal t As MySqlTransaction, ByVal sTradeNetMessage As structTradeNetMessage, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)

        ''' <summary>
        ''' Updates the record using the supplied database connection
        ''' </summary>
        ''' <param name="t">The MySQL transaction to use</param>
        ''' <param name="sTradeNetMessage">The structure containing
        ''' the record</param>
        Overloads Sub Update(ByVal t As MySqlTransaction, ByVal sTradeNetMessage As structTradeNetMessage, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String)

        ''' <summary>
        ''' Updates the record using the supplied database connection
        ''' </summary>
        ''' <param name="t">The SQL Server transaction to use</param>
        ''' <param name="sTradeNetMessage">The structure containing
        ''' the record</param>
        Overloads Sub Update(ByVal t As SqlTransaction, ByVal sTradeNetMessage As structTradeNetMessage, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)

        ''' <summary>
        ''' Updates the record using the supplied database connection
        ''' </summary>
        ''' <param name="t">The SQL Server transaction to use</param>
        ''' <param name="sTradeNetMessage">The structure containing
        ''' the record</param>
        Overloads Sub Update(ByVal t As SqlTransaction, ByVal sTradeNetMessage As structTradeNetMessage, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String)

        ''' <summary>
        ''' Updates the record using the supplied database connection
        ''' </summary>
        ''' <param name="t">The SQLite transaction to use</param>
        ''' <param name="sTradeNetMessage">The structure containing
        ''' the record</param>
        Overloads Sub Update(ByVal t As SQLiteTransaction, ByVal sTradeNetMessage As structTradeNetMessage, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)

        ''' <summary>
        ''' Updates the record using the supplied database connection
        ''' </summary>
        ''' <param name="t">The SQLite transaction to use</param>
        ''' <param name="sTradeNetMessage">The structure containing
        ''' the record</param>
        Overloads Sub Update(ByVal t As SQLiteTransaction, ByVal sTradeNetMessage As structTradeNetMessage, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String)

        ''' <summary>
        ''' Deletes the record
        ''' </summary>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        ''' <summary>
        ''' Deletes the record
        ''' </summary>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        ''' <summary>
        ''' Deletes the record using the supplied database
        ''' connection
        ''' </summary>
        ''' <param name="t">The MySQL transaction to use</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        Overloads Sub Delete(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        ''' <summary>
        ''' Deletes the record using the supplied database
        ''' connection
        ''' </summary>
        ''' <param name="t">The MySQL transaction to use</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        Overloads Sub Delete(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        ''' <summary>
        ''' Deletes the record using the supplied database
        ''' connection
        ''' </summary>
        ''' <param name="t">The SQL Server transaction to use</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        Overloads Sub Delete(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        ''' <summary>
        ''' Deletes the record using the supplied database
        ''' connection
        ''' </summary>
        ''' <param name="t">The SQL Server transaction to use</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        Overloads Sub Delete(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        ''' <summary>
        ''' Deletes the record using the supplied database
        ''' connection
        ''' </summary>
        ''' <param name="t">The SQLite transaction to use</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        Overloads Sub Delete(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        ''' <summary>
        ''' Deletes the record using the supplied database
        ''' connection
        ''' </summary>
        ''' <param name="t">The SQLite transaction to use</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        Overloads Sub Delete(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

        ''' <summary>
        ''' Delete By Message Type
        ''' </summary>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <param name="strMessageType">The type of message</param>
        Sub Delete_By_Message_Type(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
    End Interface

   
    ''' <summary>
    ''' Interface for the transhipment movement
    ''' </summary>
    Public Interface ITranshipmentMovement
        Inherits IBaseInterface

        ''' <summary>
        ''' This contract has no overload that takes a transaction, so a caller cannot pass one of
        ''' its own transactions to these operations. This lookup filters by CR number, user and
        ''' message type only. Unlike the longest LoadRecords overload, it takes no status and no
        ''' date range.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet

        ''' <summary>
        ''' Gets the record
        ''' </summary>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The structure containing the record</returns>
        Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structTranshipmentMovement

        ''' <summary>
        ''' Gets the record
        ''' </summary>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The structure containing the record</returns>
        Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As structTranshipmentMovement

        ''' <summary>
        ''' Gets the records
        ''' </summary>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The dataset containing the records</returns>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet

        ''' <summary>
        ''' Gets the records
        ''' </summary>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The dataset containing the records</returns>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet

        ''' <summary>
        ''' Gets the records
        ''' </summary>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The dataset containing the records</returns>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet

        ''' <summary>
        ''' Saves the record
        ''' </summary>
        ''' <param name="sTranshipmentMovement">The structure containing
        ''' the record</param>
        Overloads Sub Save(ByVal sTranshipmentMovement As structTranshipmentMovement)

        ''' <summary>
        ''' Updates the record
        ''' </summary>
        ''' <param name="sTranshipmentMovement">The structure containing
        ''' the record</param>
        Overloads Sub Update(ByVal sTranshipmentMovement As structTranshipmentMovement, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)

        ''' <summary>
        ''' Updates the record
        ''' </summary>
        ''' <param name="sTranshipmentMovement">The structure containing
        ''' the record</param>
        Overloads Sub Update(ByVal sTranshipmentMovement As structTranshipmentMovement, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String)

        ''' <summary>
        ''' Deletes the record
        ''' </summary>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        ''' <summary>
        ''' Deletes the record
        ''' </summary>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
    End Interface

    ''' <summary>
    ''' Interface for the transhipment movement permit
    ''' </summary>
    Public Interface ITranshipmentMovementPermit
        Inherits IBaseInterface

        ''' <summary>
        ''' The signature is the same as ITranshipmentMovement.LoadProxy. The three filters are
        ''' positional strings, so a swapped argument still compiles and only changes the result.
        ''' </summary>
        Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet

        ''' <summary>
        ''' The approval date bounds come To first and From second here, the reverse of the overload
        ''' below. Both are Date, so swapped arguments compile without warning; named arguments keep
        ''' the range the right way round.
        ''' </summary>
        Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitApprovalCode As String, ByVal strImporterName As String, ByVal dtePermitApprovalDateTo As Date, ByVal dtePermitApprovalDateFrom As Date) As DataSet

        ''' <summary>
        ''' The CR number comes before the job number here, whereas Load, Update and Delete take the
        ''' job number first. All thirteen filters are strings, so a misplaced argument compiles and
        ''' silently filters on the wrong column. The approval dates here run From then To.
        ''' </summary>
        Function LoadProxy(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDeclarationType As String, ByVal strImporterName As String, ByVal strInCarrierAgent As String, ByVal strExporterName As String, ByVal strOutCarrierAgent As String, ByVal strInFlightNumber As String, ByVal strOutFlightNumber As String, ByVal strInVesselName As String, ByVal strOutVesselName As String, ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date) As DataSet

        ''' <summary>
        ''' Gets the record
        ''' </summary>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The structure containing the record</returns>
        Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structTranshipmentMovementPermit

        ''' <summary>
        ''' Gets the record
        ''' </summary>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The structure containing the record</returns>
        Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As structTranshipmentMovementPermit

        ''' <summary>
        ''' Gets the records
        ''' </summary>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The dataset containing the records</returns>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet

        ''' <summary>
        ''' Gets the records
        ''' </summary>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The dataset containing the records</returns>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet

        ''' <summary>
        ''' Gets the records
        ''' </summary>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The dataset containing the records</returns>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet

        ''' <summary>
        ''' Saves the record
        ''' </summary>
        ''' <param name="sTranshipmentMovementPermit">The structure containing
        ''' the record</param>
        Overloads Sub Save(ByVal sTranshipmentMovementPermit As structTranshipmentMovementPermit)

        ''' <summary>
        ''' Updates the record
        ''' </summary>
        ''' <param name="sTranshipmentMovementPermit">The structure containing
        ''' the record</param>
        Overloads Sub Update(ByVal sTranshipmentMovementPermit As structTranshipmentMovementPermit, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)

        ''' <summary>
        ''' Updates the record
        ''' </summary>
        ''' <param name="sTranshipmentMovementPermit">The structure containing
        ''' the record</param>
        Overloads Sub Update(ByVal sTranshipmentMovementPermit As structTranshipmentMovementPermit, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String)

        ''' <summary>
        ''' Deletes the record
        ''' </summary>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        ''' <summary>
        ''' Deletes the record
        ''' </summary>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
    End Interface

    ''' <summary>
    ''' Interface for the transhipment movement update
    ''' </summary>
    Public Interface ITranshipmentMovementUpdate
        Inherits IBaseInterface

        ''' <summary>
        ''' This lookup filters by CR number, user and message type only. Status, update indicator
        ''' and date range are available only through the LoadRecords and LoadAllRecords overloads.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet


        ''' <summary>
        ''' Gets the record
        ''' </summary>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The structure containing the record</returns>
        Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structTranshipmentMovementUpdate

        ''' <summary>
        ''' Gets the record
        ''' </summary>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The structure containing the record</returns>
        Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As structTranshipmentMovementUpdate

        ''' <summary>
        ''' Gets the records
        ''' </summary>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The dataset containing the records</returns>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet

        ''' <summary>
        ''' Gets the records
        ''' </summary>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The dataset containing the records</returns>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet

        ''' <summary>
        ''' Gets the records
        ''' </summary>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The dataset containing the records</returns>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strUpdateIndicator As String, ByVal strMessageStatus As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet

        ''' <summary>
        ''' Gets the records
        ''' </summary>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The dataset containing the records</returns>
        Function LoadAllRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet

        ''' <summary>
        ''' Saves the record
        ''' </summary>
        ''' <param name="sTranshipmentMovementUpdate">The structure containing
        ''' the record</param>
        Overloads Sub Save(ByVal sTranshipmentMovementUpdate As structTranshipmentMovementUpdate)

        ''' <summary>
        ''' Updates the record
        ''' </summary>
        ''' <param name="sTranshipmentMovementUpdate">The structure containing
        ''' the record</param>
        Overloads Sub Update(ByVal sTranshipmentMovementUpdate As structTranshipmentMovementUpdate, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)

        ''' <summary>
        ''' Updates the record
        ''' </summary>
        ''' <param name="sTranshipmentMovementUpdate">The structure containing
        ''' the record</param>
        Overloads Sub Update(ByVal sTranshipmentMovementUpdate As structTranshipmentMovementUpdate, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String)

        ''' <summary>
        ''' Deletes the record
        ''' </summary>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        ''' <summary>
        ''' Deletes the record
        ''' </summary>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
    End Interface

    ''' <summary>
    ''' Interface for the transhipment movement update permit
    ''' </summary>
    Public Interface ITranshipmentMovementUpdatePermit
        Inherits IBaseInterface

        ''' <summary>
        ''' The signature is the same as LoadProxy in ITranshipmentMovement,
        ''' ITranshipmentMovementPermit and ITranshipmentMovementUpdate.
        ''' </summary>
        Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet

        ''' <summary>
        ''' As in ITranshipmentMovementPermit, the approval date bounds come To first and From
        ''' second, the reverse of the two overloads below. Positional callers must follow this
        ''' order.
        ''' </summary>
        Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitApprovalCode As String, ByVal strImporterName As String, ByVal dtePermitApprovalDateTo As Date, ByVal dtePermitApprovalDateFrom As Date) As DataSet

        ''' <summary>
        ''' The parameter list is the same as the fifteen-argument
        ''' ITranshipmentMovementPermit.LoadProxy. Here too the CR number precedes the job number,
        ''' and the dates run From then To.
        ''' </summary>
        Function LoadProxy(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDeclarationType As String, ByVal strImporterName As String, ByVal strInCarrierAgent As String, ByVal strExporterName As String, ByVal strOutCarrierAgent As String, ByVal strInFlightNumber As String, ByVal strOutFlightNumber As String, ByVal strInVesselName As String, ByVal strOutVesselName As String, ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date) As DataSet

        ''' <summary>
        ''' The parameter list is the same as the first ITradeNetMessage.LoadProxy overload. The CR
        ''' number comes before the job number, and the dates run From then To.
        ''' </summary>
        Function LoadProxy(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitNumber As String, ByVal strJobNumberReference As String, ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date) As DataSet


        ''' <summary>
        ''' Gets the record
        ''' </summary>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The structure containing the record</returns>
        Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structTranshipmentMovementUpdatePermit

        ''' <summary>
        ''' Gets the record
        ''' </summary>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The structure containing the record</returns>
        Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As structTranshipmentMovementUpdatePermit

        ''' <summary>
        ''' Gets the records
        ''' </summary>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The dataset containing the records</returns>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet

        ''' <summary>
        ''' Gets the records
        ''' </summary>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The dataset containing the records</returns>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet

        ''' <summary>
        ''' Gets the records
        ''' </summary>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        ''' <returns>The dataset containing the records</returns>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet


        ''' <summary>
        ''' Saves the record
        ''' </summary>
        ''' <param name="sTranshipmentMovementUpdatePermit">The structure containing
        ''' the record</param>
        Overloads Sub Save(ByVal sTranshipmentMovementUpdatePermit As structTranshipmentMovementUpdatePermit)

        ''' <summary>
        ''' Updates the record
        ''' </summary>
        ''' <param name="sTranshipmentMovementUpdatePermit">The structure containing
        ''' the record</param>
        Overloads Sub Update(ByVal sTranshipmentMovementUpdatePermit As structTranshipmentMovementUpdatePermit, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)

        ''' <summary>
        ''' Updates the record
        ''' </summary>
        ''' <param name="sTranshipmentMovementUpdatePermit">The structure containing
        ''' the record</param>
        Overloads Sub Update(ByVal sTranshipmentMovementUpdatePermit As structTranshipmentMovementUpdatePermit, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String)

        ''' <summary>
        ''' Deletes the record
        ''' </summary>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        ''' <summary>
        ''' Deletes the record
        ''' </summary>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The CR number</param>
        ''' <param name="strUserID">The user identification</param>
        Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
    End Interface

    ''' <summary>
    ''' Interface for the transport details
    ''' </summary>
    <CLSCompliant(False)> _
    Public Interface ITransport
        Inherits IBaseInterface

        ''' <summary>
        ''' Without a direction, the three-part key returns a DataSet rather than a single
        ''' structure, so the result can hold more than one row.
        ''' </summary>
        Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
        ''' <summary>
        ''' This is the only lookup in this contract not scoped by job number, CR number or user.
        ''' The range is given start first, then end.
        ''' </summary>
        Function LoadRecords(ByVal dStartDate As Date, ByVal dEndDate As Date) As DataSet
        ''' <summary>
        ''' Adding the direction narrows the three-part key. There is no transaction overload of
        ''' this form or of the date-range form.
        ''' </summary>
        Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strDirection As String) As DataSet
        ''' <summary>
        ''' These are the transaction counterparts of the three-key form only. One overload exists
        ''' per provider, and the transaction is always the first argument.
        ''' </summary>
        Function LoadRecords(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
        ''' <summary>
        ''' This is the SQL Server counterpart of the overload above.
        ''' </summary>
        Function LoadRecords(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
        ''' <summary>
        ''' This is the SQLite counterpart of the overload above.
        ''' </summary>
        Function LoadRecords(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet

        ''' <summary>
        ''' Loading a single transport record needs the direction as well as the job number, CR
        ''' number and user. No Load takes only three keys.
        ''' </summary>
        Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strDirection As String) As structTransport
        ''' <summary>
        ''' These overloads differ only in the type of the first parameter. A literal Nothing there
        ''' matches all three transaction types, so the call is ambiguous and does not compile; pass
        ''' a typed variable instead.
        ''' </summary>
        Overloads Function Load(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strDirection As String) As structTransport
        ''' <summary>
        ''' This is the SQL Server counterpart; the key order is the same as above.
        ''' </summary>
        Overloads Function Load(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strDirection As String) As structTransport
        ''' <summary>
        ''' This is the SQLite counterpart; the key order is the same as above.
        ''' </summary>
        Overloads Function Load(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strDirection As String) As structTransport

        ''' <summary>
        ''' Save takes no separate key arguments, so the key travels only inside the structure. The
        ''' structure is passed ByVal, so field changes made by the implementation do not reach the
        ''' caller.
        ''' </summary>
        Overloads Sub Save(ByVal sTransport As structTransport)
        ''' <summary>
        ''' This is the transaction form of Save; one overload exists per provider.
        ''' </summary>
        Overloads Sub Save(ByVal t As MySqlTransaction, ByVal sTransport As structTransport)
        Overloads Sub Save(ByVal t As SqlTransaction, ByVal sTransport As structTransport)
        Overloads Sub Save(ByVal t As SQLiteTransaction, ByVal sTransport As structTransport)

        ''' <summary>
        ''' Update takes the key apart from the structure, and ByRef lets the implementation write
        ''' back to the caller's arguments. Only variables, fields and writable properties receive
        ''' such a write-back; a literal or an expression does not.
        ''' </summary>
        Overloads Sub Update(ByVal sTransport As structTransport, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strDirection As String)
        ''' <summary>
        ''' This is the MySQL transaction form; the ByRef rules of the overload above apply.
        ''' </summary>
        Overloads Sub Update(ByVal t As MySqlTransaction, ByVal sTransport As structTransport, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strDirection As String)
        ''' <summary>
        ''' This is the SQL Server transaction form; the ByRef rules above apply.
        ''' </summary>
        Overloads Sub Update(ByVal t As SqlTransaction, ByVal sTransport As structTransport, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strDirection As String)
        ''' <summary>
        ''' This is the SQLite transaction form; the ByRef rules above apply.
        ''' </summary>
        Overloads Sub Update(ByVal t As SQLiteTransaction, ByVal sTransport As structTransport, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strDirection As String)

        ''' <summary>
        ''' DeleteRecords has no direction argument, so it is keyed on the job number, CR number and
        ''' user alone. Delete below adds the direction to target a narrower set.
        ''' </summary>
        Overloads Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ''' <summary>
        ''' This is the transaction form of DeleteRecords; one overload exists per provider.
        ''' </summary>
        Overloads Sub DeleteRecords(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Overloads Sub DeleteRecords(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Overloads Sub DeleteRecords(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        ''' <summary>
        ''' The direction is required here, unlike DeleteRecords. All four arguments are strings, so
        ''' their order is not checked by the compiler.
        ''' </summary>
        Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strDirection As String)
        ''' <summary>
        ''' A literal Nothing as the transaction is ambiguous across these three overloads and does
        ''' not compile.
        ''' </summary>
        Overloads Sub Delete(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strDirection As String)
        Overloads Sub Delete(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strDirection As String)
        Overloads Sub Delete(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strDirection As String)
    End Interface

    ''' <summary>
    ''' Interface for the update details
    ''' </summary>
    <CLSCompliant(False)> _
    Public Interface IUpdate
        Inherits IBaseInterface

        ''' <summary>
        ''' IUpdate takes no direction or sequence number. Load returns one structure for the
        ''' three-part key.
        ''' </summary>
        Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structUpdate
        ''' <summary>
        ''' These are the transaction forms, one per provider, with the transaction always first.
        ''' </summary>
        Overloads Function Load(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structUpdate
        Overloads Function Load(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structUpdate
        Overloads Function Load(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structUpdate

        ''' <summary>
        ''' The key travels only inside the structure. The structure is passed ByVal, so the
        ''' caller's copy is not changed.
        ''' </summary>
        Overloads Sub Save(ByVal sUpdate As structUpdate)
        Overloads Sub Save(ByVal t As MySqlTransaction, ByVal sUpdate As structUpdate)
        Overloads Sub Save(ByVal t As SqlTransaction, ByVal sUpdate As structUpdate)
        Overloads Sub Save(ByVal t As SQLiteTransaction, ByVal sUpdate As structUpdate)

        ''' <summary>
        ''' The key is passed ByRef apart from the structure, so the implementation can write back
        ''' to the caller's variables.
        ''' </summary>
        Overloads Sub Update(ByVal sUpdate As structUpdate, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)
        Overloads Sub Update(ByVal t As MySqlTransaction, ByVal sUpdate As structUpdate, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)
        Overloads Sub Update(ByVal t As SqlTransaction, ByVal sUpdate As structUpdate, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)
        Overloads Sub Update(ByVal t As SQLiteTransaction, ByVal sUpdate As structUpdate, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)

        ''' <summary>
        ''' Delete is keyed on the job number, CR number and user only.
        ''' </summary>
        Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ''' <summary>
        ''' A literal Nothing as the transaction is ambiguous across these overloads and does not
        ''' compile.
        ''' </summary>
        Overloads Sub Delete(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Overloads Sub Delete(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Overloads Sub Delete(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
    End Interface

    ''' <summary>
    ''' Interface for the update permit SC information
    ''' </summary>
    <CLSCompliant(False)> _
    Public Interface IUpdatePermitSCInformation
        Inherits IBaseInterface

        ''' <summary>
        ''' This returns every row stored under the three-part key. Load below needs a sequence
        ''' number to pick one.
        ''' </summary>
        Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
        Function LoadRecords(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
        Function LoadRecords(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
        Function LoadRecords(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet

        ''' <summary>
        ''' intSequenceNumber selects a single record within the job number, CR number and user key.
        ''' </summary>
        Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As structUpdatePermitSCInformation
        Overloads Function Load(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As structUpdatePermitSCInformation
        Overloads Function Load(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As structUpdatePermitSCInformation
        Overloads Function Load(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As structUpdatePermitSCInformation

        ''' <summary>
        ''' The key and sequence number travel only inside the structure.
        ''' </summary>
        Overloads Sub Save(ByVal sUpdatePermitSCInformation As structUpdatePermitSCInformation)
        Overloads Sub Save(ByVal t As MySqlTransaction, ByVal sUpdatePermitSCInformation As structUpdatePermitSCInformation)
        Overloads Sub Save(ByVal t As SqlTransaction, ByVal sUpdatePermitSCInformation As structUpdatePermitSCInformation)
        Overloads Sub Save(ByVal t As SQLiteTransaction, ByVal sUpdatePermitSCInformation As structUpdatePermitSCInformation)

        ''' <summary>
        ''' SaveRecords takes a whole DataSet and reports its outcome as a Boolean. strErrorMessage
        ''' is ByRef, so the implementation can hand a message back. Callers must check the return
        ''' value.
        ''' </summary>
        Function SaveRecords(ByVal dsUpdatePermitSCInformation As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        ''' <summary>
        ''' This is the transaction form of SaveRecords; it has the same Boolean and ByRef message
        ''' contract.
        ''' </summary>
        Function SaveRecords(ByVal t As MySqlTransaction, ByVal dsUpdatePermitSCInformation As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        Function SaveRecords(ByVal t As SqlTransaction, ByVal dsUpdatePermitSCInformation As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        Function SaveRecords(ByVal t As SQLiteTransaction, ByVal dsUpdatePermitSCInformation As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' The sequence number is ByRef along with the key, so the implementation can write a value
        ''' back to the caller's variable.
        ''' </summary>
        Overloads Sub Update(ByVal sUpdatePermitSCInformation As structUpdatePermitSCInformation, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer)
        Overloads Sub Update(ByVal t As MySqlTransaction, ByVal sUpdatePermitSCInformation As structUpdatePermitSCInformation, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer)
        Overloads Sub Update(ByVal t As SqlTransaction, ByVal sUpdatePermitSCInformation As structUpdatePermitSCInformation, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer)
        Overloads Sub Update(ByVal t As SQLiteTransaction, ByVal sUpdatePermitSCInformation As structUpdatePermitSCInformation, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer)

        ''' <summary>
        ''' UpdateRecords mirrors SaveRecords. The result comes back as a Boolean, and
        ''' strErrorMessage is ByRef so a message can be returned.
        ''' </summary>
        Function UpdateRecords(ByVal dsUpdatePermitSCInformation As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        ''' <summary>
        ''' This is the transaction form of UpdateRecords; the contract is the same.
        ''' </summary>
        Function UpdateRecords(ByVal t As MySqlTransaction, ByVal dsUpdatePermitSCInformation As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        Function UpdateRecords(ByVal t As SqlTransaction, ByVal dsUpdatePermitSCInformation As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        Function UpdateRecords(ByVal t As SQLiteTransaction, ByVal dsUpdatePermitSCInformation As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' DeleteRecords has no sequence number, so it is keyed on the job number, CR number and
        ''' user alone. Delete below adds the sequence number.
        ''' </summary>
        Overloads Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Overloads Sub DeleteRecords(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Overloads Sub DeleteRecords(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Overloads Sub DeleteRecords(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

        ''' <summary>
        ''' The sequence number narrows the delete to one record under the key.
        ''' </summary>
        Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
        Overloads Sub Delete(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
        Overloads Sub Delete(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
        Overloads Sub Delete(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
    End Interface

End Class
