Imports System.Data
Imports MySql.Data.MySqlClient
Imports Business.Rules.Base
Imports QuareVel.[Shared]

Partial Public Class Interfaces

#Region "Non-Payment"

    ''' <summary>
    ''' Contract for non-payment messages. Reads come back either as one structInNonPayment through
    ''' Load or as DataSets through LoadRecords and LoadProxy, and Save, Update and Delete write
    ''' back. Each Load, Update and Delete pair differs only by a trailing message type, so an
    ''' implementer must supply both forms.
    ''' </summary>
    Public Interface IInNonPayment
        Inherits IBaseInterface

        ''' <summary>
        ''' LoadProxy takes CR number, user ID and message type, with no job number. The Overloads
        ''' modifier lets this signature sit beside, rather than shadow, any LoadProxy with other
        ''' parameters that IBaseInterface may declare.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet
        ''' <summary>
        ''' The key order here is job number, then CR number, then user ID. LoadProxy and
        ''' LoadRecords start with the CR number instead. Every key is a String, so swapping two
        ''' arguments still compiles and simply looks up a different key.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As [Shared].Structures.structInNonPayment
        ''' <summary>
        ''' This form adds the message type as a fourth key string. Overload resolution picks it
        ''' purely by argument count: three strings bind the form above, four bind this one.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As [Shared].Structures.structInNonPayment
        ''' <summary>
        ''' This form selects by CR number, user and message type with no job number, so it cannot
        ''' narrow the set to one job through its arguments.
        ''' </summary>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet
        ''' <summary>
        ''' Adds a message status filter after the message type. Both are plain strings, so their
        ''' order must be kept by the caller.
        ''' </summary>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet
        ''' <summary>
        ''' Adds a from and to date after the status. DateTime is a value type, so passing Nothing
        ''' for either date binds DateTime.MinValue rather than meaning no limit at the language
        ''' level.
        ''' </summary>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String, ByVal dteDateFrom As DateTime, ByVal dteDateTo As DateTime) As DataSet
        Sub Save(ByVal sInNonPayment As [Shared].Structures.structInNonPayment)
        ''' <summary>
        ''' The key arguments are ByRef, so an implementation may write values back into the
        ''' caller's variables. Pass variables, not literals or expressions, when the written-back
        ''' key matters, because those go through a temporary that the caller never sees.
        ''' </summary>
        Sub Update(ByVal sInNonPayment As [Shared].Structures.structInNonPayment, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)
        ''' <summary>
        ''' Same as the overload above but with the message type also ByRef, so the caller's message
        ''' type variable can be changed by the call too.
        ''' </summary>
        Sub Update(ByVal sInNonPayment As [Shared].Structures.structInNonPayment, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String)
        ''' <summary>
        ''' Delete is keyed by job number, CR number and user ID in the same order Load uses, so a
        ''' key read for Load can be passed straight through.
        ''' </summary>
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

    End Interface

    ''' <summary>
    ''' Permit variant of the non-payment contract. It returns structInNonPaymentPermit and adds two
    ''' wider LoadProxy searches over permit approval data on top of the basic one.
    ''' </summary>
    Public Interface IInNonPaymentPermit
        Inherits IBaseInterface

        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet
        ''' <summary>
        ''' In this overload the approval To date comes before the From date, whereas the overload
        ''' below takes From then To. With positional arguments, a call like LoadProxy(cr, user,
        ''' type, code, importer, fromDate, toDate) binds fromDate to dtePermitApprovalDateTo. Named
        ''' arguments keep the two apart. Parameters written without ByVal are still passed ByVal by
        ''' Visual Basic's default.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitApprovalCode As String, ByVal strImporterName As String, dtePermitApprovalDateTo As DateTime, dtePermitApprovalDateFrom As DateTime) As DataSet
        ''' <summary>
        ''' This fifteen-parameter search puts the CR number before the job number, the reverse of
        ''' Load. Eleven strings come in a row before the two dates, so a caller that shifts one
        ''' position still compiles but filters on the wrong field.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDeclarationType As String, ByVal strImporterName As String, ByVal strInCarrierAgent As String, ByVal strExporterName As String, ByVal strOutCarrierAgent As String, ByVal strInFlightNumber As String, ByVal strOutFlightNumber As String, ByVal strInVesselName As String, ByVal strOutVesselName As String, dtePermitApprovalDateFrom As DateTime, dtePermitApprovalDateTo As DateTime) As DataSet
        ''' <summary>
        ''' Load keeps the job, CR, user order shared by every message contract here. Only the
        ''' returned structure type distinguishes it from IInNonPayment.Load.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As [Shared].Structures.structInNonPaymentPermit
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As [Shared].Structures.structInNonPaymentPermit
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet
        ''' <summary>
        ''' This LoadRecords takes a date range but no message status, unlike IInNonPayment's
        ''' six-parameter form. Code written against one interface's date-range overload will not
        ''' compile against the other.
        ''' </summary>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As DateTime, ByVal dteDateTo As DateTime) As DataSet
        Sub Save(ByVal sInNonPaymentPermit As [Shared].Structures.structInNonPaymentPermit)
        ''' <summary>
        ''' The ByRef keys follow the same write-back rule as the other Update members, so the
        ''' caller's variables may hold different values after the call.
        ''' </summary>
        Sub Update(ByVal sInNonPaymentPermit As [Shared].Structures.structInNonPaymentPermit, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)
        Sub Update(ByVal sInNonPaymentPermit As [Shared].Structures.structInNonPaymentPermit, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String)
        ''' <summary>
        ''' Delete takes the same three keys as the three-key Load, so a record just loaded can be
        ''' removed with the same arguments.
        ''' </summary>
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

    End Interface

#End Region

#Region "Non-Payment Update"


    ''' <summary>
    ''' Update-message variant of the non-payment contract. It adds an update-indicator filter to
    ''' LoadRecords and a LoadAllRecords that filters only by key and date range.
    ''' </summary>
    Public Interface IInNonPaymentUpdate
        Inherits IBaseInterface

        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet
        ''' <summary>
        ''' Load here returns structInNonPaymentUpdate, with the same job, CR, user key order and
        ''' optional message type as the other message contracts.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As [Shared].Structures.structInNonPaymentUpdate
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As [Shared].Structures.structInNonPaymentUpdate
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet
        ''' <summary>
        ''' The update indicator comes before the message status, and both are Strings. Swapping
        ''' them compiles but filters each field by the other's value.
        ''' </summary>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strUpdateIndicator As String, ByVal strMessageStatus As String, ByVal dteDateFrom As DateTime, ByVal dteDateTo As DateTime) As DataSet
        ''' <summary>
        ''' LoadAllRecords has the same five-parameter shape as the date-range LoadRecords of the
        ''' permit contracts, but it takes no status and no indicator.
        ''' </summary>
        Function LoadAllRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As DateTime, ByVal dteDateTo As DateTime) As DataSet
        Sub Save(ByVal sInNonPaymentUpdate As [Shared].Structures.structInNonPaymentUpdate)
        ''' <summary>
        ''' The keys are ByRef, so an implementation may replace the caller's job number, CR number
        ''' and user ID during the update.
        ''' </summary>
        Sub Update(ByVal sInNonPaymentUpdate As [Shared].Structures.structInNonPaymentUpdate, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)
        Sub Update(ByVal sInNonPaymentUpdate As [Shared].Structures.structInNonPaymentUpdate, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String)
        ''' <summary>
        ''' Delete mirrors the three-key Load; the overload below adds the message type as a fourth
        ''' string.
        ''' </summary>
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

    End Interface

    ''' <summary>
    ''' Permit variant of the non-payment update contract. It has four LoadProxy searches, which
    ''' resolve by parameter count: 3, 7, 15 and 8.
    ''' </summary>
    Public Interface IInNonPaymentUpdatePermit
        Inherits IBaseInterface

        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet
        ''' <summary>
        ''' As in the other permit contracts, the To date precedes the From date in this
        ''' seven-parameter search, so named arguments are the reliable way to pass the range.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitApprovalCode As String, ByVal strImporterName As String, dtePermitApprovalDateTo As DateTime, dtePermitApprovalDateFrom As DateTime) As DataSet
        ''' <summary>
        ''' Here every parameter is marked ByVal explicitly. The order is still CR number before job
        ''' number, then eleven filter strings, then From before To.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDeclarationType As String, ByVal strImporterName As String, ByVal strInCarrierAgent As String, ByVal strExporterName As String, ByVal strOutCarrierAgent As String, ByVal strInFlightNumber As String, ByVal strOutFlightNumber As String, ByVal strInVesselName As String, ByVal strOutVesselName As String, ByVal dtePermitApprovalDateFrom As DateTime, ByVal dtePermitApprovalDateTo As DateTime) As DataSet
        ''' <summary>
        ''' This search filters by permit number and a referenced job number as well as the job
        ''' number itself. All three are Strings sitting near each other, so their positions must be
        ''' kept exactly.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitNumber As String, ByVal strJobNumberReference As String, ByVal dtePermitApprovalDateFrom As DateTime, ByVal dtePermitApprovalDateTo As DateTime) As DataSet
        ''' <summary>
        ''' The returned structInNonPaymentUpdatePermit is the only difference from the other permit
        ''' Load signatures.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As [Shared].Structures.structInNonPaymentUpdatePermit
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As [Shared].Structures.structInNonPaymentUpdatePermit
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet
        ''' <summary>
        ''' The date-range LoadRecords takes no status or update indicator here, unlike
        ''' IInNonPaymentUpdate's seven-parameter form.
        ''' </summary>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As DateTime, ByVal dteDateTo As DateTime) As DataSet
        Sub Save(ByVal sInNonPaymentUpdatePermit As [Shared].Structures.structInNonPaymentUpdatePermit)
        ''' <summary>
        ''' The ByRef keys can be rewritten by the implementation, as in every Update member in this
        ''' file.
        ''' </summary>
        Sub Update(ByVal sInNonPaymentUpdatePermit As [Shared].Structures.structInNonPaymentUpdatePermit, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)
        Sub Update(ByVal sInNonPaymentUpdatePermit As [Shared].Structures.structInNonPaymentUpdatePermit, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String)
        ''' <summary>
        ''' Delete uses the three keys of Load, and the overload below adds the message type.
        ''' </summary>
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

    End Interface

