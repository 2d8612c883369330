' Declares the persistence contracts for four kinds of item detail rows: CASC products, their
' additional entries, certificates and descriptions. The contracts are nested inside the
' Interfaces class. Every row is addressed by a composite key that starts with job number, CR
' number and user ID. Each kind then adds its own narrower key parts. Operations come in two
' shapes: DataSet-based bulk calls (LoadRecords, SaveRecords, UpdateRecords, DeleteRecords) that
' work on a key prefix, and single-row calls (Load, Save, Update, Delete) that use a whole key or
' a structure. Apart from IItemCertificate's LoadRecords, every operation is declared four times.
' One form takes no transaction, and the others take a MySQL, SQL Server or SQLite transaction.
' The caller picks the database provider by the kind of transaction it passes in.
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports System.Data.SQLite

Partial Public Class Interfaces

#Region " ItemCASCProduct Interface "

    ''' <summary>
    ''' The CLSCompliant(False) attribute exempts these signatures from CLS checks, so they can
    ''' expose the provider transaction types from the three imported client libraries. The full key
    ''' of a CASC product row is job number, CR number, user ID, item number and sequence number.
    ''' The overloads below narrow that key step by step, from three parts up to all five.
    ''' </summary>
    <CLSCompliant(False)> _
    Interface IItemCASCProduct
        Inherits IBaseInterface

