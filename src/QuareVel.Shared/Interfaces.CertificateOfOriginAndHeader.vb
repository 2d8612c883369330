' Declares the data-access contracts for certificate-of-origin messages and their approvals, error
' and fee messages, and a header with its customs procedure codes, processing codes and remarks.
' Each contract is an interface nested in the partial Interfaces class and extends IBaseInterface.
' Records are addressed by job number, CR number and user ID, and some interfaces add a message
' type, a condition type or sequence numbers to that key. Lookups return either one structure or a
' DataSet, and writes take a structure or a DataSet of rows. The header-side interfaces also take
' a SqlTransaction, MySqlTransaction or SQLiteTransaction, so one open transaction can be handed
' to several calls in turn.
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Imports System.Data.SQLite

Partial Public Class Interfaces

#Region " CertificateOfOrigin "

    ''' <summary>
    ''' Contract for certificate-of-origin rows. Load, Update and Delete each come as a pair, with
    ''' and without strMessageType, so message type is an optional extra part of the key. Members
    ''' inherited from IBaseInterface are part of this contract too, so an implementing class must
    ''' supply them as well.
    ''' </summary>
    Public Interface ICertificateOfOrigin
        Inherits QuareVel.[Shared].Interfaces.IBaseInterface

#Region " LoadProxy "

        ''' <summary>
        ''' Takes CR number, user and message type but no job number, so the lookup is not narrowed
        ''' to one job, and the result is a DataSet rather than a single structure. Overloads lets
        ''' this declaration sit beside any other LoadProxy signature reachable through
        ''' IBaseInterface.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet

#End Region

#Region " Load "

        '*=============================================================================
        'Declaration:	Load
        'Description:	Loads structCertificateOfOrigin structure from db
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As QuareVel.[Shared].Structures.structCertificateOfOrigin
        ''' <summary>
        ''' Argument order is job number, CR number, user ID, then the optional message type.
        ''' LoadProxy and LoadRecords start at the CR number instead because they take no job
        ''' number, so these arguments are not interchangeable by position.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As QuareVel.[Shared].Structures.structCertificateOfOrigin

#End Region

#Region " LoadRecords "

        ''' <summary>
        ''' The list queries all start from CR number, user and message type, and each longer
        ''' overload adds a filter: first a message status, then a date window as well.
        ''' </summary>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet
        '*=============================================================================
        'Declaration:	LoadRecords
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet

        ''' <summary>
        ''' Only this interface combines message status with a date range. The approval, error and
        ''' fee interfaces take the range without a status. dteDateFrom comes before dteDateTo.
        ''' DateTime is a value type, so passing Nothing gives DateTime.MinValue rather than a
        ''' missing bound, and how that value is treated is left to the implementation.
        ''' </summary>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String, ByVal dteDateFrom As DateTime, ByVal dteDateTo As DateTime) As DataSet

#End Region

#Region " Save "
        '*=============================================================================
        'Declaration:	Save
        'Description:	Saves structCertificateOfOrigin structure to database
        Sub Save(ByVal sCertificateOfOrigin As QuareVel.[Shared].Structures.structCertificateOfOrigin)

#End Region

#Region " Update "
        '*=============================================================================
        'Declaration:	Update
        'Description:	Updates structCertificateOfOrigin structure to database
        Sub Update(ByVal sCertificateOfOrigin As QuareVel.[Shared].Structures.structCertificateOfOrigin, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)
        ''' <summary>
        ''' The key arguments are ByRef, so an implementation may write new values back to the
        ''' caller's variables. Here strMessageType is ByRef as well, unlike in the approval Update.
        ''' VB copies property arguments in and out, but a write-back to an expression argument is
        ''' lost in a temporary.
        ''' </summary>
        Sub Update(ByVal sCertificateOfOrigin As QuareVel.[Shared].Structures.structCertificateOfOrigin, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String)

#End Region

#Region " Delete "

        '*=============================================================================
        'Declaration:	Delete
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ''' <summary>
        ''' Deletes by the same key shape as Load. The four-argument form passes the message type as
        ''' part of the key, and the three-argument form leaves it out.
        ''' </summary>
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

#End Region

    End Interface

#End Region

#Region " CertificateOfOriginApproval "

    ''' <summary>
    ''' Approvals are keyed one step further than certificates. Load, Update and Delete all take
    ''' strConditionType right after the user ID, optionally followed by message type, while the
    ''' list and proxy queries take no condition type.
    ''' </summary>
    Public Interface ICertificateOfOriginApproval
        Inherits QuareVel.[Shared].Interfaces.IBaseInterface

#Region " LoadProxy "

        ''' <summary>
        ''' Same CR, user and message type form as the certificate LoadProxy, returning a DataSet of
        ''' matching rows.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet
        ''' <summary>
        ''' Adds search values for permit approval code, importer name and a permit approval date
        ''' range. In this overload dtePermitApprovalDateTo is declared before
        ''' dtePermitApprovalDateFrom, so positional callers must pass the To date first.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitApprovalCode As String, ByVal strImporterName As String, ByVal dtePermitApprovalDateTo As DateTime, ByVal dtePermitApprovalDateFrom As DateTime) As DataSet
        ''' <summary>
        ''' The widest search. It takes a job number second, not first as in Load, then declaration
        ''' type, importer and exporter names, inbound and outbound carrier agents, flight numbers
        ''' and vessel names, and the date range in From, To order. There are fifteen positional
        ''' arguments, many of them adjacent strings, so named arguments guard against swapped in
        ''' and out values.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDeclarationType As String, ByVal strImporterName As String, ByVal strInCarrierAgent As String, ByVal strExporterName As String, ByVal strOutCarrierAgent As String, ByVal strInFlightNumber As String, ByVal strOutFlightNumber As String, ByVal strInVesselName As String, ByVal strOutVesselName As String, ByVal dtePermitApprovalDateFrom As DateTime, ByVal dtePermitApprovalDateTo As DateTime) As DataSet

#End Region

#Region " Load "
        '*=============================================================================
        'Declaration:	Load
        'Description:	Loads structCertificateOfOriginApproval structure from db
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strConditionType As String) As QuareVel.[Shared].Structures.structCertificateOfOriginApproval
        ''' <summary>
        ''' strConditionType sits between the user ID and the optional message type. The
        ''' four-argument form has no message type.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strConditionType As String, ByVal strMessageType As String) As QuareVel.[Shared].Structures.structCertificateOfOriginApproval