#End Region

#Region "Payment"

    ''' <summary>
    ''' Payment counterpart of IInNonPayment, with the same members and parameter orders but
    ''' structInPayment as the record type. Code moved between the two only needs the structure type
    ''' changed.
    ''' </summary>
    Public Interface IInPayment
        Inherits IBaseInterface

        ''' <summary>
        ''' This basic LoadProxy takes the same CR, user, message type trio as every other message
        ''' contract's three-parameter LoadProxy.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet
        ''' <summary>
        ''' The key order is job number, CR number, user ID. The overload below adds the message
        ''' type.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As [Shared].Structures.structInPayment
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As [Shared].Structures.structInPayment
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet
        ''' <summary>
        ''' This six-parameter form takes a status followed by a From and To date, matching
        ''' IInNonPayment rather than the permit contracts.
        ''' </summary>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String, ByVal dteDateFrom As DateTime, ByVal dteDateTo As DateTime) As DataSet
        Sub Save(ByVal sInPayment As [Shared].Structures.structInPayment)
        ''' <summary>
        ''' The ByRef keys let an implementation hand changed key values back to the caller.
        ''' </summary>
        Sub Update(ByVal sInPayment As [Shared].Structures.structInPayment, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)
        Sub Update(ByVal sInPayment As [Shared].Structures.structInPayment, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String)
        ''' <summary>
        ''' Delete is keyed the same way as Load.
        ''' </summary>
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

    End Interface

    ''' <summary>
    ''' Permit variant of the payment contract. Besides the three LoadProxy searches shared with the
    ''' other permit contracts, it has LoadPermitRecords for filtering by permit condition code.
    ''' </summary>
    Public Interface IInPaymentPermit
        Inherits IBaseInterface

        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet
        ''' <summary>
        ''' The To date comes before the From date in this overload, the reverse of the
        ''' fifteen-parameter search two lines below.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitApprovalCode As String, ByVal strImporterName As String, dtePermitApprovalDateTo As DateTime, dtePermitApprovalDateFrom As DateTime) As DataSet
        ''' <summary>
        ''' This search puts the CR number ahead of the job number, then eleven filter strings, then
        ''' the From and To dates.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDeclarationType As String, ByVal strImporterName As String, ByVal strInCarrierAgent As String, ByVal strExporterName As String, ByVal strOutCarrierAgent As String, ByVal strInFlightNumber As String, ByVal strOutFlightNumber As String, ByVal strInVesselName As String, ByVal strOutVesselName As String, dtePermitApprovalDateFrom As DateTime, dtePermitApprovalDateTo As DateTime) As DataSet
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As [Shared].Structures.structInPaymentPermit
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As [Shared].Structures.structInPaymentPermit
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet
        ''' <summary>
        ''' The date-range LoadRecords has no status parameter, matching the other permit contracts
        ''' rather than IInPayment.
        ''' </summary>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As DateTime, ByVal dteDateTo As DateTime) As DataSet
        ''' <summary>
        ''' LoadPermitRecords adds a permit condition code between the message type and the date
        ''' range. It is the only member of its name in these contracts, so it cannot be mistaken
        ''' for a LoadRecords overload.
        ''' </summary>
        Function LoadPermitRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitConditionCode As String, ByVal dteDateFrom As DateTime, ByVal dteDateTo As DateTime) As DataSet
        Sub Save(ByVal sInPaymentPermit As [Shared].Structures.structInPaymentPermit)
        ''' <summary>
        ''' As elsewhere, the ByRef keys may be overwritten by the implementation.
        ''' </summary>
        Sub Update(ByVal sInPaymentPermit As [Shared].Structures.structInPaymentPermit, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)
        Sub Update(ByVal sInPaymentPermit As [Shared].Structures.structInPaymentPermit, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String)
        ''' <summary>
        ''' Delete takes the Load key; the overload below adds the message type.
        ''' </summary>
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

    End Interface

