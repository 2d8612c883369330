' Declares the persistence contracts that data classes implement for amendments, amendment
' reasons, approval messages, cargo, cargo transport equipment, certificates and certificate
' details, nested inside Interfaces and all inheriting IBaseInterface. Single-record contracts
' offer Load, Save, Update and Delete addressed by job number, CR number and user ID. Multi-row
' contracts add an integer sequence number per row, plus DataSet-based LoadRecords, SaveRecords,
' UpdateRecords and DeleteRecords for the whole set. Except in IApprovalMessage, each operation
' has four overloads: one without a transaction, and one each taking a MySQL, SQL Server or SQLite
' transaction, so a caller can group several calls under one transaction it opened.
Option Strict On
Option Explicit On

Imports QuareVel.[Shared].Structures

Partial Public Class Interfaces

#Region " IAmendment "
    ''' <summary>
    ''' CLSCompliant(False) exempts this interface from CLS compliance checking, which only has an
    ''' effect when the assembly declares itself CLS-compliant; the attribute is on each interface
    ''' that takes a provider transaction type, while IApprovalMessage and IBaseInterface, which
    ''' take none, do not carry it.
    ''' </summary>
    <CLSCompliant(False)> _
        Public Interface IAmendment
        Inherits IBaseInterface

        ''' <summary>
        ''' Returns one structAmendment for the amendment addressed by job number, CR number and
        ''' user ID; with no transaction argument, which connection is used is up to the
        ''' implementation.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structAmendment
        ''' <summary>
        ''' Same lookup, but the caller supplies a MySQL transaction first so the read can run on
        ''' that transaction's connection and see writes made earlier inside it; passing a bare
        ''' Nothing as t does not compile, because Nothing converts equally well to all three
        ''' transaction types and overload resolution reports an ambiguity, so use the
        ''' three-argument Load instead.
        ''' </summary>
        Function Load(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structAmendment
        ''' <summary>
        ''' SQL Server variant of the transactional Load; it differs from its neighbours only in the
        ''' transaction type, and the declared type of the expression passed as t decides at compile
        ''' time which of the four Load overloads is bound.
        ''' </summary>
        Function Load(ByVal t As SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structAmendment
        ''' <summary>
        ''' SQLite variant; an implementing class has to provide every provider's overload, even if
        ''' a deployment only ever uses one database, because the interface requires all four.
        ''' </summary>
        Function Load(ByVal t As SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structAmendment

        ''' <summary>
        ''' Inserts the amendment held in sAmendment; there are no separate key parameters, so
        ''' whatever job number, CR number and user ID get stored can only come from the struct's
        ''' own fields.
        ''' </summary>
        Sub Save(ByVal sAmendment As structAmendment)
        ''' <summary>
        ''' The transactional forms of Save place the insert inside the caller's transaction, so it
        ''' can commit or roll back together with the caller's other work.
        ''' </summary>
        Sub Save(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, ByVal sAmendment As structAmendment)
        Sub Save(ByVal t As SqlClient.SqlTransaction, ByVal sAmendment As structAmendment)
        Sub Save(ByVal t As SQLite.SQLiteTransaction, ByVal sAmendment As structAmendment)

        ''' <summary>
        ''' Writes the values of sAmendment over an existing amendment; the three key values travel
        ''' separately from the struct and ByRef, so any new value an implementation assigns to them
        ''' is visible in the caller's variables once the call returns.
        ''' </summary>
        Sub Update(ByVal sAmendment As structAmendment, _
                ByRef strJobNumber As String, _
                ByRef strCRNumber As String, _
                ByRef strUserID As String)
        ''' <summary>
        ''' The MySQL Update keeps the same ByRef key parameters after the transaction, so switching
        ''' between the plain and the transactional form only means prepending t.
        ''' </summary>
        Sub Update(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, ByVal sAmendment As structAmendment, _
        ByRef strJobNumber As String, _
        ByRef strCRNumber As String, _
        ByRef strUserID As String)
        Sub Update(ByVal t As SqlClient.SqlTransaction, ByVal sAmendment As structAmendment, _
                ByRef strJobNumber As String, _
                ByRef strCRNumber As String, _
                ByRef strUserID As String)
        Sub Update(ByVal t As SQLite.SQLiteTransaction, ByVal sAmendment As structAmendment, _
                ByRef strJobNumber As String, _
                ByRef strCRNumber As String, _
                ByRef strUserID As String)

        ''' <summary>
        ''' Removes the amendment addressed by the three key values; Overloads here only marks this
        ''' as one of several same-named signatures, and VB overloads them the same way without the
        ''' keyword, as the unmarked Load, Save and Update groups show.
        ''' </summary>
        Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ''' <summary>
        ''' The transactional deletes let a caller combine this removal with other writes in one
        ''' transaction, committing or rolling back all of them together.
        ''' </summary>
        Overloads Sub Delete(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Overloads Sub Delete(ByVal t As SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Overloads Sub Delete(ByVal t As SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

    End Interface
#End Region

#Region " IAmendmentReasons "
    ''' <summary>
    ''' Multi-row contract: rows under one job number, CR number and user ID are told apart by an
    ''' integer sequence number; collection members exchange them as a DataSet, and single-row
    ''' members exchange a structAmendmentReasons plus that sequence number.
    ''' </summary>
    <CLSCompliant(False)> _
        Public Interface IAmendmentReasons
        Inherits IBaseInterface
        ''' <summary>
        ''' Returns all rows under the three key values as a DataSet; strQualifier is an additional
        ''' argument found only on this LoadRecords group, since no other IAmendmentReasons member
        ''' and no other multi-row contract here takes one.
        ''' </summary>
        Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strQualifier As String) As DataSet
        ''' <summary>
        ''' The four LoadRecords overloads differ only by the leading transaction, so a caller that
        ''' already holds a MySQL, SQL Server or SQLite transaction can read through it.
        ''' </summary>
        Function LoadRecords(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strQualifier As String) As DataSet
        Function LoadRecords(ByVal t As SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strQualifier As String) As DataSet
        Function LoadRecords(ByVal t As SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strQualifier As String) As DataSet

        ''' <summary>
        ''' Fetches one row by adding intSequenceNumber to the three key values; for example,
        ''' Load(job, cr, user, 2) addresses the row with sequence number 2 under that key.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As structAmendmentReasons
        Function Load(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As structAmendmentReasons
        Function Load(ByVal t As SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As structAmendmentReasons
        Function Load(ByVal t As SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As structAmendmentReasons

        ''' <summary>
        ''' Inserts one row from sAmendmentReasons; the struct is the only input, with no separate
        ''' key or sequence-number arguments.
        ''' </summary>
        Sub Save(ByVal sAmendmentReasons As structAmendmentReasons)
        Sub Save(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, ByVal sAmendmentReasons As structAmendmentReasons)
        Sub Save(ByVal t As SqlClient.SqlTransaction, ByVal sAmendmentReasons As structAmendmentReasons)
        Sub Save(ByVal t As SQLite.SQLiteTransaction, ByVal sAmendmentReasons As structAmendmentReasons)

        ''' <summary>
        ''' Writes the rows of dsAmendmentReasons for the given key in one call; the outcome comes
        ''' back as the Boolean, and strErrorMessage is ByRef so the implementation can hand back a
        ''' message, which means callers should pass a String variable to receive it.
        ''' </summary>
        Function SaveRecords(ByVal dsAmendmentReasons As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        Function SaveRecords(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, ByVal dsAmendmentReasons As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        Function SaveRecords(ByVal t As SqlClient.SqlTransaction, ByVal dsAmendmentReasons As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        Function SaveRecords(ByVal t As SQLite.SQLiteTransaction, ByVal dsAmendmentReasons As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Updates one row; intSequenceNumber is ByRef along with the three key values, so any
        ''' sequence number the implementation assigns replaces the caller's value after the call.
        ''' </summary>
        Sub Update(ByVal sAmendmentReasons As structAmendmentReasons, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer)
        Sub Update(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, ByVal sAmendmentReasons As structAmendmentReasons, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer)
        Sub Update(ByVal t As SqlClient.SqlTransaction, ByVal sAmendmentReasons As structAmendmentReasons, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer)
        Sub Update(ByVal t As SQLite.SQLiteTransaction, ByVal sAmendmentReasons As structAmendmentReasons, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer)

        ''' <summary>
        ''' Counterpart of SaveRecords for rows already stored, with the same Boolean result and
        ''' ByRef message, so both calls can share one error-handling path in the caller.
        ''' </summary>
        Function UpdateRecords(ByVal dsAmendmentReasons As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        Function UpdateRecords(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, ByVal dsAmendmentReasons As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        Function UpdateRecords(ByVal t As SqlClient.SqlTransaction, ByVal dsAmendmentReasons As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        Function UpdateRecords(ByVal t As SQLite.SQLiteTransaction, ByVal dsAmendmentReasons As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Takes only the three key values, so it addresses the whole set of rows under that key
        ''' rather than one row; Delete below adds intSequenceNumber to address a single row.
        ''' </summary>
        Overloads Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Overloads Sub DeleteRecords(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Overloads Sub DeleteRecords(ByVal t As SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Overloads Sub DeleteRecords(ByVal t As SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ''' <summary>
        ''' Single-row delete; for example, Delete(job, cr, user, 3) addresses only the row with
        ''' sequence number 3 under that key.
        ''' </summary>
        Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
        Overloads Sub Delete(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
        Overloads Sub Delete(ByVal t As SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
        Overloads Sub Delete(ByVal t As SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
    End Interface
#End Region

#Region " IApprovalMessage "
    ''' <summary>
    ''' Contract for approval messages, shaped differently from the others here: it has no
    ''' transaction overloads and no DataSet save or update, and its overloads differ by how many
    ''' filter values the caller supplies rather than by provider.
    ''' </summary>
    Public Interface IApprovalMessage
        Inherits IBaseInterface

        ''' <summary>
        ''' Extends the inherited LoadProxy(strCRNumber, strUserID) with a message-type filter; like
        ''' the inherited one, it takes no job number.
        ''' </summary>
        Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet

        ''' <summary>
        ''' The three Load overloads narrow the same lookup step by step: first job number, CR
        ''' number and user ID, then also message type, then also document status; each returns one
        ''' structApprovalMessage.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As structApprovalMessage
        ''' <summary>
        ''' Overload choice follows the argument count, so Load(job, cr, user, "X") treats "X" as
        ''' the message type; filtering by document status requires passing a message type as well,
        ''' through the five-argument form.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As structApprovalMessage
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDocumentStatus As String) As structApprovalMessage

        ''' <summary>
        ''' Lists messages by CR number, user ID and message type, without a job number; the later
        ''' overloads add message status, document status or a date range.
        ''' </summary>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet
        ''' <summary>
        ''' With four strings the fourth is read as strMessageStatus, so LoadRecords(cr, user, type,
        ''' "S") filters by message status, not document status; the document-status filter only
        ''' exists in the five- and six-argument forms.
        ''' </summary>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDocumentStatus As String, ByVal strMessageStatus As String) As DataSet
        ''' <summary>
        ''' Takes a document status plus dteDateFrom and dteDateTo but no message status, so no
        ''' single overload filters by message status and a date range together.
        ''' </summary>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDocumentStatus As String, ByVal dteDateFrom As Date, ByVal dteDateTo As Date) As DataSet

        ''' <summary>
        ''' Approval messages have just this one Save, with no transaction and no separate key
        ''' arguments, so the stored key comes from sApprovalMessage.
        ''' </summary>
        Sub Save(ByVal sApprovalMessage As structApprovalMessage)
        ''' <summary>
        ''' Update comes in two forms: this one addresses the message by job number, CR number and
        ''' user ID, and the next adds strMessageType ByRef to those addressing values.
        ''' </summary>
        Sub Update(ByVal sApprovalMessage As structApprovalMessage, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)
        Sub Update(ByVal sApprovalMessage As structApprovalMessage, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String)
        ''' <summary>
        ''' Delete mirrors the two Update forms, addressing a message with or without its message
        ''' type.
        ''' </summary>
        Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Overloads Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

    End Interface
#End Region

#Region " IBaseInterface "

    ''' <summary>
    ''' Inherited by every other interface in this class, so each implementing class must supply
    ''' LoadProxy and GetBusinessRules alongside its own members.
    ''' </summary>
    Public Interface IBaseInterface

        ''' <summary>
        ''' Returns a DataSet looked up by CR number and user ID alone, without the job number that
        ''' the Load members of the derived interfaces require.
        ''' </summary>
        Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
        ''' <summary>
        ''' Exposes the implementation's business-rule errors as a
        ''' Business.Rules.Base.Errors.BusinessErrors object, a channel separate from the Boolean
        ''' and message returned by SaveRecords and UpdateRecords.
        ''' </summary>
        Function GetBusinessRules() As Business.Rules.Base.Errors.BusinessErrors

    End Interface

#End Region

#Region " ICargo "
    ''' <summary>
    ''' Single-record contract with the same shape as IAmendment: one structCargo per job number, CR
    ''' number and user ID, with no sequence number and no DataSet members apart from the inherited
    ''' LoadProxy.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Interface ICargo
        Inherits IBaseInterface


        ''' <summary>
        ''' Loads the cargo record for the three key values; the struct comes back as the return
        ''' value rather than through a ByRef argument.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As structCargo
        ''' <summary>
        ''' The transactional Load variants list the transaction first, so the remaining arguments
        ''' line up with the plain overload in the same order.
        ''' </summary>
        Function Load(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, _
                ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As structCargo
        Function Load(ByVal t As SqlClient.SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As structCargo
        Function Load(ByVal t As SQLite.SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As structCargo

        ''' <summary>
        ''' Inserts sCargo; the stored key comes from the struct, since no key parameters are passed
        ''' alongside it.
        ''' </summary>
        Sub Save(ByVal sCargo As structCargo)
        Sub Save(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, ByVal sCargo As structCargo)
        Sub Save(ByVal t As SqlClient.SqlTransaction, ByVal sCargo As structCargo)
        Sub Save(ByVal t As SQLite.SQLiteTransaction, ByVal sCargo As structCargo)

        ''' <summary>
        ''' Updates the cargo record addressed by the ByRef key values; passing a property such as
        ''' obj.JobNumber to a ByRef parameter makes VB copy the final value back into that property
        ''' when the call returns.
        ''' </summary>
        Sub Update(ByVal sCargo As structCargo, _
                ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String)
        ''' <summary>
        ''' In the MySQL form, as in every Update form, the key values are passed separately from
        ''' the struct that holds the new values, unlike Save, which takes only the struct.
        ''' </summary>
        Sub Update(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, _
                ByVal sCargo As structCargo, _
                ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String)
        Sub Update(ByVal t As SqlClient.SqlTransaction, _
                ByVal sCargo As structCargo, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String)
        Sub Update(ByVal t As SQLite.SQLiteTransaction, _
                ByVal sCargo As structCargo, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String)

        ''' <summary>
        ''' Deletes the cargo record for the three key values; through the transactional overloads
        ''' below, the delete can commit or roll back along with the caller's other writes.
        ''' </summary>
        Overloads Sub Delete(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)
        Overloads Sub Delete(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)
        Overloads Sub Delete(ByVal t As SqlClient.SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)
        Overloads Sub Delete(ByVal t As SQLite.SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)
    End Interface
#End Region

#Region " ICargoTransportEquipment "
    ''' <summary>
    ''' Multi-row contract with the same member set as IAmendmentReasons, except that LoadRecords
    ''' takes no qualifier; rows under one job number, CR number and user ID are distinguished by
    ''' intSequenceNumber.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Interface ICargoTransportEquipment
        Inherits IBaseInterface

        ''' <summary>
        ''' Returns every row under the three key values as a DataSet, the same form that
        ''' SaveRecords and UpdateRecords take back in.
        ''' </summary>
        Function LoadRecords(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As DataSet
        Function LoadRecords(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As DataSet
        Function LoadRecords(ByVal t As SqlClient.SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As DataSet
        Function LoadRecords(ByVal t As SQLite.SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As DataSet

        ''' <summary>
        ''' Loads one row; the sequence number picks it out among the rows LoadRecords returns for
        ''' the same key.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intSequenceNumber As Integer) As structCargoTransportEquipment
        Function Load(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intSequenceNumber As Integer) As structCargoTransportEquipment
        Function Load(ByVal t As SqlClient.SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intSequenceNumber As Integer) As structCargoTransportEquipment
        Function Load(ByVal t As SQLite.SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intSequenceNumber As Integer) As structCargoTransportEquipment

        ''' <summary>
        ''' Inserts one row from the struct, which is the only input, with no separate key or
        ''' sequence-number arguments.
        ''' </summary>
        Sub Save(ByVal sCargoTransportEquipment As structCargoTransportEquipment)
        Sub Save(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, ByVal sCargoTransportEquipment As structCargoTransportEquipment)
        Sub Save(ByVal t As SqlClient.SqlTransaction, ByVal sCargoTransportEquipment As structCargoTransportEquipment)
        Sub Save(ByVal t As SQLite.SQLiteTransaction, ByVal sCargoTransportEquipment As structCargoTransportEquipment)

        ''' <summary>
        ''' Saves the rows of the DataSet in one call and returns a Boolean outcome, using ByRef
        ''' strErrorMessage to hand text back; because the key values are also ByRef, the
        ''' implementation can write back the key it used.
        ''' </summary>
        Function SaveRecords(ByVal dsCargoTransportEquipment As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strErrorMessage As String) As Boolean
        Function SaveRecords(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, _
            ByVal dsCargoTransportEquipment As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strErrorMessage As String) As Boolean
        Function SaveRecords(ByVal t As SqlClient.SqlTransaction, _
            ByVal dsCargoTransportEquipment As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strErrorMessage As String) As Boolean
        Function SaveRecords(ByVal t As SQLite.SQLiteTransaction, _
            ByVal dsCargoTransportEquipment As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Updates one row; intSequenceNumber is ByRef here, so the implementation can write a new
        ''' value back to the caller, unlike Delete and Load, which take it ByVal.
        ''' </summary>
        Sub Update(ByVal sCargoTransportEquipment As structCargoTransportEquipment, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intSequenceNumber As Integer)
        Sub Update(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, _
            ByVal sCargoTransportEquipment As structCargoTransportEquipment, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intSequenceNumber As Integer)
        Sub Update(ByVal t As SqlClient.SqlTransaction, _
            ByVal sCargoTransportEquipment As structCargoTransportEquipment, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intSequenceNumber As Integer)
        Sub Update(ByVal t As SQLite.SQLiteTransaction, _
            ByVal sCargoTransportEquipment As structCargoTransportEquipment, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intSequenceNumber As Integer)

        ''' <summary>
        ''' Applies changes to rows already stored, from the DataSet, with the same Boolean result
        ''' and ByRef message as SaveRecords.
        ''' </summary>
        Function UpdateRecords(ByVal dsCargoTransportEquipment As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strErrorMessage As String) As Boolean
        Function UpdateRecords(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, _
            ByVal dsCargoTransportEquipment As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strErrorMessage As String) As Boolean
        Function UpdateRecords(ByVal t As SqlClient.SqlTransaction, _
            ByVal dsCargoTransportEquipment As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strErrorMessage As String) As Boolean
        Function UpdateRecords(ByVal t As SQLite.SQLiteTransaction, _
            ByVal dsCargoTransportEquipment As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Addresses all rows under the three key values at once, with no sequence number.
        ''' </summary>
        Overloads Sub DeleteRecords(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)
        Overloads Sub DeleteRecords(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)
        Overloads Sub DeleteRecords(ByVal t As SqlClient.SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)
        Overloads Sub DeleteRecords(ByVal t As SQLite.SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)
        ''' <summary>
        ''' Addresses one row by key plus intSequenceNumber; all of these are passed ByVal here, so
        ''' the call cannot change the caller's variables.
        ''' </summary>
        Overloads Sub Delete(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intSequenceNumber As Integer)
        Overloads Sub Delete(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intSequenceNumber As Integer)
        Overloads Sub Delete(ByVal t As SqlClient.SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intSequenceNumber As Integer)
        Overloads Sub Delete(ByVal t As SQLite.SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intSequenceNumber As Integer)
    End Interface
#End Region

#Region " ICertificate "
    ''' <summary>
    ''' Single-record contract for certificates, with the same shape as ICargo and IAmendment.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Interface ICertificate
        Inherits IBaseInterface

        ''' <summary>
        ''' Loads the one certificate for the three key values and returns it as a
        ''' structCertificate.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As structCertificate
        Function Load(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As structCertificate
        Function Load(ByVal t As SqlClient.SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As structCertificate
        Function Load(ByVal t As SQLite.SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As structCertificate

        ''' <summary>
        ''' Inserts sCertificate; the MySQL, SQL Server and SQLite overloads take the transaction
        ''' first, as everywhere else here.
        ''' </summary>
        Sub Save(ByVal sCertificate As structCertificate)
        Sub Save(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, ByVal sCertificate As structCertificate)
        Sub Save(ByVal t As SqlClient.SqlTransaction, ByVal sCertificate As structCertificate)
        Sub Save(ByVal t As SQLite.SQLiteTransaction, ByVal sCertificate As structCertificate)


        ''' <summary>
        ''' Updates the certificate; the key values are ByRef, so literals can still be passed, but
        ''' any value written back to them is then discarded, whereas variables receive it.
        ''' </summary>
        Sub Update(ByVal sCertificate As structCertificate, _
                ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String)
        Sub Update(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, _
                ByVal sCertificate As structCertificate, _
                ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String)
        Sub Update(ByVal t As SqlClient.SqlTransaction, _
                ByVal sCertificate As structCertificate, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String)
        Sub Update(ByVal t As SQLite.SQLiteTransaction, _
                ByVal sCertificate As structCertificate, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String)

        ''' <summary>
        ''' Deletes the certificate addressed by the three key values.
        ''' </summary>
        Overloads Sub Delete(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)
        Overloads Sub Delete(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)
        Overloads Sub Delete(ByVal t As SqlClient.SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)
        Overloads Sub Delete(ByVal t As SQLite.SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)
    End Interface
#End Region

#Region " ICertificateDetails "
    ''' <summary>
    ''' Multi-row contract for certificate details, with the same member set as
    ''' ICargoTransportEquipment: set-level DataSet members plus single-row members keyed by
    ''' intSequenceNumber.
    ''' </summary>
    <CLSCompliant(False)> _
    Public Interface ICertificateDetails
        Inherits IBaseInterface

        ''' <summary>
        ''' Returns all detail rows under the three key values as a DataSet.
        ''' </summary>
        Function LoadRecords(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As DataSet
        Function LoadRecords(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As DataSet
        Function LoadRecords(ByVal t As SqlClient.SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As DataSet
        Function LoadRecords(ByVal t As SQLite.SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String) As DataSet

        ''' <summary>
        ''' Loads one detail row, picked by intSequenceNumber within the key.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intSequenceNumber As Integer) As structCertificateDetails
        Function Load(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intSequenceNumber As Integer) As structCertificateDetails
        Function Load(ByVal t As SqlClient.SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intSequenceNumber As Integer) As structCertificateDetails
        Function Load(ByVal t As SQLite.SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intSequenceNumber As Integer) As structCertificateDetails

        ''' <summary>
        ''' Inserts a single detail row from the struct.
        ''' </summary>
        Sub Save(ByVal sCertificateDetails As structCertificateDetails)
        Sub Save(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, ByVal sCertificateDetails As structCertificateDetails)
        Sub Save(ByVal t As SqlClient.SqlTransaction, ByVal sCertificateDetails As structCertificateDetails)
        Sub Save(ByVal t As SQLite.SQLiteTransaction, ByVal sCertificateDetails As structCertificateDetails)

        ''' <summary>
        ''' Saves the DataSet's rows in one call; the Boolean result and ByRef strErrorMessage
        ''' report the outcome.
        ''' </summary>
        Function SaveRecords(ByVal dsCertificateDetails As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strErrorMessage As String) As Boolean
        Function SaveRecords(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, _
            ByVal dsCertificateDetails As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strErrorMessage As String) As Boolean
        Function SaveRecords(ByVal t As SqlClient.SqlTransaction, _
            ByVal dsCertificateDetails As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strErrorMessage As String) As Boolean
        Function SaveRecords(ByVal t As SQLite.SQLiteTransaction, _
            ByVal dsCertificateDetails As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Updates one detail row; all four addressing values are ByRef and can be written back.
        ''' </summary>
        Sub Update(ByVal sCertificateDetails As structCertificateDetails, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intSequenceNumber As Integer)
        Sub Update(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, _
            ByVal sCertificateDetails As structCertificateDetails, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intSequenceNumber As Integer)
        Sub Update(ByVal t As SqlClient.SqlTransaction, _
            ByVal sCertificateDetails As structCertificateDetails, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intSequenceNumber As Integer)
        Sub Update(ByVal t As SQLite.SQLiteTransaction, _
            ByVal sCertificateDetails As structCertificateDetails, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef intSequenceNumber As Integer)

        ''' <summary>
        ''' Applies the DataSet's changes to stored rows, reporting the outcome the same way as
        ''' SaveRecords.
        ''' </summary>
        Function UpdateRecords(ByVal dsCertificateDetails As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strErrorMessage As String) As Boolean
        Function UpdateRecords(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, _
            ByVal dsCertificateDetails As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strErrorMessage As String) As Boolean
        Function UpdateRecords(ByVal t As SqlClient.SqlTransaction, _
            ByVal dsCertificateDetails As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strErrorMessage As String) As Boolean
        Function UpdateRecords(ByVal t As SQLite.SQLiteTransaction, _
            ByVal dsCertificateDetails As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Removes the whole set of rows under the key.
        ''' </summary>
        Overloads Sub DeleteRecords(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)
        Overloads Sub DeleteRecords(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)
        Overloads Sub DeleteRecords(ByVal t As SqlClient.SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)
        Overloads Sub DeleteRecords(ByVal t As SQLite.SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String)
        ''' <summary>
        ''' Removes one row, with intSequenceNumber passed ByVal.
        ''' </summary>
        Overloads Sub Delete(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intSequenceNumber As Integer)
        Overloads Sub Delete(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intSequenceNumber As Integer)
        Overloads Sub Delete(ByVal t As SqlClient.SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intSequenceNumber As Integer)
        Overloads Sub Delete(ByVal t As SQLite.SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal intSequenceNumber As Integer)
    End Interface
#End Region

#Region " ICertificateDetailsOthers "
    '*******************************************************************************************
    'Since this table will save two different entities that tie to the same table, several
    'functions require an extra parameter to indicate which entity they are working with, like
    'delete and update of individual records.
    '*******************************************************************************************

    <CLSCompliant(False)> _
    Public Interface ICertificateDetailsOthers
        Inherits IBaseInterface

        ''' <summary>
        ''' Returns rows under the three key values for one entity kind only, selected by
        ''' strDetailsType.
        ''' </summary>
        Function LoadRecords(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal strDetailsType As String) As DataSet
        Function LoadRecords(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal strDetailsType As String) As DataSet
        Function LoadRecords(ByVal t As SqlClient.SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal strDetailsType As String) As DataSet
        Function LoadRecords(ByVal t As SQLite.SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal strDetailsType As String) As DataSet

        ''' <summary>
        ''' Loads one row, addressed by the three key values, strDetailsType and intSequenceNumber
        ''' together.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal strDetailsType As String, _
            ByVal intSequenceNumber As Integer) As structCertificateDetailsOthers
        Function Load(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal strDetailsType As String, _
            ByVal intSequenceNumber As Integer) As structCertificateDetailsOthers
        Function Load(ByVal t As SqlClient.SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal strDetailsType As String, _
            ByVal intSequenceNumber As Integer) As structCertificateDetailsOthers
        Function Load(ByVal t As SQLite.SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal strDetailsType As String, _
            ByVal intSequenceNumber As Integer) As structCertificateDetailsOthers

        ''' <summary>
        ''' Save takes no details-type argument, so which entity the row belongs to can only come
        ''' from the fields of sCertificateDetailsOthers.
        ''' </summary>
        Sub Save(ByVal sCertificateDetailsOthers As structCertificateDetailsOthers)
        Sub Save(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, ByVal sCertificateDetailsOthers As structCertificateDetailsOthers)
        Sub Save(ByVal t As SqlClient.SqlTransaction, ByVal sCertificateDetailsOthers As structCertificateDetailsOthers)
        Sub Save(ByVal t As SQLite.SQLiteTransaction, ByVal sCertificateDetailsOthers As structCertificateDetailsOthers)

        ''' <summary>
        ''' SaveRecords, and UpdateRecords below, likewise take no strDetailsType, so the DataSet
        ''' itself is the only input that can say which entity each row belongs to.
        ''' </summary>
        Function SaveRecords(ByVal dsCertificateDetailsOthers As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strErrorMessage As String) As Boolean
        Function SaveRecords(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, _
            ByVal dsCertificateDetailsOthers As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strErrorMessage As String) As Boolean
        Function SaveRecords(ByVal t As SqlClient.SqlTransaction, _
            ByVal dsCertificateDetailsOthers As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strErrorMessage As String) As Boolean
        Function SaveRecords(ByVal t As SQLite.SQLiteTransaction, _
            ByVal dsCertificateDetailsOthers As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Update passes strDetailsType ByRef along with the key values and sequence number, so it
        ''' addresses the row within one entity kind, and any value the implementation writes back
        ''' reaches the caller.
        ''' </summary>
        Sub Update(ByVal sCertificateDetailsOthers As structCertificateDetailsOthers, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strDetailsType As String, _
            ByRef intSequenceNumber As Integer)
        Sub Update(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, _
            ByVal sCertificateDetailsOthers As structCertificateDetailsOthers, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strDetailsType As String, _
            ByRef intSequenceNumber As Integer)
        Sub Update(ByVal t As SqlClient.SqlTransaction, _
            ByVal sCertificateDetailsOthers As structCertificateDetailsOthers, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strDetailsType As String, _
            ByRef intSequenceNumber As Integer)
        Sub Update(ByVal t As SQLite.SQLiteTransaction, _
            ByVal sCertificateDetailsOthers As structCertificateDetailsOthers, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strDetailsType As String, _
            ByRef intSequenceNumber As Integer)

        ''' <summary>
        ''' Applies changes to stored rows from the DataSet, again without a separate details-type
        ''' argument.
        ''' </summary>
        Function UpdateRecords(ByVal dsCertificateDetailsOthers As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strErrorMessage As String) As Boolean
        Function UpdateRecords(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, _
            ByVal dsCertificateDetailsOthers As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strErrorMessage As String) As Boolean
        Function UpdateRecords(ByVal t As SqlClient.SqlTransaction, _
            ByVal dsCertificateDetailsOthers As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strErrorMessage As String) As Boolean
        Function UpdateRecords(ByVal t As SQLite.SQLiteTransaction, _
            ByVal dsCertificateDetailsOthers As DataSet, _
            ByRef strJobNumber As String, _
            ByRef strCRNumber As String, _
            ByRef strUserID As String, _
            ByRef strErrorMessage As String) As Boolean

        ''' <summary>
        ''' Unlike the other DeleteRecords groups, this one also takes strDetailsType, so it
        ''' addresses the set of one entity kind under the key rather than every row under it.
        ''' </summary>
        Overloads Sub DeleteRecords(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal strDetailsType As String)
        Overloads Sub DeleteRecords(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal strDetailsType As String)
        Overloads Sub DeleteRecords(ByVal t As SqlClient.SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal strDetailsType As String)
        Overloads Sub DeleteRecords(ByVal t As SQLite.SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal strDetailsType As String)

        ''' <summary>
        ''' Removes a single row addressed by key, details type and sequence number, all passed
        ''' ByVal.
        ''' </summary>
        Overloads Sub Delete(ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal strDetailsType As String, _
            ByVal intSequenceNumber As Integer)
        Overloads Sub Delete(ByVal t As MySql.Data.MySqlClient.MySqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal strDetailsType As String, _
            ByVal intSequenceNumber As Integer)
        Overloads Sub Delete(ByVal t As SqlClient.SqlTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal strDetailsType As String, _
            ByVal intSequenceNumber As Integer)
        Overloads Sub Delete(ByVal t As SQLite.SQLiteTransaction, _
            ByVal strJobNumber As String, _
            ByVal strCRNumber As String, _
            ByVal strUserID As String, _
            ByVal strDetailsType As String, _
            ByVal intSequenceNumber As Integer)
    End Interface
#End Region

End Class