#Region " ItemCASCProduct Load And Save Methods "

        ''' <summary>
        ''' Widest read in this interface: only the job, CR and user keys are given, so the result
        ''' is a DataSet that can hold rows for many items and sequences. No transaction is passed,
        ''' so the call cannot join work the caller already has open.
        ''' </summary>
        Function LoadRecords(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As DataSet

        ''' <summary>
        ''' Same three-key read, but inside the caller's MySQL transaction. The caller keeps
        ''' ownership of t and decides whether to commit or roll back; nothing in the signature
        ''' hands it over.
        ''' </summary>
        Function LoadRecords(ByVal t As MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As DataSet

        ''' <summary>
        ''' SQL Server form of the three-key read. VB chooses among the transaction overloads by the
        ''' static type of the first argument. A bare Nothing there matches all three types equally
        ''' and will not compile as ambiguous, so cast it or call the overload without t.
        ''' </summary>
        Function LoadRecords(ByVal t As SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As DataSet

        ''' <summary>
        ''' SQLite form of the three-key read, for callers holding a SQLiteTransaction.
        ''' </summary>
        Function LoadRecords(ByVal t As SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As DataSet

        ''' <summary>
        ''' Adds the item number, narrowing the result to one item's rows, which can still span
        ''' several sequence numbers. This overload has four parameters, like the MySQL three-key
        ''' one. VB tells them apart by the first parameter (String versus transaction) and by the
        ''' Integer in last place.
        ''' </summary>
        Function LoadRecords(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer) As DataSet

        ''' <summary>
        ''' MySQL transaction form of the item-level read. It has five parameters, the same count as
        ''' the non-transaction Load. Overload resolution therefore relies on the parameter types,
        ''' not the count.
        ''' </summary>
        Function LoadRecords(ByVal t As MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer) As DataSet

        ''' <summary>
        ''' SQL Server transaction form of the item-level read.
        ''' </summary>
        Function LoadRecords(ByVal t As SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer) As DataSet

        ''' <summary>
        ''' SQLite transaction form of the item-level read.
        ''' </summary>
        Function LoadRecords(ByVal t As SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer) As DataSet

        ''' <summary>
        ''' Takes the full five-part key and returns one structure instead of a DataSet. It is the
        ''' single-row counterpart of the LoadRecords overloads above.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal intSequenceNumber As Integer) As Structures.structItemCASCProduct

        ''' <summary>
        ''' Single-row load inside the caller's MySQL transaction. Use this form when the value read
        ''' must be consistent with writes made earlier in the same transaction.
        ''' </summary>
        Function Load(ByVal t As MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal intSequenceNumber As Integer) As Structures.structItemCASCProduct

        ''' <summary>
        ''' SQL Server transaction form of the single-row load.
        ''' </summary>
        Function Load(ByVal t As SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal intSequenceNumber As Integer) As Structures.structItemCASCProduct

        ''' <summary>
        ''' SQLite transaction form of the single-row load.
        ''' </summary>
        Function Load(ByVal t As SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal intSequenceNumber As Integer) As Structures.structItemCASCProduct

        ''' <summary>
        ''' Takes no separate key arguments, so whatever identifies the row must travel inside the
        ''' structure itself. Contrast this with Update, which takes the key beside the structure.
        ''' </summary>
        Sub Save(ByVal sItemCASCProduct As Structures.structItemCASCProduct)

        ''' <summary>
        ''' MySQL transaction form of Save. It shares the transaction with any other calls the
        ''' caller makes under t.
        ''' </summary>
        Sub Save(ByVal t As MySqlTransaction, _
            ByVal sItemCASCProduct As Structures.structItemCASCProduct)

        ''' <summary>
        ''' SQL Server transaction form of Save.
        ''' </summary>
        Sub Save(ByVal t As SqlTransaction, _
            ByVal sItemCASCProduct As Structures.structItemCASCProduct)

        ''' <summary>
        ''' SQLite transaction form of Save.
        ''' </summary>
        Sub Save(ByVal t As SQLiteTransaction, _
            ByVal sItemCASCProduct As Structures.structItemCASCProduct)

        ''' <summary>
        ''' Bulk write from a DataSet. The outcome comes back through two channels: the Boolean
        ''' result and the ByRef strErrorMessage, which an implementation may fill. The key
        ''' arguments are also ByRef, so an implementation can write values back into the caller's
        ''' variables. If a caller passes a property or an expression instead of a variable, VB
        ''' copies it into a temporary, and any such write-back is lost.
        ''' </summary>
        Function SaveRecords(ByVal dsItemCASCProduct As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' MySQL transaction form of SaveRecords. Because the result is reported as a Boolean, a
        ''' False result leaves the decision to roll back t with the caller.
        ''' </summary>
        Function SaveRecords(ByVal t As MySqlTransaction, _
            ByVal dsItemCASCProduct As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' SQL Server transaction form of SaveRecords.
        ''' </summary>
        Function SaveRecords(ByVal t As SqlTransaction, _
            ByVal dsItemCASCProduct As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' SQLite transaction form of SaveRecords.
        ''' </summary>
        Function SaveRecords(ByVal t As SQLiteTransaction, _
            ByVal dsItemCASCProduct As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Unlike Save, the key arrives as separate ByRef arguments next to the structure,
        ''' including the sequence number. The structure and the key can therefore be given
        ''' independently, and the implementation may assign to the key variables.
        ''' </summary>
        Sub Update(ByVal sItemCASCProduct As Structures.structItemCASCProduct, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef intSequenceNumber As Integer)

        ''' <summary>
        ''' MySQL transaction form of Update, with the same ByRef key arguments.
        ''' </summary>
        Sub Update(ByVal t As MySqlTransaction, _
            ByVal sItemCASCProduct As Structures.structItemCASCProduct, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef intSequenceNumber As Integer)

        ''' <summary>
        ''' SQL Server transaction form of Update.
        ''' </summary>
        Sub Update(ByVal t As SqlTransaction, _
            ByVal sItemCASCProduct As Structures.structItemCASCProduct, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef intSequenceNumber As Integer)

        ''' <summary>
        ''' SQLite transaction form of Update.
        ''' </summary>
        Sub Update(ByVal t As SQLiteTransaction, _
            ByVal sItemCASCProduct As Structures.structItemCASCProduct, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef intSequenceNumber As Integer)

        ''' <summary>
        ''' Bulk counterpart of Update. Its signature matches SaveRecords: a DataSet, the key prefix
        ''' down to item number (all ByRef), a Boolean result and a ByRef error message.
        ''' </summary>
        Function UpdateRecords(ByVal dsItemCASCProduct As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' MySQL transaction form of UpdateRecords.
        ''' </summary>
        Function UpdateRecords(ByVal t As MySqlTransaction, _
            ByVal dsItemCASCProduct As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' SQL Server transaction form of UpdateRecords.
        ''' </summary>
        Function UpdateRecords(ByVal t As SqlTransaction, _
            ByVal dsItemCASCProduct As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' SQLite transaction form of UpdateRecords.
        ''' </summary>
        Function UpdateRecords(ByVal t As SQLiteTransaction, _
            ByVal dsItemCASCProduct As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Delete scoped by the three-part prefix only, the broadest delete declared for CASC
        ''' products. It returns nothing, so any failure can only surface as an exception.
        ''' </summary>
        Sub DeleteRecords(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)

        ''' <summary>
        ''' MySQL transaction form of the three-key delete. Running it under t lets the caller undo
        ''' it together with related work.
        ''' </summary>
        Sub DeleteRecords(ByVal t As MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)

        ''' <summary>
        ''' SQL Server transaction form of the three-key delete.
        ''' </summary>
        Sub DeleteRecords(ByVal t As SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)

        ''' <summary>
        ''' SQLite transaction form of the three-key delete.
        ''' </summary>
        Sub DeleteRecords(ByVal t As SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)

        ''' <summary>
        ''' Narrows the bulk delete to one item number while keeping every sequence under it in
        ''' scope.
        ''' </summary>
        Sub DeleteRecords(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer)

        ''' <summary>
        ''' MySQL transaction form of the item-level delete.
        ''' </summary>
        Sub DeleteRecords(ByVal t As MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer)

        ''' <summary>
        ''' SQL Server transaction form of the item-level delete.
        ''' </summary>
        Sub DeleteRecords(ByVal t As SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer)

        ''' <summary>
        ''' SQLite transaction form of the item-level delete.
        ''' </summary>
        Sub DeleteRecords(ByVal t As SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer)

        ''' <summary>
        ''' Removes a single row identified by the full five-part key. It mirrors the single-row
        ''' Load.
        ''' </summary>
        Sub Delete(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal intSequenceNumber As Integer)

        ''' <summary>
        ''' MySQL transaction form of the single-row delete.
        ''' </summary>
        Sub Delete(ByVal t As MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal intSequenceNumber As Integer)

        ''' <summary>
        ''' SQL Server transaction form of the single-row delete.
        ''' </summary>
        Sub Delete(ByVal t As SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal intSequenceNumber As Integer)

        ''' <summary>
        ''' SQLite transaction form of the single-row delete.
        ''' </summary>
        Sub Delete(ByVal t As SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal intSequenceNumber As Integer)

#End Region

    End Interface

#End Region

#Region " ItemCASCProductAdditional Interface "

    ''' <summary>
    ''' The key here extends the CASC product key with a CASC product code and an additional
    ''' sequence number, giving seven parts in total: job, CR, user, item, sequence, product code,
    ''' additional sequence. Bulk reads can stop after three, four or six of those parts.
    ''' </summary>
    <CLSCompliant(False)> _
    Interface IItemCASCProductAdditional
        Inherits IBaseInterface

#Region " ItemCASCProductAdditional Load And Save Methods "

        ''' <summary>
        ''' Three-key read covering every additional row under the job, CR and user prefix.
        ''' </summary>
        Function LoadRecords(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As DataSet

        ''' <summary>
        ''' MySQL transaction form of the three-key read.
        ''' </summary>
        Function LoadRecords(ByVal t As MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As DataSet

        ''' <summary>
        ''' SQL Server transaction form of the three-key read.
        ''' </summary>
        Function LoadRecords(ByVal t As SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As DataSet

        ''' <summary>
        ''' SQLite transaction form of the three-key read.
        ''' </summary>
        Function LoadRecords(ByVal t As SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As DataSet

        ''' <summary>
        ''' Item-level read of additional rows. It has the same parameter list as the item-level
        ''' LoadRecords of IItemCASCProduct, so callers can query both levels for one item in the
        ''' same way.
        ''' </summary>
        Function LoadRecords(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer) As DataSet

        ''' <summary>
        ''' MySQL transaction form of the item-level read.
        ''' </summary>
        Function LoadRecords(ByVal t As MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer) As DataSet

        ''' <summary>
        ''' SQL Server transaction form of the item-level read.
        ''' </summary>
        Function LoadRecords(ByVal t As SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer) As DataSet

        ''' <summary>
        ''' SQLite transaction form of the item-level read.
        ''' </summary>
        Function LoadRecords(ByVal t As SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer) As DataSet

        ''' <summary>
        ''' Narrowest bulk read: it fixes sequence number and CASC product code too, leaving only
        ''' the additional sequence number free. It still returns a DataSet because several
        ''' additional rows can share that six-part prefix.
        ''' </summary>
        Function LoadRecords(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal intSequenceNumber As Integer, _
            ByVal strCASCProductCode As String) As DataSet

        ''' <summary>
        ''' MySQL transaction form of the six-key read.
        ''' </summary>
        Function LoadRecords(ByVal t As MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal intSequenceNumber As Integer, _
            ByVal strCASCProductCode As String) As DataSet

        ''' <summary>
        ''' SQL Server transaction form of the six-key read.
        ''' </summary>
        Function LoadRecords(ByVal t As SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal intSequenceNumber As Integer, _
            ByVal strCASCProductCode As String) As DataSet

        ''' <summary>
        ''' SQLite transaction form of the six-key read.
        ''' </summary>
        Function LoadRecords(ByVal t As SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal intSequenceNumber As Integer, _
            ByVal strCASCProductCode As String) As DataSet

        ''' <summary>
        ''' Returns one structure for the full seven-part key. The key parts must be passed in this
        ''' order: item, sequence, product code, then additional sequence. Positional calls that
        ''' swap the two Integer sequence arguments still compile.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal intSequenceNumber As Integer, _
            ByVal strCASCProductCode As String, _
            ByVal intAdditionalSequenceNumber As Integer) As Structures.structItemCASCProductAdditional

        ''' <summary>
        ''' MySQL transaction form of the single-row load.
        ''' </summary>
        Function Load(ByVal t As MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal intSequenceNumber As Integer, _
            ByVal strCASCProductCode As String, _
            ByVal intAdditionalSequenceNumber As Integer) As Structures.structItemCASCProductAdditional

        ''' <summary>
        ''' SQL Server transaction form of the single-row load.
        ''' </summary>
        Function Load(ByVal t As SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal intSequenceNumber As Integer, _
            ByVal strCASCProductCode As String, _
            ByVal intAdditionalSequenceNumber As Integer) As Structures.structItemCASCProductAdditional

        ''' <summary>
        ''' SQLite transaction form of the single-row load.
        ''' </summary>
        Function Load(ByVal t As SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal intSequenceNumber As Integer, _
            ByVal strCASCProductCode As String, _
            ByVal intAdditionalSequenceNumber As Integer) As Structures.structItemCASCProductAdditional

        ''' <summary>
        ''' Structure-only save; the seven-part key has to be carried by the structure.
        ''' </summary>
        Sub Save(ByVal sItemCASCProductAdditional As Structures.structItemCASCProductAdditional)

        ''' <summary>
        ''' MySQL transaction form of Save.
        ''' </summary>
        Sub Save(ByVal t As MySqlTransaction, _
            ByVal sItemCASCProductAdditional As Structures.structItemCASCProductAdditional)

        ''' <summary>
        ''' SQL Server transaction form of Save.
        ''' </summary>
        Sub Save(ByVal t As SqlTransaction, _
            ByVal sItemCASCProductAdditional As Structures.structItemCASCProductAdditional)

        ''' <summary>
        ''' SQLite transaction form of Save.
        ''' </summary>
        Sub Save(ByVal t As SQLiteTransaction, _
            ByVal sItemCASCProductAdditional As Structures.structItemCASCProductAdditional)

        ''' <summary>
        ''' Bulk save of additional rows. The ByRef key stops at item number, so the DataSet rows
        ''' must supply sequence, product code and additional sequence themselves.
        ''' </summary>
        Function SaveRecords(ByVal dsItemCASCProductAdditional As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' MySQL transaction form of SaveRecords.
        ''' </summary>
        Function SaveRecords(ByVal t As MySqlTransaction, _
            ByVal dsItemCASCProductAdditional As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' SQL Server transaction form of SaveRecords.
        ''' </summary>
        Function SaveRecords(ByVal t As SqlTransaction, _
            ByVal dsItemCASCProductAdditional As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' SQLite transaction form of SaveRecords.
        ''' </summary>
        Function SaveRecords(ByVal t As SQLiteTransaction, _
            ByVal dsItemCASCProductAdditional As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Single-row update with all seven key parts passed ByRef beside the structure. This is
        ''' the longest parameter list in the file, so named arguments lower the risk of misordering
        ''' the strings and Integers.
        ''' </summary>
        Sub Update(ByVal sItemCASCProductAdditional As Structures.structItemCASCProductAdditional, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef intSequenceNumber As Integer, _
            ByRef strCASCProductCode As String, _
            ByRef intAdditionalSequenceNumber As Integer)

        ''' <summary>
        ''' MySQL transaction form of Update.
        ''' </summary>
        Sub Update(ByVal t As MySqlTransaction, _
            ByVal sItemCASCProductAdditional As Structures.structItemCASCProductAdditional, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef intSequenceNumber As Integer, _
            ByRef strCASCProductCode As String, _
            ByRef intAdditionalSequenceNumber As Integer)

        ''' <summary>
        ''' SQL Server transaction form of Update.
        ''' </summary>
        Sub Update(ByVal t As SqlTransaction, _
            ByVal sItemCASCProductAdditional As Structures.structItemCASCProductAdditional, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef intSequenceNumber As Integer, _
            ByRef strCASCProductCode As String, _
            ByRef intAdditionalSequenceNumber As Integer)

        ''' <summary>
        ''' SQLite transaction form of Update.
        ''' </summary>
        Sub Update(ByVal t As SQLiteTransaction, _
            ByVal sItemCASCProductAdditional As Structures.structItemCASCProductAdditional, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef intSequenceNumber As Integer, _
            ByRef strCASCProductCode As String, _
            ByRef intAdditionalSequenceNumber As Integer)

        ''' <summary>
        ''' The DataSet parameter here is named dsCASCProductAdditional, while SaveRecords uses
        ''' dsItemCASCProductAdditional. When calling through this interface with VB named
        ''' arguments, use the name declared on each method.
        ''' </summary>
        Function UpdateRecords(ByVal dsCASCProductAdditional As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' MySQL transaction form of UpdateRecords, using the same parameter name.
        ''' </summary>
        Function UpdateRecords(ByVal t As MySqlTransaction, _
            ByVal dsCASCProductAdditional As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' SQL Server transaction form of UpdateRecords.
        ''' </summary>
        Function UpdateRecords(ByVal t As SqlTransaction, _
            ByVal dsCASCProductAdditional As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' SQLite transaction form of UpdateRecords.
        ''' </summary>
        Function UpdateRecords(ByVal t As SQLiteTransaction, _
            ByVal dsCASCProductAdditional As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Three-key bulk delete of additional rows.
        ''' </summary>
        Sub DeleteRecords(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)

        ''' <summary>
        ''' MySQL transaction form of the three-key delete.
        ''' </summary>
        Sub DeleteRecords(ByVal t As MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)

        ''' <summary>
        ''' SQL Server transaction form of the three-key delete.
        ''' </summary>
        Sub DeleteRecords(ByVal t As SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)

        ''' <summary>
        ''' SQLite transaction form of the three-key delete.
        ''' </summary>
        Sub DeleteRecords(ByVal t As SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)

        ''' <summary>
        ''' Item-level bulk delete. No overload deletes by the six-part prefix, so removing one
        ''' product's additional rows means calling Delete per row or this broader form.
        ''' </summary>
        Sub DeleteRecords(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer)

        ''' <summary>
        ''' MySQL transaction form of the item-level delete.
        ''' </summary>
        Sub DeleteRecords(ByVal t As MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer)

        ''' <summary>
        ''' SQL Server transaction form of the item-level delete.
        ''' </summary>
        Sub DeleteRecords(ByVal t As SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer)

        ''' <summary>
        ''' SQLite transaction form of the item-level delete.
        ''' </summary>
        Sub DeleteRecords(ByVal t As SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer)

        ''' <summary>
        ''' Deletes the single additional row named by all seven key parts.
        ''' </summary>
        Sub Delete(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal intSequenceNumber As Integer, _
            ByVal strCASCProductCode As String, _
            ByVal intAdditionalSequenceNumber As Integer)

        ''' <summary>
        ''' MySQL transaction form of the single-row delete.
        ''' </summary>
        Sub Delete(ByVal t As MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal intSequenceNumber As Integer, _
            ByVal strCASCProductCode As String, _
            ByVal intAdditionalSequenceNumber As Integer)

        ''' <summary>
        ''' SQL Server transaction form of the single-row delete.
        ''' </summary>
        Sub Delete(ByVal t As SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal intSequenceNumber As Integer, _
            ByVal strCASCProductCode As String, _
            ByVal intAdditionalSequenceNumber As Integer)

        ''' <summary>
        ''' SQLite transaction form of the single-row delete.
        ''' </summary>
        Sub Delete(ByVal t As SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal intSequenceNumber As Integer, _
            ByVal strCASCProductCode As String, _
            ByVal intAdditionalSequenceNumber As Integer)

#End Region

    End Interface

#End Region

#Region " ItemCertificate Interface "

    ''' <summary>
    ''' The certificate key ends at item number, with no sequence part. A full key therefore names
    ''' at most one certificate structure per item, and the single-row calls below take four key
    ''' arguments.
    ''' </summary>
    <CLSCompliant(False)> _
    Interface IItemCertificate
        Inherits IBaseInterface

#Region " ItemCertificate Load And Write Methods "

        ''' <summary>
        ''' The only certificate LoadRecords, with no transaction overload. A DataSet read of
        ''' certificates cannot be tied to a caller's transaction through this interface; inside a
        ''' transaction, use the per-item Load overloads.
        ''' </summary>
        Function LoadRecords(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As DataSet

        ''' <summary>
        ''' Single-certificate load by the four-part key. Unlike the bulk read, it is also offered
        ''' with a transaction for each provider below.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer) As Structures.structItemCertificate

        ''' <summary>
        ''' MySQL transaction form of the certificate load.
        ''' </summary>
        Function Load(ByVal t As MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer) As Structures.structItemCertificate

        ''' <summary>
        ''' SQL Server transaction form of the certificate load.
        ''' </summary>
        Function Load(ByVal t As SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer) As Structures.structItemCertificate

        ''' <summary>
        ''' SQLite transaction form of the certificate load.
        ''' </summary>
        Function Load(ByVal t As SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer) As Structures.structItemCertificate

        ''' <summary>
        ''' Structure-only save; the four-part key travels inside the certificate structure. No
        ''' DataSet SaveRecords is declared, so certificates are written one structure per call.
        ''' </summary>
        Sub Save(ByVal sItemCertificate As Structures.structItemCertificate)

        ''' <summary>
        ''' MySQL transaction form of the certificate save.
        ''' </summary>
        Sub Save(ByVal t As MySqlTransaction, _
            ByVal sItemCertificate As Structures.structItemCertificate)

        ''' <summary>
        ''' SQL Server transaction form of the certificate save.
        ''' </summary>
        Sub Save(ByVal t As SqlTransaction, _
            ByVal sItemCertificate As Structures.structItemCertificate)

        ''' <summary>
        ''' SQLite transaction form of the certificate save.
        ''' </summary>
        Sub Save(ByVal t As SQLiteTransaction, _
            ByVal sItemCertificate As Structures.structItemCertificate)

        ''' <summary>
        ''' Update with the four-part key passed ByRef beside the structure, following the pattern
        ''' of the other Update methods but with no sequence argument.
        ''' </summary>
        Sub Update(ByVal sItemCertificate As Structures.structItemCertificate, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer)

        ''' <summary>
        ''' MySQL transaction form of the certificate update.
        ''' </summary>
        Sub Update(ByVal t As MySqlTransaction, _
            ByVal sItemCertificate As Structures.structItemCertificate, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer)

        ''' <summary>
        ''' SQL Server transaction form of the certificate update.
        ''' </summary>
        Sub Update(ByVal t As SqlTransaction, _
            ByVal sItemCertificate As Structures.structItemCertificate, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer)

        ''' <summary>
        ''' SQLite transaction form of the certificate update.
        ''' </summary>
        Sub Update(ByVal t As SQLiteTransaction, _
            ByVal sItemCertificate As Structures.structItemCertificate, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer)

        ''' <summary>
        ''' Deletes certificates by the three-part prefix. With no item number given, it can cover
        ''' several items.
        ''' </summary>
        Sub DeleteRecords(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)

        ''' <summary>
        ''' MySQL transaction form of the certificate bulk delete.
        ''' </summary>
        Sub DeleteRecords(ByVal t As MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)

        ''' <summary>
        ''' SQL Server transaction form of the certificate bulk delete.
        ''' </summary>
        Sub DeleteRecords(ByVal t As SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)

        ''' <summary>
        ''' SQLite transaction form of the certificate bulk delete.
        ''' </summary>
        Sub DeleteRecords(ByVal t As SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)

        ''' <summary>
        ''' Deletes the certificate for one item. Because the key ends at item number, this is both
        ''' the single-row and the item-level delete.
        ''' </summary>
        Sub Delete(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer)

        ''' <summary>
        ''' MySQL transaction form of the certificate delete.
        ''' </summary>
        Sub Delete(ByVal t As MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer)

        ''' <summary>
        ''' SQL Server transaction form of the certificate delete.
        ''' </summary>
        Sub Delete(ByVal t As SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer)

        ''' <summary>
        ''' SQLite transaction form of the certificate delete.
        ''' </summary>
        Sub Delete(ByVal t As SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer)

#End Region

    End Interface

#End Region

#Region " ItemDescription Interface "

    ''' <summary>
    ''' Description rows insert a string description type between item number and sequence number.
    ''' The full key is job, CR, user, item, description type, sequence. The bulk calls below narrow
    ''' by item and type together, never by item alone.
    ''' </summary>
    <CLSCompliant(False)> _
    Interface IItemDescription
        Inherits IBaseInterface

#Region " ItemDescriptionLoad And Save Methods "

        ''' <summary>
        ''' Three-key read of every description row under the job, CR and user prefix.
        ''' </summary>
        Function LoadRecords(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As DataSet

        ''' <summary>
        ''' MySQL transaction form of the three-key read.
        ''' </summary>
        Function LoadRecords(ByVal t As MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As DataSet

        ''' <summary>
        ''' SQL Server transaction form of the three-key read.
        ''' </summary>
        Function LoadRecords(ByVal t As SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As DataSet

        ''' <summary>
        ''' SQLite transaction form of the three-key read.
        ''' </summary>
        Function LoadRecords(ByVal t As SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As DataSet

        ''' <summary>
        ''' Reads one item's descriptions of one type. Both item number and description type are
        ''' required, so reading all types for an item takes one call per type or the three-key
        ''' form.
        ''' </summary>
        Function LoadRecords(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal strDescriptionType As String) As DataSet

        ''' <summary>
        ''' MySQL transaction form of the typed read.
        ''' </summary>
        Function LoadRecords(ByVal t As MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal strDescriptionType As String) As DataSet

        ''' <summary>
        ''' SQL Server transaction form of the typed read.
        ''' </summary>
        Function LoadRecords(ByVal t As SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal strDescriptionType As String) As DataSet

        ''' <summary>
        ''' SQLite transaction form of the typed read.
        ''' </summary>
        Function LoadRecords(ByVal t As SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal strDescriptionType As String) As DataSet

        ''' <summary>
        ''' Single-row load. The description type comes before the sequence number, unlike the CASC
        ''' product key, where the sequence follows the item directly.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal strDescriptionType As String, _
            ByVal intSequenceNumber As Integer) As Structures.structItemDescription

        ''' <summary>
        ''' MySQL transaction form of the single-row load.
        ''' </summary>
        Function Load(ByVal t As MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal strDescriptionType As String, _
            ByVal intSequenceNumber As Integer) As Structures.structItemDescription

        ''' <summary>
        ''' SQL Server transaction form of the single-row load.
        ''' </summary>
        Function Load(ByVal t As SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal strDescriptionType As String, _
            ByVal intSequenceNumber As Integer) As Structures.structItemDescription

        ''' <summary>
        ''' SQLite transaction form of the single-row load.
        ''' </summary>
        Function Load(ByVal t As SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal strDescriptionType As String, _
            ByVal intSequenceNumber As Integer) As Structures.structItemDescription

        ''' <summary>
        ''' Structure-only save; the six-part key must be inside the structure.
        ''' </summary>
        Sub Save(ByVal sItemDescription As Structures.structItemDescription)

        ''' <summary>
        ''' MySQL transaction form of Save.
        ''' </summary>
        Sub Save(ByVal t As MySqlTransaction, _
            ByVal sItemDescription As Structures.structItemDescription)

        ''' <summary>
        ''' SQL Server transaction form of Save.
        ''' </summary>
        Sub Save(ByVal t As SqlTransaction, _
            ByVal sItemDescription As Structures.structItemDescription)

        ''' <summary>
        ''' SQLite transaction form of Save.
        ''' </summary>
        Sub Save(ByVal t As SQLiteTransaction, _
            ByVal sItemDescription As Structures.structItemDescription)

        ''' <summary>
        ''' Bulk save whose ByRef key stops at item number, so the description type and sequence
        ''' come from the DataSet rows rather than from arguments.
        ''' </summary>
        Function SaveRecords(ByVal dsItemDescription As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' MySQL transaction form of SaveRecords.
        ''' </summary>
        Function SaveRecords(ByVal t As MySqlTransaction, _
            ByVal dsItemDescription As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' SQL Server transaction form of SaveRecords.
        ''' </summary>
        Function SaveRecords(ByVal t As SqlTransaction, _
            ByVal dsItemDescription As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' SQLite transaction form of SaveRecords.
        ''' </summary>
        Function SaveRecords(ByVal t As SQLiteTransaction, _
            ByVal dsItemDescription As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Single-row update with the six-part key passed ByRef, including the description type
        ''' string.
        ''' </summary>
        Sub Update(ByVal sItemDescription As Structures.structItemDescription, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strDescriptionType As String, _
            ByRef intSequenceNumber As Integer)

        ''' <summary>
        ''' MySQL transaction form of Update.
        ''' </summary>
        Sub Update(ByVal t As MySqlTransaction, _
            ByVal sItemDescription As Structures.structItemDescription, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strDescriptionType As String, _
            ByRef intSequenceNumber As Integer)

        ''' <summary>
        ''' SQL Server transaction form of Update.
        ''' </summary>
        Sub Update(ByVal t As SqlTransaction, _
            ByVal sItemDescription As Structures.structItemDescription, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strDescriptionType As String, _
            ByRef intSequenceNumber As Integer)

        ''' <summary>
        ''' SQLite transaction form of Update.
        ''' </summary>
        Sub Update(ByVal t As SQLiteTransaction, _
            ByVal sItemDescription As Structures.structItemDescription, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strDescriptionType As String, _
            ByRef intSequenceNumber As Integer)

        ''' <summary>
        ''' Bulk update with the same shape as SaveRecords: the key down to item number plus the
        ''' Boolean and error message outcome.
        ''' </summary>
        Function UpdateRecords(ByVal dsItemDescription As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' MySQL transaction form of UpdateRecords.
        ''' </summary>
        Function UpdateRecords(ByVal t As MySqlTransaction, _
            ByVal dsItemDescription As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' SQL Server transaction form of UpdateRecords.
        ''' </summary>
        Function UpdateRecords(ByVal t As SqlTransaction, _
            ByVal dsItemDescription As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' SQLite transaction form of UpdateRecords.
        ''' </summary>
        Function UpdateRecords(ByVal t As SQLiteTransaction, _
            ByVal dsItemDescription As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intItemNumber As Integer, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Three-key bulk delete of descriptions.
        ''' </summary>
        Sub DeleteRecords(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)

        ''' <summary>
        ''' MySQL transaction form of the three-key delete.
        ''' </summary>
        Sub DeleteRecords(ByVal t As MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)

        ''' <summary>
        ''' SQL Server transaction form of the three-key delete.
        ''' </summary>
        Sub DeleteRecords(ByVal t As SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)

        ''' <summary>
        ''' SQLite transaction form of the three-key delete.
        ''' </summary>
        Sub DeleteRecords(ByVal t As SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)

        ''' <summary>
        ''' Bulk delete limited to one item and one description type, matching the scope of the
        ''' typed LoadRecords.
        ''' </summary>
        Sub DeleteRecords(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal strDescriptionType As String)

        ''' <summary>
        ''' MySQL transaction form of the typed delete.
        ''' </summary>
        Sub DeleteRecords(ByVal t As MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal strDescriptionType As String)

        ''' <summary>
        ''' SQL Server transaction form of the typed delete.
        ''' </summary>
        Sub DeleteRecords(ByVal t As SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal strDescriptionType As String)

        ''' <summary>
        ''' SQLite transaction form of the typed delete.
        ''' </summary>
        Sub DeleteRecords(ByVal t As SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal strDescriptionType As String)

        ''' <summary>
        ''' Deletes the single description row named by all six key parts.
        ''' </summary>
        Sub Delete(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal strDescriptionType As String, _
            ByVal intSequenceNumber As Integer)

        ''' <summary>
        ''' MySQL transaction form of the single-row delete.
        ''' </summary>
        Sub Delete(ByVal t As MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal strDescriptionType As String, _
            ByVal intSequenceNumber As Integer)

        ''' <summary>
        ''' SQL Server transaction form of the single-row delete.
        ''' </summary>
        Sub Delete(ByVal t As SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal strDescriptionType As String, _
            ByVal intSequenceNumber As Integer)

        ''' <summary>
        ''' SQLite transaction form of the single-row delete, the last of the four provider variants
        ''' for this operation.
        ''' </summary>
        Sub Delete(ByVal t As SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intItemNumber As Integer, _
            ByVal strDescriptionType As String, _
            ByVal intSequenceNumber As Integer)

#End Region

    End Interface

#End Region

End Class