#End Region

#Region "Payment Update"


    ''' <summary>
    ''' Update-message counterpart of IInPayment, shaped like IInNonPaymentUpdate, with an
    ''' update-indicator filter and a LoadAllRecords date-range query.
    ''' </summary>
    Public Interface IInPaymentUpdate
        Inherits IBaseInterface

        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet
        ''' <summary>
        ''' Load returns structInPaymentUpdate and uses the shared job, CR, user key order.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As [Shared].Structures.structInPaymentUpdate
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As [Shared].Structures.structInPaymentUpdate
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet
        ''' <summary>
        ''' The update indicator comes before the message status, then the From and To dates, for
        ''' seven parameters in total.
        ''' </summary>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strUpdateIndicator As String, ByVal strMessageStatus As String, ByVal dteDateFrom As DateTime, ByVal dteDateTo As DateTime) As DataSet
        ''' <summary>
        ''' LoadAllRecords filters only by CR number, user, message type and date range, without
        ''' status or indicator.
        ''' </summary>
        Function LoadAllRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal dteDateFrom As DateTime, ByVal dteDateTo As DateTime) As DataSet
        Sub Save(ByVal sInPaymentUpdate As [Shared].Structures.structInPaymentUpdate)
        ''' <summary>
        ''' The ByRef keys can carry changed values back to the caller.
        ''' </summary>
        Sub Update(ByVal sInPaymentUpdate As [Shared].Structures.structInPaymentUpdate, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)
        Sub Update(ByVal sInPaymentUpdate As [Shared].Structures.structInPaymentUpdate, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String)
        ''' <summary>
        ''' Delete uses the three Load keys; the next overload adds the message type.
        ''' </summary>
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

    End Interface

    ''' <summary>
    ''' Permit variant of the payment update contract, with five LoadProxy searches of 3, 7, 15, 13
    ''' and 8 parameters. Because no two have the same count, the number of arguments alone picks
    ''' the overload.
    ''' </summary>
    Public Interface IInPaymentUpdatePermit
        Inherits IBaseInterface

        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet
        ''' <summary>
        ''' The To date precedes the From date in this seven-parameter form.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitApprovalCode As String, ByVal strImporterName As String, dtePermitApprovalDateTo As DateTime, dtePermitApprovalDateFrom As DateTime) As DataSet
        ''' <summary>
        ''' Fifteen parameters: CR number, job number, user ID, message type, nine filter strings,
        ''' then From and To dates.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strDeclarationType As String, ByVal strImporterName As String, ByVal strInCarrierAgent As String, ByVal strExporterName As String, ByVal strOutCarrierAgent As String, ByVal strInFlightNumber As String, ByVal strOutFlightNumber As String, ByVal strInVesselName As String, ByVal strOutVesselName As String, dtePermitApprovalDateFrom As DateTime, dtePermitApprovalDateTo As DateTime) As DataSet
        ''' <summary>
        ''' This thirteen-parameter search takes no message type; the permit number sits where the
        ''' others put it. The parameter strImporterName has no ByVal keyword but is still passed by
        ''' value.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strPermitNumber As String, strImporterName As String, ByVal strExporterName As String, ByVal strSupplierManufacturerName As String, ByVal strInFlightNumber As String, ByVal strOutFlightNumber As String, ByVal strInVesselName As String, ByVal strOutVesselName As String, ByVal dtePermitApprovalDateFrom As DateTime, ByVal dtePermitApprovalDateTo As DateTime) As DataSet
        ''' <summary>
        ''' This eight-parameter search filters by permit number and referenced job number with a
        ''' From and To range, the same shape as IInNonPaymentUpdatePermit's.
        ''' </summary>
        Overloads Function LoadProxy(ByVal strCRNumber As String, ByVal strJobNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strPermitNumber As String, ByVal strJobNumberReference As String, ByVal dtePermitApprovalDateFrom As DateTime, ByVal dtePermitApprovalDateTo As DateTime) As DataSet
        ''' <summary>
        ''' Load returns structInPaymentUpdatePermit under the shared key order.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As [Shared].Structures.structInPaymentUpdatePermit
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As [Shared].Structures.structInPaymentUpdatePermit
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String) As DataSet
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strMessageStatus As String) As DataSet
        ''' <summary>
        ''' This date-range LoadRecords takes an update indicator but no message status, unlike
        ''' IInPaymentUpdate's seven-parameter form.
        ''' </summary>
        Function LoadRecords(ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String, ByVal strUpdateIndicator As String, ByVal dteDateFrom As DateTime, ByVal dteDateTo As DateTime) As DataSet
        Sub Save(ByVal sInPaymentUpdatePermit As [Shared].Structures.structInPaymentUpdatePermit)
        ''' <summary>
        ''' The ByRef keys may be changed by the implementation.
        ''' </summary>
        Sub Update(ByVal sInPaymentUpdatePermit As [Shared].Structures.structInPaymentUpdatePermit, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String)
        Sub Update(ByVal sInPaymentUpdatePermit As [Shared].Structures.structInPaymentUpdatePermit, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String)
        ''' <summary>
        ''' Delete mirrors the three-key Load; the overload below adds the message type.
        ''' </summary>
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal strMessageType As String)

    End Interface

