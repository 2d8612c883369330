Imports System.Windows.Forms
Imports TradEConnectDC
Imports MySql.Data.MySqlClient
Imports System.Data.SqlClient
Imports QuareVel.Shared.Interfaces
Imports QuareVel.Shared.Structures
Imports System.Data.SQLite

Partial Public Class InNonPaymentDC
    Inherits MarshalByRefObject

    ' Drilling Down TradeNet Message
#Region "Drilling Down TradeNet Message"

#End Region

#Region "In Non Payment Update"

    ''' <summary>
    ''' Function for Updating permit
    ''' </summary>
    ''' <param name="sInNonPayment">In Non Payment structure</param>
    ''' <param name="strJobNumber">Job number</param>
    ''' <param name="strCRNumber">CR number</param>
    ''' <param name="strUserID">Logon user id</param>
    ''' <param name="strMessageType">Message type</param>
    Public Sub Update(ByVal sInNonPayment As structInNonPayment, ByRef strJobNumber As String, ByRef strCRNumber As String, ByRef strUserID As String, ByRef strMessageType As String) Implements IInNonPayment.Update
        ' Replaces the whole stored declaration for one job: every section is deleted under the
        ' given keys, then saved again from sInNonPayment within a single transaction. The
        ' configured database type chooses which provider branch runs.
        Dim strDatabaseType As String = CalnoRix.Utilities.CalnoRixRegReader.getDatabaseType

        ' The sections are copied into class members, not locals. Each call replaces what the
        ' previous call left there, and the save steps below read these members rather than
        ' sInNonPayment.
        TradeNetMessage = sInNonPayment.TradeNetMessage
        Header = sInNonPayment.Header
        HeaderRemarks = sInNonPayment.HeaderRemarks
        HeaderCustomsProcedureCode = sInNonPayment.HeaderCustomsProcedureCode
        Cargo = sInNonPayment.Cargo
        CargoTransportEquipments = sInNonPayment.CargoTransportEquipments
        Transports = sInNonPayment.Transports
        Parties = sInNonPayment.Parties
        Licences = sInNonPayment.Licences
        SupportingDocumentReferences = sInNonPayment.SupportingDocumentReferences
        Invoices = sInNonPayment.Invoices
        Items = sInNonPayment.Items
        Summary = sInNonPayment.Summary

        Select Case strDatabaseType

            Case "MySQL"
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                Dim cnnConnection As New MySqlConnection(strConnString)
                Dim trnTransaction As MySqlTransaction = Nothing
                Dim cmdCommand As New MySqlCommand
                ' IndexCounter is shared by every loop in this branch; each For starts it again at
                ' 0.
                Dim IndexCounter As Integer
                Dim dcCargo As ICargo
                Dim dcCargoTransportEquipment As ICargoTransportEquipment
                Dim dcHeader As IHeader
                Dim dcHeaderRemarks As IHeaderRemarks
                Dim dcInvoice As IInvoice
                Dim dcItem As IItem
                Dim dcLicence As ILicence
                Dim dcParty As IParty
                Dim dcSummary As ISummary
                Dim dcSupportingDocRef As ISupportingDocRef
                Dim dcTradeNetMessage As ITradeNetMessage
                Dim dcTransport As ITransport

                Try
                    cnnConnection.Open()

                    'Start the transaction.
                    trnTransaction = cnnConnection.BeginTransaction

                    'Tradenet Message
                    dcTradeNetMessage = New TradeNetMessageDC
                    ' Every section is deleted before any section is saved, so new rows never meet
                    ' old rows for the same job. Only the message and header deletes also take the
                    ' message type; the other sections are cleared by job number, CR number and
                    ' user ID alone.
                    dcTradeNetMessage.Delete(trnTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    dcTradeNetMessage = Nothing

                    'Header 
                    dcHeader = New HeaderDC
                    dcHeader.Delete(trnTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    dcHeader = Nothing

                    'Header Remarks
                    dcHeaderRemarks = New HeaderRemarksDC
                    dcHeaderRemarks.DeleteRecords(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcHeaderRemarks = Nothing

                    'Cargo
                    dcCargo = New CargoDC
                    dcCargo.Delete(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcCargo = Nothing

                    'Cargo Transport Equipment
                    dcCargoTransportEquipment = New CargoTransportEquipmentDC
                    dcCargoTransportEquipment.DeleteRecords(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcCargoTransportEquipment = Nothing

                    'Transport
                    dcTransport = New TransportDC
                    dcTransport.DeleteRecords(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcTransport = Nothing

                    'Party
                    dcParty = New PartyDC
                    dcParty.DeleteRecords(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcParty = Nothing

                    'Licence
                    dcLicence = New LicenceDC
                    dcLicence.DeleteRecords(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcLicence = Nothing

                    'Supporting Doc Ref
                    dcSupportingDocRef = New SupportingDocRefDC
                    dcSupportingDocRef.DeleteRecords(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcSupportingDocRef = Nothing

                    'Invoice
                    dcInvoice = New InvoiceDC
                    dcInvoice.DeleteRecords(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcInvoice = Nothing

                    'Item
                    dcItem = New ItemDC
                    dcItem.DeleteRecords(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcItem = Nothing

                    'Summary 
                    dcSummary = New SummaryDC
                    dcSummary.Delete(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcSummary = Nothing

                    '------------------------- INSERT RECORDS -------------------------
                    'Tradenet Message
                    dcTradeNetMessage = New TradeNetMessageDC
                    ' Saves take their keys from each record, not from strJobNumber, strCRNumber
                    ' and strUserID. The deletes above use the parameters, so a record carrying
                    ' different keys is added next to whatever is stored under those keys instead
                    ' of replacing it.
                    dcTradeNetMessage.Save(trnTransaction, TradeNetMessage)
                    dcTradeNetMessage = Nothing

                    'Header
                    dcHeader = New HeaderDC
                    dcHeader.Save(trnTransaction, Header)
                    dcHeader = Nothing

                    'Header Remarks
                    For IndexCounter = 0 To HeaderRemarks.Length - 1
                        ' This branch saves every header remark as given, with no key check and no
                        ' sequence numbering. An empty array saves nothing; the array must not be
                        ' Nothing, since reading its Length throws.
                        dcHeaderRemarks = New HeaderRemarksDC
                        dcHeaderRemarks.Save(trnTransaction, HeaderRemarks(IndexCounter))
                        dcHeaderRemarks = Nothing
                    Next

                    'Cargo
                    dcCargo = New CargoDC
                    dcCargo.Save(trnTransaction, Cargo)
                    dcCargo = Nothing

                    'Cargo Transport Equipment
                    For IndexCounter = 0 To CargoTransportEquipments.Length - 1
                        dcCargoTransportEquipment = New CargoTransportEquipmentDC
                        dcCargoTransportEquipment.Save(trnTransaction, CargoTransportEquipments(IndexCounter))
                        dcCargoTransportEquipment = Nothing

                    Next

                    'Transport
                    For IndexCounter = 0 To Transports.Length - 1
                        dcTransport = New TransportDC()
                        dcTransport.Save(trnTransaction, Transports(IndexCounter))
                        dcTransport = Nothing
                    Next

                    'Party
                    For IndexCounter = 0 To Parties.Length - 1
                        dcParty = New PartyDC()
                        dcParty.Save(trnTransaction, Parties(IndexCounter))
                        dcParty = Nothing
                    Next

                    'Licence
                    For IndexCounter = 0 To Licences.Length - 1
                        dcLicence = New LicenceDC()
                        dcLicence.Save(trnTransaction, Licences(IndexCounter))
                        dcLicence = Nothing
                    Next

                    'Supporting Doc Ref
                    For IndexCounter = 0 To SupportingDocumentReferences.Length - 1
                        dcSupportingDocRef = New SupportingDocRefDC()
                        dcSupportingDocRef.Save(trnTransaction, SupportingDocumentReferences(IndexCounter))
                        dcSupportingDocRef = Nothing
                    Next

                    'Invoice
                    For IndexCounter = 0 To Invoices.Length - 1
                        dcInvoice = New InvoiceDC()
                        dcInvoice.Save(trnTransaction, Invoices(IndexCounter))
                        dcInvoice = Nothing
                    Next

                    'Item
                    For IndexCounter = 0 To Items.Length - 1
                        dcItem = New ItemDC()
                        dcItem.Save(trnTransaction, Items(IndexCounter))
                        dcItem = Nothing
                    Next

                    'Summary
                    dcSummary = New SummaryDC()
                    dcSummary.Save(trnTransaction, Summary)
                    dcSummary = Nothing

                    ' Commit runs only after every delete and save has returned. Any exception
                    ' before this point reaches a catch that rolls back, so the stored declaration
                    ' is either fully replaced or left as it was.
                    trnTransaction.Commit()
                    trnTransaction = Nothing
                    cmdCommand = Nothing
                    ' The connection is closed only after Commit; on failure each catch closes it
                    ' after Rollback.
                    cnnConnection.Close()

                Catch ex As MySqlException
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    'Error Database
                    TradEConnectDC.ErrorDatabase.LogException(ex)

                    If trnTransaction IsNot Nothing Then trnTransaction.Rollback()
                    trnTransaction = Nothing
                    cnnConnection.Close()
                    Throw ex

                Catch ex As Exception
                    If trnTransaction IsNot Nothing Then trnTransaction.Rollback()
                    trnTransaction = Nothing
                    cnnConnection.Close()
                    Throw ex

                End Try

            Case "SQLEXPRESS"
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")
                ' The connection is built outside the Try, so an error while building it, such as
                ' a malformed connection string, goes straight to the caller without the catch
                ' handling.
                Dim cnnConnection As New SqlConnection(strConnString)
                Dim trnTransaction As SqlTransaction = Nothing
                Dim cmdCommand As New SqlCommand
                Dim IndexCounter As Integer
                Dim dcCargo As ICargo
                Dim dcCargoTransportEquipment As ICargoTransportEquipment
                Dim dcHeader As IHeader
                Dim dcHeaderCustomsProcedure As IHeaderCustomsProcedureCode
                Dim dcHeaderRemarks As IHeaderRemarks
                Dim dcInvoice As IInvoice
                Dim dcItem As IItem
                Dim dcLicence As ILicence
                Dim dcParty As IParty
                Dim dcSummary As ISummary
                Dim dcSupportingDocRef As ISupportingDocRef
                Dim dcTradeNetMessage As ITradeNetMessage
                Dim dcTransport As ITransport

                Try
                    cnnConnection.Open()

                    'Start the transaction.
                    trnTransaction = cnnConnection.BeginTransaction

                    'Tradenet Message
                    dcTradeNetMessage = New TradeNetMessageDC
                    dcTradeNetMessage.Delete(trnTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    dcTradeNetMessage = Nothing

                    'Header 
                    dcHeader = New HeaderDC
                    dcHeader.Delete(trnTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    dcHeader = Nothing

                    'Header Remarks
                    dcHeaderRemarks = New HeaderRemarksDC
                    dcHeaderRemarks.DeleteRecords(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcHeaderRemarks = Nothing

                    'Header Customs Procedure Code
                    dcHeaderCustomsProcedure = New HeaderCustomsProcedureCodeDC
                    ' This branch and the SQLite branch also clear header customs procedure codes
                    ' here and save them again below, within the same transaction.
                    dcHeaderCustomsProcedure.DeleteRecords(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcHeaderCustomsProcedure = Nothing

                    'Cargo
                    dcCargo = New CargoDC
                    dcCargo.Delete(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcCargo = Nothing

                    'Cargo Transport Equipment
                    dcCargoTransportEquipment = New CargoTransportEquipmentDC
                    dcCargoTransportEquipment.DeleteRecords(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcCargoTransportEquipment = Nothing

                    'Transport
                    dcTransport = New TransportDC
                    dcTransport.DeleteRecords(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcTransport = Nothing

                    'Party
                    dcParty = New PartyDC
                    dcParty.DeleteRecords(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcParty = Nothing

                    'Licence
                    dcLicence = New LicenceDC
                    dcLicence.DeleteRecords(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcLicence = Nothing

                    'Supporting Doc Ref
                    dcSupportingDocRef = New SupportingDocRefDC
                    dcSupportingDocRef.DeleteRecords(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcSupportingDocRef = Nothing

                    'Invoice
                    dcInvoice = New InvoiceDC
                    dcInvoice.DeleteRecords(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcInvoice = Nothing

                    'Item
                    dcItem = New ItemDC
                    dcItem.DeleteRecords(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcItem = Nothing

                    'Summary 
                    dcSummary = New SummaryDC
                    dcSummary.Delete(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcSummary = Nothing

                    '------------------------- INSERT RECORDS -------------------------
                    'Tradenet Message
                    dcTradeNetMessage = New TradeNetMessageDC
                    dcTradeNetMessage.Save(trnTransaction, TradeNetMessage)
                    dcTradeNetMessage = Nothing

                    'Header
                    dcHeader = New HeaderDC
                    dcHeader.Save(trnTransaction, Header)
                    dcHeader = Nothing

                    'Header Remarks
                    For IndexCounter = 0 To HeaderRemarks.Length - 1
                        dcHeaderRemarks = New HeaderRemarksDC

                        ' A remark is saved only when job number, CR number and user ID are all
                        ' present and non-empty. The two empty branches are the skip cases, and a
                        ' skipped remark raises no message and no exception.
                        If HeaderRemarks(IndexCounter).JobNumber Is Nothing Or _
                        HeaderRemarks(IndexCounter).CRNumber Is Nothing Or _
                        HeaderRemarks(IndexCounter).UserID Is Nothing Then

                        ElseIf HeaderRemarks(IndexCounter).JobNumber = "" Or _
                    HeaderRemarks(IndexCounter).CRNumber = "" Or _
                    HeaderRemarks(IndexCounter).UserID = "" Then

                        Else
                            ' A zero SequenceNumber is replaced by the array position plus one, so
                            ' the third entry (index 2) is saved as 3. Skipped entries still use
                            ' up their position: if index 1 is skipped, indices 0 and 2 are saved
                            ' as 1 and 3. A non-zero number from the caller is kept as it is. The
                            ' new number is written into the array element before Save.
                            If HeaderRemarks(IndexCounter).SequenceNumber = 0 Then
                                HeaderRemarks(IndexCounter).SequenceNumber = IndexCounter + 1
                            End If
                            dcHeaderRemarks.Save(trnTransaction, HeaderRemarks(IndexCounter))
                            dcHeaderRemarks = Nothing

                        End If
                    Next

                    'Header Customs Procedure Code
                    For IndexCounter = 0 To HeaderCustomsProcedureCode.Length - 1
                        dcHeaderCustomsProcedure = New HeaderCustomsProcedureCodeDC

                        ' Customs procedure codes follow the same key rule and sequence numbering
                        ' as header remarks.
                        If HeaderCustomsProcedureCode(IndexCounter).JobNumber Is Nothing Or _
                        HeaderCustomsProcedureCode(IndexCounter).CRNumber Is Nothing Or _
                        HeaderCustomsProcedureCode(IndexCounter).UserID Is Nothing Then

                        ElseIf HeaderCustomsProcedureCode(IndexCounter).JobNumber = "" Or _
                        HeaderCustomsProcedureCode(IndexCounter).CRNumber = "" Or _
                        HeaderCustomsProcedureCode(IndexCounter).UserID = "" Then

                        Else
                            If HeaderCustomsProcedureCode(IndexCounter).SequenceNumber = 0 Then
                                HeaderCustomsProcedureCode(IndexCounter).SequenceNumber = IndexCounter + 1
                            End If
                            dcHeaderCustomsProcedure.Save(trnTransaction, HeaderCustomsProcedureCode(IndexCounter))
                            dcHeaderCustomsProcedure = Nothing

                        End If
                    Next

                    'Cargo
                    dcCargo = New CargoDC
                    dcCargo.Save(trnTransaction, Cargo)
                    dcCargo = Nothing

                    'Cargo Transport Equipment
                    For IndexCounter = 0 To CargoTransportEquipments.Length - 1
                        ' Cargo transport equipment, transports and parties are saved as given,
                        ' with no key check and no sequence numbering.
                        dcCargoTransportEquipment = New CargoTransportEquipmentDC
                        dcCargoTransportEquipment.Save(trnTransaction, CargoTransportEquipments(IndexCounter))
                        dcCargoTransportEquipment = Nothing
                    Next

                    'Transport
                    For IndexCounter = 0 To Transports.Length - 1
                        dcTransport = New TransportDC()
                        dcTransport.Save(trnTransaction, Transports(IndexCounter))
                        dcTransport = Nothing
                    Next

                    'Party
                    For IndexCounter = 0 To Parties.Length - 1
                        dcParty = New PartyDC()
                        dcParty.Save(trnTransaction, Parties(IndexCounter))
                        dcParty = Nothing
                    Next

                    'Licence
                    For IndexCounter = 0 To Licences.Length - 1
                        dcLicence = New LicenceDC()

                        ' Licences follow the same key rule and sequence numbering as header
                        ' remarks.
                        If Licences(IndexCounter).JobNumber Is Nothing Or _
                        Licences(IndexCounter).CRNumber Is Nothing Or _
                        Licences(IndexCounter).UserID Is Nothing Then

                        ElseIf Licences(IndexCounter).JobNumber = "" Or _
                        Licences(IndexCounter).CRNumber = "" Or _
                        Licences(IndexCounter).UserID = "" Then

                        Else
                            If Licences(IndexCounter).SequenceNumber = 0 Then
                                Licences(IndexCounter).SequenceNumber = IndexCounter + 1
                            End If
                            dcLicence.Save(trnTransaction, Licences(IndexCounter))
                            dcLicence = Nothing

                        End If
                    Next

                    'Supporting Doc Ref
                    For IndexCounter = 0 To SupportingDocumentReferences.Length - 1
                        dcSupportingDocRef = New SupportingDocRefDC()

                        ' Supporting document references follow the same key rule and sequence
                        ' numbering as header remarks.
                        If SupportingDocumentReferences(IndexCounter).JobNumber Is Nothing Or _
                        SupportingDocumentReferences(IndexCounter).CRNumber Is Nothing Or _
                        SupportingDocumentReferences(IndexCounter).UserID Is Nothing Then

                        ElseIf SupportingDocumentReferences(IndexCounter).JobNumber = "" Or _
                        SupportingDocumentReferences(IndexCounter).CRNumber = "" Or _
                        SupportingDocumentReferences(IndexCounter).UserID = "" Then

                        Else
                            If SupportingDocumentReferences(IndexCounter).SequenceNumber = 0 Then
                                SupportingDocumentReferences(IndexCounter).SequenceNumber = IndexCounter + 1
                            End If
                            dcSupportingDocRef.Save(trnTransaction, SupportingDocumentReferences(IndexCounter))
                            dcSupportingDocRef = Nothing

                        End If
                    Next

                    'Invoice
                    For IndexCounter = 0 To Invoices.Length - 1
                        dcInvoice = New InvoiceDC()

                        ' Invoices follow the same key rule and sequence numbering as header
                        ' remarks.
                        If Invoices(IndexCounter).JobNumber Is Nothing Or _
                        Invoices(IndexCounter).CRNumber Is Nothing Or _
                        Invoices(IndexCounter).UserID Is Nothing Then

                        ElseIf Invoices(IndexCounter).JobNumber = "" Or _
                        Invoices(IndexCounter).CRNumber = "" Or _
                        Invoices(IndexCounter).UserID = "" Then

                        Else
                            If Invoices(IndexCounter).SequenceNumber = 0 Then
                                Invoices(IndexCounter).SequenceNumber = IndexCounter + 1
                            End If
                            dcInvoice.Save(trnTransaction, Invoices(IndexCounter))
                            dcInvoice = Nothing

                        End If
                    Next

                    'Item
                    For IndexCounter = 0 To Items.Length - 1
                        dcItem = New ItemDC()

                        ' Unlike the other sections, an item is skipped only when its job number,
                        ' CR number and user ID are all missing; an item with just one or two of
                        ' them blank is still saved. VB string comparison treats Nothing as equal
                        ' to "", so the ElseIf also skips an item whose three keys are any mix of
                        ' Nothing and "".
                        If Items(IndexCounter).JobNumber Is Nothing And _
                        Items(IndexCounter).CRNumber Is Nothing And _
                        Items(IndexCounter).UserID Is Nothing Then

                        ElseIf Items(IndexCounter).JobNumber = "" And _
                        Items(IndexCounter).CRNumber = "" And _
                        Items(IndexCounter).UserID = "" Then

                        Else
                            ' Items that pass the check get the same position-based numbering when
                            ' their SequenceNumber is zero.
                            If Items(IndexCounter).SequenceNumber = 0 Then
                                Items(IndexCounter).SequenceNumber = IndexCounter + 1
                            End If
                            dcItem.Save(trnTransaction, Items(IndexCounter))
                            dcItem = Nothing

                        End If
                    Next

                    'Summary
                    dcSummary = New SummaryDC()
                    dcSummary.Save(trnTransaction, Summary)
                    dcSummary = Nothing

                    trnTransaction.Commit()
                    trnTransaction = Nothing
                    cmdCommand = Nothing
                    cnnConnection.Close()

                Catch ex As SqlException
                    ' Cleared first so that, if the lookup below fails, no text from an earlier
                    ' failure is left in the field.
                    mstrErrorMessage = ""
                    ' The user-facing text is looked up by provider name and the SQL Server error
                    ' number as a string.
                    mstrErrorMessage = CalnoRix.Utilities.CalnoRixError.GetXMLMessage("SQLEXPRESS", ex.Number.ToString())
                    ' A blank or whitespace-only lookup result falls back to the generic message.
                    ' Either way the error is still logged, rolled back and rethrown.
                    If Len(mstrErrorMessage.Trim) = 0 Then
                        MessageBox.Show("In Non Payment - Database SQL General Error.  Error has been logged.", "Update In Non Payment")
                    Else
                        MessageBox.Show("In Non Payment - " & mstrErrorMessage, "Update In Non Payment")
                    End If

                    ' The local exception event is written only for users in the Administrators
                    ' role; ErrorDatabase.LogException below runs for every user.
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    'Error Database
                    TradEConnectDC.ErrorDatabase.LogException(ex)

                    ' Rollback undoes every delete and save already made in this call before the
                    ' exception goes back to the caller.
                    If trnTransaction IsNot Nothing Then trnTransaction.Rollback()
                    trnTransaction = Nothing
                    cnnConnection.Close()
                    Throw ex

                Catch ex As Exception
                    ' Failures other than SqlException, such as a section array that is Nothing,
                    ' get no message and no logging here; they are only rolled back and rethrown.
                    If trnTransaction IsNot Nothing Then trnTransaction.Rollback()
                    trnTransaction = Nothing
                    cnnConnection.Close()
                    Throw ex

                End Try

            Case "SQLite"
                Dim strConnString As String = CalnoRix.Utilities.CalnoRixRegReader.getConnString(strDatabaseType, "")

                Dim cnnConnection As New SQLiteConnection(strConnString)

                Dim trnTransaction As SQLiteTransaction = Nothing

                Dim cmdCommand As New SQLiteCommand

                Dim IndexCounter As Integer

                Dim dcCargo As ICargo
                Dim dcCargoTransportEquipment As ICargoTransportEquipment
                Dim dcHeader As IHeader
                Dim dcHeaderCustomsProcedure As IHeaderCustomsProcedureCode
                Dim dcHeaderRemarks As IHeaderRemarks
                Dim dcInvoice As IInvoice
                Dim dcItem As IItem
                Dim dcLicence As ILicence
                Dim dcParty As IParty
                Dim dcSummary As ISummary
                Dim dcSupportingDocRef As ISupportingDocRef
                Dim dcTradeNetMessage As ITradeNetMessage
                Dim dcTransport As ITransport

                Try
                    cnnConnection.Open()

                    'Start the transaction.
                    trnTransaction = cnnConnection.BeginTransaction

                    'Tradenet Message
                    dcTradeNetMessage = New TradeNetMessageDC
                    dcTradeNetMessage.Delete(trnTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    dcTradeNetMessage = Nothing

                    'Header 
                    dcHeader = New HeaderDC
                    dcHeader.Delete(trnTransaction, strJobNumber, strCRNumber, strUserID, strMessageType)
                    dcHeader = Nothing

                    'Header Remarks
                    dcHeaderRemarks = New HeaderRemarksDC
                    dcHeaderRemarks.DeleteRecords(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcHeaderRemarks = Nothing

                    'Header Customs Procedure Code
                    dcHeaderCustomsProcedure = New HeaderCustomsProcedureCodeDC
                    dcHeaderCustomsProcedure.DeleteRecords(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcHeaderCustomsProcedure = Nothing

                    'Cargo
                    dcCargo = New CargoDC
                    dcCargo.Delete(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcCargo = Nothing

                    'Cargo Transport Equipment
                    dcCargoTransportEquipment = New CargoTransportEquipmentDC
                    dcCargoTransportEquipment.DeleteRecords(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcCargoTransportEquipment = Nothing

                    'Transport
                    dcTransport = New TransportDC
                    dcTransport.DeleteRecords(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcTransport = Nothing

                    'Party
                    dcParty = New PartyDC
                    dcParty.DeleteRecords(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcParty = Nothing

                    'Licence
                    dcLicence = New LicenceDC
                    dcLicence.DeleteRecords(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcLicence = Nothing

                    'Supporting Doc Ref
                    dcSupportingDocRef = New SupportingDocRefDC
                    dcSupportingDocRef.DeleteRecords(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcSupportingDocRef = Nothing

                    'Invoice
                    dcInvoice = New InvoiceDC
                    dcInvoice.DeleteRecords(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcInvoice = Nothing

                    'Item
                    dcItem = New ItemDC
                    dcItem.DeleteRecords(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcItem = Nothing

                    'Summary 
                    dcSummary = New SummaryDC
                    dcSummary.Delete(trnTransaction, strJobNumber, strCRNumber, strUserID)
                    dcSummary = Nothing

                    '------------------------- INSERT RECORDS -------------------------
                    'Tradenet Message
                    dcTradeNetMessage = New TradeNetMessageDC
                    dcTradeNetMessage.Save(trnTransaction, TradeNetMessage)
                    dcTradeNetMessage = Nothing

                    'Header
                    dcHeader = New HeaderDC
                    dcHeader.Save(trnTransaction, Header)
                    dcHeader = Nothing

                    'Header Remarks
                    For IndexCounter = 0 To HeaderRemarks.Length - 1
                        dcHeaderRemarks = New HeaderRemarksDC

                        ' The SQLite branch applies the same key rule and numbering as the SQL
                        ' Server branch to remarks, customs procedure codes, licences, supporting
                        ' document references and invoices.
                        If HeaderRemarks(IndexCounter).JobNumber Is Nothing Or _
                        HeaderRemarks(IndexCounter).CRNumber Is Nothing Or _
                        HeaderRemarks(IndexCounter).UserID Is Nothing Then

                        ElseIf HeaderRemarks(IndexCounter).JobNumber = "" Or _
                    HeaderRemarks(IndexCounter).CRNumber = "" Or _
                    HeaderRemarks(IndexCounter).UserID = "" Then

                        Else
                            If HeaderRemarks(IndexCounter).SequenceNumber = 0 Then
                                HeaderRemarks(IndexCounter).SequenceNumber = IndexCounter + 1
                            End If
                            dcHeaderRemarks.Save(trnTransaction, HeaderRemarks(IndexCounter))
                            dcHeaderRemarks = Nothing

                        End If
                    Next

                    'Header Customs Procedure Code
                    For IndexCounter = 0 To HeaderCustomsProcedureCode.Length - 1
                        dcHeaderCustomsProcedure = New HeaderCustomsProcedureCodeDC

                        If HeaderCustomsProcedureCode(IndexCounter).JobNumber Is Nothing Or _
                        HeaderCustomsProcedureCode(IndexCounter).CRNumber Is Nothing Or _
                        HeaderCustomsProcedureCode(IndexCounter).UserID Is Nothing Then

                        ElseIf HeaderCustomsProcedureCode(IndexCounter).JobNumber = "" Or _
                        HeaderCustomsProcedureCode(IndexCounter).CRNumber = "" Or _
                        HeaderCustomsProcedureCode(IndexCounter).UserID = "" Then

                        Else
                            If HeaderCustomsProcedureCode(IndexCounter).SequenceNumber = 0 Then
                                HeaderCustomsProcedureCode(IndexCounter).SequenceNumber = IndexCounter + 1
                            End If
                            dcHeaderCustomsProcedure.Save(trnTransaction, HeaderCustomsProcedureCode(IndexCounter))
                            dcHeaderCustomsProcedure = Nothing

                        End If
                    Next

                    'Cargo
                    dcCargo = New CargoDC
                    dcCargo.Save(trnTransaction, Cargo)
                    dcCargo = Nothing

                    'Cargo Transport Equipment
                    For IndexCounter = 0 To CargoTransportEquipments.Length - 1
                        dcCargoTransportEquipment = New CargoTransportEquipmentDC
                        dcCargoTransportEquipment.Save(trnTransaction, CargoTransportEquipments(IndexCounter))
                        dcCargoTransportEquipment = Nothing
                    Next

                    'Transport
                    For IndexCounter = 0 To Transports.Length - 1
                        dcTransport = New TransportDC()
                        dcTransport.Save(trnTransaction, Transports(IndexCounter))
                        dcTransport = Nothing
                    Next

                    'Party
                    For IndexCounter = 0 To Parties.Length - 1
                        dcParty = New PartyDC()
                        dcParty.Save(trnTransaction, Parties(IndexCounter))
                        dcParty = Nothing
                    Next

                    'Licence
                    For IndexCounter = 0 To Licences.Length - 1
                        dcLicence = New LicenceDC()

                        If Licences(IndexCounter).JobNumber Is Nothing Or _
                        Licences(IndexCounter).CRNumber Is Nothing Or _
                        Licences(IndexCounter).UserID Is Nothing Then

                        ElseIf Licences(IndexCounter).JobNumber = "" Or _
                        Licences(IndexCounter).CRNumber = "" Or _
                        Licences(IndexCounter).UserID = "" Then

                        Else
                            If Licences(IndexCounter).SequenceNumber = 0 Then
                                Licences(IndexCounter).SequenceNumber = IndexCounter + 1
                            End If
                            dcLicence.Save(trnTransaction, Licences(IndexCounter))
                            dcLicence = Nothing

                        End If
                    Next

                    'Supporting Doc Ref
                    For IndexCounter = 0 To SupportingDocumentReferences.Length - 1
                        dcSupportingDocRef = New SupportingDocRefDC()

                        If SupportingDocumentReferences(IndexCounter).JobNumber Is Nothing Or _
                        SupportingDocumentReferences(IndexCounter).CRNumber Is Nothing Or _
                        SupportingDocumentReferences(IndexCounter).UserID Is Nothing Then

                        ElseIf SupportingDocumentReferences(IndexCounter).JobNumber = "" Or _
                        SupportingDocumentReferences(IndexCounter).CRNumber = "" Or _
                        SupportingDocumentReferences(IndexCounter).UserID = "" Then

                        Else
                            If SupportingDocumentReferences(IndexCounter).SequenceNumber = 0 Then
                                SupportingDocumentReferences(IndexCounter).SequenceNumber = IndexCounter + 1
                            End If
                            dcSupportingDocRef.Save(trnTransaction, SupportingDocumentReferences(IndexCounter))
                            dcSupportingDocRef = Nothing

                        End If
                    Next

                    'Invoice
                    For IndexCounter = 0 To Invoices.Length - 1
                        dcInvoice = New InvoiceDC()

                        If Invoices(IndexCounter).JobNumber Is Nothing Or _
                        Invoices(IndexCounter).CRNumber Is Nothing Or _
                        Invoices(IndexCounter).UserID Is Nothing Then

                        ElseIf Invoices(IndexCounter).JobNumber = "" Or _
                        Invoices(IndexCounter).CRNumber = "" Or _
                        Invoices(IndexCounter).UserID = "" Then

                        Else
                            If Invoices(IndexCounter).SequenceNumber = 0 Then
                                Invoices(IndexCounter).SequenceNumber = IndexCounter + 1
                            End If
                            dcInvoice.Save(trnTransaction, Invoices(IndexCounter))
                            dcInvoice = Nothing

                        End If
                    Next

                    'Item
                    For IndexCounter = 0 To Items.Length - 1
                        dcItem = New ItemDC()

                        ' Items here again are skipped only when all three keys are blank, as in
                        ' the SQL Server branch.
                        If Items(IndexCounter).JobNumber Is Nothing And _
                        Items(IndexCounter).CRNumber Is Nothing And _
                        Items(IndexCounter).UserID Is Nothing Then

                        ElseIf Items(IndexCounter).JobNumber = "" And _
                        Items(IndexCounter).CRNumber = "" And _
                        Items(IndexCounter).UserID = "" Then

                        Else
                            If Items(IndexCounter).SequenceNumber = 0 Then
                                Items(IndexCounter).SequenceNumber = IndexCounter + 1
                            End If
                            dcItem.Save(trnTransaction, Items(IndexCounter))
                            dcItem = Nothing

                        End If
                    Next

                    'Summary
                    dcSummary = New SummaryDC()
                    dcSummary.Save(trnTransaction, Summary)
                    dcSummary = Nothing

                    trnTransaction.Commit()
                    trnTransaction = Nothing
                    cmdCommand = Nothing
                    cnnConnection.Close()

                Catch ex As System.Data.SQLite.SQLiteException
                    ' SQLite errors show the provider's own message text; there is no lookup by
                    ' error number as in the SQL Server branch.
                    MessageBox.Show("In Non Payment - " & ex.Message, "Update In Non Payment")
                    If My.User.IsInRole(ApplicationServices.BuiltInRole.Administrator) Then
                        CalnoRix.Utilities.CalnoRixExceptionEvent.LogNoPrompt(ex)
                    End If
                    'Error Database
                    TradEConnectDC.ErrorDatabase.LogException(ex)

                    If trnTransaction IsNot Nothing Then trnTransaction.Rollback()
                    trnTransaction = Nothing
                    cnnConnection.Close()
                    Throw ex

                Catch ex As Exception
                    If trnTransaction IsNot Nothing Then trnTransaction.Rollback()
                    trnTransaction = Nothing
                    cnnConnection.Close()
                    Throw ex

                End Try

        Case Else
            ' Any other database type saves nothing and returns normally after this message, so a
            ' caller cannot tell from an exception that no update happened.
            MessageBox.Show("Please check configuration.")
        End Select

    End Sub

#End Region

End Class