#End Region

#Region " LoadRecords "

        ''' <summary>
        ''' The approval list queries mirror the certificate ones but take no condition type, so
        ''' they are not narrowed below the message type.
        ''' </summary>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet
        '*=============================================================================
        'Declaration:	LoadRecords
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet

        ''' <summary>
        ''' This five-argument form filters by a date window without a message status. The
        ''' certificate interface's longest form takes both, so code moved between the two
        ''' interfaces must change its arguments.
        ''' </summary>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As DateTime, ByVal dteDateTo As DateTime) As DataSet

#End Region

#Region " Save "
        '*=============================================================================
        'Declaration:	Save
        'Description:	Saves structCertificateOfOriginApproval structure to database
        Sub Save(ByVal sCertificateOfOriginApproval As QuareVel.[Shared].Structures.structCertificateOfOriginApproval)

#End Region

#Region " Update "
        '*=============================================================================
        'Declaration:	Update
        'Description:	Updates structCertificateOfOriginApproval structure to database
        Sub Update(ByVal sCertificateOfOriginApproval As QuareVel.[Shared].Structures.structCertificateOfOriginApproval, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByVal strConditionType As String)
        ''' <summary>
        ''' Job, CR and user are ByRef and may be written back, but strConditionType and
        ''' strMessageType are ByVal, so any change an implementation makes to them stays local to
        ''' it.
        ''' </summary>
        Sub Update(ByVal sCertificateOfOriginApproval As QuareVel.[Shared].Structures.structCertificateOfOriginApproval, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByVal strConditionType As String, ByVal strMessageType As String)

#End Region

#Region " Delete "

        '*=============================================================================
        'Declaration:	Delete
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strConditionType As String)
        ''' <summary>
        ''' Both Delete overloads require the condition type. This one also adds message type after
        ''' it, in the same position as in Load and Update.
        ''' </summary>
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strConditionType As String, ByVal strMessageType As String)

#End Region

    End Interface

#End Region

#Region " ErrorMessage "

    ''' <summary>
    ''' Error messages use the same key shape as certificates: job, CR and user, optionally with a
    ''' message type, and no condition type.
    ''' </summary>
    Public Interface IErrorMessage
        Inherits QuareVel.[Shared].Interfaces.IBaseInterface

#Region " LoadProxy "

        ''' <summary>
        ''' Returns a DataSet for a CR, user and message type with no job number, like the other
        ''' LoadProxy forms in this file.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet

#End Region

#Region " Load "
        '*=============================================================================
        'Declaration:	Load
        'Description:	Loads structErrorMessage structure from db
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As QuareVel.[Shared].Structures.structErrorMessage
        ''' <summary>
        ''' Passing the message type narrows the lookup. The three-argument overload omits it from
        ''' the key.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As QuareVel.[Shared].Structures.structErrorMessage

#End Region

#Region " LoadRecords "

        ''' <summary>
        ''' Base list query for error messages by CR number, user and message type.
        ''' </summary>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet
        '*=============================================================================
        'Declaration:	LoadRecords
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet

        ''' <summary>
        ''' Date range without a message status, with dteDateFrom before dteDateTo. The
        ''' four-argument overload filters by status instead, and no overload takes both.
        ''' </summary>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As DateTime, ByVal dteDateTo As DateTime) As DataSet

#End Region

#Region " Save "
        '*=============================================================================
        'Declaration:	Save
        'Description:	Saves structErrorMessage structure to database
        Sub Save(ByVal sErrorMessage As QuareVel.[Shared].Structures.structErrorMessage)

#End Region

#Region " Update "
        '*=============================================================================
        'Declaration:	Update
        'Description:	Updates structErrorMessage structure to database
        Sub Update(ByVal sErrorMessage As QuareVel.[Shared].Structures.structErrorMessage, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)
        ''' <summary>
        ''' Every key argument here, message type included, is ByRef, so the caller's variables may
        ''' hold different values after the call.
        ''' </summary>
        Sub Update(ByVal sErrorMessage As QuareVel.[Shared].Structures.structErrorMessage, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String)

#End Region

#Region " Delete "
        '*=============================================================================
        'Declaration:	Delete
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ''' <summary>
        ''' Deletes by job, CR, user and message type. The three-argument overload leaves message
        ''' type out.
        ''' </summary>
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

#End Region

    End Interface

#End Region
    
#Region " FeeMessage "

    ''' <summary>
    ''' Fee messages have no LoadProxy, and their Update has only the form without message type,
    ''' while Load and Delete still come in both forms.
    ''' </summary>
    Public Interface IFeeMessage
        Inherits QuareVel.[Shared].Interfaces.IBaseInterface

#Region " Load "
        '*=============================================================================
        'Declaration:	Load
        'Description:	Loads structFeeMessage structure from db
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As QuareVel.[Shared].Structures.structFeeMessage
        ''' <summary>
        ''' Adds message type to the job, CR and user key, matching the shape used by the error
        ''' message Load.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As QuareVel.[Shared].Structures.structFeeMessage

#End Region

