' Declares the data-access contracts for several record kinds, each a nested interface that
' inherits IBaseInterface inside the partial Interfaces class. Records are found by a composite
' key of job number, CR number and user ID, extended by an item number, sequence number, party
' type or message type depending on the kind. Four of the interfaces declare every operation in
' four forms: one with no transaction and one each for a MySQL, SQL Server or SQLite transaction,
' whose types come from the three imported provider namespaces. The four outward interfaces take
' no transaction and add filtered list queries and LoadProxy searches that return DataSets.
Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports MySql.Data.MySqlClient

Partial Public Class Interfaces

#Region " Sub-Class Interfaces "

    ''' <summary>
    ''' Contract for rows keyed by job, CR and user plus an item number and a sequence number; Load
    ''' and Delete need all five parts, while the list and bulk-delete members take three or four.
    ''' CLSCompliant(False) appears on this interface and on the other three that use provider
    ''' transaction types, and on none of the outward interfaces, which use no such types; it stops
    ''' the compiler from checking these signatures against CLS rules.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Interface IItemMarksAndNumbers
        Inherits Interfaces.IBaseInterface

        ''' <summary>
        ''' Takes only the three-part key, with no item or sequence number, so it addresses a set of
        ''' rows rather than one and returns them as a DataSet instead of a structure. The
        ''' transactionless form leaves connection handling to the implementation.
        ''' </summary>
        Overloads Function LoadRecords(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String) As System.Data.DataSet

        ''' <summary>
        ''' Same query run on a MySqlTransaction the caller already holds. In every transaction
        ''' overload in this file the transaction is the first parameter, so the remaining
        ''' parameters line up with the plain form.
        ''' </summary>
        Overloads Function LoadRecords(ByVal t As MySqlTransaction, _
        ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String) As System.Data.DataSet

        ''' <summary>
        ''' SQL Server form of the three-part list query; the caller supplies the open
        ''' SqlTransaction and keeps control of its commit or rollback, since these interfaces
        ''' expose no commit or rollback member.
        ''' </summary>
        Overloads Function LoadRecords(ByVal t As SqlTransaction, _
        ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String) As System.Data.DataSet

        ''' <summary>
        ''' SQLite form of the three-part list query. A caller that runs several operations as one
        ''' unit passes the same transaction object to each call.
        ''' </summary>
        Overloads Function LoadRecords(ByVal t As SQLiteTransaction, _
        ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String) As System.Data.DataSet

        ''' <summary>
        ''' Adding intItemNumber narrows the list to one item's rows. Because the plain forms start
        ''' with a String and the transaction forms start with a provider transaction, the compiler
        ''' picks the overload from the first argument's type and the argument count.
        ''' </summary>
        Overloads Function LoadRecords(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String, _
        ByVal intItemNumber As Integer) As System.Data.DataSet

        ''' <summary>
        ''' Item-level list query inside a MySqlTransaction; the item number is a 32-bit Integer, so
        ''' it can't be left empty the way a String key can be Nothing.
        ''' </summary>
        Overloads Function LoadRecords(ByVal t As MySqlTransaction, _
        ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal intItemNumber As Integer) As System.Data.DataSet

        ''' <summary>
        ''' Item-level list query inside a SQL Server transaction.
        ''' </summary>
        Overloads Function LoadRecords(ByVal t As SqlTransaction, _
        ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal intItemNumber As Integer) As System.Data.DataSet

        ''' <summary>
        ''' Item-level list query inside a SQLite transaction; the key arguments follow the same
        ''' order as in the plain form.
        ''' </summary>
        Overloads Function LoadRecords(ByVal t As SQLiteTransaction, _
        ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal intItemNumber As Integer) As System.Data.DataSet

        ''' <summary>
        ''' Reads one row by the full five-part key and returns it as a structure rather than a
        ''' DataSet. Both numbers are Integers, so an unset variable passes 0.
        ''' </summary>
        Overloads Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal intItemNumber As Integer, _
        ByVal intSequenceNumber As Integer) As Structures.structItemMarksAndNumbers

        ''' <summary>
        ''' Single-row read inside a MySqlTransaction, so it can see rows that earlier calls on the
        ''' same transaction wrote but have not yet committed.
        ''' </summary>
        Overloads Function Load(ByVal t As MySqlTransaction, ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String, _
        ByVal intItemNumber As Integer, _
        ByVal intSequenceNumber As Integer) As Structures.structItemMarksAndNumbers

        ''' <summary>
        ''' Single-row read inside a SQL Server transaction.
        ''' </summary>
        Overloads Function Load(ByVal t As SqlTransaction, ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String, _
        ByVal intItemNumber As Integer, _
        ByVal intSequenceNumber As Integer) As Structures.structItemMarksAndNumbers

        ''' <summary>
        ''' Single-row read inside a SQLite transaction.
        ''' </summary>
        Overloads Function Load(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String, _
        ByVal intItemNumber As Integer, _
        ByVal intSequenceNumber As Integer) As Structures.structItemMarksAndNumbers

        ''' <summary>
        ''' Save takes only the structure, so every key value must already be set inside it; Update,
        ''' by contrast, also takes the key values as separate arguments.
        ''' </summary>
        Overloads Sub Save(ByVal sItemMarksAndNumbers As Structures.structItemMarksAndNumbers)

        ''' <summary>
        ''' Saves one structure inside a MySqlTransaction.
        ''' </summary>
        Overloads Sub Save(ByVal t As MySqlTransaction, ByVal sItemMarksAndNumbers As Structures.structItemMarksAndNumbers)

        ''' <summary>
        ''' Saves one structure inside a SQL Server transaction.
        ''' </summary>
        Overloads Sub Save(ByVal t As SqlTransaction, ByVal sItemMarksAndNumbers As Structures.structItemMarksAndNumbers)

        ''' <summary>
        ''' Saves one structure inside a SQLite transaction.
        ''' </summary>
        Overloads Sub Save(ByVal t As SQLiteTransaction, ByVal sItemMarksAndNumbers As Structures.structItemMarksAndNumbers)

        ''' <summary>
        ''' Writes the rows of a DataSet in one call and reports the outcome as a Boolean, with the
        ''' ByRef strErrorMessage able to carry text back. Keys down to the item number are ByRef,
        ''' so an implementation may assign to them and the caller's variables will see the change;
        ''' callers should not reuse them assuming they are unchanged.
        ''' </summary>
        Overloads Function SaveRecords(ByVal dsItemMarksAndNumbers As System.Data.DataSet, _
        ByRef strJobNumber As String, ByRef strCRNumber As String, _
        ByRef strUserID As String, ByRef intItemNumber As Integer, _
        ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Batch save inside a MySqlTransaction; the Boolean result and the error message come back
        ''' the same way as in the plain form, and the caller decides from them whether to commit.
        ''' </summary>
        Overloads Function SaveRecords(ByVal t As MySqlTransaction, _
        ByVal dsItemMarksAndNumbers As System.Data.DataSet, _
        ByRef strJobNumber As String, ByRef strCRNumber As String, _
        ByRef strUserID As String, ByRef intItemNumber As Integer, _
        ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Batch save inside a SQL Server transaction.
        ''' </summary>
        Overloads Function SaveRecords(ByVal t As SqlTransaction, _
        ByVal dsItemMarksAndNumbers As System.Data.DataSet, _
        ByRef strJobNumber As String, ByRef strCRNumber As String, _
        ByRef strUserID As String, ByRef intItemNumber As Integer, _
        ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Batch save inside a SQLite transaction.
        ''' </summary>
        Overloads Function SaveRecords(ByVal t As SQLiteTransaction, _
                ByVal dsItemMarksAndNumbers As System.Data.DataSet, _
                ByRef strJobNumber As String, ByRef strCRNumber As String, _
                ByRef strUserID As String, ByRef intItemNumber As Integer, _
                ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Update gets the structure and, separately, the five key values ByRef. The separate keys
        ''' are what an implementation has to locate the row by, apart from whatever keys the
        ''' structure holds, and ByRef lets it write values back to the caller's variables.
        ''' </summary>
        Overloads Sub Update(ByVal sItemMarksAndNumbers As Structures.structItemMarksAndNumbers, _
        ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
        ByRef intItemNumber As Integer, ByRef intSequenceNumber As Integer)

        ''' <summary>
        ''' Single-row update inside a MySqlTransaction.
        ''' </summary>
        Overloads Sub Update(ByVal t As MySqlTransaction, ByVal sItemMarksAndNumbers As Structures.structItemMarksAndNumbers, _
        ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
        ByRef intItemNumber As Integer, ByRef intSequenceNumber As Integer)

        ''' <summary>
        ''' Single-row update inside a SQL Server transaction.
        ''' </summary>
        Overloads Sub Update(ByVal t As SqlTransaction, ByVal sItemMarksAndNumbers As Structures.structItemMarksAndNumbers, _
        ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
        ByRef intItemNumber As Integer, ByRef intSequenceNumber As Integer)

        ''' <summary>
        ''' Single-row update inside a SQLite transaction.
        ''' </summary>
        Overloads Sub Update(ByVal t As SQLiteTransaction, ByVal sItemMarksAndNumbers As Structures.structItemMarksAndNumbers, _
        ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
        ByRef intItemNumber As Integer, ByRef intSequenceNumber As Integer)

        ''' <summary>
        ''' Has the same parameters and return type as SaveRecords; the two differ only by name, so
        ''' a caller must choose the method that fits the operation.
        ''' </summary>
        Overloads Function UpdateRecords(ByVal dsItemMarksAndNumbers As System.Data.DataSet, _
        ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
        ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Batch update inside a MySqlTransaction.
        ''' </summary>
        Overloads Function UpdateRecords(ByVal t As MySqlTransaction, _
        ByVal dsItemMarksAndNumbers As System.Data.DataSet, _
        ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
        ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Batch update inside a SQL Server transaction.
        ''' </summary>
        Overloads Function UpdateRecords(ByVal t As SqlTransaction, _
        ByVal dsItemMarksAndNumbers As System.Data.DataSet, _
        ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
        ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Batch update inside a SQLite transaction.
        ''' </summary>
        Overloads Function UpdateRecords(ByVal t As SQLiteTransaction, _
                ByVal dsItemMarksAndNumbers As System.Data.DataSet, _
                ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
                ByRef intItemNumber As Integer, ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Bulk delete by the three-part key alone, with no item or sequence number, so it
        ''' addresses every row under that job, CR and user rather than a single one.
        ''' </summary>
        Overloads Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String)

        ''' <summary>
        ''' Three-part bulk delete inside a MySqlTransaction; within a transaction the removal can
        ''' still be rolled back by the caller.
        ''' </summary>
        Overloads Sub DeleteRecords(ByVal t As MySqlTransaction, ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String)

        ''' <summary>
        ''' Three-part bulk delete inside a SQL Server transaction.
        ''' </summary>
        Overloads Sub DeleteRecords(ByVal t As SqlTransaction, ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String)

        ''' <summary>
        ''' Three-part bulk delete inside a SQLite transaction.
        ''' </summary>
        Overloads Sub DeleteRecords(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String)

        ''' <summary>
        ''' Adding the item number limits the delete to one item's rows, leaving other items under
        ''' the same job intact.
        ''' </summary>
        Overloads Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal intItemNumber As Integer)

        ''' <summary>
        ''' Item-level delete inside a MySqlTransaction.
        ''' </summary>
        Overloads Sub DeleteRecords(ByVal t As MySqlTransaction, ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer)

        ''' <summary>
        ''' Item-level delete inside a SQL Server transaction.
        ''' </summary>
        Overloads Sub DeleteRecords(ByVal t As SqlTransaction, ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer)

        ''' <summary>
        ''' Item-level delete inside a SQLite transaction.
        ''' </summary>
        Overloads Sub DeleteRecords(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer)

        ''' <summary>
        ''' Removes one row by the full five-part key; the sequence number is what separates it from
        ''' the item-level DeleteRecords.
        ''' </summary>
        Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal intItemNumber As Integer, ByVal intSequenceNumber As Integer)

        ''' <summary>
        ''' Single-row delete inside a MySqlTransaction.
        ''' </summary>
        Overloads Sub Delete(ByVal t As MySqlTransaction, ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, _
        ByVal intSequenceNumber As Integer)

        ''' <summary>
        ''' Single-row delete inside a SQL Server transaction.
        ''' </summary>
        Overloads Sub Delete(ByVal t As SqlTransaction, ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, _
        ByVal intSequenceNumber As Integer)

        ''' <summary>
        ''' Single-row delete inside a SQLite transaction.
        ''' </summary>
        Overloads Sub Delete(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String, ByVal intItemNumber As Integer, _
        ByVal intSequenceNumber As Integer)

    End Interface

    ''' <summary>
    ''' Contract for rows keyed by job, CR and user plus a sequence number, with no item number, so
    ''' its list, batch and delete members work at one level fewer than IItemMarksAndNumbers.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Interface ILicence
        Inherits Interfaces.IBaseInterface

        ''' <summary>
        ''' Returns every row of the three-part key as a DataSet; with no item level, this is the
        ''' only list query the interface offers.
        ''' </summary>
        Overloads Function LoadRecords(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String) As System.Data.DataSet

        ''' <summary>
        ''' Three-part list query inside a MySqlTransaction.
        ''' </summary>
        Overloads Function LoadRecords(ByVal t As MySqlTransaction, _
        ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String) As System.Data.DataSet

        ''' <summary>
        ''' Three-part list query inside a SQL Server transaction.
        ''' </summary>
        Overloads Function LoadRecords(ByVal t As SqlTransaction, _
        ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String) As System.Data.DataSet

        ''' <summary>
        ''' Three-part list query inside a SQLite transaction.
        ''' </summary>
        Overloads Function LoadRecords(ByVal t As SQLiteTransaction, _
        ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String) As System.Data.DataSet

        ''' <summary>
        ''' Reads one row by the four-part key and returns it as a structure; an unset sequence
        ''' variable passes 0.
        ''' </summary>
        Overloads Function Load(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String, _
        ByVal intSequenceNumber As Integer) As Structures.structLicence

        ''' <summary>
        ''' Single-row read inside a MySqlTransaction.
        ''' </summary>
        Overloads Function Load(ByVal t As MySqlTransaction, _
        ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String, _
        ByVal intSequenceNumber As Integer) As Structures.structLicence

        ''' <summary>
        ''' Single-row read inside a SQL Server transaction.
        ''' </summary>
        Overloads Function Load(ByVal t As SqlTransaction, _
        ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String, _
        ByVal intSequenceNumber As Integer) As Structures.structLicence

        ''' <summary>
        ''' Single-row read inside a SQLite transaction.
        ''' </summary>
        Overloads Function Load(ByVal t As SQLiteTransaction, _
        ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String, _
        ByVal intSequenceNumber As Integer) As Structures.structLicence

        ''' <summary>
        ''' Saves a structure whose own fields must hold the key, since no key arguments are passed.
        ''' </summary>
        Overloads Sub Save(ByVal sLicence As Structures.structLicence)

        ''' <summary>
        ''' Saves one structure inside a MySqlTransaction.
        ''' </summary>
        Overloads Sub Save(ByVal t As MySqlTransaction, ByVal sLicence As Structures.structLicence)

        ''' <summary>
        ''' Saves one structure inside a SQL Server transaction.
        ''' </summary>
        Overloads Sub Save(ByVal t As SqlTransaction, ByVal sLicence As Structures.structLicence)

        ''' <summary>
        ''' Saves one structure inside a SQLite transaction.
        ''' </summary>
        Overloads Sub Save(ByVal t As SQLiteTransaction, ByVal sLicence As Structures.structLicence)

        ''' <summary>
        ''' Batch save from a DataSet, returning Boolean success with ByRef keys and error message;
        ''' unlike the item-marks version it has no item number.
        ''' </summary>
        Overloads Function SaveRecords(ByVal dsLicence As System.Data.DataSet, _
        ByRef strJobNumber As String, _
        ByRef strCRNumber As String, _
        ByRef strUserID As String, _
        ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Batch save inside a MySqlTransaction.
        ''' </summary>
        Overloads Function SaveRecords(ByVal t As MySqlTransaction, _
        ByVal dsLicence As System.Data.DataSet, _
        ByRef strJobNumber As String, _
        ByRef strCRNumber As String, _
        ByRef strUserID As String, _
        ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Batch save inside a SQL Server transaction.
        ''' </summary>
        Overloads Function SaveRecords(ByVal t As SqlTransaction, _
        ByVal dsLicence As System.Data.DataSet, _
        ByRef strJobNumber As String, _
        ByRef strCRNumber As String, _
        ByRef strUserID As String, _
        ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Batch save inside a SQLite transaction.
        ''' </summary>
        Overloads Function SaveRecords(ByVal t As SQLiteTransaction, _
                ByVal dsLicence As System.Data.DataSet, _
                ByRef strJobNumber As String, _
                ByRef strCRNumber As String, _
                ByRef strUserID As String, _
                ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Updates one row, with the four key values passed ByRef alongside the structure so the
        ''' implementation can both read and assign them.
        ''' </summary>
        Overloads Sub Update(ByVal sLicence As Structures.structLicence, _
        ByRef strJobNumber As String, _
        ByRef strCRNumber As String, _
        ByRef strUserID As String, _
        ByRef intSequenceNumber As Integer)

        ''' <summary>
        ''' Single-row update inside a MySqlTransaction.
        ''' </summary>
        Overloads Sub Update(ByVal t As MySqlTransaction, ByVal sLicence As Structures.structLicence, _
        ByRef strJobNumber As String, _
        ByRef strCRNumber As String, _
        ByRef strUserID As String, _
        ByRef intSequenceNumber As Integer)

        ''' <summary>
        ''' Single-row update inside a SQL Server transaction.
        ''' </summary>
        Overloads Sub Update(ByVal t As SqlTransaction, ByVal sLicence As Structures.structLicence, _
        ByRef strJobNumber As String, _
        ByRef strCRNumber As String, _
        ByRef strUserID As String, _
        ByRef intSequenceNumber As Integer)

        ''' <summary>
        ''' Single-row update inside a SQLite transaction.
        ''' </summary>
        Overloads Sub Update(ByVal t As SQLiteTransaction, ByVal sLicence As Structures.structLicence, _
                ByRef strJobNumber As String, _
                ByRef strCRNumber As String, _
                ByRef strUserID As String, _
                ByRef intSequenceNumber As Integer)

        ''' <summary>
        ''' Same signature as SaveRecords under a different name; the Boolean and strErrorMessage
        ''' carry the outcome.
        ''' </summary>
        Overloads Function UpdateRecords(ByVal dsLicence As System.Data.DataSet, _
        ByRef strJobNumber As String, _
        ByRef strCRNumber As String, _
        ByRef strUserID As String, _
        ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Batch update inside a MySqlTransaction.
        ''' </summary>
        Overloads Function UpdateRecords(ByVal t As MySqlTransaction, _
        ByVal dsLicence As System.Data.DataSet, _
        ByRef strJobNumber As String, _
        ByRef strCRNumber As String, _
        ByRef strUserID As String, _
        ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Batch update inside a SQL Server transaction.
        ''' </summary>
        Overloads Function UpdateRecords(ByVal t As SqlTransaction, _
        ByVal dsLicence As System.Data.DataSet, _
        ByRef strJobNumber As String, _
        ByRef strCRNumber As String, _
        ByRef strUserID As String, _
        ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Batch update inside a SQLite transaction.
        ''' </summary>
        Overloads Function UpdateRecords(ByVal t As SQLiteTransaction, _
                ByVal dsLicence As System.Data.DataSet, _
                ByRef strJobNumber As String, _
                ByRef strCRNumber As String, _
                ByRef strUserID As String, _
                ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Deletes by the three-part key, covering all sequence rows under it.
        ''' </summary>
        Overloads Sub DeleteRecords(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String)

        ''' <summary>
        ''' Three-part delete inside a MySqlTransaction.
        ''' </summary>
        Overloads Sub DeleteRecords(ByVal t As MySqlTransaction, _
        ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String)

        ''' <summary>
        ''' Three-part delete inside a SQL Server transaction.
        ''' </summary>
        Overloads Sub DeleteRecords(ByVal t As SqlTransaction, _
        ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String)

        ''' <summary>
        ''' Three-part delete inside a SQLite transaction.
        ''' </summary>
        Overloads Sub DeleteRecords(ByVal t As SQLiteTransaction, _
                ByVal strJobNumber As String, _
                ByVal strCRNumber As String, _
                ByVal strUserID As String)

        ''' <summary>
        ''' Deletes one row by the four-part key including the sequence number.
        ''' </summary>
        Overloads Sub Delete(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String, _
        ByVal intSequenceNumber As Integer)

        ''' <summary>
        ''' Single-row delete inside a MySqlTransaction.
        ''' </summary>
        Overloads Sub Delete(ByVal t As MySqlTransaction, _
        ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String, _
        ByVal intSequenceNumber As Integer)

        ''' <summary>
        ''' Single-row delete inside a SQL Server transaction.
        ''' </summary>
        Overloads Sub Delete(ByVal t As SqlTransaction, _
        ByVal strJobNumber As String, _
        ByVal strCRNumber As String, _
        ByVal strUserID As String, _
        ByVal intSequenceNumber As Integer)

        ''' <summary>
        ''' Single-row delete inside a SQLite transaction.
        ''' </summary>
        Overloads Sub Delete(ByVal t As SQLiteTransaction, _
                ByVal strJobNumber As String, _
                ByVal strCRNumber As String, _
                ByVal strUserID As String, _
                ByVal intSequenceNumber As Integer)

    End Interface

    ''' <summary>
    ''' Contract with no transaction overloads and no CLSCompliant attribute; rows are keyed by job,
    ''' CR and user with an optional message type, and list queries are keyed by CR and user with no
    ''' job number.
    ''' </summary>
    Public Interface IOutward
        Inherits Interfaces.IBaseInterface

        ''' <summary>
        ''' Takes no job number, so it returns a DataSet of candidates across jobs for the CR, user
        ''' and message type.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal strMessageType As String) As System.Data.DataSet

        ''' <summary>
        ''' Three-part read; the four-part overload below adds the message type when one job has
        ''' rows of more than one type.
        ''' </summary>
        Overloads Function Load(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String) As Structures.structOutward

        ''' <summary>
        ''' Adds strMessageType as a fourth key part. Since both overloads take only Strings, the
        ''' argument count alone decides which one runs.
        ''' </summary>
        Overloads Function Load(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String, _
        ByVal strMessageType As String) As Structures.structOutward

        ''' <summary>
        ''' List query with no job number and no status filter.
        ''' </summary>
        Overloads Function LoadRecords(ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal strMessageType As String) As System.Data.DataSet

        ''' <summary>
        ''' Adds a message-status filter; with four String arguments this overload can't be confused
        ''' with the three-argument one.
        ''' </summary>
        Overloads Function LoadRecords(ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal strMessageType As String, _
        ByVal strMessageStatus As String) As System.Data.DataSet

        ''' <summary>
        ''' Adds a date range to the status filter. Date is a value type, so both bounds always
        ''' carry a value, and an unset variable passes 1/1/0001 00:00:00.
        ''' </summary>
        Overloads Function LoadRecords(ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal strMessageType As String, _
        ByVal strMessageStatus As String, _
        ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As System.Data.DataSet

        ''' <summary>
        ''' Saves a structure that must carry its own key; there is no transaction form.
        ''' </summary>
        Overloads Sub Save(ByVal sOutward As Structures.structOutward)

        ''' <summary>
        ''' Updates using the three-part key, passed ByRef so an implementation may assign to it.
        ''' </summary>
        Overloads Sub Update(ByVal sOutward As Structures.structOutward, _
        ByRef strJobNumber As String, ByRef strCRNumber As String, _
        ByRef strUserID As String)

        ''' <summary>
        ''' Updates using the four-part key including message type.
        ''' </summary>
        Overloads Sub Update(ByVal sOutward As Structures.structOutward, _
        ByRef strJobNumber As String, ByRef strCRNumber As String, _
        ByRef strUserID As String, ByRef strMessageType As String)

        ''' <summary>
        ''' Deletes by the three-part key, so it isn't limited to one message type.
        ''' </summary>
        Overloads Sub Delete(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String)

        ''' <summary>
        ''' Deletes only rows with the given message type under the job.
        ''' </summary>
        Overloads Sub Delete(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String, _
        ByVal strMessageType As String)

    End Interface

    ''' <summary>
    ''' Permit variant of the outward contract with the same key shape and wider LoadProxy search
    ''' overloads; it also has no transaction forms.
    ''' </summary>
    Public Interface IOutwardPermit
        Inherits Interfaces.IBaseInterface

        ''' <summary>
        ''' Base search by CR, user and message type.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal strMessageType As String) As System.Data.DataSet

        ''' <summary>
        ''' Adds approval code, importer name and an approval date range. Here
        ''' dtePermitApprovalDateTo comes before dtePermitApprovalDateFrom, the reverse of the
        ''' fifteen-argument overload, so callers must pass the end date first.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal strMessageType As String, _
        ByVal strPermitApprovalCode As String, _
        ByVal strImporterName As String, _
        ByVal dtePermitApprovalDateTo As Date, _
        ByVal dtePermitApprovalDateFrom As Date) As System.Data.DataSet

        ''' <summary>
        ''' Broad search: CR comes before job number here, unlike Load, which takes job first; after
        ''' them come declaration type, importer and exporter names, in and out carrier agents,
        ''' flight numbers and vessel names, and finally the From and To approval dates in that
        ''' order. The overloads differ in argument count (3, 7 and 15), which is how the compiler
        ''' tells them apart.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, _
        ByVal strJobNumber As String, ByVal strUserID As String, _
        ByVal strMessageType As String, _
        ByVal strDeclarationType As String, _
        ByVal strImporterName As String, ByVal strInCarrierAgent As String, _
        ByVal strExporterName As String, ByVal strOutCarrierAgent As String, _
        ByVal strInFlightNumber As String, ByVal strOutFlightNumber As String, _
        ByVal strInVesselName As String, ByVal strOutVesselName As String, _
        ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date) As System.Data.DataSet

        ''' <summary>
        ''' Reads one permit by the three-part key.
        ''' </summary>
        Overloads Function Load(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String) As Structures.structOutwardPermit

        ''' <summary>
        ''' Reads one permit by the key plus message type.
        ''' </summary>
        Overloads Function Load(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String, _
        ByVal strMessageType As String) As Structures.structOutwardPermit

        ''' <summary>
        ''' List query with no job number.
        ''' </summary>
        Overloads Function LoadRecords(ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal strMessageType As String) As System.Data.DataSet

        ''' <summary>
        ''' List query filtered by message status.
        ''' </summary>
        Overloads Function LoadRecords(ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal strMessageType As String, _
        ByVal strMessageStatus As String) As System.Data.DataSet

        ''' <summary>
        ''' Date-range list query. Unlike IOutward it has no status argument, so five arguments
        ''' select it.
        ''' </summary>
        Overloads Function LoadRecords(ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal strMessageType As String, _
        ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As System.Data.DataSet

        ''' <summary>
        ''' Saves a permit structure holding its own key.
        ''' </summary>
        Overloads Sub Save(ByVal sOutwardPermit As Structures.structOutwardPermit)

        ''' <summary>
        ''' Updates by the three-part key passed ByRef.
        ''' </summary>
        Overloads Sub Update(ByVal sOutwardPermit As Structures.structOutwardPermit, _
        ByRef strJobNumber As String, ByRef strCRNumber As String, _
        ByRef strUserID As String)

        ''' <summary>
        ''' Updates by the four-part key including message type.
        ''' </summary>
        Overloads Sub Update(ByVal sOutwardPermit As Structures.structOutwardPermit, _
        ByRef strJobNumber As String, ByRef strCRNumber As String, _
        ByRef strUserID As String, ByRef strMessageType As String)

        ''' <summary>
        ''' Deletes by the three-part key, covering every message type under it.
        ''' </summary>
        Overloads Sub Delete(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String)

        ''' <summary>
        ''' Deletes only the given message type.
        ''' </summary>
        Overloads Sub Delete(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String, _
        ByVal strMessageType As String)

    End Interface

    ''' <summary>
    ''' Outward-update contract with the same key shape as IOutward, plus an update-indicator filter
    ''' and an unfiltered date query.
    ''' </summary>
    Public Interface IOutwardUpdate
        Inherits Interfaces.IBaseInterface

        ''' <summary>
        ''' Search by CR, user and message type with no job number.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal strMessageType As String) As System.Data.DataSet

        ''' <summary>
        ''' Reads one record by the three-part key.
        ''' </summary>
        Overloads Function Load(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String) As Structures.structOutwardUpdate

        ''' <summary>
        ''' Reads one record with the message type added to the key.
        ''' </summary>
        Overloads Function Load(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String, _
        ByVal strMessageType As String) As Structures.structOutwardUpdate

        ''' <summary>
        ''' List query with no job number.
        ''' </summary>
        Overloads Function LoadRecords(ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal strMessageType As String) As System.Data.DataSet

        ''' <summary>
        ''' List query filtered by message status.
        ''' </summary>
        Overloads Function LoadRecords(ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal strMessageType As String, _
        ByVal strMessageStatus As String) As System.Data.DataSet

        ''' <summary>
        ''' Seven-argument filter: update indicator first, then status, then the From and To dates,
        ''' so the two String filters must not be swapped by a caller.
        ''' </summary>
        Overloads Function LoadRecords(ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal strMessageType As String, _
        ByVal strUpdateIndicator As String, _
        ByVal strMessageStatus As String, _
        ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As System.Data.DataSet

        ''' <summary>
        ''' Same argument types as IOutwardPermit's date LoadRecords but under a separate name, so
        ''' it can't collide with the seven-argument LoadRecords; it takes a date range without
        ''' status or indicator filters.
        ''' </summary>
        Overloads Function LoadAllRecords(ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal strMessageType As String, _
        ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As System.Data.DataSet

        ''' <summary>
        ''' Saves a structure holding its own key.
        ''' </summary>
        Overloads Sub Save(ByVal sOutwardUpdate As Structures.structOutwardUpdate)

        ''' <summary>
        ''' Updates by the three-part key passed ByRef.
        ''' </summary>
        Overloads Sub Update(ByVal sOutwardUpdate As Structures.structOutwardUpdate, _
        ByRef strJobNumber As String, ByRef strCRNumber As String, _
        ByRef strUserID As String)

        ''' <summary>
        ''' Updates by the four-part key including message type.
        ''' </summary>
        Overloads Sub Update(ByVal sOutwardUpdate As Structures.structOutwardUpdate, _
        ByRef strJobNumber As String, ByRef strCRNumber As String, _
        ByRef strUserID As String, ByRef strMessageType As String)

        ''' <summary>
        ''' Deletes by the three-part key.
        ''' </summary>
        Overloads Sub Delete(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String)

        ''' <summary>
        ''' Deletes only the given message type.
        ''' </summary>
        Overloads Sub Delete(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String, _
        ByVal strMessageType As String)

    End Interface

    ''' <summary>
    ''' Update-permit contract combining IOutwardPermit's search shapes with a further permit-number
    ''' search; there are no transaction forms.
    ''' </summary>
    Public Interface IOutwardUpdatePermit
        Inherits Interfaces.IBaseInterface

        ''' <summary>
        ''' Base search by CR, user and message type.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal strMessageType As String) As System.Data.DataSet

        ''' <summary>
        ''' As in IOutwardPermit, the To date precedes the From date in this seven-argument form.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal strMessageType As String, _
        ByVal strPermitApprovalCode As String, _
        ByVal strImporterName As String, _
        ByVal dtePermitApprovalDateTo As Date, _
        ByVal dtePermitApprovalDateFrom As Date) As System.Data.DataSet

        ''' <summary>
        ''' Fifteen-argument search with CR before job number and the From date before the To date.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, _
        ByVal strJobNumber As String, ByVal strUserID As String, _
        ByVal strMessageType As String, _
        ByVal strDeclarationType As String, _
        ByVal strImporterName As String, ByVal strInCarrierAgent As String, _
        ByVal strExporterName As String, ByVal strOutCarrierAgent As String, _
        ByVal strInFlightNumber As String, ByVal strOutFlightNumber As String, _
        ByVal strInVesselName As String, ByVal strOutVesselName As String, _
        ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date) As System.Data.DataSet

        ''' <summary>
        ''' Search by permit number and a job number reference, besides the job number itself. The
        ''' four LoadProxy overloads take 3, 7, 15 and 8 arguments, so the count alone selects one.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, _
        ByVal strJobNumber As String, ByVal strUserID As String, _
        ByVal strMessageType As String, _
        ByVal strPermitNumber As String, _
        ByVal strJobNumberReference As String, _
        ByVal dtePermitApprovalDateFrom As Date, ByVal dtePermitApprovalDateTo As Date) As System.Data.DataSet

        ''' <summary>
        ''' Reads one record by the three-part key.
        ''' </summary>
        Overloads Function Load(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String) As Structures.structOutwardUpdatePermit

        ''' <summary>
        ''' Reads one record with the message type added to the key.
        ''' </summary>
        Overloads Function Load(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String, _
        ByVal strMessageType As String) As Structures.structOutwardUpdatePermit

        ''' <summary>
        ''' List query with no job number.
        ''' </summary>
        Overloads Function LoadRecords(ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal strMessageType As String) As System.Data.DataSet

        ''' <summary>
        ''' List query filtered by message status.
        ''' </summary>
        Overloads Function LoadRecords(ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal strMessageType As String, _
        ByVal strMessageStatus As String) As System.Data.DataSet

        ''' <summary>
        ''' Date-range list query with no status argument.
        ''' </summary>
        Overloads Function LoadRecords(ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal strMessageType As String, _
        ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As System.Data.DataSet

        ''' <summary>
        ''' Saves a structure holding its own key.
        ''' </summary>
        Overloads Sub Save(ByVal sOutwardUpdatePermit As Structures.structOutwardUpdatePermit)

        ''' <summary>
        ''' Updates by the three-part key passed ByRef.
        ''' </summary>
        Overloads Sub Update(ByVal sOutwardUpdatePermit As Structures.structOutwardUpdatePermit, _
        ByRef strJobNumber As String, ByRef strCRNumber As String, _
        ByRef strUserID As String)

        ''' <summary>
        ''' Updates by the four-part key including message type.
        ''' </summary>
        Overloads Sub Update(ByVal sOutwardUpdatePermit As Structures.structOutwardUpdatePermit, _
        ByRef strJobNumber As String, ByRef strCRNumber As String, _
        ByRef strUserID As String, ByRef strMessageType As String)

        ''' <summary>
        ''' Deletes by the three-part key.
        ''' </summary>
        Overloads Sub Delete(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String)

        ''' <summary>
        ''' Deletes only the given message type.
        ''' </summary>
        Overloads Sub Delete(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String, _
        ByVal strMessageType As String)

    End Interface

#End Region

#Region " Party Interfaces "

    ''' <summary>
    ''' Party contract: rows are keyed by job, CR and user plus a party-type String, so each type is
    ''' one row under a job. Unlike the other transactional interfaces it has no batch SaveRecords
    ''' or UpdateRecords.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Interface IParty
        Inherits Interfaces.IBaseInterface

        ''' <summary>
        ''' Returns all party rows of the three-part key as a DataSet, covering every party type.
        ''' </summary>
        Overloads Function LoadRecords(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String) As System.Data.DataSet

        ''' <summary>
        ''' Party list inside a MySqlTransaction.
        ''' </summary>
        Overloads Function LoadRecords(ByVal t As MySqlTransaction, _
        ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String) As System.Data.DataSet

        ''' <summary>
        ''' Party list inside a SQL Server transaction.
        ''' </summary>
        Overloads Function LoadRecords(ByVal t As SqlTransaction, _
        ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String) As System.Data.DataSet

        ''' <summary>
        ''' Party list inside a SQLite transaction.
        ''' </summary>
        Overloads Function LoadRecords(ByVal t As SQLiteTransaction, _
                ByVal strJobNumber As String, ByVal strCRNumber As String, _
                ByVal strUserID As String) As System.Data.DataSet

        ''' <summary>
        ''' Reads one party by the key plus strPartyType; the type is a String key part, so Nothing
        ''' and an empty value are distinct arguments.
        ''' </summary>
        Overloads Function Load(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String, _
        ByVal strPartyType As String) As Structures.structParty

        ''' <summary>
        ''' Single-party read inside a MySqlTransaction.
        ''' </summary>
        Overloads Function Load(ByVal t As MySqlTransaction, _
        ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal strPartyType As String) As Structures.structParty

        ''' <summary>
        ''' Single-party read inside a SQL Server transaction.
        ''' </summary>
        Overloads Function Load(ByVal t As SqlTransaction, _
        ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String, ByVal strPartyType As String) As Structures.structParty

        ''' <summary>
        ''' Single-party read inside a SQLite transaction.
        ''' </summary>
        Overloads Function Load(ByVal t As SQLiteTransaction, _
                ByVal strJobNumber As String, ByVal strCRNumber As String, _
                ByVal strUserID As String, ByVal strPartyType As String) As Structures.structParty

        ''' <summary>
        ''' Saves one party whose structure holds its own key.
        ''' </summary>
        Overloads Sub Save(ByVal sParty As Structures.structParty)

        ''' <summary>
        ''' Saves one party inside a MySqlTransaction.
        ''' </summary>
        Overloads Sub Save(ByVal t As MySqlTransaction, ByVal sParty As Structures.structParty)

        ''' <summary>
        ''' Saves one party inside a SQL Server transaction.
        ''' </summary>
        Overloads Sub Save(ByVal t As SqlTransaction, ByVal sParty As Structures.structParty)

        ''' <summary>
        ''' Saves one party inside a SQLite transaction.
        ''' </summary>
        Overloads Sub Save(ByVal t As SQLiteTransaction, ByVal sParty As Structures.structParty)

        ''' <summary>
        ''' Updates one party with the four key values, party type included, passed ByRef.
        ''' </summary>
        Overloads Sub Update(ByVal sParty As Structures.structParty, _
        ByRef strJobNumber As String, ByRef strCRNumber As String, _
        ByRef strUserID As String, ByRef strPartyType As String)

        ''' <summary>
        ''' Party update inside a MySqlTransaction.
        ''' </summary>
        Overloads Sub Update(ByVal t As MySqlTransaction, ByVal sParty As Structures.structParty, _
        ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
        ByRef strPartyType As String)

        ''' <summary>
        ''' Party update inside a SQL Server transaction.
        ''' </summary>
        Overloads Sub Update(ByVal t As SqlTransaction, ByVal sParty As Structures.structParty, _
        ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
        ByRef strPartyType As String)

        ''' <summary>
        ''' Party update inside a SQLite transaction.
        ''' </summary>
        Overloads Sub Update(ByVal t As SQLiteTransaction, ByVal sParty As Structures.structParty, _
                ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, _
                ByRef strPartyType As String)

        ''' <summary>
        ''' Deletes all parties under the three-part key regardless of type.
        ''' </summary>
        Overloads Sub DeleteRecords(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String)

        ''' <summary>
        ''' Bulk party delete inside a MySqlTransaction.
        ''' </summary>
        Overloads Sub DeleteRecords(ByVal t As MySqlTransaction, _
        ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String)

        ''' <summary>
        ''' Bulk party delete inside a SQL Server transaction.
        ''' </summary>
        Overloads Sub DeleteRecords(ByVal t As SqlTransaction, _
        ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String)

        ''' <summary>
        ''' Bulk party delete inside a SQLite transaction.
        ''' </summary>
        Overloads Sub DeleteRecords(ByVal t As SQLiteTransaction, _
                ByVal strJobNumber As String, ByVal strCRNumber As String, _
                ByVal strUserID As String)

        ''' <summary>
        ''' Deletes the single party of the given type.
        ''' </summary>
        Overloads Sub Delete(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String, _
        ByVal strPartyType As String)

        ''' <summary>
        ''' Single-party delete inside a MySqlTransaction.
        ''' </summary>
        Overloads Sub Delete(ByVal t As MySqlTransaction, ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String, _
        ByVal strPartyType As String)

        ''' <summary>
        ''' Single-party delete inside a SQL Server transaction.
        ''' </summary>
        Overloads Sub Delete(ByVal t As SqlTransaction, ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String, _
        ByVal strPartyType As String)

        ''' <summary>
        ''' Single-party delete inside a SQLite transaction.
        ''' </summary>
        Overloads Sub Delete(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, _
                ByVal strCRNumber As String, ByVal strUserID As String, _
                ByVal strPartyType As String)

    End Interface

#End Region

#Region " One-to-One Interfaces "

    ''' <summary>
    ''' Permit contract whose key is just job, CR and user, with no extra part, so each operation
    ''' addresses one record: there is no LoadRecords, DeleteRecords or batch member. LoadFEEMSG
    ''' reads a separate structure type by that same key, and like Load, Save, Update and Delete it
    ''' comes in the plain form and the three provider transaction forms.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Interface IPermit
        Inherits Interfaces.IBaseInterface

        ''' <summary>
        ''' Loads the permit record
        ''' </summary>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The creation reference number</param>
        ''' <param name="strUserID">The user identifier</param>
        ''' <returns>The data structure</returns>
        Overloads Function Load(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String) As Structures.structPermit

        ''' <summary>
        ''' Loads the permit record
        ''' </summary>
        ''' <param name="t">The database transaction</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The creation reference number</param>
        ''' <param name="strUserID">The user identifier</param>
        ''' <returns>The data structure</returns>
        Overloads Function Load(ByVal t As MySqlTransaction, _
        ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String) As Structures.structPermit

        ''' <summary>
        ''' Loads the permit record
        ''' </summary>
        ''' <param name="t">The database transaction</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The creation reference number</param>
        ''' <param name="strUserID">The user identifier</param>
        ''' <returns>The data structure</returns>
        Overloads Function Load(ByVal t As SqlTransaction, _
        ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String) As Structures.structPermit

        ''' <summary>
        ''' Loads the permit record
        ''' </summary>
        ''' <param name="t">The database transaction</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The creation reference number</param>
        ''' <param name="strUserID">The user identifier</param>
        ''' <returns>The data structure</returns>
        Overloads Function Load(ByVal t As SQLiteTransaction, _
                ByVal strJobNumber As String, ByVal strCRNumber As String, _
                ByVal strUserID As String) As Structures.structPermit

        ''' <summary>
        ''' Loads the FEEMSG message for the permit record
        ''' </summary>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The creation reference number</param>
        ''' <param name="strUserID">The user identifier</param>
        ''' <returns>The data structure</returns>
        Overloads Function LoadFEEMSG(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String) As Structures.structFEEMSGPermit

        ''' <summary>
        ''' Loads the FEEMSG message for the permit record
        ''' </summary>
        ''' <param name="t">The database transaction</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The creation reference number</param>
        ''' <param name="strUserID">The user identifier</param>
        ''' <returns>The data structure</returns>
        Overloads Function LoadFEEMSG(ByVal t As MySqlTransaction, ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String) As Structures.structFEEMSGPermit

        ''' <summary>
        ''' Loads the FEEMSG message for the permit record
        ''' </summary>
        ''' <param name="t">The database transaction</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The creation reference number</param>
        ''' <param name="strUserID">The user identifier</param>
        ''' <returns>The data structure</returns>
        Overloads Function LoadFEEMSG(ByVal t As SqlTransaction, ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String) As Structures.structFEEMSGPermit

        ''' <summary>
        ''' Loads the FEEMSG message for the permit record
        ''' </summary>
        ''' <param name="t">The database transaction</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The creation reference number</param>
        ''' <param name="strUserID">The user identifier</param>
        ''' <returns>The data structure</returns>
        Overloads Function LoadFEEMSG(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, _
                ByVal strCRNumber As String, ByVal strUserID As String) As Structures.structFEEMSGPermit

        ''' <summary>
        ''' Saves the permit record
        ''' </summary>
        ''' <param name="sPermit">The data structure</param>
        Overloads Sub Save(ByVal sPermit As Structures.structPermit)

        ''' <summary>
        ''' Saves the permit record
        ''' </summary>
        ''' <param name="t">The database transaction</param>
        ''' <param name="sPermit">The data structure</param>
        Overloads Sub Save(ByVal t As MySqlTransaction, _
        ByVal sPermit As Structures.structPermit)

        ''' <summary>
        ''' Saves the permit record
        ''' </summary>
        ''' <param name="t">The database transaction</param>
        ''' <param name="sPermit">The data structure</param>
        Overloads Sub Save(ByVal t As SqlTransaction, _
        ByVal sPermit As Structures.structPermit)

        ''' <summary>
        ''' Saves the permit record
        ''' </summary>
        ''' <param name="t">The database transaction</param>
        ''' <param name="sPermit">The data structure</param>
        Overloads Sub Save(ByVal t As SQLiteTransaction, _
                    ByVal sPermit As Structures.structPermit)

        ''' <summary>
        ''' Updates the permit record
        ''' </summary>
        ''' <param name="sPermit">The data structure</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The creation reference number</param>
        ''' <param name="strUserID">The user identifier</param>
        Overloads Sub Update(ByVal sPermit As Structures.structPermit, _
        ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)

        ''' <summary>
        ''' Updates the permit record
        ''' </summary>
        ''' <param name="t">The database transaction</param>
        ''' <param name="sPermit">The data structure</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The creation reference number</param>
        ''' <param name="strUserID">The user identifier</param>
        Overloads Sub Update(ByVal t As MySqlTransaction, ByVal sPermit As Structures.structPermit, _
        ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)

        ''' <summary>
        ''' Updates the permit record
        ''' </summary>
        ''' <param name="t">The database transaction</param>
        ''' <param name="sPermit">The data structure</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The creation reference number</param>
        ''' <param name="strUserID">The user identifier</param>
        Overloads Sub Update(ByVal t As SqlTransaction, ByVal sPermit As Structures.structPermit, _
        ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)

        ''' <summary>
        ''' Updates the permit record
        ''' </summary>
        ''' <param name="t">The database transaction</param>
        ''' <param name="sPermit">The data structure</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The creation reference number</param>
        ''' <param name="strUserID">The user identifier</param>
        Overloads Sub Update(ByVal t As SQLiteTransaction, ByVal sPermit As Structures.structPermit, _
                ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)

        ''' <summary>
        ''' Deletes the permit record
        ''' </summary>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The creation reference number</param>
        ''' <param name="strUserID">The user identifier</param>
        Overloads Sub Delete(ByVal strJobNumber As String, _
        ByVal strCRNumber As String, ByVal strUserID As String)

        ''' <summary>
        ''' Deletes the permit record
        ''' </summary>
        ''' <param name="t">The database transaction</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The creation reference number</param>
        ''' <param name="strUserID">The user identifier</param>
        Overloads Sub Delete(ByVal t As MySqlTransaction, _
        ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String)

        ''' <summary>
        ''' Deletes the permit record
        ''' </summary>
        ''' <param name="t">The database transaction</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The creation reference number</param>
        ''' <param name="strUserID">The user identifier</param>
        Overloads Sub Delete(ByVal t As SqlTransaction, _
        ByVal strJobNumber As String, ByVal strCRNumber As String, _
        ByVal strUserID As String)

        ''' <summary>
        ''' Deletes the permit record
        ''' </summary>
        ''' <param name="t">The database transaction</param>
        ''' <param name="strJobNumber">The job number</param>
        ''' <param name="strCRNumber">The creation reference number</param>
        ''' <param name="strUserID">The user identifier</param>
        Overloads Sub Delete(ByVal t As SQLiteTransaction, _
                    ByVal strJobNumber As String, ByVal strCRNumber As String, _
                    ByVal strUserID As String)

    End Interface

#End Region

End Class