#End Region


#Region "Invoice"

    ''' <summary>
    ''' Marking the interface not CLS-compliant stops the compiler from warning about the provider
    ''' transaction types in its signatures. Callers in other .NET languages may therefore be unable
    ''' to use every overload.
    ''' </summary>
    <CLSCompliant(False)>
    Public Interface IInvoice
        Inherits IBaseInterface

        ''' <summary>
        ''' Invoice rows are read as a set by job number, CR number and user ID. Each of the three
        ''' overloads that follow adds a provider-specific transaction as the first argument, so the
        ''' call runs inside a unit of work the caller already opened.
        ''' </summary>
        Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
        ''' <summary>
        ''' The transaction type alone picks the overload. A call such as LoadRecords(Nothing, job,
        ''' cr, user) is ambiguous among the three transaction forms and fails to compile; the
        ''' caller must pass a typed variable or a cast.
        ''' </summary>
        Function LoadRecords(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
        ''' <summary>
        ''' SqlClient resolves to System.Data.SqlClient through the System.Data import.
        ''' </summary>
        Function LoadRecords(ByVal t As SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
        ''' <summary>
        ''' SQLite resolves through the System.Data import as well, so the type named here is
        ''' System.Data.SQLite.SQLiteTransaction.
        ''' </summary>
        Function LoadRecords(ByVal t As SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
        ''' <summary>
        ''' Load adds an integer sequence number to the three keys LoadRecords takes, so one invoice
        ''' is addressed by all four.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As [Shared].Structures.structInvoice
        ''' <summary>
        ''' Same lookup as above, run inside the caller's MySQL transaction.
        ''' </summary>
        Function Load(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As [Shared].Structures.structInvoice
        Function Load(ByVal t As SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As [Shared].Structures.structInvoice
        Function Load(ByVal t As SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As [Shared].Structures.structInvoice
        ''' <summary>
        ''' Save takes only the invoice structure, so whatever identifies the row must travel inside
        ''' it.
        ''' </summary>
        Sub Save(ByVal sInvoice As [Shared].Structures.structInvoice)
        Sub Save(ByVal t As MySqlTransaction, ByVal sInvoice As [Shared].Structures.structInvoice)
        ''' <summary>
        ''' SQLClient.SQLTransaction names the same type as SqlClient.SqlTransaction, because Visual
        ''' Basic identifiers are case-insensitive.
        ''' </summary>
        Sub Save(ByVal t As SQLClient.SQLTransaction, ByVal sInvoice As [Shared].Structures.structInvoice)
        Sub Save(ByVal t As SQLite.SQLiteTransaction, ByVal sInvoice As [Shared].Structures.structInvoice)
        ''' <summary>
        ''' SaveRecords writes a whole DataSet. It reports through a Boolean and a ByRef error
        ''' message, so a caller that ignores the return value can miss a failure that raised no
        ''' exception. The keys are ByRef too.
        ''' </summary>
        Function SaveRecords(ByVal dsInvoice As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        ''' <summary>
        ''' The same MySQL-transaction form; the MySQLTransaction spelling is the same type as
        ''' MySqlTransaction.
        ''' </summary>
        Function SaveRecords(ByVal t As MySQLTransaction, ByVal dsInvoice As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        Function SaveRecords(ByVal t As SQLClient.SQLTransaction, ByVal dsInvoice As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        Function SaveRecords(ByVal t As SQLite.SQLiteTransaction, ByVal dsInvoice As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        ''' <summary>
        ''' Update takes the sequence number ByRef along with the three string keys, so all four key
        ''' values in the caller's variables may change.
        ''' </summary>
        Sub Update(ByVal sInvoice As [Shared].Structures.structInvoice, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer)
        Sub Update(ByVal t As MySqlTransaction, ByVal sInvoice As [Shared].Structures.structInvoice, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer)
        Sub Update(ByVal t As SQLClient.SQLTransaction, ByVal sInvoice As [Shared].Structures.structInvoice, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer)
        Sub Update(ByVal t As SQLite.SQLiteTransaction, ByVal sInvoice As [Shared].Structures.structInvoice, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer)
        ''' <summary>
        ''' UpdateRecords follows the SaveRecords pattern: a Boolean result, a ByRef error message
        ''' and ByRef keys, with the rows supplied as a DataSet.
        ''' </summary>
        Function UpdateRecords(ByVal dsInvoice As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        Function UpdateRecords(ByVal t As MySQLTransaction, ByVal dsInvoice As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        Function UpdateRecords(ByVal t As SQLClient.SQLTransaction, ByVal dsInvoice As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        Function UpdateRecords(ByVal t As SQLite.SQLiteTransaction, ByVal dsInvoice As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        ''' <summary>
        ''' DeleteRecords takes only the three keys LoadRecords uses, while Delete below adds the
        ''' sequence number for a single row.
        ''' </summary>
        Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Sub DeleteRecords(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Sub DeleteRecords(ByVal t As SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Sub DeleteRecords(ByVal t As SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ''' <summary>
        ''' Delete addresses one invoice by job number, CR number, user ID and sequence number,
        ''' matching Load.
        ''' </summary>
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
        ''' <summary>
        ''' Like every transaction overload here, this one puts the transaction first, ahead of the
        ''' keys.
        ''' </summary>
        Sub Delete(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
        Sub Delete(ByVal t As SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
        Sub Delete(ByVal t As SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
    End Interface

#End Region

#Region "Item"

    ''' <summary>
    ''' Item contract, identical in shape to IInvoice but with structItem records and dsItem
    ''' DataSets, and also marked not CLS-compliant.
    ''' </summary>
    <CLSCompliant(False)>
    Public Interface IItem
        Inherits IBaseInterface

        ''' <summary>
        ''' Item rows are read as a set by the same three keys that invoice rows use.
        ''' </summary>
        Function LoadRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
        ''' <summary>
        ''' Passing the same transaction to the invoice and item overloads lets a caller include
        ''' both kinds of rows in one unit of work.
        ''' </summary>
        Function LoadRecords(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
        Function LoadRecords(ByVal t As SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
        ''' <summary>
        ''' As with IInvoice, passing Nothing as the transaction is ambiguous among the three
        ''' transaction overloads.
        ''' </summary>
        Function LoadRecords(ByVal t As SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String) As DataSet
        ''' <summary>
        ''' The sequence number picks one item within the set LoadRecords returns for the same three
        ''' keys.
        ''' </summary>
        Function Load(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As [Shared].Structures.structItem
        Function Load(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As [Shared].Structures.structItem
        Function Load(ByVal t As SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As [Shared].Structures.structItem
        Function Load(ByVal t As SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer) As [Shared].Structures.structItem
        ''' <summary>
        ''' Save takes only the item structure, so its key must be carried inside it.
        ''' </summary>
        Sub Save(ByVal sItem As [Shared].Structures.structItem)
        Sub Save(ByVal t As MySqlTransaction, ByVal sItem As [Shared].Structures.structItem)
        Sub Save(ByVal t As SqlClient.SqlTransaction, ByVal sItem As [Shared].Structures.structItem)
        Sub Save(ByVal t As SQLite.SQLiteTransaction, ByVal sItem As [Shared].Structures.structItem)
        ''' <summary>
        ''' SaveRecords returns a Boolean and fills a ByRef error message, so the result should be
        ''' checked rather than discarded.
        ''' </summary>
        Function SaveRecords(ByVal dsItem As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        Function SaveRecords(ByVal t As MySqlTransaction, ByVal dsItem As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        ''' <summary>
        ''' SQLClient.SQLTransaction is the same type as SqlClient.SqlTransaction, since Visual
        ''' Basic ignores case in names.
        ''' </summary>
        Function SaveRecords(ByVal t As SQLClient.SQLTransaction, ByVal dsItem As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        Function SaveRecords(ByVal t As SQLite.SQLiteTransaction, ByVal dsItem As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        ''' <summary>
        ''' The sequence number is ByRef here, as in IInvoice.Update, so the caller's variable may
        ''' change.
        ''' </summary>
        Sub Update(ByVal sItem As [Shared].Structures.structItem, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer)
        Sub Update(ByVal t As MySqlTransaction, ByVal sItem As [Shared].Structures.structItem, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer)
        Sub Update(ByVal t As SQLClient.SQLTransaction, ByVal sItem As [Shared].Structures.structItem, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer)
        Sub Update(ByVal t As SQLite.SQLiteTransaction, ByVal sItem As [Shared].Structures.structItem, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef intSequenceNumber As Integer)
        ''' <summary>
        ''' UpdateRecords reports its outcome through the Boolean result and the ByRef error
        ''' message.
        ''' </summary>
        Function UpdateRecords(ByVal dsItem As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        Function UpdateRecords(ByVal t As MySqlTransaction, ByVal dsItem As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        Function UpdateRecords(ByVal t As SqlClient.SqlTransaction, ByVal dsItem As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        Function UpdateRecords(ByVal t As SQLite.SQLiteTransaction, ByVal dsItem As DataSet, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strErrorMessage As String) As Boolean
        ''' <summary>
        ''' DeleteRecords uses the three-key set address, while Delete adds the sequence number to
        ''' address one item.
        ''' </summary>
        Sub DeleteRecords(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Sub DeleteRecords(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Sub DeleteRecords(ByVal t As SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        Sub DeleteRecords(ByVal t As SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String)
        ''' <summary>
        ''' Delete addresses one item by the same four keys as Load.
        ''' </summary>
        Sub Delete(ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
        Sub Delete(ByVal t As MySqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
        Sub Delete(ByVal t As SqlClient.SqlTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
        ''' <summary>
        ''' The SQLite form keeps the transaction-first argument order used by every overload in
        ''' this contract.
        ''' </summary>
        Sub Delete(ByVal t As SQLite.SQLiteTransaction, ByVal strJobNumber As String, ByVal strCRNumber As String, ByVal strUserID As String, ByVal intSequenceNumber As Integer)
    End Interface

#End Region

End Class