#Region " LoadRecords "

        ''' <summary>
        ''' Base list query for fee messages by CR number, user and message type.
        ''' </summary>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet
        '*=============================================================================
        'Declaration:	LoadRecords
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet

        ''' <summary>
        ''' Filters by a date window, dteDateFrom first, without a message status.
        ''' </summary>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As DateTime, ByVal dteDateTo As DateTime) As DataSet

#End Region

#Region " Save "
        '*=============================================================================
        'Declaration:	Save
        'Description:	Saves structFeeMessage structure to database
        Sub Save(ByVal sFeeMessage As QuareVel.[Shared].Structures.structFeeMessage)

#End Region

#Region " Update "
        '*=============================================================================
        'Declaration:	Update
        'Description:	Updates structFeeMessage structure to database
        Sub Update(ByVal sFeeMessage As QuareVel.[Shared].Structures.structFeeMessage, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)

#End Region

#Region " Delete "
        '*=============================================================================
        'Declaration:	Delete
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ''' <summary>
        ''' The only fee message write that takes a message type is this Delete, since Save reads
        ''' everything from the structure and Update has no message-type form.
        ''' </summary>
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

#End Region

    End Interface

#End Region

#Region " FeeMessageDetail "

    ''' <summary>
    ''' CLSCompliant(False) marks the interface as not CLS-compliant, so the compiler does not check
    ''' its signatures, which name provider transaction types, against CLS rules. Each operation has
    ''' a plain form and one form per provider transaction. There is no message-type variant and no
    ''' list query.
    ''' </summary>
    <CLSCompliant(False)> Public Interface IFeeMessageDetail
        Inherits QuareVel.[Shared].Interfaces.IBaseInterface

