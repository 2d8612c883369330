Option Strict Off
Option Explicit On

Imports MySql.Data.MySqlClient
Imports QuareVel.Shared.Interfaces
Imports System.Data.SqlClient
Imports CalnoRix.Utilities
Imports System.Windows.Forms
Imports System.Data.SQLite
Imports QuareVel.Shared.Structures
Imports TradEConnectDC

Partial Public Class InPaymentDC
    Inherits MarshalByRefObject
    Implements IInPayment


    ''' <summary>
    ''' Saves the whole in-payment declaration for one job. It first removes all existing rows for
    ''' strJobNumber, strCRNumber and strUserID, then writes the new ones, all inside one
    ''' transaction on the configured database. On error it rolls back and re-throws.
    ''' </summary>
    Public Sub Update(ByVal sInPayment As structInPayment, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String) Implements IInPayment.Update

        Dim strDBMode As String
        ' The value is compared exactly against "MySQL", "SQLEXPRESS" and "SQLite". Any other
        ' spelling falls through to Case Else.
        strDBMode = CalnoRixRegReader.getDatabaseType

        ' The input is copied into the instance members first, because every branch reads and
        ' iterates these members rather than sInPayment.
        Me.TradeNetMessage = sInPayment.TradeNetMessage
        Me.Header = sInPayment.Header
        Me.HeaderRemarks = sInPayment.HeaderRemarks
        Me.HeaderCustomsProcedureCode = sInPayment.HeaderCustomsProcedureCode
        Me.Cargo = sInPayment.Cargo
        Me.CargoTransportEquipments = sInPayment.CargoTransportEquipments
        Me.Transports = sInPayment.Transports
        Me.Parties = sInPayment.Parties
        Me.Licences = sInPayment.Licences
        Me.SupportingDocumentReferences = sInPayment.SupportingDocumentReferences
        Me.Invoices = sInPayment.Invoices
        Me.Items = sInPayment.Items
        Me.Summary = sInPayment.Summary


        Select Case strDBMode
            Case "MySQL"
                ' The connection string is read for the same database type that selected this
                ' branch.
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBMode, "")
                Dim cn As New MySqlConnection(strConn)
                Dim MyTrans As MySqlTransaction = Nothing
                Dim cmdToExecute As MySqlCommand = New MySqlCommand
                Dim intIndex As Integer
                Dim TradeNetMessage As ITradeNetMessage
                Dim Header As IHeader
                Dim CargoTransportEquipment As ICargoTransportEquipment
                Dim Cargo As ICargo
                Dim SupportingDocRef As ISupportingDocRef
                Dim Licence As ILicence
                Dim Invoice As IInvoice
                Dim Party As IParty
                Dim Item As IItem
                Dim HeaderRemarks As IHeaderRemarks
                Dim Transport As ITransport
                Dim Summary As ISummary
                Try

                    cn.Open()
                    ' Every delete and save below runs on MyTrans. Clearing the job's old rows and
                    ' writing the new ones therefore commits together or rolls back together.
                    MyTrans = cn.BeginTransaction
                    TradeNetMessage = New TradeNetMessageDC
                    ' This branch passes strMessageType to the TradeNetMessage and Header deletes.
                    ' The SQL Server and SQLite branches delete by job number, CR number and user
                    ' ID only.
                    TradeNetMessage.Delete(MyTrans, strJobNumber, strCRNumber, strUserID, strMessageType)
                    TradeNetMessage = Nothing

                    ' This branch deletes and saves no procedure-code rows, so
                    ' HeaderCustomsProcedureCode is not written when the database type is MySQL.
                    Header = New HeaderDC
                    Header.Delete(MyTrans, strJobNumber, strCRNumber, strUserID, strMessageType)
                    Header = Nothing

                    HeaderRemarks = New HeaderRemarksDC
                    HeaderRemarks.DeleteRecords(MyTrans, strJobNumber, strCRNumber, strUserID)
                    HeaderRemarks = Nothing

                    Cargo = New CargoDC
                    Cargo.Delete(MyTrans, strJobNumber, strCRNumber, strUserID)
                    Cargo = Nothing

                    CargoTransportEquipment = New CargoTransportEquipmentDC
                    CargoTransportEquipment.DeleteRecords(MyTrans, strJobNumber, strCRNumber, strUserID)
                    CargoTransportEquipment = Nothing

                    Transport = New TransportDC
                    Transport.DeleteRecords(MyTrans, strJobNumber, strCRNumber, strUserID)
                    Transport = Nothing

                    Party = New PartyDC
                    Party.DeleteRecords(MyTrans, strJobNumber, strCRNumber, strUserID)
                    Party = Nothing

                    Licence = New LicenceDC
                    Licence.DeleteRecords(MyTrans, strJobNumber, strCRNumber, strUserID)
                    Licence = Nothing

                    SupportingDocRef = New SupportingDocRefDC
                    SupportingDocRef.DeleteRecords(MyTrans, strJobNumber, strCRNumber, strUserID)
                    SupportingDocRef = Nothing

                    Invoice = New InvoiceDC
                    Invoice.DeleteRecords(MyTrans, strJobNumber, strCRNumber, strUserID)
                    Invoice = Nothing

                    Item = New ItemDC
                    Item.DeleteRecords(MyTrans, strJobNumber, strCRNumber, strUserID)
                    Item = Nothing
                    ' Summary rows are deleted last, after the items.
                    Summary = New SummaryDC
                    Summary.Delete(MyTrans, strJobNumber, strCRNumber, strUserID)
                    Summary = Nothing

                    TradeNetMessage = New TradeNetMessageDC
                    TradeNetMessage.Save(MyTrans, Me.TradeNetMessage)
                    TradeNetMessage = Nothing

                    Header = New HeaderDC
                    Header.Save(MyTrans, Me.Header)
                    Header = Nothing

                    ' The array must not be Nothing. Reading .Length on Nothing throws, and the
                    ' general Catch then rolls back the deletes already made.
                    For intIndex = 0 To Me.HeaderRemarks.Length - 1
                        HeaderRemarks = New HeaderRemarksDC
                        HeaderRemarks.Save(MyTrans, Me.HeaderRemarks(intIndex))
                        HeaderRemarks = Nothing
                    Next

                    Cargo = New CargoDC
                    Cargo.Save(MyTrans, Me.Cargo)
                    Cargo = Nothing


                    For intIndex = 0 To Me.CargoTransportEquipments.Length - 1
                        CargoTransportEquipment = New CargoTransportEquipmentDC
                        CargoTransportEquipment.Save(MyTrans, Me.CargoTransportEquipments(intIndex))
                        CargoTransportEquipment = Nothing
                    Next

                    For intIndex = 0 To Me.Transports.Length - 1
                        Transport = New TransportDC
                        Transport.Save(MyTrans, Me.Transports(intIndex))
                        Transport = Nothing
                    Next

                    For intIndex = 0 To Me.Parties.Length - 1
                        Party = New PartyDC
                        Party.Save(MyTrans, Me.Parties(intIndex))
                        Party = Nothing
                    Next

                    For intIndex = 0 To Me.Licences.Length - 1
                        Licence = New LicenceDC
                        Licence.Save(MyTrans, Me.Licences(intIndex))
                        Licence = Nothing
                    Next

                    For intIndex = 0 To Me.SupportingDocumentReferences.Length - 1
                        SupportingDocRef = New SupportingDocRefDC
                        SupportingDocRef.Save(MyTrans, Me.SupportingDocumentReferences(intIndex))
                        SupportingDocRef = Nothing
                    Next

                    For intIndex = 0 To Me.Invoices.Length - 1
                        Invoice = New InvoiceDC
                        Invoice.Save(MyTrans, Me.Invoices(intIndex))
                        Invoice = Nothing
                    Next

                    For intIndex = 0 To Me.Items.Length - 1
                        Item = New ItemDC
                        Item.Save(MyTrans, Me.Items(intIndex))
                        Item = Nothing
                    Next
                    ' The summary is saved after all items, matching the order of the deletes.
                    Summary = New SummaryDC
                    Summary.Save(MyTrans, Me.Summary)
                    Summary = Nothing

                    ' The commit is the only point where the deletes and saves become permanent.
                    ' Any exception before this line leaves the job's previous data in place.
                    MyTrans.Commit()
                    MyTrans = Nothing
                    cmdToExecute = Nothing
                    cn.Close()

                Catch ex As MySqlException
                    ' The event-log entry is written only for users in the Administrator role.
                    ' ErrorDatabase.LogException runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)

                    ' Logging is done before the rollback, so the exception details are recorded
                    ' even if closing the connection fails.
                    If MyTrans IsNot Nothing Then MyTrans.Rollback()
                    MyTrans = Nothing
                    cn.Close()

                    ' The exception is re-thrown after the rollback, so the caller still sees the
                    ' failure.
                    Throw ex
                Catch ex As Exception
                    If MyTrans IsNot Nothing Then MyTrans.Rollback()
                    MyTrans = Nothing
                    cn.Close()
                    Throw ex
                Finally
                    cn.Close()
                End Try

            Case "SQLEXPRESS"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBMode, "")
                Dim cn As New SqlClient.SqlConnection(strConn)
                Dim MyTrans As SqlClient.SqlTransaction = Nothing
                Dim cmdToExecute As SqlCommand = New SqlCommand
                Dim intIndex As Integer
                Dim TradeNetMessage As ITradeNetMessage
                Dim Header As IHeader
                Dim CargoTransportEquipment As ICargoTransportEquipment
                Dim Cargo As ICargo
                Dim SupportingDocRef As ISupportingDocRef
                Dim Licence As ILicence
                Dim Invoice As IInvoice
                Dim Party As IParty
                Dim Item As IItem
                Dim HeaderRemarks As IHeaderRemarks
                Dim HeaderProcedureCode As IHeaderCustomsProcedureCode
                Dim Transport As ITransport
                Dim Summary As ISummary
                Try

                    cn.Open()
                    MyTrans = cn.BeginTransaction
                    TradeNetMessage = New TradeNetMessageDC
                    TradeNetMessage.Delete(MyTrans, strJobNumber, strCRNumber, strUserID)
                    TradeNetMessage = Nothing

                    ' The SQL Server and SQLite branches clear procedure-code rows as well as
                    ' remarks before any save.
                    Header = New HeaderDC
                    Header.Delete(MyTrans, strJobNumber, strCRNumber, strUserID)
                    Header = Nothing

                    HeaderRemarks = New HeaderRemarksDC
                    HeaderRemarks.DeleteRecords(MyTrans, strJobNumber, strCRNumber, strUserID)
                    HeaderRemarks = Nothing

                    HeaderProcedureCode = New HeaderCustomsProcedureCodeDC
                    HeaderProcedureCode.DeleteRecords(MyTrans, strJobNumber, strCRNumber, strUserID)
                    HeaderProcedureCode = Nothing

                    Cargo = New CargoDC
                    Cargo.Delete(MyTrans, strJobNumber, strCRNumber, strUserID)
                    Cargo = Nothing

                    CargoTransportEquipment = New CargoTransportEquipmentDC
                    CargoTransportEquipment.DeleteRecords(MyTrans, strJobNumber, strCRNumber, strUserID)
                    CargoTransportEquipment = Nothing

                    Transport = New TransportDC
                    Transport.DeleteRecords(MyTrans, strJobNumber, strCRNumber, strUserID)
                    Transport = Nothing

                    Party = New PartyDC
                    Party.DeleteRecords(MyTrans, strJobNumber, strCRNumber, strUserID)
                    Party = Nothing

                    Licence = New LicenceDC
                    Licence.DeleteRecords(MyTrans, strJobNumber, strCRNumber, strUserID)
                    Licence = Nothing

                    SupportingDocRef = New SupportingDocRefDC
                    SupportingDocRef.DeleteRecords(MyTrans, strJobNumber, strCRNumber, strUserID)
                    SupportingDocRef = Nothing

                    Invoice = New InvoiceDC
                    Invoice.DeleteRecords(MyTrans, strJobNumber, strCRNumber, strUserID)
                    Invoice = Nothing

                    Item = New ItemDC
                    Item.DeleteRecords(MyTrans, strJobNumber, strCRNumber, strUserID)
                    Item = Nothing
                    Summary = New SummaryDC
                    Summary.Delete(MyTrans, strJobNumber, strCRNumber, strUserID)
                    Summary = Nothing

                    TradeNetMessage = New TradeNetMessageDC
                    TradeNetMessage.Save(MyTrans, Me.TradeNetMessage)
                    TradeNetMessage = Nothing

                    Header = New HeaderDC
                    Header.Save(MyTrans, Me.Header)
                    Header = Nothing

                    For intIndex = 0 To Me.HeaderRemarks.Length - 1
                        HeaderRemarks = New HeaderRemarksDC
                        ' A remark is saved only when JobNumber, CRNumber and UserID are all
                        ' non-empty. If any one of them is Nothing or empty, the row is silently
                        ' skipped and nothing is reported to the caller.
                        If Me.HeaderRemarks(intIndex).JobNumber Is Nothing _
                            Or Me.HeaderRemarks(intIndex).CRNumber Is Nothing _
                            Or Me.HeaderRemarks(intIndex).UserID Is Nothing Then
                            Continue For
                        Else
                            ' This test runs only after the Nothing check above has passed. That
                            ' order matters because comparing a Nothing string to "" would also be
                            ' true and hide the difference between the two cases.
                            If Me.HeaderRemarks(intIndex).JobNumber = "" _
                                Or Me.HeaderRemarks(intIndex).CRNumber = "" _
                                Or Me.HeaderRemarks(intIndex).UserID = "" Then
                                Continue For
                            Else
                                If Me.HeaderRemarks(intIndex).SequenceNumber = 0 Then
                                    ' A zero SequenceNumber is replaced by the element's position
                                    ' plus one, so the remark at index 2 gets 3. Skipped elements
                                    ' still use up their index, so if index 1 is skipped the saved
                                    ' rows are numbered 1 and 3. A non-zero number is kept as
                                    ' given, even if it repeats another row's number.
                                    Me.HeaderRemarks(intIndex).SequenceNumber = intIndex + 1
                                End If
                                HeaderRemarks.Save(MyTrans, Me.HeaderRemarks(intIndex))
                                HeaderRemarks = Nothing
                            End If
                        End If
                    Next

                    ' Procedure codes follow the same rules as remarks: a row missing any key is
                    ' skipped, and a zero sequence number becomes its index plus one.
                    For intIndex = 0 To Me.HeaderCustomsProcedureCode.Length - 1
                        HeaderProcedureCode = New HeaderCustomsProcedureCodeDC
                        If Me.HeaderCustomsProcedureCode(intIndex).JobNumber Is Nothing _
                            Or Me.HeaderCustomsProcedureCode(intIndex).CRNumber Is Nothing _
                            Or Me.HeaderCustomsProcedureCode(intIndex).UserID Is Nothing Then
                            Continue For
                        Else
                            If Me.HeaderCustomsProcedureCode(intIndex).JobNumber = "" _
                                Or Me.HeaderCustomsProcedureCode(intIndex).CRNumber = "" _
                                Or Me.HeaderCustomsProcedureCode(intIndex).UserID = "" Then
                                Continue For
                            Else
                                If Me.HeaderCustomsProcedureCode(intIndex).SequenceNumber = 0 Then
                                    Me.HeaderCustomsProcedureCode(intIndex).SequenceNumber = intIndex + 1
                                End If
                                HeaderProcedureCode.Save(MyTrans, Me.HeaderCustomsProcedureCode(intIndex))
                                HeaderProcedureCode = Nothing
                            End If
                        End If
                    Next

                    Cargo = New CargoDC
                    Cargo.Save(MyTrans, Me.Cargo)
                    Cargo = Nothing


                    For intIndex = 0 To Me.CargoTransportEquipments.Length - 1
                        CargoTransportEquipment = New CargoTransportEquipmentDC
                        CargoTransportEquipment.Save(MyTrans, Me.CargoTransportEquipments(intIndex))
                        CargoTransportEquipment = Nothing
                    Next

                    ' Equipment, transports and parties are saved with no key check and no
                    ' sequence defaulting. Every element is written as it comes.
                    For intIndex = 0 To Me.Transports.Length - 1
                        Transport = New TransportDC
                        Transport.Save(MyTrans, Me.Transports(intIndex))
                        Transport = Nothing
                    Next

                    For intIndex = 0 To Me.Parties.Length - 1
                        Party = New PartyDC
                        Party.Save(MyTrans, Me.Parties(intIndex))
                        Party = Nothing
                    Next

                    ' Licences, supporting document references and invoices use the same
                    ' any-key-missing skip and the same index-plus-one default as the remarks
                    ' loop.
                    For intIndex = 0 To Me.Licences.Length - 1
                        Licence = New LicenceDC
                        If Me.Licences(intIndex).JobNumber Is Nothing _
                            Or Me.Licences(intIndex).CRNumber Is Nothing _
                            Or Me.Licences(intIndex).UserID Is Nothing Then
                            Continue For
                        Else
                            If Me.Licences(intIndex).JobNumber = "" _
                                Or Me.Licences(intIndex).CRNumber = "" _
                                Or Me.Licences(intIndex).UserID = "" Then
                                Continue For
                            Else
                                If Me.Licences(intIndex).SequenceNumber = 0 Then
                                    Me.Licences(intIndex).SequenceNumber = intIndex + 1
                                End If
                                Licence.Save(MyTrans, Me.Licences(intIndex))
                                Licence = Nothing
                            End If
                        End If
                    Next

                    For intIndex = 0 To Me.SupportingDocumentReferences.Length - 1
                        SupportingDocRef = New SupportingDocRefDC
                        If Me.SupportingDocumentReferences(intIndex).JobNumber Is Nothing _
                           Or Me.SupportingDocumentReferences(intIndex).CRNumber Is Nothing _
                           Or Me.SupportingDocumentReferences(intIndex).UserID Is Nothing Then
                            Continue For
                        Else
                            If Me.SupportingDocumentReferences(intIndex).JobNumber = "" _
                                Or Me.SupportingDocumentReferences(intIndex).CRNumber = "" _
                                Or Me.SupportingDocumentReferences(intIndex).UserID = "" Then
                                Continue For
                            Else
                                If Me.SupportingDocumentReferences(intIndex).SequenceNumber = 0 Then
                                    Me.SupportingDocumentReferences(intIndex).SequenceNumber = intIndex + 1
                                End If
                                SupportingDocRef.Save(MyTrans, Me.SupportingDocumentReferences(intIndex))
                                SupportingDocRef = Nothing
                            End If
                        End If
                    Next

                    For intIndex = 0 To Me.Invoices.Length - 1
                        Invoice = New InvoiceDC
                        If Me.Invoices(intIndex).JobNumber Is Nothing _
                           Or Me.Invoices(intIndex).CRNumber Is Nothing _
                           Or Me.Invoices(intIndex).UserID Is Nothing Then
                            Continue For
                        Else
                            If Me.Invoices(intIndex).JobNumber = "" _
                            Or Me.Invoices(intIndex).CRNumber = "" _
                            Or Me.Invoices(intIndex).UserID = "" Then
                                Continue For
                            Else
                                If Me.Invoices(intIndex).SequenceNumber = 0 Then
                                    Me.Invoices(intIndex).SequenceNumber = intIndex + 1
                                End If
                                Invoice.Save(MyTrans, Me.Invoices(intIndex))
                                Invoice = Nothing
                            End If
                        End If
                    Next

                    ' Each item's SequenceNumber defaults to its index plus one, so the first item
                    ' with 0 is stored as 1.
                    For intIndex = 0 To Me.Items.Length - 1
                        Item = New ItemDC
                        ' Items use And, not Or: an item is skipped only when JobNumber, CRNumber
                        ' and UserID are all Nothing, or all empty. An item with just one or two
                        ' keys filled is still saved.
                        If Me.Items(intIndex).JobNumber Is Nothing _
                            And Me.Items(intIndex).CRNumber Is Nothing _
                            And Me.Items(intIndex).UserID Is Nothing Then
                            Continue For
                        Else
                            If Me.Items(intIndex).JobNumber = "" _
                                And Me.Items(intIndex).CRNumber = "" _
                                And Me.Items(intIndex).UserID = "" Then
                                Continue For
                            Else
                                If Me.Items(intIndex).SequenceNumber = 0 Then
                                    Me.Items(intIndex).SequenceNumber = intIndex + 1
                                End If
                                Item.Save(MyTrans, Me.Items(intIndex))
                                Item = Nothing
                            End If
                        End If
                    Next
                    Summary = New SummaryDC
                    Summary.Save(MyTrans, Me.Summary)
                    Summary = Nothing

                    ' This commit is the only point where the SQL Server deletes and saves are
                    ' kept.
                    MyTrans.Commit()
                    MyTrans = Nothing
                    cmdToExecute = Nothing
                    cn.Close()

                Catch ex As SqlClient.SqlException
                    Me.mstrErrorMessage = ""
                    ' The SQL Server error number is looked up for a user-facing message. A blank
                    ' result falls back to the general text below.
                    Me.mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString)

                    If Len(Me.mstrErrorMessage.Trim) = 0 Then
                        ' The message box appears before the rollback, and the exception is still
                        ' re-thrown afterwards. The caller can therefore show a second message for
                        ' the same failure.
                        MessageBox.Show("In Payment - Database SQL General Error.  Error has been logged.", "Update In Payment")
                    Else
                        MessageBox.Show("In Payment - " & Me.mstrErrorMessage, "Update In Payment")
                    End If

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If

                    ErrorDatabase.LogException(ex)

                    If MyTrans IsNot Nothing Then MyTrans.Rollback()
                    MyTrans = Nothing
                    cn.Close()
                    Throw ex
                Catch ex As Exception
                    ' Non-SQL errors roll back silently, with no message box and no logging.
                    If MyTrans IsNot Nothing Then MyTrans.Rollback()
                    MyTrans = Nothing
                    cn.Close()
                    Throw ex
                Finally
                    cn.Close()
                End Try

            Case "SQLite"
                Dim strConn As String = CalnoRixRegReader.getConnString(strDBMode, "")
                Dim cn As New SQLiteConnection(strConn)
                Dim MyTrans As SQLiteTransaction = Nothing
                Dim cmdToExecute As SQLiteCommand = New SQLiteCommand
                Dim intIndex As Integer
                Dim TradeNetMessage As ITradeNetMessage
                Dim Header As IHeader
                Dim CargoTransportEquipment As ICargoTransportEquipment
                Dim Cargo As ICargo
                Dim SupportingDocRef As ISupportingDocRef
                Dim Licence As ILicence
                Dim Invoice As IInvoice
                Dim Party As IParty
                Dim Item As IItem
                Dim HeaderRemarks As IHeaderRemarks
                Dim HeaderProcedureCode As IHeaderCustomsProcedureCode
                Dim Transport As ITransport
                Dim Summary As ISummary
                Try
                    ' SQLite follows the same delete-then-save order and the same skip rules as
                    ' the SQL Server branch.
                    cn.Open()
                    MyTrans = cn.BeginTransaction
                    TradeNetMessage = New TradeNetMessageDC
                    TradeNetMessage.Delete(MyTrans, strJobNumber, strCRNumber, strUserID)
                    TradeNetMessage = Nothing

                    Header = New HeaderDC
                    Header.Delete(MyTrans, strJobNumber, strCRNumber, strUserID)
                    Header = Nothing

                    HeaderRemarks = New HeaderRemarksDC
                    HeaderRemarks.DeleteRecords(MyTrans, strJobNumber, strCRNumber, strUserID)
                    HeaderRemarks = Nothing

                    HeaderProcedureCode = New HeaderCustomsProcedureCodeDC
                    HeaderProcedureCode.DeleteRecords(MyTrans, strJobNumber, strCRNumber, strUserID)
                    HeaderProcedureCode = Nothing

                    Cargo = New CargoDC
                    Cargo.Delete(MyTrans, strJobNumber, strCRNumber, strUserID)
                    Cargo = Nothing

                    CargoTransportEquipment = New CargoTransportEquipmentDC
                    CargoTransportEquipment.DeleteRecords(MyTrans, strJobNumber, strCRNumber, strUserID)
                    CargoTransportEquipment = Nothing

                    Transport = New TransportDC
                    Transport.DeleteRecords(MyTrans, strJobNumber, strCRNumber, strUserID)
                    Transport = Nothing

                    Party = New PartyDC
                    Party.DeleteRecords(MyTrans, strJobNumber, strCRNumber, strUserID)
                    Party = Nothing

                    Licence = New LicenceDC
                    Licence.DeleteRecords(MyTrans, strJobNumber, strCRNumber, strUserID)
                    Licence = Nothing

                    SupportingDocRef = New SupportingDocRefDC
                    SupportingDocRef.DeleteRecords(MyTrans, strJobNumber, strCRNumber, strUserID)
                    SupportingDocRef = Nothing

                    Invoice = New InvoiceDC
                    Invoice.DeleteRecords(MyTrans, strJobNumber, strCRNumber, strUserID)
                    Invoice = Nothing

                    Item = New ItemDC
                    Item.DeleteRecords(MyTrans, strJobNumber, strCRNumber, strUserID)
                    Item = Nothing
                    Summary = New SummaryDC
                    Summary.Delete(MyTrans, strJobNumber, strCRNumber, strUserID)
                    Summary = Nothing

                    TradeNetMessage = New TradeNetMessageDC
                    TradeNetMessage.Save(MyTrans, Me.TradeNetMessage)
                    TradeNetMessage = Nothing

                    Header = New HeaderDC
                    Header.Save(MyTrans, Me.Header)
                    Header = Nothing

                    For intIndex = 0 To Me.HeaderRemarks.Length - 1
                        HeaderRemarks = New HeaderRemarksDC
                        If Me.HeaderRemarks(intIndex).JobNumber Is Nothing _
                            Or Me.HeaderRemarks(intIndex).CRNumber Is Nothing _
                            Or Me.HeaderRemarks(intIndex).UserID Is Nothing Then
                            Continue For
                        Else
                            If Me.HeaderRemarks(intIndex).JobNumber = "" _
                                Or Me.HeaderRemarks(intIndex).CRNumber = "" _
                                Or Me.HeaderRemarks(intIndex).UserID = "" Then
                                Continue For
                            Else
                                If Me.HeaderRemarks(intIndex).SequenceNumber = 0 Then
                                    Me.HeaderRemarks(intIndex).SequenceNumber = intIndex + 1
                                End If
                                HeaderRemarks.Save(MyTrans, Me.HeaderRemarks(intIndex))
                                HeaderRemarks = Nothing
                            End If
                        End If
                    Next

                    For intIndex = 0 To Me.HeaderCustomsProcedureCode.Length - 1
                        HeaderProcedureCode = New HeaderCustomsProcedureCodeDC
                        If Me.HeaderCustomsProcedureCode(intIndex).JobNumber Is Nothing _
                            Or Me.HeaderCustomsProcedureCode(intIndex).CRNumber Is Nothing _
                            Or Me.HeaderCustomsProcedureCode(intIndex).UserID Is Nothing Then
                            Continue For
                        Else
                            If Me.HeaderCustomsProcedureCode(intIndex).JobNumber = "" _
                                Or Me.HeaderCustomsProcedureCode(intIndex).CRNumber = "" _
                                Or Me.HeaderCustomsProcedureCode(intIndex).UserID = "" Then
                                Continue For
                            Else
                                If Me.HeaderCustomsProcedureCode(intIndex).SequenceNumber = 0 Then
                                    Me.HeaderCustomsProcedureCode(intIndex).SequenceNumber = intIndex + 1
                                End If
                                HeaderProcedureCode.Save(MyTrans, Me.HeaderCustomsProcedureCode(intIndex))
                                HeaderProcedureCode = Nothing
                            End If
                        End If
                    Next

                    Cargo = New CargoDC
                    Cargo.Save(MyTrans, Me.Cargo)
                    Cargo = Nothing


                    For intIndex = 0 To Me.CargoTransportEquipments.Length - 1
                        CargoTransportEquipment = New CargoTransportEquipmentDC
                        CargoTransportEquipment.Save(MyTrans, Me.CargoTransportEquipments(intIndex))
                        CargoTransportEquipment = Nothing
                    Next

                    For intIndex = 0 To Me.Transports.Length - 1
                        Transport = New TransportDC
                        Transport.Save(MyTrans, Me.Transports(intIndex))
                        Transport = Nothing
                    Next

                    For intIndex = 0 To Me.Parties.Length - 1
                        Party = New PartyDC
                        Party.Save(MyTrans, Me.Parties(intIndex))
                        Party = Nothing
                    Next

                    For intIndex = 0 To Me.Licences.Length - 1
                        Licence = New LicenceDC
                        If Me.Licences(intIndex).JobNumber Is Nothing _
                            Or Me.Licences(intIndex).CRNumber Is Nothing _
                            Or Me.Licences(intIndex).UserID Is Nothing Then
                            Continue For
                        Else
                            If Me.Licences(intIndex).JobNumber = "" _
                                Or Me.Licences(intIndex).CRNumber = "" _
                                Or Me.Licences(intIndex).UserID = "" Then
                                Continue For
                            Else
                                If Me.Licences(intIndex).SequenceNumber = 0 Then
                                    Me.Licences(intIndex).SequenceNumber = intIndex + 1
                                End If
                                Licence.Save(MyTrans, Me.Licences(intIndex))
                                Licence = Nothing
                            End If
                        End If
                    Next

                    For intIndex = 0 To Me.SupportingDocumentReferences.Length - 1
                        SupportingDocRef = New SupportingDocRefDC
                        If Me.SupportingDocumentReferences(intIndex).JobNumber Is Nothing _
                           Or Me.SupportingDocumentReferences(intIndex).CRNumber Is Nothing _
                           Or Me.SupportingDocumentReferences(intIndex).UserID Is Nothing Then
                            Continue For
                        Else
                            If Me.SupportingDocumentReferences(intIndex).JobNumber = "" _
                                Or Me.SupportingDocumentReferences(intIndex).CRNumber = "" _
                                Or Me.SupportingDocumentReferences(intIndex).UserID = "" Then
                                Continue For
                            Else
                                If Me.SupportingDocumentReferences(intIndex).SequenceNumber = 0 Then
                                    Me.SupportingDocumentReferences(intIndex).SequenceNumber = intIndex + 1
                                End If
                                SupportingDocRef.Save(MyTrans, Me.SupportingDocumentReferences(intIndex))
                                SupportingDocRef = Nothing
                            End If
                        End If
                    Next

                    For intIndex = 0 To Me.Invoices.Length - 1
                        Invoice = New InvoiceDC
                        If Me.Invoices(intIndex).JobNumber Is Nothing _
                           Or Me.Invoices(intIndex).CRNumber Is Nothing _
                           Or Me.Invoices(intIndex).UserID Is Nothing Then
                            Continue For
                        Else
                            If Me.Invoices(intIndex).JobNumber = "" _
                            Or Me.Invoices(intIndex).CRNumber = "" _
                            Or Me.Invoices(intIndex).UserID = "" Then
                                Continue For
                            Else
                                If Me.Invoices(intIndex).SequenceNumber = 0 Then
                                    Me.Invoices(intIndex).SequenceNumber = intIndex + 1
                                End If
                                Invoice.Save(MyTrans, Me.Invoices(intIndex))
                                Invoice = Nothing
                            End If
                        End If
                    Next

                    For intIndex = 0 To Me.Items.Length - 1
                        Item = New ItemDC
                        If Me.Items(intIndex).JobNumber Is Nothing _
                            And Me.Items(intIndex).CRNumber Is Nothing _
                            And Me.Items(intIndex).UserID Is Nothing Then
                            Continue For
                        Else
                            If Me.Items(intIndex).JobNumber = "" _
                                And Me.Items(intIndex).CRNumber = "" _
                                And Me.Items(intIndex).UserID = "" Then
                                Continue For
                            Else
                                If Me.Items(intIndex).SequenceNumber = 0 Then
                                    Me.Items(intIndex).SequenceNumber = intIndex + 1
                                End If
                                Item.Save(MyTrans, Me.Items(intIndex))
                                Item = Nothing
                            End If
                        End If
                    Next
                    Summary = New SummaryDC
                    Summary.Save(MyTrans, Me.Summary)
                    Summary = Nothing

                    ' Nothing is written to the SQLite file permanently until this commit.
                    MyTrans.Commit()
                    MyTrans = Nothing
                    cmdToExecute = Nothing
                    cn.Close()

                Catch ex As SQLiteException

                    ' SQLite errors show the library's raw message text, because no lookup by
                    ' error number is done here.
                    MessageBox.Show("In Payment - " & ex.Message, "Update In Payment")

                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    ErrorDatabase.LogException(ex)

                    If MyTrans IsNot Nothing Then MyTrans.Rollback()
                    MyTrans = Nothing
                    cn.Close()
                    Throw ex
                Catch ex As Exception
                    ' Non-SQLite errors roll back and are re-thrown without a message or logging.
                    If MyTrans IsNot Nothing Then MyTrans.Rollback()
                    MyTrans = Nothing
                    cn.Close()
                    Throw ex
                Finally
                    cn.Close()
                End Try
            ' An unrecognised database type writes nothing and returns normally without an
            ' exception. The caller cannot tell that no save happened.
            Case Else
                MessageBox.Show("Please check configuration.")
        End Select

    End Sub

End Class