#Region " Load "
        '*=============================================================================
        'Declaration:	Load
        'Description:	Loads structFeeMessageDetail structure from db
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As QuareVel.[Shared].Structures.structFeeMessageDetail
        ''' <summary>
        ''' The transaction overloads take the transaction as the first argument, and its type
        ''' chooses the overload. The remaining arguments match the plain Load. A bare Nothing as
        ''' the first argument matches all three transaction types equally, so the call needs a
        ''' typed variable.
        ''' </summary>
        Function Load(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As QuareVel.[Shared].Structures.structFeeMessageDetail
        ''' <summary>
        ''' SqlClient form of the same lookup, with the key arguments unchanged.
        ''' </summary>
        Function Load(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As QuareVel.[Shared].Structures.structFeeMessageDetail
        ''' <summary>
        ''' SQLite form of the same lookup, with the key arguments unchanged.
        ''' </summary>
        Function Load(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As QuareVel.[Shared].Structures.structFeeMessageDetail
#End Region

#Region " Save "
        '*=============================================================================
        'Declaration:	Save
        'Description:	Saves structFeeMessageDetail structure to database
        Sub Save(ByVal sFeeMessageDetail As QuareVel.[Shared].Structures.structFeeMessageDetail)
        ''' <summary>
        ''' Save with a MySql transaction. The structure alone carries the values written, as in the
        ''' plain Save.
        ''' </summary>
        Sub Save(ByVal t As MySqlTransaction, ByVal sFeeMessageDetail As QuareVel.[Shared].Structures.structFeeMessageDetail)
        ''' <summary>
        ''' SqlClient form of Save, taking the transaction first.
        ''' </summary>
        Sub Save(ByVal t As SqlTransaction, ByVal sFeeMessageDetail As QuareVel.[Shared].Structures.structFeeMessageDetail)
        ''' <summary>
        ''' SQLite form of Save, taking the transaction first.
        ''' </summary>
        Sub Save(ByVal t As SQLiteTransaction, ByVal sFeeMessageDetail As QuareVel.[Shared].Structures.structFeeMessageDetail)

#End Region

#Region " Update "
        '*=============================================================================
        'Declaration:	Update
        'Description:	Updates structFeeMessageDetail structure to database
        Sub Update(ByVal sFeeMessageDetail As QuareVel.[Shared].Structures.structFeeMessageDetail, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)
        ''' <summary>
        ''' The transaction forms keep the ByRef key arguments of the plain Update, so write-backs
        ''' reach the caller here too.
        ''' </summary>
        Sub Update(ByVal t As MySqlTransaction, ByVal sFeeMessageDetail As QuareVel.[Shared].Structures.structFeeMessageDetail, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)
        ''' <summary>
        ''' SqlClient form of Update with ByRef job, CR and user.
        ''' </summary>
        Sub Update(ByVal t As SqlTransaction, ByVal sFeeMessageDetail As QuareVel.[Shared].Structures.structFeeMessageDetail, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)
        ''' <summary>
        ''' SQLite form of Update with ByRef job, CR and user.
        ''' </summary>
        Sub Update(ByVal t As SQLiteTransaction, ByVal sFeeMessageDetail As QuareVel.[Shared].Structures.structFeeMessageDetail, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)

#End Region

#Region " Delete "
        '*=============================================================================
        'Declaration:	Delete
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ''' <summary>
        ''' Deletes by job, CR and user inside the given MySql transaction.
        ''' </summary>
        Sub Delete(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ''' <summary>
        ''' SqlClient form of Delete with the same three-part key.
        ''' </summary>
        Sub Delete(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ''' <summary>
        ''' SQLite form of Delete with the same three-part key.
        ''' </summary>
        Sub Delete(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)

#End Region

    End Interface

#End Region

#Region " Header "

    ''' <summary>
    ''' The header is the only interface here that combines both variations. Each operation exists
    ''' with and without message type, and each of those exists in a plain form and one form per
    ''' provider. That gives eight overloads each of Load, Update and Delete, and four of Save,
    ''' which reads everything from the structure.
    ''' </summary>
    <CLSCompliant(False)> Public Interface IHeader
        Inherits QuareVel.[Shared].Interfaces.IBaseInterface

#Region " Load "
        '*=============================================================================
        'Declaration:	Load
        'Description:	Loads structHeader structure from db
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As QuareVel.[Shared].Structures.structHeader
        ''' <summary>
        ''' Plain Load with message type. It has four string arguments, the same count as the MySql
        ''' transaction form below, so a Nothing first argument would match both.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As QuareVel.[Shared].Structures.structHeader
        ''' <summary>
        ''' MySql transaction form without message type.
        ''' </summary>
        Function Load(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As QuareVel.[Shared].Structures.structHeader
        ''' <summary>
        ''' MySql transaction form with message type as the last argument.
        ''' </summary>
        Function Load(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As QuareVel.[Shared].Structures.structHeader
        ''' <summary>
        ''' SqlClient transaction form without message type.
        ''' </summary>
        Function Load(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As QuareVel.[Shared].Structures.structHeader
        ''' <summary>
        ''' SqlClient transaction form with message type.
        ''' </summary>
        Function Load(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As QuareVel.[Shared].Structures.structHeader
        ''' <summary>
        ''' SQLite transaction form without message type.
        ''' </summary>
        Function Load(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As QuareVel.[Shared].Structures.structHeader
        ''' <summary>
        ''' SQLite transaction form with message type.
        ''' </summary>
        Function Load(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As QuareVel.[Shared].Structures.structHeader
#End Region

#Region " Save "
        '*=============================================================================
        'Declaration:	Save
        'Description:	Saves structHeader structure to database
        Sub Save(ByVal sHeader As QuareVel.[Shared].Structures.structHeader)
        ''' <summary>
        ''' Saves the header with a MySql transaction. There is no message-type argument, so the
        ''' structure supplies it.
        ''' </summary>
        Sub Save(ByVal t As MySqlTransaction, ByVal sHeader As QuareVel.[Shared].Structures.structHeader)
        ''' <summary>
        ''' SqlClient form of Save.
        ''' </summary>
        Sub Save(ByVal t As SqlTransaction, ByVal sHeader As QuareVel.[Shared].Structures.structHeader)
        ''' <summary>
        ''' SQLite form of Save.
        ''' </summary>
        Sub Save(ByVal t As SQLiteTransaction, ByVal sHeader As QuareVel.[Shared].Structures.structHeader)
#End Region

#Region " Update "
        '*=============================================================================
        'Declaration:	Update
        'Description:	Updates structHeader structure to database
        Sub Update(ByVal sHeader As QuareVel.[Shared].Structures.structHeader, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)
        ''' <summary>
        ''' Plain Update with message type. All four key arguments are ByRef and may be written
        ''' back.
        ''' </summary>
        Sub Update(ByVal sHeader As QuareVel.[Shared].Structures.structHeader, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String)
        ''' <summary>
        ''' MySql transaction Update without message type.
        ''' </summary>
        Sub Update(ByVal t As MySqlTransaction, ByVal sHeader As QuareVel.[Shared].Structures.structHeader, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)
        ''' <summary>
        ''' MySql transaction Update with a ByRef message type.
        ''' </summary>
        Sub Update(ByVal t As MySqlTransaction, ByVal sHeader As QuareVel.[Shared].Structures.structHeader, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String)
        ''' <summary>
        ''' SqlClient transaction Update without message type.
        ''' </summary>
        Sub Update(ByVal t As SqlTransaction, ByVal sHeader As QuareVel.[Shared].Structures.structHeader, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)
        ''' <summary>
        ''' SqlClient transaction Update with a ByRef message type.
        ''' </summary>
        Sub Update(ByVal t As SqlTransaction, ByVal sHeader As QuareVel.[Shared].Structures.structHeader, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String)
        ''' <summary>
        ''' SQLite transaction Update without message type.
        ''' </summary>
        Sub Update(ByVal t As SQLiteTransaction, ByVal sHeader As QuareVel.[Shared].Structures.structHeader, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)
        ''' <summary>
        ''' SQLite transaction Update with a ByRef message type.
        ''' </summary>
        Sub Update(ByVal t As SQLiteTransaction, ByVal sHeader As QuareVel.[Shared].Structures.structHeader, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String)

#End Region

#Region " Delete "

        '*=============================================================================
        'Declaration:	Delete
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ''' <summary>
        ''' Plain Delete with message type in the key. The three-argument form omits it.
        ''' </summary>
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        ''' <summary>
        ''' MySql transaction Delete without message type.
        ''' </summary>
        Sub Delete(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ''' <summary>
        ''' MySql transaction Delete with message type.
        ''' </summary>
        Sub Delete(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        ''' <summary>
        ''' SqlClient transaction Delete without message type.
        ''' </summary>
        Sub Delete(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ''' <summary>
        ''' SqlClient transaction Delete with message type.
        ''' </summary>
        Sub Delete(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)
        ''' <summary>
        ''' SQLite transaction Delete without message type.
        ''' </summary>
        Sub Delete(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ''' <summary>
        ''' SQLite transaction Delete with message type.
        ''' </summary>
        Sub Delete(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

#End Region

    End Interface

#End Region

#Region " HeaderCustomsProcedureCode "

    ''' <summary>
    ''' Procedure codes are numbered by intSequenceNumber under the header's job, CR and user key.
    ''' Only SqlClient and SQLite transaction overloads exist, so MySql callers have the plain forms
    ''' only. Besides the single-row methods, SaveRecords and UpdateRecords take a DataSet, and
    ''' DeleteRecords works by header key with or without a sequence number.
    ''' </summary>
    <CLSCompliant(False)> Public Interface IHeaderCustomsProcedureCode
        Inherits QuareVel.[Shared].Interfaces.IBaseInterface

#Region " LoadRecords "

        ''' <summary>
        ''' Lists the procedure code rows for one header key as a DataSet.
        ''' </summary>
        Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
        ''' <summary>
        ''' SqlClient transaction form of the header-level list.
        ''' </summary>
        Function LoadRecords(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
        ''' <summary>
        ''' SQLite transaction form of the header-level list.
        ''' </summary>
        Function LoadRecords(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
        ''' <summary>
        ''' Narrows the list to one sequence number under the header key.
        ''' </summary>
        Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As DataSet
        ''' <summary>
        ''' SqlClient transaction form of the sequence-level list.
        ''' </summary>
        Function LoadRecords(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As DataSet
        ''' <summary>
        ''' SQLite transaction form of the sequence-level list.
        ''' </summary>
        Function LoadRecords(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As DataSet

#End Region

#Region " Load "
        '*=============================================================================
        'Declaration:	Load
        'Description:	Loads structHeaderCustomsProcedureCode structure from db
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As QuareVel.[Shared].Structures.structHeaderCustomsProcedureCode
        ''' <summary>
        ''' SqlClient transaction form of the single-row Load keyed by sequence number.
        ''' </summary>
        Function Load(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As QuareVel.[Shared].Structures.structHeaderCustomsProcedureCode
        ''' <summary>
        ''' SQLite transaction form of the single-row Load keyed by sequence number.
        ''' </summary>
        Function Load(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As QuareVel.[Shared].Structures.structHeaderCustomsProcedureCode
        ''' <summary>
        ''' The header key without a sequence number is offered only with a transaction. The plain
        ''' Load always needs intSequenceNumber.
        ''' </summary>
        Function Load(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As QuareVel.[Shared].Structures.structHeaderCustomsProcedureCode
        ''' <summary>
        ''' SQLite counterpart of the sequence-less transaction Load.
        ''' </summary>
        Function Load(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As QuareVel.[Shared].Structures.structHeaderCustomsProcedureCode
#End Region

#Region " Save "
        '*=============================================================================
        'Declaration:	Save
        'Description:	Saves structHeaderCustomsProcedureCode structure to database
        Sub Save(ByVal sHeaderCustomsProcedureCode As QuareVel.[Shared].Structures.structHeaderCustomsProcedureCode)
        ''' <summary>
        ''' SqlClient form of the single-structure Save.
        ''' </summary>
        Sub Save(ByVal t As SqlTransaction, ByVal sHeaderCustomsProcedureCode As QuareVel.[Shared].Structures.structHeaderCustomsProcedureCode)
        ''' <summary>
        ''' SQLite form of the single-structure Save.
        ''' </summary>
        Sub Save(ByVal t As SQLiteTransaction, ByVal sHeaderCustomsProcedureCode As QuareVel.[Shared].Structures.structHeaderCustomsProcedureCode)
#End Region

#Region " SaveRecords "
        '*=============================================================================
        'Declaration:	SaveRecords
        'Description:	Saves collection of structures to database
        Function SaveRecords(ByVal dsHeaderCustomsProcedureCode As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer, ByRef strErrorMessage As String) As Boolean
        ''' <summary>
        ''' Returns Boolean and has a ByRef strErrorMessage, so the signature lets a failure come
        ''' back as False with text the caller has to check. intSequenceNumber is ByRef and may also
        ''' be changed for the caller.
        ''' </summary>
        Function SaveRecords(ByVal t As SqlTransaction, ByVal dsHeaderCustomsProcedureCode As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer, ByRef strErrorMessage As String) As Boolean
        ''' <summary>
        ''' SQLite form of SaveRecords with the same Boolean result and ByRef error text.
        ''' </summary>
        Function SaveRecords(ByVal t As SQLiteTransaction, ByVal dsHeaderCustomsProcedureCode As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer, ByRef strErrorMessage As String) As Boolean
#End Region

#Region " Update "
        '*=============================================================================
        'Declaration:	Update
        'Description:	Updates structHeaderCustomsProcedureCode structure to database
        Sub Update(ByVal sHeaderCustomsProcedureCode As QuareVel.[Shared].Structures.structHeaderCustomsProcedureCode, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer)
        ''' <summary>
        ''' SqlClient form of Update. The sequence number is part of the ByRef key.
        ''' </summary>
        Sub Update(ByVal t As SqlTransaction, ByVal sHeaderCustomsProcedureCode As QuareVel.[Shared].Structures.structHeaderCustomsProcedureCode, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer)
        ''' <summary>
        ''' SQLite form of Update. Its second argument is the single structure, as in the other
        ''' Update forms.
        ''' </summary>
        Sub Update(ByVal t As SQLiteTransaction, ByVal dsHeaderCustomsProcedureCode As QuareVel.[Shared].Structures.structHeaderCustomsProcedureCode, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer)
#End Region

#Region " UpdateRecords "
        '*=============================================================================
        'Declaration:	UpdateRecords
        'Description:	Updates collection of structures to database
        Function UpdateRecords(ByVal dsHeaderCustomsProcedureCode As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer, ByRef strErrorMessage As String) As Boolean
        ''' <summary>
        ''' SqlClient form of UpdateRecords, reporting through the Boolean result and
        ''' strErrorMessage.
        ''' </summary>
        Function UpdateRecords(ByVal t As SqlTransaction, ByVal dsHeaderCustomsProcedureCode As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer, ByRef strErrorMessage As String) As Boolean
        ''' <summary>
        ''' SQLite form of UpdateRecords with the same result contract.
        ''' </summary>
        Function UpdateRecords(ByVal t As SQLiteTransaction, ByVal dsHeaderCustomsProcedureCode As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer, ByRef strErrorMessage As String) As Boolean
#End Region

#Region " DeleteRecords "
        '*=============================================================================
        'Declaration:	DeleteRecords
        'Description:	Deletes collection of structures to database
        Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ''' <summary>
        ''' SqlClient form of DeleteRecords for the whole header key.
        ''' </summary>
        Sub DeleteRecords(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ''' <summary>
        ''' SQLite form of DeleteRecords for the whole header key.
        ''' </summary>
        Sub DeleteRecords(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        '*=============================================================================
        'Declaration:	DeleteRecords
        'Description:	Deletes collection of structures to database
        Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
        ''' <summary>
        ''' SqlClient form of DeleteRecords narrowed to one sequence number.
        ''' </summary>
        Sub DeleteRecords(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
        ''' <summary>
        ''' SQLite form of DeleteRecords narrowed to one sequence number.
        ''' </summary>
        Sub DeleteRecords(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
#End Region

#Region " Delete "
        '*=============================================================================
        'Declaration:	Delete
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
        ''' <summary>
        ''' SqlClient form of the single-row Delete by sequence number.
        ''' </summary>
        Sub Delete(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
        ''' <summary>
        ''' SQLite form of the single-row Delete by sequence number.
        ''' </summary>
        Sub Delete(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)

        ''' <summary>
        ''' A Delete by header key alone exists only with a transaction, alongside DeleteRecords,
        ''' which takes the same key in both plain and transaction forms.
        ''' </summary>
        Sub Delete(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        '*=============================================================================
        'Declaration:	Delete
        Sub Delete(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
#End Region

    End Interface

#End Region

#Region " HeaderCustomsProcessingCode "

    ''' <summary>
    ''' Processing codes sit below a procedure code. Their full key is job, CR, user, sequence
    ''' number, customs procedure code and an additional sequence number. List queries can be
    ''' narrowed one level at a time, and as with procedure codes only SqlClient and SQLite
    ''' transactions are supported.
    ''' </summary>
    <CLSCompliant(False)> Public Interface IHeaderCustomsProcessingCode
        Inherits QuareVel.[Shared].Interfaces.IBaseInterface

#Region " LoadRecords "

        ''' <summary>
        ''' Lists every processing code row for a header key.
        ''' </summary>
        Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
        ''' <summary>
        ''' SqlClient transaction form of the header-level list.
        ''' </summary>
        Function LoadRecords(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
        ''' <summary>
        ''' SQLite transaction form of the header-level list.
        ''' </summary>
        Function LoadRecords(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
        ''' <summary>
        ''' Narrows the list to one sequence number.
        ''' </summary>
        Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As DataSet
        ''' <summary>
        ''' SqlClient transaction form of the sequence-level list.
        ''' </summary>
        Function LoadRecords(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As DataSet
        ''' <summary>
        ''' SQLite transaction form of the sequence-level list.
        ''' </summary>
        Function LoadRecords(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As DataSet
        ''' <summary>
        ''' Narrows further to one customs procedure code under that sequence number, which leaves
        ''' only the additional sequence number open.
        ''' </summary>
        Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer, ByVal strCustomsProcedureCode As String) As DataSet
        ''' <summary>
        ''' SqlClient transaction form of the procedure-code-level list.
        ''' </summary>
        Function LoadRecords(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer, ByVal strCustomsProcedureCode As String) As DataSet
        ''' <summary>
        ''' SQLite transaction form of the procedure-code-level list.
        ''' </summary>
        Function LoadRecords(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer, ByVal strCustomsProcedureCode As String) As DataSet
#End Region

#Region " Load "
        '*=============================================================================
        'Declaration:	Load
        'Description:	Loads structHeaderCustomsProcessingCode structure from db
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer, ByVal strProcedureCode As String, ByVal intAdditionalSequenceNumber As Integer) As QuareVel.[Shared].Structures.structHeaderCustomsProcessingCode
        ''' <summary>
        ''' The plain Load names its fifth parameter strProcedureCode, while these name it
        ''' strCustomsProcedureCode. Positional calls are unaffected, but a call with named
        ''' arguments must use the name of the overload it targets.
        ''' </summary>
        Function Load(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer, ByVal strCustomsProcedureCode As String, ByVal intAdditionalSequenceNumber As Integer) As QuareVel.[Shared].Structures.structHeaderCustomsProcessingCode
        ''' <summary>
        ''' SQLite form of the full six-part-key Load.
        ''' </summary>
        Function Load(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer, ByVal strCustomsProcedureCode As String, ByVal intAdditionalSequenceNumber As Integer) As QuareVel.[Shared].Structures.structHeaderCustomsProcessingCode
        ''' <summary>
        ''' As with procedure codes, a Load by header key alone exists only with a transaction.
        ''' </summary>
        Function Load(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As QuareVel.[Shared].Structures.structHeaderCustomsProcessingCode
        ''' <summary>
        ''' SQLite counterpart of the header-key-only transaction Load.
        ''' </summary>
        Function Load(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As QuareVel.[Shared].Structures.structHeaderCustomsProcessingCode
#End Region

#Region " Save "
        '*=============================================================================
        'Declaration:	Save
        'Description:	Saves structHeaderCustomsProcessingCode structure to database
        Sub Save(ByVal sHeaderCustomsProcessingCode As QuareVel.[Shared].Structures.structHeaderCustomsProcessingCode)
        ''' <summary>
        ''' SqlClient form of the single-structure Save.
        ''' </summary>
        Sub Save(ByVal t As SqlTransaction, ByVal sHeaderCustomsProcessingCode As QuareVel.[Shared].Structures.structHeaderCustomsProcessingCode)
        ''' <summary>
        ''' SQLite form of Save. It takes the same processing code structure as the other forms.
        ''' </summary>
        Sub Save(ByVal t As SQLiteTransaction, ByVal sItemCASCProductAdditional As QuareVel.[Shared].Structures.structHeaderCustomsProcessingCode)
#End Region

#Region " SaveRecords "
        '*=============================================================================
        'Declaration:	SaveRecords
        'Description:	Saves collection of structures to database
        Function SaveRecords(ByVal dsHeaderCustomsProcessingCode As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer, ByRef strErrorMessage As String) As Boolean
        ''' <summary>
        ''' The collection methods are keyed only down to intSequenceNumber, with no procedure code
        ''' or additional sequence argument. Their Boolean result and ByRef strErrorMessage work as
        ''' for procedure codes.
        ''' </summary>
        Function SaveRecords(ByVal t As SqlTransaction, ByVal dsHeaderCustomsProcessingCode As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer, ByRef strErrorMessage As String) As Boolean
        ''' <summary>
        ''' SQLite form of SaveRecords.
        ''' </summary>
        Function SaveRecords(ByVal t As SQLiteTransaction, ByVal sHeaderCustomsProcessingCode As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer, ByRef strErrorMessage As String) As Boolean
#End Region

#Region " Update "
        '*=============================================================================
        'Declaration:	Update
        'Description:	Updates structHeaderCustomsProcessingCode structure to database
        Sub Update(ByVal sHeaderCustomsProcessingCode As QuareVel.[Shared].Structures.structHeaderCustomsProcessingCode, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer, ByRef strCustomsProcedureCode As String, ByRef intAdditionalSequenceNumber As Integer)
        ''' <summary>
        ''' All six key arguments are ByRef here, including procedure code and additional sequence
        ''' number, so any of them may be written back to the caller.
        ''' </summary>
        Sub Update(ByVal t As SqlTransaction, ByVal sHeaderCustomsProcessingCode As QuareVel.[Shared].Structures.structHeaderCustomsProcessingCode, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer, ByRef strCustomsProcedureCode As String, ByRef intAdditionalSequenceNumber As Integer)
        ''' <summary>
        ''' SQLite form of Update with the full ByRef key.
        ''' </summary>
        Sub Update(ByVal t As SQLiteTransaction, ByVal sHeaderCustomsProcessingCode As QuareVel.[Shared].Structures.structHeaderCustomsProcessingCode, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer, ByRef strCustomsProcedureCode As String, ByRef intAdditionalSequenceNumber As Integer)
#End Region

#Region " UpdateRecords "
        '*=============================================================================
        'Declaration:	UpdateRecords
        'Description:	Updates collection of structures to database
        Function UpdateRecords(ByVal dsHeaderCustomsProcessingCode As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer, ByRef strErrorMessage As String) As Boolean
        ''' <summary>
        ''' SqlClient form of UpdateRecords, keyed down to the sequence number.
        ''' </summary>
        Function UpdateRecords(ByVal t As SqlTransaction, ByVal dsHeaderCustomsProcessingCode As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer, ByRef strErrorMessage As String) As Boolean
        ''' <summary>
        ''' SQLite form of UpdateRecords.
        ''' </summary>
        Function UpdateRecords(ByVal t As SQLiteTransaction, ByVal dsHeaderCustomsProcessingCode As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer, ByRef strErrorMessage As String) As Boolean
#End Region

#Region " DeleteRecords "
        '*=============================================================================
        'Declaration:	DeleteRecords
        'Description:	Deletes collection of structures to database
        Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ''' <summary>
        ''' SqlClient form of DeleteRecords for the whole header key.
        ''' </summary>
        Sub DeleteRecords(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ''' <summary>
        ''' SQLite form of DeleteRecords for the whole header key.
        ''' </summary>
        Sub DeleteRecords(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        '*=============================================================================
        'Declaration:	DeleteRecords
        'Description:	Deletes collection of structures to database
        Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
        ''' <summary>
        ''' SqlClient form of DeleteRecords for one sequence number. Deleting by procedure code
        ''' needs Delete with the full key instead.
        ''' </summary>
        Sub DeleteRecords(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
        ''' <summary>
        ''' SQLite form of DeleteRecords for one sequence number.
        ''' </summary>
        Sub DeleteRecords(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
#End Region

#Region " Delete "
        '*=============================================================================
        'Declaration:	Delete
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer, ByVal strCustomsProcedureCode As String, ByVal intAdditionalSequenceNumber As Integer)
        ''' <summary>
        ''' SqlClient form of the single-row Delete by the full six-part key.
        ''' </summary>
        Sub Delete(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer, ByVal strCustomsProcedureCode As String, ByVal intAdditionalSequenceNumber As Integer)
        ''' <summary>
        ''' SQLite form of the single-row Delete by the full six-part key.
        ''' </summary>
        Sub Delete(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer, ByVal strCustomsProcedureCode As String, ByVal intAdditionalSequenceNumber As Integer)

        ''' <summary>
        ''' The header-key-only Delete exists only in transaction forms, matching the
        ''' transaction-only header-key Load.
        ''' </summary>
        Sub Delete(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        '*=============================================================================
        'Declaration:	Delete
        Sub Delete(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
#End Region

    End Interface

#End Region

#Region " HeaderRemarks "

    ''' <summary>
    ''' Remarks are numbered by intSequenceNumber under the header key and, unlike the customs
    ''' codes, have MySql transaction overloads too. The collection methods take job, CR and user
    ''' without a sequence number, while single-row Load, Update and Delete need one.
    ''' </summary>
    <CLSCompliant(False)> Public Interface IHeaderRemarks
        Inherits QuareVel.[Shared].Interfaces.IBaseInterface

#Region " LoadRecords "

        ''' <summary>
        ''' Lists the remarks rows for one header key as a DataSet. There is no sequence-level list.
        ''' </summary>
        Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
        ''' <summary>
        ''' MySql transaction form of the list query.
        ''' </summary>
        Function LoadRecords(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
        ''' <summary>
        ''' SqlClient transaction form of the list query.
        ''' </summary>
        Function LoadRecords(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
        ''' <summary>
        ''' SQLite transaction form of the list query.
        ''' </summary>
        Function LoadRecords(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
#End Region

#Region " Load "
        '*=============================================================================
        'Declaration:	Load
        'Description:	Loads structHeaderRemarks structure from db
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As QuareVel.[Shared].Structures.structHeaderRemarks
        ''' <summary>
        ''' MySql transaction form of the single-row Load by sequence number.
        ''' </summary>
        Function Load(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As QuareVel.[Shared].Structures.structHeaderRemarks
        ''' <summary>
        ''' SqlClient transaction form of the single-row Load.
        ''' </summary>
        Function Load(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As QuareVel.[Shared].Structures.structHeaderRemarks
        ''' <summary>
        ''' SQLite transaction form of the single-row Load.
        ''' </summary>
        Function Load(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As QuareVel.[Shared].Structures.structHeaderRemarks
#End Region

#Region " Save "
        '*=============================================================================
        'Declaration:	Save
        'Description:	Saves structHeaderRemarks structure to database
        Sub Save(ByVal sHeaderRemarks As QuareVel.[Shared].Structures.structHeaderRemarks)
        ''' <summary>
        ''' MySql transaction form of Save.
        ''' </summary>
        Sub Save(ByVal t As MySqlTransaction, ByVal sHeaderRemarks As QuareVel.[Shared].Structures.structHeaderRemarks)
        ''' <summary>
        ''' SqlClient transaction form of Save.
        ''' </summary>
        Sub Save(ByVal t As SqlTransaction, ByVal sHeaderRemarks As QuareVel.[Shared].Structures.structHeaderRemarks)
        ''' <summary>
        ''' SQLite transaction form of Save.
        ''' </summary>
        Sub Save(ByVal t As SQLiteTransaction, ByVal sHeaderRemarks As QuareVel.[Shared].Structures.structHeaderRemarks)
#End Region

#Region " SaveRecords "
        '*=============================================================================
        'Declaration:	SaveRecords
        'Description:	Saves collection of structures to database
        Function SaveRecords(ByVal dsHeaderRemarks As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        ''' <summary>
        ''' There is no sequence number here, unlike the customs code SaveRecords. The Boolean
        ''' result and ByRef strErrorMessage still carry the outcome back to the caller.
        ''' </summary>
        Function SaveRecords(ByVal t As MySqlTransaction, ByVal dsHeaderRemarks As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        ''' <summary>
        ''' SqlClient transaction form of SaveRecords.
        ''' </summary>
        Function SaveRecords(ByVal t As SqlTransaction, ByVal dsHeaderRemarks As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        ''' <summary>
        ''' SQLite transaction form of SaveRecords.
        ''' </summary>
        Function SaveRecords(ByVal t As SQLiteTransaction, ByVal dsHeaderRemarks As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
#End Region

#Region " Update "
        '*=============================================================================
        'Declaration:	Update
        'Description:	Updates structHeaderRemarks structure to database
        Sub Update(ByVal sHeaderRemarks As QuareVel.[Shared].Structures.structHeaderRemarks, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer)
        ''' <summary>
        ''' MySql transaction form of Update. The sequence number is part of the ByRef key.
        ''' </summary>
        Sub Update(ByVal t As MySqlTransaction, ByVal sHeaderRemarks As QuareVel.[Shared].Structures.structHeaderRemarks, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer)
        ''' <summary>
        ''' SqlClient transaction form of Update.
        ''' </summary>
        Sub Update(ByVal t As SqlTransaction, ByVal sHeaderRemarks As QuareVel.[Shared].Structures.structHeaderRemarks, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer)
        ''' <summary>
        ''' SQLite transaction form of Update.
        ''' </summary>
        Sub Update(ByVal t As SQLiteTransaction, ByVal sHeaderRemarks As QuareVel.[Shared].Structures.structHeaderRemarks, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer)
#End Region

#Region " UpdateRecords "
        '*=============================================================================
        'Declaration:	UpdateRecords
        'Description:	Updates collection of structures to database
        Function UpdateRecords(ByVal dsHeaderRemarks As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        ''' <summary>
        ''' MySql transaction form of UpdateRecords, keyed by header alone.
        ''' </summary>
        Function UpdateRecords(ByVal t As MySqlTransaction, ByVal dsHeaderRemarks As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        ''' <summary>
        ''' SqlClient transaction form of UpdateRecords.
        ''' </summary>
        Function UpdateRecords(ByVal t As SqlTransaction, ByVal dsHeaderRemarks As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        ''' <summary>
        ''' SQLite transaction form of UpdateRecords.
        ''' </summary>
        Function UpdateRecords(ByVal t As SQLiteTransaction, ByVal dsHeaderRemarks As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
#End Region

#Region " DeleteRecords "
        '*=============================================================================
        'Declaration:	DeleteRecords
        'Description:	Deletes collection of structures to database
        Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ''' <summary>
        ''' MySql transaction form of DeleteRecords for the whole header key. There is no
        ''' per-sequence DeleteRecords for remarks.
        ''' </summary>
        Sub DeleteRecords(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ''' <summary>
        ''' SqlClient transaction form of DeleteRecords.
        ''' </summary>
        Sub DeleteRecords(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ''' <summary>
        ''' SQLite transaction form of DeleteRecords.
        ''' </summary>
        Sub DeleteRecords(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
#End Region

#Region " Delete "
        '*=============================================================================
        'Declaration:	Delete
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
        ''' <summary>
        ''' MySql transaction form of the single-row Delete by sequence number.
        ''' </summary>
        Sub Delete(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
        ''' <summary>
        ''' SqlClient transaction form of the single-row Delete.
        ''' </summary>
        Sub Delete(ByVal t As SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
        ''' <summary>
        ''' SQLite transaction form of the single-row Delete.
        ''' </summary>
        Sub Delete(ByVal t As SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
#End Region

    End Interface

#End Region

End Class
